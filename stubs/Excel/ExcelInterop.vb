' Stand-in for the Excel interop assembly My.Excel8.Interop (Excel automation through COM), which
' can't be had here. Its types sit in namespace SYRIVO.My.Excel8.Interop, where the program's
' code (SYRIVO Import.vb) finds them. Only the members that code calls are here: open a
' workbook read-only, list its worksheets, read cells, rows, columns and the last cell, close and
' quit. Reading .xls, .xlsx and .csv files is handed to ExcelDataReader.
Imports System.IO
Imports ExcelDataReader

Namespace SYRIVO.My.Excel8.Interop

    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum

    ''' <summary>The application object; it holds the open workbooks.</summary>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
            Workbooks.CloseAll()
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly m_books As New List(Of Workbook)

        ''' <summary>Reads the whole workbook. The file itself is never written, whatever readOnly says.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim book As New Workbook(Me, Filename)
            m_books.Add(book)
            Return book
        End Function

        Friend Sub Remove(book As Workbook)
            m_books.Remove(book)
        End Sub

        Friend Sub CloseAll()
            m_books.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_books.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_books.GetEnumerator
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly m_owner As Workbooks
        Public ReadOnly Property FullName As String
        Public ReadOnly Property Worksheets As New Sheets

        Friend Sub New(owner As Workbooks, fileName As String)
            m_owner = owner
            FullName = Path.GetFullPath(fileName)
            Using stream As FileStream = File.Open(FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As IExcelDataReader = If(FullName.ToLower.EndsWith(".csv"), ExcelReaderFactory.CreateCsvReader(stream), ExcelReaderFactory.CreateReader(stream))
                    Do
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim values(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To reader.FieldCount - 1
                                values(i) = reader.GetValue(i)
                            Next
                            rows.Add(values)
                        End While
                        Worksheets.Add(New Worksheet(reader.Name, rows))
                    Loop While reader.NextResult()
                End Using
            End Using
        End Sub

        ''' <summary>Closes the workbook; nothing is ever saved.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            m_owner.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly m_sheets As New List(Of Worksheet)

        Friend Sub Add(sheet As Worksheet)
            m_sheets.Add(sheet)
        End Sub

        ''' <summary>A sheet by name (any case) or by 1-based index; an unknown one throws.</summary>
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then
                    For Each s As Worksheet In m_sheets
                        If String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase) Then Return s
                    Next
                    Throw New ArgumentException("No worksheet named " & CStr(index) & ".")
                End If
                Return m_sheets(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_sheets.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_sheets.GetEnumerator
        End Function
    End Class

    Public Class Worksheet
        Public ReadOnly Property Name As String
        Private ReadOnly m_rows As List(Of Object())
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer

        Friend Sub New(name As String, rows As List(Of Object()))
            Me.Name = name
            m_rows = rows
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rows(r).Length - 1
                    If Not IsEmpty(rows(r)(c)) Then
                        LastRow = Math.Max(LastRow, r + 1)
                        LastColumn = Math.Max(LastColumn, c + 1)
                    End If
                Next
            Next
        End Sub

        Private Shared Function IsEmpty(value As Object) As Boolean
            Return value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "")
        End Function

        ''' <summary>The value of a cell (1-based), or Nothing where it is empty.</summary>
        Friend Function Value(row As Integer, column As Integer) As Object
            If row < 1 OrElse row > m_rows.Count Then Return Nothing
            Dim values As Object() = m_rows(row - 1)
            If column < 1 OrElse column > values.Length OrElse IsEmpty(values(column - 1)) Then Return Nothing
            Return values(column - 1)
        End Function

        Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
            End Get
        End Property

        ''' <summary>A whole row, as wide as the used part of the sheet.</summary>
        Public ReadOnly Property Rows(RowIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex, 1, RowIndex, Math.Max(1, LastColumn))
            End Get
        End Property

        ''' <summary>A whole column, as tall as the used part of the sheet.</summary>
        Public ReadOnly Property Columns(ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, 1, ColumnIndex, Math.Max(1, LastRow), ColumnIndex)
            End Get
        End Property

        ''' <summary>The block between two cells.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Cell2 As Object) As Range
            Get
                Dim a As Range = DirectCast(Cell1, Range), b As Range = DirectCast(Cell2, Range)
                Return New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.Row, b.Row), Math.Max(a.Column, b.Column))
            End Get
        End Property
    End Class

    ''' <summary>A block of cells; enumerating it gives its cells row by row.</summary>
    Public Class Range
        Implements IEnumerable
        Private ReadOnly m_sheet As Worksheet
        Private ReadOnly m_row1, m_col1, m_row2, m_col2 As Integer

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            m_sheet = sheet
            m_row1 = row1 : m_col1 = col1 : m_row2 = row2 : m_col2 = col2
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return m_row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return m_col1
            End Get
        End Property

        ''' <summary>The value of the first cell, or Nothing where it is empty.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return m_sheet.Value(m_row1, m_col1)
            End Get
        End Property

        ''' <summary>The first cell's value as text ("" where empty).</summary>
        Public ReadOnly Property Text As Object
            Get
                Dim v As Object = Value
                If v Is Nothing Then Return ""
                Return Convert.ToString(v, Globalization.CultureInfo.CurrentCulture)
            End Get
        End Property

        ''' <summary>xlCellTypeLastCell gives the last used cell of the whole sheet.</summary>
        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            If Type <> XlCellType.xlCellTypeLastCell Then Throw New NotSupportedException(Type.ToString)
            Dim r As Integer = Math.Max(1, m_sheet.LastRow), c As Integer = Math.Max(1, m_sheet.LastColumn)
            Return New Range(m_sheet, r, c, r, c)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim cells As New List(Of Range)
            For r As Integer = m_row1 To m_row2
                For c As Integer = m_col1 To m_col2
                    cells.Add(New Range(m_sheet, r, c, r, c))
                Next
            Next
            Return cells.GetEnumerator
        End Function
    End Class
End Namespace
