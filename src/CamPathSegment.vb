#Region "Imports"

Imports SolidEdgeGeometry
Imports System.ComponentModel

#End Region

''' <summary>
''' This Class will Hold a cam Path Segment Info
''' 1  -   The Segment Start and End Angles and Offsets.
''' 2  -   Motion Type for the Segment
''' 3-  Precision Factors used to create segments.
''' 4-  specialty keys like Constant Velocity, Terminal Velocity
'''     and Acceleration limits.
''' </summary>
<Serializable()> _
Public Class CamPathSegment
    ''' <summary>
    ''' Stored exactly as set. dblStartAngle and dblEndAngle read back rounded to one decimal,
    ''' while the truncation angles use these raw fields.
    ''' </summary>
    Private m_dblStartAngle As Double
    Private m_dblEndAngle As Double
    '  Segment Start and End Angle
    Private m_enmMotionType As SegmentType = SegmentType.By_Pass
    '  Segment Motion Type:  By_Pass, Cycloidal, Harmonic, etc....
    Private m_dblStartOffset As Double
    Private m_dblEndOffset As Double
    '  Segment Start and End Offset
    Private m_enmPrecision As enmPrecision = enmPrecision.Degree_One
    '  Segment Precision, used to structure the data array when 
    '  creating the path and also to determine locations form 
    '  point array to be plotted. 
    Private m_clrColor As String = "Black"
    ''' <summary>
    ''' Defaults to 1, so a segment has a weight even when none is assigned.
    ''' </summary>
    Private m_dblN As Double = 1
    ' holds the weight of a path if it goes
    ' through a cam track, used to determine cam
    ' strength and drive torque requirements. 
    Public CV As New clsCV
    'this object holds Info for Constant Velocity Segment
    Public TV As New clsTV
    Private m_dblUserPoints() As Double
    '  User Defined Motion Points for Standard PathDoc Only.
    <NonSerialized()> Private m_objPreviousSeg As CamPathSegment = Nothing
    <NonSerialized()> Private m_objNextSeg As CamPathSegment = Nothing
    ' points to prior segment
    ' points to Next segment
    <NonSerialized()> Private m_dblSegArray(,) As Double
    'holds Displacement,Velocity, Acceleration, Jerk
    <NonSerialized()> Private m_dblDB0(,) As Double
    'Prior holds Displacement,Velocity, Acceleration, Jerk
    <NonSerialized()> Private m_dblDB1(,) As Double
    'Prior holds Displacement,Velocity, Acceleration, Jerk
    <NonSerialized()> Private m_dblDB2(,) As Double
    'Prior holds Displacement,Velocity, Acceleration, Jerk
    <NonSerialized()> Private m_dblDB3(,) As Double
    'Prior holds Displacement,Velocity, Acceleration, Jerk
    Private m_dblStartTruncationCoef As Double
    Private m_dblEndTruncationCoef As Double
    'used to hold the starting and ending coefficients
    'used in the truncation of the Beginning and 
    'the end of a segment, Segments can be trucated
    'for many reasons. 
    Public Sub New()
    End Sub
#Region "Arrays"
    '  Motion Coeffecients, Starting and ending motion data.
    ' these array hold all of the points for plotting very high resolution
    ' curves,  used on non critical segments .
    '*******************************************************
#Region "Full Motion"
    ''' <summary>
    ''' Declared with upper bound 9, so each array has ten slots, 0 to 9. Only slot 0 of the
    ''' integer array is exposed, through intFullMotion.
    ''' </summary>
    Private m_intStreamS(9) As Integer
    Private m_dblStreamS(9) As Double
    ''' <summary>
    ''' All ten strings start empty rather than Nothing.
    ''' </summary>
    Private m_strStreamS() As String = {"", "", "", "", "", "", "", "", "", ""}
    Public Property intFullMotion() As Integer
        Get
            Return m_intStreamS(0)
        End Get

        Set(ByVal Value As Integer)
            m_intStreamS(0) = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Returns the step, in degrees, used to sample the segment. When the span is a whole
    ''' number of precision steps, the step is the precision itself. Otherwise the span is split
    ''' into a whole number of equal arcs near the precision, so the last point lands on the end
    ''' angle.
    ''' </summary>
    Public ReadOnly Property GetStepInc() As Double
        Get
            ' Used to set up the cam path
            ' segment
            Dim intPrecisionFactor As Integer
            Dim Angle1 As Double
            Dim Angle2 As Double
            Dim AngleInc As Double
            Dim AngleIntPart As Integer
            ' For this Int32-based enum the hash code is the member's value. So
            ' intPrecisionFactor is the precision in tenths of a degree, e.g. Degree_One gives
            ' 10, and 10 / 10 gives 1 step per degree.
            intPrecisionFactor = Me.enmPrecision.GetHashCode
            ' Both angles come from the rounded properties, so the span is measured to 0.1
            ' degree.
            Angle1 = Me.dblStartAngle
            Angle2 = Me.dblEndAngle
            ' set start and end angles
            Angle2 = Angle2 - Angle1
            ' set the delta angle to
            ' difference in angles
            ' which equals span of angles
            ' moved through by segment
            If (Math.Round(Angle2 * (10 / intPrecisionFactor), 4) = _
                 CDbl(Math.Round(CDec(CInt(Angle2 * (10 / intPrecisionFactor))), 4))) Then
                ' when angle are even multiples of precision angle.
                ' Divide each angle interval into equal points based on the degree
                ' value of precision interval
                Angle2 = Angle2 + 1 - 1
                ' 1 degree precision int= 10 
                ' 2 degree precision int= 20 
                AngleInc = Me.enmPrecision / 10
                'Update Angle Increment
            Else
                ' when the angles are not in even multiples of precision angles
                ' Divides each angle into equal arcs based on the resulting precision
                If CInt(Angle2) = 0 Then
                    AngleInc = Me.enmPrecision / 10
                Else
                    AngleInc = Angle2 / CInt(Angle2) / (10 / Me.enmPrecision)
                End If
                ' Example with Degree_Two on a 91 degree span: 91 * 0.5 = 45.5 is not whole,
                ' so the first step is 91 / 91 / 0.5 = 2. CInt(91 / 2) rounds 45.5 to the even
                ' 46, and the final step is 91 / 46, about 1.978. A 90 degree span takes the
                ' first branch and returns 2.
                AngleIntPart = CInt(Angle2 / AngleInc)
                If AngleIntPart = 0 Then
                    AngleIntPart = 1
                End If
                ' This Int value represents the number of arcs in the new segment.
                AngleInc = Angle2 / AngleIntPart
                ' the span of the segment is divided by the total arcs
            End If
            ' angle increment is returned
            Return AngleInc
        End Get
    End Property
    ''' <summary>
    ''' Get returns the stored array itself, not a copy, so writing into the returned array
    ''' changes this segment's data. The same holds for dblDB0 to dblDB3 and dblUserPoints.
    ''' </summary>
    Public Property dblSegArray() As Double(,)
    'holds Displacement,Velocity, Acceleration, Jerk
        Get
            Return Me.m_dblSegArray
        End Get
        Set(ByVal Value As Double(,))
            Me.m_dblSegArray = Value
        End Set
    End Property
    Public Property dblDB0() As Double(,)
    'holds Displacement,Velocity, Acceleration, Jerk
        Get
            Return Me.m_dblDB0
        End Get
        Set(ByVal Value As Double(,))
            Me.m_dblDB0 = Value

        End Set
    End Property
    Public Property dblDB1() As Double(,)
    'Prior holds Displacement,Velocity, Acceleration, Jerk
        Get
            Return Me.m_dblDB1
        End Get
        Set(ByVal Value As Double(,))
            Me.m_dblDB1 = Value
        End Set
    End Property
    Public Property dblDB2() As Double(,)
    'Prior holds Displacement,Velocity, Acceleration, Jerk
        Get
            Return Me.m_dblDB2
        End Get
        Set(ByVal Value As Double(,))
            Me.m_dblDB2 = Value
        End Set
    End Property

    Public Property dblDB3() As Double(,)
    'Prior holds Displacement,Velocity, Acceleration, Jerk
        Get
            Return Me.m_dblDB3
        End Get
        Set(ByVal Value As Double(,))
            Me.m_dblDB3 = Value

        End Set
    End Property
#End Region
#Region "Segment Color, name and Symbol"
    ''' <summary>
    ''' Holds the colour as a name string, "Black" by default, not a Color value.
    ''' </summary>
    Public Property Part_Color() As String
        Get
            Return m_clrColor
        End Get
        Set(ByVal Value As String)
            m_clrColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Short label: motion code, start and end angle to one decimal, then start and end offset
    ''' to four decimals, separated by spaces. For example, a cycloidal segment from 0 to 90
    ''' rising from 0 to 1.25 gives "Cyc 0.0 90.0 0.0000 1.2500". The value is a String although
    ''' typed Object.
    ''' </summary>
    Public ReadOnly Property Name() As Object
        Get
            Dim str As String = ""
            ' Every SegmentType member has a case here. A member added without one yields a
            ' label that begins with a space.
            Select Case Me.enmMotionType

                Case SegmentType.By_Pass
                    str = str & "BP"
                Case SegmentType.Constant_Acceleration
                    str = str & "CA"
                Case SegmentType.Constant_Velocity
                    str = str & "CV"
                Case SegmentType.Cycloidal
                    str = str & "Cyc"
                Case SegmentType.Cycloidal_Harmonic
                    str = str & "CH"
                Case SegmentType.Double_Harmonic_Fall
                    str = str & "HF2"
                Case SegmentType.Double_Harmonic_Rise
                    str = str & "HR2"
                Case SegmentType.Dwell
                    str = str & "Dw"
                Case SegmentType.User_Points
                    str = str & "UP"
                Case SegmentType.Harmonic
                    str = str & "Har"
                Case SegmentType.Harmonic_Cycloidal
                    str = str & "HC"
                Case SegmentType.Modified_Sine
                    str = str & "MS"
                Case SegmentType.Modified_Trapezoid
                    str = str & "MT"
                Case SegmentType.Polynomial_345
                    str = str & "P345"
                Case SegmentType.Polynomial_3456_fall
                    str = str & "P3456F"
                Case SegmentType.Polynomial_3456_rise
                    str = str & "P3456R"
                Case SegmentType.Polynomial_4567
                    str = str & "P4567"
                Case SegmentType.Polynomial_8th_Power_fall
                    str = str & "P8F"
                Case SegmentType.Polynomial_8th_Power_rise
                    str = str & "P8R"
                Case SegmentType.Terminal_Velocity
                    str = str & "TV"
            End Select
            ' Format follows the current culture, so the decimal separator can be a comma.
            str = str & " " & Format(Me.dblStartAngle, "0.0")
            str = str & " " & Format(Me.dblEndAngle, "0.0")
            str = str & " " & Format(Me.dblStartOffset, "0.0000")
            str = str & " " & Format(Me.dblEndOffset, "0.0000")
            Return str
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Default property: segment(camPath) returns the follower arm angle, in degrees, at the
    ''' segment's start offset. Path_Surface is compared as text against PathSurface member
    ''' names, so renaming a member breaks the match. An unmatched surface returns 0.
    ''' </summary>
    Default Public ReadOnly Property dblStartArmAngle(ByVal myCamPath As CamPath) As Double
        Get
            Dim dblArmAngle As Double
            Dim dblTempAngle As Double = 0
            Select Case myCamPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    Dim sin1 As Double = ((Me.dblStartOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength)
                    ' Prevent Domain error
                    If Math.Abs(sin1) <= 1 Then
                        ' Reached only when the ratio lies in -1 to 1. The radian result is
                        ' divided by pi/180 to give degrees.
                        dblTempAngle = Formulas.ArcSin((Me.dblStartOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength) / (Math.PI / 180)
                    Else
                        ' An offset beyond the arm's reach gives 0 degrees rather than an
                        ' exception.
                        dblTempAngle = 0
                    End If
                    ' A pivot at negative X mirrors the angle about 90 degrees, e.g. 30
                    ' becomes 150.
                    If myCamPath.dblPivotX < 0 Then 'pivot to right of track
                        dblTempAngle = 180 - dblTempAngle

                    End If
                    dblArmAngle = dblTempAngle

                Case (PathSurface.Top.ToString), (PathSurface.Bottom.ToString)
                    'Use the Law of Cosines to find the angle'
                    'opposite the pyramid side in an oblique triangle'
                    dblTempAngle = (Formulas.ObliqueTriangleSolveA(Me.dblStartOffset, myCamPath.dblArmLength,
                                    (Math.Sqrt(myCamPath.dblPivotY ^ 2 + myCamPath.dblPivotX ^ 2))))
                    ' The third side passed above is the pivot's distance from the origin,
                    ' sqrt(X^2 + Y^2), e.g. a pivot at (3, 4) gives 5. The radian result is
                    ' converted to degrees here.
                    dblArmAngle = dblTempAngle / (Math.PI / 180)

                Case (PathSurface.Upper.ToString), (PathSurface.Lower.ToString)

                    ' Same arcsine as the Cylinder case, but without the 180 degree mirror for
                    ' a negative pivot X.
                    dblTempAngle = Formulas.ArcSin((Me.dblStartOffset - myCamPath.dblPivotY) / myCamPath.dblArmLength)

                    dblArmAngle = dblTempAngle / (Math.PI / 180)

                Case Else

            End Select
            Return dblArmAngle
        End Get
    End Property

    ''' <summary>
    ''' Same calculation as the start and end arm angles, but for an offset supplied by the
    ''' caller. An unmatched surface returns 0.
    ''' </summary>
    Public ReadOnly Property dblArmAngleByOffset(ByVal myCamPath As CamPath, ByVal myOffset As Double) As Double
        Get
            Dim dblArmAngle As Double
            Dim sngTempAngle As Double = 0
            Select Case myCamPath.Path_Surface
                Case PathSurface.Cylinder.ToString

                    sngTempAngle = Formulas.ArcSin((myOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength) / (Math.PI / 180)
                    If myCamPath.dblPivotX < 0 Then 'pivot to right of track
                        sngTempAngle = 180 - sngTempAngle

                    End If
                    dblArmAngle = sngTempAngle

                Case (PathSurface.Top.ToString), (PathSurface.Bottom.ToString)
                    'Use the Law of Cosines to find the angle'
                    'opposite the pyramid side in an oblique triangle
                    sngTempAngle = (Formulas.ObliqueTriangleSolveA(myOffset, myCamPath.dblArmLength,
                        (Math.Sqrt((myCamPath.dblPivotY) ^ 2 + myCamPath.dblPivotX ^ 2))))
                    dblArmAngle = sngTempAngle / (Math.PI / 180)

                Case (PathSurface.Upper.ToString), (PathSurface.Lower.ToString)

                    sngTempAngle = Formulas.ArcSin((myOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength)
                    dblArmAngle = sngTempAngle / (Math.PI / 180)

                Case Else

            End Select
            Return dblArmAngle
        End Get
    End Property
    ''' <summary>
    ''' Uses dblEndOffset, so for a Dwell segment this equals the start arm angle.
    ''' </summary>
    Public ReadOnly Property dblEndArmAngle(ByVal myCamPath As CamPath) As Double
        Get
            Dim dblArmAngle As Double
            Dim dblTempAngle As Double = 0
            Select Case myCamPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    Dim cos2 As Double = ((Me.dblEndOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength)
                    ' Prevent Domain error
                    If Math.Abs(cos2) <= 1 Then
                        dblTempAngle = Formulas.ArcSin((Me.dblEndOffset - (myCamPath.dblPivotY)) / myCamPath.dblArmLength) / (Math.PI / 180)
                    Else
                        dblTempAngle = 0
                    End If
                    If myCamPath.dblPivotX < 0 Then 'pivot to right of track
                        dblTempAngle = 180 - dblTempAngle

                    End If
                    dblArmAngle = dblTempAngle

                Case (PathSurface.Top.ToString), (PathSurface.Bottom.ToString)
                    'Use the Law of Cosines to find the angle'
                    'opposite the pyramid side in an oblique triangle'
                    dblTempAngle = (Formulas.ObliqueTriangleSolveA(Me.dblEndOffset, myCamPath.dblArmLength,
                                    (Math.Sqrt(myCamPath.dblPivotY ^ 2 + myCamPath.dblPivotX ^ 2))))
                    dblArmAngle = dblTempAngle / (Math.PI / 180)

                Case (PathSurface.Upper.ToString), (PathSurface.Lower.ToString)

                    dblTempAngle = Formulas.ArcSin((Me.dblEndOffset - myCamPath.dblPivotY) / myCamPath.dblArmLength)

                    dblArmAngle = dblTempAngle / (Math.PI / 180)

                Case Else

            End Select
            Return dblArmAngle
        End Get
    End Property
    Public Property dblStartAngle() As Double
        Get
            ' Rounds to one decimal on every read, midpoint to even. The stored value keeps
            ' full precision, so a value set as 12.34 reads back as 12.3.
            Return Math.Round(Me.m_dblStartAngle, 1)
        End Get
        Set(ByVal Value As Double)
            Me.m_dblStartAngle = Value
        End Set
    End Property
    Public Property dblStartTruncationCoef() As Double
        Get
            Return Me.m_dblStartTruncationCoef
        End Get
        Set(ByVal Value As Double)
            Me.m_dblStartTruncationCoef = Value
        End Set
    End Property
    Public Property dblEndTruncationCoef() As Double
        Get
            Return Me.m_dblEndTruncationCoef
        End Get
        Set(ByVal Value As Double)
            Me.m_dblEndTruncationCoef = Value
        End Set
    End Property
    ''' <summary>
    ''' An angular length, not an absolute cam angle: the coefficient times the raw span. For
    ''' example, 0.1 on a 0 to 90 segment gives 9 degrees. Unrounded fields are used here,
    ''' unlike dblStartAngle and dblEndAngle.
    ''' </summary>
    ReadOnly Property dblStartTruncationAngle() As Double
        Get
            Return (Me.m_dblStartTruncationCoef * (Me.m_dblEndAngle - Me.m_dblStartAngle))
        End Get
    End Property
    ReadOnly Property dblEndTruncationAngle() As Double
        Get
            Return (Me.m_dblEndTruncationCoef * (Me.m_dblEndAngle - Me.m_dblStartAngle))
        End Get
    End Property
    Public Property dblUserPoints() As Double()

        Get
            Return Me.m_dblUserPoints
        End Get
        Set(ByVal Value As Double())
            Me.m_dblUserPoints = Value
        End Set
    End Property
    Public Property dblStartOffset() As Double

        Get
            Return Me.m_dblStartOffset
        End Get
        Set(ByVal Value As Double)
            Me.m_dblStartOffset = Value
        End Set
    End Property
    ''' <summary>
    ''' A Dwell holds one level, so its end offset reads as the start offset. A stored end
    ''' offset is kept while the type is Dwell and shows again if the type changes.
    ''' </summary>
    Public Property dblEndOffset() As Double

        Get
            If Me.enmMotionType = SegmentType.Dwell Then
                Return Me.dblStartOffset
            Else
                Return Me.m_dblEndOffset
            End If
        End Get
        Set(ByVal Value As Double)
            'only update End Offset if motion type is not Dwell
            If Me.enmMotionType = SegmentType.Dwell Then
                ' Setting the end offset of a Dwell moves the start offset, so the whole dwell
                ' shifts to the new level.
                Me.m_dblStartOffset = Value
            Else
                Me.m_dblEndOffset = Value
            End If
        End Set
    End Property

    Public Property dblEndAngle() As Double
        Get
            ' Rounded on read the same way as dblStartAngle.
            Return Math.Round(Me.m_dblEndAngle, 1)
        End Get
        Set(ByVal Value As Double)
            Me.m_dblEndAngle = Value
        End Set
    End Property
    Public Property enmMotionType() As SegmentType

        Get
            Return Me.m_enmMotionType
        End Get
        Set(ByVal Value As SegmentType)
            Me.m_enmMotionType = Value
        End Set
    End Property

    Public Property enmPrecision() As enmPrecision

        Get
            Return Me.m_enmPrecision
        End Get
        Set(ByVal Value As enmPrecision)
            Me.m_enmPrecision = Value
        End Set
    End Property
    ''' <summary>
    ''' Sample points per degree, the reciprocal of the step: 10 divided by the enum value. For
    ''' example, Degree_TwoTenths gives 5 and Degree_Two gives 0.5.
    ''' </summary>
    Public ReadOnly Property sngPrecisionFactor As Single

        Get
            ' A value outside the five members falls through and returns 0.
            Select Case Me.m_enmPrecision
                Case enmPrecision.Degree_0neTenth
                    Return CSng(10)
                Case enmPrecision.Degree_One
                    Return 1
                Case enmPrecision.Degree_OneHalf
                    Return CSng(2)
                Case enmPrecision.Degree_Two
                    Return CSng(0.5)
                Case enmPrecision.Degree_TwoTenths
                    Return 5
            End Select
        End Get
    End Property

    Public Property dblN() As Double
        Get
            Return Me.m_dblN
        End Get
        Set(ByVal Value As Double)
            Me.m_dblN = Value
        End Set
    End Property

    ''' <summary>
    ''' Equal offsets count as a rise, so a Dwell always reports True.
    ''' </summary>
    Public ReadOnly Property blnRise() As Boolean
        Get
            If Me.dblStartOffset > Me.dblEndOffset Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recomputed by CamFormulas from this segment's current settings on each read; nothing is
    ''' cached here.
    ''' </summary>
    Public ReadOnly Property dblMaxNegativeAccel() As Double
        Get
            Return CamFormulas.getMaxNegativeAccel(Me)
        End Get
    End Property
    Public ReadOnly Property dblMaxPositiveAccel() As Double
        Get
            Return CamFormulas.getMaxPositiveAccel(Me)
        End Get
    End Property
    Public ReadOnly Property dblMaxVelocity() As Double
        Get
            Return CamFormulas.getMaxVelocity(Me)
        End Get
    End Property
End Class
''' <summary>
''' Settings of a Constant Velocity segment, held in CamPathSegment.CV and serialized with it.
''' Browsable(False) hides each property from a PropertyGrid.
''' </summary>
<Serializable()> _
Public Class clsCV
    Private m_dblAccelerationAngle As Double
    Private m_dblDecelerationAngle As Double
    Private m_dblAccelerationDisplacement As Double
    Private m_dblDecelerationDisplacement As Double
    Private m_enmSymetry As ConfigureCV.Symmetrye
    ''' <summary>
    ''' The motion type starts as Cycloidal until set.
    ''' </summary>
    Private m_MotionType As ConfigureCV.MotionType = ConfigureCV.MotionType.Cycloidal
    Private m_dblVelocityCV As Double
    Private m_dblTimeAtCV As Double
    Private m_dblDisplacementAtCV As Double

    <Browsable(False)> Public Property dblDisplacementAtCV() As Double
        Get
            Return Me.m_dblDisplacementAtCV
        End Get
        Set(ByVal Value As Double)
            Me.m_dblDisplacementAtCV = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTimeAtCV() As Double
        Get
            Return Me.m_dblTimeAtCV
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTimeAtCV = Value
        End Set
    End Property

    <Browsable(False)> Public Property dblVelocityCV() As Double
        Get
            Return Me.m_dblVelocityCV
        End Get
        Set(ByVal Value As Double)
            Me.m_dblVelocityCV = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblAccelerationAngle() As Double
        Get
            Return Me.m_dblAccelerationAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblAccelerationAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblAccelerationDisplacement() As Double
        Get
            Return Me.m_dblAccelerationDisplacement
        End Get
        Set(ByVal Value As Double)
            Me.m_dblAccelerationDisplacement = Value
        End Set
    End Property

    <Browsable(False)> Public Property dblDecelerationAngle() As Double
        Get
            Return Me.m_dblDecelerationAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblDecelerationAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblDecelerationDisplacement() As Double
        Get
            Return Me.m_dblDecelerationDisplacement
        End Get
        Set(ByVal Value As Double)
            Me.m_dblDecelerationDisplacement = Value
        End Set
    End Property

    <Browsable(False)> Public Property Motion_Type() As ConfigureCV.MotionType
        Get
            Return m_MotionType
        End Get
        Set(ByVal Value As ConfigureCV.MotionType)
            Me.m_MotionType = Value
        End Set
    End Property
    <Browsable(False)> Public Property a_Symmetry() As ConfigureCV.Symmetrye
        Get
            Return Me.m_enmSymetry
        End Get
        Set(ByVal Value As ConfigureCV.Symmetrye)
            Me.m_enmSymetry = Value
        End Set
    End Property
End Class
''' <summary>
''' Settings of a Terminal Velocity segment, held in CamPathSegment.TV and serialized with it.
''' Its properties are hidden from a PropertyGrid.
''' </summary>
<Serializable()> _
Public Class clsTV

    ''' <summary>
    ''' The angle coefficient starts at 0.2 and the displacement coefficient at 0.1 until set.
    ''' </summary>
    Private m_dblTV_AngleCoef As Double = 0.2
    Private m_dblTV_DisplacementCoef As Double = 0.1
    Private m_MotionType As ConfigureTV.MotionType = ConfigureTV.MotionType.Cycloidal
    Private m_dblSegmentTime As Double
    Private m_dblSegmentDisplacement As Double
    Private m_dblSegmentAngle As Double
    Private m_TreminalLocation As ConfigureTV.TerminalLocation _
        = ConfigureTV.TerminalLocation.At_Start_of_Segment
    Private m_dblTVStartAngle As Double
    Private m_dblTVStartOffset As Double
    Private m_dblTVEndOffset As Double
    Private m_dblTVEndAngle As Double
    ' Arm angles of the terminal-velocity stretch, set by frmTerminalVelocity.Apply and when a cam
    ' is opened. Not saved, so the saved shape of the segment stays as it was.
    <NonSerialized()> Private m_dblTVStartArmAngle As Double
    <NonSerialized()> Private m_dblTVEndArmAngle As Double

    <Browsable(False)> Public Property dblTVStartArmAngle() As Double
        Get
            Return Me.m_dblTVStartArmAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVStartArmAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTVEndArmAngle() As Double
        Get
            Return Me.m_dblTVEndArmAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVEndArmAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTVStartAngle() As Double
        Get
            Return Me.m_dblTVStartAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVStartAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTVStartOffset() As Double
        Get
            Return Me.m_dblTVStartOffset
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVStartOffset = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTVEndOffset() As Double
        Get
            Return Me.m_dblTVEndOffset
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVEndOffset = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTVEndAngle() As Double
        Get
            Return Me.m_dblTVEndAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTVEndAngle = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTV_AngleCoef() As Double
        Get
            Return Me.m_dblTV_AngleCoef
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTV_AngleCoef = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblTV_DisplacementCoef() As Double
        Get
            Return Me.m_dblTV_DisplacementCoef
        End Get
        Set(ByVal Value As Double)
            Me.m_dblTV_DisplacementCoef = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblSegmentTime() As Double
        Get
            Return Me.m_dblSegmentTime
        End Get
        Set(ByVal Value As Double)
            Me.m_dblSegmentTime = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblSegmentDisplacement() As Double
        Get
            Return Me.m_dblSegmentDisplacement
        End Get
        Set(ByVal Value As Double)
            Me.m_dblSegmentDisplacement = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblSegmentAngle() As Double
        Get
            Return Me.m_dblSegmentAngle
        End Get
        Set(ByVal Value As Double)
            Me.m_dblSegmentAngle = Value
        End Set
    End Property

    <Browsable(False)> Public Property Motion_Type() As ConfigureTV.MotionType
        Get
            Return m_MotionType
        End Get
        Set(ByVal Value As ConfigureTV.MotionType)
            Me.m_MotionType = Value
        End Set
    End Property

End Class

#Region "enumerations"
'common enumerations

Public Enum CT
    Offset          'enumeration values
    Angle
    RiseSegment
    BetaSegment
    Velocity
    Acceleration
    PressureAngle
    Torque
    NormalForce
    RadiusCurvature
    StressContact
    Jerk
    NormalAngle
    PressureAngleArm
End Enum
Public Enum DirectionLinear
    Right_to_Left = 0
    Left_to_Right = 1
End Enum
Public Enum DirectionRotational
    ClockWise = 0
    CounterClockWise = 1
End Enum

Public Enum FileType
    Text
    Excel
    DXF
End Enum
Public Enum PathType
    ' these apply to 3 dimensional Cam Paths
    Positive
    ' cylinderical tracks.
    Upper
    ' When Normal angled is ignored
    Lower
    ' Equivalent to outside floating
    ' Creates the Same Track on surfaces
    ' as the PathType:=Outside
    Inside
    ' creates toolpath when passed 
    ' through the CreateCamPaths.
    Inside_Surface_Only
    Outside
    Inside_Positive
    Inside_Positive_with_Arc
    Twist_Trax

End Enum

''' <summary>
''' The arm angle properties match Path_Surface against these names as text, so the names
''' themselves must stay as they are.
''' </summary>
Public Enum PathSurface
    ' for cylinder locations
    ' the four paths are located in the
    ' Upper Lower Inside Outside
    Cylinder
    Top
    Bottom
    Upper
    Lower
End Enum

#End Region

#Region "Units"
Public Enum ciUnits
    Inches
    Metric
End Enum
#End Region
Public Enum CadUnits
    ciMM
    ciCM
    ciM
    ciIN
    ciFT
    ciFtIn
End Enum
Public Enum FullMotion
    Full_Motion
    Acceleration_Only
    Deceleration_Only
End Enum
''' <summary>
''' Values are tenths of a degree per step: 1 = 0.1, 2 = 0.2, 5 = 0.5, 10 = 1, 20 = 2.
''' GetStepInc and sngPrecisionFactor depend on these numbers.
''' </summary>
Public Enum enmPrecision
    Degree_0neTenth = 1
    Degree_TwoTenths = 2
    Degree_OneHalf = 5
    Degree_One = 10
    Degree_Two = 20
    Degree_Five = 50
    Degree_Ten = 100
End Enum
Public Enum enmCoolant
    None
    Mist
    Flood
End Enum
Public Enum enmNHQ
    N = 2
    H = 1
    Q = 0
End Enum
Public Enum enmMillDirection
    Climb_Mill
    Conventional_Mill
End Enum
Public Enum enmCuts
    Finish_Cut_Only
    Rough_Cut_Only
    Finish_and_Rough_Cuts
End Enum
Public Enum PathsToCreate
    SingleSurfaceOnly
    SegmentsOnly
    SegmentsAndSS

End Enum


#Region "Segment Properties"
''' <summary>
''' Name has a label for each member. By_Pass, value 0, is the motion type of a new segment.
''' </summary>
Public Enum SegmentType
    By_Pass
    Dwell
    Cycloidal
    Harmonic
    Modified_Sine
    Modified_Trapezoid
    Cycloidal_Harmonic
    Harmonic_Cycloidal
    Constant_Velocity
    Terminal_Velocity
    Polynomial_8th_Power_rise
    Polynomial_8th_Power_fall
    Polynomial_345
    Polynomial_4567
    Polynomial_3456_rise
    Polynomial_3456_fall
    Constant_Acceleration
    Double_Harmonic_Rise
    Double_Harmonic_Fall
    User_Points
End Enum
''' <summary>
''' The dual-follower code the formulas also write as literals: 2 outer/top/upper (+half the separation), 3 inner/bottom/lower (-half).
''' </summary>
Public Enum enmDualPosition
    DualPositionOuter = 2
    DualPositionInner = 3
End Enum
Public Enum Assembly_Positions
    imgDualTop = 2
    imgDualBottom = 3
End Enum
Public Enum Surface
    Upper = 2
    Lower = 3
End Enum
''' <summary>
''' Columns of the CalcOffsets table of a linear path: 0 the position along the blank (from the cam angle), 2 the sideways value.
''' </summary>
Public Enum enmPathArray
    Angle = 0
    angleY = 2
End Enum
Public Enum enmCutSurface
    Center_only
    Upper_or_Outer_Surface_Only
    Lower_or_Inner_Surface_Only
    Center_Upper_and_Lower_Surfaces
End Enum

''' <summary>
''' Other is 0, so an unassigned value reads as Other.
''' </summary>
Public Enum ComponentActiveType
    ComponentActive = 1
    AnnotationSelectorActive = 2
    Options = 3
    Registration = 4
    PathActive = 5
    Other = 0
End Enum

Public Enum CutSurface
    Center
    Inside
    Outside
    Upper
    Lower

End Enum


#End Region
#Region "Machine XYZ Codes"
Public Enum enmMachineController
    Generic_G_Code = 0
    HAAS = 1
    MAZAK = 2
    Heidenhain = 3
End Enum
#End Region
