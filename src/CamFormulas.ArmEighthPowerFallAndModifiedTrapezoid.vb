Imports System.IO
Imports System.Math
Imports Solid_Edge_Commands.Solid_Edge_Commands
Imports SolidEdgePart



Partial Module CamFormulas


#Region "Cam Formulas"

#Region "Standard Motion Laws"

    ' Power and Polynomial Motion Laws
#Region "Polynomial Formulas"
    ''' <summary>
    ''' Builds one column per cam step for an 8-3-4 power fall into SegmentArray, which has rows 0
    ''' to 13. The result is cached on mySegment. A zero or negative span returns Nothing, so
    ''' callers must handle a null array.
    ''' </summary>
    Public Sub Get_SA_8th_PowerFall(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

        ' This is an 8-3-4 Power Fall Function

        Dim dblFollowerStartAngle As Double ' Follower Motion Start Angle
        Dim dblFollowerEndAngle As Double   ' Follower Motion End Angle


        Dim dblPathStartAngle As Double     ' Path Start Angle
        Dim dblStartArmAngle As Double      ' Arm Start Angle
        Dim dblEndArmAngle As Double        ' Arm End Angle
        Dim dblFollowerSeparationAngle As Double ' Arm separation angle for dual follower cams.
        Dim dblArmAngleDifference As Double ' Angular movement of the arm from start till end of motion.
        Dim dblStepIncrement As Double

        Dim objMyComp As Object
        Dim dblBlankOD As Double
        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblArmLength As Double
        Dim dblReactionArm As Double
        Dim dblDeltaAngle As Double

        Dim dblsngFullRPM As Single
        Dim intFullStepIndex As Integer
        Dim dblFollowerRadialPosition As Double
        Dim intDualArmsSameDirection As Short

        Dim dblCycleTime As Double
        Dim dblNoStepseg As Double
        Dim dblJ As Double
        Dim dblK As Double
        Dim dblS As Double
        Dim dblSprime As Double
        Dim dblSdoubleprime As Double
        Dim dblSTripleprime As Double

        ' Path Start Angle
        dblPathStartAngle = myPath.colSegments.Item(1).dblstartangle

        ' Get Follower Angles
        dblFollowerStartAngle = mySegment.dblStartAngle
        dblFollowerEndAngle = mySegment.dblEndAngle

        ' Get follower separation angle for dual cams.
        If intDualPos = 2 Then
            dblStartArmAngle += myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'The position is the lower.
            dblStartArmAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndArmAngle -= myPath.dblDualFollowerSeparation / 2
        End If
        If myPath.dblDualFollowerSeparation > 0 Then
            ' Converts half the follower separation into a degree offset through the arm length.
            ' For example, separation 2 and arm 4 give ArcSin(0.25), about 14.48 degrees. With no
            ' separation the offset stays 0.
            dblFollowerSeparationAngle = Formulas.ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / (PI / 180)
        End If

        ' Now set the start and stop angle for the function.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            ' Only cylinder paths shift both arm angles by the separation angle, plus for position
            ' 2 and minus for position 3. Other surfaces use the segment's own arm angles.
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                dblStartArmAngle += dblFollowerSeparationAngle
                dblEndArmAngle += dblFollowerSeparationAngle
            ElseIf intDualPos = 3 Then 'The position is the lower.
                dblStartArmAngle -= dblFollowerSeparationAngle
                dblEndArmAngle -= dblFollowerSeparationAngle
            End If
        Else
            dblStartArmAngle = mySegment.dblStartArmAngle(myPath)
            dblEndArmAngle = mySegment.dblEndArmAngle(myPath)
        End If


        'check if the step angle has changed, if so recalculate the entire segment array.
        ' Will need to getsegementarray to be sure, but this will also keep us from recalculating
        ' when nothing has changed.
        ' So get the Blank Radius, and path depth, if they haven't changed, get the SA and check the 
        ' step angle

        ' Get Blank File Required Components
        objMyComp = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
        ' Brings the blank diameter into the path's units by the ratio of the two Inch factors.
        ' For example, 4 with a component Inch of 1 and a path Inch of 25.4 gives 101.6.
        dblBlankOD = (objMyComp.dblBlankDiameter * myPath.Inch) / objMyComp.inch
        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm

        ' This is the cam rotation the segment spans, in degrees. For example, a segment from 30
        ' to 120 gives 90. Every normalised step below divides by it.
        dblDeltaAngle = (dblFollowerEndAngle - dblFollowerStartAngle)


        ' This must stay ahead of the cache check, so a zero or negative span returns Nothing and
        ' never a stale array.
        If dblDeltaAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If
        ' If we don't want to recalcuate the entire segment each time,
        ' get the last segment array.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If
        ' Travel is taken from the segment's own arm angles. A dual offset therefore shifts only
        ' the start angle passed to the loader, never the size of the motion.
        dblArmAngleDifference = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)


        dblNoStepseg = mySegment.dblN

        ' Time for the motion at the blank's RPM.
        dblCycleTime = (dblDeltaAngle / 360) * (60 / objMyComp.dblRPM)

        ' Set Surface speed.
        ' Rather than calculate the surface speed on each pass of the  loop, because of the
        ' math, calculate it here and send it to the subroutine.
        ' The exception being a flat or face cam which surface speeds depend on the radii of the
        ' cutter and width of the blank.  Flat cams won't use this formula, though.

        Dim intUniqueID As Short
        intUniqueID = 1
        intUniqueID = CType(myPrecision.GetHashCode, Short)

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString  ' Cylinder
                If blnForFab Then
                    ' Fabrication speed uses the outer diameter. For example, an OD of 100 at 60
                    ' RPM gives PI * 100 * 1, about 314.16 units per second.
                    dblsngFullRPM = CSng(PI * dblBlankOD * (objMyComp.dblRPM / 60))
                Else
                    ' Otherwise the diameter used is the OD less the path depth.
                    dblsngFullRPM = CSng(PI * (dblBlankOD - dblPathDepth) * (objMyComp.dblRPM / 60)) ' RPM * Pi * Pdepth
                End If

            ' Top and bottom surfaces leave dblsngFullRPM at 0, so the loader receives a zero
            ' surface speed for them.
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  ' Face Cams Too Hard!
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString  ' Flat Cams
                ' Flat cams use the blank width times revolutions per second. For example, a width
                ' of 50 at 120 RPM gives 100.
                dblsngFullRPM = CSng(objMyComp.dblblankWidth * (objMyComp.dblRPM / 60))  ' Width * RPM
        End Select
        ' Trap error
        If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then
            ' This exit comes before ReDim, so SegmentArray keeps what the caller passed in and
            ' the cache is left unchanged.
            Exit Sub
        End If

        dblStepIncrement = mySegment.GetStepInc
        ' This is the number of steps, with CInt rounding to the nearest whole number. For
        ' example, a span of 90 with a step of 0.5 gives 180, so there are 181 columns, 0 to 180.
        ' The 1E-05 keeps floating error from losing the final step.
        intFullStepIndex = CInt((dblDeltaAngle + 1.0E-05) / dblStepIncrement)

        ' ReDim without Preserve creates a new array, so the previously cached array is not
        ' overwritten in place.
        ReDim SegmentArray(13, intFullStepIndex)



        ' The Double counter builds up rounding error, and the small tolerance keeps the K = span
        ' step. S runs from 0 at J = 0 to the full travel at J = 1, because the polynomial's
        ' coefficients sum to 0. Velocity is 0 at both ends. Acceleration starts at the -5.2683
        ' term. The factors 129600 and 46656000 are 360^2 and 360^3.
        For dblK = 0 To (dblDeltaAngle + 0.00001) Step dblStepIncrement

            ' Radians step angle
            dblJ = (dblK) / (dblDeltaAngle)

            ' Arm angle difference
            dblS = dblArmAngleDifference - dblArmAngleDifference * (1 - 2.63415 * dblJ ^ 2 + 2.78055 * dblJ ^ 5 + 3.1706 * dblJ ^ 6 - 6.87795 * dblJ ^ 7 + 2.56095 * dblJ ^ 8)

            ' Arm angle difference velocity
            dblSprime = ((-dblArmAngleDifference / dblDeltaAngle / 360 * 2 * PI * (-5.2683 * dblJ + 13.90275 * dblJ ^ 4 + 19.0236 * dblJ ^ 5 - 48.14565 * dblJ ^ 6 + 20.4876 * dblJ ^ 7)) / objMyComp.dblCycleTime) * 360

            ' Arm angle difference acceleration
            dblSdoubleprime = ((-dblArmAngleDifference / dblDeltaAngle ^ 2 / 360 * 2 * PI * (-5.2683 + 55.611 * dblJ ^ 3 + 95.118 * dblJ ^ 4 - 288.8739 * dblJ ^ 5 + 143.4132 * dblJ ^ 6)) / objMyComp.dblCycleTime ^ 2) * 129600.0#

            ' Arm angle difference jerk
            dblSTripleprime = (-(dblArmAngleDifference * (PI / 180)) / dblDeltaAngle ^ 3 * (0 + 166.833 * dblJ ^ 2 + 380.472 * dblJ ^ 3 - 1444.3695 * dblJ ^ 4 + 860.4792 * dblJ ^ 5)) / objMyComp.dblCycleTime ^ 3 * 46656000.0#

            ' Load the SegmentArray
            LoadSASegmentArray(objMyComp, myPath, mySegment, dblFollowerRadialPosition, dblStartArmAngle, dblS, dblArmLength, dblReactionArm, dblBlankOD, _
                    dblPivotX, dblPivotY, dblK, dblPathStartAngle, dblFollowerStartAngle, dblSprime, dblsngFullRPM, dblSdoubleprime, dblSTripleprime, intDualArmsSameDirection, SegmentArray)

        Next

        ' Curvature and stress read the filled array, so they must run after the loop.
        GetRadiusofCurvature(objMyComp, myPath, mySegment, SegmentArray)
        GetContactStress(objMyComp, myPath, mySegment, SegmentArray)

        ' The cache is updated only on a full recalculation. Every early exit leaves the previous
        ' array in place.
        mySegment.dblSegArray = SegmentArray

    End Sub ' Get_SA_8th_PowerFall

    ''' <summary>
    ''' Builds the segment array for a modified trapezoid law in six pieces over J = 0 to 1.
    ''' Caching, early exits and array shape are the same as for the power fall.
    ''' </summary>
    Public Sub Get_SA_ModifiedTrapezoid(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)


        Dim dblFollowerStartAngle As Double ' Follower Motion Start Angle
        Dim dblFollowerEndAngle As Double   ' Follower Motion End Angle
        Dim dblSpan As Double               ' Follower Motion Span Angle

        Dim dblpath_StartAngle As Double    ' Path Start Angle
        Dim dblArmStartAngle As Double      ' Arm Start Angle
        Dim dblArmEndAngle As Double        ' Arm End Angle
        Dim dblFollowerSeparationAngle As Double ' Arm separation angle for dual follower cams.
        Dim dblFollowerAngularTravel As Double  ' Angular movement of the arm from start till end of motion.
        Dim dblStepIncrement As Double


        Dim dblsngFullRPM As Single
        Dim intFullStepIndex As Integer
        Dim dblFollowerRadialPosition As Double
        Dim intDualArmsSameDirection As Short

        ' Travel angles
        Dim dblMidpoint As Double

        ' Arm angle difference, velocity, acceleration and jerk
        Dim dblFirstRadiansDifference As Double
        Dim dblFirstRadiansVelocity As Double
        Dim dblFirstRadiansAcceleration As Double
        Dim dblFirstRadiansJerk As Double

        Dim objMyComp As Object
        Dim dblBlankOD As Double
        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblArmLength As Double
        Dim dblReactionArm As Double
        Dim dblDeltaAngle As Double
        Dim dblStepAngle As Double
        Dim dblDegreeStepAngle As Double
        Dim dblArmStopAngle As Double
        Dim dblCycleTime As Double

        Dim dblJ As Double
        Dim dblK As Double

        ' Path Start Angle
        dblpath_StartAngle = myPath.colSegments.Item(1).dblstartangle

        ' Get Follower Angles
        dblFollowerStartAngle = mySegment.dblStartAngle
        dblFollowerEndAngle = mySegment.dblEndAngle

        ' Get follower separation angle for dual cams.
        If intDualPos = 2 Then
            dblArmStartAngle += myPath.dblDualFollowerSeparation / 2
            dblArmEndAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then 'The position is the lower.
            dblArmStartAngle -= myPath.dblDualFollowerSeparation / 2
            dblArmEndAngle -= myPath.dblDualFollowerSeparation / 2
        End If
        If myPath.dblDualFollowerSeparation > 0 Then
            ' This is the same degree offset as in the power fall: the arcsine of half the
            ' separation over the arm length.
            dblFollowerSeparationAngle = Formulas.ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / (PI / 180)
        End If

        ' Now set the start and stop angle for the function.
        If myPath.Path_Surface = PathSurface.Cylinder.ToString Then
            ' Only cylinder paths apply the dual separation angle to the arm angles.
            dblArmStartAngle = mySegment.dblStartArmAngle(myPath)
            dblArmEndAngle = mySegment.dblEndArmAngle(myPath)
            If intDualPos = 2 Then
                dblArmStartAngle += dblFollowerSeparationAngle
                dblArmEndAngle += dblFollowerSeparationAngle
            ElseIf intDualPos = 3 Then 'The position is the lower.
                dblArmStartAngle -= dblFollowerSeparationAngle
                dblArmEndAngle -= dblFollowerSeparationAngle
            End If
        Else
            dblArmStartAngle = mySegment.dblStartArmAngle(myPath)
            dblArmEndAngle = mySegment.dblEndArmAngle(myPath)
        End If


        'check if the step angle has changed, if so recalculate the entire segment array.
        ' Will need to getsegementarray to be sure, but this will also keep us from recalculating
        ' when nothing has changed.
        ' So get the Blank Radius, and path depth, if they haven't changed, get the SA and check the 
        ' step angle

        ' Get Blank File Required Components
        objMyComp = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
        dblBlankOD = (objMyComp.dblBlankDiameter * myPath.Inch) / objMyComp.inch
        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm

        dblDeltaAngle = (dblFollowerEndAngle - dblFollowerStartAngle)

        ' This must stay ahead of the cache check, so a zero or negative span returns Nothing.
        If dblDeltaAngle <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If

        ' If we don't want to recalcuate the entire segment each time,
        ' get the last segment array.
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
            Exit Sub
        End If

        ' Travel comes from the unshifted arm angles, as in the power fall.
        dblFollowerAngularTravel = mySegment.dblEndArmAngle(myPath) - mySegment.dblStartArmAngle(myPath)
        Dim dblTotalSteps As Double = mySegment.dblN

        ' Time for the motion at the blank's RPM.
        dblCycleTime = (dblDeltaAngle / 360) * (60 / objMyComp.dblRPM)

        ' Start at zero.
        Dim dblSegmenttValue As Double

        ' Set the values for N.
        SetForN(mySegment.intFullMotion, dblDeltaAngle, dblFollowerAngularTravel, dblCycleTime, dblTotalSteps, dblDegreeStepAngle, _
                dblMidpoint, dblSegmenttValue, dblArmStopAngle, dblStepAngle, dblSpan)


        ' Set Surface speed.
        ' Rather than calculate the surface speed on each pass of the  loop, because of the
        ' math, calculate it here and send it to the subroutine.
        ' The exception being a flat or face cam which surface speeds depend on the radii of the
        ' cutter and width of the blank.  Flat cams won't use this formula, though.

        Dim intUniqueID As Short = 1
        intUniqueID = CType(myPrecision.GetHashCode, Short)

        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString  ' Cylinder
                If blnForFab Then
                    dblsngFullRPM = CSng(PI * dblBlankOD * (objMyComp.dblRPM / 60))
                Else
                    dblsngFullRPM = CSng(PI * (dblBlankOD - dblPathDepth) * (objMyComp.dblRPM / 60)) ' RPM * Pi * Pdepth
                End If

            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  ' Face Cams Too Hard!
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString  ' Flat Cams
                dblsngFullRPM = CSng(objMyComp.dblblankWidth * (objMyComp.dblRPM / 60))  ' Width * RPM
        End Select


        ' Trap error
        If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then
            ' This exit comes before ReDim, leaving SegmentArray and the cache untouched.
            Exit Sub
        End If

        dblStepIncrement = mySegment.GetStepInc
        ' The column count is worked out as in the power fall. For example, a span of 60 with a
        ' step of 1 gives 61 columns.
        intFullStepIndex = CInt((dblDeltaAngle + 1.0E-05) / dblStepIncrement)

        ReDim SegmentArray(13, intFullStepIndex)

        ' The first piece covers J up to 1/8. Its sine ramp gives zero velocity at J = 0, and its
        ' acceleration peaks at 4.88812, which is 0.389 * 4 * PI.
        For dblK = 0 To dblDeltaAngle + 0.00001 Step dblStepIncrement
            ' Radians step angle
            dblJ = dblK / dblDeltaAngle

            ' First Radians angle starts here.
            If dblK <= dblDeltaAngle / 8 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (0.389 * dblJ - 0.03095 * Sin(4 * PI * dblJ))
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (0.389 - 0.389 * Cos(4 * PI * dblJ)) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * (4.88812 * Sin(4 * PI * dblJ) / dblCycleTime ^ 2)
                ' Arm angle difference jerk
                dblFirstRadiansJerk = dblFollowerAngularTravel * (PI / 180) * (61.425769 * Cos(4 * PI * dblJ) / dblCycleTime ^ 3)
            End If ' First Radians Angle 0 to n/8

            ' Each range has its lower bound exclusive and its upper bound inclusive, so every K
            ' matches exactly one piece. The pieces meet: at J = 1/8 both displacements are about
            ' 0.01767 of the travel. This piece holds acceleration constant at 4.88812, so jerk is
            ' 0.
            If dblK > dblDeltaAngle / 8 And dblK <= dblDeltaAngle * 0.375 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (2.44406 * dblJ ^ 2 - 0.22203 * dblJ + 0.00723)
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (4.88812 * dblJ - 0.22203) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * 4.88812 / dblCycleTime ^ 2
                ' Arm angle difference jerk
                dblFirstRadiansJerk = 0
            End If  '  First Radians Angle n/8 to 0.375 n

            ' At J = 0.5 this piece gives exactly half the travel. The jerk coefficient 61.425769
            ' is 4.88812 * 4 * PI.
            If dblK > dblDeltaAngle * 0.375 And dblK <= dblDeltaAngle * 0.5 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (1.61102 * dblJ - 0.03095 * Sin(4 * PI * dblJ - PI) - 0.30551)
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (1.61102 - 0.38898 * Cos(4 * PI * dblJ - PI)) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * (4.88812 * Sin(4 * PI * dblJ - PI)) / dblCycleTime ^ 2
                ' Arm angle difference jerk
                dblFirstRadiansJerk = dblFollowerAngularTravel * (PI / 180) * (61.425769 * Cos(4 * PI * dblJ - PI)) / dblCycleTime ^ 3
            End If  ' 0.375 n to n/2

            ' This piece is the mirror of the previous one and continues from the midpoint at half
            ' travel.
            If dblK > dblDeltaAngle * 0.5 And dblK <= dblDeltaAngle * 0.625 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (1.61102 * dblJ + 0.03095 * Sin(4 * PI * dblJ - 2 * PI) - 0.30551)
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (1.61102 + 0.38898 * Cos(4 * PI * dblJ - 2 * PI)) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * (-4.88812 * Sin(4 * PI * dblJ - 2 * PI)) / dblCycleTime ^ 2
                ' Arm angle difference jerk
                dblFirstRadiansJerk = dblFollowerAngularTravel * (PI / 180) * (61.425769 * Cos(4 * PI * dblJ - PI)) / dblCycleTime ^ 3
            End If  ' n/2 to 5/8 n

            ' This is the constant deceleration piece, the negative of the 1/8 to 3/8 piece, with
            ' zero jerk.
            If dblK > dblDeltaAngle * 0.625 And dblK <= dblDeltaAngle * 0.875 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (4.66609 * dblJ - 2.44406 * dblJ ^ 2 - 1.22927)
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (4.66609 - 4.88812 * dblJ) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * (-4.88812) / dblCycleTime ^ 2
                ' Arm angle difference jerk
                dblFirstRadiansJerk = 0
            End If  ' 5 / 8 n to 7 / 8 n

            ' This piece has no upper bound, so a step overshooting the span by the tolerance
            ' still lands here. At J = 1 the displacement is 0.61102 + 0.38898 = the full travel
            ' and the velocity is 0.
            If dblK > dblDeltaAngle * 0.875 Then
                ' Arm angle difference
                dblFirstRadiansDifference = dblFollowerAngularTravel * (0.61102 + 0.38898 * dblJ + 0.03095 * Sin(4 * PI * dblJ - 3 * PI))
                ' Arm angle difference velocity
                dblFirstRadiansVelocity = dblFollowerAngularTravel / 360 * 2 * PI * (0.38898 + 0.38898 * Cos(4 * PI * dblJ - 3 * PI)) / dblCycleTime
                ' Arm angle difference acceleratioin
                dblFirstRadiansAcceleration = dblFollowerAngularTravel / 360 * 2 * PI * (-4.88812 * Sin(4 * PI * dblJ - 3 * PI)) / dblCycleTime ^ 2
                ' Arm angle difference jerk
                dblFirstRadiansJerk = dblFollowerAngularTravel * (PI / 180) * (-61.425769 * Cos(4 * PI * dblJ - 3 * PI) / dblCycleTime ^ 3)
            End If ' 7/8 n to n


            ' Load the SegmentArray
            LoadSASegmentArray(objMyComp, myPath, mySegment, _
                               dblFollowerRadialPosition, _
                               dblArmStartAngle, dblFirstRadiansDifference, dblArmLength, dblReactionArm, dblBlankOD, _
                               dblPivotX, dblPivotY, dblK, _
                               dblpath_StartAngle, dblFollowerStartAngle, dblFirstRadiansVelocity, _
                               dblsngFullRPM, dblFirstRadiansAcceleration, dblFirstRadiansJerk, intDualArmsSameDirection, SegmentArray)
        Next

        ' Curvature and stress read the filled array, so they must come after the loop and before
        ' the cache is saved.
        GetRadiusofCurvature(objMyComp, myPath, mySegment, SegmentArray)
        GetContactStress(objMyComp, myPath, mySegment, SegmentArray)

        ' Save the segment array
        mySegment.dblSegArray = SegmentArray

    End Sub ' Get_SA_ModifiedTrapezoid
#End Region

#End Region ' Standard Motion Laws

#End Region ' Cam Formulas

End Module
