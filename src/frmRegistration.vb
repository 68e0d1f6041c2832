Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization

''' <summary>
''' Decides whether the program may run by reading registration data hidden in a bitmap and checking
''' it against this machine and a trial code. The data is read by comparing the bitmap pixel by
''' pixel with a template picture on the form, chosen by major version. LoadRegistration restores
''' the saved registration object from a SOAP file in the user's Documents folder and loads the
''' bitmap. It then decodes the registration type, email and company name and fills in the serial
''' number fields. OK_to_Run compares the decoded serial with the generated one, and if that fails
''' it tries the trial code and its expiration window. Default1.objRegistration is shared by nearly
''' every handler and is written back with SaveRegistration. The decoders need
''' picRegistrationImage.Image to be loaded before they are called.
''' </summary>
Public Class frmRegistration
    ''' <summary>
    ''' Screen capture of the form made by CaptureForm1; both clipboard buttons put it on the
    ''' clipboard.
    ''' </summary>
    Private m_Image As Bitmap
    ''' <summary>
    ''' Set by OK_to_Run on the trial route: -99 first, then the remaining day count when the code
    ''' is inside its window. btn10Day_Click shows it in its success message.
    ''' </summary>
    Private m_intDaysLeft As Int16

    ''' <summary>
    ''' True only while LoadRegistration is running, from its first line to its normal end.
    ''' </summary>
    Private blnLoadingRegistration As Boolean = False

    ''' <summary>
    ''' Layout of each hidden field in the picture, in suffix groups (EM, CN, SN, RT). p is the
    ''' start pixel, l the color layer, o the orientation and i the maximum text length, as they are
    ''' passed to DecodeText and DecodeSerialNumber.
    ''' </summary>
    Public myArea As New CodedArea

    ''' <summary>
    ''' Loop variable for the two enum-filling loops in the Load handler.
    ''' </summary>
    Private ii As Object

    ''' <summary>
    ''' GenerateSerialNumber matches the combo text against these member names with ToString, so
    ''' renaming a member changes which branch runs.
    ''' </summary>
    Public Enum SerialNumberType
        Please_Select = 0
        Use_a_NetHASP = 3
        Use_a_SneakerNetHASP = 4
        Create_an_ID_for_this_computer = 5
    End Enum

    Public Enum eCodedType
        CompanyName = 0
        Email = 1
        SerialNumber = 2
        RegType = 3
    End Enum

    ''' <summary>
    ''' Selects which color channel of each pixel the decoders subtract.
    ''' </summary>
    Public Enum eLayer
        Blue = 0
        Green = 1
        Red = 2
    End Enum

    ''' <summary>
    ''' DecodeText only handles Horizontal and Vertical, and returns an empty string for the Flat
    ''' values. DecodeSerialNumber only handles the Flat values, and returns an empty string for the
    ''' others.
    ''' </summary>
    Public Enum eOrientation
        Flat_Horizontal = 0
        Flat_Vertical = 1
        Horizontal = 2
        Vertical = 3
    End Enum

    ''' <summary>
    ''' LoadRegistration parses the decoded registration type text into this enum, so that text must
    ''' equal one of these names. GenerateSerialNumber also matches the same names as literal
    ''' strings.
    ''' </summary>
    Public Enum eRegType6
        SECOMP = 0
        SENETH = 1
        SESNKR = 2
        SE_PRO = 3
        SESPRO = 4
        SENPRO = 5
    End Enum


    ''' <summary>
    ''' Needs the registration picture to be loaded. The decoded email overwrites both the
    ''' registration object and the text box on every call.
    ''' </summary>
    Private Sub GetEmailTextFromPicture()
        With myArea
            Dim strEmailAddress As String = DecodeText(.pEM.X, .pEM.Y, .lEM, .oEM, .iEM)
            Default1.objRegistration.Email = strEmailAddress
            txtEmailAddress.Text = strEmailAddress
        End With
    End Sub

    ''' <summary>
    ''' Same flow as the email field, using the company name area of myArea.
    ''' </summary>
    Private Sub GetCompanyNameFromPicture()
        With myArea
            Dim strCompanyName As String = DecodeText(.pCN.X, .pCN.Y, .lCN, .oCN, .iCN)
            Default1.objRegistration.Company_Name = strCompanyName
            txtComanyName.Text = strCompanyName
        End With
    End Sub

    ''' <summary>
    ''' Keeps only the first 16 characters of the decoded serial, then tries three forms of the text
    ''' box value in turn. For "AB CD-EF" they are "ABCD-EF", "AB0CD-EF" and "AB CD0EF"; any exact
    ''' match returns True.
    ''' </summary>
    Private Function SerialNumberMatch() As Boolean
        With myArea
            Dim strSerialNumber As String = Microsoft.VisualBasic.Left(DecodeSerialNumber(.pSN.X, .pSN.Y, .lSN, .oSN), 16)
            If strSerialNumber = Replace(txtGeneratedSerialNumber.Text, " ", "") Then   'gets rid of spaces
                Return True
            ElseIf strSerialNumber = Replace(txtGeneratedSerialNumber.Text, " ", "0") Then  'replaces spaces with zeros
                Return True
            ElseIf strSerialNumber = Replace(txtGeneratedSerialNumber.Text, "-", "0") Then  'replace dash with zero
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Two routes run in order. The full registration route needs a readable picture, a matching
    ''' serial and an accepted license. When it fails, control falls through to the trial route,
    ''' which needs a matching trial code that is not killed, no backward clock change and an
    ''' expiration within the window. It also recolors form controls as a side effect.
    ''' </summary>
    Public Function OK_to_Run() As Boolean
        ' The primary path wins whenever both files exist. A picture already in the box is reused
        ' without reloading, even if the file on disk has changed since.
        If RegImagePresent() Or RegImagePresentAlternative() Then
            If RegImagePresent() Then
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImage()      ' if registration image is not loaded, load it
                End If
            Else
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImageAlternative()      ' if registration image is not loaded, load it
                End If
            End If

            ' Refreshes the email and company name in the registration object from the picture on
            ' each check.
            GetEmailTextFromPicture()
            GetCompanyNameFromPicture()

            ' SerialNumberMatch decodes the picture again on every call, and this branch can call
            ' it up to three times.
            If SerialNumberMatch() And Default1.objRegistration.License_Accepted Then
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                txtGeneratedSerialNumber.BackColor = Color.White
                btnAcceptLicense.BackColor = SystemColors.Control
                Return True
            Else
                ' Yellow marks a serial mismatch. When the serial matches but the license is not
                ' yet accepted, the accept button is highlighted and enabled instead.
                If SerialNumberMatch() = False Then
                    txtGeneratedSerialNumber.BackColor = Color.Yellow
                Else
                    txtGeneratedSerialNumber.BackColor = SystemColors.Control
                End If
                If SerialNumberMatch() And Default1.objRegistration.License_Accepted = False Then
                    btnAcceptLicense.BackColor = Color.Yellow
                    btnAcceptLicense.Enabled = True
                End If
            End If
        End If

        ' Reached both when no picture exists and when the full registration check failed.
        If Default1.objRegistration.RegDemoSerialMatch(txt10DaySerialNumber.Text, txt10DayCode.Text) Then
            If Default1.objRegistration.Killed() Then     ' if registration was manually expired return false now
                Default1.objRegistration.Registration_Code = "EXPIRED: Code 6913"
                Return False
            End If

            ' Packs the date as year*1000 + day of year, for example year 2021 day 45 gives
            ' 2021045. Day of year never exceeds 366, so later dates always give larger numbers. A
            ' stored value above today's means the clock was set back.
            Dim dtCurrentDate As Integer = Date.Now.Year * 1000 + Date.Now.DayOfYear     ' see if new date is before last date
            Dim dtHiddenDate As Integer = Default1.objRegistration.GetHiddendate()
            If dtHiddenDate > dtCurrentDate Then     ' disable app due to tampering
                Default1.objRegistration.KillUsage()
                Default1.objRegistration.Registration_Code = "EXPIRED: Code 6913"
                Return False
            End If
            ' Stored only after the check, so the next run compares against today.
            Default1.objRegistration.SetHiddenDate(Date.Now)         ' set hidden date to system date

            ' Saved before the expiration check, so the new hidden date persists even when the
            ' code turns out to be expired.
            SaveRegistration()

            Dim strExpirationDate As String = Default1.objRegistration.ExtractExpirationDate(txt10DayCode.Text, txt10DaySerialNumber.Text)
            ' An empty result skips the window check and the method returns False at the end
            ' without a pause.
            If strExpirationDate <> "" Then
                If strExpirationDate = "Invalid Date Format" Then
                    Return False
                End If

                Dim dtExpiration As DateTime
                Try
                    ' Convert.ToDateTime parses with the current culture. Text it cannot parse
                    ' ends the check with False.
                    dtExpiration = Convert.ToDateTime(strExpirationDate & " 00:00:00 AM")
                Catch ex As Exception
                    strExpirationDate = "Invalid Date Format code 2453."
                    Return False
                End Try

                ' Counts days as year*365 + day of year. In the same year, expiry on day 69 and
                ' today on day 60 give 9. Across a year end, next year's day 5 against this year's
                ' day 364 gives 365 + 5 - 364 = 6.
                Dim iExpirationDateMath As Double = dtExpiration.Year * 365 + dtExpiration.DayOfYear
                Dim iCurrentDateMath As Integer = Date.Now.Year * 365 + Date.Now.DayOfYear
                Dim iDifference As Double = iExpirationDateMath - iCurrentDateMath
                m_intDaysLeft = -99
                ' Only a difference of 0 to 34 passes. An expired code (negative) and one further
                ' than 34 days ahead both go to the Else branch.
                If iDifference > -1 And iDifference < 35 Then  'less than 35 days remaining
                    m_intDaysLeft = iDifference
                    btn10Day.BackColor = Color.PaleGreen
                    frmBraleNex.EnableBraleNex(True)
                    Return True
                Else
                    btn10Day.BackColor = Color.LightYellow
                    btn10Day.Text = iDifference.ToString & " days left"

                    'pause to slow the HackAttacks down -  slow down dictionary attacks
                    Dim MyRandomObject As New Random()
                    ' Random.Next(50, 400) returns 50 to 399, so each failed trial check waits a
                    ' different amount before returning.
                    Dim RandomNumber As Single = MyRandomObject.[Next](50, 400)
                    WAIT(RandomNumber)
                End If
            End If
        End If
        ' Reached when neither route succeeded.
        Return False
    End Function

    ''' <summary>
    ''' Walks iTextLengthMax positions along a row or column. At each position it reads two pixel
    ''' pairs: the pixel itself, and its neighbour one row down (Horizontal) or one column right
    ''' (Vertical). For the chosen channel, the difference in the first pair is the tens digit and
    ''' the difference in the second pair is the units digit of a character code. Any exception
    ''' returns an error text starting with "Bad", which LoadRegistration checks for.
    ''' </summary>
    Public Function DecodeText(ByVal W As Int16, ByVal H As Int16, ByVal myLayer As eLayer, ByVal myOrientation As eOrientation, ByVal iTextLengthMax As Int16) As String

        Dim myBlueBorder As Color
        Dim myBlue As Color
        Dim myGreenBorder As Color
        Dim myGreen As Color

        Dim strDecodedText As String = ""
        Dim i16BlueDifference As Int16
        Dim i16GreenDifference As Int16
        Dim bmpBorderPattern As Bitmap

        ' Only majors 2015 to 2021 have a template. Any other major shows a message and leaves
        ' bmpBorderPattern Nothing, so the first GetPixel inside the Try fails and the error text
        ' is returned.
        Select Case My.Application.Info.Version.Major
            Case 2015
                bmpBorderPattern = picSecurityImage2015.Image
            Case 2016
                bmpBorderPattern = picSecurityImage2016.Image
            Case 2017
                bmpBorderPattern = picSecurityImage2017.Image
            Case 2018
                bmpBorderPattern = picSecurityImage2018.Image
            Case 2019
                bmpBorderPattern = picSecurityImage2019.Image
            Case 2020
                bmpBorderPattern = picSecurityImage2020.Image
            Case 2021
                bmpBorderPattern = picSecurityImage2021.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        ' An empty picture box gives Nothing here, which also ends in the error text.
        Dim bmpImagePattern As Bitmap = CType(picRegistrationImage.Image, Bitmap)

        Try
            Select Case myOrientation
                Case eOrientation.Horizontal
                    For X = W To W + iTextLengthMax - 1
                        myBlueBorder = bmpBorderPattern.GetPixel(X, H)
                        myBlue = bmpImagePattern.GetPixel(X, H)
                        myGreenBorder = bmpBorderPattern.GetPixel(X, H + 1)
                        myGreen = bmpImagePattern.GetPixel(X, H + 1)
                        Select Case myLayer
                            Case eLayer.Blue
                                i16BlueDifference = myBlue.B - myBlueBorder.B
                                i16GreenDifference = myGreen.B - myGreenBorder.B
                            Case eLayer.Green
                                i16BlueDifference = myBlue.G - myBlueBorder.G
                                i16GreenDifference = myGreen.G - myGreenBorder.G
                            Case eLayer.Red
                                i16BlueDifference = myBlue.R - myBlueBorder.R
                                i16GreenDifference = myGreen.R - myGreenBorder.R
                        End Select
                        ' Example: differences 7 and 2 give 7*10 + 2 = 72, and Chr(72) is
                        ' appended.
                        Dim i16LetterIndexNumber As Int16 = i16BlueDifference * 10 + i16GreenDifference
                        ' Codes outside 31 to 226 are dropped, so positions with no offset (code
                        ' 0) shorten the text instead of adding characters. This lets a field be
                        ' shorter than its maximum length.
                        If i16LetterIndexNumber > 30 And i16LetterIndexNumber < 227 Then strDecodedText &= Chr(i16LetterIndexNumber)
                    Next

                ' Mirror of the horizontal case, with the units-digit pixel taken from the next
                ' column instead of the next row.
                Case eOrientation.Vertical
                    For Y = H To H + iTextLengthMax - 1
                        myBlue = bmpImagePattern.GetPixel(W, Y)
                        myBlueBorder = bmpBorderPattern.GetPixel(W, Y)
                        myGreen = bmpImagePattern.GetPixel(W + 1, Y)
                        myGreenBorder = bmpBorderPattern.GetPixel(W + 1, Y)
                        Select Case myLayer
                            Case eLayer.Blue
                                i16BlueDifference = myBlue.B - myBlueBorder.B
                                i16GreenDifference = myGreen.B - myGreenBorder.B
                            Case eLayer.Green
                                i16BlueDifference = myBlue.G - myBlueBorder.G
                                i16GreenDifference = myGreen.G - myGreenBorder.G
                            Case eLayer.Red
                                i16BlueDifference = myBlue.R - myBlueBorder.R
                                i16GreenDifference = myGreen.R - myGreenBorder.R
                        End Select
                        Dim i16LetterIndexNumber As Int16 = i16BlueDifference * 10 + i16GreenDifference
                        If i16LetterIndexNumber > 30 And i16LetterIndexNumber < 227 Then strDecodedText &= Chr(i16LetterIndexNumber)
                    Next
            End Select
            ' The Flat orientations match neither case and return an empty string.
            Return strDecodedText
        Catch ex As Exception
            Return "Bad decode 13695."
        End Try
    End Function

    ''' <summary>
    ''' Reads 19 strips of 11 pixels. In Flat_Horizontal each strip is one column (X from W to W+18)
    ''' summed over rows H to H+10; Flat_Vertical swaps the axes. Each strip's channel difference
    ''' sum is appended as decimal text. For example, sums 3, 0 and 12 begin the result "3012", so
    ''' its length varies and SerialNumberMatch keeps only the first 16 characters.
    ''' </summary>
    Public Function DecodeSerialNumber(ByVal W As Int16, ByVal H As Int16, ByVal myLayer As eLayer, ByVal myOrientation As eOrientation) As String
        Dim myBorder As Color
        Dim myColor As Color

        Dim bmpBorderPattern As Bitmap
        ' Same template choice by major version as in DecodeText, with the same failure when no
        ' picture matches.
        Select Case My.Application.Info.Version.Major
            Case 2015
                bmpBorderPattern = picSecurityImage2015.Image
            Case 2016
                bmpBorderPattern = picSecurityImage2016.Image
            Case 2017
                bmpBorderPattern = picSecurityImage2017.Image
            Case 2018
                bmpBorderPattern = picSecurityImage2018.Image
            Case 2019
                bmpBorderPattern = picSecurityImage2019.Image
            Case 2020
                bmpBorderPattern = picSecurityImage2020.Image
            Case 2021
                bmpBorderPattern = picSecurityImage2021.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        Dim bmpImagePattern As Bitmap = CType(picRegistrationImage.Image, Bitmap)
        Dim strSerialNumber As String = ""
        ' Starts at 0 and is reset after each strip. Eleven channel values of at most 255 each sum
        ' to at most 2805, which fits an Int16.
        Dim i16Difference As Int16
        Dim strImageRegistrationType As String

        Try
            If myOrientation = eOrientation.Flat_Horizontal Then
                Select Case myLayer
                    Case eLayer.Blue
                        For X = W To W + 18
                            For Y = H To H + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.B - myBorder.B
                            Next
                            ' Each strip's total becomes text with no separator before the next
                            ' strip is summed.
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                    Case eLayer.Green
                        For X = W To W + 18
                            For Y = H To H + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.G - myBorder.G
                            Next
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                    Case eLayer.Red
                        For X = W To W + 18
                            For Y = H To H + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.R - myBorder.R
                            Next
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                End Select

            ElseIf myOrientation = eOrientation.Flat_Vertical Then
                Select Case myLayer
                    Case eLayer.Blue
                        For Y = H To H + 18
                            For X = W To W + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.B - myBorder.B
                            Next
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                    Case eLayer.Green
                        For Y = H To H + 18
                            For X = W To W + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.G - myBorder.G
                            Next
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                    Case eLayer.Red
                        For Y = H To H + 18
                            For X = W To W + 10
                                myColor = bmpImagePattern.GetPixel(X, Y)
                                myBorder = bmpBorderPattern.GetPixel(X, Y)
                                i16Difference = i16Difference + myColor.R - myBorder.R
                            Next
                            strSerialNumber &= i16Difference.ToString
                            i16Difference = 0
                        Next
                End Select
            End If

            With myArea
                strImageRegistrationType = DecodeText(.pRT.X, .pRT.Y, .lRT, .oRT, .iRT)  ' This field is for future use
            End With

            Return strSerialNumber
        Catch ex As Exception
            ' Any failure, such as a missing picture, a missing template or coordinates outside
            ' the bitmap, returns the error text. SerialNumberMatch then compares its first 16
            ' characters against the text box.
            Return "Bad decode 98537."
        End Try

    End Function

    ''' <summary>
    ''' The name includes the major version, so each major version needs its own picture. The browse
    ''' filter and the drop check use the same name.
    ''' </summary>
    Public Function RegImageName() As String
        Dim sCurrentVersion As String = My.Application.Info.Version.Major.ToString()
        Dim strImageName As String = "EvroRixSE" & sCurrentVersion & "Registration.bmp"
        Return strImageName
    End Function

    ''' <summary>
    ''' Uses the folder stored in the registration object when one is set, and falls back to My
    ''' Documents when it is empty.
    ''' </summary>
    Public Function RegImageFilePath() As String
        If Default1.objRegistration.strPictureLocation = "" Then
            Dim strImageFilePath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), RegImageName())
            Return strImageFilePath
        Else
            Return System.IO.Path.Combine(Default1.objRegistration.strPictureLocation, RegImageName())
        End If
    End Function

    ''' <summary>
    ''' Always the shared Common Documents folder; strPictureLocation does not affect it.
    ''' </summary>
    Public Function RegImageFilePathAlternative() As String
        Dim strImageFilePath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments), RegImageName())
        Return strImageFilePath
    End Function

    ''' <summary>
    ''' Loads the shared-folder picture only if it exists and passes RoughCheckImage. A missing file
    ''' leaves the picture box unchanged with no message. Image.FromFile keeps the file open while
    ''' the image is in use.
    ''' </summary>
    Sub LoadRegImageAlternative()
        Dim strPath As String = RegImageFilePathAlternative()

        If DetermineIfFileExists(strPath) Then
            If RoughCheckImage(strPath) Then
                picRegistrationImage.Image = Image.FromFile(strPath)     ' Add the picture to the Picture Box            
            Else  ' Show this error message if the registration image is not valid
                MessageBox.Show("The registration picture is present but invalid.", "EvroRixSE", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tests existence only; RoughCheckImage validates the picture later, when it is loaded.
    ''' </summary>
    Public Function RegImagePresent() As Boolean      ' Check for existence of registration image
        Dim strPath As String = RegImageFilePath()
        Return DetermineIfFileExists(strPath)         ' Check for existence of image
    End Function

    Public Function RegImagePresentAlternative() As Boolean      ' Check for existence of registration image
        Dim strPath As String = RegImageFilePathAlternative()
        Return DetermineIfFileExists(strPath)         ' Check for existence of image
    End Function

    ''' <summary>
    ''' Writes the registration file on every close, whether or not anything changed.
    ''' </summary>
    Private Sub frmRegistration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveRegistration()
    End Sub

    ''' <summary>
    ''' Fills the combos, restores the saved registration and, when the full registration already
    ''' holds, enables the main program. If the form was not opened from the menu, it also closes
    ''' itself.
    ''' </summary>
    Private Sub frmRegistration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picRegistrationImage.AllowDrop = True
        AllowDrop = True
        Text = Application.ProductName & " " & Application.ProductVersion.ToString & " Registration"

        cboSerialNumberType.Items.Clear()
        ' The items are the Registration enum values, so the combo text shows member names.
        ' GenerateSerialNumber compares against those names.
        For Each ii In System.Enum.GetValues(GetType(Registration.SerialNumberType))
            cboSerialNumberType.Items.Add(ii)
        Next
        cboSerialNumberType.Text = "Please select"

        cbo10DayCodeType.Items.Clear()
        For Each ii In System.Enum.GetValues(GetType(Registration.TrialType))
            cbo10DayCodeType.Items.Add(ii)
        Next
        ' Setting SelectedItem to a different item raises cbo10DayCodeType_SelectedIndexChanged,
        ' which regenerates the trial serial.
        cbo10DayCodeType.SelectedItem = Default1.objRegistration.TrialType10day

        ' Shows the stored code from the current object. LoadRegistration repeats this after it
        ' may have replaced that object.
        If Default1.objRegistration.Registration_Code <> "" Then
            txt10DayCode.Text = Default1.objRegistration.Registration_Code
        End If
        LoadRegistration()

        ' Checked after LoadRegistration because deserialization can replace
        ' Default1.objRegistration.
        If Not Default1.objRegistration Is Nothing Then
            If SerialNumberMatch() And Default1.objRegistration.License_Accepted Then
                TabControl1.SelectTab(1)
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                txtGeneratedSerialNumber.BackColor = SystemColors.Control
                btnAcceptLicense.BackColor = SystemColors.Control
                frmBraleNex.EnableBraleNex(True)
                If frmBraleNex.blnLoadingRegistrationFromMenu = False Then Me.Close()
                btnAcceptLicense.Text = "License Accepted"
                btnAcceptLicense.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as LoadRegImageAlternative but for the primary path. Every LoadRegistration call runs
    ''' it, replacing any picture already shown.
    ''' </summary>
    Sub LoadRegImage()
        Dim strPath As String = RegImageFilePath()

        If DetermineIfFileExists(strPath) Then
            If RoughCheckImage(strPath) Then
                picRegistrationImage.Image = Image.FromFile(strPath)     ' Add the picture to the Picture Box
            Else
                MessageBox.Show("The registration picture is present but invalid.", "EvroRixSE", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compares every pixel of the template width across rows 0 to 400. Each A, R, G and B value of
    ''' the loaded picture must be 0 to 10 above the template's; for a template R of 100, values 100
    ''' to 110 pass and 99 or 111 fail. The first failing channel returns False. There is no Try
    ''' here, so a picture smaller than the scanned area raises from GetPixel into the caller.
    ''' </summary>
    Private Function RoughCheckImage(ByVal strPath As String) As Boolean
        Dim imgLoadedImage As Bitmap = Image.FromFile(strPath)    'load image from external picture
        Dim bmpTemplate As Bitmap                                      'local image from the resource
        Select Case My.Application.Info.Version.Major
            Case 2015
                bmpTemplate = picSecurityImage2015.Image
            Case 2016
                bmpTemplate = picSecurityImage2016.Image
            Case 2017
                bmpTemplate = picSecurityImage2017.Image
            Case 2018
                bmpTemplate = picSecurityImage2018.Image
            Case 2019
                bmpTemplate = picSecurityImage2019.Image
            Case 2020
                bmpTemplate = picSecurityImage2020.Image
            Case 2021
                bmpTemplate = picSecurityImage2021.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select

        Dim loadedArea As Color
        Dim myArea As Color

        Dim blnMatch As Boolean = True
        ' The X and Y counters are Int16 and Y always reaches 400, so both pictures need at least
        ' 401 rows.
        For X As Int16 = 0 To bmpTemplate.Width - 1
            For Y As Int16 = 0 To 400
                myArea = bmpTemplate.GetPixel(X, Y)
                loadedArea = imgLoadedImage.GetPixel(X, Y)

                ' The empty Then branch means "in range, keep going"; only the Else branch acts.
                If loadedArea.A >= myArea.A And loadedArea.A < myArea.A + 11 Then
                Else
                    Return False
                End If
                If loadedArea.R >= myArea.R And loadedArea.R < myArea.R + 11 Then
                Else
                    Return False
                End If
                If loadedArea.G >= myArea.G And loadedArea.G < myArea.G + 11 Then
                Else
                    Return False
                End If
                If loadedArea.B >= myArea.B And loadedArea.B < myArea.B + 11 Then
                Else
                    Return False
                End If

            Next
        Next
        Return True
    End Function

#Region " Registration file I/O "
    ''' <summary>
    ''' The version-specific data file name, always read from and written to My Documents.
    ''' </summary>
    Public Function RegistrationFileName() As String
        Dim sCurrentVersion As String = My.Application.Info.Version.Major.ToString()
        Dim strFileName As String = "EvroRixSE"
        Return strFileName & sCurrentVersion & "Registration.dat"
    End Function

    ''' <summary>
    ''' Restores the object from the SOAP file and reloads the primary picture. It then decodes the
    ''' registration type to choose the licensing mode and combo state, and fills the email, company
    ''' and both serial boxes.
    ''' </summary>
    Public Sub LoadRegistration()
        blnLoadingRegistration = True
        Dim strEvroRixRegisterFile As String = RegistrationFileName()

        ' Creates the formatter object
        Dim myFormatterSoap As New SoapFormatter(Nothing, _
             New StreamingContext(StreamingContextStates.File))
        ' Unlike the picture, the data file never follows strPictureLocation.
        Dim strDocumentPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strEvroRixRegisterFile

        ' With no file, Default1.objRegistration keeps whatever it held before.
        If DetermineIfFileExists(strDocumentPath) Then
            Dim fs As FileStream = New FileStream(strDocumentPath, FileMode.Open)
            Try
                ' A file that cannot be deserialized is ignored and the previous object stays in
                ' place.
                Default1.objRegistration = CType(myFormatterSoap.Deserialize(fs), Registration)
            Catch
            End Try
            ' The empty Catch means Close is always reached after a failed read.
            fs.Close()
        End If
        ' Only the primary path is tried here. The shared-folder picture is loaded only by
        ' OK_to_Run.
        LoadRegImage()      ' if registration image is not loaded, load it

        If Default1.objRegistration Is Nothing Then
            'nothing loaded continue showing main form
        Else
            If Default1.objRegistration.Registration_Code <> "" Then
                txt10DayCode.Text = Default1.objRegistration.Registration_Code
            End If

            ' The registration type field of the picture decides how the serial number is
            ' generated.
            Dim strCodeType = DecodeText(myArea.pRT.X, myArea.pRT.Y, myArea.lRT, myArea.oRT, myArea.iRT)

            ' A decode error falls back to the computer-ID mode and leaves without reading the
            ' email or company name or generating serials.
            If Microsoft.VisualBasic.Left(strCodeType, 3) = "Bad" Then
                Default1.objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                cbo10DayCodeType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                Exit Sub
            Else
                Try
                    ' Enum.Parse matches names case-sensitively and also accepts numeric text: "3"
                    ' gives SE_PRO, and "9" gives an undefined value that reaches Case Else. Any
                    ' other text throws, and the empty Catch skips the rest, leaving the email,
                    ' company name and serials unfilled.
                    Dim ii6 = [Enum].Parse(GetType(eRegType6), strCodeType)
                    Dim blnIsLoadable As Boolean = True
                    Select Case ii6
                        ' Pairs map to the same mode: SECOMP and SE_PRO to a computer ID, SENETH
                        ' and SENPRO to Use_a_NetHASP, and SESNKR and SESPRO to
                        ' Use_a_SneakerNetHASP.
                        Case eRegType6.SECOMP
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                            cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                            ' Changing the index raises cbo10DayCodeType_SelectedIndexChanged,
                            ' which regenerates the trial serial.
                            cbo10DayCodeType.SelectedIndex = 0
                            cboSerialNumberType.Enabled = False
                        Case eRegType6.SENETH
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                            cboSerialNumberType.Enabled = False
                        Case eRegType6.SESNKR
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                            cboSerialNumberType.Enabled = False
                        Case eRegType6.SE_PRO
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                            cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                            cbo10DayCodeType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                        Case eRegType6.SESPRO
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                        Case eRegType6.SENPRO
                            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                        Case Else
                            blnIsLoadable = False
                    End Select

                    GetEmailTextFromPicture()
                    GetCompanyNameFromPicture()

                    ' Locks the type combo for every parsed type, including the PRO variants that
                    ' did not lock it above.
                    cboSerialNumberType.Enabled = False

                    ' GenerateSerialNumber(False) reads cboSerialNumberType.Text, so it has to run
                    ' after the Select Case has set that text.
                    If blnIsLoadable Then
                        GenerateSerialNumber(False)     ' generate serial number from picture and write it to the form
                        GenerateSerialNumber(True)     ' generate serial number from picture and write it to the form
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        blnLoadingRegistration = False
    End Sub

    ''' <summary>
    ''' Regenerates the serial for the newly chosen type and marks a mismatch with the picture in
    ''' yellow.
    ''' </summary>
    Private Sub cboSerialNumberType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [cboSerialNumberType].SelectedIndexChanged
        GenerateSerialNumber(False)
        If SerialNumberMatch() = False Then
            txtGeneratedSerialNumber.BackColor = Color.Yellow
        Else
            txtGeneratedSerialNumber.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Accepting sets the flag, reruns the full check to enable or disable the main program, saves
    ''' and closes. Declining only saves the flag as False, and the form stays open.
    ''' </summary>
    Private Sub btnAcceptLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptLicense.Click
        Dim strResponse As DialogResult = MessageBox.Show("Do you accept the terms and conditions of the license agreement?", "EvroRixSE", MessageBoxButtons.YesNo)
        If strResponse = Windows.Forms.DialogResult.Yes Then
            Default1.objRegistration.License_Accepted = True
            If OK_to_Run() Then
                frmBraleNex.EnableBraleNex(True)
            Else
                frmBraleNex.EnableBraleNex(False)
            End If
            SaveRegistration()
            Me.Close()
        Else
            Default1.objRegistration.License_Accepted = False
            SaveRegistration()
        End If
    End Sub

    ''' <summary>
    ''' True writes the Windows ID into the trial serial box. False picks the source from the combo
    ''' text, accepting either a SerialNumberType member name or one of the eRegType6 names.
    ''' Please_Select leaves the serial box unchanged.
    ''' </summary>
    Public Sub GenerateSerialNumber(ByVal blnFor10DayCode As Boolean)
        Dim objFingerprint As New Fingerprint
        If blnFor10DayCode Then
            txt10DaySerialNumber.Text = objFingerprint.GetWindowsID()

        Else
            Select Case cboSerialNumberType.Text
                Case SerialNumberType.Please_Select.ToString
                Case SerialNumberType.Create_an_ID_for_this_computer.ToString, "SECOMP", "SE_PRO"
                    txtGeneratedSerialNumber.Text = objFingerprint.GetWindowsID()

                Case SerialNumberType.Use_a_SneakerNetHASP.ToString, "SESNKR", "SESPRO"
                    Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                    txtGeneratedSerialNumber.Text = objFingerprint.SerialNumber()

                Case SerialNumberType.Use_a_NetHASP.ToString, "SENETH", "SENPRO"
                    Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                    txtGeneratedSerialNumber.Text = objFingerprint.SerialNumber()

                    ' Only the NetHASP branch copies the login flag and the NetHasp object from
                    ' the Fingerprint object into the registration object.
                    Default1.objRegistration.blnNetLogin = objFingerprint.blnNetLogin
                    Default1.objRegistration.objNetHasp = objFingerprint.objNetHasp

            End Select
        End If


    End Sub

    ''' <summary>
    ''' FileMode.Create replaces any existing file. Failures to open or serialize propagate to the
    ''' caller because there is no Try.
    ''' </summary>
    Sub SaveRegistration()
        Dim strEvroRixRegisterFile As String = RegistrationFileName()

        ' Creates the formatter object
        Dim myFormatterSoap As New SoapFormatter(Nothing, _
            New StreamingContext(StreamingContextStates.File))
        Dim sCurrentVersion As String = My.Application.Info.Version.Major.ToString()
        Dim strDocumentPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strEvroRixRegisterFile

        Dim fs As FileStream = New FileStream(strDocumentPath, FileMode.Create)
        myFormatterSoap.Serialize(fs, Default1.objRegistration)
        fs.Close()
    End Sub

    ''' <summary>
    ''' Opens the license text from the program folder with the shell's default handler. A missing
    ''' file or a failed start only shows a message.
    ''' </summary>
    Private Sub btnReadLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadLicense.Click
        Dim strLicenseFilePath As String = System.IO.Path.Combine(Application.StartupPath, "LicenseCT64.txt")
        If System.IO.File.Exists(strLicenseFilePath) Then
            Try
                System.Diagnostics.Process.Start(strLicenseFilePath)
            Catch ex As Exception
                MessageBox.Show("The GearTrax license could not be displayed.", "EvroRixSE", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & Application.StartupPath & "\LicenseCT64.txt license file could not be located.", "EvroRixSE", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub cbo10DayCodeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo10DayCodeType.SelectedIndexChanged
        ' Reads the combo text late-bound and parses it as a TrialType name. There is no Try, so
        ' text that is not a member name raises here.
        Dim ii = [Enum].Parse(GetType(Registration.TrialType), sender.text)
        Default1.objRegistration.TrialType10day = CType(ii, Registration.TrialType)

        GenerateSerialNumber(True)      ' True = Trial Serial Number
    End Sub

    ''' <summary>
    ''' Enter runs the same logic as leaving the box, so the code takes effect at once. It runs
    ''' again when focus actually leaves.
    ''' </summary>
    Private Sub txt10DayCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles [txt10DayCode].KeyPress
        If e.KeyChar = Chr(13) Then   'Enter pressed
            txt10DayCode_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The placeholder text is ignored. Any other text is stored as the registration code, saved
    ''' and checked at once. The button text set afterwards overwrites whatever the check put there.
    ''' </summary>
    Private Sub txt10DayCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles [txt10DayCode].LostFocus
        If sender.text <> "Enter 10 Day Code Here" Then
            Default1.objRegistration.Registration_Code = sender.text
            SaveRegistration()
            btn10Day_Click(sender, e)
            btn10Day.Text = "Click Me to Continue"
        End If
    End Sub

    ''' <summary>
    ''' True after a successful trial check in btn10Day_Click and False after a failed one.
    ''' </summary>
    Public blnRunning10DayCode As Boolean

    Private Sub txt10DayCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [txt10DayCode].TextChanged
    End Sub

    ''' <summary>
    ''' Runs the full check with a wait cursor. Success enables the main program and hides the form;
    ''' hiding does not raise FormClosing, so nothing is saved here. When the full registration
    ''' route is the one that passes, m_intDaysLeft keeps its earlier value (0 on the first check),
    ''' and that value is what the message shows.
    ''' </summary>
    Private Sub btn10Day_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn10Day.Click
        Me.Cursor = Cursors.WaitCursor
        If OK_to_Run() Then
            blnRunning10DayCode = True
            MessageBox.Show("The full version is being initiated.  There are " & m_intDaysLeft.ToString & " days left.", "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
            frmBraleNex.EnableBraleNex(True)
            Me.Hide()

        Else
            frmBraleNex.EnableBraleNex(False)
            ' With the placeholder still in the box, the user is offered the request dialog
            ' instead, unless the trial serial begins with "Invalid".
            If txt10DayCode.Text = "Enter 10 Day Code Here" Then
                If Microsoft.VisualBasic.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
                    MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.", "EvroRixSE", MessageBoxButtons.OK)
                Else
                    frmRequest10DayCode.ShowDialog()
                End If
            Else
                MessageBox.Show("Expired or invalid registration code for the serial number type." & vbCrLf & "Please use copy and paste to enter the code." & vbCrLf & "Registration type: " & cbo10DayCodeType.Text & vbCrLf & "Serial number: " & txt10DaySerialNumber.Text & vbCrLf & "Date: " & Date.Now.ToShortDateString & vbCrLf & "10 day code:" & txt10DayCode.Text, "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            blnRunning10DayCode = False
            'pause to slow the HackAttacks down - slow down dictionary attacks
            Dim MyRandomObject As New Random()
            Dim RandomNumber As Single = MyRandomObject.[Next](50, 400)
            ' This pause is added to any pause OK_to_Run has already made.
            WAIT(RandomNumber)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtGeneratedSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [txtGeneratedSerialNumber].TextChanged
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Copies a capture of the whole form to the clipboard.
    ''' </summary>
    Private Sub btnClipboardRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [btnClipboardRegistration].Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        MessageBox.Show("The image was saved to the clipboard.", "EvroRixSE - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Waits 500 before drawing. It then copies Width by Height pixels from the form's screen
    ''' surface with BitBlt, starting 6 pixels left and 28 pixels above the form's own drawing
    ''' origin, into a bitmap 4 pixels larger each way. Each device context handle is released after
    ''' the copy.
    ''' </summary>
    Private Sub CaptureForm1()
        Default1.exitFlag = False
        Pause(500)
        Dim g As Graphics = CreateGraphics()
        m_Image = New Bitmap(Width + 4, Height + 4, g)

        Dim memoryGraphics As Graphics = Graphics.FromImage(m_Image)
        Dim dc1 As IntPtr = g.GetHdc()
        Dim dc2 As IntPtr = memoryGraphics.GetHdc()
        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -6, -28, CInt(CopyPixelOperation.SourceCopy))
        g.ReleaseHdc(dc1)
        memoryGraphics.ReleaseHdc(dc2)
    End Sub

    ''' <summary>
    ''' Opens the tutorial video with the shell's default handler and shows a message if that fails.
    ''' </summary>
    Private Sub btnVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVideo.Click
        Try
            System.Diagnostics.Process.Start("http://www.oblavio.example/videos/geartrax/Registration01.mp4")
        Catch ex As Exception
            MessageBox.Show("The video could not be started.", "EvroRixSE", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Same guard as btn10Day_Click: a trial serial beginning with "Invalid" blocks the request
    ''' dialog.
    ''' </summary>
    Private Sub btnRequest10DayCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [btnRequest10DayCode].Click
        If Microsoft.VisualBasic.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
            MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.", "EvroRixSE", MessageBoxButtons.OK)
        Else
            frmRequest10DayCode.ShowDialog()
        End If

    End Sub

    Private Sub picSecurityImage2015_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [picSecurityImage2015].Click
    End Sub

    ''' <summary>
    ''' Lets the user point at the folder holding the registration picture. The folder is saved, the
    ''' registration is reloaded from it, and the main program is enabled or disabled by a fresh
    ''' check.
    ''' </summary>
    Private Sub btnBrowseFileLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [btnBrowseFileLocation].Click
        OpenFileDialog1.DefaultExt = "bmp"
        OpenFileDialog1.FileName = RegImageName()
        If Default1.objRegistration.strPictureLocation = "" Then   ' New file location with picture
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        Else
            OpenFileDialog1.InitialDirectory = Default1.objRegistration.strPictureLocation
        End If

        OpenFileDialog1.Filter = "Registration File|" & RegImageName()
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Accepts any path whose last characters equal the expected name, including a file
            ' name with extra characters in front. Only the folder part is kept.
            If RegImageName() = Microsoft.VisualBasic.Right(OpenFileDialog1.FileName, RegImageName().Length) Then
                Default1.objRegistration.strPictureLocation = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
                SaveRegistration()
                LoadRegistration()
                If OK_to_Run() Then
                    frmBraleNex.EnableBraleNex(True)
                Else
                    frmBraleNex.EnableBraleNex(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capture-to-clipboard flow as btnClipboardRegistration.
    ''' </summary>
    Private Sub btnClipboardRegistration2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles [btnClipboardRegistration2].Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        MessageBox.Show("The image was saved to the clipboard.", "EvroRixSE - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Only the first dropped file is used. It goes through the same name check, folder save,
    ''' reload and recheck as the browse button.
    ''' </summary>
    Private Sub picRegistrationImage_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles [picRegistrationImage].DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim astrFilePaths() As String = e.Data.GetData(DataFormats.FileDrop)
            If astrFilePaths.Length > 0 Then
                Dim strFilePath As String = astrFilePaths(0)
                If RegImageName() = Microsoft.VisualBasic.Right(strFilePath, RegImageName().Length) Then         ' Compares the expected image name with the droped file name
                    Default1.objRegistration.strPictureLocation = System.IO.Path.GetDirectoryName(strFilePath)
                    SaveRegistration()
                    LoadRegistration()
                    If OK_to_Run() Then
                        frmBraleNex.EnableBraleNex(True)
                    Else
                        frmBraleNex.EnableBraleNex(False)
                    End If
                Else
                    MessageBox.Show("The image must be placed in a folder and be named " & RegImageName(), "EvroRixSE - Registration")
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Without setting Effect the drop is refused, so only file drops reach the DragDrop handler.
    ''' </summary>
    Private Sub picRegistrationImage_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles [picRegistrationImage].DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All
    End Sub

    ''' <summary>
    ''' Set by MouseDown when a picture is shown, and consumed by the next MouseMove.
    ''' </summary>
    Private m_MouseIsDown As Boolean

    ''' <summary>
    ''' The first move after a press starts dragging the picture out. The flag is cleared on every
    ''' move, so one press starts at most one drag.
    ''' </summary>
    Private Sub picRegistrationImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles [picRegistrationImage].MouseMove
        If m_MouseIsDown Then
            picRegistrationImage.DoDragDrop(picRegistrationImage.Image, DragDropEffects.Copy Or DragDropEffects.Move)
        End If
        m_MouseIsDown = False
    End Sub

    Private Sub picRegistrationImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles [picRegistrationImage].MouseDown
        If picRegistrationImage.Image IsNot Nothing Then
            m_MouseIsDown = True
        End If
    End Sub

    ''' <summary>
    ''' Always opens My Documents, even when the picture was loaded from strPictureLocation or the
    ''' shared folder.
    ''' </summary>
    Private Sub picRegistrationImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles [picRegistrationImage].DoubleClick
        Process.Start(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments))

    End Sub

    Private Sub picRegistrationImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles [picRegistrationImage].Click

    End Sub

#End Region
End Class
