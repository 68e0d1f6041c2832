' Builds a per-step motion table for one cam path segment under two motion laws, modified sine and
' modified trapezoid. Each routine shifts the segment's start and end offsets for a dual follower,
' then either returns the array already cached on the segment or walks the segment's angle span in
' GetStepInc increments, computing displacement, velocity, acceleration and jerk from piecewise
' formulas. Each step's kinematics feed GetSpringCompRate, GetTorque and GetNormalForce according
' to the path surface, and one fourteen-slot row is filled. GetRadiusofCurvature and
' GetContactStress then run over the finished array. The array is stored back on the segment, so a
' later call without forced recalculation returns it.
Imports System.Math

Partial Module CamFormulas
    ''' <summary>
    ''' Splits the span at dblTrapTA into a rising half and a falling half. Each half is mapped onto
    ''' its own 0 to 0.5 or 0.5 to 1 fraction and uses its own rise and timing values, so the two
    ''' halves may differ in length and height.
    ''' </summary>
    Public Sub Get_ModifiedSine(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'Modified Sine motion profile.
        Dim objBlank As Object
        Dim dblArmAngle, dblSpringForce, dblTorque, dblNormalForce As Double
        Dim dblStartAngle, dblEndAngle, dblStartOffset, dblEndOffset As Double
        Dim dblPathDepth, dblSegAngle, dblSegBoxOffset, dblTranslatingOffset As Double
        Dim dblDiamOrig, dblS, dblVInSec, dblVDuringAccel, dblVDuringDecel As Double
        Dim dblTrapTA, dblTrapTB, dblTime As Double
        Dim dblSegDistant, dblStepInc As Double
        Dim i As Int16 = 0
        Dim dblAccel, dblJerk, dblTimeInAccel, dblTimeInDecel As Double
        Dim blnStreamline As Boolean
        Dim dblSurfaceSpeed As Single
        Dim dblSegAnglePercent, dblDifference, dblRockerArmLength, dblArmSegOffsetAngle As Double
        ' A blank named "None" leaves SegmentArray exactly as the caller passed it, not even set
        ' to Nothing.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub
        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        ' Only 2 and 3 shift the offsets; with a separation of 0.2 the primary follower gets +0.1,
        ' the secondary -0.1, and any other value uses the segment offsets unchanged.
        If intDualPos = 2 Then 'primary follower, 1/2 separation added to the offset
            dblStartOffset = dblStartOffset + myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'secondary follower, 1/2 separation removed to the offset
            dblStartOffset = dblStartOffset - myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset - myPath.dblDualFollowerSeparation / 2
        End If
        objBlank = myPath.objBlank
        ' objBlank is typed Object, so its members are resolved at run time; the diameter is
        ' rescaled by the ratio of the path's Inch to the blank's inch.
        dblDiamOrig = objBlank.dblBlankDiameter * myPath.Inch / objBlank.inch 'convert blank diam to current units
        dblPathDepth = myPath.dblPathDepth
        dblSegAngle = dblEndAngle - dblStartAngle
        dblSegBoxOffset = dblEndOffset - dblStartOffset

        dblSegDistant = mySegment.dblN
        ' Time to sweep the span at the blank's RPM: 90 degrees at 60 RPM gives 0.25 * 1 = 0.25 s.
        dblTime = (dblSegAngle / 360) * (60 / objBlank.dblRPM) 'max time can be 60 / RPM

        ' A zero or negative span yields Nothing. This is checked before the cache, so a bad span
        ' never returns a stale array.
        If dblSegAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If

        ' Without forced recalculation the segment's stored array is handed back as is, with no
        ' check that it matches the current offsets or dual position.
        If Not blnForceRecalculation Then
            'if we don't need to recalculate, copy the Segment Array from the mySegment
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        Else
            ' dblTrapTA, dblTrapTB, dblVInSec, dblVDuringDecel, dblTimeInAccel and dblTimeInDecel
            ' are not assigned anywhere else in this method, so every breakpoint and scale factor
            ' the loop uses comes from this call.
            SetForN(mySegment.intFullMotion, dblSegAngle, dblSegBoxOffset, dblTime, dblSegDistant, dblTrapTA, dblTrapTB,
                    dblVInSec, dblVDuringDecel, dblTimeInAccel, dblTimeInDecel)
        End If

        Dim intPrecision As Short = 1
        intPrecision = myPrecision.GetHashCode()

        ' Cylinder speed is circumference times revolutions per second. With diameter 4, depth 0.5
        ' and 60 RPM it is PI * 3.5 * 1 ≈ 11.0; for fabrication the full diameter gives ≈ 12.57.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    dblSurfaceSpeed = PI * dblDiamOrig * (objBlank.dblRPM / 60)
                Else
                    dblSurfaceSpeed = PI * (dblDiamOrig - dblPathDepth) * (objBlank.dblRPM / 60)
                End If
            ' Top and Bottom leave the speed at zero here, because it depends on the radius at
            ' each step and is computed inside the loop.
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                dblSurfaceSpeed = dblDiamOrig * (objBlank.dblRPM / 60)
        End Select

        blnStreamline = False

        'set the steps up
        dblStepInc = mySegment.GetStepInc
        ' A 90 degree span at step 0.5 gives CInt(90.00001 / 0.5) = 180, so columns 0..180 hold
        ' the 181 steps the loop produces.
        Dim intNumberOfRows As Integer = CInt((dblSegAngle + 0.00001) / dblStepInc)

        ReDim SegmentArray(13, intNumberOfRows)
        ' The small epsilon keeps the last step (the end angle itself) from being lost to
        ' floating-point accumulation in the step sum.
        For dblSegAngleCurrent As Double = 0 To dblSegAngle + 0.00001 Step dblStepInc

            If dblSegAngle = 0 Then Exit Sub
            dblSegAnglePercent = dblSegAngleCurrent / dblSegAngle
            ' In the rising half the fraction is current / (2 * dblTrapTA), so it runs from 0 at
            ' the start to 0.5 at dblTrapTA; the 1/8 test switches from the sine ramp to the
            ' cosine blend.
            If dblSegAngleCurrent <= dblTrapTA Then 'first part of the ascending ramp at constant accel
                dblSegAnglePercent = dblSegAngleCurrent / (2 * dblTrapTA)
                If dblSegAnglePercent <= 1 / 8 Then
                    dblS = dblVInSec * 2 * ((0.4399 * dblSegAnglePercent) - (0.03501 * Sin(4 * PI * dblSegAnglePercent)))
                    dblVDuringAccel = dblVInSec * 2 * ((0.4399 * (1 - Cos(4 * PI * dblSegAnglePercent))) / (dblTimeInAccel * 2))
                    dblAccel = dblVInSec * 2 * (5.528 * Sin(4 * PI * dblSegAnglePercent) / ((dblTimeInAccel * 2) ^ 2))
                    ' Jerk divides by the span in radians cubed and multiplies by the shaft's
                    ' angular speed (RPM/60 * 2PI) cubed, converting angle-based jerk to
                    ' time-based.
                    dblJerk = (69.4463577 * (dblVInSec * 2) / ((dblSegAngle * (PI / 180)) ^ 3)) _
                        * Cos(4 * PI * dblSegAnglePercent) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                Else
                    ' At fraction 0.5 the cosine argument is 4.18879*0.5 - PI/6 ≈ PI/2, so the
                    ' cosine vanishes and S = dblVInSec * 2 * (0.21995 + 0.28005) = dblVInSec, the
                    ' height where the falling half begins.
                    dblS = dblVInSec * 2 * ((0.4399 * dblSegAnglePercent) - (0.31505 * Cos(4.18879 * dblSegAnglePercent - (PI / 6))) + (0.28005))
                    dblVDuringAccel = dblVInSec * 2 * (0.4399 + (1.31967 * Sin(4 * PI / 3 * dblSegAnglePercent - (PI / 6)))) / (dblTimeInAccel * 2)
                    dblAccel = dblVInSec * 2 * (5.528 * Cos(4 * PI / 3 * dblSegAnglePercent - (PI / 6))) / (dblTimeInAccel * 2) ^ 2
                    dblJerk = (-23.1553 * (dblVInSec * 2 / ((dblSegAngle * (PI / 180)) ^ 3))) _
                        * Sin(4 * PI / 3 * dblSegAnglePercent - (PI / 6)) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                End If

            Else
                ' The falling half maps current - dblTrapTA onto 0.5..1 over 2 * dblTrapTB,
                ' reaching 1 at dblTrapTA + dblTrapTB.
                dblSegAnglePercent = (dblSegAngleCurrent - dblTrapTA) / (dblTrapTB * 2) + 1 / 2
                If dblSegAnglePercent < 7 / 8 Then
                    ' Subtracting dblVDuringDecel and adding dblVInSec makes this equal dblVInSec
                    ' at fraction 0.5, so displacement is continuous across the split.
                    dblS = dblVDuringDecel * 2 * ((0.4399 * dblSegAnglePercent) - (0.31505 * Cos(4.18879 * dblSegAnglePercent - (PI / 6))) + (0.28005)) - dblVDuringDecel + dblVInSec
                    dblVDuringAccel = dblVDuringDecel * 2 * (0.4399 + (1.31967 * Sin(4 * PI / 3 * dblSegAnglePercent - (PI / 6)))) / (dblTimeInDecel * 2)
                    dblAccel = dblVDuringDecel * 2 * (5.528 * Cos(4 * PI / 3 * dblSegAnglePercent - (PI / 6))) / (dblTimeInDecel * 2) ^ 2
                    dblJerk = (-23.1553 * (dblVDuringDecel * 2 / ((dblSegAngle * (PI / 180)) ^ 3))) _
                        * Sin(4 * PI / 3 * dblSegAnglePercent - (PI / 6)) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                Else
                    ' At fraction 1 the sine term is zero and S = dblVDuringDecel * 2 -
                    ' dblVDuringDecel + dblVInSec = dblVInSec + dblVDuringDecel, the total rise.
                    dblS = dblVDuringDecel * 2 * (0.5601 + 0.4399 * dblSegAnglePercent - 0.03501 * Sin(2 * PI * (2 * dblSegAnglePercent - 1))) - dblVDuringDecel + dblVInSec
                    dblVDuringAccel = dblVDuringDecel * 2 * 0.4399 * (1 - Cos(2 * PI * (2 * dblSegAnglePercent - 1))) / (dblTimeInDecel * 2)
                    dblAccel = dblVDuringDecel * 2 * (5.528 * Sin(2 * PI * (2 * dblSegAnglePercent - 1)) / ((dblTimeInDecel * 2) ^ 2))
                    dblJerk = (69.4463577 * (dblVDuringDecel * 2) / ((dblSegAngle * (PI / 180)) ^ 3)) _
                        * Cos(2 * PI * (2 * dblSegAnglePercent - 1)) * (objBlank.dblRPM / 60 * (2 * PI)) ^ 3
                End If
            End If

            ' The spring is evaluated at the absolute follower position (start offset plus this
            ' step's displacement), not the relative rise.
            dblSpringForce = GetSpringCompRate(myPath, dblS + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    ' Arm angle is the pressure angle atan(follower speed / surface speed) in
                    ' degrees; when the two speeds are equal it is 45.
                    dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)

                    ' Torque uses the mid-depth radius of the cylinder. When surface speed is
                    ' zero, torque and normal force are not recomputed, so the row keeps the
                    ' previous step's values.
                    If dblSurfaceSpeed <> 0 Then
                        dblTorque = GetTorque(myPath, mySegment, dblAccel, (dblDiamOrig - dblPathDepth) / 2,
                            dblArmAngle, dblSpringForce)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce)
                    Else
                        dblArmAngle = 0
                    End If
                    ' Column 12 holds a constant offset for a translating follower, the pivot X
                    ' minus the arm's cosine projection for an oscillating one (displacement read
                    ' as degrees), or zero.
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblTranslatingOffset = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblTranslatingOffset = myPath.dblPivotX - (myPath.dblArmLength * Cos((dblS + dblStartOffset) * (PI / 180)))
                    Else
                        dblTranslatingOffset = 0
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    dblDifference = dblS + dblStartOffset
                    If dblDifference <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        ' This offset is an angle in radians from Atan; unlike the arm angle it is
                        ' not converted to degrees.
                        dblTranslatingOffset = Atan(myPath.dblTranslatingOffset / dblDifference)
                    Else
                        dblTranslatingOffset = 0
                    End If
                    ' Effective arm length is the hypotenuse of radius and offset: radius 3 and
                    ' offset 4 give 5, and the offset angle ArcSin(4/5) ≈ 53.13 degrees.
                    dblRockerArmLength = Sqrt((dblS + dblStartOffset) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    dblSurfaceSpeed = 2 * PI * (objBlank.dblRPM / 60) * dblRockerArmLength
                    If dblSurfaceSpeed <> 0 Then
                        dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)
                        dblArmSegOffsetAngle = ArcSin(myPath.dblTranslatingOffset / dblRockerArmLength) / (PI / 180)
                        ' Rotation direction decides whether the offset angle reduces or increases
                        ' the pressure angle.
                        If objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblArmAngle = dblArmAngle - dblArmSegOffsetAngle
                        Else
                            dblArmAngle = dblArmAngle + dblArmSegOffsetAngle
                        End If
                        dblTorque = GetTorque(myPath, mySegment, dblAccel, dblS + dblStartOffset, dblArmAngle, dblSpringForce)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce)
                    End If
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)
                    ' Only normal force is computed for Upper and Lower; dblTorque is never set on
                    ' this path, so column 7 stays 0.
                    If dblSurfaceSpeed <> 0 Then dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce) Else dblArmAngle = 0
            End Select

            'create record array
            SegmentArray(0, i) = dblS + dblStartOffset
            ' With column 0 (absolute position) the row holds: absolute angle, relative
            ' displacement, relative angle, velocity, acceleration, arm angle, torque, normal
            ' force, jerk in 11 and offset in 12. This loop leaves columns 9, 10 and 13 untouched.
            SegmentArray(1, i) = dblSegAngleCurrent + dblStartAngle
            SegmentArray(2, i) = dblS
            SegmentArray(3, i) = dblSegAngleCurrent
            SegmentArray(4, i) = dblVDuringAccel
            SegmentArray(5, i) = dblAccel
            SegmentArray(6, i) = dblArmAngle
            SegmentArray(7, i) = dblTorque
            SegmentArray(8, i) = dblNormalForce
            SegmentArray(11, i) = dblJerk
            SegmentArray(12, i) = dblTranslatingOffset

            ' i advances once per loop step, so it tracks the column filled.
            i = i + 1
        Next

        ' These run only after every row is filled, radius of curvature first and then contact
        ' stress, on the same array.
        GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
        GetContactStress(objBlank, myPath, mySegment, SegmentArray)

        ' Caching the array on the segment lets later calls without forced recalculation skip the
        ' loop.
        mySegment.dblSegArray = SegmentArray
    End Sub

    ''' <summary>
    ''' Uses fixed breakpoints at 1/8, 3/8, 1/2, 5/8 and 7/8 of the span. Displacement is scaled by
    ''' the segment's total rise and velocity, acceleration and jerk by powers of dblTime, with no
    ''' helper supplying extra parameters.
    ''' </summary>
    Public Sub Get_ModifiedTrapezoid(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'Modified Trapezoid Motion profile.
        Dim objBlank As Object
        Dim dblArmAngle, dblSpringForce, dblTorque, dblNormalForce As Double
        Dim dblStartAngle, dblEndAngle, dblStartOffset, dblEndOffset As Double
        Dim dblPathDepth, dblSegAngle, dblSegBoxOffset, dblTranslatingOffset As Double
        Dim dblDiamOrig, dblCurrentDisplacement, dblVDuringAccel As Double
        Dim dblTime, dblArmSegOffsetAngle As Double
        Dim i As Int16 = 0
        Dim dblAccel, dblJerk As Double
        Dim blnStreamline As Boolean
        Dim dblSurfaceSpeed As Single
        Dim dblSegDistant, dblStepInc, dblSegAnglePercent As Double
        Dim dblRockerArmLength, dblDifference As Double
        ' As in the modified sine routine, a "None" blank returns without touching SegmentArray.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub
        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        If intDualPos = 2 Then 'primary follower, 1/2 separation added to the offset
            dblStartOffset = dblStartOffset + myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'secondary follower, 1/2 separation removed to the offset
            dblStartOffset = dblStartOffset - myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset - myPath.dblDualFollowerSeparation / 2
        End If
        objBlank = myPath.objBlank
        dblDiamOrig = objBlank.dblBlankDiameter * myPath.Inch / objBlank.inch 'convert blank diam to current units
        dblPathDepth = myPath.dblPathDepth
        dblSegAngle = dblEndAngle - dblStartAngle
        ' The total rise of the segment: start offset 1.0 and end offset 1.5 give 0.5, which
        ' scales every displacement formula below.
        dblSegBoxOffset = dblEndOffset - dblStartOffset

        dblSegDistant = mySegment.dblN
        ' dblTime divides velocity once, acceleration squared and jerk cubed; a 90 degree span at
        ' 60 RPM gives 0.25 s.
        dblTime = (dblSegAngle / 360) * (60 / objBlank.dblRPM) 'max time can be 60 / RPM

        Dim intPrecision As Short = myPrecision.GetHashCode()

        ' Surface speed is set before the span check here; Top and Bottom again stay zero until
        ' the loop.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    dblSurfaceSpeed = PI * dblDiamOrig * (objBlank.dblRPM / 60)
                Else
                    dblSurfaceSpeed = PI * (dblDiamOrig - dblPathDepth) * (objBlank.dblRPM / 60)
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                dblSurfaceSpeed = dblDiamOrig * (objBlank.dblRPM / 60)
        End Select
        blnStreamline = False
        ' A zero or negative span returns Nothing whether or not recalculation is forced.
        If dblSegAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If

        If blnForceRecalculation Then
            'set the steps up
            dblStepInc = mySegment.GetStepInc
            ' Row count uses the same epsilon as the loop bound so both agree on the last column.
            Dim intNumberOfRows As Integer = CInt((dblSegAngle + 0.00001) / dblStepInc)

            ReDim SegmentArray(13, intNumberOfRows)
            For dblSegAngleCurrent As Double = 0 To dblSegAngle + 0.00001 Step dblStepInc

                dblSegAnglePercent = dblSegAngleCurrent / dblSegAngle
                ' The range tests are exclusive at their lower ends, so exactly one branch runs
                ' per step; any epsilon overshoot past the span falls into the last branch.
                If dblSegAngleCurrent <= dblSegAngle / 8 Then
                    ' At fraction 0.125 this gives 0.389*0.125 - 0.03095 = 0.01768 of the rise,
                    ' and the next branch gives 0.01766, so the pieces meet.
                    dblCurrentDisplacement = dblSegBoxOffset * ((0.389 * dblSegAnglePercent) - (0.03095 * Sin(4 * PI * dblSegAnglePercent)))
                    dblVDuringAccel = dblSegBoxOffset * (0.389 - (0.389 * Cos(4 * PI * dblSegAnglePercent))) / dblTime
                    dblAccel = dblSegBoxOffset * (4.88812 * Sin(4 * PI * dblSegAnglePercent) / (dblTime ^ 2))
                    dblJerk = dblSegBoxOffset * (61.425769 * Cos(4 * PI * dblSegAnglePercent) / (dblTime ^ 3))
                End If
                If dblSegAngleCurrent > dblSegAngle / 8 And dblSegAngleCurrent <= dblSegAngle * 0.375 Then
                    ' Constant positive acceleration between 1/8 and 3/8, so jerk is zero and
                    ' displacement is quadratic.
                    dblCurrentDisplacement = dblSegBoxOffset * ((2.44406 * (dblSegAnglePercent ^ 2)) - (0.22203 * dblSegAnglePercent) + (0.00723))
                    dblVDuringAccel = dblSegBoxOffset * ((4.88812 * dblSegAnglePercent) - (0.22203)) / dblTime
                    dblAccel = dblSegBoxOffset * 4.88812 / dblTime ^ 2
                    dblJerk = 0
                End If
                If dblSegAngleCurrent > dblSegAngle * 0.375 And dblSegAngleCurrent <= dblSegAngle * 0.5 Then
                    dblCurrentDisplacement = dblSegBoxOffset * ((1.61102 * dblSegAnglePercent) - (0.03095 * Sin(4 * PI * dblSegAnglePercent - PI)) - 0.30551)
                    dblVDuringAccel = dblSegBoxOffset * (1.61102 - (0.38898 * Cos(4 * PI * dblSegAnglePercent - PI))) / dblTime
                    dblAccel = dblSegBoxOffset * (4.88812 * Sin(4 * PI * dblSegAnglePercent - PI)) / (dblTime ^ 2)
                    dblJerk = dblSegBoxOffset * (61.425769 * Cos(4 * PI * dblSegAnglePercent - PI)) / (dblTime ^ 3)
                End If
                If dblSegAngleCurrent > dblSegAngle * 0.5 And dblSegAngleCurrent <= dblSegAngle * 0.625 Then
                    dblCurrentDisplacement = dblSegBoxOffset * ((1.61102 * dblSegAnglePercent) + (0.03095 * Sin(4 * PI * dblSegAnglePercent - 2 * PI)) - 0.30551)
                    dblVDuringAccel = dblSegBoxOffset * (1.61102 + (0.38898 * Cos(4 * PI * dblSegAnglePercent - 2 * PI))) / dblTime
                    dblAccel = dblSegBoxOffset * (-4.88812 * Sin(4 * PI * dblSegAnglePercent - 2 * PI)) / (dblTime ^ 2)
                    dblJerk = dblSegBoxOffset * (61.425769 * Cos(4 * PI * dblSegAnglePercent - PI)) / (dblTime ^ 3)
                End If
                If dblSegAngleCurrent > dblSegAngle * 0.625 And dblSegAngleCurrent <= dblSegAngle * 0.875 Then
                    ' Constant negative acceleration between 5/8 and 7/8 mirrors the earlier
                    ' constant segment.
                    dblCurrentDisplacement = dblSegBoxOffset * ((4.66609 * dblSegAnglePercent) - (2.44406 * (dblSegAnglePercent ^ 2)) - 1.22927)
                    dblVDuringAccel = dblSegBoxOffset * (4.66609 - (4.88812 * dblSegAnglePercent)) / dblTime
                    dblAccel = dblSegBoxOffset * -4.88812 / dblTime ^ 2
                    dblJerk = 0
                End If
                If dblSegAngleCurrent > dblSegAngle * 0.875 Then
                    ' At fraction 1 the sine term is zero and displacement is 0.61102 + 0.38898 =
                    ' 1.0 times the rise; velocity is 0.38898 * (1 + cos PI) = 0.
                    dblCurrentDisplacement = dblSegBoxOffset * (0.61102 + (0.38898 * dblSegAnglePercent) + (0.03095 * Sin(4 * PI * dblSegAnglePercent - 3 * PI)))
                    dblVDuringAccel = dblSegBoxOffset * (0.38898 + (0.38898 * Cos(4 * PI * dblSegAnglePercent - 3 * PI))) / dblTime
                    dblAccel = dblSegBoxOffset * (-4.88812 * Sin(4 * PI * dblSegAnglePercent - 3 * PI)) / (dblTime ^ 2)
                    dblJerk = dblSegBoxOffset * (-61.425769 * Cos(4 * PI * dblSegAnglePercent - 3 * PI) / (dblTime ^ 3))
                End If

                ' Spring force is taken at the absolute position, matching column 0.
                dblSpringForce = GetSpringCompRate(myPath, dblCurrentDisplacement + dblStartOffset)

                Select Case myPath.Path_Surface
                    Case PathSurface.Cylinder.ToString
                        ' Degrees of pressure angle, as in the modified sine routine; the surface
                        ' speed is rechecked before torque and force are computed.
                        dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)

                        If dblSurfaceSpeed <> 0 Then
                            dblTorque = GetTorque(myPath, mySegment, dblAccel, (dblDiamOrig - dblPathDepth) / 2,
                                dblArmAngle, dblSpringForce)
                            dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce)
                        Else
                            dblArmAngle = 0
                        End If
                        If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                            dblTranslatingOffset = myPath.dblTranslatingOffset
                        ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                            ' Oscillating followers treat the absolute displacement as an angle in
                            ' degrees when projecting the arm onto X.
                            dblTranslatingOffset = myPath.dblPivotX - (myPath.dblArmLength * Cos((dblCurrentDisplacement + dblStartOffset) * (PI / 180)))
                        Else
                            dblTranslatingOffset = 0
                        End If
                    Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                        dblDifference = dblCurrentDisplacement + dblStartOffset
                        If dblDifference <> 0 And myPath.dblTranslatingOffset <> 0 Then
                            ' Stored in radians, unlike the arm angle in column 6.
                            dblTranslatingOffset = Atan(myPath.dblTranslatingOffset / dblDifference)
                        Else
                            dblTranslatingOffset = 0
                        End If
                        ' Arm length and surface speed are recomputed each step because the
                        ' follower radius changes with displacement.
                        dblRockerArmLength = Sqrt((dblCurrentDisplacement + dblStartOffset) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                        dblSurfaceSpeed = 2 * PI * (objBlank.dblRPM / 60) * dblRockerArmLength
                        If dblSurfaceSpeed <> 0 Then
                            dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)
                            dblArmSegOffsetAngle = ArcSin(myPath.dblTranslatingOffset / dblRockerArmLength) / (PI / 180)
                            If objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                dblArmAngle = dblArmAngle - dblArmSegOffsetAngle
                            Else
                                dblArmAngle = dblArmAngle + dblArmSegOffsetAngle
                            End If
                            dblTorque = GetTorque(myPath, mySegment, dblAccel, dblCurrentDisplacement + dblStartOffset, dblArmAngle, dblSpringForce)
                            dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce)
                        End If
                    Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                        ' Unlike the modified sine routine, torque is explicitly zeroed for Upper
                        ' and Lower when surface speed is non-zero.
                        If dblSurfaceSpeed <> 0 Then
                            dblArmAngle = Atan(dblVDuringAccel / dblSurfaceSpeed) / (PI / 180)
                            dblTorque = 0
                            dblNormalForce = GetNormalForce(myPath, mySegment, dblAccel, dblArmAngle, dblSpringForce)
                        Else
                            dblArmAngle = 0
                        End If
                End Select

                'create record array
                SegmentArray(0, i) = dblCurrentDisplacement + dblStartOffset
                ' Row layout matches the modified sine routine; columns 9, 10 and 13 are not
                ' written here either.
                SegmentArray(1, i) = dblSegAngleCurrent + dblStartAngle
                SegmentArray(2, i) = dblCurrentDisplacement
                SegmentArray(3, i) = dblSegAngleCurrent
                SegmentArray(4, i) = dblVDuringAccel
                SegmentArray(5, i) = dblAccel
                SegmentArray(6, i) = dblArmAngle
                SegmentArray(7, i) = dblTorque
                SegmentArray(8, i) = dblNormalForce
                SegmentArray(11, i) = dblJerk
                SegmentArray(12, i) = dblTranslatingOffset

                i = i + 1
            Next

            ' Post-processing runs on the completed array in the same order as the modified sine
            ' routine.
            GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
            GetContactStress(objBlank, myPath, mySegment, SegmentArray)

            ' The segment keeps this array for later non-forced calls.
            mySegment.dblSegArray = SegmentArray
        Else 'don't recalculate
            ' Returns the cached array unchanged, ignoring the current dual position and
            ' precision.
            SegmentArray = mySegment.dblSegArray
        End If

    End Sub

End Module
