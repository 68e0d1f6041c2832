Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' The registration dialog, the licence record saved and read back, Help's registration items; then the
''' refusals. Each test begins behind the check, with no registration saved (any saved one is kept aside).
''' </summary>
Public Class RegistrationTests
    Implements IDisposable

    ''' <summary>
    ''' Each test drives the main window returned by TestStart.MainWindow, so the constructor and
    ''' Dispose both leave it in the same enabled state.
    ''' </summary>
    Private ReadOnly m_frm As frmBraleNex = TestStart.MainWindow()
    ''' <summary>
    ''' This is the major part of the application assembly's version; for example, version 7.2 gives
    ''' "7". Both file names below carry it, so the tests touch only the files named for the running
    ''' major version.
    ''' </summary>
    Private ReadOnly m_strMajor As String = GetType(frmBraleNex).Assembly.GetName().Version.Major.ToString
    ''' <summary>
    ''' This is the record that the dialog's SaveRegistration and LoadRegistration use, and the one
    ''' ReadSaved opens after the licence is accepted.
    ''' </summary>
    Private ReadOnly m_strFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "EvroRixSE" & m_strMajor & "Registration.dat")
    ''' <summary>
    ''' RegistrationEditedInTheGridIsSaved expects a grid edit to be written to this second file.
    ''' </summary>
    Private ReadOnly m_strGridFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CT64registrationSE" & m_strMajor & ".dat")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test.
    ''' </summary>
    Public Sub New()
        ' Each existing file is copied to ".testbak", overwriting any backup left by an aborted
        ' run, and then deleted, so no registration is saved when the test starts. File.Delete
        ' does nothing when the file is missing.
        For Each s In {m_strFile, m_strGridFile}
            If File.Exists(s) Then File.Copy(s, s & ".testbak", True)
            File.Delete(s)
        Next
        ' A fresh object keeps values set by an earlier test out of this one.
        Default1.objRegistration = New Registration
        m_frm.EnableBraleNex(True)
    End Sub

    ''' <summary>
    ''' This runs after every test. It closes the dialog, deletes whatever the test saved and puts
    ''' the backups back.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        BraleNex.My.MyProject.Forms.frmRegistration.Close()
        For Each s In {m_strFile, m_strGridFile}
            File.Delete(s)
            ' Copying without overwrite is enough here, because the file was deleted just above.
            ' The backup is removed afterwards so the next constructor finds none.
            If File.Exists(s & ".testbak") Then File.Copy(s & ".testbak", s) : File.Delete(s & ".testbak")
        Next
        m_frm.EnableBraleNex(True)
    End Sub

    ''' <summary>
    ''' Tests pass tab 1 to reach the page that holds the serial number type and the licence
    ''' buttons.
    ''' </summary>
    Private Shared Function RegistrationDialog(Optional tab As Integer = 0) As frmRegistration
        Dim reg As frmRegistration = BraleNex.My.MyProject.Forms.frmRegistration
        reg.Show()
        reg.TabControl1.SelectTab(tab)
        ' This pumps pending messages so the form finishes showing before the test touches its
        ' controls.
        Application.DoEvents()
        Return reg
    End Function

    ''' <summary>Runs act; the first window it opens modally (message box or dialog) is answered with result and returned.</summary>
    Private Shared Function Answer(act As Action, Optional result As DialogResult = DialogResult.OK) As Form
        ' This snapshot means only a window that act opens counts as the answer.
        Dim before = Application.OpenForms.Cast(Of Form).ToList
        Dim shown As Form = Nothing
        ' The timer ticks on the UI thread. It can still fire while act is blocked, because a
        ' modal dialog or message box pumps messages.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               shown = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso Not before.Contains(f))
                               If shown IsNot Nothing Then
                                   t.Stop()
                                   ' Setting DialogResult on a modal form closes it and hands that
                                   ' result to whoever showed it.
                                   shown.DialogResult = result
                               End If
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' The timer is stopped even if act throws. If nothing modal appeared, shown stays
            ' Nothing, which ReadLicenseOpensTheLicenseFileOrSaysWhy accepts.
            t.Stop()
        End Try
        Return shown
    End Function

    Private Shared Function Message(box As Form) As String
        ' The text is read from the message box form's private field by reflection. The Object it
        ' returns is converted to String on return.
        Return box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
    End Function

    Private Shared Function ReadSaved(strPath As String) As Registration
        Using fs As New FileStream(strPath, FileMode.Open)
            ' Deserialize throws if the file is absent, so a registration that was never saved
            ' fails the test here.
            Return New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File)).Deserialize(fs)
        End Using
    End Function

    <Fact>
    Public Sub ChoosingASerialNumberTypeFillsTheSerial()
        Dim reg = RegistrationDialog(1)
        reg.cboSerialNumberType.SelectedItem = Registration.SerialNumberType.Use_a_SneakerNetHASP
        Assert.Equal("SneakerNet not found (login).", reg.txtGeneratedSerialNumber.Text)
        reg.cboSerialNumberType.SelectedItem = Registration.SerialNumberType.Create_an_ID_for_this_computer
        Assert.Equal(New Fingerprint().GetWindowsID(), reg.txtGeneratedSerialNumber.Text)
    End Sub

    <Fact>
    Public Sub AcceptLicenseRecordsTheAnswerSavesAndChecks()
        Dim reg = RegistrationDialog(1)
        reg.btnAcceptLicense.Enabled = True     ' as OK_to_Run leaves it for a picture that matches
        Dim box = Answer(Sub() reg.btnAcceptLicense.PerformClick(), DialogResult.Yes)
        Assert.Equal("Do you accept the terms and conditions of the license agreement?", Message(box))
        Assert.True(ReadSaved(m_strFile).License_Accepted)
        Assert.False(reg.Visible)
        Assert.False(m_frm.mnuFile.Enabled)     ' accepted, but no registration passes the check
    End Sub

    <Fact>
    Public Sub ReadLicenseOpensTheLicenseFileOrSaysWhy()
        Dim strLicense = Application.StartupPath & "\LicenseCT64.txt"
        Dim reg = RegistrationDialog(1)
        Dim box = Answer(Sub() reg.btnReadLicense.PerformClick())
        If File.Exists(strLicense) Then
            ' With the file present, the test either sees no window or sees the display-failure
            ' message.
            Assert.True(box Is Nothing OrElse Message(box) = "The GearTrax license could not be displayed.")
        Else
            Assert.Equal("The " & strLicense & " license file could not be located.", Message(box))
        End If
    End Sub

    <Fact>
    Public Sub RegistrationSavedOnClosingIsReadBackAtTheStart()
        Dim reg = RegistrationDialog()
        Default1.objRegistration.Registration_Code = "CODE-1"
        Default1.objRegistration.Email = "buyer@example.com"
        ' Closing the dialog is what saves the registration.
        reg.Close()
        ' Clearing the object first proves that the values asserted below come from the file.
        Default1.objRegistration = New Registration
        BraleNex.My.MyProject.Forms.frmRegistration.LoadRegistration()
        Assert.Equal("CODE-1", Default1.objRegistration.Registration_Code)
        Assert.Equal("buyer@example.com", Default1.objRegistration.Email)
    End Sub

    <Fact>
    Public Sub SendEmailShowsTheRegistrationInTheGrid()
        ' Answer absorbs any modal window the menu may open.
        Answer(Sub() m_frm.mnuHelpSendEmail.PerformClick())
        Assert.Same(Default1.objRegistration, m_frm.grdData.SelectedObject)
        Assert.Equal("EvroRixSE - [Registration]", m_frm.Text)
    End Sub

    <Fact>
    Public Sub RegistrationEditedInTheGridIsSaved()
        m_frm.grdData.SelectedObject = Default1.objRegistration
        ' The test climbs from the selected item to the root so that every category is searched.
        Dim root As GridItem = m_frm.grdData.SelectedGridItem
        While root.Parent IsNot Nothing
            root = root.Parent
        End While
        ' This flattens one level: a category contributes its children, and an item without
        ' children contributes itself. First throws if no item is labelled "Company_Name".
        Dim item = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) If(c.GridItems.Count > 0, c.GridItems.Cast(Of GridItem), {c})).First(Function(g) g.Label = "Company_Name")
        item.PropertyDescriptor.SetValue(Default1.objRegistration, "Acme Cams")
        ' Setting a value through the descriptor raises no grid event. Invoking the protected
        ' OnPropertyValueChanged raises PropertyValueChanged as a user edit would, which is what
        ' leads to the save.
        GetType(PropertyGrid).GetMethod("OnPropertyValueChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_frm.grdData, {New PropertyValueChangedEventArgs(item, "")})
        Assert.Equal("Acme Cams", ReadSaved(m_strGridFile).Company_Name)
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionAndCopyright()
        Dim about As frmAbout = Answer(Sub() m_frm.mnuHelpAboutEvroRix.PerformClick())
        Dim info = GetType(frmBraleNex).Assembly
        Assert.Contains(info.GetName().Version.ToString, about.lblAbout.Text)
        Assert.Contains(info.GetCustomAttribute(Of AssemblyCopyrightAttribute)().Copyright, about.lblAbout.Text)
    End Sub

    ' The refusals: a trial code that cannot be verified, a clock turned back, a registration expired for good.

    <Fact>
    Public Sub UnverifiableTrialCodeIsRefused()
        Dim reg = RegistrationDialog()
        reg.txt10DayCode.Text = "ABCD-EFGH-1234"
        Dim box = Answer(Sub() reg.btn10Day.PerformClick())
        Assert.StartsWith("Expired or invalid registration code for the serial number type.", Message(box))
        Assert.False(m_frm.mnuFile.Enabled)
        ' The test treats an empty expiration date extracted for this code and serial as
        ' unverifiable.
        Assert.Equal("", Default1.objRegistration.ExtractExpirationDate("ABCD-EFGH-1234", reg.txt10DaySerialNumber.Text))
    End Sub

    <Fact>
    Public Sub TamperDateIsKeptInTheSavedRegistration()
        Dim reg = RegistrationDialog()
        ' The hidden date is set 30 days ahead of today.
        Default1.objRegistration.SetHiddenDate(Date.Today.AddDays(30))
        reg.SaveRegistration()
        Default1.objRegistration = New Registration
        reg.LoadRegistration()
        ' The hidden date compares as year × 1000 + day of year; day 33 of year Y gives Y × 1000 +
        ' 33. So a stored date that is later than today compares larger.
        Assert.True(Default1.objRegistration.GetHiddendate() > Date.Today.Year * 1000 + Date.Today.DayOfYear)
        ' A hidden date beyond today makes OK_to_Run refuse.
        Assert.False(reg.OK_to_Run())
    End Sub

    <Fact>
    Public Sub KilledRegistrationStaysKilled()
        Dim reg = RegistrationDialog()
        ' The test kills the registration, saves it, clears it and reloads it, so the assertions
        ' check that the killed state came back from the file.
        Default1.objRegistration.KillUsage()
        reg.SaveRegistration()
        Default1.objRegistration = New Registration
        reg.LoadRegistration()
        Assert.True(Default1.objRegistration.Killed())
        Assert.False(reg.OK_to_Run())
    End Sub
End Class
