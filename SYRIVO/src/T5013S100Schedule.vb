' Edits the T5013 Schedule 100 lines of the current company in four grids, one per section A, L, M
' and R, each bound to that section's rows of table T5013S100GB, and shows section totals in
' read-only footer grids beside them. Every edit and delete is written to the table at once with
' SQL built here, and CellChanged then starts a calculation pass. On the first call,
' DoCalculationsOnThisDataEntryForm builds the grids through CreateAllDGVs, clears Loading, and
' runs InternalCalculations, which fills the _Amt totals and the footers before UpdateRow saves
' the record. The Loading, AddingLineToDGV and Calculating flags stop the events raised by these
' steps from starting the same work again. ColumnList maps a grid column index to a database
' column name for the UPDATE command.
Imports Common
Imports Common.Globals
Imports Common.ValidationAndFormatting

Public Class T5013S100Schedule
    Inherits T5013S100_Schedule_Fields

    ''' <summary>
    ''' Raised near the end of each calculation pass with ActionType.Update, before UpdateRow.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Starts True so that CellChanged ignores the value changes raised while the grids are first
    ''' bound. DoCalculationsOnThisDataEntryForm clears it, and RecreateAllDGVs sets it again while
    ''' it rebinds.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Set after the first calculation pass. CreateDGV_Footer and CreateDGV_Header add their
    ''' columns and rows only while it is still False.
    ''' </summary>
    Private LoadedOnce As Boolean
    ''' <summary>
    ''' True while CellChanged fills the hidden cells of a new row, so that the CellValueChanged
    ''' events raised by those assignments return at once.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' True for the length of InternalCalculations. While it is set, CellChanged writes the value
    ''' but starts no further calculation pass.
    ''' </summary>
    Private Calculating As Boolean
    '------------------
    Dim ColumnList As ArrayList

    ''' <summary>
    ''' Editable grids for sections A, L, M and R. CreateDGV takes them ByRef and replaces each one
    ''' with a new grid.
    ''' </summary>
    Dim DGV_A As New DataGridView
    Private DGV_L As New DataGridView
    Private DGV_M As New DataGridView
    Private DGV_R As New DataGridView

    ''' <summary>
    ''' Read-only total grids shown to the right of the data grids. The 1300, 2180, 2780 and 3260
    ''' footers show the sums collected by specialAdditions.
    ''' </summary>
    Private DGV_AFoot As New DataGridView
    Private DGV_LFoot As New DataGridView
    Private DGV_MFoot As New DataGridView
    Private DGV_RFoot As New DataGridView
    Private DGV_1300Foot As New DataGridView
    Private DGV_2180Foot As New DataGridView
    Private DGV_2780Foot As New DataGridView
    Private DGV_3260Foot As New DataGridView

    ''' <summary>
    ''' Column heading row shown above the stack of footer grids.
    ''' </summary>
    Private DGV_TotalsHeading As New DataGridView

    'column numbers
    Private Col_ID As Integer = 0
    ''' <summary>
    ''' These indexes follow the order of ColumnList, and so of the SELECT. Columns 0 to 3 are
    ''' hidden key columns, and columns 4 and 5 are the only ones the user edits.
    ''' </summary>
    Private Col_SectionCode As Integer = 1
    Private Col_LineNumber As Integer = 2
    Private Col_CompanyNumber As Integer = 3

    Private Col_FieldCode As Integer = 4
    Private Col_Amount As Integer = 5

    'dimensions
    Private StdColWidth As Integer = 100
    ''' <summary>
    ''' Used as the row template height and by ResizeGridHeight. A grid with 4 rows under a header
    ''' of height H is H + 4*22 + 2 pixels tall.
    ''' </summary>
    Private StdRowHeight As Integer = 22
    Private LeftMargin As Integer = 10
    ''' <summary>
    ''' CreateAllDGVs sets this to 0 for a displayed form, so footer rows touch each other.
    ''' </summary>
    Private GapBetweenGrids As Integer = 20
    ''' <summary>
    ''' Width of the row headers on the editable grids. Header and footer grids hide their row
    ''' headers and are shifted right by this width so their columns line up.
    ''' </summary>
    Private RowHeadersWidth As Integer = 24

    '
    Private WithEvents ThisControl As TextBox
    Private OldText As String = ""
    ''' <summary>
    ''' A Snapshot value holding a single Enabled flag. Several handlers set it False before the
    ''' record is updated or the company changes.
    ''' </summary>
    Private SS As Snapshot
    '
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        ' A direct instance is never displayed and gets its own data connection. A normal instance
        ' shares the P connection and hooks the add events.
        MyBase.New()
        '
        Me.TableName = "T5013S100"
        '
        Me.KeyCount = 1
        ' The record has a single key, CompanyNumber.
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "~~~~~~"
        Me.IdentityField = "T5013S100_ID"
        Me.FormTitle = "T5013 Schedule 100"
        Me.AutoAddAtEof = False
        '
        InitFields()
        '
        '------------------------------------------------------------------------------------------
        AssociatedForms.Clear()
        '
        If isDirect Then
            ' A direct instance is hidden. Its calculation pass then creates a bare Form to hold
            ' the grids and skips the footers.
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.NewDedicatedUnMolested)
                Me.DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' A displayed instance updates through a background worker and resets its fields
            ' before an add via BeforeAdd.
            UseBackgroundWorkerOnUpdate = True
            '
            Me.AssociatedSummaryName = "T5013Sum"
            '
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            '
            '
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        '
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", String.Concat("NEW " + Me.TableName, " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        ' Takes the company number from Common.Globals.CurrentCompanyNumber.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Only reports that Setup2 is not set up for this table.
        MsgBox("Setup2 in " + Me.TableName + " not setup correctly.")
    End Sub
    Public Sub Setup3()

    End Sub

    ''' <summary>
    ''' Writes one edited cell to T5013S100GB. When the row has no ID yet, it first inserts a row
    ''' holding the key columns. It then runs an UPDATE for the edited column and, unless
    ''' Calculating is set, a full calculation pass.
    ''' </summary>
    Private Sub CellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub

        If Loading Then Exit Sub

        Dim dgv As DataGridView = sender

        Dim DGVCell As DataGridViewCell
        Dim DGVColumn As DataGridViewColumn
        Dim ThisRow As DataGridViewRow
        Dim ColIndex As Integer
        Dim command As String
        Dim FieldName As String
        Dim NewValue As Object
        Dim Newvalue2 As String


        '*not easy to get to "new line" functionality... do it this way:
        '*This also works when deleting the LST line (so a new, empty LST line is added)
        command = ""
        ' An empty or zero ID cell marks a line the user has just started typing in. Setting the
        ' ID to -1 makes later edits in the same row go straight to the UPDATE below.
        If Common.Globals.IfNull(dgv.CurrentRow.Cells(Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(Col_ID).Value = -1
            dgv.CurrentRow.Cells(Col_CompanyNumber).Value = Me.CompanyNumber
            dgv.CurrentRow.Cells(Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(Col_LineNumber).Value = GetNewLineNumber(dgv, Col_LineNumber)
            ' The cell being edited is left alone so the typed value is kept. The other editable
            ' cell gets a default value.
            If Not dgv.CurrentCell.ColumnIndex = Col_FieldCode Then dgv.CurrentRow.Cells(Col_FieldCode).Value = ""
            If Not dgv.CurrentCell.ColumnIndex = Col_Amount Then dgv.CurrentRow.Cells(Col_Amount).Value = 0
            ' The INSERT holds only the company, the section (taken from the grid Tag) and the
            ' line number. The edited value reaches the table through the UPDATE that follows.
            command = "insert into t5013S100GB (CompanyNumber,SectionCode,LineNumber)" + _
                      " values ('" + Me.CompanyNumber + "', " + _
                               "'" + dgv.CurrentRow.Cells(Col_SectionCode).Value + "', " + _
                               dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString + ")"
            '
            '* First adjust the size of the grid
            ResizeGridHeight(dgv)
            ' The grid gains a row, so its height and the panel layout are recalculated before the
            ' insert runs.
            RepositionPanels(Me.PageNumber)

            Me.DTCrudx.ExecuteSQL(command, False)
            ' The connection is closed after the insert.
            Me.DTCrudx.CloseConnection()
            AddingLineToDGV = False

        End If

        '*Then this is the follow-up to flesh out the values
        DGVCell = dgv.CurrentCell
        DGVColumn = dgv.Columns(0)
        ThisRow = dgv.CurrentRow
        ColIndex = DGVCell.ColumnIndex
        ' Column name for the UPDATE, for example "Amount" when column 5 is edited.
        FieldName = ColumnList.Item(ColIndex)
        NewValue = DGVCell.Value
        Newvalue2 = ""

        ' The amount text is built while this culture setting is active. SetCultureToUser runs
        ' once the command text is complete.
        Common.Globals.SetCultureToEnglishUS()
        ' Only the Amount and FieldCode columns give a value. An empty amount becomes 0. A field
        ' code is quoted with its single quotes doubled, so O'Neil becomes 'O''Neil'.
        Select Case DGVCell.ColumnIndex
            Case Col_Amount
                NewValue = Common.Globals.IfNull(NewValue, 0)
                Newvalue2 = NewValue.ToString
            Case Col_FieldCode
                NewValue = Common.Globals.IfNull(NewValue, "")
                Newvalue2 = "'" + NewValue.Replace("'", "''") + "'"
        End Select

        '*Now update the saved row

        command = "update t5013S100GB set " + FieldName + "= " + Newvalue2 + " where companynumber = '" + Me.CompanyNumber + "' and sectioncode = '" + dgv.CurrentRow.Cells(Col_SectionCode).Value + "' and linenumber = " + dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString
        Common.Globals.SetCultureToUser()

        Me.DTCrudx.ExecuteSQL(command, False)

        ' DoCalculationsOnThisDataEntryForm ends with InternalCalculations and UpdateRow, so the
        ' footers and saved totals follow each edit.
        If Not Calculating Then
            ' Elementary Defence against StackOverflowException
            ' When the components in the script page collide with the grid
            ' somehow it triggers a HUGE INFINITE LOOP! ... Doh

            DoCalculationsOnThisDataEntryForm("")
        End If

    End Sub
    ''' <summary>
    ''' Builds the four section grids and, for a displayed form, the heading grid and the eight
    ''' footer grids. The footers are stacked in panel 4 to the right of the data.
    ''' </summary>
    Public Sub CreateAllDGVs()
        '*This is useful if the form is being re-created and we don't want
        '*multiple connections...
        DT.DataAccessInterface.CloseAllConnections(False)

        ' Sections A, L, M and R go into panels BF_14, BF_16, BF_18 and BF_110 on page 1.
        CreateDGV(DGV_A, "A", 1, 4)
        CreateDGV(DGV_L, "L", 1, 6)
        CreateDGV(DGV_M, "M", 1, 8)
        CreateDGV(DGV_R, "R", 1, 10)

        ' A hidden instance gets only the four data grids, which InternalCalculations still reads
        ' to fill the _Amt totals.
        If Me.ToBeDisplayed Then
            '* We are keeping the gap BETWEEN grids at 0 so that the head & foot ROWS can
            '* appear to be continuations of the grid rows
            GapBetweenGrids = 0
            '* Headings
            CreateDGV_Header(DGV_TotalsHeading, 1, 4)
            DGV_TotalsHeading.Top = 0
            ' With two visible columns of 100, DGV_A is 24 + 200 + 2 = 226 wide, so the heading
            ' starts at 10 + 226 + 0 + 24 = 260.
            DGV_TotalsHeading.Left = LeftMargin + DGV_A.Width + GapBetweenGrids + RowHeadersWidth

            '* Footers
            Const CIRCA_PASTE As Integer = 10
            CreateDGV_Footer(DGV_AFoot, "A", 1, 4)
            ' Each footer starts one pixel above the bottom of the grid above it, so borders
            ' overlap. A one-row footer is 24 tall, so the next footer starts 23 pixels lower.
            DGV_AFoot.Top = DGV_TotalsHeading.Top + DGV_TotalsHeading.Height + GapBetweenGrids - 1
            ' The Left values use the width of the matching data grid. They only line up while the
            ' four data grids have the same width.
            DGV_AFoot.Left = LeftMargin + DGV_A.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_LFoot, "L", 1, 4)
            DGV_LFoot.Top = DGV_AFoot.Top + DGV_AFoot.Height + GapBetweenGrids - 1
            DGV_LFoot.Left = LeftMargin + DGV_L.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_MFoot, "M", 1, 4)
            DGV_MFoot.Top = DGV_LFoot.Top + DGV_LFoot.Height + GapBetweenGrids - 1
            DGV_MFoot.Left = LeftMargin + DGV_M.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_RFoot, "R", 1, 4)
            DGV_RFoot.Top = DGV_MFoot.Top + DGV_MFoot.Height + GapBetweenGrids - 1
            DGV_RFoot.Left = LeftMargin + DGV_R.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_1300Foot, "1", 1, 4)
            ' CIRCA_PASTE opens a 10-pixel space between the section totals and the 1300 to 3260
            ' group.
            DGV_1300Foot.Top = DGV_RFoot.Top + CIRCA_PASTE + DGV_RFoot.Height + GapBetweenGrids - 1
            DGV_1300Foot.Left = LeftMargin + DGV_A.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_2180Foot, "2", 1, 4)
            DGV_2180Foot.Top = DGV_1300Foot.Top + DGV_1300Foot.Height + GapBetweenGrids - 1
            DGV_2180Foot.Left = LeftMargin + DGV_L.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_2780Foot, "3", 1, 4)
            DGV_2780Foot.Top = DGV_2180Foot.Top + DGV_2180Foot.Height + GapBetweenGrids - 1
            DGV_2780Foot.Left = LeftMargin + DGV_M.Width + GapBetweenGrids + RowHeadersWidth

            CreateDGV_Footer(DGV_3260Foot, "4", 1, 4)
            DGV_3260Foot.Top = DGV_2780Foot.Top + DGV_2780Foot.Height + GapBetweenGrids - 1
            DGV_3260Foot.Left = LeftMargin + DGV_R.Width + GapBetweenGrids + RowHeadersWidth

        End If

        ' Panels are placed again because the grids may have grown.
        If Me.ToBeDisplayed Then RepositionPanels(1) 'reposition the panels because they may have grown...
    End Sub
    ''' <summary>
    ''' Creates a section grid, wires its events and places it in panel BF_1n of page BF_Mastern,
    ''' taking the panel's back colour. A hidden form adds the grid straight to VBForm. The panel
    ''' name match ignores case.
    ''' </summary>
    Private Sub CreateDGV(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        '
        dgv = New DataGridView
        '
        AddHandler dgv.CellValueChanged, AddressOf CellChanged
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        '
        Dim bsColour As Color = Color.White
        Dim myControl As Object
        '
        If ToBeDisplayed Then
            For Each myControl In VBForm.controls
                If myControl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If myControl.name.toupper() = ("BF_Master".toupper() + pageNumber.ToString()) Then
                        For Each subControl As Object In myControl.controls
                            If subControl.name.ToString().ToUpper() = ("BF_1".ToUpper() + panelNumber.ToString()) Then
                                bsColour = subControl.backcolor
                                subControl.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' A hidden instance places the grid straight on VBForm.
            ' DoCalculationsOnThisDataEntryForm creates that form when none exists.
            VBForm.controls.add(dgv)
        End If

        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        ' Binding must come first: it creates the columns that DGVProperties and
        ' DGVColumnProperties then index by number, and the sizes depend on them.
        CreateDGV_Populate(dgv, section)
        DGVProperties(dgv, bsColour, section)
        DGVColumnProperties(dgv, section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
        '
    End Sub
    ''' <summary>
    ''' Sets widths, two-line headers and formats for the two editable columns, and hides the four
    ''' key columns. The key columns stay in the grid because CellChanged and the delete code read
    ''' them.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)
        '
        With dgv

            .Columns(Col_FieldCode).Width = StdColWidth
            ' Header text puts the section name on the first line and "A - " with the field code
            ' caption on the second.
            .Columns(Col_FieldCode).HeaderText = SectionDescription(section) + vbCrLf + "A - " + EF("Field Code", "Code de zone")
            .Columns(Col_FieldCode).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

            .Columns(Col_Amount).Width = StdColWidth
            .Columns(Col_Amount).HeaderText = SectionDescription(section) + vbCrLf + "B - " + EF("Amount", "Montant")
            .Columns(Col_Amount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' For example, 1234.5 is shown as 1,234.50.
            .Columns(Col_Amount).DefaultCellStyle.Format = "#,##0.00"


            .Columns(Col_ID).Visible = False
            .Columns(Col_SectionCode).Visible = False
            .Columns(Col_LineNumber).Visible = False
            .Columns(Col_CompanyNumber).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' Loads one section's rows for the current company, ordered by line number, and binds them to
    ''' the grid. It also rebuilds ColumnList, which CellChanged depends on.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView, ByVal section As String)
        '
        ColumnList = New ArrayList
        ColumnList.Add("T5013S100GB_ID")
        ColumnList.Add("SectionCode")
        ColumnList.Add("LineNumber")
        ColumnList.Add("Companynumber")
        ColumnList.Add("FieldCode")
        ColumnList.Add("Amount")
        '
        Dim dSet As New DataSet
        Dim sqlCommand As String
        Dim table As DataTable
        '
        Try
            Dim thisColumn As String = ""
            Dim databaseCommand = ""
            Dim delimiter As String = ""
            '
            For Each thisColumn In ColumnList
                ' Produces "T5013S100GB_ID,SectionCode,LineNumber,Companynumber,FieldCode,Amount".
                databaseCommand = databaseCommand + delimiter + thisColumn
                delimiter = ","
            Next
            '
            sqlCommand = "Select " + databaseCommand + " from T5013S100GB where companynumber='" + Me.CompanyNumber + "' and SectionCode ='" + section + "' order by linenumber"
            DTCrudx.CreateDataSet(dSet, "T5013S100GB", sqlCommand, Common.Globals.ConnectionAction.None)
            table = dSet.Tables(0)
            ' If the query fails, the exception is passed on to the caller and the grid is left
            ' without a data source.
            dgv.DataSource = table
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the four grids to the current company's rows. Loading is held True so that the
    ''' rebinding fires no database updates through CellChanged.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        '
        Loading = True

        RecreateDGV(DGV_A, "A")
        RecreateDGV(DGV_L, "L")
        RecreateDGV(DGV_M, "M")
        RecreateDGV(DGV_R, "R")

        Loading = False
        '
    End Sub
    ''' <summary>
    ''' Clears and reloads one grid. Binding can bring the key columns back into view, so they are
    ''' hidden again here. RepositionPanels(1) runs once for each grid.
    ''' </summary>
    Private Sub RecreateDGV(ByVal dgv As DataGridView, ByVal section As String)
        '
        dgv.DataSource = Nothing
        CreateDGV_Populate(dgv, section)
        dgv.Columns(Col_ID).Visible = False
        dgv.Columns(Col_SectionCode).Visible = False
        dgv.Columns(Col_LineNumber).Visible = False
        dgv.Columns(Col_CompanyNumber).Visible = False
        '
        DGVColumnProperties(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(1) 'reposition the panels because they may have grown...
        '
    End Sub

    ''' <summary>
    ''' Builds a read-only total grid named FOOT_ plus the section. ResizeGridHeight and
    ''' ResizeGridWidth check that prefix to leave out the header height and row header width.
    ''' </summary>
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView, ByVal section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        '
        Dim bsColour As Color = Color.White
        Dim myControl As Object
        '
        If ToBeDisplayed Then
            For Each myControl In VBForm.controls
                If myControl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If myControl.name.toupper() = ("BF_Master".toupper() + pageNumber.ToString()) Then
                        For Each subControl As Object In myControl.controls
                            If subControl.name.ToString().ToUpper() = ("BF_1".ToUpper() + panelNumber.ToString()) Then
                                bsColour = subControl.backcolor
                                subControl.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If
        '
        With dgv
            .CreateControl()
            .BringToFront()
            '
            .Top = 0
            .Left = LeftMargin + RowHeadersWidth
            .DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .Enabled = False
            .TabStop = False
            .Name = "FOOT_" + section
            .ScrollBars = ScrollBars.None
            With dgv
                If Not LoadedOnce Then
                    ' Three columns: a 300-wide label, the field code and the amount. The grid is
                    ' therefore 100*3 + 100 + 100 + 2 = 502 wide.
                    .Columns.Add("FieldName", " ")
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    .Columns(0).Width = StdColWidth * 3

                    .Columns.Add("FieldCode", "")
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                    .Columns(1).Width = StdColWidth

                    .Columns.Add("Amount", "")
                    .Columns(2).Width = StdColWidth
                    .Columns(2).DefaultCellStyle.Format = "#,##0.00"


                    ' Section M gets two rows, 3620 and 3640, which InternalCalculations writes as
                    ' rows 0 and 1. Sections "1" to "4" hold the 1300, 2180, 2780 and 3260 sums.
                    If section = "A" Then
                        .Rows.Add(EF("Total assets", "Total de l'actif"), "2599", "0.00")
                    ElseIf section = "L" Then
                        .Rows.Add(EF("Total liabilities", "Total du passif"), "3499", "0.00")
                    ElseIf section = "M" Then
                        .Rows.Add(EF("Total partners' capital", "Total du capital des associés"), "3620", "0.00")
                        .Rows.Add(EF("Total liabilities and partners' capital", "Total du passif et du capital des associés"), "3640", "0.00")
                    ElseIf section = "R" Then
                        .Rows.Add(EF("Retained earnings / deficit -- end", "Bénéfices non répartis/déficit – fin de l'exercice"), "3849", "0.00")
                    End If
                    '
                    If section = "1" Then
                        .Rows.Add(EF("Due from member(s)/general partner(s)", "Sommes exigibles d'associé(s)/commandité(s)"), "1300", "0.00")
                    ElseIf section = "2" Then
                        .Rows.Add(EF("Due from member(s)/general partner(s)", "Sommes exigibles d'associé(s)/commandité(s)"), "2180", "0.00")
                    ElseIf section = "3" Then
                        .Rows.Add(EF("Due to member(s)/general partner(s)", "Sommes payables aux associé(s)/commandité(s)"), "2780", "0.00")
                    ElseIf section = "4" Then
                        .Rows.Add(EF("Due to member(s)/general partner(s)", "Sommes payables aux associé(s)/commandité(s)"), "3260", "0.00")
                    End If
                    '
                End If
            End With

            ' A one-row footer is 0 + 22 + 2 = 24 tall. The two-row M footer is 46 tall.
            ResizeGridHeight(dgv)
            ResizeGridWidth(dgv)
        End With
        '
    End Sub

    ''' <summary>
    ''' Builds the HEAD_TOTALS grid, which has column headers and no rows. Its height is the header
    ''' height plus 2.
    ''' </summary>
    Private Sub CreateDGV_Header(ByRef dgv As DataGridView, ByVal pageNumber As Integer, ByVal panelNumber As Integer)
        '
        Dim bsColour As Color = Color.White
        Dim myControl As Object
        '
        If ToBeDisplayed Then
            For Each myControl In VBForm.controls
                If myControl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If myControl.name.toupper() = ("BF_Master".toupper() + pageNumber.ToString()) Then
                        For Each subControl As Object In myControl.controls
                            If subControl.name.ToString().ToUpper() = ("BF_1".ToUpper() + panelNumber.ToString()) Then
                                bsColour = subControl.backcolor
                                subControl.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If
        '
        With dgv
            .CreateControl()
            '
            .Top = 0
            .Left = LeftMargin
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .RowHeadersDefaultCellStyle.BackColor = bsColour
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .BringToFront()
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .Enabled = False
            .TabStop = False
            .Name = "HEAD_TOTALS"
            .RowHeadersVisible = False
            .ScrollBars = ScrollBars.None
            With dgv
                If Not LoadedOnce Then
                    ' The trailing line break makes each caption two lines, like the two-line
                    ' headers of the data grids, and the AutoSize header height follows it.
                    .Columns.Add("1", EF("Totals", "Totaux") + vbCrLf)
                    .Columns(0).Width = StdColWidth * 3

                    .Columns.Add("2", EF("Field Code", "Code de zone") + vbCrLf)
                    .Columns(1).Width = StdColWidth

                    .Columns.Add("3", EF("Amount", "Montant") + vbCrLf)
                    .Columns(2).Width = StdColWidth

                End If
            End With
            '
            For I As Integer = 0 To dgv.ColumnCount - 1
                ' Makes the heading cells non-sortable.
                dgv.Columns(I).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            '
            .AutoResizeColumnHeadersHeight()
            ResizeGridHeight(dgv)
            ResizeGridWidth(dgv)
        End With
        '
    End Sub
    ''' <summary>
    ''' Tags the editing text box with its entry rule. "T-4" allows up to 4 digits and "C-14" up to
    ''' 14 numeric characters. Assigning ThisControl attaches the KeyPress and Validating handlers,
    ''' since it is declared WithEvents.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Dim thisDGV As DataGridView = sender
        '
        '*Add a key press event for the box so we can control what is entered
        Select Case thisDGV.CurrentCell.ColumnIndex
            Case Col_FieldCode
                e.Control.Tag = "T-4"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
                ' The grid reuses its editing control, so the KeyUp handler is removed before it
                ' is added. This stops the handler being attached more than once.
                RemoveHandler Me.ThisControl.KeyUp, AddressOf DeleteRowKey
                AddHandler Me.ThisControl.KeyUp, AddressOf DeleteRowKey
            Case Col_Amount
                e.Control.Tag = "C-14"
                Me.ThisControl = e.Control
                Me.OldText = Me.ThisControl.Text
                RemoveHandler Me.ThisControl.KeyUp, AddressOf DeleteRowKey
                AddHandler Me.ThisControl.KeyUp, AddressOf DeleteRowKey
            Case Else
                ' Other columns clear ThisControl, so the key filter no longer acts on them.
                Me.ThisControl = Nothing
                Me.OldText = Nothing
        End Select
    End Sub
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim thisDGV As DataGridView = sender
        '
        Select Case thisDGV.Name
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"

        End Select
    End Sub
    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        ' Shows the invalid-entry message for a value the grid could not take, and sets Cancel.
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Sets layout and behaviour for a section grid. Name is "DGV_" plus the section. Tag holds the
    ''' section code, which CellChanged writes into new rows and the delete code uses in its prompt.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        '
        With dgv
            .CreateControl()
            .Top = 0
            .Left = LeftMargin
            .RowTemplate.Height = StdRowHeight
            ' 22 * 0.8 = 17.6, which becomes 18 when assigned to the Integer property.
            .RowTemplate.MinimumHeight = StdRowHeight * 0.8
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)
            .BackgroundColor = backgroundcolor
            .ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
            .DefaultCellStyle.BackColor = Color.White
            .RowHeadersDefaultCellStyle.BackColor = backgroundcolor
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .AutoResizeColumnHeadersHeight()
            .BringToFront()
            ' Allowing added rows supplies the new row that CellChanged turns into a database row.
            ' InternalCalculations uses NewRowIndex to leave that row out of the sums.
            .AllowUserToAddRows = True
            .AllowUserToDeleteRows = True
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = True
            .MultiSelect = False
            .Name = "DGV_" + section
            .Tag = section
            '
            .RowHeadersWidth = RowHeadersWidth
            .RowHeadersVisible = True
            ' With no scroll bars, every row has to be shown, so ResizeGridHeight grows the grid
            ' as rows are added.
            .ScrollBars = ScrollBars.None
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            '
        End With
    End Sub

    ''' <summary>
    ''' Returns the highest line number in the grid plus 1. The parameter is the column index of the
    ''' line numbers. Rows whose cell is empty, such as the row being added, count as 0.
    ''' </summary>
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim MaxSeq As Integer = 0
        For Each row As DataGridViewRow In dgv.Rows
            If Common.Globals.IfNull(row.Cells(LineNumber).Value, 0) > MaxSeq Then MaxSeq = row.Cells(LineNumber).Value
        Next
        MaxSeq = MaxSeq + 1
        Return MaxSeq
    End Function

    ''' <summary>
    ''' Ctrl+D, or Delete without Ctrl or Alt, removes the current row. This handler is attached
    ''' both to the grids and to the cell editor; there Delete erases text and only Ctrl+D
    ''' removes the row.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso TypeOf sender Is TextBox Then Exit Sub
        If ((e.Control = True And e.Alt = False) And e.KeyCode = Keys.D) _
       Or ((e.Control = False And e.Alt = False) And e.KeyCode = Keys.Delete) Then
            ' SuppressKeyPress keeps the key from reaching the grid or editor as well, so Ctrl+D
            ' types nothing and Delete does not also clear the cell.
            e.Handled = True
            e.SuppressKeyPress = True ' Prevent Windows 
            UserDeletingRow2(sender)
        End If
    End Sub
    ''' <summary>
    ''' Height is the column header height (none for FOOT grids) plus RowTemplate.Height for each
    ''' row, plus 2 for the border.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        '
        Dim grid_rows As Integer = dgv.RowCount
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + _
                                                       (grid_rows * dgv.RowTemplate.Height) + 2
        '
    End Sub
    ''' <summary>
    ''' Width is the sum of the visible column widths plus 2, plus the row header width except on
    ''' FOOT and HEAD grids. A data grid is 24 + 100 + 100 + 2 = 226 wide.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        '
        Dim grid_cols_width As Integer
        For i As Integer = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible Then grid_cols_width = grid_cols_width + (dgv.Columns(i).Width)
        Next

        dgv.Width = IIf(dgv.Name.Contains("FOOT") Or dgv.Name.Contains("HEAD"), 0, dgv.RowHeadersWidth) + _
                                               grid_cols_width + 2
        '
    End Sub
    ''' <summary>
    ''' Returns the caption for sections A, L, M and R. Any other section, including the footer
    ''' sections "1" to "4", gives an empty string.
    ''' </summary>
    Private Function SectionDescription(ByVal section As Object) As String
        '
        Select Case section
            Case "A"
                Return EF("Assets", "Actif")
            Case "L"
                Return EF("Liabilities", "Passif")
            Case "M"
                Return EF("Member Equity", "Avoir des associés")
            Case "R"
                Return EF("Ret. Earnings", "Bénéfices non répartis")
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Filters keys in the editing text box by its Tag. The first character is the entry type, and
    ''' the digits after the dash are the maximum length. "C" allows digits, period, minus and
    ''' comma. "T" allows digits only. Backspace is always allowed.
    ''' </summary>
    Private Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        '
        Dim EntryType As String = sender.tag.ToString().Substring(0, 1)
        Dim FieldLength As String = sender.tag.ToString().Substring(2)
        '
        Select Case EntryType
            Case "C" 'numeric
                Select Case e.KeyChar
                    Case vbBack, _
                         "0", _
                         "1", _
                         "2", _
                         "3", _
                         "4", _
                         "5", _
                         "6", _
                         "7", _
                         "8", _
                         "9", _
                         ".", _
                         "-", _
                         ","
                    Case Else
                        e.Handled = True
                        e.KeyChar = Chr(0)
                End Select
            Case "T"
                Select Case e.KeyChar
                    Case vbBack, _
                         "0", _
                         "1", _
                         "2", _
                         "3", _
                         "4", _
                         "5", _
                         "6", _
                         "7", _
                         "8", _
                         "9"
                    Case Else
                        e.Handled = True
                        e.KeyChar = Chr(0)
                End Select
        End Select
        '
        If Not e.KeyChar = vbBack Then
            ' The sender is read as the grid's text box editing control to get its selection and
            ' text.
            Dim thisControlConversion As DataGridViewTextBoxEditingControl = New DataGridViewTextBoxEditingControl
            thisControlConversion = sender
            '
            If thisControlConversion.SelectionLength >= 1 Then FieldLength += 1
            If thisControlConversion.Text.Length > FieldLength - 1 Then
                e.Handled = True
                e.KeyChar = Chr(0)
            End If
        End If
        '
    End Sub
    ''' <summary>
    ''' Checks the finished text when the editor loses focus. Field codes used for totals raise a
    ''' message but leave Cancel False, so the code is still accepted. A non-numeric amount is
    ''' replaced by "0", and Cancel keeps the user in the cell.
    ''' </summary>
    Private Sub ThisControl_Validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        '
        Dim EntryType As String = sender.tag.ToString().Substring(0, 1)
        '
        If EntryType = "T" Then 'numeric only!
            '
            Dim FieldText As String = sender.text
            ' check for the following that must NOT usually have the DGV...
            If FieldText = "2599" Or FieldText = "3499" Or _
               FieldText = "3620" Or FieldText = "3640" Or FieldText = "3849" Or _
               FieldText = "1300" Or FieldText = "2180" Or FieldText = "2780" Or FieldText = "3260" Then
                '
                Common.RemoteClass.ShowMessageBox("Field code " + FieldText + " is used for totals and should not be entered here.", "")
                e.Cancel = False
            End If
            '
        ElseIf EntryType = "C" Then 'numeric only!
            If Not IsNumeric(sender.text) Then
                sender.text = "0"
                e.Cancel = True
            End If
        ElseIf EntryType = "D" Then
            If Not IsDate(sender.text) Then
                sender.text = ""
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        Debug.Assert(False, "Note to Sam: UserDeletedRow unexpectedly DOES get executed.")

        ' Recalculates, resizes the grid and lays out the panels again, then scrolls back to the
        ' first row's field code cell.
        If Loading Then Exit Sub
        Dim dgv As DataGridView = sender
        InternalCalculations()
        ResizeGridHeight(dgv)
        RepositionPanels(Me.PageNumber)
        '* need to move focus...
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub
    ''' <summary>
    ''' Handles the grid's own row deletion. It asks for confirmation and cancels the deletion if it
    ''' is refused. Otherwise it deletes the stored row, matched by company, section and line
    ''' number, and refreshes the totals and layout.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        '
        Debug.Assert(False, "Note to Sam: UserDeletingRow unexpectedly DOES get executed.")
        '
        If Loading Then Exit Sub
        '
        Dim dgv As DataGridView = sender
        Dim section As String
        Dim command As String
        '
        section = dgv.Tag
        If Not Confirm(String.Format(Common.RatesConstants.TextDeleteCurrentRowFromSection, SectionDescription(section)), Common.RatesConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
        Else
            command = "delete from T5013S100GB where companynumber = '" + Me.CompanyNumber + "' and sectioncode = '" + dgv.CurrentRow.Cells(Col_SectionCode).Value.ToString + "' and linenumber = " + dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString
            Me.DTCrudx.ExecuteSQL(command, False)

            Me.DTCrudx.CloseConnection()
            InternalCalculations()
            ResizeGridHeight(dgv)
            RepositionPanels(Me.PageNumber)
        End If
        '
    End Sub

    ''' <summary>
    ''' Deletes the current row on Ctrl+D or Delete. The sender may be the grid or its editing text
    ''' box. The text box's parent is the grid's editing panel, and that panel's parent is the grid.
    ''' </summary>
    Private Sub UserDeletingRow2(ByVal sender As Object)

        '* This is the code to allow the deletion (like the old one)
        '* BUT might be a text box...
        Dim dgv As DataGridView
        If TypeOf sender Is DataGridView Then
            dgv = CType(sender, DataGridView)
        ElseIf TypeOf sender Is TextBox Then
            Dim tb As TextBox = sender
            dgv = tb.Parent.Parent
        Else
            RemoteClass.ShowMessageBox("Unexpected event for control type " & TypeName(sender), "")
            Exit Sub
        End If
        '

        Dim section As String
        Dim command As String
        '
        section = dgv.Tag
        If dgv.CurrentRow Is Nothing Then
            '* this is a bad situation... but we can avoid the crash.
        Else
            ' The new row has no database row behind it, so there is nothing to delete.
            If dgv.CurrentRow.Index = dgv.NewRowIndex Then
                '* the "new" row can't be deleted
                Exit Sub
            End If

            If Not Confirm(String.Format(Common.RatesConstants.TextDeleteCurrentRowFromSection, SectionDescription(section)), Common.RatesConstants.TextDeleteCurrentRow) Then
                Exit Sub
            End If

            ' The stored row is matched by company, section and line number from the hidden cells
            ' of the current row.
            command = "delete from T5013S100GB where companynumber = '" + Me.CompanyNumber + "' and sectioncode = '" + dgv.CurrentRow.Cells(Col_SectionCode).Value.ToString + "' and linenumber = " + dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString
            Me.DTCrudx.ExecuteSQL(command, False)

            Me.DTCrudx.CloseConnection()
            ' The grid row is removed before InternalCalculations runs, so the totals no longer
            ' include it.
            dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
            InternalCalculations()
            ResizeGridHeight(dgv)
            RepositionPanels(Me.PageNumber)
        End If
    End Sub

    ''' <summary>
    ''' Adds an amount to a group total when its field code is one of the listed sub-codes. For
    ''' example, rows with code 1301 = 100 and 1303 = 50 give _Amt1300 = 150. Codes 3580 and 3600
    ''' are summed alone. Any other code, or a code with extra characters, adds nothing.
    ''' </summary>
    Private Sub specialAdditions(ByVal accountNumber As String, _
                                 ByVal amount As Double)
        '*Handle the special cases...

        Select Case accountNumber
            Case "1301", "1302", "1303", "1304"
                Me._Amt1300 = Me._Amt1300 + amount
            Case "2181", "2182", "2183", "2184"
                Me._Amt2180 = Me._Amt2180 + amount
            Case "2781", "2782", "2783", "2784"
                Me._Amt2780 = Me._Amt2780 + amount
            Case "3261", "3262", "3263", "3264"
                Me._Amt3260 = Me._Amt3260 + amount
            Case "3580"
                Me._Amt3580 = Me._Amt3580 + amount
            Case "3600"
                Me._Amt3600 = Me._Amt3600 + amount
        End Select
    End Sub
    ''' <summary>
    ''' Resets all _Amt totals and sums the Amount column of each section grid into its section
    ''' total. Each row also goes through specialAdditions. When not loading, a displayed form
    ''' writes the results into the footer grids.
    ''' </summary>
    Public Sub InternalCalculations()


        Try
            Me.Calculating = True

            Me._Amt1300 = 0
            Me._Amt2180 = 0
            Me._Amt2780 = 0
            Me._Amt3260 = 0
            Me._Amt3580 = 0
            Me._Amt3600 = 0

            '*Ok, just procedural code now...

            Me._Amt2599 = 0
            Me._Amt3499 = 0
            Me._Amt3620 = 0
            Me._Amt3640 = 0
            Me._Amt3849 = 0

            ' Rows 0 to NewRowIndex - 1 leave out the blank new row at the end. If a grid has no
            ' new row, NewRowIndex is -1 and nothing is summed for it.
            For I As Integer = 0 To DGV_A.NewRowIndex - 1
                Me._Amt2599 = Me._Amt2599 + Common.Globals.IfNull(DGV_A.Item(Col_Amount, I).Value, 0)
                specialAdditions(Common.Globals.IfNull(DGV_A.Item(Col_FieldCode, I).Value, ""), Common.Globals.IfNull(DGV_A.Item(Col_Amount, I).Value, 0))
            Next
            For I As Integer = 0 To DGV_L.NewRowIndex - 1
                Me._Amt3499 = Me._Amt3499 + Common.Globals.IfNull(DGV_L.Item(Col_Amount, I).Value, 0)
                specialAdditions(Common.Globals.IfNull(DGV_L.Item(Col_FieldCode, I).Value, ""), Common.Globals.IfNull(DGV_L.Item(Col_Amount, I).Value, 0))
            Next
            For I As Integer = 0 To DGV_M.NewRowIndex - 1
                Me._Amt3620 = Me._Amt3620 + Common.Globals.IfNull(DGV_M.Item(Col_Amount, I).Value, 0)
                specialAdditions(Common.Globals.IfNull(DGV_M.Item(Col_FieldCode, I).Value, ""), Common.Globals.IfNull(DGV_M.Item(Col_Amount, I).Value, 0))
            Next
            For I As Integer = 0 To DGV_R.NewRowIndex - 1
                Me._Amt3849 = Me._Amt3849 + Common.Globals.IfNull(DGV_R.Item(Col_Amount, I).Value, 0)
                specialAdditions(Common.Globals.IfNull(DGV_R.Item(Col_FieldCode, I).Value, ""), Common.Globals.IfNull(DGV_R.Item(Col_Amount, I).Value, 0))
            Next
            ' For example, liabilities of 1000 and partners' capital of 500 give 3640 = 1500.
            Me._Amt3640 = Me._Amt3499 + Me._Amt3620

            ' The footers exist only on a displayed form. Cell (2, n) is the Amount column of
            ' footer row n.
            If Not Loading And ToBeDisplayed Then
                DGV_AFoot(2, 0).Value = Me._Amt2599
                DGV_LFoot(2, 0).Value = Me._Amt3499
                DGV_MFoot(2, 0).Value = Me._Amt3620
                DGV_MFoot(2, 1).Value = Me._Amt3640
                DGV_RFoot(2, 0).Value = Me._Amt3849
                DGV_1300Foot(2, 0).Value = Me._Amt1300
                DGV_2180Foot(2, 0).Value = Me._Amt2180
                DGV_2780Foot(2, 0).Value = Me._Amt2780
                DGV_3260Foot(2, 0).Value = Me._Amt3260
            End If
            '
        Catch ex As Exception
            ' An error is shown under the caption "S100.InternalCalculations". The Finally block
            ' clears Calculating even when an error occurs.
            Common.RemoteClass.ShowMessageBox(ex.Message, "S100.InternalCalculations")
        Finally
            Me.Calculating = False

        End Try
    End Sub
    '
    '------------------------------

    Public Sub ZeroTotals()
        '
    End Sub
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        ' Always reports the record as valid, so the isValid(True) call in the calculation pass
        ' changes nothing.
        Return True
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Returns "X" for every property name.
        Return "X"
    End Function
    '
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        '
        Dim cm As New Common.Globals2.CalculationMappings("T5013s100", "_INTERNAL_", "")
        ' Gives the same mapping to "_INTERNAL_" for any field name.
        Return cm
        '
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String) ' NB must be a combo because it already exists on the toolstrip
        ' This form offers no sort options, so the toolstrip combo is just emptied.
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        'a byproduct of old style printing
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        ' Reverts through RevertSlip(False).
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    '
    Public Sub InitFieldsDef()
        ' Sets the company back to the current one.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
            '
        End If
    End Sub
    Public Sub Dispose()
        ' Suspended is set before DisposeMe, so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData return early from then on.
        Suspended = True
        DisposeMe()
    End Sub
    '
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        '
        SS.Enabled = False 'ensure RWT does not fire in the new company number
        ' The grids are rebound to the rows of the new company number.
        RecreateAllDGVs()
        '
    End Sub
    ''' <summary>
    ''' Runs the full calculation pass. It stops early when focus loss is being ignored, when there
    ''' is no current company, or when the form or company control is suspended. On the first pass
    ''' it builds the grids and fills the page heading fields. It then totals the grids, refreshes
    ''' the display, raises DataChangedEvent and saves the row with UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        '
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        '
        Dim Timer As Common.OurTimer = New Common.OurTimer
        '
        Timer.StartTimer()
        Timer.RestartTimer()
        '
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", String.Concat("Suspend DoCalculationsOnThisDataEntryForm " + Me.TableName, " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", String.Concat("Enter DoCalculationsOnThisDataEntryForm " + Me.TableName, " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        '******************************************************************************
        '*** exclude those calls which are used for display purposes in this sequence 
        If AutoAddAtEof Then
        End If

        '** exclude those calls which are used for display purposes in this sequence 
        If PickListOn Then
        End If

        isValid(True)
        '
        '******************************************************************************
        '* Do the actual calcs...
        '******************************************************************************
        '
        If Loading Then
            ' A hidden instance needs a form to hold its grids, and CreateDGV adds them to VBForm.
            If Not ToBeDisplayed AndAlso VBForm Is Nothing Then VBForm = New Form
            ' Loading is True only before the first pass, so the grids are built once. Later
            ' rebuilds go through RecreateAllDGVs.
            CreateAllDGVs() 'there is no recalculate (yet), so use this
        End If
        '
        CheckCompanyObject(True)
        '
        If ToBeDisplayed Then
            '*Why not just move all the DGVs up?
            '*NO!... that would make view zoom funny!

            Dim Summary As New T5013Summary(True, False)
            Dim PageNum As Integer

            ' The associated T5013 summary supplies the year end shown in the page heading.
            Summary = CType(GetAssociatedSummaryObject(Summary), T5013Summary)

            ' Only page 1 has heading fields: company name, the partnership account number and the
            ' formatted year end.
            For PageNum = 1 To 1
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, PageNum)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, PageNum)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, PageNum)
                UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(Summary._YearEnd, BoxType.Numeric_Text_box, "DE"), PageNum)
            Next
        End If

        ' Loading is cleared before this call, so on the first pass it also writes the footer
        ' cells. It does fill the _Amt fields before UpdateRow.
        Loading = False
        ' Because Loading is already False here, a displayed form also gets its footer cells
        ' written on this pass.
        InternalCalculations()
        '
        LoadedOnce = True
        '
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' The event is raised before UpdateRow, so forms that react to it repopulate before this
        ' record is saved.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update) 'cause all related forms to repopulate
        '
        SS.Enabled = False 'disable RWT before update
        ' SS.Enabled is cleared just before the record is written.
        UpdateRow(Me)
        '
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + Me.TableName + " ( " + Timer.ElapsedTimeAsString() + ")")
        '
    End Sub
    '
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        '
        Dim Timer As Common.OurTimer = New Common.OurTimer
        '
        Timer.StartTimer()
        Timer.RestartTimer()
        '
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", String.Concat("Suspend UpdateDependentData " + Me.TableName, " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", String.Concat("Enter UpdateDependentData " + Me.TableName, " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        '
        DoCalculationsOnThisDataEntryForm("")
        ' The calculation pass above already ends in UpdateRow, so the record is written again
        ' here.
        UpdateRow(Me)
        '
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + Me.TableName + " ( " + Timer.ElapsedTimeAsString() + ")")
        '
    End Sub
    '
    Public Sub Activated(ByVal declass As Object)
        ' A set IgnoreLoseFocus flag is cleared and this single activation is skipped.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        '
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded into the class.
        If DataLoadedInClass Then RefreshFromDatabase()
        '
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ' Recalculates and saves before committing the shared P connection.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' Deletes this company's lines that have an empty field code and a zero amount, such as
        ' lines started in CellChanged and left blank.
        Dim cmd2 As String = "Delete From T5013S100GB WHERE CompanyNumber = '" + CompanyNumber + "' AND FieldCode = '' AND Amount=0"
        Me.DTCrudx.ExecuteSQL(cmd2, False)
        ' FormIsClosing is set before the commit runs.
        FormIsClosing = True 'stops all events firing in forms
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    '
    Public Sub Opening()
        ' SS.Enabled is cleared when the form opens.
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()

    End Sub
    '
    Public Sub BeforeNavigate()
        '

    End Sub
    '
    Public Sub BeforeAdd()
        ' Fields are reset to their starting values and then to the defaults in InitFieldsDef,
        ' which sets the current company.
        InitFields()
        InitFieldsDef() 'use this to reset fields to certain defaults
    End Sub
    '
    Public Sub BeforeDelete()
        '
    End Sub
    '
    Public Sub AfterDelete()
        '
    End Sub
    '
    Public Sub PageChanging()
        '
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Holds a single Enabled flag. Being a structure, SS needs no New before its flag is set.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Handles the calculate command. If _Overrides holds anything besides commas, the user is
    ''' asked whether to clear it; ",," counts as empty. It then runs a calculation pass, refreshes
    ''' the display and reports completion.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************
        '* This code is invoked by run-time code from the DF subsystem to
        '* execute whatever code HAS to be executed at the form level.
        '
        If Not _Overrides.Replace(",", "") = "" Then
            If Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        '
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")

        RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")


    End Sub
    ''' <summary>
    ''' Opens T5013S100_CommonCodes.pdf from PDFFormsDir with the shell's default program, and shows
    ''' a message if that fails.
    ''' </summary>
    Public Sub CodeBlock8(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************
        '* This code is invoked by run-time code from the DF subsystem to
        '* execute whatever code HAS to be executed at the form level.

        '*Just open the PDF

        Try
            Dim ProcessStartInfo As New System.Diagnostics.ProcessStartInfo
            ProcessStartInfo.UseShellExecute = True
            ProcessStartInfo.FileName = PDFFormsDir + "T5013S100_CommonCodes.pdf"
            System.Diagnostics.Process.Start(ProcessStartInfo)
        Catch ex As Exception
            RemoteClass.ShowMessageBox("Unable to open page 2 of Sch 100.", "")
        End Try

    End Sub
    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************
        '* This code is invoked by run-time code from the DF subsystem to
        '* execute whatever code HAS to be executed at the form level.
        '*
        VBForm.close()

    End Sub

    ''' <summary>
    ''' Opens the T5013 summary form at the page its summary object is currently on.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************
        '* This code is invoked by run-time code from the DF subsystem to
        '* execute whatever code HAS to be executed at the form level.
        '*
        Dim Summary As New T5013Summary(True, False)
        Dim nPageNum As Integer
        Summary = CType(GetAssociatedSummaryObject(Summary), T5013Summary)
        nPageNum = Summary.PageNumber

        RemoteClass.OpenFormRequest("T5013SUM", nPageNum, -1)
    End Sub

    '
End Class
