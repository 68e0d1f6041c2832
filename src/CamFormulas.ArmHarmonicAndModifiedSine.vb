Option Strict Off
Option Explicit On

Partial Module CamFormulas
	
	''' <summary>
	''' Builds the per-step motion table for one harmonic segment. The table has 14 rows (0 to 13)
	''' and one column per step. When recalculation is not forced, the array cached on the segment
	''' is returned unchanged.
	''' </summary>
	Sub Get_SA_Harmonic(ByVal myPath As BraleNex.CamPath, ByVal mySegment As BraleNex.CamPathSegment, ByRef SegmentArray( , ) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
		
		Dim ThetaStart As Double
		Dim dblSegStartAngle As Double
		Dim dblSegEndAngle As Double
		Dim PsiStart As Double
		Dim PsiEnd As Double
		Dim Thetam As Double
		Dim Vel_max As Single
		Dim Psim_min As Double
		Dim L21 As Double
		Dim Ym21 As Double
		Dim j34 As Double
		Dim L61 As Double
		Dim j33 As Double
		Dim dblReactArm As Double
		Dim N_Input As Double
		Dim Dwell_Half_Rise As Double
		Dim Double_Rate As Double
		Dim Linear_Displacement As Double
		Dim Single_Rate As Double
		Dim j35 As Double
		Dim j36 As Double
		Dim Rt_Dwell As Double
		Dim aDwell As Short
		Dim Short_Step_Line As Short
		Dim Theta_temp As Double
		Dim dblMotionPercentDouble As Double
		Dim dblDisplacement As Double
		Dim dblVelocity As Double
		Dim dblAcceleration As Double
		Dim dblJerk As Double
		
		'--This is the pressure angle version of the EDCAM 1.32 Analysis program.  It has
		'  been modified as follows:
		'  a) code was added to aid in the determination of array size needed for
		'     variable length paths
		'  b) code is added to select segments for fabricator drawing and
		'     analysis programs
		'  c) code was added to place the results in the appropriate
		'     segments of the array when several segments are combined for
		'     analysis
		'  d) structure was added to allow three distinct computations
		'     methods to determine the radius of cruvature for the lower
		'     contact stress.
		'     1. Equivalent radii-Timoshenko-Theory of Elasticity
		'     2. Formulas taken from Machinery's Handbook
		'  e) definition of variables enhanced to reflect relationship with
		'     the Reference manual and standard machine design notation
		'  f) structure was built to accomodate output for all forms of
		'     analysis  (velocities, accelerations, jerks, etc.)
		'  g) code added to alter scope of exact harmonic analysis to permit
		'     limited analysis routine separate where needed
		'  These modifications should enable the user to asses the validity
		'     of theory behind the calculation routines

		'--Notes on calculating total array size when unknown and not defined
		'  The FORTRAN program made them possible in this BASIC program with
		'  result of the PFE or Position Function Evaluation variable.  Use of
		'  this variable insures that all calculations are based on the same N
		'  and allows the segments of the path to better match.

		'--Get points to drive
		ThetaStart = CDbl(myPath.colSegments(1).dblstartangle)
		dblSegStartAngle = mySegment.dblStartAngle
		dblSegEndAngle = mySegment.dblEndAngle
		If intDualPos = 2 Then
			PsiStart = PsiStart + (myPath.dblDualFollowerSeparation / 2)
			PsiEnd = PsiEnd + (myPath.dblDualFollowerSeparation / 2)
		ElseIf intDualPos = 3 Then 
			PsiStart = PsiStart - (myPath.dblDualFollowerSeparation / 2)
			PsiEnd = PsiEnd - (myPath.dblDualFollowerSeparation / 2)
		End If

		Dim dblFollowerAngleOffset As Double = 0
		' Converts half the follower separation into an arm angle in degrees. For example, a
		' separation of 2 with an arm of 10 gives asin(0.1), about 5.74 degrees. Only the Cylinder
		' case below applies it, for positions 2 and 3.
		If myPath.dblDualFollowerSeparation > 0 Then dblFollowerAngleOffset = Formulas.ArcSin(myPath.dblDualFollowerSeparation / 2 / myPath.dblArmLength) / (Math.PI / 180) '2 format input but keep for compatibility with psia format

		Select Case myPath.Path_Surface
			Case PathSurface.Cylinder.ToString
				PsiStart = mySegment(myPath)
				PsiEnd = mySegment.dblEndArmAngle(myPath)
				If intDualPos = 2 Then
					PsiStart = PsiStart + dblFollowerAngleOffset
					PsiEnd = PsiEnd + dblFollowerAngleOffset
				ElseIf intDualPos = 3 Then
					PsiStart = PsiStart - dblFollowerAngleOffset
					PsiEnd = PsiEnd - dblFollowerAngleOffset
				End If

			Case Else
				PsiStart = mySegment(myPath)
				PsiEnd = mySegment.dblEndArmAngle(myPath)
		End Select


		'--Complete calculations of starting points
		Dim myCamBlank As Object = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
		' Rescales the blank diameter by the ratio of the path's inch factor to the blank's, so it
		' is in the same units as the path values.
		L21 = (myCamBlank.dblBlankDiameter * myPath.Inch) / myCamBlank.inch
		Ym21 = myPath.dblPathDepth
		j34 = myPath.dblPivotX
		L61 = myPath.dblPivotY
		j33 = myPath.dblArmLength
		dblReactArm = myPath.dblReactionArm

		Thetam = dblSegEndAngle - dblSegStartAngle
		' This check runs before the cache read, so a zero or reversed span always yields Nothing,
		' even if a cached table exists.
		If Thetam <= 0 Then
			SegmentArray = Nothing
			Exit Sub
		End If

		'--Initial radius and angle definitions
		If blnForceRecalculation = False Then
			' No values are recomputed here. Path edits made since the last forced calculation do
			' not show until blnForceRecalculation is True.
			SegmentArray = mySegment.dblSegArray
		Else

			Psim_min = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
			N_Input = mySegment.dblN
			' lp is the segment time in seconds: the fraction of a revolution times the seconds
			' per revolution. For example, 90 degrees at 30 RPM gives 0.25 * 2 = 0.5 s.
			Dim lp As Double = Thetam / 360 * (60 / myCamBlank.dblRPM)
			SetForN(mySegment.intFullMotion, Thetam, Psim_min, lp, N_Input, Dwell_Half_Rise, Double_Rate,
			Linear_Displacement, Single_Rate, j35, j36)

			'--Perform the harmonic trig algorithm if this is not a dwell
			'--Calculate to the closest integral sample to displacement of .001 radians
			Short_Step_Line = 1 'line timis handled differently on this program
			Short_Step_Line = myPrecision.GetHashCode

            Select Case myPath.Path_Surface '--build calculation increment variable
                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        ' Surface speed is circumference times revolutions per second. Fabrication
                        ' uses the full blank diameter; analysis uses the diameter less the path
                        ' depth. For example, diameter 4 at 60 RPM gives about 12.57 per second.
                        Vel_max = Math.PI * L21 * (myCamBlank.dblRPM / 60)
                    Else
                        Vel_max = (Math.PI * (L21 - Ym21)) * (myCamBlank.dblRPM / 60)
                    End If
                ' Top and Bottom assign nothing, so Vel_max stays at zero for those surfaces.
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    Vel_max = myCamBlank.dblblankWidth * (myCamBlank.dblRPM / 60)
            End Select

            'dwell stayed on size of a static angle could generate a small but
            'non-zero velocity that would cause infinte loop i.e. j33 is large
            If (Thetam.ToString = "-1.#INF") Or (Thetam.ToString = "1.#INF") Then
                Exit Sub
            End If

            'size the array
            Dim dblSegmentStepInc As Double = mySegment.GetStepInc
            ' The 0.00001 keeps a span that is an exact multiple of the step from losing its last
            ' column. The ReDim gives columns 0 to intArraySize, which matches the loop including
            ' the end point. For example, 90 degrees at 0.5 gives 181 columns.
            Dim intArraySize As Integer = CInt(Math.Floor((Thetam + 0.00001) / dblSegmentStepInc))
            ReDim SegmentArray(13, intArraySize)
            For Theta_temp = 0 To Thetam + 0.00001 Step dblSegmentStepInc
				Dim aDwell_End As Short

				If Theta_temp > (Thetam - 0.1) Then aDwell_End = 1

                'Harmonic equations for the basic exact harmonic
                If Theta_temp <= Dwell_Half_Rise Then
                    ' Exiting here leaves the array partly filled, and it is not stored on the
                    ' segment.
                    If Dwell_Half_Rise = 0 Then Exit Sub
                    ' At Theta_temp = Dwell_Half_Rise the phase is 0.5, so displacement reaches
                    ' Linear_Displacement, since 1 - cos(pi/2) = 1.
                    dblMotionPercentDouble = Theta_temp / (2 * Dwell_Half_Rise)  'every two degrees is 1 (one is 0.5)
					dblDisplacement = Linear_Displacement * (1 - Math.Cos(Math.PI * dblMotionPercentDouble)) 'disp
					' The factor 2/360*2*pi is pi/180, which turns the rise of
					' 2*Linear_Displacement from degrees to radians.
					dblVelocity = (Math.PI / 2) * (Linear_Displacement * 2 / 360 * (2 * Math.PI)) * Math.Sin(Math.PI * dblMotionPercentDouble) / (j35 * 2) 'vel
					dblAcceleration = (Math.PI * Math.PI / 2) * (Linear_Displacement * 2 / 360 * (2 * Math.PI)) * Math.Cos(Math.PI * dblMotionPercentDouble) / (j35 * 2) ^ 2 'accel
					' Jerk is scaled by the cube of the angular speed in rad/s, which is RPM/60 *
					' 2*pi.
					dblJerk = -(Math.Pow(Math.PI, 3) / (Dwell_Half_Rise * 2 * (Math.PI / 180)) ^ 3) * Linear_Displacement * (Math.PI / 180) * Math.Sin(Math.PI * dblMotionPercentDouble) _
									* ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3 'jerk
				Else
                    ' The phase continues from 0.5, so both branches meet at Dwell_Half_Rise:
                    ' Single_Rate*(1-0) - Single_Rate + Linear_Displacement = Linear_Displacement.
                    dblMotionPercentDouble = (Theta_temp - Dwell_Half_Rise) / (Double_Rate * 2) + 0.5
					dblDisplacement = Single_Rate * (1 - Math.Cos(Math.PI * dblMotionPercentDouble)) - Single_Rate + Linear_Displacement
					dblVelocity = (Math.PI / 2) * (Single_Rate * 2 / 360 * (2 * Math.PI)) * Math.Sin(Math.PI * dblMotionPercentDouble) / (j36 * 2)
					dblAcceleration = (Math.PI * Math.PI / 2) * (Single_Rate * 2 / 360 * (2 * Math.PI)) * Math.Cos(Math.PI * dblMotionPercentDouble) / (j36 * 2) ^ 2
					dblJerk = -(Math.Pow(Math.PI, 3) / (Double_Rate * 2 * (Math.PI / 180)) ^ 3) * Single_Rate * (Math.PI / 180) * Math.Sin(Math.PI * dblMotionPercentDouble) _
									* ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3
                End If
                ' Theta_temp is relative to the segment start. ThetaStart and dblSegStartAngle let
                ' the callee place it on the whole path.
                LoadSASegmentArray(myCamBlank, myPath, mySegment, Rt_Dwell, PsiStart, dblDisplacement, j33, dblReactArm, L21, j34, L61, _
                                   Theta_temp, ThetaStart, dblSegStartAngle, dblVelocity, Vel_max, dblAcceleration, dblJerk, aDwell, SegmentArray)
            
            Next Theta_temp

            'Computer radii of curvature
            GetRadiusofCurvature(myCamBlank, myPath, mySegment, SegmentArray)

            'compute contact stress
            GetContactStress(myCamBlank, myPath, mySegment, SegmentArray)


            ' Only a complete table, with curvature and stress added, is stored. Every early exit
            ' leaves the previous stored table in place.
            mySegment.dblSegArray = SegmentArray 'saved for undo command support
        End If

    End Sub
	''' <summary>
	''' Same flow as Get_SA_Harmonic, including caching, sizing and dual-follower offset, but using
	''' the modified sine curve.
	''' </summary>
	Sub Get_SA_ModifiedSine(ByVal myPath As BraleNex.CamPath, ByVal mySegment As BraleNex.CamPathSegment, ByRef SegmentArray( , ) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)

		Dim ThetaStart As Double
		Dim dblSegStartAngle As Double
		Dim dblSegEndAngle As Double
		Dim PsiStart As Double ' use to drive; apply offset for tips at mid surface or not cylinder surface
		Dim PsiEnd As Double 'apply offset for tips at mid surface or not cylinder surface
		Dim Thetam As Double
		Dim Short_Step_Line As Short
		Dim j4 As Double
		Dim j3 As Double
		Dim j5 As Double
		Dim j2 As Double
		Dim N_Input As Double
		Dim j1 As Double
		Dim j10 As Double
		Dim Psim_min As Double
		Dim Dwell_Half_Rise As Double
		Dim Double_Rate As Double
		Dim Linear_Displacement As Double
		Dim Single_Rate As Double
		Dim Vel_max As Single
		Dim j35 As Double
		Dim j36 As Double
		Dim Rt_Dwell As Double
		Dim aDwell As Short
		Dim Theta_temp As Double
		Dim k_temp As Double
		Dim j30 As Double
		Dim L61 As Double
		Dim Y7 As Double
		Dim dblJerk As Double

		'this ADDED to the EDCAM 1_32 Analysis program.
		'Modified Sine Function

		'--Get points to drive
		ThetaStart = CDbl(myPath.colSegments(1).dblstartangle)
		dblSegStartAngle = mySegment.dblStartAngle
		dblSegEndAngle = mySegment.dblEndAngle
		If intDualPos = 2 Then
			PsiStart = PsiStart + (myPath.dblDualFollowerSeparation / 2)
			PsiEnd = PsiEnd + (myPath.dblDualFollowerSeparation / 2)
		ElseIf intDualPos = 3 Then 
			PsiStart = PsiStart - (myPath.dblDualFollowerSeparation / 2)
			PsiEnd = PsiEnd - (myPath.dblDualFollowerSeparation / 2)
		End If

        Dim dblFollowerAngleOffset As Double = 0.0#
        If myPath.dblDualFollowerSeparation > 0 Then _
         dblFollowerAngleOffset = _
         Formulas.ArcSin(myPath.dblDualFollowerSeparation / 2 / myPath.dblArmLength) / (Math.PI / 180) '2 format input but keep for compatibility with psia format

		Select Case myPath.Path_Surface
			Case PathSurface.Cylinder.ToString
				PsiStart = mySegment(myPath)
				PsiEnd = mySegment.dblEndArmAngle(myPath)
				If intDualPos = 2 Then
					PsiStart = PsiStart + dblFollowerAngleOffset
					PsiEnd = PsiEnd + dblFollowerAngleOffset
				ElseIf intDualPos = 3 Then
					PsiStart = PsiStart - dblFollowerAngleOffset
					PsiEnd = PsiEnd - dblFollowerAngleOffset
				End If

			Case Else
				PsiStart = mySegment(myPath)
				PsiEnd = mySegment.dblEndArmAngle(myPath)
		End Select

		'--Complete calculations of starting points
		Dim myCamBlank As Object = Formulas.GetComponentByName(myPath.Cam_Blank_Name)
		' j1 to j10 hold the same values as L21, Ym21, j34, L61, j33 and dblReactArm in the
		' harmonic routine. In this routine L61 is reused for velocity, not for pivot Y.
		j1 = (myCamBlank.dblBlankDiameter * myPath.Inch) / myCamBlank.inch
		j2 = myPath.dblPathDepth
		j3 = myPath.dblPivotX
		j4 = myPath.dblPivotY
		j5 = myPath.dblArmLength
		j10 = myPath.dblReactionArm

        Thetam = dblSegEndAngle - dblSegStartAngle
        If Thetam <= 0 Then
            SegmentArray = Nothing
            Exit Sub
        End If

		'--Initial radius and angle definitions
        If blnForceRecalculation = False Then
            SegmentArray = mySegment.dblSegArray
        Else

            Psim_min = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
			N_Input = mySegment.dblN
			Dim lp As Double = Thetam / 360 * (60 / myCamBlank.dblRPM)
			SetForN(mySegment.intFullMotion, Thetam, Psim_min, lp, N_Input, Dwell_Half_Rise, Double_Rate,
			Linear_Displacement, Single_Rate, j35, j36)

			'--Perform the modified sine trig algorithm if this is not a dwell
			'--Calculate to the closest integral sample to displacement of .001 radians
			Short_Step_Line = 1 'line timis handled differently on this program
			Short_Step_Line = myPrecision.GetHashCode

            Select Case myPath.Path_Surface '--build calculation increment variable
                Case PathSurface.Cylinder.ToString
                    If blnForFab Then
                        Vel_max = CSng(Math.PI * j1 * (myCamBlank.dblRPM / 60))
                    Else
                        Vel_max = CSng((Math.PI * (j1 - j2)) * (myCamBlank.dblRPM / 60))
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    Vel_max = CSng(myCamBlank.dblblankWidth * (myCamBlank.dblRPM / 60))
            End Select

    'Perform the Modified Sine algorithm

                'dwell stayed on size of a static angle could generate a small but
                'non-zero velocity that would cause infinte loop i.e. j5 is large
                If (Thetam.ToString = "-1.#INF") Or (Thetam.ToString = "1.#INF") Then
                    Exit Sub
                End If

            'size the array
                Dim dblSegmentStepInc As Double = mySegment.GetStepInc
            Dim intArraySize As Integer = CInt(Math.Floor((Thetam + 0.00001) / dblSegmentStepInc))
                ReDim SegmentArray(13, intArraySize)
                For Theta_temp = 0 To Thetam + 0.00001 Step dblSegmentStepInc

                '--Harmonic equations for the basic Modified Sine
                If Theta_temp <= Dwell_Half_Rise Then
                        k_temp = Theta_temp / (2 * Dwell_Half_Rise)

                    ' The curve has three pieces by phase: up to 0.125, then below 0.875, then the
                    ' rest. In this branch k_temp stops at 0.5, so the last piece never runs here.
                    If k_temp <= 0.125 Then
                            j30 = Linear_Displacement * 2 * (0.4399 * k_temp - 0.03501 * Math.Sin(4 * Math.PI * k_temp)) 'disp
                            L61 = Linear_Displacement * 2 / 360 * (2 * Math.PI) * (0.4399 * (1 - Math.Cos(4 * Math.PI * k_temp)) / (j35 * 2)) 'vel
                            Y7 = Linear_Displacement * 2 / 360 * (2 * Math.PI) * (5.528 * Math.Sin(4 * Math.PI * k_temp) / (j35 * 2) ^ 2) 'acc
                            dblJerk = 69.4463577 * (Linear_Displacement * 2 * (Math.PI / 180)) / (2 * Dwell_Half_Rise * (Math.PI / 180)) ^ 3 * Math.Cos(4 * Math.PI * k_temp) * ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3 'jerk
						ElseIf k_temp < 0.875 Then
                            ' 4.18879 is 4*pi/3 rounded, the same factor the velocity line writes
                            ' as 4 * Math.PI / 3. At k = 0.5 the cosine term is cos(pi/2) = 0,
                            ' giving Linear_Displacement*2*(0.21995 + 0.28005) =
                            ' Linear_Displacement.
                            j30 = Linear_Displacement * 2 * (0.4399 * k_temp - 0.31505 * Math.Cos(4.18879 * k_temp - Math.PI / 6) + 0.28005) 'disp
                            L61 = Linear_Displacement * 2 / 360 * (2 * Math.PI) * (0.4399 + 1.31967 * Math.Sin(4 * Math.PI / 3 * k_temp - Math.PI / 6)) / (j35 * 2) 'vel
                            Y7 = Linear_Displacement * 2 / 360 * (2 * Math.PI) * (5.528 * Math.Cos(4 * Math.PI / 3 * k_temp - Math.PI / 6)) / (j35 * 2) ^ 2 'acc
                            dblJerk = -23.1553 * (Linear_Displacement * 2 * (Math.PI / 180) / (2 * Dwell_Half_Rise * (Math.PI / 180)) ^ 3) * Math.Sin(4 * Math.PI / 3 * k_temp - Math.PI / 6) * ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3 'jerk
						End If

					Else
                        ' The phase starts at 0.5, so the first piece below 0.125 cannot occur in
                        ' this branch. At k = 0.5 the displacement equals Linear_Displacement,
                        ' matching the first branch.
                        k_temp = ((Theta_temp - Dwell_Half_Rise) / (Double_Rate * 2)) + 0.5
                        If k_temp < 0.875 Then
                            j30 = Single_Rate * 2 * (0.4399 * k_temp - 0.31505 * Math.Cos(4.18879 * k_temp - Math.PI / 6) + 0.28005) - Single_Rate + Linear_Displacement
                            L61 = Single_Rate * 2 / 360 * (2 * Math.PI) * (0.4399 + 1.31967 * Math.Sin(4 * Math.PI / 3 * k_temp - Math.PI / 6)) / (j36 * 2)  'velocity
                            Y7 = Single_Rate * 2 / 360 * (2 * Math.PI) * (5.528 * Math.Cos(4 * Math.PI / 3 * k_temp - Math.PI / 6)) / (j36 * 2) ^ 2 'acc
                            dblJerk = -23.1553 * (Single_Rate * 2 * (Math.PI / 180) / (2 * Double_Rate * (Math.PI / 180)) ^ 3) * Math.Sin(4 * Math.PI / 3 * k_temp - Math.PI / 6) * ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3 'jerk
						Else
                            ' At k = 1, sin(2*pi) is 0, so displacement ends at
                            ' Single_Rate*2*(0.5601 + 0.4399) - Single_Rate + Linear_Displacement
                            ' = Single_Rate + Linear_Displacement.
                            j30 = Single_Rate * 2 * (0.5601 + 0.4399 * k_temp - 0.03501 * Math.Sin(2 * Math.PI * (2 * k_temp - 1))) - Single_Rate + Linear_Displacement ''ccw sine to cos
                            L61 = Single_Rate * 2 / 360 * (2 * Math.PI) * 0.4399 * (1 - Math.Cos(2 * Math.PI * (2 * k_temp - 1))) / (j36 * 2) ''ccw cos to sin
                            Y7 = Single_Rate * 2 / 360 * (2 * Math.PI) * (5.528 * Math.Sin(2 * Math.PI * (2 * k_temp - 1)) / (j36 * 2) ^ 2) '' ccw cos to sin
                            dblJerk = 69.4463577 * (Single_Rate * 2 * (Math.PI / 180)) / (2 * Double_Rate * (Math.PI / 180)) ^ 3 * Math.Cos(2 * Math.PI * (2 * k_temp - 1)) * ((myCamBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3 'jerk
						End If
				End If
                ' The argument order matches the harmonic call: j30 is displacement, L61 is
                ' velocity and Y7 is acceleration.
                LoadSASegmentArray(myCamBlank, myPath, mySegment, Rt_Dwell, PsiStart, j30, j5, j10, j1, j3, j4, _
                                   Theta_temp, ThetaStart, dblSegStartAngle, L61, Vel_max, Y7, dblJerk, aDwell, SegmentArray)
            Next Theta_temp

            'Computer radii of curvature
            GetRadiusofCurvature(myCamBlank, myPath, mySegment, SegmentArray)

            'compute contact stress
            GetContactStress(myCamBlank, myPath, mySegment, SegmentArray)


            mySegment.dblSegArray = SegmentArray 'saved for undo command support
        End If

	End Sub
	
End Module
