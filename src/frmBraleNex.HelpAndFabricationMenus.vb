' Event handlers on the main form for the help, window, fabrication and tools menu items. Each
' document handler builds a path in the Documents folder under the application's startup folder
' and checks that the file exists. It then hands the path to the shell so the associated program
' opens it, and shows a message box if the file is missing or the launch throws. The registration
' handler shows the shared registration object in the property grid, then opens the default mail
' client with a mailto link whose body lists its fields. The fabrication handler copies units from
' the active component onto the active path before processing that path's fabrication, and the
' tools handlers pass a flag to CreateDataFile.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Diagnostics
Imports System.IO
Imports hasp_net_windows

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

#Region "HELP MENU"

    ''' <summary>
    ''' The existence check comes first so that a missing file gets its own message; the catch
    ''' treats any failure of the shell launch as a missing PDF viewer.
    ''' </summary>
    Private Sub mnuHelpEvroRixManual_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpEvroRixManual.Click

        Dim sLicense As String

        sLicense = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Documents", "BraleNex.pdf")

        If File.Exists(sLicense) = True Then
            Try
                Process.Start(sLicense)
            Catch ex As Exception
                MessageBox.Show("The BraleNex.pdf requires Adobe Acrobat.", "EvroRixSE", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " + sLicense + " could not be located.", "EvroRixSE", MessageBoxButtons.OK)
        End If


    End Sub
    ''' <summary>
    ''' Same flow as the manual handler, but both messages here include the full path of the guide.
    ''' </summary>
    Private Sub mnuHelpQuickStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpQuickStart.Click

        Dim sLicense As String
        sLicense = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Documents", "BraleNex Quick Start Guide.pdf")

        If File.Exists(sLicense) = True Then
            Try
                Process.Start(sLicense)
            Catch ex As Exception
                MessageBox.Show("The " + sLicense + " requires Adobe Acrobat.", "EvroRixSE", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " + sLicense + " could not be located.", "EvroRixSE", MessageBoxButtons.OK)
        End If


    End Sub
    ''' <summary>
    ''' Shows the registration object in the grid and title bar, then sends its fields as the body
    ''' of a mailto link so the user's mail client opens a prefilled message.
    ''' </summary>
    Private Sub SendEmailRegistion()
        Dim sbody As String = ""
        Dim sSubject As String = "     "
        Me.Text = "EvroRixSE - [Registration]"
        grdData.SelectedObject = Default1.objRegistration
        grdData.Refresh()
        ' "%0A" is the percent-encoded line feed, since a raw newline cannot sit inside a URI;
        ' each field therefore lands on its own line of the mail body.
        Dim sCRLF As String = "%0A"
        With Default1.objRegistration
            ' The body starts with "&BODY=" because it is appended straight after the SUBJECT
            ' query parameter of the mailto string.
            sbody = "&BODY="
            ' Version details are read from the executing assembly's file, with the product name
            ' and the " v" version on separate lines.
            sbody = sbody + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).ProductName + sCRLF + " v" + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).ProductVersion + sCRLF
            sbody = sbody + "I would like " + .I_would_like.ToString + sCRLF
            ' Purchase and cost lines are added only when I_would_like is nonzero; the licensing
            ' and contact lines below are always added.
            If .I_would_like <> 0 Then
                sbody = sbody + "Discount: " + .Discount.ToString + sCRLF
                sbody = sbody + "Quantity of " + .Quantity.ToString + sCRLF
                sbody = sbody + "Purchase order number: " + .Purchase_Order_Number + sCRLF
                sbody = sbody + "Encryption: " + .Credit_Card_Info_Encryption + sCRLF
                sbody = sbody + "Software Cost in US Dollars: " + .Software_Cost + sCRLF
                sbody = sbody + "Support and maintenance Cost in US Dollars: " + .Support_and_Maintenance_Cost + sCRLF
                sbody = sbody + "Network License Cost in US Dollars: " + .Network_License_Cost + sCRLF
                sbody = sbody + "Total Cost in US Dollars: " + .Total_Cost + sCRLF
            End If
            sbody = sbody + "Licensing: " + .Licensing.ToString + sCRLF
            sbody = sbody + "Serial Number: " + .Serial_Number + sCRLF
            sbody = sbody + "User Name: " + .User_Name + sCRLF
            sbody = sbody + "Email: " + .Email + sCRLF
            sbody = sbody + "Company Name: " + .Company_Name + sCRLF
            sbody = sbody + "Address: " + .Address + sCRLF
            sbody = sbody + "Address2: " + .Address2 + sCRLF
            sbody = sbody + "City: " + .City + sCRLF
            sbody = sbody + "State: " + .State + sCRLF
            sbody = sbody + "Postal Code: " + .Postal_Code + sCRLF
            sbody = sbody + "Country: " + .Country + sCRLF
            sbody = sbody + "Telephone: " + .Telephone + sCRLF
            sbody = sbody + "Fax: " + .Fax + sCRLF
            ' This heading is given no value, leaving a line for the user to complete in the mail
            ' client.
            sbody = sbody + "How I heard about BraleNex: " + sCRLF

        End With
        ' Only ExternalException is caught here, which includes the Win32Exception raised when no
        ' mail handler can be started; other exceptions pass to the caller.
        Try
            Dim strMailStr As String = "mailto:registration@vendor.example?SUBJECT=BraleNex Registration" + sbody
            System.Diagnostics.Process.Start(strMailStr)
        Catch e As ExternalException
            Dim Msg As String = e.Message()
            MessageBox.Show(Msg, "EvroRixSE", MessageBoxButtons.OK)
        End Try


    End Sub
    Private Sub mnuHelpSendEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpSendEmail.Click
        SendEmailRegistion()


    End Sub
    ''' <summary>
    ''' Opens the license text file with its associated program; the missing-file message joins the
    ''' path with a literal backslash instead of using the combined path.
    ''' </summary>
    Private Sub mnuHelpLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpLicense.Click
        Dim sLicense As String
        sLicense = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Documents", "LicenseCT64.txt")

        If System.IO.File.Exists(sLicense) = True Then
            Try
                System.Diagnostics.Process.Start(sLicense)
            Catch ex As Exception
                MessageBox.Show("The BraleNex license could not be displayed.", "EvroRixSE", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " + System.Windows.Forms.Application.StartupPath + "\Documents\LicenseCT64.txt license file could not be located.", "EvroRixSE", System.Windows.Forms.MessageBoxButtons.OK)
        End If
    End Sub
    Private Sub mnuHelpAboutEvroRix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpAboutEvroRix.Click
        ' ShowDialog blocks this form until the About form closes.
        My.Forms.frmAbout.ShowDialog()
    End Sub

#End Region
#Region "WINDOW MENU"
    ''' <summary>
    ''' An already visible chart window is brought to the front, and Show then makes a hidden one
    ''' visible, so a single window is reused either way.
    ''' </summary>
    Private Sub tlsStandardOpenChartWindow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlsStandardOpenChartWindow.Click
        If (My.Forms.frmChart.Visible() = True) Then
            My.Forms.frmChart.BringToFront()

        End If
        My.Forms.frmChart.Show()


    End Sub
#End Region
#Region "FABRICATION MENU"
    ''' <summary>
    ''' Runs only when there is an active path. If the grid already shows a Fabrication, processing
    ''' starts at once; otherwise the grid is first switched to the active path's fabrication so the
    ''' user sees what is processed.
    ''' </summary>
    Private Sub mnuFabricationProcessNCFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFabricationProcessNCFile.Click
        Dim objActivePath As CamPath = Default1.objActivePath
        If TypeOf grdData.SelectedObject Is Fabrication Then
            If (Not (objActivePath Is Nothing)) Then
                ' Units are copied from the active component to the path and its fabrication before
                ' processing, each rescaling its lengths, so the fabrication output uses the component's units.
                objActivePath.Units = CType(Default1.objActiveComponent.units, ciUnits)
                objActivePath.objFabrication.Units = objActivePath.Units
                FormulasFabrication.ProcessFab(objActivePath.objFabrication)
            End If
        Else

            If (Not (objActivePath Is Nothing)) Then
                objActivePath.Units = CType(Default1.objActiveComponent.units, ciUnits)
                objActivePath.objFabrication.Units = objActivePath.Units
                grdData.SelectedObject = objActivePath.objFabrication
                grdData.Refresh()
                ' The path's units are set from the component again after the grid refresh, just
                ' before processing.
                objActivePath.Units = CType(Default1.objActiveComponent.units, ciUnits)
                FormulasFabrication.ProcessFab(objActivePath.objFabrication)
            End If
        End If

    End Sub

#End Region
#Region "TOOLS MENU"
    ''' <summary>
    ''' Passes True, where the text-file menu item below passes False; CreateDataFile picks the kind
    ''' of data file from this flag.
    ''' </summary>
    Private Sub mnuToolsCreateNewSheetUsingExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsCreateNewSheetUsingExcel.Click

        CreateDataFile(True)
    End Sub
    Private Sub mnuToolsCreateNewDataTextFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsCreateNewDataTextFile.Click
        CreateDataFile(False)

    End Sub

#End Region

End Class
