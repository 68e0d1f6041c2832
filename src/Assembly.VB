Imports System.Text.RegularExpressions
<Serializable()> Public Class Assembly

    Dim m_strAssyName As String
    Dim m_strComponent() As String
    Dim m_intStreamA() As Integer
    Dim m_dblStreamA() As Double
    Dim m_strStreamA() As String
    <NonSerialized()> Dim m_IsDirty As Boolean

    Public Sub New()
        m_strAssyName = "Not Saved"
        ReDim m_strComponent(1)
        ReDim m_intStreamA(9)
        ReDim m_dblStreamA(9)
        m_strStreamA = New String() {"", "", "", "", "", "", "", "", "", ""}
        m_IsDirty = True
    End Sub

    <System.ComponentModel.Browsable(False)>
    Public Property strMachineComponents() As String
        Get
            strMachineComponents = m_strStreamA(0)
        End Get
        Set(ByVal value As String)
            m_strStreamA(0) = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property strAssyPath() As String
        Get
            If Len(m_strAssyName) > 5 Then
                Dim i As Integer
                For i = Len(m_strAssyName) To 1 Step -1
                    If Mid(m_strAssyName, i, 1) Like "[\/]" Then
                        strAssyPath = Left(m_strAssyName, i)
                        Exit Property
                    End If
                Next
                strAssyPath = ""
            Else
                strAssyPath = ""
            End If

        End Get

    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property strFullName() As String
        Get
            strFullName = m_strAssyName
        End Get
        Set(ByVal value As String)
            m_strAssyName = Regex.Replace(value, " \[].*/$&", "")
            m_strStreamA(1) = objRegistration.Serial_Number

        End Set
    End Property

    Public ReadOnly Property SimpleName() As String
        Get
            If Len(m_strAssyName) > 5 Then
                Dim i As Integer
                For i = Len(m_strAssyName) To 1 Step -1
                    If Mid(m_strAssyName, i, 1) Like "[\/]" Then
                        SimpleName = Mid(m_strAssyName, i + 1, Len(m_strAssyName) - i - 4)
                        Exit Property
                    End If
                Next
                SimpleName = m_strAssyName
            Else
                SimpleName = ""
            End If

        End Get

    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property strComponents() As String()
        Get
            strComponents = m_strComponent
        End Get
        Set(ByVal value As String())
            m_strComponent = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property IsDirty() As Boolean
        Get
            IsDirty = m_IsDirty
        End Get
        Set(ByVal value As Boolean)
            m_IsDirty = value
        End Set
    End Property
End Class
