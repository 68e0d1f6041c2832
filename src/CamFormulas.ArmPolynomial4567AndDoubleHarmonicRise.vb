' Builds per-step motion tables for one rise segment of a pivoting-arm cam path, using either a
' 4-5-6-7 polynomial or a double-harmonic rise law. Both routines follow the same path. Each finds
' the segment's start arm angle, shifted by the dual follower offset on cylinder paths. Each loads
' the cam blank. If recalculation is not forced, each returns the array cached on the segment;
' otherwise it sizes the array from the segment's step increment. It then walks the cam angle,
' computing arm displacement and its first three derivatives at each step, and hands each step to
' LoadSASegmentArray. Afterwards GetRadiusofCurvature and GetContactStress run on the filled
' array, which is then cached back on the segment.
Imports SolidEdgeFramework
Imports SolidEdgeFrameWork.SolidEdgeConstants
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeFrameworkSupport.Constants
Imports SolidEdgeGeometry
Imports SolidEdgeDraft
Imports System.Runtime.Serialization.Formatters.Soap

Partial Module CamFormulas
    ''' <summary>
    ''' Fills SegmentArray with a 4-5-6-7 polynomial rise over the segment. The polynomial's
    ''' velocity, acceleration and jerk are all zero at both ends of the segment. The segment angle
    ''' span must be positive, or the array comes back as Nothing.
    ''' </summary>
    Public Sub Get_SA_4567_Poly(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, intDualPos As Short, blnForceRecalculation As Boolean, blnForFab As Boolean)

        ' The first segment's start angle is passed to LoadSASegmentArray, together with this
        ' segment's start angle, for every step.
        Dim dblPath1StartAngle As Double = myPath.colSegments.Item(1).dblstartangle

        Dim dblSegmentStartAngle As Double
        Dim dblSegmentEndAngle As Double
        Dim dblSegmentStartArmAngle As Double
        Dim dblSegmentEndArmAngle As Double

        dblSegmentStartAngle = mySegment.dblStartAngle
        dblSegmentEndAngle = mySegment.dblEndAngle


        If intDualPos = 2 Then
            dblSegmentStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblSegmentEndArmAngle += myPath.dblDualFollowerSeparation / 2

        ElseIf intDualPos = 3 Then
            dblSegmentStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblSegmentEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        'get dual follower separation in terms of arm angle
        Dim dblDualFollowerArmAngleChg As Double = 0 'in degrees
        ' Converts half the follower separation into an arm angle in degrees via the arcsine of
        ' its ratio to the arm length. For example, a separation of 2 with an arm length of 2
        ' gives asin(0.5), which is 30 degrees.
        If myPath.dblDualFollowerSeparation > 0 Then dblDualFollowerArmAngleChg = Formulas.ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / (Math.PI / 180)

        ' Only cylinder paths offset the arm angles for dual followers: position 2 adds the angle
        ' and position 3 subtracts it. Other surfaces take the segment's arm angles unchanged.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            dblSegmentStartArmAngle = mySegment(myPath)
            dblSegmentEndArmAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                dblSegmentStartArmAngle += dblDualFollowerArmAngleChg
                dblSegmentEndArmAngle += dblDualFollowerArmAngleChg

            ElseIf intDualPos = 3 Then
                dblSegmentStartArmAngle -= dblDualFollowerArmAngleChg
                dblSegmentEndArmAngle -= dblDualFollowerArmAngleChg
            End If

        Else
            dblSegmentStartArmAngle = mySegment(myPath)
            dblSegmentEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End If

        Dim myBlank = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
        ' The blank diameter is scaled by the ratio of the path's Inch factor to the blank's, so
        ' it is expressed in the path's units.
        Dim dblBlankDiameter As Double = myBlank.dblBlankDiameter * myPath.Inch / myBlank.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY
        Dim dblArmLength As Double = myPath.dblArmLength

        Dim dblReactionArm As Double = myPath.dblReactionArm

        Dim dblSegmentAngleChange As Double = dblSegmentEndAngle - dblSegmentStartAngle
        ' A zero or negative cam angle span would divide by zero in the normalised position below,
        ' so the routine returns Nothing instead.
        If dblSegmentAngleChange <= 0 Then
            'don't know what to do here
            SegmentArray = Nothing
            Exit Sub
        End If

        Dim dblStepInc As Double

        If blnForceRecalculation = False Then
            ' With no forced recalculation, whatever array was last stored on the segment is
            ' returned, without any geometry checks.
            SegmentArray = mySegment.dblSegArray

        Else

            ' The total arm swing is the segment's end arm angle minus its default member
            ' evaluated for this path. It never includes the dual follower offset.
            Dim dblTotalArmChng As Double = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)

            Dim dblN As Double = mySegment.dblN
            Dim dblSegTime As Double = dblSegmentAngleChange / 360 * (60 / myBlank.dblRPM)

            '1. Number of steps in segment
            Dim intPrecisionFactor As Short = 1
            intPrecisionFactor = myPrecision.GetHashCode

            ' The variable is Single, so the surface speed is held at single precision even though
            ' its inputs are Double.
            Dim dblBlanktoCamPathVelocity As Single

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        ' Surface speed is pi times diameter times revolutions per second. For
                        ' example, diameter 100 at 60 RPM gives about 314.2. For non-fabrication
                        ' use, the diameter is reduced by the path depth first, so a depth of 10
                        ' gives about 282.7.
                        dblBlanktoCamPathVelocity = Math.PI * dblBlankDiameter * (myBlank.dblRPM / 60)
                    Else
                        dblBlanktoCamPathVelocity = Math.PI * (dblBlankDiameter - dblPathDepth) * (myBlank.dblRPM / 60)
                    End If


                ' Top and Bottom surfaces set no value here, so the speed passed on stays zero.
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    ' On Upper and Lower surfaces, the speed is the blank width times revolutions
                    ' per second.
                    dblBlanktoCamPathVelocity = myBlank.dblblankWidth * (myBlank.dblRPM / 60)
            End Select

            If dblSegmentAngleChange.ToString = "-1.#INF" Or dblSegmentAngleChange.ToString = "1.#INF" Then
                Exit Sub
            End If

            dblStepInc = mySegment.GetStepInc()

            ' The tiny tolerance keeps a span that is an exact multiple of the step from losing
            ' its last step. With a span of 90 and a step of 1, the count is 90, giving columns 0
            ' to 90 for 91 samples.
            Dim intStepCount As Integer = ((dblSegmentAngleChange + (0.00001)) / dblStepInc)

            ' Rows 0 to 13 hold the per-step quantities, and there is one column per step
            ' including both segment ends.
            ReDim SegmentArray(13, intStepCount)

            Dim ii As Double
            Dim AlphaV_deg As Double
            Dim alphaV_rad As Double
            Dim AlphaRad As Double
            Dim dfdx, d2fdx2, d3fdx3 As Double
            Dim VelocityRB_S As Double

            Dim dblWidthToCamPath_Velocity As Double
            Dim dblWidthToCamPath_Angular_Velocity As Double

            Dim SegStepCount As Short

            ' ii is the cam angle from the segment start, in degrees. The same tolerance as the
            ' step count makes the final sample land at the segment end.
            For ii = 0 To dblSegmentAngleChange + 0.00001 Step dblStepInc
                AlphaRad = (ii / dblSegmentAngleChange)
                ' AlphaRad is the fraction of the segment covered, from 0 to 1, not an angle. The
                ' polynomial maps 0 to 0, 0.5 to 0.5 and 1 to 1. So at the midpoint the arm has
                ' made exactly half its total swing.
                AlphaV_deg = dblTotalArmChng * (35 * AlphaRad ^ 4 - 84 * AlphaRad ^ 5 + 70 * AlphaRad ^ 6 - 20 * AlphaRad ^ 7)
                alphaV_rad = dblTotalArmChng * (Math.PI / 180)

                Try
                    ' Derivative of the polynomial, scaled to radians per unit of cycle time by
                    ' dividing by the span and multiplying by 360 over the cycle time. The bracket
                    ' peaks at 2.1875 at the midpoint. If this throws, the previous step's value
                    ' is kept.
                    dfdx = alphaV_rad / dblSegmentAngleChange * (140 * AlphaRad ^ 3 - 420 * AlphaRad ^ 4 + 420 * AlphaRad ^ 5 - 140 * AlphaRad ^ 6) / myBlank.dblCycleTime * 360
                Catch ex As Exception
                End Try

                Try
                    ' Second derivative of the polynomial, scaled by the square of the same
                    ' angle-to-time factor. It is zero at both ends of the segment.
                    d2fdx2 = alphaV_rad / dblSegmentAngleChange ^ 2 * (420 * AlphaRad ^ 2 - 1680 * AlphaRad ^ 3 + 2100 * AlphaRad ^ 4 - 840 * AlphaRad ^ 5) / myBlank.dblCycleTime ^ 2 * (360.0 * 360.0)
                Catch ex As Exception
                End Try

                Try
                    ' Third derivative, scaled by the cube of the angle-to-time factor. A failure
                    ' here also leaves the previous step's value in place.
                    d3fdx3 = alphaV_rad / dblSegmentAngleChange ^ 3 * (840 * AlphaRad - 5040 * AlphaRad ^ 2 + (8400 * AlphaRad ^ 3 - 4200 * AlphaRad ^ 4)) / myBlank.dblCycleTime ^ 3 * (360.0 * 360.0 * 360.0)
                Catch ex As Exception
                End Try

                dblWidthToCamPath_Angular_Velocity = dfdx
                VelocityRB_S = AlphaV_deg

                ' Each step's displacement, its three derivatives and the path geometry go to
                ' LoadSASegmentArray, which fills SegmentArray.
                Call LoadSASegmentArray(myBlank, myPath, mySegment, dblWidthToCamPath_Velocity, dblSegmentStartArmAngle, AlphaV_deg, dblArmLength, dblReactionArm, dblBlankDiameter, dblPivotX, dblPivotY, ii, dblPath1StartAngle, dblSegmentStartAngle, dfdx, dblBlanktoCamPathVelocity, d2fdx2, d3fdx3, SegStepCount, SegmentArray)

            Next
            ' Curvature and contact stress both need the whole filled array, so they run only
            ' after the loop. The result is then cached for later non-forced calls.
            Call GetRadiusofCurvature(myBlank, myPath, mySegment, SegmentArray)
            Call GetContactStress(myBlank, myPath, mySegment, SegmentArray)
            mySegment.dblSegArray = SegmentArray
        End If
    End Sub

    ''' <summary>
    ''' Fills SegmentArray with a double-harmonic rise split into two parts at cam angle dblT1. Each
    ''' part uses a different half of the same harmonic curve, joined so that displacement matches
    ''' at the split.
    ''' </summary>
    Public Sub Get_SA_DoubleHarmonicRise(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, intDualPos As Short, blnForceRecalculation As Boolean, blnForFab As Boolean)

        Dim dblPath1StartAngle As Double = myPath.colSegments.Item(1).dblstartangle

        Dim dblSegmentStartAngle As Double
        Dim dblSegmentEndAngle As Double
        Dim dblSegmentStartArmAngle As Double
        Dim dblSegmentEndArmAngle As Double

        dblSegmentStartAngle = mySegment.dblStartAngle
        dblSegmentEndAngle = mySegment.dblEndAngle


        If intDualPos = 2 Then
            dblSegmentStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblSegmentEndArmAngle += myPath.dblDualFollowerSeparation / 2

        ElseIf intDualPos = 3 Then
            dblSegmentStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblSegmentEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        'get dual follower separation in terms of arm angle
        Dim dblDualFollowerArmAngleChg As Double = 0 'in degrees
        If myPath.dblDualFollowerSeparation > 0 Then dblDualFollowerArmAngleChg = Formulas.ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / (Math.PI / 180)

        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            dblSegmentStartArmAngle = mySegment(myPath)
            dblSegmentEndArmAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                dblSegmentStartArmAngle += dblDualFollowerArmAngleChg
                dblSegmentEndArmAngle += dblDualFollowerArmAngleChg

            ElseIf intDualPos = 3 Then
                dblSegmentStartArmAngle -= dblDualFollowerArmAngleChg
                dblSegmentEndArmAngle -= dblDualFollowerArmAngleChg
            End If

        Else
            dblSegmentStartArmAngle = mySegment(myPath)
            dblSegmentEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End If

        Dim myBlank = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
        Dim dblBlankDiameter As Double = myBlank.dblBlankDiameter * myPath.Inch / myBlank.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY
        Dim dblArmLength As Double = myPath.dblArmLength

        Dim dblReactionArm As Double = myPath.dblReactionArm

        Dim dblSegmentAngleChange As Double = dblSegmentEndAngle - dblSegmentStartAngle
        If dblSegmentAngleChange <= 0 Then
            'don't know what to do here
            SegmentArray = Nothing
            Exit Sub
        End If

        Dim dblStepInc As Double

        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray

        Else

            Dim dblTotalArmChng As Double = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)

            Dim N2 As Double = mySegment.dblN
            Dim dblSegTime As Double = dblSegmentAngleChange / 360 * (60 / myBlank.dblRPM)

            ' N2 is fixed at 1, overriding the segment's value, so both parts span equal cam
            ' angles and equal shares of the swing. For example, a span of 90 with a swing of 20
            ' gives T1 = T2 = 45 and 10 degrees per part.
            N2 = 1
            If N2 = 0 Then N2 = 1

            Dim dblT1 As Double = dblSegmentAngleChange / (1 + N2)
            Dim dblT2 As Double = dblSegmentAngleChange - dblT1

            Dim dblAv_deg1 As Double = dblTotalArmChng / (1 + N2)
            Dim dblAv_deg2 As Double = dblTotalArmChng - dblAv_deg1

            Dim dblT_rad1 As Double = dblSegTime / (1 + N2)
            Dim dblT_rad2 As Double = dblSegTime - dblT_rad1

            '1. Number of steps in segment
            Dim intPrecisionFactor As Short = 1
            intPrecisionFactor = myPrecision.GetHashCode

            Dim dblBlanktoCamPathVelocity As Single

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If blnForFab = True Then
                        dblBlanktoCamPathVelocity = Math.PI * dblBlankDiameter * (myBlank.dblRPM / 60)
                    Else
                        dblBlanktoCamPathVelocity = Math.PI * (dblBlankDiameter - dblPathDepth) * (myBlank.dblRPM / 60)
                    End If


                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    dblBlanktoCamPathVelocity = myBlank.dblblankWidth * (myBlank.dblRPM / 60)
            End Select

            If dblSegmentAngleChange.ToString = "-1.#INF" Or dblSegmentAngleChange.ToString = "1.#INF" Then
                Exit Sub
            End If

            dblStepInc = mySegment.GetStepInc()

            Dim intStepCount As Integer = ((dblSegmentAngleChange + (0.00001)) / dblStepInc)

            ReDim SegmentArray(13, intStepCount)

            Dim ii As Double
            Dim AlphaRad As Double

            Dim dblWidthToCamPath_Velocity As Double

            Dim SegStepCount As Short

            Dim SS_y1 As Double
            Dim SS_y_dash1 As Double
            Dim SS_y_dash_dash1 As Double
            Dim SS_y_dash_dash_dash1 As Double

            For ii = 0 To dblSegmentAngleChange + 0.00001 Step dblStepInc
                AlphaRad = ii / dblSegmentAngleChange

                ' In the first part, AlphaRad runs from 0 to 0.5. At 0.5 the displacement bracket
                ' equals 0.5, so with the example above the arm reaches 5 degrees at the split.
                If ii <= dblT1 Then
                    AlphaRad = ii / (2 * dblT1)

                    SS_y1 = dblAv_deg1 * ((1 - Math.Cos(Math.PI * AlphaRad)) - ((1 - Math.Cos(2 * Math.PI * AlphaRad)) / 4))
                    ' The bracket is the displacement's derivative divided by pi. The leading pi
                    ' over twice T1 in radians converts it to a per-cam-radian rate. The swing is
                    ' also converted to radians and scaled by 2 pi over the cycle time.
                    SS_y_dash1 = ((Math.PI) / (dblT1 * 2 * (Math.PI / 180))) * dblAv_deg1 / 360 * (2 * Math.PI) * (Math.Sin(Math.PI * AlphaRad) - (Math.Sin(2 * Math.PI * AlphaRad) / 2)) / myBlank.dblCycleTime * (2 * Math.PI)
                    ' Acceleration uses the square of the shaft angular speed, which is RPM over
                    ' 60 times 2 pi. The bracket is zero at the start, so the rise begins with no
                    ' acceleration.
                    SS_y_dash_dash1 = (((Math.PI) ^ 2) / ((dblT1 * 2 * (Math.PI / 180)) ^ 2)) * dblAv_deg1 / 360 * (2 * Math.PI) * (Math.Cos(Math.PI * AlphaRad) - Math.Cos(2 * Math.PI * AlphaRad)) * (myBlank.dblRPM / 60 * (2 * Math.PI)) ^ 2
                    SS_y_dash_dash_dash1 = -((((Math.PI) ^ 3) / ((dblT1 * 2 * (Math.PI / 180)) ^ 3)) * dblAv_deg1 * (Math.PI / 180) * (Math.Sin(Math.PI * AlphaRad) - (2 * Math.Sin(2 * Math.PI * AlphaRad))) * (myBlank.dblRPM / 60 * (2 * Math.PI)) ^ 3)
                Else
                    ' The second part maps the remaining angle onto AlphaRad from 0.5 to 1,
                    ' continuing the same curve instead of restarting it.
                    AlphaRad = (ii - dblT1) / (dblT2 * 2) + 1 / 2

                    ' Subtracting dblAv_deg2 and adding dblAv_deg1 joins the parts. At AlphaRad
                    ' 0.5 this gives 10 × 0.5 - 10 + 10 = 5, matching the first part. At 1 it
                    ' gives 10 × 2 - 10 + 10 = 20, the full swing.
                    SS_y1 = dblAv_deg2 * ((1 - Math.Cos(Math.PI * AlphaRad)) - ((1 - Math.Cos(2 * Math.PI * AlphaRad)) / 4)) - dblAv_deg2 + dblAv_deg1
                    SS_y_dash1 = ((Math.PI) / ((dblT2) * 2 * (Math.PI / 180))) * dblAv_deg2 / 360 * (2 * Math.PI) * (Math.Sin(Math.PI * AlphaRad) - (Math.Sin(2 * Math.PI * AlphaRad) / 2)) / myBlank.dblCycleTime * (2 * Math.PI)
                    SS_y_dash_dash1 = (((Math.PI) ^ 2 / ((dblT2) * 2 * (Math.PI / 180)) ^ 2) * dblAv_deg2 / 360 * (2 * Math.PI) * (Math.Cos(Math.PI * AlphaRad) - Math.Cos(2 * Math.PI * AlphaRad))) * (myBlank.dblRPM / 60 * (2 * Math.PI)) ^ 2
                    SS_y_dash_dash_dash1 = -(((Math.PI) ^ 3 / ((dblT2) * 2 * (Math.PI / 180)) ^ 3) * dblAv_deg2 * (Math.PI / 180) * (Math.Sin(Math.PI * AlphaRad) - (2 * Math.Sin(2 * Math.PI * AlphaRad))) * (myBlank.dblRPM / 60 * (2 * Math.PI)) ^ 3)
                End If


                ' Both parts feed the same LoadSASegmentArray call, so the array layout matches
                ' the polynomial routine.
                Call LoadSASegmentArray(myBlank, myPath, mySegment, dblWidthToCamPath_Velocity, dblSegmentStartArmAngle, SS_y1, dblArmLength, dblReactionArm, dblBlankDiameter, dblPivotX, dblPivotY, ii, dblPath1StartAngle, dblSegmentStartAngle, SS_y_dash1, dblBlanktoCamPathVelocity, SS_y_dash_dash1, SS_y_dash_dash_dash1, SegStepCount, SegmentArray)

            Next
            Call GetRadiusofCurvature(myBlank, myPath, mySegment, SegmentArray)
            Call GetContactStress(myBlank, myPath, mySegment, SegmentArray)
            mySegment.dblSegArray = SegmentArray
        End If
    End Sub
End Module
