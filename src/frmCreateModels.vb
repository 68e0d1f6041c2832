''' <summary>
''' A dialog that previews, then builds, CAD part files for cam blanks and their paths. UpdateList
''' builds the text in txtExistingFiles that says which part files would be created, reused or
''' overwritten. That text depends on the checked option, the cboModelCreate index and the optional
''' output folder, and it is rebuilt on load, on each option change and after a folder is picked.
''' CreatCADPart then acts on the checked option: it creates the active blank, only the active path,
''' or every component in colComponents placed into one new assembly. m_strCadFileLocation decides
''' the directory in both methods, and blnCreatingModel is raised around each CAD call and lowered
''' after it.
''' </summary>
Public Class frmCreateModels
    ''' <summary>
    ''' Read by both UpdateList and CreatCADPart, so the previewed file names match the files
    ''' actually saved; it is only set from the browse button.
    ''' </summary>
    Private m_strCadFileLocation As String = "" 'If this is blank, the model will be saved in the part directory, otherwise it will be saved in this directory.

    ''' <summary>
    ''' intModels is the cboModelCreate index, and it only matters when neither the active-cam
    ''' option nor the create-all option is checked. Index 0 lists existing files as used, 1 and 2
    ''' list them as overwritten, and any other value leaves both lists empty. For example, a
    ''' component "B1" whose strPath is "C:\Parts", with no folder chosen, is checked as
    ''' "C:\Parts\B1" &amp; strPartExtension.
    ''' </summary>
    Private Sub UpdateList(ByVal intModels As Short)

        Dim objComponent As Object
        Dim blnFileExists As Boolean
        Dim strExistingFiles As String = ""
        Dim strExistingAsm As String = ""
        Dim strComp As String = ""
        Dim strPath As String = ""

        ' With no components the method returns before touching txtExistingFiles, so the earlier
        ' preview text stays on screen.
        If colComponents.Count = 0 Then Exit Sub

        ' In this mode the component comes from the grid selection, and a selected CamPath
        ' resolves to its blank. Any other selection exits and leaves the previous text unchanged.
        If optCreateActiveCamAndPaths.Checked Then
            If TypeOf frmBraleNex.grdData.SelectedObject Is CamPath Then
                Dim objPath As CamPath = CType(frmBraleNex.grdData.SelectedObject, CamPath)
                objComponent = objPath.objBlank
            ElseIf TypeOf frmBraleNex.grdData.SelectedObject Is CamBlankCube Then
                objComponent = frmBraleNex.grdData.SelectedObject
            ElseIf TypeOf frmBraleNex.grdData.SelectedObject Is CamBlankCylinder Then
                objComponent = frmBraleNex.grdData.SelectedObject
            Else
                Exit Sub
            End If
            If m_strCadFileLocation = "" Then
                strPath = objComponent.strPath & "\"
            Else
                strPath = m_strCadFileLocation + "\"
            End If
            blnFileExists = DetermineIfFileExists(strPath & objComponent.strname & strPartExtension)

            strExistingFiles = "The following component will be created but not saved to a CAD file:" & vbNewLine & objComponent.strname

            ' Only the create-all branch enables this combo; both other branches disable it.
            cboModelCreate.Enabled = False
        Else
            ' Create-all reports every existing file as overwritten, whatever intModels holds.
            If optCreateAll.Checked Then
                For Each objComponent In colComponents
                    If m_strCadFileLocation = "" Then
                        strPath = objComponent.strPath & "\"
                    Else
                        strPath = m_strCadFileLocation + "\"
                    End If
                    blnFileExists = DetermineIfFileExists(strPath & objComponent.strname & strPartExtension)
                    If blnFileExists Then
                        ' The first file found gets the header line and later ones are appended
                        ' one per line, so two existing parts produce the header plus two path
                        ' lines.
                        If strExistingFiles = "" Then
                            strExistingFiles = "The following existing component(s) will be overwritten:" & vbNewLine _
                                & strPath & objComponent.strname & strPartExtension
                        Else
                            strExistingFiles = strExistingFiles & vbNewLine & strPath _
                            & objComponent.strname & strPartExtension
                        End If
                    Else
                        If strComp = "" Then
                            strComp = "The following component(s) will be created:"
                            strComp = strComp & vbNewLine & strPath _
                                    & objComponent.strname & strPartExtension
                        Else
                            strComp = strComp & vbNewLine & strPath _
                            & objComponent.strname & strPartExtension
                        End If
                    End If
                Next

                cboModelCreate.Enabled = True
            Else
                ' This branch also covers the active-path-only option, which still picks its
                ' wording from the now disabled combo's index.
                cboModelCreate.Enabled = False
                Select Case intModels
                    Case 0 'Create missing only 

                        For Each objComponent In colComponents
                            If m_strCadFileLocation = "" Then
                                strPath = objComponent.strPath & "\"
                            Else
                                strPath = m_strCadFileLocation + "\"
                            End If
                            blnFileExists = DetermineIfFileExists(strPath & objComponent.strname & strPartExtension)
                            If blnFileExists Then
                                If strExistingFiles = "" Then
                                    strExistingFiles = "The following existing component(s) will be used:" & vbNewLine & strPath _
                                        & objComponent.strname & strPartExtension
                                Else
                                    strExistingFiles = strExistingFiles & vbNewLine & strPath _
                                  & objComponent.strname & strPartExtension
                                End If
                            Else
                                If strComp = "" Then
                                    strComp = "The following component(s) will be created:"
                                    strComp = strComp & vbNewLine & strPath _
                                            & objComponent.strname & strPartExtension
                                Else
                                    strComp = strComp & vbNewLine & strPath _
                                    & objComponent.strname & strPartExtension
                                End If
                            End If
                        Next

                    ' Both indexes produce the same preview text.
                    Case 1, 2 'overwrite all, existing first
                        For Each objComponent In colComponents
                            If m_strCadFileLocation = "" Then
                                strPath = objComponent.strPath & "\"
                            Else
                                strPath = m_strCadFileLocation + "\"
                            End If
                            blnFileExists = DetermineIfFileExists(strPath & objComponent.strname & strPartExtension)
                            If blnFileExists Then
                                If strExistingFiles = "" Then
                                    strExistingFiles = "The following component(s) will be overwritten:" & vbNewLine _
                                        & strPath & objComponent.strname & strPartExtension
                                Else
                                    strExistingFiles = strExistingFiles & vbNewLine & strPath _
                                    & objComponent.strname & strPartExtension
                                End If
                            Else
                                If strComp = "" Then
                                    strComp = "The following component(s) will be created:"
                                    strComp = strComp & vbNewLine & strPath _
                                            & objComponent.strname & strPartExtension
                                Else
                                    strComp = strComp & vbNewLine & strPath _
                                    & objComponent.strname & strPartExtension
                                End If
                            End If
                        Next
                End Select
            End If
        End If


        ' The sections are joined with line breaks even when empty, so an empty section appears as
        ' a blank line.
        txtExistingFiles.Text = strExistingFiles + vbNewLine + strExistingAsm + vbNewLine + strComp

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Passing 0 leaves cboPathCreate at whatever the user selected.
        CreatCADPart(0)
    End Sub


    ''' <summary>
    ''' Public, so callers can preset the path choice: intPathOption 1, 2 or 3 selects cboPathCreate
    ''' index 0, 1 or 2, and any other value keeps the current choice. The work then depends on
    ''' which option is checked.
    ''' </summary>
    Public Sub CreatCADPart(ByVal intPathOption As Short)

        Select Case intPathOption
            Case 0
                'do nothing
            Case 1
                cboPathCreate.SelectedIndex = 0
            Case 2
                cboPathCreate.SelectedIndex = 1
            Case 3
                cboPathCreate.SelectedIndex = 2
        End Select

        Dim strText As String = ""
        Dim strExt As String = ""
        Dim strSort As String = ""
        Dim strExistingFiles As String = ""
        Dim sngProgress As Double = 1
        Dim strPath As String = ""
        Dim objCompToCreate As Object = Nothing

        ' Select Case True runs the first Case whose Checked is True; with none checked, Case Else
        ' only shows "Ready" and closes.
        Select Case True
            Case optCreateActiveCamAndPaths.Checked
                objCompToCreate = objActiveComponent
                ' The active component is pushed into the grid first so that ComponentActiveInGrid
                ' checks that object.
                frmBraleNex.grdData.SelectedObject = objActiveComponent

                If ComponentActiveInGrid() <> ComponentActiveType.ComponentActive Then
                    MessageBox.Show("A cam blank must be active in the property grid to create the model.", "EvroRixSE", MessageBoxButtons.OK)
                    Exit Sub
                End If

                txtMessage.Text = "Creating " & objCompToCreate.strName
                StatusStrip1.Refresh()

                ' The flag is cleared on both the failure and the success exit, so it never stays
                ' set after this branch.
                blnCreatingModel = True

                If CreatePartInCad(objCompToCreate, strExt) = False Then
                    MessageBox.Show(objCompToCreate.strName & " was not created or saved in CAD.", "EvroRixSE", MessageBoxButtons.OK)
                    blnCreatingModel = False
                    Exit Sub
                End If

                blnCreatingModel = False
                ' The form closes only on success; after a failure it stays open for another try.
                Me.Close()
                Exit Sub

            Case optCreateActivePathOnly.Checked

                txtMessage.Text = "Creating the active path on the current CAD part file."
                StatusStrip1.Refresh()
                blnCreatingModel = True

                'get the path index
                Dim intIndex As Short
                Dim objPath As CamPath

                ' intIndex ends as the 1-based position of the active path, matched by name, so
                ' the third path gives 3. If no name matches, it ends as the number of paths.
                For Each objPath In objActiveComponent.colPaths
                    intIndex = intIndex + 1
                    If objPath.Name_Path = objActivePath.Name_Path Then
                        Exit For
                    End If

                Next

                ' The form closes whatever CreatePathOnly returns.
                Dim blnOK As Boolean = CreatePathOnly(objActiveComponent, objActivePath.Name_Path, cboPathCreate.SelectedIndex, intIndex)
                blnCreatingModel = False

                Me.Close()

            Case optCreateAll.Checked

                txtMessage.Text = "Creating components and/or assembly"
                StatusStrip1.Refresh()

                blnCreatingModel = True

                ' Every component is saved where the list shows it and placed in one new
                ' assembly, at its X, Y and Z deltas.
                Dim objAssy As Object = StartNewAssembly(GetCAD(True, False), objActiveComponent.LengthUnits)
                ' The loop reuses objCompToCreate, and it keeps going after a failed component.
                For Each objCompToCreate In colComponents

                    txtMessage.Text = "Creating " & objCompToCreate.strName
                    StatusStrip1.Refresh()

                    blnCreatingModel = True

                    Dim blnOK As Boolean = False

                    ' Built the same way as the preview in UpdateList, so "B1" under "C:\Parts"
                    ' with no folder chosen is saved as "C:\Parts\B1" & strPartExtension.
                    strPath = If(m_strCadFileLocation = "", objCompToCreate.strPath, m_strCadFileLocation) & "\" & objCompToCreate.strName & strPartExtension
                    blnOK = CreatePartInCad(objCompToCreate, strPath)

                    blnCreatingModel = False

                    ' A failed part is reported and skipped. A created part is added to the
                    ' assembly only when StartNewAssembly returned an object.
                    If blnOK = False Then
                        MessageBox.Show(objCompToCreate.strName & " was not created in CAD.", "EvroRixSE", MessageBoxButtons.OK)
                    ElseIf objAssy IsNot Nothing Then
                        ' The same CadScale factor for CadUnits.ciM multiplies sngX, sngY and
                        ' sngZ, so a factor of 0.5 would place X 10 at 5. The axis is passed as
                        ' its name string.
                        Dim dblScale As Double = CadScale(objCompToCreate, CadUnits.ciM)
                        AddComponentToAssembly(GetCAD(True, False), objAssy, strPath, objCompToCreate.strName, objCompToCreate.sngX * dblScale, _
                                               objCompToCreate.sngY * dblScale, objCompToCreate.sngZ * dblScale, 0, objCompToCreate.Axis.ToString)
                    End If

                Next
                blnCreatingModel = False
                Me.Close()

            Case Else

                txtMessage.Text = "Ready"
                StatusStrip1.Refresh()

                Me.Close()
        End Select

    End Sub

    Private Function SaveCadAssembly(objCadAssy As Object, strName As String) As Boolean

    End Function

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult before Close lets a caller that used ShowDialog see Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ProgressBar1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboModelCreate_DropDown(sender As Object, e As EventArgs) Handles cboModelCreate.DropDown

    End Sub

    Private Sub frmCreateModels_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim apptPoint As Point
        ' The dialog opens 50 pixels right of and below the main form, so a main form at (100,
        ' 200) puts it at (150, 250).
        apptPoint.X = 50 + frmBraleNex.Location.X
        apptPoint.Y = 50 + frmBraleNex.Location.Y
        Me.Location = apptPoint

        ' Defaulting to index 0 before UpdateList avoids passing -1, which matches no Case and
        ' would list nothing for the per-choice modes.
        If cboModelCreate.SelectedIndex < 0 Then cboModelCreate.SelectedIndex = 0

        UpdateList(cboModelCreate.SelectedIndex)

        If cboPathCreate.SelectedIndex < 0 Then cboPathCreate.SelectedIndex = 0

    End Sub

    Private Sub optCreateAll_CheckedChanged(sender As Object, e As EventArgs) Handles optCreateAll.CheckedChanged
        ' Each option change rebuilds the preview, because the source of components and the
        ' wording depend on the checked option.
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub optCreateActiveCamAndPaths_CheckedChanged(sender As Object, e As EventArgs) Handles optCreateActiveCamAndPaths.CheckedChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub optCreateActivePathOnly_CheckedChanged(sender As Object, e As EventArgs) Handles optCreateActivePathOnly.CheckedChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub


    Private Sub txtMessage_TextChanged(sender As Object, e As EventArgs) Handles txtMessage.TextChanged
        ' Refresh repaints the status strip at once, so messages set between CAD calls show while
        ' the work is still running.
        StatusStrip1.Refresh()
    End Sub


    Private Sub btnBrowseCadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCadFolder.Click
        ' The folder changes only on OK; cancelling keeps the previous folder and the current
        ' preview.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_strCadFileLocation = FolderBrowserDialog1.SelectedPath
            UpdateList(cboModelCreate.SelectedIndex)
        End If
    End Sub


    Private Sub txtExistingFiles_TextChanged(sender As Object, e As EventArgs) Handles txtExistingFiles.TextChanged

    End Sub

    Private Sub cboModelCreate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboModelCreate.SelectedIndexChanged

    End Sub
End Class
