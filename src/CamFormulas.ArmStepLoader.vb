' Turns one sampled point of a swinging-arm follower motion into one row of the segment array:
' follower position, angles, velocity, acceleration, pressure angle, follower force, torque and
' normal force. Each call gets a spring rate and the pivot-to-follower normal. It then branches on
' the path surface (cylinder, top or bottom disk face, or upper or lower linear edge) to get the
' pressure angle and forces. Last it stores the coordinates for that surface, followed by the
' columns every surface shares. The module fields r and t carry the previous point between calls,
' so samples must be fed in order with iArrayPos advancing by one each time.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports System.Runtime.Serialization.Formatters.Soap

'========================================================================================================================
' Begin Cam Code
'========================================================================================================================
Partial Friend Module CamFormulas

    ''' <summary>
    ''' State kept across calls. u and v hold the current follower point, and r and t the previously
    ''' stored point that the pressure-angle routines compare against. w and aa hold a saved point
    ''' used to reset r and t when a new segment starts.
    ''' </summary>
    Private v, u, r, t, w, aa As Double

#Region "Spring Arm Functions"
    ''' <summary>
    ''' Writes row iArrayPos of SegmentArray and then advances iArrayPos by one. The first index
    ''' selects the quantity, up to 13, so that dimension needs at least 14 entries. Angles are in
    ''' degrees. dRise and sCamVelocity are ByVal and are reused as scratch values below without
    ''' changing the caller's copies.
    ''' </summary>
    Public Function LoadSASegmentArray(ByVal myBlank As Object, ByVal myPath As Object, ByVal mySegment As CamPathSegment, ByVal dArmAngle As Double, ByVal myStartArmAngle As Double, ByVal dRise As Double, ByVal myArmLength As Double, ByVal myReactionArm As Double, ByVal myBlankDiameter As Double,
                                   ByVal myPivotX As Double, ByVal myPivotY As Double, ByVal dCurrentAngle As Double, ByVal myPathStartAngle As Double, ByVal myStartAngle As Double,
                                   ByVal dVelocity As Double, ByVal sCamVelocity As Single, ByVal dAcceleration As Double, ByVal sPulse As Double,
                                   ByRef iArrayPos As Integer, ByRef SegmentArray(,) As Double) As Boolean
        '*******************************************************************************************************************************************************************
        Dim dblNormal As Double
        Dim dblNormalX As Double
        Dim dblNormalY As Double
        Dim dblDistanceToFollower As Double
        Dim dblR As Double
        Dim dblAngle As Double
        Dim dblPressureAngle As Double
        Dim dblNormalForce As Double
        Dim dblFollowerForce As Double
        Dim dblTorque As Double
        Dim sSpringRate As Single
        Dim ex As Exception
        ' The spring rate is taken at the absolute arm angle, which is the start arm angle plus
        ' the current swing.
        sSpringRate = SetSpringRateSwingingArmFollower(myPath, dArmAngle + myStartArmAngle, myArmLength, myPivotX, myPivotY)
        ' A cylindrical blank passes its rotation direction to GetNormals, while any other blank
        ' passes its linear follower direction.
        If TypeOf (myBlank) Is CamBlankCylinder Then
            GetNormals(myPivotX, myPivotY, dRise, myStartArmAngle, myArmLength, dblNormalX, dblNormalY, dblNormal, myPath.Flip_Quadrant, myBlank.Direction_Rotation)
        Else
            GetNormals(myPivotX, myPivotY, dRise, myStartArmAngle, myArmLength, dblNormalX, dblNormalY, dblNormal, myPath.Flip_Quadrant, myBlank.Direction_Follower)
        End If
        '-------------------------------------------------------------------------------------------------------------------------------
        'Calculate Pressure Angle from the Definition of a Cam
        '-------------------------------------------------------------------------------------------------------------------------------
        Select Case myPath.Path_Surface
            ' Path_Surface is compared with the enum member names as strings.
            Case PathSurface.Cylinder.ToString
                ' With zero cam surface speed the pressure angle is set to zero, and no force or
                ' torque is computed for this point.
                If sCamVelocity = 0 Then
                    dblPressureAngle = 0
                Else
                    'The Arc is Not Perfectly Straight, if the Follower Arm is not Straight Latteraly so the Follower Tilts a little
                    dblPressureAngle = (Atan(dVelocity * (myArmLength / myReactionArm) / sCamVelocity) / (PI / 180)) * Sign(-myPivotX)
                    ' u is the follower's unrolled position along the cylinder: the arc travelled,
                    ' (angle/360)·π·diameter, shifted by pivot X and the arm's horizontal
                    ' projection. For example, 90° on a 100 diameter blank gives 25π ≈ 78.54
                    ' before the shift. The sign pair flips with the pivot side and the rotation
                    ' direction, so a positive pivot turning clockwise uses the same form as a
                    ' negative pivot turning the other way.
                    If myPivotX > 0 Then
                        If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            u = (((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter * PI) + myPath.dblPivotX - Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                        Else
                            u = ((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter * PI - myPath.dblPivotX + Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                        End If
                    Else
                        If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
                            u = ((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter * PI - myPath.dblPivotX + Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                        Else
                            u = (((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter * PI) + myPath.dblPivotX - Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                        End If
                    End If

                    ' v is the follower height: arm length times the sine of the absolute arm
                    ' angle, plus pivot Y. An arm of 50 at 30° gives 25 above the pivot.
                    v = ((Sin((myStartArmAngle + dRise) * (PI / 180))) * myArmLength) + myPivotY
                    ' During a segment with intFullMotion 1 the latest point is saved in w and aa.
                    ' A segment with intFullMotion 2 that starts at angle zero then uses that
                    ' saved point as its previous point instead of whatever r and t last held.
                    If mySegment.intFullMotion = 1 And dCurrentAngle < mySegment.dblEndAngle Then
                        w = u
                        aa = v
                    End If
                    If mySegment.intFullMotion = 2 And dCurrentAngle = 0 Then
                        r = w
                        t = aa
                    End If
                    ' The same routine returns the pressure angle when its last argument is False
                    ' and the follower force when it is True. Both results come from the current
                    ' point (u, v) and the previous point (r, t).
                    dblPressureAngle = Get_SA_PressureAngleCylinder(u, v, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myBlankDiameter, myArmLength, myStartArmAngle + dRise, mySegment.enmPrecision, myBlank.Direction_Rotation, mySegment.blnRise, False)
                    dblFollowerForce = Get_SA_PressureAngleCylinder(u, v, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myBlankDiameter, myArmLength, myStartArmAngle + dRise, mySegment.enmPrecision, myBlank.Direction_Rotation, mySegment.blnRise, True)
                    dblNormalForce = GetNormalForce(myPath, mySegment, dAcceleration, dblFollowerForce, sSpringRate)
                    ' Torque uses the radius to the path bottom, which is half of the blank
                    ' diameter less the path depth.
                    dblTorque = GetTorque(myPath, mySegment, dAcceleration, ((myBlankDiameter - myPath.dblPathDepth) / 2), dblPressureAngle, sSpringRate)
                End If
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                Try
                    ' Any exception from the disk routine is caught and the pressure angle is
                    ' taken as zero, so one point that fails does not stop the load.
                    dblPressureAngle = Get_SA_PressureAngleDisk(dblNormalX, dblNormalY, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myArmLength, dArmAngle, mySegment.enmPrecision, myBlank.Direction_Rotation, mySegment.blnRise)
                Catch ex
                    dblPressureAngle = 0
                End Try
                ' Surface speed at the normal radius is 2π·(RPM/60)·radius, so 60 RPM at radius 10
                ' gives about 62.83. Torque and normal force are computed only when this speed is
                ' non-zero.
                sCamVelocity = 2 * Math.PI * (myBlank.dblRPM / 60) * dblNormal
                If sCamVelocity <> 0 Then
                    dblTorque = GetTorque(myPath, mySegment, dAcceleration, dblNormal, dblPressureAngle, sSpringRate)
                    dblNormalForce = GetNormalForce(myPath, mySegment, dAcceleration, dblPressureAngle, sSpringRate)
                Else
                    dblPressureAngle = 0
                End If

            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                dblNormal = Sqrt((dblNormalX ^ 2) + (dblNormalY ^ 2))
                dblDistanceToFollower = myArmLength - Abs(Cos((myStartArmAngle + dArmAngle) * (PI / 180)) * myArmLength)

                'Fixed this so direction of linear movement is the same as the final cam

                If myPath.Flip_Quadrant = False Then
                    ' On a linear edge the blank diameter acts as the travel over a full 360°
                    ' cycle, so no π is applied: 90° on a value of 200 gives 50. That result is
                    ' then shifted by pivot X and the arm's horizontal projection, with the signs
                    ' swapped when the quadrant is flipped.
                    u = ((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter + myPath.dblPivotX - Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                Else
                    u = ((dCurrentAngle + myStartAngle) / 360) * myBlankDiameter - myPath.dblPivotX + Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                End If

                v = ((Sin((myStartArmAngle + dRise) * (PI / 180))) * myArmLength) + myPivotY
                If Not sCamVelocity = 0 Then

                    ' fixed this so direction of linear movement matches the final cam direction
                    If myPath.Flip_Quadrant = False Then
                        dblPressureAngle = Get_SA_PressureAngleLinear(u, v, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myBlankDiameter, myArmLength, myStartArmAngle + dRise, mySegment.enmPrecision, myBlank.Direction_Follower, mySegment.blnRise, False)
                    Else
                        dblPressureAngle = Get_SA_PressureAngleLinear(u, v, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myBlankDiameter, myArmLength, myStartArmAngle + dRise, mySegment.enmPrecision, myBlank.Direction_Follower, mySegment.blnRise, False)
                    End If

                    ' Linear edges record a pressure angle and a follower force, but torque and
                    ' normal force are set to zero.
                    dblFollowerForce = Get_SA_PressureAngleLinear(u, v, r, t, myPivotX, myPivotY, dCurrentAngle + myStartAngle, myPath.Flip_Quadrant, myBlankDiameter, myArmLength, myStartArmAngle + dRise, mySegment.enmPrecision, myBlank.Direction_Follower, mySegment.blnRise, True)

                    dblTorque = 0
                    dblNormalForce = 0
                Else
                    dblPressureAngle = 0
                    SegmentArray(13, iArrayPos) = 0
                End If
        End Select
        '-------------------------------------------------------------------------------------------------------------------------------
        'Store the Necessary Path Coordinates
        '-------------------------------------------------------------------------------------------------------------------------------
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                '--------------------------------------------------------------------------------
                dblDistanceToFollower = myPivotX - myArmLength * Cos((dRise + myStartArmAngle) * (PI / 180))
                '-----------------------------------------------------------------------------
                dRise = ((Math.Sin((myStartArmAngle + dRise) * (PI / 180))) * myArmLength) + myPivotY
                ' dRise now holds the follower height, computed the same way as v, and columns 0
                ' and 2 both receive it. Column 12 gets the horizontal distance, pivot X minus arm
                ' length times the cosine.
                SegmentArray(1, iArrayPos) = dCurrentAngle + myStartAngle      'Path Normal
                SegmentArray(12, iArrayPos) = dblDistanceToFollower     'Distance From Pivot to Follower
                SegmentArray(2, iArrayPos) = dRise                           'Rise Below Pivot
                SegmentArray(3, iArrayPos) = dCurrentAngle                   'Angle of Path
                SegmentArray(0, iArrayPos) = dRise
                ' The current point becomes the previous point for the next call. This has to come
                ' after the pressure-angle step above, which reads the old r and t.
                r = u
                t = v
            Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                '--------------------------------------------------------------------------------
                dblAngle = GetNormalAngle(dblNormalX, dblNormalY, True)
                ' Column 12 keeps the normal's angle in radians, while column 3 keeps the start
                ' angle plus that angle in degrees. Column 1 is the path angle plus the normal
                ' angle, less 90° and less the path's start angle.
                SegmentArray(12, iArrayPos) = dblAngle * (PI / 180)
                SegmentArray(3, iArrayPos) = myStartAngle + dblAngle
                SegmentArray(0, iArrayPos) = dblNormal
                SegmentArray(1, iArrayPos) = dCurrentAngle + myStartAngle + dblAngle - 90 - myPathStartAngle
                ' On disk faces the follower-force column repeats the pressure angle.
                dblFollowerForce = dblPressureAngle

                ' On disk faces the previous point is the normal vector, which matches the first
                ' two arguments given to the disk pressure-angle routine.
                r = dblNormalX
                t = dblNormalY
            Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                '--------------------------------------------------------------------------------
                If myBlank.Direction_Follower = DirectionLinear.Left_to_Right Then
                    ' dblR is pivot X shifted by the arm's horizontal projection. The shift is
                    ' subtracted for left-to-right unflipped and for the other direction flipped,
                    ' and added in the other two cases.
                    If myPath.Flip_Quadrant = False Then
                        dblR = myPath.dblPivotX - Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                    Else
                        dblR = myPath.dblPivotX + Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                    End If
                Else
                    If myPath.Flip_Quadrant = False Then
                        dblR = myPath.dblPivotX + Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                    Else
                        dblR = myPath.dblPivotX - Abs((Cos((dRise + myStartArmAngle) * (PI / 180))) * myArmLength)
                    End If
                End If

                SegmentArray(12, iArrayPos) = dblR
                SegmentArray(0, iArrayPos) = v
                SegmentArray(3, iArrayPos) = dCurrentAngle + myStartAngle
                SegmentArray(1, iArrayPos) = dCurrentAngle + myStartAngle
                r = u
                t = v
        End Select
        ' The columns common to all surfaces are written last, then iArrayPos is advanced so that
        ' the next call fills the following row.
        SegmentArray(4, iArrayPos) = dVelocity
        SegmentArray(5, iArrayPos) = dAcceleration
        SegmentArray(6, iArrayPos) = dblPressureAngle
        SegmentArray(13, iArrayPos) = dblFollowerForce
        SegmentArray(7, iArrayPos) = dblTorque
        SegmentArray(8, iArrayPos) = dblNormalForce
        SegmentArray(11, iArrayPos) = sPulse
        iArrayPos += 1
    End Function
#End Region
End Module
'========================================================================================================================
' End Cam Code
'========================================================================================================================
