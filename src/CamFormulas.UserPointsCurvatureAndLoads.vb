' Computes per-point motion, force, curvature and contact-stress data for one cam path segment
' whose follower positions come from user-entered points. Get_User_Points fills a 14-row,
' one-column-per-point array with position, angles, velocity, acceleration, jerk and load angle,
' and calls GetTorque and GetNormalForce for each point. When every point is done it calls
' GetRadiusofCurvature, which writes row 9, and then GetContactStress, which reads row 9 and
' writes row 10, so that order must be kept. GetSpringCompRate is a separate helper that turns a
' follower position into a spring force.
Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports System.Windows.Forms

Partial Module CamFormulas
    ''' <summary>
    ''' SegmentArray is rebuilt here, so callers get a fresh array or Nothing. intDualPos 0 and 1
    ''' use the points as given, 2 adds half the dual follower separation and 3 subtracts it.
    ''' Twist_Trax paths are passed whole to Get_TwistTrax.
    ''' </summary>
    Public Sub Get_User_Points(myPath As CamPath, mySegment As CamPathSegment, ByRef SegmentArray As Double(,), myPrecision As enmPrecision, intDualPos As Short, blnForceRecalculation As Boolean, blnForFab As Boolean)
        'Populate the User Defined Points
        'Non Symetrical Segment
        Dim SegSection As Double
        Dim ptD As Double
        Dim dblStart As Double
        Dim dblStartSecondary As Double
        Dim dblStartOD As Double
        Dim dblOldBlankAngle As Double
        Dim dblBlankAngle As Double
        Dim i As Short
        Dim dblPathDepth As Double
        Dim dblSegmentDegrees As Double
        Dim myBlank As Object
        Dim dblLoadPosition As Double
        Dim dblTestLoadPosition As Double
        Dim dblOldLoadPosition As Double
        Dim sprecisionuped As Short
        Dim dbldiffofaccelocitys As Double
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim arcTanAngle As Double
        Dim PressureAngle As Double
        Dim dblBlankDiameter As Double
        Dim TorqueResult As Double
        Dim NormalForce As Double
        Dim dblTranslatingOffsetAngle As Double
        Dim intPointCount As Integer
        Dim sngTempFollowerRPM As Single

        If myPath.Path_Type = PathType.Twist_Trax.ToString Then
            Get_TwistTrax(myPath, mySegment, SegmentArray, mySegment.enmMotionType, myPrecision)
            Exit Sub
        End If

        dblStart = mySegment.dblStartAngle
        dblStartSecondary = mySegment.dblEndAngle
        dblStartOD = mySegment.dblStartOffset
        ' ptD and dblStartOD are the segment's end and start offsets, shifted below for the
        ' dual-follower side.
        ptD = mySegment.dblEndOffset
        If intDualPos = 2 Then
            'Add half of dual follower separation to start position
            dblStartOD += myPath.dblDualFollowerSeparation / 2
            ptD += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            'Subtract half of dual follower separation from start position
            dblStartOD -= myPath.dblDualFollowerSeparation / 2
            ptD -= myPath.dblDualFollowerSeparation / 2
        End If

        dblPathDepth = myPath.dblPathDepth

        SegSection = ptD - dblStartOD
        ' myBlank is typed Object, so dblBlankDiameter, dblRPM, dblCycleTime and inch are resolved
        ' at run time.
        myBlank = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
        ' Converts the blank diameter into the path's units by the ratio of the two Inch factors,
        ' e.g. 100 with blank inch 25.4 and path Inch 1 gives about 3.937.
        dblBlankDiameter = (myBlank.dblBlankDiameter * myPath.Inch) / myBlank.inch
        dblSegmentDegrees = dblStartSecondary - dblStart
        ' GetHashCode on an enum returns its underlying integer value, which is used below as the
        ' step size in tenths of a degree.
        sprecisionuped = myPrecision.GetHashCode

        ' Sets the follower surface speed per second: pi times the diameter for a cylinder (the
        ' full diameter when blnForFab, otherwise diameter minus path depth), the plain diameter
        ' for Upper/Lower, and per point further down for Top/Bottom.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                If blnForFab Then
                    sngTempFollowerRPM = CSng(Math.PI * dblBlankDiameter * (myBlank.dblRPM / 60))
                Else
                    sngTempFollowerRPM = CSng(Math.PI * (dblBlankDiameter - dblPathDepth) * (myBlank.dblRPM / 60))
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                GoTo SkipSetFollowerRPM
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                sngTempFollowerRPM = CSng(dblBlankDiameter * (myBlank.dblRPM / 60))
        End Select
SkipSetFollowerRPM:

        ' The small epsilon keeps an exact step count from dropping by one, e.g. 90 degrees at a
        ' 0.5 step gives 180 steps and 181 columns.
        intPointCount = CInt((((dblSegmentDegrees) + 0.00001) / mySegment.GetStepInc))

        ' Rows 0 to 13 and columns 0 to intPointCount, so the array holds 14 values per point.
        ReDim SegmentArray(13, intPointCount)

        If mySegment.dblUserPoints Is Nothing Then Exit Sub
        If SegmentArray Is Nothing Then Exit Sub

        ' The user must supply exactly one point per column; on any mismatch the array is set to
        ' Nothing and nothing is computed.
        If (SegmentArray.Length / 14) <> (mySegment.dblUserPoints.Length) Then
            SegmentArray = Nothing
            Exit Sub
        End If

        For i = 0 To CShort(mySegment.dblUserPoints.Length - 1)
            ''''''''''''''''''''''
            'FORMULAS BEGIN HERE
            ''''''''''''''''''''''

            'path angle
            dblLoadPosition = (i * sprecisionuped) / 10

            'current load position, previous load position kept
            If intDualPos = 0 Then
                ' Before x takes the new point, dblBlankAngle keeps the previous position for the
                ' velocity difference.
                dblBlankAngle = x
                x = mySegment.dblUserPoints(i)
            ElseIf intDualPos = 1 Then
                dblBlankAngle = x
                x = mySegment.dblUserPoints(i)
            ElseIf intDualPos = 2 Then
                'Add half of dual follower separation
                dblBlankAngle = x
                x = mySegment.dblUserPoints(i) + myPath.dblDualFollowerSeparation / 2
            ElseIf intDualPos = 3 Then
                'Subtract half of dual follower separation
                dblBlankAngle = x
                x = mySegment.dblUserPoints(i) - myPath.dblDualFollowerSeparation / 2
            End If
            ' y still holds the previous point's velocity here, which the acceleration step needs.
            dblOldBlankAngle = y

            If i <> 0 AndAlso i <> (mySegment.dblUserPoints.Length - 1) Then
                Dim dblNext As Double
                If intDualPos = 2 Then
                    'Add half of dual follower separation to start position
                    dblNext = mySegment.dblUserPoints(i + 1) + myPath.dblDualFollowerSeparation / 2
                ElseIf intDualPos = 3 Then
                    'Subtract half of dual follower separation from start position
                    dblNext = mySegment.dblUserPoints(i + 1) - myPath.dblDualFollowerSeparation / 2
                Else
                    ' Interior points use a central difference across the previous and next point,
                    ' so two steps are spanned; that is why 180 is used instead of 360.
                    dblNext = mySegment.dblUserPoints(i + 1)
                End If
                'blank velocity from previous to NEXT point
                y = ((dblNext - dblBlankAngle) * 180) / myBlank.dblCycleTime * 10 / sprecisionuped
            ElseIf i = 0 Then
                'Use the last point as its from zero to start position
                dblBlankAngle = mySegment.dblUserPoints(mySegment.dblUserPoints.Length - 2)
                ' The first point wraps round to the second-to-last user point, so the path is
                ' treated as closed.
                y = ((x - dblBlankAngle) * 360) / myBlank.dblCycleTime * mySegment.sngPrecisionFactor
            Else
                'Get last point to end
                y = ((x - dblBlankAngle) * 360) / myBlank.dblCycleTime * mySegment.sngPrecisionFactor
            End If

            'blank velocity, cds
            If dblLoadPosition <> 0 Then

            End If

            'blank acceleration cds
            If dblLoadPosition <> 0 Then
                Try
                    ' Skipped when dblLoadPosition is 0, which happens only at i = 0, so
                    ' acceleration and jerk stay 0 for the first point.
                    z = ((y - dblOldBlankAngle) * 360) / myBlank.dblCycleTime * mySegment.sngPrecisionFactor
                Catch ex As Exception
                    'usually a "d" value 0, exception error is OK
                    z = z
                End Try
            End If

            'acceleration jerk
            If dblLoadPosition <> 0 Then
                Try
                    dbldiffofaccelocitys = ((z - dblOldLoadPosition) * 360) / myBlank.dblCycleTime * mySegment.sngPrecisionFactor
                Catch ex As Exception
                    'usually a "e" value 0, exception error is OK
                End Try
            End If

            ' Keeps this point's acceleration so the next point can take its difference as jerk.
            dblOldLoadPosition = z
            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If sngTempFollowerRPM <> 0 Then
                        ' Load angle in degrees is the arctangent of follower velocity over
                        ' surface speed; multiplying by 0.0174532925199433 converts degrees to
                        ' radians, so dividing by it gives degrees.
                        arcTanAngle = (Math.Atan((y / sngTempFollowerRPM))) / 0.0174532925199433
                        ' arcTanAngle fills GetTorque's pressure-angle argument, and the local
                        ' PressureAngle, never assigned here, stays 0 and fills the spring-rate
                        ' argument; the same holds for GetNormalForce.
                        TorqueResult = GetTorque(myPath, mySegment, z, ((dblBlankDiameter - dblPathDepth) / 2), arcTanAngle, PressureAngle)
                        NormalForce = GetNormalForce(myPath, mySegment, z, arcTanAngle, PressureAngle)
                    Else
                        arcTanAngle = 0
                    End If
                    'Translating follower check
                    If myPath.Follower_Type = FollowerType.Translating And Not myPath.dblTranslatingOffset = 0 Then
                        dblTranslatingOffsetAngle = myPath.dblTranslatingOffset
                    ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                        'Oscillating follower check
                        dblTranslatingOffsetAngle = (myPath.dblPivotX - (myPath.dblArmLength) * Math.Cos((x + dblStartOD) * (0.0174532925199433)))
                    Else
                        dblTranslatingOffsetAngle = 0
                    End If


                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

                    dblTestLoadPosition = x + dblStartOD
                    If dblTestLoadPosition <> 0 And Not myPath.dblTranslatingOffset = 0 Then
                        ' Face cams store the angle, in radians, of the translating offset seen
                        ' from the current radius; a zero radius or zero offset gives 0.
                        dblTranslatingOffsetAngle = (System.Math.Atan(myPath.dblTranslatingOffset / dblTestLoadPosition))
                    Else
                        dblTranslatingOffsetAngle = 0
                    End If
                    'NOTE: If the cam if face cut (top/bottom) then the surface speed needs to calculated with mysqrt(x^2 + d^2) not just x^2
                    Dim mysqrt As Double
                    ' On a face cam the contact sits at radius sqrt(x^2 + offset^2), e.g. x = 3
                    ' and offset = 4 give 5, so the surface speed is recomputed for each point.
                    mysqrt = (System.Math.Sqrt(((x ^ 2) + (myPath.dblTranslatingOffset ^ 2))))
                    ' now we need to change the value of m to allow for this new speed calculation.
                    sngTempFollowerRPM = (2 * Math.PI * (myBlank.dblRPM / 60)) * mysqrt
                    If sngTempFollowerRPM <> 0 Then
                        arcTanAngle = (Math.Atan((y / sngTempFollowerRPM))) / 0.0174532925199433
                        ' The pressure angle given is not right, it is relative to the angle of the joint since it is no longer simply x
                        ' So we must readjust the angle by the calculating the angle between the x axis and the direction of travel (using dblTranslatingOffset) and then add/subtract it to the current angle
                        Dim dblSurfaceAngle As Double
                        ' The surface angle between the radius and the direction of travel is
                        ' added or subtracted according to the blank's rotation direction.
                        dblSurfaceAngle = ArcSin(myPath.dblTranslatingOffset / mysqrt) / (0.0174532925199433)
                        If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            arcTanAngle = arcTanAngle - dblSurfaceAngle
                        Else
                            arcTanAngle = arcTanAngle + dblSurfaceAngle
                        End If
                        ' On a face cam the lever arm for torque is the radial position x +
                        ' dblStartOD.
                        TorqueResult = GetTorque(myPath, mySegment, z, ((x + dblStartOD)), arcTanAngle, PressureAngle)
                        NormalForce = GetNormalForce(myPath, mySegment, z, arcTanAngle, PressureAngle)
                    End If

                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString

                    If sngTempFollowerRPM <> 0 Then
                        arcTanAngle = (Math.Atan((y / sngTempFollowerRPM))) / 0.0174532925199433
                        NormalForce = GetNormalForce(myPath, mySegment, z, arcTanAngle, PressureAngle)
                        ' Upper and Lower surfaces report no torque, only a normal force.
                        TorqueResult = 0
                    End If
            End Select
            If i = 239 Then
                i = i + 1 - 1
            End If
            ' Row layout: 0 and 2 position, 1 blank angle (start + path angle), 3 path angle, 4
            ' velocity, 5 acceleration, 6 load angle, 7 torque, 8 normal force, 11 jerk, 12 offset
            ' angle; rows 9 and 10 are filled by the two calls after the loop.
            SegmentArray(0, i) = x  'CurrentLoadPosition 'NOTE THAT THESE ARRAYS ARE TRANSPOSED from what you may think!!!
            SegmentArray(1, i) = dblLoadPosition + dblStart 'BlankAngle
            SegmentArray(2, i) = x 'CurrentloadPosition AGAIN
            SegmentArray(3, i) = dblLoadPosition 'PathAngle
            SegmentArray(4, i) = y 'BlankVelocity
            SegmentArray(5, i) = z 'BlankAcceleration
            SegmentArray(6, i) = arcTanAngle 'LoadAngle
            SegmentArray(7, i) = TorqueResult
            SegmentArray(8, i) = NormalForce
            SegmentArray(11, i) = dbldiffofaccelocitys
            SegmentArray(12, i) = dblTranslatingOffsetAngle
        Next
        ' Must run before GetContactStress, which reads the rho values this call writes to row 9.
        GetRadiusofCurvature(myBlank, myPath, mySegment, SegmentArray)
        GetContactStress(myBlank, myPath, mySegment, SegmentArray)

        'THE END. EXIT SUB
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes contact stress per column into row 10 from the normal force in row 8 and the
    ''' curvature in row 9. A follower radius of 0 or a non-positive modulus product leaves row 10
    ''' untouched.
    ''' </summary>
    Public Function GetContactStress(myBlank As Object, myPath As CamPath, mySeg As CamPathSegment, ByRef SegmentArray As Double(,)) As Single
        Dim Radius As Double
        Dim ContactRadius As Double
        Dim Rho As Double
        Dim G As Double
        Dim Force As Double
        Dim Stress As Double
        Dim intSeg As Short
        Dim inchEquiv As Double
        Dim E1 As Double
        Dim E2 As Double

        If blnDoNotRecalculate Then
        End If
        inchEquiv = 25.4

        ' Follower radius in inches, since the path diameter is divided by the path's Inch factor.
        Radius = myPath.dblFollowerDiameter / 2 / myPath.Inch

        If Radius = 0 Then
            Exit Function
        End If

        E1 = myPath.dblModulusOfElasticity * 1000000.0#
        E2 = myPath.dblModulusOfElasticityFollower * 1000000.0#
        ' Combined elastic term from both moduli, each scaled by 1e6; it is the divisor under the
        ' square root below.
        G = ((E1 + E2) / (0.35 * E1 * E2)) * 1000000.0#
        If myPath.Units = ciUnits.Inches Then
            If (E1 * E2) > 0 Then
                ' Column count is Length / 14 because the first dimension always has 14 rows.
                For intSeg = 0 To ((SegmentArray.Length / 14) - 1)
                    Rho = SegmentArray(9, intSeg)
                    Force = Math.Abs(SegmentArray(8, intSeg))
                    If Rho = 0 Then
                        ' A rho of 0 marks a straight section, so only the follower's curvature 1
                        ' / Radius counts.
                        ContactRadius = 1 / Radius
                    ElseIf Rho > 0 Then
                        ' Positive and negative rho use different sign combinations, e.g. Rho = 2
                        ' and Radius = 0.5 give 2 / (1.5 * 0.5) = 2.667.
                        ContactRadius = Rho / ((Rho - Radius) * Radius)
                    Else
                        ContactRadius = Rho / ((Rho + Radius) * Radius)
                    End If

                    If (myPath.dblContactWidth * G) <> 0 Then
                        ' If contact width times G is 0 the stress is not recomputed, so the
                        ' previous column's value is written again.
                        Stress = (10 ^ 3) * Math.Sqrt((Math.Abs(Force) * Math.Abs(ContactRadius)) / (myPath.dblContactWidth * G)) * myPath.dblCrownFactor
                    End If
                    SegmentArray(10, intSeg) = Stress
                Next
            End If
        Else
            If (E1 * E2) > 0 Then
                For intSeg = 0 To ((SegmentArray.Length / 14) - 1)
                    ' The metric branch turns rho from millimetres into inches and force from
                    ' kilograms into pounds (times 2.2046), then scales the result by dblPSI.
                    Rho = SegmentArray(9, intSeg) / inchEquiv
                    Force = Math.Abs(SegmentArray(8, intSeg))
                    If Rho = 0 Then
                        ContactRadius = 1 / Radius
                    ElseIf Rho > 0 Then
                        ContactRadius = Rho / ((Rho - Radius) * Radius)
                    Else
                        ContactRadius = Rho / ((Rho + Radius) * Radius)
                    End If

                    If ((myPath.dblContactWidth / inchEquiv) * G) <> 0 Then
                        Stress = (10 ^ 3) * Math.Sqrt((Math.Abs(Force * 2.2046) * Math.Abs(ContactRadius)) / ((myPath.dblContactWidth / myPath.Inch) * G)) * myPath.dblCrownFactor * myPath.dblPSI
                    End If
                    SegmentArray(10, intSeg) = Stress
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Fills row 9 with a radius of curvature for each column, taken from the circle through that
    ''' point and its two neighbours and offset by half the follower diameter. Values are clamped to
    ''' plus or minus 200 path inches.
    ''' </summary>
    Public Sub GetRadiusofCurvature(myBlank As Object, myPath As CamPath, mySeg As CamPathSegment, ByRef SegmentArray As Double(,))
        'Purpose: Calculates the Radius of Curvature for the given segment, passing the segment object as reference
        'Also calculates Center line stress
        Dim x2 As Double
        Dim x1 As Double
        Dim X3 As Double
        Dim y2 As Double
        Dim Y1 As Double
        Dim Y3 As Double
        Dim I As Short
        Dim INCREMENT As Short
        Dim theta23 As Double
        Dim PageAngle As Double
        Dim A As Double
        Dim NewX12X As Double
        Dim B As Double
        Dim C As Double
        Dim E As Double
        Dim DN2PT2X As Double
        Dim DNX As Double
        Dim cornerX As Double
        Dim mysngBlankDiameter As Double
        Dim rhoCurrent As Double
        Dim dblMidPrevX As Double
        Dim dblMidPrevY As Double
        Dim dblMidNextX As Double
        Dim dblMidNextY As Double
        Dim PreviousLineCosine As Double
        Dim PreviousLineSine As Double
        Dim NextLineCosine As Double
        Dim NextLineSine As Double
        Dim mylocx As Double
        Dim mylocy As Double

        Dim xTrans As Double
        Dim xTransNext As Double
        Dim xTransLast As Double
        Dim rhoTrans As Double
        Dim halfFollower As Double

        If blnDoNotRecalculate Then
        End If

        INCREMENT = 1

        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            ' Despite its name this is the circumference at the path's working diameter (blank
            ' diameter minus path depth) in path units, so the cylinder is treated as unrolled
            ' flat.
            mysngBlankDiameter = ((myBlank.dblBlankDiameter / myBlank.inch) - (myPath.dblPathDepth / myPath.Inch)) * System.Math.PI * myPath.Inch
            halfFollower = -myPath.dblFollowerDiameterDimensional / 2
            rhoTrans = 0

            ' The loop stops two columns short because each pass reads columns I, I+1 and I+2; it
            ' writes the middle column I+1.
            For I = 0 To CShort((SegmentArray.Length / 14) - 3)
                'current blank angle, current blank position
                cornerX = (SegmentArray(1, I) / 360) * mysngBlankDiameter
                'next blank angle, next blank position
                NewX12X = (SegmentArray(1, I + INCREMENT) / 360) * mysngBlankDiameter
                'next next blank angle, next next blank position
                DN2PT2X = (SegmentArray(1, I + INCREMENT * 2) / 360) * mysngBlankDiameter

                'current load position
                xTrans = SegmentArray(0, I)
                'next load position
                xTransNext = SegmentArray(0, I + 1)
                'next next load position
                xTransLast = SegmentArray(0, I + 2)

                ' A and B are the slopes of the two chords between the three unrolled points;
                ' equal slopes make B - A zero and the center infinite or NaN.
                A = (NewX12X - cornerX) / (xTransNext - xTrans)
                B = (DN2PT2X - NewX12X) / (xTransLast - xTransNext)

                C = (A * B * (cornerX - DN2PT2X)) + (B * (xTrans + xTransNext)) - (A * (xTransNext + xTransLast))

                ' DNX is the three-point circle center along the load-position axis, from the
                ' standard slope form of the perpendicular-bisector intersection.
                DNX = C / (2 * (B - A))

                ' NEXT RIGHT ANGLE
                E = -0.5 * (DNX - ((xTrans + xTransNext) / 2)) + ((cornerX + DN2PT2X) / 2)     'DC

                ' rho is the distance from the first of the three points to the center found.
                rhoCurrent = Math.Sqrt(((xTrans - DNX) ^ 2) + ((cornerX - E) ^ 2))

                ' Oversized values, including an infinite center, are clamped to 200 path inches.
                If (rhoCurrent > 200 * myPath.Inch) Then
                    SegmentArray(9, I + 1) = (200 * myPath.Inch)
                ElseIf rhoCurrent < (-200 * myPath.Inch) Then
                    SegmentArray(9, I + 1) = (-200 * myPath.Inch)
                Else
                    'EXPERIMENTAL ROTATIONAL FOLLOWER
                    If System.Double.IsNaN(rhoCurrent) Then
                        ' A NaN from the 0/0 case is also treated as nearly straight.
                        SegmentArray(9, I + 1) = 200 * myPath.Inch
                    Else
                        ' halfFollower is negative, so this subtracts half the follower diameter
                        ' to move from the follower center path to the cam surface.
                        SegmentArray(9, I + 1) = rhoCurrent + halfFollower
                    End If
                End If
            Next
            ' rho values must be centralized between segment points
            SegmentArray(9, 0) = (200 * myPath.Inch)
            ' The two end columns have no neighbours on both sides, so they get the 200-inch
            ' straight value.
            SegmentArray(9, (SegmentArray.Length / 14) - 1) = (200 * myPath.Inch)
        Else
            Dim myHalfFollowerSeparation As Single
            Dim myHalfFollower As Single
            ' Only a separation above 0.1 counts as dual; each position is then measured from the
            ' midline between the two followers.
            If myPath.dblDualFollowerSeparation > 0.1 Then
                myHalfFollowerSeparation = myPath.dblDualFollowerSeparation / 2
                myHalfFollower = -myPath.dblFollowerDiameterDimensional / 2
            Else
                myHalfFollowerSeparation = 0
                myHalfFollower = -myPath.dblFollowerDiameterDimensional / 2
            End If

            For I = 0 To CShort((SegmentArray.Length / 14) - 3)

                ' Converts each polar point (blank angle, radius) to Cartesian, with sine giving x
                ' and cosine giving y.
                x1 = (Math.Sin((SegmentArray(1, I) * (0.0174532925199433))) * (SegmentArray(0, I) - (myHalfFollowerSeparation)))
                x2 = (Math.Sin((SegmentArray(1, I + INCREMENT) * (0.0174532925199433))) * (SegmentArray(0, I + INCREMENT) - (myHalfFollowerSeparation)))
                X3 = (Math.Sin((SegmentArray(1, I + INCREMENT * 2) * (0.0174532925199433))) * (SegmentArray(0, I + INCREMENT * 2) - (myHalfFollowerSeparation)))
                Y1 = (Math.Cos((SegmentArray(1, I) * (0.0174532925199433))) * (SegmentArray(0, I) - (myHalfFollowerSeparation)))
                y2 = (Math.Cos((SegmentArray(1, I + INCREMENT) * (0.0174532925199433))) * (SegmentArray(0, I + INCREMENT) - (myHalfFollowerSeparation)))
                Y3 = (Math.Cos((SegmentArray(1, I + INCREMENT * 2) * (0.0174532925199433))) * (SegmentArray(0, I + INCREMENT * 2) - (myHalfFollowerSeparation)))

                'THE ABOVE CALCULATES X and Y component for same point 1-2-3

                'calculate the two angles between three tracing points, tracing angles (theta), the page angle is always offset and
                theta23 = (CalculateLineAngle((Y1), (x1), (y2), (x2))) + (90)
                ' Adding 90 degrees to each chord angle from CalculateLineAngle gives the
                ' direction of that chord's perpendicular bisector.
                PageAngle = (CalculateLineAngle((y2), (x2), (Y3), (X3))) + (90)

                '------------------------------START ROTATIONAL FOLLOWER-------------------------------------------------

                If theta23 = PageAngle Then
                    ' Equal angles mean the three points are collinear; 0 is stored, which
                    ' GetContactStress treats as straight.
                    SegmentArray(9, I + 1) = 0
                Else
                    ' The Mid*X names hold the Y coordinates and Mid*Y the x coordinates, matching
                    ' the order used for CalculateLineAngle.
                    dblMidPrevX = (Y1 + y2) / 2
                    dblMidPrevY = (x1 + x2) / 2
                    dblMidNextX = (y2 + Y3) / 2
                    dblMidNextY = (x2 + X3) / 2

                    ' A second point on each bisector, one unit from its midpoint, defines the
                    ' line passed to GetIntersection.
                    PreviousLineCosine = (Math.Cos((theta23 * (0.0174532925199433)))) + dblMidPrevX
                    PreviousLineSine = (Math.Sin((theta23 * (0.0174532925199433)))) + dblMidPrevY
                    NextLineCosine = (Math.Cos((PageAngle * (0.0174532925199433)))) + dblMidNextX
                    NextLineSine = (Math.Sin((PageAngle * (0.0174532925199433)))) + dblMidNextY

                    ' GetIntersection returns the meeting point of the two bisectors in mylocx and
                    ' mylocy, which is used as the circle center.
                    GetIntersection(dblMidPrevX, dblMidPrevY, PreviousLineCosine, PreviousLineSine, dblMidNextX, dblMidNextY, NextLineCosine, NextLineSine, mylocx, mylocy)

                    rhoCurrent = Math.Sqrt(((Y1 - mylocx) ^ 2) + ((x1 - mylocy) ^ 2))

                    If (rhoCurrent > 200 * myPath.Inch) Then
                        SegmentArray(9, I + 1) = (200 * myPath.Inch)
                    ElseIf rhoCurrent < (-200 * myPath.Inch) Then
                        SegmentArray(9, I + 1) = (-200 * myPath.Inch)
                    Else
                        SegmentArray(9, I + 1) = rhoCurrent + myHalfFollower
                    End If
                End If
            Next


            SegmentArray(9, I + 1) = rhoCurrent + myHalfFollower
            ' The first column copies its neighbour instead of getting the clamp value the
            ' cylinder case uses.
            SegmentArray(9, 0) = SegmentArray(9, 1)
        End If
    End Sub
    ''' <summary>
    ''' Torque is the lever arm times the friction-reduced drive force times the tangent of the
    ''' pressure angle in degrees, e.g. DFn 100, friction 0.1 and 45 degrees give MN = 100 / 1.1 =
    ''' 90.9, and a radius of 2 gives 181.8.
    ''' </summary>
    Public Function GetTorque(myPath As CamPath, mySeg As CamPathSegment, Acceleration As Double, Radius As Double, PressureAngle As Single, sSpringRate As Single) As Single
        'Purpose: Calculates the torque applied to the surface of the shaft connecting the struts

        Dim Grav As Single
        ' sngSolidTemp stays 0, so the friction factor reduces to 1 + mu * tan(angle).
        Dim sngSolidTemp As Single = 0
        Dim MN As Single
        Dim DFn As Double

        ' Spring and external forces are added into the DFn formula together with the weight of the accelerated elements

        If myPath.Units = ciUnits.Inches Then
            ' In the inch branch, weight divided by Grav times acceleration gives the inertia
            ' force, and the weight, external force and spring force are added as static load.
            Grav = (386 * myPath.Inch)

            If myPath.Follower_Type = FollowerType.Oscillating Then
                'Add part for SpringRate force added with external forces, multiply by PivotArm
                DFn = ((myPath.dblWeightOfAcceleratedElements / Grav * Acceleration) + (myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * (myPath.dblReactionArm / myPath.dblArmLength))
            Else
                'Add part for SpringRate force
                DFn = (myPath.dblWeightOfAcceleratedElements / Grav * Acceleration) + myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate
            End If

            ' Only these two exact strings reset the angle to 0; any other text is left alone.
            If PressureAngle.ToString = "-1.#IND" Then PressureAngle = 0
            If PressureAngle.ToString = "1.#QNAN" Then PressureAngle = 0

            MN = DFn / (1 + (myPath.dblFrictionCoef * ((2 * sngSolidTemp) + 1) * Math.Tan(PressureAngle * (0.0174532925199433))))

            On Error Resume Next
            GetTorque = Radius * MN * Math.Tan(PressureAngle * (0.0174532925199433))
            On Error GoTo 0
        Else
            Grav = 386
            If myPath.Follower_Type = FollowerType.Oscillating Then
                'Add part for SpringRate force added with external forces, multiply by PivotArm
                DFn = ((myPath.dblWeightOfAcceleratedElements * 2.2046 / Grav * Acceleration) / 25.4) + (((myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * 2.2046) * (myPath.dblReactionArm / myPath.dblArmLength))
            Else
                'Add part for SpringRate force
                DFn = ((myPath.dblWeightOfAcceleratedElements * 2.2046 / Grav * Acceleration) / 25.4) + ((myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * 2.2046)
            End If

            MN = DFn / (1 + (myPath.dblFrictionCoef * ((2 * sngSolidTemp) + 1) * Math.Tan(PressureAngle * (0.0174532925199433))))

            On Error Resume Next
            ' The radius is converted from millimetres to inches to match the pound forces.
            GetTorque = ((Radius / 25.4) * MN * Math.Tan(PressureAngle * (0.0174532925199433)))
            On Error GoTo 0

            ' The metric result is divided by 8.851 before being returned.
            GetTorque = GetTorque / 8.851
        End If
    End Function
    ''' <summary>
    ''' The normal force is the same friction-reduced drive force divided by the cosine of the
    ''' pressure angle, so at 0 degrees it equals DFn. Units other than Inches or Metric return 0.
    ''' </summary>
    Public Function GetNormalForce(myPath As CamPath, mySegment As CamPathSegment, Acceleration As Double, PressureAngle As Single, sSpringRate As Single) As Single
        'Purpose: Calculates the normal force for this point/segment
        Dim DFn As Double
        Dim Grav As Single
        Dim MN As Single
        Dim sngSolidTemp As Single = 0
        Dim dblNormalForce As Single = 0

        If myPath.Units = ciUnits.Inches Then
            Grav = 386

            If myPath.Follower_Type = FollowerType.Oscillating Then
                'Add part for SpringRate force added with external forces, multiply by PivotArm
                DFn = ((myPath.dblWeightOfAcceleratedElements / Grav * Acceleration) + (myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * myPath.dblReactionArm / myPath.dblArmLength)
            Else
                'Add part for SpringRate force
                DFn = ((myPath.dblWeightOfAcceleratedElements / Grav * Acceleration) + myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate)
            End If

            MN = DFn / (1 + (myPath.dblFrictionCoef * ((2 * sngSolidTemp) + 1) * Math.Tan(PressureAngle * (0.0174532925199433))))

            ' The Single result is returned in the inch branch without conversion back.
            dblNormalForce = MN / Math.Cos(PressureAngle * (0.0174532925199433))
        ElseIf myPath.Units = ciUnits.Metric Then
            Grav = 386

            If myPath.Follower_Type = FollowerType.Oscillating Then
                'Add part for SpringRate force added with external forces, multiply by PivotArm
                DFn = (((myPath.dblWeightOfAcceleratedElements * 2.2046) / Grav) * (Acceleration / 25.4)) + (((myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * 2.2046) * (myPath.dblReactionArm / myPath.dblArmLength))
            Else
                'Add part for SpringRate force
                DFn = (((myPath.dblWeightOfAcceleratedElements * 2.2046) / Grav) * (Acceleration / 25.4)) + ((myPath.dblWeightOfAcceleratedElements + myPath.dblExternalForces + sSpringRate) * 2.2046)
            End If

            ' The metric branch works in pounds, as GetTorque does, then divides by 2.2046 to give
            ' kilograms.
            MN = (DFn / (1 + (myPath.dblFrictionCoef * ((2 * sngSolidTemp) + 1) * Math.Tan(PressureAngle * (0.0174532925199433))))) / 2.2046
            dblNormalForce = (MN / Math.Cos(PressureAngle * (0.0174532925199433)))
        End If
        Return dblNormalForce
    End Function
    ''' <summary>
    ''' Turns a follower position into a spring force by finding the compression from
    ''' dblSpringCompressionStartAt, multiplying by the spring rating and clamping at 0. If the
    ''' segment at index 1 is Nothing it returns 0.
    ''' </summary>
    Public Function GetSpringCompRate(myPath As CamPath, dblCurPos As Double) As Single
        'Purpose: Returns the compression of a spring at the given location dblCurPos
        Dim dblSpringRate As Double
        Dim sngX2 As Single
        Dim sngY2 As Single
        Dim radius As Double
        Dim mySegment As CamPathSegment

        dblSpringRate = myPath.dblSpringRating
        mySegment = myPath.colSegments(1)
        If mySegment Is Nothing Then
            Exit Function
        End If

        If myPath.Follower_Type = FollowerType.Oscillating Then
            ' For an oscillating follower the reference radius is the distance of the arm end from
            ' the pivot offset, using an angle in degrees obtained from mySegment(myPath).
            sngX2 = ((Math.Cos(mySegment(myPath) * (0.0174532925199433)) * myPath.dblArmLength) - myPath.dblPivotX) ^ 2
            sngY2 = ((Math.Sin(mySegment(myPath) * (0.0174532925199433)) * myPath.dblArmLength) + myPath.dblPivotY) ^ 2
            radius = Math.Sqrt(sngX2 + sngY2)

        Else
            ' For other followers the first segment's start offset is the reference radius.
            radius = mySegment.dblStartOffset
        End If

        If myPath.Units = ciUnits.Inches Then
            Select Case myPath.Spring_Compresses
                Case CamPathLoadData.SpringCompresses.With_Cam_Fall
                    ' With_Cam_Fall compresses as the position falls, e.g. start 1.5, position 1.0
                    ' and rate 20 give 10; positions past the start give 0.
                    GetSpringCompRate = myPath.dblSpringCompressionStartAt - (dblCurPos)
                    GetSpringCompRate = GetSpringCompRate * dblSpringRate
                    If GetSpringCompRate < 0 Then GetSpringCompRate = 0
                Case Else
                    ' Otherwise compression grows with the position's distance beyond the
                    ' reference radius, offset by the start setting.
                    GetSpringCompRate = (dblCurPos - radius) + myPath.dblSpringCompressionStartAt
                    GetSpringCompRate = GetSpringCompRate * dblSpringRate
                    If GetSpringCompRate < 0 Then GetSpringCompRate = 0
            End Select
        Else
            Select Case myPath.Spring_Compresses
                Case CamPathLoadData.SpringCompresses.With_Cam_Fall
                    ' The metric fall case also adds the reference radius, which the inch fall
                    ' case does not.
                    GetSpringCompRate = myPath.dblSpringCompressionStartAt - (dblCurPos) + radius
                    ' The metric rating is divided by 1000 before use.
                    GetSpringCompRate = GetSpringCompRate * (dblSpringRate / 1000) 'SPRING RATE NOW IN KG
                    If GetSpringCompRate < 0 Then GetSpringCompRate = 0
                Case Else
                    GetSpringCompRate = (dblCurPos - radius) + myPath.dblSpringCompressionStartAt
                    GetSpringCompRate = GetSpringCompRate * (dblSpringRate / 1000)
                    If GetSpringCompRate < 0 Then GetSpringCompRate = 0
            End Select
        End If
    End Function


End Module
