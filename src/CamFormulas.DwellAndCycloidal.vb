' Builds the table of sampled points for one cam path segment, using either a dwell or a cycloidal
' motion law. Both methods run the same way. Twist_Trax paths are handed to Get_TwistTrax. For
' other paths, the segment's angles and offsets are read, shifted for a dual-follower side, and
' combined with the cam blank's size and RPM. Unless blnForceRecalculation is set, the array
' already stored on the segment is reused. Otherwise a 14-row array is filled with one column per
' step angle, passed to GetRadiusofCurvature and GetContactStress, and stored back in
' mySegment.dblSegArray.
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports System.Runtime.InteropServices

Partial Module CamFormulas

    ''' <summary>
    ''' Fills SegmentArray for a dwell: the offset stays at dblStartOffset across the whole angle
    ''' span, and force and torque are computed with zero acceleration. intDualPos picks the
    ''' dual-follower side, and blnForFab switches the cylinder speed term to the full blank
    ''' diameter.
    ''' </summary>
    Public Sub Get_Dwell(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, _
                         ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, _
                         ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, _
                         ByVal blnForFab As Boolean)

        Dim dblStartAngle As Double, dblEndAngle As Double
        Dim dblStartOffset As Double, dblEndOffset As Double
        Dim o As Object
        Dim psngBlankRadius As Single
        Dim dblBlankDiameter As Double
        Dim dblPathDepth As Double
        Dim dblDeltaAngle As Double, dblDeltaOffset As Double
        Dim dblLinearVelocity As Double
        Dim dblChangeInAngle As Double, dblChangeInOffset As Double
        Dim dblAcceleration As Double, dblJerk As Double
        Dim dblLinearAcceleration As Double
        Dim dblTorque As Double, dblNormalForce As Double
        Dim dblTan As Double, dblLinearOffset As Double
        Dim psngSpringRate As Single
        Dim dblCn As Double, dblDn As Double
        Dim dblWorking_Angle As Double, dblWorking_Offset As Double, dblWorking_Rate As Double
        Dim blnDwell As Boolean
        Dim dblApproachInterval As Double, dblReturnInterval As Double, dblIncrement As Double
        Dim shtPoint As Short
        Dim shtArraySize As Short
        Dim dblStepInc As Double
        Dim intArraySize As Integer

        ' Twist_Trax paths take their motion from Get_TwistTrax, and none of the code below runs
        ' for them.
        If myPath.Path_Type = PathType.Twist_Trax.ToString Then
            Get_TwistTrax(myPath, mySegment, SegmentArray, mySegment.enmMotionType, myPrecision)
        Else
            dblStartAngle = mySegment.dblStartAngle
            dblEndAngle = mySegment.dblEndAngle
            dblStartOffset = mySegment.dblStartOffset
            dblEndOffset = mySegment.dblEndOffset
            ' Position 2 raises both offsets by half the dual-follower separation and position 3
            ' lowers them by the same amount. For example, a separation of 10 gives +5 or -5. Any
            ' other value leaves the offsets unchanged.
            If intDualPos = 2 Then
                dblStartOffset = dblStartOffset + (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset = dblEndOffset + (myPath.dblDualFollowerSeparation / 2)
            ElseIf intDualPos = 3 Then
                dblStartOffset = dblStartOffset - (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset = dblEndOffset - (myPath.dblDualFollowerSeparation / 2)
            End If

            ' The blank is late-bound as Object, so its members such as dblRPM, inch and
            ' Direction_Rotation are resolved at run time.
            o = Formulas.GetComponentByName(myPath.Cam_Blank_Name)

            ' Converts the blank diameter into the path's units by the ratio of the two Inch
            ' factors.
            dblBlankDiameter = (o.dblBlankDiameter * myPath.Inch) / o.inch
            dblPathDepth = myPath.dblPathDepth

            dblDeltaAngle = dblEndAngle - dblStartAngle
            dblDeltaOffset = dblEndOffset - dblStartOffset

            dblApproachInterval = 1

            dblLinearVelocity = (dblDeltaAngle / 360) * (60 / o.dblRPM)

            If dblApproachInterval = 0 Then
                dblApproachInterval = 1
            End If
            ' With the approach interval fixed at 1, the working angle and rate are half the
            ' segment's angle and offset spans. For example, 60 and 4 give 30 and 2.
            dblWorking_Angle = dblDeltaAngle / (1 + dblApproachInterval)
            dblReturnInterval = dblDeltaAngle - dblWorking_Angle
            dblWorking_Rate = dblDeltaOffset / (1 + dblApproachInterval)
            dblLinearOffset = dblDeltaOffset - dblWorking_Rate
            shtPoint = 1

            shtPoint = myPrecision.GetHashCode

            ' Sets the speed term that divides the acceleration later. For a cylinder it is
            ' circumference times revolutions per second. Side surfaces get no value here because
            ' it is recomputed at each point from the follower's distance.
            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString  'cylindrical
                    If blnForFab Then
                        ' Fabrication uses the full blank diameter, while analysis subtracts the
                        ' path depth.
                        psngBlankRadius = (Math.PI * dblBlankDiameter) * (o.dblRPM / 60)
                    Else
                        psngBlankRadius = (Math.PI * (dblBlankDiameter - dblPathDepth)) * (o.dblRPM / 60)
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  'side
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString 'face
                    ' Face surfaces use diameter times revolutions per second, without the factor
                    ' of pi.
                    psngBlankRadius = dblBlankDiameter * (o.dblRPM / 60)
            End Select

            blnDwell = False
            'It is possible that the RPM's have changed requiring recalculation of a key value for 
            'Cylinder and face cam types. Recalculating the array can be time consuming on
            'large paths with many segments. This aspect provides a safeguard against that.
            'If the calling routine has determined that a recalculation of segment arrays is
            'not required, then this code will not execute.


            'Change necessary to accomodate blkTC charts
            If dblDeltaAngle <= 0 Then
                ' A zero or negative angle span yields no table at all, and callers receive
                ' Nothing.
                SegmentArray = Nothing
                Exit Sub
            End If

            If blnForceRecalculation = False Then
                ' Reuses the segment's stored array, so the blank radius computed above has no
                ' effect on this branch.
                SegmentArray = mySegment.dblSegArray
            Else
                dblStepInc = mySegment.GetStepInc
                ' VB rounds the quotient to the nearest Integer, and ReDim allocates columns 0
                ' through intArraySize. For example, 90 degrees at a step of 0.5 gives 180, which
                ' is 181 columns for the 181 loop points from 0 to 90.
                intArraySize = ((dblDeltaAngle + 1.0E-05) / dblStepInc)

                ReDim SegmentArray(13, intArraySize)

                ' The 1.0E-05 margin keeps the final step at dblDeltaAngle from being lost to
                ' floating-point drift in the accumulated increment.
                For dblIncrement = 0 To dblDeltaAngle + 1.0E-05 Step dblStepInc
                    If dblIncrement <= dblWorking_Angle Then
                        If dblWorking_Angle = 0 Then
                            Exit Sub
                        End If
                    End If

                    ' A dwell has no motion, so every derivative is reset to zero at every point.
                    dblChangeInOffset = 0
                    dblAcceleration = 0
                    dblLinearAcceleration = 0
                    dblJerk = 0


                    ' The spring rate is looked up at the current absolute offset, which for a
                    ' dwell is always the start offset.
                    psngSpringRate = GetSpringCompRate(myPath, dblChangeInOffset + dblStartOffset)

                    Select Case myPath.Path_Surface
                        Case PathSurface.Cylinder.ToString  'cylindrical
                            If psngBlankRadius <> 0 Then
                                ' With zero acceleration the tangent is 0, so the angle stored in
                                ' row 6 is 0 whenever the speed term is nonzero.
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                ' The cylinder torque uses half of the diameter minus the path
                                ' depth as its radius argument.
                                dblTorque = GetTorque(myPath, mySegment, dblLinearAcceleration, ((dblBlankDiameter - dblPathDepth) / 2) _
                                                      , CSng(dblChangeInAngle), psngSpringRate)
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblLinearAcceleration, CSng(dblChangeInAngle), psngSpringRate)
                            Else
                                dblChangeInAngle = 0
                            End If

                            ' dblCn for a cylinder is the translating offset for an offset
                            ' translating follower. For an oscillating follower it is pivot X
                            ' minus the arm length times the cosine of the current offset taken as
                            ' degrees. In all other cases it is 0.
                            If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                                'translating follower
                                dblCn = myPath.dblTranslatingOffset
                            ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                dblCn = myPath.dblPivotX - (myPath.dblArmLength * Math.Cos(((dblChangeInOffset + _
                                dblStartOffset) * (Math.PI / 180))))
                            Else
                                dblCn = 0
                            End If

                        Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  'side
                            dblWorking_Offset = dblChangeInOffset + dblStartOffset
                            If dblWorking_Offset <> 0 And myPath.dblTranslatingOffset <> 0 Then
                                ' For side surfaces dblCn is the arctangent of the translating
                                ' offset over the current offset, left in radians. It is 0 when
                                ' either value is zero.
                                dblCn = Math.Atan(myPath.dblTranslatingOffset / dblWorking_Offset)
                            Else
                                dblCn = 0
                            End If

                            ' The follower's distance from the axis combines the current offset
                            ' and the translating offset. For example, 3 and 4 give 5, and the
                            ' speed term becomes 2*pi*(RPM/60)*5.
                            Dim dblDist As Double = Math.Sqrt(((dblChangeInOffset + dblStartOffset) ^ 2) + (myPath.dblTranslatingOffset ^ 2))
                            psngBlankRadius = (2 * Math.PI * (o.dblRPM / 60)) * dblDist

                            'transverse follower not on working offset
                            If psngBlankRadius <> 0 Then
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                dblTan = myPath.dblTranslatingOffset / dblDist
                                ' dblDn is the arcsine of the translating offset over that
                                ' distance, in degrees. It is subtracted for clockwise blanks and
                                ' added otherwise, so the stored angle includes the follower's
                                ' off-centre tilt.
                                dblDn = ((Formulas.ArcSin(dblTan)) / (Math.PI / 180))
                                If o.Direction_Rotation = DirectionRotational.ClockWise Then
                                    dblChangeInAngle = dblChangeInAngle - dblDn
                                Else
                                    dblChangeInAngle = dblChangeInAngle + dblDn
                                End If
                                dblTorque = GetTorque(myPath, mySegment, dblLinearAcceleration, dblChangeInOffset + _
                                dblStartOffset, CSng(dblChangeInAngle), psngSpringRate)
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblLinearAcceleration, CSng(dblChangeInAngle), psngSpringRate)
                            End If

                        ' Face surfaces produce a normal force but their torque is set to 0. If
                        ' the speed term is zero, the values from the previous point stay in
                        ' place.
                        Case PathSurface.Upper.ToString, PathSurface.Lower.ToString  'face
                            If psngBlankRadius <> 0 Then
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblLinearAcceleration, CSng(dblChangeInAngle), psngSpringRate)
                                dblTorque = 0
                            End If
                    End Select

                    ' Rows 0 and 1 hold absolute offset and angle, and rows 2 and 3 hold the same
                    ' values relative to the segment start. Rows 9, 10 and 13 are not written in
                    ' this loop.
                    SegmentArray(0, shtArraySize) = dblChangeInOffset + dblStartOffset
                    SegmentArray(1, shtArraySize) = dblIncrement + dblStartAngle
                    SegmentArray(2, shtArraySize) = dblChangeInOffset
                    SegmentArray(3, shtArraySize) = dblIncrement
                    SegmentArray(4, shtArraySize) = 0
                    SegmentArray(5, shtArraySize) = dblLinearAcceleration
                    SegmentArray(6, shtArraySize) = dblChangeInAngle
                    SegmentArray(7, shtArraySize) = dblTorque
                    SegmentArray(8, shtArraySize) = dblNormalForce
                    ' In this method row 5 receives the linear acceleration and row 11 the jerk,
                    ' which is the reverse of the order Get_Cycloidal uses for its values.
                    SegmentArray(11, shtArraySize) = dblJerk
                    SegmentArray(12, shtArraySize) = dblCn
                    ' shtArraySize is a Short that starts at 0, so it indexes the next free column
                    ' and limits a table to 32767 columns.
                    shtArraySize = shtArraySize + 1

                Next dblIncrement

                ' Radius of curvature and contact stress run only after every column is filled,
                ' since they take the whole array.
                GetRadiusofCurvature(o, myPath, mySegment, SegmentArray)
                GetContactStress(o, myPath, mySegment, SegmentArray)
                ' Stores the fresh table on the segment so later calls without forced
                ' recalculation reuse it.
                mySegment.dblSegArray = SegmentArray

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills SegmentArray for cycloidal motion, built as two half-cycloids that meet at the angle
    ''' SetForN leaves in dblChangeInOffset. The parameters have the same meaning as in Get_Dwell.
    ''' </summary>
    Public Sub Get_Cycloidal(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, _
                         ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, _
                         ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, _
                         ByVal blnForFab As Boolean)
        Dim dblStartAngle As Double, dblEndAngle As Double
        Dim dblStartOffset As Double, dblEndOffset As Double
        Dim o As Object
        Dim psngBlankRadius As Single
        Dim dblBlankDiameter As Double
        Dim dblPathDepth As Double
        Dim dblDeltaAngle As Double, dblDeltaOffset As Double
        Dim dblAngularVelocity As Double, dblLinearVelocity As Double
        Dim dblChangeInAngle As Double, dblChangeInOffset As Double
        Dim dblAcceleration As Double, dblJerk As Double
        Dim dblLinearAcceleration As Double
        Dim dblTorque As Double, dblNormalForce As Double
        Dim dblSegIncrement As Double
        Dim dblTan As Double
        Dim psngSpringRate As Single
        Dim dblAn As Double, dblBn As Double, dblCn As Double, dblDn As Double
        Dim dblWorking_Angle As Double, dblWorking_Offset As Double
        Dim dblDN1 As Double
        Dim blnDwell As Boolean
        Dim dblWorking_Rate As Double
        Dim dblIncrement As Double
        Dim shtPoint As Short
        Dim shtArraySize As Short
        Dim dblStepInc As Double
        Dim intArraySize As Integer

        If myPath.Path_Type = PathType.Twist_Trax.ToString Then
            Get_TwistTrax(myPath, mySegment, SegmentArray, mySegment.enmMotionType, myPrecision)
        Else
            dblStartAngle = mySegment.dblStartAngle
            dblEndAngle = mySegment.dblEndAngle
            dblStartOffset = mySegment.dblStartOffset
            dblEndOffset = mySegment.dblEndOffset
            If intDualPos = 2 Then
                dblStartOffset = dblStartOffset + (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset = dblEndOffset + (myPath.dblDualFollowerSeparation / 2)
            ElseIf intDualPos = 3 Then
                dblStartOffset = dblStartOffset - (myPath.dblDualFollowerSeparation / 2)
                dblEndOffset = dblEndOffset - (myPath.dblDualFollowerSeparation / 2)
            End If

            o = Formulas.GetComponentByName(myPath.Cam_Blank_Name)

            dblBlankDiameter = (o.dblBlankDiameter * myPath.Inch) / o.inch
            ' Cylinder blanks are sized by diameter and all other blank types by length, each
            ' converted to the path's units. This replaces the value set just above.
            If TypeOf (o) Is CamBlankCylinder Then
                dblBlankDiameter = (o.dblBlankDiameter * myPath.Inch) / o.inch
            Else
                dblBlankDiameter = (o.dblBlankLength * myPath.Inch) / o.inch
            End If

            dblPathDepth = myPath.dblPathDepth

            dblDeltaAngle = dblEndAngle - dblStartAngle
            dblDeltaOffset = dblEndOffset - dblStartOffset

            dblSegIncrement = mySegment.dblN
            dblAngularVelocity = (dblDeltaAngle / 360) * (60 / o.dblRPM)

            ' As in the dwell, a zero or negative angle span returns Nothing. This check runs
            ' before SetForN is called.
            If dblDeltaAngle <= 0 Then
                SegmentArray = Nothing
                Exit Sub
            End If


            ' The loop uses dblChangeInOffset as the angle where the two halves meet, with dblAn
            ' and dblWorking_Rate for the first half and dblBn, dblDN1 and dblWorking_Angle for
            ' the second. None of these is assigned elsewhere in this method before the loop.
            Call SetForN(mySegment.intFullMotion, dblDeltaAngle, dblDeltaOffset, dblAngularVelocity, _
                        dblSegIncrement, dblChangeInOffset, dblWorking_Angle, dblAn, dblBn, _
                        dblWorking_Rate, dblDN1)



            shtPoint = myPrecision.GetHashCode

            Select Case myPath.Path_Surface
                Case PathSurface.Cylinder.ToString  'cylindrical
                    If blnForFab Then
                        ' For fabrication the diameter grows by 0.1 times the path's Inch factor.
                        psngBlankRadius = Math.PI * (dblBlankDiameter + (0.1 * myPath.Inch)) * (o.dblRPM / 60)
                    Else
                        psngBlankRadius = (Math.PI * (dblBlankDiameter - dblPathDepth)) * (o.dblRPM / 60)
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  'side
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString 'face
                    ' For non-cylinder blanks dblBlankDiameter holds the converted blank length,
                    ' so the face speed term is length times revolutions per second.
                    psngBlankRadius = dblBlankDiameter * (o.dblRPM / 60)
            End Select

            blnDwell = False
            If blnForceRecalculation = False Then
                ' The cached array is taken as it stands, and since arrays are reference types the
                ' caller and the segment share the same array.
                SegmentArray = mySegment.dblSegArray

            Else
                'Change necessary to accomodate blkTC charts
                dblStepInc = mySegment.GetStepInc
                intArraySize = ((dblDeltaAngle + 1.0E-05) / dblStepInc)

                ReDim SegmentArray(13, intArraySize)

                ' The loop limit carries a margin of 0.0001, larger than the 1.0E-05 used for
                ' sizing the array.
                For dblIncrement = 0 To dblDeltaAngle + 0.0001 Step dblStepInc
                    If dblIncrement > 88 Then
                        dblIncrement = dblIncrement + 1 - 1
                    End If

                    ' Clamps a last step that overshoots the span, so the final column lands
                    ' exactly on the end angle.
                    If dblIncrement > dblDeltaAngle Then
                        dblIncrement = dblDeltaAngle
                    End If
                    ' If the first half has zero length, the method returns at the first point.
                    ' The array is then allocated but unfilled, and the segment's stored array is
                    ' left unchanged.
                    If dblIncrement <= dblChangeInOffset Then
                        If dblChangeInOffset = 0 Then
                            Exit Sub
                        End If
                        ' In the first half t runs from 0 up to 0.5, reaching 0.5 at the meeting
                        ' angle.
                        dblTan = dblIncrement / (2 * dblChangeInOffset)
                        ' Despite its name, dblLinearVelocity holds the rise from the start
                        ' offset, 2*An*(t - sin(2*pi*t)/(2*pi)). For example, An = 1 at t = 0.25
                        ' gives about 0.182, and t = 0.5 gives exactly An.
                        dblLinearVelocity = dblAn * 2 * ((dblTan) - (Math.Sin(2 * Math.PI * dblTan) / (2 * Math.PI)))
                        ' At t = 0 with intFullMotion 2, the values are taken at cos(pi), so the
                        ' segment starts at the peak value 2*An/dblWorking_Rate instead of 0.
                        If dblTan = 0 And mySegment.intFullMotion = 2 Then
                            dblAcceleration = dblAn * 2 * ((1 - Math.Cos(Math.PI)) / (dblWorking_Rate * 2))
                            dblJerk = dblAn * 2 * (((2 * Math.PI * Math.Sin(Math.PI)) / ((dblWorking_Rate * 2) ^ 2)))
                        Else
                            dblAcceleration = dblAn * 2 * ((1 - Math.Cos((2 * Math.PI * dblTan))) / (dblWorking_Rate * 2))
                            dblJerk = dblAn * 2 * (((2 * Math.PI * Math.Sin((2 * Math.PI * dblTan))) / ((dblWorking_Rate * 2) ^ 2)))
                        End If
                    Else
                        ' In the second half t runs from 0.5 up to 1, so its sine terms continue
                        ' those of the first half.
                        dblTan = ((dblIncrement - dblChangeInOffset) / (dblWorking_Angle * 2)) + 0.5
                        ' Subtracting dblBn and adding dblAn makes the curve equal An at t = 0.5
                        ' and An + Bn at t = 1, so the two halves join without a step.
                        dblLinearVelocity = dblBn * 2 * ((dblTan) - (Math.Sin(2 * Math.PI * dblTan) / (2 * Math.PI))) - dblBn + dblAn
                        ' Rounding t to five places lets a meeting point that drifted slightly off
                        ' 0.5 use the exact cos(pi) value.
                        If Math.Round(dblTan, 5) = 0.5 And mySegment.intFullMotion = 2 Then
                            dblAcceleration = dblBn * 2 * ((1 - Math.Cos(Math.PI)) / (dblDN1 * 2))
                            dblJerk = dblBn * 2 * (((2 * Math.PI * Math.Sin(Math.PI)) / ((dblDN1 * 2) ^ 2)))
                        Else
                            dblAcceleration = dblBn * 2 * ((1 - Math.Cos((2 * Math.PI * dblTan))) / (dblDN1 * 2))
                            dblJerk = dblBn * 2 * (((2 * Math.PI * Math.Sin((2 * Math.PI * dblTan))) / ((dblDN1 * 2) ^ 2)))
                        End If

                    End If

                    If dblIncrement <= dblChangeInOffset Then
                        ' This term follows cos(2*pi*t) and is scaled by the cube of angular speed
                        ' in radians per second, using the current half's length in radians.
                        dblLinearAcceleration = ((((39.47841760435743 * (dblAn * 2 / ((dblChangeInOffset * 2 * (Math.PI / 180)) ^ 3))) * (Math.Cos((2 * Math.PI * dblTan)))) * ((o.dblRPM / 60) * (2 * Math.PI)) ^ 3))
                    Else
                        dblLinearAcceleration = ((((39.47841760435743 * (dblBn * 2 / ((dblWorking_Angle * 2 * (Math.PI / 180)) ^ 3))) * (Math.Cos((2 * Math.PI * dblTan)))) * ((o.dblRPM / 60) * (2 * Math.PI)) ^ 3))
                    End If

                    ' The spring rate is taken at the current absolute offset, so it changes as
                    ' the follower rises.
                    psngSpringRate = GetSpringCompRate(myPath, dblLinearVelocity + dblStartOffset)

                    Select Case myPath.Path_Surface
                        Case PathSurface.Cylinder.ToString  'cylindrical
                            If psngBlankRadius <> 0 Then
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                ' Unlike the dwell, torque and normal force receive dblJerk, the
                                ' sin(2*pi*t) term, as their motion input.
                                dblTorque = GetTorque(myPath, mySegment, dblJerk, ((dblBlankDiameter - dblPathDepth) / 2) _
                                                      , CSng(dblChangeInAngle), psngSpringRate)
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblJerk, CSng(dblChangeInAngle), psngSpringRate)
                            Else
                                dblChangeInAngle = 0
                            End If

                            If myPath.Follower_Type = FollowerType.Translating And myPath.dblTranslatingOffset <> 0 Then
                                'translating follower
                                dblCn = myPath.dblTranslatingOffset
                            ElseIf myPath.Follower_Type = FollowerType.Oscillating Then
                                dblCn = myPath.dblPivotX - (myPath.dblArmLength * Math.Cos(((dblLinearVelocity + _
                                dblStartOffset) * (Math.PI / 180))))
                            Else
                                dblCn = 0
                            End If

                        ' The side-surface branch mirrors Get_Dwell, but uses the moving offset
                        ' instead of the fixed start offset.
                        Case PathSurface.Top.ToString, PathSurface.Bottom.ToString  'side
                            dblWorking_Offset = dblLinearVelocity + dblStartOffset
                            If dblWorking_Offset <> 0 And myPath.dblTranslatingOffset <> 0 Then
                                dblCn = Math.Atan(myPath.dblTranslatingOffset / dblWorking_Offset)
                            Else
                                dblCn = 0
                            End If

                            Dim dblDist As Double = Math.Sqrt(((dblLinearVelocity + dblStartOffset) ^ 2) + (myPath.dblTranslatingOffset ^ 2))
                            ' The speed term is recomputed at each point because the contact
                            ' distance changes with the offset.
                            psngBlankRadius = (2 * Math.PI * (o.dblRPM / 60)) * dblDist

                            'transverse follower not on working offset
                            If psngBlankRadius <> 0 Then
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                dblTan = myPath.dblTranslatingOffset / dblDist
                                dblDn = ((Formulas.ArcSin(dblTan)) / (Math.PI / 180))
                                If o.Direction_Rotation = DirectionRotational.ClockWise Then
                                    dblChangeInAngle = dblChangeInAngle - dblDn
                                Else
                                    dblChangeInAngle = dblChangeInAngle + dblDn
                                End If
                                dblTorque = GetTorque(myPath, mySegment, dblJerk, dblLinearVelocity + _
                                dblStartOffset, CSng(dblChangeInAngle), psngSpringRate)
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblJerk, CSng(dblChangeInAngle), psngSpringRate)
                            End If

                        ' Face surfaces again get no torque, and a zero speed term leaves the
                        ' previous point's angle and force in place.
                        Case PathSurface.Upper.ToString, PathSurface.Lower.ToString  'face
                            If psngBlankRadius <> 0 Then
                                dblTan = dblAcceleration / psngBlankRadius
                                dblChangeInAngle = ((Math.Atan(dblTan) / (Math.PI / 180)))
                                dblNormalForce = GetNormalForce(myPath, mySegment, dblJerk, CSng(dblChangeInAngle), psngSpringRate)
                                dblTorque = 0
                            End If
                    End Select


                    ' Row 4 holds the 1 - cos(2*pi*t) term, row 5 the sine term, and row 11 the
                    ' cosine term. These are not the same variables stored in those rows by
                    ' Get_Dwell.
                    SegmentArray(0, shtArraySize) = dblLinearVelocity + dblStartOffset
                    SegmentArray(1, shtArraySize) = dblIncrement + dblStartAngle
                    SegmentArray(2, shtArraySize) = dblLinearVelocity
                    SegmentArray(3, shtArraySize) = dblIncrement
                    SegmentArray(4, shtArraySize) = dblAcceleration
                    SegmentArray(5, shtArraySize) = dblJerk
                    SegmentArray(6, shtArraySize) = dblChangeInAngle
                    SegmentArray(7, shtArraySize) = dblTorque
                    SegmentArray(8, shtArraySize) = dblNormalForce
                    SegmentArray(11, shtArraySize) = dblLinearAcceleration
                    SegmentArray(12, shtArraySize) = dblCn
                    shtArraySize = shtArraySize + 1

                Next dblIncrement


                ' Curvature and contact stress are evaluated over the completed table before it is
                ' cached on the segment.
                GetRadiusofCurvature(o, myPath, mySegment, SegmentArray)
                GetContactStress(o, myPath, mySegment, SegmentArray)
                mySegment.dblSegArray = SegmentArray
            End If
        End If

    End Sub

End Module
