Imports System.Reflection

''' <summary>The main window's view (issue 7): drawing, view menu, view tools and mouse, animation, charts, capture; then the geometry.</summary>
Public Class DrawTests

    ''' <summary>The main window with a single new blank (cylinder or cube) holding one path, as Insert makes them.</summary>
    Private Shared Function Fresh(blnCylinder As Boolean) As frmBraleNex
        Dim frm As frmBraleNex = TestStart.MainWindow()
        ' The component collection is emptied before inserting, so the blank inserted here is its
        ' first item, which each test reads back as colComponents(1).
        Default1.colComponents.Clear()
        If blnCylinder Then
            ' A cylinder gets a cylinder-surface path and a cube gets an upper-surface path, so
            ' each kind of blank holds one path on a surface it has.
            frm.mnuInsertBlankCylinder.PerformClick()
            frm.mnuInsertPathCylinderSurface.PerformClick()
        Else
            frm.mnuInsertBlankCube.PerformClick()
            frm.mnuInsertPathUpperSurface.PerformClick()
        End If
        ' Pending window messages are processed before returning, so a caller's first Shot sees
        ' the drawing that follows the inserts.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>The drawing box as painted, one number a pixel.</summary>
    Private Shared Function Shot(frm As frmBraleNex) As Integer()
        ' The bitmap matches the box's current size, and DrawToBitmap renders the control through
        ' its own paint.
        Using b As New Bitmap(frm.picScreen.Width, frm.picScreen.Height)
            frm.picScreen.DrawToBitmap(b, New Rectangle(Point.Empty, b.Size))
            ' Pixels are flattened row by row (y outer, x inner). Two shots compare element for
            ' element only while the box keeps its size, which is what Assert.Equal and NotEqual
            ' on these arrays rely on.
            Return (From y In Enumerable.Range(0, b.Height) From x In Enumerable.Range(0, b.Width) Select b.GetPixel(x, y).ToArgb()).ToArray()
        End Using
    End Function

    ''' <summary>Pixels not in the background colour.</summary>
    Private Shared Function Ink(p As Integer()) As Integer
        ' Colours are compared as ARGB integers against the options' background. A count near zero
        ' means almost nothing was drawn, and the tests treat over 1000 as a drawing.
        Return p.Count(Function(c) c <> Default1.objOptions.Color_Back_Ground.ToArgb())
    End Function

    ''' <summary>Raises a mouse event on the drawing box as the window gets it.</summary>
    Private Shared Sub Mouse(frm As frmBraleNex, strEvent As String, b As MouseButtons, x As Integer, y As Integer, Optional delta As Integer = 0)
        ' Control's On<Event> methods are protected, so they are reached through reflection on the
        ' non-public instance method. Invoking one runs the box's handlers with a click count of
        ' 1. Delta matters only for MouseWheel. An event name with no such method makes GetMethod
        ' return Nothing and the Invoke throws.
        GetType(Control).GetMethod("On" & strEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.picScreen, {New MouseEventArgs(b, 1, x, y, delta)})
    End Sub

    ''' <summary>
    ''' A drag is a press at the first point, one move straight to the second and a release there,
    ''' so handlers see a single jump with no moves in between.
    ''' </summary>
    Private Shared Sub Drag(frm As frmBraleNex, b As MouseButtons, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Mouse(frm, "MouseDown", b, x1, y1)
        Mouse(frm, "MouseMove", b, x2, y2)
        Mouse(frm, "MouseUp", b, x2, y2)
    End Sub

    ''' <summary>Runs act while a timer accepts each modal window it raises (its accept button, else OK); returns their titles.</summary>
    Private Shared Function Answering(act As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' The Forms timer ticks on the UI thread, and a modal dialog's own message loop keeps
        ' pumping those ticks. This lets the handler close dialogs while act is still blocked
        ' inside ShowDialog.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied before looping because accepting a dialog
                               ' closes it and changes the collection.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal Then Continue For
                                   seen.Add(f.Text)
                                   If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' The timer is stopped even when act throws, so it cannot keep accepting dialogs
            ' raised later.
            t.Stop()
        End Try
        ' Titles come back in the order the ticks found them, and the list is empty when act
        ' opened no modal window.
        Return seen
    End Function

    <Fact>
    Public Sub ViewDrawsBlanksPathsFollowerHubsCentreAndAxes()
        Dim frm = Fresh(True)
        Dim cyl As CamBlankCylinder = Default1.colComponents(1)
        Dim withPath As Integer = Ink(Shot(frm))
        cyl.colPaths.Clear()
        ' With the path removed, the blank alone must still give over 1000 pixels and fewer than
        ' it gave with its path.
        Dim blankOnly As Integer = Ink(Shot(frm))
        ' A hub with nonzero projection and diameter on side 2 must add ink over the bare blank.
        cyl.dblHubProjectionSide(2) = 1 : cyl.dblHubDiameterSide(2) = 5
        Assert.True(blankOnly > 1000 And withPath > blankOnly And Ink(Shot(frm)) > blankOnly)
        Assert.True(Ink(Shot(Fresh(False))) > 1000)
    End Sub

    <Fact>
    Public Sub SinglePathDrawsTheSameAfterADualPath()
        Dim frm = Fresh(True)
        Dim cyl As CamBlankCylinder = Default1.colComponents(1)
        frm.mnuInsertPathCylinderSurface.PerformClick()
        Dim one As CamPath = cyl.colPaths(1), dual As CamPath = cyl.colPaths(2)
        dual.dblDualFollowerSeparation = 0.5
        Dim singleLast As Integer = Ink(Shot(frm))
        ' Remove(1) and Add move the single path from first to last, so it now draws after the
        ' dual path. Equal ink counts show that drawing the dual path does not change how the next
        ' path draws.
        cyl.colPaths.Remove(1) : cyl.colPaths.Add(one)
        Assert.Equal(singleLast, Ink(Shot(frm)))
    End Sub

    <Fact>
    Public Sub ViewMenuRedrawDriveZeroReadoutGridAndToolbars()
        Dim frm = Fresh(True)
        Dim cam As CamBlankCylinder = Default1.colComponents(1)
        cam.sngDriveAngle = 1
        ' The menu must zero a drive angle of 1.
        frm.mnuViewSetDriveAngleto0.PerformClick()
        Assert.Equal(0.0F, cam.sngDriveAngle)
        frm.tlsFront.PerformClick()
        frm.tlsZoomToFit.PerformClick()
        Dim fit = Shot(frm)
        cam.sngDriveAngle = 1
        frm.tlsIndexUp.PerformClick()
        ' Redraw Fit All must undo both the drive angle and the index turn. The shot is compared
        ' pixel for pixel with the front-view fit taken before.
        frm.mnuViewRedrawFitAll.PerformClick()
        Assert.Equal(0.0F, cam.sngDriveAngle)
        Assert.Equal(fit, Shot(frm))
        Dim blnXY As Boolean = Default1.objOptions.Show_XY_Readout
        ' The readout option is shared state, so it is toggled, checked and toggled back.
        frm.mnuViewShowXYReadout.PerformClick()
        Assert.NotEqual(blnXY, Default1.objOptions.Show_XY_Readout)
        frm.mnuViewShowXYReadout.PerformClick()
        frm.grdData.SelectedObject = cam
        frm.mnuViewCollapseGrid.PerformClick()
        Dim root As GridItem = frm.grdData.SelectedGridItem
        ' The loop climbs from the selected item to the grid's root, whose first child shows
        ' whether collapse and expand took effect.
        Do While root.Parent IsNot Nothing : root = root.Parent : Loop
        Assert.False(root.GridItems(0).Expanded)
        frm.mnuExpandGrid.PerformClick()
        Assert.True(root.GridItems(0).Expanded)
        ' Each toolbar item is clicked twice so the check flips and the toolbar is left as it was.
        For Each m In {frm.mnuViewToolbarsStandard, frm.mnuViewToolbarsView, frm.mnuViewToolbarsStandardViews, frm.mnuViewToolbarsSimulation, frm.mnuViewToolbarsInsert}
            Dim blnShown As Boolean = m.Checked
            m.PerformClick()
            Assert.NotEqual(blnShown, m.Checked)
            m.PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub ViewToolbarAndMouseTurnZoomPanDriveAndMeasure()
        Dim frm = Fresh(True)
        frm.tlsFront.PerformClick()
        frm.tlsZoomToFit.PerformClick()
        Dim front = Shot(frm)
        Dim views As New List(Of Integer())
        ' The list indexes are 0 back, 1 left, 2 right, 3 top, 4 bottom, 5 isometric, then 6 to 9
        ' for the four index turns.
        For Each b In {frm.tlsBack, frm.tlsLeft, frm.tlsRight, frm.tlsTop, frm.tlsBottom, frm.tlsIsometric, frm.tlsIndexUp, frm.tlsIndexDown, frm.tlsIndexLeft, frm.tlsIndexRight}
            b.PerformClick()
            views.Add(Shot(frm))
        Next
        Assert.All(views.Take(6), Sub(v) Assert.NotEqual(front, v))
        Assert.NotEqual(views(3), views(4))
        Assert.NotEqual(views(5), views(6))
        frm.tlsLastView.PerformClick()
        ' Last View must give the view after Index Left, views(8), which is the one before the
        ' most recent (Index Right).
        Assert.Equal(views(8), Shot(frm))
        Dim before = Shot(frm)
        ' Each tool is toggled on, dragged and toggled off. Before is refreshed so every tool must
        ' change the picture left by the previous one.
        For Each tool In {frm.tlsZoomInOut, frm.tlsRotateTheView, frm.tlsPan}
            tool.PerformClick()
            Drag(frm, MouseButtons.Left, 300, 200, 340, 260)
            Assert.NotEqual(before, Shot(frm))
            before = Shot(frm)
            tool.PerformClick()
        Next
        frm.tlsZoomArea.PerformClick()
        Dim inkBefore As Integer = Ink(before)
        Drag(frm, MouseButtons.Left, 250, 150, 350, 250)
        ' Zooming into a 100 by 100 pixel box enlarges the drawing, so more pixels differ from the
        ' background than after the pan.
        Assert.True(Ink(Shot(frm)) > inkBefore)
        frm.tlsZoomArea.PerformClick()
        frm.tlsDrive.PerformClick()
        Drag(frm, MouseButtons.Left, 300, 200, 260, 180)
        Assert.NotEqual(0.0F, CType(Default1.colComponents(1), CamBlankCylinder).sngDriveAngle)
        frm.tlsDrive.PerformClick()
        before = Shot(frm)
        ' The pointer is put over the box's centre as well as the event's coordinates, so a
        ' handler reading either sees the same point.
        Cursor.Position = frm.picScreen.PointToScreen(New Point(frm.picScreen.Width \ 2, frm.picScreen.Height \ 2))
        Mouse(frm, "MouseWheel", MouseButtons.None, frm.picScreen.Width \ 2, frm.picScreen.Height \ 2, 120)
        Assert.NotEqual(before, Shot(frm))
        ' A right-button drag with no tool active must report a measured length in the status bar.
        Mouse(frm, "MouseDown", MouseButtons.Right, 100, 100)
        Mouse(frm, "MouseMove", MouseButtons.Right, 160, 180)
        Mouse(frm, "MouseUp", MouseButtons.Right, 160, 180)
        Assert.Contains("Length:", frm.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub AnimationStepsBySpeedReversesAndPlays()
        Dim frm = Fresh(True)
        Dim cam As CamBlankCylinder = Default1.colComponents(1)
        ' The drive angle is converted to degrees and rounded to three places, so the exact
        ' comparisons below are not upset by float noise.
        Dim deg = Function() Math.Round(cam.sngDriveAngle / Default1.Degree, 3)
        For Each s In {frm.mnuToolsAnimationSpeedVeryFast, frm.mnuToolsAnimationSpeedFast, frm.mnuToolsAnimationSpeedMedium, frm.mnuToolsAnimationSpeedSlow, frm.mnuToolsAnimationSpeedVerySlow}
            s.PerformClick()
            frm.tlsVCRZero.PerformClick()
            frm.tlsVCRForward.PerformClick()
            ' One Forward step advances 36 / Animation_Speed degrees.
            Assert.Equal(36 / Default1.objOptions.Animation_Speed, deg(), 2)
        Next
        frm.mnuToolsAnimationSpeedVeryFast.PerformClick()
        frm.tlsVCRZero.PerformClick()
        frm.tlsVCRForward.PerformClick()
        frm.tlsVCRBack.PerformClick()
        Assert.Equal(0.0, deg())
        frm.mnuToolsReverseAnimationDirection.PerformClick()
        frm.tlsVCRForward.PerformClick()
        ' Very fast steps 9 degrees (36 / 4). Reversed, a step from 0 wraps to 351 rather than
        ' giving -9.
        Assert.Equal(351.0, deg())
        frm.mnuToolsReverseAnimationDirection.PerformClick()
        frm.tlsVCRZero.PerformClick()
        Dim blnPlaying As Boolean, dblAtStop As Double
        Dim t As New Timer With {.Interval = 100}
        ' The tick fires only if Play keeps pumping messages until stopped. It runs once, records
        ' that Play is disabled and the angle has moved, then presses Stop, which ends play and
        ' re-enables Play before the assert.
        AddHandler t.Tick, Sub()
                               t.Stop()
                               blnPlaying = Not frm.tlsVCRPlay.Enabled
                               dblAtStop = deg()
                               frm.tlsVCRStop.PerformClick()
                           End Sub
        t.Start()
        frm.tlsVCRPlay.PerformClick()
        Assert.True(blnPlaying And dblAtStop <> 0 And frm.tlsVCRPlay.Enabled)
    End Sub

    <Fact>
    Public Sub ChartWindowDrawsFourChartsOfTheActivePath()
        Dim frm = Fresh(True)
        frm.tlsStandardOpenChartWindow.PerformClick()
        Application.DoEvents()
        Dim chart As frmChart = BraleNex.My.MyProject.Forms.frmChart
        Assert.True(chart.Visible)
        Assert.Equal({"Displacement", "Velocity", "Acceleration", "Pulse (Jerk)"}, {chart.cboPic1.Text, chart.cboPic2.Text, chart.cboPic3.Text, chart.cboPic4.Text})
        ' The slider follows the cam angle typed in (480 px for 360 degrees); the charts read there, 90 of 360 taken onto this path's 0-90 span.
        chart.txtCamAngle.Text = "90"
        ' Return is sent through the protected OnKeyPress, as when the user presses Enter in the
        ' box, to apply the typed angle.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(chart.txtCamAngle, {New KeyPressEventArgs(ChrW(Keys.Return))})
        Application.DoEvents()
        Assert.Equal(208, chart.btnSlider1.Left)
        Assert.All({chart.txtChart1, chart.txtChart2, chart.txtChart3, chart.txtChart4}, Sub(t) Assert.EndsWith("cam angle: 22.0", t.Text))
        ' Left-dragging the path's end corner (x 567) in chart 1 sets its end offset; the markers outlast the four charts' repaint, so each drag does.
        ' A press at the chart's left edge, where no marker is, drags nothing.
        Dim seg As CamPathSegment = Default1.objActivePath.colSegments(Default1.objActivePath.colSegments.Count)
        ' The press, move and release all land on one point of chart 1, so only the pressed
        ' position decides what is dragged.
        Dim drag = Sub(x As Integer, y As Integer)
                       For Each ev In {"MouseDown", "MouseMove", "MouseUp"}
                           GetType(Control).GetMethod("On" & ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(chart.pic1, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
                       Next
                   End Sub
        For Each y In {40, 20}
            Dim dblBefore As Double = seg.dblEndOffset
            drag(567, y)
            Assert.NotEqual(dblBefore, seg.dblEndOffset)
        Next
        ' There is no assertion here, so a press away from every marker must only not throw.
        drag(3, 3)
        ' Right-dragging the corner between two segments moves it along the path's own span.
        frm.mnuInsertSegment.PerformClick()
        ' The chart is repainted after the insert so the private marker table holds the corners of
        ' both segments. Row 1 is the shared corner, column 0 its x and column 1 its y.
        chart.pic1.Refresh()
        Dim markers(,) As Single = GetType(frmChart).GetField("m_sngMarkers", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(chart)
        Dim first As CamPathSegment = Default1.objActivePath.colSegments(1), second As CamPathSegment = Default1.objActivePath.colSegments(2)
        ' With the 0-90 span, 120 / 480 * 90 = 22.5, and Math.Round's default round-half-to-even
        ' gives 22. Both the first segment's end and the second's start must become that angle.
        Dim dblCorner As Double = first.dblStartAngle + Math.Round(120 / 480 * (second.dblEndAngle - first.dblStartAngle))
        For Each ev In {"MouseDown", "MouseMove", "MouseUp"}
            GetType(Control).GetMethod("On" & ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(chart.pic1, {New MouseEventArgs(MouseButtons.Right, 1, If(ev = "MouseDown", CInt(markers(1, 0)) + 3, 207), CInt(markers(1, 1)) + 3, 0)})
        Next
        Assert.Equal({dblCorner, dblCorner}, {first.dblEndAngle, second.dblStartAngle})
        ' At two-degree steps the curve ends at the path's end, x 567; a falling twist-trax segment has no table and is not drawn.
        Dim Painted = Function()
                          Using b As New Bitmap(chart.pic1.Width, chart.pic1.Height)
                              chart.pic1.DrawToBitmap(b, New Rectangle(Point.Empty, b.Size))
                              ' Only columns 572 to 581, just right of the end at x 567, are
                              ' counted. A pixel counts when it differs from the top pixel of its
                              ' own column.
                              Return (From x In Enumerable.Range(572, 10) From y In Enumerable.Range(0, b.Height) Where b.GetPixel(x, y) <> b.GetPixel(x, 0)).Count
                          End Using
                      End Function
        first.enmPrecision = enmPrecision.Degree_Two
        second.enmPrecision = enmPrecision.Degree_Two
        Assert.Equal(0, Painted())
        Default1.objActivePath.Path_Type = PathType.Twist_Trax.ToString
        first.dblEndOffset = first.dblStartOffset - 1
        ' Painting a falling twist-trax segment is only required not to throw.
        Painted()
        chart.Close()
        ' Opened with no path, chart 1 has no corners: a press there drags nothing.
        Default1.colComponents.Clear()
        frm.mnuFileNew.PerformClick()
        ' With no path, opening the chart must raise exactly one modal window, which is accepted.
        Assert.Equal({"EvroRixSE"}, Answering(Sub() frm.tlsStandardOpenChartWindow.PerformClick()))
        Application.DoEvents()
        chart = BraleNex.My.MyProject.Forms.frmChart
        ' A drag on chart 1 with no corners must not throw.
        drag(567, 40)
        chart.Close()
    End Sub

    <Fact>
    Public Sub CaptureToClipboardFileEditorEmptyAndJpegSeries()
        Dim frm = Fresh(True)
        Answering(Sub() frm.mnuFileCaptureToClipBoard.PerformClick())
        Assert.True(Clipboard.ContainsImage())
        frm.mnuFileEmptyClipBoard.PerformClick()
        Assert.False(Clipboard.ContainsImage())
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "draw-captures")
        ' The folder is recreated empty so the file checks and the count of 36 images come only
        ' from this run.
        If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        Directory.CreateDirectory(strDir)
        ' Accepting the save dialog with its default name writes Cam.bmp into this folder.
        frm.SaveFileDialog1.InitialDirectory = strDir
        Answering(Sub() frm.mnuFileCaptureToFile.PerformClick())
        Assert.True(File.Exists(Path.Combine(strDir, "Cam.bmp")))
        ' Save1.bmp is written, then handed to the desktop's bitmap editor.
        Dim strSave1 As String = Path.Combine(Application.UserAppDataPath, "Save1.bmp")
        ' The old file is deleted so its existence afterwards proves this capture wrote it.
        File.Delete(strSave1)
        Try
            frm.mnuFileCaptureToPaint.PerformClick()
        Catch ex As ComponentModel.Win32Exception ' a machine with no program to open a .bmp
        End Try
        Assert.True(File.Exists(strSave1))
        frm.FolderBrowserDialog1.SelectedPath = strDir
        Answering(Sub() frm.mnuFileAVI10.PerformClick())
        Assert.Equal(36, Directory.GetFiles(strDir, "cam*.jpg").Length)
    End Sub

    <Fact>
    Public Sub RotationIsClockwiseAboutTheCentre()
        Dim x As Double = 3, y As Double = 1
        ' Turning (3, 1) by 90 about (2, 1) takes the point one unit right of the centre to one
        ' unit below it, giving (2, 0). The -90 call restores the point, within nine decimals.
        DrawRoutines.RotatePointDBL(x, y, 2, 1, 90)
        Assert.Equal(2.0, x, 9) : Assert.Equal(0.0, y, 9)
        DrawRoutines.RotatePointDBL(x, y, 2, 1, -90)
        Assert.Equal(3.0, x, 9) : Assert.Equal(1.0, y, 9)
    End Sub

    <Fact>
    Public Sub ProjectionLaysTheAxisThenTurnsTheViewAndScales()
        ' Front view: x right, y up (screen y down), scaled by the zoom, moved by the blank's place.
        Assert.Equal(New PointF(2, -4), DrawRoutines.Project(1, 1, 5, 0, 1, 0, 0, 0, 0, 2, enmAxis.Y))
        ' The blank's own y is its axis: laid on X or Z.
        Assert.Equal(New PointF(2, 0), DrawRoutines.Project(0, 1, 0, 0, 0, 0, 0, 0, 0, 2, enmAxis.X))
        ' Laid on Z, the blank's y becomes depth, so in the front view the point lands on the
        ' origin.
        Dim p = DrawRoutines.Project(0, 1, 0, 0, 0, 0, 0, 0, 0, 2, enmAxis.Z)
        Assert.Equal(0.0F, p.X, 5) : Assert.Equal(0.0F, p.Y, 5)
        ' Right view (rotY 90) brings +X to the viewer and shows -Z to the right; top view (rotX 90) shows +Z downward.
        p = DrawRoutines.Project(1, 0, -1, 0, 0, 0, 0, 90, 0, 1, enmAxis.Y)
        Assert.Equal(1.0F, p.X, 5) : Assert.Equal(0.0F, p.Y, 5)
        p = DrawRoutines.Project(0, 0, 1, 0, 0, 0, 90, 0, 0, 1, enmAxis.Y)
        Assert.Equal(0.0F, p.X, 5) : Assert.Equal(1.0F, p.Y, 5)
    End Sub

    <Fact>
    Public Sub MaxVelocityAndAccelerationsComeFromTheSegmentArrays()
        Dim seg As New CamPathSegment()
        Assert.Equal(0.0, seg.dblMaxVelocity)
        Dim a(13, 2) As Double
        ' Velocity samples of 1, -3 and 2 give a maximum of 3, the largest size, reported as
        ' positive.
        a(CT.Velocity, 0) = 1 : a(CT.Velocity, 1) = -3 : a(CT.Velocity, 2) = 2
        a(CT.Acceleration, 0) = 5 : a(CT.Acceleration, 1) = -7
        seg.dblSegArray = a
        Assert.Equal({3.0, 5.0, -7.0}, {seg.dblMaxVelocity, seg.dblMaxPositiveAccel, seg.dblMaxNegativeAccel})
        a(CT.Acceleration, 1) = 1
        ' With accelerations of 5, 1 and 0 there is none below zero, so the negative maximum is 0.
        Assert.Equal(0.0, seg.dblMaxNegativeAccel)
    End Sub

End Class
