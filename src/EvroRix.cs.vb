' Plain data holders that describe sketch geometry and part features for code elsewhere to build.
' EntitiesCI holds per-entity constraint and dimension slots and the shared enums, and the circle,
' line, spline, arc and rectangle classes inherit from it. The extrude, revolve, helix and sweep
' classes each hold one or more SketchCI objects plus their settings. PartFeaturesALL owns one
' instance of each feature descriptor. Apart from array growth in GuideCurveCI and SweepCI,
' members only store and return values, and getters return the held objects and arrays themselves,
' so edits through a returned reference change the stored data. Importing the EntitiesCI class
' lets its nested enums be named without qualification.
Imports BraleNex.EntitiesCI

''' <summary>
''' Base of the geometry classes, holding constraint and dimension data in three slots, indexes 0 to
''' 2. Its fields carry no NonSerialized mark, so SplineCI and ArcByCSECI still serialize this part
''' even though their own fields are excluded.
''' </summary>
<Serializable()>
Public Class EntitiesCI
    ''' <summary>
    ''' Four members, None through Fixed, with underlying values 0 to 3; a field of this type starts
    ''' as None.
    ''' </summary>
    Public Enum Restraints
        None
        Vertical
        Horizontal
        Fixed
    End Enum
    Public Enum PatternType
        None
        Circular
        Linear
    End Enum
    ''' <summary>
    ''' Lists four members in the same order as Restraints, so both enums share underlying values 0
    ''' to 3 and an integer cast between them maps by position.
    ''' </summary>
    Public Enum MateSW
        none
        sgVERTICAL2D
        sgHORIZONTAL2D
        sgFIXED
    End Enum
    ''' <summary>
    ''' Explicit values pin each member's integer, so reordering or inserting members does not
    ''' change what an already stored number means.
    ''' </summary>
    Public Enum DimensionOrient
        None = 0
        Equal = 1
        Parallel = 2
        FreeLengthAngle = 3
        FreeLengthHorizontal = 4
        FreeLengthVertical = 5
        Diameter = 6
        Horizontal = 7
        Vertical = 8
        Symmetrical = 9
        Tangent = 10
        Concentric = 11
        Coincident = 12
        Colinear = 13
        Perpendicular = 14
        Middle = 15
        Pierce = 16
        TwoLineAngle = 17
    End Enum
    ''' <summary>
    ''' Backs Construction and starts False.
    ''' </summary>
    Private m_blnConst As Boolean
    ''' <summary>
    ''' One value for the whole entity, unlike the per-slot restraint array below.
    ''' </summary>
    Private m_ClosingMate As Restraints
    ''' <summary>
    ''' Upper bound 2 gives three elements, indexes 0 to 2. The indexed properties pass the index
    ''' straight through, so any other index raises IndexOutOfRangeException instead of growing the
    ''' array, unlike GuideCurveCI.
    ''' </summary>
    Private m_enmRestraint(2) As Restraints
    ''' <summary>
    ''' The dimension arrays are parallel: one index reads the type, partner, name and X, Y, Z
    ''' values of the same slot, and unset slots read as None, 0, Nothing and 0.
    ''' </summary>
    Private m_enmDimensionType(2) As DimensionOrient
    Private m_intDimensionPartner(2) As Short
    Private m_strDimensionName(2) As String
    Private m_dblDimX(2) As Double
    Private m_dblDimY(2) As Double
    Private m_dblDimZ(2) As Double

    ''' <summary>
    ''' Default property, so an instance can be indexed directly: ent(1) = DimensionOrient.Diameter
    ''' writes m_enmDimensionType(1).
    ''' </summary>
    Default Public Property DimensionType(index As Short) As DimensionOrient
        Get
            DimensionType = m_enmDimensionType(index)
        End Get
        Set(ByVal value As DimensionOrient)
            m_enmDimensionType(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the Short as given, with no range check.
    ''' </summary>
    Public Property DimensionPartner(index As Short) As Short
        Get
            DimensionPartner = m_intDimensionPartner(index)
        End Get
        Set(ByVal value As Short)
            m_intDimensionPartner(index) = value
        End Set
    End Property
    Public Property DimensionName(index As Short) As String
        Get
            DimensionName = m_strDimensionName(index)
        End Get
        Set(ByVal value As String)
            m_strDimensionName(index) = value
        End Set
    End Property
    ''' <summary>
    ''' DimX, DimY and DimZ share the slot index with the dimension properties, holding the X, Y and
    ''' Z components for slot i.
    ''' </summary>
    Public Property DimX(index As Short) As Double
        Get
            Return m_dblDimX(index)
        End Get
        Set(ByVal value As Double)
            m_dblDimX(index) = value
        End Set
    End Property
    Public Property DimY(index As Short) As Double
        Get
            DimY = m_dblDimY(index)
        End Get
        Set(ByVal value As Double)
            m_dblDimY(index) = value
        End Set
    End Property
    Public Property DimZ(index As Short) As Double
        Get
            DimZ = m_dblDimZ(index)
        End Get
        Set(ByVal value As Double)
            m_dblDimZ(index) = value
        End Set
    End Property
    Public Property Construction As Boolean
        Get
            Construction = m_blnConst
        End Get
        Set(ByVal value As Boolean)
            m_blnConst = value
        End Set
    End Property
    Public Property ClosingMateType() As EntitiesCI.Restraints
        Get
            Return m_ClosingMate
        End Get
        Set(ByVal value As EntitiesCI.Restraints)
            m_ClosingMate = value
        End Set
    End Property
    ''' <summary>
    ''' Per-slot restraint, indexed 0 to 2 like the dimension arrays.
    ''' </summary>
    Public Property Restraint(ByVal Index As Int16) As EntitiesCI.Restraints
        Get
            Restraint = m_enmRestraint(Index)
        End Get
        Set(ByVal value As EntitiesCI.Restraints)
            m_enmRestraint(Index) = value
        End Set
    End Property
End Class
''' <summary>
''' Circle entity built from three coordinates and a diameter, all starting at 0, plus the inherited
''' constraint and dimension slots.
''' </summary>
<Serializable()>
Public Class CircleCI
    Inherits EntitiesCI
    Private m_x, m_y, m_z, m_d  As Double

    Public Property Xc() As Double
        Get
            Return m_x
        End Get
        Set(value As Double)
            m_x = value
        End Set
    End Property
    Public Property Yc() As Double
        Get
            Return m_y
        End Get
        Set(value As Double)
            m_y = value
        End Set
    End Property
    Public Property Zc() As Double
        Get
            Return m_z
        End Get
        Set(value As Double)
            m_z = value
        End Set
    End Property
    Public Property Diameter() As Double
        Get
            Return m_d
        End Get
        Set(value As Double)
            m_d = value
        End Set
    End Property
End Class
''' <summary>
''' Growable list of X, Y, Z coordinate triples that does not inherit EntitiesCI. Each coordinate
''' array starts with one element, writes grow it and reads never do.
''' </summary>
<Serializable()>
Public Class GuideCurveCI
    ''' <summary>
    ''' The three arrays grow independently: writing X(3) alone leaves Y and Z at their old length,
    ''' so write all three for an index before reading any of them back.
    ''' </summary>
    Private m_X(0) As Double
    Private m_Y(0) As Double
    Private m_Z(0) As Double
    Private m_isConstr As Boolean = False

    Public Property isConstruction() As Boolean
        Get
            Return m_isConstr
        End Get
        Set(value As Boolean)
            m_isConstr = value
        End Set
    End Property
    ''' <summary>
    ''' Default property. Writing past the end resizes with ReDim Preserve to exactly index + 1
    ''' elements: on a fresh object of length 1, X(4) = 2.5 grows m_X to five elements, keeps
    ''' element 0 and leaves 1 to 3 at 0. A negative index skips the resize, so the assignment
    ''' raises IndexOutOfRangeException.
    ''' </summary>
    Default Public Property X(index As Int16) As Double
        Get
            ' Reading an index not yet written raises IndexOutOfRangeException, since reads do not
            ' grow the array.
            Return m_X(index)
        End Get
        Set(value As Double)
            If index >= m_X.Length Then
                ReDim Preserve m_X(index)
            End If
            m_X(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Same grow-on-write rule as X, applied to m_Y only.
    ''' </summary>
    Public Property Y(ByVal Index As Int16) As Double
        Get
            Return m_Y(Index)
        End Get
        Set(ByVal value As Double)
            If Index >= m_Y.Length Then
                ReDim Preserve m_Y(Index)
            End If
            m_Y(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Same grow-on-write rule as X, applied to m_Z only.
    ''' </summary>
    Public Property Z(ByVal Index As Int16) As Double
        Get
            Return m_Z(Index)
        End Get
        Set(ByVal value As Double)
            If Index >= m_Z.Length Then
                ReDim Preserve m_Z(Index)
            End If
            m_Z(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Upper bound -1 leaves each array with zero elements, so Length becomes 0 and every read
    ''' fails; writing index 0 afterwards passes the 0 &gt;= 0 test and grows the array back to one
    ''' element.
    ''' </summary>
    Sub Clear()
        ReDim m_X(-1)
        ReDim m_Y(-1)
        ReDim m_Z(-1)
    End Sub
    ''' <summary>
    ''' Counts m_X only, so it matches the number of points only when Y and Z were written up to the
    ''' same highest index.
    ''' </summary>
    ReadOnly Property Length() As Short
        Get
            Return m_X.Length
        End Get
    End Property
End Class
''' <summary>
''' Line entity made of two coordinate triples, the s-suffixed and e-suffixed properties, plus the
''' inherited slots; RevolveCI uses an instance as its Axis.
''' </summary>
<Serializable()>
Public Class LineCI
    Inherits EntitiesCI
    Private m_xs, m_ys, m_zs, m_xe, m_ye, m_ze As Double

    Public Property Xs() As Double
        Get
            Return m_xs
        End Get
        Set(value As Double)
            m_xs = value
        End Set
    End Property
    Public Property Ys() As Double
        Get
            Return m_ys
        End Get
        Set(value As Double)
            m_ys = value
        End Set
    End Property
    Public Property Zs() As Double
        Get
            Return m_zs
        End Get
        Set(value As Double)
            m_zs = value
        End Set
    End Property
    Public Property Xe() As Double
        Get
            Return m_xe
        End Get
        Set(value As Double)
            m_xe = value
        End Set
    End Property
    Public Property Ye() As Double
        Get
            Return m_ye
        End Get
        Set(value As Double)
            m_ye = value
        End Set
    End Property
    Public Property Ze() As Double
        Get
            Return m_ze
        End Get
        Set(value As Double)
            m_ze = value
        End Set
    End Property
End Class
''' <summary>
''' Spline entity whose own data is one Double array and a 2D flag; both fields are NonSerialized,
''' so only the inherited EntitiesCI data goes into serialized output.
''' </summary>
<Serializable()>
Public Class SplineCI
    Inherits EntitiesCI
    <NonSerialized>
    Private m_dblDB(2) As Double
    <NonSerialized>
    Private m_blnIs2d As Boolean = True

    Public Property Is2d() As Boolean
        Get
            Return m_blnIs2d
        End Get
        Set(value As Boolean)
            m_blnIs2d = value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Array but backed by a Double() field, so the value assigned must really be a
    ''' one-dimensional Double array or the conversion fails. The getter returns that same array, so
    ''' changes made through it change the spline.
    ''' </summary>
    Public Property DB() As Array
        Get
            Return m_dblDB
        End Get
        Set(ByVal value As Array)
            m_dblDB = value
        End Set
    End Property
End Class
''' <summary>
''' Arc entity made of three coordinate triples, the s, e and c suffixed properties, and a Direction
''' value; all of its own fields are NonSerialized.
''' </summary>
<Serializable()>
Public Class ArcByCSECI
    Inherits EntitiesCI
    <NonSerialized>
    Private m_xs, m_ys, m_zs, m_xe, m_ye, m_ze, m_xc, m_yc, m_zc As Double
    <NonSerialized>
    Private m_shtDirection As Int16
    Public Property Direction() As Int16
        Get
            Return m_shtDirection
        End Get
        Set(value As Int16)
            m_shtDirection = value
        End Set
    End Property
    Public Property Xs() As Double
        Get
            Return m_xs
        End Get
        Set(value As Double)
            m_xs = value
        End Set
    End Property
    Public Property Ys() As Double
        Get
            Return m_ys
        End Get
        Set(value As Double)
            m_ys = value
        End Set
    End Property
    Public Property Zs() As Double
        Get
            Return m_zs
        End Get
        Set(value As Double)
            m_zs = value
        End Set
    End Property
    Public Property Xe() As Double
        Get
            Return m_xe
        End Get
        Set(value As Double)
            m_xe = value
        End Set
    End Property
    Public Property Ye() As Double
        Get
            Return m_ye
        End Get
        Set(value As Double)
            m_ye = value
        End Set
    End Property
    Public Property Ze() As Double
        Get
            Return m_ze
        End Get
        Set(value As Double)
            m_ze = value
        End Set
    End Property
    Public Property Xc() As Double
        Get
            Return m_xc
        End Get
        Set(value As Double)
            m_xc = value
        End Set
    End Property
    Public Property Yc() As Double
        Get
            Return m_yc
        End Get
        Set(value As Double)
            m_yc = value
        End Set
    End Property
    Public Property Zc() As Double
        Get
            Return m_zc
        End Get
        Set(value As Double)
            m_zc = value
        End Set
    End Property
End Class
''' <summary>
''' Rectangle entity made of two coordinate triples and an AddAxisMates flag; unlike ArcByCSECI its
''' own fields are serialized.
''' </summary>
<Serializable()>
Public Class RectangleCI
    Inherits EntitiesCI
    Private m_xs, m_ys, m_zs, m_xe, m_ye, m_ze As Double
    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Private m_blnAddAxisMates As Boolean
    Private temp As Short
    Public Property AddAxisMates() As Boolean
        Get
            Return m_blnAddAxisMates
        End Get
        Set(value As Boolean)
            m_blnAddAxisMates = value
        End Set
    End Property
    Public Property Xs() As Double
        Get
            Return m_xs
        End Get
        Set(value As Double)
            m_xs = value
        End Set
    End Property
    Public Property Ys() As Double
        Get
            Return m_ys
        End Get
        Set(value As Double)
            m_ys = value
        End Set
    End Property
    Public Property Zs() As Double
        Get
            Return m_zs
        End Get
        Set(value As Double)
            m_zs = value
        End Set
    End Property
    Public Property Xe() As Double
        Get
            Return m_xe
        End Get
        Set(value As Double)
            m_xe = value
        End Set
    End Property
    Public Property Ye() As Double
        Get
            Return m_ye
        End Get
        Set(value As Double)
            m_ye = value
        End Set
    End Property
    Public Property Ze() As Double
        Get
            Return m_ze
        End Get
        Set(value As Double)
            m_ze = value
        End Set
    End Property
End Class
''' <summary>
''' Settings for a helix feature: names to assign, plane codes, sizes, counts, direction flags and
''' its own SketchCI. It does not inherit EntitiesCI, and every field is NonSerialized.
''' </summary>
<Serializable()>
Public Class HelixCI
    <NonSerialized>
    Private m_strSketchName As String = "Rename"
    <NonSerialized>
    Private m_strHelixPlaneName As String = "RenameHelixPlaneName"
    <NonSerialized>
    Private m_HelixName As String
    <NonSerialized>
    Private m_strCutName As String
    <NonSerialized>
    Private m_Entities As Collection
    <NonSerialized>
    Private m_HelixPlane As PartFeaturesALL.PlanesCI
    <NonSerialized>
    Private m_StartPlane As PartFeaturesALL.PlanesCI
    <NonSerialized>
    Private m_ToothStartPlane As PartFeaturesALL.PlanesCI
    ''' <summary>
    ''' The four size values start at 0 and are stored without checks.
    ''' </summary>
    <NonSerialized>
    Private m_dblPlaneOffset As Double
    <NonSerialized>
    Private m_dblHelixDiameter As Double
    <NonSerialized>
    Private m_dblWormLead As Double
    <NonSerialized>
    Private m_dblHelixDepth As Double
    ''' <summary>
    ''' Thread and tooth counts start at 1 rather than 0, though the setters accept any Short,
    ''' including 0 or negative values.
    ''' </summary>
    <NonSerialized>
    Private m_intThreads As Short = 1
    <NonSerialized>
    Private m_intTeeth As Short = 1
    <NonSerialized>
    Private m_objSketch As New SketchCI
    <NonSerialized>
    Private m_dblYc As Double
    ''' <summary>
    ''' The three direction flags start False.
    ''' </summary>
    <NonSerialized>
    Private m_blnReversed As Boolean
    <NonSerialized>
    Private m_blnClockwise As Boolean
    <NonSerialized>
    Private m_blnFlipPlaneDirection As Boolean
    <NonSerialized>
    Private m_strToothPlaneName As String

    Public Property Reversed As Boolean
        Get
            Reversed = m_blnReversed
        End Get
        Set(ByVal value As Boolean)
            m_blnReversed = value
        End Set
    End Property
    Public Property Clockwise As Boolean
        Get
            Return m_blnClockwise
        End Get
        Set(ByVal value As Boolean)
            m_blnClockwise = value
        End Set
    End Property
    Public Property FlipPlaneDirection As Boolean
        Get
            FlipPlaneDirection = m_blnFlipPlaneDirection
        End Get
        Set(ByVal value As Boolean)
            m_blnFlipPlaneDirection = value
        End Set
    End Property
    Public Property intWormThreads() As Short
        Get
            Return m_intThreads
        End Get
        Set(ByVal value As Short)
            m_intThreads = value
        End Set
    End Property
    Public Property intTeeth() As Short
        Get
            Return m_intTeeth
        End Get
        Set(ByVal value As Short)
            m_intTeeth = value
        End Set
    End Property
    ''' <summary>
    ''' Set to the name of the sketch to be created in the part
    ''' </summary>
    Public Property SketchName() As String
        Get
            Return m_strSketchName
        End Get
        Set(ByVal value As String)
            m_strSketchName = value
        End Set
    End Property
    ''' <summary>
    ''' Set to the name of the plane to be created for the sketch
    ''' </summary>
    Public Property HelixPlaneName() As String
        Get
            Return m_strHelixPlaneName
        End Get
        Set(ByVal value As String)
            m_strHelixPlaneName = value
        End Set
    End Property
    ''' <summary>
    ''' m_strCutName is set to the name of the helix feature after it's created
    ''' </summary>
    Public Property CutName As String
        Get
            Return m_strCutName
        End Get
        Set(value As String)
            m_strCutName = value
        End Set
    End Property
    Public Property HelixPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_HelixPlane
        End Get
        Set(ByVal value As PartFeaturesALL.PlanesCI)
            m_HelixPlane = value
        End Set
    End Property
    Public Property HelixName() As String
        Get
            Return m_HelixName
        End Get
        Set(ByVal value As String)
            m_HelixName = value
        End Set
    End Property
    Public Property StartPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_StartPlane
        End Get
        Set(ByVal value As PartFeaturesALL.PlanesCI)
            m_StartPlane = value
        End Set
    End Property
    Public Property ToothStartPlane() As PartFeaturesALL.PlanesCI
        Get
            Return m_ToothStartPlane
        End Get
        Set(ByVal value As PartFeaturesALL.PlanesCI)
            m_ToothStartPlane = value
        End Set
    End Property
    Public Property ToothPlaneName() As String
        Get
            Return m_strToothPlaneName
        End Get
        Set(ByVal value As String)
            m_strToothPlaneName = value
        End Set
    End Property
    Public Property dblPlaneOffset() As Double
        Get
            Return m_dblPlaneOffset
        End Get
        Set(ByVal value As Double)
            m_dblPlaneOffset = value
        End Set
    End Property
    Public Property dblHelixDiameter() As Double
        Get
            Return m_dblHelixDiameter
        End Get
        Set(ByVal value As Double)
            m_dblHelixDiameter = value
        End Set
    End Property
    Public Property dblWormLead() As Double
        Get
            Return m_dblWormLead
        End Get
        Set(ByVal value As Double)
            m_dblWormLead = value
        End Set
    End Property
    Public Property dblHelixDepth() As Double
        Get
            Return m_dblHelixDepth
        End Get
        Set(ByVal value As Double)
            m_dblHelixDepth = value
        End Set
    End Property
    Public Property SketchCI() As SketchCI
        Get
            Return m_objSketch
        End Get
        Set(value As SketchCI)
            m_objSketch = value
        End Set
    End Property
    Public Property dblYc() As Double
        Get
            Return m_dblYc
        End Get
        Set(value As Double)
            m_dblYc = value
        End Set
    End Property
End Class
''' <summary>
''' Sketch descriptor: an entity collection, a name, a plane code and a 3 by 3 array of plane point
''' coordinates. The feature classes each hold one, and all of its fields are NonSerialized.
''' </summary>
<Serializable()>
Public Class SketchCI
    <NonSerialized>
    Private m_Entities As Collection
    <NonSerialized>
    Private m_strSketchName As String = "SketchCI.m_strSketchName"
    <NonSerialized>
    Private m_strExtrudeName As String = "SketchCI.m_strExtrudeName"
    <NonSerialized>
    Private m_Plane As PartFeaturesALL.PlanesCI
    <NonSerialized>
    Private m_dblPlanePoints(2, 2) As Double

    Public Property Entities() As Collection
        Get
            Return m_Entities
        End Get
        Set(ByVal value As Collection)
            m_Entities = value
        End Set
    End Property
    ''' <summary>
    ''' Set to the name of the sketch to be created in the part
    ''' </summary>
    Public Property SketchName() As String
        Get
            Return m_strSketchName
        End Get
        Set(ByVal value As String)
            m_strSketchName = value
        End Set
    End Property
    Public Property Plane() As PartFeaturesALL.PlanesCI
        Get
            Return m_Plane
        End Get
        Set(ByVal value As PartFeaturesALL.PlanesCI)
            m_Plane = value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Array over a Double(,) field, so the value assigned must be a two-dimensional
    ''' Double array; the getter returns the stored array itself, not a copy.
    ''' </summary>
    Public Property dblPlanePoints() As Array
        Get
            Return m_dblPlanePoints
        End Get
        Set(ByVal value As Array)
            m_dblPlanePoints = value
        End Set
    End Property
End Class
''' <summary>
''' Revolve feature: a sketch, an axis line, an angle, a depth, a cut flag and a name, each instance
''' creating its own SketchCI and LineCI.
''' </summary>
<Serializable()>
Public Class RevolveCI
    <NonSerialized>
    Private m_objSketch As New SketchCI
    <NonSerialized>
    Private m_Axis As New LineCI
    ''' <summary>
    ''' Starts False, and Name starts as "RevolveALL".
    ''' </summary>
    <NonSerialized>
    Private m_blnIsCut As Boolean = False
    <NonSerialized>
    Private m_strRevolveName As String = "RevolveALL"
    ''' <summary>
    ''' Stored as Single although Degrees is exposed as Double, so a set value is rounded to single
    ''' precision: 0.1 reads back as about 0.100000001490116.
    ''' </summary>
    <NonSerialized>
    Private m_sngDegrees As Single
    <NonSerialized>
    Private m_dblDepth As Double

    Public Property SketchCI() As SketchCI
        Get
            Return m_objSketch
        End Get
        Set(ByVal value As SketchCI)
            m_objSketch = value
        End Set
    End Property
    Public Property Degrees() As Double
        Get
            Return m_sngDegrees
        End Get
        Set(ByVal value As Double)
            m_sngDegrees = value
        End Set
    End Property
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(value As Boolean)
            m_blnIsCut = value
        End Set
    End Property
    Public Property Axis() As LineCI
        Get
            Return m_Axis
        End Get
        Set(ByVal value As LineCI)
            m_Axis = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strRevolveName
        End Get
        Set(ByVal value As String)
            m_strRevolveName = value
        End Set
    End Property
    Public Property Depth() As Double
        Get
            Return m_dblDepth
        End Get
        Set(ByVal value As Double)
            m_dblDepth = value
        End Set
    End Property
End Class
''' <summary>
''' Extrude feature settings: one sketch, two depths, an offset, flags for cut, single surface, flip
''' and direction reversal, a side value and a name; all fields are NonSerialized.
''' </summary>
<Serializable()>
Public Class ExtrudeCI
    <NonSerialized>
    Private m_objSketch As New SketchCI
    <NonSerialized>
    Private m_dblDepth1 As Double
    <NonSerialized>
    Private m_dblDepth2 As Double
    <NonSerialized>
    Private m_dblOffset As Double
    <NonSerialized>
    Private m_blnIsCut As Boolean = False
    <NonSerialized>
    Private m_blnIsSingleSurface As Boolean = False
    <NonSerialized>
    Private m_strExtrudeName As String = "ExtrudeCI"
    <NonSerialized>
    Private m_blnFlip As Boolean = False
    <NonSerialized>
    Private m_blnDirRev As Boolean = False
    ''' <summary>
    ''' Starts at 1, while the depths and offset start at 0 and every flag starts False.
    ''' </summary>
    <NonSerialized>
    Private m_intSESide As Short = 1

    Public Property SketchCI() As SketchCI
        Get
            Return m_objSketch
        End Get
        Set(ByVal value As SketchCI)
            m_objSketch = value
        End Set
    End Property
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(value As Boolean)
            m_blnIsCut = value
        End Set
    End Property
    Public Property Flip As Boolean
        Get
            Return m_blnFlip
        End Get
        Set(ByVal value As Boolean)
            m_blnFlip = value
        End Set
    End Property
    Public Property DirRev As Boolean
        Get
            Return m_blnDirRev
        End Get
        Set(ByVal value As Boolean)
            m_blnDirRev = value
        End Set
    End Property
    Public Property IsSingleSurface() As Boolean
        Get
            Return m_blnIsSingleSurface
        End Get
        Set(value As Boolean)
            m_blnIsSingleSurface = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strExtrudeName
        End Get
        Set(ByVal value As String)
            m_strExtrudeName = value
        End Set
    End Property
    Public Property Depth1() As Double
        Get
            Return m_dblDepth1
        End Get
        Set(ByVal value As Double)
            m_dblDepth1 = value
        End Set
    End Property
    Public Property Depth2() As Double
        Get
            Return m_dblDepth2
        End Get
        Set(ByVal value As Double)
            m_dblDepth2 = value
        End Set
    End Property
    Public Property Offset() As Double
        Get
            Return m_dblOffset
        End Get
        Set(ByVal value As Double)
            m_dblOffset = value
        End Set
    End Property
    Public Property intSESide As Short
        Get
            Return m_intSESide
        End Get
        Set(ByVal value As Short)
            m_intSESide = value
        End Set
    End Property
End Class
''' <summary>
''' Path descriptor holding loft-object and extrude collections, a name, a surface kind, a segment
''' count and a scale value named Inch.
''' </summary>
<Serializable()>
Public Class PathCI
    ''' <summary>
    ''' Both collections are created with the path, so callers can Add at once; items are numbered
    ''' from 1.
    ''' </summary>
    <NonSerialized>
    Private m_colLoftObjects As New Collection
    <NonSerialized>
    Private m_colExtrudes As New Collection
    <NonSerialized>
    Private m_strName As String = "PathName"
    <NonSerialized>
    Private m_enmPathSurface As PathSurface
    <NonSerialized>
    Private m_intSegments As Integer
    ''' <summary>
    ''' The field is Double but Inch is exposed as Single, so values pass through single precision
    ''' on both get and set; it starts at 1.
    ''' </summary>
    <NonSerialized>
    Private m_Inch As Double = 1

    Public Property Inch() As Single
        Get
            Return m_Inch
        End Get
        Set(ByVal value As Single)
            m_Inch = value
        End Set
    End Property
    Property enmPathSurface As PathSurface
        Get
            Return m_enmPathSurface
        End Get
        Set(ByVal value As PathSurface)
            m_enmPathSurface = value
        End Set
    End Property
    Public Property colLoftObjects() As Collection
        Get
            Return m_colLoftObjects
        End Get
        Set(ByVal value As Collection)
            m_colLoftObjects = value
        End Set
    End Property
    Public Property colExtrudes() As Collection
        Get
            Return m_colExtrudes
        End Get
        Set(ByVal value As Collection)
            m_colExtrudes = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
    Public Property intSegments() As Integer
        Get
            Return m_intSegments
        End Get
        Set(ByVal value As Integer)
            m_intSegments = value
        End Set
    End Property
End Class
''' <summary>
''' Loft settings: cut and surface flags, a name, a guide curve collection and a Short array. IsCut
''' starts True here, while ExtrudeCI and RevolveCI start False.
''' </summary>
<Serializable()>
Public Class LoftCI
    <NonSerialized>
    Private m_blnIsCut As Boolean = True
    <NonSerialized>
    Private m_blnIsSingleSurface As Boolean = False
    <NonSerialized>
    Private m_strName As String = "LoftALL"
    <NonSerialized>
    Private m_dblPlaneAngle() As Double
    ''' <summary>
    ''' Created with the loft, so callers can Add guide curves at once; items are numbered from 1.
    ''' </summary>
    <NonSerialized>
    Private m_colGuideCurves As New Collection()
    ''' <summary>
    ''' One-element array holding 0 at first; intSS hands out and replaces this same array
    ''' reference, so resizing means assigning a new array.
    ''' </summary>
    <NonSerialized>
    Private m_intSS(0) As Short
    <NonSerialized>
    Private m_blnDualSurface As Boolean = False
    Public Property isDualSurface() As Boolean
        Get
            Return m_blnDualSurface
        End Get
        Set(value As Boolean)
            m_blnDualSurface = value
        End Set
    End Property
    Public Property intSS() As Short()
        Get
            Return m_intSS
        End Get
        Set(value As Short())
            m_intSS = value
        End Set
    End Property
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(value As Boolean)
            m_blnIsCut = value
        End Set
    End Property
    Public Property IsSingleSurface() As Boolean
        Get
            Return m_blnIsSingleSurface
        End Get
        Set(value As Boolean)
            m_blnIsSingleSurface = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
    Public Property colGuideCurves() As Collection
        Get
            Return m_colGuideCurves
        End Get
        Set(ByVal value As Collection)
            m_colGuideCurves = value
        End Set
    End Property
End Class
''' <summary>
''' Sweep descriptor holding an indexed list of sketches, a cut flag and a name. Its own fields are
''' not marked NonSerialized, though each SketchCI it holds excludes its own fields.
''' </summary>
<Serializable()>
Public Class SweepCI
    ''' <summary>
    ''' Starts with one empty slot, so SketchesCI(0) returns Nothing until assigned.
    ''' </summary>
    Private m_objSketch(0) As SketchCI
    Private m_blnIsCut As Boolean = False
    Private m_strName As String

    ''' <summary>
    ''' Default property: sweep(i) reads or writes sketch i. The setter grows the array by at most
    ''' one element per call, so sketches must be assigned in order: with length 1, index 1 grows it
    ''' to 2 and succeeds, while index 3 grows it to 2 and then raises IndexOutOfRangeException.
    ''' </summary>
    Default Public Property SketchesCI(Index As Short) As SketchCI
        Get
            Return m_objSketch(Index)
        End Get
        Set(ByVal value As SketchCI)
            ' An array set to Nothing is recreated with a single slot, so only index 0 can be
            ' written in that call.
            If m_objSketch Is Nothing Then
                ReDim m_objSketch(0)
            Else
                If Index > m_objSketch.Length - 1 Then ReDim Preserve m_objSketch(m_objSketch.Length)
            End If
            m_objSketch(Index) = value
        End Set
    End Property
    Public Property IsCut() As Boolean
        Get
            Return m_blnIsCut
        End Get
        Set(ByVal value As Boolean)
            m_blnIsCut = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
End Class
''' <summary>
''' Pattern settings: a plane code, a PatternType, a repeat increment, a count and a name, all
''' NonSerialized.
''' </summary>
<Serializable()>
Public Class PatternCI
    <NonSerialized>
    Private m_Plane As PartFeaturesALL.PlanesCI
    <NonSerialized>
    Private m_intTeethToPattern As Short
    <NonSerialized>
    Private m_dblRepeatIncrement As Double
    <NonSerialized>
    Private m_strName As String
    ''' <summary>
    ''' Starts as None, value 0, just as Plane starts as Origin.
    ''' </summary>
    <NonSerialized>
    Private m_PattrenType As EntitiesCI.PatternType

    Public Property Plane() As PartFeaturesALL.PlanesCI
        Get
            Return m_Plane
        End Get
        Set(ByVal value As PartFeaturesALL.PlanesCI)
            m_Plane = value
        End Set
    End Property
    Public Property PatternType As EntitiesCI.PatternType
        Get
            Return m_PattrenType
        End Get
        Set(ByVal value As EntitiesCI.PatternType)
            m_PattrenType = value
        End Set
    End Property
    Public Property RepeatIncrement() As Double
        Get
            Return m_dblRepeatIncrement
        End Get
        Set(ByVal value As Double)
            m_dblRepeatIncrement = value
        End Set
    End Property
    Public Property TeethToPattern() As Short
        Get
            Return m_intTeethToPattern
        End Get
        Set(ByVal value As Short)
            m_intTeethToPattern = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
End Class
''' <summary>
''' Top-level part descriptor that owns one instance of each feature descriptor, a paths collection,
''' units, a part name and a cam axis. Most members are created with the object, so callers fill
''' them in place; each setter replaces the held instance outright.
''' </summary>
<Serializable()>
Public Class PartFeaturesALL
    ''' <summary>
    ''' Plane code used by HelixCI, SketchCI and PatternCI; an unset field of this type reads as
    ''' Origin because that member is 0, and Custom is -99.
    ''' </summary>
    Public Enum PlanesCI
        Origin = 0
        Front = 1
        Top = 2
        Right = 3
        ActiveSketch = 9
        Bottom = 10
        Custom = -99
    End Enum
    <NonSerialized>
    Private m_enmCamAxis As enmAxis
    Property CamAxis() As enmAxis
        Get
            Return m_enmCamAxis
        End Get
        Set(ByVal Value As enmAxis)
            m_enmCamAxis = Value
        End Set
    End Property

    <NonSerialized>
    Private m_colPaths As New Collection
    <NonSerialized>
    Private m_sngUnits As Single
    ''' <summary>
    ''' PartName starts as "Component".
    ''' </summary>
    <NonSerialized>
    Private m_strPartName As String = "Component"
    <NonSerialized>
    Private m_objBaseRevolve As New RevolveCI
    ''' <summary>
    ''' Likewise the four ExtrudeCI members, base, general, keyway and auxiliary, are separate
    ''' objects, each with its own SketchCI.
    ''' </summary>
    <NonSerialized>
    Private m_objBaseExtrude As New ExtrudeCI
    <NonSerialized>
    Private m_objExtrude As New ExtrudeCI
    <NonSerialized>
    Private m_objLoftCut As New LoftCI
    <NonSerialized>
    Private m_objSweep As New SweepCI
    <NonSerialized>
    Private m_objToothRevolve As New RevolveCI
    <NonSerialized>
    Private m_objPattern As New PatternCI
    <NonSerialized>
    Private m_objHub1 As New RevolveCI
    <NonSerialized>
    Private m_objHub2 As New RevolveCI
    <NonSerialized>
    Private m_objTaperBoreRevolve As New RevolveCI
    <NonSerialized>
    Private m_objKeyway As New ExtrudeCI
    <NonSerialized>
    Private m_objBushingRevolve As New RevolveCI
    <NonSerialized>
    Private m_colJoinedObjects As Collection
    <NonSerialized>
    Private m_objAuxiliary As New ExtrudeCI

    ''' <summary>
    ''' Returns an ExtrudeCI, not a SketchCI; its sketch is reached as AuxiliarySketch.SketchCI.
    ''' </summary>
    Public Property AuxiliarySketch() As ExtrudeCI
        Get
            Return m_objAuxiliary
        End Get
        Set(ByVal value As ExtrudeCI)
            m_objAuxiliary = value
        End Set
    End Property
    Public Property Keyway() As ExtrudeCI
        Get
            Return m_objKeyway
        End Get
        Set(ByVal value As ExtrudeCI)
            m_objKeyway = value
        End Set
    End Property

    Public Property HubRevolve1() As RevolveCI
        Get
            Return m_objHub1
        End Get
        Set(ByVal value As RevolveCI)
            m_objHub1 = value
        End Set
    End Property

    Public Property HubRevolve2() As RevolveCI
        Get
            Return m_objHub2
        End Get
        Set(ByVal value As RevolveCI)
            m_objHub2 = value
        End Set
    End Property

    Public Property TaperBoreRevolve() As RevolveCI
        Get
            Return m_objTaperBoreRevolve
        End Get
        Set(ByVal value As RevolveCI)
            m_objTaperBoreRevolve = value
        End Set
    End Property

    Public Property BushingRevolve() As RevolveCI
        Get
            Return m_objBushingRevolve
        End Get
        Set(ByVal value As RevolveCI)
            m_objBushingRevolve = value
        End Set
    End Property

    Public Property Units() As Single
        Get
            Return m_sngUnits
        End Get
        Set(ByVal value As Single)
            m_sngUnits = value
        End Set
    End Property
    Public Property PartName() As String
        Get
            Return m_strPartName
        End Get
        Set(ByVal value As String)
            m_strPartName = value
        End Set
    End Property
    Public Property LoftCut() As LoftCI
        Get
            Return m_objLoftCut
        End Get
        Set(ByVal value As LoftCI)
            m_objLoftCut = value
        End Set
    End Property
    Public Property Extrude() As ExtrudeCI
        Get
            Return m_objExtrude
        End Get
        Set(ByVal value As ExtrudeCI)
            m_objExtrude = value
        End Set
    End Property
    Public Property Sweep() As SweepCI
        Get
            Return m_objSweep
        End Get
        Set(ByVal value As SweepCI)
            m_objSweep = value
        End Set
    End Property
    Public Property Pattern() As PatternCI
        Get
            Return m_objPattern
        End Get
        Set(ByVal value As PatternCI)
            m_objPattern = value
        End Set
    End Property
    Public Property SketchRevolveTooth() As RevolveCI
        Get
            Return m_objToothRevolve
        End Get
        Set(ByVal value As RevolveCI)
            m_objToothRevolve = value
        End Set
    End Property
    Public Property SketchRevolveBase() As RevolveCI
        Get
            Return m_objBaseRevolve
        End Get
        Set(ByVal value As RevolveCI)
            m_objBaseRevolve = value
        End Set
    End Property
    Public Property SketchExtrudeBase() As ExtrudeCI
        Get
            Return m_objBaseExtrude
        End Get
        Set(ByVal value As ExtrudeCI)
            m_objBaseExtrude = value
        End Set
    End Property
    ''' <summary>
    ''' Created by caller: m_colJoinedObjects = New Collection
    ''' </summary>
    Public Property colJoinedObjects() As Collection
        Get
            Return m_colJoinedObjects
        End Get
        Set(ByVal value As Collection)
            m_colJoinedObjects = value
        End Set
    End Property
    Public Property colPaths() As Collection
        Get
            Return m_colPaths
        End Get
        Set(ByVal value As Collection)
            m_colPaths = value
        End Set
    End Property
End Class
