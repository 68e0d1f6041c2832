Public Class CopyHub
    'this class is intended to act as the container for clipboard copy/paste functionality
    'of the bore features from one part outline to another.
    'NOTE:  ALL DIMENSIONS ARE MEASURED FROM THE PROGRAMMED MAJOR CENTERLINE OF HUB
    'NOTE:  ALL HUB DIAMETERS ARE ACTUAL, I.E. NOT PROGRAMMED (no offset applied)


    'CONSTRUCTORS
    Public Sub New()
        'default constructor
        m_blnIsEmpty = True
    End Sub

    'DECLARATIONS
    Private m_dblProjection As Double
    ''' <summary>
    ''' Values are stored as given, with no range check, so zero or negative sizes pass through.
    ''' </summary>
    Private m_dblHubDiameter As Double
    Private m_dblChamfer As Double
    Private m_blnIsEmpty As Boolean
    Private m_BushingSide As HubBore.BushingSide


    'PROPERTIES
    Public Property IsEmpty() As Boolean
        Get
            Return m_blnIsEmpty
        End Get
        Set(value As Boolean)
            ' Setting the dimension properties never clears this flag, so whoever copies a hub
            ' must set it False, or the stored values still read as not copied.
            m_blnIsEmpty = value
        End Set
    End Property


    Public Property dblProjection() As Double
        Get
            Return m_dblProjection
        End Get
        Set(value As Double)
            m_dblProjection = value
        End Set
    End Property


    Public Property dblHubDiameter() As Double
        Get
            Return m_dblHubDiameter
        End Get
        Set(value As Double)
            m_dblHubDiameter = value
        End Set
    End Property


    Public Property dblChamfer() As Double
        Get
            Return m_dblChamfer
        End Get
        Set(value As Double)
            m_dblChamfer = value
        End Set
    End Property

    ''' <summary>
    ''' PropertyGrid sorts categories by name, so the "z" prefix lists this group last; the other
    ''' properties carry no category.
    ''' </summary>
    <System.ComponentModel.Category("z Hub Data")>
    Public Property Mounting_Bushing_Side() As HubBore.BushingSide
        Get
            Return m_BushingSide
        End Get
        Set(value As HubBore.BushingSide)
            m_BushingSide = value
        End Set
    End Property

End Class
