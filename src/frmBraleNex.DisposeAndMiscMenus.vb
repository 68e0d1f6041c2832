Option Strict Off
Option Explicit On

Partial Public Class frmBraleNex

    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing is True), while the base
        ' Dispose runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region

    Private Sub mnuHelpTutorialsConjugateDiskCam_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpTutorialsConjugateDiskCam.Click

        ' The tutorial is looked up in the Documents folder beside the executable, so the result
        ' does not depend on the working directory.
        Dim strFullName As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Documents", "ConjugateTutorial.pdf")

        If System.IO.File.Exists(strFullName) Then
            Try
                ' Process.Start opens the PDF with whatever application the shell associates with
                ' it, and any exception from that call is reported as a missing viewer.
                System.Diagnostics.Process.Start(strFullName)
            Catch ex As Exception
                MessageBox.Show("The BraleNex.pdf requires Adobe Acrobat.", "EvroRixSE", MessageBoxButtons.OK)
            End Try
        Else ' File.Exists
            MessageBox.Show("The " + System.Windows.Forms.Application.StartupPath + "\Documents\ConjugateTutorial.pdf could not be located.", "EvroRixSE", MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub mnuSampleCamsConstantVelocity_Click(sender As System.Object, e As System.EventArgs) Handles mnuSampleCamsConstantVelocity.Click

    End Sub

    Private Sub mnuHelpViaInternet_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpViaInternet.Click
        System.Diagnostics.Process.Start("http://www.vendor.example/bralenex/FlashHelp/bralenexhelp.htm")
    End Sub

    Private Sub mnuHelpMediaPage_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpMediaPage.Click

        System.Diagnostics.Process.Start("http://www.vendor.example/media.htm")
    End Sub

    Private Sub mnuFile800x600_Click(sender As System.Object, e As System.EventArgs) Handles mnuFile800x600.Click

        ' Sets the outer window size to 800 by 600 pixels, border and title bar included.
        Me.Height = 600
        Me.Width = 800
    End Sub

    Private Sub mnuCADQuickCreateSS_Click(sender As System.Object, e As System.EventArgs) Handles mnuCADQuickCreateSS.Click
        ' The three quick-create items differ only in the number passed to CreatCADPart: 1, 2 and
        ' 3.
        frmCreateModels.CreatCADPart(1)
    End Sub

    Private Sub mnuCADQuickCreateSegments_Click(sender As System.Object, e As System.EventArgs) Handles mnuCADQuickCreateSegments.Click
        frmCreateModels.CreatCADPart(2)
    End Sub

    Private Sub mnuCADQuickCreateAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuCADQuickCreateAll.Click
        frmCreateModels.CreatCADPart(3)
    End Sub

    Private Sub mnuCADQuickCreate_Click(sender As System.Object, e As System.EventArgs) Handles mnuCADQuickCreate.Click

    End Sub

    Private Sub mnuHelpCheckForUpdate_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpCheckForUpdate.Click
        CheckForUpdateUser()
    End Sub


    Private Sub mnuToolsCreateDXF_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsCreateDXF.Click
        ' The DXF is built from the currently active path, whichever component owns it.
        CreateDXF(objActivePath)
    End Sub

    Private Sub mnuAddPathFromFile_Click(sender As System.Object, e As System.EventArgs) Handles mnuAddPathFromFile.Click
        Dim objPath As CamPath
        Dim objSFI As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        Dim objStream As Object

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        ' Redraw is suspended while the path is loaded, and it is turned back on whichever way the
        ' method ends: cancel, load error or success.
        blnRedraw = False

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "BraleNex paths *.ctxpth|*.ctxpth"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.Title = "Add Path"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The SOAP formatter reads with a File streaming context, and the types named in the
            ' file are resolved through CamFileBinder.
            objSFI = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File)) With {.Binder = New CamFileBinder}
            objStream = Nothing

            Dim objStreamIn1 As New System.IO.FileStream(OpenFileDialog1.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Try
                ' The cast fails if the file holds an object other than a CamPath, and that
                ' failure is handled by the Catch below like any other read error.
                objPath = CType(objSFI.Deserialize(objStreamIn1), CamPath)

                objActivePath = objPath

                'Set path name Same as blank name.
                objPath.Cam_Blank_Name = objActiveComponent.Name_Cam_Blank

                ' Check if path is properly serialized for the blank and adjust if not.
                If TypeOf objActiveComponent Is CamBlankCube Then
                    ' On a cube blank only Lower and Upper surfaces are kept, and any other value
                    ' is forced to Upper; for example, a path saved with "Cylinder" becomes
                    ' "Upper".
                    If objPath.Path_Surface = PathSurface.Lower.ToString Or objPath.Path_Surface = PathSurface.Upper.ToString Then

                    Else
                        objPath.Path_Surface = (PathSurface.Upper.ToString)
                    End If

                ElseIf TypeOf objActiveComponent Is CamBlankCylinder Then

                    ' On a cylinder blank a Lower or Upper surface becomes Cylinder, and any other
                    ' value is left as read.
                    If objPath.Path_Surface = PathSurface.Lower.ToString Or objPath.Path_Surface = PathSurface.Upper.ToString Then
                        objPath.Path_Surface = (PathSurface.Cylinder.ToString)
                    End If

                End If

                'Find a unique path name for non-multiaxis paths.

                For Each objCamPathTemp As CamPath In objActiveComponent.colpaths
                    ' A clash is fixed by putting the collection count plus one in front of the
                    ' name: with 3 paths and a duplicate "Rise", the name becomes "4Rise". Later
                    ' paths in the loop are compared against the new name.
                    If objCamPathTemp.strName = objPath.strName Then
                        objPath.strName = CStr(objActiveComponent.colpaths.count + 1) & objPath.strName
                        objActivePath = objPath     ' renaming refreshes the selector, which picks the old path
                    End If
                Next

                ' The path is added only after the loop, so the collection is not changed while
                ' For Each is walking it.
                objActiveComponent.colPaths.Add(objActivePath)

                ' The grid, the segment grid and the part list are refreshed, and then the
                ' selector is set by its display text, built as the blank name, a space and the
                ' path name in angle brackets.
                grdData.SelectedObject = objActivePath
                UpdateSegmentGrid()
                UpdateActivePartLists(True)
                cboActivePart.SelectedItem = objPath.Cam_Blank_Name & " <" & objPath.strName & ">"

            Catch ex As Exception

                ' The cursor is restored before the message box, so the user does not see the busy
                ' cursor while reading the error.
                Me.Cursor = System.Windows.Forms.Cursors.Arrow

                MessageBox.Show("Error " & ex.Message & " occurred opening the path.", "EvroRixSE - Path Add")
                ' The stream is closed here because the Exit Sub skips the Close that follows the
                ' Try block.
                objStreamIn1.Close()
                blnRedraw = True
                Exit Sub
            End Try

            objStreamIn1.Close()

        Else
            ' When the dialog is cancelled the flags are restored and nothing is loaded.
            blnRedraw = True
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            Exit Sub

        End If
        'enable screen updates
        Me.Cursor = System.Windows.Forms.Cursors.Arrow

        blnRedraw = True


    End Sub

    Private Sub grdData_Click(sender As System.Object, e As System.EventArgs) Handles grdData.Click

    End Sub

    Private Sub picScreen_DoubleClick(sender As System.Object, e As System.EventArgs) Handles picScreen.DoubleClick

        ' The flag asks for a recalculation, and Refresh repaints the picture box at once instead
        ' of waiting for the next invalidation.
        blnRecalculate = True
        picScreen.Refresh()
    End Sub

    Private Sub mnuFileAVI1_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAVI1.Click

        ' The four capture items differ only in the multiple passed: 1, 2, 5 or 10.
        mnuFileCaptureToFileMultiples(1)



    End Sub

    Private Sub mnuFileAVI2_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAVI2.Click
        mnuFileCaptureToFileMultiples(2)

    End Sub

    Private Sub mnuFileAVI5_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAVI5.Click
        mnuFileCaptureToFileMultiples(5)

    End Sub

    Private Sub mnuFileAVI10_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAVI10.Click
        mnuFileCaptureToFileMultiples(10)
    End Sub

    Private Sub mnuSampleCamsConjugateDisk01_Click(sender As System.Object, e As System.EventArgs) Handles mnuSampleCamsConjugateDisk01.Click

        Dim strFullName As String

        ' The sample component is read from the SampleCams folder under the executable's Documents
        ' folder.
        strFullName = System.Windows.Forms.Application.StartupPath + "\Documents\SampleCams\SampleDiskConjugate01.ctxcom"
        OpenComponent(strFullName, False)

        ' After loading, the view is set to isometric and then zoomed to fit the loaded component.
        subIsometric()
        subZoomToFit()


    End Sub

    Private Sub mnuFileAnimation_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAnimation.Click

    End Sub

    Private Sub btnSwap_Click(sender As System.Object, e As System.EventArgs) Handles btnSwap.Click

        ' Toggles the grid between the active component and the active path. Any state other than
        ' the two tested, for example a fabrication being shown, falls back to the path.
        If ComponentActiveInGrid() = ComponentActiveType.ComponentActive Then
            grdData.SelectedObject = objActivePath
        ElseIf ComponentActiveInGrid() = ComponentActiveType.PathActive Then
            grdData.SelectedObject = objActiveComponent
        Else
            grdData.SelectedObject = objActivePath
        End If

        grdData.Refresh()
    End Sub

    Private Sub mnuSampleCamsUserInput01_Click(sender As System.Object, e As System.EventArgs) Handles mnuSampleCamsUserInput01.Click

        Dim strFullName As String

        strFullName = System.Windows.Forms.Application.StartupPath + "\Documents\SampleCams\CamCylinderUserInput1.ctxcom"
        OpenComponent(strFullName, False)

        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuFileSaveAssemblyAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSaveAssemblyAs.Click
        Dim objSF As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        Dim c As Object

        ' The assembly is saved with the same File streaming context the loaders use, but without
        ' a binder.
        objSF = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE Assemblies *.ctxasm|*.ctxasm"
        SaveFileDialog1.FilterIndex = 2
        ' The dialog starts at the assembly's current file name, so Save As proposes the existing
        ' location.
        SaveFileDialog1.FileName = objAssyCI.strFullName

        SaveFileDialog1.Title = "Save Assembly As"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The chosen name is stored in the assembly before serialization, so the saved file
            ' records its own path.
            objAssyCI.strFullName = SaveFileDialog1.FileName

            Dim intResult As Short = -1

            ListAssemblyComponents()
            ' FileMode.Create overwrites an existing file or makes a new one, and CheckFileExists
            ' is False so that new names are accepted.
            Dim objStream As System.IO.FileStream = New System.IO.FileStream(objAssyCI.strFullName, System.IO.FileMode.Create)
            objSF.Serialize(objStream, objAssyCI)

            objStream.Close()

        Else
            ' A cancelled dialog only reports that nothing was saved; the assembly's stored name
            ' is left as it was.
            MessageBox.Show("File not saved.", "EvroRixSE")
        End If

    End Sub

    Private Sub mnuToolsCreateDisplamentText_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsCreateDisplamentText.Click

        ' Writes the active path's displacement data in the text format.
        CreateDisplacementFile(FileType.Text, objActivePath)

    End Sub

    Private Sub mnuSampleCamsNoDwell_Click(sender As System.Object, e As System.EventArgs) Handles mnuSampleCamsNoDwell.Click
    End Sub

End Class
