' Stand-in for Solid Edge (not a CAD system): the namespace SolidEdgeAssembly of the Solid Edge
' type libraries, the assembly document with its occurrences and 3-D relations.
Imports System.IO
Imports SolidEdgeFramework

Namespace SolidEdgeAssembly

    Public Class AssemblyDocument
        Inherits SolidEdgeDocument
        Public ReadOnly Property Relations3d As New Relations3d With {.Owner = Me}
        Public ReadOnly Property Occurrences As New Occurrences(Relations3d) With {.Owner = Me}
    End Class

    Public Class Occurrences
        Inherits StandInCollection(Of Occurrence)
        Private ReadOnly m_Relations As Relations3d

        Public Sub New(Relations As Relations3d)
            m_Relations = Relations
        End Sub

        ''' <summary>Places the part file; it must exist. The first part placed is grounded, as in Solid Edge.</summary>
        Public Function AddByFilename(OccurrenceFileName As String) As Occurrence
            If Not File.Exists(OccurrenceFileName) Then Throw New FileNotFoundException("Part " & OccurrenceFileName & " not found.", OccurrenceFileName)
            Dim occ = Keep(New Occurrence With {.m_strName = Path.GetFileName(OccurrenceFileName)})
            If Count = 1 Then m_Relations.Keep(New GroundRelation3d With {.Relations = m_Relations})
            Return Logged(occ, Me, "AddByFilename", OccurrenceFileName)
        End Function
    End Class

    Public Class Occurrence
        Inherits StandInObject

        Public Sub PutTransform(OriginX As Double, OriginY As Double, OriginZ As Double, AngleX As Double, AngleY As Double, AngleZ As Double)
            Logged("done", Me, "PutTransform", OriginX, OriginY, OriginZ, AngleX, AngleY, AngleZ)
        End Sub
    End Class

    Public Class Relations3d
        Inherits StandInCollection(Of StandInObject)
    End Class

    Public Class GroundRelation3d
        Inherits StandInObject
        Friend Relations As Relations3d

        Public Sub Delete()
            Relations.Items.Remove(Me)
            Logged("deleted", Me, "Delete")
        End Sub
    End Class

End Namespace
