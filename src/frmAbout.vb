''' <summary>
''' Fills the About box caption and label from assembly metadata when the form loads.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With My.Application.Info
            Text = "About " & .Title
            lblAbout.Text = .ProductName & vbCrLf & "Version " & .Version.ToString & vbCrLf & .Copyright
        End With
    End Sub

End Class
