' Builds and runs the two editable schedule grids of this form and the totals footer under the
' second grid. All of them are backed by rows of the R15SDGB table, told apart by section code
' "A1" or "A2". The grids are made when DoCalculationsOnThisDataEntryForm first runs with Loading
' set, and RecreateAllDGVs rebuilds them when the company changes. Every cell edit, F4 override
' toggle or row deletion writes straight to the table and then reruns InternalCalculations.
' InternalCalculations fills the three computed columns of each A2 row as a percentage share of
' derived line totals, skips cells marked as overridden, and writes the column sums into the
' footer. The flags Loading, AddingLineToDGV and Calculating are shared by the handlers so that
' rebinding, row insertion and recalculation do not re-enter one another.
Imports Common
Imports Common.Globals
Imports Common.RemoteClass
Imports Common.ValidationAndFormatting

Partial Public Class R15SDSchedule
    ''' <summary>
    ''' Takes the company that the grid queries and the insert, update and delete statements are all
    ''' keyed on.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Only when str is "R15SUM" does this build an R15Summary, link it back to this form through
    ''' AssociatedForms, register it with deDriver and wire its events. Any other value adds
    ''' nothing.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        '***************************************************************************
        ' ADD ANY (zero to many) defaults AFTER calling the class's setup method...
        '***************************************************************************

        If str = "R15SUM" Then
            Dim objR15Summary As New R15Summary(True, False)
            objR15Summary.AssociatedForms.Add("R15")
            deDriver.Add(objR15Summary)
            deDriver.AddEventHandlersForHiddenClasses(objR15Summary)
        End If

    End Sub

#Region "Interface properties and methods"
    

    Sub Setup3()
    End Sub
    ''' <summary>
    ''' Builds the A1 grid on page 2, panel 4, and the A2 grid on page 2, panel 7. The four-column
    ''' A2 footer on page 2, panel 8 is built only for a displayed form, which is why
    ''' InternalCalculations touches dgv_A2Foot only when ToBeDisplayed.
    ''' </summary>
    Sub CreateAllDGVs()
        DT.DataAccessInterface.CloseAllConnections(False)

        CreateDGV_Type1(dgv_A1, "A1", 2, 4)
        CreateDGV_Type2(dgv_A2, "A2", 2, 7)

        If ToBeDisplayed Then
            CreateDGV_Footer(dgv_A2Foot, "A2", 2, PanelNumber:=8, ColumnCount:=4)
        End If

        ' Runs after all grids are sized, so the layout works from their final heights.
        If ToBeDisplayed Then RepositionPanels(2)
    End Sub
    ''' <summary>
    ''' Builds the read-only, one-row totals strip placed under a grid. It is parented the same way
    ''' as the data grids and shifted right so its first column lines up with the first numeric
    ''' column of the grid above. It is named "FOOT_" &amp; section so the resize helpers leave the
    ''' header height and row-header width out of its size.
    ''' </summary>
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer, ByVal ColumnCount As Integer)
        Dim BackColor As Color = Color.White

        If (ToBeDisplayed) Then
            ' Looks for the panel named BF_MASTER plus the page number, then for its child named
            ' BF_1 plus the panel number; page 2, panel 8 gives BF_MASTER2 and BF_18. If no such
            ' pair exists, the footer is left without a parent.
            For Each c In VBForm.controls
                If c.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If c.name.toupper = ("BF_Master".ToUpper & pageNumber.ToString) Then
                        For Each ctrl In c.controls
                            If ctrl.name.ToString.ToUpper = ("BF_1".ToUpper & panelNumber.ToString) Then
                                BackColor = CType(ctrl.backcolor, Color)
                                ctrl.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' A hidden form still needs the grid in its control tree, so the grid goes straight
            ' onto the form.
            VBForm.controls.add(dgv)
        End If

        dgv.CreateControl()
        dgv.BringToFront()
        dgv.Top = 0

        Dim Left_Col1 As Integer

        ' Every supported column count skips the same three standard widths, which is the width of
        ' the text column Col1 in both grid layouts. Any other count leaves Left_Col1 at 0.
        Select Case ColumnCount
            Case 2 : Left_Col1 = (StdColWidth * 3)
            Case 3 : Left_Col1 = (StdColWidth * 3)
            Case 4 : Left_Col1 = (StdColWidth * 3)
        End Select

        ' With the defaults this is 10 + 24 + 300 - 1 = 333 pixels, which puts the footer past the
        ' row headers and the 300-pixel name column of the grid above.
        dgv.Left = LeftMargin + RowHeadersWidth + Left_Col1 - 1
        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9.0!, FontStyle.Regular)
        dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        dgv.DefaultCellStyle.SelectionBackColor = Color.White
        dgv.DefaultCellStyle.SelectionForeColor = Color.Black
        dgv.ColumnHeadersVisible = False
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = False
        dgv.AllowUserToResizeRows = False
        dgv.MultiSelect = False
        ' Disabled and left out of the Tab order, so the footer only shows totals and never takes
        ' focus or edits.
        dgv.Enabled = False
        dgv.TabStop = False
        dgv.Name = "FOOT_" & section
        dgv.ScrollBars = ScrollBars.None


        With dgv
            ' Columns and the starter row are added only before the first full calculation pass.
            ' LoadedOnce is set at the end of DoCalculationsOnThisDataEntryForm, so a later call
            ' does not add a second set.
            If Not LoadedOnce Then
                'Create the numeric columns
                If ColumnCount = 2 Then
                    .Columns.Add("3", "")
                    .Columns(0).Width = StdColWidth
                    .Columns(0).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("4", "")
                    .Columns(1).Width = StdColWidth
                    .Columns(1).DefaultCellStyle.Format = "#,##0.00"
                End If

                If ColumnCount = 3 Then
                    .Columns.Add("3", "")
                    .Columns(0).Width = StdColWidth
                    .Columns(0).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("4", "")
                    .Columns(1).Width = StdColWidth
                    .Columns(1).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("5", "")
                    .Columns(2).Width = StdColWidth
                    .Columns(2).DefaultCellStyle.Format = "#,##0.00"
                End If

                ' The four-column layout is the one used for A2: footer cells 0 to 3 receive the
                ' totals of the share, debts, qualified property and total assets columns.
                If ColumnCount = 4 Then
                    .Columns.Add("2", "")
                    .Columns(0).Width = StdColWidth
                    .Columns(0).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("3", "")
                    .Columns(1).Width = StdColWidth
                    .Columns(1).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("4", "")
                    .Columns(2).Width = StdColWidth
                    .Columns(2).DefaultCellStyle.Format = "#,##0.00"
                    .Columns.Add("5", "")
                    .Columns(3).Width = StdColWidth
                    .Columns(3).DefaultCellStyle.Format = "#,##0.00"
                End If

                ' One starter row holds the totals; InternalCalculations writes to row 0, so this
                ' row has to exist before the first calculation.
                Select Case ColumnCount
                    Case 2 : dgv.Rows.Add("0.00", "0.00")
                    Case 3 : dgv.Rows.Add("0.00", "0.00", "0.00")
                    Case 4 : dgv.Rows.Add("0.00", "0.00", "0.00", "0.00")
                End Select

                For i = 0 To .ColumnCount - 1
                    .Columns(i).DefaultCellStyle.BackColor = Color.WhiteSmoke
                Next
            End If
        End With

        ' Because the name contains FOOT, the height is just RowCount × RowTemplate.Height + 3 and
        ' the width is the visible columns plus 2; four columns of 100 give a width of 402.
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' Sets the width, caption, alignment and format of the three A1 data columns and hides the
    ''' four key columns. The indices 4, 5 and 6 come from the Type1 constants and must match the
    ''' order of ColumnList_Type1; with widths 300, 100 and 300 the visible row is 700 pixels wide.
    ''' </summary>
    Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type1_Col1).Width = StdColWidth * 3
            .Columns(Type1_Col1).HeaderText = EF("Type of property", "Nature des biens")
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col2).Width = StdColWidth
            .Columns(Type1_Col2).HeaderText = EF("Value of property", "Valeur au bilan des biens")
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col2).DefaultCellStyle.Format = "#,##0.00"

            .Columns(Type1_Col3).Width = (StdColWidth * 3)
            .Columns(Type1_Col3).HeaderText = EF("Issuer or borrower", "Émetteur ou emprunteur")
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            ' Hide these columns
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub

    ''' <summary>
    ''' Styles the A2 grid with a 300-pixel name column and four 100-pixel numeric columns. Columns
    ''' 6 to 8 are read-only and blue because InternalCalculations fills them; an F4 override or
    ''' SetOverrides unlocks single cells among them.
    ''' </summary>
    Private Sub DGVColumnProperties2(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type2_Col1).Width = StdColWidth * 3
            .Columns(Type2_Col1).HeaderText = EF("Name of corporation", "Nom de la société")
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col2).Width = StdColWidth
            .Columns(Type2_Col2).HeaderText = EF("Share of income (or loss)", "Part dans le revenu (ou dans la perte)")
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type2_Col2).DefaultCellStyle.Format = "#,##0.00"

            .Columns(Type2_Col3).Width = StdColWidth
            ' The leading digit and line break put a number above the caption, and the AutoSize
            ' header mode set in DGVProperties lets the header grow to fit both lines.
            .Columns(Type2_Col3).HeaderText = "1" & vbCrLf & EF("Share of debts", "Part dans les dettes")
            .Columns(Type2_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col4).Width = StdColWidth
            .Columns(Type2_Col4).HeaderText = "2" & vbCrLf & EF("Share of qualified property", "Part dans les biens admissibles")
            .Columns(Type2_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col5).Width = StdColWidth
            .Columns(Type2_Col5).HeaderText = "3" & vbCrLf & EF("Share of total assets", "Part dans l’actif total")
            .Columns(Type2_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col3).ReadOnly = True
            .Columns(Type2_Col4).ReadOnly = True
            .Columns(Type2_Col5).ReadOnly = True

            .Columns(Type2_Col3).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Type2_Col4).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Type2_Col5).DefaultCellStyle.ForeColor = Color.Blue

            ' Hide these columns
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False


        End With
    End Sub

    ''' <summary>
    ''' Binds the grid to the R15SDGB rows of the current company and the given section. The order
    ''' of ColumnList_Type1 sets the grid column indices: ID, SectionCode, LineNumber and
    ''' Companynumber land at 0 to 3 and the three data fields at 4 to 6, matching the TypeX and
    ''' Type1 constants. CellChanged_Type1 reads the same list to turn a column index back into a
    ''' field name.
    ''' </summary>
    Private Sub CreateDGV_Populate1(ByVal dgv As System.Windows.Forms.DataGridView, ByVal section As String)

        ColumnList_Type1 = New ArrayList
        ColumnList_Type1.Add("R15SDGB_ID")
        ColumnList_Type1.Add("SectionCode")
        ColumnList_Type1.Add("LineNumber")
        ColumnList_Type1.Add("Companynumber")
        ColumnList_Type1.Add("PropertyType")
        ColumnList_Type1.Add("PropertyValue")
        ColumnList_Type1.Add("PropertyIssuer")

        Dim ds As New DataSet
        Dim sql As String
        Dim dt As DataTable

        Dim cols As String
        Dim note As String
        Dim thisField As String

        Try
            cols = ""
            note = ""
            ' Joins the field names with commas: the separator is empty before the first name and
            ' a comma after it, giving "R15SDGB_ID,SectionCode,...,PropertyIssuer".
            For Each thisField In ColumnList_Type1
                cols = cols & note & thisField
                note = ","
            Next

            ' Values pass through SqlText so embedded quotes are doubled; ordering by linenumber
            ' keeps the grid rows in the order the lines were added.
            sql = "Select " & cols & " from R15SDGB" & " where companynumber='" & SqlText(CompanyNumber) & "' and SectionCode ='" & SqlText(section) & "' order by linenumber"
            DTCrudx.CreateDataSet(ds, "R15SDGB", sql)
            dt = ds.Tables(0)

            dgv.DataSource = dt

        Catch exception As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Works like CreateDGV_Populate1 for the A2 layout. The five data fields sit at indices 4 to
    ''' 8, matching the Type2 constants, and CellChanged_Type2 uses ColumnList_Type2 to find the
    ''' field to update.
    ''' </summary>
    Private Sub CreateDGV_Populate2(ByVal dgv As System.Windows.Forms.DataGridView, ByVal section As String)

        ColumnList_Type2 = New ArrayList
        ColumnList_Type2.Add("R15SDGB_ID")
        ColumnList_Type2.Add("SectionCode")
        ColumnList_Type2.Add("LineNumber")
        ColumnList_Type2.Add("Companynumber")
        ColumnList_Type2.Add("CorpName")
        ColumnList_Type2.Add("CorpShare")
        ColumnList_Type2.Add("CorpDebts")
        ColumnList_Type2.Add("CorpProperty")
        ColumnList_Type2.Add("CorpAssets")

        Dim ds As New DataSet
        Dim sql As String
        Dim dt As DataTable

        Dim cols As String
        Dim note As String
        Dim thisField As String

        Try
            cols = ""
            note = ""
            For Each thisField In ColumnList_Type2
                cols = cols & note & thisField
                note = ","
            Next
            sql = "Select " & cols & " from R15SDGB" & " where companynumber='" & SqlText(CompanyNumber) & "' and SectionCode ='" & SqlText(section) & "' order by linenumber"
            DTCrudx.CreateDataSet(ds, "R15SDGB", sql)
            dt = ds.Tables(0)

            dgv.DataSource = dt

        Catch exception As Exception
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Loading stays True for the whole rebuild, so the cell-change and row-deletion handlers
    ''' ignore the events raised while the grids are rebound.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True
        RecreateDGV1(dgv_A1, "A1")

        RecreateDGV2(dgv_A2, "A2")

        Loading = False
    End Sub
    ''' <summary>
    ''' Rebinds the existing A1 grid in place rather than making a new control, so its parent,
    ''' handlers and DGVProperties settings are kept.
    ''' </summary>
    Private Sub RecreateDGV1(ByVal dgv As DataGridView, ByVal section As String)
        ' Clearing the source first drops the old binding and its generated columns before the new
        ' table is bound.
        dgv.DataSource = Nothing
        CreateDGV_Populate1(dgv, section)

        ' Bound columns are regenerated on rebinding, so the key columns have to be hidden and
        ' styled again.
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties1(dgv, section)
        ' Header height and grid height are recomputed for the new row count before the page
        ' layout is redone.
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(2)

    End Sub
    ''' <summary>
    ''' Does the same rebuild for the A2 grid. Override styling is not reapplied here; SetOverrides
    ''' does that, called from InternalCalculations, Activated and the first
    ''' DoCalculationsOnThisDataEntryForm pass.
    ''' </summary>
    Private Sub RecreateDGV2(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate2(dgv, section)

        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False

        DGVColumnProperties2(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(2)

    End Sub

    ''' <summary>
    ''' Makes a new A1 grid and hands it back through ByRef, so the dgv_A1 field refers to the grid
    ''' that is shown. The first build happens while Loading is still True, so CellChanged_Type1
    ''' ignores the value events raised by binding.
    ''' </summary>
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        Dim BackColor As Color = Color.White

        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type1
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        If (ToBeDisplayed) Then
            For Each c In VBForm.controls
                If c.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If c.name.toupper = ("BF_Master".ToUpper & pageNumber.ToString) Then
                        For Each ctrl In c.controls
                            If ctrl.name.ToString.ToUpper = ("BF_1".ToUpper & panelNumber.ToString) Then
                                ' The grid takes the panel's colour, and DGVProperties uses it for
                                ' the grid background and header cells.
                                BackColor = CType(ctrl.backcolor, Color)
                                ctrl.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        dgv.Handle.ToInt32()
        CreateDGV_Populate1(dgv, Section)
        ' DGVProperties runs after binding because it walks the existing columns to turn sorting
        ' off, and DGVColumnProperties1 needs the bound columns to exist.
        DGVProperties(dgv, BackColor, Section)
        DGVColumnProperties1(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub
    ''' <summary>
    ''' Writes one edited A1 cell to R15SDGB. It reads CurrentRow and CurrentCell rather than e, so
    ''' any code that sets a value must first make that cell current, as InternalCalculations does.
    ''' </summary>
    Private Sub CellChanged_Type1(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs)
        ' AddingLineToDGV blocks the re-entry caused by the cell writes below, which raise this
        ' event again; Loading blocks the events raised during binding.
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub

        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        Dim sql As String = ""

        ' A row with no ID, or ID 0, means this is the first edit of a new row. The row is first
        ' inserted with only its keys, then the update below stores the edited value; -1 is
        ' written as the ID so later edits of the same row skip the insert.
        If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True

            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            ' GetNewLineNumber returns one more than the largest line number in the grid.
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)

            ' The other data cells get empty text or 0 so none is left null, while the cell just
            ' edited keeps its value.
            If Not (dgv.CurrentCell.ColumnIndex = Type1_Col1) Then dgv.CurrentRow.Cells(Type1_Col1).Value = ""
            If Not (dgv.CurrentCell.ColumnIndex = Type1_Col2) Then dgv.CurrentRow.Cells(Type1_Col2).Value = 0
            If Not (dgv.CurrentCell.ColumnIndex = Type1_Col3) Then dgv.CurrentRow.Cells(Type1_Col3).Value = ""

            sql = "insert into R15SDGB (CompanyNumber,SectionCode,LineNumber) values ('" & SqlText(CompanyNumber) & "', " & "'" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value) & "', " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString & ")"
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            ' Scrolls back to the top after the grid grows. Column 4 is used because columns 0 to
            ' 3 are hidden.
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(Type1_Col1)
            ' The insert runs before the update below, so the row exists in the table when it is
            ' updated.
            DTCrudx.ExecuteSQL(sql)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim row As DataGridViewRow
        Dim col As DataGridViewColumn
        Dim cell As DataGridViewCell
        Dim thisColumn As Integer
        Dim columnName As String
        Dim value As Object
        Dim QuotedValue As String

        cell = dgv.CurrentCell
        row = dgv.CurrentRow
        col = dgv.Columns(0)
        thisColumn = cell.ColumnIndex
        ' Maps the column index to a field name through the list used to bind the grid; index 5,
        ' for instance, gives PropertyValue.
        columnName = CType(ColumnList_Type1(thisColumn), String)
        value = cell.Value
        QuotedValue = ""

        ' The value is turned into text under en-US culture, so a number such as 1234.5 is written
        ' with a period; the user's culture is restored after.
        SetCultureToEnglishUS()
        Select Case cell.ColumnIndex
            ' Numbers go in unquoted, with null treated as 0; text has each single quote doubled
            ' and is wrapped in quotes. An index outside these columns leaves QuotedValue empty.
            Case Type1_Col2
                value = IfNull(value, 0)
                QuotedValue = value.ToString

            Case Type1_Col1, Type1_Col3
                value = IfNull(value, "")
                QuotedValue = "'" & value.Replace("'", "''") & "'"

        End Select
        SetCultureToUser()

        ' The field name is bracketed, and the row is matched on company, section and line number
        ' rather than on the ID column.
        sql = "update R15SDGB set [" & columnName & "]=" & QuotedValue & " where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value) & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql)

        ' Skipped while InternalCalculations is writing computed cells, so those writes are stored
        ' without starting another recalculation.
        If Not Calculating Then DoCalculationsOnThisDataEntryForm("")

    End Sub
    ''' <summary>
    ''' Tags the editing textbox with a format code read by thiscontrol_keypress and
    ''' thiscontrol_validate: T-40 for text up to 40 characters, C-14 for amounts up to 14.
    ''' Assigning ThisControl, which is declared WithEvents, moves those handlers onto the textbox
    ''' being edited.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing_Type1(ByVal sender As System.Object, ByVal e As DataGridViewEditingControlShowingEventArgs)

        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)

        Select Case dgv.CurrentCell.ColumnIndex
            Case Type1_Col1
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                OldText = ThisControl.Text

            Case Type1_Col2
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                OldText = ThisControl.Text

            Case Type1_Col3
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                OldText = ThisControl.Text


            ' Any other column detaches the handlers by clearing ThisControl.
            Case Else
                ThisControl = Nothing
                OldText = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Builds the A2 grid the same way as CreateDGV_Type1, and also wires KeyPress to KeyDown for
    ''' the F4 override toggle, which only this grid has.
    ''' </summary>
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        Dim BackColor As Color = Color.White


        dgv = New DataGridView

        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type2
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey
        AddHandler dgv.KeyDown, AddressOf KeyPress

        ' Both styles are shared by every overridable cell: aqua marks an override entered by the
        ' user, white marks a computed value. They are filled here so SetOverrides and KeyPress
        ' can assign them.
        StyleOverridden.BackColor = Color.Aqua
        StyleOverridden.ForeColor = Color.Blue
        StyleOverridden.SelectionBackColor = Color.Aquamarine
        StyleOverridden.SelectionForeColor = Color.Blue

        StyleNotOverridden.BackColor = Color.White
        StyleNotOverridden.ForeColor = Color.Blue
        StyleNotOverridden.SelectionBackColor = Color.Blue
        StyleNotOverridden.SelectionForeColor = Color.White

        If (ToBeDisplayed) Then
            For Each c In VBForm.controls
                If c.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If c.name.toupper = ("BF_Master".ToUpper & pageNumber.ToString) Then
                        For Each ctrl In c.controls
                            If ctrl.name.ToString.ToUpper = ("BF_1".ToUpper & panelNumber.ToString) Then
                                Debug.Print(ctrl.GetType.ToString & " " & ctrl.name)
                                ctrl.controls.add(dgv)
                                BackColor = CType(ctrl.backcolor, Color)

                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        ' The handle is created before binding, for the same reason given in CreateDGV_Type1.
        dgv.Handle.ToInt32()
        CreateDGV_Populate2(dgv, Section)
        DGVProperties(dgv, BackColor, Section)
        DGVColumnProperties2(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub
    ''' <summary>
    ''' A2 counterpart of CellChanged_Type1. It also runs when InternalCalculations writes the
    ''' computed columns 6 to 8; Calculating is True then, so the values are saved but no
    ''' recalculation follows.
    ''' </summary>
    Private Sub CellChanged_Type2(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs)

        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub

        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        Dim sql As String = ""

        If IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True

            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)

            If Not (dgv.CurrentCell.ColumnIndex = Type2_Col1) Then dgv.CurrentRow.Cells(Type2_Col1).Value = ""
            If Not (dgv.CurrentCell.ColumnIndex = Type2_Col2) Then dgv.CurrentRow.Cells(Type2_Col2).Value = 0
            ' A new row starts its three computed columns at 0, and InternalCalculations replaces
            ' them unless they are overridden.
            If Not (dgv.CurrentCell.ColumnIndex = Type2_Col3) Then dgv.CurrentRow.Cells(Type2_Col3).Value = 0
            If Not (dgv.CurrentCell.ColumnIndex = Type2_Col4) Then dgv.CurrentRow.Cells(Type2_Col4).Value = 0
            If Not (dgv.CurrentCell.ColumnIndex = Type2_Col5) Then dgv.CurrentRow.Cells(Type2_Col5).Value = 0

            sql = "insert into R15SDGB (CompanyNumber,SectionCode,LineNumber) values ('" & SqlText(CompanyNumber) & "', " & "'" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value) & "', " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString & ")"
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(Type2_Col1)
            DTCrudx.ExecuteSQL(sql)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim row As DataGridViewRow
        Dim col As DataGridViewColumn
        Dim cell As DataGridViewCell
        Dim thisColumn As Integer
        Dim columnName As String
        Dim value As Object
        Dim QuotedValue As String

        cell = dgv.CurrentCell
        row = dgv.CurrentRow
        col = dgv.Columns(0)
        thisColumn = cell.ColumnIndex
        columnName = CType(ColumnList_Type2(thisColumn), String)
        value = cell.Value

        QuotedValue = ""
        SetCultureToEnglishUS()

        Select Case cell.ColumnIndex
            ' Share, debts, qualified property and total assets are numeric; only the corporation
            ' name is text.
            Case Type2_Col2, Type2_Col3, Type2_Col4, Type2_Col5
                value = IfNull(value, 0)
                QuotedValue = value.ToString

            Case Type2_Col1
                value = IfNull(value, "")
                QuotedValue = "'" & value.Replace("'", "''") & "'"

        End Select
        SetCultureToUser()

        sql = "update R15SDGB set [" & columnName & "]=" & QuotedValue & " where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value) & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql)

        If Not Calculating Then DoCalculationsOnThisDataEntryForm("")

    End Sub
    ''' <summary>
    ''' All four numeric A2 columns get the currency filter, including the computed ones, which can
    ''' only be edited while overridden.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type2(ByVal sender As System.Object, ByVal e As DataGridViewEditingControlShowingEventArgs)

        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)

        Select Case dgv.CurrentCell.ColumnIndex
            Case Type2_Col2, Type2_Col3, Type2_Col4, Type2_Col5
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                OldText = ThisControl.Text

            Case Type2_Col1
                e.Control.Tag = "T-40"
                ThisControl = CType(e.Control, System.Windows.Forms.TextBox)
                OldText = ThisControl.Text

            Case Else
                ThisControl = Nothing
                OldText = Nothing

        End Select

    End Sub

    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)

        Dim dgv As DataGridView
        Dim dgvName As String
        dgv = CType(sender, DataGridView)
        dgvName = dgv.Name

        Select Case dgvName
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"
        End Select
    End Sub

    ''' <summary>
    ''' Shows the invalid-entry message and sets Cancel on the event, so a value that does not fit
    ''' the bound column is rejected.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        ShowMessageBox(RatesConstants.TextInvalidEntry)
        e.Cancel = True
    End Sub
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim MaxLineNumber As Integer = 0
        Dim DGVRow As DataGridViewRow


        For Each DGVRow In dgv.Rows
            If IfNull(DGVRow.Cells(LineNumber).Value, 0) > MaxLineNumber Then

                MaxLineNumber = CType(DGVRow.Cells(LineNumber).Value, Integer)
            End If
        Next
        MaxLineNumber += 1

        GetNewLineNumber = MaxLineNumber

    End Function
    ''' <summary>
    ''' Sets the shared look and behaviour of the data grids. Name becomes "DGV_" &amp; section and
    ''' Tag becomes the section: the cell-change handlers use Tag as the section code of new rows,
    ''' and the delete handlers use it to tell A1 from A2.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        ' ResizeGridHeight sizes the grid from this template height of 22, not from the actual row
        ' heights.
        dgv.RowTemplate.Height = StdRowHeight
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8
        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9.0!, FontStyle.Regular)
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
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' With no scroll bars the grid must show every row, which is why it is resized to its
        ' content after each change.
        dgv.ScrollBars = ScrollBars.None

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' Sorting is turned off so the row order stays the line order loaded from the table.
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' F4 toggles a manual override on the current cell when it is one of the computed A2 columns 6
    ''' to 8 and the row already has a company number. Turning an override off restores the computed
    ''' style, locks the cell and recalculates so the computed value comes back. Turning it on gives
    ''' the aqua style and unlocks the cell for typing.
    ''' </summary>
    Private Sub KeyPress(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim selectedDGV As DataGridView
        Dim thisRowNumber, thisColumnNumber As Short
        Dim SetOverrideStyle As Boolean
        Select Case e.KeyCode
            Case Keys.F4
                selectedDGV = CType(sender, DataGridView)

                thisRowNumber = CType(selectedDGV.CurrentCell.RowIndex, Short)
                thisColumnNumber = CType(selectedDGV.CurrentCell.ColumnIndex, Short)

                SetOverrideStyle = False
                If IfNull(selectedDGV.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value, "") <> "" Then
                    Select Case thisColumnNumber
                        Case Type2_Col3, Type2_Col4, Type2_Col5
                            SetOverrideStyle = True

                    End Select
                End If
                If SetOverrideStyle Then
                    ' Overrides are stored by a cell name built from the line number and column,
                    ' so the flag follows the table row rather than the row's position in the
                    ' grid.
                    Dim celName As String = GetCellName(selectedDGV.CurrentRow, thisColumnNumber)

                    If IsOverridden(celName) Then

                        selectedDGV.CurrentCell.Style = StyleNotOverridden
                        selectedDGV(thisColumnNumber, thisRowNumber).ReadOnly = True
                        Override("OFF", celName)

                        InternalCalculations()
                    Else
                        selectedDGV.CurrentCell.Style = StyleOverridden
                        selectedDGV(thisColumnNumber, thisRowNumber).ReadOnly = False
                        Override("ON", celName)

                    End If
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Ctrl+D, or Delete pressed without Ctrl, deletes the current row when Alt is not held. The
    ''' key is marked handled so the grid does not also act on it.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As KeyEventArgs)
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)

        End If

    End Sub
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)

        ' USES the number of lines entered into the dgv to set it's height
        Dim NumberOfLines As Integer

        NumberOfLines = dgv.RowCount
        ' For a data grid with header height H and three rows, the new row included, the height is
        ' H + 3 × 22 + 3; footer grids leave out H.
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (NumberOfLines * dgv.RowTemplate.Height) + 3

    End Sub
    ''' <summary>
    ''' Reapplies the stored override state to the computed A2 columns: overridden cells get the
    ''' aqua style and become editable, the rest are locked. Cells that are not overridden keep
    ''' whatever style they had, since KeyPress and CodeBlock11 reset that.
    ''' </summary>
    Private Sub SetOverrides()

        Dim ThisCellName As String
 
        For Each row As DataGridViewRow In dgv_A2.Rows

            ThisCellName = GetCellName(row, Type2_Col3)
            If IsOverridden(ThisCellName) Then
                row.Cells(Type2_Col3).Style = StyleOverridden
                row.Cells(Type2_Col3).ReadOnly = False
            Else
                row.Cells(Type2_Col3).ReadOnly = True
            End If

            ThisCellName = GetCellName(row, Type2_Col4)
            If IsOverridden(ThisCellName) Then
                row.Cells(Type2_Col4).Style = StyleOverridden
                row.Cells(Type2_Col4).ReadOnly = False
            Else
                row.Cells(Type2_Col4).ReadOnly = True
            End If


            ThisCellName = GetCellName(row, Type2_Col5)
            If IsOverridden(ThisCellName) Then
                row.Cells(Type2_Col5).Style = StyleOverridden
                row.Cells(Type2_Col5).ReadOnly = False
            Else
                row.Cells(Type2_Col5).ReadOnly = True
            End If
        Next

    End Sub
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        'if it is named FOOT, then don't adjust width with the left column
        Dim WidthOfLine As Integer
        Dim WidthOfBorder As Integer
        Dim Col As Integer

        WidthOfLine = 0
        ' Only visible columns count, so the hidden key columns add nothing. A2 gives 300 + 4 ×
        ' 100 + 24 + 2 = 726 pixels, and A1 gives 300 + 100 + 300 + 24 + 2 = 726 as well.
        For Col = 0 To dgv.ColumnCount - 1
            If dgv.Columns(Col).Visible Then WidthOfLine += dgv.Columns(Col).Width
        Next

        WidthOfBorder = 0
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + WidthOfLine + WidthOfBorder + 2

    End Sub
    ''' <summary>
    ''' Runs after the grid has removed a row the user deleted; the table row was already deleted in
    ''' UserDeletingRow. It recalculates, shrinks the grid and scrolls to row 0, column 4, the first
    ''' visible column in both layouts.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub

        Dim dgv As DataGridView = CType(sender, DataGridView)
        InternalCalculations()
        ResizeGridHeight(dgv)

        RepositionPanels(PageNumber)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

    End Sub
    ''' <summary>
    ''' Runs before the grid removes a row on user deletion. If the user declines, the deletion is
    ''' cancelled and the row stays in both the grid and the table.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then Exit Sub

        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim DGVName As String = dgv.Tag
        Dim sql As String
        Dim ThisCellName As String

        If Not Confirm(RatesConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If


        ' CheckForAssociatedOverrides......and remove them
        Select Case DGVName
            ' For A2 rows, any overrides on columns 6 to 8 are cleared first. GetNewLineNumber can
            ' give the same line number to a later row, and a leftover override would then attach
            ' to it.
            Case "A2"

                Dim row As DataGridViewRow = dgv.CurrentRow

                ThisCellName = GetCellName(row, Type2_Col3)
                If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)

                ThisCellName = GetCellName(row, Type2_Col4)
                If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)


                ThisCellName = GetCellName(row, Type2_Col5)
                If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)

        End Select

        ' The table row is matched on company, section and line number.
        sql = "delete from R15SDGB where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value.ToString) & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql)
        DTCrudx.CloseConnection()
        ' The grid still holds the row at this point, so the totals are computed again in
        ' UserDeletedRow once the row is gone.
        InternalCalculations()

    End Sub
    ''' <summary>
    ''' Keyboard deletion path used by DeleteRowKey. It does the work of UserDeletingRow and
    ''' UserDeletedRow together and removes the row itself; RemoveAt is not a user deletion, so
    ''' those two handlers do not run for it.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim DGVName As String = dgv.Tag
        Dim sql As String

        ' There is nothing to delete with no current row, or on the empty new row, which has no
        ' table row behind it.
        If dgv.CurrentRow Is Nothing Then Exit Sub
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub

        ' The prompt names the section: qualified property for A1, member corporation for anything
        ' else.
        If Not Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, If(DGVName = "A1", "qualified property", "member corporation")), RatesConstants.TextDeleteCurrentRow) Then
            Exit Sub
        End If

        If DGVName = "A2" Then
            Dim ThisCellName As String
            ThisCellName = GetCellName(dgv.CurrentRow, Type2_Col3)
            If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)
            ThisCellName = GetCellName(dgv.CurrentRow, Type2_Col4)
            If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)
            ThisCellName = GetCellName(dgv.CurrentRow, Type2_Col5)
            If IsOverridden(ThisCellName) Then Override("OFF", ThisCellName)
        End If

        sql = "delete from R15SDGB where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value.ToString) & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql)
        DTCrudx.CloseConnection()
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        InternalCalculations()

        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)

        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

    End Sub
#End Region


#Region "Textbox Control Edit Routines"
    Private Sub thiscontrol_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ThisControl.TextChanged
    End Sub
    ''' <summary>
    ''' Filters keys in the active editing textbox according to its tag. For C tags only digits,
    ''' comma, period, minus and backspace pass; a rejected key is marked handled and replaced by
    ''' the null character so nothing is inserted. The length part of the tag then caps the text.
    ''' </summary>
    Private Sub thiscontrol_keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ThisControl.KeyPress
        ' A tag such as C-14 gives the format letter C and, from position 2 on, the limit 14.
        Dim formatToken As String = sender.tag.ToString.Substring(0, 1)
        Dim textLength As String = sender.tag.ToString.Substring(2)

        Select Case formatToken
            Case "C" ' currency field handler
                ' accepted character set:  "," (ascii 44), "." (ascii 46), "-" (ascii 45), and "0"-"9" (ascii "48" to "57")
                Const BACK_SPACE As Char = ChrW(8)
                Const CURRENCY_COMMA As Char = ","c
                Const CURRENCY_PERIOD As Char = "."c
                Const CURRENCY_MINUS As Char = "-"c
                Const CURRENCY_0 As Char = "0"c
                Const CURRENCY_1 As Char = "1"c
                Select Case e.KeyChar
                    Case CURRENCY_COMMA, _
                         CURRENCY_PERIOD, _
                         CURRENCY_MINUS, _
                         CURRENCY_0, _
                         CURRENCY_1, _
                         "2"c, _
                         "3"c, _
                         "4"c, _
                         "5"c, _
                         "6"c, _
                         "7"c, _
                         "8"c, _
                         "9"c, _
                         BACK_SPACE
                        ' Do nothing...value is allowed.
                    Case Else
                        e.Handled = True
                        e.KeyChar = ChrW(0) ' Replace with Null Character
                End Select
            Case Else
                ' Do nothing
        End Select
        ' Handle Text Length
        Const BACK_SPACE2 As Char = ChrW(8)
        If e.KeyChar <> BACK_SPACE2 Then
            Dim editBox As DataGridViewTextBoxEditingControl = CType(sender, DataGridViewTextBoxEditingControl)

            ' With text selected, the typed character replaces the selection, so one more
            ' character is allowed: a limit of 14 becomes 15.
            If editBox.SelectionLength >= 1 Then ' text is highlighted...replacement code is selected
                textLength = CType((CType(textLength, Double) + 1), String)
            End If
            ' A key is blocked once the text already holds the limit; with C-14 and 14 characters,
            ' 14 > 13 stops the next digit.
            If editBox.Text.Length > CType(textLength, Integer) - 1 Then
                e.Handled = True
                e.KeyChar = ChrW(0) ' Replace with Null Character
            End If
        End If
    End Sub
    ''' <summary>
    ''' When focus leaves the textbox, a C field that does not parse as a number is set to 0 and a D
    ''' field that is not a date is emptied. Cancel keeps focus in the box so the user sees the
    ''' change.
    ''' </summary>
    Private Sub thiscontrol_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim formatToken As String = sender.tag.ToString.Substring(0, 1)
        Select Case formatToken
            Case "C" 'currency field...convert to decimal numbers
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True
                End If
            Case "D" 'date field...convert to date
                If Not IsDate(sender.text) Then
                    sender.text = ""
                    e.Cancel = True
                End If
        End Select
    End Sub
#End Region

    Private Function GetCellName(ByVal dgvRow As DataGridViewRow, ByVal col As Integer) As String
        Dim ThisCellName As String = ""
        Try
            If Not dgvRow.Cells(TypeX_Col_LineNumber).Value Is Nothing Then
                ThisCellName = "_CELL" & dgvRow.Cells(TypeX_Col_LineNumber).Value.ToString & "_" & col.ToString
            Else
                ThisCellName = "ADWDASDADWEW"
            End If

        Catch ex As Exception
        End Try

        GetCellName = ThisCellName
    End Function

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal. Nothing or DBNull becomes an empty string, and
    ''' each single quote is doubled, so d'or becomes d''or.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Recomputes the derived line totals, then fills the computed A2 columns and the footer.
    ''' Calculating stays True for the whole run, so the cell-change handlers save computed values
    ''' without calling back into the calculations; Finally clears the flag even after an error.
    ''' </summary>
    Public Sub InternalCalculations()
        Try
            Dim tmr As OurTimer
            Dim A2_TotalCorpShare As Double, A2_TotalDebts As Double, A2_TotalProperty As Double, A2_TotalAssets As Double
            Dim PropertyValue As Decimal
            Dim rowX As DataGridViewRow
            Dim rowNumber As Integer

            Try
                Calculating = True
                tmr = New OurTimer
                tmr.StartTimer() : tmr.RestartTimer()

                ' Each derived line is a sum or difference of earlier ones, so the order matters:
                ' _Line350 needs _Line330 and _Line349, _Line349 needs _Line340, and _Line340
                ' needs _Line338.
                _Line330 = _Line312 + _Line315 + _Line317 + _Line318 + _Line319 + _Line323 + _Line324 + _Line325
                _Line338 = _Line336 + _Line337
                _Line340 = _Line338 - _Line339
                _Line349 = _Line331 + _Line333 + _Line335 + _Line340 + _Line342 + _Line348
                _Line350 = _Line330 - _Line349
                _Line360 = _Line351 + _Line352 + _Line353A + _Line353B + _Line354 + _Line355 + _Line357 + _Line359
                _Line380 = _Line371 + _Line372 + _Line373 + _Line374 + _Line379
                _Line388 = _Line381 + _Line382 + _Line383
                _Line390 = _Line380 - _Line388

                ' NewRowIndex - 1 stops before the empty new row.
                For rowNumber = 0 To dgv_A2.NewRowIndex - 1 'loop thru the corporations entered

                    ' The share in Col2 is a percentage, and debts, qualified property and total
                    ' assets are that percentage of _Line350, _Line360 and _Line390. A share of 25
                    ' with _Line350 at 10,000 puts RoundCur of 2,500 in Col3.
                    PropertyValue = CType(IfNull(dgv_A2.Item(Type2_Col2, rowNumber).Value, 0), Decimal)
                    rowX = dgv_A2.Rows(rowNumber)

                    Dim ThisCellName As String = GetCellName(rowX, Type2_Col3)

                    If Not IsOverridden(ThisCellName) Then
                        ' A cell is written only when its value differs, which avoids needless
                        ' table updates. The cell is made current first because CellChanged_Type2
                        ' saves the current cell, not the one in the event arguments.
                        If dgv_A2.Item(Type2_Col3, rowNumber).Value <> RoundCur(_Line350 * (PropertyValue / 100)) Then
                            dgv_A2.CurrentCell = dgv_A2.Item(Type2_Col3, rowNumber)
                            dgv_A2.Item(Type2_Col3, rowNumber).Value = RoundCur(_Line350 * (PropertyValue / 100))
                        End If
                    End If

                    ThisCellName = GetCellName(rowX, Type2_Col4)

                    If Not IsOverridden(ThisCellName) Then
                        If dgv_A2.Item(Type2_Col4, rowNumber).Value <> RoundCur(_Line360 * (PropertyValue / 100)) Then
                            dgv_A2.CurrentCell = dgv_A2.Item(Type2_Col4, rowNumber)
                            dgv_A2.Item(Type2_Col4, rowNumber).Value = RoundCur(_Line360 * (PropertyValue / 100))
                        End If
                    End If


                    ThisCellName = GetCellName(rowX, Type2_Col5)

                    If Not IsOverridden(ThisCellName) Then
                        If dgv_A2.Item(Type2_Col5, rowNumber).Value <> RoundCur(_Line390 * (PropertyValue / 100)) Then
                            dgv_A2.CurrentCell = dgv_A2.Item(Type2_Col5, rowNumber)
                            dgv_A2.Item(Type2_Col5, rowNumber).Value = RoundCur(_Line390 * (PropertyValue / 100))
                        End If

                    End If
                Next

                ' Restores override styles and read-only state after the writes above.
                SetOverrides()

                A2_TotalCorpShare = 0
                A2_TotalDebts = 0
                A2_TotalProperty = 0
                A2_TotalAssets = 0

                'now totals for grid #2
                For rowNumber = 0 To dgv_A2.NewRowIndex - 1 'loop thru the corporations entered

                    ' The totals read what the cells now hold, so overridden values are included.
                    A2_TotalCorpShare += CType(IfNull(dgv_A2.Item(Type2_Col2, rowNumber).Value, 0), Decimal)
                    A2_TotalDebts += CType(IfNull(dgv_A2.Item(Type2_Col3, rowNumber).Value, 0), Decimal)
                    A2_TotalProperty += CType(IfNull(dgv_A2.Item(Type2_Col4, rowNumber).Value, 0), Decimal)
                    A2_TotalAssets += CType(IfNull(dgv_A2.Item(Type2_Col5, rowNumber).Value, 0), Decimal)

                Next


                ' Footer errors are ignored, so a footer that is missing or not yet built does not
                ' stop the calculation.
                Try
                    If ToBeDisplayed Then
                        dgv_A2Foot.Item(0, 0).Value = A2_TotalCorpShare
                        dgv_A2Foot.Item(1, 0).Value = A2_TotalDebts
                        dgv_A2Foot.Item(2, 0).Value = A2_TotalProperty
                        dgv_A2Foot.Item(3, 0).Value = A2_TotalAssets
                    End If
                Catch ex As Exception

                End Try
            Catch exc As Exception
                ' Any other error is shown with its full text instead of being raised.
                ShowMessageBox(exc.ToString, "InternalCalculations")
            End Try
        Finally
            Calculating = False
        End Try

    End Sub
    Public Sub ZeroTotals()
    End Sub
    ''' <summary>
    ''' Reports every state as valid, whatever FixIfInvalid is.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returns X for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Returns the same R15SD mapping with _INTERNAL_ for every field name.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        'Mapping provided for status handling
        Dim FieldNameToUpper As String = fieldName.ToString.ToUpper
        CalculationMappings = New Common.Globals2.CalculationMappings("R15SD", "_INTERNAL_", "")

    End Function
    ''' <summary>
    ''' Leaves the sort combo empty, so this form offers no sort options.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False) ' put the "True" back in to make this routine work just for the changes.  FALSE is for debugging
    End Sub
    Public Sub Reverting()
    End Sub
    ''' <summary>
    ''' Puts the current company number back after InitFields resets the fields in BeforeAdd.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set before disposal so DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData return at once if called during teardown.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    ''' <summary>
    ''' Rebinds both grids so they show the rows of the company now held in CompanyNumber.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RecreateAllDGVs()

    End Sub
#Region "REQUIRED INTERFACE Override METHODS TO BE PROVIDED BY PROGRAMMER "

    ''' <summary>
    ''' Main recalculation entry point. On the first pass, while Loading is True, it builds the
    ''' grids and applies overrides. Every pass then fills the company and summary fields on the
    ''' page, runs InternalCalculations, clears Loading, sets LoadedOnce, refreshes the display,
    ''' raises DataChangedEvent and saves the row through UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub ' added to stop this process if there is no current company defined...
        Dim CalcsTimer As New OurTimer

        CalcsTimer.StartTimer() : CalcsTimer.RestartTimer()
        ' Returns early, and logs the skip, while company changes or this form are suspended.
        If Common.CompanyNumberControl.Suspended Or Suspended Then Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then

        End If
        If PickListOn Then ' adding, updating, deleting or refreshing a picklist

        End If

        isValid(True)

        If ToBeDisplayed Then
            ' The recalculate button is enabled only while some override is stored.
            If _Overrides.Trim() = "" Then
                'Recalculate button = disabled
                UControlByElmName("RECALCULATE4", "enabled", False)
            Else
                'Recalculate button = enabled
                UControlByElmName("RECALCULATE4", "enabled", True)
            End If
        End If

        '' Do the calculations for this class's fields....
        If Loading Then
            ' Hidden instances get a new, unshown form to host the grids, since the CreateDGV
            ' methods add them to VBForm.
            If Not ToBeDisplayed Then VBForm = New System.Windows.Forms.Form
            CreateAllDGVs()
            ' Needs the A2 grid built above, because it styles that grid's cells.
            SetOverrides()
        End If

        CheckCompanyObject(True)
        If (ToBeDisplayed) Then
            ' The linked R15Summary supplies the partnership id, year end and tax shelter id shown
            ' on this page.
            Dim assocRL As New R15Summary(True)
            assocRL = CType(GetAssociatedSummaryObject(assocRL), R15Summary)
            Dim ctr As Integer = 1
            ' The company name, partnership id and year end appear twice on the page, so both
            ' copies, numbered 1 and 2, are filled; the tax shelter id appears only once.
            Do
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, ctr)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, ctr)
                UControlByElmName("R15Sum.PartnershipId", "text", assocRL._PartnershipID, ctr)
                UControlByElmName("R15Sum.YearEnd", "text", FormatMaster(CStr(assocRL._YearEnd), BoxType.tYear_m_yyyy, "DE"), ctr)
                ctr += 1
            Loop Until ctr > 2
            UControlByElmName("R15Sum.TaxShelterId", "text", assocRL._TaxShelterID, 1)
        End If

        InternalCalculations()
        Loading = False
        ' From here on, CreateDGV_Footer no longer adds columns or a row.
        LoadedOnce = True

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)

        SS.Enabled = False

        UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & CalcsTimer.ElapsedTimeAsString() & ")")

    End Sub
    ''' <summary>
    ''' Called when linked data changes. It reruns the full calculation, which already calls
    ''' UpdateRow, then saves once more.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim CalcsTimer As New OurTimer
        CalcsTimer.StartTimer() : CalcsTimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & CalcsTimer.ElapsedTimeAsString() & ")")

    End Sub

#End Region
#Region "REQUIRED INTERFACE PROPERTIES TO BE PROVIDED BY PROGRAMMER "

    ''' <summary>
    ''' Reapplies override styles on every activation, before the early exits. An IgnoreLoseFocus
    ''' flag is used up here: it is cleared and the rest is skipped once. Otherwise the position
    ''' indicator is updated and, if data is loaded, the class reloads from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        SetOverrides()

        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator()

        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase() 'reload on activation

    End Sub
    ''' <summary>
    ''' Leaving the form recalculates, then commits pending work on the persistent connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    ''' <summary>
    ''' Marks the form as closing and commits pending work on the connection.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    ''' <summary>
    ''' Sets Loading so the next DoCalculationsOnThisDataEntryForm builds the grids.
    ''' </summary>
    Public Sub Opening()
        Loading = True : SS.Enabled = False
    End Sub
#Region "Implemented Interface Property Methods"

    Public Sub AfterAdd()
        ' NOTHING
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Field defaults are reset first, then InitFieldsDef puts the current company number back.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub
    ''' <summary>
    ''' Recalculates before the page changes.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
#End Region
#End Region
    '**************************************************************************
    ' PASTE SHARPER_PDF GENERATED CODEBLOCK METHODS HERE...
    '**************************************************************************
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Commas are removed before the test, so a list holding only separators counts as empty.
        ' After confirmation all overrides are dropped and columns 6 to 8 of every A2 row get the
        ' computed style back; InternalCalculations then recomputes them, and its SetOverrides
        ' call reapplies the read-only state.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""

                For Each dgRow As DataGridViewRow In dgv_A2.Rows
                    For Each dgCell As DataGridViewCell In dgRow.Cells
                        Dim NoOverrides As Boolean = False
                        ' A fresh style for each cell replaces any aqua override style.
                        Dim StyleCell As New DataGridViewCellStyle
                        Select Case dgCell.ColumnIndex
                            Case Type2_Col3, Type2_Col4, Type2_Col5
                                NoOverrides = True
                        End Select

                        If NoOverrides Then
                            StyleCell.SelectionBackColor = Color.Blue
                            StyleCell.BackColor = Color.White
                            dgCell.Style = StyleCell
                        End If
                    Next
                Next

            End If
        End If


        InternalCalculations()
        If ToBeDisplayed Then RefreshDisplay()

        ' The completion message is shown even when the user declined to clear the overrides.
        ShowMessageBox(RatesConstants.TextCalculationsComplete)

    End Sub
    ''' <summary>
    ''' Closes the form this class drives.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close() 'CLOSES THE Schedule D form
    End Sub
    ''' <summary>
    ''' Opens the R15SUM form at the page number held by the linked summary object.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Tempsummary As New R15Summary(True, False)
        Tempsummary = CType(GetAssociatedSummaryObject(Tempsummary), R15Summary)

        Dim assocPageNumber As Integer = Tempsummary.PageNumber
        OpenFormRequest("R15SUM", assocPageNumber)

    End Sub

End Class
