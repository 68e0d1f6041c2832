' Stand-in for Solid Edge (not a CAD system): the shared parts of the stand-in. It replaces the
' Solid Edge type libraries and the running Solid Edge that the program reaches through
' CreateObject("SolidEdge.Application"). Every object the program creates is kept in the
' collections of its document, so what the program reads back answers from what it made.
' Every method call and property assignment is written, with its arguments and its result, to a
' plain text log in the temp folder (SolidEdge-stand-in.log, new for each run); its path is
' printed once on the console.
Imports System.IO
Imports System.Globalization

Friend Module StandInLog
    Private m_strPath As String

    Friend Function Text(Value As Object) As String
        If Value Is Nothing Then Return "Nothing"
        If TypeOf Value Is String Then Return """" & Value & """"
        If TypeOf Value Is Array Then
            Dim parts As New List(Of String)
            For Each element In CType(Value, Array)
                parts.Add(Text(element))
            Next
            Return "{" & String.Join(", ", parts) & "}"
        End If
        If TypeOf Value Is IFormattable Then Return CType(Value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return Value.ToString
    End Function

    ''' <summary>Writes one line: the object, the member, the arguments and the result.</summary>
    Friend Function Logged(Of T)(Result As T, Target As Object, Member As String, ParamArray Args() As Object) As T
        Dim parts As New List(Of String)
        For Each a In Args
            parts.Add(Text(a))
        Next
        Write(Target.ToString & "." & Member & "(" & String.Join(", ", parts) & ") -> " & Text(Result))
        Return Result
    End Function

    Friend Sub LogSet(Target As Object, Member As String, Value As Object)
        Write(Target.ToString & "." & Member & " = " & Text(Value))
    End Sub

    Friend Sub Write(strLine As String)
        SyncLock GetType(StandInLog)
            If m_strPath Is Nothing Then
                m_strPath = Path.Combine(Path.GetTempPath(), "SolidEdge-stand-in.log")
                File.WriteAllText(m_strPath, "Solid Edge stand-in log, started " & Now.ToString("s") & Environment.NewLine)
                Console.WriteLine("Solid Edge stand-in: calls are logged to " & m_strPath)
            End If
            File.AppendAllText(m_strPath, strLine & Environment.NewLine)
        End SyncLock
    End Sub
End Module

Namespace SolidEdgeFramework

    ''' <summary>Base of every stand-in object: how the log names it, and a settable Name.</summary>
    Public MustInherit Class StandInObject
        Private Shared ReadOnly s_Counts As New Dictionary(Of Type, Integer)
        Private m_intId As Integer
        Friend m_strName As String = ""
        ''' <summary>The object this one is a part of, such as the profile of a Lines2d.</summary>
        Friend Owner As StandInObject
        ''' <summary>Takes the object out of the collection that keeps it.</summary>
        Friend Unkeep As Action

        Public Property Name As String
            Get
                Return m_strName
            End Get
            Set(value As String)
                m_strName = value
                LogSet(Me, "Name", value)
            End Set
        End Property

        ''' <summary>A part by its owner ("Profile#2.Lines2d"); anything else by its type, a number counted per type
        ''' in the order the log first names them, and its name: Line2d#7, RefPlane#1 "Top (XY)".</summary>
        Public Overrides Function ToString() As String
            If Owner IsNot Nothing Then Return Owner.ToString & "." & Me.GetType.Name
            SyncLock s_Counts
                If m_intId = 0 Then
                    s_Counts.TryGetValue(Me.GetType, m_intId)
                    m_intId += 1
                    s_Counts(Me.GetType) = m_intId
                End If
            End SyncLock
            Return Me.GetType.Name & "#" & m_intId & If(m_strName = "", "", " """ & m_strName & """")
        End Function
    End Class

    ''' <summary>A 1-based collection. Item takes a position or a name; one that is not there gives Nothing.</summary>
    Public Class StandInCollection(Of T As StandInObject)
        Inherits StandInObject
        Friend ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                Dim found As T = Nothing
                If TypeOf Index Is String Then
                    found = Items.Find(Function(x) String.Equals(x.Name, Index, StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 1 And CInt(Index) <= Items.Count Then
                    found = Items(CInt(Index) - 1)
                End If
                Return Logged(found, Me, "Item", Index)
            End Get
        End Property

        Friend Function Keep(NewItem As T) As T
            Items.Add(NewItem)
            NewItem.Unkeep = Sub() Items.Remove(NewItem)
            Return NewItem
        End Function
    End Class

End Namespace
