' Describes a cylindrical cam blank and converts it into a CAD part description. The part holds a
' revolved body with optional chamfers, hub revolves on both ends, a tapered bore cut, a keyway, a
' bushing revolve and, for each cam path, loft or extrude cuts. String properties carry Category
' and Description attributes for the property grid; they parse user text into Double fields, and
' Browsable(False) numeric twins feed the geometry code. PartCAD is the entry point: it reads
' those dimensions, the path collection and the create-mode combo on frmCreateModels, then calls
' the entity builders below. Each builder fetches per-segment point tables through GetSegmentData
' and CalcOffsets and rescales them by Inch over the path's Inch. The revolve profile is rebuilt
' from the current dimensions on every read, so a change to height, diameter or chamfer reaches
' the next PartCAD call with no extra step.
Imports System.ComponentModel
Imports System.Math

''' <summary>
''' Serializable, so every field without NonSerialized is written with the object, including the
''' path collection, the bushing and the three stream arrays; the NonSerialized collections below
''' come back as Nothing after loading.
''' </summary>
<Serializable()>
Public Class CamBlankCylinder
    Inherits HubBore
    ''' <summary>
    ''' Dimensions are held already multiplied by Inch. The defaults give a blank of diameter 10,
    ''' height 6 and chamfer 0.125 in units of Inch, and the string properties below format and
    ''' parse them with LengthUnits.
    ''' </summary>
    Private m_dblBlankDiameter As Double = 10 * Inch
    Private m_dblBlankHeight As Double = 6 * Inch
    Private m_dblBlankChamfer As Double = 0.125 * Inch
    Private m_CBColor As System.Drawing.Color = Color.Black
    Private m_dblBore As Double = 2 * Inch
    ''' <summary>
    ''' Offsets of the blank origin from the assembly origin, held as Single. The Double parsed by
    ''' each Delta setter is narrowed when it is stored.
    ''' </summary>
    Private m_sngX As Single
    Private m_sngY As Single
    Private m_sngZ As Single
    ''' <summary>
    ''' Defaults to clockwise. iDir reads it, and so does every face-extrude branch of PartCAD when
    ''' it chooses intSESide.
    ''' </summary>
    Private m_enmDirectionRotation As DirectionRotational = DirectionRotational.ClockWise
    ''' <summary>
    ''' Holds the CamPath objects of this blank. The depth queries and PartCAD walk it in insertion
    ''' order, and where several paths match a depth query the last one wins.
    ''' </summary>
    Private m_colPaths As New Collection
    Private m_strActivePath As String = "Path"
    Protected m_sngDriveAngle As Single = 0.0!
    Public Bushing As New Bushing
    ''' <summary>
    ''' Rotation speed; Cycle_Time and dblCycleTime derive seconds per revolution as 60 / dblRPM, so
    ''' the default of 60 gives 1 second.
    ''' </summary>
    Private m_dblRPM As Double = 60

    ''' <summary>
    ''' The initializer reads the strInternalID property. Its getter finds this field still Nothing
    ''' and generates a time-based ID, so every new instance gets its ID during construction.
    ''' </summary>
    Protected m_strInternalID As String = strInternalID
    ''' <summary>
    ''' Ten-slot integer and double stores kept with the serialized object. Slot 0 of the integer
    ''' array backs Cam_Visible, and its zero default makes a new blank visible.
    ''' </summary>
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    ''' <summary>
    ''' Ten string slots start empty rather than Nothing, so the empty test in Color_Cam_Blank works
    ''' before anything is stored there.
    ''' </summary>
    Private m_strStream() As String = {"", "", "", "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Sketch collections excluded from serialization. After loading they stay Nothing until
    ''' assigned, and the colRevolveEntities getter builds its result afresh on every read in any
    ''' case.
    ''' </summary>
    <NonSerialized()> Private m_colRevolveEntities As Collection
    <NonSerialized()> Private m_colSegmentEntities As Collection
    <NonSerialized()> Private m_colSegments As Collection

    ''' <summary>
    ''' m_strStream(0) = Serial Number
    ''' </summary>
    ''' <param name="BlankName"></param>
    ''' <remarks></remarks>
    Public Sub New(BlankName As String)
        m_strStream(0) = objRegistration.SerialNumber
        ' Only the generic name gets a sequence suffix from the global component count. With two
        ' components already present the blank becomes CamBlankCylinder3; any other name is kept
        ' exactly as given.
        If BlankName = "CamBlankCylinder" Then
            m_strName = BlankName & CStr(colComponents.Count + 1)
        Else
            m_strName = BlankName
        End If
    End Sub

#Region "Cam Blank Properties"
    <Browsable(False)>
    Public Property strInternalID() As String
        Get
            ' Counts tenths of a second: day of year times 864000, hours times 36000, minutes
            ' times 600, seconds times 10, plus milliseconds over 100, rounded. Day 2 at
            ' 01:00:05.240 gives 1728000 + 36000 + 0 + 50 + 2 = 1764052. Str puts a leading space
            ' before a non-negative number, so the stored ID is " 1764052". Math.Round rounds
            ' halves to even, so 250 ms adds 2.
            If m_strInternalID Is Nothing Then m_strInternalID = Str(DateTime.Now.DayOfYear * 864000 + DateTime.Now.TimeOfDay.Hours * 36000 + DateTime.Now.TimeOfDay.Minutes * 600 + DateTime.Now.TimeOfDay.Seconds * 10 + Math.Round(DateTime.Now.TimeOfDay.Milliseconds / 100, 0))
            Return m_strInternalID
        End Get
        Set(ByVal Value As String)
            m_strInternalID = Value
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property Name_Cam_Blank() As String
        Get
            ' Every read overwrites slot 0 with the current registration serial number before
            ' returning the name held in strName.
            m_strStream(0) = objRegistration.SerialNumber
            Return strName
        End Get
        Set(ByVal Value As String)
            strName = Value
        End Set
    End Property

    <Category("a Cam Blank Data"), Description("Defines the color to be used for the cam blank.")>
    Public Property Color_Cam_Blank() As System.Drawing.Color
        Get
            ' Fills slot 0 only while it is still empty, whereas Name_Cam_Blank overwrites it on
            ' every read.
            If (m_strStream(0) = "") = True Then m_strStream(0) = objRegistration.SerialNumber
            Return m_CBColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_CBColor = Value
        End Set
    End Property

    <Category("a Cam Blank Data"), Description("If true, the cam will be displayed in the graphics window.")>
    Public Property Cam_Visible() As Boolean
        Get
            ' The stored flag is the inverse of the property: 0 reads as visible and any other
            ' value as hidden. The setter writes only 0 or 1.
            If m_intStream(0) = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_intStream(0) = 0
            Else
                m_intStream(0) = 1
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property colPaths() As Collection
        Get
            Return m_colPaths
        End Get
        Set(ByVal Value As Collection)
            m_colPaths = Value
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property Blank_Diameter() As String
        Get
            ' The display format joins strDecimals and LengthUnits into one format string; the
            ' setter below reverses it through ExtractLinearValue.
            Return Format(dblBlankDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' ExtractLinearValue parses the text in LengthUnits and reports success in blnOK. A
            ' failed parse, or a value of zero or less, leaves the diameter unchanged. IsDirty is
            ' raised only when the accepted value differs, so entering the current diameter again
            ' stores it without marking the blank dirty.
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                If dblTemp > 0 Then
                    If m_dblBlankDiameter <> dblTemp Then
                        IsDirty = True
                    End If
                    ' Writes the field directly, while the height and chamfer setters go through
                    ' their Double properties; both routes reach the same kind of field.
                    m_dblBlankDiameter = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property Blank_Height() As String
        Get
            Return Format(dblBlankHeight, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                ' A height that is not positive is ignored, and a failed parse leaves the old height in place.
                If dblTemp > 0 Then
                    ' IsDirty is compared against the stored height before the new value is
                    ' written through dblBlankHeight; an equal value is rewritten but does not
                    ' mark the blank dirty.
                    If m_dblBlankHeight <> dblTemp Then
                        IsDirty = True
                    End If
                    dblBlankHeight = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property Blank_Chamfer() As String
        Get
            Return Format(dblBlankChamfer, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                ' The test is >= 0, so zero is accepted. A zero chamfer makes colRevolveEntities
                ' leave out both chamfer lines and draw square corners; negative values are
                ' ignored.
                If dblTemp >= 0 Then

                    If m_dblBlankChamfer <> dblTemp Then
                        IsDirty = True
                    End If
                    dblBlankChamfer = dblTemp
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property iDir() As Short
        Get
            ' Every axis gives the same answer: -1 for clockwise and 1 for counter-clockwise. An
            ' axis or direction outside the listed cases falls out of the Select with no Return,
            ' and the property then yields the default Short value 0.
            Select Case Axis
                Case enmAxis.X
                    Select Case Direction_Rotation
                        Case DirectionRotational.ClockWise
                            Return -1
                        Case DirectionRotational.CounterClockWise
                            Return 1
                    End Select
                Case enmAxis.Y
                    Select Case Direction_Rotation
                        Case DirectionRotational.ClockWise
                            Return -1
                        Case DirectionRotational.CounterClockWise
                            Return 1
                    End Select
                Case enmAxis.Z
                    Select Case Direction_Rotation
                        Case DirectionRotational.ClockWise
                            Return -1
                        Case DirectionRotational.CounterClockWise
                            Return 1
                    End Select
            End Select
        End Get
    End Property

    <Category("b Cam Rotation"), Description("For Cylindrical and Disk Cams.")>
    Public Property Direction_Rotation() As DirectionRotational
        Get
            Return m_enmDirectionRotation
        End Get
        Set(ByVal Value As DirectionRotational)
            m_enmDirectionRotation = Value
        End Set
    End Property

    <Category("b Cam Rotation"), Description("For Cylindrical and Disk Cams.")>
    Public Property RPM() As String
        Get
            ' Shows one decimal, so 33.333 displays as 33.3 while the full value stays stored in
            ' dblRPM.
            Return Format(dblRPM, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' ExtractSimpleValue parses a plain number with no length units. Any successful parse
            ' is stored as it is, with no range test in this setter.
            ExtractSimpleValue(Value, dblTemp, 4, blnOK)
            If blnOK Then
                dblRPM = dblTemp
            End If
        End Set
    End Property

    <Category("b Cam Rotation"), Description("For Cylindrical and Disk Cams.")>
    Public Property Cycle_Time() As String
        Get
            ' Three decimals: at 45 RPM the cycle reads 60 / 45 = 1.333 seconds.
            Return Format(dblCycleTime, "0.000")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractSimpleValue(Value, dblTemp, 4, blnOK)
            If blnOK Then
                ' Converts seconds per revolution back to RPM, so entering 0.5 stores 120 and
                ' Cycle_Time then reads 0.500. An input of 0 gives an infinite RPM under Double
                ' division rather than an error.
                dblRPM = 60 / dblTemp
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property dblRPM() As Double
        Get
            Return m_dblRPM
        End Get
        Set(ByVal value As Double)
            m_dblRPM = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblCycleTime() As Double
        Get
            ' Derived on every read, so it always matches dblRPM; an RPM of 0 yields infinity
            ' under Double division.
            Return 60 / m_dblRPM
        End Get
    End Property


    ' This is the distance between the origin of the cam blank and the origin of the assembly
    <Category("k Cam Position"), Description("X Delta is the distance between the origin of the cam blank and the origin of the assembly on the X axis.")>
    Public Property X_Delta() As String
        Get
            Return Format(sngX, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                ' The parsed Double is narrowed to Single by sngX, so digits beyond Single
                ' precision are dropped, and a failed parse keeps the old offset. Y_Delta and
                ' Z_Delta below follow the same pattern.
                sngX = dblTemp
            End If
        End Set
    End Property

    <Category("k Cam Position"), Description("Y Delta is the distance between the origin of the cam blank and the origin of the assembly on the Y axis.")>
    Public Property Y_Delta() As String
        Get
            Return Format(sngY, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                sngY = dblTemp
            End If
        End Set
    End Property

    <Category("k Cam Position"), Description("Z Delta is the distance between the origin of the cam blank and the origin of the assembly on the Y axis.")>
    Public Property Z_Delta() As String
        Get
            Return Format(sngZ, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then
                sngZ = dblTemp
            End If
        End Set
    End Property


    ''' <summary>
    ''' Raw Double twins of the display properties, read by the geometry code. Assigning them
    ''' directly skips the positivity checks and does not raise IsDirty.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBlankDiameter() As Double
        Get
            Return m_dblBlankDiameter
        End Get
        Set(ByVal Value As Double)
            m_dblBlankDiameter = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblBlankHeight() As Double
        Get
            Return m_dblBlankHeight
        End Get
        Set(ByVal Value As Double)
            m_dblBlankHeight = Value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' Half the stored height; a blank of height 6 has its mid plane at 3.
            Return m_dblBlankHeight / 2
        End Get
    End Property

    <Browsable(False)>
    Public Property dblBlankChamfer() As Double
        Get
            Return m_dblBlankChamfer
        End Get
        Set(ByVal Value As Double)
            m_dblBlankChamfer = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared Default, so indexing the blank itself, as blank(2), reads this property. It shadows
    ''' any same-named member of HubBore.
    ''' </summary>
    <Browsable(False)>
    Default Public Shadows ReadOnly Property dblBlankLengthODSide(ByVal Index As Short) As Double
        Get
            ' Scans every path and keeps the depth of the last qualifying one. For Index 1 that is
            ' a bottom-face path of Inside type or with a dual follower separation above 0.001;
            ' for Index 2, the same on the top face. Depths are rescaled by Inch over the path's
            ' own Inch, so depth 4 with path Inch 2 and blank Inch 1 becomes 2.
            Dim objTempPath As CamPath
            Dim dblLength As Double = 0.0 ' enough metal to be machined back to touch the hub
            If Index = 1 Then
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Bottom.ToString Then
                        If objTempPath.Path_Type = PathType.Inside.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth / objTempPath.Inch * Inch
                        End If
                    End If
                Next
            ElseIf Index = 2 Then
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Top.ToString Then
                        If objTempPath.Path_Type = PathType.Inside.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth / objTempPath.Inch * Inch
                        End If
                    End If
                Next
            End If
            ' Index 1 returns the depth itself, Index 2 the height minus the depth, and any other
            ' index the full height. With height 6 and a qualifying top depth of 1.5, Index 2
            ' gives 4.5; with no qualifying path the depth stays 0, so Index 2 gives the full 6.
            If Index = 1 Then
                Return dblLength
            ElseIf Index = 2 Then
                Return dblBlankHeight - dblLength
            Else
                Return dblBlankHeight()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirror of the OD-side query for the opposite path type. It looks for Outside-type or
    ''' dual-follower paths, on the top face for Index 2 and on the bottom face for every other
    ''' index, again keeping the last match.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBlankLengthIDSide(ByVal Index As Short) As Double
        Get
            Dim objTempPath As CamPath
            Dim dblLength As Double = 0.0 ' enough metal to be machined back to touch the hub
            If Index = 2 Then
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Top.ToString Then
                        If objTempPath.Path_Type = PathType.Outside.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth * Inch / objTempPath.Inch
                        End If
                    End If
                Next
            Else
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Bottom.ToString Then
                        If objTempPath.Path_Type = PathType.Outside.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth * Inch / objTempPath.Inch
                        End If
                    End If
                Next
            End If
            ' Index 1 returns the depth, shifted back by the OD-side length when hub side 1 has a
            ' positive diameter. Other indices measure from the far end: height minus depth, plus
            ' the OD-side length when that hub exists. With height 6, a hub on side 2, no Inside
            ' top path and an Outside top depth of 1, the OD-side length is 6, giving 6 + 6 - 1 =
            ' 11.
            If Index = 1 Then
                If dblHubDiameterSide(Index) > 0 Then
                    Return -Me.dblBlankLengthODSide(Index) + dblLength
                Else
                    Return +dblLength
                End If
            Else
                If dblHubDiameterSide(Index) > 0 Then
                    Return Me.dblBlankLengthODSide(Index) + dblBlankHeight - dblLength
                Else
                    Return dblBlankHeight - dblLength
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Takes the depth of the last qualifying cylinder-surface path: Upper type or dual follower
    ''' for Index 1, Lower type or dual follower for Index 2. Any other index, or no match, leaves
    ''' the depth 0 and returns the full diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBlankODSide(ByVal Index As Short) As Double
        Get
            Dim objTempPath As CamPath
            Dim dblLength As Double = 0.0 ' enough metal to be machined back to touch the hub
            If Index = 1 Then
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Cylinder.ToString Then
                        If objTempPath.Path_Type = PathType.Upper.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth * Inch / objTempPath.Inch
                        End If
                    End If
                Next
            ElseIf Index = 2 Then
                For Each objTempPath In colPaths
                    If objTempPath.Path_Surface = PathSurface.Cylinder.ToString Then
                        If objTempPath.Path_Type = PathType.Lower.ToString Or objTempPath.dblDualFollowerSeparation > 0.001 Then
                            dblLength = objTempPath.dblPathDepth * Inch / objTempPath.Inch
                        End If
                    End If
                Next
            End If
            ' The depth comes off the radius, hence twice off the diameter: diameter 10 and depth
            ' 0.5 give 10 - 1 = 9.
            Return dblBlankDiameter() - dblLength * 2.0
        End Get
    End Property

    ' This is the distance between the origin of the cam blank and the origin of the assembly
    <Browsable(False)>
    Public Property sngX() As Single
        Get
            Return m_sngX
        End Get
        Set(ByVal Value As Single)
            m_sngX = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property sngY() As Single
        Get
            Return m_sngY
        End Get
        Set(ByVal Value As Single)
            m_sngY = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property sngZ() As Single
        Get
            Return m_sngZ
        End Get
        Set(ByVal Value As Single)
            m_sngZ = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property sngDriveAngle() As Single
        Get
            Return m_sngDriveAngle
        End Get
        Set(ByVal Value As Single)
            m_sngDriveAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new PartFeaturesALL on every read. The order is the revolved body, the two hub
    ''' revolves, the tapered bore cut, the keyway, the bushing revolve, then one PathCI per cam
    ''' path with its lofts or extrudes. Sketch planes follow Axis: X sketches on the Top plane
    ''' about a line along X, Y on the Right plane about a line along Y, and Z on the Top plane
    ''' about a line along sketch Y.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PartCAD() As PartFeaturesALL
        Get
            Dim dbl360 As Single = 360.0!
            Dim objTempPart As New PartFeaturesALL
            With objTempPart
                .Units = Inch ' units in Inches
                .PartName = strName
                ' build the revolve
                ' get to the body of the revolve

                .SketchRevolveBase.Name = "CamBlankRevolve"
                ' create centerline of the model
                .SketchRevolveBase.SketchCI.Entities = colRevolveEntities
                .SketchRevolveBase.SketchCI.SketchName = "CamSketchRevolve"
                ' The construction centerline is a unit-length line from the origin, fixed by its
                ' first restraint. The same object becomes the axis of the base revolve and later
                ' of the bore cut, so both turn about one line.
                Dim objTempLineCI As New LineCI
                Select Case Axis
                    Case enmAxis.X
                        objTempLineCI.Xs = 0
                        objTempLineCI.Ys = 0
                        objTempLineCI.Xe = 1
                        objTempLineCI.Ye = 0
                        objTempLineCI.Zs = 0
                        objTempLineCI.Ze = 0
                        .SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    Case enmAxis.Y
                        objTempLineCI.Xs = 0
                        objTempLineCI.Ys = 0
                        objTempLineCI.Xe = 0
                        objTempLineCI.Ye = 1
                        objTempLineCI.Zs = 0
                        objTempLineCI.Ze = 0
                        .SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    Case enmAxis.Z
                        ' The Z axis shares the Top plane with X, but its line runs along sketch
                        ' Y, like the Y case.
                        objTempLineCI.Xs = 0
                        objTempLineCI.Ys = 0
                        objTempLineCI.Zs = 0
                        objTempLineCI.Xe = 0
                        objTempLineCI.Ye = 1
                        objTempLineCI.Ze = 0
                        .SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                End Select
                objTempLineCI.Restraint(0) = EntitiesCI.Restraints.Fixed
                objTempLineCI.Construction = True
                .SketchRevolveBase.Axis = objTempLineCI
                .SketchRevolveBase.Degrees = dbl360
                .SketchRevolveBase.IsCut = False
                ' This is the Left end of the drawing
                ' create hub side 1
                .CamAxis = Axis
                Select Case Axis
                    Case enmAxis.X

                    Case enmAxis.Y

                    Case enmAxis.Z

                End Select

                Select Case Axis
                    Case enmAxis.X
                        .HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    Case enmAxis.Y
                        .HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    Case enmAxis.Z
                        .HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                End Select
                ' The hub profile builder receives the side number and 0 here, and the blank
                ' height for side 2 below.
                .HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, 0)
                .HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
                .HubRevolve1.Name = "HubRevolve1"
                .HubRevolve1.Degrees = dbl360
                ' A positive OD-side length makes the hub revolve add material; zero or less makes
                ' it a cut. With no qualifying bottom path dblBlankLengthODSide(1) is 0, so hub
                ' side 1 becomes a cut.
                If Me.dblBlankLengthODSide(1) > 0 Then
                    .HubRevolve1.IsCut = False
                Else
                    .HubRevolve1.IsCut = True
                End If
                ' create hub side 2
                Select Case Axis
                    Case enmAxis.X
                        .HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    Case enmAxis.Y
                        .HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    Case enmAxis.Z
                        .HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                End Select
                .HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblBlankHeight)
                .HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
                .HubRevolve2.Name = "HubRevolve2"
                .HubRevolve2.Degrees = dbl360
                ' For side 2 the OD-side length is the height minus the top depth. With no
                ' qualifying top path it equals the full height, so this hub adds material.
                If Me.dblBlankLengthODSide(2) > 0 Then
                    .HubRevolve2.IsCut = False
                Else
                    .HubRevolve2.IsCut = True
                End If
                ' cut tapered bore through center of revolve
                Select Case Axis
                    Case enmAxis.X
                        .TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    Case enmAxis.Y
                        .TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    Case enmAxis.Z
                        .TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                End Select
                ' The bore profile comes from colBoreCutRevolveEntities with this blank. It is
                ' always a cut and turns about the centerline object built above.
                .TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
                .TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
                .TaperBoreRevolve.Axis = objTempLineCI
                .TaperBoreRevolve.Degrees = dbl360
                .TaperBoreRevolve.IsCut = True
                .TaperBoreRevolve.Name = "BoreRevolveCut"
                ' build keyway
                .Keyway.SketchCI.Entities = colKeyway(Me)
                .Keyway.SketchCI.SketchName = "KeywaySketch"
                .Keyway.Name = "Keyway"
                .Keyway.IsCut = True
                .Keyway.Flip = False
                .Keyway.intSESide = 1
                ' Keyway extents depend on which hubs exist, with 0.01 as the presence threshold.
                ' Both hubs: Depth1 is the side-1 OD length and Depth2 the side-2 OD length plus
                ' the height. Only side 1: Depth1 is the height and Depth2 the side-1 OD length.
                ' Only side 2, or none: just Depth2 is set. With height 6, both hubs and no
                ' qualifying face paths, Depth1 = 0 and Depth2 = 6 + 6 = 12.
                If Me.dblHubDiameterSide(1) > 0.01 And Me.dblHubDiameterSide(2) > 0.01 Then
                    .Keyway.Depth1 = Me.dblBlankLengthODSide(1)
                    .Keyway.Depth2 = Me.dblBlankLengthODSide(2) + Me.dblBlankHeight
                    .Keyway.DirRev = True
                ElseIf Me.dblHubDiameterSide(1) > 0.01 Then
                    .Keyway.Depth1 = Me.dblBlankHeight
                    .Keyway.Depth2 = Me.dblBlankLengthODSide(1)
                    .Keyway.DirRev = True
                ElseIf Me.dblHubDiameterSide(2) > 0.01 Then
                    .Keyway.Depth2 = Me.dblBlankLengthODSide(2) + Me.dblBlankHeight
                    .Keyway.DirRev = True
                Else
                    .Keyway.Depth2 = dblBlankHeight
                    .Keyway.DirRev = True
                End If
                'engage the bushing
                'cut far face for bushing
                Select Case Axis
                    Case enmAxis.X
                        .BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    Case enmAxis.Y
                        .BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    Case enmAxis.Z
                        .BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                End Select
                ' The bushing profile comes from colBushingRevolveEntities with this blank and is
                ' revolved a full turn as added material.
                .BushingRevolve.SketchCI.Entities = colBushingRevolveEntities(Me)
                .BushingRevolve.SketchCI.SketchName = "BushingSketch"
                .BushingRevolve.Name = "BushingRevolve"
                .BushingRevolve.IsCut = False
                .BushingRevolve.Degrees = dbl360

                'build paths
                ' loop thru paths that need to be created
                Dim objTempPath2 As New CamPath("NewPath")
                ' The create mode comes from the combo box on frmCreateModels, so reading PartCAD
                ' needs that form's control. The combo index is compared with PathsToCreate
                ' members through GetHashCode, which for an Int32-based enum equals the member's
                ' numeric value.
                For Each objTempPath2 In colPaths
                    ' Writes the blank's Units onto every path. This is a lasting side effect of
                    ' reading PartCAD.
                    objTempPath2.Units = Units
                    Dim objTempPathFeature As New PathCI
                    ' The PathCI joins the part before it is filled; the lofts and extrudes below
                    ' are added to this same object.
                    objTempPart.colPaths.Add(objTempPathFeature)
                    objTempPathFeature.Name = objTempPath2.Name_Path
                    objTempPathFeature.intSegments = objTempPath2.Number_of_Segments
                    objTempPathFeature.Inch = objTempPath2.Inch
                    ' Cylinder-surface paths become lofts. Any other surface string goes to the
                    ' Else branch and is cut by extrudes from the top or bottom face.
                    If objTempPath2.Path_Surface = PathSurface.Cylinder.ToString Then
                        'create lofts
                        If (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsOnly.GetHashCode) Or (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS.GetHashCode) Then
                            For Each objTempSegment As CamPathSegment In objTempPath2.colSegments
                                ' create cuts using the 4 guide curves of the loft using the start curve of the path /Segment
                                If objTempPath2.dblDualFollowerSeparation > 0.01 Then
                                    Dim objTempLoftInside As New LoftCI
                                    objTempPathFeature.colLoftObjects.Add(objTempLoftInside)
                                    objTempLoftInside.colGuideCurves = colSegmentLoftEntities(objTempSegment, objTempPath2, Axis, 2)
                                    objTempLoftInside.Name = objTempSegment.Name + "-1"
                                    objTempLoftInside.IsCut = True
                                    objTempLoftInside.IsSingleSurface = False
                                    objTempLoftInside.isDualSurface = False

                                    Dim objTempLoftOutside As New LoftCI
                                    objTempPathFeature.colLoftObjects.Add(objTempLoftOutside)
                                    objTempLoftOutside.colGuideCurves = colSegmentLoftEntities(objTempSegment, objTempPath2, Axis, 3)
                                    objTempLoftOutside.Name = objTempSegment.Name + "-2"
                                    objTempLoftOutside.IsCut = True
                                    objTempLoftOutside.IsSingleSurface = False
                                    objTempLoftOutside.isDualSurface = False
                                Else
                                    Dim objTempLoftInside As New LoftCI
                                    objTempPathFeature.colLoftObjects.Add(objTempLoftInside)
                                    objTempLoftInside.colGuideCurves = colSegmentLoftEntities(objTempSegment, objTempPath2, Axis, 0)
                                    objTempLoftInside.Name = objTempSegment.Name
                                    objTempLoftInside.IsCut = True
                                    objTempLoftInside.IsSingleSurface = False
                                    objTempLoftInside.isDualSurface = False
                                End If
                            Next objTempSegment
                        End If
                        ' Single-surface mode gives one loft over the whole path, or two for dual
                        ' followers, each from colSingleSurfaceLoftEntities. In SegmentsAndSS mode
                        ' they follow the segment lofts in the same PathCI.
                        If (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SingleSurfaceOnly.GetHashCode) Or (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS.GetHashCode) Then
                            ' create single surface metal cuts
                            If objTempPath2.dblDualFollowerSeparation > 0.01 Then
                                ' loft inside
                                Dim objTempLoftInside As New LoftCI
                                objTempPathFeature.colLoftObjects.Add(objTempLoftInside)
                                objTempLoftInside.colGuideCurves = colSingleSurfaceLoftEntities(objTempPath2, Axis, 2)
                                objTempLoftInside.Name = "SingleSurface1"
                                objTempLoftInside.IsCut = True
                                objTempLoftInside.IsSingleSurface = True
                                objTempLoftInside.isDualSurface = True

                                ' loft outside
                                Dim objTempLoftOutside As New LoftCI
                                objTempPathFeature.colLoftObjects.Add(objTempLoftOutside)
                                objTempLoftOutside.colGuideCurves = colSingleSurfaceLoftEntities(objTempPath2, Axis, 3)
                                objTempLoftOutside.Name = "SingleSurface2"
                                objTempLoftOutside.IsCut = True
                                objTempLoftOutside.IsSingleSurface = True
                                objTempLoftOutside.isDualSurface = True
                            Else
                                '  create loft
                                Dim objTempLoft As New LoftCI
                                objTempPathFeature.colLoftObjects.Add(objTempLoft)
                                objTempLoft.colGuideCurves = colSingleSurfaceLoftEntities(objTempPath2, Axis, 0)
                                objTempLoft.Name = "SingleSurface"
                                objTempLoft.IsCut = True
                                objTempLoft.IsSingleSurface = True
                                objTempLoft.isDualSurface = False
                                ' intSS gets one entry per segment: its angular span times its
                                ' precision factor, converted by CShort with rounding, so a 90
                                ' degree segment with factor 2 stores 180. The array is sized from
                                ' Number_of_Segments but filled by walking colSegments, so the two
                                ' counts must agree.
                                ReDim objTempLoft.intSS(objTempPath2.Number_of_Segments - 1)
                                Dim intSegNumber As Int16 = 0
                                For Each say As CamPathSegment In objTempPath2.colSegments
                                    objTempLoft.intSS(intSegNumber) = CShort(say.sngPrecisionFactor * (say.dblEndAngle - say.dblStartAngle))
                                    intSegNumber += 1S
                                Next say
                            End If
                        End If

                    Else ' objTempPath.Path_Surface = PathSurface.Top.ToString
                        ' In segment mode on a face, dual followers give two extrude passes over
                        ' the segments: first from position 2 with sketch name Sketch3, then from
                        ' position 3 with Sketch2. A single follower gives one pass from position
                        ' 0.
                        If (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS.GetHashCode) Or (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsOnly.GetHashCode) Then
                            If objTempPath2.dblDualFollowerSeparation > 0.01 Then
                                For Each objTempSegment As CamPathSegment In objTempPath2.colSegments
                                    Dim objTempExtrude As New ExtrudeCI
                                    Dim objTempSketch As SketchCI = objTempExtrude.SketchCI
                                    objTempSketch.Entities = colSegmentExtrudeEntities(objTempSegment, objTempPath2, 2)
                                    objTempSketch.SketchName = "Sketch3"
                                    objTempExtrude.Name = objTempSegment.Name
                                    objTempExtrude.IsCut = True
                                    ' create cuts using the outlines of the path /Segment
                                    If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                        ' Top-face cuts start at the blank height as Offset and
                                        ' run Depth2 from there with DirRev False. intSESide is 2
                                        ' for clockwise rotation and 1 otherwise.
                                        objTempExtrude.Offset = dblBlankHeight
                                        objTempPathFeature.enmPathSurface = PathSurface.Top
                                        objTempExtrude.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        Select Case Axis
                                            Case enmAxis.X
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            Case enmAxis.Y
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                            Case enmAxis.Z
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                        End Select
                                        objTempExtrude.DirRev = False
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 2
                                        Else
                                            objTempExtrude.intSESide = 1
                                        End If
                                    Else ' objTempPath.Path_Surface = PathSurface.Bottom.ToString
                                        objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                        objTempExtrude.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        ' Bottom-face cuts use Depth1 with DirRev True and the
                                        ' reverse intSESide choice: 1 for clockwise, 2 otherwise.
                                        ' Only the Y axis switches to the Bottom plane; X and Z
                                        ' keep Right and Front as on the top face.
                                        Select Case Axis
                                            Case enmAxis.X
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            Case enmAxis.Y
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                            Case enmAxis.Z
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                        End Select
                                        objTempExtrude.DirRev = True
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 1
                                        Else
                                            objTempExtrude.intSESide = 2
                                        End If
                                    End If
                                    objTempPathFeature.colExtrudes.Add(objTempExtrude)
                                Next objTempSegment

                                ' The second pass matches the first except for position 3 and the
                                ' sketch name. Both passes name extrudes after the segment, so
                                ' each segment name appears twice in colExtrudes.
                                For Each objTempSegment As CamPathSegment In objTempPath2.colSegments
                                    Dim objTempExtrude As New ExtrudeCI
                                    Dim objTempSketch As SketchCI = objTempExtrude.SketchCI
                                    objTempSketch.Entities = colSegmentExtrudeEntities(objTempSegment, objTempPath2, 3)
                                    objTempSketch.SketchName = "Sketch2"
                                    objTempExtrude.Name = objTempSegment.Name
                                    objTempExtrude.IsCut = True
                                    ' create cuts using the outlines of the path /Segment
                                    If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                        objTempExtrude.Offset = dblBlankHeight
                                        objTempPathFeature.enmPathSurface = PathSurface.Top
                                        objTempExtrude.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        Select Case Axis
                                            Case enmAxis.X
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            Case enmAxis.Y
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                            Case enmAxis.Z
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                        End Select
                                        objTempExtrude.DirRev = False
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 2
                                        Else
                                            objTempExtrude.intSESide = 1
                                        End If
                                    Else ' objTempPath.Path_Surface = PathSurface.Bottom.ToString
                                        objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                        objTempExtrude.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        Select Case Axis
                                            Case enmAxis.X
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            Case enmAxis.Y
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                            Case enmAxis.Z
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                        End Select
                                        objTempExtrude.DirRev = True
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 1
                                        Else
                                            objTempExtrude.intSESide = 2
                                        End If
                                    End If
                                    objTempPathFeature.colExtrudes.Add(objTempExtrude)
                                Next objTempSegment
                            Else
                                ' Single-follower extrudes differ from the dual ones in two ways.
                                ' On the top face clockwise gives intSESide 1 rather than 2, and
                                ' bottom-face sketches always use the Bottom plane whatever the
                                ' axis.
                                For Each objTempSegment As CamPathSegment In objTempPath2.colSegments
                                    Dim objTempExtrude As New ExtrudeCI
                                    Dim objTempSketch As SketchCI = objTempExtrude.SketchCI
                                    objTempSketch.Entities = colSegmentExtrudeEntities(objTempSegment, objTempPath2, 0)
                                    objTempSketch.SketchName = "Sketch"
                                    objTempExtrude.Name = objTempSegment.Name
                                    objTempExtrude.IsCut = True
                                    ' create cuts using the outlines of the path /Segment
                                    If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                        objTempExtrude.Offset = dblBlankHeight
                                        objTempPathFeature.enmPathSurface = PathSurface.Top
                                        objTempExtrude.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        Select Case Axis
                                            Case enmAxis.X
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            Case enmAxis.Y
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                            Case enmAxis.Z
                                                objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                        End Select
                                        objTempExtrude.DirRev = False
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 1
                                        Else
                                            objTempExtrude.intSESide = 2
                                        End If
                                    Else ' objTempPath.Path_Surface = PathSurface.Bottom.ToString
                                        objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                        objTempExtrude.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                        objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                        objTempExtrude.DirRev = True
                                        If Direction_Rotation = DirectionRotational.ClockWise Then
                                            objTempExtrude.intSESide = 1
                                        Else
                                            objTempExtrude.intSESide = 2
                                        End If
                                    End If
                                    objTempPathFeature.colExtrudes.Add(objTempExtrude)
                                Next objTempSegment
                            End If ' objTempPath.Path.Follower_Separation > 0.01
                        End If

                        ' Single-surface mode on a face gives one extrude over the whole path
                        ' outline, or two for dual followers, the first from position 3 and the
                        ' second from position 2. Flip is set for Inside and Inside_Surface_Only
                        ' paths and cleared for every other type.
                        If (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS.GetHashCode) Or (frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SingleSurfaceOnly.GetHashCode) Then
                            ' create single surface metal cuts
                            If objTempPath2.dblDualFollowerSeparation > 0.01 Then
                                Dim objTempExtrude As New ExtrudeCI
                                Dim objTempSketch As SketchCI = objTempExtrude.SketchCI
                                objTempSketch.Entities = colSingleSurfaceExtrudeEntities(objTempPath2, 3, False)
                                objTempSketch.SketchName = "SingleSurfaceSketch1"
                                objTempExtrude.Name = "SingleSurface1-" & objTempPath2.Name_Path
                                objTempExtrude.IsCut = True
                                objTempExtrude.IsSingleSurface = True
                                ' create cuts using the outlines of the path /Segment
                                If objTempPath2.Path_Type = PathType.Inside.ToString Or objTempPath2.Path_Type = PathType.Inside_Surface_Only.ToString Then
                                    objTempExtrude.Flip = True
                                Else
                                    objTempExtrude.Flip = False
                                End If
                                If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                    objTempExtrude.Offset = dblBlankHeight
                                    objTempExtrude.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude.DirRev = False
                                        Case enmAxis.Y
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                            objTempExtrude.DirRev = False
                                        Case enmAxis.Z
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude.DirRev = False
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Top
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude.intSESide = 2
                                    Else
                                        objTempExtrude.intSESide = 1
                                    End If
                                Else
                                    objTempExtrude.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude.DirRev = True
                                        Case enmAxis.Y
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                            objTempExtrude.DirRev = True
                                        Case enmAxis.Z
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude.DirRev = True
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude.intSESide = 1
                                    Else
                                        objTempExtrude.intSESide = 2
                                    End If
                                End If
                                objTempPathFeature.colExtrudes.Add(objTempExtrude)

                                Dim objTempExtrude2 As New ExtrudeCI
                                Dim objTempsketch2 As SketchCI = objTempExtrude2.SketchCI
                                objTempsketch2.Entities = colSingleSurfaceExtrudeEntities(objTempPath2, 2, False)
                                objTempsketch2.SketchName = "SingleSurfaceSketch2"
                                objTempExtrude2.Name = "SingleSurface2-" & objTempPath2.Name_Path
                                objTempExtrude2.IsCut = True
                                objTempExtrude2.IsSingleSurface = True
                                ' create cuts using the outlines of the path /Segment
                                If objTempPath2.Path_Type = PathType.Inside.ToString Or objTempPath2.Path_Type = PathType.Inside_Surface_Only.ToString Then
                                    objTempExtrude2.Flip = True
                                Else
                                    objTempExtrude2.Flip = False
                                End If
                                If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                    objTempExtrude2.Offset = dblBlankHeight
                                    objTempExtrude2.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude2.DirRev = False
                                        Case enmAxis.Y
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Top
                                            objTempExtrude2.DirRev = False
                                        Case enmAxis.Z
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude2.DirRev = False
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Top
                                    ' Repeats the False already set in the Select above, so
                                    ' top-face cuts end with DirRev False on every axis.
                                    objTempExtrude2.DirRev = False
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude2.intSESide = 2
                                    Else
                                        objTempExtrude2.intSESide = 1
                                    End If
                                Else
                                    objTempExtrude2.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude2.DirRev = True
                                        Case enmAxis.Y
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Bottom
                                            objTempExtrude2.DirRev = True
                                        Case enmAxis.Z
                                            objTempsketch2.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude2.DirRev = True
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude2.intSESide = 1
                                    Else
                                        objTempExtrude2.intSESide = 2
                                    End If
                                End If
                                objTempPathFeature.colExtrudes.Add(objTempExtrude2)
                            Else
                                Dim objTempExtrude As New ExtrudeCI
                                Dim objTempSketch As SketchCI = objTempExtrude.SketchCI
                                objTempSketch.Entities = colSingleSurfaceExtrudeEntities(objTempPath2, 0, False)
                                objTempSketch.SketchName = "SingleSurfaceSketch"
                                objTempExtrude.Name = "SingleSurface-" & objTempPath2.Name_Path
                                objTempExtrude.IsCut = True
                                objTempExtrude.IsSingleSurface = True
                                ' create cuts using the outlines of the path /Segment
                                If objTempPath2.Path_Type = PathType.Inside.ToString Or objTempPath2.Path_Type = PathType.Inside_Surface_Only.ToString Then
                                    objTempExtrude.Flip = True
                                Else
                                    objTempExtrude.Flip = False
                                End If
                                If objTempPath2.Path_Surface = PathSurface.Top.ToString Then
                                    objTempExtrude.Depth2 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    ' The Top plane set here is replaced by the Select below for
                                    ' each listed axis, and DirRev is set again after it. The
                                    ' result is the axis plane with DirRev False.
                                    objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                    objTempExtrude.Offset = dblBlankHeight
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude.DirRev = False
                                        Case enmAxis.Y
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Top
                                            objTempExtrude.DirRev = False
                                        Case enmAxis.Z
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude.DirRev = False
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Top
                                    objTempExtrude.DirRev = False
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude.intSESide = 2
                                    Else
                                        objTempExtrude.intSESide = 1
                                    End If
                                Else
                                    objTempExtrude.Depth1 = objTempPath2.dblPathDepth * Inch / objTempPath2.Inch
                                    objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                    Select Case Axis
                                        Case enmAxis.X
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Right
                                            objTempExtrude.DirRev = False
                                        Case enmAxis.Y
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Bottom
                                            objTempExtrude.DirRev = True
                                        Case enmAxis.Z
                                            objTempSketch.Plane = PartFeaturesALL.PlanesCI.Front
                                            objTempExtrude.DirRev = True
                                    End Select
                                    objTempPathFeature.enmPathSurface = PathSurface.Bottom
                                    ' This overrides the False set in the X branch above, so
                                    ' bottom-face single-surface cuts end with DirRev True on
                                    ' every axis.
                                    objTempExtrude.DirRev = True
                                    If Direction_Rotation = DirectionRotational.ClockWise Then
                                        objTempExtrude.intSESide = 1
                                    Else
                                        objTempExtrude.intSESide = 2
                                    End If
                                End If
                                objTempPathFeature.colExtrudes.Add(objTempExtrude)
                            End If
                        End If
                    End If
                Next
            End With
            ' The returned part is a fresh object built from the current state; changing it does
            ' not change this blank.
            Return objTempPart
        End Get
    End Property

    '  Segments need to be ordered in a Clockwise direction.
    ' if Segment angle either is the end of a clockwise ordered Segment.
    '  ie a follower radius 270 to 300 degrees ccw the path has 2 segments with a vertice at 300 degrees.
    ' Also the path needs to be Clockwise
    '  ie the path was originally a follower rotated Counter Clockwise And Then reversed to clockwise.
    <Browsable(False)>
    Public Property colSegments As Collection
        Get
            Return m_colSegments
        End Get
        Set(ByVal value As Collection)
            m_colSegments = value
        End Set
    End Property

    ''' <summary>
    ''' Builds four guide curves over the whole path for a dual follower, one pass per curve. Curves
    ''' 1 and 2 come from follower position 2, columns 6 to 8 and 12 to 14; curves 3 and 4 from
    ''' position 3, columns 3 to 5 and 9 to 11. Z is always negated, because intCount stays 1.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colDualFollowerSingleSurfaceLoftEntities(myPath As CamPath) As Collection
        Get
            Dim objTempCol As New Collection
            Dim intCount As Integer = 1
            Dim intSign As Integer = 1
            Dim dblSeg(,) As Double = Nothing ' path created using path formula for profiling on block for cylinder
            Dim dblNextSeg(,) As Double = Nothing ' path created using path formula for profiling on guide curve
            Dim objTempSegment As CamPathSegment
            Dim intSegCounter As Int16
            Dim intGCCounter As Int16
            Dim intSegmentPointCount As Int16
            Dim intCounter As Int16

            ' Rescales from the path's Inch to this blank's. A path Inch of 2 against a blank Inch
            ' of 1 gives a multiplier of 0.5 on every coordinate.
            Dim sngMultiply As Single = Inch / myPath.Inch
            Dim objTempGC1 As New GuideCurveCI
            Dim objTempGC2 As New GuideCurveCI
            Dim objTempGC3 As New GuideCurveCI
            Dim objTempGC4 As New GuideCurveCI
            ' The curves are added only when the path has segments. With none, the passes do
            ' nothing and an empty collection is returned.
            If myPath.colSegments.Count > 0 Then
                objTempCol.Add(objTempGC1)
                objTempCol.Add(objTempGC2)
                objTempCol.Add(objTempGC3)
                objTempCol.Add(objTempGC4)
            End If
            For intSegCounter = 1 To myPath.colSegments.Count
                objTempSegment = myPath.colSegments(intSegCounter)
                ' blnRecalculate is raised before every GetSegmentData call in these passes.
                ' GetSegmentData fills dblNextSeg for the chosen follower position, and
                ' CalcOffsets derives dblSeg from it with the path's dblOffset.
                blnRecalculate = True
                GetSegmentData(myPath, objTempSegment, dblNextSeg, objTempSegment.enmPrecision, 2, True, False)
                If Not dblNextSeg Is Nothing Then
                    blnRecalculate = True

                    CalcOffsets(Me, myPath, objTempSegment, dblNextSeg, dblSeg, 2, myPath.dblOffset, True)
                End If
                ' The row count is dblSeg.Length / 16, each row holding 16 values. Every segment
                ' but the last stops one row short, and the next segment's row 0 follows on. Two
                ' segments of 41 rows give indices 0 to 39, then 40 to 80: 81 points in all.
                If intSegCounter = myPath.colSegments.Count Then
                    intSegmentPointCount = (dblSeg.Length / 16) - 1.0#
                Else
                    intSegmentPointCount = (dblSeg.Length / 16) - 2.0#
                End If

                For intCounter = 0 To intSegmentPointCount
                    objTempGC1(intCounter + intGCCounter) = dblSeg(intCounter, 6) * sngMultiply
                    objTempGC1.Y(intCounter + intGCCounter) = dblSeg(intCounter, 7) * sngMultiply
                    objTempGC1.Z(intCounter + intGCCounter) = -dblSeg(intCounter, 8) * intCount * sngMultiply
                Next intCounter
                ' Carries the running index forward, so the next segment writes right after the
                ' last point of this one.
                intGCCounter = intCounter + intGCCounter
            Next intSegCounter
            ' Reset so curve 2 starts at index 0; each curve is filled in its own complete pass
            ' over the segments.
            intGCCounter = 0
            For intSegCounter = 1 To myPath.colSegments.Count
                objTempSegment = myPath.colSegments(intSegCounter)
                blnRecalculate = True
                GetSegmentData(myPath, objTempSegment, dblNextSeg, objTempSegment.enmPrecision, 2, True, False)
                If Not dblNextSeg Is Nothing Then
                    blnRecalculate = True

                    CalcOffsets(Me, myPath, objTempSegment, dblNextSeg, dblSeg, 2, myPath.dblOffset, True)
                End If
                If intSegCounter = myPath.colSegments.Count Then
                    intSegmentPointCount = (dblSeg.Length / 16) - 1.0#
                Else
                    intSegmentPointCount = (dblSeg.Length / 16) - 2.0#
                End If

                For intCounter = 0 To intSegmentPointCount
                    objTempGC2(intCounter + intGCCounter) = dblSeg(intCounter, 12) * sngMultiply
                    objTempGC2.Y(intCounter + intGCCounter) = dblSeg(intCounter, 13) * sngMultiply
                    objTempGC2.Z(intCounter + intGCCounter) = -dblSeg(intCounter, 14) * intCount * sngMultiply
                Next intCounter
                intGCCounter = intCounter + intGCCounter
            Next intSegCounter
            intGCCounter = 0
            For intSegCounter = 1 To myPath.colSegments.Count
                objTempSegment = myPath.colSegments(intSegCounter)
                blnRecalculate = True
                ' Curves 3 and 4 use follower position 3. Here the row count and fill sit inside
                ' the Nothing check, so a segment without data adds no points and leaves the index
                ' where it was.
                GetSegmentData(myPath, objTempSegment, dblNextSeg, objTempSegment.enmPrecision, 3, True, False)
                If Not dblNextSeg Is Nothing Then
                    blnRecalculate = True

                    CalcOffsets(Me, myPath, objTempSegment, dblNextSeg, dblSeg, 3, myPath.dblOffset, True)
                    If intSegCounter = myPath.colSegments.Count Then
                        intSegmentPointCount = (dblSeg.Length / 16) - 1.0#
                    Else
                        intSegmentPointCount = (dblSeg.Length / 16) - 2.0#
                    End If

                    For intCounter = 0 To intSegmentPointCount
                        ' Curve 3 takes the first coordinate triple, columns 3 to 5, of the
                        ' position 3 rows.
                        objTempGC3(intCounter + intGCCounter) = dblSeg(intCounter, 3) * sngMultiply
                        objTempGC3.Y(intCounter + intGCCounter) = dblSeg(intCounter, 4) * sngMultiply
                        objTempGC3.Z(intCounter + intGCCounter) = -dblSeg(intCounter, 5) * intCount * sngMultiply
                    Next intCounter
                    intGCCounter = intCounter + intGCCounter
                End If
            Next intSegCounter
            intGCCounter = 0
            For intSegCounter = 1 To myPath.colSegments.Count
                objTempSegment = myPath.colSegments(intSegCounter)
                blnRecalculate = True
                GetSegmentData(myPath, objTempSegment, dblNextSeg, objTempSegment.enmPrecision, 3, True, False)
                If Not dblNextSeg Is Nothing Then
                    blnRecalculate = True

                    CalcOffsets(Me, myPath, objTempSegment, dblNextSeg, dblSeg, 3, myPath.dblOffset, True)
                    If intSegCounter = myPath.colSegments.Count Then
                        intSegmentPointCount = (dblSeg.Length / 16) - 1.0#
                    Else
                        intSegmentPointCount = (dblSeg.Length / 16) - 2.0#
                    End If

                    For intCounter = 0 To intSegmentPointCount
                        ' Curve 4 takes columns 9 to 11 of the same position 3 rows.
                        objTempGC4(intCounter + intGCCounter) = dblSeg(intCounter, 9) * sngMultiply
                        objTempGC4.Y(intCounter + intGCCounter) = dblSeg(intCounter, 10) * sngMultiply
                        objTempGC4.Z(intCounter + intGCCounter) = -dblSeg(intCounter, 11) * intCount * sngMultiply
                    Next intCounter
                    intGCCounter = intCounter + intGCCounter
                End If
            Next intSegCounter
            Return objTempCol
        End Get
    End Property

    ''' <summary>
    ''' Returns two closed splines as flat X,Y arrays, the first from follower position 2 and the
    ''' second from position 3. Both are built from columns 6 and 8 of the offset rows of every
    ''' segment in order; which column lands in sketch X or Y, and its sign, depends on the axis
    ''' and, for Y and Z, on the path's face.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colDualFollowerExtrudeSplinesCI(myPath As CamPath) As Collection
        Get
            Dim objTempSplineInside As New SplineCI
            Dim objTempSplineOutside As New SplineCI
            Dim objTempCol As New Collection
            Dim intCounter As Int16
            Dim dblTemp1() As Double
            Dim dblTemp2() As Double
            Dim dblSeg(,) As Double = Nothing ' path created using path formula for profiling on block for cylinder
            Dim dblNextSeg(,) As Double = Nothing ' path created using path formula for profiling on guide curve
            Dim previousSeg As New CamPathSegment

            If myPath.colSegments.Count > 0 Then
            End If
            ' Each array starts as one X,Y pair at indices 0 and 1. Each later point grows it by
            ' two with ReDim Preserve to Length + 1, so n points take 2n slots and the newest pair
            ' is always the last two.
            ReDim dblTemp1(1)
            ReDim dblTemp2(1)
            Dim intSegNumber As Int16
            Dim intSign As Int16
            ' Both branches give 1, so the sign factor leaves every coordinate unchanged.
            If myPath.isConjugate Then
                intSign = 1S
            Else
                intSign = 1S
            End If
            For intSegNumber = 1 To myPath.colSegments.Count ' .Number_of_Segments
                previousSeg = myPath.colSegments(intSegNumber)
                blnRecalculate = True
                GetSegmentData(myPath, previousSeg, dblNextSeg, previousSeg.enmPrecision, 2, True, False)
                If Not dblNextSeg Is Nothing Then
                    CalcOffsets(Me, myPath, previousSeg, dblNextSeg, dblSeg, 2, myPath.dblOffset, True)
                    Dim intLimit As Int16
                    ' The outer spline below reuses this limit, so both splines take the same rows
                    ' from each segment.
                    If intSegNumber = myPath.colSegments.Count Then
                        intLimit = (dblSeg.Length / 16) - 1.0#
                    Else
                        intLimit = (dblSeg.Length / 16) - 2.0#
                    End If
                    For intCounter = 0 To intLimit
                        ' Row 0 does not grow the array, so the first row of every segment after
                        ' the first overwrites the last pair written for the previous segment.
                        If intCounter > 0 Then ReDim Preserve dblTemp1(dblTemp1.Length + 1)
                        Select Case Axis
                            ' Position 2 mapping: the X axis gives (-col8, col6). The Y axis gives
                            ' (-col6, -col8) on the top face and (col6, col8) otherwise; the Z
                            ' axis gives (col6, col8) on the top face and (col6, -col8) otherwise.
                            Case enmAxis.X
                                dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                dblTemp1(dblTemp1.Length - 2) = -(dblSeg(intCounter, 8) * Inch / myPath.Inch) * intSign
                            Case enmAxis.Y
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    dblTemp1(dblTemp1.Length - 1) = -dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                    dblTemp1(dblTemp1.Length - 2) = -dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                Else
                                    dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                    dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                End If
                            Case enmAxis.Z
                                If myPath.Path_Surface = PathSurface.Top.ToString Then
                                    dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                    dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                Else
                                    dblTemp1(dblTemp1.Length - 1) = -(dblSeg(intCounter, 8) * Inch / myPath.Inch) * intSign
                                    dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                End If
                        End Select
                        If myPath.isConjugate Then

                        End If
                    Next intCounter
                    blnRecalculate = True
                    ' The outer spline is fetched only after this segment's inner data was found.
                    ' It uses the same axis and face mapping.
                    GetSegmentData(myPath, previousSeg, dblNextSeg, previousSeg.enmPrecision, 3, True, False)
                    If Not dblNextSeg Is Nothing Then
                        CalcOffsets(Me, myPath, previousSeg, dblNextSeg, dblSeg, 3, myPath.dblOffset, True)
                        For intCounter = 0 To intLimit
                            If intCounter > 0 Then ReDim Preserve dblTemp2(dblTemp2.Length + 1)
                            Select Case Axis
                                Case enmAxis.X
                                    dblTemp2(dblTemp2.Length - 2) = -dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                    dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                Case enmAxis.Y
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp2(dblTemp2.Length - 1) = -dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = -dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    End If
                                Case enmAxis.Z
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp2(dblTemp2.Length - 1) = -dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    End If
                            End Select
                        Next intCounter
                    End If ' Not dblNextSeg Is Nothing
                End If ' Not dblNextSeg Is Nothing
            Next intSegNumber
            ' Closing step: the first pair is replaced by the last, so each spline starts at its
            ' own end point. With no segments both arrays stay at a single zero pair, which is
            ' copied onto itself.
            dblTemp1(0) = dblTemp1(dblTemp1.Length - 2)
            dblTemp1(1) = dblTemp1(dblTemp1.Length - 1)
            objTempSplineInside.DB = dblTemp1
            objTempCol.Add(objTempSplineInside)

            dblTemp2(0) = dblTemp2(dblTemp2.Length - 2)
            dblTemp2(1) = dblTemp2(dblTemp2.Length - 1)
            objTempSplineOutside.DB = dblTemp2
            objTempCol.Add(objTempSplineOutside)
            Return objTempCol
        End Get
    End Property

    ''' <summary>
    ''' Builds the sketch outline of a whole face path for one follower position. Outside and
    ''' Positive paths get an inner spline from columns 3 and 5, and Inside, Inside_Surface_Only and
    ''' Positive paths an outer spline from columns 6 and 8. An Inside outline that fails to close
    ''' gains a joining line, and an oscillating follower adds construction lines.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colSingleSurfaceExtrudeEntities(myPath As CamPath, intDualPos As Integer, blnForDXF As Boolean) As Collection
        Get
            Dim dblTemp1() As Double
            Dim dblTemp2() As Double
            Dim objTempSplineInside As New SplineCI
            Dim objTempSplineOutside As New SplineCI
            Dim objTempLine1 As New LineCI
            Dim objTempLine2 As New LineCI
            Dim blnLine1 As Boolean
            Dim blnLine2 As Boolean

            Dim objTempCol As New Collection
            Dim intCounter As Int16

            Dim dblSeg(,) As Double = Nothing
            Dim dblNextSeg(,) As Double = Nothing
            Dim previousSeg As New CamPathSegment

            If myPath.colSegments.Count > 0 Then
            End If
            ReDim dblTemp1(1)
            ReDim dblTemp2(1)
            Dim intSegNumber As Int16
            Dim intSign As Int16
            If myPath.isConjugate Then
                intSign = 1S
            Else
                intSign = 1S
            End If

            For intSegNumber = 1 To myPath.colSegments.Count ' .Number_of_Segments
                previousSeg = myPath.colSegments(intSegNumber)
                GetSegmentData(myPath, previousSeg, dblNextSeg, previousSeg.enmPrecision, intDualPos, True, False)
                If Not dblNextSeg Is Nothing Then
                    CalcOffsets(Me, myPath, previousSeg, dblNextSeg, dblSeg, intDualPos, myPath.dblOffset, True)

                    Dim intLimit As Int16
                    ' Both branches use the full row count, so each segment keeps its last row
                    ' until the next segment's row 0 overwrites it, since row 0 never grows the
                    ' array.
                    If intSegNumber = myPath.colSegments.Count Then
                        intLimit = (dblSeg.Length / 16) - 1.0#
                    Else
                        intLimit = (dblSeg.Length / 16) - 1.0#
                    End If
                    If myPath.Path_Type = PathType.Outside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                        For intCounter = 0 To intLimit
                            If intCounter > 0 Then ReDim Preserve dblTemp1(dblTemp1.Length + 1)
                            ' Inner outline mapping: the X axis gives (-col5, col3); the Y axis
                            ' gives (col3, col5) on either face; the Z axis gives (col3, col5) on
                            ' the top face and (col3, -col5) on the bottom.
                            Select Case Axis
                                Case enmAxis.X
                                    dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 3) * Inch / myPath.Inch * intSign
                                    dblTemp1(dblTemp1.Length - 2) = -(dblSeg(intCounter, 5) * Inch / myPath.Inch) * intSign
                                Case enmAxis.Y
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                                        dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                                        dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch * intSign
                                    End If
                                Case enmAxis.Z
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                                        dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp1(dblTemp1.Length - 1) = -(dblSeg(intCounter, 5) * Inch / myPath.Inch) * intSign
                                        dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch * intSign
                                    End If
                            End Select
                            If myPath.isConjugate Then
                            End If
                        Next intCounter
                    End If
                    If myPath.Path_Type = PathType.Inside_Surface_Only.ToString Or myPath.Path_Type = PathType.Inside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                        For intCounter = 0 To intLimit
                            If intCounter > 0 Then
                                ReDim Preserve dblTemp2(dblTemp2.Length + 1)
                            End If
                            ' Outer outline mapping: the X axis gives (-col8, col6); the Y axis
                            ' gives (col6, col8) on either face; the Z axis gives (col6, col8) on
                            ' the top face and (col6, -col8) on the bottom.
                            Select Case Axis
                                Case enmAxis.X
                                    dblTemp2(dblTemp2.Length - 2) = -(dblSeg(intCounter, 8) * Inch / myPath.Inch) * intSign
                                    dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                Case enmAxis.Y
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    End If
                                Case enmAxis.Z
                                    If myPath.Path_Surface = PathSurface.Top.ToString Then
                                        dblTemp2(dblTemp2.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    Else
                                        dblTemp2(dblTemp2.Length - 1) = -(dblSeg(intCounter, 8) * Inch / myPath.Inch) * intSign
                                        dblTemp2(dblTemp2.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch * intSign
                                    End If
                            End Select
                        Next intCounter
                    End If
                End If ' Not dblNextSeg Is Nothing
            Next intSegNumber
            ' Segment 1 must exist here: indexing an empty VB Collection at 1 throws.
            previousSeg = myPath.colSegments(1)

            ' Half the first segment's span in precision steps, converted to Short and passed to
            ' RemoveUnderCuts2DDisk with each array. A segment from 0 to 120 degrees with factor 3
            ' gives 120 * 3 / 2 = 180.
            Dim intHalfCircle As Int16 = (previousSeg.dblEndAngle - previousSeg.dblStartAngle) * previousSeg.sngPrecisionFactor / 2.0#
            If myPath.Path_Type = PathType.Outside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                RemoveUnderCuts2DDisk(dblTemp1, intHalfCircle)
                objTempSplineInside.DB = dblTemp1
            End If
            If myPath.Path_Type = PathType.Inside_Surface_Only.ToString Or myPath.Path_Type = PathType.Inside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                RemoveUnderCuts2DDisk(dblTemp2, intHalfCircle)
                objTempSplineOutside.DB = dblTemp2
            End If
            If myPath.Path_Type = PathType.Outside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                objTempCol.Add(objTempSplineInside)

                ' Only a path whose end and start angles differ by exactly 360 has its first inner
                ' point replaced by the last; any shorter path stays open.
                If myPath.GetPathEndAngle - myPath.GetPathStartAngle = 360 Then dblTemp1(0) = dblTemp1(dblTemp1.Length - 2) : dblTemp1(1) = dblTemp1(dblTemp1.Length - 1)
            End If
            If myPath.Path_Type = PathType.Inside_Surface_Only.ToString Or myPath.Path_Type = PathType.Inside.ToString Then
                objTempCol.Add(objTempSplineOutside)
                ' An Inside outline counts as closed when its first and last points agree after
                ' rounding. Inch units round to 2 decimals; any other unit is scaled by 0.001 and
                ' rounded to 3 decimals, which compares to the nearest whole unit. In inches
                ' (2.003, 1.5) and (1.998, 1.5) both round to (2.00, 1.50), so the first point
                ' snaps onto the last; a mismatch adds a LineCI instead.
                If myPath.Units = ciUnits.Inches Then
                    If System.Math.Round(dblTemp2(0), 2) = System.Math.Round(dblTemp2(dblTemp2.Length - 2), 2) And System.Math.Round(dblTemp2(1), 2) = System.Math.Round(dblTemp2(dblTemp2.Length - 1), 2) Then
                        dblTemp2(0) = dblTemp2(dblTemp2.Length - 2)
                        dblTemp2(1) = dblTemp2(dblTemp2.Length - 1)
                    Else
                        blnLine2 = True
                        objTempCol.Add(New LineCI)
                    End If
                Else
                    If Math.Round(dblTemp2(0) * 0.001, 3) = Math.Round(dblTemp2(dblTemp2.Length - 2) * 0.001, 3) And Math.Round(dblTemp2(1) * 0.001, 3) = Math.Round(dblTemp2(dblTemp2.Length - 1) * 0.001, 3) Then
                        dblTemp2(0) = dblTemp2(dblTemp2.Length - 2)
                        dblTemp2(1) = dblTemp2(dblTemp2.Length - 1)
                    Else
                        ' add small line from last to first point
                        blnLine2 = True
                        objTempCol.Add(New LineCI)
                    End If
                End If
            Else

                ' Positive paths add the outer spline after the inner one and close it only at a
                ' 360 degree span, without a joining line.
                If myPath.Path_Type = PathType.Positive.ToString Then
                    objTempCol.Add(objTempSplineOutside)
                    If myPath.GetPathEndAngle - myPath.GetPathStartAngle = 360 Then dblTemp2(0) = dblTemp2(dblTemp2.Length - 2) : dblTemp2(1) = dblTemp2(dblTemp2.Length - 1)
                End If
            End If
            If blnLine1 And blnLine2 Then
                objTempLine1 = objTempCol(2)
                objTempLine1.Xs = objTempSplineInside.DB(0)
                objTempLine1.Ys = objTempSplineInside.DB(1)
                objTempLine1.Xe = objTempSplineOutside.DB(0)
                objTempLine1.Ye = objTempSplineOutside.DB(1)
                objTempLine2 = objTempCol(4)
                objTempLine2.Xs = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 2)
                objTempLine2.Ys = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 1)
                objTempLine2.Xe = objTempSplineInside.DB(objTempSplineOutside.DB.Length - 2)
                objTempLine2.Ye = objTempSplineInside.DB(objTempSplineOutside.DB.Length - 1)
            ElseIf blnLine1 Then
                objTempLine1 = objTempCol(2)
                objTempLine1.Xs = objTempSplineInside.DB(0)
                objTempLine1.Ys = objTempSplineInside.DB(1)
                objTempLine1.Xe = objTempSplineInside.DB(objTempSplineInside.DB.Length - 2)
                objTempLine1.Ye = objTempSplineInside.DB(objTempSplineInside.DB.Length - 1)
            ElseIf blnLine2 Then
                objTempLine1 = objTempCol(2)
                objTempLine1.Xs = objTempSplineOutside.DB(0)
                objTempLine1.Ys = objTempSplineOutside.DB(1)
                objTempLine1.Xe = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 2)
                objTempLine1.Ye = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 1)
            End If
            ' For an oscillating follower, construction geometry is drawn only when both pivot
            ' offsets are non-zero. It consists of an arm along X from the origin to (-pivotX, 0)
            ' and a line down to the pivot at (-pivotX, -pivotY), both added to the collection,
            ' plus a follower line of arm length from the pivot with a circle at its end.
            If myPath.Follower_Type = FollowerType.Oscillating Then
                Dim objArm As New LineCI
                Dim objTempLine3 As New LineCI
                Dim objFollower As New LineCI
                Dim objTempCircle As New CircleCI
                objArm.Construction = True
                objTempLine3.Construction = True
                objFollower.Construction = True
                objTempCircle.Construction = True
                Dim objTempSegment As CamPathSegment = myPath.colSegments(1)
                ' Phi is the pivot angle atan(pivotY / pivotX), so pivot (3, 4) gives about 53.13
                ' degrees. It is computed before the zero test, and the test keeps it from being
                ' used when either offset is 0.
                Dim dblPhi = System.Math.Atan(myPath.dblPivotY / myPath.dblPivotX)
                If Not (myPath.dblPivotX = 0) And Not (myPath.dblPivotY = 0) Then
                    objArm.Xs = 0
                    objArm.Ys = 0
                    objArm.Xe = -myPath.dblPivotX
                    objArm.Ye = 0

                    ' follower arm
                    objTempLine3.Xs = -myPath.dblPivotX
                    objTempLine3.Ys = 0
                    objTempLine3.Xe = -myPath.dblPivotX
                    objTempLine3.Ye = -myPath.dblPivotY

                    objFollower.Xs = -myPath.dblPivotX
                    objFollower.Ys = -myPath.dblPivotY
                    ' The follower end lies at arm length from the pivot. Its angle is the first
                    ' segment's value for this path, read as degrees and converted to radians,
                    ' negated unless Flip_Quadrant is set, plus phi. A negative pivotX starts from
                    ' +pivotX, and when flipped it subtracts phi and mirrors the cosine term.
                    If myPath.dblPivotX > 0 Then
                        If Not myPath.Flip_Quadrant Then
                            objFollower.Xe = -myPath.dblPivotX + myPath.dblArmLength * Cos(-objTempSegment(myPath) * (PI / 180) + dblPhi)
                            objFollower.Ye = -myPath.dblPivotY + myPath.dblArmLength * Sin(-objTempSegment(myPath) * (PI / 180) + dblPhi)
                        Else
                            objFollower.Xe = -myPath.dblPivotX + myPath.dblArmLength * Cos(objTempSegment(myPath) * (PI / 180) + dblPhi)
                            objFollower.Ye = -myPath.dblPivotY + myPath.dblArmLength * Sin(objTempSegment(myPath) * (PI / 180) + dblPhi)
                        End If
                    Else
                        If Not myPath.Flip_Quadrant Then
                            objFollower.Xe = myPath.dblPivotX + myPath.dblArmLength * Cos(-objTempSegment(myPath) * (PI / 180) + dblPhi)
                            objFollower.Ye = -myPath.dblPivotY + myPath.dblArmLength * Sin(-objTempSegment(myPath) * (PI / 180) + dblPhi)
                        Else
                            objFollower.Xe = myPath.dblPivotX - myPath.dblArmLength * Cos(objTempSegment(myPath) * (PI / 180) - dblPhi)
                            objFollower.Ye = -myPath.dblPivotY + myPath.dblArmLength * Sin(objTempSegment(myPath) * (PI / 180) - dblPhi)
                        End If
                    End If
                    ' The follower circle is centred on the follower line's end, with the path's
                    ' follower diameter.
                    objTempCircle.Xc = objFollower.Xe
                    objTempCircle.Yc = objFollower.Ye

                    objTempCircle.Diameter = myPath.dblFollowerDiameter
                    objTempCol.Add(objArm)
                    objTempCol.Add(objTempLine3)
                ElseIf myPath.dblPivotX = 0 Then

                End If
            End If
            Return objTempCol
        End Get
    End Property

    ''' <summary>
    ''' Builds one closed outline for a single segment: an inner spline through the rows in order, a
    ''' connecting line, the outer spline in reverse row order, and a line back to the start. With
    ''' rows 0 to 3 the loop runs inner r0 to r3, then inner r3 to outer r3, outer r3 to r0, and
    ''' outer r0 back to inner r0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colSegmentExtrudeEntities(mySeg As CamPathSegment, myPath As CamPath, intDualPos As Int16) As Collection
        Get
            Dim dblTemp1() As Double
            Dim objTempSplineOutside As SplineCI
            Dim objTempLine1 As New LineCI
            Dim objTempLine2 As New LineCI
            Dim objTempCol As New Collection
            Dim intSign As Int16
            Dim intCounter As Int16
            Dim dblSeg(,) As Double = Nothing
            Dim dblNextSeg(,) As Double = Nothing
            GetSegmentData(myPath, mySeg, dblNextSeg, mySeg.enmPrecision, intDualPos, True, False)
            ' With no data for this segment an empty collection is returned, so the caller's
            ' sketch gets no entities.
            If dblNextSeg Is Nothing Then
                Return objTempCol
            End If

            If myPath.isConjugate Then
                intSign = 1S
            Else
                intSign = 1S
            End If
            CalcOffsets(Me, myPath, mySeg, dblNextSeg, dblSeg, intDualPos, myPath.dblOffset, True)
            Dim objTempSplineInside As New SplineCI
            ReDim dblTemp1(1)
            For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                If intCounter > 0 Then ReDim Preserve dblTemp1(dblTemp1.Length + 1)
                ' Inner mapping: the X axis gives (-col5, col3); the Y and Z axes give (col3,
                ' col5), and the top and bottom branches here are the same.
                Select Case Axis
                    Case enmAxis.X
                        dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 3) * Inch / myPath.Inch
                        dblTemp1(dblTemp1.Length - 2) = -(dblSeg(intCounter, 5) * Inch / myPath.Inch) * intSign
                    Case enmAxis.Y
                        If myPath.Path_Surface = PathSurface.Top.ToString Then
                            dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                            dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch
                        Else
                            dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                            dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch
                        End If
                    Case enmAxis.Z
                        If myPath.Path_Surface = PathSurface.Top.ToString Then
                            dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                            dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch
                        Else
                            dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 5) * Inch / myPath.Inch * intSign
                            dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 3) * Inch / myPath.Inch
                        End If
                End Select
            Next intCounter
            objTempSplineInside.DB = dblTemp1
            objTempCol.Add(objTempSplineInside)
            ' The first connecting line is added before the outer spline, so the collection runs
            ' spline, line, spline, line around the outline. Its end points are filled at the end,
            ' once both splines exist.
            objTempCol.Add(New LineCI)
            objTempLine1 = objTempCol(objTempCol.Count)
            objTempSplineOutside = New SplineCI
            If myPath.Path_Type = PathType.Inside_Surface_Only.ToString Or myPath.Path_Type = PathType.Inside.ToString Or myPath.Path_Type = PathType.Positive.ToString Then
                ReDim dblTemp1(1)
                ' Walks the rows from last to first. The first write, at the last row, reuses the
                ' initial pair, and every earlier row grows the array by two.
                For intCounter = (dblSeg.Length / 16) - 1.0# To 0 Step -1
                    If intCounter < (dblSeg.Length / 16) - 1.0# Then ReDim Preserve dblTemp1(dblTemp1.Length + 1)
                    Select Case Axis
                        Case enmAxis.X
                            dblTemp1(dblTemp1.Length - 2) = -dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                            dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 6) * Inch / myPath.Inch
                        Case enmAxis.Y
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch
                            Else
                                dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch
                            End If
                        Case enmAxis.Z
                            If myPath.Path_Surface = PathSurface.Top.ToString Then
                                dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch
                            Else
                                dblTemp1(dblTemp1.Length - 1) = dblSeg(intCounter, 8) * Inch / myPath.Inch * intSign
                                dblTemp1(dblTemp1.Length - 2) = dblSeg(intCounter, 6) * Inch / myPath.Inch
                            End If
                    End Select
                Next intCounter
                objTempSplineOutside.DB = dblTemp1
                objTempCol.Add(objTempSplineOutside)
            Else
                ReDim dblTemp1(1)
                objTempSplineOutside.DB(0) = 0
                objTempSplineOutside.DB(1) = 0
            End If
            objTempCol.Add(New LineCI)
            objTempLine2 = objTempCol(objTempCol.Count)
            objTempLine1.Xs = objTempSplineInside.DB(objTempSplineInside.DB.Length - 2)
            objTempLine1.Ys = objTempSplineInside.DB(objTempSplineInside.DB.Length - 1)
            objTempLine1.Xe = objTempSplineOutside.DB(0)
            objTempLine1.Ye = objTempSplineOutside.DB(1)
            objTempLine2.Xs = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 2)
            objTempLine2.Ys = objTempSplineOutside.DB(objTempSplineOutside.DB.Length - 1)
            objTempLine2.Xe = objTempSplineInside.DB(0)
            objTempLine2.Ye = objTempSplineInside.DB(1)
            Return objTempCol
        End Get
    End Property

    ''' <summary>
    ''' Builds the four guide curves of one whole path surface, the segments joined end to end, from
    ''' the same offset columns as colSegmentLoftEntities (3 to 5, 6 to 8, 9 to 11, 12 to 14).
    ''' Every segment but the last stops one row short, so a vertex shared by two segments is
    ''' written once. Z keeps its sign for the X axis and is negated for the Y and Z axes.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colSingleSurfaceLoftEntities(myPath As CamPath, myAxis As BraleNex.enmAxis, intDualPos As Short) As Collection
        Get
            Dim objTempCol As New Collection
            Dim dblSeg(,) As Double = Nothing
            Dim dblSegNext(,) As Double = Nothing
            ' A path Inch of 2 against a blank Inch of 1 gives a multiplier of 0.5.
            Dim sngMultiply As Single = Inch / myPath.Inch
            Dim intZSign As Short = If(myAxis = BraleNex.enmAxis.X, 1S, -1S)
            ' One running index is shared by all four curves and by every segment, so a row gives
            ' the same index on each curve and the segments follow one another.
            Dim intPoint As Short = 0
            ' A path with no segments returns an empty collection rather than four empty curves.
            If myPath.colSegments.Count = 0 Then Return objTempCol
            For intCurve As Short = 0 To 3
                objTempCol.Add(New GuideCurveCI)
            Next intCurve
            For intSeg As Short = 1 To myPath.colSegments.Count
                Dim mySeg As CamPathSegment = myPath.colSegments(intSeg)
                ' Cleared before each call, so if GetSegmentData assigns nothing the segment is
                ' skipped instead of reusing the previous segment's array.
                dblSegNext = Nothing
                blnRecalculate = True
                ' Passes True as the last GetSegmentData argument, as colSegmentLoftEntities does;
                ' the extrude builders pass False.
                GetSegmentData(myPath, mySeg, dblSegNext, mySeg.enmPrecision, intDualPos, True, True)
                If dblSegNext Is Nothing Then Continue For
                CalcOffsets(Me, myPath, mySeg, dblSegNext, dblSeg, intDualPos, myPath.dblOffset, True)
                ' The bound is Length / 16 rows minus 1 for the last segment and minus 2 for the
                ' others. Three segments of 21 rows give 20 + 20 + 21 = 61 points per curve.
                For intRow As Short = 0 To dblSeg.Length / 16 - If(intSeg = myPath.colSegments.Count, 1, 2)
                    For intCurve As Short = 0 To 3
                        ' Curves sit at collection positions 1 to 4, matching intCurve 0 to 3.
                        Dim objGC As GuideCurveCI = objTempCol(intCurve + 1)
                        objGC(intPoint) = dblSeg(intRow, intCurve * 3 + 3) * sngMultiply
                        objGC.Y(intPoint) = dblSeg(intRow, intCurve * 3 + 4) * sngMultiply
                        objGC.Z(intPoint) = intZSign * dblSeg(intRow, intCurve * 3 + 5) * sngMultiply
                    Next intCurve
                    intPoint += 1S
                Next intRow
            Next intSeg
            Return objTempCol
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property colSegmentLoftEntities(mySeg As CamPathSegment, myPath As CamPath, myAxis As BraleNex.enmAxis, intDualPos As Short) As Collection
        Get
            Dim objTempLine1 As New LineCI
            Dim objTempArcCSE As New ArcByCSECI
            Dim objTempCol As New Collection
            Dim intCounter As Int16
            Dim dblSeg(,) As Double = Nothing
            Dim dblSegNext(,) As Double = Nothing

            ' Builds four guide curves for one segment from every row, including the last, so each
            ' curve has Length / 16 points. Curve n takes columns 3n to 3n + 2 for n from 1 to 4.
            Dim sngMultiply As Single = Inch / myPath.Inch
            GetSegmentData(myPath, mySeg, dblSegNext, mySeg.enmPrecision, intDualPos, True, True)
            If dblSegNext Is Nothing Then
                ' The profile used to create this segment was identical to the profile used to create the single surface loft.
                ' no need to create additional loft cut
                Return objTempCol
            End If
            CalcOffsets(Me, myPath, mySeg, dblSegNext, dblSeg, intDualPos, myPath.dblOffset, True)
            ' The X axis keeps the column signs; every other axis negates the Z coordinate on all
            ' four curves, as colSingleSurfaceLoftEntities does.
            If myAxis = BraleNex.enmAxis.X Then
                'First set of guide curves used during the loft.
                Dim objTempGC1 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC1(intCounter) = dblSeg(intCounter, 3) * sngMultiply
                    objTempGC1.Y(intCounter) = dblSeg(intCounter, 4) * sngMultiply
                    objTempGC1.Z(intCounter) = dblSeg(intCounter, 5) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC1)
                Dim objTempGC2 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC2(intCounter) = dblSeg(intCounter, 6) * sngMultiply
                    objTempGC2.Y(intCounter) = dblSeg(intCounter, 7) * sngMultiply
                    objTempGC2.Z(intCounter) = dblSeg(intCounter, 8) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC2)

                Dim objTempGC3 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC3(intCounter) = dblSeg(intCounter, 9) * sngMultiply
                    objTempGC3.Y(intCounter) = dblSeg(intCounter, 10) * sngMultiply
                    objTempGC3.Z(intCounter) = dblSeg(intCounter, 11) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC3)


                Dim objTempGC4 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC4(intCounter) = dblSeg(intCounter, 12) * sngMultiply
                    objTempGC4.Y(intCounter) = dblSeg(intCounter, 13) * sngMultiply
                    objTempGC4.Z(intCounter) = dblSeg(intCounter, 14) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC4)
            Else
                Dim objTempGC1 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC1(intCounter) = dblSeg(intCounter, 3) * sngMultiply
                    objTempGC1.Y(intCounter) = dblSeg(intCounter, 4) * sngMultiply
                    objTempGC1.Z(intCounter) = -dblSeg(intCounter, 5) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC1)

                Dim objTempGC2 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC2(intCounter) = dblSeg(intCounter, 6) * sngMultiply
                    objTempGC2.Y(intCounter) = dblSeg(intCounter, 7) * sngMultiply
                    objTempGC2.Z(intCounter) = -dblSeg(intCounter, 8) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC2)

                Dim objTempGC3 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC3(intCounter) = dblSeg(intCounter, 9) * sngMultiply
                    objTempGC3.Y(intCounter) = dblSeg(intCounter, 10) * sngMultiply
                    objTempGC3.Z(intCounter) = -dblSeg(intCounter, 11) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC3)

                Dim objTempGC4 As New GuideCurveCI
                For intCounter = 0 To (dblSeg.Length / 16) - 1.0#
                    objTempGC4(intCounter) = dblSeg(intCounter, 12) * sngMultiply
                    objTempGC4.Y(intCounter) = dblSeg(intCounter, 13) * sngMultiply
                    objTempGC4.Z(intCounter) = -dblSeg(intCounter, 14) * sngMultiply
                Next intCounter
                objTempCol.Add(objTempGC4)
            End If ' myAxis = BraleNex.enmAxis.X
            Return objTempCol
        End Get
    End Property

    ''' <summary>
    ''' Builds the closed half-section that the base revolve turns about the centerline. It consists
    ''' of an edge on the axis, the two end faces and the outer surface, plus a chamfer line at each
    ''' outer corner when the chamfer is above zero. The getter builds and returns a new collection
    ''' from the current dimensions on every read; the setter's collection is only emptied here,
    ''' never returned.
    ''' </summary>
    <Browsable(False)>
    Public Property colRevolveEntities() As Collection
        Get
            Dim sng360 As Single = Inch
            ' Empties any stored collection by removing item 1 once per original item. The
            ' collection object itself stays assigned.
            If Not m_colRevolveEntities Is Nothing Then
                For intCounter As Int16 = 1 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(1)
                Next intCounter
            End If
            Dim objTempLine As New LineCI
            Dim objTempCol As New Collection
            Select Case Axis
                ' X axis profile, with sketch X along the axis and Y radial. With height 6,
                ' diameter 10 and chamfer 0.125 the corners run (0,0), (6,0), (6,4.875),
                ' (5.875,5), (0.125,5), (0,4.875) and back to (0,0).
                Case enmAxis.X
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Ys = 0
                    objTempLine.Xs = 0
                    objTempLine.Ye = 0
                    objTempLine.Xe = dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    objTempLine(0) = EntitiesCI.DimensionOrient.Vertical
                    objTempLine.DimensionPartner(0) = 0
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Ys = 0
                    objTempLine.Xs = dblBlankHeight
                    objTempLine.Ye = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Xe = dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    ' The first chamfer line carries two free-length dimensions, ChamferLengthY
                    ' and ChamferLengthX, placed at 1.5 and 1.2 times the diameter.
                    If dblBlankChamfer > 0 Then
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Ys = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Xs = dblBlankHeight
                        objTempLine.Ye = dblBlankDiameter / 2
                        objTempLine.Xe = dblBlankHeight - dblBlankChamfer
                        objTempLine(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        objTempLine.DimensionPartner(0) = 0
                        objTempLine.DimensionName(0) = "ChamferLengthY"
                        objTempLine.DimX(0) = dblBlankDiameter * 1.5
                        objTempLine.DimY(0) = dblBlankDiameter * 1.5
                        objTempLine.DimZ(0) = dblBlankDiameter * 1.5

                        objTempLine(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        objTempLine.DimensionPartner(1) = 0
                        objTempLine.DimensionName(1) = "ChamferLengthX"
                        objTempLine.DimX(1) = dblBlankDiameter * 1.2
                        objTempLine.DimY(1) = dblBlankDiameter * 1.2
                        objTempLine.DimZ(1) = dblBlankDiameter * 1.2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Ys = dblBlankDiameter / 2
                    objTempLine.Xs = dblBlankHeight - dblBlankChamfer
                    objTempLine.Ye = dblBlankDiameter / 2
                    objTempLine.Xe = dblBlankChamfer
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    objTempLine(0) = EntitiesCI.DimensionOrient.Vertical
                    objTempLine.DimensionName(0) = "BlankRadius"
                    objTempLine.DimX(0) = dblBlankDiameter / 4
                    objTempLine.DimY(0) = dblBlankHeight * 1.2
                    objTempLine.DimZ(0) = dblBlankHeight * 1.2
                    ' The second chamfer line carries Perpendicular and Equal relations with
                    ' partner 2, not named dimensions.
                    If dblBlankChamfer > 0 Then ' set of lines to create dimension
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Ys = dblBlankDiameter / 2
                        objTempLine.Xs = dblBlankChamfer
                        objTempLine.Ye = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Xe = 0
                        objTempLine(0) = EntitiesCI.DimensionOrient.Perpendicular
                        objTempLine.DimensionPartner(0) = 2
                        objTempLine(1) = EntitiesCI.DimensionOrient.Equal
                        objTempLine.DimensionPartner(1) = 2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Ys = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Xs = 0
                    objTempLine.Ye = 0
                    objTempLine.Xe = 0
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objTempLine(0) = EntitiesCI.DimensionOrient.Horizontal
                    ' The two chamfer lines shift later items by two, so the partner index is 4
                    ' with a chamfer and 2 without.
                    If dblBlankChamfer > 0 Then
                        objTempLine.DimensionPartner(0) = 4 ' points to item in collection
                    Else
                        objTempLine.DimensionPartner(0) = 2 ' points to item in collection
                    End If
                    objTempLine.DimensionName(0) = "BlankHeight"
                    objTempLine.DimX(0) = dblBlankDiameter
                    objTempLine.DimY(0) = dblBlankHeight / 2
                    objTempLine.DimZ(0) = dblBlankHeight / 2
                    ' Restraint(0) is reassigned to Fixed, replacing the Vertical set above, so
                    ' this closing edge ends up fixed.
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Fixed

                ' Y axis profile, with the axis along sketch Y and the radius along X. The same
                ' example gives (0,0), (0,6), (4.875,6), (5,5.875), (5,0.125), (4.875,0), (0,0).
                Case enmAxis.Y
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = 0
                    objTempLine.Ys = 0
                    objTempLine.Xe = 0
                    objTempLine.Ye = dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objTempLine(0) = EntitiesCI.DimensionOrient.Horizontal
                    objTempLine.DimensionPartner(0) = 0
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = 0
                    objTempLine.Ys = dblBlankHeight
                    objTempLine.Xe = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Ye = dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    If dblBlankChamfer > 0 Then
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Xs = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Ys = dblBlankHeight
                        objTempLine.Xe = dblBlankDiameter / 2
                        objTempLine.Ye = dblBlankHeight - dblBlankChamfer
                        objTempLine(0) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        objTempLine.DimensionPartner(0) = 0
                        objTempLine.DimensionName(0) = "ChamferLengthY"
                        objTempLine.DimX(0) = dblBlankDiameter * 1.5
                        objTempLine.DimY(0) = dblBlankDiameter * 1.5
                        objTempLine.DimZ(0) = dblBlankDiameter * 1.5

                        objTempLine(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        objTempLine.DimensionPartner(1) = 0
                        objTempLine.DimensionName(1) = "ChamferLengthX"
                        objTempLine.DimX(1) = dblBlankDiameter * 1.2
                        objTempLine.DimY(1) = dblBlankDiameter * 1.2
                        objTempLine.DimZ(1) = dblBlankDiameter * 1.2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = dblBlankDiameter / 2
                    objTempLine.Ys = dblBlankHeight - dblBlankChamfer
                    objTempLine.Xe = dblBlankDiameter / 2
                    objTempLine.Ye = dblBlankChamfer
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objTempLine(0) = EntitiesCI.DimensionOrient.Horizontal
                    objTempLine.DimensionName(0) = "BlankRadius"
                    objTempLine.DimX(0) = dblBlankDiameter / 4
                    objTempLine.DimY(0) = dblBlankHeight * 1.2
                    objTempLine.DimZ(0) = dblBlankHeight * 1.2
                    If dblBlankChamfer > 0 Then ' set of lines to create dimension
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Xs = dblBlankDiameter / 2
                        objTempLine.Ys = dblBlankChamfer
                        objTempLine.Xe = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Ye = 0
                        objTempLine(0) = EntitiesCI.DimensionOrient.Perpendicular
                        objTempLine.DimensionPartner(0) = 2
                        objTempLine(1) = EntitiesCI.DimensionOrient.Equal
                        objTempLine.DimensionPartner(1) = 2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Ys = 0
                    objTempLine.Xe = 0
                    objTempLine.Ye = 0
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    objTempLine(0) = EntitiesCI.DimensionOrient.Vertical
                    If dblBlankChamfer > 0 Then
                        objTempLine.DimensionPartner(0) = 4
                    Else
                        objTempLine.DimensionPartner(0) = 2
                    End If
                    objTempLine.DimensionName(0) = "BlankHeight"
                    objTempLine.DimX(0) = dblBlankDiameter
                    objTempLine.DimY(0) = dblBlankHeight / 2
                    objTempLine.DimZ(0) = dblBlankHeight / 2
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Fixed
                ' Z axis profile: the Y profile mirrored below sketch X, with height measured
                ' downward. The same example gives (0,0), (0,-6), (4.875,-6), (5,-5.875),
                ' (5,-0.125), (4.875,0), (0,0).
                Case enmAxis.Z
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = 0
                    objTempLine.Ys = 0
                    objTempLine.Xe = 0
                    objTempLine.Ye = -dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objTempLine(0) = EntitiesCI.DimensionOrient.Horizontal
                    objTempLine.DimensionPartner(0) = 0
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = 0
                    objTempLine.Ys = -dblBlankHeight
                    objTempLine.Xe = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Ye = -dblBlankHeight
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    If dblBlankChamfer > 0 Then
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Xs = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Ys = -dblBlankHeight
                        objTempLine.Xe = dblBlankDiameter / 2
                        objTempLine.Ye = -(dblBlankHeight - dblBlankChamfer)
                        objTempLine(0) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        objTempLine.DimensionPartner(0) = 0
                        objTempLine.DimensionName(0) = "ChamferLengthY"
                        objTempLine.DimX(0) = dblBlankDiameter * 1.5
                        objTempLine.DimY(0) = dblBlankDiameter * 1.5
                        objTempLine.DimZ(0) = dblBlankDiameter * 1.5

                        objTempLine(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        objTempLine.DimensionPartner(1) = 0
                        objTempLine.DimensionName(1) = "ChamferLengthX"
                        objTempLine.DimX(1) = dblBlankDiameter * 1.2
                        objTempLine.DimY(1) = dblBlankDiameter * 1.2
                        objTempLine.DimZ(1) = dblBlankDiameter * 1.2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = dblBlankDiameter / 2
                    objTempLine.Ys = -(dblBlankHeight - dblBlankChamfer)
                    objTempLine.Xe = dblBlankDiameter / 2
                    objTempLine.Ye = -dblBlankChamfer
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    objTempLine(0) = EntitiesCI.DimensionOrient.Horizontal
                    objTempLine.DimensionName(0) = "BlankRadius"
                    objTempLine.DimX(0) = dblBlankDiameter / 4
                    objTempLine.DimY(0) = dblBlankHeight * 1.2
                    objTempLine.DimZ(0) = dblBlankHeight * 1.2
                    If dblBlankChamfer > 0 Then ' set of lines to create dimension
                        objTempCol.Add(New LineCI)
                        objTempLine = objTempCol(objTempCol.Count)
                        objTempLine.Xs = dblBlankDiameter / 2
                        objTempLine.Ys = -dblBlankChamfer
                        objTempLine.Xe = dblBlankDiameter / 2 - dblBlankChamfer
                        objTempLine.Ye = 0
                        objTempLine(0) = EntitiesCI.DimensionOrient.Perpendicular
                        objTempLine.DimensionPartner(0) = 2
                        objTempLine(1) = EntitiesCI.DimensionOrient.Equal
                        objTempLine.DimensionPartner(1) = 2
                    End If
                    objTempCol.Add(New LineCI)
                    objTempLine = objTempCol(objTempCol.Count)
                    objTempLine.Xs = dblBlankDiameter / 2 - dblBlankChamfer
                    objTempLine.Ys = 0
                    objTempLine.Xe = 0
                    objTempLine.Ye = 0
                    objTempLine(0) = EntitiesCI.DimensionOrient.Vertical
                    If dblBlankChamfer > 0 Then
                        objTempLine.DimensionPartner(0) = 4
                    Else
                        objTempLine.DimensionPartner(0) = 2
                    End If
                    objTempLine.DimensionName(0) = "BlankHeight"
                    objTempLine.DimX(0) = dblBlankDiameter
                    objTempLine.DimY(0) = dblBlankHeight / 2
                    objTempLine.DimZ(0) = dblBlankHeight / 2
                    objTempLine.Restraint(0) = EntitiesCI.Restraints.Fixed
            End Select
            ' If Axis matches none of the three cases, the collection comes back empty.
            Return objTempCol
        End Get
        Set(ByVal value As Collection)
            ' Stores the collection; the getter empties it on its next read.
            m_colRevolveEntities = value
        End Set
    End Property
#End Region
End Class
