' Builds and wires the Type5 and Type6 editable grids of the schedule form, and saves each cell
' edit straight into table t5013S6GB. When a user first types into a blank row, the cell-changed
' handler gives the row its key values, defaults its other cells and inserts a key-only database
' row. The edited cell is then turned into a SQL literal and written as a one-field update. Rows
' are keyed by company number, the grid's Tag as section code, and a line number one above the
' grid's highest. The AddingLineToDGV and Loading flags make the handlers ignore cell writes made
' while they are set, and helper routines set grid properties, size each grid to show every row
' and column, and route delete keys and data errors.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Globalization
Imports DataTables
Imports Common

#End Region

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields

#Region "Fields and Properties Not exposed to derived T4 forms"

#End Region

#Region "Declare all the fieldnames and Column names for each new table"

    '======= Type5 ================================================================================= Type5

    '======= Type6 ================================================================================= Type6


#End Region

#Region "Declare all the Cell changed procedures for each new table"

#Region "Type5 Table A Cell Changed & Editing Control Showing"

    ''' <summary>
    ''' Runs on every CellValueChanged of a Type5 grid, including a new row's first edit, and writes
    ''' only the edited column back to the database.
    ''' </summary>
    Private Sub Cellchanged_Type5(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' The key and default cell writes below raise CellValueChanged again, so this flag makes
        ' those nested calls return at once.
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub

        Try
            Dim Dgv As DataGridView = DirectCast(sender, DataGridView)
            Dim SQLx As String = ""

            ' An ID of 0 or null marks a row that has no database record yet, such as the grid's
            ' new-row line just typed into.
            If IfNull(Dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
                'Add A record to the database and to the current row  -  if one of the main fields are being changed
                AddingLineToDGV = True
                ' The -1 marks the row as saved, so later edits in it skip this insert block and
                ' go straight to the update.
                Dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
                Dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
                Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = Dgv.Tag
                ' The column index is passed, not a line number; if existing rows hold 1, 2 and 5,
                ' the new row gets 6.
                Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(Dgv, TypeX_Col_LineNumber)

                ' Each default skips the column being edited so the user's typed value is not
                ' overwritten.
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col1 Then Dgv.CurrentRow.Cells(Type5_Col1).Value = ""  '                      F-160,       Reference
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col2 Then Dgv.CurrentRow.Cells(Type5_Col2).Value = ""  '                      F-161,       Name of Operation
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col5 Then Dgv.CurrentRow.Cells(Type5_Col5).Value = 0  '                      F-164,       Share Quantity - Participation T2054 (5013S8)
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col6 Then Dgv.CurrentRow.Cells(Type5_Col6).Value = 0  '                      F-165,       Share Quantity - Income Interest T2054 (5013S8)
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col7 Then Dgv.CurrentRow.Cells(Type5_Col7).Value = 0  '                      F-166,       Cumulative CCA - "Energy" Class
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col8 Then Dgv.CurrentRow.Cells(Type5_Col8).Value = 0  '                      F-167,       Cumulative CCA - "Non-Energy" Class
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col9 Then Dgv.CurrentRow.Cells(Type5_Col9).Value = 0  '                      F-168,       Amount -   Canadian Exploration Expense        
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col10 Then Dgv.CurrentRow.Cells(Type5_Col10).Value = 0
                If Dgv.CurrentCell.ColumnIndex <> Type5_Col11 Then Dgv.CurrentRow.Cells(Type5_Col11).Value = 0
                ' The insert carries only the three key columns; the edited field is written by
                ' the update that follows, which finds the row by those same keys.
                SQLx = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber +
                       "', " + "'" + Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"

                ResizeGridHeight(Dgv)
                RepositionPanels(PageNumber)
                ' Scrolls back so row 0 is the top row and column 4 is the first one shown.
                Dgv.FirstDisplayedCell = Dgv.Rows(0).Cells(4)
                DTCrudx.ExecuteSQL(SQLx, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If

            Dim cell As DataGridViewCell = Dgv.CurrentCell
            Dim row As DataGridViewRow = Dgv.CurrentRow
            Dim col As DataGridViewColumn = Dgv.Columns(0)
            Dim ColNum As Integer = cell.ColumnIndex
            ' ColumnList_Type5 is indexed by grid column index, so its order must match the grid's
            ' columns one for one.
            Dim FieldName As String = CStr(ColumnList_Type5.Item(ColNum))
            Dim newvalue As Object = cell.Value
            Dim newvalueasstring As String = ""

            ' The culture is switched for the formatting below and restored right after, and also
            ' in the Catch, so a failure does not leave it switched.
            SetCultureToEnglishUS()

            Select Case cell.ColumnIndex

                ' Numeric columns: null becomes 0 and a value such as 1234.5 is written as the
                ' literal 1234.5, with a period as the decimal mark.
                Case Type5_Col5, Type5_Col6, Type5_Col7, Type5_Col8, Type5_Col9, Type5_Col10, Type5_Col11
                    newvalue = IfNull(newvalue, 0)
                    newvalueasstring = CDec(newvalue).ToString(CultureInfo.InvariantCulture)
                Case Type5_Col1, Type5_Col2, Type5_Col3
                    newvalue = IfNull(newvalue, "")
                    ' Text is quoted and each single quote doubled, so it's becomes 'it''s'.
                    newvalueasstring = "'" + newvalue.Replace("'", "''") + "'"
                Case Type5_Col4
                    ' A cell that is not a valid date is stored as SQL null; a valid one is
                    ' written month first between # signs.
                    If Not IsDate(newvalue) Then
                        newvalueasstring = "null"
                    Else
                        newvalueasstring = "#" + CDate(newvalue).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#"
                    End If
            End Select

            SetCultureToUser()

            SQLx = "update t5013S6GB set " & FieldName & "= " & newvalueasstring _
                   & " where companynumber = '" & CompanyNumber _
                   & "' and sectioncode = '" + Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value _
                   + "' and linenumber = " + Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString

            DTCrudx.ExecuteSQL(SQLx, False)

            ' Recalculation is skipped while Calculating is set.
            If Not Calculating Then DoCalculationsOnThisDataEntryForm("")
        Catch ex As Exception
            ' Clearing the flag here keeps a failed insert from leaving the grid ignoring all
            ' later edits.
            AddingLineToDGV = False
            SetCultureToUser()
            ShowMessageBox(ex.Message, "Cellchanged_Type5")
        End Try

    End Sub

    ''' <summary>
    ''' Records which text box is editing and its text before the edit in ThisControl and OldText,
    ''' and tags it with a code that is read elsewhere; every listed column must use a TextBox
    ''' editor or the cast fails.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type5(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

        Dim Dgv As DataGridView = DirectCast(sender, DataGridView)  ' identify the Data grid View
        Dim ColNum As Integer = Dgv.CurrentCell.ColumnIndex   '   identify the Column Number 

        Select Case ColNum

            Case Type5_Col1, Type5_Col2
                e.Control.Tag = "T-12"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Type5_Col5, Type5_Col6, Type5_Col7, Type5_Col8, Type5_Col9, Type5_Col10, Type5_Col11
                e.Control.Tag = "C-14"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Type5_Col3
                e.Control.Tag = "T-50"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Type5_Col4
                e.Control.Tag = "D-20"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            ' Other columns clear the shared fields so a previous cell's editor is not used.
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select

    End Sub
#End Region


#Region "Type6 Table A Cell Changed & Editing Control Showing"

    ''' <summary>
    ''' Creates a Type6 grid, hooks its event handlers, places it on the form and then fills and
    ''' formats it; dgv is ByRef so the caller receives the new grid.
    ''' </summary>
    Private Sub CreateDGV_Type6(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView '   Creates a new DGV that Can be customized within the CreateNew DGV Section
        Dim ColWidth As Integer = StdColWidthPg4



        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type6
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type6
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim BackCol As Color


        BackCol = Color.White
        If ToBeDisplayed Then
            ' Looks for the panel named BF_MASTER plus the page number, then its child named BF_1
            ' plus the panel number; page 4, panel 2 gives BF_MASTER4 and BF_12.
            For Each ctrl In VBForm.controls
                If ctrl.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If ctrl.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each c2 In ctrl.controls
                            If c2.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(c2.GetType.ToString + " " + c2.name)

                                c2.controls.add(dgv)
                                ' The grid takes the container's back colour, which DGVProperties
                                ' uses for the grid background and headers.
                                BackCol = c2.backcolor

                            End If
                        Next
                    End If
                End If
            Next

        Else
            ' When the grid is not to be displayed it is added straight to the form, keeping the
            ' default white background.
            VBForm.controls.add(dgv)
        End If
        ' Properties are set after the grid has a parent; they also set the Name and the Tag that
        ' the insert uses as the section code.
        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        CreateDGV_Populate6(dgv, Section)
        DGVProperties(dgv, BackCol, Section)
        ' Column properties are applied after DGVProperties, so they are set after the grid's Name
        ' and Tag.
        DGVColumnProperties6(dgv, Section)

        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' Same flow as Cellchanged_Type5 for the Type6 layout: a first edit in a new row inserts its
    ''' keys, then each edit updates one column by company, section and line number.
    ''' </summary>
    Private Sub Cellchanged_Type6(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub

        Try
            Dim Dgv As DataGridView = DirectCast(sender, DataGridView)
            Dim SQLx As String = ""

            If IfNull(Dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
                'Add A record to the database and to the current row  -  if one of the main fields are being changed
                AddingLineToDGV = True
                Dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
                Dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
                Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = Dgv.Tag
                Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(Dgv, TypeX_Col_LineNumber)

                ' Only numeric columns get defaults here; the text and date columns are left
                ' empty.
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col3 Then Dgv.CurrentRow.Cells(Type6_Col3).Value = 0  '                      F-173,       Corporate Share Quantity
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col4 Then Dgv.CurrentRow.Cells(Type6_Col4).Value = 0  '                      F-174,       Limited Partnership Units Quantity
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col5 Then Dgv.CurrentRow.Cells(Type6_Col5).Value = 0  '                      F-175,       Interest in Trust Units Quantity
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col6 Then Dgv.CurrentRow.Cells(Type6_Col6).Value = 0  '                      F-176,       Share Quantity - Participation T2054 (5013S8)
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col7 Then Dgv.CurrentRow.Cells(Type6_Col7).Value = 0  '                      F-177,       Share Quantity - Income Interest T2054 (5013S8)
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col8 Then Dgv.CurrentRow.Cells(Type6_Col8).Value = 0  '                      F-178,       Amount - Cumulative Net Investment Loss (CNIL)
                If Dgv.CurrentCell.ColumnIndex <> Type6_Col9 Then Dgv.CurrentRow.Cells(Type6_Col9).Value = 0  '                      F-179,       Amount - Other Items

                SQLx = "insert into t5013S6GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber +
                       "', " + "'" + Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"

                ResizeGridHeight(Dgv)
                RepositionPanels(PageNumber)
                Dgv.FirstDisplayedCell = Dgv.Rows(0).Cells(4)
                DTCrudx.ExecuteSQL(SQLx, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If

            Dim cell As DataGridViewCell = Dgv.CurrentCell
            Dim row As DataGridViewRow = Dgv.CurrentRow
            Dim col As DataGridViewColumn = Dgv.Columns(0)
            Dim ColNum As Integer = cell.ColumnIndex
            ' ColumnList_Type6 must follow the Type6 grid's column order, as the field name is
            ' taken by column index.
            Dim FieldName As String = CStr(ColumnList_Type6.Item(ColNum))
            Dim newvalue As Object = cell.Value
            Dim newvalueasstring As String = ""

            SetCultureToEnglishUS()

            Select Case cell.ColumnIndex

                ' Numeric columns 3 to 9 save as invariant decimals, column 1 as quoted text, and
                ' column 2 as a date or null.
                Case Type6_Col3, Type6_Col4, Type6_Col5, Type6_Col6, Type6_Col7, Type6_Col8, Type6_Col9
                    newvalue = IfNull(newvalue, 0)
                    newvalueasstring = CDec(newvalue).ToString(CultureInfo.InvariantCulture)
                Case Type6_Col1
                    newvalue = IfNull(newvalue, "")
                    newvalueasstring = "'" + newvalue.Replace("'", "''") + "'"
                Case Type6_Col2
                    If Not IsDate(newvalue) Then
                        newvalueasstring = "null"
                    Else
                        newvalueasstring = "#" + CDate(newvalue).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#"
                    End If
            End Select

            SetCultureToUser()

            SQLx = "update t5013S6GB set " & FieldName & "= " & newvalueasstring _
                   & " where companynumber = '" & CompanyNumber _
                   & "' and sectioncode = '" + Dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value _
                   + "' and linenumber = " + Dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString

            DTCrudx.ExecuteSQL(SQLx, False)

            If Not Calculating Then DoCalculationsOnThisDataEntryForm("")
        Catch ex As Exception
            ' Resetting the flag and culture here matches the Type5 handler, so one failed save
            ' does not block later edits.
            AddingLineToDGV = False
            SetCultureToUser()
            ShowMessageBox(ex.Message, "Cellchanged_Type6")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the active text box and its starting text for the Type6 columns, tagging it by field
    ''' kind; non-TextBox editors in these columns would fail the cast.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type6(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

        Dim Dgv As DataGridView = DirectCast(sender, DataGridView)  ' identify the Data grid View
        Dim ColNum As Integer = Dgv.CurrentCell.ColumnIndex   '   identify the Column Number 

        Select Case ColNum

            Case Type6_Col3, Type6_Col4, Type6_Col5, Type6_Col6, Type6_Col7, Type6_Col8, Type6_Col9
                e.Control.Tag = "C-14"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Type6_Col1
                e.Control.Tag = "T-50"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Type6_Col2
                e.Control.Tag = "D-20"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text

            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select

    End Sub


#End Region

#End Region

    ''' <summary>
    ''' Grid names come from DGVProperties as DGV_ followed by the section, which is what these
    ''' cases match.
    ''' </summary>
    Private Sub ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim tablename As String = dgv.Name

        Select Case tablename

            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"

        End Select
    End Sub

    ''' <summary>
    ''' Shows the invalid-entry message, and Cancel keeps the grid from committing the value it
    ''' could not convert.
    ''' </summary>
    Private Sub DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

        ShowMessageBox(RatesConstants.TextInvalidEntry, "")
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Returns the highest value in the given column plus one; empty or null cells count as 0, so a
    ''' grid with no numbered rows gets 1.
    ''' </summary>
    Private Function GetNewLineNumber(dgv As DataGridView, LineNumber As Integer) As Integer
        GetNewLineNumber = 0
        For Each row As DataGridViewRow In dgv.Rows
            If IfNull(row.Cells(LineNumber).Value, 0) > GetNewLineNumber Then GetNewLineNumber = row.Cells(LineNumber).Value
        Next
        GetNewLineNumber += 1
    End Function

    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)

        ' CreateControl makes sure the grid's handle exists before the layout and style settings
        ' below.
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        dgv.RowTemplate.Height = StdRowHeight
        ' Rows may shrink to 80% of the standard height; a standard height of 25 allows 20.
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
        ' The Tag holds the bare section code, which the cell-changed handlers copy into the
        ' SectionCode cell and the insert.
        dgv.Name = "DGV_" & section
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' With scroll bars off, ResizeGridHeight and ResizeGridWidth size the grid to show all its
        ' rows and columns.
        dgv.ScrollBars = ScrollBars.None

        ' This TopCenter setting replaces the MiddleCenter alignment set above.
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' Every column is made not sortable, so clicking a header does not reorder the rows.
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    Private Sub DeleteRowKey(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        ' Matches Ctrl+D without Alt, or Delete with neither Ctrl nor Alt.
        If (e.Control And Not e.Alt And e.KeyCode = System.Windows.Forms.Keys.D) _
         Or (Not e.Control _
            And Not e.Alt And e.KeyCode = System.Windows.Forms.Keys.Delete) Then

            ' Marking the key handled and suppressed keeps the grid from acting on the key itself,
            ' so only DeletingRow2 runs.
            e.Handled = True
            e.SuppressKeyPress = True

            DeletingRow2(sender)

        End If

    End Sub

    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)

        Dim nbrRows As Integer = dgv.RowCount
        ' Height is header height (0 for grids named with FOOT) plus rows times row height plus 3;
        ' a 40 header and 3 rows of 22 give 40 + 66 + 3 = 109, with RowCount including the new-row
        ' line.
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (nbrRows * dgv.RowTemplate.Height) + 3

    End Sub

    ''' <summary>
    ''' Width is row header width (0 for FOOT grids) plus the widths of visible columns plus 2; a 41
    ''' header and columns of 100 and 150 give 293, and hidden columns add nothing.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)

        Dim colheadwidth As Integer
        Dim colwidth As Integer
        For i = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible Then colwidth += dgv.Columns(i).Width
        Next
        colheadwidth = 0

        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + colwidth + colheadwidth + 2

    End Sub

End Class
