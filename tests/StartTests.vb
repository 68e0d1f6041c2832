Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensLockedBehindRegistration()
        TestStart.MainWindow()
        Assert.True(TestStart.LockedAtStart)
    End Sub
End Class
