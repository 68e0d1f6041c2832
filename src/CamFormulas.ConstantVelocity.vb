' Builds the sampled motion table for one cam path segment that rises through an acceleration
' ramp, a steady stretch and a deceleration ramp, with each ramp shaped by the motion law set in
' the segment's CV settings. Get_ConstantVelocity reads the segment's angles and offsets, the
' path's surface and follower settings, and the blank's diameter, speed and direction. It then
' steps through the segment's rotation and fills one array column per step with displacement,
' velocity, acceleration, jerk, pressure angle, torque, normal force and a follower offset.
' GetSpringCompRate, GetTorque and GetNormalForce are called on every step, and
' GetRadiusofCurvature and GetContactStress then receive the finished array. The result is stored
' back on the segment, and later calls return that stored array unless a recalculation is forced.
Option Strict Off
Option Explicit On

Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeDraft
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Reflection
Imports System.Math

Partial Module CamFormulas

#Region "Constant Velocity"

    ''' <summary>
    ''' SegmentArray is ByRef, so the caller's variable is replaced rather than edited. It is left
    ''' as passed when the blank is named "None", set to Nothing when the segment spans no rotation,
    ''' and set to the segment's stored array when blnForceRecalculation is False; otherwise it is
    ''' rebuilt. intDualPos 2 or 3 shifts both offsets by half the dual follower separation, and
    ''' blnForFab makes a cylinder use the full blank diameter for its surface speed.
    ''' </summary>
    Public Sub Get_ConstantVelocity(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, _
                                    ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, _
                                    ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        'segment array
        ' Array Number    Value                                                       Unit
        '      0          Displacement(dblZ)                                          In or mm
        '      1          Cam Rotation (theta)                                        Degrees
        '      2          Displacement of the Contact in Tangent Direction (Y)        In or mm
        '      3          Displacement of the Contact in Normal Direction (X)         In or mm
        '      4          Velocity of Contact in Tangent Direction (V)                In/Rad or mm/Rad
        '      5          Acceleration of the Contact in Tangent Direction (A)        In/Rad^2 or mm/rad^2
        '      6          Pressure Angle (alpha)                                      Degrees
        '      7          Torque(T)                                                   In-Lbs or Nm
        '      8          Normal Force(F)                                             Lbs or N
        '      9          minimum Radius of Curvature (p1)                            In or mm
        '     10          maximum Radius of Curvature (p2)                            In or mm
        '     11          Jerk                                                        In/rad^3 or mm/rad^3

        Dim intDec As Short
        Dim dblStartRotAng As Double      'This is the starting rotation angle in degrees
        Dim dblEndRotAng As Double        'This is the ending rotation angle in degrees
        Dim dblStartOffset As Double      'This is the starting offset value in in or mm
        Dim dblEndOffset As Double        'This is the ending offset value in in or mm

        ' Angular step in degrees, taken from the segment, between columns of the table.
        Dim dblStepInc As Double
        Dim intStepLimit As Short
        Dim dblTotalRotAngle As Double
        Dim dblTotalOffset As Double

        Dim blnCalcSegment As Boolean

        ' Despite its name, this is a Double holding the rotation angle in degrees measured from
        ' the segment start. Fractional step sizes therefore advance it exactly rather than being
        ' rounded.
        Dim intX As Double
        Dim dblCamWheelBlankDiameter As Double
        ' Tangential surface speed of the blank in length units per second. It is held as a
        ' Single, so it loses precision against the Double velocities it is compared with. Top and
        ' Bottom surfaces overwrite it on every step.
        Dim sngInsideBlank As Single

        Dim dblDepth As Double
        Dim lngCount As Integer
        ' Seconds the blank takes to turn through this segment at its RPM. For example, a 90°
        ' segment at 30 RPM gives (90/360)*(60/30) = 0.5 s.
        Dim dblCycleTimePercentage As Double
        Dim dblN As Double

        ' The exit happens before anything is assigned, so the caller's array is returned exactly
        ' as it came in.
        If myPath.Cam_Blank_Name = "None" Then
            Exit Sub
        End If

        dblStartRotAng = mySegment.dblStartAngle
        dblEndRotAng = mySegment.dblEndAngle
        dblStartOffset = mySegment.dblStartOffset
        dblEndOffset = mySegment.dblEndOffset

        'if dual, add the middist to the offset values
        If intDualPos = 2 Then            'inner
            ' The inner follower sits half the separation further out and the outer one half the
            ' separation further in. With a separation of 10 and a start offset of 5, the inner
            ' follower starts at 10 and the outer at 0.
            dblStartOffset = dblStartOffset + myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset + myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then        'outer
            dblStartOffset = dblStartOffset - myPath.dblDualFollowerSeparation / 2
            dblEndOffset = dblEndOffset - myPath.dblDualFollowerSeparation / 2
        End If

        ' The blank is handled as Object under Option Strict Off, so its members are resolved
        ' late-bound at run time. A missing or misspelled member therefore fails only when this
        ' line runs.
        Dim mySource As Object = myPath.objBlank

        ' Rescales the blank's diameter from the blank's own unit to the path's unit, using the
        ' ratio of the path's Inch to the blank's inch.
        dblCamWheelBlankDiameter = mySource.dblBlankDiameter * myPath.Inch / mySource.inch

        dblDepth = myPath.dblPathDepth

        ' Spans are measured relative to the segment start, and every angle used inside the loop
        ' is relative too.
        dblTotalRotAngle = dblEndRotAng - dblStartRotAng
        dblTotalOffset = dblEndOffset - dblStartOffset

        dblN = mySegment.dblN
        ' Worked example: 90° at 30 RPM gives 0.25 * 2 = 0.5 s. This time is what converts
        ' displacement per segment into velocity per second below.
        dblCycleTimePercentage = (dblTotalRotAngle / 360) * (60 / mySource.dblRPM)

        ' Added to give support for manual width and spacing   
        intStepLimit = myPrecision.GetHashCode()

        'Get Tangent Velocities
        Select Case myPath.Path_Surface
            ' Surface speed is π·D·rev/s. With D = 100, depth = 10 and RPM = 60, the fabrication
            ' case gives 314.16 and the path case gives π*90*1 = 282.74.
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngInsideBlank = PI * dblCamWheelBlankDiameter * (mySource.dblRPM / 60)  'V = propSourceBodyBlank.dblRPM * PI * dblCamWheelPathRadius / 30
                Else
                    sngInsideBlank = PI * (dblCamWheelBlankDiameter - dblDepth) * (mySource.dblRPM / 60)  'V = propSourceBodyBlank.dblRPM * PI * dblCamWheelPathRadius / 30
                End If
            ' A disc cam's contact radius changes with displacement, so its speed is recomputed
            ' for every step in the surface handling inside the loop.
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
            'do nothing ... tangenty velocity is calculated in the loop below
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                ' Unlike the cylinder case, no π factor is applied here: the speed is just
                ' diameter times revolutions per second.
                sngInsideBlank = dblCamWheelBlankDiameter * (mySource.dblRPM / 60)
        End Select



        blnCalcSegment = False

        ' This test runs before the cache check, so a segment with zero or negative span returns
        ' Nothing even if an array is stored on it.
        If (dblTotalRotAngle <= 0) Then 'zero distance so quit
            SegmentArray = Nothing
            Exit Sub
        End If
        ' Unless recalculation is forced, the array stored on the segment by an earlier full run
        ' is returned. The step size and everything after it are then skipped.
        If Not blnForceRecalculation Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        ' The step comes from the segment itself, so the column count and the loop below depend on
        ' the segment's own setting.
        dblStepInc = mySegment.GetStepInc
        ' Floor drops the fraction before the Double goes to an Integer, and the +0.00001 keeps
        ' the last step from being lost to floating error. Example: 90° at 1° gives 90, so 91
        ' columns and 91 passes. 11° at 3° gives 3.67, cut to 3, so four columns, and the loop
        ' runs 0, 3, 6, 9 and fills four.
        lngCount = Floor((dblTotalRotAngle + 0.00001) / dblStepInc)

        ' The array has 14 rows (0–13) and lngCount + 1 columns. The loop writes rows 0–8, 11 and
        ' 12, and leaves rows 9, 10 and 13 for the calls made after it.
        ReDim SegmentArray(13, lngCount)

        Dim dblAccellOffset As Double = mySegment.CV.dblAccelerationDisplacement
        Dim dblAccellRotAng As Double = mySegment.CV.dblAccelerationAngle
        Dim dblDecelOffset As Double = mySegment.CV.dblDecelerationDisplacement
        Dim dblDecelRotAng As Double = mySegment.CV.dblDecelerationAngle
        ' The steady stretch is whatever the two ramps leave over. For example, a 90° span with
        ' 20° ramps leaves 50°, and a rise of 10 with ramp rises of 2 each leaves 6.
        Dim dblConstTVAngle As Double = dblTotalRotAngle - (dblDecelRotAng + dblAccellRotAng)
        Dim dblConstTVOffset As Double = dblTotalOffset - (dblDecelOffset + dblAccellOffset)

        ' intDec, the column index, starts at VB's default of 0 and advances once per pass. The
        ' same 0.00001 margin used for lngCount keeps the pass count equal to the column count.
        For intX = 0 To dblTotalRotAngle + 0.00001 Step dblStepInc
            ' These locals are declared without initial values inside the loop, and VB does not
            ' reset them between passes. A motion case that skips one of them, such as jerk for
            ' Harmonic, carries forward the previous step's value.
            Dim accel As Double
            Dim decel As Double
            Dim decel_offset As Double

            Dim fraction As Double

            Dim theta As Double

            Dim jerk As Double

            Dim at As Double
            Dim Torque As Double
            Dim normal_force As Double
            Dim offset As Double

            ' This is true whenever either ramp has a nonzero angle. When both are zero, the Else
            ' branch treats the whole span as a straight line.
            If dblConstTVAngle <> dblTotalRotAngle Then

                ' The acceleration ramp uses the first half of a full rise of twice
                ' dblAccellOffset over twice dblAccellRotAng. fraction therefore runs from 0 to
                ' 0.5, and every law reaches dblAccellOffset at the ramp's end.
                If intX <= dblAccellRotAng Then
                    ' Example: with a 20° ramp, intX = 10 gives fraction 0.25 and intX = 20 gives
                    ' 0.5.
                    fraction = intX / (dblAccellRotAng * 2)
                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            ' This guard keeps a zero-angle ramp from using the fraction computed
                            ' from a zero divisor.
                            If dblAccellRotAng <> 0 Then
                                ' At fraction 0.5, sin(π) is 0, so the result is
                                ' dblAccellOffset*2*0.5, which is exactly dblAccellOffset.
                                accel = dblAccellOffset * 2 * (fraction - Sin(2 * PI * fraction) / (2 * PI))
                            Else
                                accel = 0
                            End If
                        Case ConfigureCV.MotionType.Harmonic
                            If dblAccellRotAng <> 0 Then
                                ' At fraction 0.5, cos(π/2) is 0, so the result again lands on
                                ' dblAccellOffset.
                                accel = dblAccellOffset * (1 - Cos(PI * fraction))
                            Else
                                accel = 0
                            End If
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            If dblAccellRotAng <> 0 Then
                                accel = dblAccellOffset * 2 * (fraction - Sin(2 * PI * fraction) / (2 * PI))
                            Else
                                accel = 0
                            End If
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            If dblAccellRotAng <> 0 Then
                                accel = dblAccellOffset * (1 - Cos(PI * fraction))
                            Else
                                accel = 0
                            End If
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' This is a parabola in fraction. With a rise of 2, fraction 0.25
                            ' gives 2*4*0.0625 = 0.5, and fraction 0.5 gives 2*4*0.25 = 2.
                            accel = 2 * (dblAccellOffset * 2) * fraction ^ 2
                        Case ConfigureCV.MotionType.Modified_Sine
                            ' The law is piecewise in fraction, with breakpoints at 0.125 and
                            ' 0.875 taken on the full 0–1 rise.
                            If fraction <= 0.125 Then
                                accel = dblAccellOffset * 2 * _
                                         (0.4399 * fraction - _
                                          0.03501 * Sin(2 * PI * 2 * fraction))
                            ElseIf fraction < 0.875 Then
                                accel = dblAccellOffset * 2 * _
                                         (0.4399 * fraction - _
                                          0.31505 * Cos(4.18879 * fraction - PI / 6) + 0.28005)
                            Else
                                accel = dblAccellOffset * 2 * (0.5601 + 0.4399 * fraction - _
                                            0.03501 * Sin(2 * PI * (2 * fraction - 1)))
                            End If
                        Case ConfigureCV.MotionType.Modified_Trapezoid
                            ' The law is piecewise, with breakpoints at 0.125, 0.375 and 0.5,
                            ' which cover the whole 0–0.5 range of this ramp.
                            If fraction <= 0.125 Then
                                accel = dblAccellOffset * 2 * (0.389 * fraction - _
                                          0.03095 * Sin(2 * PI * 2 * fraction))
                            ElseIf fraction <= 0.375 Then
                                accel = dblAccellOffset * 2 * (2.44406 * fraction ^ 2 - _
                                         0.22203 * fraction + 0.00723)
                            ElseIf fraction <= 0.5 Then
                                accel = dblAccellOffset * 2 * _
                                      (1.61102 * fraction - 0.03095 * Sin(2 * PI * 2 * fraction - PI) - 0.30551)
                            End If
                    End Select
                End If

                ' The steady stretch is linear from dblAccellOffset. Example: a 20° ramp, a 50°
                ' stretch and a rise of 6 at intX = 45 give (25/50)*6 + 2 = 5. At intX equal to
                ' dblAccellRotAng, the ramp's value stands.
                If intX > dblAccellRotAng And intX <= (dblTotalRotAngle - dblDecelRotAng) Then
                    accel = (intX - dblAccellRotAng) / dblConstTVAngle * _
                                   dblConstTVOffset + dblAccellOffset
                End If

                ' The deceleration ramp starts at dblTotalRotAngle minus dblDecelRotAng. That
                ' angle also passes the steady-stretch test above, but this block runs later so
                ' its value is kept; both give dblAccellOffset plus dblConstTVOffset there.
                If intX >= (dblAccellRotAng + (dblConstTVAngle)) Then

                    If dblDecelRotAng <> 0 Then

                        ' The deceleration ramp uses the second half, 0.5 to 1, of a full rise of
                        ' twice dblDecelOffset. Example: with a 90° span and a 20° ramp, intX = 70
                        ' gives 20/40 = 0.5, and intX = 90 gives 40/40 = 1.
                        fraction = (intX - dblAccellRotAng - dblConstTVAngle + dblDecelRotAng) / (dblDecelRotAng * 2)

                        Select Case mySegment.CV.Motion_Type

                            Case ConfigureCV.MotionType.Cycloidal
                                ' The law's value is shifted by dblAccellOffset + dblConstTVOffset
                                ' - dblDecelOffset so it joins the steady stretch. With rises of
                                ' 2, 6 and 2 at fraction 1, this gives 4*1 + 2 + 6 - 2 = 10, the
                                ' full rise.
                                accel = dblDecelOffset * 2 * (((intX - dblAccellRotAng - dblConstTVAngle + dblDecelRotAng) / (dblDecelRotAng * 2)) - _
                                            Sin(2 * PI * (intX - dblAccellRotAng - dblConstTVAngle + dblDecelRotAng) / (dblDecelRotAng * 2)) / (2 * PI)) + _
                                            dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                jerk = (2 * PI) ^ 2 * ((dblDecelOffset * 2) / (dblDecelRotAng * 2 * (PI / 180)) ^ 3) * _
                                       Cos(2 * PI * fraction) * (mySource.dblCycleTime * (2 * PI)) ^ 3

                            Case ConfigureCV.MotionType.Harmonic
                                ' At fraction 0.5 this gives dblDecelOffset*(1 - 0) plus the
                                ' shift, which equals dblAccellOffset + dblConstTVOffset, matching
                                ' the end of the steady stretch.
                                accel = dblDecelOffset * (1 - Cos(PI * (fraction))) + _
                                        dblAccellOffset + dblConstTVOffset - dblDecelOffset

                            Case ConfigureCV.MotionType.Cycloidal_Harmonic
                                accel = dblDecelOffset * (1 - Cos(PI * (fraction))) + _
                                        dblAccellOffset + dblConstTVOffset - dblDecelOffset

                            Case ConfigureCV.MotionType.Harmonic_Cycloidal
                                accel = dblDecelOffset * 2 * (((intX - dblAccellRotAng - dblConstTVAngle + dblDecelRotAng) / (dblDecelRotAng * 2)) - _
                                           Sin(2 * PI * (intX - dblAccellRotAng - dblConstTVAngle + dblDecelRotAng) / (dblDecelRotAng * 2)) / (2 * PI)) + _
                                           dblAccellOffset + dblConstTVOffset - dblDecelOffset

                            Case ConfigureCV.MotionType.Constant_Acceleration
                                ' With a rise of 2, fraction 0.5 gives 4 - 8*0.25 = 2 and fraction
                                ' 1 gives 4. After the shift these become 8 and 10 for rises of 2,
                                ' 6 and 2.
                                accel = dblDecelOffset * 2 - _
                                        2 * (dblDecelOffset * 2) * (1 - fraction) ^ 2 + _
                                        dblAccellOffset + dblConstTVOffset - dblDecelOffset

                            Case ConfigureCV.MotionType.Modified_Sine
                                ' The same three-piece law as the acceleration ramp, evaluated
                                ' over fraction 0.5 to 1 with the shift added.
                                If fraction < 0.125 Then
                                    accel = dblDecelOffset * 2 * _
                                                 (0.4399 * fraction - _
                                                  0.03501 * Sin(2 * PI * 2 * fraction)) + _
                                                  dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                ElseIf fraction < 0.875 Then
                                    accel = dblDecelOffset * 2 * _
                                                 (0.4399 * fraction - _
                                                  0.31505 * Cos(4.18879 * fraction - PI / 6) + 0.28005) + _
                                                  dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                Else
                                    accel = dblDecelOffset * 2 * (0.5601 + 0.4399 * fraction - _
                                                0.03501 * Sin(2 * PI * (2 * fraction - 1))) + _
                                                dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                End If

                            Case ConfigureCV.MotionType.Modified_Trapezoid
                                ' The breakpoints on this side are 0.625 and 0.875, mirroring the
                                ' acceleration ramp's 0.375 and 0.125.
                                If fraction <= 0.625 Then
                                    accel = dblDecelOffset * 2 * (1.61102 * fraction + _
                                                 0.03095 * Sin(2 * PI * 2 * fraction - 2 * PI) - 0.30551) + _
                                                 dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                Else
                                    If fraction <= 0.875 Then
                                        accel = dblDecelOffset * 2 *
                                                     (4.66609 * fraction - 2.44406 * fraction ^ 2 - _
                                                      1.22927) + dblAccellOffset + dblConstTVOffset - _
                                                      dblDecelOffset
                                    Else
                                        accel = dblDecelOffset * 2 * _
                                             (0.61102 + 0.38898 * fraction + 0.03095 * _
                                             Sin(2 * PI * 2 * fraction - 3 * PI)) + _
                                             dblAccellOffset + dblConstTVOffset - dblDecelOffset
                                    End If
                                End If
                        End Select
                    Else
                        ' With no deceleration ramp, only a step at or past the full span reaches
                        ' here, and that step's relative displacement is set to 0.
                        accel = 0
                    End If
                End If
            Else
                ' With no ramps, displacement is linear over the whole span. Example: a 90° span
                ' with a rise of 10 gives 5 at intX = 45.
                accel = (intX / dblConstTVAngle) * dblConstTVOffset + dblAccellOffset
            End If

            ' From here on, decel holds velocity per second (row 4), decel_offset holds
            ' acceleration (row 5) and jerk holds row 11, each for the acceleration ramp.
            If intX <= dblAccellRotAng Then
                Dim dblDwellRadiusAdj As Double
                If dblAccellRotAng <> 0 Then
                    ' This is the time a full rise over twice the ramp angle would take. Example:
                    ' a 20° ramp in a 90° segment lasting 0.5 s gives 40/90*0.5 = 0.222 s.
                    ' Velocity divides by it once, acceleration by its square, and some jerk terms
                    ' by its cube.
                    dblDwellRadiusAdj = (dblAccellRotAng * 2) / dblTotalRotAngle * dblCycleTimePercentage
                    fraction = intX / (dblAccellRotAng * 2)
                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            ' Example: a rise of 2 at fraction 0.25 gives 4*(1 - 0)/0.222 = 18.0
                            ' per second.
                            decel = dblAccellOffset * 2 * _
                                     ((1 - Cos(2 * PI * fraction)) / dblDwellRadiusAdj)
                            decel_offset = dblAccellOffset * 2 * ((2 * PI * Sin(2 * PI * fraction)) / (dblDwellRadiusAdj ^ 2))
                            jerk = (2 * PI) ^ 2 * ((dblAccellOffset * 2) / (dblAccellRotAng * 2 * (PI / 180)) ^ 3) * _
                                    Cos(2 * PI * fraction) * (mySource.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Harmonic
                            decel = PI / 2 * (dblAccellOffset * 2) * Sin(PI * fraction) / dblDwellRadiusAdj
                            decel_offset = PI ^ 2 / 2 * (dblAccellOffset * 2) * Cos(PI * fraction) / dblDwellRadiusAdj ^ 2
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            decel = dblAccellOffset * 2 * _
                                     ((1 - Cos(2 * PI * fraction)) / dblDwellRadiusAdj)
                            decel_offset = dblAccellOffset * 2 * ((2 * PI * Sin(2 * PI * fraction)) / (dblDwellRadiusAdj ^ 2))
                            jerk = (2 * PI) ^ 2 * ((dblAccellOffset * 2) / (dblAccellRotAng * 2 * (PI / 180)) ^ 3) * _
                                    Cos(2 * PI * fraction) * (mySource.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            decel = PI / 2 * (dblAccellOffset * 2) * Sin(PI * fraction) / dblDwellRadiusAdj
                            decel_offset = PI ^ 2 / 2 * (dblAccellOffset * 2) * Cos(PI * fraction) / dblDwellRadiusAdj ^ 2
                            jerk = -PI ^ 3 / 2 * (dblAccellOffset * 2) * _
                                    Sin(PI * fraction) / dblDwellRadiusAdj ^ 3
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' Velocity grows linearly with fraction while acceleration stays
                            ' constant. Example: a rise of 2 at fraction 0.5 with 0.222 s gives
                            ' 8*0.5/0.222 = 18.0.
                            decel = 4 * (dblAccellOffset * 2) * (fraction / dblDwellRadiusAdj)
                            decel_offset = 4 * (dblAccellOffset * 2) / dblDwellRadiusAdj
                            jerk = 0
                        Case ConfigureCV.MotionType.Modified_Sine
                            If fraction <= 0.125 Then
                                decel = dblAccellOffset * 2 * ((0.4399 * (1 - Cos(2 * PI * 2 * fraction))) / dblDwellRadiusAdj)
                                decel_offset = dblAccellOffset * 2 * ((5.528 * Sin(2 * PI * 2 * fraction) / dblDwellRadiusAdj ^ 2))
                                ' The jerk terms for this law scale by the whole segment angle and
                                ' the blank's angular speed in radians per second, not by
                                ' dblDwellRadiusAdj.
                                jerk = 69.4463577 * (dblAccellOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3 * _
                                        Cos(2 * PI * 2 * fraction) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            ElseIf fraction < 0.875 Then
                                decel = dblAccellOffset * 2 * _
                                        (0.4399 + 1.31967 * Sin(4 / 3 * PI * fraction - PI / 6)) / dblDwellRadiusAdj
                                decel_offset = dblAccellOffset * 2 * (5.528 * Cos(4 / 3 * PI * fraction - PI / 6)) / dblDwellRadiusAdj ^ 2
                                jerk = -23.1553 * ((dblAccellOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3) * _
                                        Sin(4 / 3 * PI * fraction - PI / 6) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            Else
                                decel = dblAccellOffset * 2 * _
                                            0.4399 * (1 - Cos(2 * PI * (2 * fraction - 1))) / dblDwellRadiusAdj
                                decel_offset = dblAccellOffset * 2 * (5.528 * Sin(2 * PI * (2 * fraction - 1)) / dblDwellRadiusAdj ^ 2)
                                jerk = 69.4463577 * (dblAccellOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3 * _
                                        Cos(2 * PI * (2 * fraction - 1)) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            End If
                        Case ConfigureCV.MotionType.Modified_Trapezoid
                            If fraction <= 0.125 Then
                                decel = dblAccellOffset * 2 * _
                                                (0.389 - 0.389 * Cos(2 * PI * 2 * fraction)) / dblDwellRadiusAdj
                                decel_offset = dblAccellOffset * 2 * ((4.88812 * Sin(2 * PI * 2 * fraction) / dblDwellRadiusAdj ^ 2))
                                jerk = dblAccellOffset * 2 * (61.425769 * Cos(2 * PI * 2 * fraction) / dblDwellRadiusAdj ^ 3)
                            ElseIf fraction <= 0.375 Then
                                decel = dblAccellOffset * 2 * (4.88812 * fraction - 0.22203) / dblDwellRadiusAdj
                                decel_offset = dblAccellOffset * 2 * 4.88812 / dblDwellRadiusAdj ^ 2
                                jerk = 0
                            ElseIf fraction <= 0.5 Then
                                decel = dblAccellOffset * 2 * (1.61102 - _
                                        0.38898 * Cos(2 * PI * 2 * fraction - PI)) / dblDwellRadiusAdj
                                decel_offset = dblAccellOffset * 2 * (4.88812 * Sin(2 * PI * 2 * fraction - PI)) / _
                                          dblDwellRadiusAdj ^ 2
                                jerk = dblAccellOffset * 2 * (61.425769 * _
                                               Cos(2 * PI * 2 * fraction - PI)) / dblDwellRadiusAdj ^ 3
                            End If
                    End Select
                Else
                    ' For a zero-angle ramp, all three values are zeroed so the zero
                    ' dblDwellRadiusAdj is never divided by.
                    decel = 0
                    decel_offset = 0
                    jerk = 0
                End If
            End If

            If intX > dblAccellRotAng And intX <= dblTotalRotAngle - dblDecelRotAng Then
                'this set used for velocity of acceleration not partially constant velocity
                decel = dblConstTVOffset / (dblConstTVAngle / dblTotalRotAngle * dblCycleTimePercentage)
                decel_offset = 0
                jerk = 0
            End If

            ' This test is the same as the displacement test above, so at the boundary angle these
            ' ramp values replace the steady-stretch ones just set.
            If intX >= (dblAccellRotAng + (dblConstTVAngle)) Then
                If dblDecelRotAng <> 0 Then
                    Dim dblDwellRadiusAdj As Double
                    ' Example: a 20° deceleration ramp in a 90° segment lasting 0.5 s gives 0.222
                    ' s, as on the acceleration side.
                    dblDwellRadiusAdj = (dblDecelRotAng * 2) / dblTotalRotAngle * dblCycleTimePercentage
                    ' This uses the same 0.5-to-1 fraction as the displacement branch, so velocity
                    ' and displacement are sampled at matching points of the law.
                    fraction = (intX - (dblAccellRotAng + (dblConstTVAngle)) + dblDecelRotAng) / (dblDecelRotAng * 2)
                    Select Case mySegment.CV.Motion_Type
                        Case ConfigureCV.MotionType.Cycloidal
                            decel = dblDecelOffset * 2 * ((1 - Cos(2 * PI * (fraction))) / (dblDwellRadiusAdj))
                            decel_offset = dblDecelOffset * 2 * ((2 * PI * Sin(2 * PI * (fraction))) / (dblDwellRadiusAdj ^ 2))
                            jerk = (2 * PI) ^ 2 * ((dblDecelOffset * 2) / (dblDecelRotAng * 2 * (PI / 180)) ^ 3) * _
                                    Cos(2 * PI * fraction) * (mySource.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Harmonic
                            decel = PI / 2 * (dblDecelOffset * 2) * Sin(PI * (fraction)) / dblDwellRadiusAdj
                            decel_offset = PI ^ 2 / 2 * (dblDecelOffset * 2) * Cos(PI * (fraction)) / dblDwellRadiusAdj ^ 2
                        Case ConfigureCV.MotionType.Cycloidal_Harmonic
                            decel = PI / 2 * (dblDecelOffset * 2) * Sin(PI * (fraction)) / dblDwellRadiusAdj
                            decel_offset = PI ^ 2 / 2 * (dblDecelOffset * 2) * Cos(PI * (fraction)) / dblDwellRadiusAdj ^ 2
                        Case ConfigureCV.MotionType.Harmonic_Cycloidal
                            decel = dblDecelOffset * 2 * ((1 - Cos(2 * PI * (fraction))) / (dblDwellRadiusAdj))
                            decel_offset = dblDecelOffset * 2 * ((2 * PI * Sin(2 * PI * (fraction))) / (dblDwellRadiusAdj ^ 2))
                            jerk = (2 * PI) ^ 2 * ((dblDecelOffset * 2) / (dblDecelRotAng * 2 * (PI / 180)) ^ 3) * _
                                    Cos(2 * PI * fraction) * (mySource.dblCycleTime * (2 * PI)) ^ 3
                        Case ConfigureCV.MotionType.Constant_Acceleration
                            ' Velocity falls linearly to 0 at fraction 1, and the acceleration is
                            ' negative and constant.
                            decel = 4 * (dblDecelOffset * 2) * ((1 - fraction) / dblDwellRadiusAdj)
                            decel_offset = -(4 * (dblDecelOffset * 2)) / dblDwellRadiusAdj
                            jerk = 0
                        Case ConfigureCV.MotionType.Modified_Sine
                            If fraction <= 0.125 Then
                                decel = dblDecelOffset * 2 * _
                                            (0.4399 * (1 - Cos(2 * PI * 2 * fraction)) / dblDwellRadiusAdj)
                                decel_offset = dblDecelOffset * 2 * _
                                            ((5.528 * Sin(2 * PI * 2 * fraction)) / (dblDwellRadiusAdj ^ 2))
                                jerk = 69.4463577 * (dblDecelOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3 * _
                                        Cos(2 * PI * 2 * fraction) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            ElseIf fraction < 0.875 Then
                                decel = dblDecelOffset * 2 * _
                                    (0.4399 + 1.31967 * Sin(4 / 3 * PI * (fraction) - PI / 6)) / dblDwellRadiusAdj
                                decel_offset = dblDecelOffset * 2 *
                                    (5.528 * Cos(4 / 3 * PI * (fraction) - PI / 6)) / dblDwellRadiusAdj ^ 2
                                jerk = -23.1553 * ((dblDecelOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3) * _
                                    Sin(4 / 3 * PI * (fraction) - PI / 6) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            Else
                                decel = dblDecelOffset * 2 * _
                                        0.4399 * (1 - Cos(2 * PI * (2 * fraction - 1))) / dblDwellRadiusAdj
                                decel_offset = dblDecelOffset * 2 * (5.528 * Sin(2 * PI * (2 * fraction - 1)) / _
                                    dblDwellRadiusAdj ^ 2)
                                jerk = 69.4463577 * (dblDecelOffset * 2) / (dblTotalRotAngle * (PI / 180)) ^ 3 * _
                                    Cos(2 * PI * (2 * fraction - 1)) * (mySource.dblRPM / 60 * (2 * PI)) ^ 3
                            End If

                        Case ConfigureCV.MotionType.Modified_Trapezoid
                            If fraction <= 0.625 Then
                                decel = dblDecelOffset * 2 * (1.61102 + 0.38898 * Cos(2 * PI * 2 * fraction - 2 * PI)) / dblDwellRadiusAdj
                                decel_offset = dblDecelOffset * 2 * (-4.88812 * Sin(2 * PI * 2 * fraction - 2 * PI)) / dblDwellRadiusAdj ^ 2
                                jerk = dblDecelOffset * 2 * (61.425769 * Cos(2 * PI * 2 * fraction - PI)) / dblDwellRadiusAdj ^ 3
                            ElseIf fraction <= 0.875 Then
                                decel = dblDecelOffset * 2 * (4.66609 - 4.88812 * fraction) / dblDwellRadiusAdj
                                decel_offset = dblDecelOffset * 2 * (-4.88812) / dblDwellRadiusAdj ^ 2
                                jerk = 0
                            Else
                                decel = dblDecelOffset * 2 * _
                                   (0.38898 + 0.38898 * Cos(2 * PI * 2 * fraction - 3 * PI)) / dblDwellRadiusAdj
                                decel_offset = dblDecelOffset * 2 * _
                                    (-4.88812 * Sin(2 * PI * 2 * fraction - 3 * PI)) / dblDwellRadiusAdj ^ 2
                                jerk = dblDecelOffset * 2 * (-61.425769 * Cos(2 * PI * 2 * fraction - 3 * PI) / dblDwellRadiusAdj ^ 3)
                            End If
                    End Select

                Else
                    ' With no deceleration ramp, velocity, acceleration and jerk at the final step
                    ' are all 0.
                    decel = 0
                    decel_offset = 0
                    jerk = 0
                End If
            End If


            ' The result is computed from the absolute displacement and passed on as a Single
            ' angle argument to GetTorque and GetNormalForce.
            theta = GetSpringCompRate(myPath, accel + dblStartOffset)

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString  'Cam wheel
                    If sngInsideBlank <> 0 Then
                        ' The pressure angle is atan(velocity / surface speed) in radians, divided
                        ' by π/180 to give degrees. Example: 18.0 against 282.74 gives 0.0636 rad,
                        ' about 3.64°.
                        at = Atan(decel / sngInsideBlank) / 0.017453292519943295
                        ' The lever radius is always the path radius (diameter minus depth,
                        ' halved), even when blnForFab sized the surface speed from the full
                        ' diameter.
                        Torque = GetTorque(myPath, mySegment, decel_offset, (dblCamWheelBlankDiameter - dblDepth) / 2, CSng(at), CSng(theta))
                        normal_force = GetNormalForce(myPath, mySegment, decel_offset, CSng(at), CSng(theta))
                    Else
                        at = 0
                        Torque = 0
                        normal_force = 0
                    End If
                    ' Row 12 receives a follower offset that depends on the follower type.
                    If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                        offset = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        ' For an oscillating follower, the absolute displacement is taken as an
                        ' arm angle in degrees. Example: pivot X 100, arm 50 and 60° give 100 -
                        ' 50*0.5 = 75.
                        offset = myPath.dblPivotX - myPath.dblArmLength * Cos(((accel + dblStartOffset)) * 0.017453292519943295)
                    Else
                        offset = 0
                    End If

                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    'Disc Cam
                    Dim at_offset As Double
                    Dim temp As Double

                    ' The absolute displacement, used here as the contact's radial distance on the
                    ' disc.
                    temp = (accel + dblStartOffset)

                    If (temp <> 0) And (myPath.dblTranslatingOffset <> 0) Then
                        ' This offset angle is left in radians, unlike the pressure angle, which
                        ' is converted to degrees.
                        offset = Atan(myPath.dblTranslatingOffset / temp)
                    Else
                        offset = 0
                    End If

                    Dim dblR As Double

                    ' This is the distance from the centre to the contact. Example: radial 30 and
                    ' translating offset 40 give 50.
                    dblR = Sqrt((accel + dblStartOffset) ^ 2 + (myPath.dblTranslatingOffset) ^ 2)
                    ' Example: R = 50 at 60 RPM gives 2π*1*50 = 314.16 per second.
                    sngInsideBlank = 2 * PI * (mySource.dblRPM / 60) * dblR
                    If sngInsideBlank <> 0 Then
                        at = Atan(decel / sngInsideBlank) / 0.017453292519943295
                        at_offset = Atan(myPath.dblTranslatingOffset / temp) / 0.017453292519943295
                        ' The offset angle tilts the pressure angle one way or the other depending
                        ' on the blank's rotation direction: clockwise subtracts it and any other
                        ' direction adds it.
                        If mySource.Direction_Rotation = DirectionRotational.ClockWise Then
                            at = at - at_offset
                        Else
                            at = at + at_offset
                        End If
                        ' On a disc, the torque lever is the radial displacement itself, not a
                        ' fixed radius.
                        Torque = GetTorque(myPath, mySegment, decel_offset, accel + dblStartOffset, CSng(at), CSng(theta))
                        normal_force = GetNormalForce(myPath, mySegment, decel_offset, CSng(at), CSng(theta))
                    Else
                        at = 0
                        Torque = 0
                        normal_force = 0
                    End If

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    'Internal Face Cam
                    If sngInsideBlank <> 0 Then
                        at = Atan(decel / sngInsideBlank) / 0.017453292519943295
                        ' An internal face cam gets no torque here; only the normal force is
                        ' computed.
                        Torque = 0
                        normal_force = GetNormalForce(myPath, mySegment, decel_offset, CSng(at), CSng(theta))
                    Else
                        at = 0
                        Torque = 0
                        normal_force = 0
                    End If
            End Select

            'Set Segment Array Values
            SegmentArray(0, intDec) = accel + dblStartOffset
            ' Rows 0 and 1 hold absolute values (with the start offset and start angle added),
            ' while rows 2 and 3 hold the same quantities relative to the segment start.
            SegmentArray(1, intDec) = intX + dblStartRotAng
            SegmentArray(2, intDec) = accel
            SegmentArray(3, intDec) = intX
            SegmentArray(4, intDec) = decel
            SegmentArray(5, intDec) = decel_offset
            SegmentArray(6, intDec) = at
            SegmentArray(7, intDec) = Torque
            SegmentArray(8, intDec) = normal_force
            SegmentArray(11, intDec) = jerk
            ' Row 12 holds the follower offset chosen in the surface handling above.
            SegmentArray(12, intDec) = offset
            ' This keeps the column in step with the angle, so each pass fills the next column.
            intDec += 1
        Next

        ' These run only after every column is filled, because they receive the whole array.
        GetRadiusofCurvature(mySource, myPath, mySegment, SegmentArray)
        GetContactStress(mySource, myPath, mySegment, SegmentArray)
        ' Arrays are reference types, so the segment and the caller now share one array. Later
        ' unforced calls hand back this same object.
        mySegment.dblSegArray = SegmentArray
    End Sub
#End Region

End Module
