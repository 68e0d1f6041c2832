' Stand-in for Microsoft Excel as the program drives it through CreateObject("Excel.Application"):
' workbooks (Add, or Open of a file that must exist), sheets by name or position, Sheets.Add,
' Range(...).Value and Cells, Visible. It keeps the cells written and, after each change, writes
' the workbook as tab-separated text, sheet by sheet, to "Excel-stand-in <workbook>.txt" in the
' temp folder, printing that path once. It reads no .xls file: the sheets of an opened workbook
' come into being when they are first named.
Imports System.IO
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Friend ActiveWorkbook As Workbook

        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks(Me)

        Public ReadOnly Property Sheets As Sheets
            Get
                If ActiveWorkbook Is Nothing Then Throw New InvalidOperationException("No workbook is open.")
                Return ActiveWorkbook.Sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Public Function Range(Cell1 As String) As Range
            Return Sheets.ActiveSheet.Range(Cell1)
        End Function

        Public Function Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Return Sheets.ActiveSheet.Cells(RowIndex, ColumnIndex)
        End Function
    End Class

    Public Class Workbooks
        Private Shared s_intBooks As Integer
        Private ReadOnly m_App As Application
        Private ReadOnly m_Books As New List(Of Workbook)

        Friend Sub New(App As Application)
            m_App = App
        End Sub

        Public Function Add() As Workbook
            s_intBooks += 1
            Dim book As New Workbook("Book" & s_intBooks, False)
            book.Sheets.Add()
            Return Activate(book)
        End Function

        ''' <summary>Opens a workbook file; one that is not there fails, as in Excel.</summary>
        Public Function Open(Filename As String) As Workbook
            If Not File.Exists(Filename) Then Throw New FileNotFoundException("'" & Filename & "' could not be found.", Filename)
            Return Activate(New Workbook(Filename.Substring(Filename.LastIndexOfAny({"/"c, "\"c}) + 1), True))
        End Function

        Private Function Activate(Book As Workbook) As Workbook
            m_Books.Add(Book)
            m_App.ActiveWorkbook = Book
            Return Book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Name As String
        Public ReadOnly Property Sheets As Sheets
        Private m_strFile As String

        Friend Sub New(strName As String, blnFromFile As Boolean)
            Name = strName
            Sheets = New Sheets(Me, blnFromFile)
        End Sub

        ''' <summary>Writes the workbook as tab-separated text; a line "[sheet name]" starts each sheet.</summary>
        Friend Sub Changed()
            Dim text As New Text.StringBuilder
            For Each sheet In Sheets.List
                text.AppendLine("[" & sheet.Name & "]")
                For r = 1 To sheet.MaxRow
                    Dim cells(sheet.MaxCol - 1) As String
                    For c = 1 To sheet.MaxCol
                        cells(c - 1) = Convert.ToString(sheet.Value(r, c), CultureInfo.InvariantCulture)
                    Next
                    text.AppendLine(String.Join(vbTab, cells))
                Next
            Next
            If m_strFile Is Nothing Then
                m_strFile = Path.Combine(Path.GetTempPath(), "Excel-stand-in " & Name & ".txt")
                Console.WriteLine("Excel stand-in: workbook " & Name & " is written to " & m_strFile)
            End If
            File.WriteAllText(m_strFile, text.ToString)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)
        Friend ActiveSheet As Worksheet
        Private ReadOnly m_Book As Workbook
        Private ReadOnly m_blnFromFile As Boolean

        Friend Sub New(Book As Workbook, blnFromFile As Boolean)
            m_Book = Book
            m_blnFromFile = blnFromFile
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A sheet by position (from 1) or by name. A sheet of an opened file that the stand-in could not read is made when it is first named.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If Not TypeOf Index Is String Then Return List(CInt(Index) - 1)
                Dim sheet = List.Find(Function(s) String.Equals(s.Name, Index, StringComparison.OrdinalIgnoreCase))
                If sheet Is Nothing And m_blnFromFile Then sheet = Insert(List.Count, Index)
                If sheet Is Nothing Then Throw New ArgumentException("Subscript out of range: no sheet " & Index)
                Return sheet
            End Get
        End Property

        ''' <summary>A new sheet before the active one; it becomes the active sheet.</summary>
        Public Function Add() As Worksheet
            ActiveSheet = Insert(If(ActiveSheet Is Nothing, 0, List.IndexOf(ActiveSheet)), "Sheet" & (List.Count + 1))
            Return ActiveSheet
        End Function

        Private Function Insert(intAt As Integer, strName As String) As Worksheet
            Dim sheet As New Worksheet(m_Book, strName)
            List.Insert(intAt, sheet)
            If ActiveSheet Is Nothing Then ActiveSheet = sheet
            m_Book.Changed()
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Public ReadOnly Property Name As String
        Friend ReadOnly Book As Workbook
        Friend MaxRow As Integer, MaxCol As Integer
        Private ReadOnly m_Cells As New Dictionary(Of Long, Object)

        Friend Sub New(Book As Workbook, strName As String)
            Me.Book = Book
            Name = strName
        End Sub

        Friend Property Value(Row As Integer, Col As Integer) As Object
            Get
                Dim v As Object = Nothing
                m_Cells.TryGetValue(Row * 100000L + Col, v)
                Return v
            End Get
            Set(v As Object)
                m_Cells(Row * 100000L + Col) = v
                MaxRow = Math.Max(MaxRow, Row)
                MaxCol = Math.Max(MaxCol, Col)
            End Set
        End Property

        ''' <summary>An address such as "B4" or "c30:k390".</summary>
        Public Function Range(Cell1 As String) As Range
            Dim corners = Cell1.Split(":"c)
            Dim first = Corner(corners(0)), last = Corner(corners(corners.Length - 1))
            Return New Range(Me, first(0), first(1), last(0), last(1))
        End Function

        Public Function Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
        End Function

        ''' <summary>Row and column of a cell address: "c30" gives 30 and 3.</summary>
        Private Shared Function Corner(strCell As String) As Integer()
            Dim col As Integer, i As Integer
            Do While Char.IsLetter(strCell(i))
                col = col * 26 + Asc(Char.ToUpperInvariant(strCell(i))) - 64
                i += 1
            Loop
            Return {CInt(strCell.Substring(i)), col}
        End Function
    End Class

    Public Class Range
        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_intRow1 As Integer, m_intCol1 As Integer, m_intRows As Integer, m_intCols As Integer

        Friend Sub New(Sheet As Worksheet, Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer)
            m_Sheet = Sheet
            m_intRow1 = Math.Min(Row1, Row2)
            m_intCol1 = Math.Min(Col1, Col2)
            m_intRows = Math.Abs(Row2 - Row1) + 1
            m_intCols = Math.Abs(Col2 - Col1) + 1
        End Sub

        ''' <summary>One value for one cell, else a 2-D array from (1, 1). Setting an array fills the cells from its first element
        ''' (a 1-D array fills each row); cells beyond it get #N/A, as in Excel. Setting one value fills every cell.</summary>
        Public Property Value As Object
            Get
                If m_intRows = 1 And m_intCols = 1 Then Return m_Sheet.Value(m_intRow1, m_intCol1)
                Dim values = Array.CreateInstance(GetType(Object), {m_intRows, m_intCols}, {1, 1})
                For r = 0 To m_intRows - 1
                    For c = 0 To m_intCols - 1
                        values.SetValue(m_Sheet.Value(m_intRow1 + r, m_intCol1 + c), r + 1, c + 1)
                    Next
                Next
                Return values
            End Get
            Set(v As Object)
                Dim values = TryCast(v, Array)
                For r = 0 To m_intRows - 1
                    For c = 0 To m_intCols - 1
                        Dim cell As Object = v
                        If values IsNot Nothing AndAlso values.Rank = 2 Then
                            Dim i = values.GetLowerBound(0) + r, j = values.GetLowerBound(1) + c
                            cell = If(i <= values.GetUpperBound(0) And j <= values.GetUpperBound(1), values.GetValue(i, j), "#N/A")
                        ElseIf values IsNot Nothing Then
                            Dim j = values.GetLowerBound(0) + c
                            cell = If(j <= values.GetUpperBound(0), values.GetValue(j), "#N/A")
                        End If
                        m_Sheet.Value(m_intRow1 + r, m_intCol1 + c) = cell
                    Next
                Next
                m_Sheet.Book.Changed()
            End Set
        End Property
    End Class

End Namespace
