Imports System.Reflection

''' <summary>A segment made and edited as the program does it.</summary>
Friend Module SegmentSetup
    ''' <summary>A new cylinder blank with one path (one Cycloidal segment 0-90 deg, offset 2-5 in) made through the Insert menu; the segment's motion type set in the segment grid.</summary>
    Friend Function NewSegment(ByVal t As SegmentType) As frmBraleNex
        Dim frm As frmBraleNex = TestStart.MainWindow()
        frm.mnuInsertBlankCylinder.PerformClick()
        frm.mnuInsertPathCylinderSurface.PerformClick()
        frm.SegmentGrid(6, 0).Value = t.ToString
        Return frm
    End Function

    ''' <summary>Presses the row's Edit button; while the editor is open, act runs on it and then the editor is closed by OK or Cancel. Returns the editor.</summary>
    Friend Function Edit(ByVal frm As frmBraleNex, ByVal act As Action(Of Form), Optional ByVal blnOK As Boolean = True) As Form
        Dim dlg As Form = Nothing
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                 If dlg Is Nothing Then Exit Sub
                                 tmr.Stop()
                                 act(dlg)
                                 For Each b As Button In dlg.Controls.Find(If(blnOK, "OK_Button", "Cancel_Button"), True)
                                     b.PerformClick()
                                 Next
                                 If dlg.Visible Then dlg.Close()
                             End Sub
        tmr.Start()
        frm.SegmentGrid.CurrentCell = frm.SegmentGrid(7, 0)
        frm.GetType().GetMethod("SegmentGrid_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.SegmentGrid, New DataGridViewCellEventArgs(7, 0)})
        tmr.Dispose()
        Return dlg
    End Function

    Friend Function Grid(Of T)(ByVal dlg As Form) As T
        Return CType(CType(dlg.Controls.Find("grdData", True)(0), PropertyGrid).SelectedObject, T)
    End Function

    ''' <summary>The active path's first segment's table (row 0 displacement, row 1 cam angle), as the charts read it.</summary>
    Friend Function Table() As Double(,)
        Dim a(,) As Double = Nothing
        CamFormulas.GetSegmentData(objActivePath, objActivePath.colSegments(1), a, objActivePath.colSegments(1).enmPrecision, 0, True, False)
        Return a
    End Function

    ''' <summary>Displacement per second between columns i and i + 1 of the table.</summary>
    Friend Function Speed(ByVal a As Double(,), ByVal i As Integer) As Double
        Return (a(0, i + 1) - a(0, i)) / ((a(1, i + 1) - a(1, i)) / 360 * objActivePath.objBlank.dblCycleTime)
    End Function
End Module

''' <summary>Segment editors (constant and terminal velocity) and the split-taper bushing of a cylinder blank's hub.</summary>
Public Class SegmentTests

    <Theory>
    <InlineData(SegmentType.Cycloidal, GetType(frmConfigure))>
    <InlineData(SegmentType.Constant_Velocity, GetType(frmConstantVelocity))>
    <InlineData(SegmentType.Terminal_Velocity, GetType(frmTerminalVelocity))>
    <InlineData(SegmentType.User_Points, GetType(frmUserPoints))>
    Public Sub EditOpensTheEditorTheMotionTypeCallsFor(ByVal t As SegmentType, ByVal editor As Type)
        Dim frm As frmBraleNex = NewSegment(t)
        Assert.IsType(editor, Edit(frm, Sub(d) Assert.Equal(t, objActiveSegment.enmMotionType), False))
    End Sub

    <Fact>
    Public Sub ConstantVelocitySegmentIsSetAppliedAndCancelled()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Constant_Velocity)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        ' 3 in over 90 deg of a 1 s cycle (0.25 s): mean 12 in/s, cycloidal ramps peak at twice that.
        Edit(frm, Sub(d) Grid(Of ConfigureCV)(d).b_Velocity_of_CV = "16")
        Assert.Equal(16, seg.CV.dblVelocityCV)
        Dim a(,) As Double = Table()
        Dim mid As Integer = a.GetUpperBound(1) \ 2
        Assert.Equal(16, Speed(a, mid), 3)
        Assert.Equal(5, a(0, a.GetUpperBound(1)), 6)
        Edit(frm, Sub(d) Grid(Of ConfigureCV)(d).b_Velocity_of_CV = "20", False)
        Assert.Equal(16, seg.CV.dblVelocityCV)
        Assert.Equal(16, Speed(Table(), mid), 3)
    End Sub

    <Fact>
    Public Sub TerminalVelocitySegmentIsSetAppliedAndCancelled()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Terminal_Velocity)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        Edit(frm, Sub(d) Grid(Of ConfigureTV)(d).d_Velocity_of_TV = "10")
        Dim dblStart As Double = seg.TV.dblTVStartAngle, dblEnd As Double = seg.TV.dblTVEndAngle
        ' The path moves at 10 in/s through the stretch the law leads into, and still ends at 5 in.
        Dim a(,) As Double = Table()
        Assert.Equal(10, Speed(a, CInt((dblStart + dblEnd) / 2)), 6)
        Assert.Equal(5, a(0, a.GetUpperBound(1)), 6)
        Edit(frm, Sub(d) Grid(Of ConfigureTV)(d).a_Motion_Type = ConfigureTV.MotionType.Harmonic, False)
        Assert.Equal({dblStart, dblEnd}, {seg.TV.dblTVStartAngle, seg.TV.dblTVEndAngle})
        Assert.Equal(ConfigureTV.MotionType.Cycloidal, seg.TV.Motion_Type)
    End Sub

    <Fact>
    Public Sub ASegmentShorterThanHalfADegreeIsSampledToItsEnd()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Cycloidal)
        frm.SegmentGrid(1, 0).Value = "0.3"
        Dim a(,) As Double = Table()
        Assert.True(a.GetUpperBound(1) >= 1)
        Assert.Equal(5, a(0, a.GetUpperBound(1)), 6)
    End Sub

    <Fact>
    Public Sub ConfigureShowsThePeaksOfTheChosenMotionAndCancelUndoesApply()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Cycloidal_Harmonic)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        Dim vel As String = Nothing, acc As String = Nothing, applied As Integer
        ' 3 in over 0.25 s with n = 2: the combined law peaks at 2 PI (n + 1) h / ((PI + 4n) t).
        Edit(frm, Sub(d)
                      Grid(Of Configure_n)(d).n = "2"
                      vel = Grid(Of Configure_n)(d).Max_Velocity
                  End Sub, False)
        Assert.Equal(Format(2 * Math.PI * 3 * 3 / ((Math.PI + 8) * 0.25), "#0.00") & "in/sec", vel)
        ' Acceleration only: the whole 0.25 s accelerates, a cycloidal peak of PI h / t^2.
        frm.SegmentGrid(6, 0).Value = SegmentType.Cycloidal.ToString
        Edit(frm, Sub(d)
                      Grid(Of Configure_n)(d).Motion = FullMotion.Acceleration_Only
                      acc = Grid(Of Configure_n)(d).Max_Positive_Acceleration
                      CType(d.Controls.Find("btnApply", True)(0), Button).PerformClick()
                      applied = seg.intFullMotion
                  End Sub, False)
        Assert.Equal(Format(Math.PI * 3 / 0.25 ^ 2, "#0.00") & "in/sec^2", acc)
        Assert.Equal({FullMotion.Acceleration_Only, FullMotion.Full_Motion}, {CType(applied, FullMotion), CType(seg.intFullMotion, FullMotion)})
    End Sub

    <Fact>
    Public Sub UserPointsOKKeepsEveryPointOfAFractionalBeta()
        Dim frm As frmBraleNex = NewSegment(SegmentType.User_Points)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        frm.SegmentGrid(8, 0).Value = "0.1 Degree"
        frm.SegmentGrid(1, 0).Value = "2.3"
        ' 2.3 deg at 0.1 deg is 23 steps, though 2.3 / 0.1 is just below 23: 24 points rising from 2 to 5.
        ReDim seg.dblUserPoints(23)
        For i As Integer = 0 To 23
            seg.dblUserPoints(i) = Math.Round(2 + 3 * i / 23, 4)
        Next
        Dim before() As Double = CType(seg.dblUserPoints.Clone(), Double())
        Edit(frm, Sub(d) Exit Sub)
        Assert.Equal(before, seg.dblUserPoints)
    End Sub

    <Fact>
    Public Sub HubBushingStyleShapesTheBoreDrawnAndExported()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Cycloidal)
        Dim cyl As CamBlankCylinder = objActivePath.objBlank
        frm.grdData.SelectedObject = cyl
        ComponentModel.TypeDescriptor.GetProperties(cyl)("Mounting_Split_Taper_Bushing").SetValue(cyl, Bushing.MountingStyle.SK_Bushing_0_500_to_2_625_Bore)
        ' The bore opens at the bushing's large end (2.8125 in); the bushing is drawn with its 3.875 in flange.
        Dim bore As Collection = cyl.PartCAD.TaperBoreRevolve.SketchCI.Entities
        Assert.Contains(bore.Cast(Of LineCI), Function(l) Math.Abs(l.Ys - 1.40625) < 0.000001 Or Math.Abs(l.Xs - 1.40625) < 0.000001)
        Assert.Contains(cyl.colBushingRevolveEntities(cyl).Cast(Of LineCI), Function(l) Math.Abs(l.Ye - 3.875 / 2) < 0.000001)
        ' Exported: the model the CAD menu builds cuts that bore and carries the style.
        objOptions.strTemplateFilePart = Path.Combine(Path.GetTempPath(), "cam template.par")
        File.WriteAllText(objOptions.strTemplateFilePart, "")
        BraleNex.My.MyProject.Forms.frmCreateModels = Nothing
        BraleNex.My.MyProject.Forms.frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsOnly
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.FullName.Contains("MessageBox") Then f.Close()
                                   If TypeOf f Is frmCreateModels AndAlso f.Visible Then CType(f, frmCreateModels).btnOK.PerformClick()
                               Next
                           End Sub
        t.Start()
        frm.mnuCADToolsCreateModels.PerformClick()
        t.Dispose()
        Dim part As Object = GetCAD(True, False).ActiveDocument
        Dim profiles As New List(Of Object)
        For i As Integer = 1 To part.Sketches.Count
            profiles.Add(part.Sketches(i).Profiles(1))
        Next
        Assert.Equal(bore.Count + 1, profiles.Single(Function(p) p.Name = "BoreRevolveSketch").Lines2d.Count)
        Assert.Equal("SK_Bushing_0_500_to_2_625_Bore", part.Properties("Custom")("Mounting Split Taper Bushing").Value)
        ' Without a bushing the plain bore is cut and nothing is drawn for a bushing.
        cyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.None
        Assert.Equal(cyl.dblBore / 2, cyl.dblBoreRadiusAtFace(cyl, False))
        Assert.Equal(0, cyl.colBushingRevolveEntities(cyl).Count)
    End Sub
End Class

''' <summary>The rules the segment editors and the hub bushing rest on.</summary>
Public Class SegmentRuleTests

    ''' <summary>A constant-velocity segment (3 in over 90 deg of a 1 s cycle: 0.25 s, mean 12 in/s) set up in its editor by act, then OK.</summary>
    Private Shared Function SetCV(ByVal act As Action(Of ConfigureCV)) As CamPathSegment
        Dim frm As frmBraleNex = NewSegment(SegmentType.Constant_Velocity)
        Edit(frm, Sub(d) act(Grid(Of ConfigureCV)(d)))
        Return objActivePath.colSegments(1)
    End Function

    <Fact>
    Public Sub ConstantVelocityRampsEndAtTheSetVelocityForEveryLaw()
        For Each t As ConfigureCV.MotionType In [Enum].GetValues(GetType(ConfigureCV.MotionType))
            SetCV(Sub(c)
                      c.a_Accel_Decel_Type = t
                      c.b_Velocity_of_CV = "16"
                  End Sub)
            Dim a(,) As Double = Table()
            Dim n As Integer = a.GetUpperBound(1)
            Dim seg As CamPathSegment = objActivePath.colSegments(1)
            Dim iAccel As Integer = CInt(seg.CV.dblAccelerationAngle), iDecel As Integer = n - CInt(seg.CV.dblDecelerationAngle)
            ' Constant stretch at 16 in/s; the last step into it and the first step out of it within the step's sampling of the ramp.
            Assert.Equal(16, Speed(a, n \ 2), 3)
            Assert.InRange(Speed(a, iAccel - 1), 15.2, 16.01)
            Assert.InRange(Speed(a, iDecel), 15.2, 16.01)
            Assert.Equal({2.0, 5.0}, {a(0, 0), a(0, n)})
        Next
    End Sub

    <Fact>
    Public Sub OscillatingConstantVelocityTurnsTheArmAtItsSpeedAndEndsAtTheFullRise()
        NewSegment(SegmentType.Constant_Velocity)
        objActivePath.Follower_Type = FollowerType.Oscillating
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        Dim dblArm As Double = seg.dblEndArmAngle(objActivePath) - seg(objActivePath)
        ' No ramps: the arm turns at its mean speed (rad/s) over the 90 deg (0.25 s) segment.
        Dim a(,) As Double = Table()
        Dim n As Integer = a.GetUpperBound(1)
        Assert.Equal(dblArm * Math.PI / 180 / (90 / 360 * objActivePath.objBlank.dblCycleTime), a(4, n \ 2), 6)
        ' An acceleration ramp and no deceleration ramp: the path still ends at the end offset.
        seg.CV.dblAccelerationAngle = 20
        seg.CV.dblAccelerationDisplacement = dblArm / 8
        a = Table()
        Assert.Equal(2, a(0, 0), 6)
        Assert.Equal(5, a(0, n), 6)
    End Sub

    <Fact>
    Public Sub SymmetryDecidesTheRampsAndAnUnreachableVelocityIsRefused()
        Dim seg As CamPathSegment = SetCV(Sub(c) c.b_Velocity_of_CV = "16")
        Assert.Equal(seg.CV.dblAccelerationAngle, seg.CV.dblDecelerationAngle, 9)
        Assert.Equal(seg.CV.dblAccelerationDisplacement, seg.CV.dblDecelerationDisplacement, 9)
        Dim pass As Boolean = True
        seg = SetCV(Sub(c)
                        c.a_Symmetry = ConfigureCV.Symmetrye.Asymmetrical
                        c.b_Velocity_of_CV = "16"
                        c.c_Acceleration_Angle = "10"
                        c.b_Velocity_of_CV = "30"
                        pass = c.d_Pass_Fail
                    End Sub)
        Assert.False(pass)
        Assert.Equal({10.0, 16.0}, {seg.CV.dblAccelerationAngle, seg.CV.dblVelocityCV})
        ' The cycloidal acceleration ramp (peak 2 d/t) still ends at 16 in/s; the deceleration takes the rest.
        Assert.Equal(16, 2 * seg.CV.dblAccelerationDisplacement / (10 / 360), 6)
        Assert.Equal(90 - 10 - seg.CV.dblDecelerationAngle, seg.CV.dblTimeAtCV * 360, 6)
        Assert.Equal(3, seg.CV.dblAccelerationDisplacement + seg.CV.dblDecelerationDisplacement + 16 * seg.CV.dblTimeAtCV, 6)
    End Sub

    <Fact>
    Public Sub TerminalVelocityStretchRunsAtTheSetVelocityAtEitherEndAndFailsAboveTheLawsPeak()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Terminal_Velocity)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        For Each t As ConfigureTV.MotionType In [Enum].GetValues(GetType(ConfigureTV.MotionType))
            Dim atStart, atEnd As Double(), pass As Boolean
            Edit(frm, Sub(d)
                          Dim c As ConfigureTV = Grid(Of ConfigureTV)(d)
                          c.a_Motion_Type = t
                          c.d_Velocity_of_TV = "10"
                          pass = c.g_Pass_Fail
                          atStart = {seg.TV.dblTVStartAngle, seg.TV.dblTVEndAngle}
                          c.b_Terminal_Location = ConfigureTV.TerminalLocation.At_End_of_Segment
                          atEnd = {seg.TV.dblTVStartAngle, seg.TV.dblTVEndAngle}
                      End Sub)
            Assert.True(pass)
            Assert.Equal(18, atStart(1) - atStart(0), 6)
            Assert.Equal(90 - atStart(1), atEnd(0), 6)
            Assert.Equal(90 - atStart(0), atEnd(1), 6)
            Assert.Equal(10, (seg.TV.dblTVEndOffset - seg.TV.dblTVStartOffset) / (18 / 360), 6)
        Next
        Dim failed As Boolean, back As Color
        Edit(frm, Sub(d)
                      Dim c As ConfigureTV = Grid(Of ConfigureTV)(d)
                      c.d_Velocity_of_TV = "100"
                      failed = Not c.g_Pass_Fail
                      back = CType(d.Controls.Find("grdData", True)(0), PropertyGrid).ViewBackColor
                  End Sub)
        Assert.True(failed)
        Assert.Equal(Color.Yellow, back)
    End Sub

    <Theory>
    <InlineData(SegmentType.Polynomial_4567)>
    <InlineData(SegmentType.Polynomial_8th_Power_fall)>
    Public Sub JerkIsTheRateOfChangeOfAcceleration(ByVal t As SegmentType)
        NewSegment(t)
        Dim a(,) As Double = Table()
        ' A quarter of the way in, the jerk column matches the acceleration column's change per second.
        Assert.InRange(JerkRatio(a, a.GetUpperBound(1) \ 4), 0.99, 1.01)
    End Sub

    <Fact>
    Public Sub HarmonicAccelerationOnlySegmentEndsOnItsRise()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Harmonic)
        frm.SegmentGrid(8, 0).Value = "0.2 Degree"
        Edit(frm, Sub(d) Grid(Of Configure_n)(d).Motion = FullMotion.Acceleration_Only)
        Dim a(,) As Double = Table()
        Dim n As Integer = a.GetUpperBound(1)
        ' The last step lands on the end angle, and the table ends on the full rise with a finite velocity and acceleration.
        Assert.Equal(5, a(0, n), 6)
        Assert.False(Double.IsNaN(a(4, n)) Or Double.IsNaN(a(5, n)))
    End Sub

    ''' <summary>Jerk (row 11) over the rate of change of acceleration (row 5) at column i, by central difference in the table's own time.</summary>
    Private Shared Function JerkRatio(ByVal a As Double(,), ByVal i As Integer) As Double
        Dim dt As Double = (a(1, i + 1) - a(1, i - 1)) / 360 * objActivePath.objBlank.dblCycleTime
        Return a(11, i) / ((a(5, i + 1) - a(5, i - 1)) / dt)
    End Function

    <Fact>
    Public Sub JerkIsTheRateOfChangeOfAccelerationInTerminalAndConstantVelocityLaws()
        ' Cycloidal terminal velocity, in the law after the 10 in/s stretch.
        Dim frm As frmBraleNex = NewSegment(SegmentType.Terminal_Velocity)
        Edit(frm, Sub(d) Grid(Of ConfigureTV)(d).d_Velocity_of_TV = "10")
        Dim a(,) As Double = Table()
        Assert.InRange(JerkRatio(a, a.GetUpperBound(1) - 5), 0.99, 1.01)
        ' Harmonic-cycloidal constant velocity, halfway through the harmonic acceleration ramp.
        Dim seg As CamPathSegment = SetCV(Sub(c)
                                              c.a_Accel_Decel_Type = ConfigureCV.MotionType.Harmonic_Cycloidal
                                              c.b_Velocity_of_CV = "16"
                                          End Sub)
        Assert.InRange(JerkRatio(Table(), CInt(seg.CV.dblAccelerationAngle) \ 2), 0.99, 1.01)
    End Sub

    <Fact>
    Public Sub OscillatingTerminalVelocityTableStepsAtTheSegmentPrecisionToItsEnd()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Terminal_Velocity)
        objActivePath.Follower_Type = FollowerType.Oscillating
        Edit(frm, Sub(d) Grid(Of ConfigureTV)(d).d_Velocity_of_TV = "10")
        ' Row 3 is the cam angle of each point.
        For Each strStep In {"0.5 Degree", "2.0 Degrees"}
            frm.SegmentGrid(8, 0).Value = strStep
            Dim a(,) As Double = Table()
            Assert.Equal(90, a(3, a.GetUpperBound(1)), 6)
        Next
    End Sub

    <Fact>
    Public Sub TwistTraxSegmentAtFiveOrTenDegreesIsTabledAcrossItsRise()
        NewSegment(SegmentType.Cycloidal)
        objActivePath.Path_Type = PathType.Twist_Trax.ToString
        For Each precision In {enmPrecision.Degree_Five, enmPrecision.Degree_Ten}
            objActivePath.colSegments(1).enmPrecision = precision
            Dim a(,) As Double = Table()
            Assert.Equal(5, a(0, a.GetUpperBound(1)), 6)
        Next
    End Sub

    <Fact>
    Public Sub TruncatedSegmentAtTwoDegreeStepsKeepsThePointsBetweenItsCuts()
        Dim frm As frmBraleNex = NewSegment(SegmentType.Cycloidal)
        objActivePath.Path_Segments_Continuous = False
        frm.SegmentGrid(8, 0).Value = "2.0 Degrees"
        Edit(frm, Sub(d)
                      Grid(Of Configure_n)(d).Start_Truncation_by_Angle = "10"
                      Grid(Of Configure_n)(d).End_Truncation_by_Angle = "10"
                  End Sub)
        Dim seg As CamPathSegment = objActivePath.colSegments(1)
        Dim a(,) As Double = Table(), dBt(,) As Double = Nothing
        Assert.Equal(45, a.GetUpperBound(1))
        CamFormulas.CalcOffsets(objActivePath.objBlank, objActivePath, seg, a, dBt, 0, objActivePath.dblOffset, True)
        ' 10 deg off each end of 0-90 deg at 2 deg steps keeps points 5 to 40 (10 to 80 deg).
        Assert.Equal(35, dBt.GetUpperBound(0))
        Assert.Equal({a(0, 5), a(0, 40)}, {dBt(0, 1), dBt(35, 1)})
    End Sub

    <Fact>
    Public Sub BushingTablesGiveEachStyleItsTaperAndFlange()
        Dim b As New Bushing
        For Each s As Bushing.MountingStyle In [Enum].GetValues(GetType(Bushing.MountingStyle))
            If s = Bushing.MountingStyle.None Then
                Assert.Equal({0.0, 0, 0, 0, 0}, {b.dblBushingBore(s, 1), b.dblOD(s, 1), b.dblLength(s, 1), b.dblSmallEnd(s, 1), b.dblTapperAngleRad(s)})
                Continue For
            End If
            Dim maxBore As Double = Val(s.ToString.Split({"_to_"}, StringSplitOptions.None)(1).Replace("_Bore", "").Replace("_", "."))
            Dim flanged As Boolean = CInt(s) >= 30
            Assert.Equal(flanged, b.dblFlangeThickness(s, 1) > 0 And b.dblUnderCutWidth(s, 1) > 0 And b.dblOD(s, 1) > b.dblBushingBore(s, 1))
            Assert.Equal(If(flanged, Math.Atan(1 / 32), 4 * Math.PI / 180), b.dblTapperAngleRad(s), 9)
            ' The taper narrows over the length left after flange and undercut, and still clears the largest bore.
            Assert.Equal((b.dblBushingBore(s, 1) - b.dblSmallEnd(s, 1)) / 2, (b.dblLength(s, 1) - b.dblFlangeThickness(s, 1) - b.dblUnderCutWidth(s, 1)) * Math.Tan(b.dblTapperAngleRad(s)), 9)
            Assert.True(b.dblSmallEnd(s, 1) > maxBore, s.ToString)
            Assert.Equal(25.4 * b.dblOD(s, 1), b.dblOD(s, 25.4), 4)
        Next
    End Sub
End Class
