Imports System.ComponentModel
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>The Fabrication menu jobs run from the main window, then the NC text rules of the controllers.</summary>
Public Class FabricationTests
    Private Shared ReadOnly strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BraleNexFabTests")).FullName

#Region "Helpers"
    ''' <summary>Adds a cam through the Insert menu with one path on the surface; a separation makes it a dual follower path.</summary>
    Private Shared Function NewPath(surface As PathSurface, Optional dblDualSeparation As Double = 0) As frmBraleNex
        Dim frm = TestStart.MainWindow()
        If surface <= PathSurface.Bottom Then frm.mnuInsertBlankCylinder.PerformClick() Else frm.mnuInsertBlankCube.PerformClick()
        Dim items = {frm.mnuInsertPathCylinderSurface, frm.mnuInsertPathTopSurface, frm.mnuInsertPathBottomSurface, frm.mnuInsertPathUpperSurface, frm.mnuInsertPathLowerSurface}
        items(surface).PerformClick()
        objActivePath.dblDualFollowerSeparation = dblDualSeparation
        Return frm
    End Function

    ''' <summary>Answers the dialog the program shows next, as a user would, once it is up.</summary>
    Private Shared Sub AnswerNext(isDialog As Func(Of Form, Boolean), answer As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso isDialog(f))
                               If dlg Is Nothing Then Exit Sub
                               t.Stop()
                               answer(dlg)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Types the file name into the open or save dialog and presses its Open/Save button.</summary>
    Private Shared Sub AnswerFile(dialog As FileDialog, strFile As String)
        Dim bf = BindingFlags.NonPublic Or BindingFlags.Instance
        AnswerNext(Function(f) f Is GetType(FileDialog).GetField("form", bf).GetValue(dialog),
                   Sub(f)
                       CType(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(dialog), ComboBox).Text = strFile
                       GetType(FileDialog).GetMethod("OnClickOpenSaveButton", bf).Invoke(dialog, {Nothing, EventArgs.Empty})
                   End Sub)
    End Sub

    Private Shared Sub AnswerMessage(result As DialogResult)
        AnswerNext(Function(f) f.GetType.Name = "MessageBoxForm",
                   Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = result.ToString).PerformClick())
    End Sub

    ''' <summary>Fabrication > Process NC File into a new file; returns its lines.</summary>
    Private Shared Function ProcessNCFile(frm As frmBraleNex, strName As String) As String()
        Dim strFile = Path.Combine(strDir, strName & ".nc")
        File.Delete(strFile)
        AnswerFile(frm.SaveFileDialog1, strFile)
        frm.mnuFabricationProcessNCFile.PerformClick()
        Return File.ReadAllLines(strFile)
    End Function

    ''' <summary>Subprogram calls and subprogram labels of a program, by the controller's call and label forms.</summary>
    Private Shared Function CallsAndLabels(nc As String(), fab As Fabrication) As String()()
        Dim calls = nc.Where(Function(l) l.StartsWith(fab.strNCJump)).Select(Function(l) l.Substring(fab.strNCJump.Length)).Distinct.ToArray
        Dim iEnd = Array.FindIndex(nc, Function(l) l.StartsWith(fab.strNCEndOfProg))
        Dim labels = nc.Skip(iEnd + 1).Where(Function(l) l.StartsWith(fab.strNCSubHead) AndAlso l.EndsWith(fab.strNCSubTail)) _
            .Select(Function(l) l.Substring(fab.strNCSubHead.Length, l.Length - fab.strNCSubHead.Length - fab.strNCSubTail.Length)).ToArray
        Return {calls, labels}
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub ActivateFabricationShowsThePathSettingsForEditing()
        Dim frm = NewPath(PathSurface.Cylinder)
        frm.mnuFabricationActivateFabrication.PerformClick()
        Assert.Same(objActivePath.objFabrication, frm.grdData.SelectedObject)
        Dim props = TypeDescriptor.GetProperties(frm.grdData.SelectedObject).Cast(Of PropertyDescriptor).Where(Function(p) p.IsBrowsable)
        Assert.Contains(props, Function(p) p.Name = "dblToolDiameterRoughing")
        Assert.DoesNotContain(props, Function(p) p.Name = "strNCEOB")
        props.First(Function(p) p.Name = "a_Machine_Controller").SetValue(frm.grdData.SelectedObject, enmMachineController.HAAS)
        Assert.Equal("(", objActivePath.objFabrication.strNCCommentStart)
    End Sub

    ''' <summary>An inch cam gives an inch program; switched to metric, its tools and feeds are millimetres too.</summary>
    <Fact>
    Public Sub ProcessNCFileWritesTheProgramOfTheActivePathInTheCamsUnits()
        Dim frm = NewPath(PathSurface.Cylinder)
        Dim nc = ProcessNCFile(frm, "job")
        Assert.Contains("* MACHINE CONTROLLER: Generic_G_Code", nc)
        Assert.Contains("* ROUGH CUTTER DIA= 0.25", nc)
        Assert.Contains("G20", nc)
        Assert.Contains("M30 (End of Program)", nc)
        objActiveComponent.Units = ciUnits.Metric
        nc = ProcessNCFile(frm, "metric")
        Assert.Contains("G21", nc)
        Assert.Equal(6.35, Val(nc.First(Function(l) l.StartsWith("* ROUGH CUTTER DIA=")).Substring(19)), 4)
        Assert.Equal(254.0, objActivePath.objFabrication.dblFeedRateRoughing, 3)
    End Sub

    <Fact>
    Public Sub SaveFabricationAsThenOpenSavedFabricationRestoresTheSettings()
        Dim frm = NewPath(PathSurface.Top)
        frm.mnuFabricationActivateFabrication.PerformClick()
        objActivePath.objFabrication.a_Machine_Controller = enmMachineController.Heidenhain
        objActivePath.objFabrication.dblToolDiameterFinishing = 0.375
        Dim strFile = Path.Combine(strDir, "saved.ctxfab")
        File.Delete(strFile)
        AnswerFile(frm.SaveFileDialog1, strFile)
        frm.mnuFabricationSaveFabricationAs.PerformClick()
        objActivePath.objFabrication = New Fabrication
        frm.mnuFabricationActivateFabrication.PerformClick()
        AnswerFile(frm.OpenFileDialog1, strFile)
        frm.mnuFabricationOpenSavedFabrication.PerformClick()
        Assert.Equal(enmMachineController.Heidenhain, objActivePath.objFabrication.a_Machine_Controller)
        Assert.Equal(0.375, objActivePath.objFabrication.dblToolDiameterFinishing)
        Assert.Same(objActivePath.objFabrication, frm.grdData.SelectedObject)
    End Sub

    <Fact>
    Public Sub SaveAsDefaultThenOpenDefaultFabricationRestoresTheSettings()
        Dim frm = NewPath(PathSurface.Upper)
        Dim strDefault = Application.UserAppDataPath & "\default.ctxfab"
        Try
            frm.mnuFabricationActivateFabrication.PerformClick()
            objActivePath.objFabrication.a_Machine_Controller = enmMachineController.MAZAK
            objActivePath.objFabrication.intNumberofPassesFinishing = 3
            AnswerMessage(DialogResult.Yes)
            frm.mnuFabricationSaveAsDefaultFabrication.PerformClick()
            objActivePath.objFabrication = New Fabrication
            frm.mnuFabricationActivateFabrication.PerformClick()
            frm.mnuFabricationOpenDefaultFabrication.PerformClick()
            Assert.Equal(enmMachineController.MAZAK, objActivePath.objFabrication.a_Machine_Controller)
            Assert.Equal(3, objActivePath.objFabrication.intNumberofPassesFinishing)
            ' A new path starts from the default too.
            frm.mnuInsertPathUpperSurface.PerformClick()
            Assert.Equal(enmMachineController.MAZAK, objActivePath.objFabrication.a_Machine_Controller)
        Finally
            File.Delete(strDefault)
        End Try
    End Sub
#End Region

#Region "NC writers and controller rules"
    ''' <summary>Each surface and follower writer: every cut choice gives a program whose subprogram calls all have their subprogram, once.</summary>
    <Theory>
    <InlineData(PathSurface.Cylinder, 0.0, False)>
    <InlineData(PathSurface.Cylinder, 1.5, False)>
    <InlineData(PathSurface.Cylinder, 0.0, True)>
    <InlineData(PathSurface.Cylinder, 1.5, True)>
    <InlineData(PathSurface.Bottom, 0.0, False)>
    <InlineData(PathSurface.Top, 1.5, False)>
    <InlineData(PathSurface.Lower, 0.0, False)>
    <InlineData(PathSurface.Upper, 1.5, False)>
    Public Sub EveryCutChoiceCallsOnlyWrittenSubprograms(surface As PathSurface, dblDualSeparation As Double, blnOscillating As Boolean)
        Dim frm = NewPath(surface, dblDualSeparation)
        If blnOscillating Then objActivePath.Follower_Type = FollowerType.Oscillating
        Dim fab = objActivePath.objFabrication
        Dim intCalls = 0
        For Each surfaces As enmCutSurface In [Enum].GetValues(GetType(enmCutSurface))
            For Each cuts As enmCuts In [Enum].GetValues(GetType(enmCuts))
                fab.a_Surfaces_to_Cut = surfaces
                fab.b_Cuts = cuts
                Dim cl = CallsAndLabels(ProcessNCFile(frm, surface.ToString & dblDualSeparation & blnOscillating & surfaces & cuts), fab)
                Assert.Empty(cl(0).Except(cl(1)))
                Assert.Equal(cl(1).Length, cl(1).Distinct.Count)
                intCalls += cl(0).Length
            Next
        Next
        Assert.True(intCalls > 0)
    End Sub

    ''' <summary>The dual linear writer cuts the rib walls, as the cylinder dual writer does: the first (upper) wall half a separation
    ''' higher, the second (lower) wall half a separation lower; the separation is noted with the path width in the header.</summary>
    <Fact>
    Public Sub DualLinearPathCutsTheRibWallsAlongTheirOwnFollowers()
        Dim frm = NewPath(PathSurface.Upper)
        Dim nc = ProcessNCFile(frm, "single")
        objActivePath.dblDualFollowerSeparation = 1.5
        Dim ncDual = ProcessNCFile(frm, "dual")
        Assert.StartsWith("* PATH WIDTH=", ncDual(Array.IndexOf(ncDual, "* DUAL FOLLOWER SEPARATION= 1.5") - 1))
        Dim Y = Function(lines As String(), strLabel As String) Val(Regex.Match(lines(Array.IndexOf(lines, strLabel) + 1), "Y(\S+)").Groups(1).Value)
        Assert.Equal(0.75, Y(ncDual, "O2301") - Y(nc, "O2301"), 3)
        Assert.Equal(-0.75, Y(ncDual, "O2401") - Y(nc, "O2401"), 3)
    End Sub

    ''' <summary>Cylinder roughing cuts at the roughing feed after each plunge; an oscillating follower's centre cut is one
    ''' toolpath, walked forward or back by the milling direction.</summary>
    <Fact>
    Public Sub CylinderRoughingFeedAndOscillatingCentreCutEitherWay()
        Dim frm = NewPath(PathSurface.Cylinder)
        Dim nc = ProcessNCFile(frm, "feed")
        Assert.Equal(" F10.00", nc(Array.IndexOf(nc, "* Lower the Z axis into material") + 2))
        objActivePath.Follower_Type = FollowerType.Oscillating
        Dim Centre = Function(climb As enmMillDirection)
                         objActivePath.objFabrication.d_Mill_Direction = climb
                         Return ProcessNCFile(frm, "centre" & climb).SkipWhile(Function(l) l <> "O1100").Skip(1).TakeWhile(Function(l) l <> "M99") _
                             .Select(Function(l) l.Substring(0, l.IndexOf(" A"))).ToArray
                     End Function
        Assert.Equal(Centre(enmMillDirection.Climb_Mill).Reverse, Centre(enmMillDirection.Conventional_Mill))
    End Sub

    ''' <summary>Passes arc into each wall and back out on true circles, an oscillating follower's on a cylinder as a dual disk
    ''' path's: every arc of the main program starts and ends at two points of its circle, a wall's subprogram leaving the
    ''' cutter where it began.</summary>
    <Theory>
    <InlineData(PathSurface.Cylinder, 0.0, enmCutSurface.Upper_or_Outer_Surface_Only, enmMillDirection.Climb_Mill)>
    <InlineData(PathSurface.Cylinder, 0.0, enmCutSurface.Lower_or_Inner_Surface_Only, enmMillDirection.Climb_Mill)>
    <InlineData(PathSurface.Cylinder, 1.5, enmCutSurface.Center_Upper_and_Lower_Surfaces, enmMillDirection.Conventional_Mill)>
    <InlineData(PathSurface.Cylinder, 1.5, enmCutSurface.Lower_or_Inner_Surface_Only, enmMillDirection.Climb_Mill)>
    <InlineData(PathSurface.Top, 1.5, enmCutSurface.Center_Upper_and_Lower_Surfaces, enmMillDirection.Climb_Mill)>
    <InlineData(PathSurface.Top, 1.5, enmCutSurface.Lower_or_Inner_Surface_Only, enmMillDirection.Climb_Mill)>
    Public Sub WallPassesArcInAndOutOnTheirCircles(surface As PathSurface, dblDualSeparation As Double, surfaces As enmCutSurface, climb As enmMillDirection)
        Dim frm = NewPath(surface, dblDualSeparation)
        If surface = PathSurface.Cylinder Then objActivePath.Follower_Type = FollowerType.Oscillating
        With objActivePath.objFabrication
            .a_Surfaces_to_Cut = surfaces : .d_Mill_Direction = climb
            .intDepthCutsRoughing = 2 : .intDepthCutsFinishing = 2 : .intNumberofPassesFinishing = 2
        End With
        Dim W = Function(l As String, c As String) Val(Regex.Match(l, c & "(-?[\d.]+)").Groups(1).Value)
        Dim x, y As Double
        For Each l In ProcessNCFile(frm, "arcs" & surface & dblDualSeparation & surfaces).TakeWhile(Function(s) Not s.StartsWith("M30")).Where(Function(s) s.StartsWith("G"))
            If Regex.IsMatch(l, "^G0[23] ") Then
                Dim cx = x + W(l, "I"), cy = y + W(l, "J")
                Dim r = Math.Sqrt((W(l, "X") - cx) ^ 2 + (W(l, "Y") - cy) ^ 2) - Math.Sqrt((x - cx) ^ 2 + (y - cy) ^ 2)
                Assert.True(Math.Abs(r) < 0.001 AndAlso (W(l, "X") <> x OrElse W(l, "Y") <> y), l)
            End If
            If l.Contains("X") Then x = W(l, "X")
            If l.Contains("Y") Then y = W(l, "Y")
        Next
    End Sub

    ''' <summary>A linear path's roughing and finishing depth steps go down from the tool zero to the tool zero plus the path depth.</summary>
    <Fact>
    Public Sub LinearPathDepthStepsGoDownFromTheToolZeroToThePathDepth()
        Dim frm = NewPath(PathSurface.Upper)
        Dim fab = objActivePath.objFabrication
        fab.intDepthCutsFinishing = 2
        For Each cuts In {enmCuts.Rough_Cut_Only, enmCuts.Finish_and_Rough_Cuts}
            fab.b_Cuts = cuts
            Dim nc = ProcessNCFile(frm, "depths" & cuts)
            Dim depths = nc.Where(Function(l) l.StartsWith("G01 " & fab.cncZ & "-")).Select(Function(l) Val(l.Substring(6))).ToArray
            Dim dblBottom = fab.dblToolZeroAboveStockRoughing + objActivePath.dblPathDepth
            Assert.All(depths, Sub(d) Assert.InRange(d, fab.dblToolZeroAboveStockRoughing, dblBottom + 0.0001))
            Assert.Equal(dblBottom, depths.Max, 3)
        Next
    End Sub

    ''' <summary>The centre subprogram of a dual translating disk path runs along the path centre line, as a single path's does.</summary>
    <Fact>
    Public Sub DualDiskPathCutsItsCentreAlongThePathCentreLine()
        Dim frm = NewPath(PathSurface.Top)
        objActivePath.objFabrication.a_Surfaces_to_Cut = enmCutSurface.Center_only
        objActivePath.objFabrication.b_Cuts = enmCuts.Rough_Cut_Only
        Dim nc = ProcessNCFile(frm, "centre")
        objActivePath.dblDualFollowerSeparation = 1.5
        Dim ncDual = ProcessNCFile(frm, "centredual")
        Dim Centre = Function(lines As String()) lines.SkipWhile(Function(l) l <> "O1100").TakeWhile(Function(l) l <> "M99").ToArray
        Assert.NotEmpty(Centre(nc))
        Assert.Equal(Centre(nc), Centre(ncDual))
    End Sub

    ''' <summary>Disk finishing, single and dual path: the passes run at the finishing feed, and the cutter comes up out of the cut
    ''' before it rapids to the start of the next pass.</summary>
    <Theory>
    <InlineData(0.0)>
    <InlineData(1.5)>
    Public Sub DiskFinishPassesRunAtTheFinishFeedAndComeUpBeforeTheNextStart(dblDualSeparation As Double)
        Dim frm = NewPath(PathSurface.Top, dblDualSeparation)
        Dim fab = objActivePath.objFabrication
        fab.b_Cuts = enmCuts.Finish_Cut_Only
        For Each surfaces In {enmCutSurface.Upper_or_Outer_Surface_Only, enmCutSurface.Lower_or_Inner_Surface_Only, enmCutSurface.Center_Upper_and_Lower_Surfaces}
            fab.a_Surfaces_to_Cut = surfaces
            Dim nc = ProcessNCFile(frm, "finish" & dblDualSeparation & surfaces)
            Dim main = nc.Take(Array.FindIndex(nc, Function(l) l.StartsWith(fab.strNCEndOfProg))).ToArray
            Assert.All(main.Where(Function(l) l.StartsWith(" F")), Sub(l) Assert.Equal(" F" & Format(fab.dblFeedRateFinishing, "#0.00"), l))
            Dim blnUp = True
            For Each l In main
                If l.StartsWith(fab.strNCJump) Then blnUp = False
                If l = fab(" " & fab.cncZ & "0.0") Then blnUp = True
                If l.StartsWith(fab(" " & fab.cncX)) Then Assert.True(blnUp, surfaces.ToString & ": " & l)
            Next
        Next
    End Sub

    ''' <summary>A linear path roughs and finishes as the cut choice says: rough and finish cuts write the roughing subprograms and
    ''' the finishing ones, finish cuts only the finishing ones.</summary>
    <Fact>
    Public Sub LinearPathRoughsAndFinishesAsTheCutChoiceSays()
        Dim frm = NewPath(PathSurface.Upper)
        Dim fab = objActivePath.objFabrication
        Dim Labels = Function(cuts As enmCuts)
                         fab.b_Cuts = cuts
                         Return CallsAndLabels(ProcessNCFile(frm, "cuts" & cuts), fab)(1).OrderBy(Function(l) l).ToArray
                     End Function
        Dim rough = Labels(enmCuts.Rough_Cut_Only), finish = Labels(enmCuts.Finish_Cut_Only)
        Assert.NotEmpty(rough)
        Assert.Empty(rough.Intersect(finish))
        Assert.Equal(rough.Concat(finish).OrderBy(Function(l) l), Labels(enmCuts.Finish_and_Rough_Cuts))
    End Sub

    ''' <summary>A dual cylinder path with Z measured from the rotary axis: every rapid in Z stays above the blank, and the cutter
    ''' arcs out of the lower wall back to the point it arced in from.</summary>
    <Fact>
    Public Sub DualCylinderPathFromTheRotaryAxisRetractsAboveTheBlankAndArcsOutOfTheLowerWall()
        Dim frm = NewPath(PathSurface.Cylinder, 1.5)
        Dim fab = objActivePath.objFabrication
        fab.a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces
        fab.i_Rotary_Axis_Is_Machine_Zero_for_Depth_Moves = True
        Dim nc = ProcessNCFile(frm, "rotaryzero")
        Dim W = Function(l As String, c As String) Val(Regex.Match(l, c & "(-?[\d.]+)").Groups(1).Value)
        Assert.All(nc.Where(Function(l) l.StartsWith("G00 " & fab.cncZ)), Sub(l) Assert.True(W(l, fab.cncZ) > CType(objActiveComponent, CamBlankCylinder).dblBlankDiameter / 2, l))
        Dim outs = nc.Select(Function(l, i) i).Where(Function(i) nc(i).Contains("ARC THE CUTTER OUT OF THE LOWER SURFACE")).ToArray
        Assert.NotEmpty(outs)
        For Each i In outs
            Dim iIn = Array.FindLastIndex(nc, i, Function(l) Regex.IsMatch(l, "^G0[23] "))
            Assert.Equal(W(nc.Take(iIn).Last(Function(l) l.StartsWith("G00 " & fab.cncX)), fab.cncX), W(nc(i + 1), fab.cncX))
        Next
    End Sub

    ''' <summary>A dual cylinder path arcs into each wall at an end of that wall's subprogram, whichever walls it cuts.</summary>
    <Fact>
    Public Sub DualCylinderPathArcsIntoEachWallAtAnEndOfItsSubprogram()
        Dim frm = NewPath(PathSurface.Cylinder, 1.5)
        Dim fab = objActivePath.objFabrication
        Dim W = Function(l As String, c As String) Val(Regex.Match(l, c & "(-?[\d.]+)").Groups(1).Value)
        For Each surfaces In {enmCutSurface.Upper_or_Outer_Surface_Only, enmCutSurface.Lower_or_Inner_Surface_Only, enmCutSurface.Center_Upper_and_Lower_Surfaces}
            fab.a_Surfaces_to_Cut = surfaces
            Dim nc = ProcessNCFile(frm, "wallends" & surfaces)
            For Each i In nc.Select(Function(l, n) n).Where(Function(n) nc(n).StartsWith(fab.strNCJump))
                Dim strArc = nc.Take(i).Last(Function(l) Not l.StartsWith(fab.strNCCommentStart))
                If Not Regex.IsMatch(strArc, "^G0[23] ") Then Continue For
                Dim strLabel = fab.strNCSubHead & nc(i).Substring(fab.strNCJump.Length) & fab.strNCSubTail
                Dim xs = nc.SkipWhile(Function(l) l <> strLabel).TakeWhile(Function(l) Not l.StartsWith("M99")).Where(Function(l) l.StartsWith(fab.cncX)).Select(Function(l) W(l, fab.cncX)).ToArray
                Assert.Contains(W(strArc, fab.cncX), {xs.First, xs.Last})
            Next
        Next
    End Sub

    ''' <summary>An oscillating cylinder path's finisher starts at the end of the path where the rougher starts, and finishes the same
    ''' way whether or not the program roughs first.</summary>
    <Theory>
    <InlineData(enmMillDirection.Climb_Mill, enmCutSurface.Center_only)>
    <InlineData(enmMillDirection.Conventional_Mill, enmCutSurface.Center_Upper_and_Lower_Surfaces)>
    Public Sub OscillatingFinisherStartsWhereTheRougherStarts(climb As enmMillDirection, surfaces As enmCutSurface)
        Dim frm = NewPath(PathSurface.Cylinder)
        objActivePath.Follower_Type = FollowerType.Oscillating
        CType(objActiveComponent, CamBlankCylinder).Direction_Rotation = DirectionRotational.ClockWise
        Dim fab = objActivePath.objFabrication
        fab.d_Mill_Direction = climb : fab.a_Surfaces_to_Cut = surfaces
        Dim Program = Function(cuts As enmCuts)
                          fab.b_Cuts = cuts
                          Return ProcessNCFile(frm, "start" & climb & surfaces & cuts)
                      End Function
        Dim both = Program(enmCuts.Finish_and_Rough_Cuts), finish = Program(enmCuts.Finish_Cut_Only)
        Dim starts = both.Select(Function(l, i) i).Where(Function(i) both(i).EndsWith("MOVE THE CUTTER TO THE CENTER OF THE START OF PATH")) _
            .Select(Function(i) String.Join(" ", both.Skip(i + 1).Take(3))).ToArray
        Assert.Equal(2, starts.Length)
        Assert.Equal(starts(0), starts(1))
        Dim Finishing = Function(nc As String()) nc.SkipWhile(Function(l) Not l.Contains("TOOL CHANGE, FINISH CUTTER")).TakeWhile(Function(l) Not l.StartsWith("M30"))
        Assert.Equal(Finishing(both), Finishing(finish))
    End Sub

    ''' <summary>A dual oscillating cylinder path's lower wall: the rougher starts where the finisher does, on the lower follower's side.</summary>
    <Fact>
    Public Sub DualOscillatingLowerWallRoughingStartsWhereFinishingStarts()
        Dim frm = NewPath(PathSurface.Cylinder, 1.5)
        objActivePath.Follower_Type = FollowerType.Oscillating
        Dim fab = objActivePath.objFabrication
        fab.d_Mill_Direction = enmMillDirection.Conventional_Mill : fab.a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only
        Dim nc = ProcessNCFile(frm, "dualoscillatinglower")
        Dim FirstX = Function(strTool As String) nc.SkipWhile(Function(l) Not l.Contains(strTool)).First(Function(l) l.StartsWith("G00 " & fab.cncX))
        Assert.Equal(FirstX("TOOL CHANGE, FINISH CUTTER"), FirstX("TOOL CHANGE, ROUGH CUTTER"))
    End Sub

    ''' <summary>A single or dual cylinder path refuses a rougher too wide for the rough cut only when the program roughs.</summary>
    <Theory>
    <InlineData(0.0)>
    <InlineData(1.5)>
    Public Sub CylinderPathRefusesATooWideRougherOnlyWhenItRoughs(dblDualSeparation As Double)
        Dim frm = NewPath(PathSurface.Cylinder, dblDualSeparation)
        Dim fab = objActivePath.objFabrication
        fab.dblToolDiameterRoughing = objActivePath.dblPathWidth
        AnswerMessage(DialogResult.OK)
        fab.b_Cuts = enmCuts.Finish_Cut_Only
        Assert.NotEmpty(ProcessNCFile(frm, "widefinish" & dblDualSeparation))
        fab.b_Cuts = enmCuts.Finish_and_Rough_Cuts
        Assert.Empty(ProcessNCFile(frm, "wideboth" & dblDualSeparation))
    End Sub

    ''' <summary>A line of G-code gives each axis word it holds, the rotary one too, and marks that axis as moved.</summary>
    <Fact>
    Public Sub ExtractFromGCodeReadsEveryAxisWordOfALine()
        Dim x, y, z, a, i, j As Single, blnX, blnY, blnZ, blnA As Boolean
        FormulasFabrication.ExtractFromGCode("G01 X1.25 A30.5", x, y, z, a, i, j, -1, 1, 1, blnX, blnY, blnZ, blnA)
        Assert.Equal({-1.25F, 30.5F}, {x, a})
        Assert.Equal({True, False, True}, {blnX, blnY, blnA})
    End Sub

    ''' <summary>Each controller's program start, main program end, last line, comments, subprogram label, call and return.</summary>
    <Theory>
    <InlineData(enmMachineController.Generic_G_Code, "%", "M30 (End of Program)", "M99", "* MACHINE CONTROLLER: Generic_G_Code", "O1100", "M98 P1100")>
    <InlineData(enmMachineController.HAAS, "%", "M30 (End Of Program)", "%", "(MACHINE CONTROLLER: HAAS)", "N1100", "M97 P1100")>
    <InlineData(enmMachineController.Heidenhain, "BEGIN PGM heidenhain", "END PGM heidenhain", "LBL 0", "; MACHINE CONTROLLER: Heidenhain", "LBL ""RoughCutCenter""", "CALL LBL ""RoughCutCenter""")>
    Public Sub ControllerProgramFrameCommentsAndSubprograms(controller As enmMachineController, strStart As String, strEnd As String, strLast As String, strComment As String, strLabel As String, strCall As String)
        Dim frm = NewPath(PathSurface.Cylinder)
        Dim fab = objActivePath.objFabrication
        fab.a_Machine_Controller = controller
        Dim nc = ProcessNCFile(frm, controller.ToString.ToLower.Replace("_g_code", ""))
        Assert.Contains(strStart, nc.TakeWhile(Function(l) Not l.StartsWith("G")))
        Dim iEnd = Array.FindIndex(nc, Function(l) l.StartsWith(fab.strNCEndOfProg))
        Assert.Equal(strEnd, nc(iEnd))
        Assert.Equal(strLast, nc.Last)
        Assert.Contains(strComment, nc)
        Assert.InRange(Array.IndexOf(nc, strCall), 0, iEnd)
        Dim iLabel = Array.IndexOf(nc, strLabel)
        Assert.True(iLabel > iEnd)
        Assert.Equal(fab.strNCRET, nc.Skip(iLabel + 1).First(Function(l) l = fab.strNCRET OrElse l.StartsWith(fab.strNCSubHead)))
    End Sub

    ''' <summary>With the simulation open, each controller's program loads into it and its cutter comments give the cutters.</summary>
    <Fact>
    Public Sub SimulationReadsTheCuttersOfEveryControllersProgram()
        Dim frm = NewPath(PathSurface.Cylinder)
        objActivePath.objFabrication.dblToolDiameterFinishing = 0.375
        frm.mnuFabricationSimulate.PerformClick()
        Try
            For Each controller As enmMachineController In [Enum].GetValues(GetType(enmMachineController))
                objActivePath.objFabrication.a_Machine_Controller = controller
                AnswerMessage(DialogResult.Yes)
                ProcessNCFile(frm, "sim" & controller.ToString)
                Assert.Equal({0.25, 0.375}, {objActiveSim.dblCutterRoughDiameter, objActiveSim.GetCutterFinishDiameter()})
            Next
        Finally
            BraleNex.My.MyProject.Forms.frmSimulation.Close()
        End Try
    End Sub

    ''' <summary>MAZAK: N numbers from 100 by 2, no empty comments, calls jump to the N number of their label.</summary>
    <Fact>
    Public Sub MazakProgramIsNumberedAndCallsJumpToLabelLines()
        Dim frm = NewPath(PathSurface.Cylinder)
        objActivePath.objFabrication.a_Machine_Controller = enmMachineController.MAZAK
        Dim nc = ProcessNCFile(frm, "mazak")
        For i = 0 To nc.Length - 1
            Assert.StartsWith("N" & (100 + 2 * i) & " ", nc(i))
        Next
        Assert.DoesNotContain(nc, Function(l) l.EndsWith(" ()"))
        Dim calls = nc.Select(Function(l) Regex.Match(l, "M98 H(\d+) \((\w+)\)$")).Where(Function(m) m.Success).ToArray
        Assert.NotEmpty(calls)
        For Each m In calls
            Assert.Contains("N" & m.Groups(1).Value & " (" & m.Groups(2).Value & ")", nc)
        Next
    End Sub
#End Region
End Class
