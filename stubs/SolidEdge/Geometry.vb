' Stand-in for Solid Edge (not a CAD system): the namespace SolidEdgeGeometry of the Solid Edge
' type libraries, the edges that a feature's topology query answers with.
Imports SolidEdgeFramework

Namespace SolidEdgeGeometry

    Public Enum FeatureTopologyQueryTypeConstants
        igQueryAll = 1
    End Enum

    Public Class Edges
        Inherits StandInCollection(Of Edge)
    End Class

    ''' <summary>An edge; Source is the sketch element it was swept from, if any.</summary>
    Public Class Edge
        Inherits StandInObject
        Friend Source As Object

        Public Overrides Function ToString() As String
            Return MyBase.ToString & If(Source Is Nothing, "", " of " & Source.ToString)
        End Function
    End Class

    Public Class Vertex
        Inherits StandInObject
    End Class

End Namespace
