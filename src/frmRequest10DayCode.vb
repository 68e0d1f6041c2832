Imports System.Runtime.InteropServices

''' <summary>
''' Requests a 10-day code for the trial serial number of the registration form, sent the way Help >
''' Send e-mail sends the registration: a mailto text opened by the mail program.
''' </summary>
Public Class frmRequest10DayCode

    Private Sub frmRequest10DayCode_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        txtSerialNumber.Text = frmRegistration.txt10DaySerialNumber.Text
        With Default1.objRegistration
            txtUserName.Text = .User_Name
            txtCompanyName.Text = .Company_Name
            txtEmail.Text = .Email
        End With
    End Sub

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        Dim sCRLF As String = "%0A"
        With Default1.objRegistration
            .User_Name = txtUserName.Text
            .Company_Name = txtCompanyName.Text
            .Email = txtEmail.Text
        End With
        Dim sbody As String = "&BODY=" + My.Application.Info.ProductName + sCRLF + " v" + My.Application.Info.Version.ToString + sCRLF
        sbody = sbody + "Registration type: " + frmRegistration.cbo10DayCodeType.Text + sCRLF
        sbody = sbody + "Serial Number: " + txtSerialNumber.Text + sCRLF
        sbody = sbody + "User Name: " + txtUserName.Text + sCRLF
        sbody = sbody + "Email: " + txtEmail.Text + sCRLF
        sbody = sbody + "Company Name: " + txtCompanyName.Text + sCRLF
        Try
            System.Diagnostics.Process.Start("mailto:registration@vendor.example?SUBJECT=BraleNex 10 Day Code Request" + sbody)
            Close()
        Catch ex As ExternalException
            MessageBox.Show(ex.Message, "EvroRixSE", MessageBoxButtons.OK)
        End Try
    End Sub

End Class
