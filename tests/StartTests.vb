Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensLockedBehindRegistration()
        Dim frm As frmBraleNex = TestStart.MainWindow()
        Assert.True(TestStart.LockedAtStart)
        Assert.True(frm.MainMenu.Bottom <= frm.ToolStripContainer1.TopToolStripPanel.Height, "the menu bar is in view")
    End Sub
End Class
