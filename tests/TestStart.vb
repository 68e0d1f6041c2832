<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens the program's main window as the start does, on one UI thread for all tests.</summary>
Public Module TestStart
    ''' <summary>Runs frmBraleNex's Load (registration dialog included) once; answers whether the dialog showed with the program locked.</summary>
    Public LockedAtStart As Boolean?

    ''' <summary>Shows the main window, closes the registration dialog the start raises, then unlocks as the code does once the check passes.</summary>
    Public Function MainWindow() As frmBraleNex
        Dim frm As frmBraleNex = BraleNex.My.MyProject.Forms.frmBraleNex
        If LockedAtStart Is Nothing Then
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim reg As frmRegistration = BraleNex.My.MyProject.Forms.frmRegistration
                                   If reg.Visible Then
                                       t.Stop()
                                       LockedAtStart = Not frm.mnuFile.Enabled AndAlso Not frm.tlsStandard.Enabled
                                       reg.Close()
                                   End If
                               End Sub
            LockedAtStart = False
            t.Start()
            frm.Show()
            Application.DoEvents()
            frm.EnableBraleNex(True)
        End If
        Return frm
    End Function
End Module
