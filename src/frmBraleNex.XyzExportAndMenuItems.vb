Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects the path's 3D guide-curve points as X,Y,Z triples, then writes them to Excel, a
    ''' tab-separated text file or a DXF file, depending on myFT. Any other myFT value still gathers
    ''' the points but writes nothing.
    ''' </summary>
    Private Sub CreateXYZFile(ByVal myFT As FileType, ByVal myPath As CamPath)
        If myPath Is Nothing Then Exit Sub

        Dim k As Integer
        Dim objSeg As CamPathSegment = Nothing
        Dim dblArray(,) As Double = Nothing
        Dim intDimensions As Short
        If myPath.dblDualFollowerSeparation > 0.001 Then
            intDimensions = 3
        Else
            intDimensions = 0
        End If
        ' Unlike CreateXYFile, only a cylinder blank is accepted here, because the points come
        ' from the cylinder's loft entities.
        If Not TypeOf (objActiveComponent) Is CamBlankCylinder Then
            MessageBox.Show("A cam is not active.", "EvroRixSE", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' arrData starts with room for one triple, and the first point fills it. Because of this
        ' the array is never Nothing, and with no points the export gets one row of zeros.
        Dim arrData(2) As Double
        Dim bolFirstPass As Boolean = True
        Dim intCount As Short
        Dim objCam As CamBlankCylinder = CType(objActiveComponent, CamBlankCylinder)
        ' For a dual follower, every guide curve in the returned collection is appended, in
        ' collection order.
        If myPath.dblDualFollowerSeparation > 0.001 Then
            For Each objSection As GuideCurveCI In objCam.colDualFollowerSingleSurfaceLoftEntities(myPath)
                For k = 0 To objSection.Length - 1
                    ' An upper bound of Length+2 makes the new length Length+3, so one triple is
                    ' added per point. For example, a length of 3 becomes 6, and indices 3 to 5
                    ' are written next.
                    If bolFirstPass = False Then ReDim Preserve arrData(arrData.Length + 2)
                    ' The default member of the guide curve gives X, stored at the first index of
                    ' the newest triple.
                    arrData(arrData.Length - 3) = objSection(k)
                    arrData(arrData.Length - 2) = objSection.Y(k)
                    arrData(arrData.Length - 1) = objSection.Z(k)

                    bolFirstPass = False
                Next
            Next
        Else
            ' Each pass rebuilds the collection and keeps only the curve whose 1-based position
            ' equals intSegment. So at most the first four curves are taken, in order, and a
            ' collection with fewer curves just yields fewer points.
            For intSegment As Short = 1 To 4
                For Each objSection As GuideCurveCI In objCam.colSingleSurfaceLoftEntities(myPath,
                                                                                           objCam.Axis, 0)
                    intCount += 1
                    If intSegment = intCount Then
                        For k = 0 To objSection.Length - 1
                            If bolFirstPass = False Then ReDim Preserve arrData(arrData.Length + 2)
                            arrData(arrData.Length - 3) = objSection(k)
                            arrData(arrData.Length - 2) = objSection.Y(k)
                            arrData(arrData.Length - 1) = objSection.Z(k)

                            bolFirstPass = False

                        Next

                    End If
                Next
                ' The position counter is reset so the next pass counts from the start of the
                ' rebuilt collection.
                intCount = 0
            Next
        End If
        If arrData Is Nothing Then Exit Sub

        ' arrData always holds whole triples, so the division is exact. For example, 9 values give
        ' rows 0 to 2, three columns each.
        ReDim dblArray((arrData.Length / 3) - 1, 2)
        For k = 0 To (arrData.Length / 3) - 1
            dblArray(k, 0) = arrData((k * 3))
            dblArray(k, 1) = arrData(((k * 3) + 1))
            dblArray(k, 2) = arrData(((k * 3) + 2))
        Next

        If myFT = FileType.Excel Then
            Dim xlMySheet As String

            Dim xlMyApplication As Object
            ' Length of the 2D array is rows times 3, so 4 rows give 12 and a range of "a1:C4".
            ' This matches the array's shape, so one Value assignment fills it.
            xlMySheet = "a1:C" & (dblArray.Length / 3).ToString
            Dim Response As Integer
            ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, which is the Yes/No/Cancel button set,
            ' so the responses checked below are Yes and No.
            Response = MsgBox("Would you like to create a new Excel Workbook?" & vbCr &
                              "Or select No to add a sheet to the existing workbook.",
                              MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel)

            ' Yes always starts a new Excel instance and adds a workbook. If that fails, a message
            ' is shown and nothing is written.
            If Response = MsgBoxResult.Yes Then ' User chose Yes.
                Try
                    xlMyApplication = CreateObject("Excel.Application")
                    xlMyApplication.Visible = True

                    xlMyApplication.Workbooks.Add()

                Catch ex As Exception
                    MessageBox.Show("Excel is not available on this computer.", "EvroRixSE",
                                    MessageBoxButtons.OK)
                    Exit Sub
                End Try
            ElseIf Response = MsgBoxResult.No Then ' User chose No.
                ' No first attaches to a running Excel through GetObject with no path. Only if
                ' that throws is a new instance created.
                Try
                    xlMyApplication = GetObject(, "Excel.Application")
                    xlMyApplication.Visible = True

                Catch ex2 As Exception
                    Try
                        xlMyApplication = CreateObject("Excel.Application")
                        xlMyApplication.Visible = True

                    Catch ex3 As Exception
                        MessageBox.Show("Excel could not be started.", "EvroRixSE", MessageBoxButtons.OK)
                        Exit Sub
                    End Try

                End Try
                ' A newly started Excel has no workbook, so Sheets.Add throws. The catch adds a
                ' workbook and tries again.
                Try
                    xlMyApplication.Sheets.Add()

                Catch ex As Exception
                    xlMyApplication.Workbooks.Add()
                    xlMyApplication.Sheets.Add()

                End Try


            Else
                ' Cancel, or any other response, leaves without writing anything.
                Exit Sub


            End If


            ' xlMyApplication is late-bound, so the range and array assignment are resolved at run
            ' time against the active sheet.
            xlMyApplication.Range(xlMySheet).Value = dblArray

        ElseIf myFT = FileType.Text Then
            ' The text file's default name comes from the cam, while the DXF branch below uses the
            ' path's name.
            Dim strDefaultFileName As String = objCam.strName & ".txt"
            Dim strFileName As String
            SaveFileDialog1.FileName = strDefaultFileName
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Filter = "EvroRixSE Text Files *.txt|*.txt"
            SaveFileDialog1.FilterIndex = 2
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                strFileName = SaveFileDialog1.FileName

                Dim objWriter As System.IO.StreamWriter
                ' Passing False for append truncates any existing file of that name.
                objWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
                ' The hash code of Decimal_Places plus four gives the rounding digits. Math.Round
                ' accepts only 0 to 15 digits, so a result above 15 throws.
                Dim intDecimalPlaces As Short = objOptions.Decimal_Places.GetHashCode + 4
                ' The rows are read from the flat arrData, three values per line, separated by
                ' tabs. The decimal separator follows the current culture.
                For k = 0 To (arrData.Length / 3) - 1
                    objWriter.WriteLine(Math.Round(arrData(k * 3), intDecimalPlaces).ToString & vbTab &
                                        Math.Round(arrData(((k * 3) + 1)), intDecimalPlaces).ToString & vbTab &
                                        Math.Round(arrData(((k * 3) + 2)), intDecimalPlaces).ToString)
                Next
                ' The writer is closed before Notepad starts, so the file is complete when it
                ' opens.
                objWriter.Close()


                ' Quoting keeps a path with spaces as one argument. Any failure to start Notepad
                ' is ignored.
                Dim strShellText As String = "notepad.exe " & Chr(34) & SaveFileDialog1.FileName & Chr(34)
                Try
                    Call Shell(strShellText, AppWinStyle.NormalFocus)

                Catch ex As Exception
                End Try

            End If

        ElseIf myFT = FileType.DXF Then
            ' The DXF branch writes only an ENTITIES section. intCount2 numbers the 2D entities as
            ' they are drawn.
            Dim strDefaultFileName As String = myPath.strName & ".DXF"
            Dim intCount2 As Short
            Dim fileDXF As System.IO.TextWriter
            SaveFileDialog1.FileName = strDefaultFileName
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Filter = "EvroRixSE DXF Files *.DXF|*.DXF"
            SaveFileDialog1.FilterIndex = 2
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                fileDXF = Nothing
                Try
                    ' CreateText replaces an existing file. If the file can't be opened for
                    ' writing, the user is told and nothing is written.
                    fileDXF = System.IO.File.CreateText(SaveFileDialog1.FileName)

                Catch ex As Exception
                    MessageBox.Show("The DXF file is not available for writing.", "EvroRixSE",
                                    MessageBoxButtons.OK)
                    Exit Sub
                End Try

                ' Group codes and values go on their own CRLF-ended lines. The file opens with
                ' code 0 SECTION and code 2 ENTITIES.
                fileDXF.NewLine = vbCrLf
                fileDXF.WriteLine(" 0")
                fileDXF.WriteLine("SECTION")
                fileDXF.WriteLine(" 2")
                fileDXF.WriteLine("ENTITIES")


                ' The outline follows the path's own blank. A cube blank gives a rectangle from
                ' the origin, blank length by blank width, drawn as four lines.
                If TypeOf (myPath.objBlank) Is CamBlankCube Then

                    Dim objCubeBlank As CamBlankCube = CType(myPath.objBlank, CamBlankCube)
                    intCount2 += 1
                    DrawDxfLine(0, 0, objCubeBlank.dblBlankLength, 0, "Cam", intCount2, fileDXF)
                    intCount2 += 1
                    DrawDxfLine(objCubeBlank.dblBlankLength, 0, objCubeBlank.dblBlankLength,
                                objCubeBlank.dblBlankWidth, "Cam", intCount2, fileDXF)
                    intCount2 += 1
                    DrawDxfLine(objCubeBlank.dblBlankLength, objCubeBlank.dblBlankWidth, 0,
                                objCubeBlank.dblBlankWidth, "Cam", intCount2, fileDXF)
                    intCount2 += 1
                    DrawDxfLine(0, objCubeBlank.dblBlankWidth, 0, 0, "Cam", intCount2, fileDXF)

                ElseIf TypeOf (myPath.objBlank) Is CamBlankCylinder Then

                    Dim objCylinderBlank As CamBlankCylinder = CType(myPath.objBlank, CamBlankCylinder)

                    ' A cylinder blank gives a circle of half the diameter and a reference line
                    ' along +X. For example, a diameter of 80 gives radius 40 and a line to 42.
                    Dim dblRadius As Double = (objCylinderBlank.dblBlankDiameter) / 2
                    intCount2 += 1
                    DrawDxfCircle(0, 0, dblRadius, "Cam", intCount2, fileDXF)
                    intCount2 += 1
                    DrawDxfLine(0, 0, dblRadius * 1.05, 0, "Cam", intCount2, fileDXF)

                    If myPath.Follower_Type = FollowerType.Oscillating Then
                        If myPath.Path_Surface = PathSurface.Top.ToString Then


                            Dim dblNormalVectorX As Double
                            Dim dblNormalVectorY As Double
                            Dim dblNormalVectorZ As Double

                            ' colSegments is 1-based, so Item(1) is the path's first segment. Its
                            ' default member, given the path, supplies the angle input for
                            ' GetNormals.
                            Dim objPathSegment As CamPathSegment = CType(myPath.colSegments.Item(1), CamPathSegment)
                            ' GetNormals returns the arm end through the three ByRef normal-vector
                            ' variables. Direction_Rotation is converted to DirectionRotational to
                            ' match the parameter.
                            GetNormals(myPath.dblPivotX, myPath.dblPivotY, 0,
                                       objPathSegment(myPath), myPath.dblArmLength, dblNormalVectorX, dblNormalVectorY,
                                       dblNormalVectorZ, myPath.Flip_Quadrant,
                                       CType(myPath.objBlank.Direction_Rotation, DirectionRotational))

                            ' The arm runs from the origin along X to the pivot's X, then up to
                            ' the pivot.
                            intCount2 += 1
                            DrawDxfLine(0, 0, myPath.dblPivotX, 0, "Cam", intCount2, fileDXF)
                            intCount2 += 1
                            DrawDxfLine(myPath.dblPivotX, 0, myPath.dblPivotX, myPath.dblPivotY, "Cam", intCount2,
                                        fileDXF)
                            k = (dblArray.Length / 4) - 1
                            intCount2 += 1
                            ' Y is negated, so the arm and follower are mirrored about X relative
                            ' to the returned point.
                            DrawDxfLine(myPath.dblPivotX, myPath.dblPivotY, dblNormalVectorX, -dblNormalVectorY, "Cam",
                                        intCount2, fileDXF)
                            intCount2 += 1
                            ' The follower circle is centred at the arm end, with a radius of half
                            ' the follower diameter.
                            DrawDxfCircle(dblNormalVectorX, -dblNormalVectorY, myPath.dblFollowerDiameter / 2, "Cam",
                                          intCount2, fileDXF)


                        ElseIf myPath.Path_Surface = PathSurface.Bottom.ToString Then



                        End If
                    End If


                End If
                ' Cylinder-surface paths keep Z and are drawn as 3D lines. All others drop Z.
                ' Consecutive rows are joined, so 5 rows give segments 0 to 3.
                If myPath.Path_Surface.ToString = PathSurface.Cylinder.ToString Then
                    For k = 0 To (dblArray.Length / 3) - 2
                        intCount2 += 1
                        ' DrawDxfLine3D takes no entity number, but intCount2 is still advanced,
                        ' so the 2D numbering skips these lines.
                        DrawDxfLine3D(Math.Round(dblArray(k, 0), 6), Math.Round(dblArray(k, 1), 6),
                                      Math.Round(dblArray(k, 2), 6), Math.Round(dblArray(k + 1, 0), 6),
                                      Math.Round(dblArray(k + 1, 1), 6), Math.Round(dblArray(k + 1, 2), 6),
                                      "Cam", fileDXF)
                    Next
                Else
                    For k = 0 To (dblArray.Length / 3) - 2
                        intCount2 += 1
                        DrawDxfLine(Math.Round(dblArray(k, 0), 6), Math.Round(dblArray(k, 1), 6),
                                    Math.Round(dblArray(k + 1, 0), 6), Math.Round(dblArray(k + 1, 1), 6), "Cam",
                                    intCount2, fileDXF)
                    Next


                End If
                ' ENDSEC closes the ENTITIES section and EOF closes the file. The writer is
                ' flushed and closed before the file is offered for opening.
                fileDXF.WriteLine(" 0")
                fileDXF.WriteLine("ENDSEC")
                fileDXF.WriteLine(" 0")
                fileDXF.WriteLine("EOF")
                fileDXF.WriteLine("")
                fileDXF.Flush()
                fileDXF.Close()
                Dim myResult As Windows.Forms.DialogResult
                myResult = MessageBox.Show(SaveFileDialog1.FileName &
                                           " was created.  Would you like to open the file in the default DXF program?",
                                           "EvroRixSE", MessageBoxButtons.YesNo)
                If myResult = Windows.Forms.DialogResult.Yes Then
                    Try
                        ' Starting the file's path opens it with the program registered for .DXF.
                        ' Errors are shown to the user.
                        System.Diagnostics.Process.Start(SaveFileDialog1.FileName)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
                    End Try

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the SOAP-serialized fabrication from default.ctxfab in the user's application-data
    ''' folder. It assigns the result to the active path and shows it in the property grid.
    ''' </summary>
    Private Sub mnuFabricationOpenDefaultFabrication_Click(ByVal sender As System.Object,
                                                           ByVal e As System.EventArgs) _
            Handles mnuFabricationOpenDefaultFabrication.Click
        Dim objFabrication As Fabrication = Nothing
        Dim objSelectedObject As Object = grdData.SelectedObject
        Dim strDefaultFile As String = Application.UserAppDataPath & "\default.ctxfab"
        ' No surrogate selector is given. The File context state is passed to the objects being
        ' deserialized.
        Dim myFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing,
                                                                                           New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        If Formulas.DetermineIfFileExists(strDefaultFile) Then
            ' The stream is opened before the selection check, so each exit path below closes it
            ' first.
            Dim intFileStream As New System.IO.FileStream(strDefaultFile, IO.FileMode.Open)
            ' A Fabrication must be selected in the grid even though the loaded one replaces it.
            ' Otherwise the user is told and nothing is loaded.
            If TypeOf (objSelectedObject) Is Fabrication = False Then
                intFileStream.Close()
                MessageBox.Show(
                    "A fabrication is not active, please make a path fabrication active before saving.",
                    "EvroRixSE", MessageBoxButtons.OK)
                Exit Sub
            End If
            objFabrication = CType(objSelectedObject, Fabrication)
            If Formulas.DetermineIfFileExists(strDefaultFile) Then
                Try
                    ' The deserialized object goes to objActivePath.objFabrication, not into the
                    ' selected object. A Nothing result leaves the active path unchanged.
                    objFabrication = CType(myFormatter.Deserialize(intFileStream), Fabrication)
                    If objFabrication Is Nothing = False Then objActivePath.objFabrication = objFabrication
                Catch ex As Exception
                    ' On a deserialization or cast error, the message is shown, the stream is
                    ' closed and the grid is left as it was.
                    MessageBox.Show("Error " & ex.Message & "occurred opening the file.",
                                    "EvroRixSE - Default Fabrication Open")
                    intFileStream.Close()
                    Exit Sub
                End Try
            End If
            intFileStream.Close()
            ' The grid is pointed at the active path's fabrication, so it shows the loaded
            ' settings.
            grdData.SelectedObject = objActivePath.objFabrication
        Else
            MessageBox.Show("A default fabrication setting has not been saved.", "EvroRixSE", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites default.ctxfab with the selected fabrication, after a Yes confirmation. No and
    ''' Cancel write nothing.
    ''' </summary>
    Private Sub mnuFabricationSaveAsDefaultFabrication_Click(ByVal sender As System.Object,
                                                             ByVal e As System.EventArgs) _
            Handles mnuFabricationSaveAsDefaultFabrication.Click
        Dim objFabrication As Fabrication
        Dim objSelectedObject As Object = grdData.SelectedObject
        ' In a single-line If, the statements after the colon are part of the Then clause, so Exit
        ' Sub runs only when no Fabrication is selected.
        If TypeOf (objSelectedObject) Is Fabrication = False Then _
            MessageBox.Show(
                "A fabrication is not active, please make a path fabrication active before saving.",
                "EvroRixSE", MessageBoxButtons.OK) : Exit Sub
        objFabrication = CType(objSelectedObject, Fabrication)
        Dim myResult As Windows.Forms.DialogResult
        myResult = MessageBox.Show("Would you like to overwrite the existing default fabrication with the current data?", "EvroRixSE",
                                   MessageBoxButtons.YesNoCancel)
        If myResult = Windows.Forms.DialogResult.Yes Then
            Dim myFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing,
                                                                                              New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))

            Dim strDefaultFile As String = Application.UserAppDataPath & "\default.ctxfab"
            ' FileMode.Create makes a new file or truncates an existing one, so the previous
            ' default is fully replaced.
            Dim intFileStream As New System.IO.FileStream(strDefaultFile, IO.FileMode.Create)
            myFormatter.Serialize(intFileStream, objFabrication)
            intFileStream.Close()
        End If

    End Sub

    ''' <summary>
    ''' Serializes the selected fabrication with SOAP to a file the user picks, replacing any
    ''' existing file.
    ''' </summary>
    Private Sub mnuFabricationSaveFabricationAs_Click(ByVal sender As System.Object,
                                                      ByVal e As System.EventArgs) _
            Handles mnuFabricationSaveFabricationAs.Click
        Dim objFabrication As Fabrication
        Dim objSelectedObject As Object = grdData.SelectedObject
        If TypeOf (objSelectedObject) Is Fabrication = False Then _
            MessageBox.Show(
                "A fabrication is not active, please make a path fabrication active before saving.",
                "EvroRixSE",
                MessageBoxButtons.OK) : Exit Sub
        objFabrication = CType(objSelectedObject, Fabrication)
        Dim myFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing,
                                                                                              New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))

        SaveFileDialog1.FileName = ""
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "BraleNex Fabrication Settings *.ctxfab|*.ctxfab"
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.Title = "Save Fabrication Settings As"
        ' Nothing is written if the dialog is cancelled.
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Dim strDefaultFile As String = SaveFileDialog1.FileName
            Dim intFileStream As New System.IO.FileStream(strDefaultFile, IO.FileMode.Create)
            myFormatter.Serialize(intFileStream, objFabrication)
            intFileStream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads a fabrication the user picks and assigns it to the active path. The formatter's Binder
    ''' controls which types the stored type names resolve to during deserialization.
    ''' </summary>
    Private Sub mnuFabricationOpenSavedFabrication_Click(ByVal sender As System.Object,
                                                         ByVal e As System.EventArgs) _
            Handles mnuFabricationOpenSavedFabrication.Click
        Dim objFabrication As Fabrication
        Dim objSelectedObject As Object = grdData.SelectedObject
        Dim myFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter With {.Binder = New CamFileBinder}

        If TypeOf (objSelectedObject) Is Fabrication = False Then _
            MessageBox.Show(
                "A fabrication is not active, please make a path fabrication active before saving.",
                "EvroRixSE",
                MessageBoxButtons.OK) : Exit Sub
        objFabrication = CType(objSelectedObject, Fabrication)
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "EvroRixSEBraleNex Fabrication Settings *.ctxfab|*.ctxfab"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.Title = "Open Fabrication Settings"
        ' The wildcard file name seeds the dialog so it lists only .ctxfab files at first.
        OpenFileDialog1.FileName = "*.ctxfab"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim strDefaultFile As String = OpenFileDialog1.FileName
            Dim intFileStream As New System.IO.FileStream(strDefaultFile, IO.FileMode.Open)
            Try
                objFabrication = CType(myFormatter.Deserialize(intFileStream), Fabrication)
                ' The stream is closed inside the Try on success, and in the Catch on failure.
                If objFabrication Is Nothing = False Then objActivePath.objFabrication = objFabrication
                intFileStream.Close()
            Catch ex As Exception
                MessageBox.Show("Error " & ex.Message & "occurred opening the file.",
                                "EvroRixSE - Default Fabrication Open")
                intFileStream.Close()
                Exit Sub
            End Try
        End If
        ' The grid is refreshed to the active path's fabrication, even when the dialog was
        ' cancelled.
        grdData.SelectedObject = objActivePath.objFabrication
    End Sub

    Private Sub mnuCadComponentTemplateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuCadComponentTemplateFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "Solid Edge Part Template *.par|*.par"
        OpenFileDialog1.FilterIndex = 2
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ' The chosen part template path is stored in the options. SaveOptions and the grid
            ' refresh run even when the dialog is cancelled.
            objOptions.strTemplateFilePart = OpenFileDialog1.FileName
        Else

        End If
        SaveOptions()
        grdData.Refresh()
    End Sub

    Private Sub mnuCadAssemblyTemplateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuCadAssemblyTemplateFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "Solid Edge Assembly Template *.asm|*.asm"
        OpenFileDialog1.FilterIndex = 2
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ' Same as the part template handler, but for the assembly template path.
            objOptions.strTemplateFileAssembly = OpenFileDialog1.FileName
        Else

        End If
        SaveOptions()
        grdData.Refresh()
    End Sub

    Private Sub mnuCADInsertSegmentList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuCADInsertSegmentList.Click
        ' ShowDialog is modal, so the main form waits until the segment-list form closes.
        My.Forms.frmInsertSegmentList.ShowDialog()
    End Sub

    Private Sub mnuFabricationSimulate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuFabricationSimulate.Click
        ' Show is modeless. BringToFront raises the default instance if it is already open behind
        ' other windows.
        My.Forms.frmSimulation.Show()
        My.Forms.frmSimulation.BringToFront()
    End Sub

    Private Sub mnuToolsOpenInstallFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuToolsOpenInstallFolder.Click
        ' Starting a folder path opens it in the shell's file browser.
        Process.Start(Application.StartupPath)
    End Sub

    Private Sub mnuInsertBlankCylinder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertBlankCylinder.Click
        ' The cylinder menu passes True and the cube menu passes False.
        AddBlank(True)
    End Sub

    Private Sub mnuInsertBlankCube_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertBlankCube.Click
        AddBlank(False)
    End Sub

    Private Sub tlsStandardBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tlsStandardBuild.Click
        OpenCADCreate()
    End Sub

    Private Sub tlsStandardEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles tlsStandardEdit.Click
        My.Forms.frmCadEditModels.Show()
    End Sub
    Private Sub mnuCADEditModels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuCADEditModels.Click
        My.Forms.frmCadEditModels.Show()
    End Sub


    Private Sub mnuInsertSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertSegment.Click
        InsertSegment()
    End Sub

    Private Sub mnuInsertPathCylinderSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertPathCylinderSurface.Click
        ' Each insert-path menu passes its own PathSurface value to InsertPath.
        InsertPath(PathSurface.Cylinder)
    End Sub

    Private Sub mnuInsertPathTopSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertPathTopSurface.Click
        InsertPath(PathSurface.Top)
    End Sub

    Private Sub mnuInsertPathBottomSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertPathBottomSurface.Click
        InsertPath(PathSurface.Bottom)
    End Sub

    Private Sub mnuInsertPathUpperSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertPathUpperSurface.Click
        InsertPath(PathSurface.Upper)
    End Sub

    Private Sub mnuInsertPathLowerSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuInsertPathLowerSurface.Click
        InsertPath(PathSurface.Lower)
    End Sub


    Private Sub mnuNewRecentFilesItem0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem0.Click
        ' Each recent-file item passes its menu text as the file path.
        OpenRecent(mnuNewRecentFilesItem0.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem1.Click
        OpenRecent(mnuNewRecentFilesItem1.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem2.Click
        OpenRecent(mnuNewRecentFilesItem2.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem3.Click
        OpenRecent(mnuNewRecentFilesItem3.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem4.Click
        OpenRecent(mnuNewRecentFilesItem4.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem5.Click
        OpenRecent(mnuNewRecentFilesItem5.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem6.Click
        OpenRecent(mnuNewRecentFilesItem6.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem7.Click
        OpenRecent(mnuNewRecentFilesItem7.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem8.Click
        OpenRecent(mnuNewRecentFilesItem8.Text)
    End Sub

    Private Sub mnuNewRecentFilesItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuNewRecentFilesItem9.Click


        OpenRecent(mnuNewRecentFilesItem9.Text)
    End Sub

    ''' <summary>
    ''' Picks the opener from the last six characters, compared in lower case. For example,
    ''' "C:\Cams\Disk.CTXASM" gives "ctxasm" and opens an assembly. Any other ending opens nothing.
    ''' </summary>
    Private Sub OpenRecent(ByVal strFile As String)
        If Strings.Right(strFile, 6).ToLower = "ctxasm" Then
            OpenAssembly(strFile)
        ElseIf Strings.Right(strFile, 6).ToLower = "ctxcom" Then
            OpenComponent(strFile, False)
        End If
        ' The file is added to the recent list whatever its ending, and whether or not it opened.
        objOptions.AddRecentFile(strFile)
    End Sub

    Private Sub mnuSampleCamsNoDwellDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuSampleCamsNoDwellDisk.Click
        ' Sample cams are loaded from the Documents\SampleCams folder under the application's
        ' startup folder.
        Dim strFile As String = Application.StartupPath & "\Documents\SampleCams\SampleDiskNoDwell01.ctxcom"
        OpenComponent(strFile, False)
        ' The view is set to isometric and zoomed to fit only after the component is opened, so
        ' both apply to the loaded model.
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuSampleCamsNoDwellCylindrical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuSampleCamsNoDwellCylindrical.Click
        Dim strFile As String = Application.StartupPath & "\Documents\SampleCams\SampleCylindricalNoDwell01.ctxcom"
        OpenComponent(strFile, False)
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuSampleCamsNoDwellLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuSampleCamsNoDwellLinear.Click
        Dim strFile As String = Application.StartupPath & "\Documents\SampleCams\SampleLinearNoDwell01.ctxcom"
        OpenComponent(strFile, False)
        subIsometric()
        subZoomToFit()
    End Sub

    Private Sub mnuSampleCamsSingleDwellDisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles mnuSampleCamsSingleDwellDisk.Click
        Dim strFile As String = Application.StartupPath & "\Documents\SampleCams\SampleDiskSingleDwell01.ctxcom"
        OpenComponent(strFile, False)
        subIsometric()
        subZoomToFit()
    End Sub


End Class
