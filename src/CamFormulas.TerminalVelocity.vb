' Builds the per-step table of cam motion values for one path segment that contains a
' terminal-velocity (TV) portion, then stores the table on the segment. The segment's angle range
' is walked in GetStepInc increments, and each step falls into one of three bands set by the TV
' angles: a motion-profile band before the TV start, a constant-velocity linear band between the
' TV start and end, and a second profile band after the TV end that is raised by the TV rise. The
' displacement, velocity, acceleration and jerk at each step feed GetSpringCompRate, GetTorque and
' GetNormalForce, and the path surface decides the pressure-angle and follower-offset formulas.
' The filled array then goes to GetRadiusofCurvature and GetContactStress before it is assigned to
' mySegment.dblSegArray.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SolidEdgeFramework

Partial Module CamFormulas
    ''' <summary>
    ''' SegmentArray is redimensioned here and filled one column per angle step; its rows are
    ''' indexed 0 to 13.
    ''' </summary>
    Public Sub Get_TerminalVelocity(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        'purpose:  this sub is used to build that segment array for each path segment constituting the path

        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        Dim dblT As Double
        Dim dblBlankDiameter As Double
        Dim dblLift, dblStartAngle, dblEndAngle, dblRiseAngle As Double
        Dim dblStartOffset, dblEndOffset As Double
        Dim dblStepInc, dblCurrentDegree As Double
        Dim dblOmega As Double 'seconds to turn through the segment
        Dim dblVelocity_Tangent As Single
        Dim dblAcceleration As Single
        Dim dblPressureAngle As Double
        Dim dblSpringInstallHeight As Double
        Dim intIndex As Short
        Dim dblCycloid As Double
        Dim dblCycloidFirstDerivative As Double
        Dim dblJerk As Double
        Dim dblVelocityAdjusted As Double
        Dim dblOffset2ndHalf As Double
        Dim dblNormalForce As Double
        Dim dblTorque As Double
        Dim dblHypotenuse As Double
        Dim intSegmentArraySize As Integer
        Dim dblAdjacent As Double
        Dim dblrocketarmOffset As Double
        Dim dblRiseRatio, dblHalfRiseAngle As Double

        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset


        ' Converts the blank diameter from the blank's inch factor to the path's inch factor so
        ' that it matches the path's lengths.
        dblBlankDiameter = myPath.objBlank.dblBlankDiameter * myPath.Inch / myPath.objBlank.inch

        dblLift = myPath.dblPathDepth
        dblRiseAngle = dblEndAngle - dblStartAngle
        dblOffset2ndHalf = dblEndOffset - dblStartOffset

        ' Seconds to turn through the segment, for example a 90 degree rise at 60 RPM gives 0.25 *
        ' 1 = 0.25 s.
        dblOmega = (dblRiseAngle / 360) * (60 / myPath.objBlank.dblRPM)

        Dim lPrecision As Short = myPrecision.GetHashCode
        Dim TVlift, TVDwellAngle, TVRiseOffset, TVRiseAngle As Double
        Dim TVStartOffset As Single = mySegment.dblStartOffset
        Dim TVStartDegree As Single = mySegment.dblStartAngle
        Dim TVEndOffset As Single = mySegment.dblEndOffset
        Dim TVEndDegree As Single = mySegment.dblEndAngle

        ' The TV part of the segment takes TVRiseAngle degrees and TVRiseOffset of travel, and the
        ' rest is split into TVDwellAngle and TVlift; for a segment from 0 to 90 degrees rising 0
        ' to 1 with TV from 30 to 60 degrees rising 0.2 to 0.7, the values are rise 30 and 0.5,
        ' and dwell 60 and lift 0.5.
        TVRiseAngle = mySegment.TV.dblTVEndAngle - mySegment.TV.dblTVStartAngle
        TVRiseOffset = mySegment.TV.dblTVEndOffset - mySegment.TV.dblTVStartOffset
        TVDwellAngle = dblRiseAngle - TVRiseAngle
        TVlift = dblOffset2ndHalf - TVRiseOffset

        ' These overwrite the segment values assigned at declaration, so the band tests below use
        ' the TV angles and offsets held as Single.
        TVStartOffset = mySegment.TV.dblTVStartOffset
        TVStartDegree = mySegment.TV.dblTVStartAngle
        TVEndOffset = mySegment.TV.dblTVEndOffset
        TVEndDegree = mySegment.TV.dblTVEndAngle

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab = True Then
                    ' For fabrication, the full blank diameter is used; otherwise the diameter
                    ' reduced by the path depth is used, times pi and revolutions per second.
                    dblVelocity_Tangent = Math.PI * dblBlankDiameter * (myPath.objBlank.dblRPM / 60)
                Else
                    dblVelocity_Tangent = Math.PI * (dblBlankDiameter - dblLift) * (myPath.objBlank.dblRPM / 60)

                End If

            ' Top and Bottom surfaces get their tangential speed inside the loop, because it
            ' depends on the radius reached at each step.
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                ' Upper and Lower use diameter times revolutions per second, with no pi factor.
                dblVelocity_Tangent = dblBlankDiameter * (myPath.objBlank.dblRPM / 60)
        End Select

        ' The array gets Floor((rise + 0.00001) / step) + 1 columns, and the loop below uses the
        ' same 0.00001 margin so its step count matches; a 90 degree rise at 0.7 gives 128, so
        ' indices run 0 to 128.
        dblStepInc = mySegment.GetStepInc

        'get the size of the array
        intSegmentArraySize = Floor((dblRiseAngle + 0.00001) / dblStepInc)

        '1 extra col to add the last value as dblstepinc unlikely to total 360
        ReDim SegmentArray(13, intSegmentArraySize)

        ' A zero dwell would make the normalised time below divide by zero, so it is replaced with
        ' 0.1 degree.
        If TVDwellAngle = 0 Then TVDwellAngle = 0.1
        ' With the ratio at 1, the harmonic amplitude dblAdjacent is half of TVlift.
        dblRiseRatio = 1
        dblHalfRiseAngle = dblRiseAngle / (1 + dblRiseRatio)
        For dblCurrentDegree = 0 To dblRiseAngle + 0.00001 Step dblStepInc

            ' This is the seconds spent in the dwell share of the segment; profile velocities
            ' divide by it once and accelerations divide by its square.
            dblAcceleration = (TVDwellAngle / dblRiseAngle) * (dblOmega)

            ' The first band covers degrees up to the TV start and runs the chosen profile from 0
            ' without any offset.
            If dblCurrentDegree <= TVStartDegree Then

                If TVStartDegree <> 0 Then
                    ' Normalised time through the dwell, 0 at the segment start.
                    dblT = dblCurrentDegree / TVDwellAngle

                    Select Case mySegment.TV.Motion_Type

                        Case ConfigureTV.MotionType.Cycloidal
                            ' Cycloidal displacement L(T - sin(2piT)/2pi) reaches exactly TVlift
                            ' at T = 1.
                            dblVelocityAdjusted = TVlift * (dblT - (Sin(2 * Math.PI * dblT) / (2 * Math.PI)))
                            dblCycloid = TVlift * ((1 - Cos(2 * Math.PI * dblT)) / dblAcceleration)
                            dblCycloidFirstDerivative = TVlift * ((2 * Math.PI * Sin(2 * Math.PI * dblT)) / (dblAcceleration ^ 2))
                            ' The profile's third derivative is taken per radian of dwell, then
                            ' multiplied by the cube of the shaft speed in rad/s (2pi rad/s at 60
                            ' RPM) to give jerk per second cubed.
                            dblJerk = ((4 * Math.PI ^ 2 * ((TVlift) / ((TVDwellAngle * (Math.PI / 180)) ^ 3)) * Cos(2 * Math.PI * dblT)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))) 'projected jerk

                        Case ConfigureTV.MotionType.Harmonic
                            dblAdjacent = TVlift / (1 + dblRiseRatio)
                            dblCycloid = ((Math.PI / 2) * TVlift * Sin(Math.PI * dblT)) / dblAcceleration
                            ' Harmonic displacement with dblAdjacent = TVlift / 2 rises from 0 at
                            ' T = 0 to TVlift at T = 1.
                            dblVelocityAdjusted = dblAdjacent * (1 - Cos(Math.PI * dblT))
                            dblCycloidFirstDerivative = (Math.PI ^ 2 / 2 * TVlift * Cos(Math.PI * dblT)) / dblAcceleration ^ 2
                            dblJerk = -(Math.PI ^ 3 / (TVDwellAngle * (Math.PI / 180)) ^ 3) * dblAdjacent * Sin(Math.PI * dblT) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3)) 'jerk

                        Case ConfigureTV.MotionType.Constant_Acceleration
                            ' The two parabolas meet at T = 0.5, where 2L(0.25) and L - 2L(0.25)
                            ' both equal L/2; the acceleration is constant and changes sign, so
                            ' jerk is 0.
                            If dblT < 0.5 Then
                                dblVelocityAdjusted = 2 * (TVlift) * (dblT ^ 2)
                                dblCycloid = 4 * TVlift * dblT / dblAcceleration
                                dblCycloidFirstDerivative = 4 * (TVlift) / dblAcceleration ^ 2
                                dblJerk = 0
                            Else
                                dblVelocityAdjusted = (TVlift) - (2 * (TVlift) * (1 - dblT) ^ 2)
                                dblCycloid = 4 * TVlift * ((1 - dblT) / dblAcceleration)
                                dblCycloidFirstDerivative = -(4 * (TVlift)) / dblAcceleration ^ 2
                                dblJerk = 0
                            End If

                        Case ConfigureTV.MotionType.Modified_Sine
                            ' Modified sine is split at T = 1/8 and T = 7/8; the middle piece uses
                            ' a shifted sine, and the two end pieces share the same coefficients.
                            If dblT <= 0.125 Then
                                dblVelocityAdjusted = (TVlift) * (0.4399 * dblT - 0.03501 * Sin(4 * Math.PI * dblT))
                                dblCycloid = TVlift * (0.4399 * (1 - Cos(4 * Math.PI * dblT)) / dblAcceleration)
                                dblCycloidFirstDerivative = TVlift * (5.528 * Sin(4 * Math.PI * dblT) / dblAcceleration ^ 2)
                                dblJerk = (69.4463577 * TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3 * Cos(4 * Math.PI * dblT)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            ElseIf dblT < 7 / 8 Then
                                dblVelocityAdjusted = (TVlift) * (0.4399 * dblT - 0.31505 * Cos(4.18879 * dblT - 0.5235987755982988) + 0.28005)
                                dblCycloid = TVlift * (0.4399 + 1.31967 * Sin(4.1887902047863905 * dblT - 0.5235987755982988)) / dblAcceleration
                                dblCycloidFirstDerivative = TVlift * (5.528 * Cos(4.1887902047863905 * dblT - 0.5235987755982988)) / dblAcceleration ^ 2
                                dblJerk = (-23.1553 * (TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3) * Sin(4.1887902047863905 * dblT - 0.5235987755982988)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            Else
                                dblVelocityAdjusted = (TVlift) * (0.5601 + 0.4399 * dblT - 0.03501 * Sin(2 * Math.PI * (2 * dblT - 1)))
                                dblCycloid = TVlift * 0.4399 * (1 - Cos(2 * Math.PI * (2 * dblT - 1))) / dblAcceleration
                                dblCycloidFirstDerivative = TVlift * (5.528 * Sin(2 * Math.PI * (2 * dblT - 1)) / dblAcceleration ^ 2)
                                dblJerk = (69.4463577 * TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3 * Cos(2 * Math.PI * (2 * dblT - 1))) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            End If
                    End Select

                Else
                    ' When the TV starts at degree 0 there is no leading band, so the step at
                    ' degree 0 gets zero motion.
                    dblVelocityAdjusted = 0
                    dblCycloid = 0
                    dblCycloidFirstDerivative = 0
                    dblJerk = 0

                End If

            End If

            ' Between the TV start and end, displacement grows linearly from TVStartOffset at
            ' TVRiseOffset / TVRiseAngle per degree.
            If dblCurrentDegree > TVStartDegree And dblCurrentDegree <= TVEndDegree Then
                dblVelocityAdjusted = ((dblCurrentDegree - TVStartDegree) * (TVRiseOffset / TVRiseAngle)) + TVStartOffset
            End If

            If dblCurrentDegree >= TVEndDegree Then dblT = (dblCurrentDegree - TVRiseAngle) / TVDwellAngle

            If dblCurrentDegree > TVStartDegree And dblCurrentDegree <= TVEndDegree Then
                ' The constant velocity is the TV rise divided by the seconds spent in the TV
                ' angle; with a rise of 0.5 over 30 of 90 degrees and omega 0.25 s, that is 0.5 /
                ' 0.0833 = 6 per second, with no acceleration or jerk.
                dblCycloid = TVRiseOffset / (TVRiseAngle / dblRiseAngle * dblOmega)
                dblCycloidFirstDerivative = 0
                dblJerk = 0
            End If

            dblAcceleration = (TVDwellAngle / dblRiseAngle) * (dblOmega)

            ' The trailing band also includes the TV end degree itself, so at that step it
            ' replaces the linear-band values set above.
            If dblCurrentDegree >= TVEndDegree Then

                If dblCurrentDegree <> 0 Then

                    ' Time restarts after the TV angle, so the trailing profile runs over the
                    ' remaining dwell.
                    dblT = (dblCurrentDegree - TVRiseAngle) / TVDwellAngle

                    Select Case mySegment.TV.Motion_Type
                        Case ConfigureTV.MotionType.Cycloidal
                            ' Each trailing profile adds TVRiseOffset so that its displacement
                            ' continues from the top of the linear rise.
                            dblVelocityAdjusted = TVlift * (dblT - (Sin(2 * Math.PI * (dblCurrentDegree - TVRiseAngle) / TVDwellAngle) / (2 * Math.PI))) + TVRiseOffset
                            dblCycloid = TVlift * ((1 - Cos(2 * Math.PI * dblT)) / dblAcceleration)
                            dblCycloidFirstDerivative = TVlift * ((2 * Math.PI * Sin(2 * Math.PI * dblT)) / (dblAcceleration ^ 2))
                            dblJerk = ((4 * Math.PI ^ 2 * ((TVlift) / ((TVDwellAngle * (Math.PI / 180)) ^ 3)) * Cos(2 * Math.PI * dblT)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))) 'projected jerk

                        Case ConfigureTV.MotionType.Harmonic
                            dblAdjacent = TVlift / (1 + dblRiseRatio)
                            dblCycloid = ((Math.PI / 2) * TVlift * Sin(Math.PI * dblT)) / dblAcceleration
                            dblVelocityAdjusted = dblAdjacent * (1 - Cos(Math.PI * dblT)) + TVRiseOffset
                            dblCycloidFirstDerivative = (Math.PI ^ 2 / 2 * TVlift * Cos(Math.PI * dblT)) / dblAcceleration ^ 2
                            dblJerk = -(Math.PI ^ 3 / (TVDwellAngle * (Math.PI / 180)) ^ 3) * dblAdjacent * Sin(Math.PI * dblT) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3)) 'jerk

                        Case ConfigureTV.MotionType.Constant_Acceleration
                            If dblT < 0.5 Then
                                dblVelocityAdjusted = 2 * (TVlift) * (dblT ^ 2) + TVRiseOffset
                                dblCycloid = 4 * TVlift * dblT / dblAcceleration
                                dblCycloidFirstDerivative = 4 * (TVlift) / dblAcceleration ^ 2
                                dblJerk = 0
                            Else
                                dblVelocityAdjusted = (TVlift) - (2 * (TVlift) * (1 - dblT) ^ 2) + TVRiseOffset
                                dblCycloid = 4 * TVlift * ((1 - dblT) / dblAcceleration)
                                dblCycloidFirstDerivative = -(4 * (TVlift)) / dblAcceleration ^ 2
                                dblJerk = 0
                            End If

                        Case ConfigureTV.MotionType.Modified_Sine
                            If dblT <= 0.125 Then
                                dblVelocityAdjusted = (TVlift) * (0.4399 * dblT - 0.03501 * Sin(4 * Math.PI * dblT)) + TVRiseOffset
                                dblCycloid = TVlift * (0.4399 * (1 - Cos(4 * Math.PI * dblT)) / dblAcceleration)
                                dblCycloidFirstDerivative = TVlift * (5.528 * Sin(4 * Math.PI * dblT) / dblAcceleration ^ 2)
                                dblJerk = (69.4463577 * TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3 * Cos(4 * Math.PI * dblT)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            ElseIf dblT < 7 / 8 Then
                                dblVelocityAdjusted = (TVlift) * (0.4399 * dblT - 0.31505 * Cos(4.18879 * dblT - 0.5235987755982988) + 0.28005) + TVRiseOffset
                                dblCycloid = TVlift * (0.4399 + 1.31967 * Sin(4.1887902047863905 * dblT - 0.5235987755982988)) / dblAcceleration
                                dblCycloidFirstDerivative = TVlift * (5.528 * Cos(4.1887902047863905 * dblT - 0.5235987755982988)) / dblAcceleration ^ 2
                                dblJerk = (-23.1553 * (TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3) * Sin(4.1887902047863905 * dblT - 0.5235987755982988)) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            Else
                                dblVelocityAdjusted = (TVlift) * (0.5601 + 0.4399 * dblT - 0.03501 * Sin(2 * Math.PI * (2 * dblT - 1))) + TVRiseOffset
                                dblCycloid = TVlift * 0.4399 * (1 - Cos(2 * Math.PI * (2 * dblT - 1))) / dblAcceleration
                                dblCycloidFirstDerivative = TVlift * (5.528 * Sin(2 * Math.PI * (2 * dblT - 1)) / dblAcceleration ^ 2)
                                dblJerk = (69.4463577 * TVlift / (TVDwellAngle * (Math.PI / 180)) ^ 3 * Cos(2 * Math.PI * (2 * dblT - 1))) * ((((myPath.objBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3))

                            End If
                    End Select

                Else
                    ' At degree 0 with the TV ending at 0, the derivatives are zeroed but
                    ' dblVelocityAdjusted keeps its value.
                    dblCycloid = 0
                    dblCycloidFirstDerivative = 0
                    dblJerk = 0

                End If

            End If

            ' The spring value is looked up at the absolute follower offset (segment start offset
            ' plus relative displacement), and it feeds both torque and normal force.
            dblSpringInstallHeight = GetSpringCompRate(myPath, dblVelocityAdjusted + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString

                    If dblVelocity_Tangent <> 0 Then

                        ' Pressure angle in degrees is the arctangent of follower velocity over
                        ' surface speed.
                        dblPressureAngle = Atan(dblCycloid / dblVelocity_Tangent) / (Math.PI / 180)

                        ' Torque on a cylinder uses the radius to the path bottom, (diameter -
                        ' depth) / 2.
                        dblTorque = GetTorque(myPath, mySegment, dblCycloidFirstDerivative, (dblBlankDiameter - dblLift) / 2, dblPressureAngle, dblSpringInstallHeight)

                        dblNormalForce = GetNormalForce(myPath, mySegment, dblCycloidFirstDerivative, dblPressureAngle, dblSpringInstallHeight)
                    Else
                        ' With zero surface speed only the pressure angle is reset, and torque and
                        ' normal force are not recomputed for this step.
                        dblPressureAngle = 0
                    End If

                    ' The follower offset stored in row 12 is the fixed translating offset, or for
                    ' an oscillating follower the pivot X minus the arm's X projection, with the
                    ' absolute offset read as an arm angle in degrees.
                    If myPath.Follower_Type = FollowerType.Translating And (myPath.dblTranslatingOffset <> 0) Then
                        dblrocketarmOffset = myPath.dblTranslatingOffset

                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblrocketarmOffset = myPath.dblPivotX - myPath.dblArmLength * Cos((dblVelocityAdjusted + dblStartOffset) * (Math.PI / 180))

                    Else
                        dblrocketarmOffset = 0

                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                    ' On face surfaces the absolute offset acts as the radial position of the
                    ' contact point.
                    dblHypotenuse = dblVelocityAdjusted + dblStartOffset

                    If dblHypotenuse <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        ' This offset is an angle left in radians, not converted to degrees.
                        dblrocketarmOffset = Atan(myPath.dblTranslatingOffset / dblHypotenuse)

                    Else
                        dblrocketarmOffset = 0
                    End If

                    ' The contact radius includes the translating offset; for a radial position of
                    ' 3 and an offset of 4 it is 5, and the surface speed is 2pi times revolutions
                    ' per second times that radius.
                    Dim dblRadius As Double = Sqrt((dblVelocityAdjusted + dblStartOffset) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    dblVelocity_Tangent = 2 * PI * (myPath.objBlank.dblRPM / 60) * dblRadius

                    If dblVelocity_Tangent <> 0 Then
                        dblPressureAngle = Atan(dblCycloid / dblVelocity_Tangent) / (Math.PI / 180)
                        ' The offset tilts the contact normal by asin(offset / radius) degrees,
                        ' 53.13 degrees in the 3-4-5 example.
                        Dim dblPressureAngleTouch As Double = ArcSin(myPath.dblTranslatingOffset / dblRadius) / (Math.PI / 180)


                        ' Rotation direction decides whether the offset tilt subtracts from or
                        ' adds to the motion pressure angle.
                        If myPath.objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblPressureAngle = dblPressureAngle - dblPressureAngleTouch
                        Else
                            dblPressureAngle = dblPressureAngle + dblPressureAngleTouch

                        End If

                        ' Face torque uses the absolute radial position as its lever radius.
                        dblTorque = GetTorque(myPath, mySegment, dblCycloidFirstDerivative, dblVelocityAdjusted + dblStartOffset, dblPressureAngle, dblSpringInstallHeight)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblCycloidFirstDerivative, dblPressureAngle, dblSpringInstallHeight)

                    End If


                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                    If dblVelocity_Tangent <> 0 Then
                        dblPressureAngle = Atan(dblCycloid / dblVelocity_Tangent) / (Math.PI / 180)
                        ' No torque is computed for Upper and Lower surfaces, only normal force.
                        dblTorque = 0
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblCycloidFirstDerivative, dblPressureAngle, dblSpringInstallHeight)
                    Else
                        dblPressureAngle = 0

                    End If
            End Select

            ' Rows 0 and 1 hold absolute displacement and angle, rows 2 and 3 hold the values
            ' relative to the segment start, and rows 4 to 8 hold velocity, acceleration, pressure
            ' angle, torque and normal force.
            SegmentArray(0, intIndex) = dblVelocityAdjusted + dblStartOffset
            SegmentArray(1, intIndex) = dblCurrentDegree + dblStartAngle
            SegmentArray(2, intIndex) = dblVelocityAdjusted
            SegmentArray(3, intIndex) = dblCurrentDegree
            SegmentArray(4, intIndex) = dblCycloid
            SegmentArray(5, intIndex) = dblCycloidFirstDerivative
            SegmentArray(6, intIndex) = dblPressureAngle
            SegmentArray(7, intIndex) = dblTorque
            SegmentArray(8, intIndex) = dblNormalForce

            ' Row 11 holds jerk and row 12 holds follower offset; rows 9, 10 and 13 are not
            ' written in this loop.
            SegmentArray(11, intIndex) = dblJerk
            SegmentArray(12, intIndex) = dblrocketarmOffset
            ' The column index rises by one each step, in step with the degree counter.
            intIndex = intIndex + 1
        Next


        ' Both calls come after the loop because they receive the completed array with every
        ' column filled.
        GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)
        GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)

        ' The segment keeps the finished table for later use.
        mySegment.dblSegArray = SegmentArray
    End Sub
End Module
