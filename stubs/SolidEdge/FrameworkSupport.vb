' Stand-in for Solid Edge (not a CAD system): the namespace SolidEdgeFrameworkSupport of the Solid
' Edge type libraries, the 2-D elements of a sketch with their relations, dimensions and
' patterns. Each element is kept in its profile's collection; nothing is solved.
Imports SolidEdgeFramework

Namespace SolidEdgeFrameworkSupport

    ''' <summary>Base of the 2-D elements: their Style, and Delete, which takes one out of its profile.</summary>
    Public MustInherit Class Geometry2d
        Inherits StandInObject
        Public ReadOnly Property Style As New GeometryStyle2d With {.Owner = Me}

        Public Sub Delete()
            Write(ToString() & ".Delete()")
            Unkeep()
        End Sub
    End Class

    Public Class Line2d
        Inherits Geometry2d
    End Class

    Public Class Circle2d
        Inherits Geometry2d
    End Class

    Public Class Arc2d
        Inherits Geometry2d
    End Class

    Public Class BSplineCurve2d
        Inherits Geometry2d
    End Class

    Public Class Lines2d
        Inherits StandInCollection(Of Line2d)

        Public Function AddBy2Points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Line2d
            ' Solid Edge draws a line with these endpoints, but this stub only logs the
            ' coordinates. The new Line2d keeps none of them, and the same holds for the circles,
            ' arcs and curves added below.
            Return Logged(Keep(New Line2d), Me, "AddBy2Points", x1, y1, x2, y2)
        End Function
    End Class

    ''' <summary>Lines drawn between two points; they go to the profile's Lines2d.</summary>
    Public Class SketchLines
        Inherits StandInObject
        Private ReadOnly m_Lines As Lines2d

        Public Sub New(Lines As Lines2d)
            m_Lines = Lines
        End Sub

        Public Function AddByTwoPoints(StartPoint As Point2d, EndPoint As Point2d) As Line2d
            Return Logged(m_Lines.Keep(New Line2d), Me, "AddByTwoPoints", StartPoint.X, StartPoint.Y, EndPoint.X, EndPoint.Y)
        End Function
    End Class

    Public Class Circles2d
        Inherits StandInCollection(Of Circle2d)

        Public Function AddByCenterRadius(x As Double, y As Double, Radius As Double) As Circle2d
            Return Logged(Keep(New Circle2d), Me, "AddByCenterRadius", x, y, Radius)
        End Function
    End Class

    Public Class Arcs2d
        Inherits StandInCollection(Of Arc2d)

        Public Function AddByCenterStartEnd(xCenter As Double, yCenter As Double, xStart As Double, yStart As Double, xEnd As Double, yEnd As Double) As Arc2d
            Return Logged(Keep(New Arc2d), Me, "AddByCenterStartEnd", xCenter, yCenter, xStart, yStart, xEnd, yEnd)
        End Function
    End Class

    Public Class BSplineCurves2d
        Inherits StandInCollection(Of BSplineCurve2d)

        Public Function AddByPoints(Order As Integer, ArraySize As Integer, Array As Object) As BSplineCurve2d
            Return Logged(Keep(New BSplineCurve2d), Me, "AddByPoints", Order, ArraySize, Array)
        End Function
    End Class

    Public Class GeometryStyle2d
        Inherits StandInObject
        Private m_intLinearColor As Integer, m_intDashStrokePercent As Integer, m_strDashName As String = "", m_dblWidth As Double

        Public Property LinearColor As Integer
            Get
                Return m_intLinearColor
            End Get
            Set(value As Integer)
                m_intLinearColor = value
                LogSet(Me, "LinearColor", value)
            End Set
        End Property

        Public Property DashStrokePercent As Integer
            Get
                Return m_intDashStrokePercent
            End Get
            Set(value As Integer)
                m_intDashStrokePercent = value
                LogSet(Me, "DashStrokePercent", value)
            End Set
        End Property

        Public Property DashName As String
            Get
                Return m_strDashName
            End Get
            Set(value As String)
                m_strDashName = value
                LogSet(Me, "DashName", value)
            End Set
        End Property

        Public Property Width As Double
            Get
                Return m_dblWidth
            End Get
            Set(value As Double)
                m_dblWidth = value
                LogSet(Me, "Width", value)
            End Set
        End Property
    End Class

    ''' <summary>A relation between sketch elements, as it was asked for.</summary>
    Public Class Relation2d
        Inherits StandInObject
        Friend Elements As Object()
    End Class

    Public Class Relations2d
        Inherits StandInCollection(Of Relation2d)

        Private Function Relate(strKind As String, ParamArray Elements() As Object) As Relation2d
            ' Solid Edge applies each relation by moving the related elements, but this stub only
            ' records the elements asked for and moves nothing.
            Return Logged(Keep(New Relation2d With {.m_strName = strKind, .Elements = Elements}), Me, strKind, Elements)
        End Function

        Public Function AddVertical(Element As Object) As Relation2d
            Return Relate("AddVertical", Element)
        End Function

        Public Function AddHorizontal(Element As Object) As Relation2d
            Return Relate("AddHorizontal", Element)
        End Function

        Public Function AddFix(Element As Object) As Relation2d
            Return Relate("AddFix", Element)
        End Function

        Public Function AddColinear(Element1 As Object, Element2 As Object) As Relation2d
            Return Relate("AddColinear", Element1, Element2)
        End Function

        Public Function AddParallel(Element1 As Object, Element2 As Object) As Relation2d
            Return Relate("AddParallel", Element1, Element2)
        End Function

        Public Function AddTangent(Element1 As Object, Element2 As Object) As Relation2d
            Return Relate("AddTangent", Element1, Element2)
        End Function

        Public Function AddConcentric(Element1 As Object, Element2 As Object) As Relation2d
            Return Relate("AddConcentric", Element1, Element2)
        End Function

        Public Function AddPerpendicular(Element1 As Object, Element2 As Object) As Relation2d
            Return Relate("AddPerpendicular", Element1, Element2)
        End Function
    End Class

    Public Class Dimension
        Inherits StandInObject
        Private m_strExposeName As String = ""

        Public Property ExposeName As String
            Get
                Return m_strExposeName
            End Get
            Set(value As String)
                m_strExposeName = value
                LogSet(Me, "ExposeName", value)
            End Set
        End Property
    End Class

    Public Class Dimensions
        Inherits StandInCollection(Of Dimension)

        Public Function AddDistanceBetweenObjects(Object1 As Object, x1 As Double, y1 As Double, z1 As Double, KeyPoint1 As Boolean,
                                                  Object2 As Object, x2 As Double, y2 As Double, z2 As Double, KeyPoint2 As Boolean) As Dimension
            ' Solid Edge measures and drives the distance between the two objects, but this stub
            ' makes a Dimension with no value and only logs the arguments.
            Return Logged(Keep(New Dimension), Me, "AddDistanceBetweenObjects", Object1, x1, y1, z1, KeyPoint1, Object2, x2, y2, z2, KeyPoint2)
        End Function

        Public Function AddLength(Object1 As Object) As Dimension
            Return Logged(Keep(New Dimension), Me, "AddLength", Object1)
        End Function
    End Class

    Public Class CircularPattern2d
        Inherits StandInObject
    End Class

    Public Class CircularPatterns2d
        Inherits StandInCollection(Of CircularPattern2d)

        Public Function AddByArc(xCenter As Double, yCenter As Double, xStart As Double, yStart As Double, Radius As Double, StartAngle As Double,
                                 Direction As Integer, Count As Integer, Spacing As Double) As CircularPattern2d
            Return Logged(Keep(New CircularPattern2d), Me, "AddByArc", xCenter, yCenter, xStart, yStart, Radius, StartAngle, Direction, Count, Spacing)
        End Function
    End Class

    Public Class RectangularPattern2d
        Inherits StandInObject
    End Class

    Public Class RectangularPatterns2d
        Inherits StandInCollection(Of RectangularPattern2d)

        Public Function Add(x As Double, y As Double, Width As Double, Height As Double, Angle As Double, XCount As Integer, YCount As Integer,
                            Count As Integer, XSpacing As Double, YSpacing As Double) As RectangularPattern2d
            Return Logged(Keep(New RectangularPattern2d), Me, "Add", x, y, Width, Height, Angle, XCount, YCount, Count, XSpacing, YSpacing)
        End Function
    End Class

End Namespace
