' Builds the step-by-step motion table for one cam path segment under three polynomial motion
' laws: a 3-4-5 polynomial over the whole segment, and the rising and falling halves of the curve
' 64v^3(1-v)^3. Each routine reads the path, the segment and the late-bound blank found by the
' path's blank name, then works out the arm swing, the segment's cam span and the surface speed.
' It then walks the segment in GetStepInc cam-degree steps, computes the arm displacement and its
' first three time derivatives, and hands each step to LoadSASegmentArray. After the loop,
' GetRadiusofCurvature and GetContactStress work on the filled array. The result is stored on the
' segment as dblSegArray, and later calls return that stored array unchanged unless
' blnForceRecalculation is True.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module CamFormulas
#Region "Get Segment Array Math"

#Region "Get Segment Array for Simple Harmonic Motion (SHM)"

    ''' <summary>
    ''' Computes a 3-4-5 polynomial move: with u running from 0 to 1 across the segment's cam span,
    ''' the arm follows 10u^3 - 15u^4 + 6u^5 of its swing, so velocity and acceleration are zero at
    ''' both ends. A segment whose end cam angle is not past its start gives Nothing, and without
    ''' blnForceRecalculation the segment's stored dblSegArray is handed back.
    ''' </summary>
    Public Sub Get_SA_345_Poly(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        ' DESIGN INPUTS 
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        ' derived from design inputs
        Dim dblCamAngle As Double
        Dim blnTopDeadCenter As Boolean

        Dim dblCycleTime As Double
        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblDeltaArmAngle As Double
        Dim dblReactionArm As Double
        Dim dblArmLength As Double
        Dim dblDegPerDeg As Double
        Dim dblRadPerDeg As Double
        Dim dblDegPerSecond As Double
        Dim dblArmAngleOffset As Double
        Dim dblFollowerSeparationAngleOffset As Double
        Dim objBlank As Object
        'SA 2 duration vairables
        Dim dblBlankDiameter As Double
        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblCPower As Short
        Dim dblDeltaAngle As Double
        Dim dblToolVelDeg As Double
        Dim dblN As Double
        Dim dblCurrentAngle As Double
        Dim dblCurrentArmAngle As Double
        Dim dblCurrentDegPerDeg As Double
        Dim dblCurrentRadPerDeg As Double
        Dim dblCurrentDegPerCycle As Double
        Dim dblVelocity As Single
        Dim dblCurrentAngularVel As Double
        Dim dblCurrentAngularAcc As Double
        Dim dblCurrentAngularJerk As Double
        Dim intCurRowCount As Short
        Dim intRowIndex As Short
        Dim dblStepInc As Double
        Dim intRowCount As Integer
        Dim dblArmAngle As Double
        ''''''''Set the class variables for this method
        'The start angle from the first segment
        'This may be replaced by the Cam Center Line Angle of an existing path
        dblStartArmAngle = myPath.colSegments(1).dblstartangle
        'The start angle of this segment
        dblCamAngle = mySegment.dblStartAngle
        'The end angle of this segment
        dblEndArmAngle = mySegment.dblEndAngle
        If intDualPos = 2 Then
            dblStartAngle += myPath.dblDualFollowerSeparation / 2
            dblEndAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndAngle -= myPath.dblDualFollowerSeparation / 2
        End If
        ' Turns half the dual follower separation into an angle at the pivot; dividing by the
        ' radians-per-degree constant puts the ArcSin result in degrees, so a separation of 2 on
        ' an arm of 4 gives about 14.48 degrees. With no separation the offset stays 0.
        If myPath.dblDualFollowerSeparation > 0 Then
            dblFollowerSeparationAngleOffset = ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / 0.017453292519943295
        End If
        ' Path_Surface is compared as text against the enum names. Only a cylinder path shifts the
        ' segment's start and end arm angles by the follower offset, adding it for dual position 2
        ' and subtracting it for position 3; other surfaces and other positions use the segment's
        ' own arm angles.
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then
                    dblStartAngle += dblFollowerSeparationAngleOffset
                    dblEndAngle += dblFollowerSeparationAngleOffset
                ElseIf intDualPos = 3 Then
                    dblStartAngle -= dblFollowerSeparationAngleOffset
                    dblEndAngle -= dblFollowerSeparationAngleOffset
                End If
            Case Else
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
        End Select
        'Retrieve the Blank data
        objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        ' The blank is late-bound (Option Strict Off), so its members are resolved at run time;
        ' its diameter is rescaled by the path's Inch over the blank's inch.
        With objBlank
            dblBlankDiameter = (.dblBlankDiameter * myPath.Inch) / .inch
        End With
        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        'store the arm length from the path to speed the access
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm
        ' Segment span in cam degrees, from the segment's start and end angles: a segment from 30
        ' to 120 gives 90. A zero or negative span ends here with no table.
        dblDeltaAngle = dblEndArmAngle - dblCamAngle
        If dblDeltaAngle <= 0 Then
            SegmentArray = Nothing
        Else
            ' Without a forced recalculation, the table last stored on the segment is returned as
            ' it stands, whatever the current path settings are.
            If blnForceRecalculation = False Then
                SegmentArray = mySegment.dblSegArray
            Else
                ' Arm swing over the segment in degrees, from the segment's arm angles for this
                ' path; its sign sets the direction of every derived value. The cycle time that
                ' follows is the seconds the blank takes to turn through the span: 90 cam degrees
                ' at 60 RPM gives 0.25 x 1 = 0.25 s.
                dblDeltaArmAngle = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
                dblN = mySegment.dblN
                'if Cam SegmentArray is requested, force recalculation
                dblCycleTime = (dblDeltaAngle / 360) * (60 / objBlank.dblRPM)
                intCurRowCount = 1
                intCurRowCount = myPrecision.GetHashCode
                ' Surface speed in length per second. On a cylinder, the fabrication case uses the
                ' full blank diameter and the other case uses the diameter less the path depth:
                ' diameter 4, depth 0.5 and 60 RPM give pi x 3.5 x 1, about 11.0. Top and Bottom
                ' set nothing and leave 0, while Upper and Lower use the blank width per
                ' revolution.
                Select Case myPath.Path_Surface
                    Case PathSurface.Cylinder.ToString
                        If blnForFab Then
                            dblVelocity = (Math.PI * dblBlankDiameter) * (objBlank.dblRPM / 60)
                        Else
                            dblVelocity = (Math.PI * (dblBlankDiameter - dblPathDepth)) * (objBlank.dblRPM / 60)
                        End If
                    Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                        dblVelocity = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
                End Select
                If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then
                    Exit Sub
                End If
                ' Rows come from the span divided by the step; the 10^-5 tolerance keeps a span
                ' that is an exact multiple of the step from losing its last row, and the Integer
                ' conversion rounds. A 90 degree span with 0.5 degree steps gives 180, so the
                ' array bounds are 0 to 13 by 0 to 180.
                dblStepInc = mySegment.GetStepInc
                intRowCount = (dblDeltaAngle + 10 ^ -5) / dblStepInc
                ReDim SegmentArray(13, intRowCount)
                ' The loop uses the same tolerance so that the last pass lands on the segment end:
                ' for a 90 degree span and 0.5 degree steps, the position takes 181 values (0,
                ' 0.5, ... 90), one for each row.
                For dblArmAngle = 0 To dblDeltaAngle + 10 ^ -5 Step dblStepInc
                    ' u is the fraction of the segment covered, 0 at the start and 1 at the end.
                    dblCurrentAngle = dblArmAngle / dblDeltaAngle
                    ' Displacement from the segment's starting arm angle; at u = 0.5 the
                    ' polynomial gives 1.25 - 0.9375 + 0.1875 = 0.5, so the arm is halfway through
                    ' its swing at mid-segment.
                    dblCurrentArmAngle = dblDeltaArmAngle * (10 * dblCurrentAngle ^ 3 - 15 * dblCurrentAngle ^ 4 + 6 * dblCurrentAngle ^ 5)
                    ' First time derivative: the derivative in u (30u^2 - 60u^3 + 30u^4) times the
                    ' swing in radians (degrees / 360 x 2 pi), divided by the cycle time because u
                    ' = t / cycle time, giving radians per second. It peaks at u = 0.5 at 1.875 x
                    ' swing / cycle time.
                    dblCurrentDegPerCycle = 1 / dblCycleTime * (30 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle ^ 2 + -60 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle ^ 3 + 30 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle ^ 4)
                    ' Second time derivative: 60u - 180u^2 + 120u^3 over the cycle time squared.
                    ' It is 0 at u = 0, 0.5 and 1.
                    dblCurrentAngularVel = 1 / dblCycleTime ^ 2 * (60 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle + -180 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle ^ 2 + 120 * dblDeltaArmAngle / 360 * 6.283185307179586 * dblCurrentAngle ^ 3)
                    ' Third time derivative: 60 - 360u + 360u^2 over the cycle time cubed, using
                    ' pi/180 directly for the radian conversion. At both ends it equals 60 x swing
                    ' in radians / cycle time^3.
                    dblCurrentAngularAcc = 1 / dblCycleTime ^ 3 * (60 * (dblDeltaArmAngle * 0.017453292519943295) - 360 * (dblDeltaArmAngle * 0.017453292519943295) * dblCurrentAngle + 360 * (dblDeltaArmAngle * 0.017453292519943295) * dblCurrentAngle ^ 2)
                    ' Each step's values go to LoadSASegmentArray together with the geometry read
                    ' above; intRowIndex is only handed on and is not advanced in this method.
                    LoadSASegmentArray(objBlank, myPath, mySegment, dblArmAngleOffset, dblStartAngle, dblCurrentArmAngle, dblArmLength, dblReactionArm, dblBlankDiameter, dblPivotX, dblPivotY, dblArmAngle, dblStartArmAngle, dblCamAngle, dblCurrentDegPerCycle, dblVelocity, dblCurrentAngularVel, dblCurrentAngularAcc, intRowIndex, SegmentArray)
                Next
                ' Curvature and contact stress run only after every row is loaded, since they work
                ' on the whole table. The finished table is then stored on the segment for later
                ' calls without forced recalculation.
                GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
                GetContactStress(objBlank, myPath, mySegment, SegmentArray)
                mySegment.dblSegArray = SegmentArray
            End If
        End If
    End Sub
    ''' <summary>
    ''' Falling half of 64v^3(1 - v)^3, a curve that is 0 at v = 0 and v = 1 and reaches 1 at v =
    ''' 0.5. Here v runs from 0.5 to 1 across the segment, and the displacement is the swing minus
    ''' the swing times the curve, so it goes from 0 at the start to the full swing at the end.
    ''' Velocity is zero at both ends, but acceleration is not zero at the start. Setup, caching and
    ''' row handling match Get_SA_345_Poly.
    ''' </summary>
    Public Sub Get_SA_3456_Fall(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        ' DESIGN INPUTS 
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        ' derived from design inputs
        Dim dblCamAngle As Double
        Dim blnTopDeadCenter As Boolean

        Dim dblCycleTime As Double
        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblDeltaArmAngle As Double
        Dim dblReactionArm As Double
        Dim dblArmLength As Double
        Dim dblDegPerDeg As Double
        Dim dblRadPerDeg As Double
        Dim dblDegPerSecond As Double
        Dim dblArmAngleOffset As Double
        Dim dblFollowerSeparationAngleOffset As Double
        Dim objBlank As Object
        'SA 2 duration vairables
        Dim dblBlankDiameter As Double
        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblCPower As Short
        Dim dblDeltaAngle As Double
        Dim dblToolVelDeg As Double
        Dim dblN As Double
        Dim dblCurrentAngle As Double
        Dim dblCurrentArmAngle As Double
        Dim dblCurrentDegPerDeg As Double
        Dim dblCurrentRadPerDeg As Double
        Dim dblCurrentDegPerCycle As Double
        Dim dblVelocity As Single
        Dim dblCurrentAngularVel As Double
        Dim dblCurrentAngularAcc As Double
        Dim dblCurrentAngularJerk As Double
        Dim intCurRowCount As Short
        Dim intRowIndex As Short
        Dim dblPrevArmAngle As Double
        Dim dblPrevDegPerCycle As Double
        Dim dblStepInc As Double
        Dim intRowCount As Integer
        Dim dblArmAngle As Double
        ''''''''Set the class variables for this method
        'The start angle from the first segment
        'This may be replaced by the Cam Center Line Angle of an existing path
        dblStartArmAngle = myPath.colSegments(1).dblstartangle
        'The start angle of this segment
        dblCamAngle = mySegment.dblStartAngle
        'The end angle of this segment
        dblEndArmAngle = mySegment.dblEndAngle
        If intDualPos = 2 Then
            dblStartAngle += myPath.dblDualFollowerSeparation / 2
            dblEndAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndAngle -= myPath.dblDualFollowerSeparation / 2
        End If
        If myPath.dblDualFollowerSeparation > 0 Then
            dblFollowerSeparationAngleOffset = ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / 0.017453292519943295
        End If
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then
                    dblStartAngle += dblFollowerSeparationAngleOffset
                    dblEndAngle += dblFollowerSeparationAngleOffset
                ElseIf intDualPos = 3 Then
                    dblStartAngle -= dblFollowerSeparationAngleOffset
                    dblEndAngle -= dblFollowerSeparationAngleOffset
                End If
            Case Else
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
        End Select
        'Retrieve the Blank data
        objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        With objBlank
            dblBlankDiameter = (.dblBlankDiameter * myPath.Inch) / .inch
        End With
        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        'store the arm length from the path to speed the access
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm
        dblDeltaAngle = dblEndArmAngle - dblCamAngle
        If dblDeltaAngle <= 0 Then
            SegmentArray = Nothing
        Else
            If blnForceRecalculation = False Then
                SegmentArray = mySegment.dblSegArray
            Else
                dblDeltaArmAngle = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
                dblN = mySegment.dblN
                'if Cam SegmentArray is requested, force recalculation
                dblCycleTime = (dblDeltaAngle / 360) * (60 / objBlank.dblRPM)
                intCurRowCount = 1
                intCurRowCount = myPrecision.GetHashCode
                Select Case myPath.Path_Surface
                    Case PathSurface.Cylinder.ToString
                        If blnForFab Then
                            dblVelocity = (Math.PI * dblBlankDiameter) * (objBlank.dblRPM / 60)
                        Else
                            dblVelocity = (Math.PI * (dblBlankDiameter - dblPathDepth)) * (objBlank.dblRPM / 60)
                        End If
                    Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                        dblVelocity = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
                End Select
                If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then
                    Exit Sub
                End If
                dblStepInc = mySegment.GetStepInc
                intRowCount = (dblDeltaAngle + 10 ^ -5) / dblStepInc
                ReDim SegmentArray(13, intRowCount)
                For dblArmAngle = 0 To dblDeltaAngle + 10 ^ -5 Step dblStepInc
                    ' v = (span + position) / (2 x span), so position 0 gives 0.5 and the segment
                    ' end gives 1.
                    dblCurrentAngle = (dblDeltaAngle + dblArmAngle) / (2 * dblDeltaAngle)
                    ' At mid-segment v = 0.75, and the curve is 64 x 0.421875 x 0.015625 =
                    ' 0.421875, so the arm has covered 0.578125 of its swing.
                    dblCurrentArmAngle = dblDeltaArmAngle - (dblDeltaArmAngle * (64 * dblCurrentAngle ^ 3 - 192 * dblCurrentAngle ^ 4 + 192 * dblCurrentAngle ^ 5 - 64 * dblCurrentAngle ^ 6))
                    ' The curve's derivative in v is multiplied by dv/dposition = 1 / (2 x span)
                    ' and by the swing in radians, then by 360 / the blank's dblCycleTime to turn
                    ' a per-cam-degree rate into a per-time rate. The leading minus matches the
                    ' subtraction in the displacement. The bracket is 0 at v = 0.5 (48 - 96 + 60 -
                    ' 12) and at v = 1 (192 - 768 + 960 - 384).
                    dblCurrentDegPerCycle = -(dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2)) * (192 * dblCurrentAngle ^ 2 - 768 * dblCurrentAngle ^ 3 + 960 * dblCurrentAngle ^ 4 - 384 * dblCurrentAngle ^ 5) / objBlank.dblCycleTime * 360
                    ' If an exception is raised in either derivative, it is caught and ignored, so
                    ' the variable keeps its value from the previous step, or 0 on the first step.
                    Try
                        ' Second derivative: the bracket over (2 x span)^2, times (360 /
                        ' dblCycleTime)^2. At the start, v = 0.5 gives 192 - 576 + 480 - 120 =
                        ' -24, so with the minus sign the acceleration begins at 24 x swing in
                        ' radians / (2 x span)^2 x (360 / dblCycleTime)^2. At the end it is 0.
                        dblCurrentAngularVel = -(dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2) ^ 2) * (384 * dblCurrentAngle - 2304 * dblCurrentAngle ^ 2 + 3840 * dblCurrentAngle ^ 3 - 1920 * dblCurrentAngle ^ 4) / objBlank.dblCycleTime ^ 2 * 360 ^ 2
                    Catch ex As Exception
                    End Try
                    Try
                        ' Third derivative: the bracket over (2 x span)^3, times (360 /
                        ' dblCycleTime)^3. At the end, v = 1 gives 384 - 4608 + 11520 - 7680 =
                        ' -384, so the negated result is 384 x swing in radians / (2 x span)^3 x
                        ' (360 / dblCycleTime)^3.
                        dblCurrentAngularAcc = -(dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2) ^ 3) * (384 - 4608 * dblCurrentAngle + 11520 * dblCurrentAngle ^ 2 - 7680 * dblCurrentAngle ^ 3) / objBlank.dblCycleTime ^ 3 * 360 ^ 3
                    Catch ex As Exception
                    End Try
                    dblPrevDegPerCycle = dblCurrentDegPerCycle
                    dblPrevArmAngle = dblCurrentArmAngle
                    LoadSASegmentArray(objBlank, myPath, mySegment, dblArmAngleOffset, dblStartAngle, dblCurrentArmAngle, dblArmLength, dblReactionArm, dblBlankDiameter, dblPivotX, dblPivotY, dblArmAngle, dblStartArmAngle, dblCamAngle, dblCurrentDegPerCycle, dblVelocity, dblCurrentAngularVel, dblCurrentAngularAcc, intRowIndex, SegmentArray)
                Next
                GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
                GetContactStress(objBlank, myPath, mySegment, SegmentArray)
                ' The table, after curvature and contact stress are applied, replaces the one
                ' stored on the segment.
                mySegment.dblSegArray = SegmentArray
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rising half of the same 64v^3(1 - v)^3 curve. Here v runs from 0 to 0.5, so the arm goes
    ''' from 0 to the full swing. It starts with zero velocity and zero acceleration and ends with
    ''' zero velocity and a bracket factor of -24 in the acceleration. Setup, caching and row
    ''' handling match Get_SA_345_Poly.
    ''' </summary>
    Public Sub Get_SA_3456_Rise(ByVal myPath As CamPath, ByVal mySegment As CamPathSegment, ByRef SegmentArray(,) As Double, ByVal myPrecision As enmPrecision, ByVal intDualPos As Short, ByVal blnForceRecalculation As Boolean, ByVal blnForFab As Boolean)
        ' DESIGN INPUTS 
        Dim dblStartArmAngle As Double
        Dim dblEndArmAngle As Double
        ' derived from design inputs
        Dim dblCamAngle As Double
        Dim blnTopDeadCenter As Boolean

        Dim dblCycleTime As Double
        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblDeltaArmAngle As Double
        Dim dblReactionArm As Double
        Dim dblArmLength As Double
        Dim dblDegPerDeg As Double
        Dim dblRadPerDeg As Double
        Dim dblDegPerSecond As Double
        Dim dblArmAngleOffset As Double
        Dim dblFollowerSeparationAngleOffset As Double
        Dim objBlank As Object
        'SA 2 duration vairables
        Dim dblBlankDiameter As Double
        Dim dblPathDepth As Double
        Dim dblPivotX As Double
        Dim dblPivotY As Double
        Dim dblCPower As Short
        Dim dblDeltaAngle As Double
        Dim dblToolVelDeg As Double
        Dim dblN As Double
        Dim dblCurrentAngle As Double
        Dim dblCurrentArmAngle As Double
        Dim dblCurrentDegPerDeg As Double
        Dim dblCurrentRadPerDeg As Double
        Dim dblCurrentDegPerCycle As Double
        Dim dblVelocity As Single
        Dim dblCurrentAngularVel As Double
        Dim dblCurrentAngularAcc As Double
        Dim dblCurrentAngularJerk As Double
        Dim intCurRowCount As Short
        Dim intRowIndex As Short
        Dim dblPrevArmAngle As Double
        Dim dblPrevDegPerCycle As Double
        Dim dblStepInc As Double
        Dim intRowCount As Integer
        Dim dblArmAngle As Double
        ''''''''Set the class variables for this method
        'The start angle from the first segment
        'This may be replaced by the Cam Center Line Angle of an existing path
        dblStartArmAngle = myPath.colSegments(1).dblstartangle
        'The start angle of this segment
        dblCamAngle = mySegment.dblStartAngle
        'The end angle of this segment
        dblEndArmAngle = mySegment.dblEndAngle
        If intDualPos = 2 Then
            dblStartAngle += myPath.dblDualFollowerSeparation / 2
            dblEndAngle += myPath.dblDualFollowerSeparation / 2
        ElseIf intDualPos = 3 Then
            dblStartAngle -= myPath.dblDualFollowerSeparation / 2
            dblEndAngle -= myPath.dblDualFollowerSeparation / 2
        End If
        If myPath.dblDualFollowerSeparation > 0 Then
            dblFollowerSeparationAngleOffset = ArcSin((myPath.dblDualFollowerSeparation / 2) / myPath.dblArmLength) / 0.017453292519943295
        End If
        Select Case myPath.Path_Surface
            Case PathSurface.Cylinder.ToString
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
                If intDualPos = 2 Then
                    dblStartAngle += dblFollowerSeparationAngleOffset
                    dblEndAngle += dblFollowerSeparationAngleOffset
                ElseIf intDualPos = 3 Then
                    dblStartAngle -= dblFollowerSeparationAngleOffset
                    dblEndAngle -= dblFollowerSeparationAngleOffset
                End If
            Case Else
                dblStartAngle = mySegment(myPath)
                dblEndAngle = mySegment.dblEndArmAngle(myPath)
        End Select
        'Retrieve the Blank data
        objBlank = GetComponentByName(myPath.Cam_Blank_Name)
        With objBlank
            dblBlankDiameter = (.dblBlankDiameter * myPath.Inch) / .inch
        End With
        dblPathDepth = myPath.dblPathDepth
        dblPivotX = myPath.dblPivotX
        dblPivotY = myPath.dblPivotY
        'store the arm length from the path to speed the access
        dblArmLength = myPath.dblArmLength
        dblReactionArm = myPath.dblReactionArm
        dblDeltaAngle = dblEndArmAngle - dblCamAngle
        If dblDeltaAngle <= 0 Then
            SegmentArray = Nothing
        Else
            If blnForceRecalculation = False Then
                SegmentArray = mySegment.dblSegArray
            Else
                dblDeltaArmAngle = mySegment.dblEndArmAngle(myPath) - mySegment(myPath)
                dblN = mySegment.dblN
                'if Cam SegmentArray is requested, force recalculation
                dblCycleTime = (dblDeltaAngle / 360) * (60 / objBlank.dblRPM)
                intCurRowCount = 1
                intCurRowCount = myPrecision.GetHashCode
                Select Case myPath.Path_Surface
                    Case PathSurface.Cylinder.ToString
                        If blnForFab Then
                            dblVelocity = (Math.PI * dblBlankDiameter) * (objBlank.dblRPM / 60)
                        Else
                            dblVelocity = (Math.PI * (dblBlankDiameter - dblPathDepth)) * (objBlank.dblRPM / 60)
                        End If
                    Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                        dblVelocity = objBlank.dblblankWidth * (objBlank.dblRPM / 60)
                End Select
                If dblDeltaAngle.ToString = "-1.#INF" Or dblDeltaAngle.ToString = "1.#INF" Then
                    Exit Sub
                End If
                dblStepInc = mySegment.GetStepInc
                intRowCount = (dblDeltaAngle + 10 ^ -5) / dblStepInc
                ReDim SegmentArray(13, intRowCount)
                For dblArmAngle = 0 To dblDeltaAngle + 10 ^ -5 Step dblStepInc
                    ' v is half the fraction of the segment covered: 0 at the start and 0.5 at the
                    ' end.
                    dblCurrentAngle = (0.5 * dblArmAngle) / (dblDeltaAngle)
                    ' At mid-segment v = 0.25, and the curve gives 64 x 0.015625 x 0.421875 =
                    ' 0.421875 of the swing. At the end, v = 0.5 gives the full swing.
                    dblCurrentArmAngle = (dblDeltaArmAngle * (64 * dblCurrentAngle ^ 3 - 192 * dblCurrentAngle ^ 4 + 192 * dblCurrentAngle ^ 5 - 64 * dblCurrentAngle ^ 6))
                    ' The derivative chain is the same as in the falling case but without the
                    ' minus signs. Each Try leaves the previous step's value in place if an
                    ' exception occurs.
                    Try
                        dblCurrentDegPerCycle = dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2) * (192 * dblCurrentAngle ^ 2 - 768 * dblCurrentAngle ^ 3 + 960 * dblCurrentAngle ^ 4 - 384 * dblCurrentAngle ^ 5) / objBlank.dblCycleTime * 360
                    Catch ex As Exception
                    End Try
                    Try
                        ' At v = 0 this bracket is 0, so the move starts with no acceleration; at
                        ' the end, v = 0.5 gives -24.
                        dblCurrentAngularVel = dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2) ^ 2 * (384 * dblCurrentAngle - 2304 * dblCurrentAngle ^ 2 + 3840 * dblCurrentAngle ^ 3 - 1920 * dblCurrentAngle ^ 4) / objBlank.dblCycleTime ^ 2 * 360 ^ 2
                    Catch ex As Exception
                    End Try
                    Try
                        ' At v = 0 the third-derivative bracket is 384, so the move begins with a
                        ' jerk of 384 x swing in radians / (2 x span)^3 x (360 / dblCycleTime)^3.
                        dblCurrentAngularAcc = dblDeltaArmAngle * 0.017453292519943295 / (dblDeltaAngle * 2) ^ 3 * (384 - 4608 * dblCurrentAngle + 11520 * dblCurrentAngle ^ 2 - 7680 * dblCurrentAngle ^ 3) / objBlank.dblCycleTime ^ 3 * 360 ^ 3
                    Catch ex As Exception
                    End Try
                    dblPrevDegPerCycle = dblCurrentDegPerCycle
                    dblPrevArmAngle = dblCurrentArmAngle
                    LoadSASegmentArray(objBlank, myPath, mySegment, dblArmAngleOffset, dblStartAngle, dblCurrentArmAngle, dblArmLength, dblReactionArm, dblBlankDiameter, dblPivotX, dblPivotY, dblArmAngle, dblStartArmAngle, dblCamAngle, dblCurrentDegPerCycle, dblVelocity, dblCurrentAngularVel, dblCurrentAngularAcc, intRowIndex, SegmentArray)
                Next
                GetRadiusofCurvature(objBlank, myPath, mySegment, SegmentArray)
                GetContactStress(objBlank, myPath, mySegment, SegmentArray)
                ' The finished table, after curvature and contact stress are applied, replaces the
                ' segment's stored copy.
                mySegment.dblSegArray = SegmentArray
            End If
        End If
    End Sub
#End Region 'Get Segment Array for Simple Harmonic Motion (SHM)
#End Region 'Get Segment Array Math
End Module
