' Stand-in for the Windows Script Host shell object, WScript.Shell (IWshRuntimeLibrary.WshShell),
' that the program makes with CreateObject("WScript.Shell"). RegRead hands on to the registry
' that the runtime provides (Microsoft.Win32.Registry; on Mono a file-backed one).
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace IWshRuntimeLibrary

    <ProgId("WScript.Shell")>
    Public Class WshShell

        ''' <summary>Reads "ROOT\key\value" (a name ending in "\" reads the key's default value); a value that is not there fails.</summary>
        Public Function RegRead(Name As String) As Object
            Dim intSplit As Integer = Name.LastIndexOf("\"c)
            Dim strKey As String = Name.Substring(0, Math.Max(intSplit, 0))
            Dim strRoot As String = strKey.Split("\"c)(0).ToUpperInvariant
            Select Case strRoot
                Case "HKLM" : strRoot = "HKEY_LOCAL_MACHINE"
                Case "HKCU" : strRoot = "HKEY_CURRENT_USER"
                Case "HKCR" : strRoot = "HKEY_CLASSES_ROOT"
                Case "HKU" : strRoot = "HKEY_USERS"
                Case "HKCC" : strRoot = "HKEY_CURRENT_CONFIG"
            End Select
            Dim value As Object = Nothing
            Try
                value = Registry.GetValue(strRoot & strKey.Substring(strKey.Split("\"c)(0).Length), Name.Substring(intSplit + 1), Nothing)
            Catch ex As ArgumentException
            End Try
            If value Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & Name & """ for reading.")
            Return value
        End Function
    End Class

End Namespace
