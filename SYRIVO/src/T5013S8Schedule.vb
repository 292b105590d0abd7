' Maintains a grid of capital cost allowance rows for the current company, kept in table T5013S8GB
' (section 'A'), and writes each edit straight to that table. CreateGrid binds the grid and hooks
' its events. CellChanged inserts a row when needed and updates the edited column.
' InternalCalculations then recomputes the derived columns of every row, saves them, and totals
' columns 10 to 12 into _Total10/_Total11/_Total12. F4 marks a single computed cell as overridden
' so it is kept; CodeBlock11 clears all overrides. The flags Loading, Calculating and
' AddingLineToDGV stop the grid's CellValueChanged events from re-entering CellChanged while the
' code itself is writing cells.
Imports Common
Imports Common.SharedSubs
Imports Common.ValidationAndFormatting
Imports Common.InputRoutines
Imports Common.Ui
Imports Common.SharedRoutines
Imports Common.PrintRoutines
Imports Common.SortAndFilter
Imports Common.ProgrammersModeVariables
Imports Common.CrudAndNativeSql
Imports Common.CheckReferentialIntegrity
Imports Common.CalculationsAndCodingRoutines
Imports Common.DateTimeFormats
Imports Common.SearchRoutines
Imports Common.MiscellaneousRoutines
Imports Common.CalendarRoutines
Imports Common.EnterRoutines
Imports Common.NavigationRoutines1
Imports Common.ConversionRoutines
Imports SYRIVO.Lists
Imports Common.Globals
Imports Common.Globals3
Imports System.Data.SqlClient
Imports Common.RemoteClass

''' <summary>
''' Form class for this schedule. The base class supplies the shared state and routines used here:
''' TableName, CompanyNumber, _Overrides, the total fields, VBForm, the DTCrudx connection object
''' and the form lifecycle.
''' </summary>
Public Class T5013S8Schedule
    Inherits T5013S8_Schedule_Fields

    ''' <summary>
    ''' While Loading or Calculating is True, CellChanged ignores cell changes. Loading stays True
    ''' until the first DoCalculationsOnThisDataEntryForm has built the grid, and RecreateAllDGVs
    ''' sets it again while it rebinds.
    ''' </summary>
    Dim Loading As Boolean = True, Calculating As Boolean
    ''' <summary>
    ''' Set only while CellChanged fills in a new row's key and default cells, so the
    ''' CellValueChanged events those writes raise are ignored.
    ''' </summary>
    Dim AddingLineToDGV As Boolean
    ''' <summary>
    ''' Database column names, in the same order as the grid columns. CellChanged finds the field to
    ''' update by using the edited cell's column index as an index into this list.
    ''' </summary>
    Dim columnList As ArrayList
    ''' <summary>
    ''' The only grid. Several methods use it directly even when they are given a grid as a
    ''' parameter.
    ''' </summary>
    Dim DGV_A As New DataGridView
    ''' <summary>
    ''' StyleOverridden marks a computed cell whose value the user has pinned with F4.
    ''' StyleNotOverridden is what such a cell gets back when the override is removed.
    ''' </summary>
    Dim StyleOverridden As New DataGridViewCellStyle
    Dim StyleNotOverridden As New DataGridViewCellStyle

    ''' <summary>
    ''' These indexes match the order of columnList and of the SELECT built from it: 0 is the
    ''' identity, 1 to 13 are the form's numbered columns, and 14 to 16 are hidden key columns.
    ''' Changing one list without the other misaligns the reads and writes.
    ''' </summary>
    Dim Col_ID As Integer = 0
    Dim Col1 As Integer = 1
    Dim Col2 As Integer = 2
    Dim Col3 As Integer = 3
    Dim Col4 As Integer = 4
    Dim Col5 As Integer = 5
    Dim Col6 As Integer = 6
    Dim Col7 As Integer = 7
    Dim Col8 As Integer = 8
    Dim Col9 As Integer = 9
    Dim Col10 As Integer = 10
    Dim Col11 As Integer = 11
    Dim Col12 As Integer = 12
    Dim Col13 As Integer = 13
    Dim Col_SectionCode As Integer = 14
    Dim Col_LineNumber As Integer = 15
    Dim Col_CompanyNumber As Integer = 16

    ''' <summary>
    ''' Base column width in pixels. The class number and rate columns use 0.6 of it, which is 54.
    ''' </summary>
    Dim StdColWidth As Integer = 90
    ''' <summary>
    ''' Declared WithEvents so that the KeyPress, PreviewKeyDown and Validating handlers below
    ''' follow whichever editing TextBox EditingControlShowing assigns here. Assigning Nothing
    ''' detaches them.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    Dim oldText As String = ""

    ''' <summary>
    ''' With isDirect, the instance is hidden (ToBeDisplayed = False) and opens its own connection,
    ''' either the persistent one or the ordinary one. Otherwise it is the visible form: it updates
    ''' through a background worker, links to the T5013S1 and T5013SUM forms, uses the persistent
    ''' connection and wires the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T5013S8"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S8_ID"
        FormTitle = "T5013 Schedule 8"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False

            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                'MODIFIEDP20120829
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else

            UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("T5013S1")
            AssociatedForms.Add("T5013SUM")
            AssociatedSummaryName = "T5013Sum"
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            'MODIFIEDP20120829
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        ' Starts the form on whatever company is current.
        CompanyNumber = CurrentCompanyNumber


    End Sub

    ''' <summary>
    ''' Called with the name of an associated form. For "T5013SUM" or "T5013S1" it creates a hidden
    ''' instance of that class, adds it to deDriver and wires its events. Any other name does
    ''' nothing. deDriver is late bound, so its Add and AddEventHandlersForHiddenClasses members are
    ''' resolved only at run time.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "T5013SUM" Then
            Dim T5013Sum As New T5013Summary(True, False)
            T5013Sum.AssociatedForms.Add("T5013") ' to allow above2's do to find this form to close it
            deDriver.Add(T5013Sum)
            deDriver.AddEventHandlersForHiddenClasses(T5013Sum)
        End If
        If str = "T5013S1" Then
            Dim T5013S1 As New T5013S1Schedule(True, False)
            deDriver.Add(T5013S1)
            deDriver.AddEventHandlersForHiddenClasses(T5013S1)
        End If

    End Sub

    Public Sub Setup3()

    End Sub

#Region "1. Setup the DGV grid/s"

    Private Sub CellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Cell writes made by the code itself also raise CellValueChanged. These guards keep those
        ' writes from being saved again and from recursing through InternalCalculations.
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        If Calculating Then Exit Sub

        Dim DGV0 As DataGridView = CType(sender, DataGridView)
        Dim strSQL0 As String = ""

        'add line if no key set
        If IfNull(DGV0.CurrentRow.Cells(Col_ID).Value, 0) = 0 Then
            ' A row with no identity (null or 0) is the grid's new-row placeholder. Setting Col_ID
            ' to -1 marks it as started, so the next edit in this row skips the insert. Every cell
            ' except the one being edited gets a default (class 1, amounts 0), so the user's entry
            ' is not overwritten.
            AddingLineToDGV = True
            DGV0.CurrentRow.Cells(Col_ID).Value = -1
            DGV0.CurrentRow.Cells(Col_CompanyNumber).Value = CompanyNumber
            DGV0.CurrentRow.Cells(Col_SectionCode).Value = DGV0.Tag
            ' The line number is one more than the highest in the grid. Together with company and
            ' section it forms the key that the UPDATE and DELETE statements use.
            DGV0.CurrentRow.Cells(Col_LineNumber).Value = GetNewLineNumber(DGV0)
            If Not DGV0.CurrentCell.ColumnIndex = Col1 Then DGV0.CurrentRow.Cells(Col1).Value = 1
            If Not DGV0.CurrentCell.ColumnIndex = Col2 Then DGV0.CurrentRow.Cells(Col2).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col3 Then DGV0.CurrentRow.Cells(Col3).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col4 Then DGV0.CurrentRow.Cells(Col4).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col5 Then DGV0.CurrentRow.Cells(Col5).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col6 Then DGV0.CurrentRow.Cells(Col6).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col7 Then DGV0.CurrentRow.Cells(Col7).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col8 Then DGV0.CurrentRow.Cells(Col8).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col9 Then DGV0.CurrentRow.Cells(Col9).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col10 Then DGV0.CurrentRow.Cells(Col10).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col11 Then DGV0.CurrentRow.Cells(Col11).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col12 Then DGV0.CurrentRow.Cells(Col12).Value = 0
            If Not DGV0.CurrentCell.ColumnIndex = Col13 Then DGV0.CurrentRow.Cells(Col13).Value = 0
            ' Inserts only the key and the class number. The class number is the user's value if
            ' they are editing column 1, otherwise the default 1. The amounts are written
            ' afterwards by the per-column UPDATE below and by InternalCalculations.
            strSQL0 = "insert into T5013S8GB " + _
                    "(CompanyNumber,SectionCode,LineNumber,ClassNumber) " + _
                    "values ('" + Replace(CompanyNumber, "'", "''") + "', " + "'" + SqlText(DGV0.CurrentRow.Cells(Col_SectionCode).Value) + "', " + SqlNumber(DGV0.CurrentRow.Cells(Col_LineNumber).Value) + ", '" + SqlText(DGV0.CurrentRow.Cells(Col1).Value) + "')"
            ResizeGridHeight()
            RepositionPanels(PageNumber)
            DTCrudx.ExecuteSQL(strSQL0, False)
            ' The connection is closed right after the insert. The UPDATE below opens it again
            ' through ExecuteSQL.
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim TheDGV As DataGridViewCell = DGV0.CurrentCell
        Dim ColumnAssociated As DataGridViewColumn = DGV0.Columns(0)
        Dim dgvr As DataGridViewRow = DGV0.CurrentRow
        Dim col As Integer = TheDGV.ColumnIndex
        ' Works only because columnList and the grid columns share one order. For example, editing
        ' column 3 updates the field "CostOfAdditions".
        Dim Field As String = columnList(col)
        Dim Datacell As Object = TheDGV.Value
        Dim strValue As String = ""

        ' Values are formatted between SetCultureToEnglishUS and SetCultureToUser, so SqlNumber
        ' parses under the culture the first call sets. For example, "1,234.50" becomes 1234.50.
        SetCultureToEnglishUS()
        Select Case TheDGV.ColumnIndex
            Case Col1 'c1
                Datacell = IfNull(Datacell, "")
                ' Column 1 is stored as text, so its single quotes are doubled. The amount columns
                ' are written as bare numbers, and a blank cell is written as 0.
                strValue = "'" + Datacell.Replace("'", "''") + "'"

            Case Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Col11, Col12, Col13 'c4
                Datacell = IfNull(Datacell, 0)
                If Datacell.ToString.Trim = "" Then
                    strValue = "0"
                Else
                    strValue = SqlNumber(Datacell)
                End If
        End Select

        SetCultureToUser()
        ' The statement is built before InternalCalculations runs, so it carries the value the
        ' user typed. The recalculated columns are saved separately inside InternalCalculations.
        strSQL0 = "update t5013S8GB set " + Field + "= " + strValue + " where companynumber = '" + Replace(CompanyNumber, "'", "''") + "' and sectioncode = '" + SqlText(DGV0.CurrentRow.Cells(Col_SectionCode).Value) + "' and linenumber = " + SqlNumber(DGV0.CurrentRow.Cells(Col_LineNumber).Value)
        InternalCalculations()
        DTCrudx.ExecuteSQL(strSQL0, False)
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Keeps the grid's width equal to the sum of its visible columns whenever the user resizes
    ''' one.
    ''' </summary>
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ResizeGridWidth()
    End Sub

    ''' <summary>
    ''' Always formats DGV_A; the dgv and section parameters are not read. Column 8 is always
    ''' read-only and grey. Columns 6, 7, 9, 10, 12 and 13 are read-only blue computed columns that
    ''' F4 can open for an override. Columns 1 to 5 and 11 stay editable.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)

        With DGV_A
            ' The bilingual header text and number formats below affect display only. The values
            ' saved come from SqlNumber and SqlText.
            .Columns(Col1).Width = 0.6 * StdColWidth
            .Columns(Col1).HeaderText = "1" & vbCrLf & EF("Class number", "Numéro de la catégorie")
            .Columns(Col1).DefaultCellStyle.Format = "#,##0"
            .Columns(Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(Col2).Width = StdColWidth
            .Columns(Col2).HeaderText = "2" & vbCrLf & EF("Undepreciated capital cost (UCC) at start of fiscal period", "FNACC * au début de l'exercice")
            .Columns(Col2).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col3).Width = StdColWidth
            .Columns(Col3).HeaderText = "3" & vbCrLf & EF("Cost of additions", "Coût des acquisitions")
            .Columns(Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col4).Width = StdColWidth
            .Columns(Col4).HeaderText = "4" & vbCrLf & EF("Net adjustments", "Rajustements nets")
            .Columns(Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col5).Width = StdColWidth
            .Columns(Col5).HeaderText = "5" & vbCrLf & EF("Cost or proceeds from disposals", "...le coût ou le produit des dispositions au cours de l'exercice")
            .Columns(Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col6).Width = StdColWidth
            .Columns(Col6).HeaderText = "6" & vbCrLf & EF("UCC", "FNACC") & " (2) + (3) +/- (4) - (5)"
            .Columns(Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col7).Width = StdColWidth
            .Columns(Col7).HeaderText = "7" & vbCrLf & EF("50% rule for current-year additions", "Règle des 50 % pour les acquisitions")
            .Columns(Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col8).Width = StdColWidth
            .Columns(Col8).HeaderText = "8" & vbCrLf & EF("Reduced UCC (6) - (7)", "FNACC * à utiliser pour calculer ... : (6) – (7)")
            .Columns(Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col9).Width = 0.6 * StdColWidth
            .Columns(Col9).HeaderText = "9" & vbCrLf & EF("Rate (%)", "Taux (%)")
            .Columns(Col9).DefaultCellStyle.Format = "###0.0000"
            .Columns(Col9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col10).Width = StdColWidth
            .Columns(Col10).HeaderText = "10" & vbCrLf & EF("Recapture of capital cost allowance", "Récupération de la déduction pour amortissement")
            .Columns(Col10).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col11).Width = StdColWidth
            .Columns(Col11).HeaderText = "11" & vbCrLf & EF("Terminal loss", "Perte finale")
            .Columns(Col11).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col12).Width = StdColWidth
            .Columns(Col12).HeaderText = "12" & vbCrLf & EF("Capital cost allowance (8) x (9) or less", "Déduction pour amortissement : (8) x (9) ou un montant moins élevé")
            .Columns(Col12).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col13).Width = StdColWidth
            .Columns(Col13).HeaderText = "13" & vbCrLf & EF("UCC at end of fiscal period: (6)+(10)-(11)-(12)", "FNACC * à la fin de l'exercice : (6) + (10) – (11) – (12)")
            .Columns(Col13).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Column 8 is shaded differently from the other computed columns because F4 cannot
            ' override it: KeyPress excludes it and InternalCalculations always recomputes it.
            .Columns(Col8).ReadOnly = True
            .Columns(Col8).DefaultCellStyle.BackColor = Color.WhiteSmoke
            .Columns(Col8).DefaultCellStyle.ForeColor = Color.SlateGray

            .Columns(Col6).ReadOnly = True
            .Columns(Col7).ReadOnly = True
            .Columns(Col9).ReadOnly = True
            .Columns(Col10).ReadOnly = True
            .Columns(Col12).ReadOnly = True
            .Columns(Col13).ReadOnly = True

            .Columns(Col6).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col7).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col9).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col10).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col12).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col13).DefaultCellStyle.ForeColor = Color.Blue

            ' The key columns stay in the data source for CellChanged and the delete statements,
            ' but are hidden.
            .Columns(Col_ID).Visible = False
            .Columns(Col_SectionCode).Visible = False
            .Columns(Col_LineNumber).Visible = False
            .Columns(Col_CompanyNumber).Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds columnList, then selects exactly those columns for the current company, always for
    ''' SectionCode 'A' whatever section is passed. Rows are ordered by line number and bound to
    ''' DGV_A. Binding is what creates the grid columns that DGVColumnProperties later formats by
    ''' index.
    ''' </summary>
    Private Sub CreateDGV_Populate(ByVal dgv As System.Windows.Forms.DataGridView, ByVal section As String)
        columnList = New ArrayList
        columnList.Add("T5013S8GB_ID")
        columnList.Add("ClassNumber")
        columnList.Add("Undepreciated")
        columnList.Add("CostOfAdditions")
        columnList.Add("NetAdjustments")
        columnList.Add("CostOrProceeds")
        columnList.Add("UndepreciatedStart")
        columnList.Add("Rule50")
        columnList.Add("Reduced")
        columnList.Add("Rate")
        columnList.Add("Recapture")
        columnList.Add("TerminalLoss")
        columnList.Add("CapitalCost")
        columnList.Add("UndepreciatedEnd")
        columnList.Add("SectionCode")
        columnList.Add("LineNumber")
        columnList.Add("Companynumber")

        Dim resultsList As New DataSet
        Try
            Dim strT5013S8_ID As String = ""
            Dim separator As String = ""
            For Each record As String In columnList
                ' Joins the names with commas, e.g. "T5013S8GB_ID,ClassNumber,...,Companynumber",
                ' to form the SELECT list.
                strT5013S8_ID &= separator & record
                separator = ","
            Next
            'Fill the dataGridView
            Dim strSQL0 As String = "Select " & strT5013S8_ID & " from T5013S8GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='A' order by linenumber"
            ' All connections are closed before the data set is created.
            DT.DataAccessInterface.CloseAllConnections(False)
            DTCrudx.CreateDataSet(resultsList, "T5013S8GB", strSQL0)
            DGV_A.DataSource = resultsList.Tables(0)
        Catch ex As Exception
            ' The exception is rethrown unchanged, so a failed load stops the caller.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Rebinding raises cell events. Keeping Loading True makes CellChanged ignore them, so
    ''' reloading data does not write it back.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True
        RecreateDGV(DGV_A, "A")
        Loading = False

    End Sub

    ''' <summary>
    ''' Detaches the old data first so the new bind builds fresh columns. The key columns are hidden
    ''' and the formats reapplied because a new bind resets them.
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
        ResizeGridHeight()
        RepositionPanels(1)
    End Sub

    ''' <summary>
    ''' Builds and shows the grid once. Everything the grid's user events reach is hooked here:
    ''' CellChanged, the two deletion paths, the editing-control setup, F4 overrides and column
    ''' resizing. Two KeyDown handlers are attached: KeyPress for F4 and DeleteRowKey for Delete and
    ''' Ctrl+D.
    ''' </summary>
    Public Sub CreateGrid()

        Dim strSec As String = "A"
        ' PanelID and NameID choose the host control: panel "BF_MASTER1" on the form, then its
        ' child "BF_15". Names are compared in upper case.
        Dim PanelID As Integer = 1 'STEP 1 of create grid above Page Controls
        Dim NameID As Integer = 5

        AddHandler DGV_A.CellValueChanged, AddressOf CellChanged
        AddHandler DGV_A.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler DGV_A.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler DGV_A.EditingControlShowing, AddressOf EditingControlShowing
        AddHandler DGV_A.KeyDown, AddressOf KeyPress
        AddHandler DGV_A.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler DGV_A.KeyDown, AddressOf DeleteRowKey

        StyleOverridden.BackColor = Color.Aqua
        StyleOverridden.ForeColor = Color.Blue
        StyleOverridden.SelectionBackColor = Color.Aquamarine
        StyleOverridden.SelectionForeColor = Color.Blue
        StyleNotOverridden.BackColor = Color.White
        StyleNotOverridden.ForeColor = Color.Blue
        StyleNotOverridden.SelectionBackColor = Color.Blue
        StyleNotOverridden.SelectionForeColor = Color.White

        With DGV_A
            .Top = 0
            .Left = 10
            .RowTemplate.Height = 24
            .RowTemplate.MinimumHeight = 20
            ' Cells enter edit mode only on a keystroke or F2. That is when EditingControlShowing
            ' tags the TextBox that the key filters check.
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ColumnHeadersDefaultCellStyle.Font = New Font(DGV_A.DefaultCellStyle.Font.FontFamily, 7, FontStyle.Regular)
        End With

        ' A displayed form puts the grid inside its layout panel. A hidden instance adds it
        ' straight to VBForm, which DoCalculationsOnThisDataEntryForm creates as a bare Form.
        If ToBeDisplayed Then
            For Each ctl0 As Object In VBForm.controls
                If ctl0.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If ctl0.name.ToUpper() = "BF_Master".ToUpper() & PanelID.ToString Then
                        For Each ctl1 As Object In ctl0.controls
                            If ctl1.name.ToString.ToUpper() = "BF_1".ToUpper() & NameID.ToString Then
                                ctl1.controls.add(DGV_A)
                                DGV_A.BackgroundColor = Color.White
                            End If
                        Next

                    End If
                End If
            Next
        Else
            VBForm.controls.add(DGV_A)
        End If
        ' The grid is filled once it has a parent, whose binding context makes its columns, and a
        ' handle: Mono binds a grid again when its handle is made, dropping its column settings.
        DGV_A.Handle.ToInt32()
        CreateDGV_Populate(DGV_A, strSec)
        DGV_A.CreateControl()
        DGV_A.BringToFront()

        ' AllowUserToAddRows supplies the placeholder row that CellChanged turns into a database
        ' row on its first edit.
        DGV_A.AllowUserToAddRows = True
        DGV_A.AllowUserToDeleteRows = True
        DGV_A.AllowUserToOrderColumns = False
        DGV_A.AllowUserToResizeColumns = True
        DGV_A.AllowUserToResizeRows = True
        DGV_A.MultiSelect = False
        DGV_A.Name = "DGV_" & strSec 'used in identifying the grid
        DGV_A.RowHeadersWidth = 24
        DGV_A.RowHeadersVisible = True
        DGV_A.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        ' The Tag holds the section code. CellChanged copies it into Col_SectionCode for new rows,
        ' so the inserted key matches the section the grid is loaded with.
        DGV_A.Tag = strSec
        DGV_A.ScrollBars = ScrollBars.Vertical

        ' Formatting is applied after binding, because the columns exist only once the data source
        ' is set.
        DGVColumnProperties(DGV_A, strSec)

        DGV_A.AutoResizeColumnHeadersHeight()
        ResizeGridWidth()
        ResizeGridHeight()

        RepositionPanels(PageNumber) 'STEP 2 of create grid above Page Controls

        'disable the sort option for all columns in datagridview
        For i As Integer = 0 To DGV_A.ColumnCount - 1
            DGV_A.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Tags the editing TextBox with "&lt;type&gt;-&lt;max length&gt;": "C-6" for the class number,
    ''' "C-14" for amounts. The key filter and validator below read that tag. Any other column gets
    ''' ThisControl = Nothing, which detaches those handlers.
    ''' </summary>
    Private Sub EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

        Dim dgv0 As DataGridView = CType(sender, DataGridView)
        Select Case dgv0.CurrentCell.ColumnIndex
            Case Col1
                e.Control.Tag = "C-6"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Col11, Col12, Col13
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Looks up the class number in the "CCSCODES" list and strips any "%", so a result of "30%"
    ''' gives 30. A blank class, or a result that is not numeric after stripping, gives 0.
    ''' </summary>
    Private Function GetClassRate(ByVal classNumber As Object) As Decimal
        classNumber = IfNull(classNumber, "")
        Dim sR As String, rtn As Decimal
        If classNumber <> "" Then
            sR = ListLookup(classNumber, "CCSCODES")
            If sR.Length > 0 Then
                sR = sR.Replace("%", "")
            End If
            If Not IsNumeric(sR) Then
                rtn = 0
            Else
                rtn = CType(sR, Decimal)
            End If
        End If
        Return rtn
    End Function

    Private Function GetNewLineNumber(ByVal dgv As DataGridView) As Integer
        Dim rtn As Integer = 0
        Dim dgr As DataGridViewRow
        For Each dgr In dgv.Rows
            If IfNull(dgr.Cells(Col_LineNumber).Value, 0) > rtn Then
                rtn = dgr.Cells(Col_LineNumber).Value
            End If
        Next
        rtn += 1
        Return rtn
    End Function

    ''' <summary>
    ''' Turns a cell value into a SQL numeric literal. Null or blank gives "0". Otherwise the text
    ''' is parsed under the current culture, allowing thousands separators and exponents, and
    ''' written in invariant form: under en-US, "1,234.5" gives "1234.5". Text that cannot be parsed
    ''' throws.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Object) As String
        Dim s As String = IfNull(value, 0).ToString.Trim
        If s = "" Then Return "0"
        Return Decimal.Parse(s, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Null becomes an empty string, and single quotes are doubled for use inside a SQL string
    ''' literal.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return IfNull(value, "").ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' F4 toggles an override on one computed cell (column 6, 7, 9, 10, 12 or 13), but only in a
    ''' row that has a company number, so the placeholder row is excluded. Turning an override on
    ''' makes the cell editable and highlighted. Turning it off locks the cell and recalculates at
    ''' once, so the computed value comes back.
    ''' </summary>
    Private Sub KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.F4
                Dim dgv1 As DataGridView = CType(sender, DataGridView)
                Dim cu0 As Short = dgv1.CurrentCell.RowIndex
                Dim u As Short = dgv1.CurrentCell.ColumnIndex
                Dim rtn As Boolean = False
                If IfNull(dgv1.CurrentRow.Cells(Col_CompanyNumber).Value, "") <> "" Then
                    Select Case u
                        Case Col6, Col7, Col9, Col10, Col12, Col13
                            rtn = True
                    End Select
                End If
                If rtn Then
                    ' The override is stored by cell name, which is built from the line number,
                    ' not the row position. It stays with the same line when other rows are
                    ' deleted or reloaded.
                    Dim cellName As String = GetCellName(dgv1.CurrentRow, u)
                    If IsOverridden(cellName) Then
                        dgv1.CurrentCell.Style = StyleNotOverridden
                        dgv1(CType(u, Integer), CType(cu0, Integer)).ReadOnly = True
                        Override("OFF", cellName)
                        InternalCalculations()
                    Else
                        dgv1.CurrentCell.Style = StyleOverridden
                        dgv1(CType(u, Integer), CType(cu0, Integer)).ReadOnly = False
                        Override("ON", cellName)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Both Ctrl+D and plain Delete (neither with Alt) delete the current row. The key is marked
    ''' handled so that Delete does not also run the grid's own row deletion.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If

    End Sub

    ''' <summary>
    ''' Shows at most 16 rows before the vertical scroll bar takes over. With 24-pixel rows and 20
    ''' rows of data, the height is the header height plus 384.
    ''' </summary>
    Private Sub ResizeGridHeight()
        Dim rows As Integer = Math.Min(DGV_A.RowCount, 16)
        DGV_A.Height = DGV_A.ColumnHeadersHeight() + (rows * DGV_A.RowTemplate.Height) + 0
    End Sub

    ''' <summary>
    ''' The extra 20 pixels leave room for the vertical scroll bar.
    ''' </summary>
    Private Sub ResizeGridWidth()

        Dim TotalColWidth As Integer
        For ColumnNo As Integer = 0 To DGV_A.ColumnCount - 1
            If DGV_A.Columns(ColumnNo).Visible Then
                TotalColWidth += DGV_A.Columns(ColumnNo).Width
            End If
        Next
        DGV_A.Width = DGV_A.RowHeadersWidth + TotalColWidth + 20

    End Sub

    ''' <summary>
    ''' Reapplies the override highlight and edit access, row by row, to each computed cell whose
    ''' name is recorded as overridden. It is called on activation because cell styles are not kept
    ''' when the grid is rebound.
    ''' </summary>
    Private Sub SetOverRides()
        Dim CellName As String
        For Each row As DataGridViewRow In DGV_A.Rows
            CellName = GetCellName(row, Col6)
            If IsOverridden(CellName) Then
                row.Cells(Col6).Style = StyleOverridden
                row.Cells(Col6).ReadOnly = False
            End If
            CellName = GetCellName(row, Col7)
            If IsOverridden(CellName) Then
                row.Cells(Col7).Style = StyleOverridden
                row.Cells(Col7).ReadOnly = False
            End If
            CellName = GetCellName(row, Col9)
            If IsOverridden(CellName) Then
                row.Cells(Col9).Style = StyleOverridden
                row.Cells(Col9).ReadOnly = False
            End If
            CellName = GetCellName(row, Col10)
            If IsOverridden(CellName) Then
                row.Cells(Col10).Style = StyleOverridden
                row.Cells(Col10).ReadOnly = False
            End If
            CellName = GetCellName(row, Col12)
            If IsOverridden(CellName) Then
                row.Cells(Col12).Style = StyleOverridden
                row.Cells(Col12).ReadOnly = False
            End If
            CellName = GetCellName(row, Col13)
            If IsOverridden(CellName) Then
                row.Cells(Col13).Style = StyleOverridden
                row.Cells(Col13).ReadOnly = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after the user's row deletion is done, so the recalculation and resizing reflect the
    ''' shorter grid.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub
        InternalCalculations()
        ResizeGridHeight()
        RepositionPanels(PageNumber)
    End Sub

    ''' <summary>
    ''' Asks for confirmation before the grid removes the row. Declining cancels the removal.
    ''' Confirming deletes the row's database record by company, section and line. The recalculation
    ''' here runs while the row is still in the grid; UserDeletedRow repeats it afterwards.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then Exit Sub
        Dim DGV0 As DataGridView = CType(sender, DataGridView)
        If Not Confirm("Delete this row?", "Confirm Deletion") Then
            e.Cancel = True
        Else
            Dim strSQL0 As String = "delete from T5013S8GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & _
                                 "' and sectioncode = '" & SqlText(DGV0.CurrentRow.Cells(Col_SectionCode).Value) & _
                                 "' and linenumber = " & SqlNumber(DGV0.CurrentRow.Cells(Col_LineNumber).Value)
            DTCrudx.ExecuteSQL(strSQL0, False)
            DTCrudx.CloseConnection()
            InternalCalculations()
            ResizeGridHeight()
            RepositionPanels(PageNumber)
        End If
    End Sub

    ''' <summary>
    ''' The keyboard delete path. It ignores the placeholder row, deletes the database record, then
    ''' removes the grid row itself. A row removed by code does not raise the UserDeleting and
    ''' UserDeleted events, so this method does its own recalculation and resizing.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim DGV0 As DataGridView = CType(sender, DataGridView)
        Dim TAG As String = DGV0.Tag
        If DGV0.CurrentRow Is Nothing Then Exit Sub
        If Not DGV0.CurrentRow.Index = DGV0.NewRowIndex Then
            If Confirm(RatesConstants.TextDeleteCurrentRow, RatesConstants.TextDeleteCurrentRow) Then
                Dim strSQL0 As String = "delete from T5013S8GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & _
                                 "' and sectioncode = '" & SqlText(DGV0.CurrentRow.Cells(Col_SectionCode).Value) & _
                                 "' and linenumber = " & SqlNumber(DGV0.CurrentRow.Cells(Col_LineNumber).Value)
                DTCrudx.ExecuteSQL(strSQL0, False)
                DTCrudx.CloseConnection()
                DGV0.Rows.RemoveAt(DGV0.CurrentCell.RowIndex)
                InternalCalculations()
                ResizeGridHeight()
                RepositionPanels(1)
            End If
        End If

    End Sub

    Private Sub ThisControl_KeyPreView(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles ThisControl.PreviewKeyDown
        Select Case e.KeyCode
            Case Keys.F4
        End Select

    End Sub

    Private Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        ' The tag is split at fixed positions: "C-14" gives type "C" and limit "14". Type "C"
        ' allows only backspace, comma, minus, period and digits.
        Dim p1 As String = sender.tag.ToString.Substring(0, 1)
        Dim p2 As String = sender.tag.ToString.Substring(2)
        Select Case p1
            Case "C"
                Select Case e.KeyChar
                    Case Chr(8), ",", "-", ".", "0" To "9"
                        'allow these only
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
            Case Else
        End Select
        ' Backspace is never limited. For other keys, with tag "C-6", a key is refused once the
        ' text already has 6 characters. When text is selected the limit rises by one, because the
        ' typed key replaces the selection.
        If Not e.KeyChar = Chr(8) Then
            Dim ThisControl As Windows.Forms.DataGridViewTextBoxEditingControl = New Windows.Forms.DataGridViewTextBoxEditingControl
            ThisControl = CType(sender, Windows.Forms.DataGridViewTextBoxEditingControl)
            If ThisControl.SelectionLength >= 1 Then
                'so you are selecting and replacing so allow this
                p2 += 1
            End If
            If Not ThisControl.Text.Length <= CInt(p2) - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' A "C" field that is not numeric is reset to "0" and validation is cancelled, so focus stays
    ''' in the cell. The "D" branch does the same for dates, resetting to blank.
    ''' </summary>
    Private Sub ThisControl_Validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Select Case sender.Tag.ToString.Substring(0, 1)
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

#End Region

#Region "2. Calculation fields"


    Private Function GetCellName(ByVal dgvRow As DataGridViewRow, ByVal col As Integer) As String
        Dim rtn As String = ""

        Try
            If Not dgvRow.Cells(Col_LineNumber).Value Is Nothing Then
                rtn = "_CELL" & dgvRow.Cells(Col_LineNumber).Value.ToString & "_" & col.ToString
            Else
                rtn = "ADWDASDADWEW"
            End If
        Catch ex As Exception
        End Try

        Return (rtn)

    End Function

    ''' <summary>
    ''' Recomputes every row of the current company in column order 9, 6, 7, 8, 10, 12, 13, because
    ''' each column uses ones computed before it. Each computed value is saved back to the database.
    ''' Overridden cells keep their value, but the later columns still use it. Calculating stays
    ''' True throughout so the cell writes do not reach CellChanged.
    ''' </summary>
    Public Sub InternalCalculations()

        Calculating = True

        'DGV_A calculations --------------------------------
        Dim row As DataGridViewRow
        Dim CN As String

        ' An overridden total is left as it is. The others restart at zero and are summed over the
        ' rows below.
        If Not IsOverridden("_Total10") Then _Total10 = 0
        If Not IsOverridden("_Total11") Then _Total11 = 0
        If Not IsOverridden("_Total12") Then _Total12 = 0
        For Each row In DGV_A.Rows
            Dim strSQL0 As String
            Dim dgr As DataGridViewRow = row

            ' Rows of another company, and the placeholder row whose company cell is empty, are
            ' not recalculated or saved. They are still added into the totals at the end of the
            ' loop.
            If IfNull(row.Cells(Col_CompanyNumber).Value, "") = CompanyNumber Then

                CN = GetCellName(row, Col9)
                If Not IsOverridden(CN) Then
                    row.Cells(Col9).Value = GetClassRate(row.Cells(Col1).Value)
                End If

                CN = GetCellName(row, Col6)
                If Not IsOverridden(CN) Then
                    ' Example: 1000 + 500 + 0 - 100 gives 1400 in column 6.
                    row.Cells(Col6).Value = IfNull(row.Cells(Col2).Value, 0) + IfNull(row.Cells(Col3).Value, 0) + IfNull(row.Cells(Col4).Value, 0) - IfNull(row.Cells(Col5).Value, 0)
                End If

                CN = GetCellName(row, Col7)
                If Not IsOverridden(CN) Then
                    ' Class numbers found in this comma-wrapped list get 0 in column 7. Wrapping
                    ' both sides in commas means class 2 does not match inside 12. Other classes
                    ' get half of additions plus adjustments minus disposals, never below 0; with
                    ' the example numbers, (500 + 0 - 100) × 0.5 = 200.
                    If Not ",12,14,15,23,24,27,29,34,".Contains("," & row.Cells(Col1).Value.ToString.Trim & ",") Then
                        row.Cells(Col7).Value = System.Math.Max(System.Math.Round((IfNull(row.Cells(Col3).Value, 0) + IfNull(row.Cells(Col4).Value, 0) - IfNull(row.Cells(Col5).Value, 0)) * 0.5, 2), 0)
                    Else
                        row.Cells(Col7).Value = 0
                    End If
                End If

                ' Column 8 cannot be overridden and is always recomputed. With the example numbers
                ' it is 1400 - 200 = 1200.
                row.Cells(Col8).Value = IfNull(row.Cells(Col6).Value, 0) - IfNull(row.Cells(Col7).Value, 0)

                CN = GetCellName(row, Col10)
                If Not IsOverridden(CN) Then
                    ' Column 10 is positive only when column 8 is negative. Column 8 of -300 gives
                    ' 300; any column 8 of 0 or more gives 0.
                    row.Cells(Col10).Value = System.Math.Min(IfNull(row.Cells(Col8).Value, 0), 0) * -1
                End If

                CN = GetCellName(row, Col12)
                If Not IsOverridden(CN) Then
                    ' Column 8 times the rate percentage, rounded to cents and never negative.
                    ' 1200 at rate 20 gives 240.
                    row.Cells(Col12).Value = System.Math.Max(System.Math.Round(IfNull(row.Cells(Col8).Value, 0) * IfNull(row.Cells(Col9).Value, 0) / 100, 2), 0)
                End If

                CN = GetCellName(row, Col13)
                If Not IsOverridden(CN) Then
                    ' Column 13 is computed only when columns 10 and 11 are both zero, and is 0
                    ' otherwise. So in practice it equals column 6 minus column 12: 1400 - 240
                    ' gives 1160.
                    If IfNull(row.Cells(Col10).Value, 0) = 0 And IfNull(row.Cells(Col11).Value, 0) = 0 Then
                        row.Cells(Col13).Value = IfNull(row.Cells(Col6).Value, 0) + IfNull(row.Cells(Col10).Value, 0) - IfNull(row.Cells(Col11).Value, 0) - IfNull(row.Cells(Col12).Value, 0)
                    Else
                        row.Cells(Col13).Value = 0
                    End If
                End If

                SetCultureToEnglishUS()
                ' Saves only the computed columns. The user-entered columns, including 11, are
                ' saved by CellChanged.
                strSQL0 = "update t5013S8GB Set " & _
                                          "UndepreciatedStart=" & SqlNumber(row.Cells(Col6).Value) & "," & _
                                          "Rule50=" & SqlNumber(row.Cells(Col7).Value) & "," & _
                                          "Reduced=" & SqlNumber(row.Cells(Col8).Value) & "," & _
                                          "Rate=" & SqlNumber(row.Cells(Col9).Value) & "," & _
                                          "Recapture=" & SqlNumber(row.Cells(Col10).Value) & "," & _
                                          "CapitalCost=" & SqlNumber(row.Cells(Col12).Value) & "," & _
                                          "UndepreciatedEnd=" & SqlNumber(row.Cells(Col13).Value) & _
                                          " where companynumber = '" + Replace(CompanyNumber, "'", "''") & "'" & _
                                          "  and sectioncode = '" + SqlText(row.Cells(Col_SectionCode).Value) & "'" & _
                                          " and linenumber = " + SqlNumber(row.Cells(Col_LineNumber).Value)
                DTCrudx.ExecuteSQL(strSQL0, False)
                SetCultureToUser()
            End If

            dgr = Nothing
            ' Columns 10, 11 and 12 of every row are added into the matching totals unless that
            ' total is overridden.
            If Not IsOverridden("_Total10") Then _Total10 += CDec(IfNull(row.Cells(Col10).Value, 0))
            If Not IsOverridden("_Total11") Then _Total11 += CDec(IfNull(row.Cells(Col11).Value, 0))
            If Not IsOverridden("_Total12") Then _Total12 += CDec(IfNull(row.Cells(Col12).Value, 0))

        Next

        Calculating = False

    End Sub

    ''' <summary>
    ''' Validation always succeeds, so isValid(True) in DoCalculationsOnThisDataEntryForm has no
    ''' effect.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Every field gets the same default mapping to table "T5013S8" with "_INTERNAL_", and the
    ''' fieldName argument is not read.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings  'T5013S8

        'default calc field mapping
        Dim rtn As New Globals2.CalculationMappings("T5013S8", "_INTERNAL_", "")

        'you can use rtn to map an override etc.

        Return rtn

    End Function

#End Region

#Region "WRAPPERS"
    ''' <summary>
    ''' The sort list is only cleared, because the grid's order is fixed by line number.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()
        RevertSlip(False)

    End Sub

    Public Sub Reverting()
    End Sub

    ''' <summary>
    ''' Resets the company to the current one. The SS.Enabled branch is empty.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
            'nothing to do here yet
        End If


    End Sub

    ''' <summary>
    ''' Sets Suspended before disposing, so DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit early during teardown.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

#End Region

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    ''' <summary>
    ''' A company change reloads the grid for the new company. The reload runs with Loading set, so
    ''' it is not written back.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RecreateAllDGVs()
    End Sub

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Recalculation entry point for the form, called after each cell edit, on deactivation, on
    ''' page change and from UpdateDependentData. It exits early when IgnoreLoseFocus is set, when
    ''' there is no company, or when either suspension flag is on. It builds the grid the first
    ''' time, recalculates, refreshes the display, raises DataChangedEvent and saves the record
    ''' through UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        'does not require a special companynumber type of form
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim sw As OurTimer = New OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        If (CompanyNumberControl.Suspended Or Suspended) Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        CheckCompanyObject(True)
        If ToBeDisplayed Then
            ' Gets the associated summary instance so that its year end can be shown in this
            ' form's header next to the company's name and account number.
            Dim T5013Sum As New T5013Summary(True, False)
            T5013Sum = CType(GetAssociatedSummaryObject(T5013Sum), T5013Summary)

            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, -1)
            UControlByElmName("Company.Name1", "text", CompanyObject._Name1, -1)
            UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, -1)
            UControlByElmName("T5013Sum.YearEnd", "text", FormatMaster(T5013Sum._YearEnd, BoxType.Clear, "DE"), -1)
        End If

        If ToBeDisplayed Then
            ' The RECALCULATE control, which clears overrides, is enabled only while _Overrides is
            ' non-empty.
            If Not _Overrides = "" Then
                UControlByElmName("RECALCULATE", "enabled", True, -1)
            Else
                UControlByElmName("RECALCULATE", "enabled", False, -1)
            End If
        End If


        isValid(True)
        'SHOW DGV's only when data available
        If Loading Then
            If Not ToBeDisplayed Then VBForm = New Form
            CreateGrid() 'trying to display it even if no fileds in the gridview
        End If
        InternalCalculations()
        ' Clearing Loading only here means that grid events raised while the grid is first built
        ' and filled are ignored.
        Loading = False
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.Update)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + sw.ElapsedTimeAsString() + ")")

    End Sub


    ''' <summary>
    ''' Called when related data changes. It skips the work while suspended; otherwise it
    ''' recalculates and saves this form.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim sw As OurTimer = New OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        If (CompanyNumberControl.Suspended Or Suspended) Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + sw.ElapsedTimeAsString() + ")")
    End Sub

    ''' <summary>
    ''' SetOverRides runs before the early exits, so the override highlighting is restored on every
    ''' activation. IgnoreLoseFocus is a one-shot flag: the first activation after it is set clears
    ''' it and does nothing else.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        SetOverRides()

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            'force form to refresh its contents
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Leaving the form recalculates and then commits the persistent connection, so edits made
    ''' through ExecuteSQL are committed when the form loses focus.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' Sets Loading so that the next DoCalculationsOnThisDataEntryForm builds the grid again.
    ''' </summary>
    Public Sub Opening()
        Loading = True
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' New records start from the base defaults (InitFields) and then take the current company
    ''' number (InitFieldsDef).
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
    ''' <summary>
    ''' Clears every override after confirmation. _Overrides is emptied, and each computed cell in
    ''' every row gets back a plain style and read-only state. The recalculation then overwrites the
    ''' values that were pinned. It runs even when there were no overrides or the user declined.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not _Overrides.Replace(",", "") = "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                For Each row As DataGridViewRow In Me.DGV_A.Rows
                    For Each cell As DataGridViewCell In row.Cells()
                        Dim ColorChangeRequired As Boolean = False
                        Dim dgvStyle As New DataGridViewCellStyle
                        Select Case cell.ColumnIndex

                            Case Col6, Col7, Col9, Col10, Col12, Col13
                                ColorChangeRequired = True
                                dgvStyle.SelectionBackColor = Color.Blue
                                dgvStyle.BackColor = Color.White
                                cell.Style = dgvStyle
                                cell.ReadOnly = True

                        End Select

                    Next
                Next
            End If
        End If

        InternalCalculations()
        If ToBeDisplayed Then RefreshDisplay("")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the summary form at the page that summary instance is currently on.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pg As Integer

        Dim T5013Sum As New T5013Summary(True, False)
        T5013Sum = CType(GetAssociatedSummaryObject(T5013Sum), T5013Summary)
        pg = T5013Sum.PageNumber
        OpenFormRequest("T5013SUM", pg, -1D)

    End Sub

    ''' <summary>
    ''' Jumps to a control on a linked form named in the sender's Tag as "Form.Control" or
    ''' "Form.Control.Page". For example, "T5013Sum.YearEnd.2" opens "T5013SUM" at page 2 and
    ''' focuses "_YEAREND"; without a page part it opens page 1. Any failure, such as a short tag or
    ''' a missing control, only shows a message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim gCtlName As String, gFormName As String, targetPage As Integer
        Try
            Dim s As Array = Split(sender.Tag, ".")
            gFormName = s(0).ToString.ToUpper
            gCtlName = s(1).ToString.ToUpper
            If Not gCtlName.StartsWith("_") Then
                gCtlName = "_" + gCtlName
            End If
            If s.Length = 3 Then
                targetPage = s(2)
            Else
                targetPage = 1
            End If
            OpenFormRequest(gFormName, targetPage, -1D)
            If gFormName = "T5013SUM" Then
                Dim T5013Sum As New T5013Summary(True, False)
                T5013Sum = CType(GetAssociatedSummaryObject(T5013Sum), T5013Summary)
                Dim gControl As Control = CType(T5013Sum.GControl(gCtlName), Control)
                gControl.Focus()
            ElseIf gFormName = "T5013S1" Then
                Dim T5013S1 As New T5013S1Schedule(True, False)
                T5013S1 = CType(GetAssociatedDeClass(gFormName), T5013S1Schedule)
                Dim gControl As Control = CType(T5013S1.GControl(gCtlName), Control)
                gControl.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Holds one flag. Several lifecycle methods set it to False, and InitFieldsDef checks it.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot 'create new variable to store snapshot

End Class
