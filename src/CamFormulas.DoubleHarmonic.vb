' Tabulates a double-harmonic rise or fall across one cam path segment, filling a two-dimensional
' Double array with one column per angular step. Its rows hold follower position, angle, velocity,
' acceleration, pressure angle, torque, normal force, jerk and a surface-specific offset term.
' Both subs follow the same order: derive segment geometry and a base surface speed from the
' path's blank, exit for zero travel, and return the segment's stored array unless recalculation
' is forced. Otherwise they step through the travel and evaluate the curve in two halves. The
' filled array then goes to GetRadiusofCurvature and GetContactStress and is stored back on the
' segment, so later non-forced calls reuse it.
Option Strict Off
Imports System.Math
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeGeometry

Partial Module CamFormulas

#Region "Formulas6"
    ''' <summary>
    ''' Builds the rise table. SegmentArray is ByRef and is replaced on every exit path except when
    ''' no blank is assigned, where it is left untouched; intDualPos 2 or 3 selects one of two
    ''' followers straddling the nominal path.
    ''' </summary>
    Public Sub Get_DoubleHarmonicRise(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray As Double(,),
                                ByVal myPrecision As enmPrecision, ByVal intDualPos As Int16,
                                ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        Dim dblStartAngle As Double, dblEndAngle As Double, dblStartOffset As Double, dblEndOffset As Double
        Dim dblBlankDia As Double, dblAngularTravel As Double, dblLinearTravel As Double, dblPathDepth As Double
        Dim dblAt As Double, dblVt As Double, dblSegmentInc As Double, intSegmentInc As Integer
        Dim dblBt As Double, dblH As Double, dblAngTravelRise As Double, dblAngTravelDwell As Double
        Dim dblSplineRadius As Double, dblLinTravelRise As Double, dblLinTravelDwell As Double
        Dim i As Double, dblCt As Double, dblN As Double, j As Int16
        Dim dblVo As Single, dblTorqueArm As Double, dblPathLift As Double
        Dim dblPt As Double, dblJt As Double, dblTt As Double
        Dim blnFound As Boolean
        Dim dblSpringRate As Double, dblTorque As Double, dblNormalForce As Double, dblYt As Double
        Dim intSegNum As Int16

        ' skip if no blank is assigned
        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        ' Angles and offsets are copied into local Doubles, so the dual-follower shift below
        ' changes only these values and not the segment itself.
        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset


        ' Position 2 moves both ends up by half the separation and position 3 moves them down, so
        ' the two followers sit a full separation apart; any other value uses the segment offsets
        ' unchanged.
        If intDualPos = 2 Then
            dblStartOffset += myPath.dblDualFollowerSeparation / 2
            dblEndOffset += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartOffset -= myPath.dblDualFollowerSeparation / 2
            dblEndOffset -= myPath.dblDualFollowerSeparation / 2
        End If

        With myPath.objBlank
            ' The blank diameter is rescaled by the ratio of the path's Inch value to the blank's,
            ' bringing it into the path's units.
            dblBlankDia = (.dblBlankDiameter * myPath.Inch) / .inch
            dblPathDepth = myPath.dblPathDepth
            dblAngularTravel = dblEndAngle - dblStartAngle
            dblLinearTravel = dblEndOffset - dblStartOffset
            dblN = mySegment.dblN
            ' Segment duration in seconds is the fraction of a revolution times the seconds per
            ' revolution, e.g. 90 degrees at 60 RPM gives 0.25 * 1 = 0.25.
            dblCt = (dblAngularTravel / 360) * (60 / (.dblRPM))

            intSegNum = myPrecision.GetHashCode()

            ' get the VO constant for the cam:  use the shortest distance between the cam's center of rotation
            ' and the Path surface.  If a bearing is being is riding in that track, determine VO at the center of the bearing.
            If dblN = 0 Then dblN = 1
            ' Whatever the segment stores, N ends as 1 here, so each division below splits the
            ' travel into two equal halves, e.g. 90 degrees and 10 units become halves of 45
            ' degrees and 5 units.
            dblN = 1

            dblAngTravelDwell = (dblAngularTravel / (1 + dblN))
            dblAngTravelRise = dblAngularTravel - dblAngTravelDwell

            dblLinTravelDwell = (dblLinearTravel / (1 + dblN))
            dblLinTravelRise = dblLinearTravel - dblLinTravelDwell
            dblH = dblCt / (1 + dblN)
            dblSplineRadius = dblCt - dblH

            ' calculate fixed values
            Select Case myPath.Path_Surface
                ' Cylinder speed is the circumferential speed, pi times diameter times revolutions
                ' per second; with blnForFab set the full blank diameter is used, otherwise the
                ' diameter reduced by the path depth. Top and Bottom get no value here because
                ' their speed is recomputed per point in the loop.
                Case PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        dblVo = (PI * dblBlankDia) * (.dblRPM / 60)
                    Else
                        dblVo = (PI * (dblBlankDia - dblPathDepth)) * (.dblRPM / 60)
                    End If
                ' Upper and Lower use diameter times revolutions per second, without the factor pi
                ' used for the cylinder.
                Case PathSurface.Lower.ToString, PathSurface.Upper.ToString
                    dblVo = (dblBlankDia) * (.dblRPM / 60)
            End Select
        End With

        blnFound = False

        ' skip if the segment has no angular travel
        If dblAngularTravel <= 0 Then
            ' Zero or negative travel returns Nothing before the cache is consulted, so a segment
            ' whose end angle is not past its start never produces a table.
            SegmentArray = Nothing
            Exit Sub
        End If

        ' if recalculation is not forced and the array is not empty, exit sub
        If blnForceRecalculation = False Then
            ' Without forced recalculation the table stored by an earlier forced call is returned
            ' as is; because this check comes after the travel check, a zero-travel segment still
            ' returns Nothing.
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        dblSegmentInc = mySegment.GetStepInc
        ' The small epsilon guards against the quotient landing just under a whole number, e.g. 90
        ' degrees at a 1 degree step gives 90, and ReDim then allocates columns 0 to 90, one per
        ' loop pass.
        intSegmentInc = CInt((dblAngularTravel + 0.00001) / dblSegmentInc)

        ' Rows 0 to 13 are allocated; this loop writes rows 0 to 8, 11 and 12, leaving 9, 10 and
        ' 13 at zero before the array is passed on.
        ReDim SegmentArray(13, intSegmentInc)
        j = 0

        ' The same epsilon on the loop bound keeps the end angle as the last sample despite
        ' accumulated rounding of the Double step; i is the angle relative to the segment start.
        For i = 0 To dblAngularTravel + 0.00001 Step dblSegmentInc
            dblBt = i / dblAngularTravel

            ' The first branch runs the normalized parameter b from 0 to 0.5 over the first
            ' angular half and the second from 0.5 to 1 over the rest, each scaled by its own
            ' angular and linear share, so the curve stays continuous at the join.
            If i <= dblAngTravelDwell Then
                dblBt = i / (2 * dblAngTravelDwell)
                ' The displacement 1 - cos(pi b) - (1 - cos(2 pi b))/4 goes from 0 at b = 0 to 0.5
                ' at b = 0.5; with a 5-unit half this gives 0 at the start and 2.5 at the join.
                dblYt = dblLinTravelDwell * (1 - Cos(PI * dblBt) - (1 / 4) * (1 - Cos(2 * PI * dblBt)))
                ' Velocity is the derivative of the displacement with respect to cam angle, using
                ' db/dangle = 1 / (2 * half span in radians), then multiplied by 2 pi over
                ' dblCycleTime to convert to time.
                dblVt = (PI / (dblAngTravelDwell * 2 * (PI / 180)) * dblLinTravelDwell * (Sin(PI * dblBt) - (1 / 2) * Sin(2 * PI * dblBt))) / myPath.objBlank.dblCycleTime * (2 * PI)
                ' Acceleration and jerk are the second and third derivatives of the same curve,
                ' scaled by the square and cube of the angular speed taken from RPM rather than
                ' from dblCycleTime.
                dblAt = (PI ^ 2 / (dblAngTravelDwell * 2 * (PI / 180)) ^ 2 * dblLinTravelDwell * (Cos(PI * dblBt) - Cos(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJt = -((PI ^ 3 / (dblAngTravelDwell * 2 * (PI / 180)) ^ 3 * dblLinTravelDwell * (Sin(PI * dblBt) - 2 * Sin(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            Else
                ' The 0.5 offset makes b equal 0.5 when i equals the first half span, matching
                ' where the first branch ended.
                dblBt = (i - dblAngTravelDwell) / (2 * dblAngTravelRise) + 0.5
                ' Subtracting the rise share and adding the first share shifts this branch to meet
                ' the first: with two 5-unit halves, b = 0.5 gives 2.5 - 5 + 5 = 2.5 and b = 1
                ' gives 10 - 5 + 5 = 10, the full travel.
                dblYt = dblLinTravelRise * (1 - Cos(PI * dblBt) - (1 / 4) * (1 - Cos(2 * PI * dblBt))) - dblLinTravelRise + dblLinTravelDwell
                dblVt = (PI / (dblAngTravelRise * 2 * (PI / 180)) * dblLinTravelRise * (Sin(PI * dblBt) - (1 / 2) * Sin(2 * PI * dblBt))) / myPath.objBlank.dblCycleTime * (2 * PI)
                dblAt = (PI ^ 2 / (dblAngTravelRise * 2 * (PI / 180)) ^ 2 * dblLinTravelRise * (Cos(PI * dblBt) - Cos(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJt = -((PI ^ 3 / (dblAngTravelRise * 2 * (PI / 180)) ^ 3 * dblLinTravelRise * (Sin(PI * dblBt) - 2 * Sin(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            End If

            ' The spring rate is looked up at the absolute follower position, start offset
            ' included.
            dblSpringRate = GetSpringCompRate(myPath, dblYt + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    ' Pressure angle in degrees from the ratio of follower velocity to surface
                    ' speed; the branch below resets it to 0 when that speed is zero.
                    dblPt = Atan(dblVt / dblVo) / (PI / 180)
                    If dblVo <> 0 Then
                        ' Torque uses half of the reduced diameter as its arm.
                        dblTorque = GetTorque(myPath, mySegment, dblAt, (dblBlankDia - dblPathDepth) / 2, dblPt, dblSpringRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    Else
                        dblPt = 0
                    End If
                    ' For a translating follower with a nonzero offset, Tt holds that offset
                    ' itself. For an oscillating follower it holds the horizontal reach pivotX -
                    ' arm length * cos(position), treating the absolute position as an arm angle
                    ' in degrees.
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblTt = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblTt = (myPath.dblPivotX - myPath.dblArmLength * Cos((dblYt + dblStartOffset) * (PI / 180)))
                    Else
                        dblTt = 0
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    ' On Top and Bottom faces the follower's radial position is the torque arm,
                    ' and the contact radius is its hypotenuse with the translating offset, e.g.
                    ' arm 3 and offset 4 give 5.
                    dblTorqueArm = dblYt + dblStartOffset
                    ' changed 1.99v to account for the translating offset
                    dblPathLift = Sqrt(dblTorqueArm ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    ' Surface speed is recomputed for every point from that radius, overwriting
                    ' dblVo, which holds it as a Single.
                    dblVo = 2 * PI * (myPath.objBlank.dblRPM / 60) * dblPathLift
                    If dblVo <> 0 Then
                        dblPt = Atan(dblVt / dblVo) / (PI / 180)
                        ' The offset tilts the contact normal by arcsin(offset / radius); the sign
                        ' of that correction follows the blank's rotation direction.
                        If myPath.objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblPt -= ArcSin(myPath.dblTranslatingOffset / dblPathLift) / (PI / 180)
                        Else
                            dblPt += ArcSin(myPath.dblTranslatingOffset / dblPathLift) / (PI / 180)
                        End If
                        dblTorque = GetTorque(myPath, mySegment, dblAt, dblTorqueArm, dblPt, dblSpringRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    End If
                    If dblTorqueArm <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        ' Unlike the pressure angle, this angle is stored in radians.
                        dblTt = Atan(myPath.dblTranslatingOffset / dblTorqueArm)
                    Else
                        dblTt = 0
                    End If
                ' Upper and Lower faces report zero torque and only a normal force.
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    If dblVo <> 0 Then
                        dblPt = Atan(dblVt / dblVo) / (PI / 180)
                        dblTorque = 0
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    Else
                        dblPt = 0
                    End If


            End Select

            ' Row 0 is the absolute position and row 1 the absolute angle; rows 2 and 3 are the
            ' same values relative to the segment start, followed by velocity, acceleration,
            ' pressure angle, torque and normal force.
            SegmentArray(0, j) = dblYt + dblStartOffset
            SegmentArray(1, j) = i + dblStartAngle
            SegmentArray(2, j) = dblYt
            SegmentArray(3, j) = i
            SegmentArray(4, j) = dblVt
            SegmentArray(5, j) = dblAt
            SegmentArray(6, j) = dblPt
            SegmentArray(7, j) = dblTorque
            SegmentArray(8, j) = dblNormalForce
            ' Jerk goes to row 11 and the surface-specific Tt term to row 12.
            SegmentArray(11, j) = dblJt
            SegmentArray(12, j) = dblTt

            ' increment the counter
            j += 1
        Next

        ' now get the radii of curvature and contact stress
        GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)
        ' now get the contact stress for the segment
        GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)

        ' put the array in the colPathSegmentData array
        mySegment.dblSegArray = SegmentArray

    End Sub

    ''' <summary>
    ''' Builds the fall table with the same flow, parameters, caching and row layout as the rise;
    ''' only the displacement curve and its derivatives differ.
    ''' </summary>
    Public Sub Get_DoubleHarmonicFall(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment,
                                      ByRef SegmentArray As Double(,), ByVal myPrecision As enmPrecision,
                                      ByVal intDualPos As Int16, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        Dim dblStartAngle As Double, dblEndAngle As Double, dblStartOffset As Double, dblEndOffset As Double
        Dim dblBlankDia As Double, dblAngularTravel As Double, dblLinearTravel As Double, dblPathDepth As Double
        Dim dblAt As Double, dblVt As Double, dblSegmentInc As Double, intSegmentInc As Integer
        Dim dblBt As Double, dblAngTravelRise As Double, dblAngTravelDwell As Double
        Dim dblLinTravelRise As Double, dblLinTravelDwell As Double
        Dim i As Double, dblCt As Double, dblN As Double, j As Int16
        Dim dblVo As Single, dblTorqueArm As Double, dblPathLift As Double
        Dim dblPt As Double, dblJt As Double, dblTt As Double
        Dim blnFound As Boolean
        Dim dblSpringRate As Double, dblTorque As Double, dblNormalForce As Double, dblYt As Double
        Dim intSegNum As Int16

        ' skip if no blank is assigned
        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        If intDualPos = 2 Then
            dblStartOffset += myPath.dblDualFollowerSeparation / 2
            dblEndOffset += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartOffset -= myPath.dblDualFollowerSeparation / 2
            dblEndOffset -= myPath.dblDualFollowerSeparation / 2
        End If

        With myPath.objBlank
            dblBlankDia = (.dblBlankDiameter * myPath.Inch) / .inch
            dblPathDepth = myPath.dblPathDepth
            dblAngularTravel = dblEndAngle - dblStartAngle
            dblLinearTravel = dblEndOffset - dblStartOffset
            dblN = mySegment.dblN
            dblCt = (dblAngularTravel / 360) * (60 / (.dblRPM))

            intSegNum = myPrecision.GetHashCode()

            ' get the VO constant for the cam:  use the shortest distance between the cam's center of rotation
            ' and the Path surface.  If a bearing is being is riding in that track, determine VO at the center of the bearing.
            If dblN = 0 Then dblN = 1
            ' As in the rise, N is forced to 1, giving equal halves of angle and travel.
            dblN = 1

            dblAngTravelDwell = (dblAngularTravel / (1 + dblN))
            dblAngTravelRise = dblAngularTravel - dblAngTravelDwell

            dblLinTravelDwell = (dblLinearTravel / (1 + dblN))
            dblLinTravelRise = dblLinearTravel - dblLinTravelDwell

            ' calculate fixed values
            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        dblVo = (PI * dblBlankDia) * (.dblRPM / 60)
                    Else
                        dblVo = (PI * (dblBlankDia - dblPathDepth)) * (.dblRPM / 60)
                    End If
                Case PathSurface.Lower.ToString, PathSurface.Upper.ToString
                    dblVo = (dblBlankDia) * (.dblRPM / 60)
            End Select
        End With

        blnFound = False

        ' skip if the segment has no angular travel
        If dblAngularTravel <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If

        ' if recalculation is not forced and the array is not empty, exit sub
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        dblSegmentInc = mySegment.GetStepInc
        intSegmentInc = CInt((dblAngularTravel + 0.00001) / dblSegmentInc)

        ReDim SegmentArray(13, intSegmentInc)
        j = 0

        For i = 0 To dblAngularTravel + 0.00001 Step dblSegmentInc
            If i <= dblAngTravelDwell Then
                dblBt = i / (2 * dblAngTravelDwell)
                ' Per unit share this curve is 2 - (1 + cos(pi b) - (1 - cos(2 pi b))/4), which
                ' also starts at 0 but reaches 1.5 shares at the join instead of 0.5: with two
                ' 5-unit halves, b = 0.5 gives 7.5.
                dblYt = dblLinTravelDwell * 2 - dblLinTravelDwell * (1 + Cos(PI * dblBt) - (1 / 4) * (1 - Cos(2 * PI * dblBt)))
                dblVt = (PI / (dblAngTravelDwell * 2 * (PI / 180)) * dblLinTravelDwell * (Sin(PI * dblBt) + (1 / 2) * Sin(2 * PI * dblBt))) / myPath.objBlank.dblCycleTime * (2 * PI)
                dblAt = (PI ^ 2 / (dblAngTravelDwell * 2 * (PI / 180)) ^ 2 * dblLinTravelDwell * (Cos(PI * dblBt) + Cos(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJt = -((PI ^ 3 / (dblAngTravelDwell * 2 * (PI / 180)) ^ 3 * dblLinTravelDwell * (Sin(PI * dblBt) + 2 * Sin(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            Else
                dblBt = (i - dblAngTravelDwell) / (2 * dblAngTravelRise) + 0.5
                ' The same shift joins the second branch: b = 0.5 gives 10 - 2.5 - 5 + 5 = 7.5 and
                ' b = 1 gives 10 - 0 - 5 + 5 = 10. Position therefore ends at the full linear
                ' travel, whose sign comes from the end offset minus the start offset.
                dblYt = dblLinTravelRise * 2 - dblLinTravelRise * (1 + Cos(PI * dblBt) - (1 / 4) * (1 - Cos(2 * PI * dblBt))) - dblLinTravelRise + dblLinTravelDwell
                ' Velocity, acceleration and jerk are again the successive derivatives of this
                ' curve, so their sine and cosine terms add where the rise subtracts them.
                dblVt = (PI / (dblAngTravelRise * 2 * (PI / 180)) * dblLinTravelRise * (Sin(PI * dblBt) + (1 / 2) * Sin(2 * PI * dblBt))) / myPath.objBlank.dblCycleTime * (2 * PI)
                dblAt = (PI ^ 2 / (dblAngTravelRise * 2 * (PI / 180)) ^ 2 * dblLinTravelRise * (Cos(PI * dblBt) + Cos(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJt = -((PI ^ 3 / (dblAngTravelRise * 2 * (PI / 180)) ^ 3 * dblLinTravelRise * (Sin(PI * dblBt) + 2 * Sin(2 * PI * dblBt))) * (myPath.objBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            End If

            dblSpringRate = GetSpringCompRate(myPath, dblYt + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    dblPt = Atan(dblVt / dblVo) / (PI / 180)
                    If dblVo <> 0 Then
                        dblTorque = GetTorque(myPath, mySegment, dblAt, (dblBlankDia - dblPathDepth) / 2, dblPt, dblSpringRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    Else
                        dblPt = 0
                    End If
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblTt = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblTt = (myPath.dblPivotX - myPath.dblArmLength * Cos((dblYt + dblStartOffset) * (PI / 180)))
                    Else
                        dblTt = 0
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    dblTorqueArm = dblYt + dblStartOffset
                    ' changed 1.99v to account for the translating offset
                    dblPathLift = Sqrt(dblTorqueArm ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    dblVo = 2 * PI * (myPath.objBlank.dblRPM / 60) * dblPathLift
                    If dblVo <> 0 Then
                        dblPt = Atan(dblVt / dblVo) / (PI / 180)
                        If myPath.objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblPt -= ArcSin(myPath.dblTranslatingOffset / dblPathLift) / (PI / 180)
                        Else
                            dblPt += ArcSin(myPath.dblTranslatingOffset / dblPathLift) / (PI / 180)
                        End If
                        dblTorque = GetTorque(myPath, mySegment, dblAt, dblTorqueArm, dblPt, dblSpringRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    End If
                    If dblTorqueArm <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        dblTt = Atan(myPath.dblTranslatingOffset / dblTorqueArm)
                    Else
                        dblTt = 0
                    End If
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    If dblVo <> 0 Then
                        dblPt = Atan(dblVt / dblVo) / (PI / 180)
                        dblTorque = 0
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblAt, dblPt, dblSpringRate)
                    Else
                        dblPt = 0
                    End If


            End Select

            ' The fall writes the same row layout as the rise, so the two follow-up calls and any
            ' reader of the stored array treat both alike.
            SegmentArray(0, j) = dblYt + dblStartOffset
            SegmentArray(1, j) = i + dblStartAngle
            SegmentArray(2, j) = dblYt
            SegmentArray(3, j) = i
            SegmentArray(4, j) = dblVt
            SegmentArray(5, j) = dblAt
            SegmentArray(6, j) = dblPt
            SegmentArray(7, j) = dblTorque
            SegmentArray(8, j) = dblNormalForce
            SegmentArray(11, j) = dblJt
            SegmentArray(12, j) = dblTt

            ' increment the counter
            j += 1

        Next

        ' now get the radii of curvature and contact stress
        GetRadiusofCurvature(myPath.objBlank, myPath, mySegment, SegmentArray)
        ' now get the contact stress for the segment
        GetContactStress(myPath.objBlank, myPath, mySegment, SegmentArray)


        ' put the array in the colPathSegmentData array
        mySegment.dblSegArray = SegmentArray

    End Sub
#End Region

End Module
