' Two motion laws for one cam path segment are computed here: a harmonic curve built from two
' halves, and an eighth-power polynomial rise. Both routines work the same way. They take the
' follower arm angles, shifting them for dual followers on cylinder paths, and read the blank and
' path geometry. Unless recalculation is forced, they return the array already stored on the
' segment. Otherwise they size a 14-row table, evaluate displacement, velocity, acceleration and
' jerk at each angle step, and pass each step to LoadSASegmentArray. They then run
' GetRadiusofCurvature and GetContactStress over the filled table and store it back on the
' segment, which is what later non-forced calls return.
Imports System.Math
Imports SolidEdgeGeometry
Imports System.Runtime.Serialization.Formatters.Binary
Imports BraleNex.Formulas


Partial Module CamFormulas

    ''' <summary>
    ''' The table is returned through the ByRef SegmentArray. It is set to Nothing for an empty or
    ''' reversed segment, to the cached mySegment.dblSegArray when blnForceRecalculation is False,
    ''' and otherwise to a freshly computed table. blnForFab only changes which diameter sets the
    ''' cylinder surface speed.
    ''' </summary>
    Public Sub Get_SA_DoubleHarmonicFall(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Int16, ByVal blnForceRecalculation As Boolean, blnForFab As Boolean)
        'How To Layout and Design Cams - John C. Amrine

        'Start Angle = pA
        'End Angle = pB

        Dim dblPrevEndAngle As Double = myPath.colSegments(1).dblstartangle
        Dim dblSegmentStartAngle As Double = mySegment.dblStartAngle
        Dim dblSegmentEndAngle As Double = mySegment.dblEndAngle
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblArmDwellAngle As Double
        Dim dblSegmentDwellAngle As Double
        Dim dblAdder As Double
        Dim dblStepTime As Double
        Dim intIndex As Int16
        Dim velBlank As Single
        If intDualPos = 2 Then
            '------------------------------------------------------------------------
            'adust angles for dual cams
            '------------------------------------------------------------------------
            dblStartArmAngle += (myPath.dblDualFollowerSeparation / 2)
            dblEndArmAngle += (myPath.dblDualFollowerSeparation / 2)

        ElseIf intDualPos = 3 Then
            '------------------------------------------------------------------------
            'adust angles for dual cams
            '------------------------------------------------------------------------
            dblStartArmAngle -= (myPath.dblDualFollowerSeparation / 2)
            dblEndArmAngle -= (myPath.dblDualFollowerSeparation / 2)
        End If
        '============================================
        'Get Angle Difference for Common Jaws   
        '============================================

        If myPath.dblDualFollowerSeparation > 0 Then
            ' For dual followers, half the separation divided by the arm length is the sine of the
            ' offset angle. ArcSin gives that angle and dividing by DEG2RAD scales it. For
            ' example, a separation of 2 on an arm of 10 gives a ratio of 0.1. A zero separation
            ' leaves dblAdder at 0.
            dblAdder = (ArcSin((myPath.dblDualFollowerSeparation / 2) / (myPath.dblArmLength))) / DEG2RAD

        End If
        'End of Add

        'dwell angle
        'N
        'path depth
        'path dia
        'pivot x
        'pivot y 
        'reaction arm
        'arm length 
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            ' On cylinder paths the segment's own arm angles are shifted by dblAdder: up for dual
            ' position 2 and down for position 3. Any other position, and every other surface,
            ' keeps the segment's arm angles unchanged.
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                '------------------------------------------------------------------------
                'adust angles for dual cams
                '------------------------------------------------------------------------
                dblStartArmAngle += dblAdder
                dblEndArmAngle += dblAdder
            ElseIf intDualPos = 3 Then
                '------------------------------------------------------------------------
                'adust angles for dual cams
                '------------------------------------------------------------------------
                dblStartArmAngle -= dblAdder
                dblEndArmAngle -= dblAdder
            End If
        Else
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
            'End of Add
        End If
        Dim cmpBlank As Object = GetComponentByName(myPath.Cam_Blank_Name)      'blank OBJ
        ' The blank diameter is rescaled from the blank's unit into the path's unit by the ratio
        ' of their Inch factors. For example, a blank diameter of 4 with blank inch 1 and path
        ' inch 25.4 gives 101.6.
        Dim pCamDiameter As Double = ((cmpBlank.dblBlankDiameter * myPath.Inch) / cmpBlank.inch)        'blank dia

        Dim pPathDepth As Double = myPath.dblPathDepth
        Dim pPivotX As Double = myPath.dblPivotX
        Dim pPivotY As Double = myPath.dblPivotY
        Dim pArmLength As Double = myPath.dblArmLength
        Dim pReactionArm As Double = myPath.dblReactionArm

        dblSegmentDwellAngle = dblSegmentEndAngle - dblSegmentStartAngle
        ' A zero or negative angular span clears the output and leaves before the cache is read,
        ' so a reversed segment never returns stale data.
        If dblSegmentDwellAngle <= 0 Then SegmentArray = Nothing : Exit Sub

        'SegmentArray can be left un-dimensioned in VBA
        'and is automatically initialized to 0

        If blnForceRecalculation = False Then
            ' This is the fast path: it returns the table stored at the end of an earlier forced
            ' run. It is only meaningful once such a run has filled mySegment.dblSegArray.
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If
        '============================================
        'Get Angle Difference for Common Jaws   
        '============================================

        dblArmDwellAngle = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)
        'End of Add
        Dim intN As Double = mySegment.dblN
        'in this step mode, for blank width, the blank dia. will be used because the blank returns to start position
        'for each step. thus the only 'roll' is on the rod dia at any time
        Dim jStep As Double = (dblSegmentDwellAngle / 360) * (60 / cmpBlank.dblRPM)       'time in one degree
        ' Because intN is set to 1, every division by (1 + intN) below halves the value, so the
        ' curve's two halves are always equal here.
        intN = 1
        If intN = 0 Then intN = 1
        ' The cam span and the arm travel are both split into two halves. For example, a 120
        ' degree span with 30 degrees of arm travel gives halves of 60 and 60 degrees, with 15 and
        ' 15 degrees of arm travel.
        Dim dblFirstHalfDwell As Double = dblSegmentDwellAngle / (1 + intN)
        Dim dblSecondHalfDwell As Double = dblSegmentDwellAngle - dblFirstHalfDwell
        Dim dblFirstHalfArm As Double = dblArmDwellAngle / (1 + intN)
        Dim dblSecondHalfArm As Double = dblArmDwellAngle - dblFirstHalfArm
        Dim dblFirstHalfTime As Double = jStep / (1 + intN)
        Dim dblSecondHalfTime As Double = jStep - dblFirstHalfTime
        Dim intStartPos As Int16 = 1
        intStartPos = myPrecision.GetHashCode()         'If all angles were provided then just repopulate the array

        ' velBlank is the surface speed of the blank in the path's units per second, found as
        ' length per revolution times revolutions per second. For example, a diameter of 100 at 60
        ' RPM on a cylinder gives about 314.16. Top and Bottom surfaces set nothing, so velBlank
        ' stays 0 for them.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString()
                ' Fabrication uses the full blank diameter. Otherwise the pitch diameter (blank
                ' diameter minus path depth) is used, which gives a lower speed.
                If blnForFab Then
                    velBlank = PI * pCamDiameter * (cmpBlank.dblRPM / 60)
                Else
                    velBlank = PI * (pCamDiameter - pPathDepth) * (cmpBlank.dblRPM / 60)
                End If
            Case PathSurface.Top.ToString(), PathSurface.Bottom.ToString()

            Case PathSurface.Upper.ToString(), PathSurface.Lower.ToString()
                velBlank = cmpBlank.dblblankWidth * (cmpBlank.dblRPM / 60)
        End Select

        If dblSegmentDwellAngle.ToString = "-1.#INF" Or dblSegmentDwellAngle.ToString = "1.#INF" Then Exit Sub
        Dim intStepInc As Double = mySegment.GetStepInc
        ' Floor of span over step gives the last column index, so the table has intRows + 1
        ' columns from 0. The small epsilon keeps rounding from dropping the final step. For
        ' example, 90 degrees at step 0.5 gives columns 0 to 180.
        Dim intRows As Integer = CInt(Floor((dblSegmentDwellAngle + 0.00001) / intStepInc))
        ReDim SegmentArray(13, intRows)
        '------------------------------------------------------------------------
        'start count at zero so array is populated from 0 to intRows
        '------------------------------------------------------------------------
        Dim dblT As Double
        Dim dblDisplacement As Double
        Dim dblVelocity As Double
        Dim dblAcceleration As Double
        Dim dblJerk As Double
        ' The loop runs from 0 up to and including the segment end, using the same epsilon as the
        ' row count so the endpoint is evaluated.
        For dblDegTurn As Double = 0 To dblSegmentDwellAngle + 0.00001 Step intStepInc
            ' In the first half, dblT rises from 0 to 0.5 across the half span. Displacement then
            ' goes from 0 at t=0 to three quarters of dblArmDwellAngle at t=0.5. For example, with
            ' 20 degrees of arm travel it goes from 0 to 15. A negative arm span makes this a
            ' fall.
            If dblDegTurn <= dblFirstHalfDwell Then
                dblT = dblDegTurn / (2 * dblFirstHalfDwell)
                dblDisplacement = dblArmDwellAngle - dblFirstHalfArm * (1 + Cos(PI * dblT) - 0.25 * (1 - Cos(2 * PI * dblT)))
                ' The velocity shape factor sin(pi t) + 0.5 sin(2 pi t) is 0 at t=0 and 1 at
                ' t=0.5. Velocity is scaled by the cycle time, while acceleration and jerk are
                ' scaled by powers of the angular speed from RPM. The acceleration factor cos(pi
                ' t) + cos(2 pi t) is 2 at t=0 and -1 at t=0.5.
                dblVelocity = PI / (dblFirstHalfDwell * 2 * DEG2RAD) * dblFirstHalfArm / 360 * (2 * PI) * (Sin(PI * dblT) + 0.5 * Sin(2 * PI * dblT)) / cmpBlank.dblCycleTime * (2 * PI)
                dblAcceleration = PI ^ 2 / (dblFirstHalfDwell * 2 * DEG2RAD) ^ 2 * dblFirstHalfArm / 360 * (2 * PI) * (Cos(PI * dblT) + Cos(2 * PI * dblT)) * (cmpBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJerk = -(PI ^ 3 / (dblFirstHalfDwell * 2 * DEG2RAD) ^ 3 * dblFirstHalfArm * DEG2RAD * (Sin(PI * dblT) + 2 * Sin(2 * PI * dblT)) * (cmpBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            Else
                ' In the second half, dblT is remapped so it continues from 0.5 at the midpoint to
                ' 1 at the segment end. This keeps the two halves joined on the same curve.
                dblT = (dblDegTurn - dblFirstHalfDwell) / (dblSecondHalfDwell * 2) + 0.5
                ' The last two terms offset the second half so it meets the first at the midpoint.
                ' With 20 degrees of arm travel it is 15 at t=0.5 and 20 at t=1, because the
                ' cosine bracket falls to 0 there.
                dblDisplacement = dblArmDwellAngle - dblSecondHalfArm * (1 + Cos(PI * dblT) - 0.25 * (1 - Cos(2 * PI * dblT))) - dblSecondHalfArm + dblFirstHalfArm
                dblVelocity = PI / (dblSecondHalfDwell * 2 * DEG2RAD) * dblSecondHalfArm / 360 * (2 * PI) * (Sin(PI * dblT) + 0.5 * Sin(2 * PI * dblT)) / cmpBlank.dblCycleTime * (2 * PI)
                dblAcceleration = PI ^ 2 / (dblSecondHalfDwell * 2 * DEG2RAD) ^ 2 * dblSecondHalfArm / 360 * (2 * PI) * (Cos(PI * dblT) + Cos(2 * PI * dblT)) * (cmpBlank.dblRPM / 60 * (2 * PI)) ^ 2
                dblJerk = -(PI ^ 3 / (dblSecondHalfDwell * 2 * DEG2RAD) ^ 3 * dblSecondHalfArm * DEG2RAD * (Sin(PI * dblT) + 2 * Sin(2 * PI * dblT)) * (cmpBlank.dblRPM / 60 * (2 * PI)) ^ 3)
            End If
            'Record segment array values
            LoadSASegmentArray(cmpBlank, myPath, mySegment, dblStepTime, dblStartArmAngle, dblDisplacement, pArmLength, pReactionArm, pCamDiameter, pPivotX, pPivotY, dblDegTurn, dblPrevEndAngle, dblSegmentStartAngle, dblVelocity, velBlank, dblAcceleration, dblJerk, intIndex, SegmentArray)
        Next     'loop thru for each degree of the segment
        ' Curvature and contact stress are computed only after every column is filled, because
        ' they work over the whole table. The result is then cached for calls made without forced
        ' recalculation.
        GetRadiusofCurvature(cmpBlank, myPath, mySegment, SegmentArray)
        GetContactStress(cmpBlank, myPath, mySegment, SegmentArray)
        mySegment.dblSegArray = SegmentArray

    End Sub

    ''' <summary>
    ''' This routine matches Get_SA_DoubleHarmonicFall in inputs, caching and output, but uses a
    ''' single eighth-power polynomial over the whole span instead of two halves.
    ''' </summary>
    Public Sub Get_SA_8th_PowerRise(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Int16, ByVal blnForceRecalculation As Boolean, blnForFab As Boolean)
        'How To Layout and Design Cams - John C. Amrine

        'Start Angle = pA
        'End Angle = pB
        Dim dblPrevEndAngle As Double = myPath.colSegments(1).dblStartAngle
        Dim dblSegmentStartAngle As Double = mySegment.dblStartAngle
        Dim dblSegmentEndAngle As Double = mySegment.dblEndAngle
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblArmDwellAngle As Double
        Dim dblSegmentDwellAngle As Double
        Dim dblAdder As Double
        Dim dblStepTime As Double
        Dim intIndex As Int16

        If intDualPos = 2 Then
            '------------------------------------------------------------------------
            'adust angles for dual cams
            '------------------------------------------------------------------------
            dblStartArmAngle += (myPath.dblDualFollowerSeparation / 2)
            dblEndArmAngle += (myPath.dblDualFollowerSeparation / 2)

        ElseIf intDualPos = 3 Then
            '------------------------------------------------------------------------
            'adust angles for dual cams
            '------------------------------------------------------------------------
            dblStartArmAngle -= (myPath.dblDualFollowerSeparation / 2)
            dblEndArmAngle -= (myPath.dblDualFollowerSeparation / 2)
        End If
        '============================================
        'Get Angle Difference for Common Jaws   
        '============================================

        If myPath.dblDualFollowerSeparation > 0 Then
            dblAdder = (ArcSin((myPath.dblDualFollowerSeparation / 2) / (myPath.dblArmLength))) / DEG2RAD

        End If
        'End of Add
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                '------------------------------------------------------------------------
                'adust angles for dual cams
                '------------------------------------------------------------------------
                dblStartArmAngle += dblAdder
                dblEndArmAngle += dblAdder
            ElseIf intDualPos = 3 Then
                '------------------------------------------------------------------------
                'adust angles for dual cams
                '------------------------------------------------------------------------
                dblStartArmAngle -= dblAdder
                dblEndArmAngle -= dblAdder
            End If
        Else
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
            'End of Add
        End If

        Dim cmpBlank As Object = GetComponentByName(myPath.Cam_Blank_Name)
        Dim pCamDiameter As Double = ((cmpBlank.dblBlankDiameter * myPath.Inch) / cmpBlank.inch)
        Dim pPathDepth As Double = myPath.dblPathDepth
        Dim pPivotX As Double = myPath.dblPivotX
        Dim pPivotY As Double = myPath.dblPivotY
        Dim pArmLength As Double = myPath.dblArmLength
        Dim pReactionArm As Double = myPath.dblReactionArm

        dblSegmentDwellAngle = dblSegmentEndAngle - dblSegmentStartAngle
        If dblSegmentDwellAngle <= 0 Then SegmentArray = Nothing : Exit Sub

        'SegmentArray can be left un-dimensioned in VBA
        'and is automatically initialized to 0


        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If
        '============================================
        'Get Angle Difference for Common Jaws   
        '============================================

        dblArmDwellAngle = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)
        'End of Add

        Dim intN As Double = mySegment.dblN
        Dim dbljStep As Double = (dblSegmentDwellAngle / 360) * (60 / cmpBlank.dblRPM)
        Dim intStartPos As Int16 = 1
        intStartPos = myPrecision.GetHashCode()         'If all angles were provided then just re-populate the array

        Dim velBlank As Single
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString()
                If blnForFab Then
                    velBlank = PI * pCamDiameter * (cmpBlank.dblRPM / 60)
                Else
                    velBlank = PI * (pCamDiameter - pPathDepth) * (cmpBlank.dblRPM / 60)
                End If
            Case PathSurface.Top.ToString(), PathSurface.Bottom.ToString()

            Case PathSurface.Upper.ToString(), PathSurface.Lower.ToString()
                velBlank = cmpBlank.dblblankWidth * (cmpBlank.dblRPM / 60)
        End Select

        '------------------------------------------------------------------
        'dwell angle
        'N
        'path depth
        'path dia
        'pivot x
        'pivot y 
        'reaction arm
        'arm length 

        If dblSegmentDwellAngle.ToString = "-1.#INF" Or dblSegmentDwellAngle.ToString = "1.#INF" Then Exit Sub
        Dim intStepInc As Double = mySegment.GetStepInc
        ' CInt rounds span over step to the nearest whole number to give the last column index.
        ' For example, 90 degrees at step 0.5 gives 180, so the table has 181 columns from 0.
        Dim intRows As Int32 = CInt((dblSegmentDwellAngle + 0.00001) / intStepInc)
        ReDim SegmentArray(13, intRows)
        Dim dblAngleXSegment As Double
        Dim dblFt As Double
        Dim dblVelocity As Double
        Dim dblAcceleration As Double
        Dim dblJerk As Double
        For dblDegTurn As Double = 0 To dblSegmentDwellAngle + 0.00001 Step intStepInc
            ' The step angle is normalised to x, which runs from 0 at the segment start to 1 at
            ' the end.
            dblAngleXSegment = dblDegTurn / dblSegmentDwellAngle

            '--------------------------------------------------
            'displacement, velocity, acceleration and jerk
            '--------------------------------------------------
            dblFt = dblArmDwellAngle * (6.09755 * dblAngleXSegment ^ 3 - 20.7804 * dblAngleXSegment ^ 5 + 26.73155 * dblAngleXSegment ^ 6 - 13.60965 * dblAngleXSegment ^ 7 + 2.56095 * dblAngleXSegment ^ 8)
            ' The velocity coefficients are the displacement coefficients multiplied by their
            ' powers (3, 5, 6, 7 and 8), so this is the exact derivative. They sum to 0, so
            ' velocity is 0 at both ends. The factor 2 pi / 360 converts degrees, and multiplying
            ' by 360 over the cycle time converts the per-span rate to a rate per second.
            dblVelocity = dblArmDwellAngle / dblSegmentDwellAngle / 360 * (2 * PI) * (18.29265 * dblAngleXSegment ^ 2 - 103.902 * dblAngleXSegment ^ 4 + 160.3893 * dblAngleXSegment ^ 5 - 95.26755 * dblAngleXSegment ^ 6 + 20.4876 * dblAngleXSegment ^ 7) / cmpBlank.dblCycleTime * 360
            ' These are the second-derivative coefficients, and they give zero acceleration at
            ' x=0. The constant 129600 is 360 squared, matching the squared cycle-time divisor and
            ' the squared span.
            dblAcceleration = dblArmDwellAngle / dblSegmentDwellAngle ^ 2 / 360 * (2 * PI) * (36.5853 * dblAngleXSegment - 415.608 * dblAngleXSegment ^ 3 + 801.9465 * dblAngleXSegment ^ 4 - 571.6053 * dblAngleXSegment ^ 5 + 143.4132 * dblAngleXSegment ^ 6) / cmpBlank.dblCycleTime ^ 2 * 129600.0
            ' These are the third-derivative coefficients. Jerk at x=0 is the first coefficient,
            ' 36.5853, times the scale factor, so it is not zero at the start. The constant
            ' 46656000 is 360 cubed, pairing with the cubed cycle time and the cubed span.
            dblJerk = dblArmDwellAngle * DEG2RAD / dblSegmentDwellAngle ^ 3 * (36.5853 - 1246.824 * dblAngleXSegment ^ 2 + 3207.786 * dblAngleXSegment ^ 3 - 2858.0265 * dblAngleXSegment ^ 4 + 860.4792 * dblAngleXSegment ^ 5) / cmpBlank.dblCycleTime ^ 3 * 46656000.0

            'Record segment array values
            LoadSASegmentArray(cmpBlank, myPath, mySegment, dblStepTime, dblStartArmAngle, dblFt, pArmLength, pReactionArm, pCamDiameter, pPivotX, pPivotY, dblDegTurn, dblPrevEndAngle, dblSegmentStartAngle, dblVelocity, velBlank, dblAcceleration, dblJerk, intIndex, SegmentArray)

        Next
        ' As in the harmonic routine, curvature and stress need the complete table. Storing the
        ' table on the segment makes it the result of later non-forced calls.
        GetRadiusofCurvature(cmpBlank, myPath, mySegment, SegmentArray)
        GetContactStress(cmpBlank, myPath, mySegment, SegmentArray)
        mySegment.dblSegArray = SegmentArray


    End Sub

End Module
