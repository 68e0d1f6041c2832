' Stand-in for Solid Edge (not a CAD system): the drawing side of the namespace SolidEdgeDraft that
' CAD > Insert Segment List reaches: the active sheet of a drawing with its text boxes, and the
' part files the drawing is linked to.
Imports SolidEdgeFramework

Namespace SolidEdgeDraft

    Partial Public Class DraftDocument
        Public ReadOnly Property ActiveSheet As New Sheet With {.Owner = Me}
        Public ReadOnly Property ModelLinks As New ModelLinks With {.Owner = Me}
    End Class

    Public Class Sheet
        Inherits StandInObject
        Public ReadOnly Property TextBoxes As New TextBoxes With {.Owner = Me}
    End Class

    Public Class TextBoxes
        Inherits StandInCollection(Of TextBox)

        Public Function Add(x1 As Double, y1 As Double, z1 As Double) As TextBox
            Return Logged(Keep(New TextBox), Me, "Add", x1, y1, z1)
        End Function
    End Class

    Public Class TextBox
        Inherits StandInObject
        Private m_strText As String = ""

        Public Property Text As String
            Get
                Return m_strText
            End Get
            Set(value As String)
                m_strText = value
                LogSet(Me, "Text", value)
            End Set
        End Property
    End Class

    ''' <summary>The part files shown in the drawing; Add links one.</summary>
    Public Class ModelLinks
        Inherits StandInCollection(Of ModelLink)
        Implements IEnumerable

        Public Function Add(FileName As String) As ModelLink
            Return Logged(Keep(New ModelLink With {.FileName = FileName}), Me, "Add", FileName)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function
    End Class

    Public Class ModelLink
        Inherits StandInObject
        Public Property FileName As String
    End Class

End Namespace
