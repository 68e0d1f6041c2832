''' <summary>The NC simulation and machine layout windows, and the NC line reading the simulation rests on.</summary>
Public Class SimulationTests

    ''' <summary>The lines of a small program in the given controller's words: a move, a jump to a subprogram and back, the end.</summary>
    Private Shared Function Program(ByVal c As enmMachineController) As String()
        ' The Fabrication only supplies the chosen controller's NC words, and s is the label that
        ' both the jump and the subprogram head below use.
        Dim f As New Fabrication With {.a_Machine_Controller = c}
        Dim s As String = f.strRoughCutCenter("1")
        ' Indexes run 0 to 10: the jump sits at 5, the end of program at 7 and the subprogram at 8
        ' to 10, so a run that follows the jump and comes back finishes on 7 with C last set to 90
        ' rather than 45.
        Return {f.strNCCommentStart & "MACHINE CONTROLLER: " & c.ToString & f.strNCCommentEnd & f.strNCEOB,
                f.strNCCommentStart & "Path surface is on Cylinder" & f.strNCCommentEnd & f.strNCEOB,
                f.strNCCommentStart & "Rotary Axis:C" & f.strNCCommentEnd & f.strNCEOB,
                f.strNCCommentStart & "XYZIJK:YXZIJK" & f.strNCCommentEnd & f.strNCEOB,
                f.strLinTrav & " Y1.5000 X-2.0000 Z+0.2500" & f.strNCEOB,
                f.strNCJump & s & f.strNCEOB,
                f.strLinTrav & " C90.000" & f.strNCEOB,
                f.strNCEndOfProg & f.strNCEOB,
                f.strNCSubHead & s & f.strNCSubTail & f.strNCEOB,
                f.strLinTrav & " C45.000 Y3.0000" & f.strNCEOB,
                f.strNCRET & f.strNCEOB}
    End Function

    ''' <summary>
    ''' Steps the simulation until RUN answers False, with a cap of 100 counted steps so a run that
    ''' never ends fails the test instead of hanging it; And evaluates both sides, so RUN is still
    ''' called once more when the count reaches 100.
    ''' </summary>
    Private Shared Function RunToEnd(ByVal sim As Simulation) As Simulation
        Dim n As Integer = 0
        Do While sim.RUN() And n < 100
            n += 1
        Loop
        Return sim
    End Function

    <Fact>
    Public Sub SimulateOpensTheWindowThatPlaysAnNCFile()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        frm.mnuFabricationSimulate.PerformClick()
        Dim win As frmSimulation = BraleNex.My.MyProject.Forms.frmSimulation
        Assert.True(win.Visible)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "sim test.nc")
        File.WriteAllLines(strFile, Program(enmMachineController.HAAS))
        win.LoadNCFile(strFile)
        Assert.True(objActiveSim.blnSimulationActive)
        win.btnPlay.PerformClick()
        ' Playing is driven by the form's timer, so events are pumped until that timer stops or 20
        ' seconds pass.
        Dim t As Date = Now.AddSeconds(20)
        Do While win.tmrPlay.Enabled And Now < t
            Application.DoEvents()
        Loop
        ' Index 7 is the end-of-program line and 90 is the C value from the line after the jump,
        ' as laid out in Program.
        Assert.Equal(7, win.lstNC.SelectedIndex)
        Assert.Equal(90.0, objActiveSim.dblA)
        win.btnStart.PerformClick()
        ' Start rewinds the listing to the first line.
        Assert.Equal(0, win.lstNC.SelectedIndex)
        win.Close()
        Assert.False(objActiveSim.blnSimulationActive)
    End Sub

    <Fact>
    Public Sub MachineLayoutWindowOpensRaisesAndOpensAgainAfterClosing()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        frm.mnuViewOpenMachineLayoutWindow.PerformClick()
        ' Single throws when no layout window or more than one is open, so each lookup also checks
        ' that no duplicate was made.
        Dim first As frmMachineLayout = Application.OpenForms.OfType(Of frmMachineLayout)().Single()
        frm.tlsStandardOpenMachineLayoutWindow.PerformClick()
        ' The toolbar button brings back the window already open rather than creating a second
        ' one.
        Assert.Same(first, Application.OpenForms.OfType(Of frmMachineLayout)().Single())
        first.Close()
        frm.mnuViewOpenMachineLayoutWindow.PerformClick()
        Dim second As frmMachineLayout = Application.OpenForms.OfType(Of frmMachineLayout)().Single()
        ' Once the first window is closed, the menu creates a fresh instance.
        Assert.NotSame(first, second)
        second.Close()
        frm.tlsStandardOpenMachineLayoutWindow.PerformClick()
        Assert.True(Application.OpenForms.OfType(Of frmMachineLayout)().Single().Visible)
        Application.OpenForms.OfType(Of frmMachineLayout)().Single().Close()
    End Sub

    <Theory>
    <InlineData(enmMachineController.Generic_G_Code)>
    <InlineData(enmMachineController.HAAS)>
    <InlineData(enmMachineController.Heidenhain)>
    Public Sub MovesTakeTheHeaderAxisLettersFollowJumpsAndStopAtTheEnd(ByVal c As enmMachineController)
        Dim sim As Simulation = RunToEnd(New Simulation With {.strNCFile = Program(c)})
        ' X and Y words swap by the XYZIJK comment, C is the rotary word; the subprogram runs between the jump and the line after it.
        Assert.Equal({3.0, -2.0, 0.25, 90.0, 7}, {sim.dblX, sim.dblY, sim.dblZ, sim.dblA, sim.intNCFilePos})
        Assert.Equal("Cylinder", sim.strPathSurface)
    End Sub

    <Fact>
    Public Sub MazakJumpsGoToTheNumberedBlockOfTheirLabel()
        Dim f As New Fabrication With {.a_Machine_Controller = enmMachineController.MAZAK}
        Dim l As String = f.j_Mazak_Subroutine_Letter.ToString
        ' Indexes run 0 to 6: the jump at index 1 names block 108 by letter and number, the
        ' subprogram sets X2 Y0.5, and the return lands on N104, so X ends at 1.0 while Y keeps
        ' 0.5 and the run stops on the end at index 3.
        Dim sim As Simulation = RunToEnd(New Simulation With {.strNCFile = {
            "N100 " & f.strNCCommentStart & "MACHINE CONTROLLER: MAZAK" & f.strNCCommentEnd,
            "N102 " & Trim(f.strNCJump) & " " & l & "108 (" & f.strRoughCutCenter("1") & ")",
            "N104 G01 X1.0000", "N106 " & f.strNCEndOfProg,
            "N108 (" & f.strRoughCutCenter("1") & ")", "N110 G01 X2.0000 Y0.5000", "N112 " & f.strNCRET}})
        Assert.Equal({1.0, 0.5, 3}, {sim.dblX, sim.dblY, sim.intNCFilePos})
    End Sub

    <Fact>
    Public Sub CutterDiametersComeFromCutterCommentsInTheFilesControllerForm()
        ' Here the asterisk lines are read as cutter comments and the parenthesised 0.1 is passed
        ' over, so the rough diameter is 0.5 and the tool change to the finish cutter gives 0.25.
        Dim sim As New Simulation With {.strNCFile = {"(ROUGH CUTTER DIA= 0.1)", "* FINISH CUTTER DIA= 0.25", "* ROUGH CUTTER DIA= 0.5",
                                                      "* TOOL CHANGE, FINISH CUTTER"}}
        Assert.Equal(0.5, sim.dblCutterRoughDiameter)
        Assert.Equal(0.25, RunToEnd(sim).dblCurrentToolDiameter)
        ' A file whose only cutter comment is not in the read form answers -1.
        Assert.Equal(-1.0, New Simulation With {.strNCFile = {"(ROUGH CUTTER DIA= 0.1)"}}.GetCutterRoughDiameter())
        ' A diameter word that is not a number raises InvalidCastException rather than answering
        ' -1.
        Assert.Throws(Of InvalidCastException)(Function() New Simulation With {.strNCFile = {"* ROUGH CUTTER DIA= abc"}}.GetCutterRoughDiameter())
        ' A program longer than a Short can count is read as well.
        Assert.Equal(0.5, New Simulation With {.strNCFile = {"* ROUGH CUTTER DIA= 0.5"}.Concat(Enumerable.Repeat("G01 X1.0", 40000)).ToArray}.GetCutterRoughDiameter())
    End Sub
End Class
