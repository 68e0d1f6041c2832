' Builds sampled motion tables for cam path segments whose rise blends a cycloidal piece with a
' simple harmonic piece, with one routine for each order of the two pieces. Each routine reads the
' segment's angles and offsets and shifts them for a dual follower if needed. It then splits the
' angular span between the pieces using the segment's N and steps through the span, filling one
' column per sample with position, angle, velocity, acceleration, jerk, pressure angle, torque,
' normal force and a fabrication offset. The finished array goes to GetRadiusofCurvature and
' GetContactStress and is then stored on the segment. Later calls that don't force recalculation
' return that stored array unchanged.
Partial Module CamFormulas

    ''' <summary>
    ''' Fills SegmentArray for a cycloidal start blended into a harmonic finish. With N = 1 and a 90
    ''' degree segment, each piece spans 45 degrees. The cycloid runs the first half of a full
    ''' cycloid period and the harmonic runs the second half of a cosine half-wave, so they meet
    ''' with equal displacement, equal velocity and zero acceleration.
    ''' </summary>
    Public Sub Get_CycloidalHarmonic(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'Variables
        Dim dblFollowerDisp As Double
        Dim dblFollowerVel As Double
        Dim sngVelocity As Single
        Dim dblFollowerAcc As Double
        Dim dblPressureAngle As Double
        Dim dblTorque As Double
        Dim dblNormalForce As Double
        Dim dblFabOff As Double
        Dim dblJerkFollower As Double
        Dim dblRadialDisp As Double

        'Cam Blank Variables
        Dim objPart As Object
        Dim dblBlankDia As Double
        Dim dblPathDepth As Double

        Dim dblThetaTotal As Double
        Dim dblOffsetTotal As Double

        Dim dblCycloidTheta As Double
        Dim dblHarmonicTheta As Double
        Dim dblHarmonicConstant As Double
        Dim dblCycloidConstant As Double
        Dim dblCycloidDuration As Double
        Dim dblHarmonicDuration As Double

        Dim dblCurrentAngle As Double
        Dim dblPhase As Double
        Dim dblN As Double
        Dim dblStepInc As Double
        Dim intUpperIndex As Integer
        Dim shtArrayIndex As Short
        Dim dblSpringCompRate As Double

        Dim dblFullEventDuration As Double

        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblStartOffset As Double
        Dim dblEndOffset As Double

        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        'Adjust for Dual Follower.  
        'Note: Absolute value of starting and ending offset already known to be negative.

        If intDualPos = 2 Then 'Dual 2
            ' Both offsets move by the same half separation, so dblOffsetTotal is unchanged. Only
            ' the absolute positions shift: row 0 and the spring rate and fabrication offset
            ' lookups. Any intDualPos other than 2 or 3 leaves the stored offsets as they are.
            dblStartOffset = dblStartOffset + myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'Dual 1
            dblStartOffset = dblStartOffset - myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset - myPath.dblDualFollowerSeparation / 2
        End If

        objPart = GetComponentByName(myPath.Cam_Blank_Name)
        ' The blank diameter is scaled by the ratio of the path's Inch factor to the blank's inch
        ' factor, so it is in the path's units before it enters the velocity references; objPart
        ' is late-bound, so these members are resolved at run time.
        dblBlankDia = objPart.dblBlankDiameter * myPath.Inch / objPart.inch
        dblPathDepth = myPath.dblPathDepth

        dblThetaTotal = dblEndAngle - dblStartAngle
        dblOffsetTotal = dblEndOffset - dblStartOffset

        dblN = mySegment.dblN
        ' Seconds for the segment: its share of a revolution times the seconds per revolution.
        ' Example: 90 degrees at 60 RPM gives 90/360 * 60/60 = 0.25 s.
        dblFullEventDuration = dblThetaTotal / 360 * (60 / objPart.dblRPM)

        ' The span check runs before the cache check, so a zero or reversed span yields Nothing
        ' even when the segment already holds a stored array.
        If dblThetaTotal <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ''''Check for previous calculation.  Return Prior Calcs if the Segment has been calculated alread...
        If blnForceRecalculation = False Then
            ' The array last stored on the segment is returned as it is, so none of the dual,
            ' precision or fabrication arguments affect the result on this path.
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        ''''------------------CYCLOID----------------------------
        Dim dblLayback As Double
        Dim dblCycloidJerkRatio As Double
        Dim dblCycloidTransitionLayBack As Double

        dblLayback = 0.5601 * dblOffsetTotal * 2
        dblCycloidJerkRatio = (0.8798) * (dblOffsetTotal)
        dblCycloidTransitionLayBack = (0.1202) * (dblOffsetTotal)

        ''''------------------Variable Setup
        Dim blnSwitch As Boolean = False

        ' N = 0 is treated as 1, which gives an even split of angle and time between the two
        ' pieces.
        If dblN = 0 Then dblN = 1
        ' The cycloid gets 1/(1+N) of the angle and time and the harmonic gets the rest. The rise
        ' is split as pi/(pi+4N) and 4N/(pi+4N), which sum to the whole offset O; with N = 1 that
        ' is about 0.44 and 0.56 of O. With this ratio, the cycloid's velocity at the junction,
        ' 2C/Dc, equals the harmonic's, pi*H/(2*Dh): both reduce to 2*pi*O*(1+N)/((pi+4N)*D) for a
        ' total duration D.
        dblCycloidTheta = dblThetaTotal / (1 + dblN)
        dblHarmonicTheta = dblThetaTotal - dblCycloidTheta
        dblCycloidConstant = Math.PI / (Math.PI + 4 * dblN) * dblOffsetTotal
        dblHarmonicConstant = 4 * dblN / (Math.PI + 4 * dblN) * dblOffsetTotal
        dblCycloidDuration = dblFullEventDuration / (1 + dblN)
        dblHarmonicDuration = dblFullEventDuration - dblCycloidDuration

        Dim shtPrecision As Short = CShort(myPrecision.GetHashCode)

        ' Sets the surface speed used as the pressure angle reference. Cylinder uses pi times the
        ' diameter (the full blank diameter for fabrication, otherwise reduced by the path depth)
        ' times revolutions per second. Example: diameter 4, depth 0.5, 60 RPM, not for
        ' fabrication gives pi*3.5*1 ≈ 11.0 per second. Top and Bottom compute their speed per
        ' step inside the loop. Upper and Lower use diameter times revolutions per second.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngVelocity = Math.PI * dblBlankDia * (objPart.dblRPM / 60)   'Set Velocity reference
                Else
                    sngVelocity = Math.PI * (dblBlankDia - dblPathDepth) * (objPart.dblRPM / 60)   'Set Velocity reference
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngVelocity = dblBlankDia * (objPart.dblRPM / 60)   'Set Velocity reference
        End Select

        dblStepInc = mySegment.GetStepInc
        ' The 0.00001 tolerance lets the end angle be counted despite rounding in the division,
        ' and the loop limit carries the same tolerance. Example: 90 degrees at a 0.5 step gives
        ' an upper index of 180, so columns 0 to 180 cover angles 0 to 90.
        intUpperIndex = CInt(Math.Floor((dblThetaTotal + 0.00001) / dblStepInc))

        ' ReDim clears the array, so rows 9, 10 and 13, which this loop never writes, are still
        ' zero when the loop ends.
        ReDim SegmentArray(13, intUpperIndex)

        ' dblCurrentAngle is measured from the segment start and runs from 0 to the span, not from
        ' the absolute start angle.
        For dblCurrentAngle = 0 To dblThetaTotal + 0.00001 Step dblStepInc

            If dblThetaTotal = 0 Then Exit Sub

            dblPhase = dblCurrentAngle / dblThetaTotal
            If dblCurrentAngle <= dblCycloidTheta Then
                'Cycloidal section
                dblPhase = dblCurrentAngle / (2 * dblCycloidTheta)
                ' Phase runs from 0 to 0.5 over this piece: the first half of a cycloid with
                ' doubled span 2*dblCycloidTheta and doubled rise 2C, which reaches exactly C at
                ' the junction. Velocity and acceleration divide by the doubled duration, so they
                ' come out per second rather than per degree.
                dblFollowerDisp = dblCycloidConstant * 2 * (dblPhase - Math.Sin(2 * Math.PI * dblPhase) / (2 * Math.PI))
                dblFollowerVel = dblCycloidConstant * 2 * ((1 - Math.Cos(2 * Math.PI * dblPhase)) / (dblCycloidDuration * 2))
                dblFollowerAcc = dblCycloidConstant * 2 * (2 * Math.PI * Math.Sin(2 * Math.PI * dblPhase) / (dblCycloidDuration * 2) ^ 2)
                ' Jerk converts the doubled span to radians and cubes it, then multiplies by the
                ' cube of the cam's angular speed, RPM/60*2*pi rad/s, turning a per-radian-cubed
                ' derivative into a per-second-cubed one.
                dblJerkFollower = 4 * Math.PI * Math.PI * (dblCycloidConstant * 2 / (dblCycloidTheta * 2 * (Math.PI / 180)) ^ 3) * Math.Cos(2 * Math.PI * dblPhase) * (objPart.dblRPM / 60 * (2 * Math.PI)) ^ 3
            Else
                'Harmonic section
                dblPhase = (dblCurrentAngle - dblCycloidTheta) / (dblHarmonicTheta * 2) + 0.5
                ' Phase starts at 0.5, so the cosine begins at its steepest point, where
                ' acceleration is zero. At the junction, 1 - cos(pi/2) = 1 gives H - H + C = C; at
                ' the end, phase 1 gives 2H - H + C = H + C, the full offset.
                dblFollowerDisp = dblHarmonicConstant * (1 - Math.Cos(Math.PI * dblPhase)) - dblHarmonicConstant + dblCycloidConstant
                dblFollowerVel = Math.PI / 2 * dblHarmonicConstant * 2 * Math.Sin(Math.PI * dblPhase) / (dblHarmonicDuration * 2)
                dblFollowerAcc = Math.PI * Math.PI / 2 * dblHarmonicConstant * 2 * Math.Cos(Math.PI * dblPhase) / (dblHarmonicDuration * 2) ^ 2
                dblJerkFollower = -(Math.PI ^ 3 / (dblHarmonicTheta * 2 * (Math.PI / 180)) ^ 3) * dblHarmonicConstant * Math.Sin(Math.PI * dblPhase) * (objPart.dblRPM / 60 * (2 * Math.PI)) ^ 3
            End If

            ' The spring rate is looked up at the absolute follower position, which includes the
            ' start offset and any dual shift.
            dblSpringCompRate = GetSpringCompRate(myPath, dblFollowerDisp + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If sngVelocity <> 0 Then
                        ' Pressure angle in degrees is the arctangent of follower velocity over
                        ' surface speed. The torque radius is half the depth-reduced diameter
                        ' whether or not blnForFab changed the speed reference.
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        dblTorque = GetTorque(myPath, mySegment, dblFollowerAcc, (dblBlankDia - dblPathDepth) / 2, dblPressureAngle, dblSpringCompRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                    Else
                        dblPressureAngle = 0
                    End If
                    ' A translating follower with a nonzero offset keeps that offset. An
                    ' oscillating follower treats the absolute position as an arm angle in degrees
                    ' and gives pivot X minus the arm's reach along X; for example, pivot 5 and
                    ' arm 4 at 60 degrees gives 5 - 2 = 3. Every other case gives 0.
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblFabOff = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblFabOff = myPath.dblPivotX - myPath.dblArmLength * Math.Cos((dblFollowerDisp + dblStartOffset) * (Math.PI / 180))
                    Else
                        dblFabOff = 0
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    ' On a face, the absolute position is a radius. The fabrication offset is
                    ' atan(offset/radius), left in radians, and it becomes 0 when either the
                    ' radius or the offset is zero.
                    dblRadialDisp = dblFollowerDisp + dblStartOffset
                    If dblRadialDisp <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        dblFabOff = Math.Atan(myPath.dblTranslatingOffset / dblRadialDisp)
                    Else
                        dblFabOff = 0
                    End If
                    ' The contact radius combines the radial position and the translating offset,
                    ' and the surface speed follows it at each step. Example: radius 3 and offset
                    ' 4 give 5, so at 60 RPM the surface speed is 2*pi*5 ≈ 31.4 per second.
                    Dim dblContactRadius As Double = Math.Sqrt((dblFollowerDisp + dblStartOffset) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    sngVelocity = 2 * Math.PI * (objPart.dblRPM / 60) * dblContactRadius   'Set Velocity reference
                    If sngVelocity <> 0 Then
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        ' The offset angle, in degrees, is subtracted from the pressure angle for
                        ' clockwise rotation and added for any other direction.
                        Dim dblOffsetAngle As Double = ArcSin(myPath.dblTranslatingOffset / dblContactRadius) / (Math.PI / 180)
                        If objPart.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblPressureAngle -= dblOffsetAngle
                        Else
                            dblPressureAngle += dblOffsetAngle
                        End If
                        ' Torque uses the radial position as its lever arm here, not the fixed
                        ' cylinder radius.
                        dblTorque = GetTorque(myPath, mySegment, dblFollowerAcc, dblFollowerDisp + dblStartOffset, dblPressureAngle, dblSpringCompRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                    End If
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    If sngVelocity <> 0 Then
                        ' Upper and Lower surfaces compute only pressure angle and normal force,
                        ' and torque is set to zero.
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                        dblTorque = 0
                    Else
                        dblPressureAngle = 0
                    End If
            End Select

            ' Rows 0 and 1 hold absolute position and cam angle. Rows 2 and 3 hold the same values
            ' relative to the segment start. Row 4 is velocity, 5 acceleration, 6 pressure angle
            ' in degrees, 7 torque, 8 normal force, 11 jerk and 12 the fabrication offset.
            SegmentArray(0, shtArrayIndex) = dblFollowerDisp + dblStartOffset
            SegmentArray(1, shtArrayIndex) = dblCurrentAngle + dblStartAngle
            SegmentArray(2, shtArrayIndex) = dblFollowerDisp
            SegmentArray(3, shtArrayIndex) = dblCurrentAngle
            SegmentArray(4, shtArrayIndex) = dblFollowerVel
            SegmentArray(5, shtArrayIndex) = dblFollowerAcc
            SegmentArray(6, shtArrayIndex) = dblPressureAngle
            SegmentArray(7, shtArrayIndex) = dblTorque
            SegmentArray(8, shtArrayIndex) = dblNormalForce
            SegmentArray(11, shtArrayIndex) = dblJerkFollower
            SegmentArray(12, shtArrayIndex) = dblFabOff
            shtArrayIndex += 1
        Next 'Angles

        ' Both calls run after every sample is written and receive the whole array. The array is
        ' then saved on the segment for later calls that don't force recalculation.
        Call GetRadiusofCurvature(objPart, myPath, mySegment, SegmentArray)
        Call GetContactStress(objPart, myPath, mySegment, SegmentArray)

        ''''Save these values to the segment...

        mySegment.dblSegArray = SegmentArray
    End Sub

    ''' <summary>
    ''' Same checks, surface handling and output rows as Get_CycloidalHarmonic, but with the
    ''' harmonic piece first and the cycloid second. The cycloid still gets 1/(1+N) of the span, so
    ''' here the harmonic takes the leading N/(1+N); with N = 3 over 120 degrees, the harmonic
    ''' covers 0 to 90 and the cycloid 90 to 120.
    ''' </summary>
    Public Sub Get_HarmonicCycloidal(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'Variables
        Dim dblFollowerDisp As Double
        Dim dblFollowerVel As Double
        Dim sngVelocity As Single
        Dim dblFollowerAcc As Double
        Dim dblPressureAngle As Double
        Dim dblTorque As Double
        Dim dblNormalForce As Double
        Dim dblFabOff As Double
        Dim dblJerkFollower As Double
        Dim dblRadialDisp As Double

        'Cam Blank Variables
        Dim objPart As Object
        Dim dblBlankDia As Double
        Dim dblPathDepth As Double

        Dim dblThetaTotal As Double
        Dim dblOffsetTotal As Double

        Dim dblCycloidTheta As Double
        Dim dblHarmonicTheta As Double
        Dim dblHarmonicConstant As Double
        Dim dblCycloidConstant As Double
        Dim dblCycloidDuration As Double
        Dim dblHarmonicDuration As Double

        Dim dblCurrentAngle As Double
        Dim dblPhase As Double
        Dim dblN As Double
        Dim dblStepInc As Double
        Dim intUpperIndex As Integer
        Dim shtArrayIndex As Short
        Dim dblSpringCompRate As Double

        Dim dblFullEventDuration As Double

        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblStartOffset As Double
        Dim dblEndOffset As Double

        dblStartAngle = mySegment.dblStartAngle
        dblEndAngle = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        'Adjust for Dual Follower.  
        'Note: Absolute value of starting and ending offset already known to be negative.

        If intDualPos = 2 Then 'Dual 2
            ' This is the same dual shift as in the first routine, so the total rise is again
            ' unaffected.
            dblStartOffset = dblStartOffset + myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'Dual 1
            dblStartOffset = dblStartOffset - myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset - myPath.dblDualFollowerSeparation / 2
        End If

        objPart = GetComponentByName(myPath.Cam_Blank_Name)
        dblBlankDia = objPart.dblBlankDiameter * myPath.Inch / objPart.inch
        dblPathDepth = myPath.dblPathDepth

        dblThetaTotal = dblEndAngle - dblStartAngle
        dblOffsetTotal = dblEndOffset - dblStartOffset

        dblN = mySegment.dblN
        dblFullEventDuration = dblThetaTotal / 360 * (60 / objPart.dblRPM)
        ' The span is checked before the cache here too, so a non-positive span always returns
        ' Nothing.
        If dblThetaTotal <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ''''Check for previous calculation.  Return Prior Calcs if the Segment has been calculated alread...
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        ''''------------------CYCLOID----------------------------
        Dim dblLayback As Double
        Dim dblCycloidJerkRatio As Double
        Dim dblCycloidTransitionLayBack As Double

        dblLayback = 0.5601 * dblOffsetTotal * 2
        dblCycloidJerkRatio = 0.8798 * (dblOffsetTotal)
        dblCycloidTransitionLayBack = 0.1202 * (dblOffsetTotal)

        ''''------------------Variable Setup
        Dim blnSwitch As Boolean = False

        ' The split formulas match the first routine's, so the velocity match at the junction
        ' holds in this order as well.
        If dblN = 0 Then dblN = 1
        dblCycloidTheta = dblThetaTotal / (1 + dblN)
        dblHarmonicTheta = dblThetaTotal - dblCycloidTheta
        dblCycloidConstant = Math.PI / (Math.PI + 4 * dblN) * dblOffsetTotal
        dblHarmonicConstant = 4 * dblN / (Math.PI + 4 * dblN) * dblOffsetTotal
        dblCycloidDuration = dblFullEventDuration / (1 + dblN)
        dblHarmonicDuration = dblFullEventDuration - dblCycloidDuration

        Dim shtPrecision As Short = CShort(myPrecision.GetHashCode)

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngVelocity = Math.PI * dblBlankDia * (objPart.dblRPM / 60)   'Set Velocity reference
                Else
                    sngVelocity = Math.PI * (dblBlankDia - dblPathDepth) * (objPart.dblRPM / 60)   'Set Velocity reference
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngVelocity = dblBlankDia * (objPart.dblRPM / 60)   'Set Velocity reference
        End Select

        dblStepInc = mySegment.GetStepInc
        ' Same tolerance and column count as in the first routine: a 90 degree span at a 0.5 step
        ' again gives 181 samples.
        intUpperIndex = CInt(Math.Floor((dblThetaTotal + 0.00001) / dblStepInc))

        ReDim SegmentArray(13, intUpperIndex)

        For dblCurrentAngle = 0 To dblThetaTotal + 0.00001 Step dblStepInc
            If dblThetaTotal = 0 Then Exit Sub

            dblPhase = dblCurrentAngle / dblThetaTotal
            If dblCurrentAngle <= dblHarmonicTheta Then
                'Harmonic section
                dblPhase = dblCurrentAngle / (2 * dblHarmonicTheta)
                ' Phase runs from 0 to 0.5: the first half of a cosine half-wave that rises from 0
                ' to H. Velocity starts at zero and acceleration starts at its peak, then falls to
                ' zero at the junction.
                dblFollowerDisp = dblHarmonicConstant * (1 - Math.Cos(Math.PI * dblPhase))
                dblFollowerVel = Math.PI / 2 * dblHarmonicConstant * 2 * Math.Sin(Math.PI * dblPhase) / (dblHarmonicDuration * 2)
                dblFollowerAcc = Math.PI * Math.PI / 2 * dblHarmonicConstant * 2 * Math.Cos(Math.PI * dblPhase) / (dblHarmonicDuration * 2) ^ 2
                dblJerkFollower = -(Math.PI ^ 3 / (dblHarmonicTheta * 2 * (Math.PI / 180)) ^ 3) * dblHarmonicConstant * Math.Sin(Math.PI * dblPhase) * (objPart.dblRPM / 60 * (2 * Math.PI)) ^ 3
            Else
                'Cycloidal section
                dblPhase = (dblCurrentAngle - dblHarmonicTheta) / (dblCycloidTheta * 2) + 0.5
                ' Cycloid phase runs from 0.5 to 1, the second half of a doubled cycloid. At phase
                ' 0.5, displacement is 2C*0.5 - C + H = H, which joins the harmonic piece; at
                ' phase 1 it is 2C - C + H = C + H, the full offset.
                dblFollowerDisp = dblCycloidConstant * 2 * (dblPhase - Math.Sin(2 * Math.PI * dblPhase) / (2 * Math.PI)) - dblCycloidConstant + dblHarmonicConstant
                dblFollowerVel = dblCycloidConstant * 2 * ((1 - Math.Cos(2 * Math.PI * dblPhase)) / (dblCycloidDuration * 2))
                dblFollowerAcc = dblCycloidConstant * 2 * (2 * Math.PI * Math.Sin(2 * Math.PI * dblPhase) / (dblCycloidDuration * 2) ^ 2)
                ' Jerk is scaled the same way as in the first routine: the doubled cycloid span in
                ' radians, cubed, times the cube of the angular speed.
                dblJerkFollower = 4 * Math.PI * Math.PI * (dblCycloidConstant * 2 / (dblCycloidTheta * 2 * (Math.PI / 180)) ^ 3) * Math.Cos(2 * Math.PI * dblPhase) * (objPart.dblRPM / 60 * (2 * Math.PI)) ^ 3
            End If

            ' As before, the spring rate uses the absolute position, so a dual shift changes it
            ' even though the relative motion is identical.
            dblSpringCompRate = GetSpringCompRate(myPath, dblFollowerDisp + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If sngVelocity <> 0 Then
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        dblTorque = GetTorque(myPath, mySegment, dblFollowerAcc, (dblBlankDia - dblPathDepth) / 2, dblPressureAngle, dblSpringCompRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                    Else
                        dblPressureAngle = 0
                    End If
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        dblFabOff = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        dblFabOff = myPath.dblPivotX - myPath.dblArmLength * Math.Cos((dblFollowerDisp + dblStartOffset) * (Math.PI / 180))
                    Else
                        dblFabOff = 0
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    dblRadialDisp = dblFollowerDisp + dblStartOffset
                    If dblRadialDisp <> 0 And myPath.dblTranslatingOffset <> 0 Then
                        dblFabOff = Math.Atan(myPath.dblTranslatingOffset / dblRadialDisp)
                    Else
                        dblFabOff = 0
                    End If
                    ' The contact radius and surface speed are recomputed per step, because the
                    ' first surface switch leaves Top and Bottom without a speed reference.
                    Dim dblContactRadius As Double = Math.Sqrt((dblFollowerDisp + dblStartOffset) ^ 2 + myPath.dblTranslatingOffset ^ 2)
                    sngVelocity = 2 * Math.PI * (objPart.dblRPM / 60) * dblContactRadius   'Set Velocity reference
                    If sngVelocity <> 0 Then
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        Dim dblOffsetAngle As Double = ArcSin(myPath.dblTranslatingOffset / dblContactRadius) / (Math.PI / 180)
                        If objPart.Direction_Rotation = DirectionRotational.ClockWise Then
                            dblPressureAngle -= dblOffsetAngle
                        Else
                            dblPressureAngle += dblOffsetAngle
                        End If
                        dblTorque = GetTorque(myPath, mySegment, dblFollowerAcc, dblFollowerDisp + dblStartOffset, dblPressureAngle, dblSpringCompRate)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                    End If
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    If sngVelocity <> 0 Then
                        dblPressureAngle = Math.Atan(dblFollowerVel / sngVelocity) / (Math.PI / 180)
                        dblNormalForce = GetNormalForce(myPath, mySegment, dblFollowerAcc, dblPressureAngle, dblSpringCompRate)
                        dblTorque = 0
                    Else
                        dblPressureAngle = 0
                    End If
            End Select

            ' The output rows match the first routine's, so consumers can read either blend order
            ' the same way.
            SegmentArray(0, shtArrayIndex) = dblFollowerDisp + dblStartOffset
            SegmentArray(1, shtArrayIndex) = dblCurrentAngle + dblStartAngle
            SegmentArray(2, shtArrayIndex) = dblFollowerDisp
            SegmentArray(3, shtArrayIndex) = dblCurrentAngle
            SegmentArray(4, shtArrayIndex) = dblFollowerVel
            SegmentArray(5, shtArrayIndex) = dblFollowerAcc
            SegmentArray(6, shtArrayIndex) = dblPressureAngle
            SegmentArray(7, shtArrayIndex) = dblTorque
            SegmentArray(8, shtArrayIndex) = dblNormalForce
            SegmentArray(11, shtArrayIndex) = dblJerkFollower
            SegmentArray(12, shtArrayIndex) = dblFabOff
            shtArrayIndex += 1
        Next 'Angles

        ' These run on the completed array before it is stored on the segment, which is what later
        ' cached calls return.
        Call GetRadiusofCurvature(objPart, myPath, mySegment, SegmentArray)
        Call GetContactStress(objPart, myPath, mySegment, SegmentArray)

        ''''Save these values to the segment...

        mySegment.dblSegArray = SegmentArray
    End Sub

End Module
