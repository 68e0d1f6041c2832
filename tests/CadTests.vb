''' <summary>
''' The CAD menu jobs run from the program's own handlers against the Solid Edge stand-in, then the
''' geometry the sketches are built from.
''' </summary>
Public Class CadTests

    ''' <summary>A main window behind the check, one cylinder cam with a two-segment path on its cylinder surface, a part template set.</summary>
    Private Shared Function NewCylinderCam() As CamBlankCylinder
        ' Clearing colComponents and adding a fresh blank means each test starts with this cam
        ' alone; AddBlank(True) gives the cylinder blank whose cylinder surface the next line puts
        ' a path on.
        Dim frm As frmBraleNex = TestStart.MainWindow()
        ' Setting a My.Forms default instance to Nothing disposes it, and the next access builds a
        ' new one, so path-create choices and option buttons left by an earlier test do not carry
        ' into this one.
        BraleNex.My.MyProject.Forms.frmCreateModels = Nothing
        colComponents.Clear()
        frm.AddBlank(True)
        frm.InsertPath(PathSurface.Cylinder)
        Dim seg As New CamPathSegment With {.dblStartAngle = 90, .dblEndAngle = 180, .enmMotionType = SegmentType.Dwell}
        ' The added dwell starts and ends at the first segment's end offset, so the path stays
        ' continuous across the joint at 90 degrees.
        seg.dblStartOffset = objActivePath.colSegments(1).dblEndOffset
        seg.dblEndOffset = seg.dblStartOffset
        objActivePath.colSegments.Add(seg)
        ' An empty file is written and named as the part template, so the create jobs get a
        ' template path that exists on disk.
        Dim template As String = Path.Combine(Path.GetTempPath(), "cam template.par")
        File.WriteAllText(template, "")
        objOptions.strTemplateFilePart = template
        Return objActiveComponent
    End Function

    ''' <summary>Runs a job, closing each message box it raises and pressing OK in the Create CAD Models dialog, as a user would.</summary>
    Private Shared Sub Answering(job As Action)
        ' A WinForms timer ticks on the UI thread, so its handler runs while the job sits in the
        ' message loop of a modal box or dialog.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied with ToList first, because closing a form
                               ' inside the loop changes the collection being enumerated.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' Any form whose type name contains "MessageBox" is closed,
                                   ' whatever buttons it shows.
                                   If f.GetType.FullName.Contains("MessageBox") Then f.Close()
                                   ' Tag marks a dialog already answered, so a second tick before
                                   ' it closes cannot queue a second OK click.
                                   If TypeOf f Is frmCreateModels AndAlso f.Visible AndAlso f.Tag Is Nothing Then
                                       f.Tag = "OK"
                                       ' BeginInvoke defers the click until this tick handler
                                       ' returns, so whatever the OK handler opens can be answered
                                       ' by later ticks.
                                       f.BeginInvoke(Sub() CType(f, frmCreateModels).btnOK.PerformClick())
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            ' The timer is stopped in Finally, so a failing job cannot leave it closing boxes
            ' raised by later tests.
            t.Stop()
        End Try
    End Sub

    ''' <summary>The program's own default instance of the Create CAD Models dialog, the one Quick Create uses.</summary>
    Private Shared Function Create() As frmCreateModels
        Return BraleNex.My.MyProject.Forms.frmCreateModels
    End Function

    Private Shared Function CAD() As Object
        ' Each call asks GetCAD again; the tests read the application's active document and
        ' windows after a job has run.
        Return GetCAD(True, False)
    End Function

    Private Shared Function CustomValue(doc As Object, name As String) As Object
        ' Reads one named value from the document's "Custom" property set, where the create job
        ' writes the cam's data.
        Return doc.Properties("Custom")(name).Value
    End Function

    <Fact>
    Public Sub CreateActiveCamBuildsRevolveHubsLoftsAndProperties()
        ' Side 1 is given a 3 in hub with a 1 in projection, so the part gets a hub sketch named
        ' HubSketchSide1.
        Dim cam = NewCylinderCam()
        cam.dblHubDiameterSide(1) = 3 * cam.Inch
        cam.dblHubProjectionSide(1) = 1 * cam.Inch
        ' SegmentsOnly lofts each segment separately: two segments with four guide curves each
        ' give the 8 key point curves checked below.
        Create.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsOnly
        Answering(Sub() TestStart.MainWindow().mnuCADToolsCreateModels.PerformClick())
        Dim part = CAD().ActiveDocument
        Dim revolve = part.Sketches(1).Profiles(1)
        Assert.Equal("CamSketchRevolve", revolve.Name)
        ' The revolve profile's line count is tied to colRevolveEntities, so the profile must keep
        ' exactly one line beyond those entities.
        Assert.Equal(cam.colRevolveEntities.Count + 1, revolve.Lines2d.Count)
        Dim names As New List(Of String)
        For i = 1 To part.Sketches.Count
            names.Add(part.Sketches(i).Profiles(1).Name)
        Next
        Assert.Contains("HubSketchSide1", names)
        Assert.Equal(8, part.Constructions.KeyPointCurves.Count)
        Assert.Equal(cam.Blank_Diameter, CustomValue(part, "Blank Diameter"))
        ' The "1.2." prefix reads the second segment of the first path, which NewCylinderCam added
        ' as a dwell.
        Assert.Equal("Dwell", CustomValue(part, "1.2.Motion Type"))
        Assert.Equal(SolidEdgeFramework.seRenderModeType.seRenderModeVHL, CAD().ActiveWindow.View.RenderModeType)
    End Sub

    <Theory>
    <InlineData(0, 4)>
    <InlineData(1, 8)>
    <InlineData(2, 12)>
    Public Sub QuickCreateLoftsOneCurveSetPerSurfaceOrSegment(menu As Integer, curves As Integer)
        ' The cam's path has two segments and each loft has four guide curves: surface only gives
        ' 4, segments only 2 × 4 = 8, and all gives 4 + 8 = 12.
        NewCylinderCam()
        Dim frm = TestStart.MainWindow()
        Dim items = {frm.mnuCADQuickCreateSS, frm.mnuCADQuickCreateSegments, frm.mnuCADQuickCreateAll}
        Answering(Sub() items(menu).PerformClick())
        Assert.Equal(curves, CAD().ActiveDocument.Constructions.KeyPointCurves.Count)
    End Sub

    <Fact>
    Public Sub CreateActivePathOnlyAddsToTheCurrentPart()
        NewCylinderCam()
        ' The first run makes a part with 8 key point curves; the second, limited to the active
        ' path, must add its 8 to that same part, giving 16.
        Answering(Sub() Create.CreatCADPart(2))
        Dim part = CAD().ActiveDocument
        Create.optCreateActivePathOnly.Checked = True
        Answering(Sub() Create.CreatCADPart(2))
        Assert.Same(part, CAD().ActiveDocument)
        Assert.Equal(16, part.Constructions.KeyPointCurves.Count)
    End Sub

    <Fact>
    Public Sub CreateAllSavesEachCamAndPlacesItInAnAssembly()
        Dim cam = NewCylinderCam()
        ' strPath keeps a folder with no trailing separator, as the split of strFullPathName does,
        ' so the temp path is trimmed before being set.
        cam.strPath = Path.GetTempPath().TrimEnd("/"c, "\"c)
        ' The assembly template is pointed at the same empty file, so the assembly step also finds
        ' a template on disk.
        objOptions.strTemplateFileAssembly = objOptions.strTemplateFilePart
        TestStart.MainWindow().grdData.SelectedObject = cam
        Create.optCreateAll.Checked = True
        Answering(Sub() Create.CreatCADPart(1))
        Dim assy As Object = Nothing
        For i = 1 To CAD().Documents.Count
            ' The last document whose type name is AssemblyDocument is kept; the asserts then
            ' expect one occurrence named after the saved cam file.
            If TypeName(CAD().Documents(i)) = "AssemblyDocument" Then assy = CAD().Documents(i)
        Next
        Assert.Equal(1, assy.Occurrences.Count)
        Assert.Equal(cam.strName & strPartExtension, assy.Occurrences(1).Name)
    End Sub

    <Fact>
    Public Sub EditCancelRestoresTheCamAndUpdateRedrawsThePart()
        Dim cam = NewCylinderCam()
        ' With the cylinder path removed and a Top path inserted, the cam holds only a face path
        ' for the edit round trip.
        cam.colPaths.Clear()
        TestStart.MainWindow().InsertPath(PathSurface.Top)
        Answering(Sub() Create.CreatCADPart(3))
        ' Both values are captured here so the asserts after Cancel can show the edits below were
        ' undone.
        Dim diameter As Double = cam.dblBlankDiameter, offset As Double = cam.colPaths(1).colSegments(1).dblEndOffset
        Dim edit As New frmCadEditModels
        ' The window is shown before the cam is changed, so Cancel must bring back what the cam
        ' held at that moment.
        edit.Show()
        cam.dblBlankDiameter = diameter * 2
        cam.colPaths(1).colSegments(1).dblEndOffset = offset / 2
        Answering(Sub() edit.btnReload.PerformClick())
        ' The log's current line count is taken so the asserts read only the lines written by the
        ' update.
        Dim log As String = Path.Combine(Path.GetTempPath(), "SolidEdge-stand-in.log"), before As Integer = File.ReadAllLines(log).Length
        Answering(Sub() edit.btnUpdateCAD.PerformClick())
        Dim part = CAD().ActiveDocument, updated = File.ReadAllLines(log).Skip(before)
        Assert.Equal(cam.Blank_Diameter, CustomValue(part, "Blank Diameter"))
        Assert.Equal(cam.colRevolveEntities.Count + 1, part.Sketches(1).Profiles(1).Lines2d.Count)
        ' The revolve must get a line at the new radius in metres: a 20 in diameter gives 10 ×
        ' 0.0254 = 0.254; InvariantCulture keeps the decimal point matching the log text.
        Assert.Contains(updated, Function(l) l.Contains("""CamSketchRevolve"".Lines2d.AddBy2Points") And l.Contains((cam.dblBlankDiameter / 2 * 0.0254).ToString(Globalization.CultureInfo.InvariantCulture)))
        Assert.Contains(updated, Function(l) l.Contains("""Sketch-1-1"".BSplineCurves2d.AddByPoints"))
        edit.btnCancel.PerformClick()
        Assert.Equal(diameter, cam.dblBlankDiameter)
        Assert.Equal(offset, cam.colPaths(1).colSegments(1).dblEndOffset)
    End Sub

    <Fact>
    Public Sub ASketchSplineThatStartsAtTheOriginKeepsItsFirstPoint()
        NewCylinderCam()
        Dim col As New Collection
        ' DB lists x,y pairs, three points here, with the first at the origin.
        col.Add(New SplineCI With {.DB = New Double() {0, 0, 1, 0.5, 2, 0}})
        Dim part = CAD().Documents.Add("SolidEdge.PartDocument")
        Dim log As String = Path.Combine(Path.GetTempPath(), "SolidEdge-stand-in.log"), before As Integer = File.ReadAllLines(log).Length
        DrawSketch(part, col, PartFeaturesALL.PlanesCI.Front, Nothing, Nothing, "Spline", Nothing, 1)
        ' The exact argument list shows the origin point reaches AddByPoints unchanged, followed
        ' by the other two points.
        Assert.Contains(File.ReadAllLines(log).Skip(before), Function(l) l.Contains("BSplineCurves2d.AddByPoints(4, 3, {0, 0, 1, 0.5, 2, 0})"))
    End Sub

    ''' <summary>A cylinder cam created in CAD, the Edit CAD Models window opened from the CAD menu and linked, segment 2's end offset changed in the segment grid.</summary>
    Private Shared Function EditedCylinderPath() As frmCadEditModels
        NewCylinderCam()
        Answering(Sub() Create.CreatCADPart(3))
        Dim frm = TestStart.MainWindow()
        frm.mnuCADEditModels.PerformClick()
        Dim edit = BraleNex.My.MyProject.Forms.frmCadEditModels
        Answering(Sub() edit.btnReload.PerformClick())
        ' UpdateSegmentGrid refills the grid from the active path before one of its cells is
        ' edited.
        frm.UpdateSegmentGrid()
        frm.SegmentGrid(3, 1).Value = "6"
        Return edit
    End Function

    <Fact>
    Public Sub EditUpdateRedrawsTheLoftCurvesOfACylinderPath()
        Dim edit = EditedCylinderPath(), cam = objActiveComponent
        Dim log As String = Path.Combine(Path.GetTempPath(), "SolidEdge-stand-in.log"), before As Integer = File.ReadAllLines(log).Length
        Answering(Sub() edit.btnUpdateCAD.PerformClick())
        edit.Close()
        ' The second loft of the first path and its first guide curve; its last Y, converted to
        ' metres, must appear in an AddEx call written by the update.
        Dim curve As GuideCurveCI = CType(cam.PartCAD.colPaths(1), PathCI).colLoftObjects(2).colGuideCurves(1)
        Dim endPoint As String = (curve.Y(curve.Length - 1) * 0.0254).ToString(Globalization.CultureInfo.InvariantCulture)
        Assert.Contains(File.ReadAllLines(log).Skip(before), Function(l) l.Contains("KeyPointCurves.AddEx") And l.Contains(endPoint))
    End Sub

    ''' <summary>A cube cam with two paths created in CAD; then one path is removed and a segment added to the other.</summary>
    <Fact>
    Public Sub EditUpdateOfACubeThatLostAPathAndGainedASegment()
        NewCylinderCam()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        colComponents.Clear()
        ' AddBlank(False) makes a cube blank, on which the Upper and Lower paths are inserted.
        frm.AddBlank(False)
        frm.InsertPath(PathSurface.Upper)
        frm.InsertPath(PathSurface.Lower)
        Answering(Sub() Create.CreatCADPart(3))
        frm.mnuCADEditModels.PerformClick()
        Dim edit = BraleNex.My.MyProject.Forms.frmCadEditModels
        Answering(Sub() edit.btnReload.PerformClick())
        Dim cube As CamBlankCube = objActiveComponent
        ' The edit drops the second path and adds a dwell to the first, so the update has to
        ' handle both a removed path and a new segment.
        cube.colPaths.Remove(2)
        cube.colPaths(1).colSegments.Add(New CamPathSegment With {.dblStartAngle = 90, .dblEndAngle = 180, .enmMotionType = SegmentType.Dwell})
        Answering(Sub() edit.btnUpdateCAD.PerformClick())
        edit.Close()
        Assert.Equal("Dwell", CustomValue(CAD().ActiveDocument, "1.2.Motion Type"))
        ' The cube is cleared so it cannot leak into the next test.
        colComponents.Clear()
    End Sub

    <Fact>
    Public Sub CancelledCubeHoldsOnlyTheSavedPaths()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        colComponents.Clear()
        frm.AddBlank(False)
        frm.InsertPath(PathSurface.Upper)
        Dim cube As CamBlankCube = objActiveComponent, saved As New CamBlankCube("Saved")
        saved.colPaths.Add(New CamPath("Saved path"))
        Dim edit As New frmCadEditModels
        ' DuplicateCube copies saved into cube, and its paths replace the cube's own: the Upper
        ' path is gone and only "Saved path" is left.
        edit.DuplicateCube(saved, cube)
        Assert.Equal({"Saved path"}, cube.colPaths.Cast(Of CamPath).Select(Function(p) p.strName))
        colComponents.Clear()
    End Sub

    <Fact>
    Public Sub EditCancelMakesTheRestoredPathActive()
        Dim edit = EditedCylinderPath(), frm = TestStart.MainWindow()
        edit.btnCancel.PerformClick()
        ' After Cancel the active path must be the first path of the restored cam itself, not an
        ' object left from before the restore.
        Assert.Same(objActiveComponent.colPaths(1), objActivePath)
        ' The segment grid must agree with the path: the shown end offset times Inch equals the
        ' stored one.
        Assert.Equal(objActivePath.colSegments(2).dblEndOffset, Val(frm.SegmentGrid(3, 1).Value) * objActivePath.Inch)
        Assert.Same(objActivePath, frm.grdData.SelectedObject)
    End Sub

    <Fact>
    Public Sub EditReloadReadsTheSpringRateAndTheCVVelocityBack()
        Dim cam = NewCylinderCam(), frm = TestStart.MainWindow()
        ' Spring_Rating takes text; after the round trip through the part it must read back as the
        ' number 12.
        cam.colPaths(1).Spring_Rating = "12"
        Dim seg As CamPathSegment = cam.colPaths(1).colSegments(1)
        seg.enmMotionType = SegmentType.Constant_Velocity
        seg.CV.dblVelocityCV = 16
        Answering(Sub() Create.CreatCADPart(3))
        ' With no cam open, Reload builds the cam from the part's properties.
        colComponents.Clear()
        frm.mnuFileNew.PerformClick()
        frm.mnuCADEditModels.PerformClick()
        Dim edit = BraleNex.My.MyProject.Forms.frmCadEditModels
        Answering(Sub() edit.btnReload.PerformClick())
        edit.Close()
        Assert.Equal(12, objActiveComponent.colPaths(1).dblSpringRating)
        Assert.Equal(16, objActiveComponent.colPaths(1).colSegments(1).CV.dblVelocityCV)
    End Sub

    <Fact>
    Public Sub EditReloadOfAPartThatNamesNoCamAddsNoCam()
        NewCylinderCam()
        Dim frm = TestStart.MainWindow()
        Answering(Sub() Create.CreatCADPart(3))
        ' Blanking ProductType leaves the part naming no cam, so Reload must add none and keep
        ' Update disabled.
        CAD().ActiveDocument.Properties("Custom")("ProductType").Value = ""
        colComponents.Clear()
        frm.mnuFileNew.PerformClick()
        frm.mnuCADEditModels.PerformClick()
        Dim edit = BraleNex.My.MyProject.Forms.frmCadEditModels
        Answering(Sub() edit.btnReload.PerformClick())
        Assert.False(edit.btnUpdateCAD.Enabled)
        edit.Close()
        Assert.Equal(0, colComponents.Count)
    End Sub

    <Fact>
    Public Sub InsertSegmentListWritesOneRowPerSegmentIntoTheDrawing()
        NewCylinderCam()
        CAD().Documents.Add("SolidEdge.DraftDocument")
        Dim dlg As New frmInsertSegmentList
        dlg.Show()
        dlg.btnGetCurrent.PerformClick()
        Assert.True(dlg.btnCreateTable.Enabled)
        dlg.btnCreateTable.PerformClick()
        dlg.Close()
        ' With the two segments of the test cam, the table must hold 18 text boxes on the active
        ' sheet.
        Assert.Equal(3 * 6, CAD().ActiveDocument.ActiveSheet.TextBoxes.Count)
    End Sub

    ' ---- the geometry the sketches rest on ----

    ''' <summary>True when every end point of the lines and arcs (construction left out) is shared by exactly two of them.</summary>
    Private Shared Function IsClosed(col As Collection) As Boolean
        ' Each rounded end point maps to the number of entities that end or start there.
        Dim ends As New Dictionary(Of String, Integer)
        For Each e In col
            ' Construction lines are left out, since they are not part of the profile's outline.
            If (TypeOf e Is LineCI Or TypeOf e Is ArcByCSECI) AndAlso Not e.Construction Then
                ' Coordinates are rounded to six decimals before keying, so ends that differ only
                ' by floating error count as one point.
                For Each p In {Math.Round(e.Xs, 6) & ";" & Math.Round(e.Ys, 6), Math.Round(e.Xe, 6) & ";" & Math.Round(e.Ye, 6)}
                    ends(p) = If(ends.ContainsKey(p), ends(p), 0) + 1
                Next
            End If
        Next
        ' A triangle of three lines gives three points counted twice each, so True; a dangling
        ' line leaves a count of 1, so False; an empty collection is False.
        Return ends.Count > 0 AndAlso ends.Values.All(Function(n) n = 2)
    End Function

    <Theory>
    <InlineData(enmAxis.X)>
    <InlineData(enmAxis.Z)>
    Public Sub BlankHubAndBoreProfilesAreClosed(axis As enmAxis)
        Dim cam = NewCylinderCam()
        ' Both axes are checked because the sketch entities are built in different positions for
        ' each axis.
        cam.Axis = axis
        cam.dblHubDiameterSide(1) = 3 * cam.Inch
        cam.dblHubProjectionSide(1) = 1 * cam.Inch
        cam.dblHubFilletSide(1) = 0.1 * cam.Inch
        Assert.True(IsClosed(cam.colRevolveEntities))
        ' The hub profile is checked with its fillet, set on the line above, included.
        Assert.True(IsClosed(cam.colHubRevolveEntities(1, 0)))
        Assert.True(IsClosed(cam.colBoreCutRevolveEntities(cam, 0)))
    End Sub

    <Fact>
    Public Sub KeyseatWidthLeavesTheTopHubAndABottomBushingBoreIsTheSameOnEveryAxis()
        Dim cam = NewCylinderCam()
        cam.dblHubDiameterSide(2) = 3 * cam.Inch
        cam.dblHubProjectionSide(2) = 1 * cam.Inch
        ' The property is set through its TypeDescriptor so the text goes through the same
        ' property path as an edit in the property grid.
        ComponentModel.TypeDescriptor.GetProperties(cam)("Keyseat_Width").SetValue(cam, "0.25")
        ' A 3 in hub has a 1.5 in radius; no end point may lie farther out, so the keyseat must
        ' not widen the top hub profile.
        Assert.Equal(1.5 * cam.Inch, cam.PartCAD.HubRevolve2.SketchCI.Entities.Cast(Of Object).Max(Function(e) Math.Abs(CDbl(e.Xe))), 6)
        ' The Z sketch is the Y sketch with the axial positions negated, chamfers included.
        cam.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Bottom_Side
        Dim onY As Collection = cam.PartCAD.TaperBoreRevolve.SketchCI.Entities
        cam.Axis = enmAxis.Z
        Dim onZ As Collection = cam.PartCAD.TaperBoreRevolve.SketchCI.Entities
        ' The Z sketch must have the same entities in the same order as the Y sketch for the
        ' pairwise compare below.
        Assert.Equal(onY.Count, onZ.Count)
        For i = 1 To onY.Count
            Assert.Equal({-onY(i).Ys, -onY(i).Ye}, {onZ(i).Ys, onZ(i).Ye})
        Next
    End Sub

    <Fact>
    Public Sub HubEntitiesOnlyWhereAHubIsSet()
        Dim cam = NewCylinderCam()
        cam.dblHubDiameterSide(2) = 0
        ' A zero hub diameter means no hub, and the method returns Nothing rather than an empty
        ' collection.
        Assert.Null(cam.colHubRevolveEntities(2, cam.dblBlankHeight))
        cam.dblHubDiameterSide(2) = 3 * cam.Inch
        cam.dblHubProjectionSide(2) = 1 * cam.Inch
        Assert.Contains(cam.colHubRevolveEntities(2, cam.dblBlankHeight).Cast(Of Object), Function(e) TypeOf e Is LineCI)
        ' The bore cut must be built whatever the hub settings, with at least two entities.
        Assert.True(cam.colBoreCutRevolveEntities(cam, 0).Count >= 2)
    End Sub

    <Fact>
    Public Sub WholePathLoftCurvesJoinTheSegmentCurves()
        Dim cam = NewCylinderCam()
        Dim path As CamPath = cam.colPaths(1)
        Dim whole As Collection = cam.colSingleSurfaceLoftEntities(path, cam.Axis, 0)
        Dim first As Collection = cam.colSegmentLoftEntities(path.colSegments(1), path, cam.Axis, 0)
        Dim last As Collection = cam.colSegmentLoftEntities(path.colSegments(2), path, cam.Axis, 0)
        Assert.Equal(4, whole.Count)
        For i = 1 To 4
            Dim w As GuideCurveCI = whole(i), f As GuideCurveCI = first(i), l As GuideCurveCI = last(i)
            ' The whole-path curve shares the joint point of the two segments once, so 50 + 50
            ' points would give 99.
            Assert.Equal(f.Length + l.Length - 1, w.Length)
            ' The whole curve starts where the first segment's curve starts and ends where the
            ' last one's ends, to nine decimals.
            Assert.Equal(f.Z(0), w.Z(0), 9)
            Assert.Equal(l.Y(l.Length - 1), w.Y(w.Length - 1), 9)
        Next
    End Sub

    <Fact>
    Public Sub LoftsForCylinderPathsExtrudesForFacePaths()
        Dim cam = NewCylinderCam()
        TestStart.MainWindow().InsertPath(PathSurface.Top)
        ' SegmentsAndSS asks for both a loft per segment and one for the whole path: 2 + 1 = 3 on
        ' the cylinder.
        Create.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS
        Dim part As PartFeaturesALL = cam.PartCAD
        Dim onCylinder As PathCI = part.colPaths(1), onTop As PathCI = part.colPaths(2)
        Assert.Equal(3, onCylinder.colLoftObjects.Count)
        Assert.Equal(0, onCylinder.colExtrudes.Count)
        ' A path on the top face is built with extrudes and gets no lofts.
        Assert.Equal(0, onTop.colLoftObjects.Count)
        Assert.True(onTop.colExtrudes.Count > 0)
    End Sub
End Class
