' Holds the load inputs for a cam path: elastic moduli of path and follower, external force,
' friction, accelerated weight, spring settings and contact width. Each input sits behind two
' properties: a hidden typed one that other code reads and writes, and a visible one in the "f
' Load Data" category that a property grid shows and edits. Each visible getter formats the stored
' number with its unit text. Each setter parses the entry with ExtractLinearValue or
' ExtractSimpleValue and stores the result only when the parse reports success, so text that fails
' to parse leaves the old value in place.
Imports System.ComponentModel

<Serializable()> Public Class CamPathLoadData
    Inherits CamFollowers
    ''' <summary>
    ''' Both moduli default to 30, which shows as "30" followed by ExponentialUnits through the "00"
    ''' format.
    ''' </summary>
    Private m_dblModulusOfElasticity As Double = 30
    Private m_dblExternalForces As Double
    Private m_dblFrictionCoef As Double = 0.02
    Private m_dblWeightOfAcceleratedElements As Double = 10.0
    Private m_dblModulusOfElasticityFollower As Double = 30
    Private m_dblSpringRating As Double
    ''' <summary>
    ''' Length defaults are multiples of the Inch factor (0.25 here, 0.5 for contact width), so they
    ''' share whatever scale Inch defines.
    ''' </summary>
    Private m_dblSpringCompressionStartAt As Double = 0.25 * Inch
    Private m_SpringCompresses As SpringCompresses = SpringCompresses.With_Cam_Rise
    ''' <summary>
    ''' The grid shows this enum directly, so Spring_Compresses needs no parsing; the default is
    ''' With_Cam_Rise.
    ''' </summary>
    Public Enum SpringCompresses
        With_Cam_Rise
        With_Cam_Fall
    End Enum
    Private m_dblContactWidth As Double = 0.5 * Inch

    ''' <summary>
    ''' Three ten-slot arrays, indexes 0 to 9. The string array starts with ten non-Nothing entries,
    ''' so reading any slot yields a string rather than Nothing.
    ''' </summary>
    Private m_intStreamL(9) As Integer
    Private m_dblStreamL(9) As Double
    Private m_strStreamL() As String = {"", "", "", "", "", "", "", "", "", ""}

    <Category("f Load Data"), Description(".")>
    Public Property Contact_Width() As String
        Get
            ' The unit text is placed inside the format string, after the decimal pattern in
            ' strDecimals.
            Return Format(dblContactWidth, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            ' The helper fills dblTemp and bTestOK by reference; when bTestOK comes back False,
            ' nothing below runs.
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, bTestOK)
            If bTestOK Then
                ' Only a positive width is kept, so entering 0 or -0.1 leaves the old width. A
                ' real change also sets IsDirty.
                If dblTemp > 0.0 Then
                    If dblContactWidth <> dblTemp Then IsDirty = True
                    dblContactWidth = dblTemp
                End If
                'else do nothing
            End If
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Modulus_of_Elasticity_Path() As String
        Get
            ' "00" rounds to a whole number and pads to two digits: 5 shows as "05" and 29.6 as
            ' "30". The unit is appended after formatting.
            Return Format(Me.dblModulusOfElasticity, "00") & ExponentialUnits
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, ExponentialUnits, bTestOK)
            ' Any parsed value is stored, zero or negative included; there is no range check like
            ' the one in Contact_Width.
            If bTestOK Then dblModulusOfElasticity = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property External_Forces() As String
        Get
            ' With 10 stored, the grid shows "10.0" followed by WeightUnits.
            Return Format(dblExternalForces, "0.0" & WeightUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, WeightUnits, bTestOK)
            If bTestOK Then dblExternalForces = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Weight_of_Accelerated_Elements() As String
        Get
            Return Format(dblWeightOfAcceleratedElements, "0.0" & WeightUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, WeightUnits, bTestOK)
            If bTestOK Then dblWeightOfAcceleratedElements = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Friction_Coefficient() As String
        Get
            Return Format(dblFrictionCoef, "0.000")
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            ' Friction has no unit, so the plain parser is used; the default 0.02 displays as
            ' "0.020".
            Call ExtractSimpleValue(value, dblTemp, 4, bTestOK)
            If bTestOK Then dblFrictionCoef = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Modulus_of_Elasticity_Follower() As String
        Get
            Return Format(m_dblModulusOfElasticityFollower, "00") & ExponentialUnits
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, ExponentialUnits, bTestOK)
            If bTestOK Then m_dblModulusOfElasticityFollower = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Spring_Rating() As String
        Get
            Return Format(m_dblSpringRating, strDecimals & SpringUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            ' The spring-rate unit that the getter shows is taken off, so the value parses as shown.
            If LCase(Right(value, Len(SpringUnits))) = SpringUnits Then value = Left(value, Len(value) - Len(SpringUnits))
            ' Once any unit suffix has been stripped, parsing sees a bare number plus SpringUnits.
            Call ExtractLinearValue(value, dblTemp, 4, SpringUnits, bTestOK)
            If bTestOK Then m_dblSpringRating = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Spring_Compression_At_Cam_Zero() As String
        Get
            Return Format(dblSpringCompressionStartAt, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblTemp As Double, bTestOK As Boolean
            Call ExtractLinearValue(value, dblTemp, 4, LengthUnits, bTestOK)
            If bTestOK Then dblSpringCompressionStartAt = dblTemp
        End Set
    End Property

    <Category("f Load Data"), Description(".")>
    Public Property Spring_Compresses() As SpringCompresses
        Get
            Return m_SpringCompresses
        End Get
        Set(value As SpringCompresses)
            ' Writes the same field as enmSpringCompresses, so grid edits and code share one
            ' value.
            m_SpringCompresses = value
        End Set
    End Property





    ''' <summary>
    ''' The typed accessors below do no checking. A zero or negative width can be set through them,
    ''' unlike through Contact_Width. The follower modulus, spring rating and spring direction
    ''' wrappers above bypass these accessors and use the fields directly.
    ''' </summary>
    <Browsable(False)>
    Public Property dblContactWidth() As Double
        Get
            Return m_dblContactWidth
        End Get
        Set(value As Double)
            m_dblContactWidth = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblModulusOfElasticityFollower() As Double
        Get
            Return m_dblModulusOfElasticityFollower
        End Get
        Set(value As Double)
            m_dblModulusOfElasticityFollower = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblSpringRating() As Double
        Get
            Return m_dblSpringRating
        End Get
        Set(value As Double)
            m_dblSpringRating = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblSpringCompressionStartAt() As Double
        Get
            Return m_dblSpringCompressionStartAt
        End Get
        Set(value As Double)
            m_dblSpringCompressionStartAt = value
        End Set
    End Property

    <Browsable(False)>
    Public Property enmSpringCompresses() As SpringCompresses
        Get
            Return m_SpringCompresses
        End Get
        Set(value As SpringCompresses)
            m_SpringCompresses = value
        End Set
    End Property


    <Browsable(False)>
    Public Property dblModulusOfElasticity() As Double
        Get
            Return m_dblModulusOfElasticity
        End Get
        Set(value As Double)
            m_dblModulusOfElasticity = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblExternalForces() As Double
        Get
            Return m_dblExternalForces
        End Get
        Set(value As Double)
            m_dblExternalForces = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblWeightOfAcceleratedElements() As Double
        Get
            Return m_dblWeightOfAcceleratedElements
        End Get
        Set(value As Double)
            m_dblWeightOfAcceleratedElements = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblFrictionCoef() As Double
        Get
            Return m_dblFrictionCoef
        End Get
        Set(value As Double)
            m_dblFrictionCoef = value
        End Set
    End Property

End Class
