' Geometry helpers for cam design, paired with a base class that records where a cam part is
' stored and what it is called. The module functions take point, pivot and arm values and call
' CalculateLineAngle or ObliqueTriangleSolveA. They return angles, fill a ByRef array of groove
' points, or set ByRef normal coordinates. The segment statistics scan the Acceleration or
' Velocity row of a CamPathSegment's dblSegArray. CamName keeps a path and a name; setting the
' name renames matching Cam_Blank_Name references, and strFullPathName splits a full path into
' both fields through those same setters.
Imports System.Math
Imports SolidEdgeFramework
Imports System.IO.Path
Imports System.IO
Imports SolicadCOM = SolidEdgeFramework
Imports Microsoft
Imports Microsoft.Win32

Partial Module CamFormulas

#Region "Pressure Angle"

    ''' <summary>
    ''' Returns, as a Single, the angle of the line from point 2 to point 1 for a cylindrical cam.
    ''' Without blnForArm the result is the negated line angle. With blnForArm it is the absolute
    ''' difference between that angle and the arm angle.
    ''' </summary>
    Function Get_SA_PressureAngleCylinder(ByVal pnt1X As Double, ByVal pnt1Y As Double, ByVal pnt2X As Double, ByVal pnt2Y As Double, ByVal pivotX As Double, ByVal pivotY As Double, ByVal Angle As Double, ByVal myFlip As Boolean, ByVal dblBlankWidth As Double, ByVal ArmLength As Double, ByVal ArmAngle As Double, ByVal myPrecision As enmPrecision, ByVal myDir As DirectionRotational, ByVal blnRise As Boolean, ByVal blnForArm As Boolean) As Single
        ' An all-zero second point is treated as missing, and point 2 is placed one unit left of
        ' point 1 at the same Y, giving a horizontal reference line. A real second point lying at
        ' the origin is replaced by this rule too.
        If pnt2X = 0 And pnt2Y = 0 Then
            pnt2X = pnt1X - 1
            pnt2Y = pnt1Y
        End If
        If Not blnForArm And Angle = 0 Then
            Angle = Angle + 1 - 1
        End If
        If Angle = 90 And Not blnForArm Then
            Angle = Angle + 1 - 1
        End If


        'Get difference in Y between points in angular units for pivot 
        Dim dblLineAngle As Double = CalculateLineAngle(pnt2X, pnt2Y, pnt1X, pnt1Y)

        If blnForArm Then
            If Angle = 75 Then
                Angle = Angle
            End If
            ' Wraps the angle into -180 to 180, and an exact 180 becomes 0. Example: 270 becomes
            ' -90, while 180 becomes 0.
            If dblLineAngle > 180 Then dblLineAngle -= 360
            If dblLineAngle = 180 Then dblLineAngle = 0
            If dblLineAngle < -180 Then dblLineAngle += 360

            ' The sign of ArmAngle follows the rotation direction. Example: ArmAngle 20 with a
            ' line angle of -5 gives Abs(20 - 5) = 15 clockwise and Abs(-20 - 5) = 25
            ' counter-clockwise.
            If pivotX > 0 Then
                If myDir = DirectionRotational.ClockWise Then
                    dblLineAngle = Abs(ArmAngle + dblLineAngle)
                Else
                    dblLineAngle = Abs(-ArmAngle + dblLineAngle)
                End If
            Else
                ' With the pivot at zero or negative X, ArmAngle is reduced by 180 degrees before
                ' it is combined. Example: clockwise, ArmAngle 200 and line angle 10 give Abs(20 +
                ' 10) = 30.
                If myDir = DirectionRotational.ClockWise Then
                    ArmAngle -= 180
                    dblLineAngle = Abs(ArmAngle + dblLineAngle)
                Else
                    ArmAngle -= 180
                    dblLineAngle = Abs(-ArmAngle + dblLineAngle)
                End If
            End If
        Else
            ' Without an arm, the pressure angle is the line angle with its sign reversed, and no
            ' absolute value is taken.
            dblLineAngle = -dblLineAngle

        End If

        Return CSng(dblLineAngle)

    End Function
    
    ''' <summary>
    ''' Linear-cam counterpart of the cylinder version. It measures the line angle according to
    ''' direction and flip, and applies ArmAngle only for arm followers. Unlike the cylinder
    ''' version, a result without an arm is returned unnegated.
    ''' </summary>
    Function Get_SA_PressureAngleLinear(ByVal pnt1X As Double, ByVal pnt1Y As Double, ByVal pnt2X As Double, ByVal pnt2Y As Double, ByVal pivotX As Double, ByVal pivotY As Double, ByVal Angle As Double, ByVal myFlip As Boolean, ByVal dblBlankWidth As Double, ByVal ArmLength As Double, ByVal ArmAngle As Double, ByVal myPrecision As enmPrecision, ByVal myDir As DirectionLinear, ByVal blnRise As Boolean, ByVal blnForArm As Boolean) As Single
        'On page 266 in schmidt
        'Get difference in Y between points in angular units for pivot 

        If pnt2X = 0 And pnt2Y = 0 Then
            ' Same default as the cylinder version: a missing second point becomes a horizontal
            ' line one unit left of point 1.
            pnt2X = pnt1X - 1
            pnt2Y = pnt1Y
        End If

        Dim dblLineAngle As Double
        ' Only the right-to-left flipped case measures the reversed line and mirrors it by
        ' subtracting it from 180. Every other combination uses the angle from point 2 to point 1.
        If myDir = DirectionLinear.Left_to_Right Then
            If myFlip Then
                dblLineAngle = CalculateLineAngle(pnt2X, pnt2Y, pnt1X, pnt1Y)
            Else
                dblLineAngle = CalculateLineAngle(pnt2X, pnt2Y, pnt1X, pnt1Y)
            End If
        Else
            If myFlip Then
                dblLineAngle = 180 - CalculateLineAngle(pnt1X, pnt1Y, pnt2X, pnt2Y)
            Else
                dblLineAngle = CalculateLineAngle(pnt2X, pnt2Y, pnt1X, pnt1Y)
            End If
        End If

        ' An exact 180 or -180 is folded to 0, so both directions of a horizontal line give the
        ' same angle.
        If Abs(dblLineAngle) = 180 Then dblLineAngle = 0

        If blnForArm Then
            If Angle > 51 Then
                Angle = Angle
            End If
            ' Angles beyond ±180 are brought back by 360 after taking the absolute value, so both
            ' 200 and -200 become -160.
            If Abs(dblLineAngle) > 180 Then
                dblLineAngle = Abs(dblLineAngle) - 360
            End If
            ' Only the left-to-right flipped case subtracts ArmAngle; all other cases add it.
            ' Example: ArmAngle 30 with line angle 10 gives 20 when left-to-right and flipped, and
            ' 40 otherwise.
            If myDir = DirectionLinear.Left_to_Right Then
                If myFlip Then
                    dblLineAngle = Abs(-ArmAngle + dblLineAngle)
                Else
                    dblLineAngle = Abs(ArmAngle + dblLineAngle)
                End If
            Else
                If myFlip Then
                    dblLineAngle = Abs(ArmAngle + dblLineAngle)
                Else
                    dblLineAngle = Abs(ArmAngle + dblLineAngle)
                End If
            End If
        Else
        End If

        Return CSng(dblLineAngle)

    End Function
#End Region

    ''' <summary>
    ''' Fills dB with one row per sample of a groove around a cylindrical blank. Columns 0-2 hold
    ''' the pitch point on the outer radius. Columns 3-5 and 6-8 hold the two wall points, offset by
    ''' half the groove width on the upper and lower mid radii. Columns 9-14 hold those wall points
    ''' moved along the wall-to-wall normal. Row 1 of SegmentArray gives the angle in degrees and
    ''' row 0 the third coordinate.
    ''' </summary>
    Sub CalcOffsetsTwistTraxNiceTryButNoWorky(ByVal myBlank As Object, ByVal myPath As CamPath, ByVal mySeg As CamPathSegment, ByVal SegmentArray As Double(,), ByRef dB As Double(,))
        Dim X As Integer
        ' A Nothing array, or one with fewer than 13 elements, leaves dB as it was passed in.
        If SegmentArray Is Nothing Then Exit Sub
        If SegmentArray.Length < 13 Then Exit Sub

        Dim dblLineAngle As Double
        Dim dblUnitsPerDegree As Double

        Dim myCubeBlank As CamBlankCube = Nothing
        Dim myCylinderBlank As CamBlankCylinder = Nothing
        Dim sng轴向 As Short

        If TypeOf myBlank Is CamBlankCube Then
            myCubeBlank = CType(myBlank, CamBlankCube)
            sng轴向 = 1
            dblUnitsPerDegree = myCubeBlank.dblBlankLength / 360
        ElseIf TypeOf myBlank Is CamBlankCylinder Then
            myCylinderBlank = CType(myBlank, CamBlankCylinder)
            sng轴向 = 2
            dblUnitsPerDegree = myCylinderBlank.dblBlankDiameter / 360
        End If

        ' The sample count is Length / 14, so SegmentArray is taken to have 14 rows. Example: 14
        ' rows by 50 columns is 700 elements, giving dB rows 0 to 49 and columns 0 to 15.
        ReDim dB(SegmentArray.Length / 14 - 1, 15)

        ' Half the groove width is follower diameter plus clearance, halved. Example: a follower
        ' of 10 with clearance 0.2 gives 5.1.
        Dim dblPathMidWidth As Double = (myPath.dblFollowerDiameter + myPath.dblPathClearance) / 2
        ' The blank must be a CamBlankCylinder, because these radii are read from myCylinderBlank,
        ' which stays Nothing for a cube blank.
        Dim dblLowerR = myCylinderBlank.dblBlankDiameter / 2 - myPath.dblPathDepth
        Dim dblUpperR As Double = myCylinderBlank.dblBlankDiameter / 2
        ' The mid radii come from the path for the current blnCreatingModel setting, and they set
        ' how far each wall point lies from the axis.
        Dim dblUpperMidR As Double = myPath.dblBlankDiameterUpper(blnCreatingModel) / 2
        Dim dblLowerMidR As Double = myPath.dblBlankDiameterLower(blnCreatingModel) / 2
        ' 上槽长度 and 下槽长度 are PI times the hypotenuse of a diameter and half the groove width. 上槽长度
        ' uses the blank diameter less twice the path depth; 下槽长度 uses the full diameter. Angles
        ' are turned into lengths with angle / 360 * length, and lengths back into angles with
        ' length / length * TWO_PI.
        Dim 上槽长度 As Double = PI * Sqrt((myCylinderBlank.dblBlankDiameter - myPath.dblPathDepth * 2) ^ 2 + ((myPath.dblFollowerDiameter + myPath.dblPathClearance) / 2) ^ 2)
        Dim 下槽长度 As Double = PI * Sqrt((myCylinderBlank.dblBlankDiameter) ^ 2 + ((myPath.dblFollowerDiameter + myPath.dblPathClearance) / 2) ^ 2)


        dblLineAngle = 0
        Dim dblSinSlope As Double = (SegmentArray(0, 0) - SegmentArray(0, 0))
        Dim dblCosSlope As Double = (SegmentArray(0, 0) + SegmentArray(0, 0))

        Dim dblHyp As Double
        Dim dblTempAngle As Double


        ' First pass: X = -sin and Y = cos, so angle 0 points along +Y. Example: an angle of 90 on
        ' a radius of 50 gives (-50, 0).
        For X = 0 To SegmentArray.Length / 14 - 1
            dB(X, 0) = -Sin(SegmentArray(1, X) * DEG_TO_RAD) * dblUpperR
            dB(X, 1) = Cos(SegmentArray(1, X) * DEG_TO_RAD) * dblUpperR
            dB(X, 2) = SegmentArray(0, X)
        Next X

        Dim Angle1 As Double

        For X = 0 To SegmentArray.Length / 14 - 1

            'The application methods of traverse circuit taper of the three dimensional cam

            ' Find hypotenus and calculate slope angle
            Dim dblLineAngle2 As Double
            ' The end samples use the segment's start and end angles because they lack a neighbour
            ' on one side. The point at dblHyp is turned by the angle and pushed sideways by half
            ' the groove width, so its distance from the axis is exactly dblUpperMidR. A half
            ' width larger than that radius makes Sqrt return NaN.
            If X = 0 Then
                dblHyp = Sqrt(-(dblPathMidWidth ^ 2) + dblUpperMidR ^ 2)
                dblTempAngle = mySeg.dblStartAngle * DEG_TO_RAD
                dB(X, 3) = -Sin(dblTempAngle) * dblHyp + Cos(dblTempAngle) * (dblPathMidWidth)
                dB(X, 4) = Cos(dblTempAngle) * dblHyp + Sin(dblTempAngle) * (dblPathMidWidth)
                dB(X, 5) = SegmentArray(0, X)
            ElseIf X = (SegmentArray.Length / 14) - 1 Then
                dblHyp = Sqrt(-dblPathMidWidth ^ 2 + dblUpperMidR ^ 2)
                dblTempAngle = mySeg.dblEndAngle * DEG_TO_RAD
                dB(X, 3) = -Sin(dblTempAngle) * dblHyp + Cos(dblTempAngle) * (dblPathMidWidth)
                dB(X, 4) = Cos(dblTempAngle) * dblHyp + Sin(dblTempAngle) * (dblPathMidWidth)
                dB(X, 5) = SegmentArray(0, X)
            Else
                ' Interior samples take the slope toward sample X + 1 on the unrolled surface.
                ' They offset the pitch point perpendicular to that slope by half the groove
                ' width, then wrap the resulting length back onto dblUpperMidR. The last-sample
                ' branch exists so that X + 1 never runs past the array.
                dblLineAngle2 = CalculateLineAngle(SegmentArray(1, X) / 360 * 上槽长度, SegmentArray(0, X), SegmentArray(1, X + 1) / 360 * 上槽长度, SegmentArray(0, X + 1))
                Dim x1 = SegmentArray(1, X) / 360 * 上槽长度 - Sin((dblLineAngle2) * DEG_TO_RAD) * dblPathMidWidth
                Dim y1 = SegmentArray(0, X) + Cos((dblLineAngle2) * DEG_TO_RAD) * dblPathMidWidth
                dB(X, 3) = -Sin((x1) / 上槽长度 * TWO_PI) * dblUpperMidR
                dB(X, 4) = Cos((x1) / 上槽长度 * TWO_PI) * dblUpperMidR
                dB(X, 5) = y1
            End If


            ' The opposite wall uses the same construction, but with the sideways offset negated
            ' and with dblLowerMidR and 下槽长度.
            If X = 0 Then
                dblHyp = Sqrt(-(dblPathMidWidth ^ 2) + dblLowerMidR ^ 2)
                Angle1 = mySeg.dblStartAngle * DEG_TO_RAD
                dB(X, 6) = -Sin(Angle1) * dblHyp + Cos(Angle1) * (-dblPathMidWidth)
                dB(X, 7) = Cos(Angle1) * dblHyp + Sin(Angle1) * (-dblPathMidWidth)
                dB(X, 8) = SegmentArray(0, X)
            ElseIf X = (SegmentArray.Length / 14) - 1 Then
                dblHyp = Sqrt(-dblPathMidWidth ^ 2 + dblLowerMidR ^ 2)
                Angle1 = mySeg.dblEndAngle * DEG_TO_RAD
                dB(X, 6) = -Sin(Angle1) * dblHyp + Cos(Angle1) * (-dblPathMidWidth)
                dB(X, 7) = Cos(Angle1) * dblHyp + Sin(Angle1) * (-dblPathMidWidth)
                dB(X, 8) = SegmentArray(0, X)
            Else
                dblLineAngle2 = CalculateLineAngle(SegmentArray(1, X) / 360 * 下槽长度, SegmentArray(0, X), SegmentArray(1, X + 1) / 360 * 下槽长度, SegmentArray(0, X + 1))
                Dim x1 = SegmentArray(1, X) / 360 * 下槽长度 - Sin((dblLineAngle2) * DEG_TO_RAD) * -dblPathMidWidth
                Dim y1 = SegmentArray(0, X) + Cos((dblLineAngle2) * DEG_TO_RAD) * -dblPathMidWidth
                dB(X, 6) = -Sin((x1) / 下槽长度 * TWO_PI) * dblLowerMidR
                dB(X, 7) = Cos((x1) / 下槽长度 * TWO_PI) * dblLowerMidR
                dB(X, 8) = y1
            End If
        Next X

        Dim dblNormalX As Double


        Dim dblAngle1 As Double
        Dim dblHyp1 As Double
        Dim Radius As Double = myCylinderBlank.dblBlankDiameter / 2
        ' dblNormalY is the path depth minus the blank radius, which is negative whenever the
        ' depth is smaller than the radius.
        Dim dblNormalY As Double = myPath.dblPathDepth - Radius


        ' Third pass: the direction between the two wall points is turned by 90 degrees, and both
        ' points move along it by -dblNormalX. Example: radius 50, depth 5 and a chord of 10 give
        ' 5 - 50 - Sqrt(2500 - 25) ≈ -94.75, so each point moves about 94.75. A chord longer than
        ' the diameter makes Sqrt return NaN. Columns 11 and 14 copy the axial values unchanged.
        For X = 0 To SegmentArray.Length / 14 - 1
            dblAngle1 = CalculateLineAngle(dB(X, 3), dB(X, 4), dB(X, 6), dB(X, 7))
            dblAngle1 = dblAngle1 * DEG_TO_RAD
            dblAngle1 += PI / 2
            dblHyp1 = Sqrt((dB(X, 3) - dB(X, 6)) ^ 2 + (dB(X, 4) - dB(X, 7)) ^ 2)
            dblNormalX = dblNormalY - Sqrt(Radius ^ 2 - (dblHyp1 / 2) ^ 2)
            dB(X, 9) = Cos(dblAngle1) * -dblNormalX + dB(X, 3)
            dB(X, 10) = Sin(dblAngle1) * -dblNormalX + dB(X, 4)
            dB(X, 12) = Cos(dblAngle1) * -dblNormalX + dB(X, 6)
            dB(X, 13) = Sin(dblAngle1) * -dblNormalX + dB(X, 7)
            dB(X, 11) = dB(X, 5)
            dB(X, 14) = dB(X, 8)
        Next X

    End Sub

    'Returns the X and Y coordinates of the normal of the line tangent between the arm and the path, extended to intersect the path
    Sub GetNormals(ByVal dblPivotX As Double, ByVal dblPivotY As Double, ByVal dArmAngle As Double, ByVal dStartArmAngle As Double, ByVal dblArmLength As Double, ByRef dNormalX As Double, ByRef dNormalY As Double, ByRef dNormalPitchLength As Double, ByVal blnFlip As Boolean, ByVal myDir As DirectionRotational)

        ' dTempAngle is the pivot direction from Atan of Y over X, which spans only -90 to 90
        ' degrees, so the sign branches below pick the quadrant. A zero pivot X gives an infinite
        ' or NaN ratio rather than an exception.
        Dim dTempAngle As Double = Atan(dblPivotY / dblPivotX)
        ' Each direction, flip and quadrant case places the arm end at the pivot plus ArmLength
        ' along dTempAngle, adding or subtracting the total arm angle dArmAngle + dStartArmAngle
        ' and sometimes adding PI. A pivot X or Y of exactly zero falls into the else branches.
        ' Every clockwise case negates the resulting Y.
        If myDir = DirectionRotational.ClockWise Then
            If blnFlip Then
                If dblPivotX < 0 Then
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX + (Cos(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength))
                    Else
                        dNormalX = dblPivotX + (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength))
                    End If
                Else
                    If dblPivotY > 0 Then

                        dNormalX = dblPivotX + (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength))
                    Else
                        dNormalX = dblPivotX + (Cos(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength))
                    End If
                End If
            Else
                If dblPivotX < 0 Then
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX + (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength))
                    Else
                        dNormalX = dblPivotX + (Cos(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength))
                    End If
                Else
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX - (Cos(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength))
                    Else
                        dNormalX = dblPivotX + (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                        dNormalY = -(dblPivotY + (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength))
                    End If
                End If
            End If
            ' The pitch length is the arm end's distance from the origin. Example: a normal at (3,
            ' -4) gives 5.
            dNormalPitchLength = Sqrt(dNormalX ^ 2 + dNormalY ^ 2)
        Else

            ' The counter-clockwise cases keep the pivot's Y sign and add or subtract the arm
            ' vector directly.
            If blnFlip Then
                If dblPivotX < 0 Then
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX + (Cos(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY - (Sin(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                    Else
                        dNormalX = dblPivotX + (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY + (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                    End If
                Else
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX - (Cos((dArmAngle + dStartArmAngle) * DEG_TO_RAD + dTempAngle) * dblArmLength)
                        dNormalY = dblPivotY - (Sin((dArmAngle + dStartArmAngle) * DEG_TO_RAD + dTempAngle) * dblArmLength)
                    Else
                        dNormalX = dblPivotX - (Cos(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY - (Sin(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                    End If
                End If
            Else
                If dblPivotX < 0 Then
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX - (Cos(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                        dNormalY = dblPivotY - (Sin(dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                    Else
                        dNormalX = dblPivotX + (Cos(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY - (Sin(-dTempAngle + (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                    End If
                Else
                    If dblPivotY > 0 Then
                        dNormalX = dblPivotX - (Cos(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY + (Sin(dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD + PI) * dblArmLength)
                    Else
                        dNormalX = dblPivotX - (Cos(-dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                        dNormalY = dblPivotY + (Sin(-dTempAngle - (dArmAngle + dStartArmAngle) * DEG_TO_RAD) * dblArmLength)
                    End If
                End If
            End If
            dNormalPitchLength = Sqrt(dNormalX ^ 2 + dNormalY ^ 2)
        End If



    End Sub


    ''' <summary>
    ''' Returns the most negative acceleration, clamped to at most 0. Example: samples 3, -2 and -7
    ''' give -7, while all-positive samples give 0. An array with zero columns makes Min throw
    ''' InvalidOperationException.
    ''' </summary>
    Function getMaxNegativeAccel(ByVal mySeg As CamPathSegment) As Double
        If mySeg.dblSegArray Is Nothing Then Return 0
        Return Enumerable.Range(0, mySeg.dblSegArray.GetLength(1)).Min(Function(i) Math.Min(mySeg.dblSegArray(CT.Acceleration, i), 0))
    End Function
    ''' <summary>
    ''' Mirror of the negative case: the largest acceleration, floored at 0. Example: samples 3, -2
    ''' and -7 give 3.
    ''' </summary>
    Function getMaxPositiveAccel(ByVal mySeg As CamPathSegment) As Double
        If mySeg.dblSegArray Is Nothing Then Return 0
        Return Enumerable.Range(0, mySeg.dblSegArray.GetLength(1)).Max(Function(i) Math.Max(mySeg.dblSegArray(CT.Acceleration, i), 0))
    End Function
    '''<summary>Gets the peak veloctriy of a SEGMENT.</summary>
    Function getMaxVelocity(ByVal mySeg As CamPathSegment) As Double
        If mySeg.dblSegArray Is Nothing Then Return 0
        ' Signs are dropped before the maximum is taken, so a velocity of -9 outranks 5.
        Return Enumerable.Range(0, mySeg.dblSegArray.GetLength(1)).Max(Function(i) Math.Abs(mySeg.dblSegArray(CT.Velocity, i)))
    End Function

    ''' <summary>
    ''' Returns the change in arm angle that moves the arm end from StartOffset to Offset. In the
    ''' cylindrical case, offsets are measured along one axis from the pivot's Py, and the result is
    ''' a difference of two Acos values in radians. Otherwise the offsets act as sides of a triangle
    ''' with the pivot distance and the arm length.
    ''' </summary>
    Function GetArmAngleAtOffset(ByVal Px As Double, ByVal Py As Double, ByVal ArmLen As Double, ByVal Offset As Double, ByVal StartOffset As Double, ByVal isCyclindrical As Boolean) As Double

        Dim dblLength As Double = Sqrt(Px ^ 2 + Py ^ 2)
        If isCyclindrical Then

            If Offset > 5.99 Then 'when more than 5.99, the offset is so large that it acts as a line
                dblLength = dblLength + 1 - 1
            End If
            ' The branch keeps the start Acos argument non-negative. Example: Py 0, ArmLen 10,
            ' StartOffset 5 and Offset 8 give Acos(0.8) - Acos(0.5) ≈ 0.6435 - 1.0472 = -0.4037.
            ' An offset further than ArmLen from Py makes Acos return NaN.
            If Py < StartOffset Then
                Dim alpha As Double = Acos((StartOffset - Py) / ArmLen)
                Dim beta As Double = Acos((Offset - Py) / ArmLen)
                Return beta - alpha
            Else
                Dim alpha As Double = Acos((Py - StartOffset) / ArmLen)
                Dim beta As Double = Acos((Py - Offset) / ArmLen)

                Return beta - alpha
            End If
        Else
            ' When the pivot distance exceeds either offset plus the arm length, no triangle can
            ' close, so 0 is returned before ObliqueTriangleSolveA is called.
            If dblLength > StartOffset + ArmLen Then Return 0
            If dblLength > Offset + ArmLen Then Return 0

            Dim alpha = ObliqueTriangleSolveA(StartOffset, dblLength, ArmLen)

            If Offset > 5.99 Then 'when more than 5.99, the offset is so large that it acts as a line
                dblLength = dblLength + 1 - 1
            End If
            Dim beta = ObliqueTriangleSolveA(Offset, dblLength, ArmLen)

            ' The difference is negated, the reverse of the cylindrical branch's beta - alpha.
            Return -(beta - alpha)
        End If
    End Function

End Module

''' <summary>
''' Abstract base built on Materials that holds a cam part's storage path and name, shown in the
''' property grid under a cam blank category.
''' </summary>
<Serializable()> <System.ComponentModel.DefaultProperty("Cam_Standard")> _
Public MustInherit Class CamName
    Inherits Materials
    Protected m_strPath As String
    Protected m_strName As String

    Protected Sub New()
        ' A new object reports this placeholder text as its path until a real one is assigned, and
        ' strFullPathName joins it with the name.
        m_strPath = "File Not Saved"
    End Sub

    Protected m_enmAxis As enmAxis = enmAxis.Y
    <System.ComponentModel.Category("a Cam Blank Data"), _
    System.ComponentModel.Description(".")> _
    Public Property Axis As enmAxis
        Get
            Return m_enmAxis
        End Get
        Set(ByVal value As enmAxis)
            m_enmAxis = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property strPath() As String
        Get
            Return m_strPath
        End Get
        Set(ByVal value As String)
            m_strPath = value
        End Set
    End Property

    <System.ComponentModel.Category("a Cam Blank Data"), _
    System.ComponentModel.Description("Sets the name for the part file.")> Public ReadOnly Property Path_File() As String
        Get
            Return strPath
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property strName() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            ' Renaming cascades: every path on any cube or cylinder blank in colComponents whose
            ' Cam_Blank_Name equals the old name is pointed at the new one. The first assignment,
            ' made while the old name is Nothing, skips the scan. The part lists are refreshed in
            ' both cases.
            Dim strOld As String = strName
            m_strName = value

            If strOld IsNot Nothing Then
                For Each objComponent As Object In colComponents
                    If TypeOf objComponent Is CamBlankCube Or TypeOf objComponent Is CamBlankCylinder Then
                        For Each myPath As CamPath In objComponent.colPaths
                            If myPath.Cam_Blank_Name = strOld Then
                                myPath.Cam_Blank_Name = value

                            End If
                        Next
                    End If
                Next
            End If
            frmBraleNex.UpdateActivePartLists(False)
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property strFullPathName() As String
        Get
            ' Always joins with a backslash and appends no extension.
            Return m_strPath & "\" & m_strName
        End Get
        Set(ByVal value As String)
            ' Values of four characters or fewer change nothing. A trailing .ctxcom is stripped
            ' from the name; otherwise the whole tail after the last slash becomes the name,
            ' provided that slash lies past position 2. Example: C:\Cams\Drum.ctxcom gives path
            ' C:\Cams and name Drum, while D:\x\Lift.par gives D:\x and Lift.par.
            If value.Length > 4 Then
                Dim intLastSlash As Integer = Math.Max(InStrRev(value, "\"), InStrRev(value, "/"))
                Dim intLastPeriod As Integer = InStrRev(value, ".")
                If intLastSlash > intLastPeriod Then intLastPeriod = 0
                ' Both parts are set through the property setters, so the strName rename cascade
                ' and list refresh also run here.
                If Right(value, 7) = ".ctxcom" And intLastSlash > 0 Then
                    strPath = Left(value, intLastSlash - 1)
                    strName = Mid(value, intLastSlash + 1, value.Length - intLastSlash - 7)
                ElseIf intLastSlash > 2 Then
                    strPath = Left(value, intLastSlash - 1)
                    strName = Mid(value, intLastSlash + 1, value.Length - intLastSlash - 0)
                End If

            Else
                'Something went wrong here

            End If
        End Set
    End Property

End Class
