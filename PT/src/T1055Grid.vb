' Shows and edits the T3S1GB rows for one company and section in a DataGridView built at runtime.
' setup must be called before the form is shown, because it stores the company, table name and
' section. Load sets the loading flag, and the first Activated builds, binds and sizes the grid
' and then clears the flag. Each committed cell edit is written straight to the database: a new
' grid row is first inserted with a fresh line number, and then the edited column is updated.
' Deletions from the keyboard or the grid delete the matching database row after confirmation, and
' a deferred pass after each edit replaces negative recapture amounts with 0.
Imports Common
Imports Common.Globals
Imports DT

Public Class T1055Grid
    ''' <summary>
    ''' Set from Load until the first Activated finishes; the handlers that check it ignore events
    ''' raised while the grid is being built and bound.
    ''' </summary>
    Dim loading As Boolean = False
    Dim Section As String = ""
    Dim CompanyNumber As String = ""
    Dim TableName As String = ""
    ''' <summary>
    ''' These indexes follow the order of columnList in CreateDGV_Populate, which is also the select
    ''' list and so the bound column order: 0 is the ID, 1 to 4 are the visible columns and 5 to 7
    ''' are the hidden key columns.
    ''' </summary>
    Dim Type_Col_ID As Integer = 0
    Dim Type_Col1 As Integer = 1
    Dim Type_Col2 As Integer = 2
    Dim Type_Col3 As Integer = 3
    Dim Type_Col4 As Integer = 4
    Dim Type_Col_SectionCode As Integer = 5
    Dim Type_Col_LineNumber As Integer = 6
    Dim Type_Col_CompanyNumber As Integer = 7
    Dim columnList As ArrayList
    Dim dgv As New DataGridView
    ''' <summary>
    ''' The editing text box of the current cell, set in dgv_EditingControlShowing; WithEvents
    ''' attaches the Validating and KeyPress handlers below to whichever control it holds.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    Dim oldText As String = ""
    ''' <summary>
    ''' Keeps Cellchanged from re-entering while it fills in a new row's key and default cells,
    ''' since each of those writes raises CellValueChanged.
    ''' </summary>
    Dim AddingLineToDGV As Boolean
    Dim StyleOverridden As New DataGridViewCellStyle
    Dim StyleNotOverridden As New DataGridViewCellStyle
    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    Dim AllowUserToResizeColumns As Boolean
    ''' <summary>
    ''' True while internalCalculations walks the rows, so its own writes do not queue another pass.
    ''' </summary>
    Dim calculating As Boolean = False
    
    Private Sub T1055Grid_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If loading Then
            CreateDGV(dgv, Section)
            ' The grid's left offset is added twice to leave a margin on both sides; for example,
            ' a grid 729 wide at left 10 gives a form width of 729+10+10+50 = 799.
            Me.Width = dgv.Width + dgv.Left + dgv.Left + 50
            Button1.Top = 1
            Button1.Left = 1
            ' Only section "P" sets a caption; other sections keep the form's existing caption and
            ' label text.
            Select Case Section
                Case "P"
                    Me.Text = EF("Depreciable property - Recapture", "")
                    Label1.Text = Me.Text
            End Select
        End If
        ' Cleared on every activation, so from here on cell changes and deletions reach the
        ' database.
        loading = False
    End Sub

    ''' <summary>
    ''' Must run before the form is shown; the stored company and section feed every query and the
    ''' grid's Tag.
    ''' </summary>
    Sub setup(ByVal CompanyNumber_ As String, ByVal tablename_ As String, ByVal section_ As String)
        Section = section_
        CompanyNumber = CompanyNumber_
        Me.TableName = tablename_
    End Sub

    Private Sub T1055Grid_Load(sender As Object, e As EventArgs) Handles Me.Load
        loading = True
    End Sub
    
    ''' <summary>
    ''' ByRef lets the new grid replace the form's dgv field. Columns exist only after binding, so
    ''' column settings come after CreateDGV_Populate, and sizing comes last because it sums the
    ''' column widths and the row count. The handlers are already attached during binding, but they
    ''' ignore it because loading is still set.
    ''' </summary>
    Private Sub CreateDGV(ByRef dgv As DataGridView, ByVal Section As String)

        dgv = New DataGridView()
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        CreateDGV_Populate(dgv, Section)
        Dim colr As Color = Color.White
        Me.Controls.Add(dgv)
        DGVProperties(dgv, colr, Section)
        ' When the query fails, the grid stays unbound and has no columns, so the column settings
        ' are skipped.
        If dgv.ColumnCount > 0 Then DGVColumnProperties(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' Set when Cellchanged queues a recalculation and cleared by whichever run comes first, so the
    ''' queued call and the FormClosing call do not both recalculate.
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
    ''' Skips the last row, the new-row placeholder, and writes "0" over any negative recapture.
    ''' Making each row's recapture cell current before writing to it makes CurrentRow that row, so
    ''' Cellchanged saves the 0 under that row's line number; the cell the user had is restored
    ''' afterwards. For example, -250 becomes 0.
    ''' </summary>
    Private Sub internalCalculations(ByVal dgv As DataGridView)
        ' Converting to Int16 throws when there are more than 32767 rows.
        Dim rowCount As Int16 = CType(dgv.Rows.Count, Int16)
        If loading Then Exit Sub
        If calculating Then Exit Sub
        calculating = True
        Dim tempCell As DataGridViewCell = dgv.CurrentCell
        For displayorder As Int16 = 0 To rowCount - 2
            Dim row As DataGridViewRow = dgv.Rows(displayorder)
            dgv.CurrentCell = row.Cells(Type_Col4)
            If CDbl(row.Cells(Type_Col4).Value) < 0 Then
                row.Cells(Type_Col4).Value = "0"
            End If
        Next
        dgv.CurrentCell = tempCell
        calculating = False
    End Sub

    ''' <summary>
    ''' Saves every committed cell change: it inserts the row first if it is new, then updates the
    ''' edited column, keyed by company, section and line number.
    ''' </summary>
    Private Sub Cellchanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        If AddingLineToDGV Then Exit Sub
        If loading Then Exit Sub

        Dim dgv As DataGridView = sender
        Dim sqlstmt As String = ""

        'add line if required
        If IfNull(dgv.CurrentRow.Cells(Type_Col_ID).Value, 0) = 0 Then
            ' Setting the ID to -1 marks the row as inserted, so later edits in the same row skip
            ' this branch.
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(Type_Col_ID).Value = -1
            dgv.CurrentRow.Cells(Type_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(Type_Col_SectionCode).Value = dgv.Tag
            ' One more than the largest line number in the grid; for example, rows numbered 1, 2
            ' and 5 give 6, and an empty grid gives 1.
            dgv.CurrentRow.Cells(Type_Col_LineNumber).Value = GetNewLineNumber(dgv, Type_Col_LineNumber)

            'set default values
            If dgv.CurrentCell.ColumnIndex <> Type_Col1 Then dgv.CurrentRow.Cells(Type_Col1).Value = ""
            ' The column being edited is skipped so the user's value survives; the other columns
            ' get empty text or 0.
            If dgv.CurrentCell.ColumnIndex <> Type_Col2 Then dgv.CurrentRow.Cells(Type_Col2).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col3 Then dgv.CurrentRow.Cells(Type_Col3).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type_Col4 Then dgv.CurrentRow.Cells(Type_Col4).Value = 0

            ' Only the key columns are inserted; the edited value is saved by the update below, so
            ' a new row takes two statements.
            sqlstmt = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(CompanyNumber, "'", "''") & _
                "', " & "'" & Replace(Convert.ToString(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value), "'", "''") & "', " & _
                dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString & ")"

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DataAccessInterface.DTMainP.ExecuteSQL(sqlstmt, False)
            DT.DataAccessInterface.DTMainP.CloseConnection()

            AddingLineToDGV = False
        End If

        'enter value into row if required
        Dim cell As DataGridViewCell = dgv.CurrentCell
        Dim CurRow As DataGridViewRow = dgv.CurrentRow
        Dim dgvCol As DataGridViewColumn = dgv.Columns(0)
        Dim colNum As Integer = cell.ColumnIndex
        ' The SQL column name is looked up by the cell's column index, which works only because
        ' the columns were bound in columnList order.
        Dim ColumnName As String = columnList.Item(colNum)
        Dim value As Object = cell.Value
        Dim sValue As String = ""
        SetCultureToEnglishUS()

        ' Numbers go into the SQL unquoted, and text goes in quoted with apostrophes doubled; for
        ' example, 12.5 becomes 12.5 and 10A becomes '10A'. The culture calls bracket this
        ' conversion.
        Select Case cell.ColumnIndex
            Case Type_Col2, Type_Col3, Type_Col4
                '0 if no data present
                value = IfNull(value, 0)
                sValue = value.ToString

            Case Type_Col1
                '"" if no data present
                value = IfNull(value, "")
                sValue = "'" & value.Replace("'", "''") & "'"

        End Select
        SetCultureToUser()
        ' For example: update T3S1GB set Recapture= 1500 where companynumber = '…' and sectioncode
        ' = 'P' and linenumber = 3.
        sqlstmt = "update T3S1GB set " & ColumnName & "= " & sValue & _
                    " where companynumber = '" & Replace(CompanyNumber, "'", "''") & _
                    "' and sectioncode = '" & Replace(Convert.ToString(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value), "'", "''") & _
                    "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString

        DataAccessInterface.DTMainP.ExecuteSQL(sqlstmt, False)
        ' Scroll bars are off, so the grid grows to show the new placeholder row.
        ResizeGridHeight(dgv)
        ' A negative recapture is saved first, then overwritten with 0, which saves again.
        ' Deferred so the current cell is not moved while the grid is still changing it.
        If Not calculating Then pendingCalculation = True : Me.BeginInvoke(New Action(AddressOf RunPendingCalculation))
    End Sub

    ''' <summary>
    ''' Tags the editing box with a type letter and a maximum length, which the shared handlers
    ''' read: "C-14" for the amount columns and "T-9" for the class number. Case Else clears
    ''' ThisControl, which detaches the WithEvents handlers.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type_Col2, Type_Col3, Type_Col4
                e.Control.Tag = "C-14"
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Type_Col1
                e.Control.Tag = "T-9"
                ThisControl = e.Control
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' The order of columnList defines both the select list and the grid column order that the
    ''' Type_Col indexes depend on, and the rows arrive ordered by line number.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView, ByVal section As String)
        columnList = New ArrayList
        columnList.Add("T3S1GB_ID")
        columnList.Add("ClassNumber")
        columnList.Add("CapitalCost")
        columnList.Add("UndepreciatedCapitalCost")
        columnList.Add("Recapture")
        columnList.Add("SectionCode")
        columnList.Add("LineNumber")
        columnList.Add("Companynumber")

        Dim ds As New DataSet
        Dim tbl As DataTable
        Dim SQLstmt As String
        Try
            Dim ColList As String = ""
            Dim delim As String = ""
            For Each item As String In columnList
                ColList &= delim & item
                delim = ","
            Next
            ' For example: Select T3S1GB_ID,ClassNumber,…,Companynumber from T3S1GB where
            ' companynumber='…' and SectionCode ='P' order by linenumber.
            SQLstmt = "Select " & ColList & " from T3S1GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & Replace(section, "'", "''") & "' order by linenumber"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DataAccessInterface.DTMainP.CreateDataSet(ds, "T3S1GB", SQLstmt, ConnectionAction.None)
            tbl = ds.Tables(0)
            ' On any error a message is shown and the grid stays unbound.
            dgv.DataSource = tbl
        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the ID and key columns, so only the four data columns show and count in
    ''' ResizeGridWidth. Turning off sorting keeps the displayed rows in line-number order.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            'SET VALUES FOR DATAGRIDVIEW
            'COLUMN PROPERTIES
            .Columns(Type_Col1).Width = StdColWidth
            .Columns(Type_Col1).HeaderText = EF("Class number", "")
            .Columns(Type_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type_Col2).Width = StdColWidth * 2
            .Columns(Type_Col2).HeaderText = EF("Capital cost", "")
            .Columns(Type_Col2).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col3).Width = StdColWidth * 2
            .Columns(Type_Col3).HeaderText = EF("Undepreciated capital cost", "")
            .Columns(Type_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type_Col4).Width = StdColWidth * 2
            .Columns(Type_Col4).HeaderText = EF("Recapture (positive amounts only)", "")
            .Columns(Type_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            .Columns(Type_Col_ID).Visible = False
            .Columns(Type_Col_SectionCode).Visible = False
            .Columns(Type_Col_LineNumber).Visible = False
            .Columns(Type_Col_CompanyNumber).Visible = False

        End With
        For colnum As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(colnum).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Handling this event replaces the grid's default error dialog with a message, and Cancel
    ''' keeps the bad value from being committed.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        'catches invalid data in cells
        Dim dgv As DataGridView = sender
        Dim colNum As Integer = e.ColumnIndex
        RemoteClass.ShowMessageBox(LanguageConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Rows with no line number count as 0, so the result is at least 1.
    ''' </summary>
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim newLineNumber As Integer = 0
        For Each row As DataGridViewRow In dgv.Rows
            If IfNull(row.Cells(LineNumber).Value, 0) > newLineNumber Then newLineNumber = row.Cells(Type_Col_LineNumber).Value
        Next
        newLineNumber += 1
        Return newLineNumber
    End Function

    ''' <summary>
    ''' Tag holds the section, which Cellchanged reads back for new rows and the delete prompts
    ''' show. Scroll bars are off because ResizeGridHeight sizes the grid to fit all rows. Top is
    ''' set twice, and the later value, 40, wins. Names containing "FOOT" leave the headers out of
    ''' the size sums; "DGV_" plus the section does not.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        With dgv
            .CreateControl()
            .Top = 30
            .Left = 10
            .RowTemplate.Height = StdRowHeight
            .RowTemplate.MinimumHeight = StdRowHeight * 0.8
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

            .DefaultCellStyle.Font = _
            New Font(.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)


            .BackgroundColor = backgroundcolor
            .ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
            .DefaultCellStyle.BackColor = Color.White
            .RowHeadersDefaultCellStyle.BackColor = backgroundcolor

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .AutoResizeColumnHeadersHeight()
            .BringToFront()
            .AllowUserToAddRows = True
            .AllowUserToDeleteRows = True
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = AllowUserToResizeColumns
            .AllowUserToResizeRows = True
            .MultiSelect = False
            .Name = "DGV_" & section
            .Tag = section
            .RowHeadersWidth = RowHeadersWidth
            .RowHeadersVisible = True
            .ScrollBars = ScrollBars.None
            .Top = 40
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        End With

    End Sub

    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' Delete, or Ctrl+D, either without Alt, deletes the current row through DeletingRow2;
        ' suppressing the key keeps the grid from acting on it as well.
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) Or _
        (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub


    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        'works well with allow addnew and delete rows = TRUE but slightly to high
        Dim numrows As Integer = dgv.RowCount
        ' Header height, plus the rows times the template height, plus 3; for example, a 40-pixel
        ' header with two saved rows and the placeholder gives 40+66+3 = 109.
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), _
                         0, _
                         dgv.ColumnHeadersHeight) + _
                         (numrows * dgv.RowTemplate.Height) + 3

    End Sub

    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        'column widths are resized individually after being populated
        Dim totalwidth As Integer, curcolnum As Integer
        For curcolnum = 0 To dgv.ColumnCount - 1
            If dgv.Columns(curcolnum).Visible Then totalwidth += dgv.Columns(curcolnum).Width
        Next
        Dim freespace As Integer = 0
        ' Row headers, plus the visible columns, plus 5: with the four data columns, 24+700+5 =
        ' 729. freespace adds nothing.
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + totalwidth + freespace + 5
    End Sub

    ''' <summary>
    ''' Runs after the grid removes a user-deleted row: the grid shrinks and is scrolled back to its
    ''' first row.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs)
        If loading Then Exit Sub
        Dim dgv As DataGridView = sender
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
        dgv.Refresh()
    End Sub

    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs)
        If loading Then Exit Sub

        Dim dgv As DataGridView = sender
        Dim Section As String = dgv.Tag
        ' Declining the prompt cancels the grid's removal; otherwise the database row is deleted
        ' before the grid drops it.
        If Not Confirm(String.Format(LanguageConstants.TextDeleteCurrentRowFromSection, Section),
                       LanguageConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If

        'delete line in table
        Dim sqlstmt As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & _
                "' and sectioncode = '" & Replace(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString, "'", "''") & _
                "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString

        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DataAccessInterface.DTMainP.ExecuteSQL(sqlstmt, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()
    End Sub

    ''' <summary>
    ''' The keyboard path. It ignores a missing current row and the placeholder row, confirms,
    ''' deletes from the database, and then removes the row itself. A row removed in code does not
    ''' raise the UserDeleting/UserDeleted events, so this method does its own resize and scroll.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)

        Dim dgv As DataGridView = sender
        Dim Section As String = dgv.Tag

        If dgv.CurrentRow Is Nothing Then Exit Sub
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub

        If Not Confirm(String.Format(LanguageConstants.TextDeleteCurrentRowFromSection, Section),
                       LanguageConstants.TextDeleteCurrentRow) Then
            Exit Sub
        End If

        'delete line in table
        Dim sqlstmt As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & _
                "' and sectioncode = '" & Replace(dgv.CurrentRow.Cells(Type_Col_SectionCode).Value.ToString, "'", "''") & _
                "' and linenumber = " & dgv.CurrentRow.Cells(Type_Col_LineNumber).Value.ToString

        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DataAccessInterface.DTMainP.ExecuteSQL(sqlstmt, False)
        DT.DataAccessInterface.DTMainP.CloseConnection()
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub

    'requires thiscontrol to have been set
    Public Shared Sub ThisControl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        'catches invalid data in cells as focus is changed

        Select Case sender.tag.ToString.Substring(0, 1)
            ' An amount cell that is not numeric is reset to "0" and keeps the focus; "T" tags
            ' fall through with no check.
            Case "C" 'test the currency circumstances
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True '(keep the focus on the control)
                End If
            Case "D" 'test the date circumstances
                If Not IsDate(sender.text) Then
                    sender.text = ""
                    e.Cancel = True '(keep the focus on the control)
                End If
        End Select
    End Sub

    Public Shared Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ThisControl.KeyPress
        Dim coltype As String = sender.tag.ToString.Substring(0, 1)
        ' The length follows the dash in the tag; for example, "C-14" gives "14".
        Dim collength As String = sender.tag.ToString.Substring(2)
        Select Case coltype
            Case "C" 'allow for numbers, separators and backspace
                Select Case e.KeyChar
                    Case "."c, "0"c To "9"c, "-"c, ","c, Chr(Keys.Back)
                        'nothing
                    Case Else
                        e.Handled = True
                        e.KeyChar = Nothing
                End Select
            Case Else
                'nothing
        End Select
        'check for length if it is a string, treat as integer if it is currency

        If e.KeyChar <> Chr(Keys.Back) Then
            Dim editcontrol As New DataGridViewTextBoxEditingControl
            editcontrol = sender
            ' Selected text is replaced by the typed key, so the limit rises by one. With "T-9", a
            ' tenth character is refused unless some text is selected.
            If editcontrol.SelectionLength >= 1 Then collength += 1
            If editcontrol.Text.Length > CInt(collength) - 1 Then
                e.Handled = True
                e.KeyChar = Nothing
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing raises FormClosing, which runs any pending recalculation.
        Me.Close()
    End Sub

End Class
