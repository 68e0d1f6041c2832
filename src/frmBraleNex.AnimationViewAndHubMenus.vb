' Handles the main form's menu and toolbar commands: animation speed, view rotation and reset,
' drive-angle zeroing, printing, segment deletion, saving a path, opening files, and copying,
' pasting or swapping hub sizes on cylinder blanks. The handlers share form-level state:
' objOptions, the colComponents collection, the active component and path, the view origin
' sngZeroX/sngZeroY, the rotations rotX/rotY, the factor cI and the hub buffer myCopyHub. Most
' handlers change that state and then call Refresh on picScreen or grdData, so the drawing or the
' property grid repaints from the new values. The hub copy and paste handlers convert between
' stored units and inches through each blank's INCH factor, so a hub copied from one side or blank
' can be pasted onto another.
Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The five speed handlers form a radio group. Each one checks its own item, clears the other
    ''' four, stores the matching Options.AnimationSpeed value and refreshes grdData so the grid
    ''' shows the new Animation_Speed. A new speed item would have to be added to the clearing list
    ''' of every handler.
    ''' </summary>
    Private Sub mnuToolsAnimationSpeedVeryFast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsAnimationSpeedVeryFast.Click
        mnuToolsAnimationSpeedVeryFast.Checked = True
        mnuToolsAnimationSpeedFast.Checked = False
        mnuToolsAnimationSpeedMedium.Checked = False
        mnuToolsAnimationSpeedSlow.Checked = False
        mnuToolsAnimationSpeedVerySlow.Checked = False
        objOptions.Animation_Speed = Options.AnimationSpeed.Very_Fast
        Me.grdData.Refresh()
    End Sub
    Private Sub mnuToolsAnimationSpeedFast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsAnimationSpeedFast.Click
        mnuToolsAnimationSpeedVeryFast.Checked = False
        mnuToolsAnimationSpeedFast.Checked = True
        mnuToolsAnimationSpeedMedium.Checked = False
        mnuToolsAnimationSpeedSlow.Checked = False
        mnuToolsAnimationSpeedVerySlow.Checked = False
        objOptions.Animation_Speed = Options.AnimationSpeed.Fast
        Me.grdData.Refresh()
    End Sub
    Private Sub mnuToolsAnimationSpeedMedium_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsAnimationSpeedMedium.Click
        mnuToolsAnimationSpeedVeryFast.Checked = False
        mnuToolsAnimationSpeedFast.Checked = False
        mnuToolsAnimationSpeedMedium.Checked = True
        mnuToolsAnimationSpeedSlow.Checked = False
        mnuToolsAnimationSpeedVerySlow.Checked = False
        objOptions.Animation_Speed = Options.AnimationSpeed.Medium
        Me.grdData.Refresh()
    End Sub
    Private Sub mnuToolsAnimationSpeedSlow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsAnimationSpeedSlow.Click
        mnuToolsAnimationSpeedVeryFast.Checked = False
        mnuToolsAnimationSpeedFast.Checked = False
        mnuToolsAnimationSpeedMedium.Checked = False
        mnuToolsAnimationSpeedSlow.Checked = True
        mnuToolsAnimationSpeedVerySlow.Checked = False
        objOptions.Animation_Speed = Options.AnimationSpeed.Slow
        Me.grdData.Refresh()
    End Sub
    Private Sub mnuToolsAnimationSpeedVerySlow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsAnimationSpeedVerySlow.Click
        mnuToolsAnimationSpeedVeryFast.Checked = False
        mnuToolsAnimationSpeedFast.Checked = False
        mnuToolsAnimationSpeedMedium.Checked = False
        mnuToolsAnimationSpeedSlow.Checked = False
        mnuToolsAnimationSpeedVerySlow.Checked = True
        objOptions.Animation_Speed = Options.AnimationSpeed.Very_Slow
        Me.grdData.Refresh()
    End Sub
    Private Sub tlsDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsDrive.Click
        'this makes shure only one of these toolbar items can be active at a time
        Me.tlsZoomArea.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.tlsZoomInOut.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.tlsRotateTheView.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.tlsPan.CheckState = System.Windows.Forms.CheckState.Unchecked

        ' The cursor shows the mode. It is a diagonal resize cursor while drive is checked.
        ' Otherwise it is an arrow when no components are loaded and a crosshair when there is
        ' something to pick.
        If Me.tlsDrive.CheckState = System.Windows.Forms.CheckState.Checked Then
            Me.picScreen.Cursor = Cursors.SizeNWSE
        Else
            If colComponents.Count = 0 Then
                picScreen.Cursor = Cursors.Arrow
            Else
                picScreen.Cursor = Cursors.Cross
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of the four index buttons first copies the current origin, rotations and factor cI into
    ''' the sngLast and lastCI fields, then moves one rotation by objOptions.Spin_Increment and
    ''' repaints. The copy must come first so those fields hold the view as it was before the step.
    ''' Up adds to rotX and Down subtracts from it, while Left subtracts from rotY and Right adds to
    ''' it. For example, with rotX at 30 and Spin_Increment at 5, Up gives 35 and Down gives 25.
    ''' </summary>
    Private Sub tlsIndexUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsIndexUp.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI

        rotX += objOptions.Spin_Increment
        ' The repaint is skipped when picScreen is Nothing, so the rotation still changes without
        ' a paint call.
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub


    Private Sub tlsIndexDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsIndexDown.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI

        rotX -= objOptions.Spin_Increment
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub


    Private Sub tlsIndexLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsIndexLeft.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI

        ' Left lowers rotY, the opposite of Right below, so pressing one after the other returns
        ' to the same angle.
        rotY -= objOptions.Spin_Increment
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub


    Private Sub tlsIndexRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsIndexRight.Click
        sngLastX = sngZeroX
        sngLastY = sngZeroY
        sngLastNS = rotX
        sngLastEW = rotY
        lastCI = cI

        rotY += objOptions.Spin_Increment
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Releasing the mouse over the segment grid repaints the drawing, so changes made in the grid
    ''' show up in the view.
    ''' </summary>
    Private Sub SegmentGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SegmentGrid.MouseUp
        Me.picScreen.Refresh()
    End Sub

    Private Sub mnuViewOpenChartWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewOpenChartWindow.Click
        ' When the chart window is already visible it is raised first. Show is then called in both
        ' cases, which displays it when it was hidden.
        If frmChart.Visible Then
            frmChart.BringToFront()
        End If
        frmChart.Show()
    End Sub

    ''' <summary>
    ''' Points the property grid at the active path's fabrication settings. This needs both an
    ''' active component and an active path, and the message box names whichever one is missing.
    ''' </summary>
    Private Sub mnuFabricationActivateFabrication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFabricationActivateFabrication.Click
        If objActiveComponent Is Nothing Then
            MessageBox.Show("There is no active cam.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If Not objActivePath Is Nothing Then
                Me.grdData.SelectedObject = objActivePath.objFabrication
            Else
                MessageBox.Show("A path is not active.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub mnuFilePrintForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilePrintForm.Click
        ' The form is captured before the page setup dialog opens, so the dialog does not appear
        ' in the capture.
        Me.CaptureForm1()
        Dim PSD As New PageSetupDialog

        With PSD
            .AllowMargins = True
            .AllowOrientation = True
            .AllowPaper = True
            .AllowPrinter = True
            .ShowHelp = True
            .ShowNetwork = True
        End With

        Dim PrintDocument1 As New System.Drawing.Printing.PrintDocument
        PSD.Document = PrintDocument1
        PSD.Document.DocumentName = "BraleNex"
        ' These defaults show up in the dialog. PrintDocument margins are in hundredths of an
        ' inch, so 10 is a tenth of an inch on each edge, and the page is set to landscape.
        With PSD.Document.DefaultPageSettings
            .Margins.Top = 10
            .Margins.Left = 10
            .Margins.Right = 10
            .Margins.Bottom = 10
            .Landscape = True
        End With

        Try
            If PSD.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A new PrintDocument in the form field pd receives the printer and page choices
                ' the user confirmed. The Catch below turns any dialog or printing exception into
                ' a message box instead of ending the program.
                pd = New Drawing.Printing.PrintDocument
                pd.PrinterSettings = PSD.PrinterSettings
                pd.DefaultPageSettings = PSD.PageSettings
                ' The printer and page settings chosen in the dialog are applied to the document
                ' that prints.
                pd.Print()
                pd.Dispose()
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, "EvroRixSE - Print Form")
        End Try

    End Sub

    ''' <summary>
    ''' A segment is deleted only when the active component is a cube or cylinder blank, a path is
    ''' active and the path has more than one segment. Grid row r removes collection item r+1,
    ''' matching the one-based indexing this form uses, as in colComponents(1). Row 0 and any row at
    ''' or past the segment count remove nothing. For example, with 4 segments, row 2 removes item
    ''' 3, while rows 0 and 4 leave the path unchanged.
    ''' </summary>
    Private Sub mnuSegementGridDeleteSegment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSegementGridDeleteSegment.Click
        If Not objActiveComponent Is Nothing Then
            If TypeOf objActiveComponent Is CamBlankCube Or TypeOf objActiveComponent Is CamBlankCylinder Then

                If Not objActivePath Is Nothing Then
                    If objActivePath.colSegments.Count > 1 Then
                        If Me.SegmentGrid.CurrentCell.RowIndex > 0 Then
                            If Me.SegmentGrid.CurrentCell.RowIndex < objActivePath.colSegments.Count Then
                                objActivePath.colSegments.Remove(Me.SegmentGrid.CurrentCell.RowIndex + 1)
                            End If
                        End If
                    Else
                        MessageBox.Show("The last remaining segment cannot be removed.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        End If
        ' The grid is rebuilt on every call, even when nothing was removed, so its rows always
        ' follow colSegments.
        ClearSegmentGrid()
        UpdateSegmentGrid()
    End Sub

    Private Sub mnuFileSavePathAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSavePathAs.Click
        ' Without an active path there is nothing to serialize, so the handler returns before any
        ' dialog opens.
        If objActivePath Is Nothing = True Then Exit Sub

        Dim strFileName As String
        ' SoapFormatter writes the whole object graph of objActivePath as SOAP XML. The File
        ' streaming context tells serialization callbacks that the target is a file.
        Dim f As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))

        SaveFileDialog1.FileName = "Path01.ctxpth"
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "BraleNex paths *.ctxpth|*.ctxpth"
        SaveFileDialog1.FilterIndex = 2

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strFileName = Me.SaveFileDialog1.FileName
            ' FileMode.Create replaces any existing file of the same name.
            Dim s As New System.IO.FileStream(strFileName, System.IO.FileMode.Create)
            f.Serialize(s, objActivePath)
            s.Close()
            ' The file joins the recent-files list only after Serialize and Close have run without
            ' an exception.
            objOptions.AddRecentFile(strFileName)
        End If
    End Sub

    Private Sub tlsStandardSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsStandardSave.Click
        SaveComponent()
    End Sub

    Private Sub tlsStandardSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsStandardSaveAll.Click
        ' Calls the menu handler directly, so the toolbar button and the menu item save exactly
        ' the same way.
        mnuFileSaveAll_Click(sender, e)
    End Sub

    Private Sub tlsStandardOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsStandardOpen.Click
        'Open a .ctxasm or .ctxcom file

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "EvroRixSE Files *.ctxasm;*.ctxcom|*.ctxasm;*.ctxcom"
        OpenFileDialog1.FilterIndex = 2
        ' The dialog opens at the current assembly's full path.
        OpenFileDialog1.FileName = objAssyCI.strFullName


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor ' Change mouse cursor to an hourglass.

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The file type is chosen by the last three characters. A name ending in asm becomes
            ' the assembly's stored full name and goes through OpenAssembly. Any other name, such
            ' as a .ctxcom file, goes to OpenComponent with False as its second argument.
            ' Cancelling only sets blnRedraw.
            If Strings.Right(OpenFileDialog1.FileName, 3) = "asm" Then
                objAssyCI.strFullName = OpenFileDialog1.FileName
                OpenAssembly(objAssyCI.strFullName)
            Else
                OpenComponent(OpenFileDialog1.FileName, False)
            End If
        Else
            blnRedraw = True
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Arrow

    End Sub

    Private Sub mnuViewRedrawFitAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewRedrawFitAll.Click
        ' Fit All does nothing when no components are loaded. Otherwise it zeroes the drive angle
        ' of the first component and of the second if there is one, then centres the origin on
        ' picScreen and clears both rotations before subZoomToFit runs. For example, an 800 by 600
        ' picScreen gives an origin of 400, 300.
        If colComponents.Count() = 0 Then Exit Sub
        colComponents(1).sngdriveAngle = 0
        If colComponents.Count() > 1 Then
            colComponents(2).sngdriveAngle = 0
        End If


        cI = 1 'FIRST SET THE FACTOR BACK TO 1 FOR AN ACCURATE DRAWING AREA
        Me.sngZeroX = CSng(Me.picScreen.Width / 2)
        Me.sngZeroY = CSng(Me.picScreen.Height / 2)
        Me.rotX = 0
        Me.rotY = 0
        subZoomToFit()

        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub

    Private Sub mnuViewSetDriveAngleto0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSetDriveAngleto0.Click
        SetDriveAngleto0()
    End Sub
    ''' <summary>
    ''' Public, so other code can zero every component's drive angle, not just this menu item.
    ''' Unlike Fit All, it walks the whole collection.
    ''' </summary>
    Public Sub SetDriveAngleto0()
        For Each CamComponent In colComponents
            CamComponent.sngDriveAngle = 0
        Next
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' The grid may show either a path or a blank. A path is replaced by its blank so the hub check
    ''' below works for both. Side index 2 is the top side and index 1 the bottom. Because objCam is
    ''' typed Object, these member calls are resolved at run time.
    ''' </summary>
    Private Sub mnuToolsCopyHubTopSide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsCopyHubTopSide.Click
        Dim objCam As Object = grdData.SelectedObject

        If TypeOf (objCam) Is CamPath Then
            Dim oPath As CamPath
            oPath = CType(objCam, CamPath)
            objCam = oPath.objBlank
        End If
        If TypeOf objCam Is CamBlankCylinder Then
            ' Dividing by INCH stores the values in inches. For example, if INCH were 10, a stored
            ' diameter of 20 would be buffered as 2. Setting IsEmpty to False is what allows the
            ' paste handlers to run.
            myCopyHub.dblChamfer = objCam.dblHubFilletSide(2) / objCam.INCH
            myCopyHub.dblProjection = objCam.dblHubProjectionSide(2) / objCam.INCH
            myCopyHub.dblHubDiameter = objCam.dblHubDiameterSide(2) / objCam.INCH
            myCopyHub.IsEmpty = False
        Else
            MessageBox.Show("A cam with a cylinder base must be the active part.", "EvroRixSE - Copy Hub", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Same as the top-side copy, but reads side index 1.
    ''' </summary>
    Private Sub mnuToolsCopyHubBottomSide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsCopyHubBottomSide.Click
        Dim objCam As Object = grdData.SelectedObject

        If TypeOf (objCam) Is CamPath Then
            Dim oPath As CamPath
            oPath = CType(objCam, CamPath)
            objCam = oPath.objBlank
        End If

        If TypeOf objCam Is CamBlankCylinder Then
            myCopyHub.dblChamfer = objCam.dblHubFilletSide(1) / objCam.INCH
            myCopyHub.dblProjection = objCam.dblHubProjectionSide(1) / objCam.INCH
            myCopyHub.dblHubDiameter = objCam.dblHubDiameterSide(1) / objCam.INCH
            myCopyHub.IsEmpty = False
        Else
            MessageBox.Show("A cam with a cylinder base must be the active part.", "EvroRixSE - Copy Hub", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Pasting multiplies by the target blank's INCH, which undoes the division done on copy. A hub
    ''' copied from a blank with a different INCH factor is therefore rescaled to this one. Only the
    ''' grid is refreshed here, not picScreen.
    ''' </summary>
    Private Sub mnuToolsPasteHubToTopSide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsPasteHubToTopSide.Click
        Dim objCam As Object = grdData.SelectedObject

        If TypeOf (objCam) Is CamPath Then
            Dim oPath As CamPath
            oPath = CType(objCam, CamPath)
            objCam = oPath.objBlank
        End If

        If TypeOf objCam Is CamBlankCylinder Then
            If myCopyHub.IsEmpty = True Then
                MessageBox.Show("The hub copy clipboard is empty.", "EvroRixSE")
            Else
                objCam.dblHubFilletSide(2) = myCopyHub.dblChamfer * objCam.INCH
                objCam.dblHubProjectionSide(2) = myCopyHub.dblProjection * objCam.INCH
                objCam.dblHubDiameterSide(2) = myCopyHub.dblHubDiameter * objCam.INCH
                Me.grdData.Refresh()
            End If
        Else
            MessageBox.Show("A cam with a cylinder base must be the active part.", "EvroRixSE - Copy Hub", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Same as the top-side paste, but writes side index 1.
    ''' </summary>
    Private Sub mnuToolsPasteHubToBottomSide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsPasteHubToBottomSide.Click
        Dim objCam As Object = grdData.SelectedObject

        If TypeOf (objCam) Is CamPath Then
            Dim oPath As CamPath
            oPath = CType(objCam, CamPath)
            objCam = oPath.objBlank
        End If

        If TypeOf objCam Is CamBlankCylinder Then
            If myCopyHub.IsEmpty = True Then
                MessageBox.Show("The hub copy clipboard is empty.", "EvroRixSE")
            Else
                objCam.dblHubFilletSide(1) = myCopyHub.dblChamfer * objCam.INCH
                objCam.dblHubProjectionSide(1) = myCopyHub.dblProjection * objCam.INCH
                objCam.dblHubDiameterSide(1) = myCopyHub.dblHubDiameter * objCam.INCH
                Me.grdData.Refresh()
            End If
        Else
            MessageBox.Show("A cam with a cylinder base must be the active part.", "EvroRixSE - Copy Hub", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Swaps every hub value between sides 1 and 2, using myCopyHub as the temporary holder. The
    ''' values are not divided by INCH here, so they stay in stored units. Afterwards the buffer
    ''' holds the old top-side values, replacing anything copied before, and IsEmpty keeps whatever
    ''' value it had.
    ''' </summary>
    Private Sub mnuToolsSwapHubSides_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsSwapHubSides.Click
        Dim objCam As Object = grdData.SelectedObject

        If TypeOf (objCam) Is CamPath Then
            Dim oPath As CamPath
            oPath = CType(objCam, CamPath)
            objCam = oPath.objBlank
        End If

        If TypeOf objCam Is CamBlankCylinder Then
            myCopyHub.dblChamfer = objCam.dblHubFilletSide(2)
            myCopyHub.dblProjection = objCam.dblHubProjectionSide(2)
            myCopyHub.dblHubDiameter = objCam.dblHubDiameterSide(2)
            objCam.dblHubFilletSide(2) = objCam.dblHubFilletSide(1)
            objCam.dblHubProjectionSide(2) = objCam.dblHubProjectionSide(1)
            objCam.dblHubDiameterSide(2) = objCam.dblHubDiameterSide(1)
            objCam.dblHubFilletSide(1) = myCopyHub.dblChamfer
            objCam.dblHubProjectionside(1) = myCopyHub.dblProjection
            objCam.dblHubDiameterSide(1) = myCopyHub.dblHubDiameter
            ' Both the grid and the drawing are repainted, since the swap changes the visible
            ' shape.
            Me.grdData.Refresh()
            If Me.picScreen IsNot Nothing Then
                Me.picScreen.Refresh()
            End If
        Else
            MessageBox.Show("A cam with a cylinder base must be the active part.", "EvroRixSE - Copy Hub", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub mnuViewCollapseGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewCollapseGrid.Click
        grdData.CollapseAllGridItems()
    End Sub

    Private Sub mnuExpandGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpandGrid.Click
        grdData.ExpandAllGridItems()
    End Sub

    ''' <summary>
    ''' The current Checked value decides the new state. A checked item hides its toolbar and clears
    ''' its option, and an unchecked item shows the toolbar and sets the option. The handler does
    ''' not change Checked itself. SaveOptions stores the choice on every click.
    ''' </summary>
    Private Sub mnuViewToolbarsStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsStandard.Click
        If mnuViewToolbarsStandard.Checked = True Then
            objOptions.blnViewToolbarsStandard = False
            tlsStandard.Visible = False
        Else
            objOptions.blnViewToolbarsStandard = True
            tlsStandard.Visible = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' Same toggle pattern as the standard toolbar, for tlsView.
    ''' </summary>
    Private Sub mnuViewToolbarsView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsView.Click
        If mnuViewToolbarsView.Checked = True Then
            objOptions.blnViewToolbarsView = False
            tlsView.Visible = False
        Else
            objOptions.blnViewToolbarsView = True
            tlsView.Visible = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' Same toggle pattern, for tlsStandardViews.
    ''' </summary>
    Private Sub mnuViewToolbarsStandardViews_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsStandardViews.Click
        If mnuViewToolbarsStandardViews.Checked = True Then
            objOptions.blnViewToolbarsStandardViews = False
            tlsStandardViews.Visible = False
        Else
            objOptions.blnViewToolbarsStandardViews = True
            tlsStandardViews.Visible = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' Same toggle pattern, for tlsSimulation.
    ''' </summary>
    Private Sub mnuViewToolbarsSimulation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsSimulation.Click
        If mnuViewToolbarsSimulation.Checked = True Then
            objOptions.blnViewToolbarsSimulation = False
            tlsSimulation.Visible = False
        Else
            objOptions.blnViewToolbarsSimulation = True
            tlsSimulation.Visible = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' Same toggle pattern, for tlsInsert.
    ''' </summary>
    Private Sub mnuViewToolbarsInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsInsert.Click
        If mnuViewToolbarsInsert.Checked = True Then
            objOptions.blnViewToolbarsInsert = False
            tlsInsert.Visible = False
        Else
            objOptions.blnViewToolbarsInsert = True
            tlsInsert.Visible = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' Only the Show_XY_Readout option flips here; no control is shown or hidden. The grid refresh
    ''' shows the new value, and SaveOptions stores it.
    ''' </summary>
    Private Sub mnuViewShowXYReadout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewShowXYReadout.Click
        If mnuViewShowXYReadout.Checked = True Then
            objOptions.Show_XY_Readout = False
        Else
            objOptions.Show_XY_Readout = True
        End If
        grdData.Refresh()
        SaveOptions()
    End Sub

    ''' <summary>
    ''' With no simulation running, every component's drive angle goes back to zero. During a
    ''' simulation, only the NC file position is rewound to 0 and the drive angles are left alone.
    ''' </summary>
    Private Sub tlsVCRZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsVCRZero.Click
        If objActiveSim.blnSimulationActive = False Then
            For Each CamComponent In colComponents
                CamComponent.sngDriveAngle = 0
            Next
        Else
            objActiveSim.intNCFilePos = 0
        End If
        If Me.picScreen IsNot Nothing Then
            Me.picScreen.Refresh()
        End If
    End Sub


    Private Sub mnuCADToolsCreateModels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCADToolsCreateModels.Click
        OpenCADCreate()
    End Sub

    Private Sub OpenCADCreate()
        ' When the grid is not showing a component, the active component is put back into the grid
        ' first. ComponentActiveInGrid is then asked again, so the checks below see the reselected
        ' object.
        If Not (ComponentActiveInGrid() = ComponentActiveType.ComponentActive) Then
            If Not objActiveComponent Is Nothing Then
                grdData.SelectedObject = objActiveComponent
            End If
        End If

        If (ComponentActiveInGrid() = ComponentActiveType.Options) Then
            MessageBox.Show("The Options are active, please make a component active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If
        If (ComponentActiveInGrid() = ComponentActiveType.Registration) Then
            MessageBox.Show("The Registration is active, please make a component active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If

        If (ComponentActiveInGrid() = ComponentActiveType.Other) Then
            MessageBox.Show("Make a component active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If
        If (ComponentActiveInGrid() = ComponentActiveType.AnnotationSelectorActive) Then
            MessageBox.Show("The Annotation Selector is active, please make a component active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' blnCreatingModel is True only while the modal dialog is open, because ShowDialog does
        ' not return until the dialog closes.
        blnCreatingModel = True
        frmCreateModels.ShowDialog()
        blnCreatingModel = False
    End Sub

    Private Sub mnuHelpRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegistration.Click
        ' The window title shows the application's major version while the registration dialog is
        ' open. The menu flag is set before the modal dialog opens.
        Me.Text = "EvroRixSE - [ " & My.Application.Info.Version.Major.ToString & " Registration ]"
        blnLoadingRegistrationFromMenu = True
        frmRegistration.ShowDialog()
    End Sub

    Private Sub mnuHelpHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpHelp.Click
        Dim HelpFile As String = "http://help.example/bralenex/FlashHelp/bralenexhelp.htm"
        ' Process.Start passes the help address to the shell, which opens it with the default
        ' handler.
        System.Diagnostics.Process.Start(HelpFile)

    End Sub

    Private Sub mnuHelpEvroRixHelpforCAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpEvroRixHelpforCAD.Click
    End Sub

End Class
