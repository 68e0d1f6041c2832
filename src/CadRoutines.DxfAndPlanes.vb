' Writes DXF LINE, CIRCLE and ARC entities as alternating group-code and value lines on a
' TextWriter, and builds Solid Edge part geometry through late-bound COM objects: offset and
' three-point reference planes, a revolution axis, and revolved protrusions or cutouts. A spline
' held as a flat x,y array is exported as a chain of three-point arcs. Each chain step falls back
' to a straight line when its points are collinear, and a single straight line closes an odd tail.
' The part routines treat RefPlanes items 1, 2 and 3 as the base planes. A revolved cutout needs a
' model that an earlier protrusion created.
Imports SolidEdgeConstants
Imports SolidEdgePart
Imports System.Reflection

Imports SolidEdgeFramework
Imports System.IO

Partial Module CadRoutines

    ''' <summary>
    ''' Writes a 2D LINE with handle intEntityNumber, fixed owner 1F, layer, Continuous linetype,
    ''' color 7 and lineweight 25. No Z codes are written.
    ''' </summary>
    Public Sub DrawDxfLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Layer As String, ByVal intEntityNumber As Int16, ByVal mySW As TextWriter)
        mySW.WriteLine(" 0")
        mySW.WriteLine("LINE")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbLine")
        mySW.WriteLine("10")
        ' ToString follows the current culture, so under a comma-decimal culture 12,5 is rewritten
        ' as 12.5 for DXF.
        mySW.WriteLine(" " & Replace(X1.ToString, ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Y1.ToString, ",", "."))

        mySW.WriteLine("11")
        mySW.WriteLine(" " & Replace(X2.ToString, ",", "."))
        mySW.WriteLine("21")
        mySW.WriteLine(" " & Replace(Y2.ToString, ",", "."))
    End Sub

    ''' <summary>
    ''' Writes a bare 3D LINE with only layer and start/end points, including Z codes 30 and 31. It
    ''' has no handle, owner or subclass markers.
    ''' </summary>
    Public Sub DrawDxfLine3D(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, Z2 As Double, ByVal Layer As String, ByVal mySW As TextWriter)
        mySW.WriteLine(" 0")
        mySW.WriteLine("LINE")

        mySW.WriteLine("8")
        mySW.WriteLine(Layer)

        mySW.WriteLine("10")
        mySW.WriteLine(" " & Replace(X1.ToString, ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Y1.ToString, ",", "."))
        mySW.WriteLine("30")
        mySW.WriteLine(" " & Replace(Z1.ToString, ",", "."))

        mySW.WriteLine("11")
        mySW.WriteLine(" " & Replace(X2.ToString, ",", "."))
        mySW.WriteLine("21")
        mySW.WriteLine(" " & Replace(Y2.ToString, ",", "."))
        mySW.WriteLine("31")
        mySW.WriteLine(" " & Replace(Z2.ToString, ",", "."))
    End Sub

    ''' <summary>
    ''' Str always uses a period and prefixes a space to non-negative values, so the Replace calls
    ''' here change nothing. Z is fixed at 0.0.
    ''' </summary>
    Public Sub DrawDxfCircle(ByVal X As Double, ByVal Y As Double, ByVal Radius As Double, ByVal Layer As String, ByVal intEntityNumber As Int16, ByVal mySW As TextWriter)

        mySW.WriteLine(" 0")
        mySW.WriteLine("CIRCLE")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbCircle")
        mySW.WriteLine("10")
        mySW.WriteLine(" " & Replace(Str(X), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Str(Y), ",", "."))
        mySW.WriteLine("30")
        mySW.WriteLine("0.0")
        mySW.WriteLine("40")
        mySW.WriteLine(" " & Replace(Str(Radius), ",", "."))
    End Sub

    ''' <summary>
    ''' The radius is taken from the center to the start point only. The end point sets just the end
    ''' angle, so an end point at a different distance still lands on the start-point circle.
    ''' Example: center (0,0) and start (3,4) give r = 5. DXF draws the arc counterclockwise from
    ''' code 50 to code 51.
    ''' </summary>
    Public Sub DrawDxfArcByCSE(ByVal Xc As Double, ByVal Yc As Double, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal Layer As String, ByVal intEntityNumber As Int16, ByVal mySW As TextWriter)
        Dim r As Double
        Dim StartTheta As Double
        Dim EndTheta As Double
        r = Math.Sqrt(Math.Pow(Xc - Xs, 2) + Math.Pow(Yc - Ys, 2))

        mySW.WriteLine(" 0")
        mySW.WriteLine("ARC")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbCircle")
        mySW.WriteLine("10")
        mySW.WriteLine(" " & Replace(Str(Xc), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Str(Yc), ",", "."))
        mySW.WriteLine("40")
        mySW.WriteLine(" " & Replace(Str(r), ",", "."))

        mySW.WriteLine("100")
        mySW.WriteLine("AcDbArc")

        mySW.WriteLine("50")
        StartTheta = Formulas.CalculateLineAngle(Xc, Yc, Xs, Ys)
        mySW.WriteLine(" " & Replace(Str(StartTheta), ",", "."))
        mySW.WriteLine("51")
        EndTheta = Formulas.CalculateLineAngle(Xc, Yc, Xe, Ye)
        mySW.WriteLine(" " & Replace(Str(EndTheta), ",", "."))
    End Sub

    ''' <summary>
    ''' mySpline.DB is read as flat x,y pairs. Each step of 4 consumes three points, and each arc's
    ''' end point becomes the next arc's start point. FlipX and FlipY multiply every coordinate, so
    ''' -1 mirrors that axis. The counters are Int16 and overflow past Int16 range.
    ''' </summary>
    Public Sub DrawDxfSplineByArcs(ByVal mySpline As SplineCI, ByVal Layer As String, ByVal mySW As TextWriter, ByVal FlipX As Int16, ByVal FlipY As Int16)
        Dim mSpline() As Double
        Dim intEntityCount As Int16 = 1
        mSpline = mySpline.DB
        Dim i As Int16
        ' With 5 points (length 10), i=0 arcs points 0-2 and i=4 arcs points 2-4. The loop leaves
        ' i=8, and 8 < 7 fails, so no line is written.
        For i = 0 To mSpline.Length - 5 Step 4

            DrawDxfArcBy3Points(mSpline(i) * FlipX, mSpline(i + 1) * FlipY, mSpline(i + 2) * FlipX, mSpline(i + 3) * FlipY, mSpline(i + 4) * FlipX, mSpline(i + 5) * FlipY, Layer, intEntityCount, mySW)
            intEntityCount += 1
        Next
        ' With 4 points (length 8), one arc covers points 0-2 and leaves i=4. Since 4 < 5, a line
        ' joins points 2 and 3. With 2 points the loop never runs and i stays 0, so the whole
        ' spline becomes one line.
        If i < mSpline.Length - 3 Then
            intEntityCount += 1
            DrawDxfLine(mSpline(mSpline.Length - 4) * FlipX, mSpline(mSpline.Length - 3) * FlipY, mSpline(mSpline.Length - 2) * FlipX, mSpline(mSpline.Length - 1) * FlipY, Layer, intEntityCount, mySW)
        End If
    End Sub

    Public Sub DrawDxfArcBy3Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal Layer As String, ByVal intEntityNumber As Int16, ByVal mySW As TextWriter)

        Dim a As Double
        ' a is twice the signed area of the triangle. Near zero the points are collinear and no
        ' circle exists. For example, (0,0), (1,1), (2,2) gives 0*(-1) + 1*2 + 2*(-1) = 0, so a
        ' line from the first to the third point is written instead.
        a = x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)
        If Math.Abs(a) < 0.000001 Then
            DrawDxfLine(x1, y1, x3, y3, Layer, intEntityNumber, mySW)
            Exit Sub
        End If
        ' PointF holds Single values, so the coordinates lose precision before the arc is fitted.
        Dim PSPoint1 As PointF
        Dim PSPoint2 As PointF
        Dim PSPoint3 As PointF
        With PSPoint1
            .X = x1
            .Y = y1
        End With
        With PSPoint2
            .X = x2
            .Y = y2
        End With
        With PSPoint3
            .X = x3
            .Y = y3
        End With

        Dim Dline(4) As Double
        ' The returned array replaces the one dimensioned above. Elements 3 and 4 are written
        ' below as the start angle (code 50) and end angle (code 51).
        Dline = Formulas.ArcForDXFfrom3Points(PSPoint1, PSPoint2, PSPoint3)
        ' 0 = xc
        ' 1 = yc
        ' 2 = radius

        mySW.WriteLine(" 0")
        mySW.WriteLine("ARC")
        mySW.WriteLine("  5")
        mySW.WriteLine(intEntityNumber.ToString)
        mySW.WriteLine("330")
        mySW.WriteLine("1F")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbEntity")
        mySW.WriteLine("  8")
        mySW.WriteLine(Layer)
        mySW.WriteLine("  6")
        mySW.WriteLine("Continuous")
        mySW.WriteLine(" 62")
        mySW.WriteLine("  7")
        mySW.WriteLine("370")
        mySW.WriteLine("   25")
        mySW.WriteLine("100")
        mySW.WriteLine("AcDbCircle")
        mySW.WriteLine("10")
        ' Each value is rounded to six decimals before it is written.
        mySW.WriteLine(" " & Replace(Str(Math.Round(Dline(0), 6).ToString), ",", "."))
        mySW.WriteLine("20")
        mySW.WriteLine(" " & Replace(Str(Math.Round(Dline(1), 6).ToString), ",", "."))
        mySW.WriteLine("30")
        mySW.WriteLine("0.0")
        mySW.WriteLine("40")
        mySW.WriteLine(" " & Replace(Str(Math.Round(Dline(2), 6).ToString), ",", "."))

        mySW.WriteLine("100")
        mySW.WriteLine("AcDbArc")

        mySW.WriteLine("50")
        mySW.WriteLine(" " & Replace(Str(Math.Round(Dline(3), 6).ToString), ",", "."))
        mySW.WriteLine("51")
        mySW.WriteLine(" " & Replace(Str(Math.Round(Dline(4), 6).ToString), ",", "."))
    End Sub

    ''' <summary>
    ''' Sets the name through late binding and silently ignores any failure. Nothing or an empty
    ''' name leaves the object untouched.
    ''' </summary>
    Private Sub SetName(objSketch As Object, ByVal strName As String)

        If objSketch IsNot Nothing And strName <> "" Then
            Try
                objSketch.name = strName
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Draws a line in the profile from the origin straight up to (0, myAxis.Ye) and returns the
    ''' result of making it the revolution axis.
    ''' </summary>
    Public Function CreateCadAxisAt00(objCadPart As Object, objProfileSE As Object, myAxis As LineCI) As Object
        Dim TheAxis As Object

        TheAxis = objProfileSE.Lines2d.AddBy2Points(x1:=0, Y1:=0, x2:=0, Y2:=myAxis.Ye)
        Return objProfileSE.SetAxisOfRevolution(lineforaxis:=TheAxis)
    End Function

    Public Function CreatePlaneAtAngle(objCadPart As Object, objAxis As Object, mPlane As PartFeaturesALL.PlanesCI, dblAngle As Double) As Object
        Return Nothing

    End Function

    ''' <summary>
    ''' Without a given plane, Front offsets from RefPlanes(3) and every other choice offsets from
    ''' RefPlanes(1). blnFlipDir picks side 1 or igRight. With a given plane, a positive distance
    ''' uses side 2. A zero or negative distance uses its magnitude on the default side, so -5
    ''' becomes 4.999999. A tiny 0.000001 is added to each distance.
    ''' </summary>
    Public Function CreatePlaneAtOffset(objCadPart As Object, objPlane As Object, PlaneCI As PartFeaturesALL.PlanesCI, dblDist As Double, blnFlipDir As Boolean, strName As String) As Object
        Dim objWorkPln As Object = Nothing
        Dim objBasePlane As Object

        If objPlane Is Nothing Then
            objBasePlane = objCadPart.RefPlanes(2) ' FLANGE PLANE 
            If PlaneCI = PartFeaturesALL.PlanesCI.Front Then objBasePlane = objCadPart.RefPlanes(3) Else objBasePlane = objCadPart.RefPlanes(1)
            If Not blnFlipDir Then
                objWorkPln = objCadPart.RefPlanes.AddParallelByDistance(ParentPLane:=objBasePlane, Distance:=dblDist + 0.000001, NormalSide:=1)
            Else
                objWorkPln = objCadPart.RefPlanes.AddParallelByDistance(ParentPLane:=objBasePlane, Distance:=dblDist + 0.000001, NormalSide:=SolidEdgePart.ReferenceElementConstants.igRight)
            End If
        Else
            If dblDist > 0 Then
                objWorkPln = objCadPart.RefPlanes.AddParallelByDistance(ParentPLane:=objPlane, Distance:=dblDist + 0.000001, NormalSide:=2)
            Else
                objWorkPln = CType(objCadPart, SolidEdgePart.PartDocument).RefPlanes.AddParallelByDistance(objPlane, Math.Abs(dblDist + 0.000001))
            End If
        End If

        Return objWorkPln


    End Function

    ''' <summary>
    ''' From here on, On Error Resume Next lets every failing call pass silently. The result can
    ''' then be Nothing or a partly built plane.
    ''' </summary>
    Public Function CreatePlaneBy3Points(ByVal objCadPart As Object, dblPlanePoints As Array, strName As String, Scale As Double) As Object
        Dim SE_App As SolidEdgeFramework.Application
        Dim objDoc As SolidEdgePart.PartDocument

        Dim CoorSys1 As SolidEdgePart.CoordinateSystem
        Dim CoorSys2 As SolidEdgePart.CoordinateSystem
        Dim CoorSys3 As SolidEdgePart.CoordinateSystem

        Dim X1(3) As Double
        Dim Y1(3) As Double
        Dim Z1(3) As Double

        Dim SplitEdge(2) As SolidEdgeGeometry.Edge
        Dim SplitVertex(2) As SolidEdgeGeometry.Vertex
        Dim SplitRefPlane As SolidEdgePart.RefPlane
        Dim Intersect(2) As KeyPointType

        On Error Resume Next

        ' GetCAD hands back the application the part was started in.
        SE_App = CType(GetCAD(False, False), SolidEdgeFramework.Application)
        If Err.Number <> 0 Then
            Err.Clear()
        End If


        ' Rows 0, 2 and 1 of dblPlanePoints become the first, second and third points. Within each
        ' row, columns 0, 2 and 1 become x, y and z, swapping the last two components. Scale
        ' converts to meters, for example 0.0254 from CadScale for inches.
        objDoc = CType(objCadPart, SolidEdgePart.PartDocument)

        'convert to metric
        X1(0) = dblPlanePoints(0, 0) * Scale
        X1(2) = dblPlanePoints(0, 1) * Scale
        X1(1) = dblPlanePoints(0, 2) * Scale

        Y1(0) = dblPlanePoints(2, 0) * Scale
        Y1(2) = dblPlanePoints(2, 1) * Scale
        Y1(1) = dblPlanePoints(2, 2) * Scale

        Z1(0) = dblPlanePoints(1, 0) * Scale
        Z1(2) = dblPlanePoints(1, 1) * Scale
        Z1(1) = dblPlanePoints(1, 2) * Scale

        ' A hidden coordinate system is placed at each point so that its X-axis edge can serve as
        ' a geometric input to AddBy3Points.
        CoorSys1 = objDoc.CoordinateSystems.Add(X1(0), X1(1), X1(2), 0, 0, 0)

        CoorSys2 = objDoc.CoordinateSystems.Add(Y1(0), Y1(1), Y1(2), 0, 0, 0)

        CoorSys3 = objDoc.CoordinateSystems.Add(Z1(0), Z1(1), Z1(2), 0, 0, 0)

        CoorSys1.Visible = False
        CoorSys2.Visible = False
        CoorSys3.Visible = False

        SplitEdge(0) = CType(CoorSys1.Axis(SolidEdgePart.CoordinateSystemFeatureConstants.igCoordinateSystemXAxis), SolidEdgeGeometry.Edge)
        SplitEdge(1) = CType(CoorSys2.Axis(SolidEdgePart.CoordinateSystemFeatureConstants.igCoordinateSystemXAxis), SolidEdgeGeometry.Edge)
        SplitEdge(2) = CType(CoorSys3.Axis(SolidEdgePart.CoordinateSystemFeatureConstants.igCoordinateSystemXAxis), SolidEdgeGeometry.Edge)

        Intersect(0) = SolidEdgeConstants.KeyPointType.igKeyPointStart
        Intersect(1) = SolidEdgeConstants.KeyPointType.igKeyPointStart
        Intersect(2) = SolidEdgeConstants.KeyPointType.igKeyPointStart

        ' The plane passes through the start key point of each of the three X-axis edges.
        SplitRefPlane = objDoc.RefPlanes.AddBy3Points(3, SplitEdge, Intersect, False)
        SplitRefPlane.Visible = True
        Return SplitRefPlane
    End Function

    ''' <summary>
    ''' Returns meters per model unit, read late-bound from objComponent.Units: 0.0254 for inches
    ''' and 0.001 for anything else.
    ''' </summary>
    Public Function CadScale(ByVal objComponent As Object, Units As CadUnits) As Double
        If objComponent.Units = ciUnits.Inches Then
            Return 0.0254
        Else
            Return 0.001
        End If
    End Function

    ''' <summary>
    ''' Returns the module-level open sketch and leaves the argument untouched.
    ''' </summary>
    Private Function GetOpenSketch(ByRef objCadPartRET As Object) As Object
        Return m_objOpenSketch

    End Function

    Private Function InsertHelixCut(ByVal objCadPart As Object, Sketch As Object, Helix As Object, strName As String) As Microsoft.VisualBasic.Collection
        Dim objPathfiniteFeat As Object = Nothing
        Dim mycolReturn As New Microsoft.VisualBasic.Collection
        Return mycolReturn

    End Function

    Private Function GetPlaneObjectByName(objCadPart As Object, strName As String) As Object
        ' The base planes sit in the same places InsertNewSketch uses: top 1, right 2, front 3.
        ' Any other name gives Nothing.
        Select Case strName
            Case strTopPlanePart
                Return objCadPart.RefPlanes(1)
            Case strRightPlanePart
                Return objCadPart.RefPlanes(2)
            Case strFrontPlanePart
                Return objCadPart.RefPlanes(3)
        End Select
        Return Nothing

    End Function

    ''' <summary>
    ''' The axis must be set on the sketch before either feature is built. A cut is added to
    ''' Models.Item(1), so it needs a protrusion created first.
    ''' </summary>
    Private Function RevolveSketchCI(ByVal objPartCAD As Object,
                                     ByVal objSketch As Object, ByVal Axis As Object, ByVal Degrees As Double, strName As String, mIsCut As Boolean) As Object

        Dim retrev


        Dim rev(1) As Object
        Dim RevModel As SolidEdgePart.Model
        Dim RevAxis As SolidEdgePart.RefAxis
        Dim objDoc As SolidEdgePart.PartDocument

        Dim Model As SolidEdgePart.Model
        rev(0) = objSketch
        RevAxis = objSketch.SetAxisOfRevolution(lineforaxis:=Axis)
        objDoc = objPartCAD
        If mIsCut Then
            Dim revcut As SolidEdgePart.RevolvedCutout

            Model = objDoc.Models.Item(1)
            revcut = Model.RevolvedCutouts.AddFinite(objSketch, RevAxis, 1)
            retrev = revcut
        Else

            ' The leading 1 is the profile count, so only rev(0) is read. The sweep is always a
            ' full 2π turn. The new model is stored in Default1.objBaseModel for later features.
            RevModel = objDoc.Models.AddFiniteRevolvedProtrusion(1, rev, RevAxis, 1, 2 * Math.PI)
            Model = RevModel
            Default1.objBaseModel = Model
            retrev = RevModel
        End If

        Return retrev
    End Function
End Module
