Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeGeometry
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Resources

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints the cam scene into picScreen. It sets up an inch-based Graphics with its origin at
    ''' sngZeroX/sngZeroY, then draws each visible blank from Default1.colComponents. For each
    ''' visible path it samples every non-bypass segment through GetSegmentData, then CalcOffsets,
    ''' then draws it with DrawCamSegment. While a simulation runs it draws the cutter; otherwise it
    ''' places the follower at the blank's drive angle by picking or interpolating a sampled point.
    ''' Hub, axis triad, pen disposal and the reset of blnWaitForRefresh and Default1.blnRecalculate
    ''' come last, so an Exit Sub above them skips them. State shared with other code is form-level:
    ''' g, rotX/rotY/rotZ, cI, sngZeroX/sngZeroY and objActiveSim.
    ''' </summary>
    Private Sub picScreen_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)


        'WE DON'T MIND JUMP OUTS IN THE ROUTINE THAT SHOULD NOT CAUSE AN ERROR


        If blnDoNotReDraw = True Then Exit Sub

#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may cause loss of precision.

        ' Declared without a type, so it is late bound. The same variable reaches members such as
        ' Cam_Visible, Inch, sngDriveAngle, Direction_Rotation and axis on both CamBlankCube and
        ' CamBlankCylinder.
        Dim objComponent
        ' Reused as the sample buffer for every segment pass. After each GetSegmentData call, a
        ' Nothing value ends that segment's passes. The follower code reads rows 0, 1 and 12 from
        ' it, with the sample index in the second dimension.
        Dim dblXYArray(,) As Double = Nothing
        Dim ptArray() As System.Drawing.PointF = Nothing
        ' The event's Graphics is kept in the form-level g for the rest of this paint. A
        ' PaintEventArgs Graphics is only valid while the Paint event runs.
        g = e.Graphics
        ' The device resolution is stored in the form fields sngX and sngY; the same two reads are
        ' repeated after the pens are created.
        sngX = g.DpiX
        sngY = g.DpiY
        ' With PageUnit set to inches, every pen width below is a pixel count divided by DpiX. At
        ' 96 DPI a width of 2 / 96 ≈ 0.0208 in still draws a 2-pixel line. The origin translation
        ' converts pixels the same way.
        g.PageUnit = System.Drawing.GraphicsUnit.Inch
        ' Moves the drawing origin to the pixel point sngZeroX, sngZeroY expressed in inches, with
        ' both coordinates divided by DpiX. When cI is 0, the centring further down runs after
        ' this translation, so the centred origin takes effect from the next paint.
        g.TranslateTransform(sngZeroX / g.DpiX, sngZeroY / g.DpiX)

        ' Widths are in inches because of PageUnit: 2 / DpiX and 1 / DpiX give 2-pixel and 1-pixel
        ' lines at any screen resolution.
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2 / g.DpiX)
        Dim penBlue As New System.Drawing.Pen(System.Drawing.Color.Blue, 1 / g.DpiX)
        Dim penRed As New System.Drawing.Pen(System.Drawing.Color.Red, 1 / g.DpiX)
        ' The width of blank and follower outlines comes from the Line_Weight option. Its
        ' GetHashCode value is taken as a pixel count and divided by DpiX to get inches.
        Dim penblack As New System.Drawing.Pen(System.Drawing.Color.Black, Default1.objOptions.Line_Weight.GetHashCode() / g.DpiX)
        Dim penblackdashed As New Pen(System.Drawing.Color.Black, 1 / g.DpiX)
        ' DashPattern entries are multiples of the pen width, so the dash arrays sngArray1,
        ' sngArray5, sngArray6 and sngArray4 keep their look on these 1-pixel pens at any DPI.
        penblackdashed.DashPattern = sngArray1
        Dim penZdashed As New Pen(System.Drawing.Color.Black, 1 / g.DpiX)
        penZdashed.DashPattern = sngArray5
        Dim penYdashed As New Pen(System.Drawing.Color.Black, 1 / g.DpiX)
        penYdashed.DashPattern = sngArray6
        Dim penlightgray As New Pen(System.Drawing.Color.LightGray, 1 / g.DpiX)
        penlightgray.DashPattern = sngArray4

        sngX = g.DpiX
        sngY = g.DpiY

        'Smooth out the graphical image
        If Default1.blnMouseDownSmoothing = True Then
            ' HighSpeed smoothing is used while blnMouseDownSmoothing is set. Otherwise the
            ' Image_Quality option is cast straight to a SmoothingMode, so its stored value has to
            ' be one of that enum's members.
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
        Else
            g.SmoothingMode = CType(Default1.objOptions.Image_Quality, Drawing2D.SmoothingMode)
        End If

        ' cI serves both as a first-paint marker and as the zoom numerator for every scale factor
        ' below. When it is 0 it becomes 1 and the origin is placed at the centre of picScreen: an
        ' 800 x 600 box gives sngZeroX 400 and sngZeroY 300 pixels.
        If cI = 0 Then
            cI = 1
            sngZeroX = picScreen.Width / 2
            sngZeroY = picScreen.Height / 2
        End If

        ' Each rotation angle is wrapped into 0..360 by a single step. 370 becomes 10 and -15
        ' becomes 345, while exactly 360 and 0 stay as they are. A value above 720 or below -360
        ' stays out of that range for this paint.
        If rotX > 360 Then rotX -= 360
        If rotX < 0 Then rotX += 360
        If rotY > 360 Then rotY -= 360
        If rotY < 0 Then rotY += 360

        ' With components present, the background image is dropped. The back colour is taken from
        ' the options unless frmCadEditModels already has a window handle.
        If colComponents.Count > 0 Then
            picScreen.BackgroundImage = Nothing
            If frmCadEditModels.IsHandleCreated = True Then
            Else
                picScreen.BackColor = Default1.objOptions.Color_Back_Ground
            End If


            ' Draws the centre marker at the origin with the current rotations, scale 1 and
            ' enmAxis.Y. It is drawn before the blanks, so they paint over it.
            DrawCenterPoint3DRev4(g, 0, 0, 0, 0, rotX, rotY, rotZ, 1, enmAxis.Y)


        End If

        ' Scale factors used for drawing. sngZoomFactorX converts blank units (cI / blank Inch).
        ' sngZoomFactorY converts path units (cI / path Inch). sngZoomFactorXZ is held at 1, so
        ' each product with it leaves the blank's coordinates as they are.
        Dim sngZoomFactorX, sngZoomFactorY, sngZoomFactorXZ As Single
        sngZoomFactorX = 1
        sngZoomFactorY = 1
        sngZoomFactorXZ = 1


        ' Walks the shared component list in order; blanks later in the list are drawn over
        ' earlier ones.
        For Each objComponent In Default1.colComponents
            ' Only cube and cylinder blanks are handled. The first component of any other type
            ' ends the whole paint with Exit Sub. Components after it are not drawn, and the pen
            ' disposal and flag resets at the end do not run.
            If TypeOf (objComponent) Is CamBlankCube Or TypeOf (objComponent) Is CamBlankCylinder Then
            Else
                Exit Sub
            End If
            ' A hidden blank is skipped together with all of its paths, its hub and its axis
            ' triad.
            If objComponent.Cam_Visible = True Then
                ' With cI = 1 and a blank Inch of 25.4 the factor is about 0.0394; with Inch = 1
                ' it is 1. It is only handed to DrawCylinder3d.
                sngZoomFactorX = cI / objComponent.Inch
                ' Copying to an Object variable keeps the type-specific members late bound
                ' (dblBlankODSide, dblBlankDiameter, Direction_Rotation, Direction_Follower,
                ' dblblanklength). A member missing on the actual blank type fails at run time,
                ' not at compile time.
                Dim objCamBlank As Object = objComponent
                Dim objPath As CamPath = Nothing
                ' Item 1 is taken as the first path. It is read only to decide whether the
                ' cylinder body is drawn, and objPath is reassigned by the path loop further down.
                If objCamBlank.colPaths.Count > 0 Then objPath = objCamBlank.colPaths(1)
                ' Both outline pens take the blank's own colour. penblack keeps it for the
                ' follower arms drawn later for this blank.
                penblack.Color = objCamBlank.Color_Cam_Blank
                penblackdashed.Color = objCamBlank.Color_Cam_Blank
                If TypeOf (objComponent) Is CamBlankCylinder Then


                    ' The cylinder body is drawn when the blank has no path, or when its first
                    ' path is not Inside_Surface_Only. Only the first path decides this, and both
                    ' calls pass the same arguments.
                    If Not objPath Is Nothing Then
                        If objPath.Path_Type = PathType.Inside_Surface_Only.ToString Then
                        Else
                            ' The cylinder is passed two outer-diameter sides with their lengths,
                            ' the chamfer and the bore, placed at the blank's sngX/sngY/sngZ along
                            ' its Axis with the current rotations and the blank scale.
                            DrawCylinder3d(g, objCamBlank.dblBlankODSide(1), _
                                objCamBlank.dblBlankODSide(2), _
                                objCamBlank.dblBlankChamfer, _
                                objCamBlank.dblBore, _
                                objCamBlank.dblBlankLengthODSide(1), _
                                objCamBlank.dblBlankLengthODSide(2), _
                                objCamBlank.sngX, _
                                objCamBlank.sngY, _
                                objCamBlank.sngZ, _
                                penblack, _
                                penblackdashed, _
                                objCamBlank.Axis, _
                                rotX, rotY, rotZ, sngZoomFactorX)
                        End If

                    Else
                        DrawCylinder3d(g, objCamBlank.dblBlankODSide(1), _
                                objCamBlank.dblBlankODSide(2), _
                                objCamBlank.dblBlankChamfer, _
                                objCamBlank.dblBore, _
                                objCamBlank.dblBlankLengthODSide(1), _
                                objCamBlank.dblBlankLengthODSide(2), _
                                objCamBlank.sngX, _
                                objCamBlank.sngY, _
                                objCamBlank.sngZ, _
                                penblack, _
                                penblackdashed, _
                                objCamBlank.Axis, _
                                rotX, rotY, rotZ, sngZoomFactorX)
                    End If
                ElseIf TypeOf (objComponent) Is CamBlankCube Then
                    Dim objBlank As CamBlankCube

                    ' A typed CamBlankCube reference is taken here so Direction_Follower and the
                    ' block sizes are read from the cube itself.
                    objBlank = objComponent
                    ' For Right_to_Left cubes the length is passed negated. All sizes and the
                    ' position are divided by the blank's Inch before DrawCube3dRev4 receives
                    ' them, together with cI and the blank axis.
                    If objBlank.Direction_Follower = DirectionLinear.Left_to_Right Then
                        DrawCube3dRev4(g, penblack, 100, 0, 0, 0, objBlank.dblBlankLength / objBlank.Inch, objBlank.dblBlankThickness / objBlank.Inch, objBlank.dblBlankWidth / objBlank.Inch, objBlank.sngX / objBlank.Inch, objBlank.sngY / objBlank.Inch, objBlank.sngZ / objBlank.Inch, objBlank.dblBlankWidth / objBlank.Inch, 0, rotX, rotY, rotZ, 0, cI, objComponent.axis)
                    Else
                        DrawCube3dRev4(g, penblack, 100, 0, 0, 0, -objBlank.dblBlankLength / objBlank.Inch, objBlank.dblBlankThickness / objBlank.Inch, objBlank.dblBlankWidth / objBlank.Inch, objBlank.sngX / objBlank.Inch, objBlank.sngY / objBlank.Inch, objBlank.sngZ / objBlank.Inch, objBlank.dblBlankWidth / objBlank.Inch, 0, rotX, rotY, rotZ, 0, cI, objComponent.axis)
                    End If


                End If
                ' These locals are declared once per blank and reused across paths, segments and
                ' passes. dblXCAM and dblYCAM keep their last values whenever a branch below does
                ' not assign them.
                Dim objSegment As CamPathSegment
                Dim dblXCAM As Double
                Dim dblYCAM As Double
                Dim dblParentDepth As Double
                Dim dblYYArray(,) As Double
                Dim intCalcStart As Short
                Dim intCustomCalcStep As Short
                Dim intCalcCounter As Short
                Dim blnCalcAllSegments As Boolean
                Dim dblPathStartAngle As Double

                ' objPath, read above for the first path only, becomes the loop variable over
                ' every path of this blank.
                For Each objPath In objCamBlank.colPaths

                    ' A hidden path contributes no segments, no cutter and no follower.
                    If objPath.Path_Visible = True Then
                        ' A path may use a different unit from its blank, so it gets its own
                        ' scale, cI / path Inch. This scale is sent to DrawCamSegment and to the
                        ' follower routines.
                        sngZoomFactorY = cI / objPath.Inch
                        sngZoomFactorXZ = 1
                        ' Cleared for each path so offsets computed for one path are not carried
                        ' into the next.
                        dblYYArray = Nothing
                        ' The path depth sets the cutter length below: a depth of 10 is passed to
                        ' DrawCutterCYL as 15, or −15 for non-cylinder surfaces.
                        dblParentDepth = objPath.dblPathDepth

                        ' A dual-follower separation above 0.001 runs three sample passes per
                        ' segment, with counter values 1, 2 and 3. Otherwise there is one pass
                        ' with counter 0. For example, separation 5 gives For 1 To 3, and
                        ' separation 0 gives For 0 To 0.
                        If objPath.dblDualFollowerSeparation > 0.001 Then
                            intCalcStart = 3
                            intCustomCalcStep = 1
                        Else
                            intCalcStart = 0
                            intCustomCalcStep = 0
                        End If


                        blnCalcAllSegments = True
                        dblPathStartAngle = objPath.GetPathStartAngle

                        ' While a simulation runs, the cutter is drawn at the simulated position
                        ' with a length of 1.5 times the path depth. For cylinder surfaces the
                        ' simulated X and Y are swapped and enmAxis.X is passed. The other
                        ' surfaces share one call that negates both the length and Z and passes
                        ' enmAxis.Y.
                        If objActiveSim.blnSimulationActive = True Then
                            If objActiveSim.strPathSurface = PathSurface.Cylinder.ToString Then
                                DrawCutterCYL(g, objActiveSim.dblCurrentToolDiameter, dblParentDepth * 1.5, _
                                objActiveSim.dblY, objActiveSim.dblX, objActiveSim.dblZ, enmAxis.X, enmAxis.Z, False, rotX, rotY, rotZ, cI)
                                'Move the oscillating follower for the simulation
                                If objPath.Follower_Type = FollowerType.Oscillating Then
                                    ' Simulation angle A is in degrees and converted with π/180,
                                    ' and the result is written to objActiveComponent's drive
                                    ' angle. For an oscillating follower with a negative pivot X,
                                    ' A = 90 gives −π/2 + π/2 = 0 rad. The other cases subtract
                                    ' π/2, so the same A gives −π.
                                    If objPath.dblPivotX < 0 Then
                                        objActiveComponent.sngDriveAngle = -objActiveSim.dblA * 0.017453292519943295 + Math.PI / 2
                                    Else
                                        objActiveComponent.sngDriveAngle = -objActiveSim.dblA * 0.017453292519943295 - Math.PI / 2
                                    End If
                                Else
                                    objActiveComponent.sngDriveAngle = -objActiveSim.dblA * 0.017453292519943295 - Math.PI / 2
                                End If


                            ElseIf objActiveSim.strPathSurface = PathSurface.Bottom.ToString Or objActiveSim.strPathSurface = PathSurface.Lower.ToString Then
                                DrawCutterCYL(g, objActiveSim.dblCurrentToolDiameter, -dblParentDepth * 1.5, _
                                objActiveSim.dblX, objActiveSim.dblY, -objActiveSim.dblZ, enmAxis.Y, enmAxis.Z, False, rotX, rotY, rotZ, cI)
                            Else
                                DrawCutterCYL(g, objActiveSim.dblCurrentToolDiameter, -dblParentDepth * 1.5, _
                                objActiveSim.dblX, objActiveSim.dblY, -objActiveSim.dblZ, enmAxis.Y, enmAxis.Z, False, rotX, rotY, rotZ, cI)

                            End If

                        End If
                        ' Bypass segments are neither sampled nor drawn, and no follower is placed
                        ' from them.
                        For Each objSegment In objPath.colSegments
                            If Not objSegment.enmMotionType = SegmentType.By_Pass Then
                                ' The pass counter is 0 for a single follower and 1 to 3 for a
                                ' dual follower. It is handed to GetSegmentData, CalcOffsets and
                                ' DrawCamSegment, and it decides which stored follower position is
                                ' updated below.
                                For intCalcCounter = intCustomCalcStep To intCalcStart
                                    ' Dual-follower paths pass True as the recalculate argument.
                                    ' Single-follower paths pass Default1.blnRecalculate, which
                                    ' the end of this handler sets from blnCreatingModel. A
                                    ' Nothing sample array leaves only the innermost For, so the
                                    ' remaining passes of this segment are skipped and the next
                                    ' segment is processed.
                                    If objPath.dblDualFollowerSeparation > 0.001 Then
                                        GetSegmentData(objPath, objSegment, dblXYArray, objSegment.enmPrecision, intCalcCounter, True, False)
                                        If dblXYArray Is Nothing Then
                                            Exit For
                                        Else
                                            ' dblYYArray, as passed to CalcOffsets, is then read
                                            ' by DrawCamSegment and by the follower placement
                                            ' code, so this call has to come before both.
                                            CalcOffsets(objComponent, objPath, objSegment, dblXYArray, dblYYArray, intCalcCounter, objPath.dblOffset, True)
                                        End If
                                    Else
                                        GetSegmentData(objPath, objSegment, dblXYArray, objSegment.enmPrecision, intCalcCounter, Default1.blnRecalculate, False)
                                        If dblXYArray Is Nothing Then
                                            Exit For
                                        Else
                                            CalcOffsets(objComponent, objPath, objSegment, dblXYArray, dblYYArray, intCalcCounter, objPath.dblOffset, Default1.blnRecalculate)
                                        End If
                                    End If

                                    ' A new pen is made for each pass so its colour can follow the
                                    ' segment. Spaces are removed from Part_Color so that a name
                                    ' such as "Dark Blue" matches the known colour name DarkBlue
                                    ' for Color.FromName.
                                    Dim pen2 As New System.Drawing.Pen(System.Drawing.Color.Black, Default1.objOptions.Line_Weight.GetHashCode() / g.DpiX)
                                    pen2.Color = System.Drawing.Color.FromName(Replace(objSegment.Part_Color, " ", ""))
                                    ' Cylinder blanks hand their drive angle and
                                    ' Direction_Rotation to DrawCamSegment. Cube blanks pass 0 for
                                    ' the angle and Direction_Follower in their place.
                                    If TypeOf (objCamBlank) Is CamBlankCylinder Then
                                        DrawCamSegment(g, pen2, dblYYArray, objPath, 0, _
                                        objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                        objCamBlank.sngZ * sngZoomFactorXZ, objCamBlank.sngDriveAngle, rotX, rotY, rotZ, _
                                        sngZoomFactorY, objCamBlank.Direction_Rotation, objCamBlank.Axis, intCalcCounter)
                                    Else
                                        DrawCamSegment(g, pen2, dblYYArray, objPath, 0, _
                                        objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                        objCamBlank.sngZ * sngZoomFactorXZ, 0, rotX, rotY, rotZ, _
                                        sngZoomFactorY, objCamBlank.Direction_Follower, objCamBlank.Axis, intCalcCounter)
                                    End If

                                    ' Releases this pass's GDI pen before the next pass creates
                                    ' another.
                                    pen2.Dispose()

                                    ' The follower is drawn only when no simulation runs.
                                    ' Non-conjugate paths use the branch below, and conjugate
                                    ' paths use the Else branch further down.
                                    If objActiveSim.blnSimulationActive = False Then
                                        If objPath.isConjugate = False Then

                                            ' Pass 1 of a dual follower is skipped, so the two
                                            ' followers come from passes 2 and 3. A single
                                            ' follower uses pass 0.
                                            If Not dblXYArray Is Nothing And intCalcCounter <> 1 Then 'we don't want the first point displayed
                                                ' In this branch the follower is placed only by the
                                                ' segment whose start-to-end range (end excluded)
                                                ' holds the drive angle, converted from radians to
                                                ' degrees with π/180. For example, a drive angle of
                                                ' 1.0472 rad is 60°, so a 0–90° segment places the
                                                ' follower and a 90–180° segment does not.
                                                If objComponent.sngDriveAngle / 0.017453292519943295 >= objSegment.dblStartAngle And _
                                                objComponent.sngDriveAngle / 0.017453292519943295 < objSegment.dblEndAngle Then
                                                    ' Oscillating followers draw an arm to the sampled
                                                    ' point through DrawFollowerArmCI. Translating
                                                    ' followers move a follower body through
                                                    ' DrawCamFollower3d.
                                                    If objPath.Follower_Type = FollowerType.Oscillating Then
                                                        Dim intPrecision As Short
                                                        Dim dblCalcAngle3 As Double

                                                        ' The sample index is the number of degrees past the
                                                        ' segment start, times 10, divided by enmPrecision,
                                                        ' rounded by CShort (halves go to even). Each sample
                                                        ' therefore spans enmPrecision / 10 degrees: 60°
                                                        ' into the segment gives index 60 with enmPrecision
                                                        ' 10, or 120 with enmPrecision 5. A result beyond
                                                        ' the Short range raises an OverflowException.
                                                        intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)
                                                        dblCalcAngle3 = (objComponent.sngDriveAngle / 0.017453292519943295 - objSegment.dblStartAngle) * 10 / objSegment.enmPrecision
                                                        ' Length / 14 counts sample columns, treating
                                                        ' dblXYArray as 14 values per sample. This branch
                                                        ' runs only for non-conjugate paths, so the part
                                                        ' after Or, which needs isConjugate True, is false;
                                                        ' only the first range test counts.
                                                        If (intPrecision >= 0 And intPrecision <= dblXYArray.Length / 14) Or objPath.isConjugate = True _
                                                            And (intPrecision >= 0 And intPrecision <= dblXYArray.Length / 14) Then

                                                            Dim dblCalcAngle4 As Double
                                                            dblCalcAngle4 = objComponent.sngDriveAngle / 0.017453292519943295
                                                            ' On a cylinder surface the follower point comes
                                                            ' straight from dblXYArray. Row 0 becomes the Y
                                                            ' value and row 12 the X value passed to
                                                            ' DrawFollowerArmCI.
                                                            If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                                dblYCAM = dblXYArray(0, intPrecision)
                                                                dblXCAM = dblXYArray(12, intPrecision)
                                                                ' For a dual follower, pass 2 stores its point in
                                                                ' dblPreviousX/dblPreviousY and pass 3 in
                                                                ' dblPreviousX1/dblPreviousY1, and each is drawn
                                                                ' from those fields. They are form fields, so the
                                                                ' last point drawn for each follower is still
                                                                ' available after this paint.
                                                                If objPath.dblDualFollowerSeparation > 0.001 Then
                                                                    If intCalcCounter = 2 Then
                                                                        dblPreviousX = dblXCAM
                                                                        dblPreviousY = dblYCAM

                                                                        DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                                    objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                    objPath.dblPivotX, objPath.dblPivotY, 0, _
                                                                    objPath.Follower_Type, dblPreviousX, dblPreviousY, 0, 0, _
                                                                    objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                                    objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                    rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)

                                                                    ElseIf intCalcCounter = 3 Then
                                                                        dblPreviousX1 = dblXCAM
                                                                        dblPreviousY1 = dblYCAM

                                                                        DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                                    objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                    objPath.dblPivotX, objPath.dblPivotY, 0, _
                                                                    objPath.Follower_Type, dblPreviousX1, dblPreviousY1, 0, 0, _
                                                                    objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                                    objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                    rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                                    End If
                                                                    If dblPreviousX <> 0 And dblPreviousY <> 0 Then

                                                                    End If
                                                                    If dblPreviousX1 <> 0 And dblPreviousY1 <> 0 Then

                                                                    End If

                                                                Else
                                                                    ' A single oscillating follower on a cylinder
                                                                    ' surface draws its arm directly from the sampled
                                                                    ' point, with Z 0.
                                                                    DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                                objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                objPath.dblPivotX, objPath.dblPivotY, 0, _
                                                                objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                                objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                                objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)

                                                                End If

                                                            Else

                                                                ' Disk and linear cams place the arm at the blank
                                                                ' height on the Top surface, and at Z 0 on any other
                                                                ' surface.
                                                                Dim dblZCAM As Double = 0

                                                                If objPath.Path_Surface = PathSurface.Top.ToString Then

                                                                    dblZCAM = objCamBlank.dblBlankHeight

                                                                End If
                                                                ' For a cylinder blank, the point comes from columns
                                                                ' 0 and 2 of dblYYArray and is rotated about the
                                                                ' origin by the drive angle in degrees.
                                                                ' Counter-clockwise blanks use 360° minus that
                                                                ' angle, so a drive angle of π/2 rotates by 90° for
                                                                ' ClockWise and by 270° otherwise.
                                                                If TypeOf (objComponent) Is CamBlankCylinder Then
                                                                    dblXCAM = dblYYArray(intPrecision, 0)
                                                                    dblYCAM = dblYYArray(intPrecision, 2)
                                                                    If objComponent.Direction_Rotation = DirectionRotational.ClockWise Then
                                                                        RotatePointDBL(dblXCAM, dblYCAM, 0, 0, objComponent.sngDriveAngle / 0.017453292519943295)
                                                                    Else
                                                                        RotatePointDBL(dblXCAM, dblYCAM, 0, 0, (2 * Math.PI - objComponent.sngDriveAngle) / 0.017453292519943295)
                                                                    End If

                                                                    DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                                objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                objPath.dblPivotX, objPath.dblPivotY, dblZCAM * sngZoomFactorXZ, _
                                                                objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                                objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                                objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                                Else
                                                                    ' For a cube blank, the pivot X moves along the
                                                                    ' block by the blank diameter times the fraction of
                                                                    ' a full turn. A diameter of 100 at a drive angle of
                                                                    ' π gives 50, added for Left_to_Right and subtracted
                                                                    ' otherwise.
                                                                    dblXCAM = dblYYArray(intPrecision, 0)

                                                                    dblYCAM = dblYYArray(intPrecision, 2)
                                                                    Dim objBlank As CamBlankCube
                                                                    objBlank = objCamBlank
                                                                    Dim dblCamplacement As Double
                                                                    If objBlank.Direction_Follower = DirectionLinear.Left_to_Right Then
                                                                        dblCamplacement = objPath.dblPivotX + objCamBlank.dblBlankDiameter * (objComponent.sngDriveAngle / (2 * Math.PI))
                                                                    Else
                                                                        dblCamplacement = objPath.dblPivotX - objCamBlank.dblBlankDiameter * (objComponent.sngDriveAngle / (2 * Math.PI))
                                                                    End If

                                                                    ' dblZCAM goes in without the XZ factor here. With
                                                                    ' that factor fixed at 1, the Z matches the cylinder
                                                                    ' call above.
                                                                    DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                                objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                dblCamplacement, objPath.dblPivotY, dblZCAM, _
                                                                objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                                objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                                objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                                End If
                                                            End If

                                                        End If

                                                    ElseIf objPath.Follower_Type = FollowerType.Translating Then
                                                        ' Non-conjugate translating followers interpolate
                                                        ' between samples. Row 1 of dblXYArray serves as the
                                                        ' angle axis, and dblYYArray supplies the
                                                        ' displacement.
                                                        Dim intPrecision As Short
                                                        Dim dblCalcAngle3 As Double
                                                        Dim dblY1 As Double
                                                        Dim dblY0 As Double
                                                        Dim dblY4 As Double
                                                        Dim dblX1 As Double
                                                        Dim dblX2 As Double

                                                        intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                        objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)
                                                        ' Here dblCalcAngle3 is the absolute drive angle in
                                                        ' degrees, not the angle into the segment, because
                                                        ' it is compared directly with row 1 of dblXYArray.
                                                        dblCalcAngle3 = objComponent.sngDriveAngle / 0.017453292519943295

                                                        ' When the index is out of range the lookup is
                                                        ' skipped, dblXCAM and dblY1 keep earlier values,
                                                        ' and the follower is still drawn below.
                                                        If intPrecision >= 0 And intPrecision <= dblXYArray.Length / 14 Then
                                                            ' The stored sample is used as it is when the drive
                                                            ' angle in degrees equals the index, or when the
                                                            ' index is 0. Otherwise the value is interpolated
                                                            ' between this sample and the previous one, which
                                                            ' needs index − 1 to exist.
                                                            If dblCalcAngle3 = intPrecision Or intPrecision = 0 Then
                                                                dblY1 = dblXYArray(1, intPrecision)
                                                                If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                                    ' The displacement column depends on the surface: 1
                                                                    ' for a cylinder, 2 for Lower/Upper, and 0
                                                                    ' otherwise. In the last case the Try leaves dblXCAM
                                                                    ' unchanged if the read fails.
                                                                    dblXCAM = dblYYArray(intPrecision, 1)
                                                                ElseIf objPath.Path_Surface = PathSurface.Lower.ToString Or _
                                                                    objPath.Path_Surface = PathSurface.Upper.ToString Then
                                                                    dblXCAM = dblYYArray(intPrecision, 2)
                                                                Else
                                                                    Try
                                                                        dblXCAM = dblYYArray(intPrecision, 0)
                                                                    Catch ex As Exception
                                                                    End Try
                                                                End If
                                                            Else
                                                                ' Linear interpolation on the sampled angles: dblY4
                                                                ' = (angle − y1)/(y0 − y1) is 1 at the previous
                                                                ' sample and 0 at this one. With y0 = 60, y1 = 61
                                                                ' and an angle of 60.4 the weight is 0.6, so x2 = 8
                                                                ' and x1 = 10 give 0.6 × (8 − 10) + 10 = 8.8. Equal
                                                                ' y0 and y1 give a non-finite weight.
                                                                If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                                    dblY1 = dblXYArray(1, intPrecision)
                                                                    dblY0 = dblXYArray(1, intPrecision - 1)
                                                                    dblY4 = (dblCalcAngle3 - dblY1) / (dblY0 - dblY1)
                                                                    dblX1 = dblYYArray(intPrecision, 1)
                                                                    dblX2 = dblYYArray(intPrecision - 1, 1)
                                                                    dblXCAM = (dblY4 * (dblX2 - dblX1)) + dblX1
                                                                ElseIf objPath.Path_Surface = PathSurface.Lower.ToString Or _
                                                                    objPath.Path_Surface = PathSurface.Upper.ToString Then
                                                                    dblY1 = dblXYArray(1, intPrecision)
                                                                    dblY0 = dblXYArray(1, intPrecision - 1)
                                                                    dblY4 = (dblCalcAngle3 - dblY1) / (dblY0 - dblY1)
                                                                    dblX1 = dblYYArray(intPrecision, 2)
                                                                    dblX2 = dblYYArray(intPrecision - 1, 2)
                                                                    dblXCAM = (dblY4 * (dblX2 - dblX1)) + dblX1
                                                                Else
                                                                    dblY1 = dblXYArray(1, intPrecision)
                                                                    dblY0 = dblXYArray(1, intPrecision - 1)
                                                                    dblY4 = (dblCalcAngle3 - dblY1) / (dblY0 - dblY1)
                                                                    ' Disk surfaces take the radial distance √(x² + z²)
                                                                    ' from columns 0 and 2, then remove the translating
                                                                    ' offset as the other leg of a right triangle. Point
                                                                    ' (3, 4) has radius 5, and an offset of 3 leaves
                                                                    ' √(25 − 9) = 4. An offset larger than the radius
                                                                    ' makes Math.Sqrt return NaN.
                                                                    dblX1 = Math.Sqrt(dblYYArray(intPrecision, 0) ^ 2 + dblYYArray(intPrecision, 2) ^ 2)
                                                                    dblX2 = Math.Sqrt(dblYYArray(intPrecision - 1, 0) ^ 2 + dblYYArray(intPrecision - 1, 2) ^ 2)
                                                                    dblX1 = Math.Sqrt(dblX1 ^ 2 - objPath.dblTranslatingOffset ^ 2)
                                                                    dblX2 = Math.Sqrt(dblX2 ^ 2 - objPath.dblTranslatingOffset ^ 2)
                                                                    dblXCAM = (dblY4 * (dblX2 - dblX1)) + dblX1
                                                                End If
                                                            End If
                                                        End If
                                                        ' The follower point's Y is set to 0 because a
                                                        ' translating follower moves along one coordinate.
                                                        ' Only the Lower/Upper branch recomputes it from the
                                                        ' sampled angle.
                                                        dblYCAM = 0
                                                        If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                            Dim dblDrawMotionScale As Double
                                                            ' Cylinder follower coordinates are brought into
                                                            ' path units by the ratio of the two Inch values. A
                                                            ' path Inch of 25.4 over a blank Inch of 1 scales
                                                            ' the blank diameter and position by 25.4.
                                                            ' Twist_Trax paths get no follower here.
                                                            dblDrawMotionScale = objPath.Inch / objCamBlank.Inch
                                                            If objPath.Path_Type <> PathType.Twist_Trax.ToString Then
                                                                ' The translating offset goes on a different
                                                                ' coordinate for each blank axis: subtracted from Z
                                                                ' for X, added to Z for Y, and added to Y for Z.
                                                                ' Only the X-axis call passes True.
                                                                Select Case objCamBlank.Axis
                                                                    Case enmAxis.X
                                                                        DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * dblDrawMotionScale, _
                                                                         dblXCAM, dblYCAM, 0, objCamBlank.sngX * dblDrawMotionScale, _
                                                                         objCamBlank.sngY * dblDrawMotionScale, objCamBlank.sngZ * dblDrawMotionScale - objPath.dblTranslatingOffset, _
                                                                         objCamBlank.Axis, True, rotX, rotY, rotZ, sngZoomFactorY)
                                                                    Case enmAxis.Y
                                                                        DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * dblDrawMotionScale, _
                                                                         dblXCAM, dblYCAM, 0, objCamBlank.sngX * dblDrawMotionScale, _
                                                                         objCamBlank.sngY * dblDrawMotionScale, objCamBlank.sngZ * dblDrawMotionScale + objPath.dblTranslatingOffset, _
                                                                         objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                    Case enmAxis.Z
                                                                        DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * dblDrawMotionScale, _
                                                                         dblXCAM, dblYCAM, 0, objCamBlank.sngX * dblDrawMotionScale, _
                                                                         objCamBlank.sngY * dblDrawMotionScale + objPath.dblTranslatingOffset, objCamBlank.sngZ * dblDrawMotionScale, _
                                                                         objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                End Select

                                                            End If
                                                        ElseIf objPath.Path_Surface = PathSurface.Top.ToString Or _
                                                                objPath.Path_Surface = PathSurface.Bottom.ToString Then

                                                            ' Top/Bottom disk followers get a diameter argument
                                                            ' of 0 and sit at the path's dblDiskCamSurfaceZ. The
                                                            ' offset is added to Z for the X and Y axes and to X
                                                            ' for the Z axis.
                                                            Select Case objCamBlank.Axis
                                                                Case enmAxis.X
                                                                    DrawCamFollower3d(g, objPath, 0, _
                                                                     dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                     objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                     objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                Case enmAxis.Y
                                                                    DrawCamFollower3d(g, objPath, 0, _
                                                                     dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                     objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                     objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                Case enmAxis.Z
                                                                    DrawCamFollower3d(g, objPath, 0, _
                                                                     dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                     objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                     objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                            End Select

                                                        Else


                                                            ' Lower/Upper surfaces map the sampled angle onto
                                                            ' the blank's length: dblYCAM = dblY1 / 360 ×
                                                            ' dblblanklength, signed by Direction_Follower. 90°
                                                            ' on a blank 200 long gives 50, or −50 for
                                                            ' right-to-left.
                                                            If objPath.Path_Surface = PathSurface.Lower.ToString Or _
                                                                objPath.Path_Surface = PathSurface.Upper.ToString Then
                                                                Dim intDirMultiplier As Integer
                                                                If objCamBlank.Direction_Follower = DirectionLinear.Left_to_Right Then
                                                                    intDirMultiplier = 1
                                                                Else
                                                                    intDirMultiplier = -1
                                                                End If
                                                                dblYCAM = (dblY1 / 360 * objCamBlank.dblblanklength) * sngZoomFactorXZ * intDirMultiplier
                                                                Select Case objCamBlank.Axis
                                                                    Case enmAxis.X
                                                                        DrawCamFollower3d(g, objPath, 0, _
                                                                         dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                         objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                         objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                    Case enmAxis.Y
                                                                        ' For a Y-axis blank, the travel along the length is
                                                                        ' added to the X position and the displacement to
                                                                        ' the Z position, and 0 is passed for the point
                                                                        ' itself.
                                                                        DrawCamFollower3d(g, objPath, 0, _
                                                                         0, 0, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ + dblYCAM, _
                                                                         objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + dblXCAM, _
                                                                         objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)


                                                                    Case enmAxis.Z
                                                                        DrawCamFollower3d(g, objPath, 0, _
                                                                         dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, _
                                                                         objCamBlank.sngX * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                         objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                         objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                                End Select

                                                            End If

                                                        End If

                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' For conjugate paths the follower point is taken from
                                            ' dblXYArray alone, with row 0 as displacement and row
                                            ' 1 as angle. The index test here is strict (< Length
                                            ' / 14).
                                            If objPath.Follower_Type = FollowerType.Translating Then
                                                ' Cylinder conjugate paths have no test of the drive
                                                ' angle against the segment range. Any segment whose
                                                ' computed index falls inside its sample count
                                                ' places the follower.
                                                If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                    Dim intPrecision As Short
                                                    Dim dblCalcAngle3 As Double
                                                    Dim dblY2 As Double
                                                    Dim dblY0 As Double
                                                    Dim dblX1 As Double
                                                    Dim dblX0 As Double
                                                    Dim dblY01 As Double
                                                    intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                    objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)
                                                    dblCalcAngle3 = objComponent.sngDriveAngle / 0.017453292519943295

                                                    If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                        ' Both interpolating branches below compute the same
                                                        ' result. The weight (angle − y2)/(y0 − y2) reaches
                                                        ' 1 at the previous sample and 0 at this one.
                                                        If dblCalcAngle3 = intPrecision Or intPrecision = 0 Then
                                                            dblXCAM = dblXYArray(0, intPrecision)
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                        ElseIf dblCalcAngle3 > intPrecision And intPrecision > 0 Then
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                            dblY0 = dblXYArray(1, intPrecision - 1)
                                                            dblX1 = dblXYArray(0, intPrecision)
                                                            dblX0 = dblXYArray(0, intPrecision - 1)
                                                            dblY01 = (dblCalcAngle3 - dblY2) / (dblY0 - dblY2)
                                                            dblXCAM = (dblY01 * (dblX0 - dblX1)) + dblX1
                                                        Else
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                            dblY0 = dblXYArray(1, intPrecision - 1)
                                                            dblX1 = dblXYArray(0, intPrecision)
                                                            dblX0 = dblXYArray(0, intPrecision - 1)
                                                            dblY01 = (dblCalcAngle3 - dblY2) / (dblY0 - dblY2)
                                                            dblXCAM = (dblY01 * (dblX0 - dblX1)) + dblX1
                                                        End If
                                                    End If
                                                    dblYCAM = 0
                                                    ' Twist_Trax paths again get no follower. Here the
                                                    ' positions use sngZoomFactorXZ instead of the Inch
                                                    ' ratio used by the non-conjugate cylinder case.
                                                    If objPath.Path_Type <> PathType.Twist_Trax.ToString Then
                                                        Select Case objCamBlank.Axis
                                                            Case enmAxis.X
                                                                DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                 dblXCAM, dblYCAM, 0, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ - objPath.dblTranslatingOffset, _
                                                                 objCamBlank.Axis, True, rotX, rotY, rotZ, sngZoomFactorY)
                                                            Case enmAxis.Y
                                                                DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                 dblXCAM, dblYCAM, 0, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                 objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                            Case enmAxis.Z
                                                                DrawCamFollower3d(g, objPath, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                                 dblXCAM, dblYCAM, 0, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ + objPath.dblTranslatingOffset, objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                 objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                        End Select
                                                    End If
                                                ElseIf objPath.Path_Surface = PathSurface.Top.ToString Or _
                                                        objPath.Path_Surface = PathSurface.Bottom.ToString Then
                                                    ' Top/Bottom conjugate followers use the segment
                                                    ' range shifted back by 180°, so a 180–270° segment
                                                    ' places the follower while the drive angle is
                                                    ' 0–90°. The index counts from start − 180, and the
                                                    ' angle compared with the samples is the drive angle
                                                    ' plus 180.
                                                    If objComponent.sngDriveAngle / 0.017453292519943295 >= objSegment.dblStartAngle - 180 And _
                                                    objComponent.sngDriveAngle / 0.017453292519943295 < objSegment.dblEndAngle - 180 Then
                                                        Dim intPrecision As Short
                                                        Dim dblCalcAngle3 As Double
                                                        Dim dblY2 As Double
                                                        Dim dblY0 As Double
                                                        Dim dblX1 As Double
                                                        Dim dblX0 As Double
                                                        Dim dblY01 As Double
                                                        intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                        (objSegment.dblStartAngle - 180)) * (10 / objSegment.enmPrecision))
                                                        dblCalcAngle3 = objComponent.sngDriveAngle / 0.017453292519943295 + 180

                                                        If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                            If dblCalcAngle3 = intPrecision Or intPrecision = 0 Then
                                                                dblXCAM = dblXYArray(0, intPrecision)
                                                                dblY2 = dblXYArray(1, intPrecision)
                                                            Else
                                                                dblY2 = dblXYArray(1, intPrecision)
                                                                dblY0 = dblXYArray(1, intPrecision - 1)
                                                                dblX1 = dblXYArray(0, intPrecision)
                                                                dblX0 = dblXYArray(0, intPrecision - 1)
                                                                dblY01 = (dblCalcAngle3 - dblY2) / (dblY0 - dblY2)
                                                                dblXCAM = (dblY01 * (dblX0 - dblX1)) + dblX1
                                                            End If
                                                        End If
                                                        dblYCAM = 0
                                                        Select Case objCamBlank.Axis
                                                            Case enmAxis.X
                                                                DrawCamFollower3d(g, objPath, 0, _
                                                                 dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                 objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                            Case enmAxis.Y
                                                                DrawCamFollower3d(g, objPath, 0, _
                                                                 dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                 objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                            Case enmAxis.Z
                                                                DrawCamFollower3d(g, objPath, 0, _
                                                                 dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, _
                                                                 objCamBlank.sngX * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                                 objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ, _
                                                                 objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                        End Select
                                                    End If
                                                ElseIf objPath.Path_Surface = PathSurface.Lower.ToString Or _
                                                    objPath.Path_Surface = PathSurface.Upper.ToString Then
                                                    ' Lower/Upper conjugate paths use the same
                                                    ' interpolation as the cylinder case, then map the
                                                    ' sampled angle dblY2 onto the blank length with the
                                                    ' direction sign.
                                                    Dim intPrecision As Short
                                                    Dim dblCalcAngle3 As Double
                                                    Dim dblY2 As Double
                                                    Dim dblY0 As Double
                                                    Dim dblX1 As Double
                                                    Dim dblX0 As Double
                                                    Dim dblY01 As Double
                                                    intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                    objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)
                                                    dblCalcAngle3 = objComponent.sngDriveAngle / 0.017453292519943295

                                                    If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                        If dblCalcAngle3 = intPrecision Or intPrecision = 0 Then
                                                            dblXCAM = dblXYArray(0, intPrecision)
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                        ElseIf dblCalcAngle3 > intPrecision And intPrecision > 0 Then
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                            dblY0 = dblXYArray(1, intPrecision - 1)
                                                            dblX1 = dblXYArray(0, intPrecision)
                                                            dblX0 = dblXYArray(0, intPrecision - 1)
                                                            dblY01 = (dblCalcAngle3 - dblY2) / (dblY0 - dblY2)
                                                            dblXCAM = (dblY01 * (dblX0 - dblX1)) + dblX1
                                                        Else
                                                            dblY2 = dblXYArray(1, intPrecision)
                                                            dblY0 = dblXYArray(1, intPrecision - 1)
                                                            dblX1 = dblXYArray(0, intPrecision)
                                                            dblX0 = dblXYArray(0, intPrecision - 1)
                                                            dblY01 = (dblCalcAngle3 - dblY2) / (dblY0 - dblY2)
                                                            dblXCAM = (dblY01 * (dblX0 - dblX1)) + dblX1
                                                        End If
                                                    End If
                                                    Dim intDirMultiplier As Integer
                                                    dblYCAM = 0
                                                    If objCamBlank.Direction_Follower = DirectionLinear.Left_to_Right Then
                                                        intDirMultiplier = 1
                                                    Else
                                                        intDirMultiplier = -1
                                                    End If
                                                    ' For example, a dblY2 of 180 on a blank 300 long
                                                    ' gives 150, negated for right-to-left, before the
                                                    ' per-axis placement below.
                                                    dblYCAM = (dblY2 / 360 * objCamBlank.dblblanklength) * sngZoomFactorXZ * intDirMultiplier
                                                    Select Case objCamBlank.Axis
                                                        Case enmAxis.X
                                                            DrawCamFollower3d(g, objPath, 0, _
                                                             dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ, _
                                                             objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                             objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                        Case enmAxis.Y
                                                            DrawCamFollower3d(g, objPath, 0, _
                                                             0, 0, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, objCamBlank.sngX * sngZoomFactorXZ + dblYCAM, _
                                                             objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ + dblXCAM, _
                                                             objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)


                                                        Case enmAxis.Z
                                                            DrawCamFollower3d(g, objPath, 0, _
                                                             dblXCAM, dblYCAM, objPath.dblDiskCamSurfaceZ * sngZoomFactorXZ, _
                                                             objCamBlank.sngX * sngZoomFactorXZ + objPath.dblTranslatingOffset, _
                                                             objCamBlank.sngY * sngZoomFactorXZ, objCamBlank.sngZ * sngZoomFactorXZ, _
                                                             objCamBlank.Axis, False, rotX, rotY, rotZ, sngZoomFactorY)
                                                    End Select

                                                End If
                                            ElseIf objPath.Follower_Type = FollowerType.Oscillating Then
                                                ' Conjugate oscillating followers on a cylinder read
                                                ' rows 0 and 12 exactly like the single
                                                ' non-conjugate case, without interpolation.
                                                If objPath.Path_Surface = PathSurface.Cylinder.ToString Then
                                                    Dim intPrecision As Short
                                                    intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                        objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)
                                                    If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                        dblYCAM = dblXYArray(0, intPrecision)
                                                        dblXCAM = dblXYArray(12, intPrecision)
                                                        DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                            objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                            objPath.dblPivotX, objPath.dblPivotY, 0, _
                                                            objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                            objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                            objCamBlank.sngZ * sngZoomFactorXZ, _
                                                            rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                    End If
                                                ElseIf objPath.Path_Surface = PathSurface.Top.ToString Or _
                                                        objPath.Path_Surface = PathSurface.Bottom.ToString Then
                                                    ' Top/Bottom conjugate oscillating followers rotate
                                                    ' the dblYYArray point by the drive angle, as the
                                                    ' non-conjugate cylinder blank does. On the Top
                                                    ' surface the arm is raised to the blank height.
                                                    Dim intPrecision As Short
                                                    intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                    objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)

                                                    Dim dblCurrentBlankZ As Double
                                                    dblCurrentBlankZ = 0
                                                    If objPath.Path_Surface = PathSurface.Top.ToString Then

                                                        dblCurrentBlankZ = objCamBlank.dblBlankHeight

                                                    End If

                                                    If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                        ' A failed read leaves dblXCAM and dblYCAM from
                                                        ' earlier, and the arm is still drawn. The statement
                                                        ' in the Catch leaves the counter unchanged.
                                                        Try
                                                            dblXCAM = dblYYArray(intPrecision, 0)
                                                            dblYCAM = dblYYArray(intPrecision, 2)
                                                        Catch ex As Exception
                                                            intCalcCounter = intCalcCounter + 1 - 1
                                                        End Try
                                                        If objComponent.Direction_Rotation = DirectionRotational.ClockWise Then
                                                            RotatePointDBL(dblXCAM, dblYCAM, 0, 0, objComponent.sngDriveAngle / 0.017453292519943295)
                                                        Else
                                                            RotatePointDBL(dblXCAM, dblYCAM, 0, 0, (2 * Math.PI - objComponent.sngDriveAngle) / 0.017453292519943295)
                                                        End If
                                                        DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                            objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                            objPath.dblPivotX, objPath.dblPivotY, dblCurrentBlankZ * sngZoomFactorXZ, _
                                                            objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                            objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                            objCamBlank.sngZ * sngZoomFactorXZ, _
                                                            rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                    End If
                                                ElseIf objPath.Path_Surface = PathSurface.Upper.ToString Or _
                                                    objPath.Path_Surface = PathSurface.Lower.ToString Then
                                                    Dim intPrecision As Short
                                                    intPrecision = CShort((objComponent.sngDriveAngle / 0.017453292519943295 - _
                                                                    objSegment.dblStartAngle) * 10 / objSegment.enmPrecision)

                                                    Dim dblCurrentBlankZ As Double
                                                    dblCurrentBlankZ = 0
                                                    ' In this branch the surface is Upper or Lower, so
                                                    ' this Top test is false and dblCurrentBlankZ stays
                                                    ' 0.
                                                    If objPath.Path_Surface = PathSurface.Top.ToString Then

                                                        dblCurrentBlankZ = objCamBlank.dblBlankHeight

                                                    End If

                                                    If intPrecision >= 0 And intPrecision < dblXYArray.Length / 14 Then
                                                        Try
                                                            dblXCAM = dblYYArray(intPrecision, 0)
                                                            dblYCAM = dblYYArray(intPrecision, 2)
                                                        Catch ex As Exception
                                                            intCalcCounter = intCalcCounter + 1 - 1
                                                        End Try
                                                        Dim dblXOffset1 As Double
                                                        ' The pivot shifts along the blank by the diameter
                                                        ' times the fraction of a turn, so a diameter of 100
                                                        ' at π adds 50. No direction sign is applied in this
                                                        ' branch.
                                                        dblXOffset1 = objCamBlank.dblBlankDiameter * _
                                                                            (objComponent.sngDriveAngle / (2 * Math.PI))
                                                        DrawFollowerArmCI(g, objCamBlank, objPath, penblack, objPath.Path_Surface, objPath.dblFollowerDiameter, _
                                                            objPath.dblArmLength, objCamBlank.dblBlankDiameter * sngZoomFactorXZ, _
                                                            objPath.dblPivotX + dblXOffset1, objPath.dblPivotY, dblCurrentBlankZ, _
                                                            objPath.Follower_Type, dblXCAM, dblYCAM, 0, 0, _
                                                            objCamBlank.sngX * sngZoomFactorXZ, objCamBlank.sngY * sngZoomFactorXZ, _
                                                            objCamBlank.sngZ * sngZoomFactorXZ, _
                                                            rotX, rotY, rotZ, sngZoomFactorY, objCamBlank.Axis)
                                                    End If

                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next

                    End If
                Next
                ' A cylinder's hub is drawn at its drive angle after all of its paths, so it
                ' paints over their segments.
                If TypeOf (objComponent) Is CamBlankCylinder Then DrawHub(g, objComponent, objComponent.sngDriveAngle, _
                                     rotX, rotY, rotZ, objComponent.iDir, cI, penblack, objComponent.axis)
                ' This test holds for every component that reaches it, because other types ended
                ' the paint earlier. The axis triad is drawn when the blank's name appears
                ' anywhere in cboActivePart's text, so a name "Cam1" also matches the text
                ' "Cam10".
                If TypeOf (objComponent) Is CamBlankCube Or TypeOf (objComponent) Is CamBlankCylinder Then
                    If InStr(cboActivePart.Text, objComponent.strName) > 0 Then DrawXYZThingy(g, CSng(objComponent.sngX / objComponent.Inch), _
                          CSng(objComponent.sngY / objComponent.Inch), _
                          CSng(objComponent.sngz / objComponent.Inch), _
                            rotX, rotY, rotZ, 0.35, cI, objComponent.axis)
                End If
            End If
        Next

        ' Releases the pens made at the top. Each per-pass pen2 was already disposed inside the
        ' pass loop.
        penblack.Dispose()
        penblackdashed.Dispose()
        penBlue.Dispose()
        penZdashed.Dispose()
        penYdashed.Dispose()
        penRed.Dispose()
        penBlue.Dispose()
        penlightgray.Dispose()
        pen.Dispose()

        ' Marks the refresh as done. This line is reached only when no Exit Sub fired above.
        blnWaitForRefresh = False
        ' Recalculation stays on while a model is being created. Otherwise the next paint hands
        ' False to GetSegmentData and CalcOffsets for single-follower paths.
        If Default1.blnCreatingModel = True Then
            Default1.blnRecalculate = True
        Else
            Default1.blnRecalculate = False
        End If

    End Sub


End Class
