' Builds sampled motion tables for one cam path segment, as two variants: a rise whose lift
' follows an eighth-degree polynomial of the normalised angle, and a fall built from a second
' eighth-degree polynomial. Each variant has the same flow. It reads the segment's start and end
' angle and offset, shifts the offsets for a dual follower, and sets a surface speed for the path
' surface. It then steps through the segment angle, filling one array column per step with
' position, velocity, acceleration, jerk, cam angle, torque, normal force and follower offset.
' Finally it hands the array to GetRadiusofCurvature and GetContactStress and caches it in
' mySegment.dblSegArray, which later calls return when recalculation is not forced.
Option Explicit On

Imports SolidEdgeGeometry
Imports SolidEdgeFramework

Partial Module CamFormulas

    ''' <summary>
    ''' Fills SegmentArray (14 rows by one column per step) for a rising segment, or returns the
    ''' cached table, Nothing, or leaves the argument unchanged, depending on the early exits below.
    ''' </summary>
    Public Sub Get_8th_PowerRise(ByVal myPath As CamPath, _
                                     ByVal mySegment As CamPathSegment, _
                                     ByRef SegmentArray As Double(,), _
                                     ByVal myPrecision As enmPrecision, _
                                     ByVal intDualPos As Short, _
                                     ByVal blnForceRecalculation As Boolean, _
                                     ByVal blnForFab As Boolean)

        'req'd by each of the dwell segment procedures
        Dim bytStepInc As Double, _
            intRows As Integer
        Dim sngRPS As Single
        Dim dblBlankDiam As Double
        Dim dblPathDepth As Double
        Dim dblDegrees As Double, _
            dblOffset As Double
        Dim dblX As Double, _
            dblZ As Double
        Dim dblAcc As Double, _
            dblJerk As Double
        Dim n As Short
        Dim dblNewAngle As Double
        Dim dblActualV As Double
        Dim blnEndofArray As Boolean
        Dim dblSpringRate As Double
        Dim arrBlank As Double
        Dim arrOffset As Double
        Dim dblEndAngle As Double
        Dim dblEndOffset As Double
        Dim objBlank As Object
        Dim dblTotalDegrees As Double
        Dim dblTotalOffset As Double
        Dim dblCamAngle As Double
        Dim dblTime As Double
        Dim dblN As Double
        Dim myConst As Short
        Dim dblTorque As Double
        Dim dblNormalForce As Double
        Dim dblOffsetDegrees As Double
        Dim dblFolOffset As Double
        Dim dblFolderSpeed As Double
        Dim dblStress As Double

        ' With no blank selected the routine leaves SegmentArray exactly as the caller passed it.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub
        arrBlank = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        arrOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        ' Position 2 raises both offsets by half the dual follower separation, and position 3
        ' lowers them; any other value leaves them as they are. With a separation of 4 and a start
        ' offset of 10, position 2 gives 12 and position 3 gives 8.
        If intDualPos = 2 Then
            arrOffset += myPath.dblDualFollowerSeparation / 2
            dblEndOffset += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            arrOffset -= myPath.dblDualFollowerSeparation / 2
            dblEndOffset -= myPath.dblDualFollowerSeparation / 2
        End If

        objBlank = myPath.objBlank
        ' objBlank is typed Object, so its members are resolved at run time. The diameter is
        ' rescaled by the ratio of the path's Inch to the blank's inch, so both are in the path's
        ' units.
        dblBlankDiam = objBlank.dblBlankDiameter * myPath.Inch / objBlank.inch
        dblPathDepth = myPath.dblPathDepth

        'get current segment parameters
        dblTotalDegrees = dblEndAngle - arrBlank
        ' The offset span is end minus start and is not forced positive, so the polynomial simply
        ' scales by whatever sign it has.
        dblTotalOffset = dblEndOffset - arrOffset

        dblDegrees = dblTotalDegrees
        dblOffset = dblTotalOffset

        dblN = mySegment.dblN

        dblTime = dblDegrees / 360 * (60 / objBlank.dblRPM)

        'reference constants
        myConst = CShort(myPrecision.GetHashCode)

        ' Cylinder and Upper/Lower get one surface speed for the whole segment. For fabrication
        ' the cylinder uses the full blank diameter, and otherwise the diameter less the path
        ' depth. Top/Bottom leaves sngRPS unset here because it is recomputed at every step from
        ' the current radius.
        Select Case myPath.Path_Surface

            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngRPS = CType(Math.PI * dblBlankDiam * (objBlank.dblRPM / 60), Single)
                Else
                    sngRPS = CType((Math.PI * (dblBlankDiam - dblPathDepth)) * (objBlank.dblRPM / 60), Single)
                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngRPS = CType(dblBlankDiam * (objBlank.dblRPM / 60), Single)

        End Select

        'DETERMINE NUMBER OF STEPS

        'Determine if we are recalculating or not
        blnEndofArray = False
        ' A zero or negative angular span yields Nothing before the cache is consulted, so even a
        ' cached table is not returned for such a segment.
        If dblTotalDegrees <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ' Without forced recalculation the previously cached table is handed back and nothing
        ' below runs.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        Else
            bytStepInc = mySegment.GetStepInc
            ' The small epsilon keeps the end angle from being lost to rounding. For example, 90
            ' degrees with a step of 2 gives floor(90.00001 / 2) = 45, so columns 0 to 45 hold 46
            ' samples.
            intRows = CInt(Math.Floor((dblTotalDegrees + 0.00001) / bytStepInc))
            ReDim SegmentArray(13, intRows)
        End If

        n = 0
        ' GetStepInc must return a positive step, because a zero step would never advance this
        ' Double loop.
        For dblNewAngle = 0 To dblTotalDegrees + 0.00001 Step bytStepInc

            'MOTION TYPE SPECIFIC PORTION ======================================================================
            'Calculate proper X, Y and Z

            dblX = dblNewAngle / dblDegrees
            ' dblX runs from 0 to 1 across the segment. The lift polynomial is 0 at dblX = 0, and
            ' its coefficients sum to 1 (6.09755 - 20.7804 + 26.73155 - 13.60965 + 2.56095), so
            ' the lift equals the full offset at the end.
            dblZ = dblOffset * (6.09755 * dblX ^ 3 - 20.7804 * dblX ^ 5 + 26.73155 * dblX ^ 6 - 13.60965 * dblX ^ 7 + 2.56095 * dblX ^ 8)
            dblAcc = dblOffset / dblDegrees ^ 2 * (36.5853 * dblX - 415.608 * dblX ^ 3 + 801.9465 * dblX ^ 4 - 571.6053 * dblX ^ 5 + 143.4132 * dblX ^ 6) / objBlank.dblCycleTime ^ 2 * 360 ^ 2
            ' Velocity is the first derivative of the lift polynomial (for example 3 × 6.09755 =
            ' 18.29265). It is divided by the span in degrees and then scaled by 360 /
            ' dblCycleTime. Acceleration and jerk use the second and third derivatives, with that
            ' factor squared and cubed.
            dblActualV = dblOffset / dblDegrees * (18.29265 * dblX ^ 2 - 103.902 * dblX ^ 4 + 160.3893 * dblX ^ 5 - 95.26755 * dblX ^ 6 + 20.4876 * dblX ^ 7) / objBlank.dblCycleTime * 360
            dblAcc = dblOffset / dblDegrees ^ 2 * (36.5853 * dblX - 415.608 * dblX ^ 3 + 801.9465 * dblX ^ 4 - 571.6053 * dblX ^ 5 + 143.4132 * dblX ^ 6) / objBlank.dblCycleTime ^ 2 * 360 ^ 2
            dblJerk = dblOffset / dblDegrees ^ 3 * (36.5853 - 1246.824 * dblX ^ 2 + 3207.786 * dblX ^ 3 - 2858.0265 * dblX ^ 4 + 860.4792 * dblX ^ 5) / objBlank.dblCycleTime ^ 3 * 360 ^ 3

            ' The spring rate is looked up at the absolute follower position, not at the lift
            ' within the segment.
            dblSpringRate = GetSpringCompRate(myPath, dblZ + arrOffset)
            '************************************************************************
            Select Case myPath.Path_Surface

                Case PathSurface.Cylinder.ToString

                    ' The cam angle is the arctangent of the follower velocity over the surface
                    ' speed, converted from radians to degrees. A zero sngRPS makes the Double
                    ' division non-finite, so the angle is reset to 0. Torque and normal force are
                    ' then not recomputed and keep the previous step's values, or 0 on the first
                    ' step.
                    dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295

                    If sngRPS = 0 Then
                        dblCamAngle = 0
                    Else
                        dblTorque = GetTorque(myPath, mySegment, dblAcc, (dblBlankDiam - dblPathDepth) / 2, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    End If

                    ' A translating follower reports its fixed offset. An oscillating follower
                    ' reports its pivot X minus the arm's projection at the current position,
                    ' which is taken as degrees.
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblFolOffset = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblFolOffset = myPath.dblPivotX - myPath.dblArmLength * Math.Cos((dblZ + arrOffset) * 0.017453292519943295)
                    Else
                        dblFolOffset = 0
                    End If


                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                    ' For face cams the current absolute offset serves as the radius from the cam
                    ' centre.
                    dblOffsetDegrees = dblZ + arrOffset

                    If dblOffsetDegrees <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        ' The result is left in radians here, unlike the degree values in the
                        ' other columns.
                        dblFolOffset = Math.Atan(myPath.dblTranslatingOffset / dblOffsetDegrees)
                    Else
                        dblFolOffset = 0
                    End If

                    dblStress = Math.Sqrt(dblOffsetDegrees ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    ' The radius combines the current offset with the translating offset, and the
                    ' surface speed is 2π times revolutions per second times that radius.
                    sngRPS = CType(2 * Math.PI * (objBlank.dblRPM / 60) * dblStress, Single)

                    If sngRPS <> 0 Then
                        dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295

                        'Need to determine what this roator is referencing to.  Since dblCamAngle is based on current RPS it will reference the 
                        'camshaft center, not the this rotator.  So we need to step back from a centerline perspective back to a dblStress perspective
                        'so we substract anything to the left of the current rotator.

                        dblFolderSpeed = Formulas.ArcSin(myPath.dblTranslatingOffset / dblStress) / 0.017453292519943295
                        ' The angle subtended by the translating offset at this radius is removed
                        ' for clockwise rotation and added otherwise, so the angle is measured
                        ' from the follower's line instead of the cam centreline.
                        If objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblCamAngle = (dblCamAngle - dblFolderSpeed)
                        Else
                            dblCamAngle = (dblCamAngle + dblFolderSpeed)
                        End If

                        dblTorque = GetTorque(myPath, mySegment, dblAcc, dblOffsetDegrees, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    End If


                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                    ' Upper/Lower surfaces report no torque. With zero speed only the cam angle is
                    ' reset, and the normal force keeps its previous value.
                    If sngRPS <> 0 Then
                        dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295
                        dblTorque = 0
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    Else
                        dblCamAngle = 0
                    End If


            End Select
            '************************************************************************


            'write to array, again changing the Y (vel) just for displaying
            SegmentArray(0, n) = dblZ + arrOffset                               'offset
            SegmentArray(1, n) = dblNewAngle + arrBlank                               'Angle
            SegmentArray(2, n) = dblZ                                           'Lift
            SegmentArray(3, n) = dblNewAngle                                            'Degree
            SegmentArray(4, n) = dblActualV                                            'Velo
            SegmentArray(5, n) = dblAcc                                             'Accel
            SegmentArray(6, n) = dblCamAngle                                         'Cam Angle
            SegmentArray(7, n) = dblTorque                                          'Torque
            SegmentArray(8, n) = dblNormalForce
            ' Rows 9, 10 and 13 are not written by this loop.
            SegmentArray(11, n) = dblJerk
            SegmentArray(12, n) = dblFolOffset
            ' n counts filled columns and is a Short, so a segment is limited to 32,767 samples.
            n += 1

        Next dblNewAngle

        ' These calls get the completed table before it is cached, so the cached copy is the array
        ' they were given.
        GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
        GetContactStress(objBlank, myPath, mySegment, SegmentArray)
        mySegment.dblSegArray = SegmentArray


    End Sub

    ''' <summary>
    ''' Same flow, early exits and array layout as Get_8th_PowerRise, but the lift follows the fall
    ''' polynomial below.
    ''' </summary>
    Public Sub Get_8th_PowerFall(ByVal myPath As CamPath, _
                                     ByVal mySegment As CamPathSegment, _
                                     ByRef SegmentArray As Double(,), _
                                     ByVal myPrecision As enmPrecision, _
                                     ByVal intDualPos As Short, _
                                     ByVal blnForceRecalculation As Boolean, _
                                     ByVal blnForFab As Boolean)

        'req'd by each of the dwell segment procedures
        Dim bytStepInc As Double, _
            intRows As Integer
        Dim sngRPS As Single
        Dim dblBlankDiam As Double
        Dim dblPathDepth As Double
        Dim dblDegrees As Double, _
            dblOffset As Double
        Dim dblX As Double, _
            dblZ As Double
        Dim dblAcc As Double, _
            dblJerk As Double
        Dim n As Short
        Dim dblNewAngle As Double
        Dim dblActualV As Double
        Dim blnEndofArray As Boolean
        Dim dblSpringRate As Double
        Dim arrBlank As Double
        Dim arrOffset As Double
        Dim dblEndAngle As Double
        Dim dblEndOffset As Double
        Dim objBlank As Object
        Dim dblTotalDegrees As Double
        Dim dblTotalOffset As Double
        Dim dblCamAngle As Double
        Dim dblTime As Double
        Dim dblN As Double
        Dim myConst As Short
        Dim dblTorque As Double
        Dim dblNormalForce As Double
        Dim dblOffsetDegrees As Double
        Dim dblFolOffset As Double
        Dim dblFolderSpeed As Double
        Dim dblStress As Double

        If myPath.Cam_Blank_Name = "None" Then Exit Sub
        arrBlank = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        arrOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        ' The dual follower shift is applied exactly as in the rise: position 2 adds half the
        ' separation and position 3 subtracts it.
        If intDualPos = 2 Then
            arrOffset += myPath.dblDualFollowerSeparation / 2
            dblEndOffset += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            arrOffset -= myPath.dblDualFollowerSeparation / 2
            dblEndOffset -= myPath.dblDualFollowerSeparation / 2
        End If

        objBlank = myPath.objBlank
        dblBlankDiam = objBlank.dblBlankDiameter * myPath.Inch / objBlank.inch
        dblPathDepth = myPath.dblPathDepth

        'get current segment parameters
        dblTotalDegrees = dblEndAngle - arrBlank
        dblTotalOffset = dblEndOffset - arrOffset

        dblDegrees = dblTotalDegrees
        dblOffset = dblTotalOffset

        dblN = mySegment.dblN

        dblTime = dblDegrees / 360 * (60 / objBlank.dblRPM)

        'reference constants
        myConst = CShort(myPrecision.GetHashCode)

        ' The surface speed set here is shared by every step for Cylinder and Upper/Lower, while
        ' Top/Bottom recomputes it inside the loop.
        Select Case myPath.Path_Surface

            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngRPS = CType(Math.PI * dblBlankDiam * (objBlank.dblRPM / 60), Single)
                Else
                    sngRPS = CType((Math.PI * (dblBlankDiam - dblPathDepth)) * (objBlank.dblRPM / 60), Single)
                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngRPS = CType(dblBlankDiam * (objBlank.dblRPM / 60), Single)

        End Select
        'DETERMINE NUMBER OF STEPS

        'Determine if we are recalculating or not
        blnEndofArray = False
        If dblTotalDegrees <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ' The cached array is returned only for a positive span, so the order of these two checks
        ' matters.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        Else
            bytStepInc = mySegment.GetStepInc
            intRows = CInt(Math.Floor((dblTotalDegrees + 0.00001) / bytStepInc))
            ReDim SegmentArray(13, intRows)
        End If

        n = 0
        For dblNewAngle = 0 To dblTotalDegrees + 0.00001 Step bytStepInc
            'MOTION TYPE SPECIFIC PORTION ======================================================================

            dblX = dblNewAngle / dblDegrees
            ' The bracketed polynomial is 1 at dblX = 0 and sums to 0 at dblX = 1 (1 - 2.63415 +
            ' 2.78055 + 3.1706 - 6.87795 + 2.56095). So dblZ moves from 0 to the full offset,
            ' which is usually negative for a fall.
            dblZ = dblOffset - dblOffset * (1 - 2.63415 * dblX ^ 2 + 2.78055 * dblX ^ 5 + 3.1706 * dblX ^ 6 - 6.87795 * dblX ^ 7 + 2.56095 * dblX ^ 8)
            ' Because dblZ is the offset minus the offset times the polynomial, each derivative
            ' carries a leading minus. The coefficients are the successive derivatives, for
            ' example 2 × 2.63415 = 5.2683 and 8 × 2.56095 = 20.4876.
            dblActualV = -dblOffset / dblDegrees * (-5.2683 * dblX + 13.90275 * dblX ^ 4 + 19.0236 * dblX ^ 5 - 48.14565 * dblX ^ 6 + 20.4876 * dblX ^ 7) / objBlank.dblCycleTime * 360
            dblAcc = -dblOffset / dblDegrees ^ 2 * (-5.2683 + 55.611 * dblX ^ 3 + 95.118 * dblX ^ 4 - 288.8739 * dblX ^ 5 + 143.4132 * dblX ^ 6) / objBlank.dblCycleTime ^ 2 * 360 ^ 2
            ' The jerk polynomial has no constant term, so jerk is zero at the segment start.
            dblJerk = -dblOffset / dblDegrees ^ 3 * (0 + 166.833 * dblX ^ 2 + 380.472 * dblX ^ 3 - 1444.3695 * dblX ^ 4 + 860.4792 * dblX ^ 5) / objBlank.dblCycleTime ^ 3 * 360 ^ 3


            dblSpringRate = GetSpringCompRate(myPath, dblZ + arrOffset)
            '************************************************************************
            Select Case myPath.Path_Surface

                Case PathSurface.Cylinder.ToString

                    ' With zero cylinder speed the angle is forced to 0, and torque and normal
                    ' force keep their previous values.
                    dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295

                    If sngRPS = 0 Then
                        dblCamAngle = 0
                    Else
                        dblTorque = GetTorque(myPath, mySegment, dblAcc, (dblBlankDiam - dblPathDepth) / 2, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    End If

                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblFolOffset = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblFolOffset = myPath.dblPivotX - myPath.dblArmLength * Math.Cos((dblZ + arrOffset) * 0.017453292519943295)
                    Else
                        dblFolOffset = 0
                    End If


                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                    ' As in the rise, the absolute offset is the radius used for the face cam
                    ' speed and the offset angle.
                    dblOffsetDegrees = dblZ + arrOffset

                    If dblOffsetDegrees <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        dblFolOffset = Math.Atan(myPath.dblTranslatingOffset / dblOffsetDegrees)
                    Else
                        dblFolOffset = 0
                    End If

                    dblStress = Math.Sqrt(dblOffsetDegrees ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    sngRPS = CType(2 * Math.PI * (objBlank.dblRPM / 60) * dblStress, Single)

                    If sngRPS <> 0 Then
                        dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295

                        'Need to determine what this roator is referencing to.  Since dblCamAngle is based on current RPS it will reference the 
                        'camshaft center, not the this rotator.  So we need to step back from a centerline perspective back to a dblStress perspective
                        'so we substract anything to the left of the current rotator.

                        dblFolderSpeed = Formulas.ArcSin(myPath.dblTranslatingOffset / dblStress) / 0.017453292519943295
                        ' Rotation direction decides the sign of the correction for the
                        ' translating offset.
                        If objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblCamAngle = (dblCamAngle - dblFolderSpeed)
                        Else
                            dblCamAngle = (dblCamAngle + dblFolderSpeed)
                        End If

                        dblTorque = GetTorque(myPath, mySegment, dblAcc, dblOffsetDegrees, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    End If


                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                    ' A zero speed leaves the torque and normal force from the previous step in
                    ' place.
                    If sngRPS <> 0 Then
                        dblCamAngle = Math.Atan(dblActualV / sngRPS) / 0.017453292519943295
                        dblTorque = 0
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAcc, CType(dblCamAngle, Single), CType(dblSpringRate, Single))
                    Else
                        dblCamAngle = 0
                    End If


            End Select
            '************************************************************************

            'write to array, again changing the Y (vel) just for displaying
            SegmentArray(0, n) = dblZ + arrOffset                               'offset
            SegmentArray(1, n) = dblNewAngle + arrBlank                               'Angle
            SegmentArray(2, n) = dblZ                                           'Lift
            SegmentArray(3, n) = dblNewAngle                                            'Degree
            SegmentArray(4, n) = dblActualV                                            'Velo
            SegmentArray(5, n) = dblAcc                                             'Accel
            SegmentArray(6, n) = dblCamAngle                                         'Cam Angle
            SegmentArray(7, n) = dblTorque                                          'Torque
            SegmentArray(8, n) = dblNormalForce
            ' Row 12 holds a length for cylinder followers but an angle in radians for face cams.
            SegmentArray(11, n) = dblJerk
            SegmentArray(12, n) = dblFolOffset
            n += 1

        Next dblNewAngle

        ' Radius of curvature and contact stress are computed from the filled columns before the
        ' table is cached.
        GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
        GetContactStress(objBlank, myPath, mySegment, SegmentArray)
        ' Storing the table here is what a later call without forced recalculation returns.
        mySegment.dblSegArray = SegmentArray

    End Sub

End Module
