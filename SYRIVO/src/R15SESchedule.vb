' Edits a partnership schedule made of three line-item sections, A1, A2 and A3. Each section is a
' DataGridView bound to the R15SEGB rows for the current company and that section code. Each grid
' has a read-only footer grid under it that holds the column totals. A cell edit is written to the
' database at once: a row with no ID is first inserted with its key columns, then the changed
' field is updated, and the form recalculates. InternalCalculations sums the grid amounts into the
' class's expense, assistance and adjustment fields, skipping overridden fields.
' DoCalculationsOnThisDataEntryForm builds the grids on the first pass after Opening, copies
' summary-slip values to the display and saves the row, while the Loading, AddingLineToDGV and
' Calculating flags stop grid events from acting during loads, nested cell writes and total
' passes.
Imports Common
Imports Common.Globals
Imports Common.RatesConstants

Public Class R15SESchedule
    Inherits R15SE_Schedule_Fields

    ''' <summary>
    ''' True until the first DoCalculationsOnThisDataEntryForm pass ends, and set again by Opening
    ''' and during RecreateAllDGVs. While it is set, the cell-changed and row-delete handlers return
    ''' at once, so rows arriving through data binding are neither written back nor confirmed for
    ''' deletion.
    ''' </summary>
    Dim Loading As Boolean = True
    ''' <summary>
    ''' Set at the end of the first calculation pass. CreateDGV_Footer adds columns and the zero row
    ''' only while this is False, so building the grids again later does not give the footer grids a
    ''' second set, since those grids are created once with the class.
    ''' </summary>
    Dim LoadedOnce As Boolean
    ''' <summary>
    ''' Re-entry guard for the cell-changed handlers. They write defaults into a new row's cells,
    ''' which raises CellValueChanged again, and those nested calls must return without inserting or
    ''' updating.
    ''' </summary>
    Dim AddingLineToDGV As Boolean
    ''' <summary>
    ''' True for the length of InternalCalculations; while it is set, the cell handlers skip the
    ''' full recalculation pass.
    ''' </summary>
    Dim Calculating As Boolean
    Dim StyleOverridden As New DataGridViewCellStyle
    Dim StyleNotOverridden As New DataGridViewCellStyle
    ''' <summary>
    ''' Pixel layout units shared by the data grids and the footers. CreateDGV_Footer relies on them
    ''' to line footer columns up under the grids' amount columns.
    ''' </summary>
    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    Dim AllowUserToResizeColumns As Boolean = False
    ''' <summary>
    ''' Select lists for each grid type, filled by the populate methods. The position of each name
    ''' equals the index of the grid column it binds to, and the cell handlers use that index to
    ''' pick the field name for the update statement.
    ''' </summary>
    Dim ColumnList_Type1 As ArrayList
    Dim ColumnList_Type2_A2 As ArrayList
    Dim ColumnList_Type2_A3 As ArrayList
    Dim ColumnList_Type3 As ArrayList

    ''' <summary>
    ''' Footer grids, each with one row of totals. They are placed and filled only when the form is
    ''' displayed.
    ''' </summary>
    Dim dgv_A1Foot As New DataGridView
    Dim dgv_A2Foot As New DataGridView
    Dim dgv_A3Foot As New DataGridView

    ''' <summary>
    ''' Editing grids for the three sections. The CreateDGV methods replace these instances through
    ''' their ByRef parameter.
    ''' </summary>
    Private dgv_A1 As New DataGridView
    Private dgv_A2 As New DataGridView
    Private dgv_A3 As New DataGridView
    ''' <summary>
    ''' Indexes of the four hidden key columns. They match the first four entries of every column
    ''' list: ID, section code, line number and company.
    ''' </summary>
    Private TypeX_Col_ID As Integer = 0
    Private TypeX_Col_SectionCode As Integer = 1
    Private TypeX_Col_LineNumber As Integer = 2
    Private TypeX_Col_CompanyNumber As Integer = 3

    ''' <summary>
    ''' Visible A1 columns: date, identification and three amounts, matching list entries 4 to 8.
    ''' </summary>
    Private Type1_Col1 As Integer = 4
    Private Type1_Col2 As Integer = 5
    Private Type1_Col3 As Integer = 6
    Private Type1_Col4 As Integer = 7
    Private Type1_Col5 As Integer = 8
    ''' <summary>
    ''' Visible A2 and A3 columns: date, identification and two amounts, matching list entries 4 to
    ''' 7.
    ''' </summary>
    Private Type2_Col1 As Integer = 4
    Private Type2_Col2 As Integer = 5
    Private Type2_Col3 As Integer = 6
    Private Type2_Col4 As Integer = 7
    ''' <summary>
    ''' Holds the current cell's editing control. Because it is declared WithEvents, assigning it in
    ''' the EditingControlShowing handlers attaches the KeyPress and Validating handlers further
    ''' down to that control.
    ''' </summary>
    Private WithEvents ThisControl As System.Windows.Forms.TextBox
    Private OldText As String = ""

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    ''' <summary>
    ''' Raised at the end of each calculation pass with the table name and the DoCalculations
    ''' action.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Sets the table, key, identity field and title. Then it chooses a connection: a direct
    ''' instance is hidden and uses DTMainP when isDirectPersistent is set, or else a forced-closed
    ''' connection and DTMain. A normal instance uses DTMainP, updates on a background worker, links
    ''' the R15SUM summary and hooks the before-add and after-add requests.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "R15SE"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R15SE_ID"
        FormTitle = "QC Partnership Sch E"
        AutoAddAtEof = False


        ' ** Boilerplate code for all edit routines... (Do not modify it) **
        Call InitFields()
        ' this call must come early so objects exist before set to visable = true
        AssociatedForms.Clear()

        ' Direct instances have no visible form, so grids are hosted on a bare Form and no footers
        ' are built.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.ForcedClosed)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Registers R15SUM as the associated form and summary, which Setup2 and
            ' GetAssociatedSummaryObject depend on.
            Me.UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("R15SUM")
            AssociatedSummaryName = "R15Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Call Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    ''' <summary>
    ''' Binds the instance to whichever company is current when it is called.
    ''' </summary>
    Public Sub Setup()
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' When asked for "R15SUM", creates a hidden R15Summary that lists "R15" as its associated
    ''' form. It is added to the late-bound driver along with event handlers, so the two classes can
    ''' reach each other.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "R15SUM" Then
            Dim newclass As New R15Summary(True, False)
            newclass.AssociatedForms.Add("R15")
            deDriver.Add(newclass)
            deDriver.AddEventHandlersForHiddenClasses(newclass)
        End If
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Builds the three section grids, hosted on page 2 in panels 4, 7 and 10. Open connections are
    ''' closed first, before the populate methods query with OpenAndLeaveOpen.
    ''' </summary>
    Sub CreateAllDGVs()
        Call DT.DataAccessInterface.CloseAllConnections(False)
        Me.CreateDGV_Type1(Me.dgv_A1, "A1", 2, 4)
        Me.CreateDGV_Type2(Me.dgv_A2, "A2", 2, 7)
        Me.CreateDGV_Type2(Me.dgv_A3, "A3", 2, 10)

        ' Footers sit in the panel after each grid: A1 gets three total columns for its three
        ' amounts, A2 and A3 get two each.
        If Me.ToBeDisplayed Then
            Me.CreateDGV_Footer(Me.dgv_A1Foot, "A1", 2, 5, 3)
            Me.CreateDGV_Footer(Me.dgv_A2Foot, "A2", 2, 8, 2)
            Me.CreateDGV_Footer(Me.dgv_A3Foot, "A3", 2, 11, 2)
        End If
        ' Panels are laid out again once the grids have their final heights.
        If Me.ToBeDisplayed Then
            Me.RepositionPanels(1)
            Me.RepositionPanels(2)
        End If
    End Sub

    ''' <summary>
    ''' Creates a footer grid of ColumnCount total columns, each StdColWidth wide and formatted as
    ''' money. It is disabled, has no headers or scroll bars, and is placed so its columns sit under
    ''' the section grid's amount columns. Its name "FOOT_" plus the section tells ResizeGridHeight
    ''' and ResizeGridWidth to leave out header sizes.
    ''' </summary>
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer, ByVal ColumnCount As Integer)

        Dim bk_ As Color = Color.White
        If Me.ToBeDisplayed Then
            ' Finds the top-level panel named BF_Master plus the page number, compared
            ' case-insensitively. Inside it, finds the child named BF_1 plus the panel number
            ' (page 2, panel 5 gives "BF_MASTER2" and "BF_15"). The grid is added there and the
            ' child's back color is taken.
            For Each obj In Me.VBForm.controls
                If obj.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If obj.name.ToUpper() = "BF_Master".ToUpper & pageNumber.ToString Then

                        For Each obj0 In obj.controls
                            If obj0.name.ToString.ToUpper = "BF_1".ToUpper + panelNumber.ToString Then
                                bk_ = CType(obj0.backcolor, Color)
                                obj0.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            Me.VBForm.controls.add(dgv)
        End If
        dgv.CreateControl()
        dgv.BringToFront()

        dgv.Top = 0
        ' The offset skips the grid's non-amount visible columns. With 3 columns it is 300 (date
        ' 100 plus identification 200), so Left is 10 + 24 + 300 - 1 = 333, one pixel left of
        ' where A1's first amount column starts. With 2 columns it is 400 (two 200-wide columns),
        ' giving 433.
        Dim tmp As Integer = StdColWidth * 2
        Select Case ColumnCount - 2 ' i.e. only 2 columns wide
            Case 0
                tmp = StdColWidth * 4
            Case 1
                tmp = StdColWidth * 3
        End Select
        dgv.Left = LeftMargin + RowHeadersWidth + tmp - 1

        dgv.DefaultCellStyle.Font = New System.Drawing.Font(dgv.DefaultCellStyle.Font.FontFamily, 9, System.Drawing.FontStyle.Regular)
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

        dgv.Name = "FOOT_" & section

        dgv.ScrollBars = ScrollBars.None

        ' NOTE: the contents of the footer should actually come from the leftover data in the summary class.
        ' columns must always be the same width as those on the grid control object.

        Dim tmp_dgv As DataGridView
        tmp_dgv = dgv

        ' Columns and the zero row are added only on the first build, because the footer grids are
        ' fields reused across rebuilds.
        If Not Me.LoadedOnce Then
            If ColumnCount = 2 Then
                tmp_dgv.Columns.Add("3", "")
                tmp_dgv.Columns(0).Width = StdColWidth
                tmp_dgv.Columns(0).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("4", "")
                tmp_dgv.Columns(1).Width = StdColWidth
                tmp_dgv.Columns(1).DefaultCellStyle.Format = "#,##0.00"
            End If
            If ColumnCount = 3 Then
                tmp_dgv.Columns.Add("3", "")
                tmp_dgv.Columns(0).Width = StdColWidth
                tmp_dgv.Columns(0).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("4", "")
                tmp_dgv.Columns(1).Width = StdColWidth
                tmp_dgv.Columns(1).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("5", "")
                tmp_dgv.Columns(2).Width = StdColWidth
                tmp_dgv.Columns(2).DefaultCellStyle.Format = "#,##0.00"
            End If
            If ColumnCount = 4 Then
                tmp_dgv.Columns.Add("2", "")
                tmp_dgv.Columns(0).Width = StdColWidth
                tmp_dgv.Columns(0).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("3", "")
                tmp_dgv.Columns(1).Width = StdColWidth
                tmp_dgv.Columns(1).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("4", "")
                tmp_dgv.Columns(2).Width = StdColWidth
                tmp_dgv.Columns(2).DefaultCellStyle.Format = "#,##0.00"

                tmp_dgv.Columns.Add("5", "")
                tmp_dgv.Columns(3).Width = StdColWidth
                tmp_dgv.Columns(3).DefaultCellStyle.Format = "#,##0.00"
            End If
            ' Adds one starting row with one "0.00" cell per column; InternalCalculations later
            ' overwrites these cells with the totals.
            Select Case ColumnCount - 2
                Case 0
                    tmp_dgv.Rows.Add("0.00", "0.00")
                Case 1
                    tmp_dgv.Rows.Add("0.00", "0.00", "0.00")
                Case 2
                    tmp_dgv.Rows.Add("0.00", "0.00", "0.00", "0.00")
            End Select
            For ii As Integer = 0 To tmp_dgv.ColumnCount - 1
                tmp_dgv.Columns(ii).DefaultCellStyle.BackColor = Color.WhiteSmoke
            Next
        End If
        tmp_dgv = Nothing

        ' Sizes the footer to exactly one row and its total columns, with no header space.
        Call Me.ResizeGridHeight(dgv)
        Call Me.ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Sets widths, bilingual headers, alignment and formats for the A1 grid. It must run after the
    ''' grid is bound, because the columns only exist once the DataTable is attached. It also hides
    ''' the four key columns.
    ''' </summary>
    Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type1_Col1).Width = StdColWidth
            .Columns(Type1_Col1).HeaderText = EF("Effective date", "Date de prise d’effet") & ControlChars.NewLine & ControlChars.NewLine & "YYYY/MM/DD"
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col1).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type1_Col2).Width = StdColWidth * 2
            .Columns(Type1_Col2).HeaderText = EF("Identification number according to RL-11 slips issued by development corporations or RL-15 slips issued by other partnerships", "Numéro d’identification selon les relevés 11 délivrés par des sociétés de mise en valeur ou les relevés 15 délivrés par d’autres sociétés de personnes")
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col3).Width = StdColWidth
            .Columns(Type1_Col3).HeaderText = "60 " & EF("Canadian exploration expenses", "Frais d’exploration au Canada")
            .Columns(Type1_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col4).Width = StdColWidth
            .Columns(Type1_Col4).HeaderText = "61 " & EF("Canadian development expenses", "Frais de mise en valeur au Canada")
            .Columns(Type1_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col5).Width = StdColWidth
            .Columns(Type1_Col5).HeaderText = "62 " & EF("Share or security issue expenses", "Frais d’émission d’actions ou de titres")
            .Columns(Type1_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Same as DGVColumnProperties1 for the two-amount layout. The section decides the header
    ''' wording: A2 describes assistance amounts, any other section describes adjustments.
    ''' </summary>
    Private Sub DGVColumnProperties2(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            .Columns(Type2_Col1).Width = StdColWidth * 2
            If section = "A2" Then
                .Columns(Type2_Col1).HeaderText = EF("Date on which the partnership was informed of entitlement to assistance", "Date où le droit aux montants d’aide est connu") & ControlChars.NewLine & "YYYY/MM/DD"
            Else
                .Columns(Type2_Col1).HeaderText = EF("Effective Date", "Date de prise d’effet") & ControlChars.NewLine & "YYYY/MM/DD"
            End If
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type2_Col1).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type2_Col2).Width = StdColWidth * 2
            .Columns(Type2_Col2).HeaderText = EF("Identification number according to RL-11 slips", "Numéro d’identification selon les relevés 11")
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col3).Width = StdColWidth
            If section = "A2" Then
                .Columns(Type2_Col3).HeaderText = "66 " & EF("Amounts of assistance for Canadian exploration expense", "Montants d’aide pour les frais d’exploration au Canada")
            Else
                .Columns(Type2_Col3).HeaderText = "66 " & EF("Adjustment to Canadian exploration expenses", "Correction des frais d’exploration au Canada")
            End If
            .Columns(Type2_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col4).Width = StdColWidth
            If section = "A2" Then
                .Columns(Type2_Col4).HeaderText = EF("Amounts of assistance for Canadian developement expenses", "Montants d’aide pour les frais de mise en valeur au Canada")
            Else
                .Columns(Type2_Col4).HeaderText = "66 " & EF("Adjustment to Canadian development expenses", "Correction des frais de mise en valeur au Canada")
            End If
            .Columns(Type2_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Binds the A1 grid to a fresh DataTable of R15SEGB rows for the current company and this
    ''' section, ordered by line number. Column order follows ColumnList_Type1, which keeps grid
    ''' indexes and list positions equal. Errors are rethrown to the caller.
    ''' </summary>
    Private Sub CreateDGV_Populate1(ByVal dgv As DataGridView, ByVal section As String)
        ColumnList_Type1 = New ArrayList
        ColumnList_Type1.Add("R15SEGB_ID")
        ColumnList_Type1.Add("SectionCode")
        ColumnList_Type1.Add("LineNumber")
        ColumnList_Type1.Add("Companynumber")

        ColumnList_Type1.Add("Date")
        ColumnList_Type1.Add("Identification")
        ColumnList_Type1.Add("ExpensesCEE")
        ColumnList_Type1.Add("ExpensesCDE")
        ColumnList_Type1.Add("ExpensesShare")

        Dim ds As DataSet
        ds = New DataSet
        Dim s As String
        Dim dt As DataTable

        Try
            Dim formats As String = ""
            Dim frmt As String = ""

            ' Joins the names with commas and no trailing separator, giving
            ' "R15SEGB_ID,SectionCode,LineNumber,Companynumber,Date,...".
            For Each s In ColumnList_Type1
                formats = formats & frmt & s
                frmt = ","
            Next

            ' Single quotes in the company number are doubled so the literal stays closed.
            s = "Select " & formats & " from R15SEGB where companynumber='" & Replace(Me.CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"
            Me.DTCrudx.CreateDataSet(ds, "R15SEGB", s, Common.Globals.ConnectionAction.OpenAndLeaveOpen)

            ' The DataSet holds just this one query's table, so Tables(0) is it.
            dt = ds.Tables(0)
            dgv.DataSource = dt
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Same query as CreateDGV_Populate1, but the amount columns are the assistance fields used by
    ''' section A2.
    ''' </summary>
    Private Sub CreateDGV_Populate2_A2(ByVal dgv As DataGridView, ByVal section As String)
        ColumnList_Type2_A2 = New ArrayList
        ColumnList_Type2_A2.Add("R15SEGB_ID")
        ColumnList_Type2_A2.Add("SectionCode")
        ColumnList_Type2_A2.Add("LineNumber")
        ColumnList_Type2_A2.Add("Companynumber")

        ColumnList_Type2_A2.Add("Date")
        ColumnList_Type2_A2.Add("Identification")
        ColumnList_Type2_A2.Add("AssistanceCEE")
        ColumnList_Type2_A2.Add("AssistanceCDE")
        Dim ds As DataSet
        ds = New DataSet
        Dim s As String
        Dim dt As DataTable
        Try
            Dim formats As String = ""
            Dim frmt As String = ""

            For Each s In ColumnList_Type2_A2
                formats = formats & frmt & s
                frmt = ","
            Next

            s = "Select " & formats & " from R15SEGB where companynumber='" & Replace(Me.CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"

            Me.DTCrudx.CreateDataSet(ds, "R15SEGB", s, Common.Globals.ConnectionAction.OpenAndLeaveOpen)

            dt = ds.Tables(0)
            dgv.DataSource = dt
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Same query again, with the adjustment fields used by section A3.
    ''' </summary>
    Private Sub CreateDGV_Populate2_A3(ByVal dgv As DataGridView, ByVal section As String)
        ColumnList_Type2_A3 = New ArrayList
        ColumnList_Type2_A3.Add("R15SEGB_ID")
        ColumnList_Type2_A3.Add("SectionCode")
        ColumnList_Type2_A3.Add("LineNumber")
        ColumnList_Type2_A3.Add("Companynumber")

        ColumnList_Type2_A3.Add("Date")
        ColumnList_Type2_A3.Add("Identification")
        ColumnList_Type2_A3.Add("AdjustmentsCEE")
        ColumnList_Type2_A3.Add("AdjustmentsCDE")
        Dim ds As DataSet
        ds = New DataSet
        Dim s As String
        Dim dt As DataTable
        Try
            Dim formats As String = ""
            Dim frmt As String = ""

            For Each s In ColumnList_Type2_A3
                formats = formats & frmt & s
                frmt = ","
            Next

            s = "Select " & formats & " from R15SEGB where companynumber='" & Replace(Me.CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"

            Me.DTCrudx.CreateDataSet(ds, "R15SEGB", s, Common.Globals.ConnectionAction.OpenAndLeaveOpen)

            dt = ds.Tables(0)
            dgv.DataSource = dt
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Reloads all three grids for the current company. Loading is held True throughout, so rows
    ''' removed and added by rebinding do not trigger database writes or delete confirmations.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Me.Loading = True
        Me.RecreateDGV1(Me.dgv_A1, "A1")
        Me.RecreateDGV2_A2(Me.dgv_A2, "A2")
        Me.RecreateDGV2_A3(Me.dgv_A3, "A3")

        Me.Loading = False

    End Sub
    Private Sub RecreateDGV1(ByVal dgv As DataGridView, ByVal section As String)
        ' eliminate all the values in that section's dgv -  IF any exist, ALL column names must be re-created
        dgv.DataSource = Nothing

        CreateDGV_Populate1(dgv, section)

        ' The key columns are hidden right after binding. DGVColumnProperties1 hides them again
        ' along with its other settings.
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False


        DGVColumnProperties1(dgv, section)

        ' Header height is recomputed for the restored header texts before the grid height, which
        ' includes it, is set.
        dgv.AutoResizeColumnHeadersHeight()
        Call Me.ResizeGridHeight(dgv)

        ' Page 2 panels are laid out again because the row count, and so the grid's height, may
        ' have changed.
        Me.RepositionPanels(2)

    End Sub
    ''' <summary>
    ''' Reloads the A2 grid the same way RecreateDGV1 reloads A1.
    ''' </summary>
    Private Sub RecreateDGV2_A2(ByVal dgv As DataGridView, ByVal section As String)
        ' eliminate all the values in that section's dgv -  IF any exist, ALL column names must be re-created
        dgv.DataSource = Nothing

        CreateDGV_Populate2_A2(dgv, section)

        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False

        DGVColumnProperties2(dgv, section)


        dgv.AutoResizeColumnHeadersHeight()
        Call Me.ResizeGridHeight(dgv)

        Me.RepositionPanels(2)
    End Sub
    ''' <summary>
    ''' Reloads the A3 grid the same way RecreateDGV1 reloads A1.
    ''' </summary>
    Private Sub RecreateDGV2_A3(ByVal dgv As DataGridView, ByVal section As String)
        ' eliminate all the values in that section's dgv -  IF any exist, ALL column names must be re-created
        dgv.DataSource = Nothing

        CreateDGV_Populate2_A3(dgv, section)

        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False

        DGVColumnProperties2(dgv, section)


        dgv.AutoResizeColumnHeadersHeight()
        Call Me.ResizeGridHeight(dgv)

        Me.RepositionPanels(2)
    End Sub
    ''' <summary>
    ''' Creates the A1 grid, hooks its edit, delete, width and error events, and hosts it in the
    ''' page's panel, or on the form when the instance is hidden. It then binds, styles and sizes
    ''' it. Binding has to come before DGVProperties and DGVColumnProperties1 because both index
    ''' columns that exist only after binding.
    ''' </summary>
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView
        ' Edits are saved from CellValueChanged, which fires once a changed cell value is
        ' committed.
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type1          ' program doesnt get to AFTER_EDIT
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError

        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim bk_ As Color = Color.White

        ' Same panel search as in CreateDGV_Footer; the panel's back color becomes the grid's
        ' background.
        If Me.ToBeDisplayed Then
            For Each obj In Me.VBForm.controls
                If obj.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If obj.name.ToUpper() = "BF_Master".ToUpper & pageNumber.ToString Then

                        For Each obj0 In obj.controls
                            If obj0.name.ToString.ToUpper = "BF_1".ToUpper + panelNumber.ToString Then
                                bk_ = CType(obj0.backcolor, Color)
                                obj0.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            'NonDirectClassProcess
            Me.VBForm.controls.add(dgv)
        End If

        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        dgv.Handle.ToInt32()
        ' DGVProperties also sets the Name and Tag that later code relies on: the cell handlers
        ' read the section from Tag, and the resize methods check Name.
        Me.CreateDGV_Populate1(dgv, Section)
        Me.DGVProperties(dgv, bk_, Section)
        Me.DGVColumnProperties1(dgv, Section)
        Me.ResizeGridHeight(dgv)
        Me.ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Saves one edited A1 cell to R15SEGB. A row whose hidden ID is empty or 0 is new. It gets the
    ''' ID marker -1, the company, the section from the grid's Tag and the next line number, plus
    ''' defaults for its other fields, and is inserted. The changed field is then written with an
    ''' update keyed on company, section and line number, and the form recalculates unless totals
    ''' are already being computed.
    ''' </summary>
    Private Sub CellChanged_Type1(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' 1.Verify all the important data has been entered.
        ' 2.  Save this LineNumber to the Database
        If Me.AddingLineToDGV Then
            Exit Sub
        End If
        If Me.Loading Then  ' there is no status bar when being loaded
            Exit Sub
        End If

        Dim DGV = CType(sender, DataGridView)
        Dim Status As New System.Text.StringBuilder

        ' Rows loaded from the database carry their real ID. A row added in this session keeps -1,
        ' so a second edit on it skips the insert and only updates.
        If IfNull(DGV.CurrentRow.Cells(Me.TypeX_Col_ID).Value, 0) = 0 Then ' we are ADDING a line to the dgv
            Me.AddingLineToDGV = True
            ' INSERT LINE AT END OF THIS GRIDVIEW IN DATABASE.
            DGV.CurrentRow.Cells(Me.TypeX_Col_ID).Value = -1        ' just so not zero from now on
            DGV.CurrentRow.Cells(Me.TypeX_Col_CompanyNumber).Value = Me.CompanyNumber
            DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value = DGV.Tag
            ' The current row's own line number is still empty here and counts as 0, so the result
            ' is one above the highest number already in the grid.
            DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value = GetNewLineNumber(DGV, Me.TypeX_Col_LineNumber)

            ' Every field except the one being edited gets a default. The date is not defaulted
            ' and stays empty until it is entered.
            If Not DGV.CurrentCell.ColumnIndex = Me.Type1_Col2 Then
                DGV.CurrentRow.Cells(Me.Type1_Col2).Value = "" 'must use quotes for empty string
            End If
            If Not DGV.CurrentCell.ColumnIndex = Me.Type1_Col3 Then
                DGV.CurrentRow.Cells(Me.Type1_Col3).Value = 0
            End If

            If Not DGV.CurrentCell.ColumnIndex = Me.Type1_Col4 Then
                DGV.CurrentRow.Cells(Me.Type1_Col4).Value = 0
            End If

            If Not DGV.CurrentCell.ColumnIndex = Me.Type1_Col5 Then
                DGV.CurrentRow.Cells(Me.Type1_Col5).Value = 0
            End If

            ' The insert writes only the three key columns. The edited value follows in the update
            ' below, which uses the same company, section and line number.
            Status.Append("insert into R15SEGB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(Me.CompanyNumber, "'", "''") & "', " & "'" & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value & "', " & DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString & ")")

            Me.ResizeGridHeight(DGV)
            Me.RepositionPanels(Me.PageNumber)
            ' The grid has no scroll bars, so its view is reset to the first row and first visible
            ' column after it grows.
            DGV.FirstDisplayedCell = DGV.Rows(0).Cells(4)

            ' The insert runs after the grid is resized. The connection is closed afterwards, and
            ' AddingLineToDGV is cleared so later edits are handled normally.
            Me.DTCrudx.ExecuteSQL(Status.ToString, False)
            Me.DTCrudx.CloseConnection()
            Me.AddingLineToDGV = False
        End If
        Dim DGVCell As DataGridViewCell
        Dim DGVRow As DataGridViewRow
        Dim DGVCol As DataGridViewColumn
        Dim ColIndex As Integer
        Dim strFieldName As String
        Dim Val As Object
        Dim strValue As String

        DGVCell = DGV.CurrentCell
        DGVRow = DGV.CurrentRow
        DGVCol = DGV.Columns(0)
        ColIndex = DGVCell.ColumnIndex
        ' Grid column index and list position match, so the edited column's index gives the
        ' database field name directly.
        strFieldName = ColumnList_Type1(CInt(ColIndex))
        Val = DGVCell.Value
        strValue = ""
        ' The US-English culture is used while building the statement so numbers and dates come
        ' out in a fixed format, then the user's culture is restored.
        Call Common.Globals.SetCultureToEnglishUS()
        Select Case ColIndex
            ' An empty amount is written as 0, in the numeric form of the current culture.
            Case Me.Type1_Col3, Me.Type1_Col4, Me.Type1_Col5
                Val = IfNull(Val, 0)
                strValue = Val.ToString
            ' Text is quoted, with embedded single quotes doubled; an empty cell becomes an empty
            ' string.
            Case Me.Type1_Col2
                Val = IfNull(Val, "")
                strValue = "'" & Val.Replace("'", "''") & "'"
            ' A value that is not a date is stored as null. A date is wrapped in # delimiters, the
            ' date-literal form the statement uses.
            Case Me.Type1_Col1
                If Not IsDate(Val) Then
                    strValue = "null"
                Else
                    strValue = "#" & Val & "#"
                End If
            Case Else
        End Select


        Call Common.Globals.SetCultureToUser()

        Dim ss As String = "update R15SEGB set [" & strFieldName & "]=" & strValue _
                & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' and sectioncode = '" _
                & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value & "' and linenumber = " & _
                DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString
        Me.DTCrudx.ExecuteSQL(ss, False)

        ' Recalculation refreshes the totals, the summary values and the display, and saves the
        ' class row.
        If Not Me.Calculating Then
            DoCalculationsOnThisDataEntryForm("")
        End If

    End Sub
    ''' <summary>
    ''' Tags the editing control with a type letter and a maximum length for the KeyPress and
    ''' Validating handlers: "D-20" for the date, "T-9" for identification, "C-14" for amounts. Any
    ''' other column detaches ThisControl so those handlers stop running for it.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing_Type1(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)

        Dim DGV = CType(sender, DataGridView)
        Select Case DGV.CurrentCell.ColumnIndex
            Case Me.Type1_Col1
                e.Control.Tag = "D-20"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Me.Type1_Col2
                e.Control.Tag = "T-9"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Me.Type1_Col3, Me.Type1_Col4, Me.Type1_Col5
                e.Control.Tag = "C-14"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Else
                Me.ThisControl = Nothing
                Me.OldText = Nothing
        End Select
    End Sub
    ''' <summary>
    ''' Creates the A2 or A3 grid in the same way CreateDGV_Type1 creates A1. The section picks
    ''' which populate method binds it, and therefore which amount fields the grid shows.
    ''' </summary>
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type2          ' program doesnt get to AFTER_EDIT
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError

        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim bk_ As Color = Color.White

        If Me.ToBeDisplayed Then
            For Each obj In Me.VBForm.controls
                If obj.GetType.ToString = "System.Windows.Forms.Panel" Then
                    If obj.name.ToUpper() = "BF_Master".ToUpper & pageNumber.ToString Then

                        For Each obj0 In obj.controls
                            If obj0.name.ToString.ToUpper = "BF_1".ToUpper + panelNumber.ToString Then
                                Debug.Print(obj0.GetType.ToString & " " & obj0.name)
                                obj0.controls.add(dgv)
                                bk_ = CType(obj0.backcolor, Color)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            'NonDirectClassProcess
            Me.VBForm.controls.add(dgv)
        End If

        ' The handle is created before binding, as in CreateDGV_Type1.
        dgv.Handle.ToInt32()
        If Section = "A2" Then
            Me.CreateDGV_Populate2_A2(dgv, Section)
        ElseIf Section = "A3" Then
            Me.CreateDGV_Populate2_A3(dgv, Section)
        Else
            Debug.Assert(True, "Invalid section code " & Section)
        End If
        Me.DGVProperties(dgv, bk_, Section)

        Me.DGVColumnProperties2(dgv, Section)

        Me.ResizeGridHeight(dgv)
        Me.ResizeGridWidth(dgv)

    End Sub
    ''' <summary>
    ''' Saves one edited A2 or A3 cell, following the same insert-then-update steps as
    ''' CellChanged_Type1. The field list is picked by the grid's Tag, since the two sections share
    ''' column positions but store different fields.
    ''' </summary>
    Private Sub CellChanged_Type2(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        '1.Verify all the important data has been entered.
        '2.  Save this LineNumber to the Database
        Dim strFieldName As String
        If Me.AddingLineToDGV Then
            Exit Sub
        End If
        If Me.Loading Then  ' there is no status bar when being loaded
            Exit Sub
        End If

        Dim DGV = CType(sender, DataGridView)
        Dim Status As New System.Text.StringBuilder

        ' An empty or 0 ID marks a new row, as in the A1 handler.
        If IfNull(DGV.CurrentRow.Cells(Me.TypeX_Col_ID).Value, 0) = 0 Then ' we are ADDING a line to the dgv
            Me.AddingLineToDGV = True
            ' INSERT LINE AT END OF THIS GRIDVIEW IN DATABASE.
            DGV.CurrentRow.Cells(Me.TypeX_Col_ID).Value = -1        ' just so not zero from now on
            DGV.CurrentRow.Cells(Me.TypeX_Col_CompanyNumber).Value = Me.CompanyNumber
            DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value = DGV.Tag
            DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value = GetNewLineNumber(DGV, Me.TypeX_Col_LineNumber)

            If Not DGV.CurrentCell.ColumnIndex = Me.Type2_Col2 Then
                DGV.CurrentRow.Cells(Me.Type2_Col2).Value = "" 'must use quotes for empty string
            End If
            If Not DGV.CurrentCell.ColumnIndex = Me.Type2_Col3 Then
                DGV.CurrentRow.Cells(Me.Type2_Col3).Value = 0
            End If

            If Not DGV.CurrentCell.ColumnIndex = Me.Type2_Col4 Then
                DGV.CurrentRow.Cells(Me.Type2_Col4).Value = 0
            End If


            ' Writes only the key columns, as in the A1 handler.
            Status.Append("insert into R15SEGB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(Me.CompanyNumber, "'", "''") & "', " & "'" & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value & "', " & DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString & ")")

            Me.ResizeGridHeight(DGV)
            Me.RepositionPanels(Me.PageNumber)
            DGV.FirstDisplayedCell = DGV.Rows(0).Cells(4)

            Me.DTCrudx.ExecuteSQL(Status.ToString, False)
            Me.DTCrudx.CloseConnection()
            Me.AddingLineToDGV = False
        End If
        Dim DGVCell As DataGridViewCell
        Dim DGVRow As DataGridViewRow
        Dim DGVCol As DataGridViewColumn
        Dim ColIndex As Integer
        Dim Val As Object
        Dim strValue As String

        DGVCell = DGV.CurrentCell
        DGVRow = DGV.CurrentRow
        DGVCol = DGV.Columns(0)
        ColIndex = DGVCell.ColumnIndex

        strFieldName = ""
        ' Tag is the section code set in DGVProperties, so it chooses between the assistance and
        ' adjustment field names.
        If DGV.Tag = "A2" Then
            strFieldName = ColumnList_Type2_A2(ColIndex)
        ElseIf DGV.Tag = "A3" Then
            strFieldName = ColumnList_Type2_A3(ColIndex)
        Else
            Debug.Assert(False, "DGV.Tag is invalid")
        End If

        Val = DGVCell.Value
        strValue = ""
        Call Common.Globals.SetCultureToEnglishUS()
        Select Case ColIndex
            Case Me.Type2_Col3, Me.Type2_Col4
                Val = IfNull(Val, 0)
                strValue = Val.ToString
            Case Me.Type2_Col2
                Val = IfNull(Val, "")
                strValue = "'" & Val.Replace("'", "''") & "'"
            ' Dates are written as null or as a # literal, as in the A1 handler.
            Case Me.Type2_Col1
                If Not IsDate(Val) Then
                    strValue = "null"
                Else
                    strValue = "#" & Val & "#"
                End If
            Case Else
        End Select
        Call Common.Globals.SetCultureToUser()
        Dim ss As String = "update R15SEGB set [" & strFieldName & "]=" & strValue _
                & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' and sectioncode = '" _
                & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value & "' and linenumber = " & _
                DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString

        Me.DTCrudx.ExecuteSQL(ss, False)

        If Not Me.Calculating Then
            DoCalculationsOnThisDataEntryForm("")
        End If

    End Sub

    ''' <summary>
    ''' Applies the same tag scheme as the A1 handler to the two-amount layout.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type2(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)

        Dim DGV = CType(sender, DataGridView)
        Select Case DGV.CurrentCell.ColumnIndex
            Case Me.Type2_Col1
                e.Control.Tag = "D-20"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Me.Type2_Col2
                e.Control.Tag = "T-9"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Me.Type2_Col3, Me.Type2_Col4
                e.Control.Tag = "C-14"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
            Case Else
                Me.ThisControl = Nothing
                Me.OldText = Nothing
        End Select

    End Sub
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        Dim DGV = CType(sender, DataGridView)
        Select Case DGV.Name
            Case "DGV_A1", "DGV_A2", "DGV_A3"
        End Select
    End Sub
    ''' <summary>
    ''' Shown when a typed value cannot be stored in the bound column. Setting Cancel keeps the cell
    ''' from losing its edit, so the user can correct the value.
    ''' </summary>
    Private Sub DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        RemoteClass.ShowMessageBox(TextInvalidEntry, "")
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Returns one more than the highest line number in the grid, with empty cells counted as 0.
    ''' Rows numbered 1 and 3 plus the empty new row give 4; a grid with no numbered rows gives 1.
    ''' Line numbers are therefore not renumbered after deletions.
    ''' </summary>
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim i As Integer = 0
        For Each r As DataGridViewRow In dgv.Rows
            If IfNull(r.Cells(LineNumber).Value, 0) > i Then
                i = r.Cells(LineNumber).Value
            End If
        Next
        i = i + 1
        Return i
    End Function
    ''' <summary>
    ''' Applies the layout and behavior shared by all section grids. Name becomes "DGV_" plus the
    ''' section and Tag becomes the section code. The new-row line is enabled because that row is
    ''' how users add lines. Sorting is turned off on every column so row order stays by line
    ''' number.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)

        dgv.CreateControl()

        dgv.Top = 0
        dgv.Left = LeftMargin

        ' Every row has the same template height, which ResizeGridHeight uses to size the grid.
        dgv.RowTemplate.Height = StdRowHeight
        dgv.RowTemplate.MinimumHeight = CInt(0.8 * StdRowHeight)

        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2


        dgv.DefaultCellStyle.Font = New System.Drawing.Font(dgv.DefaultCellStyle.Font.FontFamily, 9, System.Drawing.FontStyle.Regular)
        dgv.BackgroundColor = backgroundcolor

        dgv.ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundcolor

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        ' Header height grows to fit the multi-line bilingual header texts.
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv.AutoResizeColumnHeadersHeight()
        dgv.BringToFront()

        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = Me.AllowUserToResizeColumns
        dgv.AllowUserToResizeRows = True
        dgv.MultiSelect = False
        dgv.Name = "DGV_" & section
        dgv.Tag = section

        dgv.RowHeadersWidth = Me.RowHeadersWidth

        dgv.RowHeadersVisible = True
        ' The grid sizes itself to its contents and the panels are arranged around it, so scroll
        ' bars are not needed.
        dgv.ScrollBars = ScrollBars.None

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter


        For j As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(j).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' Ctrl+D, or Delete without Ctrl or Alt, deletes the current row through DeletingRow2. The key
    ''' is marked handled and suppressed so the grid does not also act on it.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) _
             Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)

        End If

    End Sub
    ''' <summary>
    ''' Sets the height to header height plus row count times the row template height, plus 3. With
    ''' a 40-pixel header and two rows plus the new row, that is 40 + 3 × 22 + 3 = 109. For a footer
    ''' the header is left out, so one row gives 22 + 3 = 25.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        Dim tmpheight As Integer
        tmpheight = dgv.RowCount
        Dim HideCHH As Integer
        HideCHH = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight)
        dgv.Height = HideCHH + tmpheight * dgv.RowTemplate.Height + 3
    End Sub
    ''' <summary>
    ''' Adds up the widths of the visible columns, plus the row header width (left out for footers)
    ''' and 2. The A1 grid gives 100 + 200 + 100 + 100 + 100 + 24 + 2 = 626, and a three-column
    ''' footer gives 302.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        Dim dgvWidth As Integer
        For j As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(j).Visible Then dgvWidth = dgvWidth + dgv.Columns(j).Width
        Next
        Dim HideRHH As Integer
        HideRHH = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth)
        dgv.Width = HideRHH + dgvWidth + 0 + 2
    End Sub
    ''' <summary>
    ''' Runs after the grid has removed a row the user deleted. Totals are recalculated, the grid
    ''' shrinks, and the page's panels are laid out again.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.Loading Then
            Exit Sub
        End If

        Dim DGV = CType(sender, DataGridView)
        Me.InternalCalculations()
        Me.ResizeGridHeight(DGV)
        Me.RepositionPanels(Me.PageNumber)
        ' Row 0 always exists here because the new-row line stays in place.
        DGV.FirstDisplayedCell = DGV.Rows(0).Cells(4)

    End Sub
    ''' <summary>
    ''' Confirms a row deletion the grid started and removes the row from R15SEGB before the grid
    ''' drops it. Declining cancels the deletion, so the grid and database stay in step.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs)

        If Me.Loading Then  ' dont sync old data being deleted from DGV
            Exit Sub
        End If

        Dim DGV = CType(sender, DataGridView)
        Dim tmp As String
        Dim s As String

        tmp = CStr(DGV.Tag)

        ' The section shown to the user is 2.1 for A1, 2.2 for A2 and 2.3 for any other tag.
        If Confirm(String.Format(TextDeleteCurrentRowFromSection, IIf(tmp = "A1", "2.1", IIf(tmp = "A2", "2.2", "2.3"))), "") = False Then

            e.Cancel = True
            Exit Sub
        End If

        ' The row is found by company, section and line number, not by its ID, so rows added in
        ' this session with ID -1 can also be deleted.
        s = "delete from R15SEGB where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' and sectioncode = '" & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value.ToString & "' and linenumber = " & DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString
        Me.DTCrudx.ExecuteSQL(s, False)
        Me.DTCrudx.CloseConnection()
        Me.InternalCalculations()
    End Sub
    ''' <summary>
    ''' Deletes the current row for the keyboard shortcut. It deletes in the database, removes the
    ''' grid row, recalculates and resizes. The new-row line is skipped because it has no database
    ''' record.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        'KEY UP is used isnt of deletingrow2, and it wont have had all the default values set in data
        Dim DGV = CType(sender, DataGridView)
        Dim tmp As String
        Dim s As String

        tmp = CStr(DGV.Tag)

        If DGV.CurrentRow Is Nothing Then Exit Sub
        If DGV.CurrentRow.Index = DGV.NewRowIndex Then
            Exit Sub
        End If
        If Common.Globals.Confirm(String.Format(TextDeleteCurrentRowFromSection, IIf(tmp = "A1", "2.1", IIf(tmp = "A2", "2.2", "2.3"))), "") = False Then
            Exit Sub
        End If

        s = "delete from R15SEGB where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' and sectioncode = '" & DGV.CurrentRow.Cells(Me.TypeX_Col_SectionCode).Value.ToString & "' and linenumber = " & DGV.CurrentRow.Cells(Me.TypeX_Col_LineNumber).Value.ToString
        Me.DTCrudx.ExecuteSQL(s, False)  ' the .execute will do a .opendatabase first before execute
        Me.DTCrudx.CloseConnection()

        ' The grid row is removed only after the database delete has been executed.
        DGV.Rows.RemoveAt(DGV.CurrentCell.RowIndex)

        Me.InternalCalculations()
        ' If the datagrid has become too big for the panel ...
        Me.ResizeGridHeight(DGV)
        Me.RepositionPanels(Me.PageNumber)

    End Sub
    Private Sub thiscontrol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged
    End Sub
    ''' <summary>
    ''' Filters keystrokes using the editing control's tag. For type C, only digits, comma, minus,
    ''' period and backspace get through. For any key other than backspace, input is refused once
    ''' the text already has the tag's maximum length.
    ''' </summary>
    Private Sub thiscontrol_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        'A-Alphabetic only
        'C - Numeric only
        'D - Date (numbers and/or slashes (/)
        'N - Alphanumeric and hyphens
        'T - Alphanumeric only
        'Y - YesNo only
        'LEN -number of characters allowed
        Dim LEN As String
        Dim TYP As String
        Dim tb As DataGridViewTextBoxEditingControl
        '** Validate that only Numeric are input **
        TYP = sender.tag.ToString.Substring(0, 1)
        LEN = sender.tag.ToString.Substring(2)
        Select Case TYP
            Case "C"    'Accept digits, separators, minus sign and backspace only
                Select Case e.KeyChar
                    Case "0" To "9", ",", "-", ".", _
                          Chr(8)
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
            Case Else
        End Select

        If Not e.KeyChar = Chr(8) Then

            tb = New DataGridViewTextBoxEditingControl
            tb = CType(sender, DataGridViewTextBoxEditingControl)
            ' When text is selected, the keystroke replaces it, so the limit is raised by one.
            If tb.SelectionLength >= 1 Then
                LEN = LEN + 1
            End If
            ' With a limit of 14, a 14-character text refuses a new character because 14 > 13; a
            ' 13-character text still accepts one.
            If tb.Text.Length > (CInt(LEN) - 1) Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs when the editing control is about to lose focus. A non-numeric amount is reset to "0"
    ''' and a non-date date is cleared, and in both cases focus is kept on the control.
    ''' Identification text is not checked here.
    ''' </summary>
    Private Sub thiscontrol_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        'A-Alphabetic only
        'C - Numeric only
        'D - Date (numbers and/or slashes (/)
        'N - Alphanumeric and hyphens
        'T - Alphanumeric only
        'Y - YesNo only
        'LEN -number of characters allowed
        ' http://msdn.microsoft.com/en-us/library/system.windows.forms.control.validating.aspx

        Dim tmp As String
        tmp = sender.tag.ToString.Substring(0, 1)
        Select Case tmp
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
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Recomputes the section totals from the grids into the class fields, then shows them in the
    ''' footers. A field marked as overridden keeps its value and is neither cleared nor summed. Any
    ''' error is reported in a message box, and the Calculating flag is always cleared.
    ''' </summary>
    Public Sub InternalCalculations()

        Try

            Me.Calculating = True

            Dim StartTime As New Common.OurTimer
            StartTime.StartTimer()
            StartTime.RestartTimer()

            Dim Incident As Integer

            ' Non-overridden totals are reset first so each pass sums from zero instead of adding
            ' to earlier results.
            If Not Me.IsOverridden("ExpensesCEE") Then _ExpensesCEE = Decimal.Zero
            If Not Me.IsOverridden("ExpensesCDE") Then _ExpensesCDE = Decimal.Zero
            If Not Me.IsOverridden("ExpensesShare") Then _ExpensesShare = Decimal.Zero

            ' Looping to NewRowIndex - 1 leaves out the empty new-row line. Empty cells count as
            ' 0, so A1 amounts of 100.50, empty and 200 total 300.50.
            For Incident = 0 To Me.dgv_A1.NewRowIndex - 1
                If Not Me.IsOverridden("ExpensesCEE") Then _ExpensesCEE = _ExpensesCEE + CDec(IfNull(Me.dgv_A1(Me.Type1_Col3, Incident).Value, 0))
                If Not Me.IsOverridden("ExpensesCDE") Then _ExpensesCDE = _ExpensesCDE + CDec(IfNull(Me.dgv_A1(Me.Type1_Col4, Incident).Value, 0))
                If Not Me.IsOverridden("ExpensesShare") Then _ExpensesShare = _ExpensesShare + CDec(IfNull(Me.dgv_A1(Me.Type1_Col5, Incident).Value, 0))
            Next
            ' Footer errors are ignored, so a problem displaying one footer does not stop the
            ' remaining sections from being totalled.
            Try
                If Me.ToBeDisplayed Then
                    Me.dgv_A1Foot.Item(0, 0).Value = Me._ExpensesCEE
                    Me.dgv_A1Foot.Item(1, 0).Value = Me._ExpensesCDE
                    Me.dgv_A1Foot.Item(2, 0).Value = Me._ExpensesShare
                End If
            Catch ex As Exception

            End Try

            ' A2 assistance totals, computed the same way from the grid's two amount columns.
            If Not Me.IsOverridden("AssistanceCEE") Then _AssistanceCEE = Decimal.Zero
            If Not Me.IsOverridden("AssistanceCDE") Then _AssistanceCDE = Decimal.Zero

            For Incident = 0 To Me.dgv_A2.NewRowIndex - 1
                If Not Me.IsOverridden("AssistanceCEE") Then _AssistanceCEE = _AssistanceCEE + CDec(IfNull(Me.dgv_A2(Me.Type2_Col3, Incident).Value, 0))
                If Not Me.IsOverridden("AssistanceCDE") Then _AssistanceCDE = _AssistanceCDE + CDec(IfNull(Me.dgv_A2(Me.Type2_Col4, Incident).Value, 0))
            Next

            Try
                If Me.ToBeDisplayed Then
                    Me.dgv_A2Foot.Item(0, 0).Value = Me._AssistanceCEE
                    Me.dgv_A2Foot.Item(1, 0).Value = Me._AssistanceCDE
                End If
            Catch ex As Exception

            End Try

            ' A3 adjustment totals, computed the same way.
            If Not Me.IsOverridden("AdjustmentsCEE") Then _AdjustmentsCEE = Decimal.Zero
            If Not Me.IsOverridden("AdjustmentsCDE") Then _AdjustmentsCDE = Decimal.Zero

            For Incident = 0 To Me.dgv_A3.NewRowIndex - 1
                If Not Me.IsOverridden("AdjustmentsCEE") Then _AdjustmentsCEE = _AdjustmentsCEE + CDec(IfNull(Me.dgv_A3(Me.Type2_Col3, Incident).Value, 0))
                If Not Me.IsOverridden("AdjustmentsCDE") Then _AdjustmentsCDE = _AdjustmentsCDE + CDec(IfNull(Me.dgv_A3(Me.Type2_Col4, Incident).Value, 0))
            Next

            Try
                If Me.ToBeDisplayed Then
                    Me.dgv_A3Foot.Item(0, 0).Value = Me._AdjustmentsCEE
                    Me.dgv_A3Foot.Item(1, 0).Value = Me._AdjustmentsCDE
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            RemoteClass.ShowMessageBox(ex.ToString, "InternalCalculations")
        Finally
            Me.Calculating = False
        End Try
    End Sub
    Sub ZeroTotals()
    End Sub
    ''' <summary>
    ''' Validation always passes for this form.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Every property gets the same tab-stop setting, "X".
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ' ========SUBCLASS START =========
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim f As String = fieldName.ToString.ToUpper
        ' Every field name gets the same internal mapping for R15SE.
        Dim CalcLine As Common.Globals2.CalculationMappings = New Common.Globals2.CalculationMappings("R15SE", "_INTERNAL_", "")
        Return CalcLine
    End Function
    ' ========CODING START here =========
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Sub Revert()
        Call Me.RevertSlip(False)
    End Sub
    Sub Reverting()

    End Sub
    ''' <summary>
    ''' Default field setup for a new record. It gives the record the current company number, and
    ''' must run after InitFields.
    ''' </summary>
    Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber
        '--------------------do not place anything above this line
        If SS.Enabled Then
        End If

    End Sub
    ''' <summary>
    ''' Suspended is set before disposal so calculation and dependent-update requests arriving
    ''' during teardown return early.
    ''' </summary>
    Sub Dispose()
        Me.Suspended = True
        Me.DisposeMe()
    End Sub

    Sub BeforeCompanyNumberChanged2()
    End Sub
    ''' <summary>
    ''' Reloads all three grids for the newly selected company.
    ''' </summary>
    Sub CompanyNumberChanged2() ' may also need to 'Close the form
        Me.SS.Enabled = False
        Me.RecreateAllDGVs()
    End Sub

    ''' <summary>
    ''' Main calculation pass. It returns early when losing focus is being ignored, when no company
    ''' is current, or when suspended. On a pass while Loading is set, it first builds the grids.
    ''' When the form is displayed, it copies company and R15 summary values into form elements. It
    ''' then recalculates totals, clears Loading, marks LoadedOnce, refreshes the display, raises
    ''' DataChangedEvent and saves the row.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If Me.IgnoreLoseFocus Then Exit Sub
        If Me.CheckForNoCurrentCompany() Then Exit Sub

        Dim StartTime As New Common.OurTimer
        StartTime.StartTimer()
        StartTime.RestartTimer()

        ' Either the global company control or this instance being suspended blocks the pass.
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Call Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Call Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))


        If Me.AutoAddAtEof Then
        End If
        If Me.PickListOn Then
        End If

        Call Me.isValid(True)

        ' Grid building happens here, not at construction, so the form and its panels exist first.
        ' A hidden instance gets a bare Form to host its grids.
        If Me.Loading Then
            If Not Me.ToBeDisplayed Then
                If Me.VBForm Is Nothing Then Me.VBForm = New Form
            End If
            Call CreateAllDGVs()
        End If

        Call Me.CheckCompanyObject(True)

        ' Values are read from the associated summary object, and its partnership ID, year end and
        ' company name go to both pages.
        If Me.ToBeDisplayed Then
            Dim tempR15 As New R15Summary(True, False)
            tempR15 = CType(Me.GetAssociatedSummaryObject(tempR15), R15Summary)

            For ii As Integer = 1 To 2
                Call Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, ii)
                Call Me.UControlByElmName("Company.Name1", "text", Me.CompanyObject._Name1, ii)
                Call Me.UControlByElmName("R15Sum.PartnershipId", "text", tempR15._PartnershipID, ii)
                Call Me.UControlByElmName("R15Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(CStr(tempR15._YearEnd), BoxType._DATEY, "DE"), ii)
            Next

            ' Tax shelter fields are written only to page 1.
            Call Me.UControlByElmName("R15Sum.TaxShelterId", "text", tempR15._TaxShelterID, 1)
            Call Me.UControlByElmName("R15Sum.TaxShelterDesc", "text", tempR15._TaxShelterDesc, 1)
            Call Me.UControlByElmName("R15Sum.TaxShelterCode", "text", tempR15._TaxShelterCode, 1)

            ' Summary amounts are formatted as money before display and are passed -1 as the page
            ' argument.
            Call Me.UControlByElmName("R15Sum.Box1", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._NetTotalBusiness), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box3", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._NetRental), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box5", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._CCA), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box15A", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._CarryingCharges), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box52", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box52), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box53", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box53), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box54", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box54), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box55", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box55), BoxType._MONEY, "DE"), -1)

            Call Me.UControlByElmName("R15Sum.Box28", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box28), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box29", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box29), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box30", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box30), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box31", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box31), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box32", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box32), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box33", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box33), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box34", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box34), BoxType._MONEY, "DE"), -1)

            Call Me.UControlByElmName("R15Sum.Box35_28", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_28), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box35_29", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_29), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box35_30", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_30), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box35_32", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_32), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box35_33", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_33), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box35_34", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box35_34), BoxType._MONEY, "DE"), -1)

            Call Me.UControlByElmName("R15Sum.Box70", "Text", tempR15._Box70, -1)
            Call Me.UControlByElmName("R15Sum.Box70Desc", "Text", tempR15._Box70Desc, -1)
            Call Me.UControlByElmName("R15Sum.Box71", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box71), BoxType._MONEY, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box72", "Text", tempR15._Box72, -1)
            Call Me.UControlByElmName("R15Sum.Box73", "Text", tempR15._Box73, -1)
            ' Boxes 75 and 76 are formatted as integers, not money.
            Call Me.UControlByElmName("R15Sum.Box75", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box75), BoxType._INTEGER, "DE"), -1)
            Call Me.UControlByElmName("R15Sum.Box76", "Text", ValidationAndFormatting.FormatMaster(CStr(tempR15._Box76), BoxType._INTEGER, "DE"), -1)

        End If

        ' Reconciles the two inactive checkbox fields before the totals are computed.
        Me.FixRelatedCheckBoxes("_WasInactive", "_WasInactiveNo")
        Call Me.InternalCalculations()

        ' Loading is cleared only after the grids exist and totals are computed. From here on,
        ' cell edits are written to the database.
        Me.Loading = False
        Me.LoadedOnce = True

        If Me.ToBeDisplayed Then
            Call Me.RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(Me.TableName, Globals3.ActionType.DoCalculations)
        Me.SS.Enabled = False
        ' Saves the class's computed totals through the base row update.
        Call Me.UpdateRow(Me)
        Call Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & StartTime.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' Resolves the case where both related checkboxes are set. Whichever one was set in the
    ''' original values is unchecked and the other is checked. For example, if name1 was originally
    ''' true, name1 becomes unchecked and name2 checked. If neither was set originally, nothing
    ''' changes.
    ''' </summary>
    Sub FixRelatedCheckBoxes_DEAD(ByVal name1 As String, ByVal name2 As String)
        Dim bool1 As Boolean = GetValueByProperty(name1)
        Dim bool2 As Boolean = GetValueByProperty(name2)
        If bool1 And bool2 Then
            If Me.GetOrigValue(name1, OrigValues) Then
                GControl(name1).Checked = False
                GControl(name2).Checked = True
            ElseIf Me.GetOrigValue(name2, OrigValues) Then
                GControl(name1).Checked = True
                GControl(name2).Checked = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Called when related data changes. It recalculates and saves, unless the company control or
    ''' this instance is suspended.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim StartTime As New Common.OurTimer
        StartTime.StartTimer()
        StartTime.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Call Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Call Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        Call Me.DoCalculationsOnThisDataEntryForm("")
        Call Me.UpdateRow(Me)

        Call Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & StartTime.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' IgnoreLoseFocus makes one activation a no-op and is cleared by it. Otherwise, the position
    ''' indicator is updated and data is reloaded if it was already loaded.
    ''' </summary>
    Sub Activated(ByVal declass As Object)
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False ' set this on flag when the calculations are started, finished/ or the form issafety closing.
            Exit Sub
        End If
        If Me.CheckForNoCurrentCompany() Then Exit Sub

        Me.UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then
            Me.RefreshFromDatabase()
        End If

    End Sub
    ''' <summary>
    ''' Leaving the form recalculates and commits the CreateTaxslipConnectionP connection without
    ''' closing it.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)

        Me.ClearPositionIndicator()

        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Commits the CreateTaxslipConnectionP connection before the form closes.
    ''' </summary>
    Sub Closing()
        Me.FormIsClosing = True
        ' put code here which needs to execute when the form is about to close.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Setting Loading makes the next calculation pass rebuild the grids and keeps grid events from
    ''' writing while they load.
    ''' </summary>
    Sub Opening()
        Me.Loading = True
        Me.SS.Enabled = False
    End Sub
    Sub AfterAdd()
    End Sub
    Sub BeforeNavigate()

        ' it is being called just always after the new active data is loaded, but BEFORE the form is refreshed.

    End Sub

    ''' <summary>
    ''' InitFields clears the fields for a new record, then InitFieldsDef restores the company
    ''' number.
    ''' </summary>
    Sub BeforeAdd()

        InitFields()

        InitFieldsDef() ' establish the fields which are not set to zero to begin
    End Sub
    Sub BeforeDelete()
    End Sub

    Sub AfterDelete()

    End Sub

    ''' <summary>
    ''' Totals and saved values are brought up to date before the page changes.
    ''' </summary>
    Sub PageChanging()
        Call DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()

    End Sub

    ''' <summary>
    ''' Recalculate command. If any override is recorded (anything besides commas in _Overrides),
    ''' the user may choose to clear all of them first, so the totals are computed fresh. It then
    ''' recalculates, refreshes the display and confirms.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me._Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                Me._Overrides = ""
            End If
        End If
        Me.DoCalculationsOnThisDataEntryForm("")
        If Me.ToBeDisplayed Then
            Me.RefreshDisplay("")
        End If
        Call Common.RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    ''' <summary>
    ''' Closes the hosting form.
    ''' </summary>
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub


    ''' <summary>
    ''' Opens the R15 summary form at the page the summary object currently shows.
    ''' </summary>
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tempR15 As New R15Summary(True, False)
        Dim PageNumber As Integer
        tempR15 = CType(Me.GetAssociatedSummaryObject(tempR15), R15Summary)

        PageNumber = tempR15.PageNumber
        Call RemoteClass.OpenFormRequest("R15SUM", PageNumber, -1)

    End Sub
End Class
