' Shows and stores the Schedule 125 income statement for the current company as seven editable
' grids, one per section code (NI, NC, NO, FI, FE, EX, OI). Each grid is bound to that section's
' rows of T5013S125GB, and a displayed form also gets disabled footer grids holding computed
' totals. An edit goes from a grid's CellValueChanged into CellChanged. CellChanged inserts a bare
' database row for a new line, writes the changed column straight to the table with SQL, and then
' calls DoCalculationsOnThisDataEntryForm. The first call of that method builds the grids, and
' every call runs InternalCalculations to sum the sections into the _Amt fields and footer cells.
' The Loading, AddingLineToDGV and Calculating flags are shared by these handlers to mute grid
' events while the code itself is filling or changing cells.
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.ValidationAndFormatting

Public Class T5013S125Schedule
    Inherits T5013S125_Schedule_Fields


    ''' <summary>
    ''' Starts True so that grid events raised while the grids are first built and bound are ignored
    ''' by CellChanged and the delete handlers. DoCalculationsOnThisDataEntryForm clears it after
    ''' its first pass, and RecreateAllDGVs sets it again while it rebinds.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Set after the first full calculation pass; while it is False, the footer and heading
    ''' builders add their columns and total rows, so those are added only once.
    ''' </summary>
    Private LoadedOnce As Boolean
    ''' <summary>
    ''' Set by CellChanged while it fills the key cells of a new row, because each of those
    ''' assignments raises CellValueChanged again and would otherwise re-enter CellChanged.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' True while InternalCalculations runs; CellChanged checks it so that a cell change during a
    ''' calculation pass does not start a nested pass.
    ''' </summary>
    Private Calculating As Boolean

    ''' <summary>
    ''' Database column names in the same order as the Col_ indices below, so ColumnList(index)
    ''' gives the column to update for an edited grid column; every CreateDGV_Populate call rebuilds
    ''' it with the same contents.
    ''' </summary>
    Private ColumnList As ArrayList

    ''' <summary>
    ''' One editable grid per section code; CreateDGV replaces each of these instances with a
    ''' freshly built grid through its ByRef parameter.
    ''' </summary>
    Private DGV_NI As New DataGridView
    Private DGV_NC As New DataGridView
    Private DGV_NO As New DataGridView
    Private DGV_FI As New DataGridView
    Private DGV_FE As New DataGridView
    Private DGV_EX As New DataGridView
    Private DGV_OI As New DataGridView

    ''' <summary>
    ''' Disabled footer grids that show the computed totals for each section; they are built only
    ''' when the form is displayed, and InternalCalculations writes their column 2 by row position.
    ''' </summary>
    Private DGV_NIFoot As New DataGridView
    Private DGV_NCFoot As New DataGridView
    Private DGV_NOFoot As New DataGridView
    Private DGV_FIFoot As New DataGridView
    Private DGV_FEFoot As New DataGridView
    Private DGV_EXFoot As New DataGridView
    Private DGV_OIFoot As New DataGridView

    ''' <summary>
    ''' Column headings shown above the stacked footer grids.
    ''' </summary>
    Private DGV_TotalsHeading As New DataGridView

    ''' <summary>
    ''' Grid column positions, which follow the column order of the SELECT in CreateDGV_Populate;
    ''' the first four are hidden key columns, and only FieldCode and Amount are edited by the user.
    ''' </summary>
    Private Col_ID As Integer = 0
    Private Col_SectionCode As Integer = 1
    Private Col_LineNumber As Integer = 2
    Private Col_CompanyNumber As Integer = 3
    Private Col_FieldCode As Integer = 4
    Private Col_Amount As Integer = 5

    ''' <summary>
    ''' Layout sizes in pixels. StdColWidth is used for each editable column and, times 4.5 (450),
    ''' for the footer label column; StdRowHeight is the row template height of each editable grid.
    ''' </summary>
    Private StdColWidth As Integer = 100
    Private StdRowHeight As Integer = 22
    Private LeftMargin As Integer = 10
    Private GapBetweenGrids As Integer = 20
    ''' <summary>
    ''' Equals each editable grid's RowHeadersWidth, so the footer placement can allow for the row
    ''' header strip.
    ''' </summary>
    Private RowHeadersWidth As Integer = 24

    ''' <summary>
    ''' The editing TextBox of the cell now being edited; because it is WithEvents, assigning it in
    ''' Dgv_EditingControlShowing moves the KeyPress and Validating handlers below onto that box.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    Private OldText As String = ""

    ''' <summary>
    ''' Raised at the end of every completed calculation pass, with ActionType eCalculate.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' SS.Enabled is set False on opening, after a company change and after each calculation pass.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    ''' <summary>
    ''' With isDirect True the instance is hidden and used for calculation only, on the persistent
    ''' connection if isDirectPersistent is set and otherwise on the non-persistent one. The default
    ''' builds an on-screen form on the persistent connection, with T5013Sum as its summary, T5013S1
    ''' as its only associated form, and BeforeAdd and AfterAdd wired to the add requests.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        '       this  section is critical for all Data Entry classes
        '       ordinarily the "False" value should be passed in so we will take the normal path
        '       however when using this class directly as a procedure class (ie not visible on screen
        '       we set isDirect = TRUE to force use of the DIRECT connection
        TableName = "T5013S125"
        ' A single key, CompanyNumber, identifies the record, so the schedule is held per company.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S125_ID"
        FormTitle = "T5013 Schedule 125"
        AutoAddAtEof = False
        InitFields()

        '    now the slip has instantiated itself let's set its runtime properties
        '    first clear any 'persistent' associated forms created by the developer
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            AssociatedSummaryName = "T5013Sum"
            AssociatedForms.Add("T5013S1") 'only associated form is schedule 1
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Sets the company before bindings are made, so the record that is loaded belongs to the
    ''' current company.
    ''' </summary>
    Public Sub Setup() 'sub is triggered after form created but BEFORE BINDINGS
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Called with an associated form name; for "T5013S1" it creates a hidden T5013S1Schedule
    ''' (isDirect True) and registers it and its event handlers with the driver, so that schedule
    ''' can take part in calculations without being shown.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String) 'sub is triggered after form created but BEFORE BINDINGS
        If str = "T5013S1" Then
            Dim t5013S1 As New T5013S1Schedule(True)
            deDriver.Add(t5013S1)
            deDriver.AddEventHandlersForHiddenClasses(t5013S1)
        End If
    End Sub

    Public Sub Setup3() 'sub is triggered after form created and bindings setup and all lookup and summary tables loaded
    End Sub

    ''' <summary>
    ''' Handles CellValueChanged on the editable grids. A row whose ID cell is empty or 0 is a new
    ''' line: it gets ID -1, the company, the section from the grid's Tag and the next line number,
    ''' its other editable cell gets a default, and a bare row is inserted into T5013S125GB. The
    ''' edited column is then written to the matching database row, found by company, section and
    ''' line number, and the schedule is recalculated.
    ''' </summary>
    Private Sub CellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub

        Dim DGV As DataGridView
        Dim sql As String = ""

        DGV = CType(sender, DataGridView)

        ' IfNull turns the empty ID of a freshly typed row into 0; the -1 then marks the row as
        ' already inserted, so later edits on that row go straight to the update.
        If Globals.IfNull(DGV.CurrentRow.Cells(Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True

            DGV.CurrentRow.Cells(Col_ID).Value = -1
            DGV.CurrentRow.Cells(Col_CompanyNumber).Value = CompanyNumber
            DGV.CurrentRow.Cells(Col_SectionCode).Value = DGV.Tag
            ' Example: if the grid's rows hold line numbers 1 and 3, the new row gets 4; the new
            ' row's own empty cell counts as 0.
            DGV.CurrentRow.Cells(Col_LineNumber).Value = GetNewLineNumber(DGV, Col_LineNumber)

            ' The column being typed into keeps its value, and the other editable column gets ""
            ' or 0, so neither the update nor the totals see a null.
            If DGV.CurrentCell.ColumnIndex <> Col_FieldCode Then DGV.CurrentRow.Cells(Col_FieldCode).Value = ""
            If DGV.CurrentCell.ColumnIndex <> Col_Amount Then DGV.CurrentRow.Cells(Col_Amount).Value = 0

            sql = "insert into t5013S125GB (CompanyNumber,SectionCode,LineNumber) values ('" & CompanyNumber & "', '" & DGV.CurrentRow.Cells(Col_SectionCode).Value & "', " & DGV.CurrentRow.Cells(Col_LineNumber).Value.ToString & ")"

            ' The trailing new row has moved down, so the grid grows by one row and the panels
            ' below it are moved.
            ResizeGridHeight(DGV)
            RepositionPanels(PageNumber)

            DTCrudx.ExecuteSQL(sql, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim currentCell As DataGridViewCell = DGV.CurrentCell
        Dim firstColumn As DataGridViewColumn = DGV.Columns(0)
        Dim currentRow As DataGridViewRow = DGV.CurrentRow
        Dim columnIndex As Integer = currentCell.ColumnIndex
        ' This works only because ColumnList follows the grid's column order; for example, column
        ' 5 gives "Amount".
        Dim ColumnName As String = ColumnList.Item(columnIndex)
        Dim columnValue As Object = currentCell.Value
        Dim sqlValue As String = ""

        ' The value is turned into SQL text under the en-US culture, so a decimal amount always
        ' uses a period whatever the user's culture; the user culture is restored right after.
        SetCultureToEnglishUS()
        Select Case currentCell.ColumnIndex
            Case Col_Amount
                columnValue = Globals.IfNull(columnValue, 0)
                sqlValue = columnValue.ToString
            Case Col_FieldCode
                columnValue = Globals.IfNull(columnValue, "")
                ' Single quotes in the code are doubled so the text stays one SQL string literal.
                sqlValue = "'" & columnValue.Replace("'", "''") & "'"
        End Select
        SetCultureToUser()

        sql = "update t5013S125GB set " & ColumnName & "= " & sqlValue & _
            " where companynumber = '" & CompanyNumber & "' and sectioncode = '" & DGV.CurrentRow.Cells(Col_SectionCode).Value & "' and linenumber = " & DGV.CurrentRow.Cells(Col_LineNumber).Value.ToString

        DTCrudx.ExecuteSQL(sql, False)

        ' Skipped while InternalCalculations is running, so a cell change raised during a pass
        ' does not start a nested one.
        If Not Calculating Then DoCalculationsOnThisDataEntryForm("")

    End Sub

    ''' <summary>
    ''' Builds the seven section grids on page 1, in panels 4 to 16 (step 2). When the form is
    ''' displayed, it also builds the totals heading and seven footer grids, stacked in panel 4 to
    ''' the right of the NI grid.
    ''' </summary>
    Public Sub CreateAllDGVs()
        '    create DGVS for NI,NC,NO,FI,FE,EX,OI
        DT.DataAccessInterface.CloseAllConnections(False)

        'page 1 top
        CreateDGV(DGV_NI, "NI", 1, 4)
        CreateDGV(DGV_NC, "NC", 1, 6)
        CreateDGV(DGV_NO, "NO", 1, 8)
        'page 1 lower
        CreateDGV(DGV_FI, "FI", 1, 10)
        CreateDGV(DGV_FE, "FE", 1, 12)
        CreateDGV(DGV_EX, "EX", 1, 14)
        CreateDGV(DGV_OI, "OI", 1, 16)

        If ToBeDisplayed Then
            ' The field itself, not a local, is set to 0, so each footer sits directly under the
            ' previous one; with the -1 below they overlap by one pixel and their borders
            ' coincide.
            GapBetweenGrids = 0
            '    create DGVS for NI,NC,NO,FI,FE,EX,OI FOOTERS
            CreateDGV_Header(DGV_TotalsHeading, 1, 4)
            DGV_TotalsHeading.Top = 0
            ' Example: a NI grid 226 pixels wide gives Left = 10 + 226 + 30 + 24 = 290 for the
            ' heading and every footer.
            DGV_TotalsHeading.Left = LeftMargin + DGV_NI.Width + 30 + RowHeadersWidth

            CreateDGV_Footer(DGV_NIFoot, "NI", 1, 4)
            ' Example: a heading at Top 0 and 40 pixels high puts the NI footer at Top 39.
            DGV_NIFoot.Top = DGV_TotalsHeading.Top + DGV_TotalsHeading.Height + GapBetweenGrids - 1
            DGV_NIFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_NCFoot, "NC", 1, 4)
            DGV_NCFoot.Top = DGV_NIFoot.Top + DGV_NIFoot.Height + GapBetweenGrids - 1
            DGV_NCFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_NOFoot, "NO", 1, 4)
            DGV_NOFoot.Top = DGV_NCFoot.Top + DGV_NCFoot.Height + GapBetweenGrids - 1
            DGV_NOFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_FIFoot, "FI", 1, 4)
            DGV_FIFoot.Top = DGV_NOFoot.Top + DGV_NOFoot.Height + GapBetweenGrids - 1
            DGV_FIFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_FEFoot, "FE", 1, 4)
            DGV_FEFoot.Top = DGV_FIFoot.Top + DGV_FIFoot.Height + GapBetweenGrids - 1
            DGV_FEFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_EXFoot, "EX", 1, 4)
            DGV_EXFoot.Top = DGV_FEFoot.Top + DGV_FEFoot.Height + GapBetweenGrids - 1
            DGV_EXFoot.Left = DGV_TotalsHeading.Left

            CreateDGV_Footer(DGV_OIFoot, "OI", 1, 4)
            DGV_OIFoot.Top = DGV_EXFoot.Top + DGV_EXFoot.Height + GapBetweenGrids - 1
            DGV_OIFoot.Left = DGV_TotalsHeading.Left
        End If

        If ToBeDisplayed Then RepositionPanels(1)

    End Sub

    ''' <summary>
    ''' Builds one editable section grid. A new grid replaces the caller's field through ByRef and
    ''' gets the edit, delete, error and key handlers. It is then placed in the matching panel (or
    ''' straight on VBForm when hidden), bound, styled, given its column settings and sized.
    ''' </summary>
    Private Sub CreateDGV(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf CellChanged
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim backgroundColor As Color = Color.White
        If ToBeDisplayed Then
            'If we are on screen then interrogate the panel to get its backcolour
            For Each block As Object In VBForm.controls
                ' Names are compared in upper case; for example, page 1 and panel 4 look for a
                ' Panel named BF_MASTER1 holding a child named BF_14, whose back colour the grid
                ' takes.
                If block.GetType.ToString() = "System.Windows.Forms.Panel" AndAlso block.name.ToUpper = "BF_Master".ToUpper & pageNumber.ToString Then
                    For Each panel As Object In block.controls
                        If panel.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                            backgroundColor = panel.backcolor
                            panel.controls.add(dgv)
                        End If
                    Next
                End If
            Next
        Else
            ' A hidden instance still needs a parent for its grids;
            ' DoCalculationsOnThisDataEntryForm creates a plain Form as VBForm for this case.
            VBForm.controls.add(dgv)
        End If

        ' The data source is bound once the grid is placed, and before the column setup, because
        ' DGVColumnProperties indexes the columns the binding creates.
        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        CreateDGV_Populate(dgv, section)
        DGVProperties(dgv, backgroundColor, section)

        DGVColumnProperties(dgv, section)
        ' Sizing comes last because height and width depend on the bound rows and on the column
        ' widths just set.
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub
    ''' <summary>
    ''' Sets up the two visible columns, each with a header made of the section description, a line
    ''' break and the column label, and hides the four key columns.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Col_FieldCode).Width = StdColWidth
            .Columns(Col_FieldCode).HeaderText = SectionDescription(section) & vbNewLine & "A - " & EF("Field Code", "Code de zone")
            .Columns(Col_FieldCode).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

            .Columns(Col_Amount).Width = StdColWidth
            .Columns(Col_Amount).HeaderText = SectionDescription(section) & vbNewLine & "B - " & EF("Amount", "Montant")
            .Columns(Col_Amount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' Amounts display with thousands separators and two decimals, so 1234.5 shows as
            ' 1,234.50.
            .Columns(Col_Amount).DefaultCellStyle.Format = "#,##0.00"
            dgv.Columns(Col_Amount).SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns(Col_ID).Visible = False
            .Columns(Col_SectionCode).Visible = False
            .Columns(Col_LineNumber).Visible = False
            .Columns(Col_CompanyNumber).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Reads the company's rows for one section, ordered by line number, into a new DataTable and
    ''' binds it as the grid's data source; the grid's columns therefore follow the order of
    ''' ColumnList.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView, ByVal section As String)
        '    populate
        ColumnList = New ArrayList
        ColumnList.Add("T5013S125GB_ID")
        ColumnList.Add("SectionCode")
        ColumnList.Add("LineNumber")
        ColumnList.Add("Companynumber")
        ColumnList.Add("FieldCode")
        ColumnList.Add("Amount")

        Dim DS As New DataSet
        Dim DTable As DataTable
        Dim sql As String

        Try
            Dim strCols As String = ""
            Dim delim As String = ""
            For Each colName As String In ColumnList
                strCols &= delim & colName
                delim = ","
            Next
            sql = "Select " & strCols & " from T5013S125GB where companynumber='" & CompanyNumber & "' and SectionCode ='" & section & "' order by linenumber"
            DTCrudx.CreateDataSet(DS, "T5013S125GB", sql)
            DTable = DS.Tables(0)

            dgv.DataSource = DTable
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds all seven section grids, for example after a company change; Loading stays True
    ''' throughout, so value changes from the rebinding do not reach CellChanged or the delete
    ''' handlers.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        '    recreate DGVS for NI,NC,NO,FI,FE,EX,OI
        Loading = True

        ''    'page 1 top
        RecreateDGV(DGV_NI, "NI")
        RecreateDGV(DGV_NC, "NC")
        RecreateDGV(DGV_NO, "NO")
        ''    'page 1 lower
        RecreateDGV(DGV_FI, "FI")
        RecreateDGV(DGV_FE, "FE")
        RecreateDGV(DGV_EX, "EX")
        RecreateDGV(DGV_OI, "OI")

        Loading = False
    End Sub
    ''' <summary>
    ''' Detaches the old table before binding the new one, then applies the column settings again to
    ''' the columns the new binding creates, and resizes the grid for its new row count.
    ''' </summary>
    Private Sub RecreateDGV(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate(dgv, section)

        dgv.Columns(Col_ID).Visible = False
        dgv.Columns(Col_SectionCode).Visible = False
        dgv.Columns(Col_LineNumber).Visible = False
        dgv.Columns(Col_CompanyNumber).Visible = False

        DGVColumnProperties(dgv, section)

        dgv.AutoResizeColumnHeadersHeight()

        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub

    ''' <summary>
    ''' Builds one section's footer grid: disabled, with no headers or scroll bars, three columns
    ''' (label, field code, amount) and one to three total rows. Row order matters, because
    ''' InternalCalculations writes column 2 by row index; for example, the NO footer's rows 0, 1
    ''' and 2 receive 9367, 9368 and 9369.
    ''' </summary>
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        Dim backgroundColor As Color = Color.White
        If ToBeDisplayed Then
            'If we are on screen then interrogate the panel to get its backcolour
            For Each block As Object In VBForm.controls
                If block.GetType.ToString() = "System.Windows.Forms.Panel" AndAlso block.name.ToUpper = "BF_Master".ToUpper & pageNumber.ToString Then
                    For Each panel As Object In block.controls
                        If panel.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                            backgroundColor = panel.backcolor
                            panel.controls.add(dgv)
                        End If
                    Next
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        dgv.CreateControl()
        dgv.BringToFront()
        dgv.Top = 0
        dgv.Left = LeftMargin + RowHeadersWidth

        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)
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
        dgv.Enabled = False
        dgv.TabStop = False

        ' The "FOOT" in the name tells ResizeGridHeight and ResizeGridWidth to leave out the
        ' header height and the row-header width.
        dgv.Name = "FOOT_" & section

        dgv.ScrollBars = ScrollBars.None

        With dgv
            ' Columns and rows are added only before the first full pass, so a repeated call does
            ' not add a second set.
            If Not LoadedOnce Then
                .Columns.Add("FieldName", "")
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                .Columns(0).Width = StdColWidth * 4.5

                .Columns.Add("FieldCode", "")
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                .Columns(1).Width = StdColWidth

                .Columns.Add("Amount", "")
                .Columns(2).Width = StdColWidth
                .Columns(2).DefaultCellStyle.Format = "#,##0.00"

                Select Case section
                    Case "NI"
                        .Rows.Add("1 - " & EF("Total revenue", "Total des revenus"), "8299", "0.00")
                    Case "NC"
                        .Rows.Add("2 - " & EF("Cost of sales", "Coût des ventes"), "8518", "0.00")
                        .Rows.Add("3 - " & EF("Gross profit/loss", "Profit brut/perte brute") & " (1 - 2)", "8519", "0.00")
                    Case "NO"
                        .Rows.Add("4 - " & EF("Total operating expenses", "Total des frais d'exploitation"), "9367", "0.00")
                        .Rows.Add("5 - " & EF("Total expenses", "Total des dépenses") & " (2 + 4)", "9368", "0.00")
                        .Rows.Add("6 - " & EF("Net non-farm income", "Revenu non agricole net") & " (1 - 5)", "9369", "0.00")
                    Case "FI"
                        .Rows.Add("7 - " & EF("Total farm revenue", "Total des revenus agricoles"), "9659", "0.00")
                    Case "FE"
                        .Rows.Add("8 - " & EF("Total farm expenses", "Total des dépenses agricoles"), "9898", "0.00")
                        .Rows.Add("9 - " & EF("Net farm income", "Total des revenus agricoles nets") & " (7 - 8)", "9899", "0.00")
                    Case "EX"
                        ' This row has no field code; InternalCalculations fills its amount from
                        ' the EX sum.
                        .Rows.Add("10 - " & EF("Total extraordinary items", "Total des éléments extraordinaires"), "", "0.00")
                    Case "OI"
                        .Rows.Add("11 - " & EF("Total other comprehensive income", "Total des autres éléments du résultat étendu"), "9998", "0.00")
                        ' The formula in the label matches InternalCalculations: 9999 = 9369 +
                        ' 9899 - EX total - OI total.
                        .Rows.Add("12 - " & EF("Net inc./loss after extraordinary items/total comp. inc.", "Rev./perte net(te) après éléments ext./total du résultat étendu") & " (6+9-10-11)", "9999", "0.00")
                End Select
            End If
        End With

        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' Builds the disabled heading grid with three titled columns whose widths (450, 100, 100)
    ''' match the footer columns, so it lines up over them; it has no rows, so its height is the
    ''' auto-sized header height plus 2.
    ''' </summary>
    Private Sub CreateDGV_Header(ByRef dgv As DataGridView, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        Dim backgroundColor As Color = Color.White
        If ToBeDisplayed Then
            For Each block As Object In VBForm.controls
                If block.GetType.ToString() = "System.Windows.Forms.Panel" AndAlso block.name.ToUpper = "BF_Master".ToUpper & pageNumber.ToString Then
                    For Each panel As Object In block.controls
                        If panel.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                            backgroundColor = panel.backcolor
                            panel.controls.add(dgv)
                        End If
                    Next
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        dgv.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgv.ColumnHeadersDefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundColor
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        dgv.BringToFront()

        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = False
        dgv.AllowUserToResizeRows = False
        dgv.MultiSelect = False
        dgv.Enabled = False
        dgv.TabStop = False

        ' The "HEAD" in the name makes ResizeGridWidth leave out the row-header width.
        dgv.Name = "HEAD_TOTALS"
        dgv.RowHeadersVisible = False

        dgv.ScrollBars = ScrollBars.None

        With dgv
            If Not LoadedOnce Then
                .Columns.Add("1", EF("Totals", "Totaux") & vbNewLine)
                .Columns(0).Width = StdColWidth * 4.5

                .Columns.Add("2", EF("Field Code", "Code de zone") & vbNewLine)
                .Columns(1).Width = StdColWidth

                .Columns.Add("3", EF("Amount", "Montant") & vbNewLine)
                .Columns(2).Width = StdColWidth
            End If
        End With

        For ctr As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(ctr).SortMode = DataGridViewColumnSortMode.NotSortable
        Next ctr

        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

    ''' <summary>
    ''' When a cell edit starts, it tags the editing TextBox with "type-maxlength" for the key and
    ''' validation handlers: "T-4" for field codes (digits only, up to 4) and "C-14" for amounts
    ''' (numeric characters, up to 14). Any other column sets ThisControl to Nothing, so no handlers
    ''' stay on a box that is no longer in use.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim DGV As DataGridView = CType(sender, DataGridView)

        Select Case DGV.CurrentCell.ColumnIndex
            Case Col_FieldCode
                e.Control.Tag = "T-4"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
                ' The grid reuses its editing TextBox between edits. Removing the handler first
                ' keeps DeleteRowKey from being attached more than once.
                RemoveHandler ThisControl.KeyUp, AddressOf DeleteRowKey
                AddHandler ThisControl.KeyUp, AddressOf DeleteRowKey
            Case Col_Amount
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                OldText = ThisControl.Text
                RemoveHandler ThisControl.KeyUp, AddressOf DeleteRowKey
                AddHandler ThisControl.KeyUp, AddressOf DeleteRowKey
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub

    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim DGV As DataGridView = CType(sender, DataGridView)

        Select Case DGV.Name
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"
            Case Else
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Raised when a grid cannot convert or commit an entered value; it shows a message, and Cancel
    ''' keeps the bad value from being committed.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        RemoteClass.ShowMessageBox(RatesConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Applies the look and behaviour of an editable section grid. Its Tag, the section code, is
    ''' what CellChanged uses for new rows and what the delete handlers use to find database rows.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin

        dgv.RowTemplate.Height = StdRowHeight
        ' 22 × 0.8 = 17.6, which is stored as 18 in the Integer property.
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8

        ' Editing starts on a keystroke or F2, not on a click, so a click only selects the cell.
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

        ' Adding rows is allowed, so each grid shows a trailing new row; RowCount includes it when
        ' sizing, and InternalCalculations skips it through NewRowIndex.
        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = True
        dgv.AllowUserToResizeRows = True
        dgv.MultiSelect = False

        dgv.Name = "DGV_" & section
        dgv.Tag = section

        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True

        dgv.ScrollBars = ScrollBars.None

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
    End Sub
    ''' <summary>
    ''' Returns one more than the largest value in the column at index LineNumber (an index, not a
    ''' line number) over all rows, so each new line gets a unique line number within its section;
    ''' an empty grid gives 1.
    ''' </summary>
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim maxSoFar As Integer = 0
        Dim oneRow As DataGridViewRow
        For Each oneRow In dgv.Rows
            If Globals.IfNull(oneRow.Cells(LineNumber).Value, 0) > maxSoFar Then maxSoFar = oneRow.Cells(LineNumber).Value
        Next
        maxSoFar += 1
        Return maxSoFar
    End Function

    ''' <summary>
    ''' Wired to each grid's KeyDown and, by Dgv_EditingControlShowing, to the editing TextBox's
    ''' KeyUp.
    ''' </summary>
    Private Sub DeleteRowKey(sender As Object, e As KeyEventArgs)
        ' Delete in the editing TextBox erases text; Ctrl+D there still deletes the row.
        If e.KeyCode = Keys.Delete AndAlso TypeOf sender Is TextBox Then Exit Sub
        ' VB evaluates And before Or, so this reads as (Ctrl, no Alt, D) or (no Ctrl, no Alt,
        ' Delete); Handled and SuppressKeyPress stop the key from going on to the grid or box.
        If ((e.Control) And (Not e.Alt)) And (e.KeyCode = Keys.D) Or ((Not e.Control) And (Not e.Alt)) And (e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            UserDeletingRow2(sender)
        End If
    End Sub

    ''' <summary>
    ''' Height = header height (0 for footers) + row count × row template height + 2; for example,
    ''' two saved rows plus the new row under a 40-pixel header gives 40 + 3 × 22 + 2 = 108.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        Dim Rws As Integer = dgv.RowCount
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + Rws * dgv.RowTemplate.Height + 2
    End Sub

    ''' <summary>
    ''' Width = visible column widths + row-header width (left out for footer and heading grids) +
    ''' 2; a section grid is 100 + 100 + 24 + 2 = 226, and a footer is 450 + 100 + 100 + 2 = 652.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        Dim Width As Integer

        For i As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible Then Width += dgv.Columns(i).Width
        Next
        dgv.Width = IIf(dgv.Name.Contains("FOOT") Or dgv.Name.Contains("HEAD"), 0, dgv.RowHeadersWidth) + Width + 2
    End Sub

    ''' <summary>
    ''' Any other section code gives "".
    ''' </summary>
    Private Function SectionDescription(ByVal section As Object) As String
        Select Case section
            Case "NI"
                Return EF("Non-farming income", "Revenus non agricoles")
            Case "NC"
                Return EF("Non-farming expenses: Cost of sales", "Dépenses non agricoles")
            Case "NO"
                Return EF("Non-farming expenses: Operating", "Dépenses non agricoles – Frais d'exploitation")
            Case "FI"
                Return EF("Farming income", "Revenus agricoles")
            Case "FE"
                Return EF("Farming expenses", "Dépenses agricoles")
            Case "EX"
                Return EF("Extraordinary items", "Éléments extraordinaires")
            Case "OI"
                Return EF("Other comprehensive income", "Autres éléments du résultat étendu")
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Filters keys typed into the editing TextBox by its tag, whose first character is the type
    ''' letter and whose text from position 2 onward is the maximum length. "C" allows digits, '.',
    ''' '-' and ','; "T" allows digits only; Backspace always passes.
    ''' </summary>
    Private Sub ThisControl_Keypress(sender As Object, e As KeyPressEventArgs) Handles ThisControl.KeyPress

        Dim CharType As String
        Dim CharLen As String

        CharType = sender.tag.ToString.Substring(0, 1)
        CharLen = sender.tag.ToString.Substring(2)

        Select Case CharType
            Case "C"
                Select Case e.KeyChar
                    Case "0" To "9", ".", "-", ","
                    Case vbBack
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
            Case "T"
                Select Case e.KeyChar
                    Case "0" To "9"
                    Case vbBack
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
            Case Else
        End Select

        ' The tag text becomes a number when it is added to or subtracted from. For "T-4" with
        ' nothing selected, typing is blocked once the text has 4 characters (length > 3); with
        ' any text selected the limit rises by one, so typing over a selection at full length is
        ' still allowed.
        If Not e.KeyChar = vbBack Then
            Dim MyControl As New DataGridViewTextBoxEditingControl
            MyControl = sender
            If MyControl.SelectionLength >= 1 Then CharLen += 1
            If MyControl.Text.Length > CharLen - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the editing TextBox is about to lose focus. A field code that this schedule uses
    ''' for totals shows a message, but Cancel stays False, so the entry is kept. A non-numeric
    ''' amount is replaced by "0" and focus stays in the box. The _Amt fields cleared here are
    ''' rebuilt by the next InternalCalculations.
    ''' </summary>
    Private Sub ThisControl_Validate(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        _Amt8299 = 0
        _Amt8518 = 0
        _Amt8519 = 0
        _Amt9367 = 0
        _Amt9368 = 0
        _Amt9369 = 0
        _Amt9659 = 0
        _Amt9898 = 0
        _Amt9899 = 0
        _Amt9999 = 0

        Dim CharType As String
        CharType = sender.tag.ToString.Substring(0, 1)

        Select Case CharType
            Case "T"
                Select Case sender.text
                    Case "8299", "8518", "8519", "9367", "9368", "9369", "9659", "9898", "9899", "9999", "9998"
                        RemoteClass.ShowMessageBox("Field code " & sender.text & " is used for totals and should not be entered here.", "")
                        e.Cancel = False
                End Select
            Case "C"
                If IsNumeric(sender.text) Then
                Else
                    sender.text = "0"
                    e.Cancel = True
                End If
            Case "D"
                If IsDate(sender.text) Then
                Else
                    sender.text = ""
                    e.Cancel = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Runs after the grid has removed a row the user deleted: it recalculates without that row,
    ''' shrinks the grid and scrolls back to row 0. Row 0 always exists because the new row remains,
    ''' and column 4 is used because columns 0 to 3 are hidden.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub

        Dim DGV As DataGridView

        DGV = CType(sender, DataGridView)

        InternalCalculations()
        ResizeGridHeight(DGV)
        RepositionPanels(PageNumber)
        DGV.FirstDisplayedCell = DGV.Rows(0).Cells(4)

    End Sub
    ''' <summary>
    ''' Runs before the grid removes a row the user deleted. It asks for confirmation and cancels
    ''' the removal if refused; otherwise it deletes the matching database row by company, section
    ''' and line number. The totals computed here still include the row, which is still in the grid;
    ''' UserDeletedRow recalculates once it is gone.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then Exit Sub

        Dim DGV As DataGridView
        Dim SectionCode As String
        Dim sql As String = ""

        DGV = CType(sender, DataGridView)
        SectionCode = DGV.Tag

        If Not Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, SectionDescription(SectionCode)), RatesConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If

        sql = "delete from T5013S125GB where companynumber = '" & CompanyNumber & "' and sectioncode = '" & DGV.CurrentRow.Cells(Col_SectionCode).Value.ToString & "' and linenumber = " & DGV.CurrentRow.Cells(Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql, False)
        DTCrudx.CloseConnection()

        InternalCalculations()
        ResizeGridHeight(DGV)
        RepositionPanels(PageNumber)
    End Sub

    ''' <summary>
    ''' Deletion triggered by DeleteRowKey. The sender is the grid itself or its editing TextBox,
    ''' whose parent's parent is the grid. Nothing happens when there is no current row or when the
    ''' current row is the new row. After confirmation, the database row and then the grid row are
    ''' removed. UserDeletingRow fires only for deletions made by the user through the grid, so this
    ''' RemoveAt does not delete the database row a second time.
    ''' </summary>
    Private Sub UserDeletingRow2(ByVal sender As Object)
        Dim DGV As DataGridView
        Dim SectionCode As String
        Dim sql As String = ""

        If TypeOf sender Is DataGridView Then
            DGV = CType(sender, DataGridView)
        ElseIf TypeOf sender Is TextBox Then
            Dim theSender As TextBox = CType(sender, TextBox)
            DGV = DirectCast(theSender.Parent.Parent, DataGridView)
        Else
            RemoteClass.ShowMessageBox("Unexpected event for control type " & TypeName(sender), "")
            Exit Sub
        End If

        SectionCode = DGV.Tag

        If DGV.CurrentRow Is Nothing Then Exit Sub
        If DGV.CurrentRow.Index = DGV.NewRowIndex Then Exit Sub
        If Not Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, SectionDescription(SectionCode)), RatesConstants.TextDeleteCurrentRow) Then Exit Sub

        sql = "delete from T5013S125GB where companynumber = '" & CompanyNumber & "' and sectioncode = '" & DGV.CurrentRow.Cells(Col_SectionCode).Value.ToString & "' and linenumber = " & DGV.CurrentRow.Cells(Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql, False)
        DTCrudx.CloseConnection()

        DGV.Rows.RemoveAt(DGV.CurrentCell.RowIndex)

        InternalCalculations()
        ResizeGridHeight(DGV)
        RepositionPanels(PageNumber)
    End Sub

    ''' <summary>
    ''' Sums each section's Amount column over its saved rows into the section's fields, derives the
    ''' subtotals, and writes them to the footers. OI amounts are also split by field code into
    ''' _Amt7000 to _Amt7020. Example: NI 1000, NC 300, NO 200, FI 500, FE 100, EX 50 and OI 20 give
    ''' 8519 = 700, 9368 = 500, 9369 = 500, 9899 = 400 and 9999 = 500 + 400 - 50 - 20 = 830.
    ''' </summary>
    Public Sub InternalCalculations()
        '    DO SCHEDULE 125 CALCULATIONS
        Dim I, J, K, L, M, N, P As Integer
        Dim Total1, Total2 As Decimal

        Try
            Calculating = True
            _Amt8299 = 0
            _Amt8518 = 0
            _Amt8519 = 0
            _Amt9367 = 0
            _Amt9368 = 0
            _Amt9369 = 0

            _Amt9659 = 0
            _Amt9898 = 0
            _Amt9899 = 0

            _Amt9999 = 0
            _Amt9998 = 0

            _Amt7000 = 0
            _Amt7002 = 0
            _Amt7004 = 0
            _Amt7006 = 0
            _Amt7008 = 0
            _Amt7010 = 0
            _Amt7020 = 0

            ' Looping up to NewRowIndex - 1 leaves out the trailing new row.
            For I = 0 To DGV_NI.NewRowIndex - 1
                _Amt8299 += Globals.IfNull(DGV_NI.Item(Col_Amount, I).Value, 0)
            Next

            For J = 0 To DGV_NC.NewRowIndex - 1
                _Amt8518 += Globals.IfNull(DGV_NC.Item(Col_Amount, J).Value, 0)
            Next

            For K = 0 To DGV_NO.NewRowIndex - 1
                _Amt9367 += Globals.IfNull(DGV_NO.Item(Col_Amount, K).Value, 0)
            Next

            For L = 0 To DGV_FI.NewRowIndex - 1
                _Amt9659 += Globals.IfNull(DGV_FI.Item(Col_Amount, L).Value, 0)
            Next

            For M = 0 To DGV_FE.NewRowIndex - 1
                _Amt9898 += Globals.IfNull(DGV_FE.Item(Col_Amount, M).Value, 0)
            Next

            For N = 0 To DGV_EX.NewRowIndex - 1
                ' The EX and OI sums go into the locals Total1 and Total2, which start at 0 on
                ' each call.
                Total1 += Globals.IfNull(DGV_EX.Item(Col_Amount, N).Value, 0)
            Next

            For P = 0 To DGV_OI.NewRowIndex - 1
                Total2 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)

                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7000" Then _Amt7000 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7002" Then _Amt7002 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7004" Then _Amt7004 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7006" Then _Amt7006 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7008" Then _Amt7008 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7010" Then _Amt7010 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
                If Globals.IfNull(DGV_OI.Item(Col_FieldCode, P).Value, "") = "7020" Then _Amt7020 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)

                ' _Amt9998 ends up equal to Total2, the OI sum, and is the value shown on the OI
                ' footer.
                _Amt9998 += Globals.IfNull(DGV_OI.Item(Col_Amount, P).Value, 0)
            Next

            _Amt8519 = _Amt8299 - _Amt8518
            _Amt9368 = _Amt8518 + _Amt9367
            _Amt9369 = _Amt8299 - _Amt9368

            _Amt9899 = _Amt9659 - _Amt9898

            _Amt9999 = _Amt9369 + _Amt9899 - Total1 - Total2

            ' Footers exist only on a displayed form; during the first pass Loading is still True,
            ' so they are not written then.
            If (Not Loading And ToBeDisplayed) Then
                DGV_NIFoot.Item(2, 0).Value = _Amt8299
                DGV_NCFoot.Item(2, 0).Value = _Amt8518
                DGV_NCFoot.Item(2, 1).Value = _Amt8519
                DGV_NOFoot.Item(2, 0).Value = _Amt9367
                DGV_NOFoot.Item(2, 1).Value = _Amt9368
                DGV_NOFoot.Item(2, 2).Value = _Amt9369

                DGV_FIFoot.Item(2, 0).Value = _Amt9659
                DGV_FEFoot.Item(2, 0).Value = _Amt9898
                DGV_FEFoot.Item(2, 1).Value = _Amt9899
                DGV_EXFoot.Item(2, 0).Value = Total1
                DGV_OIFoot.Item(2, 0).Value = _Amt9998
                DGV_OIFoot.Item(2, 1).Value = _Amt9999
            End If
            Calculating = False
        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.Message, "S125.InternalCalculations")
        Finally
            Calculating = False
        End Try
    End Sub

    Public Sub ZeroTotals() 'This sub exists in allmost every class
    End Sub
    '
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        '        SORRY SCHED 125 VALIDATION WILL BE DEALT WITH IN SCHED 1
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String   'This sub exists in allmost every class
        'this function enables runtime decision on the tabstop status of a textbox
        'the logic is as follows
        'return "X" -- you have no opinion on the tabstop value and will be leaving the decision up to the developer
        'return "Y" -- you wish the program to set TABSTOP to TRUE
        'return "N" -- you wish the program to set TABSTOP to FALSE
        Return "X"
    End Function

    ''' <summary>
    ''' Every field gets the same internal mapping for T5013S125.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings 'This sub exists in allmost every class
        Dim CM As New Globals2.CalculationMappings("T5013S125", "_INTERNAL_", "")
        Return CM
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String) 'This sub exists in allmost every class
        combo.Items.Clear()
        'NO SORTS OPTIONS AVAILABLE FOR THIS BASE OR LOOKUP CLASS
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting() 'This sub exists in allmost every class
    End Sub

    ''' <summary>
    ''' Gives a new or reset record the current company; BeforeAdd calls this after InitFields.
    ''' </summary>
    Public Sub InitFieldsDef() 'This sub exists in allmost every class
        'Before re-writing check the original as there may be specific developer code
        'please check but the default code is company and year etc
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        Suspended = True    ' We need to suspend processing in dependecies to ensure nothing fires during dispose.
        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    ''' <summary>
    ''' After a company change, the grids are rebound to the new company's rows.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False

        RecreateAllDGVs()

    End Sub

    ''' <summary>
    ''' The central recalculation entry, called after edits, deletions, page changes, deactivation
    ''' and dependency updates. It stops when focus loss is being ignored, when there is no current
    ''' company, or when processing is suspended. On the first call (Loading True) it builds the
    ''' grids. It then refreshes the company header fields, runs InternalCalculations, clears
    ''' Loading, raises DataChangedEvent and saves the row.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String) 'This sub exists in allmost every class
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            'you have a problem if this class uses AutoAddAtEof
            'you should use idenitity key as a hidden field on the datascreen
            'and continue to work with that 
        End If

        If PickListOn Then
            'here you get the values from the pickbox and load the dataentry form
        End If

        'IT IS CRITICAL THAT AllPreCalc GETS CALLED HERE IN CASE THE USER ENTERED AN INVALID VALUE
        'IF NOT CALLED THEY COULD CLICK A BUTTON ON THE FORM WHICH DOES NOT CAUSE THE CONTROL TO LOSE FOCUS
        'AND THE VALIDATING EVENT WOULD NOT FIRE
        isValid(True)       'force validation as we want the error message to popup
        ' A hidden instance has no screen form, so a plain Form is created to parent the grids.
        If Loading Then
            If Not ToBeDisplayed Then
                If VBForm Is Nothing Then VBForm = New Form
            End If
            CreateAllDGVs()
        End If

        CheckCompanyObject(True)

        If ToBeDisplayed Then
            Dim cls As New T5013Summary(True)
            cls = CType(GetAssociatedSummaryObject(cls), T5013Summary)
            ' The loop runs once, for I = 1, filling the company name, the partnership account
            ' number and the summary's year end into the form's header controls.
            For I As Integer = 1 To 1
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, I)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, I)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, I)
                UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(cls._YearEnd, BoxType.eDate, "DE"), I)
            Next I
        End If

        ' On the first call Loading is still True here, so the footer cells keep their initial
        ' 0.00 until a later call.
        InternalCalculations()

        Loading = False
        ' From now on the footer and heading builders skip adding columns and rows.
        LoadedOnce = True

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.eCalculate)   'replaces the DATA_CHANGED_TRIGGER code added before 02/01/2009
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' Re-runs this schedule's calculation when a class it depends on has changed, unless
    ''' processing is suspended.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType) 'This sub exists in allmost every class
        'RAISED WHEN DefineDependencies IS TRUE AND THE IndependentDeclass HAS RUN DoCalculationsOnThisDataEntryForm
        'Raised when DataChanged event is triggered from declass
        Dim timer As New OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("") 'This RaisesEvent DataChanged - DoCalculationsOnThisDataEntryForm     (GREEN_BOX - DATA_CHANGED_TRIGGER)
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(declass As Object) 'This sub exists in allmost every class
        ' When IgnoreLoseFocus is set, this activation only clears the flag, so the usual refresh
        ' is skipped once.
        If IgnoreLoseFocus Then 'could mean that we are in the WORKING_ON_SLIP PROCESS
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(declass As Object) 'This sub exists in allmost every class
        ' Leaving the form recalculates and then commits the work held on the persistent
        ' connection.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing() 'This sub exists in allmost every class
        ' Removes rows that CellChanged inserted for new lines but that were never filled in,
        ' meaning an empty field code and a zero amount.
        Dim sql As String = "Delete From T5013S125GB WHERE CompanyNumber = '" & CompanyNumber & "' AND FieldCode = '' AND Amount=0"
        DTCrudx.ExecuteSQL(sql, False)
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening() 'This sub exists in allmost every class
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd() 'This sub exists in allmost every class
    End Sub

    Public Sub BeforeNavigate() 'This sub exists in allmost every class
    End Sub

    ''' <summary>
    ''' InitFields resets the fields first, then InitFieldsDef applies defaults such as the company.
    ''' </summary>
    Public Sub BeforeAdd() 'This sub exists in allmost every class
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete() ' This sub exists in allmost every class
    End Sub

    Public Sub AfterDelete() 'This sub exists in allmost every class
    End Sub

    ''' <summary>
    ''' Recalculates before the page changes.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' When _Overrides holds anything other than commas, it offers to clear the overridden fields;
    ''' a value of ",," counts as empty and asks nothing. It then recalculates, refreshes the
    ''' display and reports completion.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    '   Opens T5013S125_CommonCodes.pdf
    Public Sub CodeBlock8(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the PDF through the shell, so the system's default viewer handles it; any failure
        ' shows a message instead.
        Dim ps As ProcessStartInfo

        Try
            ps = New ProcessStartInfo
            ps.UseShellExecute = True
            ps.FileName = PDFFormsDir & "T5013S125_CommonCodes.pdf"
            Process.Start(ps)

        Catch ex As Exception
            RemoteClass.ShowMessageBox("Unable to open page 2 of Sch 125.", "")
        End Try

    End Sub
    '   113 Close
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As EventArgs)
        VBForm.close()
    End Sub
    '   123 Navigates to associated Main Screen remembering it's parent (calling) form
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the summary form at the summary object's own PageNumber; this local hides the
        ' class's PageNumber.
        Dim cls As New T5013Summary(True)
        Dim PageNumber As Integer
        cls = CType(GetAssociatedSummaryObject(cls), T5013Summary)
        PageNumber = cls.PageNumber
        RemoteClass.OpenFormRequest("T5013SUM", PageNumber, -1)
    End Sub


    '   load up the T5013S1 Schedule

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As EventArgs)
        ' Jumps to a control on another form named by the clicked control's Tag, "FORM.CONTROL" or
        ' "FORM.CONTROL.PAGE". Both names are upper-cased, the control name gets a leading
        ' underscore, and the page defaults to 1; for example, "t5013s1.box10.2" gives form
        ' T5013S1, control _BOX10 and page 2. Only for T5013S1 does the control then get focus.
        ' Any failure, such as a Tag with fewer than two parts, shows a message.
        Try
            Dim vars() As String
            Dim formname As String
            Dim tabName As String
            Dim targetPage As Integer
            Dim ControlIndex As Control

            vars = Split(sender.Tag, ".")

            formname = vars(0).ToString.ToUpper
            tabName = vars(1).ToString.ToUpper

            If Not tabName.StartsWith("_") Then tabName = "_" & tabName

            If vars.Length = 3 Then
                targetPage = vars(2)
            Else
                targetPage = 1
            End If

            RemoteClass.OpenFormRequest(formname, targetPage, -1)

            If formname = "T5013S1" Then
                Dim cls As New T5013S1Schedule(True)
                cls = CType(GetAssociatedDeClass(formname), T5013S1Schedule)
                ControlIndex = CType(cls.GControl(tabName), Control)
                ControlIndex.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub
End Class
