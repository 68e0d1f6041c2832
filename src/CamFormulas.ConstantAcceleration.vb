' Builds a table of motion values for a cam segment whose follower rises or falls with constant
' acceleration over the first half and constant deceleration over the second. The routine first
' handles the early exits: no blank, a Twist_Trax path (sent to Get_TwistTrax) or a cached result.
' Otherwise it steps across the segment angle, storing height, derivatives, pressure angle,
' torque, normal force, a marker and a transverse offset. GetRadiusofCurvature and
' GetContactStress then work on the filled array, and the result is stored back on the segment as
' its cache.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module CamFormulas

#Region "Functions"

#Region "Cam Path Functions"

    ''' <summary>
    ''' SegmentArray is both the output and the cache exchange, and it is replaced or set to Nothing
    ''' here. intDualPos 2 and 3 shift both offsets by half the dual follower separation; any other
    ''' value leaves them as read from the segment.
    ''' </summary>
    Public Sub Get_ConstantAcceleration(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray As Double(,), ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'This subroutine will calculate and return values for the cam path
        'in question for the considered range
        Dim dblStartAng As Double
        Dim dblEndAng As Double
        Dim dblStartOff As Double
        Dim dblEndOff As Double

        Dim objBlank As Object
        Dim dblRadiusOfBlank As Double
        Dim dblSegLength As Double
        Dim dblLift As Double
        Dim dblBaseLength As Double
        Dim sngV As Single
        Dim blnTest As Boolean
        Dim halfShift As Double
        Dim dblFraction As Double
        Dim dblX As Double
        Dim dblH As Double
        Dim dblHPrime As Double
        Dim dblHDoublePrime As Double
        Dim dblAlpha As Double
        Dim dblTorque As Double
        Dim dblNF As Double
        Dim dblR_Inf As Double
        Dim dblSpringRate As Double
        Dim dblXp As Double
        Dim dblTransInMotionAng As Double

        Dim sngFabActV As Double

        Dim intIntPoint As Short
        Dim sngIntPrec As Short

        'Interpolation variables.
        Dim dblIntPrecision As Double
        Dim intArraySize As Integer

        ' Returning here leaves SegmentArray exactly as the caller passed it.
        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        If myPath.Path_Type = PathType.Twist_Trax.ToString Then
            ' The segment's own motion type is passed on, so the constant-acceleration formulas
            ' below are not used for this path type.
            Call Get_TwistTrax(myPath, mySegment, SegmentArray, mySegment.enmMotionType, myPrecision)
            Exit Sub
        End If

        'Get segment angles.
        dblStartAng = mySegment.dblStartAngle
        dblEndAng = mySegment.dblEndAngle

        'Get segment radial offsets.
        dblStartOff = mySegment.dblStartOffset
        dblEndOff = mySegment.dblEndOffset

        ' With a separation of 0.5, the left follower (2) gets both offsets raised by 0.25 and the
        ' right follower (3) gets both lowered by 0.25, so the whole lift curve moves.
        If intDualPos = 2 Then      'Left
            dblStartOff += myPath.dblDualFollowerSeparation / 2
            dblEndOff += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then  'Right
            dblStartOff -= myPath.dblDualFollowerSeparation / 2
            dblEndOff -= myPath.dblDualFollowerSeparation / 2
        End If      'If intDualPos = 2 Then      'Left

        'Get mainform variables.
        objBlank = myPath.objBlank
        With objBlank
            ' The blank dimension is scaled by the ratio of the path's Inch factor to the blank's,
            ' which puts it in the path's units.
            dblRadiusOfBlank = CDbl(.dblBlankDiameter * myPath.Inch / .inch)
        End With        'With objBlank'
        dblBaseLength = myPath.dblPathDepth
        dblSegLength = dblEndAng - dblStartAng      'Range of motion.
        dblLift = dblEndOff - dblStartOff           'Range of lift.
        halfShift = mySegment.dblN
        ' This is the time in seconds the segment takes to pass: a 90 degree segment at 60 RPM
        ' gives 90/360 × 1 s = 0.25 s. The derivatives below divide by this, so they are per
        ' second rather than per degree.
        dblTransInMotionAng = dblSegLength / 360 * (60 / objBlank.dblRPM)

        'Get precision.
        sngIntPrec = myPrecision.GetHashCode

        'Get base velocity.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    ' For a cylinder, fabrication uses the full blank size, while analysis uses
                    ' the size reduced by the path depth. Top and Bottom leave sngV unset here
                    ' because it is recomputed at each point inside the loop.
                    sngV = CSng(PI * dblRadiusOfBlank * (objBlank.dblRPM / 60))
                Else
                    sngV = CSng(PI * (dblRadiusOfBlank - dblBaseLength) * (objBlank.dblRPM / 60))
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngV = CSng(dblRadiusOfBlank * (objBlank.dblRPM / 60))
        End Select

        'Check and see if the range of motion is zero,
        'if so then return without calculating anything.
        blnTest = False
        ' A zero or negative range gives Nothing and skips the cache update at the end.
        If dblSegLength <= 0 Then
            SegmentArray = Nothing
        Else
            ' Without a forced recalculation, the segment's stored array is returned even if it
            ' was never computed.
            If Not blnForceRecalculation Then
                SegmentArray = mySegment.dblSegArray
                Exit Sub
            End If      'If Not blnForceRecalculation Then

            dblIntPrecision = mySegment.GetStepInc
            ' For a 90 degree range and a 0.5 step, the size is 180, so columns 0 to 180 hold 181
            ' points. The 0.00001 keeps rounding from dropping the last column.
            intArraySize = CInt((dblSegLength + 0.00001) / dblIntPrecision)
            ReDim SegmentArray(13, intArraySize)

            'Loop through the segment and get the slides for the current fraction
            For dblX = 0 To dblSegLength + 0.00001 Step dblIntPrecision
                dblFraction = dblX / dblSegLength
                ' The two parabolas meet at half the range. With lift 1, a fraction of 0.25 gives
                ' H = 0.125 and 0.75 gives H = 0.875. Both halves give H = 0.5 and velocity
                ' 2·lift/T at 0.5, while the acceleration flips sign there.
                If dblFraction < 0.5 Then
                    'Calculate the height of the cam profile.
                    dblH = 2 * dblLift * dblFraction ^ 2
                    'Calculate the first derivative of the cam profile.
                    dblHPrime = 4 * dblLift * dblFraction / dblTransInMotionAng
                    'Get the second derivative of the cam profile or acceleration.
                    dblHDoublePrime = 4 * dblLift / dblTransInMotionAng ^ 2
                Else
                    'Calculate the height of the cam profile.
                    dblH = dblLift - 2 * dblLift * (1 - dblFraction) ^ 2
                    'Calculate the first derivative of the cam profile.
                    dblHPrime = 4 * dblLift * ((1 - dblFraction) / dblTransInMotionAng)
                    'Get the second derivative of the cam profile or acceleration.
                    dblHDoublePrime = -(4 * dblLift) / dblTransInMotionAng ^ 2
                End If
                'to eliminate hash mark, recalc X
                If Round(dblX, 2) = 0 Then
                    sngFabActV = 99999999.9 * Sign(dblLift)
                ElseIf Round(dblX, 2) = Round(dblSegLength / 2, 2) Then
                    sngFabActV = 99999999.9 * Sign(dblLift) * -1
                ElseIf Round(dblX, 2) = Round(dblSegLength, 2) Then
                    sngFabActV = 99999999.9 * Sign(dblLift)
                Else
                    sngFabActV = 0
                End If

                'Calculate the spring compression rate.
                dblSpringRate = GetSpringCompRate(myPath, dblH + dblStartOff)
                'Get the pressure angle.
                Select Case myPath.Path_Surface
                    Case PathSurface.Cylinder.ToString
                        ' The pressure angle is in degrees, from the follower velocity against the
                        ' surface speed. When sngV is zero it is overwritten with 0, and torque
                        ' and normal force are not recomputed.
                        dblAlpha = Atan(dblHPrime / sngV) / (PI / 180)
                        If sngV <> 0 Then
                            ' The lever arm passed for torque is half of the blank size less the
                            ' path depth.
                            dblTorque = GetTorque(myPath, mySegment, dblHDoublePrime, (dblRadiusOfBlank - dblBaseLength) / 2, CSng(dblAlpha), CSng(dblSpringRate))
                            dblNF = GetNormalForce(myPath, mySegment, dblHDoublePrime, CSng(dblAlpha), CSng(dblSpringRate))
                        Else
                            dblAlpha = 0
                        End If      'If sngV <> 0 Then
                        'Get Transvese offset
                        If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                            dblXp = myPath.dblTranslatingOffset
                        ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                            ' For an oscillating follower, the absolute position is treated as an
                            ' arm angle in degrees.
                            dblXp = myPath.dblPivotX - myPath.dblArmLength * Cos((dblH + dblStartOff) * (PI / 180))
                        Else
                            dblXp = 0
                        End If      ''If myPath.Follower_Type = FollowerType.Translat
                    Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                        ' On a face, the follower's distance from the centre is its absolute
                        ' position.
                        dblR_Inf = dblH + dblStartOff
                        If dblR_Inf <> 0 And myPath.dblTranslatingOffset <> 0 Then
                            dblXp = Atan(myPath.dblTranslatingOffset / dblR_Inf)
                        Else
                            dblXp = 0
                        End If
                        Dim Radius As Double = Sqrt((dblH + dblStartOff) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                        ' The surface speed depends on the point's own radius, which combines the
                        ' radial position and the translating offset, so it changes at each step.
                        sngV = CSng(2 * PI * (objBlank.dblRPM / 60) * Radius)
                        If sngV <> 0 Then
                            dblAlpha = Atan(dblHPrime / sngV) / (PI / 180)
                            ' The offset adds a geometric angle, which is subtracted for clockwise
                            ' rotation and added otherwise.
                            Dim alphaH As Double = Formulas.ArcSin(myPath.dblTranslatingOffset / Radius) / (PI / 180)
                            If objBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                                dblAlpha -= alphaH
                            Else
                                dblAlpha += alphaH
                            End If
                            dblTorque = GetTorque(myPath, mySegment, dblHDoublePrime, (dblH + dblStartOff), CSng(dblAlpha), CSng(dblSpringRate))
                            dblNF = GetNormalForce(myPath, mySegment, dblHDoublePrime, CSng(dblAlpha), CSng(dblSpringRate))
                        End If      'If sngV <> 0 Then
                    Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                        If sngV <> 0 Then
                            dblAlpha = Atan(dblHPrime / sngV) / (PI / 180)
                            ' Upper and Lower surfaces store no torque, only the normal force.
                            dblTorque = 0
                            dblNF = GetNormalForce(myPath, mySegment, dblHDoublePrime, CSng(dblAlpha), CSng(dblSpringRate))
                        Else
                            dblAlpha = 0
                        End If      'If sngV <> 0 Then
                End Select      'Select Case myPath.Path_Surface

                'Store values.
                SegmentArray(0, intIntPoint) = dblH + dblStartOff
                SegmentArray(1, intIntPoint) = dblX + dblStartAng
                SegmentArray(2, intIntPoint) = dblH
                SegmentArray(3, intIntPoint) = dblX
                SegmentArray(4, intIntPoint) = dblHPrime
                SegmentArray(5, intIntPoint) = dblHDoublePrime
                SegmentArray(6, intIntPoint) = dblAlpha
                SegmentArray(7, intIntPoint) = dblTorque
                SegmentArray(8, intIntPoint) = dblNF
                SegmentArray(11, intIntPoint) = sngFabActV
                SegmentArray(12, intIntPoint) = dblXp

                ' The column index starts at 0 and advances once per step, matching the size
                ' worked out for the ReDim.
                intIntPoint += 1
            Next        'For dblX = 0 To dblSegLength Step dblIntPrecision

            ' These run only after the loop, so they see every point already stored.
            GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
            GetContactStress(objBlank, myPath, mySegment, SegmentArray)

            ' Storing the array here is what later calls without forced recalculation return.
            mySegment.dblSegArray = SegmentArray
        End If      'If dblSegLength <= 0 Then

    End Sub

#End Region

#End Region        'Cam Path Functions

End Module      'CamFormulas
