' Stand-in for Solid Edge (not a CAD system): the namespace SolidEdgePart of the Solid Edge type
' libraries, the part document with its planes, sketches (profiles), models and features. Each
' feature keeps what it was made from; nothing is solved or computed.
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry

Namespace SolidEdgePart

    Public Enum FeaturePropertyConstants
        igLeft = 1
        igRight = 2
        igSymmetric = 3
    End Enum

    Public Enum ReferenceElementConstants
        igLeft = 1
        igRight = 2
    End Enum

    Public Enum CoordinateSystemFeatureConstants
        igCoordinateSystemXAxis = 1
    End Enum

    Public Enum PointTypeConstants
        igFreePoint = 1
    End Enum

    Public Enum KeypointEndConditionConstants
        igKeyPointTangentEndDirection = 1
        igKeyPointTangentCubicParabolic = 2
    End Enum

    Public Enum ModelingModeConstants
        seModelingModeOrdered = 2
    End Enum

    Public Class PartDocument
        Inherits SolidEdgeDocument
        Private m_ModelingMode As ModelingModeConstants
        Private m_strComponentName As String = ""

        Public ReadOnly Property Models As New Models With {.Owner = Me}
        Public ReadOnly Property RefPlanes As New RefPlanes With {.Owner = Me}
        Public ReadOnly Property CoordinateSystems As New CoordinateSystems With {.Owner = Me}
        Public ReadOnly Property Constructions As New Constructions With {.Owner = Me}
        Public ReadOnly Property ProfileSets As New ProfileSets With {.Owner = Me}
        Public ReadOnly Property Sketches As New Sketches With {.Owner = Me}

        Public Property ModelingMode As ModelingModeConstants
            Get
                Return m_ModelingMode
            End Get
            Set(value As ModelingModeConstants)
                m_ModelingMode = value
                LogSet(Me, "ModelingMode", value)
            End Set
        End Property

        Public Property ComponentName As String
            Get
                Return m_strComponentName
            End Get
            Set(value As String)
                m_strComponentName = value
                LogSet(Me, "ComponentName", value)
            End Set
        End Property
    End Class

    ''' <summary>The three base planes come with the document: 1 top (XY), 2 right (YZ), 3 front (XZ).</summary>
    Public Class RefPlanes
        Inherits StandInCollection(Of RefPlane)

        Public Sub New()
            For Each strName In {"Top (XY)", "Right (YZ)", "Front (XZ)"}
                Keep(New RefPlane With {.m_strName = strName})
            Next
        End Sub

        Public Function AddParallelByDistance(ParentPlane As Object, Distance As Double, Optional NormalSide As ReferenceElementConstants = ReferenceElementConstants.igRight) As RefPlane
            ' Solid Edge places the new plane at Distance from ParentPlane, but this stub only
            ' records the parent, distance and side, and the plane has no position.
            Return Logged(Keep(New RefPlane With {.Parent = ParentPlane, .Distance = Distance, .NormalSide = NormalSide}), Me, "AddParallelByDistance", ParentPlane, Distance, NormalSide)
        End Function

        Public Function AddBy3Points(NumberOfPoints As Integer, Elements As Object, KeyPoints As Object, Flip As Boolean) As RefPlane
            Return Logged(Keep(New RefPlane With {.Parent = Elements}), Me, "AddBy3Points", NumberOfPoints, Elements, KeyPoints, Flip)
        End Function
    End Class

    Public Class RefPlane
        Inherits StandInObject
        Friend Parent As Object, Distance As Double, NormalSide As ReferenceElementConstants
        Private m_blnVisible As Boolean = True

        Public Property Visible As Boolean
            Get
                Return m_blnVisible
            End Get
            Set(value As Boolean)
                m_blnVisible = value
                LogSet(Me, "Visible", value)
            End Set
        End Property
    End Class

    Public Class RefAxis
        Inherits StandInObject
        Friend Line As Object
    End Class

    Public Class CoordinateSystems
        Inherits StandInCollection(Of CoordinateSystem)

        Public Function Add(OriginX As Double, OriginY As Double, OriginZ As Double, AngleX As Double, AngleY As Double, AngleZ As Double) As CoordinateSystem
            Return Logged(Keep(New CoordinateSystem), Me, "Add", OriginX, OriginY, OriginZ, AngleX, AngleY, AngleZ)
        End Function
    End Class

    Public Class CoordinateSystem
        Inherits StandInObject
        Private m_blnVisible As Boolean = True
        Private ReadOnly m_XAxis As New Edge

        Public Property Visible As Boolean
            Get
                Return m_blnVisible
            End Get
            Set(value As Boolean)
                m_blnVisible = value
                LogSet(Me, "Visible", value)
            End Set
        End Property

        Public Function Axis(AxisType As CoordinateSystemFeatureConstants) As Object
            ' Solid Edge returns the axis chosen by AxisType, but this stub returns the same Edge
            ' for any AxisType. That Edge is made with the coordinate system and is never changed.
            Return Logged(m_XAxis, Me, "Axis", AxisType)
        End Function
    End Class

    Public Class ProfileSets
        Inherits StandInCollection(Of ProfileSet)

        Public Function Add() As ProfileSet
            Return Logged(Keep(New ProfileSet), Me, "Add")
        End Function
    End Class

    Public Class ProfileSet
        Inherits StandInObject
        Public ReadOnly Property Profiles As New Profiles With {.Owner = Me}
    End Class

    Public Class Sketches
        Inherits StandInCollection(Of Sketch)

        Public Function Add() As Sketch
            Return Logged(Keep(New Sketch), Me, "Add")
        End Function
    End Class

    Public Class Sketch
        Inherits StandInObject
        Public ReadOnly Property Profiles As New Profiles With {.Owner = Me}
    End Class

    Public Class Profiles
        Inherits StandInCollection(Of Profile)

        Public Function Add(pRefPlaneDisp As Object) As Profile
            Return Logged(Keep(New Profile With {.Plane = pRefPlaneDisp}), Me, "Add", pRefPlaneDisp)
        End Function
    End Class

    ''' <summary>A sketch on a plane: its 2-D elements, relations and dimensions.</summary>
    Public Class Profile
        Inherits StandInObject
        Friend Plane As Object
        Private m_blnVisible As Boolean = True

        Public ReadOnly Property Lines2d As New Lines2d With {.Owner = Me}
        Public ReadOnly Property SketchLines As New SketchLines(Lines2d) With {.Owner = Me}
        Public ReadOnly Property Circles2d As New Circles2d With {.Owner = Me}
        Public ReadOnly Property Arcs2d As New Arcs2d With {.Owner = Me}
        Public ReadOnly Property BSplineCurves2d As New BSplineCurves2d With {.Owner = Me}
        Public ReadOnly Property Relations2d As New Relations2d With {.Owner = Me}
        Public ReadOnly Property Dimensions As New Dimensions With {.Owner = Me}
        Public ReadOnly Property CircularPatterns2d As New CircularPatterns2d With {.Owner = Me}
        Public ReadOnly Property RectangularPatterns2d As New RectangularPatterns2d With {.Owner = Me}

        Public Property Visible As Boolean
            Get
                Return m_blnVisible
            End Get
            Set(value As Boolean)
                m_blnVisible = value
                LogSet(Me, "Visible", value)
            End Set
        End Property

        ''' <summary>The lines, circles, arcs and curves drawn on this profile.</summary>
        Friend Function Elements() As List(Of StandInObject)
            Dim list As New List(Of StandInObject)
            list.AddRange(Lines2d.Items)
            list.AddRange(Circles2d.Items)
            list.AddRange(Arcs2d.Items)
            list.AddRange(BSplineCurves2d.Items)
            Return list
        End Function

        ''' <summary>Closes the sketch: 0 when it holds elements to build a feature from, 1 when it is empty.</summary>
        Public Function [End](ValidationCriteria As Integer) As Integer
            ' Solid Edge checks the profile against ValidationCriteria, for example whether it is
            ' closed, and answers nonzero when it fails. This stub answers 0 for any profile that
            ' holds at least one line, circle, arc or curve, even an open one, and answers 1 only
            ' for an empty profile.
            Return Logged(If(Elements.Count > 0, 0, 1), Me, "End", ValidationCriteria)
        End Function

        Public Function SetAxisOfRevolution(lineforaxis As Object) As RefAxis
            Return Logged(New RefAxis With {.Line = lineforaxis}, Me, "SetAxisOfRevolution", lineforaxis)
        End Function
    End Class

    Public Class Constructions
        Inherits StandInObject
        Public ReadOnly Property KeyPointCurves As New KeyPointCurves With {.Owner = Me}
    End Class

    Public Class KeyPointCurves
        Inherits StandInCollection(Of KeyPointCurve)

        Public Function AddEx(NumberOfPoints As Integer, PointTypes As Object, Anchors As Object, KeyPointTypes As Object, Points As Object,
                              StartCondition As KeypointEndConditionConstants, EndCondition As KeypointEndConditionConstants) As KeyPointCurve
            Return Logged(Keep(New KeyPointCurve With {.Points = Points}), Me, "AddEx", NumberOfPoints, PointTypes, Anchors, KeyPointTypes, Points, StartCondition, EndCondition)
        End Function
    End Class

    Public Class KeyPointCurve
        Inherits StandInObject
        Friend Points As Object
    End Class

    Public Class Models
        Inherits StandInCollection(Of Model)

        Public Function AddFiniteExtrudedProtrusion(NumberOfProfiles As Integer, ProfileArray As Object, ProfilePlaneSide As FeaturePropertyConstants, ExtrusionDistance As Double) As Model
            ' Solid Edge builds a solid from the profiles here, but this stub only keeps
            ' ProfileArray in a single ExtrudedProtrusion. No body is built, and the distance and
            ' side are only logged; the revolved and swept variants below work the same way.
            Dim m = Keep(New Model)
            m.ExtrudedProtrusions.Keep(New ExtrudedProtrusion With {.Profiles = ProfileArray})
            Return Logged(m, Me, "AddFiniteExtrudedProtrusion", NumberOfProfiles, ProfileArray, ProfilePlaneSide, ExtrusionDistance)
        End Function

        Public Function AddFiniteRevolvedProtrusion(NumberOfProfiles As Integer, ProfileArray As Object, ReferenceAxis As Object, ProfilePlaneSide As Integer, AngleofRevolution As Double) As Model
            Dim m = Keep(New Model)
            m.RevolvedProtrusions.Keep(New RevolvedProtrusion With {.Profiles = ProfileArray, .NumberOfProfiles = NumberOfProfiles})
            Return Logged(m, Me, "AddFiniteRevolvedProtrusion", NumberOfProfiles, ProfileArray, ReferenceAxis, ProfilePlaneSide, AngleofRevolution)
        End Function

        Public Function AddSweptProtrusion(NumCurves As Integer, TraceCurves As Object, TraceCurveTypes As Object, NumSections As Integer, CrossSections As Object,
                                           CrossSectionTypes As Object, Origins As Object, SegmentMaps As Object, MaterialSide As FeaturePropertyConstants,
                                           StartExtentType As Integer, StartExtentDistance As Double, StartSurfOrRefPlane As Object,
                                           EndExtentType As Integer, EndExtentDistance As Double, EndSurfOrRefPlane As Object) As Model
            Dim m = Keep(New Model)
            m.SweptProtrusions.Keep(New SweptProtrusion With {.Profiles = CrossSections})
            Return Logged(m, Me, "AddSweptProtrusion", NumCurves, TraceCurves, TraceCurveTypes, NumSections, CrossSections, CrossSectionTypes, Origins,
                          SegmentMaps, MaterialSide, StartExtentType, StartExtentDistance, StartSurfOrRefPlane, EndExtentType, EndExtentDistance, EndSurfOrRefPlane)
        End Function
    End Class

    ''' <summary>A body: the feature that started it and the features added to it.</summary>
    Public Class Model
        Inherits Feature
        Public ReadOnly Property ExtrudedProtrusions As New ExtrudedProtrusions With {.Owner = Me}
        Public ReadOnly Property RevolvedProtrusions As New RevolvedProtrusions With {.Owner = Me}
        Public ReadOnly Property SweptProtrusions As New SweptProtrusions With {.Owner = Me}
        Public ReadOnly Property ExtrudedCutouts As New ExtrudedCutouts With {.Owner = Me}
        Public ReadOnly Property RevolvedCutouts As New RevolvedCutouts With {.Owner = Me}
        Public ReadOnly Property Patterns As New Patterns With {.Owner = Me}
    End Class

    ''' <summary>Base of the features: the profiles they were made from and Suppress.</summary>
    Public MustInherit Class Feature
        Inherits StandInObject
        Friend Profiles As Object
        Private m_blnSuppress As Boolean

        Public Property Suppress As Boolean
            Get
                Return m_blnSuppress
            End Get
            Set(value As Boolean)
                m_blnSuppress = value
                LogSet(Me, "Suppress", value)
            End Set
        End Property
    End Class

    Public Class ExtrudedProtrusions
        Inherits StandInCollection(Of ExtrudedProtrusion)
    End Class

    Public Class ExtrudedProtrusion
        Inherits Feature
    End Class

    Public Class RevolvedProtrusions
        Inherits StandInCollection(Of RevolvedProtrusion)
    End Class

    Public Class RevolvedProtrusion
        Inherits Feature
        Friend NumberOfProfiles As Integer

        ''' <summary>One edge for each element of the revolved profiles, in the order they were drawn.</summary>
        Public Function Edges(EdgeType As FeatureTopologyQueryTypeConstants) As Edges
            ' Solid Edge answers with the edges of the revolved solid, but this stub makes one
            ' Edge per sketch element of the first NumberOfProfiles profiles and ignores EdgeType.
            ' Each Edge has its Source set to that element. For example, one profile with an arc
            ' and two lines gives three edges: first the two lines, then the arc, because Elements
            ' lists lines, circles, arcs and then curves.
            Dim result As New Edges
            For i = 0 To NumberOfProfiles - 1
                Dim p As Profile = TryCast(Profiles(i), Profile)
                If p IsNot Nothing Then
                    For Each element In p.Elements
                        result.Keep(New Edge With {.Source = element})
                    Next
                End If
            Next
            Return Logged(result, Me, "Edges", EdgeType)
        End Function
    End Class

    Public Class SweptProtrusions
        Inherits StandInCollection(Of SweptProtrusion)
    End Class

    Public Class SweptProtrusion
        Inherits Feature
    End Class

    Public Class ExtrudedCutouts
        Inherits StandInCollection(Of ExtrudedCutout)

        ''' <summary>
        ''' Solid Edge removes material from the model here, but this stub removes nothing. It keeps
        ''' only the profile and logs the depth and the sides.
        ''' </summary>
        Public Function AddFinite(Profile As Object, ProfileSide As Integer, ProfilePlaneSide As FeaturePropertyConstants, Depth As Double) As ExtrudedCutout
            Return Logged(Keep(New ExtrudedCutout With {.Profiles = Profile}), Me, "AddFinite", Profile, ProfileSide, ProfilePlaneSide, Depth)
        End Function

        Public Function AddThroughAll(Profile As Object, ProfileSide As Integer, ProfilePlaneSide As FeaturePropertyConstants) As ExtrudedCutout
            Return Logged(Keep(New ExtrudedCutout With {.Profiles = Profile}), Me, "AddThroughAll", Profile, ProfileSide, ProfilePlaneSide)
        End Function
    End Class

    Public Class ExtrudedCutout
        Inherits Feature
    End Class

    Public Class RevolvedCutouts
        Inherits StandInCollection(Of RevolvedCutout)

        Public Function AddFinite(Profile As Object, Axis As Object, ProfileSide As Integer) As RevolvedCutout
            Return Logged(Keep(New RevolvedCutout With {.Profiles = Profile}), Me, "AddFinite", Profile, Axis, ProfileSide)
        End Function
    End Class

    Public Class RevolvedCutout
        Inherits Feature
    End Class

    Public Class Patterns
        Inherits StandInCollection(Of Pattern)

        Public Function Add(NumberOfFeatures As Integer, FeatureArray As Object, Profile As Object, PatternType As Integer) As Pattern
            Return Logged(Keep(New Pattern With {.Profiles = Profile}), Me, "Add", NumberOfFeatures, FeatureArray, Profile, PatternType)
        End Function
    End Class

    Public Class Pattern
        Inherits Feature
    End Class

End Namespace
