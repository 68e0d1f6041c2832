''' <summary>
''' Holds a component's bore, hub, keyway and taper-bushing settings and turns them into sketch
''' entities (LineCI and ArcByCSECI objects in VB Collections) for revolve and cut features. The
''' string properties shown in the grid format the stored doubles with strDecimals and the current
''' units. They parse edits with ExtractLinearValue and keep the old value when parsing fails, while
''' non-browsable double properties expose the same storage to code. Keyway width and height come
''' from per-standard tables indexed by bore, and they feed the depth display, the set screw size,
''' the key offsets and the keyway outline. The geometry properties read sizes from Me, from a
''' passed CamBlankCylinder or from a late-bound object, and the Axis setting picks which sketch
''' coordinate is axial.
''' </summary>
<Serializable()> Public MustInherit Class HubBore
    Inherits CamName
    ''' <summary>
    ''' Slots 1 and 2 hold the hub diameter of the first and second side. Slot 3 holds dblKeyDepthE.
    ''' Slot 4 holds dblKeyWidthD.
    ''' </summary>
    Private m_dblHubDiameterSide(4) As Double
    ''' <summary>
    ''' Sides 1 and 2 hold the axial hub lengths. Inside this class they are read through the
    ''' default property, so Me(Index) returns them. A negative length is accepted and mirrors the
    ''' hub profile in colHubRevolveEntities, because its sign becomes the direction multiplier
    ''' there.
    ''' </summary>
    Private m_dblHubProjectionSide(2) As Double
    ''' <summary>
    ''' Each side stores one size that serves as two things: the fillet radius where the hub meets
    ''' the component face, and both legs of the chamfer at the hub's free end. A value of zero or
    ''' less suppresses the fillet arc, the chamfer line and the tangent constraint in
    ''' colHubRevolveEntities.
    ''' </summary>
    Private m_dblHubFilletSide(2) As Double
    ''' <summary>
    ''' The bore is stored in model units. The default is two Inch units, so it scales with whatever
    ''' value Inch holds when the object is constructed.
    ''' </summary>
    Private m_dblBore As Double = 2.0 * Inch
    ''' <summary>
    ''' This is the leg length of the chamfer at both ends of the bore. colBoreCutRevolveEntities
    ''' adds the two chamfer lines only when this is nonzero, and it offsets the start and end faces
    ''' by its absolute value.
    ''' </summary>
    Private m_dblBoreChamfer As Double = 0.01 * Inch
    Private intHub(2) As Boolean
    ''' <summary>
    ''' None makes dblBoreRadiusAtFace return dblBore / 2 without using any taper. The other
    ''' geometry properties still pass this value to the Bushing lookups, which decide the bushing
    ''' bore, outside diameter and angle.
    ''' </summary>
    Private m_MountingStyle As Bushing.MountingStyle = Bushing.MountingStyle.None
    Private m_intSpurPinionSetScrew As Integer
    Private m_strSS As String
    Private m_blnSS As Boolean
    Private m_strTaperBushing As String
    ''' <summary>
    ''' This selects the bushing end. colBoreCutRevolveEntities and colBushingRevolveEntities set
    ''' their sign and offset variables from it, and every comparison treats any value other than
    ''' Bushing_on_Top_Side as the bottom side.
    ''' </summary>
    Private m_BushingSide As BushingSide = BushingSide.Bushing_on_Top_Side
    Private m_Keyway As BoreKeyway = BoreKeyway.ANSI_Square_Keyway
    Private m_BushingModeling As BushingModeling = BushingModeling.Create_as_component_feature
    ''' <summary>
    ''' The raw keyway angle is rotated into the keyway outline by colKeyway. Values set through
    ''' Keyway_Angle are limited to 0 up to but not including 360, but dblKeywayAngle accepts any
    ''' value.
    ''' </summary>
    Private m_dblKeywayAngle As Double = 0
    ''' <summary>
    ''' These fields are excluded from serialization by the attribute, so a saved object carries
    ''' only the sizes, styles and flags above them.
    ''' </summary>
    <NonSerialized()> Private m_colHubEntities(2) As Microsoft.VisualBasic.Collection
    <NonSerialized()> Private m_SketchRevolve(2) As SketchCI
    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the diameter of the bore for the current component.")>
    Public Property Bore_Diameter As String
        Get
            Bore_Diameter = Format$(m_dblBore, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ' ExtractLinearValue gets 4 as its third argument and reports success through
            ' blnValue. The bore setters pass objActiveComponent.LengthUnits, while the hub and
            ' key setters pass this object's own LengthUnits, so the two can parse differently
            ' when those unit settings differ.
            ExtractLinearValue(value, lngValue, 4, objActiveComponent.LengthUnits, blnValue)
            ' A failed parse leaves m_dblBore unchanged instead of zeroing it, so unparseable grid
            ' input is silently ignored and the grid shows the old value again.
            If blnValue Then
                m_dblBore = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the size chamfer at both ends of the bore.")>
    Public Property Bore_Chamfer As String
        Get
            Bore_Chamfer = Format$(m_dblBoreChamfer, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ' The parse rule is the same as for Bore_Diameter. A chamfer of zero removes both
            ' chamfer lines from the bore profile, and the start and end faces then meet the taper
            ' line directly.
            ExtractLinearValue(value, lngValue, 4, objActiveComponent.LengthUnits, blnValue)
            If blnValue Then
                m_dblBoreChamfer = lngValue
            End If
        End Set
    End Property


    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the diameter of the hub on the first side.")>
    Public Property Hub_Bottom_Side_Diameter As String
        Get
            ' The grid calls index 1 the bottom side. The geometry code calls it side 1 and draws
            ' it from the component face at axial 0, while side 2 starts at dblBlankHeight.
            Hub_Bottom_Side_Diameter = Format$(m_dblHubDiameterSide(1), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ' A diameter below 0.001 makes colHubRevolveEntities return Nothing for this side, and
            ' colBoreCutRevolveEntities stops extending the bore through it, so zero removes the
            ' hub from both profiles.
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                m_dblHubDiameterSide(1) = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the diameter of the hub on the second side.")>
    Public Property Hub_Top_Side_Diameter As String
        Get
            Hub_Top_Side_Diameter = Format$(m_dblHubDiameterSide(2), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                m_dblHubDiameterSide(2) = lngValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property is Overridable, so a subclass can replace how side 1's length is shown or
    ''' parsed. The geometry does not read it; it reads the array through dblHubProjectionSide,
    ''' which is overridable separately.
    ''' </summary>
    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the length of the hub on the first side.")>
    Public Overridable Property Hub_Bottom_Side_Projection As String
        Get
            Hub_Bottom_Side_Projection = Format$(m_dblHubProjectionSide(1), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                ' A length that rounds to 0 at three decimals makes colHubRevolveEntities skip
                ' side 1. Only an exact 0 makes dblShadingID1stSide ignore side 1's hub diameter,
                ' so a tiny length such as 0.0001 is skipped in the profile but still counted in
                ' shading.
                m_dblHubProjectionSide(1) = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the length of the hub on the second side.")>
    Public Property Hub_Top_Side_Projection As String
        Get
            Hub_Top_Side_Projection = Format$(m_dblHubProjectionSide(2), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                m_dblHubProjectionSide(2) = lngValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' One stored value serves as both the root fillet radius and the end chamfer, so the two
    ''' cannot be sized separately. In the profile the chamfer's radial leg is this value as stored,
    ''' while its axial leg is multiplied by the sign of the projection.
    ''' </summary>
    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the size chamfer at the end of the hub and the size of the fillet at the start of the hub.")>
    Public Property Hub_Bottom_Side_Chamfer As String
        Get
            Hub_Bottom_Side_Chamfer = Format$(m_dblHubFilletSide(1), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                m_dblHubFilletSide(1) = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Defines the size chamfer at the end of the hub and the size of the fillet at the start of the hub.")>
    Public Property Hub_Top_Side_Chamfer As String
        Get
            Hub_Top_Side_Chamfer = Format$(m_dblHubFilletSide(2), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                m_dblHubFilletSide(2) = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Nominal width of the keyway cut into the hub.")>
    Public Property Keyseat_Width As String
        Get
            ' The getter shows the table width for the current Keyway and bore, not slot 4 of the
            ' array. Only Non_Standard makes dblKeyWidth return dblKeyWidthD, so for other keyway
            ' types a typed width is stored but not displayed.
            Keyseat_Width = Format$(dblKeyWidth(Keyway, dblBore, Inch), strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                ' This writes slot 4 of m_dblHubDiameterSide through dblKeyWidthD, which first
                ' grows the array to five slots if it is shorter.
                dblKeyWidthD = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Minimum depth of the keyway cut into the hub, measured along the side of the keyway.")>
    Public Property Keyseat_Depth As String
        Get
            Dim dblBoreBase As Double
            Dim dblWidth As Double
            Dim dblY As Double

            ' The depth shown depends on the keyway type. Non_Standard shows the stored depth,
            ' British metric measures from the chord where the key sides meet the bore, and every
            ' other type shows half the key height.
            Select Case Keyway
                Case BoreKeyway.Non_Standard
                    'User defined.
                    Return Format$(dblKeyDepthE, strDecimals & LengthUnits)
                Case BoreKeyway.British_Metric_Keyway
                    ' Worked example with Inch = 1 and a bore of 2: the British table gives a
                    ' height of 0.3386 and a width of 0.6299. dblY is 0.1693 + 1 = 1.1693 and the
                    ' chord term is sqrt(1 - 0.0992) ≈ 0.9491, so the grid shows about 0.220.
                    dblBoreBase = dblKeyHeight(Keyway, dblBore, Inch)
                    dblWidth = dblKeyWidth(Keyway, dblBore, Inch)
                    dblY = dblBoreBase / 2 + dblBore / 2
                    Return Format$(dblY - Math.Sqrt(Math.Pow(dblBore / 2, 2) - Math.Pow(dblWidth / 2, 2)), strDecimals & LengthUnits)
                Case Else
                    ' Key height spans both sides of the bore line, so half of it is the depth cut
                    ' into the hub. With Inch = 1 and a bore of 2, the ANSI square width of 0.5
                    ' gives a height of 0.5 and a shown depth of 0.25.
                    dblBoreBase = dblKeyHeight(Keyway, dblBore, Inch)
                    Return Format$(dblBoreBase / 2, strDecimals & LengthUnits)
            End Select
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                ' The stored depth is read back only for Non_Standard keyways. dblKeyHeight
                ' doubles it, and colKeyway places the key's outer and inner edges this far on
                ' each side of the chord.
                dblKeyDepthE = lngValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Specifies the type of mounting, if any.")>
    Public Property Mounting_Split_Taper_Bushing As Bushing.MountingStyle
        Get
            Return m_MountingStyle
        End Get
        Set(value As Bushing.MountingStyle)
            ' Changing the style only stores it. The taper, bushing and bore geometry read it on
            ' demand through the S.Bushing lookups each time their collections are built.
            m_MountingStyle = value

        End Set
    End Property
    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Specifies which side of the component the mounting is referenced.")>
    Public Property Mounting_Bushing_Side As BushingSide
        Get
            Mounting_Bushing_Side = m_BushingSide
        End Get
        Set(Value As BushingSide)
            m_BushingSide = Value
        End Set
    End Property
    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Specifies if the bushing should be created as a separate model or as part of the component.")>
    Public Property Mounting_Bushing_Modeling As BushingModeling
        Get
            Mounting_Bushing_Modeling = m_BushingModeling
        End Get
        Set(Value As BushingModeling)
            m_BushingModeling = Value
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Specifies if a standard set screw should be used with a keyway.  The set screw hole will only be created if a hub and keyway are also created.")>
    Public Property Standard_set_screw As Boolean
        Get
            Return m_blnSS
        End Get
        Set(value As Boolean)
            m_blnSS = value
        End Set
    End Property


    <System.ComponentModel.Category("z Hub Data"),
    System.ComponentModel.Description("Specifies the type of keyway, if any.")>
    Public Property Keyway As BoreKeyway
        Get
            Keyway = m_Keyway
        End Get
        Set(value As BoreKeyway)
            m_Keyway = value
        End Set
    End Property

    <System.ComponentModel.Category("z Hub Data"),
     System.ComponentModel.Description("Specifies the keyway angle, if a keyway is specified.")>
    Public Property Keyway_Angle As String
        Get
            ' The angle is displayed with three fixed decimals plus the AngleUnits suffix,
            ' independent of the strDecimals setting used by the length properties.
            Keyway_Angle = Format$(dblKeywayAngle, "0.000" & AngleUnits)
        End Get
        Set(value As String)
            Dim lngValue As Double
            Dim blnValue As Boolean
            ' The angle is parsed with the linear-value routine and LengthUnits, then range
            ' checked. A value outside 0 to under 360, such as 360 or -10, is dropped and the
            ' stored angle is kept.
            ExtractLinearValue(value, lngValue, 4, LengthUnits, blnValue)
            If blnValue Then
                If lngValue >= 0 And lngValue < 360 Then
                    dblKeywayAngle = lngValue
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the raw angle consumed by colKeyway. Writing it here bypasses the 0 to 360 check in
    ''' Keyway_Angle, so any value reaches the rotation.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblKeywayAngle As Double
        Get
            Return m_dblKeywayAngle
        End Get
        Set(value As Double)
            m_dblKeywayAngle = value
        End Set
    End Property

    ''' <summary>
    ''' The values start at 1, so a BoreKeyway of 0 matches no member and dblKeyWidth and
    ''' dblKeyHeight return 0. Bore_only also reaches no table branch, so it yields zero sizes. It
    ''' is the one value that makes dblKeyOutside, dblKeyInside and colKeyway skip keyway work.
    ''' </summary>
    Public Enum BoreKeyway
        Bore_only = 1
        ANSI_Square_Keyway = 2
        ANSI_Rectangular_Keyway = 3
        British_Metric_Keyway = 4
        DIN_6885_Keyway = 5
        Non_Standard = 6
    End Enum

    ''' <summary>
    ''' Top is the first member and the default in m_BushingSide. Every check in this class compares
    ''' against Bushing_on_Top_Side and sends any other value down the bottom-side path.
    ''' </summary>
    Public Enum BushingSide
        Bushing_on_Top_Side
        Bushing_on_Bottom_Side
    End Enum

    Public Enum BushingModeling
        Create_as_component_feature
        Create_as_new_part
    End Enum

    ''' <summary>
    ''' This is the default property, so inside this class Me(Index) is shorthand for this getter,
    ''' and the hub profile uses it for every axial length. Index is not range checked, so a value
    ''' above 2 raises IndexOutOfRangeException from the array.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Default Public Overridable Property dblHubProjectionSide(ByVal Index As Short) As Double
        Get
            dblHubProjectionSide = m_dblHubProjectionSide(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblHubProjectionSide(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Indices 3 and 4 reach the Non_Standard keyway depth and width slots. Writing them here
    ''' changes the Non_Standard key sizes, not a hub.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblHubDiameterSide(ByVal Index As Short) As Double
        Get
            dblHubDiameterSide = m_dblHubDiameterSide(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblHubDiameterSide(Index) = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblHubFilletSide(ByVal Index As Short) As Double
        Get
            dblHubFilletSide = m_dblHubFilletSide(Index)
        End Get
        Set(ByVal Value As Double)
            m_dblHubFilletSide(Index) = Value
        End Set
    End Property


    ''' <summary>
    ''' The raw bore in model units. The keyway tables divide it by their Inch argument before
    ''' comparing it with band limits.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property dblBore As Double
        Get
            dblBore = m_dblBore
        End Get
        Set(ByVal Value As Double)
            m_dblBore = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 whatever objMe is.
    ''' </summary>
    Public ReadOnly Property dblSide1(ByVal objMe As Object) As Double
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property dblSide2(ByVal objMe As Object) As Double
        Get
            Return 0
        End Get
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property dblBoreChamfer As Double
        Get
            dblBoreChamfer = m_dblBoreChamfer
        End Get
        Set(ByVal Value As Double)
            m_dblBoreChamfer = Value
        End Set
    End Property


    ''' <summary>
    ''' O is late bound, so its members are resolved at run time and any object exposing these names
    ''' can be passed. The result is the largest of three values: the chamfered bore, the filleted
    ''' hub diameter on side 1 when that side has a projection, and the bushing bore.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Function dblShadingID1stSide(ByVal O As Object) As Double
        'Bushing side
        If O.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Top_Side Then
        Else   'Bushing side On Bottom Side
        End If
        Dim lngTempValue1 As Double
        ' Worked example: a bore of 2, bore chamfer 0.01, hub diameter 3, fillet 0.1 and
        ' projection 1 give max(2.02, 3.2) = 3.2. With a projection of exactly 0 the hub is
        ' ignored and the value is 2.02 before the bushing comparison.
        If O.dblHubProjectionSide(1) <> 0 Then
            lngTempValue1 = Formulas.GreaterValue(O.dblBore + 2 * O.dblBoreChamfer, _
                                                  O.dblHubDiameterSide(1) + 2 * O.dblHubFilletSide(1))
        Else
            lngTempValue1 = O.dblBore + 2 * O.dblBoreChamfer
        End If
        ' The bushing bore for the current mounting style can raise the result further, so a taper
        ' bore larger than both the chamfered bore and the hub sets the value.
        Return Formulas.GreaterValue(lngTempValue1, O.bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.inch))
    End Function

    <System.ComponentModel.Browsable(False)>
    Public Function dblShadingID2ndSide(ByVal O As Object) As Double
        'Bushing side
        Dim lngTempValue2 As Double
        ' Both branches compute the same side 2 value from side 2's projection, diameter and
        ' fillet, so the bushing side does not change the result.
        If O.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Top_Side Then
            If O.dblHubProjectionSide(2) <> 0 Then
                lngTempValue2 = Formulas.GreaterValue(O.dblBore + 2 * O.dblBoreChamfer, _
                                                      O.dblHubDiameterSide(2) + 2 * O.dblHubFilletSide(2))
            Else
                lngTempValue2 = O.dblBore + 2 * O.dblBoreChamfer
            End If
            Return Formulas.GreaterValue(lngTempValue2, O.bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.inch))
        Else  'Bushing side On Bottom Side
            If O.dblHubProjectionSide(2) <> 0 Then
                lngTempValue2 = Formulas.GreaterValue(O.dblBore + 2 * O.dblBoreChamfer, _
                                                      O.dblHubDiameterSide(2) + 2 * O.dblHubFilletSide(2))
            Else
                lngTempValue2 = O.dblBore + 2 * O.dblBoreChamfer
            End If

            Return Formulas.GreaterValue(lngTempValue2, O.bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.inch))
        End If

    End Function

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property BLANK As Double
        Get
            Dim BlnkVal As Double
            ' Every style listed here, including None, yields Inch. A style not listed leaves
            ' BlnkVal at 0.
            Select Case Mounting_Split_Taper_Bushing
                Case Bushing.MountingStyle.Bushing_1008_0_500_to_1_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1108_0_500_to_1_125_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1210_0_500_to_1_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1215_0_500_to_1_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1310_0_500_to_1_375_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1610_0_500_to_1_625_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_1615_0_500_to_1_625_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_2012_0_500_to_2_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_2517_0_500_to_2_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_2525_0_750_to_2_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_3020_0_938_to_3_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_3030_0_938_to_3_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_3535_1_188_to_3_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_4040_1_438_to_4_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_4545_1_938_to_4_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Bushing_5050_2_312_to_5_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.E_Bushing_0_875_to_3_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.F_Bushing_1_000_to_4_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.G_Bushing_0_375_to_0_9375_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.H_Bushing_0_500_to_1_438_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.J_Bushing_1_250_to_4_500_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.JA_Bushing_0_375_to_1_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.None : BlnkVal = Inch
                Case Bushing.MountingStyle.P1_Bushing_0_750_to_1_438_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.P2_Bushing_1_125_to_1_375_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Q1_Bushing_0_750_to_2_063_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.Q2_Bushing_1_000_to_2_063_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.R1_Bushing_1_125_to_2_813_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.R2_Bushing_1_375_to_2_813_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.S1_Bushing_1_688_to_3_188_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.S2_Bushing_1_875_to_3_188_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.SD_Bushing_0_500_to_2_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.SDS_Bushing_0_500_to_2_000_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.SF_Bushing_0_500_to_2_938_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.SH_Bushing_0_500_to_1_688_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.SK_Bushing_0_500_to_2_625_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.U0_Bushing_3_250_to_4_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.U1_Bushing_2_375_to_4_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.U2_Bushing_2_438_to_4_250_Bore : BlnkVal = Inch
                Case Bushing.MountingStyle.W1_Bushing_3_375_to_6_188_Bore : BlnkVal = Inch
            End Select
            Return BlnkVal
        End Get
    End Property


    ''' <summary>
    ''' Returns the depth of the keyway.  If the Keyway is a rectangle, then the rectangle will be in this width and this height.
    ''' </summary>
    Public ReadOnly Property dblKeyHeight(ByVal Keyseat As BraleNex.HubBore.BoreKeyway, ByVal dblBore As Double, ByVal Inch As Single) As Double
        Get
            Dim A As Double
            ' The width is fetched first because the ANSI square case derives its height from it.
            Dim dblKeyWidth As Double = Me.dblKeyWidth(Keyseat, dblBore, Inch)

            Select Case Keyseat

                ' Non_Standard returns early with twice the stored depth and skips the final
                ' multiply by Inch, so the stored depth is used as is.
                Case HubBore.BoreKeyway.Non_Standard
                    Return dblKeyDepthE * 2

                Case HubBore.BoreKeyway.ANSI_Square_Keyway
                    ' The width comes back already multiplied by Inch, so it is divided here to
                    ' put it in the same Inch units as the other branches before the common
                    ' multiply at the end. The net height equals the width.
                    A = dblKeyWidth / Inch

                Case HubBore.BoreKeyway.ANSI_Rectangular_Keyway
                    ' The bands are tested in ascending order, and the first upper limit that the
                    ' bore in Inch units does not exceed wins. Bores at or below 0.3125, or above
                    ' 11, leave A at 0. Example: a bore of 1.0 fails the 0.875 test and matches
                    ' the 1.25 band, giving 0.1875.
                    If dblBore / Inch <= 0.4375 Then
                        If dblBore / Inch > 0.3125 Then
                            A = 0.09375
                        End If
                    ElseIf dblBore / Inch <= 0.5625 Then
                        A = 0.09375
                    ElseIf dblBore / Inch <= 0.875 Then
                        A = 0.125
                    ElseIf dblBore / Inch <= 1.25 Then
                        A = 0.1875
                    ElseIf dblBore / Inch <= 1.375 Then
                        A = 0.25
                    ElseIf dblBore / Inch <= 1.75 Then
                        A = 0.25
                    ElseIf dblBore / Inch <= 2.25 Then
                        A = 0.375
                    ElseIf dblBore / Inch <= 2.75 Then
                        A = 0.4375
                    ElseIf dblBore / Inch <= 3.25 Then
                        A = 0.5
                    ElseIf dblBore / Inch <= 3.75 Then
                        A = 0.625
                    ElseIf dblBore / Inch <= 4.5 Then
                        A = 0.75
                    ElseIf dblBore / Inch <= 5.5 Then
                        A = 0.875
                    ElseIf dblBore / Inch <= 6.5 Then
                        A = 1
                    ElseIf dblBore / Inch <= 7.5 Then
                        A = 1.5
                    ElseIf dblBore / Inch <= 9 Then
                        A = 1.5
                    ElseIf dblBore / Inch <= 11 Then
                        A = 1.75
                    End If

                Case HubBore.BoreKeyway.British_Metric_Keyway
                    Dim nTempValue As Double
                    ' Subtracting 0.0001 lets a bore that lies up to 0.0001 above a band limit
                    ' still use the lower band. The comparisons that follow are otherwise
                    ' inclusive upper limits.
                    nTempValue = dblBore / Inch - 0.0001
                    ' The first band also has a lower limit, checked against the unadjusted bore.
                    ' A smaller bore, or one beyond the last band through the empty Else, keeps A
                    ' at 0 and so gives a zero key height.
                    If nTempValue < 0.31496062992125984 Then
                        If dblBore / Inch >= 0.2362204724409449 Then
                            A = 0.07874015748031496
                        End If
                    ElseIf nTempValue <= 0.3937007874015748 Then
                        A = 0.11023622047244094
                    ElseIf nTempValue <= 0.4724409448818898 Then
                        A = 0.14173228346456693
                    ElseIf nTempValue <= 0.6692913385826772 Then
                        A = 0.1811023622047244
                    ElseIf nTempValue <= 0.8661417322834646 Then
                        A = 0.2204724409448819
                    ElseIf nTempValue <= 1.1811023622047245 Then
                        A = 0.25984251968503935
                    ElseIf nTempValue <= 1.4960629921259843 Then
                        A = 0.25984251968503935
                    ElseIf nTempValue <= 1.7322834645669292 Then
                        A = 0.25984251968503935
                    ElseIf nTempValue <= 1.968503937007874 Then
                        A = 0.2992125984251969
                    ElseIf nTempValue <= 2.283464566929134 Then
                        A = 0.33858267716535434
                    ElseIf nTempValue <= 2.5590551181102366 Then
                        A = 0.3464566929133859
                    ElseIf nTempValue <= 2.952755905511811 Then
                        A = 0.38582677165354334
                    ElseIf nTempValue <= 3.346456692913386 Then
                        A = 0.42519685039370086
                    ElseIf nTempValue <= 3.7401574803149606 Then
                        A = 0.42519685039370086
                    ElseIf nTempValue <= 4.330708661417323 Then
                        A = 0.5039370078740159
                    ElseIf nTempValue <= 5.118110236220473 Then
                        A = 0.5826771653543308
                    ElseIf nTempValue <= 5.905511811023622 Then
                        A = 0.6614173228346457
                    ElseIf nTempValue <= 6.692913385826772 Then
                        A = 0.7401574803149606
                    ElseIf nTempValue <= 7.874015748031496 Then
                        A = 0.8188976377952757
                    ElseIf nTempValue <= 9.05511811023622 Then
                        A = 0.8976377952755906
                    ElseIf nTempValue <= 10.236220472440946 Then
                        A = 0.9763779527559056
                    ElseIf nTempValue <= 11.41732283464567 Then
                        A = 0.9763779527559056
                    ElseIf nTempValue <= 12.992125984251969 Then
                        A = 1.1338582677165354
                    ElseIf nTempValue <= 14.960629921259843 Then
                        A = 1.2125984251968505
                    ElseIf nTempValue <= 17.322834645669293 Then
                        A = 1.3700787401574803
                    ElseIf nTempValue <= 19.68503937007874 Then
                        A = 1.535433070866142
                    Else
                    End If


                Case HubBore.BoreKeyway.DIN_6885_Keyway
                    Dim nTempValue As Double
                    ' The band limits and the 0.0001 tolerance are the same as in the British
                    ' table, but DIN uses a higher minimum bore and its own heights.
                    nTempValue = dblBore / Inch - 0.0001
                    If nTempValue < 0.31496062992125984 Then
                        If dblBore / Inch >= 0.2755905511811024 Then
                            A = 0.07874015748031496
                        End If
                    ElseIf nTempValue <= 0.3937007874015748 Then
                        A = 0.11811023622047245
                    ElseIf nTempValue <= 0.4724409448818898 Then
                        A = 0.15748031496062992
                    ElseIf nTempValue <= 0.6692913385826772 Then
                        A = 0.1968503937007874
                    ElseIf nTempValue <= 0.8661417322834646 Then
                        A = 0.2362204724409449
                    ElseIf nTempValue <= 1.1811023622047245 Then
                        A = 0.2755905511811024
                    ElseIf nTempValue <= 1.4960629921259843 Then
                        A = 0.31496062992125984
                    ElseIf nTempValue <= 1.7322834645669292 Then
                        A = 0.31496062992125984
                    ElseIf nTempValue <= 1.968503937007874 Then
                        A = 0.35433070866141736
                    ElseIf nTempValue <= 2.283464566929134 Then
                        A = 0.3937007874015748
                    ElseIf nTempValue <= 2.5590551181102366 Then
                        A = 0.4330708661417323
                    ElseIf nTempValue <= 2.952755905511811 Then
                        A = 0.4724409448818898
                    ElseIf nTempValue <= 3.346456692913386 Then
                        A = 0.5511811023622047
                    ElseIf nTempValue <= 3.7401574803149606 Then
                        A = 0.5511811023622047
                    ElseIf nTempValue <= 4.330708661417323 Then
                        A = 0.6299212598425197
                    ElseIf nTempValue <= 5.118110236220473 Then
                        A = 0.7086614173228347
                    ElseIf nTempValue <= 5.905511811023622 Then
                        A = 0.7874015748031497
                    ElseIf nTempValue <= 6.692913385826772 Then
                        A = 0.8661417322834646
                    ElseIf nTempValue <= 7.874015748031496 Then
                        A = 0.984251968503937
                    ElseIf nTempValue <= 9.05511811023622 Then
                        A = 1.1023622047244095
                    ElseIf nTempValue <= 10.236220472440946 Then
                        A = 1.2598425196850394
                    ElseIf nTempValue <= 11.41732283464567 Then
                        A = 1.2598425196850394
                    ElseIf nTempValue <= 12.992125984251969 Then
                        A = 1.4173228346456694
                    ElseIf nTempValue <= 14.960629921259843 Then
                        A = 1.5748031496062993
                    ElseIf nTempValue <= 17.322834645669293 Then
                        A = 1.7716535433070868
                    ElseIf nTempValue <= 19.68503937007874 Then
                        A = 1.968503937007874
                    Else
                    End If
            End Select

            ' This converts the table value from Inch units to model units. A value that stays 0,
            ' for bores outside every band, is treated as no keyway by dblKeyOutside, dblKeyInside
            ' and colKeyway.
            A = A * Inch
            dblKeyHeight = A
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblKeyWidthD As Double
        Get
            ' If the array has fewer than five slots, it is grown with its values kept so slot 4
            ' can be read. An object built by its field initializers already has slots 0 to 4.
            If UBound(m_dblHubDiameterSide) < 4 Then
                ReDim Preserve m_dblHubDiameterSide(4)
            End If
            Return m_dblHubDiameterSide(4)
        End Get
        Set(ByVal Value As Double)
            If UBound(m_dblHubDiameterSide) < 4 Then
                ReDim Preserve m_dblHubDiameterSide(4)
            End If
            m_dblHubDiameterSide(4) = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblKeyDepthE As Double
        Get
            ' The getter grows the array to at least four slots before reading slot 3. The setter
            ' writes slot 3 directly.
            If UBound(m_dblHubDiameterSide) < 3 Then
                ReDim Preserve m_dblHubDiameterSide(3)
            End If
            Return m_dblHubDiameterSide(3)
        End Get
        Set(ByVal Value As Double)
            m_dblHubDiameterSide(3) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the width of a standard ANSI square keyway for a given bore, diameter,   Since this is a square key, the height of the keyway will be equal to the width.
    ''' </summary>
    Public ReadOnly Property dblKeyWidth(ByVal Keyseat As BraleNex.HubBore.BoreKeyway, ByVal dblBore As Double, ByVal Inch As Single) As Double
        Get
            ' A starts at 0, so a keyway type or bore outside every table returns a zero width.
            Dim A As Double = 0

            Select Case Keyseat
                Case BraleNex.HubBore.BoreKeyway.Non_Standard
                    ' Non_Standard returns the stored width directly, without the Inch multiply
                    ' applied to the table values at the end.
                    Return dblKeyWidthD

                Case HubBore.BoreKeyway.ANSI_Square_Keyway, _
                     HubBore.BoreKeyway.ANSI_Rectangular_Keyway
                    ' Square and rectangular ANSI keyways share these widths. Example with Inch =
                    ' 25.4 and a bore of 50.8: 50.8 / 25.4 = 2, which falls in the 2.25 band, so A
                    ' = 0.5 and the result is 0.5 × 25.4 = 12.7.
                    If dblBore / Inch <= 0.4375 Then
                        If dblBore / Inch >= 0.3125 Then
                            A = 0.09375
                        End If
                    ElseIf dblBore / Inch <= 0.5625 Then
                        A = 0.125
                    ElseIf dblBore / Inch <= 0.875 Then
                        A = 0.1875
                    ElseIf dblBore / Inch <= 1.25 Then
                        A = 0.25
                    ElseIf dblBore / Inch <= 1.375 Then
                        A = 0.312
                    ElseIf dblBore / Inch <= 1.75 Then
                        A = 0.375
                    ElseIf dblBore / Inch <= 2.25 Then
                        A = 0.5
                    ElseIf dblBore / Inch <= 2.75 Then
                        A = 0.625
                    ElseIf dblBore / Inch <= 3.25 Then
                        A = 0.75
                    ElseIf dblBore / Inch <= 3.75 Then
                        A = 0.875
                    ElseIf dblBore / Inch <= 4.5 Then
                        A = 1.0
                    ElseIf dblBore / Inch <= 5.5 Then
                        A = 1.25
                    ElseIf dblBore / Inch <= 6.5 Then
                        A = 1.5
                    ElseIf dblBore / Inch <= 7.5 Then
                        A = 1.75
                    ElseIf dblBore / Inch <= 9 Then
                        A = 2.0
                    ElseIf dblBore / Inch <= 11 Then
                        ' Bores above 11 Inch units are set to 0 explicitly, which the key offsets
                        ' and colKeyway treat as no keyway.
                        A = 2.5
                    ElseIf dblBore / Inch > 11 Then
                        A = 0
                    End If

                Case HubBore.BoreKeyway.British_Metric_Keyway
                    Dim nTempValue As Double
                    ' The same 0.0001 downward tolerance as in the height tables applies, so a
                    ' bore just over a band limit keeps the smaller width.
                    nTempValue = dblBore / Inch - 0.0001
                    If nTempValue < 0.31496062992125984 Then
                        If dblBore / Inch >= 0.2362204724409449 Then
                            A = 0.07874015748031496
                        End If
                    ElseIf nTempValue <= 0.3937007874015748 Then
                        A = 0.11811023622047245
                    ElseIf nTempValue <= 0.4724409448818898 Then
                        A = 0.15748031496062992
                    ElseIf nTempValue <= 0.6692913385826772 Then
                        A = 0.1968503937007874
                    ElseIf nTempValue <= 0.8661417322834646 Then
                        A = 0.2755905511811024
                    ElseIf nTempValue <= 1.1811023622047245 Then
                        A = 0.31496062992125984
                    ElseIf nTempValue <= 1.4960629921259843 Then
                        A = 0.3937007874015748
                    ElseIf nTempValue <= 1.7322834645669292 Then
                        A = 0.4724409448818898
                    ElseIf nTempValue <= 1.968503937007874 Then
                        A = 0.5511811023622047
                    ElseIf nTempValue <= 2.283464566929134 Then
                        A = 0.6299212598425197
                    ElseIf nTempValue <= 2.5590551181102366 Then
                        A = 0.7086614173228347
                    ElseIf nTempValue <= 2.952755905511811 Then
                        A = 0.7874015748031497
                    ElseIf nTempValue <= 3.346456692913386 Then
                        A = 0.8661417322834646
                    ElseIf nTempValue <= 3.7401574803149606 Then
                        A = 0.984251968503937
                    ElseIf nTempValue <= 4.330708661417323 Then
                        A = 1.1023622047244095
                    ElseIf nTempValue <= 5.118110236220473 Then
                        A = 1.2598425196850394
                    ElseIf nTempValue <= 5.905511811023622 Then
                        A = 1.4173228346456694
                    ElseIf nTempValue <= 6.692913385826772 Then
                        A = 1.5748031496062993
                    ElseIf nTempValue <= 7.874015748031496 Then
                        A = 1.7716535433070868
                    ElseIf nTempValue <= 9.05511811023622 Then
                        A = 1.968503937007874
                    ElseIf nTempValue <= 10.236220472440946 Then
                        A = 2.204724409448819
                    ElseIf nTempValue <= 11.41732283464567 Then
                        A = 2.4803149606299213
                    ElseIf nTempValue <= 12.992125984251969 Then
                        A = 2.7559055118110236
                    ElseIf nTempValue <= 14.960629921259843 Then
                        A = 3.1496062992125986
                    ElseIf nTempValue <= 17.322834645669293 Then
                        A = 3.5433070866141736
                    ElseIf nTempValue <= 19.68503937007874 Then
                        A = 3.937007874015748
                    Else
                        ' Beyond the last band the width is 0, matching the zero height from
                        ' dblKeyHeight for the same bore.
                        A = 0
                    End If


                Case HubBore.BoreKeyway.DIN_6885_Keyway
                    Dim nTempValue As Double
                    nTempValue = dblBore / Inch - 0.0001
                    If nTempValue < 0.31496062992125984 Then
                        If dblBore / Inch >= 0.2755905511811024 Then
                            A = 0.07874015748031496
                        End If
                    ElseIf nTempValue <= 0.3937007874015748 Then
                        A = 0.11811023622047245
                    ElseIf nTempValue <= 0.4724409448818898 Then
                        A = 0.15748031496062992
                    ElseIf nTempValue <= 0.6692913385826772 Then
                        A = 0.1968503937007874
                    ElseIf nTempValue <= 0.8661417322834646 Then
                        A = 0.2362204724409449
                    ElseIf nTempValue <= 1.1811023622047245 Then
                        A = 0.31496062992125984
                    ElseIf nTempValue <= 1.4960629921259843 Then
                        A = 0.3937007874015748
                    ElseIf nTempValue <= 1.7322834645669292 Then
                        A = 0.4724409448818898
                    ElseIf nTempValue <= 1.968503937007874 Then
                        A = 0.5511811023622047
                    ElseIf nTempValue <= 2.283464566929134 Then
                        A = 0.6299212598425197
                    ElseIf nTempValue <= 2.5590551181102366 Then
                        A = 0.7086614173228347
                    ElseIf nTempValue <= 2.952755905511811 Then
                        A = 0.7874015748031497
                    ElseIf nTempValue <= 3.346456692913386 Then
                        A = 0.8661417322834646
                    ElseIf nTempValue <= 3.7401574803149606 Then
                        A = 0.984251968503937
                    ElseIf nTempValue <= 4.330708661417323 Then
                        A = 1.1023622047244095
                    ElseIf nTempValue <= 5.118110236220473 Then
                        A = 1.2598425196850394
                    ElseIf nTempValue <= 5.905511811023622 Then
                        A = 1.4173228346456694
                    ElseIf nTempValue <= 6.692913385826772 Then
                        A = 1.5748031496062993
                    ElseIf nTempValue <= 7.874015748031496 Then
                        A = 1.7716535433070868
                    ElseIf nTempValue <= 9.05511811023622 Then
                        A = 1.968503937007874
                    ElseIf nTempValue <= 10.236220472440946 Then
                        A = 2.204724409448819
                    ElseIf nTempValue <= 11.41732283464567 Then
                        A = 2.4803149606299213
                    ElseIf nTempValue <= 12.992125984251969 Then
                        A = 2.7559055118110236
                    ElseIf nTempValue <= 14.960629921259843 Then
                        A = 3.1496062992125986
                    ElseIf nTempValue <= 17.322834645669293 Then
                        A = 3.5433070866141736
                    ElseIf nTempValue <= 19.68503937007874 Then
                        A = 3.937007874015748
                    Else
                        A = 0
                    End If

            End Select
            ' Every table branch ends here. Inch converts from table units to model units, so with
            ' Inch = 1 the result equals the table value.
            dblKeyWidth = A * Inch

        End Get
    End Property

    ''' <summary>
    ''' Returns the setscrew size of a standard ANSI square keyway for a given bore, diameter,   Since this is a square key.
    ''' </summary>
    Public ReadOnly Property dblKeySetScrewSize(ByVal Keyseat As BraleNex.HubBore.BoreKeyway, ByVal dblKeyWidth As Double, ByVal Inch As Single) As Double
        Get
            ' A set screw size is chosen from the key width, using one ladder for ANSI keyways and
            ' another for British or DIN keyways. A width that matches no case, or another keyway
            ' type, gives 0.
            Dim dblReturnValue As Double = 0
            ' The metric limits are whole numbers divided by BORE. With Inch = 25.4, BORE is 1 and
            ' the limits are 2, 3, 4 and so on in model units. With Inch = 1, BORE is 25.4, so 2 /
            ' BORE ≈ 0.0787.
            Dim BORE As Single = 25.4 / Inch 'Inch is 25.4
            Select Case Keyseat

                Case BraleNex.HubBore.BoreKeyway.ANSI_Square_Keyway, _
                     BraleNex.HubBore.BoreKeyway.ANSI_Rectangular_Keyway
                    ' Rounding to five decimals lets the exact-match cases compare equal to widths
                    ' coming from dblKeyWidth. Cases are tried top to bottom and the first match
                    ' wins. For example, with Inch = 1 a width of 0.25 fails Is < 0.25, then
                    ' matches Is < 0.3125 and gives 0.375.
                    Select Case Math.Round(dblKeyWidth, 5)
                        Case Math.Round(0.09375 * Inch, 5) : dblReturnValue = 0.19
                        Case Is < 0.125 * Inch : dblReturnValue = 0.19
                        ' A comma separates alternatives within a Case. This one matches widths
                        ' under 0.1875 or exactly 0.19 Inch units. The exact 0.375, 0.625 and 1.0
                        ' entries below work the same way and catch table widths that the
                        ' preceding less-than test missed.
                        Case Is < 0.1875 * Inch, Math.Round(0.19 * Inch, 5) : dblReturnValue = 0.25
                        Case Is < 0.25 * Inch : dblReturnValue = 0.3125
                        Case Is < 0.3125 * Inch, Math.Round(0.375 * Inch, 5) : dblReturnValue = 0.375
                        Case Is < 0.5 * Inch, Math.Round(0.625 * Inch, 5) : dblReturnValue = 0.5
                        Case Is < 0.75 * Inch : dblReturnValue = 0.625
                        Case Is < 0.875 * Inch, Math.Round(1.0 * Inch, 5) : dblReturnValue = 0.75
                        Case Is < 1.25 * Inch : dblReturnValue = 0.875
                        ' Widths from 1.25 up to under 1.5, or exactly 1.75 or 2 Inch units, give
                        ' 1.0. Any other width, such as 2.5, leaves the result at 0.
                        Case Is < 1.5 * Inch, Math.Round(1.75 * Inch, 5), Math.Round(2 * Inch, 5) : dblReturnValue = 1.0
                    End Select

                Case BraleNex.HubBore.BoreKeyway.British_Metric_Keyway, BraleNex.HubBore.BoreKeyway.DIN_6885_Keyway
                    ' The same first-match rule applies. For example, with Inch = 25.4 a width of
                    ' 6 fails Is < 6 and matches Is < 8, giving 0.31496, which the final multiply
                    ' converts to model units.
                    Select Case Math.Round(dblKeyWidth, 5)
                        Case 2 / BORE : dblReturnValue = 0.0984251968503937
                        Case Is < 3 / BORE : dblReturnValue = 0.1377952755905512
                        Case Is < 4 / BORE : dblReturnValue = 0.1968503937007874
                        Case Is < 5 / BORE : dblReturnValue = 0.2362204724409449
                        Case Is < 6 / BORE : dblReturnValue = 0.31496062992125984
                        Case Is < 8 / BORE : dblReturnValue = 0.31496062992125984
                        Case Is < 10 / BORE : dblReturnValue = 0.3937007874015748
                        Case Is < 12 / BORE : dblReturnValue = 0.4724409448818898
                        Case Is < 14 / BORE : dblReturnValue = 0.4724409448818898
                        Case Is < 16 / BORE : dblReturnValue = 0.4724409448818898
                        Case Is < 18 / BORE : dblReturnValue = 0.4724409448818898
                        Case Is < 20 / BORE : dblReturnValue = 0.6299212598425197
                        Case Is < 22 / BORE : dblReturnValue = 0.6299212598425197
                        Case Is < 25 / BORE : dblReturnValue = 0.7086614173228347
                        Case Is < 28 / BORE : dblReturnValue = 0.7086614173228347
                        Case Is < 32 / BORE : dblReturnValue = 0.7086614173228347
                        Case Is < 36 / BORE : dblReturnValue = 0.7874015748031497
                        Case Is < 40 / BORE : dblReturnValue = 0.7874015748031497
                        Case Is < 45 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 50 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 56 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 63 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 70 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 80 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 90 / BORE : dblReturnValue = 0.9448818897637796
                        Case Is < 100 / BORE : dblReturnValue = 0.9448818897637796
                    End Select

            End Select
            ' dblReturnValue is held in Inch units in both ladders, so this multiply gives the
            ' size in model units.
            dblKeySetScrewSize = dblReturnValue * Inch

        End Get

    End Property

    ''' <summary>
    ''' Returns the half profile of the hub on the given side (1 or 2), to be revolved about the center line.
    ''' </summary>
    Public ReadOnly Property colHubRevolveEntities(ByVal Index As Short, ByVal dblBlankHeight As Double) As Microsoft.VisualBasic.Collection
        Get
            Dim colReturn As Microsoft.VisualBasic.Collection
            Dim nTempValue1 As Short

            ' Returns Nothing rather than an empty collection when the side has no real hub: a
            ' diameter under 0.001, or a projection (Me(Index)) that rounds to 0 at three
            ' decimals.
            If Me.dblHubDiameterSide(Index) < 0.001 Or Math.Round(Me(Index), 3) = 0 Then

                Return Nothing
            End If
            ' nTempValue1 is the sign of the projection. Multiplying the axial fillet and chamfer
            ' offsets by it keeps them inside the hub's length when the hub is drawn in the
            ' negative direction.
            nTempValue1 = 1
            If Me.dblHubProjectionSide(Index) < 0 Then
                nTempValue1 = -1
            End If

            Dim LINE As New LineCI
            Dim ARC As New ArcByCSECI

            ' Entities are added in drawing order: an optional fillet arc, the hub radius line, an
            ' optional chamfer, the hub end face, the centre line and the component face. Together
            ' they form a closed half profile around the hub.
            colReturn = New Microsoft.VisualBasic.Collection
            ' Axis selects the sketch layout. On X the hub axis runs along x and the radius along
            ' y. On Y and Z the radius runs along x and the axis along y, and Z mirrors both
            ' sides' axial direction compared with Y.
            Select Case Me.Axis
                Case enmAxis.X    'We are in the X plane.
                    ' Worked example with diameter 3, fillet 0.1 and projection 1. The arc runs
                    ' from (0, 1.6) to (-0.1, 1.5) about (-0.1, 1.6), the hub line goes to (-0.9,
                    ' 1.5), the chamfer to (-1, 1.4) and the end face to (-1, 0). The centre line
                    ' returns to (0, 0) and the component face rises to (0, 1.6), closing the
                    ' loop.
                    If Index = 1 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            'It starts at the intersection of two tangent lines
                            'the Second to be drawn.
                            ARC.Ys = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ' The arc starts on the component face one fillet above the hub radius
                            ' and ends on the hub radius one fillet out axially. Its centre sits
                            ' at the corner between those two points, so the arc is tangent to
                            ' both lines.
                            ARC.Xs = 0
                            ARC.Ye = Me.dblHubDiameterSide(Index) / 2
                            ARC.Xe = -Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Yc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Xc = -Me.dblHubFilletSide(Index) * nTempValue1
                            ' Direction takes the opposite sign of the projection here, while side
                            ' 2 on X uses the projection's own sign, because the two sides extend
                            ' in opposite directions along x.
                            ARC.Direction = -nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = Me.dblHubDiameterSide(Index) / 2
                        LINE.Xs = -Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Ye = Me.dblHubDiameterSide(Index) / 2
                        ' Subtracting the negated fillet adds it back. With projection 1, fillet
                        ' 0.1 and sign 1, the end lies at -1 + 0.1 = -0.9, which leaves room for
                        ' the chamfer.
                        LINE.Xe = -Me(Index) - -Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        ' The dimension position is derived from the end point doubled, so it
                        ' follows the geometry whenever the sizes change. The same pattern recurs
                        ' throughout these profiles.
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        ' The second dimension slot ties this line tangentially to partner 1. The
                        ' partner numbers are fixed constants and do not shift when entities are
                        ' added or removed ahead of this line.
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            ' Both chamfer legs have the fillet's length, so the chamfer sits at
                            ' 45 degrees. Only the axial leg is multiplied by the sign of the
                            ' projection.
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Ys = Me.dblHubDiameterSide(Index) / 2
                            LINE.Xs = -Me(Index) - -Me.dblHubFilletSide(Index) * nTempValue1
                            LINE.Ye = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Xe = -Me(Index)
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        ' With no fillet this line starts at the full hub radius, because the hub
                        ' line then already ends at -Me(Index).
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Xs = -Me(Index)
                        LINE.Ye = 0
                        LINE.Xe = -Me(Index)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        ' The centre line runs along the axis from the hub end back to the origin
                        ' and is fixed, which anchors the sketch to the axis of revolution.
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = 0
                        LINE.Xs = -Me(Index)
                        LINE.Ye = 0
                        LINE.Xe = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        ' The component face rises to the fillet start height so it meets the arc.
                        ' With no fillet it meets the hub radius line directly at (0, diameter /
                        ' 2).
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = 0
                        LINE.Ye = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Xe = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        ' The tangent constraint to partner 5 is set only when the fillet arc
                        ' exists. Without the arc, the component face meets the hub line at a
                        ' corner.
                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If


                    ElseIf Index = 2 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            ARC.Ys = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ' Side 2 starts at dblBlankHeight, the far face of the component, and
                            ' extends in +x by its projection. Otherwise its points mirror those
                            ' of side 1.
                            ARC.Xs = dblBlankHeight
                            ARC.Ye = Me.dblHubDiameterSide(Index) / 2
                            ARC.Xe = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Yc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Xc = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                            ' The arc direction matches the projection sign on this side, the
                            ' reverse of side 1, because the fillet bends the opposite way along
                            ' x.
                            ARC.Direction = nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = Me.dblHubDiameterSide(Index) / 2
                        LINE.Xs = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Ye = Me.dblHubDiameterSide(Index) / 2
                        ' Example: blank height 1, projection 1, fillet 0.1 and sign 1 give a hub
                        ' line from x = 1.1 to x = 1.9, followed by a chamfer up to x = 2.
                        LINE.Xe = dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Ys = Me.dblHubDiameterSide(Index) / 2
                            LINE.Xs = dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                            LINE.Ye = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Xe = dblBlankHeight + Me(Index)
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Xs = dblBlankHeight + Me(Index)
                        LINE.Ye = 0
                        LINE.Xe = dblBlankHeight + Me(Index)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = 0
                        LINE.Xs = dblBlankHeight + Me(Index)
                        LINE.Ye = 0
                        LINE.Xe = dblBlankHeight
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = 0
                        LINE.Xs = dblBlankHeight
                        LINE.Ye = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Xe = dblBlankHeight
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If
                    End If
                ' The Y plane swaps the roles of x and y: the radius runs along x, the axis along
                ' y, and side 1 extends toward negative y.
                Case enmAxis.Y   '2nd Plane.  The side sketch.
                    If Index = 1 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            'It starts at the intersection of two tangent lines
                            'the Second to be drawn.
                            ARC.Xs = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Ys = 0
                            ARC.Xe = Me.dblHubDiameterSide(Index) / 2
                            ' The axial offsets are negative here because side 1 goes toward -y.
                            ' With diameter 3, fillet 0.1 and projection 1, the arc runs from
                            ' (1.6, 0) to (1.5, -0.1).
                            ARC.Ye = -Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Xc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Yc = -Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Direction = nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ys = -Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Xe = Me.dblHubDiameterSide(Index) / 2
                        ' This is the same double negation as on X: -1 - (-0.1) = -0.9 for a
                        ' projection of 1 and a fillet of 0.1.
                        LINE.Ye = -Me(Index) - -Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                            LINE.Ys = -Me(Index) - -Me.dblHubFilletSide(Index) * nTempValue1
                            LINE.Xe = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Ye = -Me(Index)
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Ys = -Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = -Me(Index)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = -Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = 0
                        LINE.Xe = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If


                    ElseIf Index = 2 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            ARC.Xs = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ' Side 2 on Y starts at y = dblBlankHeight and extends to
                            ' dblBlankHeight plus the projection, with the fillet direction
                            ' reversed compared with side 1.
                            ARC.Ys = dblBlankHeight
                            ARC.Xe = Me.dblHubDiameterSide(Index) / 2
                            ARC.Ye = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Xc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Yc = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Direction = -nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ys = dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Xe = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                            LINE.Ys = dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                            LINE.Xe = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Ye = dblBlankHeight + Me(Index)
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Ys = dblBlankHeight + Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = dblBlankHeight + Me(Index)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = dblBlankHeight + Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = dblBlankHeight
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = dblBlankHeight
                        LINE.Xe = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = dblBlankHeight
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If
                    End If
                ' The Z plane keeps the radius on x but puts side 1 toward +y and side 2 below
                ' -dblBlankHeight, the mirror of the Y layout.
                Case enmAxis.Z   'The front sketch.
                    If Index = 1 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            'It starts at the intersection of two tangent lines
                            'the Second to be drawn.
                            ARC.Xs = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Ys = 0
                            ARC.Xe = Me.dblHubDiameterSide(Index) / 2
                            ' The offsets are positive here. With projection 1 and fillet 0.1 the
                            ' hub line runs from y = 0.1 to y = 0.9, and the chamfer finishes at y
                            ' = 1.
                            ARC.Ye = Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Xc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Yc = Me.dblHubFilletSide(Index) * nTempValue1
                            ARC.Direction = -nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ys = Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Xe = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                            LINE.Ys = Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1
                            LINE.Xe = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Ye = Me(Index)
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Ys = Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = Me(Index)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = Me(Index)
                        LINE.Xe = 0
                        LINE.Ye = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = 0
                        LINE.Xe = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = 0
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If


                    ElseIf Index = 2 Then
                        'Fillet
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New ArcByCSECI)
                            ARC = colReturn.Item(colReturn.Count)
                            ARC.Xs = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ' Every axial value of side 2 is negated as a whole. For example,
                            ' blank height 1, projection 1 and fillet 0.1 give a hub line from y =
                            ' -1.1 to y = -1.9.
                            ARC.Ys = -dblBlankHeight
                            ARC.Xe = Me.dblHubDiameterSide(Index) / 2
                            ARC.Ye = -(dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1)
                            ARC.Xc = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                            ARC.Yc = -(dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1)
                            ARC.Direction = nTempValue1
                            ARC.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
                            ARC.DimensionName(0) = "HubFillet" & Index.ToString
                        End If

                        'Hub Radius
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ys = -(dblBlankHeight + Me.dblHubFilletSide(Index) * nTempValue1)
                        LINE.Xe = Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = -(dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                        LINE.DimensionPartner(0) = -1
                        LINE.DimensionName(0) = "HubRadius" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                        LINE.DimensionPartner(1) = 1

                        'Chamfer
                        If Me.dblHubFilletSide(Index) > 0 Then
                            colReturn.Add(New LineCI)
                            LINE = colReturn.Item(colReturn.Count)
                            LINE.Xs = Me.dblHubDiameterSide(Index) / 2
                            LINE.Ys = -(dblBlankHeight + Me(Index) - Me.dblHubFilletSide(Index) * nTempValue1)
                            LINE.Xe = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                            LINE.Ye = -(dblBlankHeight + Me(Index))
                            LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            LINE.DimensionName(0) = "HubChamferX" & Index.ToString
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            LINE.DimensionName(1) = "HubChamferY" & Index.ToString
                        End If

                        'Hub Side Face
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = Me.dblHubDiameterSide(Index) / 2 - Me.dblHubFilletSide(Index)
                        LINE.Ys = -(dblBlankHeight + Me(Index))
                        LINE.Xe = 0
                        LINE.Ye = -(dblBlankHeight + Me(Index))
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        'Center Line 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = -(dblBlankHeight + Me(Index))
                        LINE.Xe = 0
                        LINE.Ye = -(dblBlankHeight)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                        LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                        'Component Face 
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = 0
                        LINE.Ys = -(dblBlankHeight)
                        LINE.Xe = Me.dblHubFilletSide(Index) + Me.dblHubDiameterSide(Index) / 2
                        LINE.Ye = -(dblBlankHeight)
                        LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                        LINE.DimensionPartner(0) = 0
                        LINE.DimensionName(0) = "HubComponentFace" & Index.ToString
                        LINE.DimX(0) = LINE.Xe * 2
                        LINE.DimY(0) = LINE.Ye * 2

                        If Me.dblHubFilletSide(Index) > 0 Then
                            LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Tangent
                            LINE.DimensionPartner(1) = 5
                        End If
                    End If

            End Select

            ' An Axis that matches none of X, Y or Z, or an Index other than 1 or 2 that passes
            ' the guard, returns an empty collection.
            Return colReturn
        End Get
    End Property

    ''' <summary>
    ''' Returns the radius of the bore at a face of the component.
    ''' </summary>
    ''' <param name="blnMountingSide">True if the point is for the bushing side of the part.  False if the point is at the top of the bore.</param>
    Public ReadOnly Property dblBoreRadiusAtFace(ByVal S As BraleNex.CamBlankCylinder, ByVal blnMountingSide As Boolean) As Double
        Get
            Dim dblConeAngleRad As Double
            Dim dblConicalY As Double
            Dim conicalX As Double
            Dim dblOffFaceValue As Double

            dblOffFaceValue = S.dblBoreChamfer

            ' The bushing bore is looked up before the None check. Half of it is the radius at the
            ' bushing face.
            dblConicalY = S.Bushing.dblBushingBore(S.Mounting_Split_Taper_Bushing, S.Inch) / 2
            ' With no mounting style the bore is a plain cylinder, so both faces give dblBore / 2
            ' whatever blnMountingSide is.
            If S.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.None Then
                Return S.dblBore / 2

            Else
                If blnMountingSide Then
                    conicalX = dblConicalY
                Else
                    ' The far-face radius shrinks along the taper over the full axial length:
                    ' blank height plus both hub projections. Example: a bushing bore of 2, a
                    ' length of 1 + 0.5 + 0.5 = 2 and a taper angle whose tangent is 0.02 give 1 -
                    ' 2 × 0.02 = 0.96.
                    dblConeAngleRad = S.Bushing.dblTapperAngleRad(S.Mounting_Split_Taper_Bushing)
                    dblOffFaceValue = S.dblBlankHeight + S.dblHubProjectionSide(1) + S.dblHubProjectionSide(2)
                    conicalX = dblConicalY - dblOffFaceValue * Math.Tan(dblConeAngleRad)
                End If
            End If
            Return conicalX
        End Get
    End Property

    ''' <summary>
    ''' Collection to be used for drawing the bore in the hub.
    ''' </summary>
    Public ReadOnly Property colBoreCutRevolveEntities(ByVal S As BraleNex.CamBlankCylinder, ByVal intWorm As Short) As Microsoft.VisualBasic.Collection
        Get
            Dim LINE As New LineCI
            Dim colReturn As New Microsoft.VisualBasic.Collection   'Collection of lines and arcs to be returned.
            Dim dblOffFaceValue As Double = S.dblBoreChamfer
            Dim blnKeyway As Boolean = False
            Dim dblOutsideDiameter As Double = S.Bushing.dblOD(S.Mounting_Split_Taper_Bushing, S.Inch)
            ' This holds the radius, not the diameter, of the bushing bore. It becomes the bore
            ' radius at the start end of the cut.
            Dim dblBushingBore As Double = S.Bushing.dblBushingBore(S.Mounting_Split_Taper_Bushing, S.Inch) / 2
            Dim dblConicalX As Double = 0
            Dim dblConeAngleRad As Double = S.Bushing.dblTapperAngleRad(S.Mounting_Split_Taper_Bushing)
            Dim nTempValue1 As Short = 1
            Dim nTempValue2, nTempValue3 As Double

            ' The bore spans from nTempValue2 to nTempValue3. nTempValue2 is minus side 1's
            ' projection when side 1 has a hub diameter, and nTempValue3 is the blank height plus
            ' side 2's projection when side 2 has one, so the cut runs through both hubs.
            If S.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Top_Side Then
                nTempValue1 = 1
                If S.dblHubDiameterSide(1) > 0 Then
                    nTempValue2 = -S.dblHubProjectionSide(1)
                Else
                    nTempValue2 = 0
                End If
                If S.dblHubDiameterSide(2) > 0 Then
                    nTempValue3 = S.dblBlankHeight + S.dblHubProjectionSide(2)
                Else
                    nTempValue3 = S.dblBlankHeight
                End If
                ' The conical end radius is the start radius minus the length times the tangent of
                ' the taper angle. Example: bushing radius 1 with projections of 0.5 and a blank
                ' of 1 gives a length of 2; with a tangent of 0.02 the end radius is 0.96.
                dblConicalX = dblBushingBore - (-nTempValue2 + nTempValue3) * Math.Tan(dblConeAngleRad)
            Else
                ' Both bushing sides compute the same ends and conical radius, with the large end
                ' always at nTempValue2. Only the sign variables differ between the two branches.
                nTempValue1 = -1
                If S.dblHubDiameterSide(1) > 0 Then
                    nTempValue2 = -S.dblHubProjectionSide(1)
                Else
                    nTempValue2 = 0
                End If
                If S.dblHubDiameterSide(2) > 0 Then
                    nTempValue3 = S.dblBlankHeight + S.dblHubProjectionSide(2)
                Else
                    nTempValue3 = S.dblBlankHeight
                End If
                dblConicalX = dblBushingBore - (-nTempValue2 + nTempValue3) * Math.Tan(dblConeAngleRad)
                ' The chamfer sign is flipped here, but every axial use multiplies it by
                ' nTempValue1 and every radial use takes Abs. So a chamfer of 0.01 gives 0.01 × 1
                ' on the top side and -0.01 × -1 = 0.01 on the bottom side.
                dblOffFaceValue = -dblOffFaceValue
            End If


            ' When the bushing bore is zero, or the conical radius equals exactly 0.00001, the
            ' bore becomes a straight cylinder of radius dblBore / 2 at both ends.
            If dblConicalX = 0.00001 Or dblBushingBore = 0 Then
                'No taper bushing bore, so use the plain bore.
                dblBushingBore = S.dblBore / 2
                dblConicalX = dblBushingBore
            Else
                blnKeyway = True
            End If

            ' With a zero radius no profile can be drawn, so an empty collection is returned
            ' rather than Nothing.
            If dblBushingBore = 0 Or dblConicalX = 0 Then

                Return colReturn
            End If

            ' Each axis draws the same closed half profile. Example on X with bore 2, chamfer
            ' 0.01, blank height 1 and no hubs: (1,0)-(0,0), (0,0)-(0,1.01), (0,1.01)-(0.01,1),
            ' (0.01,1)-(0.99,1), (0.99,1)-(1,1.01), (1,1.01)-(1,0).
            Select Case S.Axis
                Case enmAxis.X
                    'Draw Line Radius Up to X0 using 0,Point
                    colReturn.Add(New LineCI)   'Center Line
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Xs = nTempValue3
                    LINE.Ys = 0
                    LINE.Xe = nTempValue2
                    LINE.Ye = 0
                    LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                    'Line Radius First Side For Taper Portion
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Xs = nTempValue2
                    LINE.Ys = 0
                    LINE.Xe = nTempValue2
                    ' The start face rises past the bore radius by the chamfer size, so the
                    ' chamfer line can come back down to the bore.
                    LINE.Ye = dblBushingBore + Math.Abs(dblOffFaceValue) 'X1
                    LINE.Restraint(0) = EntitiesCI.Restraints.Vertical  'Do restrict Line to be Vertical.
                    LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                    LINE.DimensionPartner(0) = 0
                    LINE.DimensionName(0) = "BoreSide1"
                    LINE.DimX(0) = LINE.Xe * 0.5
                    LINE.DimY(0) = LINE.Ye * 0.5
                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    LINE.DimensionName(1) = "TaperSide1"

                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5

                    ' With a zero chamfer this line is skipped, and the taper line starts directly
                    ' at the top of the start face because its start offset is also zero.
                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Xs = nTempValue2
                        LINE.Ys = dblBushingBore + Math.Abs(dblOffFaceValue)
                        LINE.Xe = nTempValue2 + dblOffFaceValue * nTempValue1 'Use BoreChamfer For this Direction 
                        LINE.Ye = dblBushingBore
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        LINE.DimensionName(0) = "Chamfer1X"
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        LINE.DimensionName(1) = "Chamfer1Y"
                        LINE.DimX(0) = LINE.Xe * 1
                        LINE.DimY(0) = LINE.Ye * 2
                        LINE.DimX(1) = LINE.Xe * 2
                        LINE.DimY(1) = LINE.Ye * 1.2
                    End If

                    'Draw TaperLine from X1 Y1 To X2 Y2
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Xs = nTempValue2 + dblOffFaceValue * nTempValue1
                    LINE.Ys = dblBushingBore 'X1
                    ' The taper line stops one chamfer short of the end face, at the conical
                    ' radius, where the end chamfer begins.
                    LINE.Xe = nTempValue3 - dblOffFaceValue * nTempValue1
                    LINE.Ye = dblConicalX 'X2

                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        ' The end chamfer is constrained perpendicular to, and equal in length
                        ' with, partner 2. Like the other partners, this is a fixed number tied to
                        ' the add order.
                        LINE.Xs = nTempValue3 - dblOffFaceValue * nTempValue1
                        LINE.Ys = dblConicalX
                        LINE.Xe = nTempValue3
                        LINE.Ye = dblConicalX + Math.Abs(dblOffFaceValue)
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Perpendicular
                        LINE.DimensionPartner(0) = 2
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Equal
                        LINE.DimensionPartner(1) = 2
                    End If

                    'Draw Line from X2 Perpendicular LIne To X3
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    ' The end face starts at the conical radius plus the chamfer, which is where
                    ' the end chamfer finishes, and drops to the centre line.
                    LINE.Xs = nTempValue3
                    LINE.Ys = dblConicalX + Math.Abs(dblOffFaceValue)   'X3
                    LINE.Xe = nTempValue3
                    LINE.Ye = 0 'X4 & Center Line.
                    LINE.Restraint(0) = EntitiesCI.Restraints.Vertical  'Do restrict Line to be Vertical.
                    LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                    LINE.DimensionPartner(0) = 0
                    LINE.DimensionName(0) = "BoreSide2"
                    LINE.DimX(0) = LINE.Xs * 0.5
                    LINE.DimY(0) = LINE.Ys * 0.5
                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    LINE.DimensionName(1) = "TaperSide2"
                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5

                ' Y swaps x and y: the axis runs along y and the radius along x, and the start
                ' face line is fixed in place by its second restraint.
                Case enmAxis.Y
                    'Draw Line Radius Up to X0 using 0,Point
                    colReturn.Add(New LineCI)   'Center Line
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = nTempValue3
                    LINE.Xs = 0
                    LINE.Ye = nTempValue2
                    LINE.Xe = 0
                    LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                    LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                    'Line Radius First Side For Taper Portion
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = nTempValue2
                    LINE.Xs = 0
                    LINE.Ye = nTempValue2
                    LINE.Xe = dblBushingBore + Math.Abs(dblOffFaceValue) 'X1
                    LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    LINE.DimensionName(1) = "TaperSide1"

                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5

                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = nTempValue2
                        LINE.Xs = dblBushingBore + Math.Abs(dblOffFaceValue)
                        LINE.Ye = nTempValue2 + dblOffFaceValue * nTempValue1 'Use BoreChamfer For this Direction 
                        LINE.Xe = dblBushingBore
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        LINE.DimensionName(0) = "Chamfer1X"
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        LINE.DimensionName(1) = "Chamfer1Y"
                        LINE.DimX(0) = LINE.Ye * 1
                        LINE.DimY(0) = LINE.Xe * 2
                        LINE.DimX(1) = LINE.Ye * 2
                        LINE.DimY(1) = LINE.Xe * 1.2
                    End If

                    'Draw TaperLine from X1 Y1 To X2 Y2
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = nTempValue2 + dblOffFaceValue * nTempValue1
                    LINE.Xs = dblBushingBore 'X1
                    LINE.Ye = nTempValue3 - dblOffFaceValue * nTempValue1
                    LINE.Xe = dblConicalX 'X2

                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = nTempValue3 - dblOffFaceValue * nTempValue1
                        LINE.Xs = dblConicalX
                        LINE.Ye = nTempValue3
                        LINE.Xe = dblConicalX + Math.Abs(dblOffFaceValue)
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Perpendicular
                        LINE.DimensionPartner(0) = 2
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Equal
                        LINE.DimensionPartner(1) = 2
                    End If

                    'Draw Line from X2 Perpendicular LIne To X3
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = nTempValue3
                    LINE.Xs = dblConicalX + Math.Abs(dblOffFaceValue)   'X3
                    LINE.Ye = nTempValue3
                    LINE.Xe = 0 'X4 & Center Line.
                    LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                    LINE.DimensionPartner(0) = 0
                    LINE.DimensionName(0) = "BoreSide2"
                    LINE.DimX(0) = LINE.Xs * 0.5
                    LINE.DimY(0) = LINE.Ys * 0.5

                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    LINE.DimensionName(1) = "TaperSide2"
                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5
                ' Z negates every axial value of the Y layout, so the bore runs from -nTempValue2
                ' down to -nTempValue3.
                Case enmAxis.Z

                    colReturn.Add(New LineCI)   'Center Line
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = -nTempValue3
                    LINE.Xs = 0
                    LINE.Ye = -nTempValue2
                    LINE.Xe = 0
                    LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                    LINE.Restraint(1) = EntitiesCI.Restraints.Fixed

                    'Line Radius First Side For Taper Portion
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = -nTempValue2
                    LINE.Xs = 0
                    LINE.Ye = -nTempValue2
                    LINE.Xe = dblBushingBore + Math.Abs(dblOffFaceValue) 'X1
                    LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    LINE.Restraint(1) = EntitiesCI.Restraints.Fixed
                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    LINE.DimensionName(1) = "TaperSide1"
                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5

                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = -nTempValue2
                        LINE.Xs = dblBushingBore + Math.Abs(dblOffFaceValue)
                        LINE.Ye = -(nTempValue2 + dblOffFaceValue * nTempValue1) 'Use BoreChamfer For this Direction 
                        LINE.Xe = dblBushingBore
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        LINE.DimensionName(0) = "Chamfer1X"
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        LINE.DimensionName(1) = "Chamfer1Y"
                        LINE.DimX(0) = LINE.Ye * 1
                        LINE.DimY(0) = LINE.Xe * 2
                        LINE.DimX(1) = LINE.Ye * 2
                        LINE.DimY(1) = LINE.Xe * 1.2

                    End If

                    'Draw TaperLine from X1 Y1 To X2 Y2
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = -(nTempValue2 + dblOffFaceValue * nTempValue1)
                    LINE.Xs = dblBushingBore 'X1
                    LINE.Ye = -(nTempValue3 - dblOffFaceValue * nTempValue1)
                    LINE.Xe = dblConicalX 'X2

                    If dblOffFaceValue <> 0 Then 'Draw Stap Line for Chamfer
                        colReturn.Add(New LineCI)
                        LINE = colReturn.Item(colReturn.Count)
                        LINE.Ys = -(nTempValue3 - dblOffFaceValue * nTempValue1)
                        LINE.Xs = dblConicalX
                        LINE.Ye = -nTempValue3
                        LINE.Xe = dblConicalX + Math.Abs(dblOffFaceValue)
                        LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Perpendicular
                        LINE.DimensionPartner(0) = 2
                        LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Equal
                        LINE.DimensionPartner(1) = 2
                    End If

                    'Draw Line from X2 Perpendicular LIne To X3
                    colReturn.Add(New LineCI)
                    LINE = colReturn.Item(colReturn.Count)
                    LINE.Ys = -nTempValue3
                    LINE.Xs = dblConicalX + Math.Abs(dblOffFaceValue)   'X3
                    LINE.Ye = -nTempValue3
                    LINE.Xe = 0 'X4 & Center Line.
                    LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Vertical
                    LINE.DimensionPartner(0) = 0
                    LINE.DimensionName(0) = "BoreSide2"
                    LINE.DimX(0) = LINE.Xs * 0.5
                    LINE.DimY(0) = LINE.Ys * 0.5

                    LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    LINE.DimensionName(1) = "TaperSide2"
                    LINE.DimX(1) = LINE.Xe * 2
                    LINE.DimY(1) = LINE.Ye * 0.5

            End Select
            Return colReturn
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection of lines and arcs that will be used to draw the bushing (spline).
    ''' </summary>
    Public ReadOnly Property colBushingRevolveEntities(ByVal S As BraleNex.CamBlankCylinder) As Microsoft.VisualBasic.Collection
        Get
            Dim colReturn As New Microsoft.VisualBasic.Collection   'Collection of lines and arcs to be returned.
            ' All bushing sizes come from the S.Bushing tables, keyed by the mounting style and
            ' scaled by S.Inch.
            Dim dblUnderCutWidth As Double = S.Bushing.dblUnderCutWidth(S.Mounting_Split_Taper_Bushing, S.Inch)
            Dim dblFilletRadius As Double = S.Bushing.dblFillet(S.Mounting_Split_Taper_Bushing, S.Inch)
            Dim dblOutsideDiameter As Double = S.Bushing.dblOD(S.Mounting_Split_Taper_Bushing, S.Inch)
            Dim dblMinimumBore As Double = S.Bushing.dblBushingBore(S.Mounting_Split_Taper_Bushing, S.Inch)

            ' A zero bushing bore means nothing is drawn, and an empty collection is returned.
            If dblMinimumBore = 0 Then
                Return colReturn
            End If

            ' The undercut radius is the bushing bore less two fillet radii. The profile uses half
            ' of this value as the undercut height.
            Dim dblSetScrewDiameter As Double = dblMinimumBore - dblFilletRadius * 2

            Dim dblSmallEndofBushing As Double = S.Bushing.dblSmallEnd(S.Mounting_Split_Taper_Bushing, S.Inch)

            Dim dblFlangeThickness As Double = S.Bushing.dblFlangeThickness(S.Mounting_Split_Taper_Bushing, S.Inch)

            ' This is the axial length of the tapered barrel alone, excluding the flange and
            ' undercut. Example: a length of 2, a flange of 0.5 and an undercut of 0.1 leave 1.4.
            Dim dblBushingLength As Double = S.Bushing.dblLength(S.Mounting_Split_Taper_Bushing, S.Inch) - dblFlangeThickness - dblUnderCutWidth 'minus flange area.
            Dim nTempValue1 As Short = 1
            Dim dblBaseOffset As Double = 0
            Dim LINE As New LineCI

            ' The top side sets nTempValue1 to -1, mirroring every x coordinate, and offsets by
            ' side 1's projection plus half the blank height. The bottom side uses +1 and side 2's
            ' projection.
            If S.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Top_Side Then
                nTempValue1 = -1
                dblBaseOffset = S.dblHubProjectionSide(1) + S.dblBlankHeight / 2
            Else
                nTempValue1 = 1
                dblBaseOffset = S.dblHubProjectionSide(2) + S.dblBlankHeight / 2
            End If

            'Mounting styles below 30 have no flange, only the taper is drawn.

            'Draw Flange from X0
            If CInt(S.Mounting_Split_Taper_Bushing) >= 30 Then
                ' For styles of 30 and above, the flange face runs from the axis to the outside
                ' diameter minus the fillet, at x = (-base - undercut - flange) × sign. Example on
                ' the top side with base 1.5, undercut 0.1 and flange 0.5: x = -2.1 × -1 = 2.1.
                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth - dblFlangeThickness) * nTempValue1
                LINE.Ys = 0
                LINE.Xe = (-dblBaseOffset - dblUnderCutWidth - dblFlangeThickness) * nTempValue1
                LINE.Ye = dblOutsideDiameter / 2 - dblFilletRadius
                LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
                LINE.DimensionType(0) = EntitiesCI.DimensionOrient.Horizontal
                LINE.DimensionPartner(0) = 0


                'Draw Arc Circle from X1 
                colReturn.Add(New LineCI)
                ' The rounded flange corners are drawn as straight LineCI segments, each one
                ' fillet radius long in both directions, not as arcs.
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth - dblFlangeThickness) * nTempValue1
                LINE.Ys = dblOutsideDiameter / 2 - dblFilletRadius
                LINE.Xe = (-dblBaseOffset - dblUnderCutWidth - dblFlangeThickness + dblFilletRadius) * nTempValue1
                LINE.Ye = dblOutsideDiameter / 2

                'Draw OD Circle from X1 
                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth - dblFlangeThickness + dblFilletRadius) * nTempValue1
                LINE.Ys = dblOutsideDiameter / 2
                ' The outside-diameter line stops one fillet short of the undercut so the second
                ' corner segment can step down to the inner flange face.
                LINE.Xe = (-dblBaseOffset - dblUnderCutWidth - dblFilletRadius) * nTempValue1
                LINE.Ye = dblOutsideDiameter / 2
                LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal


                'Draw Arc Circle from X2 
                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth - dblFilletRadius) * nTempValue1
                LINE.Ys = dblOutsideDiameter / 2
                LINE.Xe = (-dblBaseOffset - dblUnderCutWidth) * nTempValue1
                LINE.Ye = dblOutsideDiameter / 2 - dblFilletRadius

                'Draw Vertical Line from X3
                colReturn.Add(New LineCI)
                ' This steps down from the flange's outside diameter to the undercut radius along
                ' the flange's inner face.
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth) * nTempValue1
                LINE.Ys = dblOutsideDiameter / 2 - dblFilletRadius
                LINE.Xe = (-dblBaseOffset - dblUnderCutWidth) * nTempValue1
                LINE.Ye = dblSetScrewDiameter / 2
                LINE.Restraint(0) = EntitiesCI.Restraints.Vertical

                'Draw UnderCutWidth from X4
                colReturn.Add(New LineCI)
                ' The undercut runs at half dblSetScrewDiameter for dblUnderCutWidth toward the
                ' base offset, where the taper begins.
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset - dblUnderCutWidth) * nTempValue1
                LINE.Ys = dblSetScrewDiameter / 2
                LINE.Xe = (-dblBaseOffset) * nTempValue1
                LINE.Ye = dblSetScrewDiameter / 2
                LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal


                'Draw Taper Section From X5
                colReturn.Add(New LineCI)
                ' This rises from the undercut to the bushing bore radius at x = -base × sign, the
                ' large end of the taper.
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset) * nTempValue1
                LINE.Ys = dblSetScrewDiameter / 2
                LINE.Xe = (-dblBaseOffset) * nTempValue1
                LINE.Ye = dblMinimumBore / 2
                LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
            Else
                'Draw Taper Section From Xo Only
                colReturn.Add(New LineCI)
                ' Without a flange, the profile starts with a single face from the axis to the
                ' bushing bore radius.
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = (-dblBaseOffset) * nTempValue1
                LINE.Ys = 0
                LINE.Xe = (-dblBaseOffset) * nTempValue1
                LINE.Ye = dblMinimumBore / 2
                LINE.Restraint(0) = EntitiesCI.Restraints.Vertical
            End If

            'Draw FlangeWidth 
            colReturn.Add(New LineCI)
            ' The taper runs from the bushing bore radius to the small-end radius over
            ' dblBushingLength. With sign -1, base 1.5 and length 1.4 it goes from x = 1.5 to x =
            ' (1.4 - 1.5) × -1 = 0.1.
            LINE = colReturn.Item(colReturn.Count)
            LINE.Xs = (-dblBaseOffset) * nTempValue1
            LINE.Ys = dblMinimumBore / 2
            LINE.Xe = (dblBushingLength - dblBaseOffset) * nTempValue1
            LINE.Ye = dblSmallEndofBushing / 2

            'Draw PartWidth
            colReturn.Add(New LineCI)
            LINE = colReturn.Item(colReturn.Count)
            LINE.Xs = (dblBushingLength - dblBaseOffset) * nTempValue1
            LINE.Ys = dblSmallEndofBushing / 2
            LINE.Xe = (dblBushingLength - dblBaseOffset) * nTempValue1
            LINE.Ye = 0
            LINE.Restraint(0) = EntitiesCI.Restraints.Vertical

            'Close the profile along the center line.
            colReturn.Add(New LineCI)
            LINE = colReturn.Item(colReturn.Count)
            ' The profile returns along the axis to x = (-undercut - flange - base) × sign, where
            ' the flange face starts, which is 2.1 in the example above.
            LINE.Xs = (dblBushingLength - dblBaseOffset) * nTempValue1
            LINE.Ys = 0
            LINE.Xe = (-dblUnderCutWidth - dblFlangeThickness - dblBaseOffset) * nTempValue1
            LINE.Ye = 0
            LINE.Restraint(0) = EntitiesCI.Restraints.Horizontal

            Return colReturn
        End Get
    End Property

    ''' <summary>
    ''' Returns the distance from the center of the bore to the outside of the keyway.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblKeyOutside As Double
        Get
            Dim dblKeyHeight As Double
            Dim dblKeyWidth As Double
            Dim blnKeyway As Boolean = False

            ' Every type other than Bore_only, including Non_Standard, is treated as keyed.
            If Not Keyway = BoreKeyway.Bore_only Then
                blnKeyway = True
            End If

            If blnKeyway = True Then
                dblKeyHeight = Me.dblKeyHeight(Keyway, dblBore, Inch)
                dblKeyWidth = Me.dblKeyWidth(Keyway, dblBore, Inch)

                ' A zero height, which the tables give for bores outside their bands, means no
                ' keyway and returns 0.
                If dblKeyHeight = 0 Then
                    Return 0
                End If

                ' British metric measures from the bore radius. Non_Standard and every other type
                ' fall through the empty cases to the chord formula below.
                Select Case Keyway
                    Case BoreKeyway.British_Metric_Keyway
                        ' Example with Inch = 1 and a bore of 2: the table height of 0.3386 gives
                        ' 0.1693 + 1 ≈ 1.169.
                        Return dblKeyHeight / 2 + dblBore / 2
                    Case BoreKeyway.Non_Standard

                    Case Else

                End Select

                ' The result is the chord distance sqrt(r² - (w/2)²) plus half the height.
                ' Example: a bore of 2 with ANSI square width and height 0.5 gives sqrt(1 -
                ' 0.0625) + 0.25 ≈ 1.218. A width wider than the bore makes Math.Sqrt return NaN.
                Return Math.Sqrt(Math.Pow(dblBore / 2, 2) - Math.Pow((dblKeyWidth) / 2, 2)) + dblKeyHeight / 2
            Else
                Return 0
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblKeyInside As Double
        Get
            Dim dblKeyHeight As Double
            Dim dblKeyWidth As Double
            Dim blnKeyway As Boolean = False

            If Not Keyway = BoreKeyway.Bore_only Then
                blnKeyway = True
            End If

            If blnKeyway = True Then
                dblKeyHeight = Me.dblKeyHeight(Keyway, dblBore, Inch)
                dblKeyWidth = Me.dblKeyWidth(Keyway, dblBore, Inch)
                ' If any size is zero, dblKeyOutside is halved instead. Because a zero height
                ' already makes dblKeyOutside 0, that case returns 0.
                If dblKeyHeight = 0 Or dblKeyWidth = 0 Or dblBore = 0 Then
                    Return dblKeyOutside / 2
                Else
                    ' The inner edge lies one key height inside the outer edge. For the ANSI
                    ' example above, 1.218 - 0.5 ≈ 0.718.
                    Return dblKeyOutside - dblKeyHeight
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the key seat and keyway features from a hub.
    ''' </summary>
    Public ReadOnly Property colKeyway(ByVal objCom As BraleNex.CamBlankCylinder) As Microsoft.VisualBasic.Collection
        Get
            Dim colReturn As New Microsoft.VisualBasic.Collection
            Dim LINE As New LineCI
            Dim dblKeyHeight As Double
            Dim dblKeyWidth As Double
            Dim dblBore As Double
            Dim sngInch As Single = 0
            Dim blnKeyway As Boolean = False

            ' Bore_only returns an empty collection, while a keyed type with any zero size returns
            ' Nothing. Callers therefore see two different results for no keyway.
            If Not objCom.Keyway = BoreKeyway.Bore_only Then
                blnKeyway = True
            End If

            If blnKeyway = True Then
                dblKeyHeight = objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore, objCom.Inch)
                dblKeyWidth = objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore, objCom.Inch)
                ' The key sizes come from objCom's keyway type, bore and Inch, but the bore used
                ' for the outline is this instance's dblBore. The two agree when objCom is Me or
                ' has the same bore.
                dblBore = Me.dblBore

                If dblKeyHeight = 0 Or dblKeyWidth = 0 Or dblBore = 0 Then
                    Return Nothing
                End If

                Dim dblX0 As Double
                Dim dblX1 As Double
                ' The outline is first built as an axis-aligned rectangle: x runs from the inner
                ' edge (X1, X2) to the outer edge (X0, X3) and y spans plus or minus half the
                ' width. It is rotated afterwards.
                Dim dblY1 As Double = dblKeyWidth / 2
                Dim dblX2 As Double
                Dim dblY2 As Double = dblKeyWidth / 2
                Dim dblX3 As Double
                Dim dblY3 As Double = -dblKeyWidth / 2
                Dim dblY4 As Double = -dblKeyWidth / 2
                Dim angle As Single = objCom.dblKeywayAngle

                Select Case objCom.Keyway

                    Case BoreKeyway.Non_Standard
                        ' Non_Standard reads dblKeyDepthE from this instance, not from objCom. It
                        ' places the outer edge that far beyond the chord and the inner edge the
                        ' same distance inside it.
                        dblX0 = Math.Sqrt(Math.Pow(dblBore / 2, 2) - Math.Pow(dblKeyWidth / 2, 2)) + dblKeyDepthE
                        dblX1 = dblX0 - dblKeyDepthE * 2
                        dblX2 = dblX1
                        dblX3 = dblX0

                    Case BoreKeyway.British_Metric_Keyway
                        ' British metric centres the key height on the bore radius: the outer edge
                        ' is r + h/2 and the inner edge is r - h/2.
                        dblX0 = dblKeyHeight / 2 + dblBore / 2
                        dblX1 = dblX0 - dblKeyHeight
                        dblX2 = dblX1
                        dblX3 = dblX0

                    Case Else
                        ' The other types centre the key on the chord. Example: a bore of 2 with
                        ' width and height 0.5 gives X0 ≈ 1.218 and X1 ≈ 0.718, so the corners are
                        ' (1.218, 0.25), (0.718, 0.25), (0.718, -0.25) and (1.218, -0.25).
                        dblX0 = Math.Sqrt(Math.Pow(dblBore / 2, 2) - Math.Pow(dblKeyWidth / 2, 2)) + dblKeyHeight / 2
                        dblX1 = dblX0 - dblKeyHeight
                        dblX2 = dblX1
                        dblX3 = dblX0
                End Select

                ' Clockwise rotation negates the angle, and the X plane also subtracts 90. So an
                ' angle of 30 becomes -120 when clockwise and -60 otherwise on X, while Y and Z
                ' change only the sign.
                If objCom.Direction_Rotation = DirectionRotational.ClockWise Then
                    Select Case objCom.Axis
                        Case enmAxis.X
                            angle = -angle - 90
                        Case enmAxis.Y
                            angle = -angle
                        Case enmAxis.Z
                            angle = -angle
                    End Select
                Else
                    Select Case objCom.Axis
                        Case enmAxis.X
                            angle = angle - 90
                        Case enmAxis.Y
                            angle = angle
                        Case enmAxis.Z
                            angle = angle
                    End Select
                End If

                ' Each corner is passed to DrawRoutines.RotatePointDBL with centre (0, 0), the
                ' bore centre, and the adjusted angle, before the corners are used as line ends.
                DrawRoutines.RotatePointDBL(dblX0, dblY1, 0, 0, angle)
                DrawRoutines.RotatePointDBL(dblX1, dblY2, 0, 0, angle)
                DrawRoutines.RotatePointDBL(dblX2, dblY3, 0, 0, angle)
                DrawRoutines.RotatePointDBL(dblX3, dblY4, 0, 0, angle)

                ' Four lines close the rectangle in the order X0 to X1 to X2 to X3 and back to X0.
                ' The partner numbers on the later lines (1, 1, 3) are fixed constants tied to
                ' this order.
                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = dblX0
                LINE.Ys = dblY1
                LINE.Xe = dblX1
                LINE.Ye = dblY2
                LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                LINE.DimensionPartner(0) = 0
                LINE.DimensionName(0) = "KeyWidth1"
                LINE.DimX(0) = LINE.Xe * 2
                LINE.DimY(0) = LINE.Ye * 2

                LINE.DimensionType(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
                LINE.DimensionPartner(1) = 1
                LINE.DimensionName(1) = "KeyAngle"
                LINE.DimX(1) = LINE.Xe * 2
                LINE.DimY(1) = LINE.Ye * 2

                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = dblX1
                LINE.Ys = dblY2
                LINE.Xe = dblX2
                LINE.Ye = dblY3
                LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                LINE.DimensionPartner(0) = 0
                LINE.DimensionName(0) = "KeyInside"
                LINE.DimX(0) = LINE.Xe * 2
                LINE.DimY(0) = LINE.Ye * 2

                LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Perpendicular
                LINE.DimensionPartner(1) = 1

                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = dblX2
                LINE.Ys = dblY3
                LINE.Xe = dblX3
                LINE.Ye = dblY4
                LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                LINE.DimensionPartner(0) = 0
                LINE.DimensionName(0) = "KeyWidth2"
                LINE.DimX(0) = LINE.Xe * 2
                LINE.DimY(0) = LINE.Ye * 2

                LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Perpendicular
                LINE.DimensionPartner(1) = 1

                colReturn.Add(New LineCI)
                LINE = colReturn.Item(colReturn.Count)
                LINE.Xs = dblX3
                LINE.Ys = dblY4
                LINE.Xe = dblX0
                LINE.Ye = dblY1
                LINE.DimensionType(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                LINE.DimensionPartner(0) = 0
                LINE.DimensionName(0) = "KeyOutside"
                LINE.DimX(0) = LINE.Xe * 2
                LINE.DimY(0) = LINE.Ye * 2

                LINE.DimensionType(1) = EntitiesCI.DimensionOrient.Perpendicular
                LINE.DimensionPartner(1) = 3
            End If

            Return colReturn
        End Get
    End Property

End Class
