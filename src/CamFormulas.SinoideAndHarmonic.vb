' Builds the per-angle motion table for one cam path segment, using either a cycloidal (sine) law
' or a harmonic (cosine) law that SetForN splits into a pre portion and a post portion. Both
' public subs read the segment's angles and offsets, shift them for a dual follower and look up
' the cam blank to get a surface speed. They then either return the segment's stored array or step
' through the segment angle, filling rise, velocity, acceleration, jerk, pressure angle, torque,
' normal force and offset rows. After the loop the array goes to GetRadiusofCurvature and
' GetContactStress and is stored back on the segment. SetForN must run before the loop, because
' the angle, rise and time of each portion drive every formula.
Option Strict Off
Option Explicit On
Imports BraleNex.Formulas
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Win32
Imports SE = SolidEdgeFramework
Imports SEP = SolidEdgePart
Imports System.Math
Imports SolidEdgeDraft

Partial Module CamFormulas

#Region "Sinoide Von Bestehorn"
	''' <summary>
	''' Fills SegmentArray with 14 rows and one column per angle step. A zero or negative segment
	''' span returns Nothing, and Twist_Trax paths are handed wholly to Get_TwistTrax.
	''' </summary>
	Public Sub Get_Sinoide_von_Bestehorn(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, _
						   ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, _
						   ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
		Dim dOmega As Single
		Dim dStartAngle As Double, dEndAngle As Double, dStartRise As Double, dEndRise As Double
		Dim dBlankDiameter As Double, dDepth As Double, dTotalDisplacement As Double, dTotalAngle As Double
		Dim dTotalTime As Double, dN As Double, dSegAngleInc As Double, dSegDispInc As Double, dSegTimeInc As Double
		Dim dPreRadiusDisp As Double, dPreRadiusAngle As Double, dAngle As Double, dDisp As Double, dDeriv1 As Double
		Dim dDeriv2 As Double, dDeriv3 As Double, dPreRadiusTime As Double, dPostRadiusDisp As Double, dPostRadiusAngle As Double
		Dim dPostRadiusTime As Double, dVel As Double, dAccel As Double, dX As Double, dJerk As Double
		Dim dCurveAngle As Double, dCurveDisp As Double, dCurveTime As Double, dBlankHeight As Double
		Dim iIncPT As Short, iPrecisionPT As Short, dSpringCompressionRate As Double, dPressureAngle As Double, dNormal As Double, dTorque As Double
		Dim dBlankThickness As Double, dRt As Double, dFuk As Double
		Dim blnNoTorque As Boolean, fCirc As Double, fCam As Double, dTotalStep As Double, iCalcSteps As Integer
		Dim myBlank As Object

		' *************************************************************************************
		' *    Get Sinoide data: returns an array containing the motion                       *
		' *    data for the segment and the number of data points for the segment             *
		' *************************************************************************************

		If myPath.Path_Type = PathType.Twist_Trax.ToString Then
			Get_TwistTrax(myPath, mySegment, SegmentArray, mySegment.enmMotionType, myPrecision)
		Else
			dStartAngle = mySegment.dblStartAngle
			dEndAngle = mySegment.dblEndAngle
			dStartRise = mySegment.dblStartOffset 'inch or mm
			dEndRise = mySegment.dblEndOffset 'inch or mm
			' Dual follower position 2 raises both rises by half the follower separation and
			' position 3 lowers them by the same amount; any other value keeps the segment
			' offsets.
			If intDualPos = 2 Then
				dStartRise += myPath.dblDualFollowerSeparation / 2
				dEndRise += myPath.dblDualFollowerSeparation / 2
			ElseIf intDualPos = 3 Then
				dStartRise -= myPath.dblDualFollowerSeparation / 2
				dEndRise -= myPath.dblDualFollowerSeparation / 2
			End If
			' The blank is late bound as Object, so its members are resolved at run time;
			' multiplying by myPath.Inch / myBlank.inch rescales the blank dimension into the
			' path's units.
			myBlank = GetComponentByName(myPath.Cam_Blank_Name)
			dBlankDiameter = (myBlank.dblBlankDiameter * myPath.Inch / myBlank.inch)
			' A cylinder blank is measured by its diameter, any other blank by its length.
			If TypeOf myBlank Is CamBlankCylinder Then
				dBlankDiameter = (myBlank.dblBlankDiameter * myPath.Inch / myBlank.inch)
			Else
				dBlankDiameter = (myBlank.dblBlankLength * myPath.Inch / myBlank.inch)
			End If
			dDepth = myPath.dblPathDepth 'this needs to be set at the top of form load
			dTotalAngle = dEndAngle - dStartAngle
			dTotalDisplacement = dEndRise - dStartRise
			dN = mySegment.dblN
			' Time in seconds for the segment is the fraction of a turn times the seconds per
			' turn; for example 90 degrees at 60 RPM gives 0.25 * 1 = 0.25 s.
			dTotalStep = (dTotalAngle / 360) * (60 / myBlank.dblRPM)
			' A reversed or empty segment yields Nothing here, before SetForN, and never reaches
			' the loop.
			If dTotalAngle <= 0 Then
				SegmentArray = Nothing
				Exit Sub
			End If
			' *** Get values for N ***
			SetForN(mySegment.intFullMotion, dTotalAngle, dTotalDisplacement, dTotalStep, dN, dPreRadiusAngle, dPostRadiusAngle, _
			 dPreRadiusDisp, dPostRadiusDisp, dPreRadiusTime, dPostRadiusTime)
			iPrecisionPT = myPrecision.GetHashCode

			Select Case myPath.Path_Surface
				Case PathSurface.Cylinder.ToString
					' *** Get Cam Blank Omega ***
					If blnForFab Then
						' dOmega here is surface speed, pi * D * rev/s, so the pressure angle is
						' atan(velocity / surface speed). For fabrication the diameter is
						' increased by 0.1 times the path's Inch; otherwise the path bottom,
						' diameter minus depth, is used.
						dOmega = (Math.PI * (dBlankDiameter + (0.1 * myPath.Inch))) * (myBlank.dblRPM / 60)
					Else
						' For example, diameter 100, depth 10 and 60 RPM give pi * 90 * 1, about
						' 282.7 units per second.
						dOmega = (Math.PI * (dBlankDiameter - dDepth)) * (myBlank.dblRPM / 60)
					End If

				' Top and bottom faces leave dOmega at zero here; their speed depends on the
				' contact radius and is computed per point inside the loop.
				Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

				Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
					' *** Getting omega for Rotating Cams ***
					dOmega = (dBlankDiameter) * (myBlank.dblRPM / 60)
			End Select

			blnNoTorque = False
			' Without forced recalculation the array is whatever the segment last stored; the loop
			' below is the only place in this sub that writes it.
			If blnForceRecalculation = False Then
				SegmentArray = mySegment.dblSegArray
			Else

				' *** set the segment angle increment ***
				dSegAngleInc = mySegment.GetStepInc
				' The step count has a small tolerance so an exact multiple is not lost to
				' rounding: 90 degrees at 1 degree per step gives 90, so the array has columns 0
				' to 90.
				iCalcSteps = CInt((dTotalAngle + 0.00001) / dSegAngleInc)
				ReDim SegmentArray(13, iCalcSteps)

				' The loop covers 0 to the total angle inclusive, one column per step; iIncPT is
				' Short, which limits a segment to 32768 columns.
				For dAngle = 0 To dTotalAngle + 0.0001 Step dSegAngleInc
					If dAngle > 88 Then
						dAngle = dAngle + 1 - 1
					End If
					' Accumulated floating steps can pass the end by less than the tolerance, so
					' clamping puts the last point exactly on the total angle; the clamped value
					' plus one step then ends the loop.
					If dAngle > dTotalAngle Then
						dAngle = dTotalAngle
					End If
					' The pre portion maps its angle to curve time 0 to 0.5 of a cycloid scaled to
					' twice the pre rise, so it ends exactly at that rise: at the pre angle the
					' time is 0.5 and the displacement is 2 * h1 * 0.5 = h1. With n = 1, 90
					' degrees and rise 10, this portion covers 45 degrees and 5 units.
					If dAngle <= dPreRadiusAngle Then
						' A zero pre angle ends the sub here rather than dividing by zero, before
						' curvature, stress and storing are reached.
						If dPreRadiusAngle = 0 Then Exit Sub
						dCurveTime = dAngle / (2 * dPreRadiusAngle)
						dDisp = (dPreRadiusDisp * 2) * (dCurveTime - Sin(2 * Math.PI * dCurveTime) / (2 * Math.PI))
						If dCurveTime = 0 And mySegment.intFullMotion = 2 Then
							dVel = (dPreRadiusDisp * 2) * ((1 - Cos(Math.PI)) / (dPreRadiusTime * 2))
							dAccel = (dPreRadiusDisp * 2) * (2 * Math.PI * Sin(Math.PI) / ((dPreRadiusTime * 2) ^ 2))
						Else
							' Velocity is the cycloid's time derivative with twice the pre time as
							' the full period, so it is zero at the start and reaches 2 * h1 / t1
							' at curve time 0.5.
							dVel = (dPreRadiusDisp * 2) * ((1 - Cos(2 * Math.PI * dCurveTime)) / (dPreRadiusTime * 2))
							dAccel = (dPreRadiusDisp * 2) * (2 * Math.PI * Sin(2 * Math.PI * dCurveTime) / ((dPreRadiusTime * 2) ^ 2))
						End If
					Else
						' The post portion runs curve time 0.5 to 1 over twice the post angle, and
						' the offset terms make it start at h1 and end at h1 + h2. With h1 = h2 =
						' 5, time 0.5 gives 5 - 5 + 5 = 5 and time 1 gives 10 - 5 + 5 = 10.
						dCurveTime = ((dAngle - dPreRadiusAngle) / (dPostRadiusAngle * 2)) + 0.5
						dDisp = (dPostRadiusDisp * 2) * (dCurveTime - Sin(2 * Math.PI * dCurveTime) / (2 * Math.PI)) - dPostRadiusDisp + dPreRadiusDisp
						' Dwell-rise enters this branch at a curve time a hair above 0.5, because
						' SetForN sets the pre angle slightly negative. Rounding to five places
						' catches that point and evaluates it at the exact half-cycle phase, where
						' velocity is at its peak and acceleration is zero.
						If Round(dCurveTime, 5) = 0.5 And mySegment.intFullMotion = 2 Then
							dVel = (dPostRadiusDisp * 2) * ((1 - Cos(Math.PI)) / (dPostRadiusTime * 2))
							dAccel = (dPostRadiusDisp * 2) * (2 * Math.PI * Sin(Math.PI) / ((dPostRadiusTime * 2) ^ 2))
						Else
							dVel = (dPostRadiusDisp * 2) * ((1 - Cos(2 * Math.PI * dCurveTime)) / (dPostRadiusTime * 2))
							dAccel = (dPostRadiusDisp * 2) * (2 * Math.PI * Sin(2 * Math.PI * dCurveTime) / ((dPostRadiusTime * 2) ^ 2))
						End If
					End If
					If dAngle <= dPreRadiusAngle Then
						' Jerk is taken with respect to cam angle in radians over the portion's
						' full-cycle angle, then multiplied by the cube of the blank's angular
						' speed in radians per second to give a rate per second cubed.
						dJerk = (39.47841760435743 * ((dPreRadiusDisp * 2) / ((dPreRadiusAngle * 2 * dToRadians) ^ 3)) * Cos(2 * Math.PI * dCurveTime)) * ((myBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3
					Else
						dJerk = (39.47841760435743 * ((dPostRadiusDisp * 2) / ((dPostRadiusAngle * 2 * dToRadians) ^ 3)) * Cos(2 * Math.PI * dCurveTime)) * ((myBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3
					End If
					' *** spring compression rate ***
					dSpringCompressionRate = GetSpringCompRate(myPath, dDisp + dStartRise)

					' *** Torque and Normal Force ***
					Select Case myPath.Path_Surface
						Case PathSurface.Cylinder.ToString
							' When dOmega is zero, torque and normal keep their values from the
							' previous point.
							If dOmega <> 0 Then
								' *** pressure angle ***
								dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
								' The lever arm passed to GetTorque is the radius at the path
								' bottom, half of diameter minus depth.
								dTorque = GetTorque(myPath, mySegment, dAccel, (dBlankDiameter - dDepth) / 2, dPressureAngle, dSpringCompressionRate)
								' *** normal force ***
								dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
							Else
								dPressureAngle = 0
							End If

							' *** translating offset ***
							If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
								dFuk = myPath.dblTranslatingOffset
							Else
								' For an oscillating follower the rise is taken as the arm angle
								' in degrees, and the offset is the pivot X less the arm's
								' horizontal reach; for example, pivot X 100 and arm 80 at 0
								' degrees give 20.
								If myPath.Follower_Type = FollowerType.Oscillating Then
									dFuk = myPath.dblPivotX - (myPath.dblArmLength * Cos((dDisp + dStartRise) * dToRadians))
								Else
									' *** it's set to OSC but I want it calculated as "TrX" ***
									dFuk = 0
								End If
							End If

						' On face cams the follower sits at the absolute rise as radius, and dFuk
						' is the angle in radians whose tangent is offset over that radius; a zero
						' radius or offset gives 0.
						Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
							' *** rotated value ***
							dRt = (dDisp + dStartRise)

							' *** translating offset ***
							If dRt <> 0 And myPath.dblTranslatingOffset <> 0 Then
								dFuk = Atan(myPath.dblTranslatingOffset / dRt)
							Else
								dFuk = 0
							End If

							' *** revised simplified omega ***
							fCirc = Sqrt(((dDisp + dStartRise) ^ 2) + (myPath.dblTranslatingOffset ^ 2))
							' The tangential speed at the contact point grows with the distance
							' from the centre, so it is recomputed for each point.
							dOmega = (2 * Math.PI) * (myBlank.dblRPM / 60) * fCirc
							' *** pressure angle ***
							If dOmega <> 0 Then
								' The offset adds its own angle asin(offset / distance),
								' subtracted for clockwise rotation and added otherwise; with zero
								' offset the correction is zero.
								dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
								' *** fulcrum ***
								fCam = ArcSin(myPath.dblTranslatingOffset / fCirc) / dToRadians
								' *** reduced pressure angle ***
								If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
									dPressureAngle -= fCam
								Else
									dPressureAngle += fCam
								End If
								' *** non-backlash torque ***
								dTorque = GetTorque(myPath, mySegment, dAccel, dDisp + dStartRise, dPressureAngle, dSpringCompressionRate)
								dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
							End If

						' Upper and lower surfaces use the speed set before the loop, report zero
						' torque and compute only the normal force.
						Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
							If dOmega <> 0 Then
								dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
								' *** normal force ***
								dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
								dTorque = 0
							End If
					End Select
					' Rows 0 and 1 are absolute rise and angle, and rows 2 and 3 are relative to
					' the segment start; rows 9, 10 and 13 are not written in this loop.
					SegmentArray(0, iIncPT) = dDisp + dStartRise
					SegmentArray(1, iIncPT) = dAngle + dStartAngle
					SegmentArray(2, iIncPT) = dDisp
					SegmentArray(3, iIncPT) = dAngle
					SegmentArray(4, iIncPT) = dVel
					SegmentArray(5, iIncPT) = dAccel
					SegmentArray(6, iIncPT) = dPressureAngle
					SegmentArray(7, iIncPT) = dTorque
					SegmentArray(8, iIncPT) = dNormal
					SegmentArray(11, iIncPT) = dJerk
					SegmentArray(12, iIncPT) = dFuk
					iIncPT += 1
				Next

				' *** get Radius of Curvature ***
				Call GetRadiusofCurvature(myBlank, myPath, mySegment, SegmentArray)

				' *** get Contact Stress ***
				Call GetContactStress(myBlank, myPath, mySegment, SegmentArray)

				' Later calls without forced recalculation read back this stored array.
				mySegment.dblSegArray = SegmentArray
			End If
		End If
	End Sub
	''' <summary>
	''' Splits the segment's angle, rise and time into a pre portion and a post portion in the ratio
	''' 1 : n, returning them through the ByRef arguments. An n of zero becomes 1, and because n is
	''' ByRef that change reaches the caller's variable. Mode 0 with n = 3 and 90 degrees gives 22.5
	''' and 67.5 degrees. Any mode other than 0, 1 or 2 leaves the outputs as passed.
	''' </summary>
	Private Sub SetForN(ByVal myFullMotion As Integer, ByVal dTotalAngle As Double, ByVal dTotalDisplacement As Double, _
	 ByVal myMotionTime As Double, ByRef n As Double, ByRef a1 As Double, ByRef a2 As Double, ByRef h1 As Double, _
	 ByRef h2 As Double, ByRef t1 As Double, ByRef t2 As Double)

		' *************************************************************************************
		' *    Set values for N                                                               *
		' *************************************************************************************
        If n = 0 Then n = 1
		If myFullMotion = 0 Then '<-- Full Motion
            a1 = dTotalAngle / (1 + n)
            a2 = dTotalAngle - a1
            h1 = dTotalDisplacement / (1 + n)
            h2 = dTotalDisplacement - h1
            t1 = myMotionTime / (1 + n)
            t2 = myMotionTime - t1
        ElseIf myFullMotion = 1 Then '<-- Rise-Return
            a1 = dTotalAngle
            a2 = 0
            h1 = dTotalDisplacement
            h2 = 0
            t1 = myMotionTime
            t2 = 0
        ElseIf myFullMotion = 2 Then '<-- Dwell-Rise
            ' The tiny negative pre angle keeps every angle of zero or more out of the callers'
            ' pre branch and its zero check, so motion begins at the post portion's half-cycle
            ' phase.
            a1 = (-0.0000001)
            a2 = dTotalAngle
            h1 = 0
            h2 = dTotalDisplacement
            t1 = 0
            t2 = myMotionTime
        End If
    End Sub

#End Region

#Region "Harmonic"
	''' <summary>
	''' Same flow and array layout as the cycloidal sub, but with a cosine law and no Twist_Trax
	''' hand-off; the blank is always measured by its diameter.
	''' </summary>
	Public Sub Get_Harmonic(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, _
						   ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, _
						   ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
		Dim dOmega As Single, dStartAngle As Double, dEndAngle As Double, dStartRise As Double, dEndRise As Double
		Dim dBlankDiameter As Double, dDepth As Double, dTotalDisplacement As Double, dTotalAngle As Double
		Dim dTotalTime As Double, dN As Double, dSegAngleInc As Double, dSegDispInc As Double, dSegTimeInc As Double
		Dim dPreRadiusDisp As Double, dPreRadiusAngle As Double, dAngle As Double, dDisp As Double, dDeriv1 As Double
		Dim dDeriv2 As Double, dDeriv3 As Double, dPreRadiusTime As Double, dPostRadiusDisp As Double, dPostRadiusAngle As Double
		Dim dPostRadiusTime As Double, dVel As Double, dAccel As Double, dX As Double, dJerk As Double
		Dim dCurveAngle As Double, dCurveDisp As Double, dCurveTime As Double, dBlankHeight As Double
		Dim iIncPT As Short, iPrecisionPT As Short, dSpringCompressionRate As Double, dPressureAngle As Double, dNormal As Double, dTorque As Double
		Dim dBlankThickness As Double, dRt As Double, dFuk As Double
		Dim blnNoTorque As Boolean, fCirc As Double, fCam As Double, dTotalStep As Double, iCalcSteps As Integer
		Dim myBlank As Object

		' *************************************************************************************
		' *    Get Harmonic data: returns an array containing the motion                      *
		' *    data for the segment and the number of data points for the segment             *
		' *************************************************************************************
		dStartAngle = mySegment.dblStartAngle
		dEndAngle = mySegment.dblEndAngle
		dStartRise = mySegment.dblStartOffset 'inch or mm
		dEndRise = mySegment.dblEndOffset 'inch or mm
		If intDualPos = 2 Then
			dStartRise += myPath.dblDualFollowerSeparation / 2
			dEndRise += myPath.dblDualFollowerSeparation / 2
		ElseIf intDualPos = 3 Then
			dStartRise -= myPath.dblDualFollowerSeparation / 2
			dEndRise -= myPath.dblDualFollowerSeparation / 2
		End If

		myBlank = GetComponentByName(myPath.Cam_Blank_Name)
		dBlankDiameter = (myBlank.dblBlankDiameter * myPath.Inch / myBlank.inch)
		dDepth = myPath.dblPathDepth 'this needs to be set at the top of form load
		dTotalAngle = dEndAngle - dStartAngle
		If dTotalAngle <= 0 Then
			SegmentArray = Nothing
			Exit Sub
		End If
		dTotalDisplacement = dEndRise - dStartRise
		dN = mySegment.dblN
		' Segment time in seconds, from the span and the blank's RPM, which SetForN splits into
		' the two portion times.
		dTotalStep = (dTotalAngle / 360) * (60 / myBlank.dblRPM)

		' *** Get values for N ***
		SetForN(mySegment.intFullMotion, dTotalAngle, dTotalDisplacement, dTotalStep, dN, dPreRadiusAngle, dPostRadiusAngle, _
		 dPreRadiusDisp, dPostRadiusDisp, dPreRadiusTime, dPostRadiusTime)

		' *** Get Cam Blank Omega ***
		iPrecisionPT = 1

		iPrecisionPT = myPrecision.GetHashCode
		Select Case myPath.Path_Surface
			Case PathSurface.Cylinder.ToString
				If blnForFab Then
					' For fabrication the cylinder speed uses the full blank diameter; otherwise
					' it uses the path bottom, diameter minus depth.
					dOmega = (Math.PI * dBlankDiameter) * (myBlank.dblRPM / 60)
				Else
					dOmega = (Math.PI * (dBlankDiameter - dDepth)) * (myBlank.dblRPM / 60)
				End If
			Case PathSurface.Top.ToString, PathSurface.Bottom.ToString

			Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
				' *** Getting omega for Rotating Cams ***
				dOmega = (dBlankDiameter) * (myBlank.dblRPM / 60)
		End Select

		If dTotalAngle <= 0 Then
			SegmentArray = Nothing
			Exit Sub
		End If

		blnNoTorque = False
		If blnForceRecalculation = False Then
			SegmentArray = mySegment.dblSegArray
		Else

			' *** set the segment angle increment ***
			dSegAngleInc = mySegment.GetStepInc
			iCalcSteps = CInt((dTotalAngle + 0.00001) / dSegAngleInc)
			ReDim SegmentArray(13, iCalcSteps)

			' Same stepping as the cycloidal loop with a tighter end tolerance; the clamp below
			' keeps the last point on the total angle.
			For dAngle = 0 To dTotalAngle + 0.000001 Step dSegAngleInc
				If dAngle > dTotalAngle Then
					dAngle = dTotalAngle
				End If
				' The pre portion is a quarter cosine wave scaled to h1: curve time 0 to 0.5 gives
				' phase 0 to pi/2, so displacement rises from 0 to h1. Velocity follows the sine
				' and acceleration the cosine, so acceleration is greatest at the start.
				If dAngle <= dPreRadiusAngle Then
					If dPreRadiusAngle = 0 Then Exit Sub
					dCurveTime = dAngle / (2 * dPreRadiusAngle)
					dDisp = dPreRadiusDisp * (1 - Cos(Math.PI * dCurveTime))
					dVel = (Math.PI / 2) * (dPreRadiusDisp * 2) * Sin(Math.PI * dCurveTime) / (dPreRadiusTime * 2)
					dAccel = 4.934802200544679 * (dPreRadiusDisp * 2) * Cos(Math.PI * dCurveTime) / ((dPreRadiusTime * 2) ^ 2)
					dJerk = (-((Math.PI ^ 3) / ((dPreRadiusAngle * 2 * dToRadians) ^ 3)) * dPreRadiusDisp * Sin(Math.PI * dCurveTime)) * ((myBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3
				Else
					' The post portion runs curve time 0.5 to 1, phase pi/2 to pi, so displacement
					' goes from h1 to h1 + h2; at time 1 it gives h2 * 2 - h2 + h1. Dwell-rise
					' enters here at a time of about 0.5, with velocity at its peak and
					' acceleration near zero.
					dCurveTime = ((dAngle - dPreRadiusAngle) / (2 * dPostRadiusAngle)) + 0.5
					dDisp = dPostRadiusDisp * (1 - Cos(Math.PI * dCurveTime)) - dPostRadiusDisp + dPreRadiusDisp
					dVel = (Math.PI / 2) * (dPostRadiusDisp * 2) * Sin(Math.PI * dCurveTime) / (dPostRadiusTime * 2)
					dAccel = 4.934802200544679 * (dPostRadiusDisp * 2) * Cos(Math.PI * dCurveTime) / ((dPostRadiusTime * 2) ^ 2)
					' Jerk is the negative sine term, the derivative of the cosine acceleration,
					' scaled by the cube of angular speed in radians per second.
					dJerk = (-((Math.PI ^ 3) / ((dPostRadiusAngle * 2 * dToRadians) ^ 3)) * dPostRadiusDisp * Sin(Math.PI * dCurveTime)) * ((myBlank.dblRPM / 60) * (2 * Math.PI)) ^ 3
				End If

				' *** spring compression rate ***
				dSpringCompressionRate = GetSpringCompRate(myPath, dDisp + dStartRise)

				Select Case myPath.Path_Surface
					Case PathSurface.Cylinder.ToString
						' *** pressure angle ***
						dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
						' The zero check decides only torque and normal; a zero speed then
						' replaces the pressure angle computed above with 0.
						If dOmega <> 0 Then
							' *** torque ***
							dTorque = GetTorque(myPath, mySegment, dAccel, (dBlankDiameter - dDepth) / 2, dPressureAngle, dSpringCompressionRate)
							dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
						Else
							dPressureAngle = 0
						End If

						' *** translating offset ***
						If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
							dFuk = myPath.dblTranslatingOffset
						Else
							If myPath.Follower_Type = FollowerType.Oscillating Then
								dFuk = myPath.dblPivotX - (myPath.dblArmLength * Cos((dDisp + dStartRise) * dToRadians))
							Else
								' *** it's set to OSC but I want it calculated as "TrX" ***
								dFuk = 0
							End If
						End If

					' Face cams compute speed, the offset-reduced pressure angle, torque and
					' normal per point from the contact distance, as in the cycloidal sub.
					Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
						' *** rotated value ***
						dRt = (dDisp + dStartRise)

						' *** translating offset ***
						If dRt <> 0 And myPath.dblTranslatingOffset <> 0 Then
							dFuk = Atan(myPath.dblTranslatingOffset / dRt)
						Else
							dFuk = 0
						End If

						' *** revised simplified omega ***
						fCirc = Sqrt(((dDisp + dStartRise) ^ 2) + (myPath.dblTranslatingOffset ^ 2))
						dOmega = (2 * Math.PI) * (myBlank.dblRPM / 60) * fCirc
						' *** pressure angle ***
						If dOmega <> 0 Then
							dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
							' *** fulcrum ***
							fCam = ArcSin(myPath.dblTranslatingOffset / fCirc) / dToRadians
							' *** reduced pressure angle ***
							If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
								dPressureAngle -= fCam
							Else
								dPressureAngle += fCam
							End If
							' *** non-Backlash torque ***
							dTorque = GetTorque(myPath, mySegment, dAccel, dDisp + dStartRise, dPressureAngle, dSpringCompressionRate)
							dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
						End If
						' *** translating offset ***
						If dRt <> 0 And myPath.dblTranslatingOffset <> 0 Then
							dFuk = Atan(myPath.dblTranslatingOffset / dRt)
						Else
							dFuk = 0
						End If
					' Upper and lower surfaces report zero torque and only a normal force, using
					' the speed set before the loop.
					Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
						' *** pressure angle ***
						dPressureAngle = (Atan(dVel / dOmega)) / dToRadians
						If dOmega <> 0 Then
							dTorque = 0
							' *** normal ***
							dNormal = GetNormalForce(myPath, mySegment, dAccel, dPressureAngle, dSpringCompressionRate)
						Else
							dPressureAngle = 0
						End If
				End Select
				' Same row layout as the cycloidal table.
				SegmentArray(0, iIncPT) = dDisp + dStartRise
				SegmentArray(1, iIncPT) = dAngle + dStartAngle
				SegmentArray(2, iIncPT) = dDisp
				SegmentArray(3, iIncPT) = dAngle
				SegmentArray(4, iIncPT) = dVel
				SegmentArray(5, iIncPT) = dAccel
				SegmentArray(6, iIncPT) = dPressureAngle
				SegmentArray(7, iIncPT) = dTorque
				SegmentArray(8, iIncPT) = dNormal
				SegmentArray(11, iIncPT) = dJerk
				SegmentArray(12, iIncPT) = dFuk
				iIncPT += 1
			Next

			' *** get Radius of Curvature ***
			Call GetRadiusofCurvature(myBlank, myPath, mySegment, SegmentArray)

			' *** get Contact Stress ***
			Call GetContactStress(myBlank, myPath, mySegment, SegmentArray)

			' Stored for later calls that do not force recalculation.
			mySegment.dblSegArray = SegmentArray

		End If

	End Sub

#End Region

End Module
