' Stand-in for Solid Edge (not a CAD system): the namespaces SolidEdgeFramework (the application
' that CreateObject("SolidEdge.Application") starts, its documents, units and custom
' properties), SolidEdgeDraft and SolidEdgeConstants of the Solid Edge type libraries.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace SolidEdgeFramework

    <ProgId("SolidEdge.Application")>
    Public Class Application
        Inherits StandInObject
        Private m_blnVisible As Boolean

        Public Sub New()
            Write(ToString() & " started")
        End Sub

        Public ReadOnly Property Documents As New Documents With {.Owner = Me}
        Public ReadOnly Property TransientGeometry As New TransientGeometry With {.Owner = Me}
        Public ReadOnly Property ActiveWindow As New Window With {.Owner = Me}

        ''' <summary>Solid Edge 2021 is major version 221, the release this program's build 2021.221 is made for.</summary>
        Public ReadOnly Property Version As String
            Get
                ' Gives this fixed string on every call, whereas Solid Edge reports the version of
                ' the copy that is installed.
                Return Logged("221.00.00.000", Me, "Version")
            End Get
        End Property

        ''' <summary>The document added last.</summary>
        Public ReadOnly Property ActiveDocument As Object
            Get
                Return Logged(If(Documents.Count = 0, Nothing, Documents.Items(Documents.Count - 1)), Me, "ActiveDocument")
            End Get
        End Property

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

    Public Class Documents
        Inherits StandInCollection(Of SolidEdgeDocument)

        ''' <summary>Makes a new document of the kind the ProgID names; a template that is not there fails, as in Solid Edge.</summary>
        Public Function Add(ProgID As String, Optional TemplateDoc As String = "") As Object
            If TemplateDoc <> "" AndAlso Not File.Exists(TemplateDoc) Then
                Logged("template not found", Me, "Add", ProgID, TemplateDoc)
                Throw New FileNotFoundException("Template " & TemplateDoc & " not found.", TemplateDoc)
            End If
            Dim doc As SolidEdgeDocument
            Select Case ProgID.ToLowerInvariant
                Case "solidedge.partdocument"
                    doc = New SolidEdgePart.PartDocument
                Case "solidedge.assemblydocument"
                    doc = New SolidEdgeAssembly.AssemblyDocument
                Case "solidedge.draftdocument"
                    doc = New SolidEdgeDraft.DraftDocument
                Case Else
                    Throw New ArgumentException("Unknown document type " & ProgID)
            End Select
            ' A template that exists is only checked for; the new document takes nothing from it,
            ' unlike Solid Edge, which builds the document from the template.
            Return Logged(Keep(doc), Me, "Add", ProgID, TemplateDoc)
        End Function
    End Class

    Public MustInherit Class SolidEdgeDocument
        Inherits StandInObject
        Private m_strFullName As String = ""

        Public ReadOnly Property Properties As New PropertySets With {.Owner = Me}
        Public ReadOnly Property UnitsOfMeasure As New UnitsOfMeasure With {.Owner = Me}

        Public ReadOnly Property FullName As String
            Get
                Return m_strFullName
            End Get
        End Property

        ''' <summary>The custom property of that name.</summary>
        Public Function Item(Name As String) As [Property]
            Return Logged(Properties("Custom")(Name), Me, "Item", Name)
        End Function

        ''' <summary>Takes the name and writes a file there holding the document's log name, so an assembly can place it.</summary>
        Public Sub SaveAs(NewName As String)
            m_strFullName = NewName
            ' Unlike Solid Edge, no document format is written here, so Solid Edge itself could
            ' not open the saved file.
            File.WriteAllText(NewName, ToString())
            Logged(NewName, Me, "SaveAs", NewName)
        End Sub
    End Class

    Public Class UnitsOfMeasure
        Inherits StandInCollection(Of UnitOfMeasure)

        Public Sub New()
            ' Only this one unit entry exists, while Solid Edge's UnitsOfMeasure holds an entry
            ' for each kind of unit.
            Keep(New UnitOfMeasure With {.m_intUnits = 0, .m_intPrecision = 4})
        End Sub
    End Class

    ''' <summary>Item 1 of UnitsOfMeasure: the length unit.</summary>
    Public Class UnitOfMeasure
        Inherits StandInObject
        Friend m_intUnits As Integer, m_intPrecision As Integer

        Public Property Units As Integer
            Get
                Return m_intUnits
            End Get
            Set(value As Integer)
                m_intUnits = value
                LogSet(Me, "Units", value)
            End Set
        End Property

        Public Property Precision As Integer
            Get
                Return m_intPrecision
            End Get
            Set(value As Integer)
                m_intPrecision = value
                LogSet(Me, "Precision", value)
            End Set
        End Property
    End Class

    Public Class PropertySets
        Inherits StandInCollection(Of Properties)

        Public Sub New()
            ' Only the Custom set exists here; Solid Edge documents also carry other property
            ' sets, such as summary information.
            Keep(New Properties With {.m_strName = "Custom"})
        End Sub
    End Class

    Public Class Properties
        Inherits StandInCollection(Of [Property])

        ''' <summary>Adds the property, or gives an existing one of that name the new value.</summary>
        Public Function Add(Name As String, Value As Object) As [Property]
            Dim p As [Property] = Items.Find(Function(x) x.Name = Name)
            If p Is Nothing Then p = Keep(New [Property] With {.m_strName = Name})
            p.Value = Value
            Return Logged(p, Me, "Add", Name, Value)
        End Function
    End Class

    Public Class [Property]
        Inherits StandInObject
        Public Property Value As Object
    End Class

    ''' <summary>The window the documents are shown in, and how its view shows them.</summary>
    Public Class Window
        Inherits StandInObject
        Public ReadOnly Property View As New View With {.Owner = Me}
    End Class

    Public Enum seRenderModeType
        seRenderModeVHL = 2
    End Enum

    Public Class View
        Inherits StandInObject
        Private m_RenderModeType As seRenderModeType
        Friend NamedView As String = ""

        Public Property RenderModeType As seRenderModeType
            Get
                Return m_RenderModeType
            End Get
            Set(value As seRenderModeType)
                m_RenderModeType = value
                LogSet(Me, "RenderModeType", value)
            End Set
        End Property

        Public Sub ApplyNamedView(Name As String)
            NamedView = Name
            Write(ToString() & ".ApplyNamedView(" & Text(Name) & ")")
        End Sub
    End Class

    Public Class TransientGeometry
        Inherits StandInObject

        Public Function CreatePoint2d(x As Double, y As Double) As Point2d
            Return Logged(New Point2d With {.X = x, .Y = y}, Me, "CreatePoint2d", x, y)
        End Function
    End Class

    Public Class Point2d
        Inherits StandInObject
        Public X As Double, Y As Double
    End Class

End Namespace

Namespace SolidEdgeDraft
    Public Class DraftDocument
        Inherits SolidEdgeFramework.SolidEdgeDocument
    End Class
End Namespace

Namespace SolidEdgeConstants
    Public Enum KeyPointType
        igKeyPointStart = 1
        igKeyPointEnd = 2
        igKeyPointMiddle = 3
    End Enum
End Namespace
