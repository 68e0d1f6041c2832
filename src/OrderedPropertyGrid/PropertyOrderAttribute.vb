' Marks properties with an integer sort position and pairs each property name with that position,
' so a list of pairs can be sorted. The pair's comparison orders by position first and uses the
' name only when positions tie.
Imports System.ComponentModel
Imports System

Namespace OrderedPropertyGrid
    ''' <summary>
    ''' The attribute can be placed only on properties.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class PropertyOrderAttribute
        Inherits Attribute

        Private _order As Integer

        Public Sub New(ByVal order As Integer)
            _order = order
        End Sub

        Public ReadOnly Property Order As Integer
            Get
                Return _order
            End Get
        End Property
    End Class
    ' used to sort properties by definition order (both alpha and category)
    Public Class PropertyOrderPair
        Implements IComparable

        Private _order As Integer
        Private _name As String

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public Sub New(ByVal name As String, ByVal order As Integer)
            _order = order
            _name = name
        End Sub

        ''' <summary>
        ''' A lower order comes first, and equal orders fall back to the names, so ("Width", 3)
        ''' sorts after ("Height", 3). Passing anything other than a PropertyOrderPair makes
        ''' DirectCast throw.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim otherOrder As Integer = DirectCast(obj, PropertyOrderPair)._order

            If otherOrder = _order Then
                Dim otherName As String = DirectCast(obj, PropertyOrderPair)._name
                Return String.Compare(Me._name, otherName)
            Else
                If otherOrder > _order Then
                    Return -1
                Else
                    Return 1
                End If
            End If
        End Function
    End Class
End Namespace
