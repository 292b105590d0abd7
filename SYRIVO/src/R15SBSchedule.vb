' Maintains one editable grid of capital-cost rows for the current company, stored in table
' R15SBGB, and keeps its derived columns and three running totals up to date. CreateGrid wires the
' grid's events, places it on the form (or on a hidden form) and loads section "A" rows through
' CreateDGV_Populate. CellChanged turns the first edit of a new line into a database row, then
' writes the edited column and calls InternalCalculations. InternalCalculations fills columns 6,
' 7, 8, 9, 12 and 13 for every row unless the cell is overridden with F4, writes them back, and
' sums columns 10–12 into _Total10.._Total12. The Loading, Calculating and AddingLineToDGV flags
' stop CellChanged from reacting to the grid's own writes.
Imports System.Drawing
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports Common.Globals3
Imports Common.ValidationAndFormatting
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants
Imports DT

''' <summary>
''' Data-entry class for the multi-row schedule. Grid edits are written straight to R15SBGB with SQL
''' rather than through the base class's single-record fields.
''' </summary>
Public Class R15SBSchedule
    Inherits R15SB_Schedule_Fields
    ''' <summary>
    ''' Starts True so CellChanged, UserDeletingRow and UserDeletedRow ignore the change events
    ''' raised while the grid is bound. DoCalculationsOnThisDataEntryForm clears it after the first
    ''' build, RecreateAllDGVs clears it after each rebind, and Opening sets it again.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Set for the whole of InternalCalculations so the derived values it writes into cells do not
    ''' re-enter CellChanged and start another database update and recalculation.
    ''' </summary>
    Private Calculating As Boolean
    ''' <summary>
    ''' Set while CellChanged writes keys and defaults into a brand-new line, so those cell writes
    ''' do not each trigger their own update.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    ''' <summary>
    ''' Database column names in grid-column order. CellChanged maps a column index to the column
    ''' name to update, so the order must match the Col constants below.
    ''' </summary>
    Private columnList As ArrayList
    ''' <summary>
    ''' The only grid. DGVColumnProperties, ResizeGridHeight, ResizeGridWidth, SetOverRides and
    ''' InternalCalculations all work on this field directly, whatever grid argument they are given.
    ''' </summary>
    Private DGV_A As DataGridView = New DataGridView
    ''' <summary>
    ''' Shared style objects configured once in CreateGrid; KeyPress and SetOverRides assign them to
    ''' cells to mark overridden and restored cells.
    ''' </summary>
    Private StyleOverridden, StyleNotOverridden As New DataGridViewCellStyle
    ''' <summary>
    ''' Grid column indexes follow the SELECT order built from columnList: 0 is the identity, 1–13
    ''' are the form's numbered columns, and 14–16 are hidden key columns.
    ''' </summary>
    Private Col_ID As Integer = 0
    Private Col1 As Integer = 1
    Private Col2 As Integer = 2
    Private Col3 As Integer = 3
    Private Col4 As Integer = 4
    Private Col5 As Integer = 5
    Private Col6 As Integer = 6
    Private Col7 As Integer = 7
    Private Col8 As Integer = 8
    Private Col9 As Integer = 9
    Private Col10 As Integer = 10
    Private Col11 As Integer = 11
    Private Col12 As Integer = 12
    Private Col13 As Integer = 13
    ''' <summary>
    ''' SectionCode, LineNumber and CompanyNumber together identify a row in every insert, update
    ''' and delete this class issues.
    ''' </summary>
    Private Col_SectionCode As Integer = 14
    Private Col_LineNumber As Integer = 15
    Private Col_CompanyNumber As Integer = 16

    ''' <summary>
    ''' Base width in pixels. The class and rate columns use 60% of it, so CInt(0.6 * 90) gives 54.
    ''' </summary>
    Private StdColWidth As Integer = 90

    'KEYPRESS*************************************************************************************
    Private WithEvents ThisControl As TextBox
    Private oldText As String = ""
    ''' <summary>
    ''' Raised at the end of each DoCalculationsOnThisDataEntryForm pass with this table's name and
    ''' ActionType.Add.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As New Snapshot
    '*************************************************************************

    '******************************************************************************************
    '                       Start Custom Code for this Slip @ 1.1
    '******************************************************************************************
    '******************************************************************************************
    '                       End Custom Code for this Slip @ 1.2
    '******************************************************************************************

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

        ' A single key, CompanyNumber, identifies this slip; the identity column is R15SB_ID.
        TableName = "R15SB"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R15SB_ID"
        FormTitle = "QC Partnership Sch B"
        ' The expression True = False evaluates to False, so no record is added automatically at
        ' end of file.
        AutoAddAtEof = (True = False)
        InitFields()
        AssociatedForms.Clear()
        ' A direct instance is never displayed. isDirectPersistent picks DTMainP over a connection
        ' created with TaxslipUseExisting (DTMain).
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.TaxslipUseExisting)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            ' A displayed instance updates through a background worker, links the R15SUM summary,
            ' always uses DTMainP, and hooks the add events so BeforeAdd reinitialises its fields.
            UseBackgroundWorkerOnUpdate = True
            AssociatedForms.Add("R15SUM")
            AssociatedSummaryName = "R15Sum"
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        ' Binds this instance to the company that is currently selected.
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        ' Only "R15SUM" is handled: a hidden R15Summary is created, pointed back at "R15", added
        ' to the driver and given its event handlers. Any other string does nothing.
        If str = "R15SUM" Then
            Dim deqc As New R15Summary(True, False)
            deqc.AssociatedForms.Add("R15")
            deDriver.Add(deqc)
            deDriver.AddEventHandlersForHiddenClasses(deqc)
        End If

    End Sub
    Public Sub Setup3()

    End Sub

    ''' <summary>
    ''' Handles CellValueChanged. It first creates a database row for an edited new line, then
    ''' writes only the edited column, then recalculates every row and refreshes the form.
    ''' </summary>
    Private Sub CellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then Exit Sub
        If Loading Then Exit Sub
        If Calculating Then Exit Sub

        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim str As String = ""

        ' A zero or empty identity marks the new-row placeholder, or a line that has never been
        ' saved.
        If IfNull(dgv.CurrentRow.Cells(Col_ID).Value, 0) = 0 Then
            AddingLineToDGV = True
            ' Setting -1 makes later edits of this line skip this block, because the test above
            ' only matches zero or empty.
            dgv.CurrentRow.Cells(Col_ID).Value = -1
            dgv.CurrentRow.Cells(Col_CompanyNumber).Value = CompanyNumber
            dgv.CurrentRow.Cells(Col_SectionCode).Value = dgv.Tag
            ' The new line number is one above the highest in the grid, so it stays unique among
            ' this section's rows.
            dgv.CurrentRow.Cells(Col_LineNumber).Value = GetNewLineNumber(dgv)
            ' Defaults are class 1 and zero amounts. The column being edited is skipped so the
            ' user's typed value is not overwritten.
            If dgv.CurrentCell.ColumnIndex <> Col1 Then dgv.CurrentRow.Cells(Col1).Value = 1
            If dgv.CurrentCell.ColumnIndex <> Col2 Then dgv.CurrentRow.Cells(Col2).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col3 Then dgv.CurrentRow.Cells(Col3).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col4 Then dgv.CurrentRow.Cells(Col4).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col5 Then dgv.CurrentRow.Cells(Col5).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col6 Then dgv.CurrentRow.Cells(Col6).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col7 Then dgv.CurrentRow.Cells(Col7).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col8 Then dgv.CurrentRow.Cells(Col8).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col9 Then dgv.CurrentRow.Cells(Col9).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col10 Then dgv.CurrentRow.Cells(Col10).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col11 Then dgv.CurrentRow.Cells(Col11).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col12 Then dgv.CurrentRow.Cells(Col12).Value = 0
            If dgv.CurrentCell.ColumnIndex <> Col13 Then dgv.CurrentRow.Cells(Col13).Value = 0
            ' The insert carries only the three key columns, so the update built below has a row
            ' to match on company, section and line number.
            str = "insert into R15SBGB (CompanyNumber,SectionCode,LineNumber) values ('" & SqlText(CompanyNumber) & "', " & _
                "'" & SqlText(dgv.CurrentRow.Cells(Col_SectionCode).Value) & "', " & _
                dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString & ")"
            ResizeGridHeight()
            RepositionPanels(PageNumber)
            DTCrudx.ExecuteSQL(str, False)
            DTCrudx.CloseConnection()
            AddingLineToDGV = False
        End If

        Dim cc As DataGridViewCell = dgv.CurrentCell
        Dim cp As DataGridViewColumn = dgv.Columns(0)
        Dim cr As DataGridViewRow = dgv.CurrentRow
        Dim ci As Integer = cc.ColumnIndex
        ' columnList gives the database column for the edited grid column; for example index 3
        ' gives CostOfAdditions.
        Dim ColumnName As String = columnList(ci)
        Dim ccValue As Object = cc.Value
        Dim newValue As String = ""
        ' en-US culture makes ToString write a dot as the decimal separator inside the SQL text;
        ' the user's culture is restored after the Select.
        SetCultureToEnglishUS()
        Select Case cc.ColumnIndex
            ' Class number is written as a quoted string with single quotes doubled.
            Case Col1
                ccValue = IfNull(ccValue, "")
                newValue = "'" & ccValue.Replace("'", "''") & "'"
            ' Amounts are written as bare numbers, and a blank cell becomes 0. For example, 1234.5
            ' in column 3 gives "update R15SBGB set CostOfAdditions= 1234.5 where ...".
            Case Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Col11, Col12, Col13
                ccValue = IfNull(ccValue, 0)
                If ccValue.ToString.Trim = "" Then
                    newValue = "0"
                Else
                    newValue = ccValue.ToString
                End If
            Case Else

        End Select
        SetCultureToUser()
        str = "update R15SBGB set " & ColumnName & "= " & newValue & " where companynumber = '" & _
            SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(Col_SectionCode).Value) & _
            "' and linenumber = " & dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString
        ' The derived columns are recomputed and saved before the edited value's own update runs;
        ' DoCalculationsOnThisDataEntryForm then recalculates again and refreshes the display.
        InternalCalculations()
        DTCrudx.ExecuteSQL(str, False)
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    ''' <summary>
    ''' Keeps the grid's width equal to its visible columns after the user drags a column border.
    ''' </summary>
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ResizeGridWidth()
    End Sub
    ''' <summary>
    ''' Delete path for the Delete and Ctrl+D keys. Nothing happens with no current row or on the
    ''' new-row placeholder, which has no database row. After confirmation the database row is
    ''' deleted by its keys, then the grid row is removed and totals are recalculated.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim section As String = dgv.Tag
        If dgv.CurrentRow Is Nothing Then Exit Sub
        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub
        If Not Confirm(TextDeleteCurrentRow, "") Then Exit Sub
        Dim str As String = "delete from R15SBGB where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(dgv.CurrentRow.Cells(Col_SectionCode).Value.ToString) & "' and linenumber = " & dgv.CurrentRow.Cells(Col_LineNumber).Value.ToString
        DTCrudx.ExecuteSQL(str, False)
        DTCrudx.CloseConnection()
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight()
        RepositionPanels(1)
        InternalCalculations()
    End Sub
    ''' <summary>
    ''' Applies widths, bilingual two-line headers, number formats and alignment to DGV_A. Headers
    ''' carry the formulas: 6 = 2+3±4−5, 7 = 50% of 3±4−5, 8 = 6−7, 12 = 8×9 or less, 13 =
    ''' 6+10−11−12.
    ''' </summary>
    Private Sub DGVColumnProperties(ByVal dgv As DataGridView, ByVal section As String)
        With DGV_A
            .Columns(Col1).Width = CInt(0.6 * StdColWidth)
            .Columns(Col1).HeaderText = "1" & vbCrLf & EF("Class number", "Numéro de catégorie des biens")
            .Columns(Col1).DefaultCellStyle.Format = "#,##0"
            .Columns(Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(Col2).Width = StdColWidth
            .Columns(Col2).HeaderText = "2" & vbCrLf & EF("Undepreciated capital cost (UCC) at the beginning of the period", "Partie non amortie du coût en capital (PNACC) au début de l’exercice financier")
            .Columns(Col2).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col3).Width = StdColWidth
            .Columns(Col3).HeaderText = "3" & vbCrLf & EF("Cost of acquisitions or additions made during the period", "Coût des acquisitions ou des ajouts effectués pendant l’exercice financier")
            .Columns(Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col4).Width = StdColWidth
            .Columns(Col4).HeaderText = "4" & vbCrLf & EF("Adjustments", "Redressements")
            .Columns(Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col5).Width = StdColWidth
            .Columns(Col5).HeaderText = "5" & vbCrLf & EF("Dispositions made during the period", "Aliénation effectuée pendant l’exercice financier")
            .Columns(Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col6).Width = StdColWidth
            .Columns(Col6).HeaderText = "6" & vbCrLf & EF("UCC before reduction", "PNACC avant réduction pour nouveaux biens ") & ": (2) + (3) +/- (4) - (5)"
            .Columns(Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col7).Width = StdColWidth
            .Columns(Col7).HeaderText = "7" & vbCrLf & EF("Reduction: 50%", "Réduction : 50 %") & " x (3) +/- (4) - (5)"
            .Columns(Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col8).Width = StdColWidth
            .Columns(Col8).HeaderText = "8" & vbCrLf & EF("UCC for CCA purposes", "PNACC aux fins du calcul de l’amortissement ") & ": (6) - (7)"
            .Columns(Col8).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col9).Width = CInt(0.6 * StdColWidth)
            .Columns(Col9).HeaderText = "9" & vbCrLf & EF("Rate", "Taux") & " (%)"
            ' The rate is shown with four decimals because it is a percentage such as 4.0000, not
            ' a fraction.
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
            .Columns(Col12).HeaderText = "12" & vbCrLf & EF("Capital cost allowance: (8) x (9) or less", "Amortissement : montant qui ne dépasse pas (8) x (9)")
            .Columns(Col12).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(Col13).Width = StdColWidth
            .Columns(Col13).HeaderText = "13" & vbCrLf & EF("UCC at end of the period:", "PNACC à la fin de l’exercice financier : ") & " (6) + (10) - (11) - (12)"
            .Columns(Col13).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Col13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Column 8 is greyed because it is always computed and F4 never accepts it for
            ' override. Columns 6, 7, 9, 12 and 13 are only read-only and blue; KeyPress can
            ' unlock 6, 7, 9 and 12.
            .Columns(Col8).ReadOnly = True
            .Columns(Col8).DefaultCellStyle.BackColor = Color.WhiteSmoke
            .Columns(Col8).DefaultCellStyle.ForeColor = Color.SlateGray
            .Columns(Col6).ReadOnly = True
            .Columns(Col7).ReadOnly = True
            .Columns(Col9).ReadOnly = True
            .Columns(Col12).ReadOnly = True
            .Columns(Col13).ReadOnly = True

            .Columns(Col6).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col7).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col9).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col12).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(Col13).DefaultCellStyle.ForeColor = Color.Blue

            ' These key columns must stay bound so the code can read them, but they are hidden
            ' from the user.
            .Columns(Col_ID).Visible = False
            .Columns(Col_SectionCode).Visible = False
            .Columns(Col_LineNumber).Visible = False
            .Columns(Col_CompanyNumber).Visible = False
        End With

    End Sub
    Private Sub CreateDGV_Populate(ByVal dgv As DataGridView, ByVal section As String)
        columnList = New ArrayList
        columnList.Add("R15SBGB_ID")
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

        Dim myDs As New DataSet
        Dim sql As String
        Dim prefix As String
        Dim tempStr As String
        Try
            sql = ""
            prefix = ""
            For Each tempStr In columnList
                sql = sql & prefix & tempStr
                prefix = ","
            Next
            ' Example result: "Select R15SBGB_ID,ClassNumber,...,Companynumber from R15SBGB where
            ' companynumber='<company>' and SectionCode ='A' order by linenumber".
            sql = "Select " & sql & " from R15SBGB where companynumber='" & SqlText(CompanyNumber) & "' and SectionCode ='A' order by linenumber"
            ' All open connections are closed before the fill, and the dataset is created with
            ' ConnectionAction.None.
            DataAccessInterface.CloseAllConnections(False)
            DTCrudx.CreateDataSet(myDs, "R15SBGB", sql, Globals.ConnectionAction.None)
            DGV_A.DataSource = myDs.Tables(0)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub RecreateAllDGVs()
        ' Loading is held True during the rebind so the binding's value-change and delete events
        ' are ignored.
        Loading = True
        RecreateDGV(DGV_A, "A")
        Loading = False
    End Sub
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
    ''' Builds the grid once. KeyDown gets two handlers, KeyPress for the F4 override and
    ''' DeleteRowKey for deletion, and both run on every key.
    ''' </summary>
    Public Sub CreateGrid()
        Dim section As String = "A"
        Dim startPage As Integer = 1
        Dim endPage As Integer = 5
        AddHandler DGV_A.CellValueChanged, AddressOf CellChanged
        AddHandler DGV_A.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler DGV_A.UserDeletedRow, AddressOf UserDeletedRow
        AddHandler DGV_A.EditingControlShowing, AddressOf EditingControlShowing
        AddHandler DGV_A.KeyDown, AddressOf KeyPress
        AddHandler DGV_A.KeyDown, AddressOf DeleteRowKey
        AddHandler DGV_A.ColumnWidthChanged, AddressOf ColumnWidthChanged

        ' Overridden cells show aqua with blue text. Restored cells show white and use a blue
        ' selection.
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
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

            .ColumnHeadersDefaultCellStyle.Font = New Font(.DefaultCellStyle.Font.FontFamily, 7, FontStyle.Regular)
            ' When displayed, the grid goes inside the child "BF_15" of panel "BF_MASTER1" (both
            ' names compared upper-case); a hidden instance puts it straight on VBForm.
            If ToBeDisplayed Then
                For Each obj As Object In VBForm.controls
                    If obj.GetType.ToString = "System.Windows.Forms.Panel" Then
                        If obj.name.ToUpper = "BF_Master".ToUpper & startPage.ToString Then
                            For Each obj2 As Object In obj.controls
                                If obj2.name.ToString.ToUpper = "BF_1".ToUpper & endPage.ToString Then
                                    obj2.controls.add(DGV_A)
                                    .BackgroundColor = Color.White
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
            .Handle.ToInt32()
            CreateDGV_Populate(DGV_A, section)
            .CreateControl()
            .BringToFront()
            ' Adding rows leaves a placeholder line at the bottom, which CellChanged turns into a
            ' saved row on its first edit.
            .AllowUserToAddRows = True
            .AllowUserToDeleteRows = True
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = True
            .MultiSelect = False
            .Name = "DGV_" & section
            .RowHeadersWidth = 24
            .RowHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            ' The section code stored in Tag is copied into SectionCode of each new line by
            ' CellChanged.
            .Tag = section
            .ScrollBars = ScrollBars.Vertical
            DGVColumnProperties(DGV_A, section)
            .AutoResizeColumnHeadersHeight()
            ResizeGridWidth()
            ResizeGridHeight()
            RepositionPanels(PageNumber)
            ' Sorting is disabled so rows stay in the line-number order they were loaded in.
            For ctr As Integer = 0 To DGV_A.ColumnCount - 1
                DGV_A.Columns(ctr).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub
    ''' <summary>
    ''' Tags the editing TextBox with a format letter and a maximum length: "C-6" for the class,
    ''' "C-14" for amounts. Assigning the WithEvents field ThisControl moves the KeyPress and
    ''' Validating handlers onto this editor; other columns detach them by setting Nothing.
    ''' </summary>
    Private Sub EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)

        Select Case dgv.CurrentCell.ColumnIndex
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
    ''' Looks up the class number in the "CCSCODES" list and strips any "%" sign, so a lookup of
    ''' "30%" yields 30. A non-numeric lookup result gives 0, and an empty class is never looked up,
    ''' so it also gives 0.
    ''' </summary>
    Private Function GetClassRate(ByVal classNumber) As Decimal
        Dim val As String
        Dim temp As Decimal
        classNumber = IfNull(classNumber, "")
        If classNumber <> "" Then
            val = Lists.ListLookup(classNumber, "CCSCODES")
            If val.Length > 0 Then val = val.Replace("%", "")
            If Not IsNumeric(val) Then
                temp = 0
            Else
                temp = CDec(val)
            End If
        End If
        Return temp
    End Function
    Private Function GetNewLineNumber(ByVal dgv As DataGridView) As Integer
        Dim highest As Integer = 0
        For Each row As DataGridViewRow In dgv.Rows
            If IfNull(row.Cells(Col_LineNumber).Value, 0) > highest Then
                highest = CInt(row.Cells(Col_LineNumber).Value)
            End If
        Next
        highest += 1
        Return highest
    End Function
    ''' <summary>
    ''' F4 toggles an override, but only for columns 6, 7, 9 and 12 and only on rows whose
    ''' CompanyNumber is filled in. Turning an override off restores the read-only style and
    ''' recalculates at once, so the computed value replaces the typed one. Turning it on only
    ''' unlocks the cell.
    ''' </summary>
    Private Sub KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.F4
                Dim dgv As DataGridView = CType(sender, DataGridView)
                Dim row As Int16 = dgv.CurrentCell.RowIndex
                Dim col As Int16 = dgv.CurrentCell.ColumnIndex
                Dim overrideOk As Boolean = False
                If IfNull(dgv.CurrentRow.Cells(Col_CompanyNumber).Value, "") <> "" Then
                    Select Case col
                        Case Col6, Col7, Col9, Col12
                            overrideOk = True
                    End Select
                End If
                If overrideOk Then
                    ' Override state is keyed by line number and column, so it follows the line
                    ' even if rows are reloaded in another position.
                    Dim cellname As String = GetCellName(dgv.CurrentRow, col)
                    If IsOverridden(cellname) Then
                        dgv.CurrentCell.Style = StyleNotOverridden
                        dgv(col, row).ReadOnly = True
                        Override("OFF", cellname)
                        InternalCalculations()
                    Else
                        dgv.CurrentCell.Style = StyleOverridden
                        dgv(col, row).ReadOnly = False
                        Override("ON", cellname)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Ctrl+D without Alt, or Delete without Ctrl or Alt, is consumed here so the key goes no
    ''' further and the confirm-and-delete path runs. Shift is not checked, so Shift+Delete also
    ''' matches.
    ''' </summary>
    Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub
    ''' <summary>
    ''' Shows at most 16 rows before the vertical scrollbar takes over. With a 60-pixel header, 3
    ''' rows give 60 + 3×24 = 132 and 20 rows are capped at 60 + 16×24 = 444. RowCount includes the
    ''' placeholder line.
    ''' </summary>
    Private Sub ResizeGridHeight()
        'check the actual row count
        Dim rowCount As Integer = Math.Min(DGV_A.RowCount, 16)
        DGV_A.Height = DGV_A.ColumnHeadersHeight + (rowCount * DGV_A.RowTemplate.Height) + 0
    End Sub
    ''' <summary>
    ''' Sums the visible column widths, then adds the row header and 20 pixels. With the default
    ''' settings: two 54-pixel columns plus eleven 90-pixel columns is 1098, plus 24 and 20 gives
    ''' 1142.
    ''' </summary>
    Private Sub ResizeGridWidth()
        Dim width As Integer
        For ctr As Integer = 0 To DGV_A.ColumnCount - 1
            If DGV_A.Columns(ctr).Visible Then width += DGV_A.Columns(ctr).Width
        Next
        DGV_A.Width = DGV_A.RowHeadersWidth + width + 20
    End Sub
    ''' <summary>
    ''' Reapplies the overridden look and editability for columns 6, 7, 9 and 12 of every row. Cell
    ''' styles live only on the grid, so they must be set again after a load. Non-overridden cells
    ''' are left untouched.
    ''' </summary>
    Private Sub SetOverRides()
        Dim cellname As String
        For Each row As DataGridViewRow In DGV_A.Rows
            cellname = GetCellName(row, Col6)
            If IsOverridden(cellname) Then
                row.Cells(Col6).Style = StyleOverridden
                row.Cells(Col6).ReadOnly = False
            End If
            cellname = GetCellName(row, Col7)
            If IsOverridden(cellname) Then
                row.Cells(Col7).Style = StyleOverridden
                row.Cells(Col7).ReadOnly = False
            End If
            cellname = GetCellName(row, Col9)
            If IsOverridden(cellname) Then
                row.Cells(Col9).Style = StyleOverridden
                row.Cells(Col9).ReadOnly = False
            End If
            cellname = GetCellName(row, Col12)
            If IsOverridden(cellname) Then
                row.Cells(Col12).Style = StyleOverridden
                row.Cells(Col12).ReadOnly = False
            End If
        Next
    End Sub


    ''' <summary>
    ''' Runs after the grid's own row deletion to refresh totals and height; it is skipped during
    ''' loading.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub
        InternalCalculations()
        ResizeGridHeight()
        RepositionPanels(PageNumber)
    End Sub
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)

        If Not Confirm("Delete this row?", "Confirm Deletion") Then
            e.Cancel = True
        Else
            Dim str As String = "delete from R15SBGB where companynumber = '" & SqlText(CompanyNumber) & "' and sectioncode = '" & SqlText(IfNull(dgv.CurrentRow.Cells(Col_SectionCode).Value, "").ToString) & "' and linenumber = " & IfNull(dgv.CurrentRow.Cells(Col_LineNumber).Value, 0).ToString

            DTCrudx.ExecuteSQL(str, False)
            DTCrudx.CloseConnection()
            InternalCalculations()
            ResizeGridHeight()
            RepositionPanels(PageNumber)
        End If
    End Sub

    '************** user to input CASH amounts etc in grid with appropriate edit mask *******************
    Private Sub ThisControl_KeyPreView(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles ThisControl.PreviewKeyDown
        Select Case e.KeyCode
            Case Keys.F4
        End Select
    End Sub
    ''' <summary>
    ''' For "C" tags, only digits, '.', ',', '-' and backspace get through. The length limit comes
    ''' from the tag after "C-". A selection raises the limit by one because the typed character
    ''' replaces it. With "C-6", a sixth character is accepted and a seventh is refused.
    ''' </summary>
    Private Sub ThisControl_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress
        'Cash input
        Dim Vormat As String = sender.tag.ToString.Substring(0, 1)
        Dim VmaxLen As String = sender.tag.ToString.Substring(2)

        Select Case Vormat
            Case "C"
                Select Case e.KeyChar
                    Case "0" To "9", ".", ",", "-", vbBack
                    Case Else
                        e.Handled = True
                        e.KeyChar = ""
                End Select
            Case Else
        End Select

        If Not (e.KeyChar = ChrW(Keys.Back)) Then
            Dim ThisControl As DataGridViewTextBoxEditingControl = New DataGridViewTextBoxEditingControl
            ThisControl = CType(sender, DataGridViewTextBoxEditingControl)
            If ThisControl.SelectionLength >= 1 Then
                VmaxLen += 1
            End If
            If ThisControl.Text.Length > CInt(VmaxLen) - 1 Then
                e.Handled = True
                e.KeyChar = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Non-numeric amount text is reset to "0", and a "D" field that is not a date is cleared.
    ''' Setting Cancel keeps focus in the editor so the user sees the corrected value.
    ''' </summary>
    Private Sub ThisControl_Validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim Vormat As String = sender.Tag.ToString.Substring(0, 1)

        Select Case Vormat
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
    Private Function GetCellName(ByVal dgvRow As DataGridViewRow, ByVal col As Integer) As String
        Dim cellName As String = ""
        Try
            If Not (dgvRow.Cells(Col_LineNumber).Value Is Nothing) Then
                cellName = "_CELL" & dgvRow.Cells(Col_LineNumber).Value.ToString & "_" & col.ToString
            Else
                cellName = "ADWDASDADWEW"
            End If
        Catch ex As Exception

        End Try
        Return cellName
    End Function
    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string; single quotes are doubled for SQL
    ''' literals, so A'B becomes A''B.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Recomputes the derived columns row by row, writes them to R15SBGB, and rebuilds the three
    ''' totals. An overridden cell or total keeps its value and is never recalculated.
    ''' </summary>
    Public Sub InternalCalculations()
        Calculating = True
        Dim row As DataGridViewRow
        Dim sql2 As String
        Dim cellName As String
        ' A total is reset only when not overridden, and later only the reset totals accumulate.
        If Not IsOverridden("_Total10") Then _Total10 = 0
        If Not IsOverridden("_Total11") Then _Total11 = 0
        If Not IsOverridden("_Total12") Then _Total12 = 0
        For Each row In DGV_A.Rows
            With row
                ' Only rows already stamped with the current company are calculated and saved, so
                ' the empty placeholder line is skipped here.
                If IfNull(row.Cells(Col_CompanyNumber).Value, "") = CompanyNumber Then

                    cellName = GetCellName(row, Col9)
                    If Not IsOverridden(cellName) Then row.Cells(Col9).Value = GetClassRate(row.Cells(Col1).Value)

                    cellName = GetCellName(row, Col6)
                    ' Column 6 = 2 + 3 + 4 − 5; for example 10000 + 2000 + 0 − 500 = 11500.
                    If Not IsOverridden(cellName) Then row.Cells(Col6).Value = _
                        IfNull(row.Cells(Col2).Value, 0) + IfNull(row.Cells(Col3).Value, 0) + _
                        IfNull(row.Cells(Col4).Value, 0) - IfNull(row.Cells(Col5).Value, 0)

                    cellName = GetCellName(row, Col7)
                    If Not IsOverridden(cellName) Then
                        ' Classes in this comma-delimited list get no reduction. The surrounding
                        ' commas stop class 3 from matching 34. Otherwise column 7 is half of 3 +
                        ' 4 − 5, rounded to cents and floored at 0: (2000 + 0 − 500) × 0.5 = 750.
                        If Not ",13,14,15,23,24,27,34,".Contains("," & row.Cells(Col1).Value.ToString.Trim & ",") Then
                            row.Cells(Col7).Value = Math.Max(Math.Round(((IfNull(row.Cells(Col3).Value, 0) + IfNull(row.Cells(Col4).Value, 0) - IfNull(row.Cells(Col5).Value, 0)) * 0.5), 2), 0)
                        Else
                            row.Cells(Col7).Value = 0
                        End If
                    End If

                    ' Column 8 is always 6 − 7, with no override possible: 11500 − 750 = 10750.
                    row.Cells(Col8).Value = IfNull(row.Cells(Col6).Value, 0) - IfNull(row.Cells(Col7).Value, 0)

                    cellName = GetCellName(row, Col12)
                    If Not IsOverridden(cellName) Then
                        ' CCA is 8 × rate / 100, rounded to cents and never negative; a rate of 4
                        ' gives 10750 × 4 / 100 = 430.
                        row.Cells(Col12).Value = Math.Max(Math.Round((IfNull(row.Cells(Col8).Value, 0) * IfNull(row.Cells(Col9).Value, 0)) / 100, 2), 0)
                    End If

                    ' Column 13 is built from column 6, not 8, as its header states: 11500 + 0 − 0
                    ' − 430 = 11070.
                    row.Cells(Col13).Value = IfNull(row.Cells(Col6).Value, 0) + IfNull(row.Cells(Col10).Value, 0) - IfNull(row.Cells(Col11).Value, 0) - IfNull(row.Cells(Col12).Value, 0)

                    SetCultureToEnglishUS()
                    ' Only derived columns are saved here; input columns reach the database
                    ' through CellChanged.
                    sql2 =
                 "update R15SBGB Set UndepreciatedStart=" & row.Cells(Col6).Value & "," & _
                 "Rule50=" & row.Cells(Col7).Value & "," & _
                 "Reduced=" & row.Cells(Col8).Value & "," & _
                 "Rate=" & row.Cells(Col9).Value & "," & _
                 "CapitalCost=" & row.Cells(Col12).Value & "," & _
                 "UndepreciatedEnd=" & row.Cells(Col13).Value & _
                 " where companynumber = '" & SqlText(CompanyNumber) & "'" & _
                 " and sectioncode = '" & SqlText(row.Cells(Col_SectionCode).Value) & "'" & _
                 " and linenumber = " & row.Cells(Col_LineNumber).Value.ToString
                    SetCultureToUser()

                    Call DTCrudx.ExecuteSQL(sql2, False)
                End If
            End With

            ' These sums run for every grid row, including rows skipped by the company check
            ' above, whose empty cells add 0.
            If Not IsOverridden("_Total10") Then _Total10 += CDec(IfNull(row.Cells(Col10).Value, 0))
            If Not IsOverridden("_Total11") Then _Total11 += CDec(IfNull(row.Cells(Col11).Value, 0))
            If Not IsOverridden("_Total12") Then _Total12 += CDec(IfNull(row.Cells(Col12).Value, 0))
        Next
        Calculating = False
    End Sub

#Region "11 required functions"

    '**************************************************************************************
    'isValid
    '**************************************************************************************
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    '****************************************************************************************
    'GetTabStopSetting
    '****************************************************************************************
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Returns the same setting for every property name.
        Return "X"
    End Function

    '********************************************************************************************
    'CalculationMappings
    '*******************************************************************************************
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Dim theMappings As New Globals2.CalculationMappings("R15SB", "_INTERNAL_", "")
        Return theMappings
    End Function

    '*********************************************************************************************
    'LoadSlipSortOptions
    '*********************************************************************************************
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' Leaves the sort combo empty, so this slip offers no sort options.
        combo.Items.Clear()
    End Sub

    '*********************************************************************************************
    'PrintForm
    '*********************************************************************************************
    Public Sub PrintThisForm()
        ' Printing is handed to RemoteClass with this instance.
        Call RemoteClass.PrintThisForm(Me)
    End Sub
    '*********************************************************************************************
    'Revert
    '*********************************************************************************************
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    '***************************************************************
    '* Additional Support Routines
    '* Introduced for Smart Class support
    '***************************************************************
#Region "AdditionalSupportRoutines"

    Public Sub Reverting()
    End Sub
    Public Sub InitFieldsDef()
        ' Resets the company to the current one whenever fields are initialised before an add.
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub
#End Region

#Region "Dispose"
    Public Sub Dispose()
        ' Suspended is raised before disposal so DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData exit early if called meanwhile.
        Suspended = True
        DisposeMe()
    End Sub
#End Region


    '****************************************************************************************
    'BeforeCompanyNumberChanged
    '****************************************************************************************
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    '****************************************************************************************
    'CompanyNumberChanged
    '****************************************************************************************
    Public Sub CompanyNumberChanged2()
        ' Reloads the grid for the newly selected company.
        SS.Enabled = False
        RecreateAllDGVs()
    End Sub

    ''' <summary>
    ''' Main recalculation pass. It exits on IgnoreLoseFocus, when there is no current company, or
    ''' when suspended. It builds the grid on the first pass, recalculates, refreshes the display,
    ''' raises DataChangedEvent, and saves this record through UpdateRow.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim st As New OurTimer
        st.StartTimer()
        st.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' The result of GetAssociatedSummaryObject replaces the fresh instance; its
            ' partnership id and year end fill the header labels along with the company name.
            Dim tempSum As New R15Summary(True, False)
            tempSum = CType(GetAssociatedSummaryObject(tempSum), R15Summary)
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, -1)
            UControlByElmName("Company.Name1", "text", CompanyObject._Name1, -1)
            UControlByElmName("R15Sum.PartnershipId", "text", tempSum._PartnershipID, -1)
            UControlByElmName("R15Sum.YearEnd", "text", FormatMaster(CStr(tempSum._YearEnd), Globals.BoxType.bt_dateEnglish, "DE"), -1)
        End If

        ' The grid is built only while Loading is set. A hidden instance may have no form yet, so
        ' one is created to host the grid.
        If Loading Then
            If Not ToBeDisplayed Then
                If VBForm Is Nothing Then VBForm = New Form
            End If
            CreateGrid()
        End If
        InternalCalculations()
        Loading = False

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.Add)

        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & st.ElapsedTimeAsString & ")")
    End Sub

    '****************************************************************************************
    'UpdateDependentData
    '****************************************************************************************
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim st As New OurTimer
        st.StartTimer()
        st.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & st.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        ' Override styling is reapplied before the IgnoreLoseFocus early return, so it happens on
        ' every activation.
        SetOverRides()
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form recalculates and commits the persistent connection so pending writes
        ' are kept.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    '****************************************************************************************
    'Closing
    '****************************************************************************************
    Public Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    '****************************************************************************************
    'Opening
    '****************************************************************************************
    Public Sub Opening()
        ' Marks the next DoCalculationsOnThisDataEntryForm pass as a first load, so it builds the
        ' grid and grid events are ignored until then.
        Loading = True
        SS.Enabled = False
    End Sub
    '****************************************************************************************
    '* This Sub and Routine added in as part of the removal of the SmartTax Slip
    '****************************************************************************************
    Public Sub AfterAdd()
        'nothing to do for multiples
    End Sub
    Public Sub BeforeNavigate()
        'not needed
    End Sub
    ''' <summary>
    ''' Hooked in the constructor for displayed instances; it clears fields and restores the current
    ''' company before a new record.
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
        ' Recalculates before the page changes so totals shown elsewhere are current.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
#End Region

#Region "CodeBlock11"
    ''' <summary>
    ''' Clear-overrides button. It acts only if _Overrides holds something besides commas and the
    ''' user confirms. It then empties _Overrides and makes columns 6, 7, 9 and 12 read-only with
    ''' the plain style in every row. The recalculation afterwards runs in every case.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
                For Each row As DataGridViewRow In DGV_A.Rows
                    For Each cell As DataGridViewCell In row.Cells
                        Dim clearIt As Boolean = False
                        ' The new style leaves ForeColor unset, so the column's blue default shows
                        ' through.
                        Dim cellStyle As New DataGridViewCellStyle
                        Select Case cell.ColumnIndex
                            Case Col6, Col7, Col9, Col12
                                clearIt = True
                        End Select
                        If clearIt Then
                            clearIt = True
                            cellStyle.SelectionBackColor = Color.Blue
                            cellStyle.BackColor = Color.White
                            cell.Style = cellStyle
                            cell.ReadOnly = True
                        End If
                    Next
                Next
            End If
        End If
        InternalCalculations()
        If ToBeDisplayed Then RefreshDisplay("")
    End Sub

#End Region
#Region "CodeBlock9"
    '-- code for button btnClose ----------------------------------
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the host form.
        VBForm.Close()
    End Sub
#End Region

#Region "CodeBlock10"
    '-- code for button btnAddAlternateMinimum ----------------------------------
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form at the page the summary instance currently shows.
        Dim rs15Temp As New R15Summary(True, False)
        rs15Temp = CType(GetAssociatedSummaryObject(rs15Temp), R15Summary)
        Dim pg As Integer = rs15Temp.PageNumber
        RemoteClass.OpenFormRequest("R15SUM", pg, -1D)
    End Sub
#End Region

#Region "CodeBlock14"
    ''' <summary>
    ''' Jumps to a field from a tag "FORM.FIELD[.PAGE]": "R15Sum.YearEnd.2" opens R15SUM at page 2
    ''' and focuses "_YEAREND". Without a page part, page 1 is used. A missing field part, a bad
    ''' page, or a control that is not found falls to the catch and its message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tagarray() As String = Split(sender.Tag, ".")
            Dim formname As String = tagarray(0).ToString.ToUpper
            Dim fieldname As String = tagarray(1).ToString.ToUpper
            Dim pagenro As Integer
            If Not (fieldname.StartsWith("_")) Then fieldname = "_" & fieldname
            If tagarray.Length = 3 Then
                pagenro = CInt(tagarray(2))
            Else
                pagenro = 1
            End If
            RemoteClass.OpenFormRequest(formname, CInt(pagenro), -1D)
            If formname = "R15SUM" Then
                Dim tempobj As New R15Summary(True, False)
                tempobj = CType(GetAssociatedSummaryObject(tempobj), R15Summary)
                Dim targetcontrol As Control = CType(tempobj.GControl(fieldname), Control)
                targetcontrol.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub
#End Region

End Class
