''' <summary>
''' Checks that the main window starts locked behind the registration dialog. It then checks that
''' each visible menu bar and toolbar lies wholly inside the top panel and overlaps no other bar,
''' first at the start, then after the View toolbar is hidden and again after it is shown.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensLockedBehindRegistration()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        Assert.True(TestStart.LockedAtStart)
        For Each toggle As ToolStripMenuItem In {Nothing, frm.mnuViewToolbarsView, frm.mnuViewToolbarsView}    ' at the start, then View hidden and shown again
            If toggle IsNot Nothing Then toggle.PerformClick()
            Dim top As ToolStripPanel = frm.ToolStripContainer1.TopToolStripPanel
            Dim bars = top.Controls.OfType(Of ToolStrip)().Where(Function(b) b.Visible).ToList()    ' the menu bar and the shown toolbars
            For Each bar In bars
                Assert.True(top.ClientRectangle.Contains(bar.Bounds), bar.Name & " lies in the top panel")
                Assert.False(bars.Any(Function(b) b IsNot bar AndAlso b.Bounds.IntersectsWith(bar.Bounds)), bar.Name & " is not covered")
            Next
        Next
    End Sub
End Class
