' Builds the sampled motion table for one cam segment in which the follower arm ramps up, moves at
' constant velocity, then ramps down, using the motion law chosen on the segment.
' Get_SA_ConstantVelocity either hands back the array already cached on the segment, or, when
' recalculation is forced, steps the cam angle across the segment in GetStepInc increments. At
' each step it works out arm displacement in degrees and velocity, acceleration and jerk. Each
' point goes to LoadSASegmentArray along with the arm, pivot and blank geometry. After the loop,
' GetRadiusofCurvature and GetContactStress run over the finished array, which is then stored back
' on the segment. Option Strict Off is what allows the blank object returned by GetComponentByName
' to be used through late-bound member access.
Option Strict Off
Option Explicit On

Imports System.Math

Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports SolidEdgeDraft


Partial Module CamFormulas
    ''' <summary>
    ''' Fills SegmentArray for the segment passed in. It returns early with Nothing for an empty or
    ''' reversed segment, and with the cached array when blnForceRecalculation is False. blnForFab
    ''' only changes the surface speed used for cylinder paths. intDualPos is compared against
    ''' enmDualPosition values to shift the start arm angle for dual-pass followers.
    ''' </summary>
    Public Sub Get_SA_ConstantVelocity(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        Dim dblEndAngleDegrees As Double

        ' Cam surface speed handed to the loader for every point. It is set once from the blank's
        ' RPM and geometry in the Select Case on Path_Surface, and a surface with no branch that
        ' assigns it leaves it at 0.
        Dim snglaSRSpeed As Single
        ' Arm displacement in degrees, measured from the segment's start arm angle, for the
        ' current sample. It runs from 0 at the segment start up to the full rise (dblEndArmAngle
        ' after it is reassigned) at the segment end.
        Dim dbldblVardbldisplacementaSR As Double

        ' Velocity, acceleration and jerk of the arm for the current sample, built from radian
        ' conversions of degree displacements over seconds. They are reassigned in every phase
        ' branch, so each holds the value from the last branch whose condition matched.
        Dim dblVelocity As Double
        Dim dblAcceleration As Double
        Dim dblJerk As Double

        Dim intSaveCount As Short

        ' dblStartAngle is the start angle of the path's first segment, while dblSegStartAngle and
        ' dblEndAngle bound this segment. The loader receives both start angles, because the array
        ' stores absolute, unnormalized cam degrees.
        Dim dblStartAngle As Double
        Dim dblSegStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblStartArmAngle As Double
        Dim dblFinishArmAngle As Double
        ' Later reused to hold the segment's total arm rise in degrees (end arm angle minus start
        ' arm angle), not an absolute angle.
        Dim dblEndArmAngle As Double

        'the following is for dual pass followers
        Dim dblArmSeparationPivotAngle As Double

        dblStartAngle = myPath.colSegments.Item(1).dblstartangle
        dblSegStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle

        If intDualPos = enmDualPosition.DualPositionOuter Then
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblFinishArmAngle += myPath.dblDualFollowerSeparation / 2

        ElseIf intDualPos = enmDualPosition.DualPositionInner Then
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblFinishArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        ' Angle at the pivot that subtends half the dual-follower separation at the arm length.
        ' The ArcSin result is divided by PI/180 to put it in degrees. With no separation this
        ' stays 0, so the later shifts have no effect.
        If myPath.dblDualFollowerSeparation > 0 Then dblArmSeparationPivotAngle = ArcSin(myPath.dblDualFollowerSeparation / 2 / myPath.dblArmLength) / (PI / 180)

        ' Path_Surface is held as a string, so each surface test compares it with the enum
        ' member's name.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then

            ' Reads the segment's start and end arm angles for this path. On cylinder paths only,
            ' the pivot angle is then added for the outer follower of a dual pair.
            dblStartArmAngle = mySegment(myPath)
            dblFinishArmAngle = mySegment.dblEndArmAngle(myPath)

            If intDualPos = enmDualPosition.DualPositionOuter Then
                dblStartArmAngle += dblArmSeparationPivotAngle
                dblFinishArmAngle += dblArmSeparationPivotAngle

            ElseIf intDualPos = enmDualPosition.DualPositionInner Then
                dblStartArmAngle -= dblArmSeparationPivotAngle

            End If

        Else

            ' Non-cylinder paths take the segment's arm angles unchanged, with no dual-position
            ' shift.
            dblStartArmAngle = mySegment(myPath)
            dblFinishArmAngle = mySegment.dblEndArmAngle(myPath)

        End If

        ' The blank is late-bound, so its diameter, width, RPM, cycle time and unit members are
        ' resolved at run time.
        Dim objBlank As Object : objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        ' Rescales the blank's diameter by the ratio of the path's Inch value to the blank's inch
        ' value, so the diameter is in the same units as the path's other lengths.
        Dim dblblankDiameter As Double : dblblankDiameter = objBlank.dblBlankDiameter * myPath.Inch / objBlank.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY

        Dim dblLength As Double : dblLength = myPath.dblArmLength
        Dim dblReactionArm As Double : dblReactionArm = myPath.dblReactionArm

        Dim dblaSASegmentAngles As Double

        ' Segment span in cam degrees. Every phase boundary, loop limit and time share below is
        ' measured against this value.
        dblaSASegmentAngles = dblEndAngle - dblSegStartAngle

        Dim dblaSR As Double
        Dim dblpaSR As Double
        Dim dbldisplacementaSR As Double
        Dim dbldblpaSR As Double
        Dim dbldisplacementaSRUnitTime As Double
        Dim dbldblpaSR2unittime As Double

        Dim dblCurrentRadians As Double
        Dim dblPhaseTime As Double

        ' A zero or negative span gives no points: the caller receives Nothing and the cached
        ' array on the segment is left as it was.
        If dblaSASegmentAngles <= 0 Then
            'segment is null
            SegmentArray = Nothing
            Exit Sub
        End If
        ' Without forced recalculation the method returns whatever the segment already holds in
        ' dblSegArray, which is the array saved at the end of the last forced run. It does not
        ' recompute anything in this case.
        If blnForceRecalculation = False Then
            'aSA is flat velocity so the segmentarray has to be complete in this sub
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        '**********************************************************************************************************************
        '***** Start Establish Segment Phase Values and prepare for begining the segment point calc loop **********************
        '**********************************************************************************************************************

        dblEndArmAngle = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
        Dim dblN As Double = mySegment.dblN
        'time in seconds for the cam to turn through the segment
        Dim dblSegmentTime As Double = (dblaSASegmentAngles / 360) * (60 / objBlank.dblRPM)
        If dblN = 0 Then dblN = 1

        dblaSR = dblaSASegmentAngles / (1 + dblN)
        dblpaSR = dblaSASegmentAngles - dblaSR
        dbldisplacementaSR = dblEndArmAngle / (1 + dblN)
        dbldblpaSR = dblEndArmAngle - dbldisplacementaSR
        dbldisplacementaSRUnitTime = dblSegmentTime / (1 + dblN)
        dbldblpaSR2unittime = dblSegmentTime - dbldisplacementaSRUnitTime

        Dim blnmyprecision As Short = 1

        blnmyprecision = myPrecision.GetHashCode

        Select Case myPath.Path_Surface

            Case PathSurface.Cylinder.ToString

                If blnForFab = True Then
                    ' Surface speed is the circumference at the working diameter times revolutions
                    ' per second. Fabrication uses the full blank diameter, while the normal case
                    ' subtracts the path depth. Example: diameter 4, depth 0.5, 60 RPM gives
                    ' π*3.5*1 ≈ 11.0 per second.
                    snglaSRSpeed = PI * (dblblankDiameter) * (objBlank.dblRPM / 60)
                Else

                    snglaSRSpeed = PI * (dblblankDiameter - dblPathDepth) * (objBlank.dblRPM / 60)

                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString


            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                ' For Upper and Lower surfaces, speed is the blank width times revolutions per
                ' second.
                snglaSRSpeed = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
        End Select

        If dblaSASegmentAngles.ToString = "-1.#INF" Or dblaSASegmentAngles.ToString = "1.#INF" Then
            Exit Sub
        End If

        '***** Start calc values for all points of the segment

        Dim dblStepIncrement As Double = mySegment.GetStepInc
        ' Assigning the Double quotient to an Integer rounds it. Example: a 90° span with a 0.5°
        ' step gives 180.00002, so the last column index is 180. That matches the 181 loop samples
        ' 0, 0.5, … 90.
        Dim dblSegmentArrayPoints As Integer = ((dblaSASegmentAngles + 0.00001) / dblStepIncrement)  'Adding 0.00001 to segmentlength so that the last digit is always included in segment array
        Dim intj As Double

        ' Rows 0 to 13 and one column per sample. The array is rebuilt from scratch on every
        ' forced run, so nothing from the cached array carries over.
        ReDim SegmentArray(13, dblSegmentArrayPoints)

        Dim dblAccelerationDisplacement As Double = mySegment.CV.dblAccelerationDisplacement
        Dim dblAccelerationAngle As Double = mySegment.CV.dblAccelerationAngle
        Dim dblDecelerationDisplacement As Double = mySegment.CV.dblDecelerationDisplacement
        Dim dblDecelerationAngle As Double = mySegment.CV.dblDecelerationAngle

        ' Angle left for the constant stretch once both ramps are taken out. Example: 120° span
        ' with 20° acceleration and 30° deceleration leaves 70°.
        Dim dblConstantVelocityAngle As Double = dblaSASegmentAngles - (dblDecelerationAngle + dblAccelerationAngle)
        ' Rise left for the constant stretch, using dblEndArmAngle as the total rise. Example: 40°
        ' total rise with ramp displacements of 5° and 8° leaves 27°.
        Dim dblConstantVelocityDisplacement As Double = dblEndArmAngle - (dblDecelerationDisplacement + dblAccelerationDisplacement)
        ' intj is an angle offset in degrees from the segment start, not a counter. The limits are
        ' evaluated once at loop entry, and the small tolerance lets the end angle survive
        ' floating-point accumulation.
        For intj = 0 To dblaSASegmentAngles + 0.00001 Step dblStepIncrement

            '----------  DISPLACEMENT SECTION
            If dblConstantVelocityAngle = dblaSASegmentAngles Then
                ' With no ramps at all, displacement is purely linear across the whole span,
                ' offset by dblAccelerationDisplacement.
                dbldblVardbldisplacementaSR = intj / dblConstantVelocityAngle * dblConstantVelocityDisplacement + dblAccelerationDisplacement
            Else
                'Acceleration
                If intj <= dblAccelerationAngle Then

                    ' The acceleration ramp is treated as the first half of a full motion law
                    ' spread over twice the ramp angle. This fraction therefore runs from 0 at the
                    ' segment start to 0.5 at the end of the ramp. Each law below is scaled so it
                    ' reaches exactly dblAccelerationDisplacement at 0.5.
                    dblCurrentRadians = (intj) / (dblAccelerationAngle * 2)
                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            If dblAccelerationAngle = 0 Then	'Then the acceleration is 0 and the velocity at the start of the segment is 0
                                dbldblVardbldisplacementaSR = 0
                            Else
                                ' Cycloidal law over a rise of 2A. At the ramp end (fraction 0.5)
                                ' this gives 2A*(0.5 - sin(π)/2π) = A, so the constant stretch
                                ' starts from the acceleration displacement.
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (dblCurrentRadians - Sin(2 * PI * dblCurrentRadians) / (2 * PI))
                            End If
                        Case ConfigureCV.MotionType.Harmonic
                            If dblAccelerationAngle = 0 Then
                                dbldblVardbldisplacementaSR = 0
                            Else
                                ' Harmonic law over a rise of 2A. At fraction 0.5 this gives A*(1
                                ' - cos(π/2)) = A.
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * (1 - Cos(PI * dblCurrentRadians))
                            End If
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            If dblAccelerationAngle = 0 Then
                                dbldblVardbldisplacementaSR = 0
                            Else
                                ' Cycloidal_Harmonic and Harmonic_Cycloidal name the ramp-up law
                                ' first and the ramp-down law second, so here the ramp-up uses the
                                ' cycloidal form.
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (dblCurrentRadians - Sin(2 * PI * dblCurrentRadians) / (2 * PI))
                            End If
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            If dblAccelerationAngle = 0 Then
                                dbldblVardbldisplacementaSR = 0
                            Else
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * (1 - Cos(PI * dblCurrentRadians))
                            End If
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' Parabolic rise 4A*x². Example: halfway through the ramp (x = 0.25)
                            ' this gives 0.25A, and at x = 0.5 it reaches A.
                            dbldblVardbldisplacementaSR = 2 * (dblAccelerationDisplacement * 2) * dblCurrentRadians ^ 2
                        Case ConfigureCV.MotionType.Modified_Sine
                            ' Piecewise law with a break at 0.125. The fraction never passes 0.5
                            ' in this phase, so the middle branch always completes the ramp. At
                            ' 0.5 its cosine argument is π/2, which yields 2A*(0.21995 + 0.28005)
                            ' = A.
                            If dblCurrentRadians <= 0.125 Then
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (0.4399 * dblCurrentRadians - 0.03501 * Sin(4 * PI * dblCurrentRadians))
                            ElseIf dblCurrentRadians < 0.875 Then
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (0.4399 * dblCurrentRadians - 0.31505 * Cos(4.18879 * dblCurrentRadians - PI / 6) + 0.28005)
                            Else
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (0.5601 + 0.4399 * dblCurrentRadians - 0.03501 * Sin(2 * PI * (2 * dblCurrentRadians - 1)))
                            End If
                        Case ConfigureCV.MotionType.Modified_Trapezoid
                            ' Piecewise law with breaks at 0.125, 0.375 and 0.5, which is enough
                            ' to cover the whole ramp. At 0.5 the last piece gives 2A*(0.80551 -
                            ' 0.30551) = A.
                            If dblCurrentRadians <= 0.125 Then
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (0.389 * dblCurrentRadians - 0.03095 * Sin(4 * PI * dblCurrentRadians))
                            ElseIf dblCurrentRadians <= 0.375 Then
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (2.44406 * dblCurrentRadians ^ 2 - 0.22203 * dblCurrentRadians + 0.00723)
                            ElseIf dblCurrentRadians <= 0.5 Then
                                dbldblVardbldisplacementaSR = dblAccelerationDisplacement * 2 * (1.61102 * dblCurrentRadians - 0.03095 * Sin(4 * PI * dblCurrentRadians - PI) - 0.30551)
                            End If
                    End Select
                End If
                'Constant Velocity ------------------------
                If intj > dblAccelerationAngle And intj <= dblaSASegmentAngles - dblDecelerationAngle Then
                    ' Linear interpolation across the constant stretch, starting from the
                    ' acceleration displacement. Example: with A = 5, C = 27 and a 70° stretch
                    ' after a 20° ramp, intj = 55 gives (35/70)*27 + 5 = 18.5.
                    dbldblVardbldisplacementaSR = ((intj - dblAccelerationAngle) / dblConstantVelocityAngle) * (dblConstantVelocityDisplacement) + dblAccelerationDisplacement
                End If
                'END Constant Velocity ------------------------

                'Deceleration
                If intj >= dblAccelerationAngle + dblConstantVelocityAngle Then
                    If dblDecelerationAngle <> 0 Then

                        ' The deceleration ramp is the second half of a full law over twice the
                        ' ramp angle, so this fraction runs from 0.5 at the ramp start to 1 at the
                        ' segment end.
                        dblCurrentRadians = ((intj - dblAccelerationAngle - dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2)

                        Select Case mySegment.CV.Motion_Type
                            Case ConfigureCV.MotionType.Cycloidal

                                ' The law scaled to 2D reaches D at fraction 0.5 and 2D at 1.
                                ' Adding A + C - D therefore runs the displacement from A + C up
                                ' to A + C + D, which is the total rise.
                                dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (((intj - dblAccelerationAngle - dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2) - Sin(2 * PI * ((intj - dblAccelerationAngle - dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2)) / (2 * PI)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                dblJerk = 39.47841760435743 * (dblDecelerationDisplacement * 2 / (dblDecelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3

                            Case ConfigureCV.MotionType.Harmonic
                                dbldblVardbldisplacementaSR = dblDecelerationDisplacement * (1 - Cos(PI * dblCurrentRadians)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                            Case ConfigureCV.MotionType.Cycloidal_Harmonic
                                ' Cycloidal_Harmonic finishes with the harmonic form, matching its
                                ' name's second law.
                                dbldblVardbldisplacementaSR = dblDecelerationDisplacement * (1 - Cos(PI * dblCurrentRadians)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement

                            Case ConfigureCV.MotionType.Harmonic_Cycloidal
                                ' Harmonic_Cycloidal finishes with the cycloidal form.
                                dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (((intj - dblAccelerationAngle - dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2) - Sin(2 * PI * ((intj - dblAccelerationAngle - dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2)) / (2 * PI)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                            Case ConfigureCV.MotionType.Constant_Acceleration
                                ' Mirror of the parabolic rise: 2D - 4D(1 - x)² gives D at x = 0.5
                                ' and 2D at x = 1, before the A + C - D offset is added.
                                dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 - 2 * (dblDecelerationDisplacement * 2) * (1 - dblCurrentRadians) ^ 2 + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                            Case ConfigureCV.MotionType.Modified_Sine
                                If dblCurrentRadians < 0.125 Then
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (0.4399 * dblCurrentRadians - 0.03501 * Sin(4 * PI * dblCurrentRadians)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                ElseIf dblCurrentRadians < 0.875 Then
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (0.4399 * dblCurrentRadians - 0.31505 * Cos(4.18879 * dblCurrentRadians - PI / 6) + 0.28005) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                Else ' dblCurrentRadians >= 0.875 then
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (0.5601 + 0.4399 * dblCurrentRadians - 0.03501 * Sin(2 * PI * (2 * dblCurrentRadians - 1))) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                End If
                            Case ConfigureCV.MotionType.Modified_Trapezoid
                                ' Breaks at 0.625 and 0.875 split the second half of the law into
                                ' three pieces for fractions 0.5 to 1.
                                If dblCurrentRadians < 0.625 Then
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (1.61102 * dblCurrentRadians + 0.03095 * Sin(4 * PI * dblCurrentRadians - 2 * PI) - 0.30551) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                ElseIf dblCurrentRadians < 0.875 Then
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (4.66609 * dblCurrentRadians - 2.44406 * dblCurrentRadians ^ 2 - 1.22927) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                Else
                                    dbldblVardbldisplacementaSR = dblDecelerationDisplacement * 2 * (0.61102 + 0.38898 * dblCurrentRadians + 0.03095 * Sin(4 * PI * dblCurrentRadians - 3 * PI)) + dblAccelerationDisplacement + dblConstantVelocityDisplacement - dblDecelerationDisplacement
                                End If
                        End Select
                    Else 'there is no deceleration at the end of the segment
                        ' With no deceleration ramp, this block is only reached at the end angle,
                        ' where the arm has completed the whole rise.
                        dbldblVardbldisplacementaSR = dblEndArmAngle

                    End If
                End If
            End If


            '----------  ACCELERATION SECTION
            If intj <= dblAccelerationAngle Then
                If dblAccelerationAngle <> 0 Then

                    ' Time the doubled ramp would take at the segment's angular rate. Example: a
                    ' 20° ramp in a 120° span lasting 0.2 s gives 40/120*0.2 ≈ 0.0667 s.
                    ' Velocities divide by this value and accelerations by its square.
                    dblPhaseTime = dblAccelerationAngle * 2 / dblaSASegmentAngles * dblSegmentTime
                    dblCurrentRadians = intj / (dblAccelerationAngle * 2)
                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            ' Displacement 2A is converted from degrees to radians, so velocity
                            ' comes out in radians per second. Example: A = 5° gives 0.1745 rad,
                            ' and at fraction 0.5 the velocity is 0.1745*2/0.0667 ≈ 5.24 rad/s.
                            dblVelocity = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * ((1 - Cos(2 * PI * dblCurrentRadians)) / dblPhaseTime)
                            dblAcceleration = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (2 * PI * Sin(2 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                            ' Jerk here is scaled by the doubled ramp angle in radians and by the
                            ' blank's dblCycleTime, not by dblPhaseTime.
                            dblJerk = 39.47841760435743 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI) / (dblAccelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Harmonic
                            ' Harmonic velocity peaks at fraction 0.5, where sin(π/2) = 1. The
                            ' Harmonic case sets no jerk, so dblJerk keeps its value from the
                            ' previous sample.
                            dblVelocity = PI / 2 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) * Sin(PI * dblCurrentRadians) / dblPhaseTime
                            dblAcceleration = 4.934802200544679 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) * Cos(PI * dblCurrentRadians) / dblPhaseTime ^ 2
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            dblVelocity = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * ((1 - Cos(2 * PI * dblCurrentRadians)) / dblPhaseTime)
                            dblAcceleration = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (2 * PI * Sin(2 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                            dblJerk = 39.47841760435743 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI) / (dblAccelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            dblVelocity = PI / 2 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) * Sin(PI * dblCurrentRadians) / dblPhaseTime
                            dblAcceleration = 4.934802200544679 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) * Cos(PI * dblCurrentRadians) / dblPhaseTime ^ 2
                            dblJerk = 39.47841760435743 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI) / (dblAccelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' Velocity grows linearly with the fraction, reaching 2*(2A in
                            ' radians)/dblPhaseTime at the ramp end. Acceleration is constant and
                            ' jerk is 0.
                            dblVelocity = 4 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) * (dblCurrentRadians / dblPhaseTime)
                            dblAcceleration = 4 * (dblAccelerationDisplacement * 2) / 360 * (2 * PI) / dblPhaseTime ^ 2
                            dblJerk = 0

                        Case ConfigureCV.MotionType.Modified_Sine
                            If dblCurrentRadians <= 0.125 Then
                                dblVelocity = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (0.4399 * (1 - Cos(4 * PI * dblCurrentRadians)) / dblPhaseTime)
                                dblAcceleration = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Sin(4 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                                ' For Modified_Sine, jerk is scaled by the whole segment span and
                                ' the blank's RPM rather than by the ramp angle and dblCycleTime
                                ' used by the cycloidal cases.
                                dblJerk = 69.4463577 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) / (dblaSASegmentAngles * (PI / 180)) ^ 3 * Cos(4 * PI * dblCurrentRadians) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            ElseIf dblCurrentRadians < 0.875 Then
                                dblVelocity = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (0.4399 + 1.31967 * Sin(4 * PI / 3 * dblCurrentRadians - PI / 6)) / dblPhaseTime
                                dblAcceleration = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Cos(4 * PI / 3 * dblCurrentRadians - PI / 6)) / dblPhaseTime ^ 2
                                dblJerk = -23.1553 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI) / (dblaSASegmentAngles * (PI / 180)) ^ 3) * Sin(4 * PI / 3 * dblCurrentRadians - PI / 6) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            Else
                                dblVelocity = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * 0.4399 * (1 - Cos(2 * PI * (2 * dblCurrentRadians - 1))) / dblPhaseTime
                                dblAcceleration = dblAccelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Sin(2 * PI * (2 * dblCurrentRadians - 1)) / dblPhaseTime ^ 2)
                                dblJerk = 69.4463577 * (dblAccelerationDisplacement * 2 / 360 * (2 * PI)) / (dblaSASegmentAngles * (PI / 180)) ^ 3 * Cos(2 * PI * (2 * dblCurrentRadians - 1)) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            End If
                        Case ConfigureCV.MotionType.Modified_Trapezoid
                            If dblCurrentRadians <= 0.125 Then
                                ' For Modified_Trapezoid, velocity, acceleration and jerk use the
                                ' total rise dblEndArmAngle and the full dblSegmentTime, not the
                                ' ramp displacement and dblPhaseTime.
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (0.389 - 0.389 * Cos(4 * PI * dblCurrentRadians)) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * (4.88812 * Sin(4 * PI * dblCurrentRadians) / dblSegmentTime ^ 2)
                                dblJerk = dblEndArmAngle * (61.425769 * Cos(4 * PI * dblCurrentRadians) / dblSegmentTime ^ 3)
                            ElseIf dblCurrentRadians <= 0.375 Then
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (4.88812 * dblCurrentRadians - 0.22203) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * 4.88812 / dblSegmentTime ^ 2
                                dblJerk = 0
                            ElseIf dblCurrentRadians <= 0.5 Then
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (1.61102 - 0.38898 * Cos(4 * PI * dblCurrentRadians - PI)) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * (4.88812 * Sin(4 * PI * dblCurrentRadians - PI)) / dblSegmentTime ^ 2
                                dblJerk = dblEndArmAngle * (61.425769 * Cos(4 * PI * dblCurrentRadians - PI)) / dblSegmentTime ^ 3
                            End If

                    End Select
                Else 'there is no acceleration at the start of the segment
                    ' Only the very first sample can reach this branch, because a zero-length ramp
                    ' makes intj <= 0 true only at intj = 0.
                    dblVelocity = 0
                    dblAcceleration = 0
                    dblJerk = 0
                End If
            End If

            ' In the constant section velocity is the constant rise over the constant section's
            ' share of the segment time, so it does not depend on the acceleration ramp.
            If intj > dblAccelerationAngle And intj <= dblaSASegmentAngles - dblDecelerationAngle Then
                ' Example: a 27° constant rise over 70° of a 120° span lasting 0.2 s takes 0.1167
                ' s, so velocity is 0.4712 rad / 0.1167 s ≈ 4.04 rad/s.
                dblVelocity = dblConstantVelocityDisplacement / 360 * (2 * PI) / (dblConstantVelocityAngle / dblaSASegmentAngles * dblSegmentTime)
                dblAcceleration = 0
                dblJerk = 0
            End If

            '----------  DECELERATION SECTION
            If intj >= dblAccelerationAngle + dblConstantVelocityAngle Then
                If dblDecelerationAngle <> 0 Then

                    ' Same doubled-ramp timing as acceleration, using the deceleration angle.
                    dblPhaseTime = dblDecelerationAngle * 2 / dblaSASegmentAngles * dblSegmentTime
                    ' Mirrors the displacement section: the fraction goes from 0.5 at the start of
                    ' the ramp to 1 at the segment end.
                    dblCurrentRadians = (intj - (dblAccelerationAngle + dblConstantVelocityAngle) + dblDecelerationAngle) / (dblDecelerationAngle * 2)

                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            dblVelocity = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * ((1 - Cos(2 * PI * dblCurrentRadians)) / dblPhaseTime)
                            dblAcceleration = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (2 * PI * Sin(2 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                            dblJerk = 39.47841760435743 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI) / (dblDecelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3

                        Case ConfigureCV.MotionType.Harmonic
                            dblVelocity = PI / 2 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) * Sin(PI * dblCurrentRadians) / dblPhaseTime
                            dblAcceleration = 4.934802200544679 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) * Cos(PI * dblCurrentRadians) / dblPhaseTime ^ 2

                        ' Cycloidal_Harmonic decelerates with the harmonic form here, which
                        ' matches its displacement branch. No jerk is set in this case.
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            dblVelocity = PI / 2 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) * Sin(PI * dblCurrentRadians) / dblPhaseTime
                            dblAcceleration = 4.934802200544679 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) * Cos(PI * dblCurrentRadians) / dblPhaseTime ^ 2
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            dblVelocity = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * ((1 - Cos(2 * PI * dblCurrentRadians)) / dblPhaseTime)
                            dblAcceleration = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (2 * PI * Sin(2 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                            dblJerk = 39.47841760435743 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI) / (dblDecelerationAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblCurrentRadians) * (objBlank.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' Velocity falls linearly to 0 at fraction 1, and the constant
                            ' acceleration is negative throughout the ramp.
                            dblVelocity = 4 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) * ((1 - dblCurrentRadians) / dblPhaseTime)
                            dblAcceleration = -(4 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI))) / dblPhaseTime ^ 2
                            dblJerk = 0

                        Case ConfigureCV.MotionType.Modified_Sine
                            If dblCurrentRadians <= 0.125 Then
                                dblVelocity = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (0.4399 * (1 - Cos(4 * PI * dblCurrentRadians)) / dblPhaseTime)
                                dblAcceleration = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Sin(4 * PI * dblCurrentRadians) / dblPhaseTime ^ 2)
                                dblJerk = 69.4463577 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) / (dblaSASegmentAngles * (PI / 180)) ^ 3 * Cos(4 * PI * dblCurrentRadians) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            ElseIf dblCurrentRadians < 0.875 Then
                                dblVelocity = dblDecelerationDisplacement / 360 * (2 * PI) * 2 * (0.4399 + 1.31967 * Sin(4 * PI / 3 * dblCurrentRadians - PI / 6)) / dblPhaseTime
                                dblAcceleration = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Cos(4 * PI / 3 * dblCurrentRadians - PI / 6)) / dblPhaseTime ^ 2
                                dblJerk = -23.1553 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI) / (dblaSASegmentAngles * (PI / 180)) ^ 3) * Sin(4 * PI / 3 * dblCurrentRadians - PI / 6) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            Else
                                dblVelocity = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * 0.4399 * (1 - Cos(2 * PI * (2 * dblCurrentRadians - 1))) / dblPhaseTime
                                dblAcceleration = dblDecelerationDisplacement * 2 / 360 * (2 * PI) * (5.528 * Sin(2 * PI * (2 * dblCurrentRadians - 1)) / dblPhaseTime ^ 2)
                                dblJerk = 69.4463577 * (dblDecelerationDisplacement * 2 / 360 * (2 * PI)) / (dblaSASegmentAngles * (PI / 180)) ^ 3 * Cos(2 * PI * (2 * dblCurrentRadians - 1)) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                            End If
                        Case ConfigureCV.MotionType.Modified_Trapezoid

                            ' The Modified_Trapezoid branches cover fractions 0.5 to 1, again
                            ' scaled by the total rise and the full segment time.
                            If dblCurrentRadians <= 0.625 Then
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (1.61102 + 0.38898 * Cos(4 * PI * dblCurrentRadians - 2 * PI)) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * (-4.88812 * Sin(4 * PI * dblCurrentRadians - 2 * PI)) / dblSegmentTime ^ 2
                                dblJerk = dblEndArmAngle * (61.425769 * Cos(4 * PI * dblCurrentRadians - PI)) / dblSegmentTime ^ 3
                            ElseIf dblCurrentRadians <= 0.875 Then
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (4.66609 - 4.88812 * dblCurrentRadians) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * -4.88812 / dblSegmentTime ^ 2
                                dblJerk = 0
                            Else
                                dblVelocity = dblEndArmAngle / 360 * (2 * PI) * (0.38898 + 0.38898 * Cos(4 * PI * dblCurrentRadians - 3 * PI)) / dblSegmentTime
                                dblAcceleration = dblEndArmAngle / 360 * (2 * PI) * (-4.88812 * Sin(4 * PI * dblCurrentRadians - 3 * PI)) / dblSegmentTime ^ 2
                                dblJerk = dblEndArmAngle * (-61.425769 * Cos(4 * PI * dblCurrentRadians - 3 * PI) / dblSegmentTime ^ 3)
                            End If


                    End Select

                Else 'there is no deceleration at the end of the segment
                    ' Only reachable at the segment end, when no deceleration ramp exists.
                    dblVelocity = 0
                    dblAcceleration = 0
                    dblJerk = 0
                End If
            End If


            ' Hands each sample's displacement, kinematics and angle offset intj to
            ' LoadSASegmentArray, together with the fixed blank, arm, pivot and speed values.
            ' Entries in SegmentArray are written only through this call.
            Call LoadSASegmentArray(objBlank,
                                    myPath,
                                    mySegment,
                                    dblEndAngleDegrees,
                                    dblStartArmAngle,
                                    dbldblVardbldisplacementaSR,
                                    dblLength,
                                    dblReactionArm,
                                    dblblankDiameter,
                                    dblPivotX,
                                    dblPivotY,
                                    intj,
                                    dblStartAngle,  'the segmentarray stores actual degrees which are not normalized
                                    dblSegStartAngle,
                                    dblVelocity,
                                    snglaSRSpeed,
                                    dblAcceleration,
                                    dblJerk,
                                    intSaveCount,
                                    SegmentArray)

        Next intj

        ' Runs only after every column has been loaded, and GetContactStress follows on the same
        ' array.
        GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)   'this line kicks off the subroutine which calcs the radial location of the cam contact point

        GetContactStress(objBlank, myPath, mySegment, SegmentArray)

        ' Stores the array on the segment. This is what a later call without forced recalculation
        ' returns at the early exit.
        mySegment.dblSegArray = SegmentArray

    End Sub
End Module
