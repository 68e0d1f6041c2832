' Builds the wall-offset geometry for one cam path segment. From a table of per-step follower
' positions it computes, for every step, a centre-line point and up to four wall points: each side
' wall at the surface level and again at the path bottom. It then trims the result to the
' segment's truncation window and stores it on the segment. CalcOffsets first decides whether a
' table cached on the segment can be reused, and hands Twist_Trax paths to CalcOffsetsTwistTrax.
' Otherwise it branches on the path surface: Cylinder wraps points around the blank by rotation,
' Top and Bottom place them in the disk plane around the axis, and Upper and Lower lay them out
' straight along the travel. intDualPos selects one of four cache slots and, for the Cylinder and
' Top/Bottom branches, which walls are built, while the module-level blnCreatingModel flag widens
' radii and changes chamfer handling in those two branches.
Imports BraleNex.DrawRoutines

Partial Module CamFormulas

    ''' <summary>
    ''' SegmentArray is read as (row, step) with 14 values per step, so Length / 14 is the step
    ''' count. Only four rows are used: row 0 is the follower displacement used as the width or
    ''' axial coordinate, row 1 is the cam angle in degrees, row 6 is an angle in degrees that tilts
    ''' the offset, and row 12 is a sideways value that is rotated with the point or added to the
    ''' travel. dBt receives 16 columns per kept step, myOffset is the distance applied on either
    ''' side of the centre line, and intDualPos picks cache slot 0 to 3.
    ''' </summary>
    Public Sub CalcOffsets(ByVal myBlank As Object, ByVal myPath As CamPath, ByVal mySeg As CamPathSegment, _
                       ByVal SegmentArray(,) As Double, ByRef dBt(,) As Double, ByVal intDualPos As Int16, ByVal myOffset As Double, ByVal blnForceRecalculation As Boolean)

        ' A null table returns at once and leaves both dBt and the segment cache as they were.
        If SegmentArray Is Nothing Then Exit Sub
        ' Fewer than 13 values cannot hold even one 14-row step, so the call also returns without
        ' touching anything.
        If SegmentArray.Length < 13 Then Exit Sub
        ' With no caller array there is nothing to fall back on, so a rebuild is forced.
        ' blnForceRecalculation is ByVal, so this only changes the local copy.
        If dBt Is Nothing Then blnForceRecalculation = True
        ' The cache slot that matches intDualPos is checked, and an empty slot forces a rebuild. A
        ' value outside 0 to 3 matches no slot, so with a non-null dBt and no force, dBt comes
        ' back exactly as passed.
        If blnForceRecalculation = False Then
            If intDualPos = 0 Then
                If mySeg.dblDB0 Is Nothing Then blnForceRecalculation = True
            ElseIf intDualPos = 1 Then
                If mySeg.dblDB1 Is Nothing Then blnForceRecalculation = True
            ElseIf intDualPos = 2 Then
                If mySeg.dblDB2 Is Nothing Then blnForceRecalculation = True
            ElseIf intDualPos = 3 Then
                If mySeg.dblDB3 Is Nothing Then blnForceRecalculation = True
            End If
        End If

        ' blnCreatingModel is module-level state, not a parameter. Besides setting blnRecalculate,
        ' it widens the cylinder radii, switches how the chamfer is applied, and is passed to
        ' dblBlankDiameterUpper and dblBlankDiameterLower below.
        If blnCreatingModel = True Then
            ' blnRecalculate is only assigned here and is not read again within this routine.
            blnRecalculate = True
        End If

        ' Twist_Trax paths are delegated before the cache step below, so this routine's slots are
        ' never consulted for them, and intDualPos and myOffset are not passed on.
        If myPath.Path_Type = PathType.Twist_Trax.ToString Then
            CalcOffsetsTwistTrax(myBlank, myPath, mySeg, SegmentArray, dBt, blnCreatingModel)
            Exit Sub
        End If

        ' Only one of these two is cast from myBlank. The other stays Nothing, which decides which
        ' surface branches can run without a null reference.
        Dim myBlankCylinder As CamBlankCylinder
        Dim myBlankCube As CamBlankCube

        ' Cache hit: dBt is pointed at the stored array itself rather than a copy, because arrays
        ' are reference types. From here on the caller and the segment share one table.
        If blnForceRecalculation = False Then
            Select Case intDualPos
                Case 0
                    dBt = mySeg.dblDB0
                Case 1
                    dBt = mySeg.dblDB1
                Case 2
                    dBt = mySeg.dblDB2
                Case 3
                    dBt = mySeg.dblDB3
            End Select
            Exit Sub
        End If

        ' GrindStartAngle is the linear travel per degree of cam angle. It is set for both blank
        ' kinds but only used by the Upper and Lower branch.
        Dim GrindStartAngle As Double
        Dim myStartSegmentAngle As Double
        Dim myEndSegmentAngle As Double

        ' These are the ±1 side signs. The perimeter sign mirrors lateral coordinates, and the
        ' offset sign is only changed for cube blanks on flat faces.
        Dim intSurfaceInOrOutPerimeter As Int16
        Dim intSurfaceInOrOutOffset As Int16
        Dim sngConvertInchToMM As Single

        ' Defaults: no blank cast yet, both signs +1, and a unit ratio of 1. The ratio keeps that
        ' value on every branch except Cylinder.
        myBlankCylinder = Nothing
        myBlankCube = Nothing
        intSurfaceInOrOutPerimeter = 1
        intSurfaceInOrOutOffset = 1
        sngConvertInchToMM = 1

        If TypeOf myBlank Is CamBlankCube Then
            myBlankCube = CType(myBlank, CamBlankCube)
            If myPath.Follower_Type = FollowerType.Translating Then
                ' Translating cube: the blank length, converted to path units, is spread over 360
                ' degrees. A 180 long blank with equal Inch factors gives 0.5 per degree.
                GrindStartAngle = myBlankCube.dblBlankLength * myPath.Inch / myBlankCube.Inch / 360
            Else
                ' Oscillating cube: the pivot's linear travel is spread evenly over the full turn
                ' instead of the blank length.
                GrindStartAngle = myPath.dblXPivotLinearTravel / 360
            End If
        ElseIf TypeOf myBlank Is CamBlankCylinder Then
            myBlankCylinder = CType(myBlank, CamBlankCylinder)
            ' For a cylinder, the per-degree value is the diameter divided by the blank's Inch
            ' factor alone, then spread over 360 degrees.
            GrindStartAngle = myBlankCylinder.dblBlankDiameter / myBlankCylinder.Inch / 360
            ' On the cylinder surface, a counter-clockwise blank gives a side sign of -1 and any
            ' other direction gives +1, for both follower types.
            If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        intSurfaceInOrOutPerimeter = -intSurfaceInOrOutPerimeter
                    Else
                        intSurfaceInOrOutPerimeter = 1
                    End If
                ElseIf myPath.Follower_Type = FollowerType.Translating Then '8/5/13
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        intSurfaceInOrOutPerimeter = -intSurfaceInOrOutPerimeter
                    Else
                        intSurfaceInOrOutPerimeter = 1
                    End If
                End If
            ElseIf myPath.Path_Surface = PathSurface.Top.ToString Or myPath.Path_Surface = PathSurface.Bottom.ToString Then
                If myPath.Follower_Type = FollowerType.Oscillating Then
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        If myPath.Flip_Quadrant = False Then
                            intSurfaceInOrOutPerimeter = 1
                        Else
                            intSurfaceInOrOutPerimeter = -1
                        End If
                    Else
                        ' The master path is found by this path's Conjugate_Master_CamPath full
                        ' name, and its conjugate follower angle is compared with this path's.
                        ' Each outcome sets +1.
                        Dim myMasterPath As CamPath
                        myMasterPath = frmBraleNex.GetPathByFullName(myPath.Conjugate_Master_CamPath)
                        If myMasterPath IsNot Nothing Then
                            Dim myMasterSegment As CamPathSegment
                            myMasterSegment = myMasterPath.colSegments(1)
                            If myMasterPath.dblConjugateFollowerAngle > myPath.dblConjugateFollowerAngle Then
                                If myPath.Flip_Quadrant = False Then
                                    intSurfaceInOrOutPerimeter = 1
                                Else
                                    intSurfaceInOrOutPerimeter = 1
                                End If
                            Else
                                If myPath.Flip_Quadrant = False Then
                                    intSurfaceInOrOutPerimeter = 1
                                Else
                                    intSurfaceInOrOutPerimeter = 1
                                End If
                            End If
                        Else
                            If myPath.Flip_Quadrant = False Then
                                intSurfaceInOrOutPerimeter = 1
                            Else
                                intSurfaceInOrOutPerimeter = 1
                            End If
                        End If
                    End If
                ElseIf myPath.Follower_Type = FollowerType.Translating Then
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        intSurfaceInOrOutPerimeter = 1
                    Else
                        intSurfaceInOrOutPerimeter = 1
                    End If
                End If
            End If
        End If

        ' These are column offsets into myWork. Only the Upper and Lower branch sets them, all
        ' three identically for both surfaces.
        Dim intWorkingDepth As Int16
        Dim intEndGrindAngle As Int16
        Dim intWorkingWidth As Int16

        Dim myHeight As Double
        Dim intSegInc As Integer

        ' myWork holds every step before truncation. The segment's truncation values later select
        ' which of its rows reach dBt.
        Dim myWork(,) As Double
        Dim myWorkingSegments As Integer
        Dim dblStartAngle As Double
        Dim dblRotationAmount As Double
        Dim myStartTruncationangle As Double
        Dim myEndTruncationangle As Double
        Dim myStartIndex As Int32
        Dim intUpperIndex As Int32
        Dim dblAngle As Double

        ' This is the last step index: a Length of 1400 gives 100 steps and index 99. Integer
        ' assignment rounds Length / 14, so a Length that is not a multiple of 14 is rounded.
        myWorkingSegments = (SegmentArray.Length / 14) - 1

        ' myWork has one row per step and 16 columns. Columns 0 to 2 are the centre-line point.
        ' Columns 3 to 5 with 9 to 11 describe one side wall and 6 to 8 with 12 to 14 the other,
        ' the second triple of each pair at the path bottom. Column 15 holds an angle or offset
        ' term whose meaning depends on the branch. In each triple the middle column is the height
        ' or axial coordinate, and any column a branch skips stays 0.
        ReDim myWork(myWorkingSegments, 15)

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                ' Only this branch sets a unit ratio: path Inch over blank Inch, read late-bound
                ' from the Object blank.
                sngConvertInchToMM = (myPath.Inch / myBlank.Inch)

                ' myHeight is the radius at the path bottom in path units. A 100 diameter blank at
                ' ratio 1 with depth 5 gives 45.
                myHeight = (myBlankCylinder.dblBlankDiameter * sngConvertInchToMM / 2) - myPath.dblPathDepth
                Dim myRadius As Double
                Dim myUpperPathRadius As Double
                Dim myLowerPathRadius As Double
                Dim myX As Double
                ' These are the path's own upper and lower wall radii, which also take
                ' blnCreatingModel into account.
                myUpperPathRadius = (myPath.dblBlankDiameterUpper(blnCreatingModel) / 2)
                myLowerPathRadius = (myPath.dblBlankDiameterLower(blnCreatingModel) / 2)

                ' When building a model, the outer radius and both path radii grow by 0.1 of the
                ' blank's Inch factor and the chamfer is dropped. Otherwise the chamfer myX is
                ' subtracted from the path radii and shifts the axial columns of the bottom walls.
                If blnCreatingModel = True Then
                    myRadius = (myBlankCylinder.dblBlankDiameter / 2 + 0.1 * myBlankCylinder.Inch) * sngConvertInchToMM
                    myUpperPathRadius += 0.1 * myBlankCylinder.Inch
                    myLowerPathRadius += 0.1 * myBlankCylinder.Inch
                    myX = 0
                Else
                    myRadius = (myBlankCylinder.dblBlankDiameter / 2) * sngConvertInchToMM
                    myX = (myBlankCylinder.dblBlankChamfer) * sngConvertInchToMM
                End If

                Dim sngLowerPerim As Double
                Dim sngUpperPerim As Double

                ' sngLowerPerim is the circumference at the path bottom, 2π·myHeight, which is
                ' about 282.74 for the example above. sngUpperPerim is the circumference at
                ' myRadius, including any model widening, because it is taken before myRadius is
                ' reset below.
                sngLowerPerim = (myBlankCylinder.dblBlankDiameter * sngConvertInchToMM - myPath.dblPathDepth * 2) * Math.PI
                sngUpperPerim = (myRadius) * (Math.PI * 2)

                ' The segment-angle pair is only read by the Top/Bottom branch.
                myEndSegmentAngle = 0
                Dim intDirectionOfRotationUsed As Integer = 1

                ' Each listed axis copies the same side sign, so the axis does not change the
                ' result. An unlisted axis keeps +1.
                Select Case myBlankCylinder.Axis
                    Case enmAxis.X
                        intDirectionOfRotationUsed = intSurfaceInOrOutPerimeter
                    Case enmAxis.Y
                        intDirectionOfRotationUsed = intSurfaceInOrOutPerimeter
                    Case enmAxis.Z
                        intDirectionOfRotationUsed = intSurfaceInOrOutPerimeter
                End Select

                ' Radius and chamfer are set back to their unwidened values for the centre-line
                ' loop. The widening is applied again after it.
                myRadius = (myBlankCylinder.dblBlankDiameter / 2) * sngConvertInchToMM
                myX = (myBlankCylinder.dblBlankChamfer) * sngConvertInchToMM

                Dim myTheta As Double
                Dim camFollowerOffsetX As Double
                Dim camFollowerOffsetY As Double

                ' Centre line: the point (myRadius, row 12) is handed to RotatePointDBL with minus
                ' the cam angle times the side sign. The axial position from row 0 goes to the
                ' middle column.
                For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                    myTheta = SegmentArray(12, intSegInc)
                    myTheta = ArcSin((myTheta) / (myRadius)) * intDirectionOfRotationUsed

                    Dim myRadius2 As Double = SegmentArray(12, intSegInc)
                    Dim myY As Double = SegmentArray(0, intSegInc)

                    Dim nx As Double
                    Dim ny As Double
                    Dim nz As Double
                    nx = myRadius2
                    ny = myRadius
                    nz = myY
                    ' ny and nx are passed in the order radius, lateral and read back afterwards.
                    ' Column 0 therefore gets the rotated radial value and column 2 the rotated
                    ' lateral one.
                    RotatePointDBL(ny, nx, 0, 0, -SegmentArray(1, intSegInc) * intSurfaceInOrOutPerimeter)
                    myWork(intSegInc, 0) = ny
                    myWork(intSegInc, 2) = nx
                    ' Column 1 keeps the untouched axial value. The rotated wall forms below read
                    ' it back as their axial starting point, so this loop must run first.
                    myWork(intSegInc, 1) = nz
                Next intSegInc

                ' The model widening is applied again so that every offset wall below uses the
                ' enlarged radius in its rotation and placement.
                If blnCreatingModel = True Then
                    myRadius = (myBlankCylinder.dblBlankDiameter / 2 + 0.1 * myBlankCylinder.Inch) * sngConvertInchToMM
                    myX = 0
                End If

                ' Dual position 1 stops after the centre line, so in its stored table the wall
                ' columns and column 15 stay 0.
                If intDualPos <> 1 Then
                    For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                        Dim sngRadial As Single
                        myTheta = SegmentArray(12, intSegInc)
                        ' myTheta turns the sideways row 12 into an angular shift at radius
                        ' myRadius, added to the cam angle of each surface-level wall point.
                        myTheta = ArcSin((myTheta) / (myRadius)) * intDirectionOfRotationUsed
                        ' sngRadial is row 6 in radians, held in a Single. Each offset is applied
                        ' along this tilt.
                        sngRadial = SegmentArray(6, intSegInc) * (Math.PI / 180)
                        ' At the first step, a tilt beyond ±90 degrees is treated as no tilt.
                        If intSegInc = 0 Then
                            If Math.Abs(sngRadial) > Math.PI / 2 Then sngRadial = 0
                        End If
                        ' Oscillating followers tilt the other way, so the sign is flipped for
                        ' every step.
                        If myPath.Follower_Type = FollowerType.Oscillating Then sngRadial = -sngRadial

                        ' First wall, columns 3 to 5. For a Lower path it is only written when
                        ' building a model or when half the bore fits within myHeight. Otherwise
                        ' those columns stay 0.
                        If myPath.Path_Type = PathType.Lower.ToString() Then
                            If blnCreatingModel = True Or myBlank.dblBore / 2 * sngConvertInchToMM <= myHeight Then
                                ' The ends follow intFullMotion. The first step carries the offset
                                ' only when it is 2, and the last step only when it is 1. Steps in
                                ' between always carry it. An end without the offset sits at the
                                ' plain cam angle and records 0 in column 15.
                                If intSegInc = 0 Then
                                    If mySeg.intFullMotion = 2 Then
                                        ' The offset is applied as arc length: the cam angle
                                        ' becomes a distance on sngUpperPerim, the tilt adds
                                        ' sin(radial)·myOffset, and the sum is turned back into an
                                        ' angle. With a perimeter of about 314.16, 90 degrees, a
                                        ' 30 degree tilt and an offset of 2, that gives 78.54 + 1
                                        ' = 79.54, or about 1.6026 rad instead of 1.5708.
                                        camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                        camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                        ' The point is placed at radius myUpperPathRadius - myX at
                                        ' that angle plus myTheta. Only column 5 carries the side
                                        ' sign.
                                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                        ' The axial column takes the cylinder's default member at
                                        ' index 2, scaled by the unit ratio. The second wall uses
                                        ' index 1 instead.
                                        myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                        ' Column 15 records the tilt's share of the offset:
                                        ' 2·sin(30°) = 1 in the example.
                                        myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                    Else
                                        ' This is the end step without offset: the cam angle is
                                        ' converted straight to radians with no arc-length round
                                        ' trip.
                                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                        myWork(intSegInc, 15) = 0
                                    End If
                                ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                    If mySeg.intFullMotion = 1 Then
                                        camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                        camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                        myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                    Else
                                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                        myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                        myWork(intSegInc, 15) = 0
                                    End If
                                Else
                                    ' Steps between the ends always take the offset form, whatever
                                    ' intFullMotion holds.
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                    myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                End If
                            End If
                        ElseIf intDualPos = 2 Then
                            If intSegInc = 0 Then
                                If mySeg.intFullMotion = 2 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                    myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                If mySeg.intFullMotion = 1 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                    myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myUpperPathRadius - myX)
                                    myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            Else
                                camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * -myOffset
                                camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                myWork(intSegInc, 3) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myUpperPathRadius - myX)
                                myWork(intSegInc, 4) = myBlankCylinder(2) * sngConvertInchToMM
                                myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                            End If
                        Else
                            ' Any other path type builds the first wall by rotation. The sideways
                            ' row 12 and the axial value are shifted by the tilted offset, then
                            ' the point at myRadius is rotated like the centre line. With a 30
                            ' degree tilt, offset 2 and sign +1, the sideways value drops by 1 and
                            ' the axial value rises by about 1.732.
                            If intSegInc = 0 Then
                                If Math.Abs(sngRadial) > Math.PI Then sngRadial = 0
                            End If
                            Dim myRadius2 As Double
                            Dim myWorkX As Double
                            Dim myWorkZ As Double
                            Dim myY As Double
                            Dim nx As Double
                            Dim ny As Double
                            Dim nz As Double
                            myRadius2 = SegmentArray(12, intSegInc)
                            myWorkZ = myWork(intSegInc, 2)
                            myWorkX = myWork(intSegInc, 0)
                            ' myY is the centre-line axial value that the first loop stored in
                            ' column 1.
                            myY = myWork(intSegInc, 1)
                            nx = myRadius2 - Math.Sin(sngRadial) * myOffset * intSurfaceInOrOutPerimeter
                            ny = myRadius
                            nz = myY + Math.Cos(sngRadial) * myOffset
                            RotatePointDBL(ny, nx, 0, 0, -SegmentArray(1, intSegInc) * intSurfaceInOrOutPerimeter)
                            myWork(intSegInc, 3) = ny
                            myWork(intSegInc, 5) = nx
                            myWork(intSegInc, 4) = nz
                            myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                        End If

                        ' Second wall, columns 6 to 8, built for an Upper path or dual position 3.
                        ' It mirrors the first wall: the offset enters with the opposite sign, the
                        ' radius is myLowerPathRadius, and the axial column uses index 1.
                        If myPath.Path_Type = PathType.Upper.ToString() Then
                            If intSegInc = 0 Then
                                If mySeg.intFullMotion = 2 Then
                                    ' Here sin(radial)·myOffset is subtracted, which puts this
                                    ' wall on the other side of the centre line. The example gives
                                    ' 78.54 - 1 = 77.54.
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                If mySeg.intFullMotion = 1 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            Else
                                camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                            End If
                        ElseIf intDualPos = 3 Then
                            If intSegInc = 0 Then
                                If mySeg.intFullMotion = 2 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                If mySeg.intFullMotion = 1 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 6) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * (myLowerPathRadius - myX)
                                    myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                    myWork(intSegInc, 15) = 0
                                End If
                            Else
                                camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngUpperPerim - Math.Sin(sngRadial) * myOffset
                                camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                myWork(intSegInc, 8) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                myWork(intSegInc, 6) = Math.Cos(camFollowerOffsetX / sngUpperPerim * (Math.PI * 2) + myTheta) * (myLowerPathRadius - myX)
                                myWork(intSegInc, 7) = myBlankCylinder(1) * sngConvertInchToMM
                                myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                            End If
                        Else
                            If intSegInc = 0 Then
                                If Math.Abs(sngRadial) > Math.PI Then sngRadial = 0
                            End If
                            Dim myRadius2 As Double
                            Dim myWorkX As Double
                            Dim myWorkZ As Double
                            Dim myY As Double
                            Dim nx As Double
                            Dim ny As Double
                            Dim nz As Double
                            myRadius2 = SegmentArray(12, intSegInc)
                            myWorkZ = myWork(intSegInc, 2)
                            myWorkX = myWork(intSegInc, 0)
                            myY = myWork(intSegInc, 1)
                            nx = myRadius2 - Math.Sin(sngRadial) * -myOffset * intSurfaceInOrOutPerimeter
                            ny = myRadius
                            nz = myY + Math.Cos(sngRadial) * -myOffset
                            RotatePointDBL(ny, nx, 0, 0, -SegmentArray(1, intSegInc) * intSurfaceInOrOutPerimeter)
                            myWork(intSegInc, 6) = ny
                            myWork(intSegInc, 8) = nx
                            myWork(intSegInc, 7) = nz
                            myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                        End If

                        ' For the bottom-level walls, the angular shift of row 12 is taken at
                        ' myHeight, the bottom radius, instead of myRadius.
                        myTheta = SegmentArray(12, intSegInc)
                        myTheta = ArcSin((myTheta * 1) / (myHeight)) * intDirectionOfRotationUsed

                        ' Bottom of the first wall, columns 9 to 11, for Lower paths or dual
                        ' position 2, both under the bore test. The arc length now uses
                        ' sngLowerPerim and the point sits at myHeight.
                        If myPath.Path_Type = PathType.Lower.ToString() Or intDualPos = 2 Then
                            If blnCreatingModel = True Or myBlank.dblBore / 2 * sngConvertInchToMM <= myHeight Then
                                If intSegInc = 0 Then
                                    If mySeg.intFullMotion = 2 Then
                                        camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * -myOffset
                                        camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                        myWork(intSegInc, 11) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                        myWork(intSegInc, 9) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                        ' The axial value is pulled in by the chamfer myX, which
                                        ' is 0 when building a model.
                                        myWork(intSegInc, 10) = myBlankCylinder(2) * sngConvertInchToMM - myX
                                        myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                    Else
                                        myWork(intSegInc, 11) = intSurfaceInOrOutPerimeter * myHeight * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta)
                                        myWork(intSegInc, 9) = myHeight * Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta)
                                        myWork(intSegInc, 10) = myBlankCylinder(2) * sngConvertInchToMM - myX
                                        myWork(intSegInc, 15) = 0
                                    End If
                                ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                    If mySeg.intFullMotion = 1 Then
                                        camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * -myOffset
                                        camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                        myWork(intSegInc, 11) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                        myWork(intSegInc, 9) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                        myWork(intSegInc, 10) = myBlankCylinder(2) * sngConvertInchToMM - myX
                                        myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                    Else
                                        myWork(intSegInc, 11) = intSurfaceInOrOutPerimeter * myHeight * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta)
                                        myWork(intSegInc, 9) = myHeight * Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta)
                                        myWork(intSegInc, 10) = myBlankCylinder(2) * sngConvertInchToMM - myX
                                        myWork(intSegInc, 15) = 0
                                    End If
                                Else
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * -myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * -myOffset
                                    myWork(intSegInc, 11) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 9) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 10) = myBlankCylinder(2) * sngConvertInchToMM - myX
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                End If
                            End If
                        Else
                            If intSegInc = 0 Then
                                If Math.Abs(sngRadial) > Math.PI Then sngRadial = 0
                            End If
                            Dim myRadius2 As Double
                            Dim myWorkX As Double
                            Dim myWorkZ As Double
                            Dim myY As Double
                            Dim nx As Double
                            Dim ny As Double
                            Dim nz As Double
                            myRadius2 = SegmentArray(12, intSegInc)
                            myWorkZ = myWork(intSegInc, 2)
                            myWorkX = myWork(intSegInc, 0)
                            myY = myWork(intSegInc, 1)
                            nx = myRadius2 - Math.Sin(sngRadial) * myOffset * intSurfaceInOrOutPerimeter
                            ' ny here is the blank radius minus the path depth, computed without
                            ' the unit ratio or the model widening.
                            ny = myBlankCylinder.dblBlankDiameter / 2 - myPath.dblPathDepth
                            nz = myY + Math.Cos(sngRadial) * myOffset
                            RotatePointDBL(ny, nx, 0, 0, -SegmentArray(1, intSegInc) * intSurfaceInOrOutPerimeter)
                            myWork(intSegInc, 9) = ny
                            myWork(intSegInc, 11) = nx
                            myWork(intSegInc, 10) = nz
                            myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                        End If

                        ' Bottom of the second wall, columns 12 to 14, for Upper paths or dual
                        ' position 3. There is no bore test here, and the axial value is pushed
                        ' out by myX.
                        If myPath.Path_Type = PathType.Upper.ToString() Or intDualPos = 3 Then
                            If intSegInc = 0 Then
                                If mySeg.intFullMotion = 2 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 14) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 12) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 13) = myBlankCylinder(1) * sngConvertInchToMM + myX
                                    ' Every wall block rewrites column 15, so the value stored at
                                    ' the end of the step is the one written by this last block.
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 14) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * myHeight
                                    myWork(intSegInc, 12) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * myHeight
                                    myWork(intSegInc, 13) = myBlankCylinder(1) * sngConvertInchToMM + myX
                                    myWork(intSegInc, 15) = 0
                                End If
                            ElseIf intSegInc = (SegmentArray.Length / 14) - 1 Then
                                If mySeg.intFullMotion = 1 Then
                                    camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * myOffset
                                    camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                    myWork(intSegInc, 14) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 12) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                    myWork(intSegInc, 13) = myBlankCylinder(1) * sngConvertInchToMM + myX
                                    myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                                Else
                                    myWork(intSegInc, 14) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * myHeight
                                    myWork(intSegInc, 12) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + myTheta) * myHeight
                                    myWork(intSegInc, 13) = myBlankCylinder(1) * sngConvertInchToMM + myX
                                    myWork(intSegInc, 15) = 0
                                End If
                            Else
                                camFollowerOffsetX = SegmentArray(1, intSegInc) / 360 * sngLowerPerim - Math.Sin(sngRadial) * myOffset
                                camFollowerOffsetY = SegmentArray(0, intSegInc) + Math.Cos(sngRadial) * myOffset
                                myWork(intSegInc, 14) = intSurfaceInOrOutPerimeter * Math.Sin(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                myWork(intSegInc, 12) = Math.Cos(camFollowerOffsetX / sngLowerPerim * (Math.PI * 2) + myTheta) * myHeight
                                myWork(intSegInc, 13) = myBlankCylinder(1) * sngConvertInchToMM + myX
                                myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                            End If
                        Else
                            If intSegInc = 0 Then
                                If Math.Abs(sngRadial) > Math.PI Then sngRadial = 0
                            End If
                            Dim myRadius2 As Double
                            Dim myWorkX As Double
                            Dim myWorkZ As Double
                            Dim myY As Double
                            Dim nx As Double
                            Dim ny As Double
                            Dim nz As Double
                            myRadius2 = SegmentArray(12, intSegInc)
                            myWorkZ = myWork(intSegInc, 2)
                            myWorkX = myWork(intSegInc, 0)
                            myY = myWork(intSegInc, 1)
                            nx = myRadius2 - Math.Sin(sngRadial) * -myOffset * intSurfaceInOrOutPerimeter
                            ny = myBlankCylinder.dblBlankDiameter / 2 - myPath.dblPathDepth
                            nz = myY + Math.Cos(sngRadial) * -myOffset
                            RotatePointDBL(ny, nx, 0, 0, -SegmentArray(1, intSegInc) * intSurfaceInOrOutPerimeter)
                            myWork(intSegInc, 12) = ny
                            myWork(intSegInc, 14) = nx
                            myWork(intSegInc, 13) = nz
                            myWork(intSegInc, 15) = Math.Sin(sngRadial) * myOffset
                        End If
                    Next intSegInc
                End If

        ' Disk faces: points lie in the plane across the axis, with the middle column as the face
        ' height. This branch reads myBlankCylinder, so it expects a cylinder blank.
        Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
            Dim XYQuadrant As Int16
            Dim sngStartAngle As Double
            ' XYQuadrant is 1 on every path through this branch, so it never mirrors column 0.
            XYQuadrant = 1

            ' The side sign is set again for disk faces. Counter-clockwise blanks give -1 for
            ' oscillating followers, other followers negate the current sign, and clockwise blanks
            ' keep the sign chosen earlier.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                If myPath.Flip_Quadrant = False Then
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        intSurfaceInOrOutPerimeter = -1
                        XYQuadrant = 1
                    Else
                        intSurfaceInOrOutPerimeter = intSurfaceInOrOutPerimeter
                    End If
                Else
                    If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                        intSurfaceInOrOutPerimeter = -1
                        XYQuadrant = 1
                    Else
                        intSurfaceInOrOutPerimeter = intSurfaceInOrOutPerimeter
                    End If
                End If
            Else
                If myBlankCylinder.Direction_Rotation = DirectionRotational.CounterClockWise Then
                    intSurfaceInOrOutPerimeter = -intSurfaceInOrOutPerimeter
                    XYQuadrant = 1
                Else
                    intSurfaceInOrOutPerimeter = intSurfaceInOrOutPerimeter
                End If
            End If
            For intSegInc = 0 To (SegmentArray.Length / 14) - 1

                Dim myHypotenuse As Double
                ' The follower point lies myHypotenuse from the axis, combining the translating
                ' offset with the displacement in row 0.
                myHypotenuse = Math.Sqrt((myPath.dblTranslatingOffset ^ 2) + (SegmentArray(0, intSegInc) ^ 2))

                If myPath.Follower_Type = FollowerType.Translating Then
                    Dim sngRadianOfRotationApex As Double
                    myHypotenuse = Math.Sqrt((myPath.dblTranslatingOffset ^ 2) + (SegmentArray(0, intSegInc) ^ 2))
                    ' The apex angle turns the point so that at zero cam angle it lands at (row 0,
                    ' offset). With offset 3 and row 0 = 4, the hypotenuse is 5 and the apex is
                    ' atan(0.75), about 0.6435 rad, so at 0 degrees column 0 = 4 and column 2 = 3
                    ' times the side sign. A zero row 0 skips the division and uses 0.
                    If SegmentArray(0, intSegInc) <> 0 Then
                        sngRadianOfRotationApex = intSurfaceInOrOutPerimeter * Math.Atan(myPath.dblTranslatingOffset / SegmentArray(0, intSegInc))
                    Else
                        sngRadianOfRotationApex = 0
                    End If
                    myWork(intSegInc, 0) = XYQuadrant * myHypotenuse * Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngRadianOfRotationApex)
                    ' sngConvertInchToMM is still 1 on this branch, so the face height is used as
                    ' stored.
                    myWork(intSegInc, 1) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, 2) = intSurfaceInOrOutPerimeter * myHypotenuse * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngRadianOfRotationApex)
                    ' Column 15 keeps the apex angle for translating followers.
                    myWork(intSegInc, 15) = sngRadianOfRotationApex
                ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                    Dim sngRadian As Double
                    ' Oscillating points start a quarter turn on. sngStartAngle is π/2 only here
                    ' and stays 0 for translating followers, yet the wall formulas below add it in
                    ' both cases.
                    sngStartAngle = CDbl(Math.PI / 2)
                    sngRadian = SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle
                    myWork(intSegInc, 0) = XYQuadrant * myHypotenuse * Math.Cos(sngRadian)
                    myWork(intSegInc, 1) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, 2) = intSurfaceInOrOutPerimeter * myHypotenuse * Math.Sin(sngRadian)
                    ' For oscillating followers this 0 is replaced by the wall direction in the
                    ' loop below unless dual position is 1.
                    myWork(intSegInc, 15) = 0
                End If
            Next intSegInc

            ' Dual position 1 keeps only the centre line. The wall and end-step passes below run
            ' for every other slot.
            If intDualPos <> 1 Then
                For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                    Dim sngRedial As Double
                    ' Oscillating walls need the direction of the centre line at each step.
                    ' CalculateLineAngle takes it from neighbouring points, and its result is
                    ' treated as degrees.
                    If myPath.Follower_Type = FollowerType.Oscillating Then
                        If intSegInc = 0 Then
                            ' The first and last steps lack a neighbour pair, so the line to the
                            ' axis, turned by 90 degrees times the side sign, is used.
                            myStartSegmentAngle = CalculateLineAngle(myWork(intSegInc, 0), myWork(intSegInc, 2), 0, 0) - 90 * intSurfaceInOrOutPerimeter
                            myEndSegmentAngle = myStartSegmentAngle
                        ElseIf intSegInc <= (SegmentArray.Length / 14) - 3 Then
                            myStartSegmentAngle = CalculateLineAngle(myWork(intSegInc, 0), myWork(intSegInc, 2), myWork(intSegInc + 1, 0), myWork(intSegInc + 1, 2))
                            myEndSegmentAngle = CalculateLineAngle(myWork(intSegInc + 1, 0), myWork(intSegInc + 1, 2), myWork(intSegInc + 2, 0), myWork(intSegInc + 2, 2))
                        ElseIf intSegInc <= (SegmentArray.Length / 14) - 2 Then
                            myStartSegmentAngle = CalculateLineAngle(myWork(intSegInc, 0), myWork(intSegInc, 2), myWork(intSegInc + 1, 0), myWork(intSegInc + 1, 2))
                            myEndSegmentAngle = 0
                        Else
                            myStartSegmentAngle = CalculateLineAngle(myWork(intSegInc, 0), myWork(intSegInc, 2), 0, 0) - 90 * intSurfaceInOrOutPerimeter
                        End If
                        ' For every step with at least two steps after it, including the first
                        ' when there are three or more, the chord angle replaces whatever was set
                        ' above.
                        If intSegInc <= (SegmentArray.Length / 14) - 3 Then
                            myStartSegmentAngle = CalculateLineAngle(myWork(intSegInc, 0), myWork(intSegInc, 2), myWork(intSegInc + 1, 0), myWork(intSegInc + 1, 2))
                            myEndSegmentAngle = CalculateLineAngle(myWork(intSegInc + 1, 0), myWork(intSegInc + 1, 2), myWork(intSegInc + 2, 0), myWork(intSegInc + 2, 2))
                        End If

                        ' The wall direction is the chord direction turned half a turn: a chord at
                        ' 30 degrees stores 210 degrees, about 3.665 rad, in column 15.
                        sngRedial = myStartSegmentAngle
                        myWork(intSegInc, 15) = (sngRedial + 180) * (Math.PI / 180)   'Convert to radian for the downstream code
                        ' Inside paths put the first wall on the blank's outer circle: ODSide(1)
                        ' converted to path units and halved, plus the chamfer when building a
                        ' model and minus it otherwise. Both its points sit at the path bottom
                        ' height.
                        If myPath.Path_Type = PathType.Inside.ToString() Or myPath.Path_Type = PathType.Inside_Surface_Only.ToString() Or intDualPos = 2 Then
                            myWork(intSegInc, 4) = myPath.dblDiskPathBottomSurfaceZ

                            If blnCreatingModel = True Then
                                myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) + myBlankCylinder.dblBlankChamfer)
                                myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) + myBlankCylinder.dblBlankChamfer)
                            Else
                                myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) - myBlankCylinder.dblBlankChamfer)
                                myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) - myBlankCylinder.dblBlankChamfer)
                            End If

                            ' The bottom-level copy reuses the same plane position, so the wall is
                            ' vertical between the two heights.
                            myWork(intSegInc, 9) = myWork(intSegInc, 3)
                            myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                        ElseIf myPath.Path_Type = PathType.Outside.ToString() Or myPath.Path_Type = PathType.Positive.ToString() Then
                            Dim myAngleRadials As Double
                            myAngleRadials = myWork(intSegInc, 15)
                            myWork(intSegInc, 4) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                            myWork(intSegInc, 3) = myWork(intSegInc, 0) + (intSurfaceInOrOutPerimeter * myOffset * Math.Cos(myAngleRadials + sngStartAngle))
                            myWork(intSegInc, 5) = myWork(intSegInc, 2) + (intSurfaceInOrOutPerimeter * myOffset * Math.Sin(myAngleRadials + sngStartAngle))
                            myWork(intSegInc, 9) = myWork(intSegInc, 3)
                            myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                        End If

                        ' Second wall: Outside paths and dual position 3 use the bore circle at
                        ' the path bottom, scaled from blank to path units.
                        If myPath.Path_Type = PathType.Outside.ToString() Or intDualPos = 3 Then
                            myWork(intSegInc, 6) = (Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * (myBlank.dblBore / myBlank.inch * myPath.Inch)) / 2
                            myWork(intSegInc, 7) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 8) = (Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * (myBlank.dblBore / myBlank.Inch * myPath.Inch)) / 2
                            myWork(intSegInc, 12) = myWork(intSegInc, 6)
                            myWork(intSegInc, 13) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 14) = myWork(intSegInc, 8)
                        ElseIf myPath.Path_Type = PathType.Inside.ToString() Or myPath.Path_Type = PathType.Inside_Surface_Only.ToString() Or myPath.Path_Type = PathType.Positive.ToString() Then
                            Dim myAngleRadialsOffset As Double
                            myAngleRadialsOffset = myWork(intSegInc, 15)
                            myWork(intSegInc, 7) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                            myWork(intSegInc, 6) = myWork(intSegInc, 0) - (intSurfaceInOrOutPerimeter * myOffset * Math.Cos(myAngleRadialsOffset + sngStartAngle))
                            myWork(intSegInc, 8) = myWork(intSegInc, 2) - (intSurfaceInOrOutPerimeter * myOffset * Math.Sin(myAngleRadialsOffset + sngStartAngle))
                            myWork(intSegInc, 12) = myWork(intSegInc, 6)
                            myWork(intSegInc, 13) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 14) = myWork(intSegInc, 8)
                        End If
                    Else
                        ' The two segment angles are averaged across the 0/360 seam: a start of 2
                        ' and an end of 358 give (2 + 2) / 2 = 2 instead of 180.
                        If myStartSegmentAngle < 5 And myEndSegmentAngle > 355 Then
                            sngRedial = (myStartSegmentAngle + (360 - myEndSegmentAngle)) / 2
                        ElseIf myStartSegmentAngle > 355 And myEndSegmentAngle < 5 Then
                            sngRedial = (myStartSegmentAngle + (360 - myEndSegmentAngle)) / 2
                        Else
                            sngRedial = (myStartSegmentAngle + myEndSegmentAngle) / 2
                        End If

                        ' For translating followers, the offset direction combines the cam angle
                        ' with the row 6 angle, mirrored for counter-clockwise blanks. A conjugate
                        ' path takes the row 6 angle with the opposite sign. Clockwise with cam 90
                        ' and row 6 = 10 gives 80 degrees, or 100 for a conjugate path.
                        If myPath.Follower_Type = FollowerType.Translating Then
                            If myPath.isConjugate = False Then
                                If myBlankCylinder.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngRedial = (SegmentArray(1, intSegInc) - SegmentArray(6, intSegInc)) * (Math.PI / 180)
                                Else
                                    sngRedial = (-SegmentArray(1, intSegInc) + SegmentArray(6, intSegInc)) * (Math.PI / 180)
                                End If
                            Else
                                If myBlankCylinder.Direction_Rotation = DirectionRotational.ClockWise Then
                                    sngRedial = (SegmentArray(1, intSegInc) + SegmentArray(6, intSegInc)) * (Math.PI / 180)
                                Else
                                    sngRedial = (-SegmentArray(1, intSegInc) - SegmentArray(6, intSegInc)) * (Math.PI / 180)
                                End If
                            End If
                        Else
                            ' Any other follower uses the direction from the axis to the centre
                            ' point plus the row 6 angle.
                            Dim sngLineAngle As Single
                            Dim sngOffsetAngle As Single
                            sngLineAngle = CalculateLineAngle(0, 0, myWork(intSegInc, 0), myWork(intSegInc, 2))
                            sngOffsetAngle = SegmentArray(6, intSegInc)
                            sngRedial = (sngLineAngle + sngOffsetAngle) * (Math.PI / 180)
                        End If
                        ' Inside walls again lie on the outer circle, but here the angle is the
                        ' cam angle signed by rotation direction, the chamfer is applied before
                        ' the unit conversion, and column 5 carries no side sign.
                        If myPath.Path_Type = PathType.Inside.ToString() Or myPath.Path_Type = PathType.Inside_Surface_Only.ToString() Or intDualPos = 2 Then
                            Dim myTheta As Double
                            If myBlankCylinder.Direction_Rotation = DirectionRotational.ClockWise Then
                                myTheta = SegmentArray(1, intSegInc) * (Math.PI / 180)
                            Else
                                myTheta = -SegmentArray(1, intSegInc) * (Math.PI / 180)
                            End If
                            If blnCreatingModel = True Then
                                myWork(intSegInc, 3) = Math.Cos(myTheta + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / 2) + myBlankCylinder.dblBlankChamfer) / myBlankCylinder.Inch * myPath.Inch
                                myWork(intSegInc, 4) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 5) = Math.Sin(myTheta + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / 2) + myBlankCylinder.dblBlankChamfer) / myBlankCylinder.Inch * myPath.Inch
                                myWork(intSegInc, 9) = myWork(intSegInc, 3)
                                myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            Else
                                myWork(intSegInc, 3) = Math.Cos(myTheta + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / 2) - myBlankCylinder.dblBlankChamfer) / myBlankCylinder.Inch * myPath.Inch
                                myWork(intSegInc, 4) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 5) = Math.Sin(myTheta + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / 2) - myBlankCylinder.dblBlankChamfer) / myBlankCylinder.Inch * myPath.Inch
                                myWork(intSegInc, 9) = myWork(intSegInc, 3)
                                myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            End If
                        ElseIf myPath.Path_Type = PathType.Outside.ToString() Or myPath.Path_Type = PathType.Positive.ToString() Then
                            ' Outside and Positive paths offset along sngRedial without the side
                            ' sign. Both arms write the same values.
                            If blnCreatingModel = True Then
                                myWork(intSegInc, 3) = myWork(intSegInc, 0) + (Math.Cos(sngRedial) * myOffset)
                                myWork(intSegInc, 5) = myWork(intSegInc, 2) + (Math.Sin(sngRedial) * myOffset)
                                myWork(intSegInc, 4) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                                myWork(intSegInc, 9) = myWork(intSegInc, 3)
                                myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            Else
                                myWork(intSegInc, 3) = myWork(intSegInc, 0) + (Math.Cos(sngRedial) * myOffset)
                                myWork(intSegInc, 5) = myWork(intSegInc, 2) + (Math.Sin(sngRedial) * myOffset)
                                myWork(intSegInc, 4) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                                myWork(intSegInc, 9) = myWork(intSegInc, 3)
                                myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                                myWork(intSegInc, 11) = myWork(intSegInc, 5)
                            End If
                        End If
                        ' The bore circle for the second wall uses the same signed cam angle as
                        ' the inside wall above.
                        If myPath.Path_Type = PathType.Outside.ToString() Or intDualPos = 3 Then
                            Dim myTheta As Double
                            If myBlankCylinder.Direction_Rotation = DirectionRotational.ClockWise Then
                                myTheta = SegmentArray(1, intSegInc) * (Math.PI / 180)
                            Else
                                myTheta = -SegmentArray(1, intSegInc) * (Math.PI / 180)
                            End If
                            myWork(intSegInc, 6) = ((Math.Cos(myTheta + sngStartAngle) * myBlank.dblBore / 2) / myBlankCylinder.Inch) * myPath.Inch
                            myWork(intSegInc, 8) = ((Math.Sin(myTheta + sngStartAngle) * myBlank.dblBore / 2) / myBlankCylinder.Inch) * myPath.Inch
                            myWork(intSegInc, 7) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 12) = myWork(intSegInc, 6)
                            myWork(intSegInc, 13) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 14) = myWork(intSegInc, 8)
                        ElseIf myPath.Path_Type = PathType.Inside.ToString() Or myPath.Path_Type = PathType.Inside_Surface_Only.ToString() Or myPath.Path_Type = PathType.Positive.ToString() Then
                            myWork(intSegInc, 6) = myWork(intSegInc, 0) - (Math.Cos(sngRedial) * myOffset)
                            myWork(intSegInc, 8) = myWork(intSegInc, 2) - (Math.Sin(sngRedial) * myOffset)

                            myWork(intSegInc, 7) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                            myWork(intSegInc, 12) = myWork(intSegInc, 6)
                            myWork(intSegInc, 13) = myPath.dblDiskPathBottomSurfaceZ
                            myWork(intSegInc, 14) = myWork(intSegInc, 8)
                        End If
                    End If
                Next intSegInc

                ' After the loop, the last step is written again with the oscillating-style
                ' formulas (cam angle plus sngStartAngle, side sign on column 5) whatever the
                ' follower type. This overwrites the matching wall columns the loop set for that
                ' step.
                intSegInc = (SegmentArray.Length / 14) - 1
                If myPath.Path_Type = PathType.Inside.ToString Or myPath.Path_Type = PathType.Inside_Surface_Only.ToString Or intDualPos = 2 Then
                    myWork(intSegInc, 4) = myPath.dblDiskPathBottomSurfaceZ

                    If blnCreatingModel = True Then
                        myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) + myBlankCylinder.dblBlankChamfer)
                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) + myBlankCylinder.dblBlankChamfer)
                    Else
                        myWork(intSegInc, 3) = Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) - myBlankCylinder.dblBlankChamfer)
                        myWork(intSegInc, 5) = intSurfaceInOrOutPerimeter * Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * ((myBlankCylinder.dblBlankODSide(1) / myBlankCylinder.Inch * myPath.Inch / 2) - myBlankCylinder.dblBlankChamfer)
                    End If

                    myWork(intSegInc, 9) = myWork(intSegInc, 3)
                    myWork(intSegInc, 10) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, 11) = myWork(intSegInc, 5)
                End If
                ' The bore circle at the last step likewise replaces the loop's second wall for
                ' Outside paths and dual position 3.
                If myPath.Path_Type = PathType.Outside.ToString() Or intDualPos = 3 Then
                    myWork(intSegInc, 6) = (Math.Cos(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * (myBlank.dblBore / myBlank.Inch * myPath.Inch)) / 2
                    myWork(intSegInc, 7) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, 8) = (Math.Sin(SegmentArray(1, intSegInc) * (Math.PI / 180) + sngStartAngle) * (myBlank.dblBore / myBlank.Inch * myPath.Inch)) / 2
                    myWork(intSegInc, 12) = myWork(intSegInc, 6)
                    myWork(intSegInc, 13) = myWork(intSegInc, 7)
                    myWork(intSegInc, 14) = myWork(intSegInc, 8)
                End If
            End If
        ' Flat faces: the path is laid out straight along the travel. Column 0 is the travel
        ' position, column 1 the face height and column 2 the width position, and both surface
        ' names use the same column map.
        Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
            Dim intGrindingWheelDirection As Int16 = 1
            Select Case myPath.Path_Surface
                Case PathSurface.Upper.ToString
                    intWorkingDepth = 0
                    intEndGrindAngle = 1
                    intWorkingWidth = 2
                Case PathSurface.Lower.ToString
                    intWorkingDepth = 0
                    intEndGrindAngle = 1
                    intWorkingWidth = 2
            End Select
            ' For a cube blank, the travel direction and Flip_Quadrant set the signs. The
            ' perimeter and offset signs are always set equal, so their product is +1. For a
            ' cylinder blank the earlier values are kept and the wheel direction stays +1.
            If Not myBlankCube Is Nothing Then
                If myBlankCube.Direction_Follower = DirectionLinear.Left_to_Right Then
                    If myPath.Flip_Quadrant = False Then '7/14/16
                        intSurfaceInOrOutPerimeter = 1
                        intSurfaceInOrOutOffset = 1
                        intGrindingWheelDirection = 1
                    Else
                        intSurfaceInOrOutPerimeter = -1
                        intSurfaceInOrOutOffset = -1
                        intGrindingWheelDirection = 1
                    End If
                Else
                    If myPath.Flip_Quadrant = False Then '7/14/16
                        intSurfaceInOrOutPerimeter = -1
                        intSurfaceInOrOutOffset = -1
                        intGrindingWheelDirection = -1
                    Else
                        intSurfaceInOrOutPerimeter = 1
                        intSurfaceInOrOutOffset = 1
                        intGrindingWheelDirection = 1
                    End If
                End If
            End If
            Dim dblRadialInitialTheta As Double
            Dim radial As Double
            Dim camFollowerOffsetX As Double
            Dim camFollowerOffsetY As Double
            Select Case myPath.Follower_Type
                Case FollowerType.Translating
                    ' Translating: the travel position is cam angle × GrindStartAngle × side sign.
                    ' At 0.5 per degree, 90 degrees gives 45.
                    For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                        'Calculate the position of the center
                        myWork(intSegInc, intWorkingDepth) = (SegmentArray(1, intSegInc) * GrindStartAngle * intSurfaceInOrOutPerimeter)
                        'Calculate the position of the entity
                        myWork(intSegInc, intEndGrindAngle) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                        myWork(intSegInc, intWorkingWidth) = SegmentArray(0, intSegInc)
                    Next intSegInc
                Case FollowerType.Oscillating
                    ' Oscillating: the same product with both signs applied, plus the row 12 value
                    ' for the step.
                    For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                        dblRadialInitialTheta = SegmentArray(12, intSegInc)
                        'Calculate the position of the center
                        myWork(intSegInc, intWorkingDepth) = (SegmentArray(1, intSegInc) * GrindStartAngle * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset) + dblRadialInitialTheta
                        'Calculate the position of the entity
                        myWork(intSegInc, intEndGrindAngle) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                        myWork(intSegInc, intWorkingWidth) = SegmentArray(0, intSegInc)
                    Next intSegInc
            End Select


            ' Positive path: one wall on each side, moved by myOffset along the row 6 angle, which
            ' the wheel direction can flip. With travel 45, 30 degrees, offset 2 and all signs +1,
            ' the first wall sits at 46 and row 0 - 1.732, and the second at 44 and row 0 + 1.732.
            ' Other path types leave the wall columns at 0.
            If myPath.Path_Type = PathType.Positive.ToString Then
                For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                    radial = SegmentArray(6, intSegInc) * (Math.PI / 180) * intGrindingWheelDirection
                    ' The travel position is scaled by the unit ratio, which is 1 here, and the
                    ' signs are applied after the shift.
                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * -myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = SegmentArray(0, intSegInc) + (Math.Cos(radial) * -myOffset)
                    myWork(intSegInc, intWorkingDepth + 3) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 3) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 3) = camFollowerOffsetY

                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = SegmentArray(0, intSegInc) + (Math.Cos(radial) * myOffset)
                    myWork(intSegInc, intWorkingDepth + 6) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 6) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 6) = camFollowerOffsetY

                    ' The bottom-level copies reuse the surface travel and width positions at the
                    ' path bottom height.
                    myWork(intSegInc, intWorkingDepth + 9) = myWork(intSegInc, intWorkingDepth + 3)
                    myWork(intSegInc, intEndGrindAngle + 9) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 9) = myWork(intSegInc, intWorkingWidth + 3)

                    myWork(intSegInc, intWorkingDepth + 12) = myWork(intSegInc, intWorkingDepth + 6)
                    myWork(intSegInc, intEndGrindAngle + 12) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 12) = myWork(intSegInc, intWorkingWidth + 6)
                Next intSegInc
            ElseIf myPath.Path_Type = PathType.Lower.ToString Then
                For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                    radial = SegmentArray(6, intSegInc) * (Math.PI / 180) * intGrindingWheelDirection
                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * -myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = SegmentArray(0, intSegInc) + (Math.Cos(radial) * -myOffset)
                    myWork(intSegInc, intWorkingDepth + 3) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 3) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 3) = camFollowerOffsetY

                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * -myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = (myBlankCube.dblBlankWidth * sngConvertInchToMM)
                    myWork(intSegInc, intWorkingDepth + 6) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 6) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 6) = camFollowerOffsetY

                    myWork(intSegInc, intWorkingDepth + 9) = myWork(intSegInc, intWorkingDepth + 3)
                    myWork(intSegInc, intEndGrindAngle + 9) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 9) = myWork(intSegInc, intWorkingWidth + 3)

                    myWork(intSegInc, intWorkingDepth + 12) = myWork(intSegInc, intWorkingDepth + 6)
                    myWork(intSegInc, intEndGrindAngle + 12) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 12) = myWork(intSegInc, intWorkingWidth + 6)
                Next intSegInc
            ElseIf myPath.Path_Type = PathType.Upper.ToString Then
                For intSegInc = 0 To (SegmentArray.Length / 14) - 1
                    radial = SegmentArray(6, intSegInc) * (Math.PI / 180) * intGrindingWheelDirection
                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = 0
                    myWork(intSegInc, intWorkingDepth + 3) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 3) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 3) = camFollowerOffsetY

                    camFollowerOffsetX = (((myWork(intSegInc, intWorkingDepth) * sngConvertInchToMM) - (Math.Sin(radial) * myOffset)) * intSurfaceInOrOutPerimeter * intSurfaceInOrOutOffset)
                    camFollowerOffsetY = SegmentArray(0, intSegInc) + (Math.Cos(radial) * myOffset)
                    myWork(intSegInc, intWorkingDepth + 6) = camFollowerOffsetX
                    myWork(intSegInc, intEndGrindAngle + 6) = myPath.dblDiskCamSurfaceZ * sngConvertInchToMM
                    myWork(intSegInc, intWorkingWidth + 6) = camFollowerOffsetY

                    myWork(intSegInc, intWorkingDepth + 9) = myWork(intSegInc, intWorkingDepth + 3)
                    myWork(intSegInc, intEndGrindAngle + 9) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 9) = myWork(intSegInc, intWorkingWidth + 3)

                    myWork(intSegInc, intWorkingDepth + 12) = myWork(intSegInc, intWorkingDepth + 6)
                    myWork(intSegInc, intEndGrindAngle + 12) = myPath.dblDiskPathBottomSurfaceZ
                    myWork(intSegInc, intWorkingWidth + 12) = myWork(intSegInc, intWorkingWidth + 6)
                Next intSegInc

            End If
    End Select

        ' Truncation turns angles into step indices by dividing by the step size. dblStartAngle
        ' holds the segment span. With a span of 90, step 0.5, start truncation 5 and end
        ' truncation 10, the start index is 10 and the end index is (90 - 10) / 0.5 = 160.
        dblStartAngle = (mySeg.dblEndAngle - mySeg.dblStartAngle)
        dblRotationAmount = mySeg.GetStepInc
        myStartTruncationangle = mySeg.dblStartTruncationAngle * (1 / dblRotationAmount)
        myEndTruncationangle = (dblStartAngle - mySeg.dblEndTruncationAngle) * (1 / dblRotationAmount)

        Dim i As Int16

        ' dBt gets end minus start + 1 rows, 151 in the example, each with the same 16 columns as
        ' myWork.
        intUpperIndex = (myEndTruncationangle - myStartTruncationangle)
        ReDim dBt(intUpperIndex, 15)

        ' The 0.0001 slack keeps the end index inside the loop despite rounding in the division.
        ' myStartIndex starts at 0, so myWork rows 10 to 160 land in dBt rows 0 to 150.
        For dblAngle = myStartTruncationangle To myEndTruncationangle + 0.0001 Step 1
            For i = 0 To 15
                ' The row index is a Double sum that is rounded when used as an index, so a
                ' fractional start index picks the nearest row.
                dBt(myStartIndex, i) = myWork(myStartIndex + myStartTruncationangle, i)
            Next
            myStartIndex += 1

        Next dblAngle

        ' The trimmed table goes into the slot for intDualPos. It is the same array the caller now
        ' holds, so a later call without force returns it directly. A value outside 0 to 3 stores
        ' nothing.
        Select Case intDualPos
            Case 0
                mySeg.dblDB0 = dBt
            Case 1
                mySeg.dblDB1 = dBt
            Case 2
                mySeg.dblDB2 = dBt
            Case 3
                mySeg.dblDB3 = dBt
        End Select
    End Sub

End Module
