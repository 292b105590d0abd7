' Runs the data-entry form for T5013 Schedule 52. It has four editable grids, sections A1 to A4,
' each bound to the current company's rows of the T5013S52GB table, and each has a read-only
' one-row footer of column totals. CreateAllDGVs builds the grids once. The CellChanged handlers
' write each edited cell back to the database with an insert for a new line and an update per
' cell, and the delete handlers remove rows the same way. After each change InternalCalculations
' re-sums the grids into the _Total_ fields, fills the footers and derives the penalty amounts.
' DoCalculationsOnThisDataEntryForm wraps that with first-time grid creation, header filling,
' display refresh and UpdateRow. The shared Loading, AddingLineToDGV and Calculating flags stop
' the grids' own change events from re-entering this logic.
#Region "Imports"
Imports System.ComponentModel
Imports Common
Imports Common.Globals
#End Region

''' <summary>
''' TableName, CompanyNumber, the _Total_ and penalty fields, ToBeDisplayed, VBForm, DTCrudx and the
''' page and refresh helpers used here are not declared in this class, so they come from the base
''' class or from the imported Common modules.
''' </summary>
Public Class T5013S52Schedule
    Inherits T5013S52_Schedule_Fields

#Region "Windows Code"

#Region "Variables and constants I add and a lot of windows generated code"

    ''' <summary>
    ''' Starts True so the CellChanged and row-delete handlers ignore the change events fired while
    ''' grids are created and bound. The first DoCalculationsOnThisDataEntryForm clears it.
    ''' RecreateAllDGVs sets and clears it around a company change, and Opening sets it again.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Set at the end of the first calculation pass. CreateDGV_Footer adds its columns and its row
    ''' of zeros only while this is False, so a footer built a second time does not get duplicate
    ''' columns.
    ''' </summary>
    Private LoadedOnce As Boolean
    ''' <summary>
    ''' True while a CellChanged handler fills default values into a brand-new row. Each of those
    ''' cell assignments raises CellValueChanged again, and this flag makes the nested calls return
    ''' at once instead of inserting the line a second time.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' True only while InternalCalculations runs, and reset in its Finally block. The CellChanged
    ''' handlers test it to skip starting a second full calculation pass.
    ''' </summary>
    Private Calculating As Boolean
    Private StyleOverridden As New DataGridViewCellStyle
    Private StyleNotOverridden As New DataGridViewCellStyle
    ''' <summary>
    ''' Base width unit. The identification column gets twice this (200 px) and every other data or
    ''' footer column gets it once (100 px), and the footer's Left offset is derived from it.
    ''' </summary>
    Private StdColWidth As Integer = 100
    ''' <summary>
    ''' Row height given to every grid's RowTemplate. ResizeGridHeight multiplies it by the row
    ''' count, so grids grow one row at a time instead of scrolling.
    ''' </summary>
    Private StdRowHeight As Integer = 22
    ''' <summary>
    ''' Distance of each grid from its panel's left edge. CreateDGV_Footer adds RowHeadersWidth to
    ''' this same margin so that footer cells sit under the money columns of the grid above.
    ''' </summary>
    Private LeftMargin As Integer = 10
    Private RowHeadersWidth As Integer = 24
    ''' <summary>
    ''' Never assigned in this class, so it keeps its default of False and DGVProperties passes that
    ''' to every grid.
    ''' </summary>
    Private AllowUserToResizeColumns As Boolean
    ''' <summary>
    ''' Rebuilt by CreateDGV_Populate1. The same list forms the SELECT column list, so its order is
    ''' the bound grid's column order. CellChanged_Type1 turns a column index back into a database
    ''' field name by indexing this list.
    ''' </summary>
    Private ColumnList_Type1 As ArrayList ' collection of field names correlating with column numbers starting with zero in the displayed datagridview
    Private ColumnList_Type2 As ArrayList ' collection of field names correlating with column numbers starting with zero in the displayed datagridview
    Private ColumnList_Type3 As ArrayList ' collection of field names correlating with column numbers starting with zero in the displayed datagridview

#End Region

    ''' <summary>
    ''' One footer grid per section, holding a single row of totals. They are created only when the
    ''' form is displayed, and InternalCalculations writes into them.
    ''' </summary>
    Private dgv_A1Foot As New DataGridView
    Private dgv_A2Foot As New DataGridView
    Private dgv_A3Foot As New DataGridView
    Private dgv_A4Foot As New DataGridView

    ''' <summary>
    ''' Each main grid is replaced by the matching CreateDGV_TypeN call, which takes it ByRef and
    ''' assigns a new DataGridView. The grid that ends up in this field is therefore the one with
    ''' the event handlers attached.
    ''' </summary>
    Private dgv_A1 As New DataGridView
    Private dgv_A2 As New DataGridView
    Private dgv_A3 As New DataGridView
    Private dgv_A4 As New DataGridView

    ' !!! If you change these, UPDATE THE WritingXMLfile and ReadingXMLfile in DGVs_Calendar !!!
    Private TypeX_Col_ID As Integer = 0
    ''' <summary>
    ''' The four key columns are the first four entries of every ColumnList. They stay hidden in the
    ''' grid, and their cell values supply the company, section and line number in the WHERE clause
    ''' of each update and delete.
    ''' </summary>
    Private TypeX_Col_SectionCode As Integer = 1
    Private TypeX_Col_LineNumber As Integer = 2
    Private TypeX_Col_CompanyNumber As Integer = 3

    ' I am using fields for these so they are easier to swap around without all sorts of side effects in code
    Private Type1_Col1 As Integer = 4
    ''' <summary>
    ''' Indexes 4 to 8 follow ColumnList_Type1 after the keys: Identification, Date, RenouncedCEE,
    ''' RenouncedCDE and PortionIntFreeCEE. Changing a number here also changes which field a
    ''' CellChanged update writes.
    ''' </summary>
    Private Type1_Col2 As Integer = 5
    Private Type1_Col3 As Integer = 6
    Private Type1_Col4 As Integer = 7
    Private Type1_Col5 As Integer = 8

    ''' <summary>
    ''' Indexes 4 to 7 follow ColumnList_Type2 after the keys: Identification, Date, then two
    ''' amounts. For A2 the amounts are AssistanceCEE and AssistanceCDE; for A3 they are ExpensesITC
    ''' and PortionIntFreeITC.
    ''' </summary>
    Private Type2_Col1 As Integer = 4
    Private Type2_Col2 As Integer = 5
    Private Type2_Col3 As Integer = 6
    Private Type2_Col4 As Integer = 7

    ''' <summary>
    ''' Indexes 4 to 8 follow ColumnList_Type3: Identification, then the four province expense
    ''' fields shown under the BC, SK, MB and ON headers. Type3 has no date column.
    ''' </summary>
    Private Type3_Col1 As Integer = 4
    Private Type3_Col2 As Integer = 5
    Private Type3_Col3 As Integer = 6
    Private Type3_Col4 As Integer = 7
    Private Type3_Col5 As Integer = 8

#Region "Textbox editing control"
    ''' <summary>
    ''' The text box the grid is showing for the cell now being edited, captured in the
    ''' EditingControlShowing handlers. Because it is WithEvents, the KeyPress and Validating
    ''' handlers below follow whichever box is current. Setting it to Nothing detaches them for
    ''' columns with no input rule.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    Private OldText As String = ""
#End Region 'Textbox editing control

#Region "EventHandlers"
    ''' <summary>
    ''' Raised at the end of every DoCalculationsOnThisDataEntryForm with ActionType.DataEntry,
    ''' carrying this table's name.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region 'EventHandlers

    ''' <summary>
    ''' Holds only an Enabled flag. Opening, CompanyNumberChanged2 and the end of each calculation
    ''' pass set it False, and InitFieldsDef tests it.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Private SS As Snapshot

#End Region

    ''' <summary>
    ''' With isDirect the instance is a hidden helper created by other code, using either the shared
    ''' persistent connection (isDirectPersistent) or a local connection opened in the Closed state.
    ''' Without it, the instance backs the visible form: it updates on a background worker, links
    ''' the T5013SUM summary form, and hooks the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, _
         Optional ByVal isDirectPersistent As Boolean = False)

        TableName = "T5013S52"
        ' Records are keyed by CompanyNumber alone, so there is one T5013S52 record per company.
        ' Its detail lines live in T5013S52GB, separated by SectionCode and LineNumber.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S52_ID"
        FormTitle = "T5013 Schedule 52"
        AutoAddAtEof = False
        InitFields()

        'Add all forms that reference this class
        AssociatedForms.Clear()
        ' The hidden path sets ToBeDisplayed False, which later makes grid creation add grids
        ' straight to VBForm and skips footers, header filling and display refresh.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else 'Local connection
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            ' Registering T5013SUM as an associated form lets GetAssociatedSummaryObject later
            ' hand back the summary instance used for the header fields and for jumps to the
            ' summary form.
            AssociatedForms.Add("T5013SUM")
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' BeforeAdd resets the fields and the company number before a new record. AfterAdd has
            ' an empty body.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ' Debug trace marking whether this instance is visible or hidden.
        ProgrammersModeVariables.myDebugLine("New" & "DECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub 'New


    ''' <summary>
    ''' Binds the record to the company that is current when setup runs.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' deDriver is late-bound. For "T5013SUM" it creates a hidden summary instance, links it back
    ''' to "T5013", and registers it and its event handlers with the driver. Any other string does
    ''' nothing.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "T5013SUM" Then
            Dim TS As New T5013Summary(True, False)
            TS.AssociatedForms.Add("T5013")
            deDriver.Add(TS)
            deDriver.AddEventHandlersForHiddenClasses(TS)
        End If
    End Sub

    Public Sub Setup3()
    End Sub

#Region "Custom Methods"

#Region "DGV"

#Region "All DGVs"
    ''' <summary>
    ''' Builds all four section grids and, when displayed, their footers on page 1. Grids go in
    ''' panels 5, 7, 9 and 11 and footers in 6, 8, 10 and 12. The footer column counts 3, 2, 2 and 4
    ''' match the money columns in each section. A2 and A3 share the Type2 builder and differ only
    ''' by section code.
    ''' </summary>
    Public Sub CreateAllDGVs()
        ' try to prevent reader/datasets has been closed error
        DT.DataAccessInterface.CloseAllConnections(False)

        ' Grids are created before footers, and RepositionPanels runs last, because panel layout
        ' depends on the grid heights that ResizeGridHeight sets during creation.
        CreateDGV_Type1(dgv_A1, "A1", 1, 5)
        CreateDGV_Type2(dgv_A2, "A2", 1, 7)
        CreateDGV_Type2(dgv_A3, "A3", 1, 9)
        CreateDGV_Type3(dgv_A4, "A4", 1, 11)

        If ToBeDisplayed Then
            CreateDGV_Footer(dgv_A1Foot, "A1", 1, 6, 3)
            CreateDGV_Footer(dgv_A2Foot, "A2", 1, 8, 2)
            CreateDGV_Footer(dgv_A3Foot, "A3", 1, 10, 2)
            CreateDGV_Footer(dgv_A4Foot, "A4", 1, 12, 4)
        End If

        If ToBeDisplayed Then RepositionPanels(1)

    End Sub

#End Region 'All DGVs

#Region "Footers"
    'section is A1
    Private Sub CreateDGV_Footer(ByRef dgv As DataGridView, section As String, pageNumber As Integer, panelNumber As Integer, ColumnCount As Integer)
        ' Places a disabled one-row totals grid in the named panel and offsets it right so its
        ' cells fall under the money columns of the section grid. The columns, zero row and colour
        ' are added only before the first calculation pass (LoadedOnce False).
        Dim defaultColour As Color = Color.White
        Dim Width As Integer
        If ToBeDisplayed Then 'False When Deciding whether to load Forms). 
            ' Finds the Panel named BF_Master plus the page number, then the child named BF_1 plus
            ' the panel number. Page 1, panel 6 gives BF_MASTER1 and BF_16, compared in upper
            ' case, and the grid is added to that child.
            For Each ctl In VBForm.controls
                If ctl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper() = ("BF_Master" & PageNumber.ToString()).ToUpper Then
                        For Each ctl2 In ctl.controls
                            If ctl2.name.ToString().ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                defaultColour = ctl2.backcolor
                                'controls in the small panel objects
                                ctl2.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            ' With no visible form the grid still needs a parent control, so it goes directly on
            ' VBForm.
            VBForm.controls.add(dgv)
        End If

        dgv.CreateControl()
        dgv.BringToFront()
        dgv.Top = 0

        ' Width is the space the footer skips before its first cell. A1 (3 columns, case 1) and A2
        ' or A3 (2 columns, case 0) skip 300 px, the identification and date columns. A4 (4
        ' columns, case 2) skips 200 px, because Type3 has no date column.
        Width = StdColWidth * 2                    'Note last column is always next page
        Select Case ColumnCount - 2
            Case 0
                Width = StdColWidth * 3          ' 1 column
            Case 1
                Width = StdColWidth * 3          ' 2 columns
            Case 2
                Width = StdColWidth * 2          ' 3 columns
        End Select
        ' For A1: 10 + 24 + 300 - 1 = 333, one pixel left of where the first money column starts
        ' after the margin, row headers, 200 px identification column and 100 px date column. For
        ' A4: 10 + 24 + 200 - 1 = 233.
        dgv.Left = LeftMargin + RowHeadersWidth + Width - 1

        'SetDGVProperties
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

        ' Disabled and out of the tab order so the totals cannot be focused or edited.
        ' InternalCalculations is the only code that writes into them.
        dgv.Enabled = False
        dgv.TabStop = False

        ' The "FOOT" in this name is what ResizeGridHeight and ResizeGridWidth look for when they
        ' leave out column-header height and row-header width.
        dgv.Name = "FOOT_" & section
        dgv.ScrollBars = ScrollBars.None


        With dgv
            ' The column and row setup runs only before the first calculation pass, so a later
            ' call with the same grid does not add a second set of columns.
            If Not LoadedOnce Then          'first time only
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

                ' Each Rows.Add passes one "0.00" per column. ColumnCount 2 gives two values, 3
                ' gives three, and 4 (case 2) gives four, so the single totals row starts at zero
                ' in every cell.
                Select Case ColumnCount - 2
                    Case 0
                        .Rows.Add("0.00", "0.00")         ' 1 column
                    Case 1
                        .Rows.Add("0.00", "0.00", "0.00")  ' 2 columns
                    Case 2
                        .Rows.Add("0.00", "0.00", "0.00", "0.00")              ' 3 columns
                End Select

                'Set background color
                For i As Integer = 0 To .ColumnCount - 1
                    ' WhiteSmoke sets the totals apart from the white data cells of the section
                    ' grids.
                    .Columns(i).DefaultCellStyle.BackColor = Color.WhiteSmoke
                Next
            End If
        End With
        ' For a 3-column footer the height is 0 + 1 * 22 + 3 = 25 and the width is 0 + 300 + 0 + 2
        ' = 302.
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub
#End Region 'Footers

#End Region 'DGV

#Region "DgvProperties type1"
    ''' <summary>
    ''' Sets widths, headers, formats and alignment by column index. It must run after
    ''' CreateDGV_Populate1 has bound the table, because the columns exist only once the DataSource
    ''' has generated them.
    ''' </summary>
    Private Sub DGVColumnProperties1(dgv As DataGridView, section As String)
        With dgv

            .Columns(Type1_Col1).Width = StdColWidth * 2
            .Columns(Type1_Col1).HeaderText = Globals.EF("Identification number", "Numéro d'identification")
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col2).Width = StdColWidth
            ' The header has a second line showing the expected date layout, which is why the
            ' caller runs AutoResizeColumnHeadersHeight after these properties.
            .Columns(Type1_Col2).HeaderText = Globals.EF("Effective date of renunciation", "Date d'entrée en vigueur de la renonciation") & vbCrLf & "YYYY/MM/DD"
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' This format applies only when the bound value is a date type. Text already in the
            ' cell is shown as is.
            .Columns(Type1_Col2).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type1_Col3).Width = StdColWidth
            .Columns(Type1_Col3).HeaderText = Globals.EF("Canadian exploration expense (CEE)", "Frais d'exploration au Canada (FEC)")
            .Columns(Type1_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col4).Width = StdColWidth
            .Columns(Type1_Col4).HeaderText = Globals.EF("Canadian development expense", "Frais d'aménagement au Canada")
            .Columns(Type1_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type1_Col5).Width = StdColWidth
            .Columns(Type1_Col5).HeaderText = Globals.EF("Portion of any reduction subject to an interest-free period - CEE", "Partie d'une réduction donnant lieu à une période sans intérêt – FEC")
            .Columns(Type1_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            'invisible columns so key fields don't disappear when you delete all lines in grid
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False
        End With
    End Sub
#End Region 'DgvProperties

#Region "DgvProperties type 2"
    ''' <summary>
    ''' Shared by A2 and A3. The identification and date columns are the same in both, and the two
    ''' amount headers change by section to match the fields CreateDGV_Populate2 selected.
    ''' </summary>
    Private Sub DGVColumnProperties2(dgv As DataGridView, section As String)
        'A2 and A3 are TYPE2

        With dgv
            .Columns(Type2_Col1).Width = StdColWidth * 2
            .Columns(Type2_Col1).HeaderText = Globals.EF("Identification number", "Numéro d'identification")
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col2).Width = StdColWidth
            .Columns(Type2_Col2).HeaderText = Globals.EF("Date of entitlement", "Date du droit") & vbCrLf & "YYYY/MM/DD"
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(Type2_Col2).DefaultCellStyle.Format = "yyyy/MM/dd"

            .Columns(Type2_Col3).Width = StdColWidth
            ' Any section other than A2 gets the mining-only texts, so only A3 reaches the Else
            ' branches.
            If section = "A2" Then
                .Columns(Type2_Col3).HeaderText = Globals.EF("Canadian exploration expense", "Frais d'exploration au Canada")
            Else        'Mining only
                .Columns(Type2_Col3).HeaderText = Globals.EF("Canadian exploration expense (mining only)", "Frais d'exploration au Canada (exploration minière seulement)")
            End If
            .Columns(Type2_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col4).Width = StdColWidth
            If section = "A2" Then
                .Columns(Type2_Col4).HeaderText = Globals.EF("Canadian development expense", "Frais d'aménagement au Canada")
            Else        'Mining only
                .Columns(Type2_Col4).HeaderText = Globals.EF("Portion subject to an interest-free period", "Partie donnant lieu à une période sans intérêt")
            End If
            .Columns(Type2_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            'invisible columns so key fields don't disappear when you delete all lines in grid
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False

        End With
    End Sub
#End Region 'DgvProperties

#Region "DgvProperties type 3"
    ''' <summary>
    ''' Used for A4 only. After the identification column come four amount columns with
    ''' province-code headers, in the order of ColumnList_Type3.
    ''' </summary>
    Private Sub DGVColumnProperties3(dgv As DataGridView, section As String)
        'A4 is TYPE3
        With dgv
            .Columns(Type3_Col1).Width = StdColWidth * 2
            .Columns(Type3_Col1).HeaderText = Globals.EF("Identification number", "Numéro d'identification")
            .Columns(Type3_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type3_Col2).Width = StdColWidth
            .Columns(Type3_Col2).HeaderText = "BC"
            .Columns(Type3_Col2).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type3_Col3).Width = StdColWidth
            .Columns(Type3_Col3).HeaderText = "SK"
            .Columns(Type3_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type3_Col4).Width = StdColWidth
            .Columns(Type3_Col4).HeaderText = "MB"
            .Columns(Type3_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type3_Col5).Width = StdColWidth
            .Columns(Type3_Col5).HeaderText = "ON"
            .Columns(Type3_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            'invisible columns so key fields don't disappear when you delete all lines in grid
            .Columns(TypeX_Col_ID).Visible = False
            .Columns(TypeX_Col_SectionCode).Visible = False
            .Columns(TypeX_Col_LineNumber).Visible = False
            .Columns(TypeX_Col_CompanyNumber).Visible = False
        End With
    End Sub
#End Region 'DgvProperties

#Region "Populate Type1"

    Private Sub CreateDGV_Populate1(dgv As DataGridView, section As String)

        ColumnList_Type1 = New ArrayList
        ColumnList_Type1.Add("T5013S52GB_ID")
        ColumnList_Type1.Add("SectionCode")
        ColumnList_Type1.Add("LineNumber")
        ColumnList_Type1.Add("Companynumber")
        ColumnList_Type1.Add("Identification")
        ColumnList_Type1.Add("Date")
        ColumnList_Type1.Add("RenouncedCEE")
        ColumnList_Type1.Add("RenouncedCDE")
        ColumnList_Type1.Add("PortionIntFreeCEE")

        'populate the rows with existing data
        Dim Ds As New DataSet
        Dim strSql As String
        Try
            Dim strComma As String = ""
            Dim strList As String = ""
            Dim strWork As String
            For Each strWork In ColumnList_Type1
                strList = strList & strComma & strWork
                strComma = ","
            Next
            ' For section A1 this gives "Select
            ' T5013S52GB_ID,SectionCode,LineNumber,Companynumber,Identification,Date,RenouncedCEE,RenouncedCDE,PortionIntFreeCEE
            ' from T5013S52GB where companynumber='…' and SectionCode ='A1' order by linenumber".
            ' Ordering by line number keeps the rows in the order they were entered.
            strSql = "Select " & strList & " from T5013S52GB where companynumber='" & CompanyNumber & "' and SectionCode ='" & section & "' order by linenumber"

            ' The code assumes CreateDataSet leaves the selected rows as the first table of Ds.
            ' That table becomes the grid's DataSource.
            DTCrudx.CreateDataSet(Ds, "T5013S52GB", strSql, Common.Globals.ConnectionAction.None)
            Dim tbl As DataTable = Ds.Tables(0)
            dgv.DataSource = tbl

        Catch ex As Exception
            ' A bare Throw re-raises the same exception with its stack trace, so a load failure
            ' reaches the caller unchanged.
            Throw
        End Try
    End Sub
#End Region 'Populate Type1
#Region "Populate Type2"

    ''' <summary>
    ''' Same pattern as CreateDGV_Populate1. The section decides which two amount fields follow
    ''' Identification and Date, so A2 and A3 grids bind different fields at the same column
    ''' positions.
    ''' </summary>
    Private Sub CreateDGV_Populate2(dgv As DataGridView, section As String)

        ColumnList_Type2 = New ArrayList
        ColumnList_Type2.Add("T5013S52GB_ID")
        ColumnList_Type2.Add("SectionCode")
        ColumnList_Type2.Add("LineNumber")
        ColumnList_Type2.Add("Companynumber")
        ColumnList_Type2.Add("Identification")
        ColumnList_Type2.Add("Date")
        ' A2 selects the assistance amounts and A3 the ITC amounts. These are the fields
        ' CellChanged_Type2 writes when a cell in column 6 or 7 changes.
        If section = "A2" Then
            ColumnList_Type2.Add("AssistanceCEE")
            ColumnList_Type2.Add("AssistanceCDE")
        ElseIf section = "A3" Then
            ColumnList_Type2.Add("ExpensesITC")
            ColumnList_Type2.Add("PortionIntFreeITC")
        End If

        'populate the rows with existing data
        Dim Ds As New DataSet
        Dim strSql As String
        Try
            Dim strComma As String = ""
            Dim strList As String = ""
            Dim strWork As String
            For Each strWork In ColumnList_Type2
                strList = strList & strComma & strWork
                strComma = ","
            Next
            strSql = "Select " & strList & " from T5013S52GB where companynumber='" & CompanyNumber & "' and SectionCode ='" & section & "' order by linenumber"

            DTCrudx.CreateDataSet(Ds, "T5013S52GB", strSql, Common.Globals.ConnectionAction.None)
            Dim tbl As DataTable = Ds.Tables(0)
            dgv.DataSource = tbl
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region 'Populate Type2
#Region "Populate Type3"

    ''' <summary>
    ''' Same pattern again, but with no Date field: the four province expense fields follow
    ''' Identification directly at indexes 5 to 8.
    ''' </summary>
    Private Sub CreateDGV_Populate3(dgv As DataGridView, section As String)
        'Type3

        ColumnList_Type3 = New ArrayList
        ColumnList_Type3.Add("T5013S52GB_ID")
        ColumnList_Type3.Add("SectionCode")
        ColumnList_Type3.Add("LineNumber")
        ColumnList_Type3.Add("Companynumber")
        ColumnList_Type3.Add("Identification")
        ColumnList_Type3.Add("ExpensesBCtaxCredit")
        ColumnList_Type3.Add("ExpensesSKtaxCredit")
        ColumnList_Type3.Add("ExpensesMBtaxCredit")
        ColumnList_Type3.Add("ExpensesONtaxCredit")

        'populate the rows with existing data
        Dim Ds As New DataSet
        Dim strSql As String
        Try
            Dim strComma As String = ""
            Dim strList As String = ""
            Dim strWork As String
            For Each strWork In ColumnList_Type3
                strList = strList & strComma & strWork
                strComma = ","
            Next
            strSql = "Select " & strList & " from T5013S52GB where companynumber='" & CompanyNumber & "' and SectionCode ='" & section & "' order by linenumber"

            DTCrudx.CreateDataSet(Ds, "T5013S52GB", strSql, Common.Globals.ConnectionAction.None)
            Dim tbl As DataTable = Ds.Tables(0)
            dgv.DataSource = tbl
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region 'Populate Type3

#Region "Recreate DGVs on CompaniesChanged "
    ''' <summary>
    ''' Loading stays True for the whole rebuild, so the CellValueChanged and delete events raised
    ''' while the grids rebind make no database writes.
    ''' </summary>
    Private Sub RecreateAllDGVs() 'when company changes
        'loading is to prevent cell changed event from firing on resets

        Loading = True
        RecreateDGV1(dgv_A1, "A1")
        RecreateDGV2(dgv_A2, "A2")
        RecreateDGV2(dgv_A3, "A3")
        RecreateDGV3(dgv_A4, "A4")
        Loading = False
    End Sub

    ''' <summary>
    ''' Unbinds the grid, then reloads the current company's rows for this section. Key columns are
    ''' hidden and column properties are applied again on the new columns, header height is fitted
    ''' to the multi-line headers, and the grid height and page layout are recalculated for the new
    ''' row count.
    ''' </summary>
    Private Sub RecreateDGV1(dgv As DataGridView, section As String) 'when company changes

        ' Clearing DataSource first drops the old binding, so the column settings that follow are
        ' applied to the columns generated from the new table.
        dgv.DataSource = Nothing
        CreateDGV_Populate1(dgv, section)
        'column 0 is ID, 1 section, 2 linenumber, 3 company number
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False

        DGVColumnProperties1(dgv, section)
        ' Header height is fitted after the header texts are set, so the two-line date headers are
        ' not clipped.
        dgv.AutoResizeColumnHeadersHeight()

        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub
    ''' <summary>
    ''' Same steps as RecreateDGV1, using the Type2 populate and column properties for A2 or A3.
    ''' </summary>
    Private Sub RecreateDGV2(dgv As DataGridView, section As String) 'when company changes
        dgv.DataSource = Nothing
        CreateDGV_Populate2(dgv, section)
        'column 0 is ID, 1 section, 2 linenumber, 3 company number
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False

        DGVColumnProperties2(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()

        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub
    ''' <summary>
    ''' Same steps as RecreateDGV1, using the Type3 populate and column properties for A4.
    ''' </summary>
    Private Sub RecreateDGV3(dgv As DataGridView, section As String) 'when company changes
        dgv.DataSource = Nothing
        CreateDGV_Populate3(dgv, section)
        'column 0 is ID, 1 section, 2 linenumber, 3 company number
        dgv.Columns(TypeX_Col_ID).Visible = False
        dgv.Columns(TypeX_Col_SectionCode).Visible = False
        dgv.Columns(TypeX_Col_LineNumber).Visible = False
        dgv.Columns(TypeX_Col_CompanyNumber).Visible = False
        DGVColumnProperties3(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()

        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub

#End Region 'recreate dgv

#Region "create DGV Type1"
    ' section is for rspdata rows
    ' page number is for BF_Master panel
    ' panel Number is for the Bf_1 Panel
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, Section As String, pageNumber As Integer, panelNumber As Integer)
        ' dgv is ByRef, so this new grid replaces the field the caller passed in, and every later
        ' reference through that field sees the grid that has these handlers attached.
        dgv = New DataGridView
        ' Cell changes and editor setup use Type1-specific handlers because field lists and column
        ' numbers differ by type. Delete, error, key and width handling is shared by all grid
        ' types.
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type1
        AddHandler dgv.EditingControlShowing, AddressOf Dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        ' Falls back to white when no matching panel is found. Otherwise the panel's colour is
        ' used as the grid background.
        Dim defaultColour As Color = Color.White
        If ToBeDisplayed Then 'False When Deciding whether to load Forms). 
            For Each ctl In VBForm.controls
                If ctl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper() = ("BF_Master" & pageNumber.ToString()).ToUpper Then
                        For Each ctl2 In ctl.controls
                            If ctl2.name.ToString().ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                defaultColour = ctl2.backcolor
                                'controls in the small panel objects
                                ctl2.controls.add(dgv)
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        ' Its handle is made before it is filled: Mono binds a grid again when its handle is made,
        ' dropping the column settings below.
        dgv.Handle.ToInt32()
        ' Order matters: the table must be bound before DGVProperties sets SortMode on every
        ' column and before DGVColumnProperties1 indexes the columns. Sizing comes last, once row
        ' count and column widths are final.
        CreateDGV_Populate1(dgv, Section)
        DGVProperties(dgv, defaultColour, Section)
        DGVColumnProperties1(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)

    End Sub


#Region "Celldata Change"
    ''' <summary>
    ''' Writes one edited cell of an A1 grid back to T5013S52GB. On the first edit of a new row it
    ''' first gives the row an ID marker, keys, a line number and default values, and inserts a
    ''' keys-only record. It then updates the single changed field and recalculates, unless a
    ''' calculation pass is already running.
    ''' </summary>
    Private Sub CellChanged_Type1(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then ' if loading data from ancillary file, exit
            Exit Sub
        End If

        Dim dgv As DataGridView = sender
        Dim curCell As DataGridViewCell
        Dim curRow As DataGridViewRow
        Dim curColumn As DataGridViewColumn
        Dim column As Integer
        Dim sql As String = ""

        'if this is adding a new line,
        '   set new line # and default entries in some columns
        If Common.Globals.IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1  '   mark as adding
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            ' dgv.Tag holds the section code, such as "A1", set by DGVProperties.
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)
            ' Every cell except the one being typed into gets a default, so the user's value is
            ' not overwritten while the other fields get an empty text or zero.
            If dgv.CurrentCell.ColumnIndex <> Type1_Col1 Then dgv.CurrentRow.Cells(Type1_Col1).Value = ""
            If dgv.CurrentCell.ColumnIndex <> Type1_Col3 Then dgv.CurrentRow.Cells(Type1_Col3).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type1_Col4 Then dgv.CurrentRow.Cells(Type1_Col4).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type1_Col5 Then dgv.CurrentRow.Cells(Type1_Col5).Value = 0
            ' Only the key fields are inserted. Each value then reaches the database through the
            ' update statement below, one field per cell change.
            sql = "insert into t5013S52GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber + "', " _
                + "'" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"

            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            ' Column 4 is the first visible column, since columns 0 to 3 are the hidden keys. This
            ' resets the horizontal view to the start of the row.
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
            ' The insert runs before the update further down, so the update finds the new line by
            ' company, section and line number.
            DTCrudx.ExecuteSQL(sql, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        'changed data
        curCell = dgv.CurrentCell
        curRow = dgv.CurrentRow
        curColumn = dgv.Columns(0)
        column = curCell.ColumnIndex
        Dim field As String
        Dim val As Object
        Dim value As String
        ' Relies on the grid's column index matching the list position, which holds because the
        ' SELECT was built from this same list.
        field = ColumnList_Type1.Item(column)
        val = curCell.Value
        value = ""
        ' The value text is built under English (US) culture so that decimals use a dot and dates
        ' are in a form the SQL literal accepts. The user's culture is restored right after.
        Common.Globals.SetCultureToEnglishUS()
        Select Case curCell.ColumnIndex
            ' Money columns turn a null into 0 and are written unquoted. A value of 1234.5 goes
            ' into the SQL as 1234.5.
            Case Type1_Col3, Type1_Col4, Type1_Col5
                val = Common.Globals.IfNull(val, 0)
                value = val.ToString
            ' Text is wrapped in single quotes with each embedded quote doubled, so AB'12 is
            ' written as 'AB''12'.
            Case Type1_Col1
                val = Common.Globals.IfNull(val, "")
                value = "'" & val.Replace("'", "''") & "'"
            Case Type1_Col2
                ' A value that is not a date is stored as null. A valid date is wrapped in # signs
                ' as a date literal.
                If Information.IsDate(val) = False Then
                    value = "null"
                Else
                    value = "#" & val & "#"
                End If
        End Select
        Common.Globals.SetCultureToUser()

        'Prepare to update the database
        sql = "update t5013S52GB set [" & field & "]=" & value _
            & " where companynumber = '" & CompanyNumber _
            & "' and sectioncode = '" & dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value _
            & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString

        ' Runs without closing the connection. A full calculation pass follows only when this
        ' change did not come from InternalCalculations.
        DTCrudx.ExecuteSQL(sql, False)
        If Calculating = False Then DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

#Region "KeyPress Code"
    ''' <summary>
    ''' Marks the cell's editing text box with a rule tag: the letter is the input type (T text, D
    ''' date, C currency) and the number after the dash is the maximum length. The KeyPress and
    ''' Validating handlers below read this tag.
    ''' </summary>
    Private Sub Dgv_EditingControlShowing_Type1(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        'Type 1
        'idField = Textbox for alphanumeric cell where we limit the key stroke to # of displayed chars
        'Dates are D-20
        'Money values are C-14
        Dim dgv As DataGridView = sender
        ' Only the five visible A1 columns have a rule. Any other column clears ThisControl so no
        ' key filtering applies.
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type1_Col1
                e.Control.Tag = "T-9"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type1_Col2
                e.Control.Tag = "D-20"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type1_Col3, Type1_Col4, Type1_Col5
                e.Control.Tag = "C-14"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub
#End Region 'KeyPress Code

#End Region 'DGV Type1

#Region "create Dgv Type2"

    ''' <summary>
    ''' Same construction as CreateDGV_Type1, with the Type2 handlers, field list and column
    ''' properties. The caller uses it for both A2 and A3.
    ''' </summary>
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, Section As String, pageNumber As Integer, panelNumber As Integer)
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf CellChanged_Type2
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey 'Key press catcher


        Dim defaultColour As Color = Color.White
        If ToBeDisplayed Then 'False When Deciding whether to load Forms). 
            For Each ctl In VBForm.controls
                If ctl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper() = ("BF_Master" & PageNumber.ToString()).ToUpper Then
                        For Each ctl2 In ctl.controls
                            If ctl2.name.ToString().ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                ' Traces which panel control received the grid. Here the colour is
                                ' read after the grid is added, which gives the same result as
                                ' reading it before.
                                Debug.Print(ctl2.GetType().ToString() & " " & ctl2.name)
                                'controls in the small panel objects
                                ctl2.controls.add(dgv)
                                defaultColour = ctl2.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If
        ' The handle is forced before binding, for the same reason given in CreateDGV_Type1.
        dgv.Handle.ToInt32()
        CreateDGV_Populate2(dgv, Section)
        DGVProperties(dgv, defaultColour, Section)
        DGVColumnProperties2(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)
    End Sub

#Region "Celldata Change"
    ''' <summary>
    ''' Same flow as CellChanged_Type1 for the A2 and A3 grids: on first edit of a new row it marks
    ''' the row and inserts the keys, then updates the single changed field using ColumnList_Type2
    ''' to name it.
    ''' </summary>
    Private Sub CellChanged_Type2(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then ' if loading data from ancillary file, exit
            Exit Sub
        End If

        Dim dgv As DataGridView = sender
        Dim curCell As DataGridViewCell
        Dim curRow As DataGridViewRow
        Dim curColumn As DataGridViewColumn
        Dim column As Integer
        Dim sql As String = ""

        'if this is adding a new line
        'set new line # and default entries in some columns
        If Common.Globals.IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1  '   mark as adding
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)
            ' Defaults cover identification and the two amounts. The date column is left empty
            ' because a null date is allowed.
            If dgv.CurrentCell.ColumnIndex <> Type2_Col1 Then dgv.CurrentRow.Cells(Type2_Col1).Value = ""
            If dgv.CurrentCell.ColumnIndex <> Type2_Col3 Then dgv.CurrentRow.Cells(Type2_Col3).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type2_Col4 Then dgv.CurrentRow.Cells(Type2_Col4).Value = 0
            sql = "insert into t5013S52GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber + "', " _
                + "'" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"

            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
            DTCrudx.ExecuteSQL(sql, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        'changed data
        curCell = dgv.CurrentCell
        curRow = dgv.CurrentRow
        curColumn = dgv.Columns(0)
        column = curCell.ColumnIndex
        Dim field As String
        Dim val As Object
        Dim value As String
        field = ColumnList_Type2.Item(column)
        val = curCell.Value
        value = ""
        Common.Globals.SetCultureToEnglishUS()
        Select Case curCell.ColumnIndex
            ' Both amount columns turn a null into 0 and are written unquoted, as in Type1.
            Case Type2_Col3, Type2_Col4
                val = Common.Globals.IfNull(val, 0)
                value = val.ToString
            Case Type2_Col1
                val = Common.Globals.IfNull(val, "")
                value = "'" & val.Replace("'", "''") & "'"
            ' The same date handling as Type1: a non-date is stored as null, a date as a #…#
            ' literal.
            Case Type2_Col2
                If Information.IsDate(val) = False Then
                    value = "null"
                Else
                    value = "#" & val & "#"
                End If
        End Select
        Common.Globals.SetCultureToUser()

        'Prepare to update the database
        sql = "update t5013S52GB set [" & field & "]=" & value _
            & " where companynumber = '" & CompanyNumber _
            & "' and sectioncode = '" & dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value _
            & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString

        DTCrudx.ExecuteSQL(sql, False)
        If Calculating = False Then DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

#Region "KeyPress Code"
    ''' <summary>
    ''' Tags the A2 or A3 editor: amounts allow 14 currency characters, identification 9 text
    ''' characters, and the date 20 characters. Other columns have no rule.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type2(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type2_Col3, Type2_Col4
                e.Control.Tag = "C-14"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type2_Col1
                e.Control.Tag = "T-9"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type2_Col2
                e.Control.Tag = "D-20"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub
#End Region 'KeyPress Code

#End Region 'Dgv Type2

#Region "DGV Type3"

    ''' <summary>
    ''' Same construction as the other types, for the A4 grid, with the Type3 handlers, field list
    ''' and column properties.
    ''' </summary>
    Private Sub CreateDGV_Type3(ByRef dgv As DataGridView, Section As String, pageNumber As Integer, panelNumber As Integer)
        dgv = New DataGridView
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type3
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type3
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError
        AddHandler dgv.KeyDown, AddressOf DeleteRowKey

        Dim defaultColour As Color = Color.White

        If ToBeDisplayed Then 'False When Deciding whether to load Forms). 
            For Each ctl In VBForm.controls
                If ctl.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If ctl.name.toupper() = ("BF_Master" & PageNumber.ToString()).ToUpper Then
                        For Each ctl2 In ctl.controls
                            If ctl2.name.ToString().ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(ctl2.GetType().ToString() & " " & ctl2.name)
                                'controls in the small panel objects
                                ctl2.controls.add(dgv)
                                defaultColour = ctl2.backcolor
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        ' Forcing the handle before populating follows the same order as CreateDGV_Type1.
        dgv.Handle.ToInt32()
        CreateDGV_Populate3(dgv, Section)
        DGVProperties(dgv, defaultColour, Section)
        DGVColumnProperties3(dgv, Section)
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv)

    End Sub

#Region "Celldata Change"
    ''' <summary>
    ''' Same flow as CellChanged_Type1 for the A4 grid. Type3 has no date column, so every visible
    ''' column is either identification text or a province amount.
    ''' </summary>
    Private Sub Cellchanged_Type3(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then ' if loading data from ancillary file, exit
            Exit Sub
        End If

        Dim dgv As DataGridView = sender
        Dim curCell As DataGridViewCell
        Dim curRow As DataGridViewRow
        Dim curColumn As DataGridViewColumn
        Dim column As Integer

        'if this is adding a new line,
        'set new line # and default entries in some columns
        Dim sql As String = ""
        If Common.Globals.IfNull(dgv.CurrentRow.Cells(TypeX_Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            dgv.CurrentRow.Cells(TypeX_Col_ID).Value = -1  '   mark as adding
            dgv.CurrentRow.Cells(TypeX_Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value = dgv.Tag
            dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value = GetNewLineNumber(dgv, TypeX_Col_LineNumber)
            ' Defaults: identification becomes empty and all four province amounts become zero,
            ' except the cell being typed into.
            If dgv.CurrentCell.ColumnIndex <> Type3_Col1 Then dgv.CurrentRow.Cells(Type3_Col1).Value = ""
            If dgv.CurrentCell.ColumnIndex <> Type3_Col2 Then dgv.CurrentRow.Cells(Type3_Col2).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col3 Then dgv.CurrentRow.Cells(Type3_Col3).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col4 Then dgv.CurrentRow.Cells(Type3_Col4).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Type3_Col5 Then dgv.CurrentRow.Cells(Type3_Col5).Value = 0
            sql = "insert into t5013S52GB (CompanyNumber,SectionCode,LineNumber) values ('" + CompanyNumber + "', " _
                + "'" + dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value + "', " + dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString + ")"

            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
            DTCrudx.ExecuteSQL(sql, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        'changed data
        curCell = dgv.CurrentCell
        curRow = dgv.CurrentRow
        curColumn = dgv.Columns(0)
        column = curCell.ColumnIndex
        Dim field As String
        Dim val As Object
        Dim value As String
        field = ColumnList_Type3.Item(column)
        val = curCell.Value
        value = ""
        Common.Globals.SetCultureToEnglishUS()
        Select Case curCell.ColumnIndex
            ' All four province amounts turn a null into 0 and are written unquoted.
            Case Type3_Col2, Type3_Col3, Type3_Col4, Type3_Col5
                val = Common.Globals.IfNull(val, 0)
                value = val.ToString
            Case Type3_Col1
                val = Common.Globals.IfNull(val, "")
                value = "'" & val.Replace("'", "''") & "'"
            Case Else
        End Select
        Common.Globals.SetCultureToUser()

        'Prepare to update the database
        sql = "update t5013S52GB set [" & field & "]= " & value _
            & " where companynumber = '" & CompanyNumber _
            & "' and sectioncode = '" & dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value _
            & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString

        DTCrudx.ExecuteSQL(sql, False)
        If Calculating = False Then DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

#Region "KeyPress Code"
    ''' <summary>
    ''' Tags the A4 editor: the four province amounts allow 14 currency characters and
    ''' identification 9 text characters.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type3(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender
        Select Case dgv.CurrentCell.ColumnIndex
            Case Type3_Col2, Type3_Col3, Type3_Col4, Type3_Col5
                e.Control.Tag = "C-14"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Type3_Col1
                e.Control.Tag = "T-9"
                ThisControl = DirectCast(e.Control, TextBox)
                OldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                OldText = Nothing
        End Select
    End Sub
#End Region 'KeyPress Code


#End Region 'DGV Type3

#Region "DGS Support"

    ''' <summary>
    ''' The grids are named DGV_A1 to DGV_A4 by DGVProperties. The listed case has no body, so a
    ''' width change leaves everything unchanged.
    ''' </summary>
    Private Sub ColumnWidthChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim dgv As DataGridView = sender
        Dim name As String = dgv.Name  'the dgv name 
        Select Case name
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"

        End Select

    End Sub

    ''' <summary>
    ''' A value the grid cannot convert to the bound column's type brings up the invalid-entry
    ''' message. Cancel keeps the cell in edit so the entry can be corrected.
    ''' </summary>
    Private Sub DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        RemoteClass.ShowMessageBox(RatesConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub

    Private Function GetNewLineNumber(dgv As DataGridView, LineNumber As Integer) As Integer
        Dim NewLineNumber As Integer = 0
        For Each row As DataGridViewRow In dgv.Rows
            If Common.Globals.IfNull(row.Cells(LineNumber).Value, 0) > NewLineNumber Then NewLineNumber = row.Cells(LineNumber).Value
        Next
        NewLineNumber += 1
        Return NewLineNumber
    End Function

#Region "DataGridViewProperties"
    ''' <summary>
    ''' Applies the layout and behaviour shared by every section grid. It runs after binding because
    ''' it loops over the generated columns, and it sets the Name and Tag that the change and delete
    ''' handlers depend on.
    ''' </summary>
    Private Sub DGVProperties(dgv As DataGridView, backgroundcolor As Color, section As String)
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        dgv.RowTemplate.Height = StdRowHeight
        ' 22 * 0.8 = 17.6, which VB rounds to 18 when assigning to the Integer property.
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8
        ' Editing starts on a keystroke or F2 rather than on entering a cell, so arrow-key
        ' movement does not open editors.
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
        ' Users may add rows through the blank new row at the bottom. Its index, NewRowIndex, is
        ' where InternalCalculations stops summing.
        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True
        dgv.AllowUserToOrderColumns = False
        dgv.AllowUserToResizeColumns = AllowUserToResizeColumns
        dgv.AllowUserToResizeRows = True
        dgv.MultiSelect = False
        ' DGV_ plus the section, such as DGV_A1. Tag keeps the bare section code, which the
        ' handlers use as SectionCode in SQL and in the delete prompts.
        dgv.Name = "DGV_" & section
        dgv.Tag = section
        dgv.RowHeadersWidth = RowHeadersWidth
        dgv.RowHeadersVisible = True
        ' With no scroll bars each grid shows every row. ResizeGridHeight and RepositionPanels
        ' grow the grid and move the panels below it instead.
        dgv.ScrollBars = ScrollBars.None

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' Sorting is turned off so rows keep the line-number order from the query, which new lines
        ' extend at the bottom.
        For i As Integer = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
#End Region 'DGV Properties

#Region "Key and Delete support"

    ''' <summary>
    ''' Ctrl+D without Alt, or Delete without Ctrl or Alt, deletes the current row through
    ''' DeletingRow2. Other keys pass through unchanged.
    ''' </summary>
    Private Sub DeleteRowKey(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        If (e.Control = True And e.Alt = False And e.KeyCode = Keys.D) Or
           (e.Control = False And e.Alt = False And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True  'otherwise chr(127) is generated even though you handle the key code.
            'Control-D is the key users are used to
            'and it is the only reliable way to do this I have found
            'KeyCode handling doesn't always work and backspace repeated keycode handling
            'But chr(127) is not handled by my keycode = delete routine so it still leaks out
            'Dataobject clipboard tricks which work in one WinForm do not work in this one
            'typically it repeats the command 4 times - DUE TO THE FACT THAT ITS A HIDDEN FORM (created directly)
            'ctrl-D or delete key handling here because chr(127)

            DeletingRow2(sender)

        End If
    End Sub

    ''' <summary>
    ''' Height = column-header height (0 for footers) + rows * row height + 3. A grid with a 40 px
    ''' header, two data rows and the new row is 40 + 3 * 22 + 3 = 109 px.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        Dim Rows As Integer = dgv.RowCount '  number of rows
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (Rows * dgv.RowTemplate.Height) + 3
    End Sub

    ''' <summary>
    ''' Sums only visible columns, so the four hidden key columns add nothing. An A1 grid is 24 +
    ''' 200 + 4 * 100 + 0 + 2 = 626 px wide, and a footer drops the 24 px of row headers.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView)
        Dim tempwidth, i, ColumnFudge As Integer
        tempwidth = 0
        For i = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible = True Then tempwidth += dgv.Columns(i).Width
        Next

        ColumnFudge = 0

        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + tempwidth + ColumnFudge + 2

    End Sub

    ''' <summary>
    ''' Runs after the grid has removed the row. The database delete already happened in
    ''' UserDeletingRow, so this only recalculates totals, resizes and relays the page.
    ''' </summary>
    Private Sub UserDeletedRow(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then 'ignore events generated on loading
            Exit Sub
        End If

        Dim dgv As DataGridView = sender
        InternalCalculations()
        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub

    ''' <summary>
    ''' Runs before a user-driven row delete. A declined confirmation cancels it and the grid keeps
    ''' the row. On confirmation the line is deleted from T5013S52GB first and the totals are
    ''' recalculated.
    ''' </summary>
    Private Sub UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then 'ignore events generated on loading
            Exit Sub
        End If

        Dim dgv As DataGridView = sender
        Dim section As String
        Dim sql As String

        section = dgv.Tag
        If Not Common.Globals.Confirm("Delete current row from section " & section & "?", "Confirm Deletion") Then
            e.Cancel = True
        Else
            'Prepare to update the database with the lineitems deleted
            sql = "delete from T5013S52GB where companynumber = '" & CompanyNumber _
                & "' and sectioncode = '" & dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value.ToString _
                & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
            ' Company, section and line number identify one line, since GetNewLineNumber gives
            ' each new line in a section a number above all others.
            DTCrudx.ExecuteSQL(sql, False)

            DTCrudx.CloseConnection()
            InternalCalculations()
        End If
    End Sub

    ''' <summary>
    ''' Key-driven delete. It ignores a grid with no current row or with the blank new row current,
    ''' asks for confirmation, deletes the line from the database, then removes it from the grid and
    ''' recalculates, resizes and repositions.
    ''' </summary>
    Private Sub DeletingRow2(sender As Object)
        Dim dgv As DataGridView = sender
        Dim section As String

        section = dgv.Tag
        If dgv.CurrentRow Is Nothing Then Exit Sub  'No Rows
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub 'cursor is on the blank line
        ' The prompt text is formatted with the section code, so the user sees which section the
        ' row belongs to.
        If Not Common.Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, section), RatesConstants.TextDeleteCurrentRow) Then
            Exit Sub
        End If
        'user has confirmed a delete
        Dim sql As String

        'Prepare to update the database with the lineitems deleted
        sql = "delete from T5013S52GB where companynumber = '" & CompanyNumber _
            & "' and sectioncode = '" & dgv.CurrentRow.Cells(TypeX_Col_SectionCode).Value.ToString _
            & "' and linenumber = " & dgv.CurrentRow.Cells(TypeX_Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(sql, False)
        DTCrudx.CloseConnection()

        ' Removing the row in code does not raise UserDeletingRow, which fires only for deletes
        ' made through the grid's own UI, so the database delete is not repeated.
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        InternalCalculations()
        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)
    End Sub
#End Region 'Key & Delete support

    'Key Press and Validate works for all dgv types!
#Region "Keypress controls and  validation of textbox"
    ''' <summary>
    ''' Empty. Text changes in the editor trigger nothing.
    ''' </summary>
    Private Sub thiscontrol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged

    End Sub

    ''' <summary>
    ''' Filters keystrokes in the active cell editor according to the tag set in
    ''' EditingControlShowing: currency editors accept only digits, backspace, minus, dot and comma,
    ''' and every type is held to its maximum length.
    ''' </summary>
    Private Sub thiscontrol_keypress(sender As Object, e As KeyPressEventArgs) Handles ThisControl.KeyPress
        ' For tag "C-14", sType is "C" and value is "14". value stays a String, so the arithmetic
        ' below relies on VB's implicit conversion.
        Dim sType As String = sender.tag.ToString.Substring(0, 1)
        Dim value As String = (sender.tag.ToString.Substring(2))
        Select Case sType
            Case "C"
                Select Case e.KeyChar
                    ' Any other character is swallowed by marking the event handled and blanking
                    ' the key.
                    Case "0" To "9", vbBack, "-", ".", ","
                        ' do nothing
                    Case Else
                        e.Handled = True
                        e.KeyChar = Chr(0)
                End Select
            Case Else        'all other values of Sn_coln control s
                ' no keypressing on format fields
        End Select

        ' Backspace is never blocked, so a full box can still be shortened.
        If e.KeyChar <> vbBack Then
            Dim ctrl As New DataGridViewTextBoxEditingControl
            ctrl = sender
            ' Typing over a selection replaces text, so one extra character is allowed. "14" + 1
            ' becomes "15" by numeric addition.
            If ctrl.SelectionLength >= 1 Then
                value += 1
            End If
            ' With no selection the limit is length > 13, so a "C-14" box stops at 14 characters.
            ' With a selection it becomes length > 14, so a full box can still be typed over.
            If ctrl.Text.Length > value - 1 Then
                e.Handled = True
                e.KeyChar = Chr(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On leaving the editor, a currency entry that is not numeric is reset to "0", and a date
    ''' entry that is not a date is cleared. Cancel then keeps focus in the cell.
    ''' </summary>
    Private Sub thiscontrol_validate(sender As Object, e As CancelEventArgs) Handles ThisControl.Validating
        Dim s As String = sender.tag.ToString.Substring(0, 1)
        Select Case s
            Case "C"
                If Not IsNumeric(sender.text) Then
                    sender.text = "0"
                    e.Cancel = True
                End If
            Case "D"
                If Not Information.IsDate(sender.text) Then
                    sender.text = ""
                    e.Cancel = True
                End If
        End Select
    End Sub
#End Region 'Key press controls and validation
#End Region


#Region "Calculations"

    ''' <summary>
    ''' Re-sums every section grid into the _Total_ fields, copies them into the footers when
    ''' displayed, then works out the two penalty figures and their sum. Calculating is True
    ''' throughout, so cell-change handlers triggered meanwhile do not start another pass.
    ''' </summary>
    Public Sub InternalCalculations()
        Try
            Dim rowcount As Integer
            Calculating = True
            Dim CalculatingTimer = New OurTimer
            CalculatingTimer.StartTimer()
            CalculatingTimer.RestartTimer()

            ' USER ENTERED DATA TOTALS

            'dgv_A1 Columns Type1_Col3, Type1_Col4, Type1_Col5 
            'dgv_A2 Columns Type2_Col3, Type2_Col4 
            'dgv_A3 Columns Type2_Col3, Type2_Col4 
            'dgv_A4 Columns Type3_Col2, Type3_Col3, Type3_Col4, Type3_Col5 


            If Not IsOverridden("Total_120") Then _Total_120 = 0 ' clear to start from zero
            ' A total marked as overridden is neither cleared nor summed, so a value the user
            ' typed over keeps its value through every pass.
            If Not IsOverridden("Total_121") Then _Total_121 = 0  ' clear to start from zero
            If Not IsOverridden("Total_130") Then _Total_130 = 0   ' clear to start from zero

            ' loop thru A1 counter 0-  lastrow's type1_Col3 s
            For RowCount = 0 To dgv_A1.NewRowIndex - 1
                ' The loop stops before NewRowIndex, so the blank new row is never counted. A1
                ' rows with CEE 1000 and 2500 give _Total_120 = 3500 unless "Total_120" is
                ' overridden.
                If Not IsOverridden("Total_120") Then _Total_120 += Common.Globals.IfNull(dgv_A1.Item(Type1_Col3, RowCount).Value, 0)
                If Not IsOverridden("Total_121") Then _Total_121 += Common.Globals.IfNull(dgv_A1.Item(Type1_Col4, RowCount).Value, 0)
                If Not IsOverridden("Total_130") Then _Total_130 += Common.Globals.IfNull(dgv_A1.Item(Type1_Col5, RowCount).Value, 0)
            Next

            ' Footer writes are wrapped on their own, so a footer that cannot be written does not
            ' stop the rest of the totals or the penalty calculation.
            Try
                If ToBeDisplayed Then  'datagridview get trashed on form change
                    dgv_A1Foot.Item(0, 0).Value = _Total_120
                    dgv_A1Foot.Item(1, 0).Value = _Total_121
                    dgv_A1Foot.Item(2, 0).Value = _Total_130
                End If
            Catch ex As Exception
            End Try


            ' The A2 totals follow the same clear-then-sum rule, using the two Type2 amount
            ' columns.
            If Not IsOverridden("Total_124") Then _Total_124 = 0
            If Not IsOverridden("Total_125") Then _Total_125 = 0

            ' loop thru A2 counter 0-  lastrow's type2_Col3s
            For RowCount = 0 To dgv_A2.NewRowIndex - 1
                ' A2 column 6 feeds _Total_124 and column 7 feeds _Total_125.
                If Not IsOverridden("Total_124") Then _Total_124 += Common.Globals.IfNull(dgv_A2.Item(Type2_Col3, RowCount).Value, 0)
                If Not IsOverridden("Total_125") Then _Total_125 += Common.Globals.IfNull(dgv_A2.Item(Type2_Col4, RowCount).Value, 0)
            Next

            Try
                If ToBeDisplayed Then  'datagridview get trashed on form change
                    dgv_A2Foot.Item(0, 0).Value = _Total_124
                    dgv_A2Foot.Item(1, 0).Value = _Total_125
                End If
            Catch ex As Exception
            End Try


            ' The A3 grid uses the same Type2 column numbers, but its fields are the ITC amounts.
            ' They feed _Total_128 and _Total_129.
            If Not IsOverridden("Total_128") Then _Total_128 = 0
            If Not IsOverridden("Total_129") Then _Total_129 = 0

            ' loop thru A3 counter 0-  lastrow's type2_Col3s
            For RowCount = 0 To dgv_A3.NewRowIndex - 1
                If Not IsOverridden("Total_128") Then _Total_128 += Common.Globals.IfNull(dgv_A3.Item(Type2_Col3, RowCount).Value, 0)
                If Not IsOverridden("Total_129") Then _Total_129 += Common.Globals.IfNull(dgv_A3.Item(Type2_Col4, RowCount).Value, 0)
            Next

            Try
                If ToBeDisplayed Then  'datagridview get trashed on form change
                    dgv_A3Foot.Item(0, 0).Value = _Total_128
                    dgv_A3Foot.Item(1, 0).Value = _Total_129
                End If
            Catch ex As Exception
            End Try


            ' The four A4 province columns feed _Total_141, _Total_143, _Total_144 and _Total_145,
            ' in the BC, SK, MB, ON column order.
            If Not IsOverridden("Total_141") Then _Total_141 = 0
            If Not IsOverridden("Total_143") Then _Total_143 = 0
            If Not IsOverridden("Total_144") Then _Total_144 = 0
            If Not IsOverridden("Total_145") Then _Total_145 = 0

            ' loop thru A4 counter 0-  lastrow's type3_Col2s
            For RowCount = 0 To dgv_A4.NewRowIndex - 1
                If Not IsOverridden("Total_141") Then _Total_141 += Common.Globals.IfNull(dgv_A4.Item(Type3_Col2, RowCount).Value, 0)
                If Not IsOverridden("Total_143") Then _Total_143 += Common.Globals.IfNull(dgv_A4.Item(Type3_Col3, RowCount).Value, 0)
                If Not IsOverridden("Total_144") Then _Total_144 += Common.Globals.IfNull(dgv_A4.Item(Type3_Col4, RowCount).Value, 0)
                If Not IsOverridden("Total_145") Then _Total_145 += Common.Globals.IfNull(dgv_A4.Item(Type3_Col5, RowCount).Value, 0)
            Next

            Try
                If ToBeDisplayed Then  'datagridview get trashed on form change
                    dgv_A4Foot.Item(0, 0).Value = _Total_141
                    dgv_A4Foot.Item(1, 0).Value = _Total_143
                    dgv_A4Foot.Item(2, 0).Value = _Total_144
                    dgv_A4Foot.Item(3, 0).Value = _Total_145
                End If
            Catch ex As Exception
            End Try

            ' Combined totals, rates and penalties are reset on every pass. When _CalculatePenalty
            ' is False they all stay at zero.
            _Total_120_121 = 0
            _Total_124_125 = 0
            _Calc_120_121 = 0
            _Calc_124_125 = 0


            _Penalty_120_121 = 0
            _Penalty_124_125 = 0
            _TotalPenalty = 0

            ' Each pair of section totals is added, multiplied by 0.0025 and rounded to 2
            ' decimals. A1 totals of 30000 and 10000 give 40000 and then 100.00.
            If _CalculatePenalty = True Then
                _Total_120_121 = _Total_120 + _Total_121
                _Total_124_125 = _Total_124 + _Total_125

                _Calc_120_121 = Math.Round(CDbl(_Total_120_121 * 0.0025), 2)
                _Calc_124_125 = Math.Round(CDbl(_Total_124_125 * 0.0025), 2)

                ' Negatives are now allowed.  a reversal for instance will be a negative
                If _Total_120_121 <> 0 Then
                    ' A non-zero total with a computed amount under 100 gets 100, and one over
                    ' 15000 gets 15000. 20000 * 0.0025 = 50 becomes 100, and 8000000 * 0.0025 =
                    ' 20000 becomes 15000. A negative total such as -40000 gives -100, which is
                    ' under 100, so it also becomes 100.
                    If _Calc_120_121 < 100 Then
                        _Penalty_120_121 = 100
                    ElseIf _Calc_120_121 > 15000 Then
                        _Penalty_120_121 = 15000
                    Else
                        _Penalty_120_121 = _Calc_120_121
                    End If
                End If

                ' The same clamp applied to the A2 pair (_Total_124 + _Total_125). A zero total
                ' leaves this penalty at 0.
                If _Total_124_125 <> 0 Then
                    If _Calc_124_125 < 100 Then
                        _Penalty_124_125 = 100
                    ElseIf _Calc_124_125 > 15000 Then
                        _Penalty_124_125 = 15000
                    Else
                        _Penalty_124_125 = _Calc_124_125
                    End If
                End If

                ' The total penalty is the sum of the two clamped amounts, for example 100 + 15000
                ' = 15100.
                _TotalPenalty = _Penalty_120_121 + _Penalty_124_125
            End If
            ' Leaving from inside the Try still runs the Finally block, so Calculating is reset on
            ' every exit.
            Exit Sub 'don't return anything
        Catch ex As Exception
            ' Any exception in the pass is shown in full in a message box rather than passed to
            ' the caller.
            RemoteClass.ShowMessageBox(ex.ToString, "InternalCalculations")
        Finally
            Calculating = False
        End Try

    End Sub
#End Region

#Region "Constructors / Structure / Validation / Output / F function / Sort Options"

    Public Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Returns True whatever FixIfInvalid is. The comments below list the field names of the two
    ''' tables this form touches.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        ' T5013S52GB  "T5013S52GB_ID","CompanyNumber","SectionCode","LineNumber","Identification,"BusinessNumber","Date","Description","Currency","AmountCEE","AmountCEEper","AmountCEP","AmountCEPper",
        '  "AmountCDE","AmountCDEper","AmountITC","GrossAmountITC","AmountITCper","AllowableITC","T101ITC","T2Box270","T2Box107","T2Box109","ExpensesBCtaxCredit","ExpensesSKtaxCredit",
        '  "ExpensesMBtaxCredit","ExpensesONtaxCredit","VentureCapInvO","VentureCapInvNot","ResearchDevQC","AllowableTaxCredit","AmountRenounced","RenouncedCEE","RenouncedCDE","PortionIntFreeITC",
        '  "PortionIntFreeCEE","PortionIntFreeAI100","ExpensesITC","ExpensesCEE"



        'T5013S52 "T5013S52_ID","CompanyNumber","NilReturn","inclusionSubsection18","FinancialSupport","FinancialSupportDate","financialSupportAmount","financialSupportDescription","PostDiscoveryOrShutdownCosts",
        '    "PostshutDownDate","PostshutDownAmount","PostshutDownDescription","NotEligibleForExplorationExpenseCEE","RazeNotEligibleForExplorationExpenseCEE","NotEligibleForExplorationExpenseCDE","RazeNotEligibleForExplorationExpenseCDE",
        '    "JurisdictionCDE","JurisdictionCEP","JurisdictionCEE","GrossResources","CanadianMiningExplorationExpense","CanadianMiningDevelopmentExpense","CanadianPetroleumExplorationExpense","CanadianPetroleumDevelopmentExpense",
        '    "AssistanceTotal","TransitionToRC","LandSeekerEnteredRC","LandSeekerDeferralAmountRC","NamedPersonEnteredRC","NamedPersonDeferralAmountRC","LandSeekerNameRC","ResourceInventoryExpensesRC",
        '    "FlowthroughshareRenunciationDate","TotalITC","ExpensesCEE","ExpensesCEEprovince","Comments","ExpensesITC","ExpensesITCprovince",
        '    "PortionIntFreeCEE","PortionIntFreeITC"
        Return True
    End Function
#End Region


#End Region 'Windows Code

#Region "Partial Class Boilerplate Code"

#Region "Structures"

#End Region

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        GetTabStopSetting = "X"
    End Function

#Region "Calculation Mappings"

    'tell me which external files I depend on  and tell others that I entered data in others - DBFile
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        ' Returns the same mapping for any field name: table T5013S52 with "_INTERNAL_", so no
        ' field here depends on another table's values.
        Dim Tablename, Property1, Property2, Property3 As String
        ' Assigning to the function's own name, in any letter case, sets the return value in VB.
        Property1 = fieldName.ToString.ToUpper
        Tablename = "T5013S52"
        ' Tablename  is ach file table name that the field belongs to   or it is ACH for ach inputs and ACH file for ach calculations
        ' Property1 the field
        ' Property2 the field
        ' Property3 the field
        Calculationmappings = New Common.Globals2.CalculationMappings(Tablename, "_INTERNAL_", "")

    End Function

#End Region

#Region "Load SortBox"

    ''' <summary>
    ''' Empties the sort combo and adds nothing, so this form offers no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub
#End Region

#Region "Boiler Plate"

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        ' Passes False to the shared RevertSlip routine.
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    ''' <summary>
    ''' Resets the record to the current company. BeforeAdd calls it right after InitFields for a
    ''' new record.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set before disposal, so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData return at once if called during teardown.
        Suspended = True
        DisposeMe()
    End Sub

#Region "CompanyNumberChanged"
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    ''' <summary>
    ''' After a company switch, every grid is rebound to the new company's lines under the Loading
    ''' guard.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RecreateAllDGVs()
    End Sub

#End Region

#Region "DoCalculations"

    'Do the calculations and redisplay the data (optionally restrict to desired component values)
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' Exits when focus-loss handling is being ignored or when no company is selected.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim CalculatingTimer = New OurTimer
        CalculatingTimer.StartTimer()
        CalculatingTimer.RestartTimer()

        ' A suspended company control or instance skips the whole pass, leaving only a debug line.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis" & "_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        ' The result is not used. isValid returns True in every case.
        isValid(True)

        ' The first pass after construction or Opening creates the grids. A hidden instance first
        ' gets a plain Form as VBForm, so grid creation has a parent to add controls to.
        If Loading Then ' for New
            If Not ToBeDisplayed Then VBForm = New System.Windows.Forms.Form 'needs a fake form for the codeblocks so we can pretend
            CreateAllDGVs()
        End If


        ' Loads or refreshes CompanyObject, which the header fields below read.
        CheckCompanyObject(True)

        'fill in header data in T5013S52 from  company record, T5013Sum
        If ToBeDisplayed Then
            ' The new summary instance is replaced by the associated one, so the year end and tax
            ' shelter ID come from the summary record already loaded.
            Dim TS As New T5013Summary(True, False)
            TS = GetAssociatedSummaryObject(TS)
            ' fill in the company part of the summary slip
            For i As Integer = 1 To 2 Step 1
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, i)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, i)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, i)
                UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(CStr(TS._YearEnd), BoxType.Date, "DE"), i)
            Next
            UControlByElmName("T5013Sum.TaxShelterId", "text", TS._TaxShelterID, 1)
        End If

        ' Totals are computed before Loading is cleared, so the footers are filled before
        ' cell-change handlers start writing to the database.
        InternalCalculations()
        Loading = False
        ' Once set, a later CreateDGV_Footer call leaves footer columns and rows as they are.
        LoadedOnce = True

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Listeners such as the linked summary form learn that this table's data changed.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.DataEntry)

        SS.Enabled = False
        ' UpdateRow saves this record's fields, including the recalculated totals and penalties.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & CalculatingTimer.ElapsedTimeAsString & ")") 'debug timer
    End Sub

    ''' <summary>
    ''' Called when another form's data changes. Unless suspended, it recalculates this form and
    ''' saves the row again.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim ActivatedTimer = New OurTimer
        ActivatedTimer.StartTimer()
        ActivatedTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend" & "_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ActivatedTimer.ElapsedTimeAsString & ")")
    End Sub

#End Region

#Region "Activated / Had the focus get put here"

    'form specific code.
    Public Sub Activated(declass As Object)
        ' A pending focus-loss ignore is consumed once: that activation does nothing else, and the
        ' next one proceeds normally.
        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        'If its linked to a company and there is no current company exit
        If CheckForNoCurrentCompany() Then Exit Sub

        ' this is here to set the cursors and positions correctly. 
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded into this instance.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

#End Region

#Region "Deactivated / Does the losing of focus put get put here"

    'form specific code.
    Public Sub Deactivated(declass As Object)
        ' Leaving the form recalculates and saves, then commits the persistent tax-slip
        ' connection.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")  '  do the calculations
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

#End Region

    Public Sub Closing()  ' after (supposedly) all is well
        ' Marks the form as closing and commits the persistent connection.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

#Region "Opening"
    Public Sub Opening()  'Before everything else
        ' Setting Loading here makes the next DoCalculationsOnThisDataEntryForm build the grids
        ' and keeps the cell handlers quiet until then.
        Loading = True
        SS.Enabled = False

    End Sub
#End Region

#Region "Add / Delete"


    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()
    End Sub


    ''' <summary>
    ''' Hooked to RequestedBeforeAddEvent in the visible path of the constructor. It clears the
    ''' fields, then sets the company number.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub

#End Region

#Region "Page Change"
    ''' <summary>
    ''' Recalculates and saves before the page changes, so totals on the next page reflect edits
    ''' just made.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

#Region "Flip form"
    Public Sub FlipForm()
    End Sub
#End Region

#Region "Auto Generated Events Placeholder"
    ''' <summary>
    ''' If any override is recorded (the list has content besides commas) and the user confirms, all
    ''' overrides are cleared so every total is summed again. A list of ",," counts as empty and
    ''' skips the prompt.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        ' Refreshes the display, then tells the user the calculation has finished.
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form. The Closing handler then commits the connection.
        VBForm.Close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form at the page its associated instance is on. The -1 is passed
        ' through unchanged.
        Dim TS As New T5013Summary(True, False)
        TS = GetAssociatedSummaryObject(TS)
        Dim PageNumber As Integer = TS.PageNumber
        RemoteClass.OpenFormRequest("T5013SUM", PageNumber, -1)

    End Sub

    ''' <summary>
    ''' Jumps to a linked element named by the sender's Tag in the form FORM.ELEMENT or
    ''' FORM.ELEMENT.PAGE. For the summary form it also focuses that element.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim FormName As String
        Dim ElmName As String
        Dim pagenumber As Integer
        Try
            ' A tag of "T5013Sum.TaxShelterId.2" gives form T5013SUM, element _TAXSHELTERID and
            ' page 2. Without a third part the page is 1.
            Dim array1() = Split(sender.Tag, ".")

            FormName = (array1(0).ToString).ToUpper
            ElmName = (array1(1).ToString).ToUpper
            If Not ElmName.StartsWith("_") Then ElmName = "_" & ElmName

            If array1.Length = 3 Then
                pagenumber = array1(2)  ' number of the page to be displayed
            Else
                pagenumber = 1
            End If

            RemoteClass.OpenFormRequest(FormName, pagenumber, -1)

            If FormName = "T5013SUM" Then
                'find which panel ElmName is on
                Dim tsmry As New T5013Summary(True, False)
                tsmry = GetAssociatedSummaryObject(tsmry)
                ' The control is looked up by element name on the associated summary instance and
                ' given focus after that form has been opened.
                Dim ctl As System.Windows.Forms.Control
                ' pick up the control 
                ctl = tsmry.GControl(ElmName)
                ' focus
                ctl.Focus()
            Else
                'next code applies only to controls on the same page. need to do more work for links to control on other pages
            End If

        Catch ex As Exception
            ' Any failure, such as a malformed tag or an element that cannot be found, ends in
            ' this single message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub
#End Region


#End Region
#End Region

End Class
