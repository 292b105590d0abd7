' Shows and edits one section's share-disposition lines for one company in a grid bound to rows of
' the T3S1GB table, and writes each change straight back with SQL. The caller runs setup first to
' fix the company, table layout and section. Load then sets the loading flag, and the first
' Activated builds, binds, styles and sizes the grid while that flag keeps the change and
' calculation handlers idle. After that, each cell edit inserts a record when the row is new,
' updates the edited column, and queues a recalculation of the gain column, whose writes go back
' through the same cell handler. Delete or Ctrl+D removes the current line from the table and the
' grid after a confirmation.
Imports System.ComponentModel
Imports Common
Imports Common.Globals
Imports Common.LanguageConstants
Imports DT.DataAccessInterface

Public Class T3S1GridA

    ' only supports one table now.

    Private loading As Boolean = False
    ''' <summary>
    ''' Set by setup before the form is shown; Section filters the select and becomes the grid's
    ''' Tag, which new rows take as their SectionCode.
    ''' </summary>
    Dim Section As String = ""
    Dim CompanyNumber As String = ""
    Dim TableName As String = ""

    ''' <summary>
    ''' Grid column indexes, which equal positions in columnList because the grid's columns are
    ''' generated from a select built in that order; setup shifts the last four down by one for
    ''' T3S1055, whose list has no OutlaysAndExpenses, so there Type_Col6 and Type_Col7 both point
    ''' at Gain.
    ''' </summary>
    Dim Type_Col_ID As Integer = 0
    Dim Type_Col1 As Integer = 1
    Dim Type_Col2 As Integer = 2
    Dim Type_Col3 As Integer = 3
    Dim Type_Col4 As Integer = 4
    Dim Type_Col5 As Integer = 5
    Dim Type_Col6 As Integer = 6
    Dim Type_Col7 As Integer = 7
    Dim Type_Col_SectionCode As Integer = 8
    Dim Type_Col_LineNumber As Integer = 9
    Dim Type_Col_CompanyNumber As Integer = 10

    ''' <summary>
    ''' Database column names in grid order; Cellchanged finds the column to update by the edited
    ''' cell's index.
    ''' </summary>
    Dim columnList As ArrayList

    Private dgv As System.Windows.Forms.DataGridView = New DataGridView

    ''' <summary>
    ''' Current editing text box, held WithEvents so the Validating and KeyPress handlers receive
    ''' its events; set to Nothing for columns without an input rule.
    ''' </summary>
    Private WithEvents ThisControl As System.Windows.Forms.TextBox
    Private oldText As String = ""

    ''' <summary>
    ''' Set while Cellchanged fills in a new row's hidden cells, so the CellValueChanged events
    ''' raised by those assignments return at once instead of issuing more SQL.
    ''' </summary>
    Dim AddingLineToDGV As Boolean

    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle


    Private StdColWidth As Integer = 100
    Private StdRowHeight As Integer = 22
    Private LeftMargin As Integer = 10
    Private RowHeadersWidth As Integer = 24
    Private AllowUserToResizeColumns As Boolean

    ''' <summary>
    ''' True while internalCalculations runs; blocks re-entry and stops Cellchanged from queueing
    ''' another recalculation for the gain values the loop writes.
    ''' </summary>
    Dim calculating As Boolean = False


    ''' <summary>
    ''' Load sets loading, so only the first activation builds the grid and later activations just
    ''' clear the flag. Form width is the grid width plus its left margin twice plus 50, e.g. 829 +
    ''' 10 + 10 + 50 = 899 for the T3S1 layout.
    ''' </summary>
    Private Sub T3S1GridA_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If loading = True Then

            ' CreateDGV replaces the dgv field through its ByRef parameter, so later code such as
            ' RunPendingCalculation uses the grid actually shown; loading is still True here, so
            ' binding events neither write SQL nor recalculate.
            CreateDGV(dgv, Section)
            Me.Width = (dgv.Width + dgv.Left + dgv.Left + 50)
            Button1.Top = 1
            Button1.Left = 1

            ' Only sections A, I, C and K get a caption; any other section keeps the form's
            ' existing text.
            Select Case Section
                Case "A", "I"
                    Text = EF("Qualified Small Business Corporation Shares", "")
                    Label1.Text = Text

                Case "C", "K"
                    Text = EF("Mutual fund units and other shares", "")
                    Label1.Text = Text

            End Select

        End If
        loading = False

    End Sub


    ''' <summary>
    ''' Must run before the form is shown: Activated and CreateDGV_Populate read these values, and
    ''' the index shift for T3S1055 has to happen before columns are styled.
    ''' </summary>
    Public Sub setup(ByVal CompanyNumber_ As String, ByVal tablename_ As String, ByVal section_ As String)

        Section = section_
        CompanyNumber = CompanyNumber_
        TableName = tablename_

        If TableName = "T3S1055" Then

            Type_Col7 = 6
            Type_Col_SectionCode = 7
            Type_Col_LineNumber = 8
            Type_Col_CompanyNumber = 9

        End If

    End Sub


    Private Sub T3S1GridA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loading = True


    End Sub


    ''' <summary>
    ''' Handlers are attached before populating, which is harmless only because loading is still
    ''' True while the data binds. Column styling is skipped when the select failed and left the
    ''' grid without columns.
    ''' </summary>
    Private Sub CreateDGV(ByRef dgv As System.Windows.Forms.DataGridView, ByVal Section As String)

        dgv = New DataGridView

        AddHandler dgv.CellValueChanged, AddressOf Cellchanged
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyUp, AddressOf DeleteRowKey

        CreateDGV_Populate(dgv, Section)

        Dim customBackColor As Color = Color.White

        Me.Controls.Add(dgv)

        DGVProperties(dgv, customBackColor, Section)

        If dgv.ColumnCount > 0 Then
            DGVColumnProperties(dgv, Section)
        End If


        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)


    End Sub

    ''' <summary>
    ''' Shared by Cellchanged, which sets it before BeginInvoke, and RunPendingCalculation, which
    ''' clears it before running.
    ''' </summary>
    Dim pendingCalculation As Boolean = False

    ''' <summary>
    ''' Runs the recalculation that Cellchanged deferred, once: from the message queue, or as the
    ''' window closes, which would drop the queued call.
    ''' </summary>
    Private Sub RunPendingCalculation() Handles Me.FormClosing
        If pendingCalculation Then pendingCalculation = False : internalCalculations(dgv)
    End Sub

    ''' <summary>
    ''' Recomputes Gain for every saved row. Cellchanged reads the current cell and current row
    ''' rather than the event arguments, so CurrentCell is moved onto each row's gain cell before
    ''' writing it; that is what sends each computed gain to the right database line. The user's
    ''' current cell is restored afterwards.
    ''' </summary>
    Private Sub internalCalculations(ByVal dgv As System.Windows.Forms.DataGridView)

        Dim rowcount As Int16 = dgv.Rows.Count
        Dim rowc As Int16



        If loading = True Then
            Exit Sub
        End If

        If calculating Then
            Exit Sub
        End If

        calculating = True


        Dim currentCell As DataGridViewCell
        currentCell = dgv.CurrentCell


        Dim dgvr As DataGridViewRow
        ' Count - 2 stops before the new-row placeholder at the end; three rows shown give indexes
        ' 0 and 1.
        For rowc = 0 To rowcount - 2

            dgvr = dgv.Rows(rowc)
            dgv.CurrentCell = dgvr.Cells(Type_Col7)


            ' Gain is column 2 minus column 3, and also minus column 4 outside T3S1055: 1000
            ' proceeds, 600 cost base and 50 outlays give 350. A value that cannot be converted
            ' sends the row to the catch, and it keeps its previous gain.
            Try
                dgvr.Cells(Type_Col7).Value = CDbl(dgvr.Cells(Type_Col4).Value) - CDbl(dgvr.Cells(Type_Col5).Value)
                If TableName <> "T3S1055" Then
                    dgvr.Cells(Type_Col7).Value -= CDbl(dgvr.Cells(Type_Col6).Value)
                End If

            Catch ex As Exception

            End Try

        Next

        dgv.CurrentCell = currentCell

        calculating = False

    End Sub

    ''' <summary>
    ''' Saves one edit to T3S1GB, assuming the changed cell is the grid's current cell.
    ''' </summary>
    Private Sub Cellchanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


        If AddingLineToDGV Then
            Exit Sub
        End If

        If loading = True Then
            Exit Sub
        End If

        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)

        Dim ColumnName As String = ""
        Dim currentcell As System.Windows.Forms.DataGridViewCell


        ' A row whose ID reads as 0 has no database record yet; it gets a marker ID of -1 so later
        ' edits skip this branch, plus its hidden keys and the next line number, and an insert
        ' then creates the record that the update below fills.
        If IfNull(dgv.CurrentRow.Cells(Type_Col_ID).Value, 0) = 0 Then

            AddingLineToDGV = True

            dgv.CurrentRow.Cells(Type_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type_Col_CompanyNumber).Value = CompanyNumber

            dgv.CurrentRow.Cells(Type_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(Type_Col_LineNumber).Value = GetNewLineNumber(dgv, Type_Col_LineNumber)

            ' Columns 1 and 2 get defaults of 0 and an empty string unless one of them is the cell
            ' being edited, whose typed value would otherwise be overwritten.
            If dgv.CurrentCell.ColumnIndex <> Type_Col1 Then
                dgv.CurrentRow.Cells(Type_Col1).Value = 0
            End If

            If dgv.CurrentCell.ColumnIndex <> Type_Col2 Then
                dgv.CurrentRow.Cells(Type_Col2).Value = ""
            End If

            ColumnName = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values (" + SqlText(CompanyNumber) + ", " + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) + ", " + CInt(dgv.CurrentRow.Cells(Type_Col_LineNumber).Value).ToString + ")"

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DT.DataAccessInterface.DTMainP.ExecuteSQL(ColumnName, False)
            DT.DataAccessInterface.DTMainP.CloseConnection()

            AddingLineToDGV = False

        End If


        currentcell = dgv.CurrentCell

        Dim currentrow As DataGridViewRow = dgv.CurrentRow
        Dim column0 As DataGridViewColumn = dgv.Columns(0)
        Dim columnIndex As Integer = currentcell.ColumnIndex
        ' For T3S1055, index 6 maps to Gain here, matching the shifted Type_Col7.
        Dim SQL_Columnname = CType(columnList(columnIndex), String)

        Dim currentValue = currentcell.Value
        Dim Value As String = ""

        ' CDec converts text under the current culture, so the culture is switched to English (US)
        ' for the conversion and restored after it.
        SetCultureToEnglishUS()

        Select Case TableName

            Case "T3S1055"
                Select Case currentcell.ColumnIndex
                    ' Numbers are written with the invariant culture so the SQL uses a period as
                    ' decimal separator; text is quoted with single quotes doubled, so A'B is sent
                    ' as 'A''B'.
                    Case Type_Col1, Type_Col3, Type_Col4, Type_Col5, Type_Col7
                        currentValue = IfNull(currentValue, 0)
                        Value = CDec(currentValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Case Type_Col2
                        currentValue = IfNull(currentValue, "")
                        Value = "'" + currentValue.Replace("'", "''") + "'"
                End Select

            Case "T3S1"
                Select Case currentcell.ColumnIndex
                    Case Type_Col1, Type_Col3, Type_Col4, Type_Col5, Type_Col6, Type_Col7
                        currentValue = IfNull(currentValue, 0)
                        Value = CDec(currentValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Case Type_Col2
                        currentValue = IfNull(currentValue, "")
                        Value = "'" + currentValue.Replace("'", "''") + "'"
                End Select

        End Select

        SetCultureToUser()

        ' The update is keyed by company, section code and line number, the same three values the
        ' insert and both delete paths use, so line numbers must stay unique within a section.
        ColumnName = "update T3S1GB set " + SQL_Columnname + "= " + Value + " where companynumber = " + SqlText(CompanyNumber) + " and sectioncode = " + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) + " and linenumber = " + CInt(dgv.CurrentRow.Cells(Type_Col_LineNumber).Value).ToString
        DT.DataAccessInterface.DTMainP.ExecuteSQL(ColumnName, False)

        ' Refits the height because the edit may have turned the placeholder row into a data row
        ' with a new placeholder below it.
        ResizeGridHeight(dgv)
        ' Deferred so the current cell is not moved while the grid is still changing it.
        If Not calculating Then pendingCalculation = True : Me.BeginInvoke(New Action(AddressOf RunPendingCalculation))

    End Sub


    ''' <summary>
    ''' Tags the editing text box with its input rule, a type letter and a length: C-8 for numeric
    ''' columns, T-30 for the name column; the KeyPress and Validating handlers parse this tag.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)

        Select Case dgv.CurrentCell.ColumnIndex
            Case Type_Col1, Type_Col3, Type_Col4, Type_Col5, Type_Col6, Type_Col7
                e.Control.Tag = "C-8"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                oldText = ThisControl.Text

            Case Type_Col2
                e.Control.Tag = "T-30"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                oldText = ThisControl.Text

            Case Else
                ThisControl = Nothing
                oldText = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' The select lists columns in columnList order, so the bound DataTable and the grid columns
    ''' generated from it share the indexes in the Type_Col fields. Rows come sorted by line number.
    ''' On error the message is shown and the grid stays unbound.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As System.Windows.Forms.DataGridView, ByVal section As String)

        columnList = New ArrayList

        columnList.Add("T3S1GB_ID")
        columnList.Add("NumberOfShares")
        columnList.Add("NameOfCorporation")
        columnList.Add("YearOfAcquisition")
        columnList.Add("ProceedsOfDisposition")
        columnList.Add("AdjustedCostBase")
        If TableName <> "T3S1055" Then
            columnList.Add("OutlaysAndExpenses")
        End If
        columnList.Add("Gain")
        columnList.Add("SectionCode")
        columnList.Add("LineNumber")
        columnList.Add("Companynumber")

        Dim ds As New DataSet
        Dim SelectSQL As String


        Try

            Dim columnNames = ""

            Dim delimiter As String = ""
            For Each ColumnName As String In columnList
                columnNames += delimiter + CType(ColumnName, String)
                delimiter = ","
            Next

            SelectSQL = "Select " + columnNames + " from T3S1GB where companynumber=" + SqlText(CompanyNumber) + " and SectionCode =" + SqlText(section) + " order by linenumber"

            CreateTaxslipConnectionP("")
            DTMainP.CreateDataSet(ds, "T3S1GB", SelectSQL, ConnectionAction.None)

            Dim table As DataTable = ds.Tables(0)
            dgv.DataSource = table

        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Styles the visible columns by index and hides the four key columns, which Cellchanged and
    ''' the delete code still read.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As System.Windows.Forms.DataGridView, ByVal section As String)

        Dim c As Integer
        With dgv

            .Columns(Type_Col1).Width = StdColWidth
            .Columns(Type_Col1).HeaderText = EF("No. of shares", "")
            .Columns(Type_Col1).DefaultCellStyle.Format = "#,##0"
            .Columns(Type_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type_Col2).Width = StdColWidth * 2
            .Columns(Type_Col2).HeaderText = EF("Name of corporation and class of shares", "")
            .Columns(Type_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col3).Width = StdColWidth
            .Columns(Type_Col3).HeaderText = EF("1" + vbCrLf + vbCrLf + "Year of acquisition", "")
            .Columns(Type_Col3).DefaultCellStyle.Format = "###0"
            .Columns(Type_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col4).Width = StdColWidth
            .Columns(Type_Col4).HeaderText = EF("2" + vbCrLf + "Proceeds of dispostion", "")
            .Columns(Type_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(Type_Col5).Width = StdColWidth
            .Columns(Type_Col5).HeaderText = EF("3" + vbCrLf + "Adjusted cost base", "")
            .Columns(Type_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            ' T3S1 has an outlays column and a gain of columns 2 - 3 - 4; T3S1055 has none, so its
            ' gain is column 4 and is Col2 - Col3. Gain is read-only and grey because
            ' internalCalculations writes it.
            If TableName <> "T3S1055" Then
                .Columns(Type_Col6).Width = StdColWidth
                .Columns(Type_Col6).HeaderText = EF("4" + vbCrLf + "Outlays and expenses", "")
                .Columns(Type_Col6).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                .Columns(Type_Col7).Width = StdColWidth
                .Columns(Type_Col7).HeaderText = EF("5" + vbCrLf + "Gain (or loss)" + vbCrLf + "(Col2 - Col3 - Col4)", "Gain (or loss)")
                .Columns(Type_Col7).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col7).ReadOnly = True
                .Columns(Type_Col7).DefaultCellStyle.BackColor = Color.LightGray
            Else
                .Columns(Type_Col7).Width = StdColWidth
                .Columns(Type_Col7).HeaderText = EF("4" + vbCrLf + "Gain (or loss)" + vbCrLf + "(Col2 - Col3)", "Gain (or loss)")
                .Columns(Type_Col7).DefaultCellStyle.Format = "#,##0.00"
                .Columns(Type_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                .Columns(Type_Col7).ReadOnly = True
                .Columns(Type_Col7).DefaultCellStyle.BackColor = Color.LightGray
            End If

            .Columns(Type_Col_ID).Visible = False
            .Columns(Type_Col_SectionCode).Visible = False
            .Columns(Type_Col_LineNumber).Visible = False
            .Columns(Type_Col_CompanyNumber).Visible = False

        End With


        Dim customBackColor As Color

        ' Sorting is turned off for each column so rows stay in the line-number order they were
        ' loaded in.
        For c = 0 To dgv.ColumnCount - 1
            dgv.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
        Next c

    End Sub

    ''' <summary>
    ''' Handling DataError replaces the grid's default error dialog with the program's own
    ''' invalid-entry message.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)

        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)

        Dim col As Integer = e.ColumnIndex

        RemoteClass.ShowMessageBox(TextInvalidEntry, "")

        e.Cancel = True

    End Sub

    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer

        Dim dgvr As DataGridViewRow
        Dim retval As Integer = 0

        For Each dgvr In dgv.Rows
            If IfNull(dgvr.Cells(LineNumber).Value, 0) > retval Then
                retval = CInt(dgvr.Cells(Type_Col_LineNumber).Value)
            End If
        Next

        retval += 1

        Return retval


    End Function

    Private Sub DGVProperties(ByVal dgv As System.Windows.Forms.DataGridView, ByVal backgroundcolor As Color, ByVal section As String)

        dgv.CreateControl()

        dgv.Top = 30
        dgv.Left = 10

        dgv.RowTemplate.Height = StdRowHeight
        dgv.RowTemplate.MinimumHeight = CInt(StdRowHeight * 0.8)

        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgv.DefaultCellStyle.Font = New System.Drawing.Font(dgv.DefaultCellStyle.Font.FontFamily, 9, System.Drawing.FontStyle.Regular)

        dgv.BackgroundColor = backgroundcolor
        dgv.ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundcolor

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv.AutoResizeColumnHeadersHeight()

        dgv.BringToFront()

        dgv.AllowUserToAddRows = True
        ' The grid's own row deletion is off; Delete and Ctrl+D are handled by DeleteRowKey
        ' instead.
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = Me.AllowUserToResizeColumns
        dgv.AllowUserToResizeRows = True

        dgv.MultiSelect = False

        dgv.Name = "DGV_" + section
        ' Tag carries the section into Cellchanged and into the delete confirmations.
        dgv.Tag = section

        dgv.RowHeadersWidth = Me.RowHeadersWidth
        dgv.RowHeadersVisible = True

        ' With scroll bars off, all rows and columns show only because ResizeGridHeight and
        ' ResizeGridWidth size the grid to its contents.
        dgv.ScrollBars = ScrollBars.None

        ' Top is set again here, and 40 is the value that stands.
        dgv.Top = 40

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        Dim customBackColor As Color

    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so this matches Ctrl+D without Alt, or Delete with neither Ctrl
    ''' nor Alt.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As KeyEventArgs)

        If e.Control And Not e.Alt And e.KeyCode = Keys.D Or
           Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub

    ''' <summary>
    ''' Height is the header height plus one template height per row, including the placeholder,
    ''' plus 3: a 40-pixel header and three rows of 22 give 109. A grid whose name contains FOOT
    ''' gets no header allowance.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As System.Windows.Forms.DataGridView)
        Dim RowCount As Integer = dgv.RowCount
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (RowCount * dgv.RowTemplate.Height) + 3
    End Sub

    ''' <summary>
    ''' Width is the sum of visible column widths plus the row header width plus 5: for T3S1 that is
    ''' 100 + 200 + 5 × 100 + 24 + 5 = 829, and T3S1055 has one fewer column, giving 729. Y is reset
    ''' to 0 after the loop, so it adds nothing.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As System.Windows.Forms.DataGridView)

        Dim X, Y As Integer
        For Y = 0 To dgv.ColumnCount - 1
            If dgv.Columns(Y).Visible Then X += dgv.Columns(Y).Width
        Next
        Y = 0

        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + X + Y + 5
    End Sub

    ''' <summary>
    ''' Refits the height after a deletion and scrolls back to the top, using column 4, which is
    ''' visible in both layouts.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If loading = True Then
            Exit Sub
        End If


        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

        dgv.Refresh()

    End Sub

    ''' <summary>
    ''' Asks for confirmation and cancels the deletion if refused; otherwise it deletes the database
    ''' line keyed by company, section and line number before the grid removes the row.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)


        If loading = True Then
            Exit Sub
        End If


        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)

        Dim SelectedSection As String = dgv.Tag

        If Not Confirm(String.Format(TextDeleteCurrentRowFromSection, SelectedSection), TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If


        Dim ColumnName As String = "delete from T3S1GB where companynumber = " + SqlText(CompanyNumber) + " and sectioncode = " + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) + " and linenumber = " + CInt(dgv.CurrentRow.Cells(Type_Col_LineNumber).Value).ToString

        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.DTMainP.ExecuteSQL(ColumnName, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()


    End Sub
    ''' <summary>
    ''' Deletion path used by DeleteRowKey. The placeholder row is skipped because it has no
    ''' database line. The record is deleted before the grid row is removed, since the keys are read
    ''' from the current row.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)

        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, DataGridView)

        Dim SelectedSection As String = dgv.Tag

        If dgv.CurrentRow Is Nothing Then Exit Sub

        If dgv.CurrentRow.Index = dgv.NewRowIndex Then
            Exit Sub
        End If

        If Not Confirm(String.Format(TextDeleteCurrentRowFromSection, SelectedSection), TextDeleteCurrentRow) Then
            Exit Sub
        End If

        Dim ColumnName As String = "delete from T3S1GB where companynumber = " + SqlText(CompanyNumber) + " and sectioncode = " + SqlText(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value) + " and linenumber = " + CInt(dgv.CurrentRow.Cells(Type_Col_LineNumber).Value).ToString

        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DT.DataAccessInterface.DTMainP.ExecuteSQL(ColumnName, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()


        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

    End Sub


    ''' <summary>
    ''' Runs when the edited text box loses focus. With a C tag, non-numeric text is reset to 0 and
    ''' the event is cancelled, which keeps focus in the cell; a D tag does the same for dates with
    ''' an empty string. T tags pass unchecked.
    ''' </summary>
    Public Shared Sub ThisControl_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ThisControl.Validating

        Dim TextType As String = sender.tag.ToString.Substring(0, 1)

        Select Case TextType
            Case "C" ' numeric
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


    ''' <summary>
    ''' For C tags, only digits, backspace, comma, period and minus get through. A key is then
    ''' allowed only while the text is shorter than the tag's limit, raised by one when text is
    ''' selected, since the key replaces the selection: with C-8 and eight characters present a key
    ''' is blocked, but with a selection the limit is 9 and the key is accepted.
    ''' </summary>
    Public Shared Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ThisControl.KeyPress

        Dim TextType As String = sender.tag.ToString.Substring(0, 1)
        Dim Maxlength As String = sender.tag.ToString.Substring(2)

        Select Case TextType
            Case "C" ' numeric
                Select Case e.KeyChar
                    Case "0"c To "9"c, Chr(8)
                    Case ","c, "."c, "-"c
                    Case Else
                        e.Handled = True : e.KeyChar = ""
                End Select
        End Select

        If e.KeyChar <> ChrW(Keys.Back) Then
            Dim tb As New System.Windows.Forms.DataGridViewTextBoxEditingControl()
            tb = CType(sender, DataGridViewTextBoxEditingControl)
            If tb.SelectionLength >= 1 Then
                Maxlength += 1
            End If
            If tb.Text.Length > CInt(Maxlength) - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If


    End Sub


    ''' <summary>
    ''' Wraps a value in single quotes and doubles any embedded ones, so A'B becomes 'A''B'; every
    ''' statement passes the company number and section code through it.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return "'" + Convert.ToString(value).Replace("'", "''") + "'"
    End Function


    ''' <summary>
    ''' Closing raises FormClosing, which runs any recalculation still in the queue.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


End Class
