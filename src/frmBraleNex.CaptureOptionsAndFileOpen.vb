Imports SolidEdgeFramework
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO
Imports System.Runtime.Serialization
Imports VB = Microsoft.VisualBasic


Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ' Zero point of the drawing on the screen

    ' Captured image

    Private Sub SegmentGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles SegmentGrid.CellContentClick

        If SegmentGrid.RowCount = 0 Then Exit Sub

        If SegmentGrid.CurrentCell.ColumnIndex = 7 Then 'Config Button column
            If TypeOf (objActiveComponent) Is CamBlankCube Or _
                    TypeOf (objActiveComponent) Is CamBlankCylinder Then
                objActiveSegment = objActivePath.colSegments(SegmentGrid.CurrentCell.RowIndex + 1)
            End If
            If objActiveSegment.enmMotionType = SegmentType.Cycloidal Or _
                    objActiveSegment.enmMotionType = _
                    SegmentType.Harmonic Or _
                    objActiveSegment.enmMotionType = _
                    SegmentType.Modified_Sine Or _
                    objActiveSegment.enmMotionType = _
                    SegmentType.Cycloidal_Harmonic Or _
                    objActiveSegment.enmMotionType = _
                    SegmentType.Harmonic_Cycloidal Then
                frmConfigure.ShowDialog()
            ElseIf objActiveSegment.enmMotionType = _
                        SegmentType.Constant_Velocity Then
                frmConstantVelocity.ShowDialog()
            ElseIf objActiveSegment.enmMotionType = _
                        SegmentType.Terminal_Velocity Then
                frmTerminalVelocity.ShowDialog()
            ElseIf objActiveSegment.enmMotionType = _
                        SegmentType.User_Points Then
                frmUserPoints.ShowDialog()
            End If
        End If
        picScreen.Refresh()
        objActiveSegment = Nothing

    End Sub


    Private Sub mnuToolsOptions_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsOptions.Click
        Me.Text = "EvroRixSE - [Options]"
        grdData.SelectedObject = objOptions
    End Sub

    Private Sub mnuFileCaptureToFile_Click(sender As System.Object, e As System.EventArgs) _
        Handles mnuFileCaptureToFile.Click

        CaptureForm1()

        System.Windows.Forms.Clipboard.SetImage(m_Image)
        Dim strFile As String = "Cam.bmp"
        SaveFileDialog1.FileName = strFile
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE Bitmap Files *.bmp|*.bmp"
        SaveFileDialog1.FilterIndex = 2

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strFile = SaveFileDialog1.FileName

            m_Image.Save(strFile, System.Drawing.Imaging.ImageFormat.Bmp)
            MessageBox.Show("The image was saved to " & strFile, "EvroRixSE - Capture to file")
        End If
    End Sub

    Private Sub mnuFileCaptureToFileMultiples(intStep As Integer)
        'Added 5/29/2014

        Dim objComp As Object

        If colComponents.Count = 0 Then
            MessageBox.Show("There are no cams in the assembly to animate. ", "EvroRixSE")
            Exit Sub
        End If

        Dim strFolderPath As String

        If FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        strFolderPath = FolderBrowserDialog1.SelectedPath


        Dim result As DialogResult = MessageBox.Show("Any files in " & strFolderPath & " folder may be overwritten.", "EvroRixSE")

        If result = DialogResult.OK Then
            Pause(500)

            Dim i As Short

            objComp = colComponents.Item(1)
            objOptions.Animation_Speed = Options.AnimationSpeed.Very_Fast

            For i8 As Integer = 0 To 355 Step intStep

                Dim strFileName As String

                objComp.sngDriveAngle = i8 * 0.017453292519943295

                For i = 2 To colComponents.Count
                    ' Rotate each cam, based on its conjugacy to the master cam
                    Dim objConjComp As Object
                    objConjComp = colComponents.Item(i)
                    objConjComp.sngDriveAngle = objComp.sngDriveAngle
                Next

                picScreen.Refresh()
                Pause(500)

                CapturePicWindow()       ' capture the image

                System.Windows.Forms.Clipboard.SetDataObject(m_Image)
                strFileName = System.IO.Path.Combine(strFolderPath, "cam" & Format(i8, "000") & ".jpg")
                m_Image.Save(strFileName, System.Drawing.Imaging.ImageFormat.Jpeg)

            Next

            MessageBox.Show("Files were saved to " & strFolderPath.ToString & " folder.", "EvroRixSE")
        End If

    End Sub

    'CapturePicWindow is a capture of the drawing portion only, not entire picture
    Private Sub CapturePicWindow()

        exitFlag = False 'turn off the image capture when exit is pressed
        Pause(100) 'wait before capture to free mouse from click 

        Dim picGraphics As Graphics = _
            picScreen.CreateGraphics
        If m_Image IsNot Nothing Then m_Image.Dispose()
        m_Image = New Bitmap(picScreen.Width, _
            picScreen.Height, picGraphics)

        Dim g As Graphics = Graphics.FromImage(m_Image)

        Dim dc1 As IntPtr = picGraphics.GetHdc
        Dim dc2 As IntPtr = g.GetHdc

        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -2, -2, &HCC0020)

        picGraphics.ReleaseHdc(dc1)
        g.ReleaseHdc(dc2)
        g.Dispose()
        picGraphics.Dispose()

    End Sub

    'CaptureForm1 captures the entire form
    Private Sub CaptureForm1()

        exitFlag = False 'turn off the image capture when exit is pressed
        Pause(500) 'wait before capture to free mouse from click 

        Dim formGraphics = Me.CreateGraphics()
        m_Image = New Bitmap(Me.Width, _
            Me.Height, formGraphics)

        Dim g As Graphics = Graphics.FromImage(m_Image)

        Dim dc1 As IntPtr = formGraphics.GetHdc
        Dim dc2 As IntPtr = g.GetHdc

        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -4, -24, &HCC0020)

        formGraphics.ReleaseHdc(dc1)
        g.ReleaseHdc(dc2)
        g.Dispose()
        formGraphics.Dispose()

    End Sub

    Private Sub CapturePicScreen()

        exitFlag = False 'turn off the image capture when exit is pressed
        Pause(500) 'wait before capture to free mouse from click 

        Dim picGraphics As Graphics = _
            picScreen.CreateGraphics
        If m_Image IsNot Nothing Then m_Image.Dispose()
        m_Image = New Bitmap(picScreen.Width, _
            picScreen.Height, picGraphics)


        Dim g As Graphics = Graphics.FromImage(m_Image)

        Dim dc1 As IntPtr = picGraphics.GetHdc
        Dim dc2 As IntPtr = g.GetHdc

        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -2, -2, &HCC0020)

        picGraphics.ReleaseHdc(dc1)
        g.ReleaseHdc(dc2)
        g.Dispose()
        picGraphics.Dispose()

    End Sub

    Private Sub mnuFileCaptureToClipBoard_Click(sender As System.Object, e As System.EventArgs) _
        Handles mnuFileCaptureToClipBoard.Click

        CaptureForm1()
        System.Windows.Forms.Clipboard.SetImage(m_Image)

        MessageBox.Show("The image was saved to the clipboard.", "EvroRixSE - Capture to clipboard")
    End Sub

    Private Sub mnuFileCaptureToPaint_Click(sender As System.Object, e As System.EventArgs) _
        Handles mnuFileCaptureToPaint.Click

        Dim strFile2Save As String

        CaptureForm1()
        System.Windows.Forms.Clipboard.SetDataObject(m_Image)
        ' Save the image to the user's application data folder under the name Save1.bmp
        strFile2Save = System.IO.Path.Combine(System.Windows.Forms.Application.UserAppDataPath, "Save1.bmp")
        m_Image.Save(strFile2Save, System.Drawing.Imaging.ImageFormat.Bmp)

        ' Open the image in its default program
        Process.Start(strFile2Save)

    End Sub

    Sub CreateMoviePics(dblStart As Double, dblEnd As Double, dblStep As Double)
        ' Runs through many steps of the first component
        ' and pushes each image to the clipboard
        ' and saves it to a file

        Dim objComponent As Object
        Dim dblPosition As Double
        Dim strFile2Save As String


        objComponent = colComponents.Item(1)


        For dblPosition = dblStart To dblEnd Step dblStep

            objComponent.sngDriveAngle = dblPosition * 0.017453292519943295
            picScreen.Refresh()

            CapturePicScreen()

            System.Windows.Forms.Clipboard.SetDataObject(m_Image)
            strFile2Save = System.IO.Path.Combine(System.Windows.Forms.Application.UserAppDataPath, "Save" & Format(dblPosition, "000") & ".bmp")
            m_Image.Save(strFile2Save, System.Drawing.Imaging.ImageFormat.Bmp)

        Next dblPosition

    End Sub

    Private Sub mnuFileEmptyClipBoard_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileEmptyClipBoard.Click
        System.Windows.Forms.Clipboard.SetDataObject(New System.Windows.Forms.DataObject())
    End Sub

    Private Sub mnuSegmentGridCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuSegmentGridCopy.Click
        Dim sSelected As String
        If SegmentGrid.CurrentCell Is Nothing OrElse SegmentGrid.CurrentCell.Value Is Nothing Then Exit Sub
        sSelected = SegmentGrid.CurrentCell.Value.ToString
        Clipboard.SetDataObject(sSelected)
    End Sub


    Private Sub mnuSegmentGridPaste_Click(sender As System.Object, e As System.EventArgs) Handles mnuSegmentGridPaste.Click
        If SegmentGrid.CurrentCell Is Nothing Then Exit Sub
        SegmentGrid.CurrentCell.Value = Clipboard.GetText
    End Sub

    Public Sub UpdateBraleNexTitle()
        ' Updates the title of the EvroRix Form window
        ' = "name & cam / name & assy"

        If ComponentActiveInGrid() = ComponentActiveType.ComponentActive Then

            Dim strComponent As String = "EvroRixSE - [ " & objActiveComponent.strname
            If (objActiveComponent.isdirty) Then strComponent = strComponent & "* "

            strComponent = strComponent & " in  " & objAssyCI.SimpleName
            If (objAssyCI.IsDirty) Then strComponent = strComponent & "*"
            strComponent = strComponent & " ]"

            Me.Text = strComponent
        Else
            Me.Text = "EvroRixSE-" & My.Application.Info.Version.Major.ToString _
                & "  (build " & My.Application.Info.Version.MinorRevision.ToString & ")"
        End If

    End Sub

    Public Function OptionsFileName() As String
        ' Returns the name that the options file
        ' should have, so that it can be compared
        ' or written to

        Dim strOptionFileName As String

        strOptionFileName = My.Application.Info.Version.Major.ToString
        strOptionFileName = "EvroRix" & "SE" & strOptionFileName & "Options.dat"

        Return strOptionFileName

    End Function

    Public Sub SaveOptions()
        ' Save the Options to disk

        Dim strPath As String
        strPath = Path_Options()
        strPath = strPath & "\" & OptionsFileName()

        Dim soapFormatter As New _
            System.Runtime.Serialization.Formatters. _
            Soap.SoapFormatter(Nothing, New _
            StreamingContext(StreamingContextStates.File))

        Try
            Dim fsOptionsFile As New  _
                FileStream(strPath, FileMode.Create)

            soapFormatter.Serialize(fsOptionsFile, objOptions)
            fsOptionsFile.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EvroRixSE")
        End Try


    End Sub

    Private Sub LoadOptions()
        ' Load the last known options

        Dim fsOptionsFile As FileStream = Nothing

        Dim strPath As String

        strPath = Path_Options()
        strPath = strPath & "\" & OptionsFileName()

        ' to maintain compatibility between versions, each major version
        ' number is put into the Options file name.

        Dim soapFormatter As New _
            System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New _
            StreamingContext(StreamingContextStates.File))

        If DetermineIfFileExists(strPath) Then
            Try
                fsOptionsFile = New FileStream(strPath, FileMode.Open)
            Catch
            End Try
            Try
                objOptions = _
                    DirectCast(soapFormatter.Deserialize(fsOptionsFile), Options)
            Catch
            End Try
            If fsOptionsFile IsNot Nothing Then fsOptionsFile.Close()
        End If

        ' Was not displaying Options for the initial click of START, so put in here

        mnuViewToolbarsSimulation.Checked = objOptions.blnViewToolbarsSimulation
        tlsSimulation.Visible = mnuViewToolbarsSimulation.Checked
        mnuViewToolbarsStandardViews.Checked = objOptions.blnViewToolbarsStandardViews
        tlsStandardViews.Visible = mnuViewToolbarsStandardViews.Checked
        mnuViewToolbarsView.Checked = objOptions.blnViewToolbarsView
        tlsView.Visible = mnuViewToolbarsView.Checked
        mnuViewShowXYReadout.Checked = objOptions.Show_XY_Readout
        grdData.SelectedObject = objOptions

        ' Set up the Animation Menu so that it reflects the proper current speed.

        Select Case objOptions.Animation_Speed
            Case Options.AnimationSpeed.Fast
                mnuToolsAnimationSpeedFast.Checked = True
            Case Options.AnimationSpeed.Medium
                mnuToolsAnimationSpeedMedium.Checked = True
            Case Options.AnimationSpeed.Slow
                mnuToolsAnimationSpeedSlow.Checked = True
            Case Options.AnimationSpeed.Very_Fast
                mnuToolsAnimationSpeedVeryFast.Checked = True
            Case Options.AnimationSpeed.Very_Slow
                mnuToolsAnimationSpeedVerySlow.Checked = True
        End Select

        If objOptions.intGTQWidth = 0 Or objOptions.intGTQHeight = 0 Then
            objOptions.intGTQWidth = 1024
            objOptions.intGTQHeight = 768
        End If

        Me.Width = objOptions.intGTQWidth
        Me.Height = objOptions.intGTQHeight

    End Sub

    Private Sub OpenComponents(ByVal blnAdd2Assy As Boolean)
        ' This Opens component files into the current assembly.  OpenComponent
        ' deals with a string name passed to it.  This allows other choices to call 
        ' OpenComponent, such as the Most Recently Used (MRU) submenu.

        ' Open Components  (blnAdd2Assy = True) or Open Component (blnAdd2Assy = False)

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        blnRedraw = False        ' To stop the screen flash & pause speed
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = _
            "EvroRixSE Component *.ctxcom|*.ctxcom"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.Title = "Open Component"

        If blnAdd2Assy Then
            ' Open Components
            If OpenFileDialog1.ShowDialog = _
               Windows.Forms.DialogResult.OK Then
                OpenComponent(OpenFileDialog1.FileName, True)
            Else
                blnRedraw = True
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                Exit Sub
            End If

        Else

            ' Open Component
            If OpenFileDialog1.ShowDialog = _
                Windows.Forms.DialogResult.OK Then
                OpenComponent(OpenFileDialog1.FileName, False)
            Else
                blnRedraw = True
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                Exit Sub
            End If
        End If

        blnRedraw = True
        Me.Cursor = System.Windows.Forms.Cursors.Arrow

        ' Update some states & Menu Stuff
        objOptions.AddRecentFile(OpenFileDialog1.FileName)

        blnRecalculate = True


    End Sub


    Private Sub mnuFileOpenAssembly_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileOpenAssembly.Click

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False

        OpenFileDialog1.Filter = _
            "EvroRixSE Assemblies *.ctxasm|*.ctxasm"
        OpenFileDialog1.FilterIndex = 2

        ' Set the Filename to the current assembly
        OpenFileDialog1.FileName = objAssyCI.strFullName

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If OpenFileDialog1.ShowDialog =
                Windows.Forms.DialogResult.OK Then
            objAssyCI.strFullName = OpenFileDialog1.FileName
            OpenAssembly(objAssyCI.strFullName)
            objOptions.AddRecentFile(objAssyCI.strFullName)
        Else
            blnRedraw = True              ' Turn back on the Redraw Flag
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End If

        ' Update some states & Menu Stuff

        blnRecalculate = True

    End Sub


    Private Sub mnuFileOpenComponents_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileOpenComponents.Click

        OpenComponents(False)

    End Sub

    Private Sub mnuFileAddCam_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileAddCam.Click

        OpenComponents(True)

    End Sub

    Private Sub mnuFileNew_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileNew.Click
        tlsStandardNew_Click(sender, e)
    End Sub


    Private Sub tlsStandardNew_Click(sender As System.Object, e As System.EventArgs) Handles tlsStandardNew.Click
        ' Removes all the components from the assembly
        ' prompts to save components, if required
        ' Does not prompt, if no components have been 
        ' placed in an assembly, just removes the cam

        ' If there are no components at all
        ' do not prompt, just clear everything.  Otherwise,
        ' check to see if anything in the collection is
        ' dirty or not.

        Dim objComponent As Object
        Dim strToSave As String
        Dim result As DialogResult

        strToSave = ""
        If objAssyCI.IsDirty Then
            If strToSave = "" Then strToSave = _
                "The following file(s) have not been saved:" &
                vbCrLf & objAssyCI.SimpleName & " (Assembly)"
        End If

        For Each objComponent In colComponents
            If objComponent.isdirty = True Then
                If strToSave = "" Then strToSave = _
                    "The following file(s) have not been saved:"
                strToSave = strToSave & vbCrLf & _
                    objComponent.strName
            End If
        Next objComponent

        If colComponents.Count > 0 Then
            If Not strToSave = "" Then
                strToSave = strToSave &
                    (vbCrLf & "Press " &
                    "NO to start new " & "without saving, " &
                    "YES to Save, Cancel to keep the existing " &
                    "components active.")

                result = MessageBox.Show(strToSave, "EvroRixSE",
                                         MessageBoxButtons.YesNoCancel)
                If result = DialogResult.Yes Then
                    mnuFileSaveAllAs_Click(sender, e)
                End If
                If result = DialogResult.Cancel Then Exit Sub
            End If
        End If


        For Each objComponent In colComponents
            ' This just clears the collection
            colComponents.Remove(1)
        Next objComponent

        ' The cboActivePart is a combo box.  To clear these out, I have to use 
        ' the following method:
        cboActivePart.Items.Clear()
        cboActivePart.Text = ""

        ' Reset other stuff
        cI = 1                ' one click of Zoom In about 30% 
        sngZeroX = picScreen.Width / 2
        sngZeroY = picScreen.Height / 2
        rotX = 0
        rotY = 0

        objAssyCI.strFullName = "Not Saved"

        ' Refresh Grid
        grdData.SelectedObject = objOptions

        ' Refresh picturebox
        If Not picScreen Is Nothing Then
            picScreen.Refresh()
        End If

        ' clear Segment Grid
        objActivePath = Nothing
        objActiveComponent = Nothing
        UpdateSegmentGrid()

        ' Update the Form Title
        UpdateBraleNexTitle()

        btnSwap.Visible = False                 ' Do not want a swap button
    End Sub


    Private Sub mnuFileSaveComponentAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSaveComponentAs.Click

        Dim strFileName As String
        Dim soapFormatter As New _
            System.Runtime.Serialization.Formatters. _
            Soap.SoapFormatter(Nothing, New _
            StreamingContext(StreamingContextStates.File))

        If objActiveComponent Is Nothing Then Exit Sub

        SaveFileDialog1.FileName = objActiveComponent.strName
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = _
            "EvroRixSE Components *.ctxcom|*.ctxcom"
        SaveFileDialog1.FilterIndex = 2

        If SaveFileDialog1.ShowDialog = _
            Windows.Forms.DialogResult.OK Then

            strFileName = SaveFileDialog1.FileName

            SetComponentFileName(objActiveComponent, strFileName)

            Dim fsComponentFile As New FileStream(SaveFileDialog1.FileName,
                                                  FileMode.Create)

            ' Serialize the object(s) into the file
            Try
                soapFormatter.Serialize(fsComponentFile,
                                        objActiveComponent)
            Finally
                fsComponentFile.Close()
            End Try
            objActiveComponent.isdirty = False

            ' Reload grid window, to account for a new filename, etc.
            grdData.Refresh()

            UpdateActivePartLists(False)

        Else
            ' User clicked CANCEL.
        End If

        UpdateBraleNexTitle()

        ' Update some States & MRU Menu
        objOptions.AddRecentFile(objActiveComponent.strFullPathName + ".ctxcom")

    End Sub

    ''' <summary>Gives the component the file name chosen in a Save dialog, and points its conjugate paths at the new name.</summary>
    Sub SetComponentFileName(ByVal objComponent As Object, ByVal strFileName As String)
        ' Check for open relationship.  We have to make sure that
        ' when we take a perfectly good linked Master cam and 
        ' which is symmetrically defined, that we figure out what the
        ' Conjugate_Master_CamPath is.  This is how we regenerate
        ' the path of a conjugate follower.  The user is allowed to
        ' use open geometry in designing an instance part that has
        ' multiple entries.  (Think of a contact point between the
        ' cam and the follower - in one part but not in the other.)

        Dim objPath As CamPath
        Dim strModelName As String = objComponent.strName     ' The Model Name
        Dim strCamPathName As String = ""
        Dim strNewCamPathName As String = ""

        objComponent.strFullPathName = strFileName

        ' Now loop through the Cam Paths, find the Conjugate-Master, 
        ' If the Conjugate-Master is what we are saving, do the substitution
        ' of the old name in the Conjugate_Master_CamPath with the
        ' new file name


        For Each objPath In objComponent.colPaths

            If objPath.isConjugate Then

                ' Example: "Original.Segment <2>"

                strCamPathName = ""
                strNewCamPathName = ""

                Dim idx As Short = VB.InStr(objPath.Conjugate_Master_CamPath, "<")

                If idx > 0 Then strCamPathName = VB.Left(objPath.Conjugate_Master_CamPath, idx - 2)

                If strModelName = strCamPathName Then
                    ' Create the new string to put in the activeconjugate's 
                    strNewCamPathName = objComponent.strName _
                        + VB.Right(objPath.Conjugate_Master_CamPath, objPath.Conjugate_Master_CamPath.Length - idx + 2)

                    objPath.Conjugate_Master_CamPath = strNewCamPathName

                End If


            End If


        Next
    End Sub

End Class
