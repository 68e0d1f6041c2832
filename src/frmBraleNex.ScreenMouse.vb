' Handles mouse input on the picScreen drawing surface, and the form's closing. Mouse down records
' which button is held and where. The move handler reads those flags and the checked toolbar tool
' to rotate, pan, zoom, change the drive angle, measure, or draw a zoom box. Mouse up applies an
' area zoom and clears the flags. The handlers share form fields (the press point, the origin
' sngZeroX/sngZeroY, cI, rotX/rotY and the button flags), so MouseDown must run before MouseMove
' can act on a drag; the wheel zooms about the cursor, and closing asks about unsaved files before
' saving options and settings.
Option Strict Off
Option Explicit On

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A click sets blnRecalculate before the redraw, then gives picScreen the focus so it receives
    ''' keyboard and wheel input.
    ''' </summary>
    Private Sub picScreen_Click(ByVal sender As System.Object, e As System.EventArgs) Handles picScreen.Click
        blnRecalculate = True
        picScreen.Refresh()
        picScreen.Focus()
    End Sub

    Private Sub picScreen_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseDown
        ' All three button flags are cleared first, so only the button pressed now counts as held.
        ' blnDoNotRecalculate stays set until MouseUp clears it.
        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False
        blnDoNotRecalculate = True
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            blnMMouseDown = True
            picScreen.Cursor = Cursors.SizeAll
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            blnRMouseDown = True
            picScreen.Cursor = Cursors.Cross
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            blnLMouseDown = True
        End If
        sngMouseDownX = e.X
        sngMouseDownY = e.Y
        ' Converts the press point from picScreen coordinates to an approximate screen position by
        ' adding the form position, the splitter and toolbar offsets and fixed margins. The
        ' reversible line and frame in MouseMove work in screen coordinates and pair this point
        ' with MousePosition, which is also in screen coordinates.
        m_pntMouseDown = New Drawing.Point(sngMouseDownX + Me.Left + SplitContainer1.SplitterDistance + SplitContainer1.SplitterWidth + 10,
                                           sngMouseDownY + ToolStripContainer1.TopToolStripPanel.Height + SplitContainer2.Panel2.Top + Me.Top + 30)

        ' blnMouseDownSmoothing is raised only for a left drag with the zoom, rotate or pan tool,
        ' and MouseUp lowers it again.
        If blnLMouseDown And (tlsZoomInOut.CheckState = System.Windows.Forms.CheckState.Checked Or
                                        tlsRotateTheView.CheckState = System.Windows.Forms.CheckState.Checked Or
                                        tlsPan.CheckState = System.Windows.Forms.CheckState.Checked) Then
            blnMouseDownSmoothing = True
        End If
    End Sub

    Private Sub picScreen_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseUp
        Dim w As Single
        Dim h As Single
        Dim selLength As Single
        Dim screenW As Single
        Dim screenY As Single
        Dim maxLength As Single
        Dim centerX As Single
        Dim centerY As Single

        blnMouseDownSmoothing = False
        blnDoNotRecalculate = False
        blnZoomBox = False
        ' Each Case compares Checked with one tool's state, so the first checked tool in this
        ' order picks the cursor. With no tool checked, the cursor is an arrow when no components
        ' are loaded, else a cross.
        Select Case System.Windows.Forms.CheckState.Checked
            Case tlsZoomInOut.CheckState
                picScreen.Cursor = Cursors.SizeNS
            Case tlsZoomArea.CheckState
                picScreen.Cursor = Cursors.Hand
            Case tlsRotateTheView.CheckState
                picScreen.Cursor = Cursors.SizeNWSE
            Case tlsDrive.CheckState
                picScreen.Cursor = Cursors.SizeNWSE
            Case tlsPan.CheckState
                picScreen.Cursor = Cursors.SizeAll
            Case Else
                If colComponents.Count = 0 Then
                    picScreen.Cursor = Cursors.Arrow
                Else
                    picScreen.Cursor = Cursors.Cross
                End If
        End Select
        ' After a left drag with zoom, rotate or pan, the current origin, rotation and cI are
        ' copied into the sngLast fields and lastCI as they stand when the drag ends.
        If blnLMouseDown And (tlsZoomInOut.CheckState = System.Windows.Forms.CheckState.Checked Or
                                        tlsRotateTheView.CheckState = System.Windows.Forms.CheckState.Checked Or
                                        tlsPan.CheckState = System.Windows.Forms.CheckState.Checked) Then
            sngLastX = sngZeroX
            sngLastY = sngZeroY
            sngLastNS = rotX
            sngLastEW = rotY
            lastCI = cI
        End If

        blnRMouseDown = False
        If blnLMouseDown And tlsZoomArea.CheckState = System.Windows.Forms.CheckState.Checked Then
            'zoom to selected area
            w = System.Math.Abs(sngMouseDownX - e.X)
            h = System.Math.Abs(sngMouseDownY - e.Y)
            ' A box whose width plus height is under 20 pixels counts as a plain click, so nothing
            ' zooms. This early exit also skips the refresh and the clearing of the other flags
            ' below.
            If w + h < 20 Then
                blnLMouseDown = False
                Exit Sub
            End If
            ' The centre is the middle of the box; Abs does not change the non-negative sum.
            ' selLength is the box diagonal and maxLength the picture diagonal, so their ratio is
            ' the zoom step: for an 800 by 600 picture and a 300 by 400 box the diagonals are 1000
            ' and 500, and cI doubles.
            centerX = System.Math.Abs(sngMouseDownX + e.X) / 2
            centerY = System.Math.Abs(sngMouseDownY + e.Y) / 2
            selLength = System.Math.Sqrt(w ^ 2 + h ^ 2)
            maxLength = System.Math.Sqrt(picScreen.Width ^ 2 + picScreen.Height ^ 2)
            sngLastX = sngZeroX
            sngLastY = sngZeroY
            sngLastNS = rotX
            sngLastEW = rotY
            lastCI = cI
            ' cI is clamped to 0.002..500 after scaling, while lastCI, saved just above, keeps the
            ' value from before this zoom.
            cI = cI * (maxLength / selLength)
            If cI < 0.002 Then cI = 0.002
            If cI > 500 Then cI = 500
            w = picScreen.Width / (maxLength / selLength)
            h = picScreen.Height / (maxLength / selLength)
            screenW = (picScreen.Width / 2 - centerX) + (w / 2)
            screenY = (picScreen.Height / 2 - centerY) + (h / 2)
            ' The origin is shifted by the box centre minus half the scaled size, then scaled by
            ' cI / lastCI, which uses the clamped cI rather than the raw zoom step.
            sngZeroX = ((sngZeroX) - centerX + (w / 2)) * cI / lastCI
            sngZeroY = ((sngZeroY) - centerY + (h / 2)) * cI / lastCI
        End If
        ' Every path that reaches here redraws and releases all button flags, ending the drag.
        If Not picScreen Is Nothing Then picScreen.Refresh()
        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False

    End Sub

    Private Sub picScreen_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseMove
        Dim robot As Object
        Dim w As Single
        Dim h As Single
        Dim sngTimesNum As Single
        Dim sngMinus As Single
        Dim m_pnt As Drawing.Point
        Dim pntMouseDown As Drawing.Point
        Dim newLocalRectangle As Drawing.Rectangle
        Dim item As Object
        Dim myCodes As System.Drawing.Pen
        Dim x As Single
        Dim y As Single
        Dim hyp As Single
        Dim strCartesianCoordinates As String
        Dim strIn As String = ""
        Dim teachPos As Object
        Dim dblAngle As Double
        ' The outer Try disposes this pen on every exit, including the early Exit Sub returns
        ' below.
        myCodes = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Try

        ' With no collection nothing happens. An empty collection only resets the cursor and
        ' continues; the branches further down then exit for it.
        If colComponents Is Nothing Then Exit Sub
        If colComponents.Count = 0 Then
            picScreen.Cursor = Cursors.Arrow
        End If
        ' Rotation runs for a middle drag or a left drag with the rotate tool. Vertical movement
        ' changes rotX and horizontal movement changes rotY, each divided by Mouse_Drag_Speed and
        ' rounded to a whole number: with a speed of 4, a 20 pixel upward move lowers rotX by 5.
        If blnMMouseDown Or (tlsRotateTheView.CheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown) Then
            'Rotate the view
            rotX = rotX - ((sngMouseDownY - e.Y) / objOptions.Mouse_Drag_Speed)
            rotY = rotY + ((sngMouseDownX - e.X) / objOptions.Mouse_Drag_Speed)

            rotX = System.Math.Round(CDbl(rotX), 0)
            rotY = System.Math.Round(CDbl(rotY), 0)
            ' Moving the press point to the current position makes each event apply only the
            ' movement since the previous one.
            sngMouseDownX = e.X
            sngMouseDownY = e.Y
            If Not picScreen Is Nothing Then
                ' While blnWaitForRefresh is set, the repaint is skipped and only the values
                ' change.
                If Not blnWaitForRefresh Then
                    picScreen.Refresh()
                End If
            End If
        End If
        ' Everything below needs an active component, so without one only rotation takes effect.
        If objActiveComponent Is Nothing Then Exit Sub
        teachPos = objActiveComponent
        Dim theGraphics As System.Drawing.Graphics
        ' The inner Finally disposes this Graphics object, including on the early exits.
        theGraphics = picScreen.CreateGraphics
        Try
        ' A right drag measures. The picture is repainted, then the pixel offset from the press
        ' point is divided by sngX * cI and sngY * cI to give x and y. The guard below keeps those
        ' divisors from being zero.
        If blnRMouseDown Then
            If Not picScreen Is Nothing Then picScreen.Refresh()
            robot = teachPos
            If sngX = 0 Or sngY = 0 Or cI = 0 Then Exit Sub
            x = (e.X - sngMouseDownX) / (sngX * cI)
            y = (e.Y - sngMouseDownY) / (sngY * cI)
            hyp = System.Math.Sqrt(x ^ 2 + y ^ 2)
            ' w and h become the top-left of the dragged box, and sngTimesNum and sngMinus become
            ' its width and height, whichever way the drag went.
            If sngMouseDownX > e.X Then
                w = e.X
                sngTimesNum = sngMouseDownX - e.X
            Else
                w = sngMouseDownX
                sngTimesNum = -sngMouseDownX + e.X
            End If

            If sngMouseDownY > e.Y Then
                h = e.Y
                sngMinus = sngMouseDownY - e.Y
            Else
                h = sngMouseDownY
                sngMinus = -sngMouseDownY + e.Y
            End If

            ' The box is moved into approximate screen coordinates with fixed margins and kept in
            ' intFormX..intFormH.
            w = picScreen.Left + w + Me.Left + 7
            h = picScreen.Top + h + Me.Top + 45
            intFormX = w
            intFormY = h
            intFormW = sngTimesNum
            intFormH = sngMinus
            ' The Y values are negated so that screen Y, which grows downward, is passed to
            ' CalculateLineAngle as growing upward.
            dblAngle = CalculateLineAngle(m_pntMouseDown.X, (-m_pntMouseDown.Y), MousePosition.X, (-MousePosition.Y))
            ' Values are multiplied by robot.INCH and formatted with robot.strDecimals, and y is
            ' negated for display. These members are resolved at run time on an Object, which
            ' Option Strict Off allows.
            strCartesianCoordinates = " X:" & Format(x * robot.INCH, robot.strDecimals) & robot.LengthUnits & " Y:" & Format(-y * robot.INCH, robot.strDecimals) & robot.LengthUnits
            strIn = " Length:" & Format(hyp * robot.INCH, robot.strDecimals) & robot.LengthUnits & " Angle:" & Format(dblAngle, "0.000")
            ToolStripStatusLabel1.Text = strCartesianCoordinates & "   " & strIn
            ' DrawReversibleLine inverts screen pixels. The Refresh above repaints the picture
            ' first, which removes the previous line before the new one is drawn.
            ControlPaint.DrawReversibleLine(m_pntMouseDown, MousePosition, Color.Green)

        ElseIf colComponents.Count = 0 Then
            Exit Sub
        Else
            ' The first component, Item(1), is the reference for zoom dragging and is the one
            ' whose drive angle is changed and copied to the others.
            item = colComponents.Item(1)
            If item Is Nothing Then Exit Sub
            ' In zoom-area mode, a left drag draws a rubber-band box from the screen press point
            ' to the current screen mouse position.
            If tlsZoomArea.CheckState = System.Windows.Forms.CheckState.Checked Then
                Dim intWidth As Integer
                Dim intHeight As Integer
                Dim intX As Integer
                Dim intY As Integer
                intWidth = MousePosition.X
                intHeight = MousePosition.Y
                intX = m_pntMouseDown.X
                intY = m_pntMouseDown.Y

                If blnLMouseDown Then
                    If intX > intWidth Then
                        w = intWidth
                        sngTimesNum = intX - intWidth
                    Else
                        w = intX
                        sngTimesNum = -intX + intWidth
                    End If

                    If intY > intHeight Then
                        h = intHeight
                        sngMinus = intY - intHeight
                    Else
                        h = intY
                        sngMinus = -intY + intHeight
                    End If
                    m_pnt = MousePosition
                    pntMouseDown = m_pnt

                    ' Drawing the same reversible frame twice restores the pixels, so redrawing
                    ' the stored previous box erases it before the new box is drawn. blnZoomBox
                    ' records whether a box is on screen, and MouseUp clears it.
                    If blnZoomBox Then
                        Dim prevRect As Rectangle
                        prevRect = New Rectangle(intFormX, intFormY, intFormW, intFormH)
                        ControlPaint.DrawReversibleFrame(prevRect, Color.Gray, FrameStyle.Thick)
                    End If
                    newLocalRectangle = New Drawing.Rectangle(w, h, sngTimesNum, sngMinus)
                    ControlPaint.DrawReversibleFrame(newLocalRectangle, Color.Gray, FrameStyle.Thick)

                    intFormX = w
                    intFormY = h
                    intFormW = sngTimesNum
                    intFormH = sngMinus
                    blnZoomBox = True
                End If
            Else
                'handle drag actions
                If tlsZoomInOut.CheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown Then
                    'zoom by dragging
                    Dim lngFirstDist As Single
                    Dim lngSecondDist As Single
                    Dim sngOldCI As Single
                    sngOldCI = cI
                    ' cI is scaled by the item point's distance to the old mouse point over its
                    ' distance to the new one. Dragging from 100 to 200 pixels away from that
                    ' point halves cI, and dragging closer enlarges it; the result is then held
                    ' within 0.001..1000.
                    lngSecondDist = CDbl(System.Math.Sqrt((-item.sngX + sngMouseDownX) ^ 2 + (-item.sngY + sngMouseDownY) ^ 2))
                    lngFirstDist = CDbl(System.Math.Sqrt((-item.sngX + e.X) ^ 2 + (-item.sngY + e.Y) ^ 2))
                    cI = cI * (lngSecondDist / lngFirstDist * 1)

                    If cI < 0.001 Then cI = 0.001
                    If cI > 1000 Then cI = 1000
                    ' The origin is scaled about the picture centre by the same factor cI changed
                    ' by, so the model point at the centre stays there.
                    sngZeroY = picScreen.Height / 2 - ((picScreen.Height / 2 - sngZeroY) * (cI / sngOldCI))
                    sngZeroX = picScreen.Width / 2 - ((picScreen.Width / 2 - sngZeroX) * (cI / sngOldCI))
                    sngMouseDownX = e.X
                    sngMouseDownY = e.Y
                    If Not picScreen Is Nothing Then
                        picScreen.Refresh()
                    End If
                ElseIf blnLMouseDown Then

                End If

                ' In drive mode, the combined leftward and upward movement is divided by 800 and
                ' then by cI. Moving 40 pixels left and 40 up at cI 1 adds 0.1. One wrap by 2*Pi
                ' keeps the angle near 0..2*Pi, and every other component gets the same angle.
                If tlsDrive.CheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown Then
                    Dim rotateIncrement As Single
                    rotateIncrement = ((sngMouseDownX - e.X + sngMouseDownY - e.Y) / 800) / cI
                    item.sngdriveAngle = item.sngdriveAngle + rotateIncrement
                    If item.sngdriveAngle > 2 * Math.PI Then
                        item.sngdriveAngle = item.sngdriveAngle - (2 * Math.PI)
                    ElseIf item.sngdriveAngle < 0 Then
                        item.sngdriveAngle = item.sngdriveAngle + (2 * Math.PI)
                    End If
                    Dim i As Short
                    Dim robot2 As Object
                    For i = 2 To colComponents.Count
                        robot2 = colComponents.Item(i)
                        robot2.sngDriveAngle = item.sngDriveAngle
                    Next i
                    sngMouseDownX = e.X
                    sngMouseDownY = e.Y
                    If Not picScreen Is Nothing Then
                        If Not blnWaitForRefresh Then
                            picScreen.Refresh()
                        End If
                    End If
                End If

                ' Panning adds the movement to the origin. The rotate, zoom and drive steps above
                ' already moved the press point to e, so this adds nothing after them. The origin
                ' moves only on a left drag that none of those steps handled, such as with the pan
                ' tool.
                If blnLMouseDown Then
                    sngZeroX = sngZeroX - sngMouseDownX + e.X
                    sngZeroY = sngZeroY - sngMouseDownY + e.Y

                    sngMouseDownX = e.X
                    sngMouseDownY = e.Y
                    If Not picScreen Is Nothing Then
                        If Not blnWaitForRefresh Then
                            picScreen.Refresh()
                        End If
                    End If
                End If
            End If
            ' The readout shows only for CamBlankCube and CamBlankCylinder components. The pointer
            ' is converted to model units relative to the origin and the component's own sngX,
            ' sngY offset; r is the distance from that point and d is twice r.
            If Not blnRMouseDown Then
                If objOptions.Show_XY_Readout Then
                    robot = objActiveComponent
                    If TypeOf robot Is CamBlankCube Or TypeOf robot Is CamBlankCylinder Then
                    Else
                        Exit Sub
                    End If

                    If sngX = 0 Or sngY = 0 Or cI = 0 Then Exit Sub
                    x = (e.X - sngZeroX - (robot.sngX * sngX * cI)) / (sngX * cI)
                    y = (e.Y - sngZeroY - (robot.sngY * sngY * cI)) / (sngY * cI)
                    hyp = System.Math.Sqrt(x ^ 2 + y ^ 2)
                    strCartesianCoordinates = robot.strName & ",   x:" & Format(x * robot.INCH, robot.strDecimals) & robot.LengthUnits & "   y:" & Format(-y * robot.INCH, robot.strDecimals) & robot.LengthUnits & "   r:" & Format(hyp * robot.INCH, robot.strDecimals) & robot.LengthUnits & "   d:" & Format(hyp * robot.INCH * 2, robot.strDecimals) & robot.LengthUnits
                    If Not objActiveComponent Is Nothing Then
                        ' The drive angle is divided by Pi/180 to show it in degrees, matching the
                        ' 2*Pi wrap used when it is changed.
                        strIn = "   rotX:= " & Format(rotX, "0.0") & "   rotY:= " & Format(rotY, "0.0") & "   rotZ:= " & Format(rotZ, "0.0") & "   driveAngle:= " & Format(objActiveComponent.sngdriveangle / (System.Math.PI / 180), "0.0")
                    End If
                    ToolStripStatusLabel1.Text = strCartesianCoordinates & "   " & strIn
                Else
                    ToolStripStatusLabel1.Text = ""
                End If
            End If

            ToolTip1.SetToolTip(picScreen, "")
        End If
        Finally
            theGraphics.Dispose()
        End Try
        Finally
            myCodes.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The wheel steps cI by a factor of 1.2: a positive Delta divides it and a negative one
    ''' multiplies it. The Reversed option swaps the two by using 1/1.2.
    ''' </summary>
    Private Sub picScreen_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseWheel
        Dim ratio As Single
        ratio = 1.2
        Dim w As Single
        If objOptions.Mouse_Wheel_Direction = Options.MouseWheelDirection.Reversed Then
            ratio = 1 / 1.2
        End If
        If e.Delta > 0 Then
            w = cI / ratio
        Else
            w = cI * ratio
        End If
        Dim pt2 As Drawing.Point
        Dim intL As Integer
        Dim intT As Integer
        Dim m_pnt As Drawing.Point
        m_pnt = MousePosition
        pt2 = Me.Location
        ' The cursor position inside picScreen is estimated from the form location, the sizes of
        ' grdData and SegmentGrid, and fixed margins. Outside the picture, only the final refresh
        ' runs and nothing zooms.
        intL = m_pnt.X - pt2.X - grdData.Width - 14
        intT = m_pnt.Y - pt2.Y - SegmentGrid.Height - 91
        If intL > 0 And intL < picScreen.Width And intT > 0 And intT < picScreen.Height Then
            'Resize of objects
            Dim sngDivider As Single
            Dim sngHDivider As Single
            ' Width / (Width / intL) gives intL back, so the new origin is intL - (intL -
            ' sngZeroX) * (w / cI), which keeps the model point under the cursor in place. With
            ' intL 200, sngZeroX 400 and w / cI = 1/1.2, sngZeroX becomes about 366.7.
            sngDivider = CSng(picScreen.Width / intL)
            sngHDivider = CSng(picScreen.Height / intT)
            sngZeroY = picScreen.Height / sngHDivider - ((picScreen.Height / sngHDivider - sngZeroY) * (w / cI))
            sngZeroX = picScreen.Width / sngDivider - ((picScreen.Width / sngDivider - sngZeroX) * (w / cI))
            cI = w
            picScreen.Refresh()

        End If
        picScreen.Refresh()
    End Sub

    Private Sub frmBraleNex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        picScreen.Focus()
    End Sub


    ''' <summary>
    ''' Closing lists the assembly and every component whose dirty flag is set. The question is
    ''' asked only when components are loaded.
    ''' </summary>
    Private Sub frmBraleNex_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim objComponent As Object
        Dim strModified As String = ""
        Dim blnCancel As DialogResult = DialogResult.Abort

        If objAssyCI.IsDirty Then
            If strModified = "" Then strModified = "The following file(s) have not been saved:" & vbCrLf & objAssyCI.SimpleName & " (Assembly)"
        End If


        For Each objComponent In colComponents
            If Not objComponent Is Nothing Then
                If objComponent.isdirty = True Then
                    If strModified = "" Then strModified = "The following file(s) have not been saved:"
                    strModified = strModified & vbCrLf & objComponent.strname
                End If
            End If
        Next

        If colComponents.Count > 0 Then
            If strModified <> "" Then
                ' Yes runs the Save All As handler and goes on closing, and No closes without
                ' saving. Cancel sets eventArgs.Cancel to keep the form open and skips all the
                ' saving below.
                strModified = strModified & vbCrLf & vbCrLf & "Press NO to exit without saving, YES to Save, Cancel to return to EvroRixSE"


                blnCancel = MessageBox.Show(strModified, "EvroRixSE", MessageBoxButtons.YesNoCancel)
                If blnCancel = DialogResult.Yes Then
                    mnuFileSaveAllAs_Click(eventSender, eventArgs)
                End If
                If blnCancel = DialogResult.Cancel Then
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        ' The window size goes into objOptions before SaveOptions writes them out, and blnStop is
        ' raised after that.
        objOptions.intGTQWidth = Me.Width
        objOptions.intGTQHeight = Me.Height
        SaveOptions()

        blnStop = True

        ' A network login is logged out, and the result is reported in a message box either way.
        If objRegistration.blnNetLogin Then
            If objRegistration.HASPNetLogout() Then
                MessageBox.Show("Logout successful.  A network license is now available for other users.", "EvroRixSE", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Logout was not successful.", "EvroRixSE", MessageBoxButtons.OK)
            End If

        End If

        ' Size and location are also written to the application settings, which Save persists.
        My.Settings.DialogSize = Size
        My.Settings.DialogLocation = Location
        My.Settings.Save()
    End Sub
End Class
