Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports BraleNex.Default1

''' <summary>The File, Edit, Insert, Sample Cams, Tools and Help jobs through the main window behind the registration check,
''' then the rules the files rest on. Each test starts from File > New; the files are made in a temp folder.</summary>
Public Class DocumentTests
    Implements IClassFixture(Of DocumentFilesCleared), IDisposable
    ''' <summary>
    ''' Each test gets the one main window from TestStart, shared by all test classes.
    ''' </summary>
    Private ReadOnly frm As frmBraleNex = TestStart.MainWindow()
    ''' <summary>
    ''' CreateDirectory returns the folder even when it already exists; Friend Shared lets the
    ''' fixture class clear it.
    ''' </summary>
    Friend Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BraleNexDocs")).FullName

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts with both file dialogs in
    ''' Dir and an empty assembly.
    ''' </summary>
    Public Sub New()
        frm.OpenFileDialog1.InitialDirectory = Dir
        frm.SaveFileDialog1.InitialDirectory = Dir
        ' No is queued first, so File New discards any unsaved cams left by an earlier test
        ' instead of saving them.
        Give(DialogResult.No)
        frm.mnuFileNew.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose     ' leaves the dialogs to the other tests
        ' The timer is stopped so answers left in the queue cannot press buttons in dialogs of
        ' later test classes.
        Tmr.Stop()
        frm.OpenFileDialog1.InitialDirectory = ""
        frm.SaveFileDialog1.InitialDirectory = ""
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' Answers and Shown are shared with the timer handler, which runs on the UI thread between the
    ''' steps of a job.
    ''' </summary>
    Private Shared ReadOnly Answers As New Queue(Of Object)
    Private Shared ReadOnly Shown As New List(Of String)
    Private Shared WithEvents Tmr As New Timer With {.Interval = 100}

    ''' <summary>Answers the next modal dialogs in turn: a String names the file of a file dialog, a DialogResult presses
    ''' that button of a message box (OK when none is left); the texts of the message boxes go to Shown.</summary>
    Private Shared Sub Give(ParamArray answer() As Object)
        ' Both are cleared, so Shown holds only the boxes raised by the job that follows and old
        ' answers cannot be used.
        Answers.Clear() : Shown.Clear()
        For Each a In answer : Answers.Enqueue(a) : Next
        ' The timer keeps running until Dispose; with the queue empty, message boxes get OK and
        ' file dialogs are left open.
        Tmr.Start()
    End Sub

    Private Shared Sub Answer() Handles Tmr.Tick     ' one dialog a tick, message boxes first
        ' Sorting on name <> "MessageBoxForm" puts False first, so an open message box is answered
        ' before any file dialog.
        Dim dlg = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).OrderBy(Function(x) x.GetType().Name <> "MessageBoxForm").FirstOrDefault()
        If dlg Is Nothing Then Return
        If dlg.GetType().Name = "MessageBoxForm" Then
            ' The box text is read from its non-public msgbox_text field.
            Shown.Add(dlg.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg))
            ' Setting DialogResult closes the modal box; a String at the head of the queue stays
            ' there for the file dialog and the box gets OK.
            dlg.DialogResult = If(Answers.Count > 0 AndAlso TypeOf Answers.Peek() Is DialogResult, Answers.Dequeue(), DialogResult.OK)
        ElseIf dlg.GetType().Name = "DialogForm" AndAlso Answers.Count > 0 AndAlso TypeOf Answers.Peek() Is String Then
            ' The file name goes into the dialog's editable combo box, the one with DropDown
            ' style.
            dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Answers.Dequeue()
            ' The click waits until the tick ends, so a box the file dialog raises, such as an
            ' overwrite question, is answered by a later tick.
            dlg.BeginInvoke(New Action(AddressOf CType(dlg.AcceptButton, Button).PerformClick))    ' after this tick, to answer what it asks
        End If
    End Sub

    ''' <summary>A blank (cylinder or cube) with one path of two segments on the given surface, named name, its file in Dir.</summary>
    Private Function Cam(name As String, Optional surface As PathSurface = PathSurface.Top) As Object
        ' True gives a cylinder blank; the cylinder surfaces, Cylinder, Top and Bottom, are the
        ' ones at or below Bottom in PathSurface, Upper and Lower give a cube.
        frm.AddBlank(surface <= PathSurface.Bottom)
        frm.InsertPath(surface)
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(0, 0)
        ' With the first row current, InsertSegment adds the path's second segment.
        frm.InsertSegment()
        ' Setting the full path also sets strName and strPath, so the cam is named name and saves
        ' into Dir.
        objActiveComponent.strFullPathName = Path.Combine(Dir, name)
        Return objActiveComponent
    End Function

    Private Shared Function F(name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    Private Shared Function Read(file As String) As Object
        Using s As New FileStream(file, FileMode.Open)
            ' The file is read back with the same SOAP formatter and File streaming context,
            ' giving the object graph that was saved.
            Return New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File)).Deserialize(s)
        End Using
    End Function

    Private Shared Function Columns(name As String) As Integer()
        ' Returns each distinct tab-split field count, so {2} means every line has exactly two
        ' columns.
        Return File.ReadAllLines(name).Select(Function(l) l.Split(vbTab).Length).Distinct().ToArray()
    End Function

    Private Shared Function Names() As String()
        Return colComponents.Cast(Of Object).Select(Function(c) CStr(c.strName)).ToArray()
    End Function

    Private Shared Function Segments(p As CamPath) As String
        ' Builds one comparable string per path, for example "0-180:0-1.5:Cycloidal
        ' 180-360:1.5-0:Cycloidal".
        Return String.Join(" ", p.colSegments.Cast(Of CamPathSegment).Select(Function(s) $"{s.dblStartAngle}-{s.dblEndAngle}:{s.dblStartOffset}-{s.dblEndOffset}:{s.enmMotionType}"))
    End Function
#End Region

#Region "File"
    <Fact>
    Public Sub NewEmptiesTheAssemblyAfterAskingAboutUnsavedFiles()
        Cam("a")
        Give(DialogResult.No)
        frm.mnuFileNew.PerformClick()
        ' Single makes the test fail unless exactly one message box was shown.
        Assert.StartsWith("The following file(s) have not been saved:", Shown.Single())
        Assert.Empty(colComponents)
        Assert.Equal(0, frm.cboActivePart.Items.Count)
    End Sub

    <Fact>
    Public Sub OpenComponentsReplacesTheCamsWithTheFile()
        Cam("open1")
        frm.mnuFileSaveComponent.PerformClick()
        Cam("open2")
        ' The file dialog takes open1.ctxcom, and Yes lets the file replace the cams already open.
        Give(F("open1.ctxcom"), DialogResult.Yes)
        frm.mnuFileOpenComponents.PerformClick()
        Assert.Equal({"open1"}, Names())
        ' Backslashes are turned into slashes so the compare holds whichever separator the program
        ' stored.
        Assert.Equal(F("open1"), objActiveComponent.strFullPathName.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub OpenAndConvertAnsweredNoKeepTheCamsAndAddTheFile()
        Cam("keep1")
        frm.mnuFileSaveComponent.PerformClick()
        Cam("keep2")
        Give(F("keep1.ctxcom"), DialogResult.No)
        frm.mnuFileOpenComponents.PerformClick()
        ' Answering No keeps the open cams and appends the file, even when that repeats a cam
        ' already open.
        Assert.Equal({"keep1", "keep2", "keep1"}, Names())
        ' The legacy file is key=value lines after an "EvroRix" line; optCamType=1 with one
        ' segment is enough to convert.
        File.WriteAllLines(F("keep3.ctt"), {"EvroRix", "optCamType=1", "txtStartAngle=0", "txtEndAngle=360", "cboMotion=Cycloidal"})
        Give(F("keep3.ctt"), DialogResult.No)
        frm.mnuFileConvertEvroRixFiles.PerformClick()
        Assert.Equal({"keep1", "keep2", "keep1", "keep3"}, Names())
    End Sub

    <Fact>
    Public Sub ConvertEvroRixFileOfAnEmptyFileAddsNothing()
        ' An empty legacy file must add no cam and raise no error.
        File.WriteAllText(F("empty.ctt"), "")
        Give(F("empty.ctt"))
        frm.mnuFileConvertEvroRixFiles.PerformClick()
        Assert.Empty(colComponents)
    End Sub

    <Fact>
    Public Sub AddExistingCamAddsTheFileToTheAssembly()
        Cam("add1")
        frm.mnuFileSaveComponent.PerformClick()
        Cam("add2")
        Give(F("add1.ctxcom"))
        frm.mnuFileAddCam.PerformClick()
        Assert.Equal({"add1", "add2", "add1"}, Names())
    End Sub

    <Fact>
    Public Sub SaveComponentWritesTheCamUnderItsName()
        Cam("save1", PathSurface.Upper)
        frm.mnuFileSaveComponent.PerformClick()
        ' A cam on the Upper surface is a cube, so the file must read back as CamBlankCube.
        Dim c As CamBlankCube = Read(F("save1.ctxcom"))
        Assert.Equal("save1", c.strName)
        Assert.False(objActiveComponent.isdirty)
    End Sub

    <Fact>
    Public Sub SaveComponentAsWritesTheChosenFileAndRenamesTheCam()
        Cam("x")
        Give(F("saveas1.ctxcom"))
        frm.mnuFileSaveComponentAs.PerformClick()
        ' The file's base name becomes the cam's name, both in the file and in memory.
        Assert.Equal("saveas1", Read(F("saveas1.ctxcom")).strName)
        Assert.Equal("saveas1", objActiveComponent.strName)
        Assert.False(objActiveComponent.isdirty)
    End Sub

    <Fact>
    Public Sub SavePathAsThenInsertPathAndAddPathFromFileIntoAnEarlierBlank()
        Dim blank = Cam("p", PathSurface.Cylinder)
        Give(F("path1.ctxpth"))
        frm.mnuFileSavePathAs.PerformClick()
        Dim saved As CamPath = Read(F("path1.ctxpth"))
        ' The saved path must hold the same segments as the active one.
        Assert.Equal(Segments(objActivePath), Segments(saved))
        Cam("q", PathSurface.Cylinder)
        ' Selecting the blank of the first cam makes it active again, so the next path goes into
        ' p, not q.
        frm.cboActivePart.SelectedItem = "p <cam blank>"
        frm.mnuInsertPathCylinderSurface.PerformClick()
        Assert.Equal("p <Path2>", frm.cboActivePart.Text)
        Give(F("path1.ctxpth"))
        frm.mnuAddPathFromFile.PerformClick()
        ' The path read from the file is added third, and under the name "3Path1", beside the
        ' existing Path1 and Path2.
        Assert.Equal({"Path1", "Path2", "3Path1"}, CType(blank.colPaths, Collection).Cast(Of CamPath).Select(Function(p) p.strName))
        Assert.Equal("p <3Path1>", frm.cboActivePart.Text)
        Assert.Same(blank, objActiveComponent)
        Assert.Same(objActivePath, frm.grdData.SelectedObject)
        Assert.Equal("Cylinder", objActivePath.Path_Surface)
    End Sub

    <Fact>
    Public Sub SaveAllWritesEachCamAndTheAssembly()
        Cam("all1")
        Cam("all2", PathSurface.Upper)
        Give(F("all.ctxasm"))
        frm.mnuFileSaveAll.PerformClick()
        Dim asm As BraleNex.Assembly = Read(F("all.ctxasm"))
        ' Each cam already has its full path from Cam, so Save All asks only for the assembly file
        ' and lists the cam files in order.
        Assert.Equal({F("all1.ctxcom"), F("all2.ctxcom")}, asm.strComponents.Select(Function(s) s.Replace("\", "/")))
        Assert.Equal("all2", Read(F("all2.ctxcom")).strName)
    End Sub

    <Fact>
    Public Sub SaveAllAsAsksForEveryNameThenOpenAssembliesReadsThemBack()
        Cam("a1")
        Cam("a2")
        frm.InsertPath(PathSurface.Bottom)
        objActivePath.Conjugate_Master_CamPath = "a2 <Path1>"
        ' Save All As asks for the assembly first, then each cam in order.
        Give(F("allas.ctxasm"), F("allas1.ctxcom"), F("allas2.ctxcom"))
        frm.mnuFileSaveAllAs.PerformClick()
        Give(DialogResult.No)
        frm.mnuFileNew.PerformClick()
        Give(F("allas.ctxasm"))
        frm.mnuFileOpenAssembly.PerformClick()
        Assert.Equal({"allas1", "allas2"}, Names())
        ' The conjugate master reference follows the rename: "a2 <Path1>" reads back as "allas2
        ' <Path1>".
        Assert.Equal("allas2 <Path1>", colComponents(2).colPaths(2).Conjugate_Master_CamPath)
    End Sub

    <Fact>
    Public Sub SaveAssemblyAsWritesTheAssemblyOnly()
        Cam("asm1")
        Give(F("asmonly.ctxasm"))
        frm.mnuFileSaveAssemblyAs.PerformClick()
        Dim asm As BraleNex.Assembly = Read(F("asmonly.ctxasm"))
        Assert.Equal(F("asmonly.ctxasm"), asm.strFullName.Replace("\", "/"))
        Assert.Equal({F("asm1.ctxcom")}, asm.strComponents.Select(Function(s) s.Replace("\", "/")))
        ' Only the assembly file is written; the cam file it lists is not created.
        Assert.False(File.Exists(F("asm1.ctxcom")))
    End Sub

    <Fact>
    Public Sub RecentFilesListTheSavedFileAndOpenIt()
        Cam("recent1")
        frm.mnuFileSaveComponent.PerformClick()
        ' The file just saved is item 0 of the recent files menu.
        Assert.Equal(F("recent1.ctxcom"), frm.mnuNewRecentFilesItem0.Text.Replace("\", "/"))
        ' Yes lets the recent file replace the cams already open.
        Give(DialogResult.Yes)
        frm.mnuNewRecentFilesItem0.PerformClick()
        Assert.Equal({"recent1"}, Names())
    End Sub

    <Fact>
    Public Sub ConvertEvroRixFileBuildsTheCylinderCam()
        ' Rises missing from a segment read as 0: the first segment starts at 0 and the second
        ' ends at 0, as the expected signature shows.
        File.WriteAllLines(F("legacy.ctt"), {"EvroRix", "optCamType=1", "txtCamDiameter=8", "txtStartAngle=0", "txtEndAngle=180", "txtEndRise=1.5", "cboMotion=Cycloidal",
                                            "txtStartAngle=180", "txtEndAngle=360", "txtStartRise=1.5", "cboMotion=2"})
        Give(F("legacy.ctt"))
        frm.mnuFileConvertEvroRixFiles.PerformClick()
        Assert.Equal({"legacy"}, Names())
        Assert.Equal(8.0, objActiveComponent.dblBlankDiameter)
        Assert.Equal("0-180:0-1.5:Cycloidal 180-360:1.5-0:Cycloidal", Segments(objActiveComponent.colPaths(1)))
    End Sub

    <Fact>
    Public Sub ExitAsksAboutUnsavedFilesAndCancelKeepsTheWindow()
        Cam("exit1")
        ' Cancel at the unsaved-files question must stop the exit and keep the window open.
        Give(DialogResult.Cancel)
        frm.mnuFileExit.PerformClick()
        Assert.StartsWith("The following file(s) have not been saved:", Shown.Single())
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub Size800x600()
        frm.mnuFile800x600.PerformClick()
        Assert.Equal(New Size(800, 600), frm.Size)
    End Sub
#End Region

#Region "Edit"
    <Fact>
    Public Sub RemoveSegmentPathAndBlankAfterAsking()
        Cam("e1")
        Cam("e2")
        frm.InsertPath(PathSurface.Bottom)
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(0, 0)
        Give(DialogResult.Yes)
        ' Yes is queued but the only box shown must be the notice that the last segment stays.
        frm.mnuEditRemoveSegment.PerformClick()     ' the only segment of the new path stays
        Assert.Equal("The last remaining segment cannot be removed.", Shown.Single())
        Give(DialogResult.Yes)
        frm.mnuEditRemovePath.PerformClick()
        Assert.Equal(1, objActiveComponent.colPaths.Count)
        Give(DialogResult.Yes)
        frm.mnuEditRemoveCamBlank.PerformClick()
        Assert.Equal({"e1"}, Names())
    End Sub

    <Fact>
    Public Sub SegmentGridCopyPasteInsertAndDelete()
        Cam("g")
        ' Cell (2,0), the first segment's start offset, is copied and pasted into cell (3,1), the
        ' second segment's end offset.
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(2, 0)
        frm.mnuSegmentGridCopy.PerformClick()
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(3, 1)
        frm.mnuSegmentGridPaste.PerformClick()
        Assert.Equal(objActivePath.colSegments(1).dblStartOffset, objActivePath.colSegments(2).dblEndOffset)
        frm.mnuSegementGridInsertSegment.PerformClick()
        Assert.Equal(3, objActivePath.colSegments.Count)
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(0, 2)
        ' Deleting the row at index 2 removes the segment just inserted, bringing the count back
        ' to 2.
        frm.mnuSegementGridDeleteSegment.PerformClick()
        Assert.Equal(2, objActivePath.colSegments.Count)
    End Sub
#End Region

#Region "Insert"
    <Fact>
    Public Sub InsertBlanksPathsOnEachSurfaceAndASegment()
        frm.mnuInsertBlankCylinder.PerformClick()
        For Each m In {frm.mnuInsertPathCylinderSurface, frm.mnuInsertPathTopSurface, frm.mnuInsertPathBottomSurface}
            m.PerformClick()
        Next
        frm.mnuInsertBlankCube.PerformClick()
        frm.mnuInsertPathUpperSurface.PerformClick()
        frm.mnuInsertPathLowerSurface.PerformClick()
        frm.mnuInsertSegment.PerformClick()
        ' Lists each cam's path surfaces, one string per cam, in the order they were inserted.
        Dim surfaces = Function(c As Object) String.Join(" ", CType(c.colPaths, Collection).Cast(Of CamPath).Select(Function(p) p.Path_Surface))
        Assert.Equal({"Cylinder Top Bottom", "Upper Lower"}, colComponents.Cast(Of Object).Select(surfaces))
        Assert.Equal(2, objActivePath.colSegments.Count)
    End Sub

    <Fact>
    Public Sub SelectorAndSwapChooseWhatTheGridShows()
        Cam("sel")
        frm.cboActivePart.SelectedItem = "sel <cam blank>"
        Assert.Same(objActiveComponent, frm.grdData.SelectedObject)
        frm.cboActivePart.SelectedItem = "sel <Path1>"
        Assert.Same(objActivePath, frm.grdData.SelectedObject)
        ' Swap moves the grid from the active path back to the cam blank.
        frm.btnSwap.PerformClick()
        Assert.Same(objActiveComponent, frm.grdData.SelectedObject)
    End Sub

    <Fact>
    Public Sub PropertyEditsRenameResizeAndSwitchUnits()
        Dim c As CamBlankCylinder = Cam("prop")
        ' The new name must reach the path's Cam_Blank_Name and the selector's entry.
        c.Name_Cam_Blank = "renamed"
        c.Blank_Diameter = "12"
        c.Units = ciUnits.Metric
        Assert.Equal("renamed", objActivePath.Cam_Blank_Name)
        ' The diameter is entered as 12 in; switching to metric gives 12 × 25.4 = 304.8.
        Assert.Equal(12 * 25.4, c.dblBlankDiameter, 4)
        Assert.Equal("renamed <cam blank>", frm.cboActivePart.Items(0))
    End Sub
#End Region

#Region "Sample Cams, Tools and Help"
    <Fact>
    Public Sub EverySampleCamsItemOpensItsCam()
        ' The menu is flattened two levels down, and one more where an item has its own submenu.
        Dim items = frm.mnuSampleCams.DropDownItems.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)).
                    SelectMany(Function(m) If(m.HasDropDownItems, m.DropDownItems.OfType(Of ToolStripMenuItem), {m})).ToArray()
        Assert.Equal(22, items.Length)
        For Each item In items
            ' Yes lets each sample replace the cam opened before, so exactly one cam is open after
            ' each click.
            Give(DialogResult.Yes)
            item.PerformClick()
            Assert.Equal(1, colComponents.Count)
            Assert.All(Shown, Sub(s) Assert.StartsWith("BraleNex has active components.", s))
        Next
        ' The last item's cam is the one left active.
        Assert.Equal("CamCylinderUserInput1", objActiveComponent.strName)
    End Sub

    <Fact>
    Public Sub OptionsAreShownSavedAndReadBackAtTheNextStart()
        frm.mnuToolsOptions.PerformClick()
        Assert.Same(objOptions, frm.grdData.SelectedObject)
        ' An odd width is set so the value read back can only come from the saved file.
        objOptions.intGTQWidth = 1001
        frm.SaveOptions()
        objOptions = New Options
        ' LoadOptions is not public and is called through reflection, as at the next start of the
        ' program.
        frm.GetType().GetMethod("LoadOptions", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
        Assert.Equal(1001, objOptions.intGTQWidth)
        Assert.True(File.Exists(Path.Combine(Path_Options(), frm.OptionsFileName())))
    End Sub

    <Fact>
    Public Sub HubCopyPasteAndSwap()
        Dim c As CamBlankCylinder = Cam("hub")
        frm.grdData.SelectedObject = c
        c.dblHubDiameterSide(1) = 3 : c.dblHubDiameterSide(2) = 4
        frm.mnuToolsCopyHubTopSide.PerformClick()
        ' Copying the top side and pasting to the bottom makes side 1 take side 2's 4, so side 2
        ' is the top side here.
        frm.mnuToolsPasteHubToBottomSide.PerformClick()
        Assert.Equal(4.0, c.dblHubDiameterSide(1))
        c.dblHubDiameterSide(2) = 5
        frm.mnuToolsSwapHubSides.PerformClick()
        Assert.Equal({5.0, 4.0}, {c.dblHubDiameterSide(1), c.dblHubDiameterSide(2)})
    End Sub

    <Fact>
    Public Sub DataSheetInExcelFillsTheTemplateSheets()
        Cam("sheet")
        frm.mnuToolsCreateNewSheetUsingExcel.PerformClick()
        ' The workbook output is written as text into the temp folder; the asserts read it from
        ' there.
        Dim text = File.ReadAllText(Path.Combine(Path.GetTempPath(), "Excel-stand-in BraleNex.xls.txt"))
        Assert.Contains("[Summary Sheet]", text)
        Assert.Contains(vbTab & "CAM DIRECTION:" & vbTab & "CLOCKWISE", text)
        Assert.Contains(vbTab & "1" & vbTab & "Cycloidal" & vbTab, text)
        ' An oscillating path's angular velocity, acceleration and pulse (row 31, 1 degree) read the same in mm as in inches.
        Dim row = Function(book As String) File.ReadAllLines(Path.Combine(Path.GetTempPath(), $"Excel-stand-in BraleNex {book}Oscillating.xls.txt")).SkipWhile(Function(l) l <> "[Summary Sheet]").ElementAt(31).Split(vbTab)
        objActivePath.Follower_Type = FollowerType.Oscillating
        frm.mnuToolsCreateNewSheetUsingExcel.PerformClick()
        objActivePath.Units = ciUnits.Metric
        frm.mnuToolsCreateNewSheetUsingExcel.PerformClick()
        ' Columns 3, 4 and 10 must agree to six decimals between the inch and the metric workbook.
        For Each c In {3, 4, 10} : Assert.Equal(Val(row("")(c)), Val(row("SI Units ")(c)), 6) : Next
    End Sub

    <Fact>
    Public Sub DataSheetDisplacementXYAndXYZAsText()
        Cam("text", PathSurface.Upper)
        Give(F("sheet.txt"))
        frm.mnuToolsCreateNewDataTextFile.PerformClick()
        Give(F("disp.txt"))
        frm.mnuToolsCreateDisplamentText.PerformClick()
        Give(F("xy.txt"))
        frm.mnuToolsCreateTextXYFile.PerformClick()
        Assert.Contains("FOLLOWER SPECIFICATION: TRANSLATING", File.ReadAllText(F("sheet.txt")))
        Assert.True(File.ReadAllLines(F("disp.txt")).Length > 90)
        Assert.Equal({2}, Columns(F("xy.txt")))
        ' A disk path of 0-180 degrees: each of its two splines starts at its own first point, next to its second.
        Cam("disk")
        Give(F("disk.txt"))
        frm.mnuToolsCreateTextXYFile.PerformClick()
        Dim xy = File.ReadAllLines(F("disk.txt")).Select(Function(l) l.Split(vbTab).Select(AddressOf Val).ToArray()).ToArray()
        ' Row 0 and the row at half length start the two splines; each must lie within 0.1 of the
        ' row after it.
        For Each i In {0, xy.Length \ 2} : Assert.InRange(Math.Abs(xy(i)(0) - xy(i + 1)(0)) + Math.Abs(xy(i)(1) - xy(i + 1)(1)), 0, 0.1) : Next
        Cam("xyz", PathSurface.Cylinder)
        Give(F("xyz.txt"))
        frm.mnuToolsCreateTextXYFile.PerformClick()
        Assert.Equal({3}, Columns(F("xyz.txt")))
    End Sub

    <Fact>
    Public Sub XYAndXYZToExcel()
        Cam("xy", PathSurface.Cylinder)
        ' Older books are deleted first so Single below finds only the file this job writes.
        For Each b In Directory.GetFiles(Path.GetTempPath(), "Excel-stand-in Book*.txt") : File.Delete(b) : Next
        Give(DialogResult.Yes)
        frm.mnuToolsCreateExcelXYFile.PerformClick()
        ' The book holds a sheet line with one field, then rows of x, y and z.
        Assert.Equal({1, 3}, Columns(Directory.GetFiles(Path.GetTempPath(), "Excel-stand-in Book*.txt").Single()))   ' sheet line, x y z
    End Sub

    <Fact>
    Public Sub CreateDXFWritesTheProfile()
        Cam("dxf")
        ' The file name is given to the save dialog and No answers the question that follows.
        Give(F("cam.DXF"), DialogResult.No)
        frm.mnuToolsCreateDXF.PerformClick()
        Dim dxf = File.ReadAllText(F("cam.DXF"))
        Assert.Contains("ENTITIES", dxf)
        Assert.EndsWith("EOF", dxf.TrimEnd())
    End Sub

    <Fact>
    Public Sub HelpDocumentsAndLicenceAreBesideTheProgram()
        For Each m In {frm.mnuHelpEvroRixManual, frm.mnuHelpQuickStart, frm.mnuHelpTutorialsConjugateDiskCam, frm.mnuHelpLicense}
            ' Give with no answers clears Shown, and any box gets OK.
            Give()
            m.PerformClick()
            Assert.DoesNotContain(Shown, Function(s) s.Contains("could not be located"))
        Next
        ' The tutorial file must start with the PDF header.
        Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(Application.StartupPath, "Documents", "ConjugateTutorial.pdf")))
    End Sub

    <Fact>
    Public Sub InstallFolderLinksAndUpdateCheckStartTheirPrograms()
        For Each m In {frm.mnuToolsOpenInstallFolder, frm.mnuHelpViaInternet, frm.mnuHelpMediaPage, frm.mnuHelpCheckForUpdate}
            Give()
            Try
                m.PerformClick()
            Catch ex As ComponentModel.Win32Exception    ' no shell opener on this machine
            End Try
            Assert.Empty(Shown)
        Next
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub SaveThenOpenGivesBackTheSameCamPathAndAssembly()
        Dim c = Cam("round", PathSurface.Cylinder)
        c.dblBlankDiameter = 7.5
        objActivePath.Follower_Type = FollowerType.Oscillating
        Dim segs = Segments(objActivePath)
        Give(F("round.ctxasm"))
        frm.mnuFileSaveAll.PerformClick()
        Give(DialogResult.No)
        frm.mnuFileNew.PerformClick()
        ' OpenAssembly is called directly, reading back the files Save All wrote.
        frm.OpenAssembly(F("round.ctxasm"))
        Dim back As CamBlankCylinder = colComponents(1)
        Assert.Equal({7.5, 1}, {back.dblBlankDiameter, back.colPaths.Count})
        Assert.Equal(segs, Segments(back.colPaths(1)))
        Assert.Equal(FollowerType.Oscillating, back.colPaths(1).Follower_Type)
        Assert.Equal(F("round"), back.strFullPathName.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub RecentFilesPutTheNewestFirstMoveAReopenedOneUpAndKeepTen()
        ' Clearing the list makes the order below depend only on these calls.
        objOptions.strRecentFiles = Nothing
        For i = 1 To 12
            objOptions.AddRecentFile("f" & i & ".ctxcom")
        Next
        objOptions.AddRecentFile("f5.ctxcom")
        ' f5, added again, moves to the front; twelve files plus the repeat keep ten, so f2 and f1
        ' drop off the end.
        Assert.Equal({"f5", "f12", "f11", "f10", "f9", "f8", "f7", "f6", "f4", "f3"}, objOptions.strRecentFiles.Cast(Of String).Select(Function(s) s.Replace(".ctxcom", "")))
        ' Menu item 1 shows the second entry of the list.
        Assert.Equal("f12.ctxcom", frm.mnuNewRecentFilesItem1.Text)
    End Sub

    <Fact>
    Public Sub LegacyFilesConvertOnlyCylindricalAndRibbonCams()
        Dim lines = {"EvroRix", "optCamType=2", "txtStartAngle=0", "txtEndAngle=360", "cboMotion=Dwell"}
        ' A cam with optCamType=2 is converted onto the surface passed in, here Top.
        Assert.Equal("Top", frm.OpenEvroRixCyl(lines, "ribbon", "Top").colPaths(1).Path_Surface)
        ' A cam with no segment lines gives Nothing.
        Assert.Null(frm.OpenEvroRixCyl({"EvroRix", "optCamType=1"}, "empty", "Cylinder"))
        ' A file with optCamType=3 must add no cam.
        File.WriteAllLines(F("disk.ctt"), {"EvroRix", "optCamType=3", "txtStartAngle=0"})
        Give(F("disk.ctt"))
        frm.mnuFileConvertEvroRixFiles.PerformClick()
        Assert.Empty(colComponents)
    End Sub

    <Fact>
    Public Sub UnitSwitchScalesLengthsBothWays()
        Dim c As CamBlankCylinder = Cam("units")
        Dim before = Segments(objActivePath)
        c.Units = ciUnits.Metric
        ' The blank's 10 in diameter becomes 254 mm, and converting back gives 10 again.
        Assert.Equal(10 * 25.4, c.dblBlankDiameter, 4)
        c.Units = ciUnits.Inches
        Assert.Equal(10, c.dblBlankDiameter, 4)
        ' The segment signature must match exactly after the round trip, so angles and offsets
        ' come back unchanged.
        Assert.Equal(before, Segments(objActivePath))
    End Sub

    <Fact>
    Public Sub ComponentPathsSplitOnEitherSeparator()
        Dim c = Cam("sep")
        c.strFullPathName = "C:\cams\part.ctxcom"
        ' The folder keeps no trailing separator and the name drops the extension, with
        ' backslashes and with slashes alike.
        Assert.Equal({"C:\cams", "part"}, {c.strPath, c.strName})
        c.strFullPathName = "/home/u/cams/other.ctxcom"
        Assert.Equal({"/home/u/cams", "other"}, {c.strPath, c.strName})
    End Sub
#End Region
End Class

''' <summary>The files the document tests make in Dir go away before and after them.</summary>
Public Class DocumentFilesCleared
    Implements IDisposable

    ''' <summary>
    ''' The fixture lives for the whole test class, so the files are cleared before its first test
    ''' and again after its last.
    ''' </summary>
    Public Sub New()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each made In Directory.GetFiles(DocumentTests.Dir) : File.Delete(made) : Next
    End Sub
End Class
