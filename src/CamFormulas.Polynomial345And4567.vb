' Builds the per-step motion table for one cam path segment using two rise/fall laws: a 3-4-5
' polynomial and a 4-5-6-7 polynomial. Each sub first shifts the segment's start and end offsets
' for a dual follower, then sets the path speed by surface type. It then either rebuilds the table
' by stepping through the segment angle or hands back the array already cached on the segment. A
' rebuild writes the kinematic rows for each step, passes the array to GetRadiusofCurvature and
' GetContactStress, and stores it in mySegment.dblSegArray. Later calls with blnForceRecalculation
' False then return that same array.
Imports System.Math
Imports BraleNex.Enumerations
Partial Module CamFormulas

    ''' <summary>
    ''' Fills SegmentArray(row, step) for a 3-4-5 polynomial move over the segment. Time derivatives
    ''' are scaled by Vtd, the segment's duration in seconds.
    ''' </summary>
    Public Sub Get_345_Poly(myPath As CamPath, mySegment As CamPathSegment,
                       ByRef SegmentArray(,) As Double, myPrecision As enmPrecision,
                       intDualPos As Short, blnForceRecalculation As Boolean, blnForFab As Boolean)

        Dim x As Double  'step value
        Dim y As Double  'cam angle
        Dim z As Double  'cam offset
        Dim A As Double  'velocity
        Dim B As Double  'acceleration
        Dim C As Double  'pressure angle
        Dim D As Double  'torque
        Dim E As Double  'normal force
        Dim F As Single  'path speed
        Dim G As Double  'Spring Rate
        Dim S As Double  'Translated position
        Dim Jk As Double 'jerk if needed

        Dim blnCaculateJerk As Boolean


        ' A path with no blank returns at once and leaves SegmentArray as the caller passed it,
        ' which differs from the Nothing set below for a zero-length segment.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        Dim Theta_Start As Double = mySegment.dblStartAngle
        Dim Theta_End As Double = mySegment.dblEndAngle
        Dim ArmOffset_Start As Double = mySegment.dblStartOffset
        Dim ArmOffset_End As Double = mySegment.dblEndOffset

        ' Positions 2 and 3 are the two followers of a dual pair. Each is moved half the
        ' separation to opposite sides, so both keep the same rise dblOffset and only the base
        ' offset changes.
        If intDualPos = 2 Then
            ArmOffset_Start = ArmOffset_Start + myPath.dblDualFollowerSeparation / 2
            ArmOffset_End = ArmOffset_End + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            ArmOffset_Start = ArmOffset_Start - myPath.dblDualFollowerSeparation / 2
            ArmOffset_End = ArmOffset_End - myPath.dblDualFollowerSeparation / 2
        End If

        With myPath.objBlank

            ' Scales the blank diameter by the ratio of the path's Inch factor to the blank's inch
            ' factor, so it is in the same unit as dblPathDepth.
            Dim dblBlankDiam As Double = (.dblBlankDiameter * myPath.Inch / .inch)
            Dim dblPathDepth As Double = myPath.dblPathDepth

            'Single Calc Variables
            Dim dblTheta As Double = Theta_End - Theta_Start
            Dim dblOffset As Double = ArmOffset_End - ArmOffset_Start
            Dim R3 As Double = mySegment.dblN           'x coefficient needed for forward displacement
            ' Example: a 90 degree segment at 60 RPM gives 90/360 * 60/60 = 0.25 s.
            Dim Vtd As Double = dblTheta / 360 * (60 / .dblRPM)   'Total servo cycle time - used for integration of time
            Dim intPrec As Short = myPrecision.GetHashCode   'Number of steps to take during calc of rise/fall.
            Dim dblStepInc As Double
            Dim intArrayInc As Integer

            Dim intAdd As Short

            ' F is the tangential path speed (length per second) used for the pressure angle. Top
            ' and Bottom leave it unset here because their radius changes with every step, so it
            ' is computed inside the loop.
            Select Case myPath.Path_Surface

                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        ' For fabrication the outer blank diameter is used; otherwise the diameter
                        ' minus the path depth.
                        F = CSng(Math.PI * dblBlankDiam * (.dblRPM / 60)) '   'path circumference * (seconds/revolution) /second
                    Else
                        F = CSng(Math.PI * (dblBlankDiam - dblPathDepth) * (.dblRPM / 60)) '   'path circumference * (seconds/revolution) /second
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    F = CSng(dblBlankDiam * (.dblRPM / 60))  'face path circumference * (seconds/revolution) /second


            End Select

            blnCaculateJerk = False
            ' A zero or reversed angle span would make x = y / dblTheta and Vtd unusable, so the
            ' result is cleared instead.
            If dblTheta <= 0 Then
                SegmentArray = Nothing
                Exit Sub
            End If

skippy:
            ' When False, nothing is computed and the cached array on the segment is returned.
            If blnForceRecalculation Then
                dblStepInc = mySegment.GetStepInc
                ' The small epsilon keeps the last step when dblTheta is an exact multiple of the
                ' step. The Double quotient is rounded to Integer on assignment. Example: 90
                ' degrees at step 1 gives 90, so columns 0 to 90 match the loop's 91 passes; when
                ' rounding goes up, the last column stays zero.
                intArrayInc = (dblTheta + 0.00001) / dblStepInc
                'Resize if needed
                ReDim SegmentArray(13, intArrayInc)
                ' y is the angle from the segment start, so row 3 holds y and row 1 holds the
                ' absolute cam angle.
                For y = 0 To dblTheta + 0.00001 Step dblStepInc
                    'normalize y
                    x = y / dblTheta

                    ' x runs 0 to 1, and z goes from 0 to dblOffset with zero velocity and
                    ' acceleration at both ends. At x = 0.5, 10*0.125 - 15*0.0625 + 6*0.03125 =
                    ' 0.5, so z is half the rise.
                    z = dblOffset * ((10 * x ^ 3 - 15 * x ^ 4 + 6 * x ^ 5))
                    'normalize velocity for diameter and cycle time
                    A = (1 / Vtd) * (30 * dblOffset * x ^ 2 + -60 * dblOffset * x ^ 3 + 30 * dblOffset * x ^ 4)
                    ' A and B are the first and second derivatives of z with respect to x, divided
                    ' by Vtd and Vtd squared. Example: peak velocity at x = 0.5 is 1.875 *
                    ' dblOffset / Vtd, so a rise of 1 in 0.25 s gives 7.5 per second.
                    B = (1 / (Vtd ^ 2)) * (60 * dblOffset * x + -180 * dblOffset * x ^ 2 + 120 * dblOffset * x ^ 3)
                    ' Jerk is the third derivative; at x = 0 it is 60 * dblOffset / Vtd^3 and not
                    ' zero.
                    Jk = (1 / Vtd ^ 3) * (60 * dblOffset - 360 * dblOffset * x + 360 * dblOffset * x ^ 2)

                    ' The spring rate is taken at the follower's absolute offset, not the relative
                    ' rise.
                    G = GetSpringCompRate(myPath, z + ArmOffset_Start)

                    Select Case myPath.Path_Surface

                        Case PathSurface.Cylinder.ToString
                            ' Pressure angle in degrees from the ratio of follower speed to path
                            ' speed. A / F on Doubles does not throw when F is 0, and the result
                            ' is overwritten below.
                            C = Atan(A / F) / (Math.PI / 180)
                            If F <> 0 Then
                                ' Torque uses the mean path radius, half of the diameter minus the
                                ' depth.
                                D = GetTorque(myPath, mySegment, B, (dblBlankDiam - dblPathDepth) / 2, CSng(C), CSng(G))
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            Else
                                ' D and E are not assigned in this branch, so they keep the
                                ' previous step's values, or zero on the first step.
                                C = 0
                            End If
                            ' Row 12 holds a lateral position: the fixed offset for an offset
                            ' translating follower, or the arm tip's X for an oscillating arm
                            ' whose angle z + ArmOffset_Start is in degrees.
                            If (myPath.Follower_Type = FollowerType.Translating) And Not myPath.dblTranslatingOffset = 0 Then
                                S = myPath.dblTranslatingOffset
                            ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                S = myPath.dblPivotX - myPath.dblArmLength * Cos((z + ArmOffset_Start) * Math.PI / 180)
                            Else
                                S = 0
                            End If

                        Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

RestartAgain:

                            ' On face cams the follower's distance from the centre is its current
                            ' offset, combined with any translating offset.
                            Dim dblSv As Double = z + ArmOffset_Start
                            If (dblSv <> 0) And (Not myPath.dblTranslatingOffset = 0) Then
                                ' S is left in radians here, unlike the degree-valued pressure
                                ' angles.
                                S = Atan(myPath.dblTranslatingOffset / dblSv)
                            Else
                                S = 0
                            End If
                            ' Example: an offset of 3 and a translating offset of 4 give Radius 5.
                            Dim Radius As Double = Sqrt((z + ArmOffset_Start) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                            ' Path speed is recomputed at every step, so it grows as the follower
                            ' moves outward.
                            F = CSng((2 * Math.PI) * (.dblRPM / 60) * Radius)
                            If F <> 0 Then
                                C = Atan(A / F) / (Math.PI / 180)
                                ' Cdec is the angle the offset follower line makes with the
                                ' radius, ArcSin(4/5) in the 3-4-5 example above, converted to
                                ' degrees.
                                Dim [Cdec] As Double = (ArcSin(myPath.dblTranslatingOffset / Radius)) / (Math.PI / 180)
                                ' The direction of rotation decides whether the offset reduces or
                                ' increases the pressure angle.
                                If (.Direction_Rotation = DirectionRotational.ClockWise) Then C = C - [Cdec] Else C = C + [Cdec]
                                ' Torque uses the follower's current radius instead of a fixed
                                ' path radius.
                                D = GetTorque(myPath, mySegment, B, z + ArmOffset_Start, CSng(C), CSng(G))
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            End If

                        Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                            ' F was set once before the loop from the blank diameter and RPM.
                            If F <> 0 Then
                                C = Atan(A / F) / (Math.PI / 180)
                                ' No torque is reported for these surfaces.
                                D = 0
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            Else
                                C = 0
                            End If

                    End Select

                    ' Row 0 holds the absolute follower offset and row 2 the rise relative to the
                    ' segment start; row 1 holds the absolute cam angle.
                    SegmentArray(0, intAdd) = z + ArmOffset_Start
                    SegmentArray(1, intAdd) = y + Theta_Start
                    SegmentArray(2, intAdd) = z
                    SegmentArray(3, intAdd) = y
                    SegmentArray(4, intAdd) = A 'velocity at theta,add units/min
                    SegmentArray(5, intAdd) = B 'acceleration at theta, add units/min/min
                    SegmentArray(6, intAdd) = C 'pressure angle
                    SegmentArray(7, intAdd) = D
                    SegmentArray(8, intAdd) = E
                    SegmentArray(11, intAdd) = Jk
                    SegmentArray(12, intAdd) = S
                    intAdd = intAdd + 1
                Next

                ' These run only after all steps are filled, because they read the kinematic rows
                ' of the finished array.
                GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)

                GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)
                ' The cache holds the same array instance the caller receives, so later changes
                ' through either reference are seen by both.
                mySegment.dblSegArray = SegmentArray
            Else

                ' The cached array may be Nothing if it was never computed for this segment.
                SegmentArray = mySegment.dblSegArray

            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the same table layout as Get_345_Poly with a 4-5-6-7 polynomial. Here the derivatives
    ''' are scaled by .dblCycleTime and 360 instead of by Vtd.
    ''' </summary>
    Public Sub Get_4567_Poly(myPath As CamPath, mySegment As CamPathSegment,
                             ByRef SegmentArray(,) As Double, myPrecision As enmPrecision,
                             intDualPos As Short, blnForceRecalculation As Boolean, blnForFab As Boolean)

        Dim x As Double  'step value
        Dim y As Double  'cam angle
        Dim z As Double  'cam offset
        Dim A As Double  'velocity
        Dim B As Double  'acceleration
        Dim C As Double  'pressure angle
        Dim D As Double  'torque
        Dim E As Double  'normal force
        Dim F As Single  'path speed
        Dim G As Double  'Spring Rate
        Dim S As Double  'Translated position
        Dim Jk As Double 'jerk if needed

        Dim blnCaculateJerk As Boolean
        Dim Jold As Double
        Dim j As Double
        Dim dblServoTime As Double


        ' The early exits, dual offsets and path speed below repeat Get_345_Poly step for step.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        Dim Theta_Start As Double = mySegment.dblStartAngle
        Dim Theta_End As Double = mySegment.dblEndAngle
        Dim ArmOffset_Start As Double = mySegment.dblStartOffset
        Dim ArmOffset_End As Double = mySegment.dblEndOffset

        If intDualPos = 2 Then
            ArmOffset_Start = ArmOffset_Start + myPath.dblDualFollowerSeparation / 2
            ArmOffset_End = ArmOffset_End + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            ArmOffset_Start = ArmOffset_Start - myPath.dblDualFollowerSeparation / 2
            ArmOffset_End = ArmOffset_End - myPath.dblDualFollowerSeparation / 2
        End If

        With myPath.objBlank

            Dim dblBlankDiam As Double = (.dblBlankDiameter * myPath.Inch / .inch)
            Dim dblPathDepth As Double = myPath.dblPathDepth

            'Single Calc Variables
            Dim dblTheta As Double = Theta_End - Theta_Start
            Dim dblOffset As Double = ArmOffset_End - ArmOffset_Start
            Dim R3 As Double = mySegment.dblN           'x coefficient needed for forward displacement
            Dim Vtd As Double = dblTheta / 360 * (60 / .dblRPM)   'Total servo cycle time - used for integration of time
            Dim intPrec As Short = myPrecision.GetHashCode   'Number of steps to take during calc of rise/fall.
            Dim dblStepInc As Double
            Dim intArrayInc As Integer

            Dim intAdd As Short

            Select Case myPath.Path_Surface

                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        F = CSng(Math.PI * dblBlankDiam * (.dblRPM / 60)) '   'path circumference * (seconds/revolution) /second
                    Else
                        F = CSng(Math.PI * (dblBlankDiam - dblPathDepth) * (.dblRPM / 60)) '   'path circumference * (seconds/revolution) /second
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    F = CSng(dblBlankDiam * (.dblRPM / 60))  'face path circumference * (seconds/revolution) /second


            End Select

            blnCaculateJerk = False
            ' As before, a non-positive span clears the result and skips the cache.
            If dblTheta <= 0 Then
                SegmentArray = Nothing
                Exit Sub
            End If

skippy:
            If blnForceRecalculation Then
                dblStepInc = mySegment.GetStepInc
                ' Column count is derived the same way as in Get_345_Poly, with the same epsilon
                ' and rounding.
                intArrayInc = (dblTheta + 0.00001) / dblStepInc
                'Resize if needed
                ReDim SegmentArray(13, intArrayInc)
                dblServoTime = dblTheta / 360 * (60 / .dblRPM)
                For y = 0 To dblTheta + 0.00001 Step dblStepInc
                    'normalize y
                    x = y / dblTheta
                    Jold = z
                    ' Velocity, acceleration and jerk are all zero at both ends. At x = 0.5 the
                    ' terms give 2.1875 - 2.625 + 1.09375 - 0.15625 = 0.5 of the rise.
                    z = dblOffset * (35 * x ^ 4 - 84 * x ^ 5 + 70 * x ^ 6 - 20 * x ^ 7)
                    'normalize velocity for diameter and cycle time
                    Try
                        ' dz/dx is divided by dblTheta for a per-degree rate, then multiplied by
                        ' 360 / .dblCycleTime for a per-time rate. Peak dz/dx at x = 0.5 is 2.1875
                        ' * dblOffset. If the expression throws, A keeps the previous step's
                        ' value.
                        A = (dblOffset / dblTheta) * (140 * x ^ 3 - 420 * x ^ 4 + 420 * x ^ 5 - 140 * x ^ 6) / .dblCycleTime * 360
                    Catch ex As Exception

                    End Try
                    Try
                        ' 129600 is 360 squared, matching the squared degree-to-time scaling of a
                        ' second derivative.
                        B = (dblOffset / dblTheta ^ 2) * (420 * x ^ 2 - 1680 * x ^ 3 + 2100 * x ^ 4 - 840 * x ^ 5) / .dblCycleTime ^ 2 * 129600.0
                    Catch ex As Exception

                    End Try
                    Try
                        ' 46656000 is 360 cubed, for the third derivative.
                        Jk = (dblOffset / dblTheta ^ 3) * ((840 * x) - (5040 * (x ^ 2)) + ((8400 * x ^ 3) - (4200 * x ^ 4))) / .dblCycleTime ^ 3 * 46656000.0
                    Catch ex As Exception

                    End Try

                    j = A

                    G = GetSpringCompRate(myPath, z + ArmOffset_Start)

                    Select Case myPath.Path_Surface

                        Case PathSurface.Cylinder.ToString
                            ' Pressure angle, torque, normal force and row 12 follow the same
                            ' surface rules as in Get_345_Poly.
                            C = Atan(A / F) / (Math.PI / 180)
                            If F <> 0 Then
                                D = GetTorque(myPath, mySegment, B, (dblBlankDiam - dblPathDepth) / 2, CSng(C), CSng(G))
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            Else
                                C = 0
                            End If
                            If (myPath.Follower_Type = FollowerType.Translating) And Not myPath.dblTranslatingOffset = 0 Then
                                S = myPath.dblTranslatingOffset
                            ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                S = myPath.dblPivotX - myPath.dblArmLength * Cos((z + ArmOffset_Start) * Math.PI / 180)
                            Else
                                S = 0
                            End If

                        Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

RestartAgain:

                            Dim dblSv As Double = z + ArmOffset_Start
                            If (dblSv <> 0) And (Not myPath.dblTranslatingOffset = 0) Then
                                S = Atan(myPath.dblTranslatingOffset / dblSv)
                            Else
                                S = 0
                            End If
                            Dim Radius As Double = Sqrt((z + ArmOffset_Start) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                            ' Path speed is again recomputed per step from the follower's current
                            ' radius.
                            F = CSng((2 * Math.PI) * (.dblRPM / 60) * Radius)
                            If F <> 0 Then
                                C = Atan(A / F) / (Math.PI / 180)
                                Dim [Cdec] As Double = (ArcSin(myPath.dblTranslatingOffset / Radius)) / (Math.PI / 180)
                                If (.Direction_Rotation = DirectionRotational.ClockWise) Then C = C - [Cdec] Else C = C + [Cdec]
                                D = GetTorque(myPath, mySegment, B, z + ArmOffset_Start, CSng(C), CSng(G))
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            End If

                        Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                            If F <> 0 Then
                                C = Atan(A / F) / (Math.PI / 180)
                                D = 0
                                E = GetNormalForce(myPath, mySegment, B, CSng(C), CSng(G))
                            Else
                                C = 0
                            End If

                    End Select

                    SegmentArray(0, intAdd) = z + ArmOffset_Start
                    SegmentArray(1, intAdd) = y + Theta_Start
                    SegmentArray(2, intAdd) = z
                    SegmentArray(3, intAdd) = y
                    SegmentArray(4, intAdd) = A 'velocity at theta,add units/min
                    SegmentArray(5, intAdd) = B 'acceleration at theta, add units/min/min
                    SegmentArray(6, intAdd) = C 'pressure angle
                    SegmentArray(7, intAdd) = D
                    SegmentArray(8, intAdd) = E
                    SegmentArray(11, intAdd) = Jk
                    SegmentArray(12, intAdd) = S
                    intAdd = intAdd + 1
                Next

                GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)

                GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)
                ' The finished array replaces the segment's cache for later non-forced calls.
                mySegment.dblSegArray = SegmentArray
            Else

                ' Returns the cached array without checking that it matches the current path
                ' settings.
                SegmentArray = mySegment.dblSegArray

            End If
        End With
    End Sub


End Module
