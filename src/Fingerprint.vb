' Produces a machine or license identifier in the form of four space-separated groups of four
' characters, choosing the source from the licensing mode held in objRegistration. SerialNumber is
' the entry point: it first releases a network dongle session when the mode is no longer network,
' then either derives an ID from the Windows product ID through GetWindowsID and
' ConvertToSerialNumber2020, or logs in to a HASP key, locally or over the network, and reformats
' its haspid found by GetHaspID. The network HASP object and its login flag stay in fields so one
' login is reused across calls until HASPNetLogout releases it. GetSWSerialNumber separately reads
' a SolidWorks serial number from the registry and rejects listed numbers.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters
Imports System.Type
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.ComponentModel
Imports Aladdin.HASP

<Serializable> _
Public Class Fingerprint
    ' Serializable: this allows the object to be saved in columns of a datagridview as well as to be returned as a registry value.
    <NonSerialized> Private m_blnGetCPUID As Boolean '
    <NonSerialized> Private m_strCPUID As String
    <NonSerialized> Private m_blnGetCPUBiosID As Boolean '
    <NonSerialized> Private m_strCPUBiosID As String
    ' The network HASP object is kept so the object only logs in once per application cycle.
    <NonSerialized> Private m_blnNetLogin As Boolean = False '10-4-2011
    <NonSerialized> Private m_blnLocalLogin As Boolean = False '10-4-2011
    ''' <summary>
    ''' Created only in the network branch of SerialNumber, and only while it is Nothing, so later
    ''' calls reuse the same logged-in session. HASPNetLogout disposes it and resets it to Nothing.
    ''' </summary>
    <NonSerialized> Private m_objNetHasp As Aladdin.HASP.Hasp '10-4-2011

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Network"

    ' UniNest Hasp API - 10-4-2011
    <NonSerialized> Protected statSNnet As String = "0" 'API and DotNet library'''10-4-2011
    <NonSerialized> Protected statSNlocal As String = "0" 'API and DotNet library'''10-4-2011

    ''' <summary>
    ''' Untyped, so it accepts any object. Assigning Nothing makes the next network call to
    ''' SerialNumber create a new HASP object and log in again. Browsable(False) keeps it out of
    ''' property grids.
    ''' </summary>
    <Browsable(False)> Public Property objNetHasp
        Get
            Return m_objNetHasp
        End Get
        Set(ByVal value)
            m_objNetHasp = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the SolidWorks serial number as 19 characters in four groups, or "Invalid Number"
    ''' when none is found, when it is too short, or when it matches a listed number. For example, a
    ''' stored value of 1234567890123456 comes back as "1234 5678 9012 3456".
    ''' </summary>
    Public Function GetSWSerialNumber() As String
        Dim objValue As Object
        Dim strSerialNumber As String = ""


        Dim key As Microsoft.Win32.RegistryKey
        Try
            ' The key is opened with ExecuteKey rights under HKLM. If the value is missing,
            ' objValue is Nothing, so ToString throws and the catch leaves an empty string. A
            ' missing key leaves the string empty without an exception.
            key = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers", Microsoft.Win32.RegistryKeyPermissionCheck.Default,
                                               Security.AccessControl.RegistryRights.ExecuteKey)
            If Not key Is Nothing Then
                objValue = key.GetValue("SolidWorks")
                strSerialNumber = objValue.ToString
                key.Close()
            End If
        Catch ex As Exception
            strSerialNumber = ""
        End Try

        '   If the serial number was not found the most likely issue is that SolidWorks Was installed with the new updated install software and the serial number key was changed from "BuildNumber" to "SolidWorks"

        If strSerialNumber.Length < 19 Then
            ' This runs whenever the first read gave fewer than 19 characters, which includes a
            ' 16-digit number stored without spaces. If this key exists, its value replaces the
            ' first one. If the key is absent, the earlier value is kept. If the read throws, a
            ' fixed 19-character default is used and goes through the same checks.
            Try
                key = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Security", Microsoft.Win32.RegistryKeyPermissionCheck.Default, Security.AccessControl.RegistryRights.ExecuteKey)
                If Not key Is Nothing Then
                    objValue = key.GetValue("Serial Number")
                    strSerialNumber = objValue.ToString
                    key.Close()
                End If
            Catch ex As Exception
                strSerialNumber = "1234 4321 5678 8765"
            End Try
        End If


        '   Put the serial number into groups of four if it was not returned that way
        If strSerialNumber.Length > 15 Then
            ' Chars is zero-based, so this tests the fifth character. Length above 15 guarantees
            ' that it exists. A space there is taken to mean the value is already grouped.
            If strSerialNumber.Chars(4) = " " Then

            Else
                ' Only the first 16 characters are kept. A 17-character value such as
                ' ABCDEFGHIJKLMNOPQ becomes "ABCD EFGH IJKL MNOP", which is 19 characters long.
                strSerialNumber = Left(strSerialNumber, 4) & " " & Mid(strSerialNumber, 5, 4) & " " & Mid(strSerialNumber, 9, 4) & " " & Mid(strSerialNumber, 13, 4)
            End If


        End If

        ' Anything still under 19 characters is rejected here. That covers an empty string, and
        ' also a value of 16 to 18 characters that already had a space in the fifth position and
        ' so was not regrouped.
        If strSerialNumber.Length < 19 Then Return ("Invalid Number")
        '         
        '   Validate the SolidWork Serial Number
        Dim strSWSNo As String = ""
        ' Underscores, spaces and dashes are stripped so the list checks below compare bare
        ' characters regardless of grouping.
        strSWSNo = Replace(strSerialNumber, "_", "")
        strSWSNo = Replace(strSWSNo, " ", "")
        strSWSNo = Replace(strSWSNo, "-", "")
        '   Validate the Computer Serial Number

        Select Case SNconvertered(Left(strSWSNo, 16))

            '   Serial Numbers of computers that has been issued a nation wide authority.  
            '   These numbers are not allowed to be used. 
            Case "OFFFFFFFFFGLOLMK" ' was a number issued to me but has since been suspended due to a posted sale on ebay.
                ' The first 16 bare characters are passed through SNconvertered, which adds 22 to
                ' each character code, and the result is compared with the encoded entries. This
                ' first entry also calls objRegistration.KillUsage before rejecting. Every other
                ' listed case only returns "Invalid Number".
                objRegistration.KillUsage()
                Return "Invalid Number"
            Case "FGFGFFFFGHNOGJNN"
                Return "Invalid Number"
            Case "OOGLKMGOLNNNGJIH"
                Return "Invalid Number"
            Case "FFFFFFJLNJFIKMJJ"
                Return "Invalid Number"
            Case "FFFFFFFJMNNOHNJH"
                Return "Invalid Number"
            Case "FFFGFFFJNGGHFFKH"
                Return "Invalid Number"
            Case "OOFFFFFFMIHLJHJL"
                Return "Invalid Number"
            Case "OOJFFNHLKLMJLKOI"
                Return "Invalid Number"
            Case "OOJFFOOONNNNMMGI"
                Return "Invalid Number"
            Case "FFFGFFFGGJKLGGFH"
                Return "Invalid Number"
            Case "OONFFOOOOGOGMOKG"
                Return "Invalid Number"
            Case "FFFGFFHJJONOIHFJ"
                Return "Invalid Number"
            Case "FIFGFFFFMMNKMOMM"
                Return "Invalid Number"
            Case "FFFGFFFGFMILFILG"
                Return "Invalid Number"
            Case "FFFGFFFGFMLGFILH"
                Return "Invalid Number"
            Case "NNGNNNNNNNNNMLIM"
                Return "Invalid Number"
            Case "LOFLFLJGJKIJOMNK"
                Return "Invalid Number"
            Case "FFFFFFJKKHGHIMFI"
                Return "Invalid Number"
            Case "FFFGFFGOGJOLIKMG"
                Return "Invalid Number"
            Case "IGNFFFIHOKHIGMKF"
                Return "Invalid Number"
            Case "MLFLFOFKIOFMMOLI"
                Return "Invalid Number"
            Case "OOGFLOLOLJLNLHHJ"
                Return "Invalid Number"
            Case "OOFFLFNMLHHILHIF"
                Return "Invalid Number"
            Case "FFFGFFIMFLMOFMNH"
                Return "Invalid Number"
            Case "OOGLKMGOLNNOGJII"
                Return "Invalid Number"
            Case "FFFMFFGHIFFLMJHI"
                Return "Invalid Number"
            Case "FFFFFFFNKGFOMOJK"
                Return "Invalid Number"
            Case "FFFFFFFNKGFOMLJK"
                Return "Invalid Number"
            Case "OFFFFFMIOMHNNJLM"
                Return "Invalid Number"
            Case "FFFFFFFFFFFFIJNL"
                Return "Invalid Number"
            Case "OFFFFFMHIOHHNFMM"
                Return "Invalid Number"
            Case "OFFFFFMNLFMGMIIG"
                Return "Invalid Number"
            Case "OFFFFFKIMLJGFGFF"
                Return "Invalid Number"
            Case "OFFFFFNJLMNJOFNM"
                Return "Invalid Number"
            Case "FFFGGHIJKLMNNFGH"
                Return "Invalid Number"
            Case "HHFFFJFJHIJGOGLG"
                Return "Invalid Number"
            Case "OOGLFLKMFHGOJMJH"
                Return "Invalid Number"
            ' An unlisted number falls through to the plain-text checks below.
            Case Else
        End Select


        ' InStr matches anywhere in the stripped string, so a listed run found inside a longer
        ' value also rejects it.
        If InStr(strSWSNo, "0101000012891488") <> 0 Then Return "Invalid Number"        ' forbidden number
        If InStr(strSWSNo, "0001000107360361") <> 0 Then Return "Invalid Number"        ' forbidden number
        If InStr(strSWSNo, "9916571968881432") <> 0 Then Return "Invalid Number"        ' forbidden number 2017-4-30
        If InStr(strSWSNo, "0000004684035744") <> 0 Then Return "Invalid Number"        ' forbidden number 2017-4-30
        If InStr(strSWSNo, "0000000478892842") <> 0 Then Return "Invalid Number"        ' forbidden number 2017-04-30
        If InStr(strSWSNo, "0001000481120052") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-04
        If InStr(strSWSNo, "9900000073264246") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-04
        If InStr(strSWSNo, "9940082656746593") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-04
        If InStr(strSWSNo, "9940099988887713") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-06
        If InStr(strSWSNo, "0001000114561102") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-06
        If InStr(strSWSNo, "9980099991917951") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-04-19
        If InStr(strSWSNo, "0001002449893204") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-05-14
        If InStr(strSWSNo, "0301000077857977") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-06-07
        If InStr(strSWSNo, "0001000107360361") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-03
        If InStr(strSWSNo, "0001000107610362") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-03
        If InStr(strSWSNo, "0101000012891488") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-09
        If InStr(strSWSNo, "8818888888887637") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-09
        If InStr(strSWSNo, "6906064145349785") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-15
        If InStr(strSWSNo, "0000004552123703") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-08-21
        If InStr(strSWSNo, "0001001914963571") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-09-11
        If InStr(strSWSNo, "3180003295231750") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-09-11
        If InStr(strSWSNo, "7606090539077963") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-09-11
        If InStr(strSWSNo, "0001001914963571") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-09-13
        If InStr(strSWSNo, "9910696964686224") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-10-21
        If InStr(strSWSNo, "9900608762236230") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-10-23
        If InStr(strSWSNo, "0001003706790782") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-07
        If InStr(strSWSNo, "9916571968881432") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-15
        If InStr(strSWSNo, "9916571968891433") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-15
        If InStr(strSWSNo, "0007001230067423") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-26
        If InStr(strSWSNo, "0000000851097945") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-30
        If InStr(strSWSNo, "0000000851097645") <> 0 Then Return "Invalid Number"        ' forbidden number 2018-11-30
        If InStr(strSWSNo, "9000007397288467") <> 0 Then Return "Invalid Number"        ' forbidden number 2019-06-14
        If InStr(strSWSNo, "0000000000003486") <> 0 Then Return "Invalid Number"        ' forbidden number 2019-06-14
        If InStr(strSWSNo, "9000007239228077") <> 0 Then Return "Invalid Number"        ' forbidden number 2019-06-14
        If InStr(strSWSNo, "9000007860717331") <> 0 Then Return "Invalid Number"        ' forbidden number 2019-09-02
        If InStr(strSWSNo, "9000005376410100") <> 0 Then Return "Invalid Number"        ' forbidden number 2019-09-02
        If InStr(strSWSNo, "9000008467849087") <> 0 Then Return "Invalid Number"        ' forbidden number 2020-01-23
        If InStr(strSWSNo, "0001123456788012") <> 0 Then Return "Invalid Number"        ' forbidden number 2020-02-22
        If InStr(strSWSNo, "2200040423419161") <> 0 Then Return "Invalid Number"        ' forbidden number 2020-08-21
        If InStr(strSWSNo, "9916065702194742") <> 0 Then Return "Invalid Number"        ' forbidden number 2021-02-15


        ' Returns the grouped form, not the stripped one, cut to 19 characters.
        Return Left(strSerialNumber, 19)
    End Function
    ''' <summary>
    ''' Builds the output one character at a time. Mid without a length returns the rest of the
    ''' string, and Asc reads only its first character, so each input character is shifted by 22
    ''' code points. An empty input gives an empty output.
    ''' </summary>
    Private Function SNconvertered(ByVal strIN As String) As String

        Dim intA As Integer
        Dim strOut As String = ""
        Dim intLen As Integer = Len(strIN)
        For intA = 1 To intLen
            strOut = strOut & Chr(Asc(Mid(strIN, intA)) + 22)
        Next
        Return strOut
    End Function

#Region "CPU ID"
    ''' <summary>
    ''' Returns the identifier for the current licensing mode. A HASP failure produces a readable
    ''' error message instead of an ID. The Dotnet fingerprint mode, or any mode not listed, returns
    ''' an empty string.
    ''' </summary>
    Public Function SerialNumber() As String
        Dim strNetworkSNLeading As String = "0000 0000 0000 0000"
        ' Static, so the last network status survives between calls on this instance. When
        ' m_objNetHasp already exists, no new login happens and the Select below branches on this
        ' saved value.
        Static hspNetStatus As Aladdin.HASP.HaspStatus
        '   First check if the user was using a network connection.  If they were and there was a  
        '   objNetHasp in connection, release the objNetHasp connection so another user can access it.
        If Not objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP Then
            ' The check looks at this instance's m_objNetHasp, but the logout is requested from
            ' objRegistration. The message appears only when that call reports success.
            If Not (Me.m_objNetHasp Is Nothing) Then
                If objRegistration.HASPNetLogout Then
                    Dim strAnswer As String = "Logout successful.  A network license is now available for other users."
                    MessageBox.Show(strAnswer, "EvroRixSE", MessageBoxButtons.OK)

                End If
            End If
        End If

        '  Now that we do not have a NetHASP object open running, select our license to use
        '(1) Determine which license is to be used.
        Select Case objRegistration.Licensing
            ' This mode has no body, so it falls through to the empty return at the end.
            Case Registration.SerialNumberType.Use_a_Dotnet_Fingerprint

            Case Registration.SerialNumberType.Create_an_ID_for_this_computer
                Return GetWindowsID()

            Case Registration.SerialNumberType.Use_a_SneakerNetHASP 'Allows running on a standalone computer without a network
                Dim strVendorCode As String = "HASP_VENDOR_CODE_PLACEHOLDER"
                ' The default feature combined with a localhost-only scope restricts the login to
                ' the license manager on this machine.
                Dim objLocalHasp As New Aladdin.HASP.Hasp(Aladdin.HASP.HaspFeature.Default)
                Dim strScope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?> <haspscope>    <license_manager hostname =""localhost"" /> </haspscope>"
                Dim hspLoginStatus As Aladdin.HASP.HaspStatus = objLocalHasp.Login(strVendorCode, strScope)
                ' The two statuses are compared by their names, which has the same effect as
                ' comparing their values.
                If Aladdin.HASP.HaspStatus.StatusOk.ToString = hspLoginStatus.ToString Then
                Else
                    Return "SneakerNet not found (login)."
                End If
                Dim strSessionInfo As String = Nothing
                ' The key information comes back as XML text, and GetHaspID extracts the haspid
                ' element from it.
                Dim hspInfoStatus As Aladdin.HASP.HaspStatus = objLocalHasp.GetSessionInfo(Aladdin.HASP.Hasp.KeyInfo, strSessionInfo)
                If hspInfoStatus = Aladdin.HASP.HaspStatus.StatusOk Then
                    Dim strHaspID As String = GetHaspID(strSessionInfo, "haspid")
                    ' The ID is padded to 16 characters, then the fourth character is replaced by
                    ' 7, which marks a local key. For example, haspid 123456789 is padded to
                    ' 0000000123456789 and becomes "0007 0001 2345 6789".
                    strHaspID = strHaspID.PadLeft(16, "0"c)
                    strNetworkSNLeading = Mid(strHaspID, 1, 3) & "7 " & Mid(strHaspID, 5, 4) & " " & Mid(strHaspID, 9, 4) & " " & Mid(strHaspID, 13, 4)
                Else
                    strNetworkSNLeading = "SneakerNet not found (session)."
                End If
                Return strNetworkSNLeading

            Case Registration.SerialNumberType.Use_a_NetHASP  ' Allows Running in a LAN
                ' The network license is feature program number 2, using classic options.
                Dim objFeature As Aladdin.HASP.HaspFeature = Aladdin.HASP.HaspFeature.FromProgNum(2)
                objFeature.SetOptions(Aladdin.HASP.FeatureOptions.Classic, Aladdin.HASP.FeatureOptions.Default)
                Dim strVendorCode As String = "HASP_VENDOR_CODE_PLACEHOLDER"
                Cursor.Current = Cursors.WaitCursor
                Dim strSessionInfo As String = Nothing
                ' Logs in only when no session object exists yet. Otherwise the stored object and
                ' the static status are reused.
                If m_objNetHasp Is Nothing Then
                    m_objNetHasp = New Aladdin.HASP.Hasp(objFeature)
                    hspNetStatus = m_objNetHasp.Login(Encoding.Default.GetBytes(strVendorCode))
                End If
                ' If the first vendor code is rejected, the same object logs in once more with a
                ' second code.
                If hspNetStatus = Aladdin.HASP.HaspStatus.InvalidVendorCode Then
                    strVendorCode = "HASP_VENDOR_CODE_2_PLACEHOLDER"
                    hspNetStatus = m_objNetHasp.Login(Encoding.Default.GetBytes(strVendorCode))
                End If
                Select Case hspNetStatus
                    Case Aladdin.HASP.HaspStatus.StatusOk
                        ' The session-info status overwrites hspNetStatus. A later call that
                        ' reuses this object therefore branches on this value rather than on the
                        ' login result.
                        hspNetStatus = m_objNetHasp.GetSessionInfo(Aladdin.HASP.Hasp.KeyInfo.ToString, strSessionInfo)
                        Dim strNetHaspID As String = GetHaspID(strSessionInfo, "haspid")
                        strNetHaspID = strNetHaspID.PadLeft(16, "0"c)
                        ' Same layout as the local key, but with 8 as the fourth character. For
                        ' example, haspid 123456789 gives "0008 0001 2345 6789".
                        statSNnet = Mid(strNetHaspID, 1, 3) & "8 " & Mid(strNetHaspID, 5, 4) & " " & Mid(strNetHaspID, 9, 4) & " " & Mid(strNetHaspID, 13, 4)
                        ' Only this branch sets the flag, which lets HASPNetLogout call Logout
                        ' later.
                        blnNetLogin = True
                        strNetworkSNLeading = statSNnet
                    Case Aladdin.HASP.HaspStatus.HaspNotFound
                        ' On failure, the message is stored and returned, and the flag is cleared.
                        ' The HASP object stays assigned, so HASPNetLogout will only dispose it.
                        statSNnet = "License manager, HASP device not found or a license is not available - " & hspNetStatus.ToString
                        strNetworkSNLeading = statSNnet
                        blnNetLogin = False
                    Case Aladdin.HASP.HaspStatus.InvalidHandle
                        statSNnet = "License manager or HASP device not found - " & hspNetStatus.ToString
                        strNetworkSNLeading = statSNnet
                        blnNetLogin = False
                    Case Else
                        statSNnet = hspNetStatus.ToString
                        strNetworkSNLeading = statSNnet
                        blnNetLogin = False
                End Select
                Return strNetworkSNLeading

        End Select

        ' Reached only by the Dotnet fingerprint mode or a licensing value not handled above.
        Return ""   'This value is returned if the user clicked on cancel

    End Function
#End Region

#Region "GetHASHID"

    ''' <summary>
    ''' Starting from the second piece of the split text, this finds the first piece that begins
    ''' with strKey and drops its first seven characters. For the key haspid, those are the six
    ''' letters plus the closing "&gt;". For example, a piece "haspid&gt;123456789" yields
    ''' "123456789". It returns an empty string when no piece matches.
    ''' </summary>
    Protected Function GetHaspID(ByVal strText As String, strKey As String) As String
        Dim strParsedText = strText.Split("<" & strKey)
        GetHaspID = ""
        Dim intTemp As Short
        Dim intLen As Short = strParsedText.Length
        For intTemp = 1 To intLen - 1 Step 1
            If Left(strParsedText(intTemp), strKey.Length) = strKey Then

                GetHaspID = Right(strParsedText(intTemp), strParsedText(intTemp).Length - 7)
                Exit For
            End If
        Next intTemp

    End Function


#End Region
    ''' <summary>
    ''' Reads the Windows ProductId through late-bound WScript.Shell RegRead and converts it with a
    ''' fresh Fingerprint instance. Any failure, including a missing value, returns an empty string.
    ''' </summary>
    Public Function GetWindowsID() As String
        Dim fp As New Fingerprint
        Dim strID As String
        Dim objRunCommand = CreateObject("WScript.Shell")


        Try
            strID = fp.ConvertToSerialNumber2020(objRunCommand.RegRead("HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProductId"))
        Catch ex As Exception
            strID = ""
        End Try

        Return strID
    End Function

    ''' <summary>
    ''' The loop runs from 1 to Length-1, so the last character of Key is never read. It keeps only
    ''' characters with codes 49 to 99 and turns each into the two digits of its decimal code. A
    ''' digit is skipped when it equals the one just appended; BackID starts as "0". For example,
    ''' Key "AB12X" reads A(65), B(66), 1(49), 2(50) and builds "6564950".
    ''' </summary>
    Public Function ConvertToSerialNumber2020(ByVal Key As String) As String
        Dim BackID As Char = "0"
        Dim tempID As String = ""
        Dim Current As Char
        Dim ItemCount As Short

        Dim x As Short = CType(Key.Length - 1, Short)
        For a As Short = 1 To x

            Current = Mid(Key, a, 1)
            If Asc(Current) > 48 And Asc(Current) < 100 Then

                Dim strLeft As String = Left(Asc(Current).ToString, 1)
                Dim strRight As String = Right(Asc(Current).ToString, 1)
                If Not strLeft = BackID Then
                    tempID = tempID & strLeft
                    BackID = CType(strLeft, Char)
                End If
                If Not strRight = BackID Then
                    tempID = tempID & strRight
                    BackID = CType(strRight, Char)
                End If

            End If

        Next
        ItemCount = 5
        ' Appends the character at position ItemCount, starting from the fifth, so the text
        ' repeats its own tail until it is longer than 16. For example, "6564950" grows to
        ' "65649509509509509" and is returned as "6564 9509 5095 0950".
        While tempID.Length <= 16
            tempID = tempID & Mid(tempID, ItemCount, 1)
            ItemCount = CType(ItemCount + 1, Short)
        End While

        If tempID.Length < 17 Then
            Return ""
        Else

            Dim finalID As String = Left(tempID, 4) & " "
            finalID = finalID & Mid(tempID, 5, 4) & " "
            finalID = finalID & Mid(tempID, 9, 4) & " "
            finalID = finalID & Mid(tempID, 13, 4)
            Return finalID
        End If

    End Function

#Region "Net HASP LOGOUT"
    ''' <summary>
    ''' True only while a network login made by SerialNumber is active. Browsable(False) hides it
    ''' from property grids.
    ''' </summary>
    <Browsable(False)> Public Property blnNetLogin As Boolean
        Get
            Return m_blnNetLogin
        End Get
        Set(ByVal value As Boolean)
            m_blnNetLogin = value
        End Set
    End Property

    ''' <summary>
    ''' Ends the network session. The object is disposed and cleared, and the flag reset, whether or
    ''' not Logout succeeds. The function returns True only when Logout reports StatusOk. Without a
    ''' recorded login, it disposes any leftover object and returns False.
    ''' </summary>
    Public Function HASPNetLogout() As Boolean
        If Me.blnNetLogin Then  'Make sure this procedure is not executed unless there was a previously executed login
            Dim Status = New Aladdin.HASP.HaspStatus
            ' The flag is set only after m_objNetHasp has been created, so the object exists here.
            Status = m_objNetHasp.Logout()
            If Status = Aladdin.HASP.HaspStatus.StatusOk Then 'If the logout was successful then restore the objNetHasp variable back to nothing
                m_objNetHasp.Dispose()
                m_objNetHasp = Nothing
                blnNetLogin = False
                Return True
            Else
                m_objNetHasp.Dispose()
                m_objNetHasp = Nothing
                blnNetLogin = False
                Return False
            End If

        Else
            If Not (m_objNetHasp Is Nothing) Then
                m_objNetHasp.Dispose()
                m_objNetHasp = Nothing
            End If
            Return False
        End If
    End Function
#End Region

#End Region
End Class 'End Class Fingerprint
