' Builds the per-step motion table for one cam path segment that follows a 3-4-5-6 style
' polynomial. Get_3456_Rise uses the first half of the curve 64·s³·(1−s)³, and Get_3456_Fall uses
' the second half. Each sweeps the segment angle in GetStepInc steps and fills a 14-row array with
' position, angle, velocity, acceleration, jerk, pressure angle, torque, normal force and an
' output value. It then passes the array to GetRadiusofCurvature and GetContactStress and caches
' it on the segment. When recalculation is not forced, both return the cached array instead of
' recomputing it.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports Microsoft.Win32
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary

Partial Module CamFormulas


    ''' <summary>
    ''' Fills SegmentArray with one column per angular step of a rise. If the blank name is "None",
    ''' it returns without touching SegmentArray or the segment. If the angle range is not positive,
    ''' SegmentArray becomes Nothing.
    ''' </summary>
    Public Sub Get_3456_Rise(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Int16, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        Dim s, r As Double
        ' Column index into SegmentArray. It starts at 0 and goes up once per loop pass, so it
        ' also counts the steps taken.
        Dim x As Int16
        Dim dblStrokeInc As Double
        Select Case myPath.Cam_Blank_Name
            Case Is = "None"
                Exit Sub
        End Select

        'Establish local variables.
        Dim dblStartAngle As Double = mySegment.dblStartAngle
        Dim dblEndAngle As Double = mySegment.dblEndAngle
        Dim dblStartOffset As Double = mySegment.dblStartOffset
        Dim dblEndOffset As Double = mySegment.dblEndOffset

        'We have to adjust the start and end offset according to the dual follower position.
        Select Case intDualPos
            ' Follower 2 sits half the separation above the segment offsets and follower 3 half
            ' below; any other value leaves them as they are. Both ends shift together, so
            ' dblOffsetRange is unchanged and only absolute positions move. For example,
            ' separation 10 with offsets 20→50 gives 25→55 for follower 2.
            Case Is = 2
                dblStartOffset += (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset += (myPath.dblDualFollowerSeparation / 2)
            Case Is = 3
                dblStartOffset -= (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset -= (myPath.dblDualFollowerSeparation / 2)
        End Select

        With myPath.objBlank
            ' Rescales the blank diameter by the ratio of the path's Inch to the blank's inch, so
            ' it is in the same units as the path values used below.
            Dim dblBlankDiameter As Double = (.dblBlankDiameter * myPath.Inch) / .inch
            Dim dblCamWidth As Double = myPath.dblPathDepth
            Dim sngAngleRange As Double = dblEndAngle - dblStartAngle 'Renamed variable from dblTotalAngle to clarify its meaning.
            Dim dblOffsetRange As Double = dblEndOffset - dblStartOffset 'I need this to calculate my maximum stroke
            Dim dblN As Double = mySegment.dblN
            Dim dblTime As Double = (sngAngleRange / 360) * (60 / .dblRPM)       'Replaced variable dblStopDuration with something I already calculate.
            Dim EmergencyCounter As Int16 = myPrecision.GetHashCode
            Dim sngStepInc As Double
            Dim intEnd As Integer
            Dim sngSurfaceSpeed As Single

            'Parse out RPM based upon Path surface (and lifter type)
            Select Case myPath.Path_Surface
                ' For a cylinder, surface speed is the circumference times revolutions per second.
                ' The fabrication case uses the full blank diameter, and the other case uses the
                ' diameter minus the path depth.
                Case Is = PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        sngSurfaceSpeed = CSng(PI * dblBlankDiameter * (.dblRPM / 60))
                    Else
                        sngSurfaceSpeed = CSng(PI * (dblBlankDiameter - dblCamWidth) * (.dblRPM / 60))
                    End If
                ' Top and Bottom leave the surface speed at zero here, because it depends on
                ' radius and is recomputed at every step inside the loop.
                Case Is = PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case Is = PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    ' Upper and Lower use diameter times revolutions per second, with no factor of
                    ' PI.
                    sngSurfaceSpeed = CSng((dblBlankDiameter) * (.dblRPM / 60))
            End Select

            Dim dblAngle, dblRadians, dblPressureAngle As Double
            Dim dblStepVelocity, dblStepPressureAngle As Double
            Dim dblStepTorque, dblStepNormalF, dblStepAccel As Double
            Dim dblStepDeltaY, dblStepOutput, dblSpringCompRate As Double
            Dim dblJerk As Double
            Dim blnMaxPresChanged As Boolean = False

            ' A zero or negative angle range yields Nothing and leaves the segment's cached array
            ' as it was.
            If sngAngleRange > 0 Then
                ' Without forced recalculation, the cached mySegment.dblSegArray is returned as
                ' is, so intDualPos and the speed set-up above have no effect on the result.
                If blnForceRecalculation = True Then
                    sngStepInc = mySegment.GetStepInc

                    ' The 0.00001 tolerance lets an exact multiple count fully. For example, 90°
                    ' at 0.5° steps gives intEnd = 180, so the array has 181 columns, one for each
                    ' pass of the loop below.
                    intEnd = CInt(Floor((sngAngleRange + 0.00001) / sngStepInc))

                    'Set array size accordingly
                    ReDim SegmentArray(13, intEnd)

                    ' r runs from 0 to the full angle range in Double steps. The same tolerance
                    ' keeps the final r = range step despite rounding build-up in the loop
                    ' variable.
                    For r = 0 To sngAngleRange + 0.00001 Step sngStepInc
                        ' Maps the rise onto the first half of the curve, so s goes from 0 to 0.5.
                        ' For example, with a 90° range, r = 45 gives s = 0.25.
                        s = 0.5 * r / sngAngleRange
                        dblAngle = dblStepDeltaY

                        ' 64s³−192s⁴+192s⁵−64s⁶ equals 64·s³·(1−s)³. It is 0 at s = 0 and 1 at s =
                        ' 0.5, so displacement goes from 0 to dblOffsetRange. At s = 0.25 it is
                        ' 0.421875 of the range.
                        dblStepDeltaY = dblOffsetRange * ((64 * s ^ 3) - (192 * s ^ 4) + (192 * s ^ 5) - (64 * s ^ 6))
                        ' This is the first derivative of the polynomial times ds/dr =
                        ' 1/(2·range), giving displacement per degree. Dividing by the cycle time
                        ' and multiplying by 360 turns that into per unit time. It is zero at both
                        ' s = 0 and s = 0.5.
                        dblStepVelocity = ((dblOffsetRange * 1 / (sngAngleRange * 2) * ((192 * s ^ 2) - (768 * s ^ 3) + (960 * s ^ 4) - (384 * s ^ 5))) / .dblCycleTime) * 360
                        ' This is the second derivative with the same scaling squared. It is 0 at
                        ' the start, but at s = 0.5 the bracket is 192−576+480−120 = −24, so the
                        ' last step carries nonzero acceleration.
                        dblStepAccel = ((dblOffsetRange * 1 / (sngAngleRange * 2) ^ 2 * ((384 * s) - (2304 * s ^ 2) + (3840 * s ^ 3) - (1920 * s ^ 4))) / .dblCycleTime ^ 2) * 360 ^ 2
                        ' This is the third derivative with the scaling cubed. Its bracket is 384
                        ' at s = 0.
                        dblJerk = ((dblOffsetRange / (sngAngleRange * 2) ^ 3 * ((384) - (4608 * s) + (11520 * s ^ 2) - (7680 * s ^ 3))) / .dblCycleTime ^ 3) * 360 ^ 3
                        dblRadians = dblStepVelocity
                        ' The spring compensation rate is looked up at the absolute follower
                        ' position, not at the relative displacement.
                        dblSpringCompRate = GetSpringCompRate(myPath, dblStepDeltaY + dblStartOffset)

                        'Parse out Torque based upon Path surface (and lifter type)
                        Select Case myPath.Path_Surface
                            Case Is = PathSurface.Cylinder.ToString
                                ' The pressure angle, in degrees, is taken before the zero-speed
                                ' check. When the speed is 0, the result is replaced with 0 in the
                                ' Else branch.
                                dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                If sngSurfaceSpeed <> 0 Then
                                    ' Torque on a cylinder uses half of the diameter minus the
                                    ' path depth as its lever radius.
                                    dblStepTorque = GetTorque(myPath, mySegment, dblStepAccel, (dblBlankDiameter - dblCamWidth) / 2,
                                                                 dblStepPressureAngle, dblSpringCompRate)
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                Else
                                    ' With zero surface speed, torque and normal force are not
                                    ' assigned, so they keep the values from the previous step
                                    ' (zero before the first step).
                                    dblStepPressureAngle = 0
                                End If
                                'Modified to account for return to 0 instead of 90
                                If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                                    ' A translating follower with a nonzero offset reports that
                                    ' offset as a constant output. Otherwise it falls through to
                                    ' 0.
                                    dblStepOutput = myPath.dblTranslatingOffset
                                ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                    ' An oscillating follower treats the absolute position as an
                                    ' arm angle in degrees. The output is the pivot X minus the
                                    ' arm's horizontal reach at that angle.
                                    dblStepOutput = myPath.dblPivotX - myPath.dblArmLength * Cos((dblStepDeltaY + dblStartOffset) * (PI / 180))
                                Else
                                    dblStepOutput = 0
                                End If

                            Case Is = PathSurface.Top.ToString, PathSurface.Bottom.ToString
                                ' Despite its name, dblPressureAngle holds the absolute follower
                                ' position here.
                                dblPressureAngle = dblStepDeltaY + dblStartOffset
                                If dblPressureAngle <> 0 And myPath.dblTranslatingOffset <> 0 Then
                                    ' This output is in radians, with no conversion to degrees. It
                                    ' is 0 whenever either the position or the offset is zero.
                                    dblStepOutput = Atan(myPath.dblTranslatingOffset / dblPressureAngle)
                                Else
                                    dblStepOutput = 0
                                End If
                                ' The radius comes from the position and the translating offset,
                                ' like a hypotenuse. For example, position 40 with offset 30 gives
                                ' radius 50.
                                Dim dblRadius As Double = Sqrt(((dblStepDeltaY + dblStartOffset) ^ 2) + myPath.dblTranslatingOffset ^ 2)
                                sngSurfaceSpeed = CSng((2 * PI * (.dblRPM / 60)) * dblRadius)

                                If sngSurfaceSpeed <> 0 Then
                                    dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                    ' The offset angle is arcsin(offset/radius) in degrees, which
                                    ' is 36.87° in the 40/30/50 example. It is subtracted for
                                    ' clockwise rotation and added otherwise.
                                    Dim dblTransOffsetAngle As Double = Formulas.ArcSin(myPath.dblTranslatingOffset / dblRadius) / (PI / 180)
                                    If .Direction_Rotation = DirectionRotational.ClockWise Then
                                        dblStepPressureAngle -= dblTransOffsetAngle
                                    Else
                                        dblStepPressureAngle += dblTransOffsetAngle
                                    End If
                                    ' On Top/Bottom faces, torque uses the current absolute
                                    ' position as its radius.
                                    dblStepTorque = GetTorque(myPath, mySegment, dblStepAccel, (dblStepDeltaY + dblStartOffset),
                                                                 dblStepPressureAngle, dblSpringCompRate)
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                End If

                            Case Is = PathSurface.Upper.ToString, PathSurface.Lower.ToString
                                If sngSurfaceSpeed <> 0 Then
                                    dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                    ' Upper and Lower always report zero torque and only compute
                                    ' the normal force.
                                    dblStepTorque = 0.0
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                Else
                                    dblStepPressureAngle = 0
                                End If
                        End Select

                        'Attach values to arrays
                        SegmentArray(0, x) = dblStepDeltaY + dblStartOffset
                        ' Row layout per column: 0 is absolute position, 1 is absolute angle, 2 is
                        ' relative displacement, 3 is relative angle, 4 is velocity, 5 is
                        ' acceleration, 6 is pressure angle, 7 is torque, 8 is normal force, 11 is
                        ' jerk and 12 is output.
                        SegmentArray(1, x) = r + dblStartAngle
                        SegmentArray(2, x) = dblStepDeltaY
                        SegmentArray(3, x) = r
                        SegmentArray(4, x) = dblStepVelocity
                        SegmentArray(5, x) = dblStepAccel
                        SegmentArray(6, x) = dblStepPressureAngle
                        SegmentArray(7, x) = dblStepTorque
                        SegmentArray(8, x) = dblStepNormalF
                        ' Rows 9, 10 and 13 are not written in this loop. The whole array goes to
                        ' GetRadiusofCurvature and GetContactStress afterwards.
                        SegmentArray(11, x) = dblJerk
                        SegmentArray(12, x) = dblStepOutput
                        x += 1
                    Next


                    'Get radius of curvature
                    Call GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)

                    'Get contact stress
                    Call GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)

                    'Save to myPathSegment
                    mySegment.dblSegArray = SegmentArray
                Else
                    ' Arrays are reference types, so the caller and the segment share the same
                    ' cached array. Changes made through either one show in the other.
                    SegmentArray = mySegment.dblSegArray
                End If
            Else
                ' Nothing here tells the caller that the segment has no angular length.
                SegmentArray = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as Get_3456_Rise, but for a fall that uses the second half of the polynomial. The
    ''' same "None" exit, caching and Nothing-on-zero-range rules apply.
    ''' </summary>
    Public Sub Get_3456_Fall(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double,
                   ByVal myPrecision As enmPrecision, ByVal intDualPos As Int16, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        Dim s, r As Double
        Dim x As Int16
        Dim dblStrokeInc As Double
        Select Case myPath.Cam_Blank_Name
            Case Is = "None"
                Exit Sub
        End Select

        'Establish local variables.
        Dim dblStartAngle As Double = mySegment.dblStartAngle
        Dim dblEndAngle As Double = mySegment.dblEndAngle
        Dim dblStartOffset As Double = mySegment.dblStartOffset
        Dim dblEndOffset As Double = mySegment.dblEndOffset

        'We have to adjust the start and end offset according to the dual follower position.
        Select Case intDualPos
            Case Is = 2
                dblStartOffset += (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset += (myPath.dblDualFollowerSeparation / 2)
            Case Is = 3
                dblStartOffset -= (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset -= (myPath.dblDualFollowerSeparation / 2)
        End Select

        With myPath.objBlank
            Dim dblBlankDiameter As Double = (.dblBlankDiameter * myPath.Inch) / .inch
            Dim dblCamWidth As Double = myPath.dblPathDepth
            Dim sngAngleRange As Double = dblEndAngle - dblStartAngle 'Renamed variable from dblTotalAngle to clarify its meaning.
            Dim dblOffsetRange As Double = dblEndOffset - dblStartOffset 'I need this to calculate my maximum stroke
            Dim dblN As Double = mySegment.dblN
            Dim dblTime As Double = (sngAngleRange / 360) * (60 / .dblRPM)       'Replaced variable dblStopDuration with something I already calculate.
            Dim EmergencyCounter As Int16 = myPrecision.GetHashCode
            Dim sngStepInc As Double
            Dim intEnd As Integer
            Dim sngSurfaceSpeed As Single

            'Parse out RPM based upon Path surface (and lifter type)
            Select Case myPath.Path_Surface
                Case Is = PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        sngSurfaceSpeed = CSng(PI * dblBlankDiameter * (.dblRPM / 60))
                    Else
                        sngSurfaceSpeed = CSng(PI * (dblBlankDiameter - dblCamWidth) * (.dblRPM / 60))
                    End If
                Case Is = PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case Is = PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    sngSurfaceSpeed = CSng((dblBlankDiameter) * (.dblRPM / 60))
            End Select

            Dim dblAngle, dblRadians, dblPressureAngle As Double
            Dim dblStepVelocity, dblStepPressureAngle As Double
            Dim dblStepTorque, dblStepNormalF, dblStepAccel As Double
            Dim dblStepDeltaY, dblStepOutput, dblSpringCompRate As Double
            Dim dblJerk As Double
            Dim blnMaxPresChanged As Boolean = False

            If sngAngleRange > 0 Then
                If blnForceRecalculation = True Then
                    sngStepInc = mySegment.GetStepInc

                    ' CInt rounds to the nearest whole number rather than flooring, so a range
                    ' that is not an exact multiple of the step can get one more column than the
                    ' loop fills. That extra column is left at zero.
                    intEnd = CInt((sngAngleRange + 0.00001) / sngStepInc)

                    'Set array size accordingly
                    ReDim SegmentArray(13, intEnd)

                    For r = 0 To sngAngleRange + 0.00001 Step sngStepInc
                        ' Maps the fall onto the second half of the curve, so s goes from 0.5 to
                        ' 1. For example, with a 90° range, r = 45 gives s = 0.75.
                        s = (sngAngleRange + r) / (2 * sngAngleRange)
                        dblAngle = dblStepDeltaY

                        ' The polynomial drops from 1 at s = 0.5 to 0 at s = 1, so range minus
                        ' range times polynomial again runs from 0 to dblOffsetRange. At s = 0.75
                        ' it gives 0.578125 of the range.
                        dblStepDeltaY = dblOffsetRange - dblOffsetRange * ((64 * s ^ 3) - (192 * s ^ 4) + (192 * s ^ 5) - (64 * s ^ 6))
                        ' The leading minus comes from differentiating R − R·p. With the same
                        ' scaling as the rise, velocity is zero at both ends of the fall.
                        dblStepVelocity = ((-(dblOffsetRange * 1 / (sngAngleRange * 2)) * ((192 * s ^ 2) - (768 * s ^ 3) + (960 * s ^ 4) - (384 * s ^ 5))) / .dblCycleTime) * 360
                        dblStepAccel = ((-(dblOffsetRange * 1 / (sngAngleRange * 2) ^ 2) * ((384 * s) - (2304 * s ^ 2) + (3840 * s ^ 3) - (1920 * s ^ 4))) / .dblCycleTime ^ 2) * 360 ^ 2
                        dblJerk = ((-(dblOffsetRange / (sngAngleRange * 2) ^ 3) * ((384) - (4608 * s) + (11520 * s ^ 2) - (7680 * s ^ 3))) / .dblCycleTime ^ 3) * 360 ^ 3
                        dblRadians = dblStepVelocity
                        dblSpringCompRate = GetSpringCompRate(myPath, dblStepDeltaY + dblStartOffset)

                        'Parse out Torque based upon Path surface (and lifter type)
                        Select Case myPath.Path_Surface
                            Case Is = PathSurface.Cylinder.ToString
                                ' As in the rise, the angle is computed first and reset to 0 when
                                ' the surface speed is zero. In that case, torque and normal force
                                ' keep their previous step's values.
                                dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                If sngSurfaceSpeed <> 0 Then
                                    dblStepTorque = GetTorque(myPath, mySegment, dblStepAccel, (dblBlankDiameter - dblCamWidth) / 2,
                                                                 dblStepPressureAngle, dblSpringCompRate)
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                Else
                                    dblStepPressureAngle = 0
                                End If
                                'Modified to account for return to 0 instead of 90
                                If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                                    dblStepOutput = myPath.dblTranslatingOffset
                                ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                    dblStepOutput = myPath.dblPivotX - myPath.dblArmLength * Cos((dblStepDeltaY + dblStartOffset) * (PI / 180))
                                Else
                                    dblStepOutput = 0
                                End If
                            Case Is = PathSurface.Top.ToString, PathSurface.Bottom.ToString
                                dblPressureAngle = dblStepDeltaY + dblStartOffset
                                If dblPressureAngle <> 0 And myPath.dblTranslatingOffset <> 0 Then
                                    ' The result is in radians and is 0 whenever the position or
                                    ' the offset is zero, as in the rise.
                                    dblStepOutput = Atan(myPath.dblTranslatingOffset / dblPressureAngle)
                                Else
                                    dblStepOutput = 0
                                End If
                                Dim dblRadius As Double = Sqrt(((dblStepDeltaY + dblStartOffset) ^ 2) + myPath.dblTranslatingOffset ^ 2)
                                ' The surface speed is rebuilt at every step from the current
                                ' radius. The value set before the loop does not matter for Top
                                ' and Bottom.
                                sngSurfaceSpeed = CSng((2 * PI * (.dblRPM / 60)) * dblRadius)

                                If sngSurfaceSpeed <> 0 Then
                                    dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                    Dim dblTransOffsetAngle As Double = Formulas.ArcSin(myPath.dblTranslatingOffset / dblRadius) / (PI / 180)
                                    If .Direction_Rotation = DirectionRotational.ClockWise Then
                                        dblStepPressureAngle -= dblTransOffsetAngle
                                    Else
                                        dblStepPressureAngle += dblTransOffsetAngle
                                    End If
                                    dblStepTorque = GetTorque(myPath, mySegment, dblStepAccel, (dblStepDeltaY + dblStartOffset),
                                                                 dblStepPressureAngle, dblSpringCompRate)
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                End If
                            Case Is = PathSurface.Upper.ToString, PathSurface.Lower.ToString
                                If sngSurfaceSpeed <> 0 Then
                                    dblStepPressureAngle = Atan(dblStepVelocity / sngSurfaceSpeed) / (PI / 180)
                                    dblStepTorque = 0.0
                                    dblStepNormalF = GetNormalForce(myPath, mySegment, dblStepAccel, dblStepPressureAngle,
                                                                       dblSpringCompRate)
                                Else
                                    dblStepPressureAngle = 0
                                End If
                        End Select

                        'Attach values to arrays
                        SegmentArray(0, x) = dblStepDeltaY + dblStartOffset
                        ' Uses the same row layout as the rise, with rows 9, 10 and 13 left for
                        ' the calls after the loop.
                        SegmentArray(1, x) = r + dblStartAngle
                        SegmentArray(2, x) = dblStepDeltaY
                        SegmentArray(3, x) = r
                        SegmentArray(4, x) = dblStepVelocity
                        SegmentArray(5, x) = dblStepAccel
                        SegmentArray(6, x) = dblStepPressureAngle
                        SegmentArray(7, x) = dblStepTorque
                        SegmentArray(8, x) = dblStepNormalF
                        SegmentArray(11, x) = dblJerk
                        SegmentArray(12, x) = dblStepOutput

                        x += 1
                    Next


                    'Get radius of curvature
                    Call GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)

                    'Get contact stress
                    Call GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)

                    'Save to myPathSegment
                    mySegment.dblSegArray = SegmentArray
                Else
                    ' When recalculation is not forced, the cached array from the last forced run
                    ' is returned, whichever follower position that run used.
                    SegmentArray = mySegment.dblSegArray
                End If
            Else
                ' A zero or negative angle range returns Nothing without changing
                ' mySegment.dblSegArray.
                SegmentArray = Nothing
            End If
        End With

    End Sub

End Module
