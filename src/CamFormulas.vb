' Computes sampled motion tables for one cam path segment, with one column per cam-angle step and
' 14 rows per column. GetSegmentData picks a routine by follower type and motion law. The
' oscillating dwell and cycloidal routines turn the segment's cam span into arm angle, arm speed,
' angular acceleration and jerk, then pass each sample to LoadSASegmentArray to fill a column.
' Each routine either returns the table already cached on the segment or, when recalculation is
' forced, rebuilds it, runs the curvature and contact-stress passes where it has them, and writes
' it back to dblSegArray so later unforced calls reuse it. Dual follower positions 2 and 3 shift
' the arm angles on cylindrical paths.
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeDraft
Imports SolidEdgePart
Imports SolidEdgeFramework
Imports SolidEdgeAssembly
Imports System.Math

Partial Module CamFormulas
    'Main Segment Types
    Public Sub GetSegmentData(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'intdualpos does not matter here, intDualPos 1 or 0 = no dual
        ' blnForceRecalculation is set to force inputs for externally arrived segment data values

        If myPath.Cam_Blank_Name = "None" Then Exit Sub

        ' Translating followers go to the Get_ routines; a By_Pass segment, or any type not
        ' listed, leaves SegmentArray exactly as the caller passed it.
        If myPath.Follower_Type = FollowerType.Translating Then
            Select Case mySegment.enmMotionType
                Case SegmentType.Dwell
                    Call Get_Dwell(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Cycloidal
                    Call Get_Cycloidal(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Harmonic
                    Call Get_Harmonic(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Modified_Sine
                    Call Get_ModifiedSine(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Modified_Trapezoid
                    Call Get_ModifiedTrapezoid(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Cycloidal_Harmonic
                    Call Get_CycloidalHarmonic(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Harmonic_Cycloidal
                    Call Get_HarmonicCycloidal(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Constant_Velocity
                    Call Get_ConstantVelocity(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Terminal_Velocity
                    Call Get_TerminalVelocity(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_8th_Power_rise
                    Call Get_8th_PowerRise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_8th_Power_fall
                    Call Get_8th_PowerFall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_345
                    Call Get_345_Poly(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_4567
                    Call Get_4567_Poly(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_3456_rise
                    Call Get_3456_Rise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_3456_fall
                    Call Get_3456_Fall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Constant_Acceleration
                    Call Get_ConstantAcceleration(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Double_Harmonic_Rise
                    Call Get_DoubleHarmonicRise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Double_Harmonic_Fall
                    Call Get_DoubleHarmonicFall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)

                ' User_Points is dispatched only for translating followers; the oscillating branch
                ' below returns without touching the array for that type.
                Case SegmentType.User_Points
                    Call Get_User_Points(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
            End Select
        ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
            ' Oscillating followers go to the Get_SA_ routines, which work in arm angles. A
            ' follower type other than these two does nothing.
            Select Case mySegment.enmMotionType
                ' Get_SA_Bypass takes no fabrication flag because it only zero-fills the table.
                Case SegmentType.By_Pass
                    Call Get_SA_Bypass(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation)
                Case SegmentType.Dwell
                    Call Get_SA_Dwell(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Cycloidal
                    Call Get_SA_Cycloidal(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Harmonic
                    Call Get_SA_Harmonic(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Modified_Sine
                    Call Get_SA_ModifiedSine(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Modified_Trapezoid
                    Call Get_SA_ModifiedTrapezoid(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Cycloidal_Harmonic
                    Call Get_SA_CycloidalHarmonic(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Harmonic_Cycloidal
                    Call Get_SA_HarmonicCycloidal(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Constant_Velocity
                    Call Get_SA_ConstantVelocity(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Terminal_Velocity
                    Call Get_SA_TerminalVelocity(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_8th_Power_rise
                    Call Get_SA_8th_PowerRise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_8th_Power_fall
                    Call Get_SA_8th_PowerFall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_345
                    Call Get_SA_345_Poly(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_4567
                    Call Get_SA_4567_Poly(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_3456_rise
                    Call Get_SA_3456_Rise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Polynomial_3456_fall
                    Call Get_SA_3456_Fall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Constant_Acceleration
                    Call Get_SA_ConstantAcceleration(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Double_Harmonic_Rise
                    Call Get_SA_DoubleHarmonicRise(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.Double_Harmonic_Fall
                    Call Get_SA_DoubleHarmonicFall(myPath, mySegment, SegmentArray, myPrecision, intDualPos, blnForceRecalculation, blnForFab)
                Case SegmentType.User_Points
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Holds the arm still for the whole segment: each sample gets zero arm angle change, speed,
    ''' acceleration and jerk, while the cam angle still advances through LoadSASegmentArray.
    ''' </summary>
    Public Sub Get_SA_Dwell(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'intDualPos 1 or 0 = no dual
        'blnForceRecalculation is set to force inputs for externally arrived segment data values

        Dim dblStartCamAngle As Double
        Dim dblEndCamAngle As Double
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblAngleRadOffset As Double
        Dim intSegmentNumber As Short
        Dim intSegmentPos As Short

        Dim objBlank As Object
        Dim dblBlankRadius As Double

        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblArmLength As Double
        Dim dblReactionArm As Double

        ' Start cam angle of the path's first segment, passed to LoadSASegmentArray beside this
        ' segment's own start angle; the path must hold at least one segment.
        Dim dblPathStartAngle As Double = CDbl(myPath.colSegments(1).dblstartangle)
        dblStartCamAngle = mySegment.dblStartAngle
        dblEndCamAngle = mySegment.dblEndAngle

        If intDualPos = 2 Then
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If


        Dim dblDSArmAngle As Double
        ' Half the dual follower separation over the arm length goes through ArcSin and is divided
        ' by PI/180 to give degrees, so a radian result of 0.5236 becomes 30 degrees. Without a
        ' separation the offset stays 0.
        If myPath.dblDualFollowerSeparation > 0 Then
            dblDSArmAngle = ArcSin(((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength)) / (PI / 180)
        End If

        ' Only cylindrical paths shift the arm angles for dual followers: position 2 adds the
        ' offset and position 3 subtracts it, placing the two followers symmetrically about the
        ' single-follower angles. Other surfaces take the segment's arm angles unchanged.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                ' The segment's default member, given the path, supplies the start arm angle.
                ' dblTotalArmAngle later repeats both lookups without the dual offset, so the
                ' total swing is the same for both followers.
                dblStartArmAngle = mySegment(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)

                If intDualPos = 2 Then
                    dblStartArmAngle += dblDSArmAngle
                    dblEndArmAngle += dblDSArmAngle
                ElseIf intDualPos = 3 Then
                    dblStartArmAngle -= dblDSArmAngle
                    dblEndArmAngle -= dblDSArmAngle
                End If

            Case Else
                dblStartArmAngle = mySegment(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)

        End Select


        ' The blank is looked up by name and used late bound; its diameter, unit factor, RPM and
        ' width are read from it below. dblBlankRadius is the blank diameter rescaled from the
        ' blank's unit factor to the path's: diameter 2, path Inch 25.4 and blank inch 1 give
        ' 50.8.
        objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        dblBlankRadius = (objBlank.dblBlankDiameter * myPath.Inch) / objBlank.inch

        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm

        Dim dblTotalCamAngle As Double = dblEndCamAngle - dblStartCamAngle


        ' An empty or reversed cam span gives no table at all; callers receive Nothing rather than
        ' an empty array.
        If dblTotalCamAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If


        ' Without forcing, the table cached on the segment is returned as is, even if blank or
        ' path values read above have changed since it was built.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If


        Dim dblTotalArmAngle As Double = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
        Dim dblN As Double = mySegment.dblN
        ' Segment duration in seconds at the blank's RPM: 90 degrees of cam at 60 RPM is a quarter
        ' revolution of a 1-second turn, so 0.25 s.
        Dim dblTime As Double = (dblTotalCamAngle / 360.0) * (60 / objBlank.dblRPM)

        ' An N of 0 is treated as 1, which gives equal accelerate and decelerate portions.
        If dblN = 0 Then dblN = 1


        Dim dblAccelerateCamAngle, dblDecelerateCamAngle As Double
        Dim dblAccelerateArmAngle, dblDecelerateArmAngle As Double
        Dim dblAccelerateTime, dblDecelerateTime As Double


        ' N is the ratio of the decelerate portion to the accelerate portion. A total of 90 with N
        ' = 2 gives 30 accelerating and 60 decelerating, and arm angle and time are split the same
        ' way.
        dblAccelerateCamAngle = dblTotalCamAngle / (1 + dblN)
        dblDecelerateCamAngle = dblTotalCamAngle - dblAccelerateCamAngle

        dblAccelerateArmAngle = dblTotalArmAngle / (1 + dblN)
        dblDecelerateArmAngle = dblTotalArmAngle - dblAccelerateArmAngle

        dblAccelerateTime = dblTime / (1 + dblN)
        dblDecelerateTime = dblTime - dblAccelerateTime

        Dim myDegPerSecondSQ As Single

        intSegmentNumber = 1

        intSegmentNumber = myPrecision.GetHashCode


        ' The value passed as myDegPerSecondSQ is set here. On a cylinder it is PI times the blank
        ' radius value times revolutions per second, using radius minus path depth unless building
        ' for fabrication. Top and Bottom leave it 0, and Upper and Lower use blank width times
        ' revolutions per second. Unlike the cycloidal routine, the fabrication case here adds no
        ' 0.1-inch allowance.
        Select Case myPath.Path_Surface

            Case PathSurface.Cylinder.ToString
                If blnForFab = True Then
                    myDegPerSecondSQ = PI * dblBlankRadius * (objBlank.dblRPM / 60)
                Else
                    myDegPerSecondSQ = PI * (dblBlankRadius - dblPathDepth) * (objBlank.dblRPM / 60)
                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                myDegPerSecondSQ = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
        End Select


        '/////20-02-06: code added to compensate for oscillating follower VB errors
        If ((dblTotalCamAngle.ToString = "-1.#INF") Or (dblTotalCamAngle.ToString = "1.#INF")) Then Exit Sub
        '///////////////////////////////////////////////////////////////////

        Dim dblStepInc As Double = mySegment.GetStepInc


        ' One column per step, including both ends: 90 degrees at step 0.5 gives CInt(180.00002) =
        ' 180, so columns 0 to 180 hold the 181 samples the loop makes. The 0.00001 keeps the
        ' final sample at the full span from being lost to rounding, in both the count and the
        ' loop limit. A step of 0 makes the division infinite, and CInt then throws an
        ' OverflowException.
        Dim lngSegLength As Integer = CInt((dblTotalCamAngle + 0.00001) / dblStepInc)
        ReDim SegmentArray(13, lngSegLength)

        Dim dblCamAngle As Double = 0
        Dim dblPivotArmAngle As Double = 0
        Dim dblArmSpeed, dblAngularAcceleration, dblAngularJerk As Double

        Dim dblTi As Double

        For dblCamAngle = 0 To dblTotalCamAngle + 0.00001 Step dblStepInc

            ' If the accelerate portion is 0, this exits mid-loop, before the curvature and stress
            ' passes and before the table is stored.
            If dblAccelerateCamAngle = 0 Then Exit Sub

            dblTi = (dblCamAngle / (2.0 * dblAccelerateCamAngle))

            ' The arm stays at its start angle, so displacement, speed and acceleration are zero
            ' at every sample, and dblAngularJerk keeps its default 0.
            dblPivotArmAngle = 0
            dblArmSpeed = 0
            dblAngularAcceleration = 0
            ' Each sample's motion values and the fixed geometry go to LoadSASegmentArray together
            ' with the table it fills.
            Call LoadSASegmentArray(objBlank, myPath, mySegment, dblAngleRadOffset, dblStartArmAngle, dblPivotArmAngle, dblArmLength, dblReactionArm, dblBlankRadius, dblPivotX, dblPivotY, dblCamAngle, dblPathStartAngle, dblStartCamAngle, dblArmSpeed, myDegPerSecondSQ, dblAngularAcceleration, dblAngularJerk, intSegmentPos, SegmentArray)

        Next

        ' Curvature and then contact stress are computed over the completed table before it is
        ' stored on the segment for reuse by unforced calls.
        Call GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
        Call GetContactStress(objBlank, myPath, mySegment, SegmentArray)
        mySegment.dblSegArray = SegmentArray


    End Sub
    ''' <summary>
    ''' Produces a table of zeros for every sample and row, with no blank lookup and no curvature or
    ''' stress pass; only the cam span and step size shape it.
    ''' </summary>
    Public Sub Get_SA_Bypass(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean)
        'intdualpos does not matter here, intDualPos 1 or 0 = no dual
        'blnForceRecalculation is set to force inputs for externally arrived segment data values

        Dim dblStartCamAngle As Double = mySegment.dblStartAngle
        Dim dblEndCamAngle As Double = mySegment.dblEndAngle

        Dim dblTotalCamAngle As Double = dblEndCamAngle - dblStartCamAngle

        If dblTotalCamAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ' As in the motion routines, an empty span gives Nothing and an unforced call returns the
        ' cached table.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        Dim intSegmentNumber As Short = 1
        intSegmentNumber = myPrecision.GetHashCode()
        Dim dblStepInc As Double = mySegment.GetStepInc()

        ' Sized with the same formula as the motion tables: 14 rows by span/step + 1 columns.
        Dim lngSegLength As Integer = CInt((dblTotalCamAngle + 0.00001) / dblStepInc)
        ReDim SegmentArray(13, lngSegLength)

        Dim dblCamAngle As Double = 0
        Dim intIndex As Integer
        ' intIndex starts at its default 0 and advances once per sample, matching the column count
        ' above; ReDim has already zeroed the new array, and these writes set the same zeros
        ' explicitly.
        For dblCamAngle = 0 To dblTotalCamAngle + 0.00001 Step dblStepInc
            SegmentArray(1, intIndex) = 0
            SegmentArray(12, intIndex) = 0
            SegmentArray(2, intIndex) = 0
            SegmentArray(3, intIndex) = 0
            SegmentArray(0, intIndex) = 0
            SegmentArray(4, intIndex) = 0
            SegmentArray(5, intIndex) = 0
            SegmentArray(6, intIndex) = 0
            SegmentArray(7, intIndex) = 0
            SegmentArray(8, intIndex) = 0
            SegmentArray(11, intIndex) = 0
            SegmentArray(9, intIndex) = 0
            SegmentArray(13, intIndex) = 0
            SegmentArray(10, intIndex) = 0
            intIndex += 1
        Next

        ' Stored so that unforced calls return the zero table without rebuilding it.
        mySegment.dblSegArray = SegmentArray


    End Sub
    ''' <summary>
    ''' Cycloidal arm motion in two portions, accelerate then decelerate, each half of a cycloid
    ''' over its own cam span, arm angle and time as set by SetForN.
    ''' </summary>
    Public Sub Get_SA_Cycloidal(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        'intDualPos 1 or 0 = no dual
        'blnForceRecalculation is set to force inputs for externally arrived segment data values

        Dim dblStartCamAngle As Double
        Dim dblEndCamAngle As Double
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblAngleRadOffset As Double
        Dim intSegmentNumber As Short
        Dim intSegmentPos As Short

        Dim objBlank As Object
        Dim dblBlankRadius As Double

        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblArmLength As Double
        Dim dblReactionArm As Double

        Dim dblPathStartAngle As Double = CDbl(myPath.colSegments(1).dblstartangle)
        dblStartCamAngle = mySegment.dblStartAngle
        dblEndCamAngle = mySegment.dblEndAngle

        If intDualPos = 2 Then
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If


        Dim dblDSArmAngle As Double
        If myPath.dblDualFollowerSeparation > 0 Then
            dblDSArmAngle = ArcSin(((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength)) / (PI / 180)
        End If

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                dblStartArmAngle = mySegment(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)

                If intDualPos = 2 Then
                    dblStartArmAngle += dblDSArmAngle
                    dblEndArmAngle += dblDSArmAngle
                ElseIf intDualPos = 3 Then
                    dblStartArmAngle -= dblDSArmAngle
                    dblEndArmAngle -= dblDSArmAngle
                End If

            Case Else
                dblStartArmAngle = mySegment(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)

        End Select


        objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        dblBlankRadius = (objBlank.dblBlankDiameter * myPath.Inch) / objBlank.inch

        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm

        Dim dblTotalCamAngle As Double = dblEndCamAngle - dblStartCamAngle

        If dblTotalCamAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If


        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If


        Dim dblTotalArmAngle As Double = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
        Dim dblN As Double = mySegment.dblN
        Dim dblTime As Double = (dblTotalCamAngle / 360.0) * (60 / objBlank.dblRPM)

        Dim dblAccelerateCamAngle, dblDecelerateCamAngle As Double
        Dim dblAccelerateArmAngle, dblDecelerateArmAngle As Double
        Dim dblAccelerateTime, dblDecelerateTime As Double

        ' SetForN fills the accelerate and decelerate cam angles, arm angles and times from the
        ' totals, N and intFullMotion; everything in the loop depends on those six outputs.
        Call SetForN(mySegment.intFullMotion, dblTotalCamAngle, dblTotalArmAngle, dblTime, dblN, dblAccelerateCamAngle, dblDecelerateCamAngle, dblAccelerateArmAngle, dblDecelerateArmAngle, dblAccelerateTime, dblDecelerateTime)


        Dim myDegPerSecondSQ As Single

        intSegmentNumber = 1

        intSegmentNumber = myPrecision.GetHashCode


        Select Case myPath.Path_Surface

            Case PathSurface.Cylinder.ToString
                If blnForFab = True Then
                    ' Fabrication here uses the blank radius plus 0.1 inch in the path's units;
                    ' otherwise the path bottom is used.
                    myDegPerSecondSQ = PI * (dblBlankRadius + (0.1 * myPath.Inch)) * (objBlank.dblRPM / 60)
                Else
                    myDegPerSecondSQ = PI * (dblBlankRadius - dblPathDepth) * (objBlank.dblRPM / 60)
                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                myDegPerSecondSQ = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
        End Select


        '/////20-02-06: code added to compensate for oscillating follower VB errors
        If ((dblTotalCamAngle.ToString = "-1.#INF") Or (dblTotalCamAngle.ToString = "1.#INF")) Then Exit Sub
        '///////////////////////////////////////////////////////////////////

        Dim dblStepInc As Double = mySegment.GetStepInc


        ' Same sizing and end tolerance as in Get_SA_Dwell.
        Dim lngSegLength As Integer = CInt((dblTotalCamAngle + 0.00001) / dblStepInc)
        ReDim SegmentArray(13, lngSegLength)

        Dim dblCamAngle As Double = 0
        Dim dblPivotArmAngle As Double = 0
        Dim dblArmSpeed, dblAngularAcceleration, dblAngularJerk As Double

        Dim dblTi As Double

        For dblCamAngle = 0 To dblTotalCamAngle + 0.00001 Step dblStepInc

            If dblCamAngle = 30 Then dblCamAngle = dblCamAngle + 1 - 1

            ' A sample exactly at the boundary uses the accelerate formulas; both branches give
            ' the same displacement there.
            If dblCamAngle <= dblAccelerateCamAngle Then

                If dblAccelerateCamAngle = 0 Then Exit Sub

                ' dblTi runs from 0 to 0.5 because the cycloid is taken over twice the accelerate
                ' span. With accelerate arm angle A = 20, accelerate cam angle 30 and a cam angle
                ' of 15, dblTi is 0.25 and the displacement is 40*(0.25 - 1/(2PI)), about 3.63
                ' degrees. At the boundary the sine term is 0, giving exactly A.
                dblTi = (dblCamAngle / (2 * dblAccelerateCamAngle))

                dblPivotArmAngle = dblAccelerateArmAngle * 2 * ((dblTi) - (Sin(2 * PI * dblTi) / (2 * PI)))
                ' Speed in rad/s: A*2/360*2PI is the doubled accelerate angle in radians, times (1
                ' - cos)/(2 * accelerate time). It is zero at the start and peaks at dblTi 0.5
                ' with that doubled angle divided by the accelerate time.
                dblArmSpeed = dblAccelerateArmAngle * 2 / 360.0 * (2 * PI) * ((1 - Cos(2 * PI * dblTi)) / (dblAccelerateTime * 2))
                ' Angular acceleration in rad/s² uses the same doubled angle over (2 * accelerate
                ' time) squared; it is zero at the start and at the boundary, where sin(2PI*dblTi)
                ' is 0.
                dblAngularAcceleration = dblAccelerateArmAngle * 2 / 360.0 * (2 * PI) * (2 * PI * Sin(2 * PI * dblTi) / (dblAccelerateTime * 2) ^ 2)
                ' Jerk works from cam angles rather than time: the doubled arm angle over the
                ' cubed doubled cam angle, both in radians, times cos, times the cube of the cam's
                ' angular speed (RPM/60)*2PI in rad/s.
                dblAngularJerk = ((2 * PI) ^ 2 * (dblAccelerateArmAngle * 2 * (PI / 180) / (dblAccelerateCamAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblTi)) * ((objBlank.dblRPM / 60) * (2 * PI)) ^ 3

            Else
                ' In the decelerate portion dblTi continues from 0.5 to 1 over twice the
                ' decelerate span, so the second half of a cycloid finishes the motion.
                dblTi = ((dblCamAngle - dblAccelerateCamAngle) / (dblDecelerateCamAngle * 2)) + 0.5

                ' Subtracting D and adding A makes the halves meet: at dblTi 0.5 this gives D - D
                ' + A = A, and at dblTi 1 it gives 2D - D + A = A + D, the total arm angle.
                dblPivotArmAngle = dblDecelerateArmAngle * 2 * ((dblTi) - (Sin(2 * PI * dblTi) / (2 * PI))) - dblDecelerateArmAngle + dblAccelerateArmAngle
                ' Speed, acceleration and jerk reuse the accelerate formulas with the decelerate
                ' angle, time and span. At dblTi 0.5 the speeds of the two halves match only when
                ' arm angle divided by time is the same for both portions.
                dblArmSpeed = dblDecelerateArmAngle * 2 / 360.0 * (2 * PI) * ((1 - Cos(2 * PI * dblTi)) / (dblDecelerateTime * 2))
                dblAngularAcceleration = dblDecelerateArmAngle * 2 / 360.0 * (2 * PI) * (2 * PI * Sin(2 * PI * dblTi) / (dblDecelerateTime * 2) ^ 2)
                dblAngularJerk = ((2 * PI) ^ 2 * (dblDecelerateArmAngle * 2 * (PI / 180) / (dblDecelerateCamAngle * 2 * (PI / 180)) ^ 3) * Cos(2 * PI * dblTi)) * ((objBlank.dblRPM / 60) * (2 * PI)) ^ 3

            End If


            Call LoadSASegmentArray(objBlank, myPath, mySegment, dblAngleRadOffset, dblStartArmAngle, dblPivotArmAngle, dblArmLength, dblReactionArm, dblBlankRadius, dblPivotX, dblPivotY, dblCamAngle, dblPathStartAngle, dblStartCamAngle, dblArmSpeed, myDegPerSecondSQ, dblAngularAcceleration, dblAngularJerk, intSegmentPos, SegmentArray)

        Next

        ' An early exit inside the loop skips both passes and leaves the cached table unchanged.
        Call GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
        Call GetContactStress(objBlank, myPath, mySegment, SegmentArray)
        mySegment.dblSegArray = SegmentArray


    End Sub
End Module
