' Builds the sampled motion table for one cam path segment in three profiles: a cycloidal rise
' joined to a harmonic finish, the same pair in reverse order, and constant acceleration. Each
' routine resolves the follower arm start angle, which is shifted for a dual follower on a
' cylinder, and looks up the cam blank by name to get its diameter and RPM. It returns Nothing
' early for a non-positive span, or returns the segment's stored table when recalculation is not
' forced. Otherwise it steps across the segment angle and computes guide position, velocity,
' acceleration and jerk at each step, handing each step to LoadSASegmentArray. It then runs
' GetRadiusofCurvature and GetContactStress over the finished table and stores it back on the
' segment.
Option Strict Off
Option Explicit On

Imports System.Math
Imports BraleNex.Formulas

Partial Module CamFormulas

#Region "Formulas for Calculating Segment Arrays"

    ''' <summary>
    ''' Splits the segment so that a cycloid's rising half runs over the first 1/(1+N) of the cam
    ''' angle and a harmonic's falling half runs over the rest, with N taken from the segment and 0
    ''' treated as 1. The arm-angle split pi:4N makes both halves reach the same peak velocity with
    ''' zero acceleration at the join.
    ''' </summary>
    Public Sub Get_SA_CycloidalHarmonic(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        '--------------------------------------------------------------------------------
        ' create a roll fold shift cycloidal harmonic using dwell offset

        Dim dblStartAngle_GlobalFirstSegment As Double = myPath.colSegments(1).dblstartangle ' grab from first segment, regardless of currently selected segment
        Dim dblSegStartAngle As Double = mySegment.dblStartAngle ' modified start angle of current segment
        Dim dblSegEndAngle As Double = mySegment.dblEndAngle ' modified end angle of current segment

        ' check for dual pos
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblDualAngleOffset As Double = 0
        If intDualPos = 2 Then ' Top or In
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then ' Bottom or Out
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        ' calculate the difference angle of the dual follower
        If myPath.dblDualFollowerSeparation > 0 Then
            ' Turns half the follower separation into the angle it subtends at the arm's length,
            ' converted from radians to degrees; for example, separation 2 and arm length 10 give
            ' asin(0.1) = 0.1002 rad = 5.74 degrees.
            dblDualAngleOffset = ((ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength)) / (Math.PI / 180))
        End If


        ' Only Cylinder paths shift the arm angles by the dual offset, up for position 2 and down
        ' for position 3; every other surface takes the segment's own start and end arm angles.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                'use opposite offset angle
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then ' Top or Upper
                    dblStartArmAngle += dblDualAngleOffset
                    dblEndArmAngle += dblDualAngleOffset
                ElseIf intDualPos = 3 Then ' Bottom or Lower
                    dblStartArmAngle -= dblDualAngleOffset
                    dblEndArmAngle -= dblDualAngleOffset
                End If

            Case Else
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End Select

        ' get the appropriate diameter
        Dim objComp As Object
        Dim dblDiameter As Double

        ' objComp is late bound under Option Strict Off, so dblBlankDiameter, inch, dblRPM and
        ' dblblankWidth are resolved at run time, and a missing member fails only when it is
        ' reached.
        objComp = GetComponentByName(myPath.Cam_Blank_Name)
        ' Rescales the blank diameter by the ratio of the path's Inch factor to the component's;
        ' for example, diameter 4 with path Inch 25.4 and component inch 1 gives 101.6.
        dblDiameter = (objComp.dblBlankDiameter * myPath.Inch) / objComp.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY
        Dim dblArmLength As Double = myPath.dblArmLength
        Dim dblReactionArm As Double = myPath.dblReactionArm


        Dim dblTotalAngle As Double = dblSegEndAngle - dblSegStartAngle 'total angle allowed 
        ' A zero or negative span yields Nothing, and dblSegArray on the segment is left
        ' untouched.
        If dblTotalAngle <= 0 Then
            'no need to update array
            SegmentArray = Nothing
            Exit Sub
        Else
            ' Without forced recalculation the stored table is returned as is. Arrays are
            ' reference types, so the caller and mySegment.dblSegArray then share one array
            ' object.
            If blnForceRecalculation = False Then
                ' sa programming uses sa values to calculate cycloidal values on arm
                SegmentArray = mySegment.dblSegArray
                Exit Sub
            End If

            ' Arm travel comes from the segment's unshifted arm angles; the dual offset moves
            ' start and end equally, so it changes only the starting point passed to
            ' LoadSASegmentArray, not the size of the rise.
            Dim dblTotalArmAngle As Double = mySegment.dblEndArmAngle(myPath) - mySegment.dblstartarmangle(myPath)
            Dim dblN As Double = mySegment.dblN
            ' Seconds the cam takes to turn through the segment: 90 degrees at 60 RPM gives 0.25 *
            ' 1 = 0.25 s.
            Dim dblRevTime As Double = (dblTotalAngle / 360) * (60 / objComp.dblRPM)
            'Break dwell into two
            If dblN = 0 Then dblN = 1
            ' With a 90 degree span and N = 2, the cycloidal part gets 30 degrees and the harmonic
            ' part 60; the times below split in the same 1:N way.
            Dim dblCosPartAngle As Double = dblTotalAngle / (1 + dblN)
            Dim dblDwellAngle As Double = dblTotalAngle - dblCosPartAngle
            ' Worked: N = 2 and 20 degrees of arm travel give 20 * pi / (pi + 8) = 5.64 degrees
            ' here and 14.36 degrees for the harmonic part, which sum back to 20.
            Dim dblCosPartArmAngle As Double = Math.PI / (Math.PI + 4 * dblN) * dblTotalArmAngle 'derivation --> largest velocity = (4/c(pi+4n))*(angle of arm rise) 
            Dim dblDwellArmAngle As Double = 4 * dblN / (Math.PI + 4 * dblN) * dblTotalArmAngle 'Derivation --> largest velocity * dwell time = angle of arm rise (Rearranged above)
            Dim dblCosPartTime As Double = dblRevTime / (1 + dblN)
            Dim dblDwellTime As Double = dblRevTime - dblCosPartTime

            Dim intPrecision As Short = 1
            intPrecision = myPrecision.GetHashCode

            Dim W As Single
            Select myPath.Path_Surface
                ' W is a surface speed, circumference times revolutions per second. Fabrication
                ' uses the full blank diameter and otherwise the diameter less the path depth;
                ' diameter 4, depth 0.5 and 60 RPM give 12.57 versus 11.00.
                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        W = Math.PI * (dblDiameter) * (objComp.dblRPM / 60)
                    Else
                        W = Math.PI * (dblDiameter - dblPathDepth) * (objComp.dblRPM / 60)
                    End If

                ' Top and Bottom assign nothing, so W keeps its default of 0 for those surfaces.
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    W = objComp.dblblankWidth * (objComp.dblRPM / 60)
            End Select

            ' don't add row if a value is infinity
            If dblTotalAngle.ToString = "-1.#INF" Or dblTotalAngle.ToString = "1.#INF" Then
                ' Leaving here happens before the ReDim, so SegmentArray keeps whatever the caller
                ' passed in and the segment's stored table is not replaced.
                Exit Sub
            End If

            Dim dblStepInc As Double = mySegment.GetStepInc
            Dim intArraySize As Integer
            ' The 0.00001 margin matches the loop bound so that the end angle is sampled: 90
            ' degrees at step 0.5 gives 180, so columns run 0 to 180 and hold the 181 sampled
            ' angles.
            intArraySize = Math.Round((dblTotalAngle + 0.00001) / dblStepInc)

            'redim array to fit new data
            ReDim SegmentArray(13, intArraySize)

            ' create array of segment values
            Dim dblT As Double
            Dim dblCircGuide As Double
            Dim dblVelGuide As Double
            Dim dblAccelGuide As Double
            Dim dblJerkGuide As Double
            ' helpArmAngle and intTempCollA are declared outside the loop and never reset inside
            ' it, so each LoadSASegmentArray call sees them as the previous step left them.
            Dim helpArmAngle As Double = 0
            Dim intTempCollA As Short
            For dblAngle As Double = 0 To dblTotalAngle + 0.00001 Step dblStepInc

                ' Cycloidal half: dblT runs from 0 to 0.5 over the first part, ending at arm
                ' travel dblCosPartArmAngle with peak velocity and zero acceleration.
                If dblAngle <= dblCosPartAngle Then
                    ' Guards the division below; exiting here leaves the table partly filled and
                    ' not stored on the segment.
                    If dblCosPartAngle = 0 Then Exit Sub
                    dblT = dblAngle / (2 * dblCosPartAngle)
                    dblCircGuide = dblCosPartArmAngle * 2 * (dblT - (Math.Sin(2 * Math.PI * dblT) / (2 * Math.PI)))
                    ' Velocity and acceleration convert degrees to radians with 2*pi/360 and
                    ' divide by a doubled time, because dblT covers only half of a full cycloid.
                    ' Jerk instead scales by the cam's angular speed cubed, RPM / 60 * 2*pi.
                    dblVelGuide = dblCosPartArmAngle * 2 / 360 * (2 * Math.PI) * ((1 - Math.Cos(2 * Math.PI * dblT)) / (dblCosPartTime * 2))
                    dblAccelGuide = dblCosPartArmAngle * 2 / 360 * (2 * Math.PI) * (2 * Math.PI * Math.Sin(2 * Math.PI * dblT) / (dblCosPartTime * 2) ^ 2)
                    dblJerkGuide = 4 * Math.PI ^ 2 * (dblCosPartArmAngle * 2 * (Math.PI / 180) / (dblCosPartAngle * 2 * (Math.PI / 180)) ^ 3) * Math.Cos(2 * Math.PI * dblT) * (objComp.dblRPM / 60 * (2 * Math.PI)) ^ 3
                Else
                    ' Harmonic half: the 0.5 offset starts dblT where the cosine curve is
                    ' steepest. The shift by -dblDwellArmAngle + dblCosPartArmAngle makes position
                    ' continue from dblCosPartArmAngle and reach the full arm travel when dblT
                    ' hits 1.
                    dblT = (dblAngle - dblCosPartAngle) / (2 * dblDwellAngle) + 0.5 'modified time to get correct guides
                    dblCircGuide = dblDwellArmAngle * (1 - Math.Cos(Math.PI * dblT)) - dblDwellArmAngle + dblCosPartArmAngle
                    dblVelGuide = Math.PI / 2 * (dblDwellArmAngle * 2 / 360 * (2 * Math.PI)) * Math.Sin(Math.PI * dblT) / (dblDwellTime * 2)
                    dblAccelGuide = Math.PI ^ 2 / 2 * (dblDwellArmAngle * 2 / 360 * (2 * Math.PI)) * Math.Cos(Math.PI * dblT) / (dblDwellTime * 2) ^ 2
                    dblJerkGuide = -(Math.PI ^ 3 / (dblDwellAngle * 2 * (Math.PI / 180)) ^ 3) * dblDwellArmAngle * (Math.PI / 180) * Math.Sin(Math.PI * dblT) * (objComp.dblRPM / 60 * (2 * Math.PI)) ^ 3
                End If

                ' Each step's guide values, the sample angle and the first segment's start angle
                ' go to LoadSASegmentArray together with the shared array.
                LoadSASegmentArray(objComp, myPath, mySegment, helpArmAngle, dblStartArmAngle, dblCircGuide, dblArmLength, dblReactionArm, dblDiameter, dblPivotX, dblPivotY, dblAngle, dblStartAngle_GlobalFirstSegment, dblSegStartAngle, dblVelGuide, W, dblAccelGuide, dblJerkGuide, intTempCollA, SegmentArray)

            Next dblAngle

            ' Curvature and contact stress read the table only after every step has been loaded
            ' into it.
            GetRadiusofCurvature(objComp, myPath, mySegment, SegmentArray)
            GetContactStress(objComp, myPath, mySegment, SegmentArray)

            ' Stores the table so that a later call with blnForceRecalculation False can return it
            ' without recomputing.
            mySegment.dblSegArray = SegmentArray

        End If

    End Sub

    ''' <summary>
    ''' Reverses the pairing used in Get_SA_CycloidalHarmonic: the harmonic rise runs first over the
    ''' larger N/(1+N) share of the angle, then the cycloid's falling half runs over the rest. The
    ''' same pi:4N arm split puts peak velocity and zero acceleration at the join.
    ''' </summary>
    Public Sub Get_SA_HarmonicCycloidal(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        '--------------------------------------------------------------------------------
        ' create a roll fold shift harmonic cycloidal using dwell offset

        Dim dblStartAngle_GlobalFirstSegment As Double = myPath.colSegments(1).dblstartangle ' grab from first segment, regardless of currently selected segment
        Dim dblSegStartAngle As Double = mySegment.dblStartAngle ' modified start angle of current segment
        Dim dblSegEndAngle As Double = mySegment.dblEndAngle ' modified end angle of current segment

        ' check for dual pos
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblDualAngleOffset As Double = 0
        If intDualPos = 2 Then ' Top or Upper
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then ' Bottom or Lower
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        ' calculate the difference angle of the dual follower
        If myPath.dblDualFollowerSeparation > 0 Then
            ' Same offset as for the other profiles: the arcsine of half the separation over the
            ' arm length, in degrees.
            dblDualAngleOffset = ((ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength)) / (Math.PI / 180))
        End If

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                'use opposite offset angle
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then ' Top or Upper
                    dblStartArmAngle += dblDualAngleOffset
                    dblEndArmAngle += dblDualAngleOffset
                ElseIf intDualPos = 3 Then ' Bottom or Lower
                    dblStartArmAngle -= dblDualAngleOffset
                    dblEndArmAngle -= dblDualAngleOffset
                End If

            Case Else
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End Select


        ' get the appropriate diameter
        Dim objComp As Object
        Dim dblDiameter As Double

        objComp = GetComponentByName(myPath.Cam_Blank_Name)
        dblDiameter = (objComp.dblBlankDiameter * myPath.Inch) / objComp.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY
        Dim dblArmLength As Double = myPath.dblArmLength
        Dim dblReactionArm As Double = myPath.dblReactionArm

        Dim dblTotalAngle As Double = dblSegEndAngle - dblSegStartAngle 'total angle allowed 
        If dblTotalAngle <= 0 Then
            'no need to update array
            SegmentArray = Nothing
            Exit Sub
        Else
            ' Cached path: returns dblSegArray without running any of the profile math below.
            If blnForceRecalculation = False Then
                ' sa programming uses sa values to calculate cycloidal values on arm
                SegmentArray = mySegment.dblSegArray
                Exit Sub
            End If

            Dim dblTotalArmAngle As Double = mySegment.dblEndArmAngle(myPath) - mySegment.dblstartarmangle(myPath)
            Dim dblN As Double = mySegment.dblN
            Dim dblRevTime As Double = (dblTotalAngle / 360) * (60 / objComp.dblRPM)
            'Break dwell into two
            If dblN = 0 Then dblN = 1
            ' With N = 3 and a 120 degree span, the cycloidal part gets 30 degrees and the
            ' harmonic part 90.
            Dim dblCosPartAngle As Double = dblTotalAngle / (1 + dblN)
            Dim dblDwellAngle As Double = dblTotalAngle - dblCosPartAngle
            Dim dblCosPartArmAngle As Double = Math.PI / (Math.PI + 4 * dblN) * dblTotalArmAngle 'derivation dwell is largest 
            ' The pi:4N ratio between the two arm shares matches the harmonic's peak speed,
            ' pi*dwellArm/(2*dwellAngle), to the cycloid's, 2*cosArm/cosAngle, given dwellAngle =
            ' N * cosAngle.
            Dim dblDwellArmAngle As Double = 4 * dblN / (Math.PI + 4 * dblN) * dblTotalArmAngle
            Dim dblCosPartTime As Double = dblRevTime / (1 + dblN)
            Dim dblDwellTime As Double = dblRevTime - dblCosPartTime

            Dim intPrecision As Short = 1
            intPrecision = myPrecision.GetHashCode

            Dim W As Single
            Select myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        W = Math.PI * (dblDiameter) * (objComp.dblRPM / 60)
                    Else
                        ' Same surface speed rule as above, using the blank diameter less the path
                        ' depth unless the table is for fabrication.
                        W = Math.PI * (dblDiameter - dblPathDepth) * (objComp.dblRPM / 60)
                    End If

                ' No W is set for Top or Bottom, so it stays 0.
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    W = objComp.dblblankWidth * (objComp.dblRPM / 60)
            End Select

            ' don't add row if a value is infinity
            If dblTotalAngle.ToString = "-1.#INF" Or dblTotalAngle.ToString = "1.#INF" Then
                Exit Sub
            End If

            Dim dblStepInc As Double = mySegment.GetStepInc
            Dim intArraySize As Integer
            ' For example, 45 degrees at step 1 gives a size of 45, so columns run 0 to 45 and
            ' hold 46 samples.
            intArraySize = Math.Round((dblTotalAngle + 0.00001) / dblStepInc)

            'redim array to fit new data
            ReDim SegmentArray(13, intArraySize)

            ' create array of segment values
            Dim dblT As Double
            Dim dblCircGuide As Double
            Dim dblVelGuide As Double
            Dim dblAccelGuide As Double
            Dim dblJerkGuide As Double
            Dim helpArmAngle As Double = 0
            Dim intTempCollA As Short
            ' The loop counter is a Double stepped by repeated addition, so the 0.00001 slack
            ' keeps the end sample from being dropped by rounding.
            For dblAngle As Double = 0 To dblTotalAngle + 0.00001 Step dblStepInc

                ' Harmonic first: dblT from 0 to 0.5 takes position from 0 to dblDwellArmAngle,
                ' velocity from 0 to its peak, and acceleration from its maximum down to 0.
                If dblAngle <= dblDwellAngle Then
                    dblT = dblAngle / (2 * dblDwellAngle)
                    dblCircGuide = dblDwellArmAngle * (1 - Math.Cos(Math.PI * dblT))
                    dblVelGuide = Math.PI / 2 * (dblDwellArmAngle * 2 / 360 * (2 * Math.PI)) * Math.Sin(Math.PI * dblT) / (dblDwellTime * 2)
                    dblAccelGuide = Math.PI ^ 2 / 2 * (dblDwellArmAngle * 2 / 360 * (2 * Math.PI)) * Math.Cos(Math.PI * dblT) / (dblDwellTime * 2) ^ 2
                    dblJerkGuide = -(Math.PI ^ 3 / (dblDwellAngle * 2 * (Math.PI / 180)) ^ 3) * dblDwellArmAngle * (Math.PI / 180) * Math.Sin(Math.PI * dblT) * (objComp.dblRPM / 60 * (2 * Math.PI)) ^ 3
                Else
                    ' Cycloidal second: starting dblT at 0.5 puts the cycloid at peak velocity.
                    ' Subtracting dblCosPartArmAngle and adding dblDwellArmAngle makes position
                    ' begin at dblDwellArmAngle and end at the total arm travel when dblT = 1.
                    dblT = (dblAngle - dblDwellAngle) / (2 * dblCosPartAngle) + 0.5 'modified time to get correct guides
                    dblCircGuide = dblCosPartArmAngle * 2 * (dblT - (Math.Sin(2 * Math.PI * dblT) / (2 * Math.PI))) - dblCosPartArmAngle + dblDwellArmAngle
                    dblVelGuide = dblCosPartArmAngle * 2 / 360 * (2 * Math.PI) * ((1 - Math.Cos(2 * Math.PI * dblT)) / (dblCosPartTime * 2))
                    dblAccelGuide = dblCosPartArmAngle * 2 / 360 * (2 * Math.PI) * (2 * Math.PI * Math.Sin(2 * Math.PI * dblT) / (dblCosPartTime * 2) ^ 2)
                    dblJerkGuide = 4 * Math.PI ^ 2 * (dblCosPartArmAngle * 2 * (Math.PI / 180) / (dblCosPartAngle * 2 * (Math.PI / 180)) ^ 3) * Math.Cos(2 * Math.PI * dblT) * (objComp.dblRPM / 60 * (2 * Math.PI)) ^ 3
                End If

                LoadSASegmentArray(objComp, myPath, mySegment, helpArmAngle, dblStartArmAngle, dblCircGuide, dblArmLength, dblReactionArm, dblDiameter, dblPivotX, dblPivotY, dblAngle, dblStartAngle_GlobalFirstSegment, dblSegStartAngle, dblVelGuide, W, dblAccelGuide, dblJerkGuide, intTempCollA, SegmentArray)

            Next dblAngle

            GetRadiusofCurvature(objComp, myPath, mySegment, SegmentArray)
            GetContactStress(objComp, myPath, mySegment, SegmentArray)

            ' Caches the recomputed table on the segment; the caller holds the same array object.
            mySegment.dblSegArray = SegmentArray

        End If

    End Sub

    ''' <summary>
    ''' Constant acceleration: acceleration is positive over the first half of the segment angle and
    ''' equal but negative over the second. Position is therefore two joined parabolas, velocity is
    ''' a triangle, and jerk is reported as 0 throughout.
    ''' </summary>
    Public Sub Get_SA_ConstantAcceleration(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        '--------------------------------------------------------------------------------

        Dim dblStartAngle_GlobalFirstSegment As Double = myPath.colSegments(1).dblstartangle ' grab from first segment, regardless of currently selected segment
        Dim dblSegStartAngle As Double = mySegment.dblStartAngle ' modified start angle of current segment
        Dim dblSegEndAngle As Double = mySegment.dblEndAngle ' modified end angle of current segment

        ' check for dual pos
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        Dim dblDualAngleOffset As Double = 0
        If intDualPos = 2 Then ' Top or Upper
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then ' Bottom or Lower
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If

        ' calculate the difference angle of the dual follower
        If myPath.dblDualFollowerSeparation > 0 Then
            dblDualAngleOffset = ((ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength)) / (Math.PI / 180))
        End If

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                'use opposite offset angle
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then ' Top or Upper
                    dblStartArmAngle += dblDualAngleOffset
                    dblEndArmAngle += dblDualAngleOffset
                ElseIf intDualPos = 3 Then ' Bottom or Lower
                    dblStartArmAngle -= dblDualAngleOffset
                    dblEndArmAngle -= dblDualAngleOffset
                End If

            Case Else
                dblStartArmAngle = mySegment.dblstartarmangle(myPath)
                dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End Select

        ' get the appropriate diameter
        Dim objComp As Object
        Dim dblDiameter As Double

        objComp = GetComponentByName(myPath.Cam_Blank_Name)
        ' Same unit rescaling of the blank diameter as in the other two profiles.
        dblDiameter = (objComp.dblBlankDiameter * myPath.Inch) / objComp.inch

        Dim dblPathDepth As Double = myPath.dblPathDepth
        Dim dblPivotX As Double = myPath.dblPivotX
        Dim dblPivotY As Double = myPath.dblPivotY
        Dim dblArmLength As Double = myPath.dblArmLength
        Dim dblReactionArm As Double = myPath.dblReactionArm

        Dim dblTotalAngle As Double = dblSegEndAngle - dblSegStartAngle 'total angle allowed 
        If dblTotalAngle <= 0 Then
            'no need to update array
            SegmentArray = Nothing
            Exit Sub
        Else
            ' Returns the stored table unchanged; nothing below runs.
            If blnForceRecalculation = False Then
                ' sa programming uses sa values to calculate cycloidal values on arm
                SegmentArray = mySegment.dblSegArray
                Exit Sub
            End If

            Dim dblTotalArmAngle As Double = mySegment.dblEndArmAngle(myPath) - mySegment.dblstartarmangle(myPath)
            Dim dblN As Double = mySegment.dblN
            ' dblN is read but not used by this profile; only the span and RPM shape the curve.
            Dim dblRevTime As Double = (dblTotalAngle / 360) * (60 / objComp.dblRPM)


            Dim intPrecision As Short = 1
            intPrecision = myPrecision.GetHashCode

            Dim W As Single
            Select myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        W = Math.PI * (dblDiameter) * (objComp.dblRPM / 60)
                    Else
                        W = Math.PI * (dblDiameter - dblPathDepth) * (objComp.dblRPM / 60)
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    W = objComp.dblblankWidth * (objComp.dblRPM / 60)
            End Select

            ' don't add row if a value is infinity
            If dblTotalAngle.ToString = "-1.#INF" Or dblTotalAngle.ToString = "1.#INF" Then
                Exit Sub
            End If

            Dim dblStepInc As Double = mySegment.GetStepInc
            Dim intArraySize As Integer
            ' Column count follows the same rounding as the other profiles, one column per sampled
            ' angle.
            intArraySize = Math.Round((dblTotalAngle + 0.00001) / dblStepInc)

            'redim array to fit new data
            ReDim SegmentArray(13, intArraySize)

            ' create array of segment values
            Dim dblCircGuide As Double
            Dim dblVelGuide As Double
            Dim dblAccelGuide As Double
            Dim dblJerkGuide As Double
            Dim helpArmAngle As Double = 0
            Dim intTempCollA As Short
            For dblAngle As Double = 0 To dblTotalAngle + 0.00001 Step dblStepInc

                ' Fraction of the segment covered. The loop bound's slack can push it just above 1
                ' on the last step, which the second branch absorbs because (1 - x)^2 stays tiny.
                Dim dblArmNumRise As Double = dblAngle / dblTotalAngle

                ' At x = 0.5 both branches give half the arm travel and a velocity of 2 * arm /
                ' dblRevTime in radians, so the halves join without a jump in position or speed.
                If dblArmNumRise < 1 / 2 Then
                    dblCircGuide = 2 * dblTotalArmAngle * (dblArmNumRise ^ 2)
                    dblVelGuide = 4 * dblTotalArmAngle * dblArmNumRise / 360 * (2 * Math.PI) / dblRevTime
                    ' Worked: 20 degrees of arm travel over 0.25 s gives 4 * 20 * 0.01745 / 0.0625
                    ' = 22.3 rad/s^2, and the midpoint velocity is 2.79 rad/s.
                    dblAccelGuide = 4 * dblTotalArmAngle / 360 * (2 * Math.PI) / dblRevTime ^ 2
                    dblJerkGuide = 0
                Else
                    dblCircGuide = dblTotalArmAngle - 2 * dblTotalArmAngle * ((1 - dblArmNumRise) ^ 2)
                    dblVelGuide = 4 * dblTotalArmAngle / 360 * (2 * Math.PI) * ((1 - dblArmNumRise) / dblRevTime)
                    ' Deceleration has the same size as the first half's acceleration, so velocity
                    ' falls linearly back to 0 at x = 1.
                    dblAccelGuide = -(4 * dblTotalArmAngle / 360 * (2 * Math.PI)) / dblRevTime ^ 2
                    dblJerkGuide = 0
                End If

                ' The same hand-off to LoadSASegmentArray as the other profiles, fed the parabolic
                ' guide values for this step.
                LoadSASegmentArray(objComp, myPath, mySegment, helpArmAngle, dblStartArmAngle, dblCircGuide, dblArmLength, dblReactionArm, dblDiameter, dblPivotX, dblPivotY, dblAngle, dblStartAngle_GlobalFirstSegment, dblSegStartAngle, dblVelGuide, W, dblAccelGuide, dblJerkGuide, intTempCollA, SegmentArray)

            Next dblAngle

            GetRadiusofCurvature(objComp, myPath, mySegment, SegmentArray)
            GetContactStress(objComp, myPath, mySegment, SegmentArray)

            ' Stores the finished table for reuse by calls that do not force recalculation.
            mySegment.dblSegArray = SegmentArray

        End If

    End Sub

#End Region

End Module
