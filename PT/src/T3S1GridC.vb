' Shows one company's and one section's rows from the T3S1GB table in a grid built at run time,
' and writes each cell edit, new line and deletion straight back to the table with SQL text. setup
' must run before the form is first shown, because it sets the company, section and table variant
' that the query and column indices depend on. Load raises the loading flag, and the first
' Activated then builds, sizes and titles the grid before clearing it, so change handlers ignore
' the initial fill. Each edit updates one column and then queues a recalculation of the read-only
' gain column.
Imports Common.Globals
Imports Common.LanguageConstants
Imports Common.RemoteClass
Imports DT.DataAccessInterface

Public Class T3S1GridC
    ''' <summary>
    ''' True from Load until the end of the first Activated; while set, the change, delete and
    ''' calculation handlers return at once.
    ''' </summary>
    Dim loading As Boolean = False
    Dim Section As String = ""
    Dim CompanyNumber As String = ""
    Dim TableName As String = ""
    ''' <summary>
    ''' Grid column indices, which match the order of names in columnList and hence the order of the
    ''' SELECT list; setup shifts the later ones for T3S1055.
    ''' </summary>
    Dim Type_Col_ID As Integer = 0
    Dim Type_Col1 As Integer = 1
    Dim Type_Col2 As Integer = 2
    Dim Type_Col3 As Integer = 3
    Dim Type_Col4 As Integer = 4
    Dim Type_Col5 As Integer = 5
    Dim Type_Col6 As Integer = 6
    Dim Type_Col7 As Integer = 7
    Dim Type_Col8 As Integer = 8
    Dim Type_Col_SectionCode As Integer = 9
    Dim Type_Col_LineNumber As Integer = 10
    Dim Type_Col_CompanyNumber As Integer = 11
    ''' <summary>
    ''' Database column names by grid index; Cellchanged uses it to find the column to update.
    ''' </summary>
    Dim columnList As ArrayList
    ''' <summary>
    ''' Replaced by CreateDGV through ByRef, so after the first Activated this field holds the grid
    ''' that is shown.
    ''' </summary>
    Dim dgv As New DataGridView

    Private WithEvents ThisControl As TextBox
    Dim oldText As String = ""
    Private AddingLineToDGV As Boolean
    Dim StyleOverridden As New DataGridViewCellStyle
    Dim StyleNotOverridden As New DataGridViewCellStyle
    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    Dim AllowUserToResizeColumns As Boolean
    Dim calculating As Boolean = False

    Private Sub T3S1GridC_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If loading Then
            CreateDGV(dgv, Section)
            ' Gives the form the grid's width plus its left margin twice plus 50, e.g. 829 + 10 +
            ' 10 + 50 = 899 for the eight visible columns of the default layout.
            Width = dgv.Width + dgv.Left + dgv.Left + 50
            Button1.Top = 1
            Button1.Left = 1
            Select Case Section
                Case "D", "M"
                    Text = EF("Bonds, debentures, promissory notes, and other similar properties")
                    Label1.Text = [Text]
            End Select
        End If
        loading = False
    End Sub

    Sub setup(ByVal CompanyNumber_ As String, ByVal tablename_ As String, ByVal section_ As String)
        Section = section_
        CompanyNumber = CompanyNumber_
        TableName = tablename_
        ' T3S1055 has no AdjustedCostBase column, so every column after it moves one place left,
        ' e.g. Gain moves from 8 to 7. Type_Col7 is left at 7 and so equals Type_Col8.
        If TableName = "T3S1055" Then
            Type_Col8 = 7
            Type_Col_SectionCode = 8
            Type_Col_LineNumber = 9
            Type_Col_CompanyNumber = 10
        End If
    End Sub

    Private Sub T3S1GridC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loading = True
    End Sub
    
    ''' <summary>
    ''' Builds a fresh grid, wires its handlers, and loads the data. If loading fails, DataSource
    ''' stays Nothing and the grid is never added to the form or styled.
    ''' </summary>
    Private Sub CreateDGV(ByRef dgv As DataGridView, ByVal Section As String)
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        CreateDGV_Populate(dgv, Section)
        If dgv.DataSource Is Nothing Then Exit Sub
        Dim BackgroundColor As Color = Color.White
        Me.Controls.Add(dgv)
        DGVProperties(dgv, BackgroundColor, Section)
        DGVColumnProperties(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe so a value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s; Nothing gives an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString.Replace("'", "''")
    End Function

    Dim pendingCalculation As Boolean = False

    ''' <summary>
    ''' Runs the recalculation that Cellchanged deferred, once: from the message queue, or as the
    ''' window closes, which would drop the queued call.
    ''' </summary>
    Private Sub RunPendingCalculation() Handles Me.FormClosing
        ' Clearing the flag first makes a second queued call, or the FormClosing call after it has
        ' already run, do nothing.
        If pendingCalculation Then pendingCalculation = False : internalCalculations(dgv)
    End Sub

    ''' <summary>
    ''' Sets Gain to Col5 minus Col6, and also minus Col7 unless the table is T3S1055; e.g. 1000 -
    ''' 600 - 50 = 350.
    ''' </summary>
    Private Sub internalCalculations(ByVal dgv As DataGridView)
        Dim cc As DataGridViewCell
        Dim Rows As Short = dgv.Rows.Count
        If loading Then Exit Sub
        ' Guards against re-entry, because each write to a gain cell raises CellValueChanged
        ' again.
        If calculating Then
            Exit Sub
        Else
            calculating = True
        End If
        cc = dgv.CurrentCell
        ' Stops at Rows - 2 to skip the trailing new-row placeholder that AllowUserToAddRows keeps
        ' at the end.
        For x As Short = 0 To Rows - 2
            Dim Row As DataGridViewRow
            Row = dgv.Rows(x)
            ' Cellchanged builds its UPDATE from CurrentCell and CurrentRow, so making this row's
            ' gain cell current lets the change event caused by the write below store the computed
            ' gain for this row.
            dgv.CurrentCell = Row.Cells(Type_Col8)

            ' A value that CDbl cannot convert, such as DBNull, raises an error that is swallowed
            ' here, so that row's gain keeps its old value.
            Try
                Row.Cells(Type_Col8).Value = CDbl(Row.Cells(Type_Col5).Value) - CDbl(Row.Cells(Type_Col6).Value)
                If TableName <> "T3S1055" Then
                    Row.Cells(Type_Col8).Value -= CDbl(Row.Cells(Type_Col7).Value)
                End If
            Catch ex As Exception

            End Try

        Next
        ' Restores the cell the user was on before the loop moved it.
        dgv.CurrentCell = cc
        calculating = False
    End Sub
    ''' <summary>
    ''' Saves the current cell to T3S1GB. A row with no ID (null or 0) is new: it first gets a key
    ''' row inserted, then the edited column is updated.
    ''' </summary>
    Private Sub Cellchanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If loading Then Exit Sub
        Dim dgv As DataGridView
        dgv = sender
        Dim SQLString As String = ""
        If IfNull(dgv.CurrentRow.Cells(Type_Col_ID).Value, 0) = 0 Then
            ' Held True while defaults are written, so the change events they raise return at once
            ' instead of each running this method again.
            AddingLineToDGV = True
            ' -1 marks the row as already inserted, so later edits to it skip the insert.
            dgv.CurrentRow.Cells(Type_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(Type_Col_SectionCode).Value = dgv.Tag
            ' GetNewLineNumber gives one more than the highest line number in the grid, which
            ' makes the key unique within this company and section.
            dgv.CurrentRow.Cells(Type_Col_LineNumber).Value = GetNewLineNumber(dgv, Type_Col_LineNumber)
            ' Every column except the one just edited gets a default, so the edited value is not
            ' overwritten.
            If dgv.CurrentCell.ColumnIndex <> Type_Col1 Then dgv.CurrentRow.Cells(Type_Col1).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col2 Then dgv.CurrentRow.Cells(Type_Col2).Value = #1/1/1900#
            If dgv.CurrentCell.ColumnIndex <> Type_Col3 Then dgv.CurrentRow.Cells(Type_Col3).Value = ""
            If dgv.CurrentCell.ColumnIndex <> Type_Col4 Then dgv.CurrentRow.Cells(Type_Col4).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col5 Then dgv.CurrentRow.Cells(Type_Col5).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col6 Then dgv.CurrentRow.Cells(Type_Col6).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col7 Then dgv.CurrentRow.Cells(Type_Col7).Value = 0
            SQLString = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values ('" & SqlText(CompanyNumber) & "', " _
                           & "'" & SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) & "', " _
                           & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString & ")"
            CreateTaxslipConnectionP()
            DTMainP.ExecuteSQL(SQLString)
            DTMainP.CloseConnection()
            AddingLineToDGV = False
        End If
        Dim Cell As DataGridViewCell = dgv.CurrentCell
        Dim Row As DataGridViewRow = dgv.CurrentRow
        Dim Column As DataGridViewColumn = dgv.Columns(0)
        Dim ColumnIndex As Integer = Cell.ColumnIndex
        ' Works because columnList has the same order as the SELECT list, and so as the grid
        ' columns.
        Dim ColumnName As String = columnList(ColumnIndex)
        Dim Value As Object = Cell.Value
        Dim Value2 As String = ""
        ' Forces en-US while values are turned into SQL text, so numbers use a period for decimals
        ' and dates have a stable form; the user culture is restored right after.
        SetCultureToEnglishUS()
        Select Case Cell.ColumnIndex
            ' Numbers go in unquoted, text in quotes with apostrophes doubled, and dates between #
            ' signs, or as null when the text is not a date.
            Case Type_Col1, Type_Col4, Type_Col5, Type_Col6, Type_Col7, Type_Col8
                Value = IfNull(Value, 0)
                Value2 = Value.ToString
            Case Type_Col3
                Value = IfNull(Value, "")
                Value2 = "'" + Value.Replace("'", "''") + "'"
            Case Type_Col2
                If Not IsDate(Value) Then
                    Value2 = "null"
                Else
                    Value2 = "#" + Value + "#"
                End If
        End Select
        SetCultureToUser()
        SQLString = "update T3S1GB set " + ColumnName + "= " _
                    + Value2 + " where companynumber = '" + SqlText(CompanyNumber) + "' and sectioncode = '" _
                    + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) _
                    + "' and linenumber = " + dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString

        DTMainP.ExecuteSQL(SQLString)
        ResizeGridHeight(dgv)
        ' Deferred so the current cell is not moved while the grid is still changing it.
        If Not calculating Then pendingCalculation = True : Me.BeginInvoke(New Action(AddressOf RunPendingCalculation))
    End Sub

    ''' <summary>
    ''' Tags the cell's editor with a kind letter, a dash and a maximum length (C for numbers, T for
    ''' text, D for dates). The ThisControl handlers read this tag. Any other column detaches
    ''' ThisControl so those handlers stop firing.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type_Col1, Type_Col4, Type_Col5, Type_Col6, Type_Col7, Type_Col8
                e.Control.Tag = "C-8"
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Type_Col3
                e.Control.Tag = "T-20"
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Type_Col2
                e.Control.Tag = "D-20"
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Fills columnList in grid-index order, with AdjustedCostBase left out for T3S1055, and loads
    ''' this company's rows for the section, sorted by line number, as the grid's source.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView, ByVal section As String)
        columnList = New ArrayList
        columnList.Add("T3S1GB_ID")
        columnList.Add("FaceValue")
        columnList.Add("MaturityDate")
        columnList.Add("NameOfIssuer")
        columnList.Add("YearOfAcquisition")
        columnList.Add("ProceedsOfDisposition")
        If TableName <> "T3S1055" Then
            columnList.Add("AdjustedCostBase")
        End If
        columnList.Add("OutlaysAndExpenses")
        columnList.Add("Gain")
        columnList.Add("SectionCode")
        columnList.Add("LineNumber")
        columnList.Add("Companynumber")
        Dim ds As New DataSet
        Try
            Dim columnListString As String = ""
            Dim commaString As String = ""
            For Each columnname As String In columnList
                columnListString += commaString + columnname
                commaString = ","
            Next
            ' Joins the names into a comma list, e.g. T3S1GB_ID,FaceValue,MaturityDate,...
            Dim SQLString As String = "Select " + columnListString + " from T3S1GB where companynumber='" + SqlText(CompanyNumber) + "' and SectionCode ='" + SqlText(section) + "' order by linenumber"
            CreateTaxslipConnectionP()
            DTMainP.CreateDataSet(ds, "T3S1GB", SQLString)
            Dim dt As DataTable = ds.Tables(0)
            dgv.DataSource = dt
        Catch ex As Exception
            ShowMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type_Col1).Width = StdColWidth
            .Columns(Type_Col1).HeaderText = EF("Face value")
            .Columns(Type_Col1).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type_Col2).Width = StdColWidth
            .Columns(Type_Col2).HeaderText = EF("Maturity date")
            .Columns(Type_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type_Col3).Width = StdColWidth
            .Columns(Type_Col3).HeaderText = EF("Name of issuer")
            .Columns(Type_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type_Col4).Width = StdColWidth
            .Columns(Type_Col4).HeaderText = EF("1" + vbCrLf + vbCrLf + "Year of acquisition")
            .Columns(Type_Col4).DefaultCellStyle.Format = "###0"
            .Columns(Type_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type_Col5).Width = StdColWidth
            .Columns(Type_Col5).HeaderText = EF("2" + vbCrLf + "Proceeds of dispostion")
            .Columns(Type_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(Type_Col6).Width = StdColWidth
            .Columns(Type_Col6).HeaderText = EF("3" + vbCrLf + "Adjusted cost base")
            .Columns(Type_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            If TableName <> "T3S1055" Then
                .Columns(Type_Col7).Width = StdColWidth
                .Columns(Type_Col7).HeaderText = EF("4" + vbCrLf + "Outlays and expenses")
                .Columns(Type_Col7).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col8).Width = StdColWidth
                .Columns(Type_Col8).HeaderText = EF("5" + vbCrLf + "Gain (or loss)" + vbCrLf + "Col2 - Col3 - Col4", "Gain (or loss)")
                .Columns(Type_Col8).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col8).ReadOnly = True
                .Columns(Type_Col8).DefaultCellStyle.BackColor = Color.LightGray
            Else
                .Columns(Type_Col8).Width = StdColWidth
                .Columns(Type_Col8).HeaderText = EF("4" + vbCrLf + "Gain (or loss)" + vbCrLf + "Col2 - Col3", "Gain (or loss)")
                .Columns(Type_Col8).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col8).ReadOnly = True
                .Columns(Type_Col8).DefaultCellStyle.BackColor = Color.LightGray
            End If
            ' ID and the three key columns stay in the grid so the SQL can read them, but they are
            ' hidden from the user.
            .Columns(Type_Col_ID).Visible = False
            .Columns(Type_Col_SectionCode).Visible = False
            .Columns(Type_Col_LineNumber).Visible = False
            .Columns(Type_Col_CompanyNumber).Visible = False

        End With
        ' Sorting is turned off so rows keep the line-number order from the query.
        For i As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Raised when an entry cannot be stored in its column's type, for example text in a date
    ''' column; cancelling keeps the editor open.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        Dim dgv As DataGridView = sender
        Dim I As Integer = e.ColumnIndex
        ShowMessageBox(TextInvalidEntry)
        e.Cancel = True
    End Sub
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim max_ As Integer = 0
        For Each drv As DataGridViewRow In dgv.Rows
            If IfNull(drv.Cells(LineNumber).Value, 0) > max_ Then
                max_ = drv.Cells(Type_Col_LineNumber).Value
            End If
        Next
        max_ += 1
        Return max_
    End Function
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        ' CreateControl makes the grid create its handle before the sizing calls that follow.
        dgv.CreateControl()
        dgv.Top = 30
        dgv.Left = 10
        dgv.RowTemplate.Height = StdRowHeight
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
        dgv.Name = "DGV_" + section
        ' The section code stored in Tag is what Cellchanged writes as SectionCode and what the
        ' delete prompts show.
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' Scroll bars are off; ResizeGridHeight and ResizeGridWidth instead grow the grid to fit
        ' every row and column.
        dgv.ScrollBars = ScrollBars.None

        ' This later assignment overrides the Top of 30 set above.
        dgv.Top = 40
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
    End Sub

    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Ctrl+D or a plain Delete removes the current row through DeletingRow2. Handled on key
        ' down, so the grid's own Delete of a selected row does not run as well.
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) _
            Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub

    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        Dim Rowcount As Integer = dgv.RowCount
        ' Header height plus one template height per row plus 3, counting the new row; e.g. 40 + 3
        ' × 22 + 3 = 109. The header is left out only when the name contains FOOT.
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + Rowcount * dgv.RowTemplate.Height + 3
    End Sub
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        Dim ColumnsWidth As Integer
        For ColumnIndex As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(ColumnIndex).Visible Then ColumnsWidth += dgv.Columns(ColumnIndex).Width
        Next
        Dim scrollbarwidth As Integer = 0
        ' Adds only visible columns: eight at 100 each plus a 24-wide row header plus 5 gives 829,
        ' and seven columns for T3S1055 give 729.
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + ColumnsWidth + scrollbarwidth + 5
    End Sub


    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If loading Then Exit Sub
        Dim dgv As DataGridView = sender
        ResizeGridHeight(dgv)
        ' Scrolls back to the first row. Cell 4 is used because the FirstDisplayedCell it is
        ' assigned to must be a visible cell, and column 0 is hidden.
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
        dgv.Refresh()
    End Sub


    ''' <summary>
    ''' Runs before the grid removes a row the user deleted. Declining the prompt cancels the
    ''' removal; confirming deletes the matching record, found by company, section and line number.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Section As String = dgv.Tag
        If Not Confirm(String.Format(TextDeleteCurrentRowFromSection, Section), TextDeleteCurrentRow) Then
            e.Cancel = True
        Else
            Dim SQLString As String = "delete from T3S1GB where companynumber = '" + SqlText(CompanyNumber) + "' and sectioncode = '" + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString) + "' and linenumber = " + dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString
            CreateTaxslipConnectionP()
            DTMainP.ExecuteSQL(SQLString)
            DTMainP.CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Handles the keyboard delete from DeleteRowKey. The placeholder new row and a missing current
    ''' row are skipped because they have no stored record.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Section As String = dgv.Tag
        If dgv.CurrentRow Is Nothing Then Exit Sub
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub
        If Not Confirm(String.Format(TextDeleteCurrentRowFromSection, Section), TextDeleteCurrentRow) Then
            Exit Sub
        End If
        Dim SQLString As String = "delete from T3S1GB where companynumber = '" + SqlText(CompanyNumber) + "' and sectioncode = '" + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString) + "' and linenumber = " + dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString
        CreateTaxslipConnectionP()
        DTMainP.ExecuteSQL(SQLString)
        DTMainP.CloseConnection()
        ' The record is removed from the database before the row leaves the grid. Removing a row
        ' in code does not raise UserDeletingRow, so the delete is not sent twice.
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub

    ''' <summary>
    ''' Blocks leaving a numeric cell unless its text is numeric, and a date cell unless it is a
    ''' date, after resetting the text to 0 or empty. Text-kind cells are not checked.
    ''' </summary>
    Public Shared Sub ThisControl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim Tag As String = sender.tag.ToString.Substring(0, 1)
        Select Case Tag
            Case "C"
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True
                End If
            Case "D"
                If Not IsDate(sender.text) Then
                    sender.text = ""
                    e.Cancel = True
                End If
        End Select
    End Sub

    Public Shared Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        Dim Tag As String = sender.tag.ToString.Substring(0, 1)
        ' The part of the tag after the dash, e.g. 8 from C-8.
        Dim Maxlength As String = sender.tag.ToString.Substring(2)
        Select Case Tag
            Case "C"
                Select Case e.KeyChar
                    ' Numeric cells accept only digits, minus and comma. Chr(Keys.Delete) is
                    ' character 46, the period, so a decimal point also passes.
                    Case "0" To "9", "-", ","
                    Case Chr(8), Chr(Keys.Delete)
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
        End Select

        If e.KeyChar <> Chr(8) Then
            Dim cntl As New DataGridViewTextBoxEditingControl
            cntl = sender
            ' When text is selected the typed key replaces it, so the limit is raised by one.
            If cntl.SelectionLength >= 1 Then
                Maxlength += 1
            End If
            ' Blocks the key once the text already reaches the limit, so C-8 allows eight
            ' characters.
            If cntl.Text.Length > (CInt(Maxlength) - 1) Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closing raises FormClosing, which runs any recalculation still waiting in the queue.
        Me.Close()
    End Sub

   
End Class
