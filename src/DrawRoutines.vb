''' <summary>
''' Draws the cam view of frmBraleNex with GDI+ on the Graphics handed in (page unit inch, origin at the view centre).
''' A point in a blank's own frame (x, y, z; y along the cam axis, x and z the columns 0 and 2 of CalcOffsets) is laid
''' on the blank's axis, moved to the blank's place, turned by the view angles rotZ, rotY, rotX (degrees) and scaled by
''' the zoom; screen y grows downward. Front view is 0/0/0, rotX 90 looks down from +Y, rotY 90 looks from +X.
''' </summary>
Public Module DrawRoutines

    ''' <summary>Turns (x, y) about (cx, cy) clockwise by angle degrees, in place (the sense CalcOffsets builds on).</summary>
    Public Sub RotatePointDBL(ByRef x As Double, ByRef y As Double, ByVal cx As Double, ByVal cy As Double, ByVal angle As Double)
        Dim c As Double = Math.Cos(angle * Degree), s As Double = Math.Sin(angle * Degree)
        Dim dx As Double = x - cx, dy As Double = y - cy
        x = cx + dx * c + dy * s
        y = cy - dx * s + dy * c
    End Sub

    ''' <summary>Screen point, in inches from the view origin, of the blank-frame point (x, y, z) of a blank placed at (ox, oy, oz).</summary>
    Public Function Project(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal ox As Double, ByVal oy As Double, ByVal oz As Double, _
                            ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal zoom As Single, ByVal axis As enmAxis) As PointF
        Dim t As Double = y
        If axis = enmAxis.X Then y = -x : x = t
        If axis = enmAxis.Z Then y = -z : z = t
        x += ox : y += oy : z += oz
        RotatePointDBL(x, y, 0, 0, -rotZ)
        RotatePointDBL(x, z, 0, 0, -rotY)
        RotatePointDBL(y, z, 0, 0, -rotX)
        Return New PointF(CSng(x * zoom), CSng(-y * zoom))
    End Function

    Private Structure View
        Public ox, oy, oz As Double, rx, ry, rz, zoom As Single, axis As enmAxis
        Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal sngZoom As Single, ByVal enmAx As enmAxis)
            ox = x : oy = y : oz = z : rx = rotX : ry = rotY : rz = rotZ : zoom = sngZoom : axis = enmAx
        End Sub
        Function P(ByVal x As Double, ByVal y As Double, ByVal z As Double) As PointF
            Return Project(x, y, z, ox, oy, oz, rx, ry, rz, zoom, axis)
        End Function
    End Structure

    ''' <summary>Circle of radius r about the blank-frame point (cx, cy, cz), square to the frame axis k (0 x, 1 y, 2 z).</summary>
    Private Function Ring(ByVal v As View, ByVal cx As Double, ByVal cy As Double, ByVal cz As Double, ByVal r As Double, ByVal k As Integer) As PointF()
        Dim pts(35) As PointF
        For i As Integer = 0 To 35
            Dim p As Double = r * Math.Cos(i * 10 * Degree), q As Double = r * Math.Sin(i * 10 * Degree)
            Select Case k
                Case 0 : pts(i) = v.P(cx, cy + p, cz + q)
                Case 1 : pts(i) = v.P(cx + p, cy, cz + q)
                Case Else : pts(i) = v.P(cx + p, cy + q, cz)
            End Select
        Next
        Return pts
    End Function

    ''' <summary>Two rings and the two outline lines between them (the ring points farthest either side of the axis as seen); the brush, if any, fills the body.</summary>
    Private Sub Tube(ByVal g As Graphics, ByVal pen As Pen, ByVal brush As Brush, ByVal r1() As PointF, ByVal r2() As PointF)
        Dim c1 As New PointF(r1.Average(Function(p) p.X), r1.Average(Function(p) p.Y))
        Dim dx As Single = r2.Average(Function(p) p.X) - c1.X, dy As Single = r2.Average(Function(p) p.Y) - c1.Y
        Dim a As Integer = 0, b As Integer = 0
        For i As Integer = 1 To r1.Length - 1
            If dx * (r1(i).Y - c1.Y) - dy * (r1(i).X - c1.X) > dx * (r1(a).Y - c1.Y) - dy * (r1(a).X - c1.X) Then a = i
            If dx * (r1(i).Y - c1.Y) - dy * (r1(i).X - c1.X) < dx * (r1(b).Y - c1.Y) - dy * (r1(b).X - c1.X) Then b = i
        Next
        If brush IsNot Nothing Then
            g.FillPolygon(brush, New PointF() {r1(a), r2(a), r2(b), r1(b)})
            g.FillPolygon(brush, r2)
        End If
        g.DrawPolygon(pen, r1)
        g.DrawPolygon(pen, r2)
        g.DrawLine(pen, r1(a), r2(a))
        g.DrawLine(pen, r1(b), r2(b))
    End Sub

    ''' <summary>Cylinder blank: side 1 (od1, len1) then side 2 (od2, len2) along the axis, chamfered edges, dashed bore; the body shaded by Options.Shaded_Display_Near_Side.</summary>
    Public Sub DrawCylinder3d(ByVal g As Graphics, ByVal od1 As Double, ByVal od2 As Double, ByVal chamfer As Double, ByVal bore As Double, ByVal len1 As Double, ByVal len2 As Double, _
                              ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal pen As Pen, ByVal penDashed As Pen, ByVal axis As enmAxis, _
                              ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal zoom As Single)
        Dim v As New View(x, y, z, rotX, rotY, rotZ, zoom, axis)
        Dim h As Double = len1 + len2, odB As Double = If(len1 > 0, od1, od2)
        Dim br As Brush = Nothing
        If objOptions.Shaded_Display_Near_Side <> Options.ShadedSide.No_Shading Then br = New SolidBrush(Color.FromArgb(objOptions.Shaded_Display_Near_Side, pen.Color))
        Tube(g, pen, Nothing, Ring(v, 0, 0, 0, odB / 2 - chamfer, 1), Ring(v, 0, chamfer, 0, odB / 2, 1))
        If len1 > chamfer Then Tube(g, pen, br, Ring(v, 0, chamfer, 0, od1 / 2, 1), Ring(v, 0, len1, 0, od1 / 2, 1))
        Tube(g, pen, br, Ring(v, 0, Math.Max(len1, chamfer), 0, od2 / 2, 1), Ring(v, 0, h - chamfer, 0, od2 / 2, 1))
        Tube(g, pen, Nothing, Ring(v, 0, h - chamfer, 0, od2 / 2, 1), Ring(v, 0, h, 0, od2 / 2 - chamfer, 1))
        If bore > 0 Then Tube(g, penDashed, Nothing, Ring(v, 0, 0, 0, bore / 2, 1), Ring(v, 0, h, 0, bore / 2, 1))
        If br IsNot Nothing Then br.Dispose()
    End Sub

    ''' <summary>Box blank: length along x, thickness along y, width along z from the corner (x0, y0, z0); its top face may be narrower
    ''' (topWidth from topZ); turned by sngAngle degrees about y; scaled by intScale percent.</summary>
    Public Sub DrawCube3dRev4(ByVal g As Graphics, ByVal pen As Pen, ByVal intScale As Integer, ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, _
                              ByVal dblLength As Double, ByVal dblThickness As Double, ByVal dblWidth As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, _
                              ByVal dblTopWidth As Double, ByVal dblTopZ As Double, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, _
                              ByVal sngAngle As Single, ByVal zoom As Single, ByVal axis As enmAxis)
        Dim v As New View(x, y, z, rotX, rotY, rotZ, zoom * intScale / 100, axis)
        Dim c(7) As PointF
        For i As Integer = 0 To 7
            Dim blnTop As Boolean = (i And 4) = 4
            Dim px As Double = x0 + If((i And 1) = 1, dblLength, 0), py As Double = y0 + If(blnTop, dblThickness, 0)
            Dim pz As Double = z0 + If(blnTop, dblTopZ, 0) + If((i And 2) = 2, If(blnTop, dblTopWidth, dblWidth), 0)
            RotatePointDBL(px, pz, 0, 0, sngAngle)
            c(i) = v.P(px, py, pz)
        Next
        Dim e() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 0, 2, 1, 3, 4, 6, 5, 7, 0, 4, 1, 5, 2, 6, 3, 7}
        For i As Integer = 0 To e.Length - 1 Step 2
            g.DrawLine(pen, c(e(i)), c(e(i + 1)))
        Next
    End Sub

    ''' <summary>One segment of a path from its CalcOffsets table dB (rows points from intFirst): the centre line dashed (columns 0-2: a single
    ''' path and dual pass 1) and the walls and bottoms (3-14: a single path and dual passes 2 and 3), turned with the cam by the drive angle (radians) the way the
    ''' follower code turns its points; Options.Show_Path_Lines adds a line across the path at each point.</summary>
    Public Sub DrawCamSegment(ByVal g As Graphics, ByVal pen As Pen, ByVal dB(,) As Double, ByVal path As CamPath, ByVal intFirst As Integer, _
                              ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal driveAngle As Single, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, _
                              ByVal zoom As Single, ByVal intDirection As Integer, ByVal axis As enmAxis, ByVal intCalcCounter As Short)
        If dB Is Nothing Then Exit Sub
        If dB.GetUpperBound(0) <= intFirst Or dB.GetUpperBound(1) < 14 Then Exit Sub
        Dim v As New View(x, y, z, rotX, rotY, rotZ, zoom, axis)
        Dim a As Double = If(intDirection = DirectionRotational.ClockWise, driveAngle, 2 * Math.PI - driveAngle) / Degree
        Dim pts(4)() As PointF
        Using dashed As Pen = CType(pen.Clone(), Pen)
            dashed.DashStyle = Drawing2D.DashStyle.Dash
            For c As Integer = 0 To 12 Step 3
                If (c = 0 And intCalcCounter > 1) Or (c > 0 And intCalcCounter = 1) Then Continue For
                Dim p(dB.GetUpperBound(0) - intFirst) As PointF, blnAny As Boolean = False
                For i As Integer = intFirst To dB.GetUpperBound(0)
                    Dim px As Double = dB(i, c), pz As Double = dB(i, c + 2)
                    blnAny = blnAny Or px <> 0 Or pz <> 0
                    RotatePointDBL(px, pz, 0, 0, a)
                    p(i - intFirst) = v.P(px, dB(i, c + 1), pz)
                Next
                If blnAny Then pts(c \ 3) = p : g.DrawLines(If(c = 0, dashed, pen), p)
            Next
        End Using
        If objOptions.Show_Path_Lines = Options.enmPathLineIncrement.Show And pts(1) IsNot Nothing And pts(2) IsNot Nothing Then
            For i As Integer = 0 To pts(1).Length - 1
                g.DrawLine(pen, pts(1)(i), pts(2)(i))
            Next
        End If
    End Sub

    ''' <summary>Translating follower in Options.Color_Cam_Follower (fill alpha Color_Intensity_Cam_Follower) with its stem. On a cylinder
    ''' (blankDia > 0) the roller stands radially at x along the axis, y sideways (blnFirst: on the far side); on a face or linear cam it
    ''' stands along the cam axis at (x, y) in the plane, from the surface at z into the path.</summary>
    Public Sub DrawCamFollower3d(ByVal g As Graphics, ByVal path As CamPath, ByVal blankDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, _
                                 ByVal ox As Double, ByVal oy As Double, ByVal oz As Double, ByVal axis As enmAxis, ByVal blnFirst As Boolean, _
                                 ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal zoom As Single)
        Dim v As New View(ox, oy, oz, rotX, rotY, rotZ, zoom, axis)
        Dim r As Double = path.dblFollowerDiameter / 2, d As Double = path.dblPathDepth
        Using pen As New Pen(objOptions.Color_Cam_Follower, 1 / g.DpiX), br As New SolidBrush(Color.FromArgb(objOptions.Color_Intensity_Cam_Follower, objOptions.Color_Cam_Follower))
            If blankDia > 0 Then
                Dim s As Double = If(blnFirst, -1, 1), R0 As Double = blankDia / 2
                Tube(g, pen, br, Ring(v, s * (R0 - d), x, y, r, 0), Ring(v, s * R0, x, y, r, 0))
                g.DrawLine(pen, v.P(s * R0, x, y), v.P(s * (R0 + 4 * r), x, y))
            Else
                Dim s As Double = If(z > 0, -1, 1)
                Tube(g, pen, br, Ring(v, x, z + s * d, y, r, 1), Ring(v, x, z, y, r, 1))
                g.DrawLine(pen, v.P(x, z, y), v.P(x, z - s * 4 * r, y))
            End If
        End Using
    End Sub

    ''' <summary>Oscillating follower: the roller at (x, y) (on a cylinder: x sideways, y along the axis; otherwise in the plane of the surface
    ''' at dblZ) and the arm, dblArmLength long, from it toward the pivot (dblPivotX + dblPivotOffsetX, dblPivotY + dblPivotOffsetY), in the pen
    ''' the caller passes.</summary>
    Public Sub DrawFollowerArmCI(ByVal g As Graphics, ByVal blank As Object, ByVal path As CamPath, ByVal pen As Pen, ByVal strSurface As String, _
                                 ByVal dblFollowerDia As Double, ByVal dblArmLength As Double, ByVal dblBlankDia As Double, ByVal dblPivotX As Double, ByVal dblPivotY As Double, _
                                 ByVal dblZ As Double, ByVal intFollowerType As FollowerType, ByVal x As Double, ByVal y As Double, ByVal dblPivotOffsetX As Double, ByVal dblPivotOffsetY As Double, _
                                 ByVal ox As Double, ByVal oy As Double, ByVal oz As Double, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal zoom As Single, ByVal axis As enmAxis)
        Dim v As New View(ox, oy, oz, rotX, rotY, rotZ, zoom, axis)
        Dim r As Double = dblFollowerDia / 2, d As Double = path.dblPathDepth
        Dim F(), P() As Double
        Using penF As New Pen(objOptions.Color_Cam_Follower, 1 / g.DpiX), br As New SolidBrush(Color.FromArgb(objOptions.Color_Intensity_Cam_Follower, objOptions.Color_Cam_Follower))
            If strSurface = PathSurface.Cylinder.ToString Then
                Dim R0 As Double = dblBlankDia / 2
                Tube(g, penF, br, Ring(v, R0 - d, y, x, r, 0), Ring(v, R0, y, x, r, 0))
                F = {R0 + r, y, x} : P = {R0 + r, dblPivotY + dblPivotOffsetY, dblPivotX + dblPivotOffsetX}
            Else
                Dim s As Double = If(dblZ > 0, -1, 1)
                Tube(g, penF, br, Ring(v, x, dblZ + s * d, y, r, 1), Ring(v, x, dblZ, y, r, 1))
                F = {x, dblZ - s * r, y} : P = {dblPivotX + dblPivotOffsetX, dblZ - s * r, dblPivotY + dblPivotOffsetY}
            End If
        End Using
        Dim L As Double = Math.Sqrt((P(0) - F(0)) ^ 2 + (P(1) - F(1)) ^ 2 + (P(2) - F(2)) ^ 2)
        If intFollowerType <> FollowerType.Oscillating Or L = 0 Then Exit Sub
        Dim E As PointF = v.P(F(0) + (P(0) - F(0)) * dblArmLength / L, F(1) + (P(1) - F(1)) * dblArmLength / L, F(2) + (P(2) - F(2)) * dblArmLength / L)
        g.DrawLine(pen, v.P(F(0), F(1), F(2)), E)
        g.DrawEllipse(pen, E.X - 0.04F, E.Y - 0.04F, 0.08F, 0.08F)
    End Sub

    ''' <summary>Simulation cutter of toolDia at the machine point (x, y, z): the tool runs along machine axisB for dblLength, drawn
    ''' along the view's axisA (the two coordinates swapped, e.g. a cylinder's radial Z drawn along X); filled when blnFilled.</summary>
    Public Sub DrawCutterCYL(ByVal g As Graphics, ByVal toolDia As Double, ByVal dblLength As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, _
                             ByVal axisA As enmAxis, ByVal axisB As enmAxis, ByVal blnFilled As Boolean, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal zoom As Single)
        Dim v As New View(0, 0, 0, rotX, rotY, rotZ, zoom, enmAxis.Y)
        Dim p() As Double = {x, y, z}
        Dim t As Double = p(axisA) : p(axisA) = p(axisB) : p(axisB) = t
        Dim e() As Double = CType(p.Clone(), Double())
        e(axisA) += dblLength
        Using pen As New Pen(Color.DimGray, 1 / g.DpiX), br As New SolidBrush(Color.FromArgb(intAlpha, Color.DimGray))
            Tube(g, pen, If(blnFilled, br, Nothing), Ring(v, p(0), p(1), p(2), toolDia / 2, axisA), Ring(v, e(0), e(1), e(2), toolDia / 2, axisA))
        End Using
    End Sub

    ''' <summary>Hubs of a cylinder blank (side 1 below its base, side 2 above its top), their bores and the keyway of colKeyway at the
    ''' hub faces, turned with the cam by the drive angle (radians) in the sense iDir gives.</summary>
    Public Sub DrawHub(ByVal g As Graphics, ByVal cyl As CamBlankCylinder, ByVal driveAngle As Single, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, _
                       ByVal iDir As Short, ByVal cI As Single, ByVal pen As Pen, ByVal axis As enmAxis)
        Dim v As New View(cyl.sngX, cyl.sngY, cyl.sngZ, rotX, rotY, rotZ, cI / cyl.Inch, axis)
        Dim y1 As Double = -cyl.dblHubProjectionSide(1), y2 As Double = cyl.dblBlankHeight + cyl.dblHubProjectionSide(2)
        If cyl.dblHubProjectionSide(1) > 0 And cyl.dblHubDiameterSide(1) > 0 Then Tube(g, pen, Nothing, Ring(v, 0, y1, 0, cyl.dblHubDiameterSide(1) / 2, 1), Ring(v, 0, 0, 0, cyl.dblHubDiameterSide(1) / 2, 1))
        If cyl.dblHubProjectionSide(2) > 0 And cyl.dblHubDiameterSide(2) > 0 Then Tube(g, pen, Nothing, Ring(v, 0, cyl.dblBlankHeight, 0, cyl.dblHubDiameterSide(2) / 2, 1), Ring(v, 0, y2, 0, cyl.dblHubDiameterSide(2) / 2, 1))
        If cyl.dblBore <= 0 Then Exit Sub
        g.DrawPolygon(pen, Ring(v, 0, y1, 0, cyl.dblBore / 2, 1))
        g.DrawPolygon(pen, Ring(v, 0, y2, 0, cyl.dblBore / 2, 1))
        For Each e As Object In If(cyl.colKeyway(cyl), New Collection)
            If TypeOf e Is LineCI Then
                Dim xs As Double = e.Xs, zs As Double = e.Ys, xe As Double = e.Xe, ze As Double = e.Ye
                RotatePointDBL(xs, zs, 0, 0, -iDir * driveAngle / Degree)
                RotatePointDBL(xe, ze, 0, 0, -iDir * driveAngle / Degree)
                g.DrawLine(pen, v.P(xs, y1, zs), v.P(xe, y1, ze))
                g.DrawLine(pen, v.P(xs, y2, zs), v.P(xe, y2, ze))
            End If
        Next
    End Sub

    ''' <summary>Mark of the assembly origin: a cross of 0.1 inch arms at (x, y, z) times scale, with a circle of radius r when r > 0.</summary>
    Public Sub DrawCenterPoint3DRev4(ByVal g As Graphics, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal r As Double, _
                                     ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, ByVal scale As Single, ByVal axis As enmAxis)
        Dim v As New View(0, 0, 0, rotX, rotY, rotZ, scale, axis)
        Dim c As PointF = v.P(x, y, z)
        Using pen As New Pen(Color.Red, 1 / g.DpiX)
            g.DrawLine(pen, c.X - 0.1F, c.Y, c.X + 0.1F, c.Y)
            g.DrawLine(pen, c.X, c.Y - 0.1F, c.X, c.Y + 0.1F)
            If r > 0 Then g.DrawPolygon(pen, Ring(v, x, y, z, r, 1))
        End Using
    End Sub

    ''' <summary>Axis triad at the blank origin (x, y, z inches at zoom cI): X red, Y green, Z blue, each sngSize inches long; the blank's axis drawn heavier.</summary>
    Public Sub DrawXYZThingy(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal rotX As Single, ByVal rotY As Single, ByVal rotZ As Single, _
                             ByVal sngSize As Single, ByVal cI As Single, ByVal axis As enmAxis)
        Dim o As PointF = Project(x * cI, y * cI, z * cI, 0, 0, 0, rotX, rotY, rotZ, 1, enmAxis.Y)
        Dim colors() As Color = {Color.Red, Color.Green, Color.Blue}
        Using f As New Font(FontFamily.GenericSansSerif, 7, FontStyle.Regular, GraphicsUnit.Point)
            For k As Integer = 0 To 2
                Dim e() As Double = {x * cI, y * cI, z * cI}
                e(k) += sngSize
                Dim p As PointF = Project(e(0), e(1), e(2), 0, 0, 0, rotX, rotY, rotZ, 1, enmAxis.Y)
                Using pen As New Pen(colors(k), If(k = axis, 3, 1) / g.DpiX), br As New SolidBrush(colors(k))
                    g.DrawLine(pen, o, p)
                    g.DrawString("XYZ".Substring(k, 1), f, br, p)
                End Using
            Next
        End Using
    End Sub

End Module
