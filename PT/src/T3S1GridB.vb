' Shows the rows of table T3S1GB for one company and section code in a grid that this form builds
' itself, and writes each edit straight back to the database. Call setup before the form first
' shows, because it picks the table layout and moves the column indexes. Load sets loading, and
' the first Activated builds, fills and sizes the grid and sets the titles. Clearing loading
' afterwards lets the change and delete handlers act. A cell edit inserts the row on its first
' edit, updates the edited column and queues a recalculation of the gain column, and each delete
' path asks for confirmation before removing the database row.
Imports System.ComponentModel
Imports Common
Imports Common.Globals

Public Class T3S1GridB

    ''' <summary>
    ''' True from Load until the end of the first Activated, so data binding during grid creation
    ''' does not write to the database.
    ''' </summary>
    Private loading As Boolean = False
    Private Section As String = ""
    Private CompanyNumber As String = ""
    Private TableName As String = ""

    ''' <summary>
    ''' Positions of the columns in the grid, matching the order in which CreateDGV_Populate adds
    ''' names to columnList. Any change to that list must be made here too, and in setup.
    ''' </summary>
    Private Type_Col_ID As Integer = 0
    Private Type_Col1 As Integer = 1
    Private Type_Col2 As Integer = 2
    Private Type_Col3 As Integer = 3
    Private Type_Col4 As Integer = 4
    Private Type_Col5 As Integer = 5
    Private Type_Col6 As Integer = 6
    Private Type_Col_SectionCode As Integer = 7
    Private Type_Col_LineNumber As Integer = 8
    Private Type_Col_CompanyNumber As Integer = 9
    Private columnList As ArrayList
    ''' <summary>
    ''' Replaced by the grid CreateDGV builds, because that method takes this field ByRef.
    ''' RunPendingCalculation works on this field.
    ''' </summary>
    Dim dgv As New DataGridView


    Private WithEvents ThisControl As TextBox
    Dim oldText As String = ""
    ''' <summary>
    ''' Set while Cellchanged fills the key cells of a new row, so the change events those writes
    ''' raise are ignored.
    ''' </summary>
    Dim AddingLineToDGV As Boolean

    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle

    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    Dim AllowUserToResizeColumns As Boolean


    Private calculating As Boolean = False


    Private Sub T3S1GridB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The grid is built only on the first activation. Later activations skip it because
        ' loading is cleared below.
        If loading Then
            CreateDGV(dgv, Section)
            ' Leaves the grid's left margin on both sides plus 50 spare pixels. For example, a
            ' grid of width 829 at Left 10 gives a form of width 899.
            Me.Width = dgv.Width + dgv.Left + dgv.Left + 50
            Me.Button1.Top = 1
            Me.Button1.Left = 1
            Select Case Section
                Case "B", "J"
                    Me.Text = EF("Qualified farm or fishing property", "")
                    Me.Label1.Text = Text
                Case "E", "L"
                    Me.Text = EF("Real estate and depreciable property", "")
                    Me.Label1.Text = Text
                Case "F", "N"
                    Me.Text = EF("Personal-use property", "")
                    Me.Label1.Text = Text
                Case "G", "O"
                    Me.Text = EF("Listed personal property (LPP)", "")
                    Me.Label1.Text = Text
                Case "H"
                    Me.Text = EF("Non-qualified investments for TFSA trusts", "")
                    Me.Label1.Text = Text
            End Select
        End If
        loading = False
    End Sub

    ''' <summary>
    ''' For T3S1055 the OutlaysAndExpenses column is not selected, so Gain and the three hidden
    ''' columns each move down by one. Type_Col5 and Type_Col6 are then both 5, and both name the
    ''' Gain column.
    ''' </summary>
    Public Sub setup(CompanyNumber_ As String, tablename_ As String, section_ As String)
        Section = section_
        CompanyNumber = CompanyNumber_
        TableName = tablename_
        If TableName = "T3S1055" Then
            Type_Col6 = 5
            Type_Col_SectionCode = 6
            Type_Col_LineNumber = 7
            Type_Col_CompanyNumber = 8
        End If
    End Sub

    Private Sub T3S1GridB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.loading = True
    End Sub

    Private Sub CreateDGV(ByRef dgv As DataGridView, ByVal Section As String)
        ' The new grid replaces the caller's variable, here the dgv field.
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        CreateDGV_Populate(dgv, Section)
        Dim c As Color = Color.White

        Me.Controls.Add(dgv)
        DGVProperties(dgv, c, Section)
        ' If the query failed, the grid has no columns, so column styling is skipped.
        If dgv.ColumnCount > 0 Then DGVColumnProperties(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Shared by Cellchanged and RunPendingCalculation. Any number of queued calls run the
    ''' recalculation once, because the first call clears this flag.
    ''' </summary>
    Dim pendingCalculation As Boolean = False

    ''' <summary>
    ''' Runs the recalculation that Cellchanged deferred, once: from the message queue, or as the
    ''' window closes, which would drop the queued call.
    ''' </summary>
    Private Sub RunPendingCalculation() Handles Me.FormClosing
        If pendingCalculation Then pendingCalculation = False : internalCalculations(dgv)
    End Sub

    Private Sub internalCalculations(dgv As DataGridView)
        ' The last grid row is the empty row for adding lines (AllowUserToAddRows is set), so the
        ' loop below stops one short of it.
        Dim totalrows As Int16 = dgv.Rows.Count
        If loading Then Exit Sub
        ' Writing Gain raises CellValueChanged, and Cellchanged skips the recalculation while this
        ' flag is set.
        If calculating Then Exit Sub
        calculating = True
        Dim CurrentCell = dgv.CurrentCell
        For rowindex As Int16 = 0 To totalrows - 2
            Dim row1 = dgv.Rows(rowindex)
            ' Cellchanged finds the row and column to write from the current cell. Moving the
            ' current cell onto this row's Gain cell makes the change event raised below store the
            ' Gain of this row.
            dgv.CurrentCell = row1.Cells(Type_Col6)
            Try
                ' Gain = proceeds - cost base - outlays. For example, 10,000 - 6,000 - 500 =
                ' 3,500, or 4,000 for T3S1055, which has no outlays. A cleared (null) amount counts as
                ' 0. Any other value CDbl cannot convert throws and is caught, so that row keeps its
                ' old gain.
                row1.Cells(Type_Col6).Value = CDbl(IfNull(row1.Cells(Type_Col3).Value, 0)) - CDbl(IfNull(row1.Cells(Type_Col4).Value, 0))
                If Not TableName = "T3S1055" Then
                    ' This second assignment raises another change event, so the row is written
                    ' again with the final value after outlays.
                    row1.Cells(Type_Col6).Value -= CDbl(IfNull(row1.Cells(Type_Col5).Value, 0))
                End If
            Catch ex As Exception
            End Try
        Next rowindex
        ' Puts back the cell the user was on before the loop moved it.
        dgv.CurrentCell = CurrentCell
        calculating = False
    End Sub
    Private Sub Cellchanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Also skipped while loading, so binding the table never writes back.
        If AddingLineToDGV = True Then Exit Sub
        If loading Then Exit Sub
        Dim dgv As DataGridView = sender
        Dim sql As String = ""
        ' An ID of 0 or null marks a row that is not yet in the database. It is given -1 so it is
        ' inserted only once.
        If IfNull(dgv.CurrentRow.Cells(Type_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(Type_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type_Col_CompanyNumber).Value = CompanyNumber
            ' The grid's Tag holds the section code, set in DGVProperties.
            dgv.CurrentRow.Cells(Type_Col_SectionCode).Value = dgv.Tag
            ' The next free line number, which with company and section identifies the row in
            ' every later update and delete.
            dgv.CurrentRow.Cells(Type_Col_LineNumber).Value = GetNewLineNumber(dgv, Type_Col_LineNumber)
            ' When the first edit is in another column, the description cell gets an empty string
            ' instead of staying null.
            If Not dgv.CurrentCell.ColumnIndex = Type_Col1 Then
                dgv.CurrentRow.Cells(Type_Col1).Value = ""
            End If

            sql = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values (" _
                & "'" & Replace(CompanyNumber, "'", "''") & "', " _
                & "'" & Replace(CStr(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value), "'", "''") & "', " _
                & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString & ")"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
            DT.DataAccessInterface.DTMainP.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim cell = dgv.CurrentCell
        Dim row = dgv.CurrentRow
        Dim coll As DataGridViewColumn = dgv.Columns(0)
        Dim colindex = cell.ColumnIndex
        ' Grid columns come from a query built from columnList, so the same index gives the
        ' database column name.
        Dim ColumnName As String = Me.columnList(colindex)
        Dim value = cell.Value
        Dim value_string As String = ""

        ' The numeric text for the SQL is formed between these two culture calls.
        SetCultureToEnglishUS()

        ' Hidden key columns are only changed while AddingLineToDGV is set, so their changes never
        ' reach this statement.
        Select Case cell.ColumnIndex
            Case Type_Col2, Type_Col3, Type_Col4, Type_Col5, Type_Col6
                value = IfNull(value, 0)
                value_string = value.ToString
            Case Type_Col1
                value = IfNull(value, "")
                ' Doubles single quotes so the text stays inside the SQL literal.
                value_string = "'" & value.Replace("'", "''") & "'"
        End Select
        SetCultureToUser()
        sql = "update T3S1GB set " & ColumnName & "= " & value_string & _
            " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & Replace(CStr(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value), "'", "''") & "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString

        DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
        ResizeGridHeight(dgv)
        ' Deferred so the current cell is not moved while the grid is still changing it.
        If Not calculating Then pendingCalculation = True : Me.BeginInvoke(New Action(AddressOf RunPendingCalculation))
    End Sub
    ''' <summary>
    ''' The Tag on the editor gives the input kind before the dash and the maximum length after it.
    ''' Validating and KeyPress read it, and assigning ThisControl hooks those handlers to this
    ''' editor.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type_Col2, Type_Col3, Type_Col4, Type_Col5, Type_Col6
                e.Control.Tag = "C-8" '    a number
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Type_Col1
                e.Control.Tag = "T-30" '    a text
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Else
                ' Columns without rules detach the handlers from the editor.
                ThisControl = Nothing
                oldText = Nothing
        End Select

    End Sub

    Private Sub CreateDGV_Populate(dgv As DataGridView, section As String)

        columnList = New ArrayList
        columnList.Add("T3S1GB_ID")
        columnList.Add("Address")
        columnList.Add("YearOfAcquisition")
        columnList.Add("ProceedsOfDisposition")
        columnList.Add("AdjustedCostBase")
        ' Leaving this column out for T3S1055 is why setup moves the later indexes.
        If Not TableName = "T3S1055" Then
            columnList.Add("OutlaysAndExpenses")
        End If
        columnList.Add("Gain")
        columnList.Add("SectionCode")
        columnList.Add("LineNumber")
        columnList.Add("Companynumber")

        Dim ds As New DataSet
        Dim sql As String
        Dim table As DataTable
        Try
            Dim SelectColumns As String = ""
            Dim komma As String = ""
            For Each column As String In columnList
                SelectColumns &= komma & column
                komma = ","
            Next
            ' The rows are ordered by line number, so the grid shows them in the order they were
            ' added.
            sql = "Select " & SelectColumns & " from T3S1GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.CreateDataSet(ds, "T3S1GB", sql, ConnectionAction.None)
            table = ds.Tables(0)

            dgv.DataSource = table

        Catch ex As Exception
            ' On failure the grid stays without a data source and without columns.
            RemoteClass.ShowMessageBox(ex.Message, "")
        End Try

    End Sub

    Private Sub DGVColumnProperties(dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type_Col1).Width = StdColWidth * 3
            ' Sections B, E, J and L ask for an address or legal description, and the others for a
            ' full description.
            If section = "B" Or section = "E" Or section = "J" Or section = "L" Then
                .Columns(Type_Col1).HeaderText = EF("Address or legal description", "")
            Else
                .Columns(Type_Col1).HeaderText = EF("Full description", "")
            End If
            .Columns(Type_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col2).Width = StdColWidth
            .Columns(Type_Col2).HeaderText = EF("1" & vbCrLf & vbCrLf & _
                    "Year of acquisition", "")
            .Columns(Type_Col2).DefaultCellStyle.Format = "###0"
            .Columns(Type_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col3).Width = StdColWidth
            .Columns(Type_Col3).HeaderText = EF("2" & vbCrLf & _
                    "Proceeds of dispostion", "")
            .Columns(Type_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(Type_Col4).Width = StdColWidth
            .Columns(Type_Col4).HeaderText = EF("3" & vbCrLf & _
                    "Adjusted cost base", "")
            .Columns(Type_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            If Not TableName = "T3S1055" Then

                .Columns(Type_Col5).Width = StdColWidth
                .Columns(Type_Col5).HeaderText = EF("4" & vbCrLf & _
                        "Outlays and expenses", "")
                .Columns(Type_Col5).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                .Columns(Type_Col6).Width = StdColWidth
                .Columns(Type_Col6).HeaderText = EF("5" & vbCrLf & _
                        "Gain (or loss)" & vbCrLf & _
                        "(Col2 - Col3 - Col4)", "Gain (or loss)")
                .Columns(Type_Col6).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                ' Gain is computed by internalCalculations, so it is read-only and shaded gray.
                .Columns(Type_Col6).ReadOnly = True
                .Columns(Type_Col6).DefaultCellStyle.BackColor = Color.LightGray
            Else
                .Columns(Type_Col6).Width = StdColWidth
                .Columns(Type_Col6).HeaderText = EF("4" & vbCrLf & _
                        "Gain (or loss)" & vbCrLf & _
                        "(Col2 - Col3)", "Gain (or loss)")
                .Columns(Type_Col6).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col6).ReadOnly = True
                .Columns(Type_Col6).DefaultCellStyle.BackColor = Color.LightGray
            End If

            .Columns(Type_Col_ID).Visible = False
            .Columns(Type_Col_SectionCode).Visible = False
            .Columns(Type_Col_LineNumber).Visible = False
            .Columns(Type_Col_CompanyNumber).Visible = False

        End With

        For ColumnNumber As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(ColumnNumber).SortMode = DataGridViewColumnSortMode.NotSortable
        Next


    End Sub

    Private Sub DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        Dim dgv As DataGridView = sender
        Dim intColumn As Integer = e.ColumnIndex

        RemoteClass.ShowMessageBox(LanguageConstants.TextInvalidEntry, "")
        ' Cancelling keeps the bad value from being committed and leaves the cell in edit.
        e.Cancel = True

    End Sub

    Private Function GetNewLineNumber(dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        GetNewLineNumber = 0
        For Each row As DataGridViewRow In dgv.Rows
            If IfNull(row.Cells(LineNumber).Value, 0) > GetNewLineNumber Then GetNewLineNumber = CInt(row.Cells(Type_Col_LineNumber).Value)
        Next
        GetNewLineNumber += 1
    End Function

    Private Sub DGVProperties(dgv As DataGridView, backgroundcolor As Color, section As String)

        dgv.CreateControl()
        dgv.Top = 30
        dgv.Left = 10

        dgv.RowTemplate.Height = StdRowHeight
        ' Lets the user shrink rows to 80% of the standard height, 17.6 pixels.
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8


        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)

        dgv.BackgroundColor = backgroundcolor
        dgv.ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundcolor


        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv.AutoResizeColumnHeadersHeight()

        dgv.BringToFront()

        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = AllowUserToResizeColumns
        dgv.AllowUserToResizeRows = True
        dgv.MultiSelect = False
        dgv.Name = "DGV_" & section
        ' The section code kept here is written into new rows and shown in the delete prompts.
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' With no scroll bars, the grid's height and width are set to fit every row and visible
        ' column.
        dgv.ScrollBars = ScrollBars.None

        dgv.Top = 40

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

    End Sub
    Private Sub DeleteRowKey(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Ctrl+D, or Delete without Ctrl, deletes the current row. Alt with either key does
        ' nothing.
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            ' Marking the key handled keeps the grid from acting on it as well.
            e.Handled = True
            e.SuppressKeyPress = True

            DeletingRow2(sender)
        End If
        Exit Sub
    End Sub
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)

        Dim totalrows = dgv.RowCount
        ' Header height plus one template height per row plus 3. For example, a 40-pixel header
        ' with 4 rows of 22 gives 40 + 88 + 3 = 131. Grids named with FOOT leave out the header
        ' height, and the names here are DGV_ plus the section.
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (totalrows * dgv.RowTemplate.Height) + 3

    End Sub
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)

        Dim fixedwidth As Integer
        ' Hidden key columns do not count. Five visible standard columns plus the triple-width
        ' description give 800, plus 24 for row headers and 5 spare, which makes 829. For T3S1055
        ' the total is 729.
        For colindex As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(colindex).Visible Then
                fixedwidth += dgv.Columns(colindex).Width
            End If
        Next
        Dim columnwidth As Integer = 0
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + _
            fixedwidth + _
            columnwidth + 5

    End Sub
    Private Sub UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs)
        If loading Then Exit Sub
        Dim dgv As DataGridView = sender
        ResizeGridHeight(dgv)
        ' Brings the top row back into view, since the grid has no scroll bars.
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
        dgv.Refresh()
    End Sub
    Private Sub UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs)
        If loading Then Exit Sub
        Dim dgv As DataGridView = sender
        Dim sectionnaam As String = dgv.Tag

        ' Answering no cancels the deletion, so the row stays in both the grid and the database.
        If Not Confirm(String.Format(LanguageConstants.TextDeleteCurrentRowFromSection, sectionnaam), LanguageConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim sql As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString.Replace("'", "''") & "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()

    End Sub
    Private Sub DeletingRow2(sender As Object)
        Dim dgv As DataGridView = sender
        If dgv.CurrentRow Is Nothing Then Exit Sub
        ' The empty row for adding lines has no database row, so nothing is done for it.
        If (dgv.CurrentRow.Index = dgv.NewRowIndex) Then Exit Sub
        Dim sectionnaam As String = dgv.Tag
        If Not Confirm(String.Format(LanguageConstants.TextDeleteCurrentRowFromSection, sectionnaam), LanguageConstants.TextDeleteCurrentRow) Then
            Exit Sub
        End If

        Dim sql As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString.Replace("'", "''") & "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()

        ' Removing the row in code does not raise UserDeletingRow, so the database delete is not
        ' run twice.
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub
    Public Shared Sub ThisControl_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ThisControl.Validating
        ' The first character of the Tag picks the rule: C for a number, D for a date. T, the text
        ' kind, passes unchecked.
        Dim ThisText As String = sender.tag.ToString.Substring(0, 1)
        Select Case True
            Case ThisText = "C"  'numberinput
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    ' Cancelling keeps focus in the cell, which now holds 0, until the entry is
                    ' accepted.
                    e.Cancel = True
                End If

            Case ThisText = "D"  'dateinput
                If Not IsDate(sender.text) Then
                    sender.text = ""

                    e.Cancel = True
                End If

        End Select

    End Sub

    Public Shared Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        Dim ThisText As String = sender.tag.ToString.Substring(0, 1)
        ' For "C-8" this is "8", the maximum length, and for "T-30" it is "30".
        Dim ThisTextLength As String = sender.tag.ToString.Substring(2)
        Select Case True
            Case ThisText = "C"  'numberinput

                Select Case e.KeyChar
                    ' Only digits, signs, separators and backspace pass in numeric cells.
                    Case ChrW(8), "0" To "9", "-", ",", "."

                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select

            Case Else


        End Select

        If Not e.KeyChar = ChrW(Keys.Back) Then
            Dim x As New DataGridViewTextBoxEditingControl
            x = sender
            If x.SelectionLength >= 1 Then
                ' Adding a number to this string gives a numeric sum, so "8" becomes "9". This
                ' allows one more character because typing replaces the selected text.
                ThisTextLength += 1
            End If
            ' With the limit 8 and no selection, a key is refused once the text already has 8
            ' characters. With a selection, it is refused only at 9 or more.
            If x.Text.Length > CInt(ThisTextLength) - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Closing raises FormClosing, which runs any recalculation still queued.
        Me.Close()
    End Sub

End Class
