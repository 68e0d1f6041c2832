''' <summary>
''' The licence record: licence source, trial code, contact and order data. Saved with the
''' SoapFormatter by frmRegistration and frmBraleNex; shown in the property grid. The serial number
''' and the network HASP members come from Fingerprint.
''' </summary>
<Serializable> _
Public Class Registration
    Inherits Fingerprint

    ' Names must match frmRegistration.SerialNumberType: the combo is filled from this enum and its
    ' text is compared with the names of that one.
    Public Enum SerialNumberType
        Please_Select = 0
        Use_a_Dotnet_Fingerprint = 1
        Use_a_NetHASP = 3
        Use_a_SneakerNetHASP = 4
        Create_an_ID_for_this_computer = 5
    End Enum

    ' A trial serial number is always the ID of this computer (frmRegistration.GenerateSerialNumber).
    Public Enum TrialType
        Create_an_ID_for_this_computer = 0
    End Enum

    ' 0 sends a plain registration; any other value adds the purchase and cost fields to the e-mail.
    Public Enum RequestType
        To_register = 0
        To_purchase = 1
    End Enum

    ' Trial state kept in the saved registration; not shown in the grid.
    Private m_blnKilled As Boolean
    Private m_intHiddenDate As Integer

    Public Property Licensing As SerialNumberType
    Public Property License_Accepted As Boolean
    Public Property Registration_Code As String = ""
    Public Property strPictureLocation As String = ""
    Public Property TrialType10day As TrialType

    Public ReadOnly Property Serial_Number As String
        Get
            Return SerialNumber()
        End Get
    End Property

    Public Property I_would_like As RequestType
    Public Property Quantity As Integer = 1
    Public Property Discount As String = ""
    Public Property Purchase_Order_Number As String = ""
    Public Property Credit_Card_Info_Encryption As String = ""
    Public Property Software_Cost As String = ""
    Public Property Support_and_Maintenance_Cost As String = ""
    Public Property Network_License_Cost As String = ""
    Public Property Total_Cost As String = ""

    Public Property User_Name As String = ""
    Public Property Email As String = ""
    Public Property Company_Name As String = ""
    Public Property Address As String = ""
    Public Property Address2 As String = ""
    Public Property City As String = ""
    Public Property State As String = ""
    Public Property Postal_Code As String = ""
    Public Property Country As String = ""
    Public Property Telephone As String = ""
    Public Property Fax As String = ""

    ''' <summary>
    ''' True only for a 10-day code verified for this serial number. The scheme the codes are made
    ''' with is not in this program's files, so no code can be verified and none is accepted.
    ''' </summary>
    Public Function RegDemoSerialMatch(ByVal strSerialNumber As String, ByVal strCode As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The expiration date carried by a verified 10-day code; "" when there is none. No date is read
    ''' out of a code RegDemoSerialMatch cannot verify, so here always "".
    ''' </summary>
    Public Function ExtractExpirationDate(ByVal strCode As String, ByVal strSerialNumber As String) As String
        Return ""
    End Function

    Public Function Killed() As Boolean
        Return m_blnKilled
    End Function

    ''' <summary>
    ''' Expires the registration for good; the state is saved with it.
    ''' </summary>
    Public Sub KillUsage()
        m_blnKilled = True
    End Sub

    ''' <summary>
    ''' The last date the trial ran, as Year * 1000 + DayOfYear (0 before the first run).
    ''' </summary>
    Public Function GetHiddendate() As Integer
        Return m_intHiddenDate
    End Function

    Public Sub SetHiddenDate(ByVal dtDate As Date)
        m_intHiddenDate = dtDate.Year * 1000 + dtDate.DayOfYear
    End Sub
End Class
