' Stand-in for the Sentinel HASP runtime (Aladdin.HASP, hasp_net_windows.dll), the licence
' dongle's .NET interface. It stands for a machine where no dongle and no licence manager can be
' found: every Login answers HaspNotFound, so every licence path that asks it keeps refusing.

Namespace Aladdin.HASP

    Public Enum HaspStatus
        StatusOk = 0
        InvalidHandle = 9
        HaspNotFound = 7
        InvalidVendorCode = 22
    End Enum

    Public Enum FeatureOptions
        [Default] = 0
        Classic = 1
    End Enum

    Public Structure HaspFeature
        Private m_intFeature As Integer
        Private m_Options As FeatureOptions

        Public Shared ReadOnly Property [Default] As HaspFeature
            Get
                Return New HaspFeature
            End Get
        End Property

        Public Shared Function FromProgNum(ProgNum As Integer) As HaspFeature
            Return New HaspFeature With {.m_intFeature = ProgNum}
        End Function

        Public Sub SetOptions(AddOptions As FeatureOptions, RemoveOptions As FeatureOptions)
            m_Options = (m_Options Or AddOptions) And Not RemoveOptions
        End Sub
    End Structure

    Public Class Hasp
        Implements IDisposable
        Private ReadOnly m_Feature As HaspFeature

        ''' <summary>Format of GetSessionInfo that asks for the key's data.</summary>
        Public Shared ReadOnly Property KeyInfo As String = "<haspformat format=""keyinfo""/>"

        Public Sub New(Feature As HaspFeature)
            m_Feature = Feature
        End Sub

        Public Function Login(VendorCode As String, Scope As String) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Login(VendorCode As Byte()) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        ''' <summary>No session was opened, so there is nothing to tell.</summary>
        Public Function GetSessionInfo(Format As String, ByRef Info As String) As HaspStatus
            Info = ""
            Return HaspStatus.InvalidHandle
        End Function

        Public Function Logout() As HaspStatus
            Return HaspStatus.InvalidHandle
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
