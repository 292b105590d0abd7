' Shows and edits, for the current company, one grid of T3 rows, and writes every cell edit
' straight to the T3 table with SQL built in code. The first recalculation after Opening builds
' the grid: CreateAllDGVs calls CreateDGV_Type1, which attaches the handlers, loads rows through
' CreateDGV_Populate1, then sizes and formats the grid. A cell edit goes to Cellchanged_Type1. It
' inserts a T3 row when the grid row has no ID yet, then updates the one column whose name it
' finds in columnList_Type1 by grid column index. Deletes are keyed on company number, section
' code and line number. The Loading and AddingLineToDGV flags mute the change handlers while the
' grid is being filled.
Imports Common
Imports DT

''' <summary>
''' Settings assigned in the constructor, such as TableName, KeyCount and FormTitle, are not
''' declared in this class; they come from the inherited fields class.
''' </summary>
Public Class OURSPARESCH001SCHEDULE
  Inherits OURSPARESCH001_Schedule_Fields

#Region "Events"

  ''' <summary>
  ''' Raised once with ActionType.Total at the end of every pass of
  ''' DoCalculationsOnThisDataEntryForm that is not cut short, whether or not the form is displayed.
  ''' </summary>
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#End Region

#Region "Declarations"

  Private Structure Snapshot
    Dim Enabled As Boolean
  End Structure

  ''' <summary>
  ''' Set True by Opening and RecreateAllDGVs. While True, the cell-changed and row-deleted handlers
  ''' return at once. DoCalculationsOnThisDataEntryForm builds the grid while it is True and then
  ''' clears it.
  ''' </summary>
  Private Loading As Boolean
  Private SS As Snapshot
  Private LoadedOnce As Boolean
  ''' <summary>
  ''' Re-entry guard for Cellchanged_Type1. Writing the key cells of a fresh row raises
  ''' CellValueChanged again, and without this flag each of those writes would run the insert and
  ''' update logic.
  ''' </summary>
  Private AddingLineToDGV As Boolean

  Private StyleOverridden As New DataGridViewCellStyle
  Private StyleNotOverridden As New DataGridViewCellStyle

  ''' <summary>
  ''' Base unit for column widths. The Name column gets 200, the "Sel." columns 100/3, which rounds
  ''' to 33 as an Integer, and the Units and From columns 50.
  ''' </summary>
  Private StdColWidth As Integer = 100
  ''' <summary>
  ''' Used as the row template height and in ResizeGridHeight. The minimum row height is 22 * 0.8 =
  ''' 17.6, which is stored as 18.
  ''' </summary>
  Private StdRowHeight As Integer = 22

  Private LeftMargin As Integer = 10

  ''' <summary>
  ''' Applied to the grid in DGVProperties and added back in ResizeGridWidth, so the grid is wide
  ''' enough to show its row headers.
  ''' </summary>
  Private RowHeadersWidth As Integer = 24

  ''' <summary>
  ''' Copied onto the grid's own AllowUserToResizeColumns in DGVProperties.
  ''' </summary>
  Private AllowUserToResizeColumns As Boolean

  ''' <summary>
  ''' Database column names in the same order as the grid columns. CreateDGV_Populate1 rebuilds it,
  ''' and Cellchanged_Type1 uses the edited column index to find the name for its UPDATE statement.
  ''' </summary>
  Private columnList_Type1 As ArrayList

  ''' <summary>
  ''' This first instance is replaced: CreateDGV_Type1 takes the field ByRef and assigns a new grid,
  ''' so afterwards the field refers to the grid that was placed on the form.
  ''' </summary>
  Private dgv_BEN As New DataGridView
  ''' <summary>
  ''' Grid column indexes, which must match the order of columnList_Type1 and therefore of the
  ''' SELECT list. Each Type1_ColN sits at N + 1; for example, Type1_Col7 = 8 is PercentShareIncome.
  ''' </summary>
  Private Type1_Col_ID As Integer = 0
  Private Type1_Col0 As Integer = 1
  Private Type1_Col1 As Integer = 2
  Private Type1_Col2 As Integer = 3
  Private Type1_Col3 As Integer = 4
  Private Type1_Col4 As Integer = 5
  Private Type1_Col5 As Integer = 6
  Private Type1_Col6 As Integer = 7
  Private Type1_Col7 As Integer = 8
  Private Type1_Col8 As Integer = 9
  Private Type1_Col9 As Integer = 10
  Private Type1_Col10 As Integer = 11
  Private Type1_Col11 As Integer = 12
  Private Type1_Col12 As Integer = 13
  Private Type1_Col13 As Integer = 14

  ''' <summary>
  ''' The hidden key columns at 15 to 17. Activated reapplies column properties only when
  ''' ColumnCount exceeds 17, that is, when all 18 selected columns are present.
  ''' </summary>
  Private Type1_Col_SectionCode As Integer = 15
  Private Type1_Col_LineNumber As Integer = 16
  Private Type1_Col_CompanyNumber As Integer = 17

  ''' <summary>
  ''' Rebound in dgv_EditingControlShowing_Type1 to each text editing control the grid shows, so the
  ''' KeyPress and Validating handlers below run on whatever cell is being edited.
  ''' </summary>
  Private WithEvents ThisControl As System.Windows.Forms.TextBox

  Dim oldText As String = ""

#End Region

#Region "Boilerplate"

  ''' <summary>
  ''' A direct instance is hidden and uses either the persistent or the normal connection. Otherwise
  ''' the instance uses the persistent connection, updates on a background worker, and hooks the add
  ''' events.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

    MyBase.New()

    ' Table metadata that the inherited CRUD code works from: a single key on CompanyNumber plus
    ' the identity column.
    TableName = "OURSPARESCH001"
    KeyCount = 1
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    IdentityField = "OURSPARESCH001_ID"

    FormTitle = "Oursparesch001 Summary"

    AutoAddAtEof = False


    InitFields()

    AssociatedForms.Clear()

    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DataAccessInterface.DTMainP
      Else
        DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
        DTCrudx = DataAccessInterface.DTMain
      End If
    Else
      UseBackgroundWorkerOnUpdate = True
      DataAccessInterface.CreateTaxslipConnectionP("")
      DTCrudx = DataAccessInterface.DTMainP
      ' When a new record is requested, BeforeAdd resets the fields and then defaults the company
      ' number.
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If
    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

  End Sub

  ''' <summary>
  ''' Binds the instance to the company currently selected in the application.
  ''' </summary>
  Public Sub Setup()

    CompanyNumber = Common.Globals.CurrentCompanyNumber

  End Sub
  Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " & TableName & " not setup correctly.")
  End Sub

  Public Sub Setup3()
  End Sub

  Public Sub InternalCalculations()

  End Sub

  Public Sub ZeroTotals()

  End Sub

  ''' <summary>
  ''' Returns True for any input, so the isValid(True) call in DoCalculationsOnThisDataEntryForm
  ''' never changes data.
  ''' </summary>
  Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

    Return True

  End Function

  ''' <summary>
  ''' Returns "X" for every property name.
  ''' </summary>
  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

    Return "X"

  End Function

  ''' <summary>
  ''' Compares the field name without regard to case; for example, "slips" maps to "_SCHEDULECOUNT_"
  ''' with the filter "isactive". Any name other than PAYMENTS or SLIPS falls through to the
  ''' "_INTERNAL_" mapping.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

    Select Case fieldName.ToString.ToUpper
      Case "PAYMENTS"
        Return New Common.Globals2.CalculationMappings("Oursparesch001", "payments", "")
      Case "SLIPS"
        Return New Common.Globals2.CalculationMappings("Oursparesch001", "_SCHEDULECOUNT_", "isactive")
      Case Else
    End Select
    Return New Common.Globals2.CalculationMappings("Oursparesch001", "_INTERNAL_", "")

  End Function

  ''' <summary>
  ''' Leaves the combo empty; no sort options are offered.
  ''' </summary>
  Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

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
  ''' Called after InitFields in BeforeAdd, so a new record always starts out belonging to the
  ''' active company.
  ''' </summary>
  Public Sub InitFieldsDef()

    CompanyNumber = Globals.CurrentCompanyNumber

    If SS.Enabled Then
    End If


  End Sub

  ''' <summary>
  ''' Sets Suspended before DisposeMe runs, so DoCalculationsOnThisDataEntryForm and
  ''' UpdateDependentData exit early during teardown.
  ''' </summary>
  Public Sub Dispose()

    Suspended = True
    DisposeMe()

  End Sub

  Public Sub BeforeCompanyNumberChanged2()

  End Sub

  Public Sub CompanyNumberChanged2()

    SS.Enabled = False

  End Sub

  ''' <summary>
  ''' The central recalculation pass. It returns early when losing focus is being ignored, when
  ''' there is no company, or when suspended. On the first pass after Opening it builds the grid. It
  ''' then refreshes the company name, clears Loading, refreshes the display, raises
  ''' DataChangedEvent and writes the row.
  ''' </summary>
  Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

    If IgnoreLoseFocus Then
      Exit Sub
    End If
    If CheckForNoCurrentCompany() Then
      Exit Sub
    End If

    ' The timer only feeds the elapsed time written in the exit debug line.
    Dim Timer = New Common.OurTimer
    Timer.StartTimer()
    Timer.RestartTimer()

    If CompanyNumberControl.Suspended Or Suspended Then
      Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    If AutoAddAtEof Then
    End If

    If PickListOn Then
    End If

    ShowRequiredTip()

    isValid(True)

    ' A hidden instance has no form, so an off-screen Form is created here; CreateDGV_Type1 adds
    ' the grid straight to VBForm's controls in that case.
    If Loading Then
      If Not ToBeDisplayed Then
        VBForm = New Windows.Forms.Form
      End If
      CreateAllDGVs()

    End If

    ' Runs before CompanyObject._Name1 is read on the next lines.
    CheckCompanyObject(True)

    If ToBeDisplayed Then
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    End If

    InternalCalculations()

    ' Cleared only after the grid has been built and bound, so later cell edits are written to the
    ' database.
    Loading = False
    LoadedOnce = True

    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If

    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Total)

    SS.Enabled = False

    UpdateRow(Me)
    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & Timer.ElapsedTimeAsString() & ")")

  End Sub

  ''' <summary>
  ''' Runs a full recalculation pass and then writes the row again, with the same suspended check
  ''' done first.
  ''' </summary>
  Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

    Dim Timer = New Common.OurTimer
    Timer.StartTimer()
    Timer.RestartTimer()

    If CompanyNumberControl.Suspended Or Suspended Then
      Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    DoCalculationsOnThisDataEntryForm("")

    UpdateRow(Me)

    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & Timer.ElapsedTimeAsString() & ")")

  End Sub

  ''' <summary>
  ''' When IgnoreLoseFocus is set, the activation only clears it and does nothing else. Otherwise
  ''' the grid's rows are reloaded. Rebinding regenerates the columns, so the widths, headers and
  ''' hidden columns are set again.
  ''' </summary>
  Public Sub Activated(ByVal declass As Object)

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
    CreateDGV_Populate1(dgv_BEN, "A")
    If dgv_BEN.ColumnCount > Type1_Col_CompanyNumber Then
      DGVColumnProperties1(dgv_BEN, "A")
    End If

  End Sub

  ''' <summary>
  ''' Recalculates before committing the persistent connection, so values computed on leaving the
  ''' form are included in the commit.
  ''' </summary>
  Public Sub Deactivated(ByVal declass As Object)

    ClearPositionIndicator()

    DoCalculationsOnThisDataEntryForm("")
    DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub

  Public Sub Closing()

    FormIsClosing = True
    DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub

  ''' <summary>
  ''' Setting Loading here makes the next DoCalculationsOnThisDataEntryForm build the grid.
  ''' </summary>
  Public Sub Opening()

    Loading = True
    SS.Enabled = False

  End Sub


  Public Sub AfterAdd()

  End Sub

  Public Sub BeforeNavigate()

  End Sub


  Public Sub BeforeAdd()

    InitFields()
    InitFieldsDef()

  End Sub

  Public Sub BeforeDelete()

  End Sub

  Public Sub AfterDelete()

  End Sub

  ''' <summary>
  ''' Recalculates before the page switch.
  ''' </summary>
  Public Sub PageChanging()

    DoCalculationsOnThisDataEntryForm("")

  End Sub

  Public Sub FlipForm()
  End Sub

#End Region

#Region "Local Code 2014 version"

  ''' <summary>
  ''' Clears the overrides only when _Overrides has some character other than a comma and the user
  ''' confirms; for example, ",," counts as empty and skips the prompt. The display is refreshed and
  ''' the completion message is shown either way.
  ''' </summary>
  Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

    If _Overrides.Replace(",", "") <> "" Then
      If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
        _Overrides = ""
      End If
    End If
    If ToBeDisplayed Then
      RefreshDisplay("")
    End If
    Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

  End Sub

  Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

    VBForm.close()

  End Sub

  ''' <summary>
  ''' Opens page 1 of this form; -1 is passed as the third argument.
  ''' </summary>
  Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Common.RemoteClass.OpenFormRequest("Oursparesch001", 1, -1)

  End Sub

  Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Dim x As New FilingStatusUpdateDialog
    x.Startup(CompanyNumber, "OURSPARESCH001")

  End Sub

  ''' <summary>
  ''' Reads sender.Tag as CLASS.CONTROL[.PAGE]. For example, "T4.Box14.2" opens T4 at page 2, and a
  ''' two-part tag opens page 1. A missing second part or a page that won't convert to Integer
  ''' raises an error, which the catch reports as a failed jump.
  ''' </summary>
  Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Try
      Dim parts As Array = Split(sender.Tag, ".")
      Dim declass As String = parts(0).ToString.ToUpper
      Dim decontrol As String = parts(1).ToString.ToUpper
      If Not decontrol.StartsWith("_") Then decontrol = "_" & decontrol
      Dim PageNumber As Integer
      If parts.Length = 3 Then
        PageNumber = parts(2)
      Else
        PageNumber = 1
      End If
      Common.RemoteClass.OpenFormRequest(declass, PageNumber, -1)
    Catch ex As Exception
      MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
    End Try
  End Sub


#End Region

#Region "AB Forms"

  ''' <summary>
  ''' Builds section "A" into panel 4 of page 1, after all connections are closed.
  ''' </summary>
  Private Sub CreateAllDGVs()

    DataAccessInterface.CloseAllConnections(False)

    CreateDGV_Type1(dgv_BEN, "A", 1, 4)

    If ToBeDisplayed Then
      RepositionPanels(1)
    End If

  End Sub

  ''' <summary>
  ''' Loading is raised around the rebind so the cell-change and row-deleted handlers ignore the
  ''' rebuild.
  ''' </summary>
  Private Sub RecreateAllDGVs()

    Loading = True

    RecreateDGV1(dgv_BEN, "A")

    Loading = False

  End Sub

  ''' <summary>
  ''' dgv is ByRef, so the new grid replaces the caller's field. Handlers are attached before the
  ''' data is bound. With displayed forms, the grid goes into the child panel named BF_1 plus
  ''' panelNumber inside the panel named BF_Master plus pageNumber, matched without regard to case;
  ''' page 1, panel 4 gives BF_MASTER1 and BF_14. If no panel matches, the grid is configured but
  ''' added to no container.
  ''' </summary>
  Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

    dgv = New DataGridView

    AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type1
    AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type1
    AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
    AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow
    AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
    AddHandler dgv.DataError, AddressOf DataError

    AddHandler dgv.KeyDown, AddressOf DeleteRowKey

    CreateDGV_Populate1(dgv, Section)

    Dim BackColorForGridAndLeftPanel As System.Drawing.Color = Color.White
    If ToBeDisplayed Then
      For Each ctl As Object In VBForm.controls
        If ctl.GetType.ToString = "System.Windows.Forms.Panel" Then
          If ctl.name.ToUpper = ("BF_Master".ToUpper & pageNumber.ToString) Then
            For Each ctl1 As Object In ctl.controls
              If ctl1.name.ToString.ToUpper = ("BF_1".ToUpper & panelNumber.ToString) Then
                ctl1.controls.add(dgv)
                BackColorForGridAndLeftPanel = ctl1.backcolor
              End If
            Next
          End If
        End If
      Next
    Else
      VBForm.controls.add(dgv)
    End If

    ' DGVProperties must run before any edit, because it sets Tag to the section, and
    ' Cellchanged_Type1 writes that Tag as the SectionCode of new rows.
    DGVProperties(dgv, BackColorForGridAndLeftPanel, Section)
    DGVColumnProperties1(dgv, Section)

    ResizeGridHeight(dgv)
    ResizeGridWidth(dgv)

  End Sub

  ''' <summary>
  ''' An ID that is null or 0 marks a grid row not yet in T3. It gets -1, so later edits to that row
  ''' skip the insert. Its company, section and next line number are filled in, and columns 1 and 2
  ''' default to 0 unless they are the cell being edited. Then it is inserted. After that, the
  ''' single edited column is updated.
  ''' </summary>
  Private Sub Cellchanged_Type1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    If AddingLineToDGV Then Exit Sub
    If Loading Then Exit Sub

    Dim dgv As DataGridView

    dgv = sender

    Dim sql As String = ""
    If Globals.IfNull(dgv.CurrentRow.Cells(Type1_Col_ID).Value, 0) = 0 Then
      AddingLineToDGV = True
      dgv.CurrentRow.Cells(Type1_Col_ID).Value = -1  'dummy value for first cell update
      dgv.CurrentRow.Cells(Type1_Col_CompanyNumber).Value = CompanyNumber
      dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value = dgv.Tag
      ' For example, rows with line numbers 1, 2 and 5 give 6; the new row's own empty cell counts
      ' as 0.
      dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value = GetNewLineNumber(dgv, Type1_Col_LineNumber)
      If dgv.CurrentCell.ColumnIndex <> Type1_Col0 Then dgv.CurrentRow.Cells(Type1_Col0).Value = 0
      If dgv.CurrentCell.ColumnIndex <> Type1_Col1 Then dgv.CurrentRow.Cells(Type1_Col1).Value = 0

      sql = "insert into t3 (CompanyNumber,SectionCode,LineNumber) values ('" & CompanyNumber & "', " & "'" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value & "', " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString & ")"
      DTCrudx.ExecuteSQL(sql, False)
      DTCrudx.CloseConnection()
      AddingLineToDGV = False

    End If

    Dim thiscell As DataGridViewCell = dgv.CurrentCell
    Dim thisrow As DataGridViewRow = dgv.CurrentRow
    Dim thiscolumn As DataGridViewColumn = dgv.Columns(0)

    Dim thiscolumnindex As Integer = thiscell.ColumnIndex
    ' For example, an edit in grid column 8 updates the database column PercentShareIncome.
    Dim thiscolumnname As String = columnList_Type1(thiscolumnindex)
    Dim thisvalue As Object = thiscell.Value
    Dim thisvalueText As String = ""

    ' Numbers are formatted under US English so the SQL gets "12.5" rather than "12,5"; the user
    ' culture is restored after the Select.
    Globals.SetCultureToEnglishUS()

    Select Case thiscell.ColumnIndex
      ' The two text columns (Col0 and Col3) are quoted with embedded quotes doubled, so O'Neil
      ' becomes 'O''Neil'. Every other column is written as a number, with null written as 0.
      Case Type1_Col0
        thisvalue = Globals.IfNull(thisvalue, "")
        thisvalueText = "'" & thisvalue.Replace("'", "''") & "'"
      Case Type1_Col1, Type1_Col2
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col3
        thisvalue = Globals.IfNull(thisvalue, "")
        thisvalueText = "'" & thisvalue.Replace("'", "''") & "'"
      Case Type1_Col4
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col5, Type1_Col6
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col7
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col8, Type1_Col9
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col10
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col11
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col12
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
      Case Type1_Col13
        thisvalue = Globals.IfNull(thisvalue, 0)
        thisvalueText = thisvalue.ToString
    End Select

    Globals.SetCultureToUser()


    ' The row is located by company, section code and line number, not by T3_ID, so each of those
    ' combinations has to pick out one row.
    sql = "update t3 set " & thiscolumnname & "= " & thisvalueText & " where companynumber = '" & CompanyNumber & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString

    DTCrudx.ExecuteSQL(sql, False)

    ResizeGridHeight(dgv)
    RepositionPanels(PageNumber)

    DoCalculationsOnThisDataEntryForm("")

  End Sub

  ''' <summary>
  ''' Each tag is a type letter, optionally followed after a separator by a maximum length: "T-30"
  ''' is text up to 30 characters, "C-14" is numeric up to 14, "C" is numeric with no limit, and
  ''' "B-1" allows one character. An empty tag adds no rules. Any other column unhooks ThisControl.
  ''' </summary>
  Private Sub dgv_EditingControlShowing_Type1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

    Dim dgv As System.Windows.Forms.DataGridView = sender
    Select Case dgv.CurrentCell.ColumnIndex
      Case Type1_Col0
        e.Control.Tag = "T-30"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col1, Type1_Col2
        e.Control.Tag = ""
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col3
        e.Control.Tag = "T-3"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col4
        e.Control.Tag = "B-1"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col5, Type1_Col6
        e.Control.Tag = "C"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col7
        e.Control.Tag = "C-14"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col8, Type1_Col9
        e.Control.Tag = "C-14"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col10
        e.Control.Tag = "C-14"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col11
        e.Control.Tag = "B-1"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col12
        e.Control.Tag = "C-14"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Type1_Col13
        e.Control.Tag = "B-1"
        ThisControl = e.Control
        oldText = ThisControl.Text
      Case Else
        ThisControl = Nothing
        oldText = Nothing
    End Select

  End Sub

  ''' <summary>
  ''' Clearing DataSource first forces a full rebind. The key columns are hidden again because the
  ''' regenerated columns come back visible.
  ''' </summary>
  Private Sub RecreateDGV1(ByVal dgv As DataGridView, ByVal section As String)

    dgv.DataSource = Nothing

    CreateDGV_Populate1(dgv, section)

    dgv.Columns(Type1_Col_ID).Visible = False
    dgv.Columns(Type1_Col_SectionCode).Visible = False
    dgv.Columns(Type1_Col_LineNumber).Visible = False
    dgv.Columns(Type1_Col_CompanyNumber).Visible = False
    DGVColumnProperties1(dgv, section)

    dgv.AutoResizeColumnHeadersHeight()

    ResizeGridHeight(dgv)
    RepositionPanels(1)

  End Sub

  Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)

    With dgv
      .Columns(Type1_Col0).Width = StdColWidth
      .Columns(Type1_Col0).Width = StdColWidth * 2
      .Columns(Type1_Col0).HeaderText = Globals.EF("Name", "Nom")
      .Columns(Type1_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

      .Columns(Type1_Col1).Width = StdColWidth
      .Columns(Type1_Col1).HeaderText = Globals.EF("Non Resident", "")
      .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

      .Columns(Type1_Col2).Width = StdColWidth
      .Columns(Type1_Col2).HeaderText = Globals.EF("Quebec Resident", "")
      .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

      .Columns(Type1_Col3).Width = StdColWidth
      .Columns(Type1_Col3).HeaderText = Globals.EF("Country of Residence", "")
      .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col4).Width = StdColWidth / 3
      .Columns(Type1_Col4).HeaderText = Globals.EF("Sel.", "")
      .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col5).Width = StdColWidth / 2
      .Columns(Type1_Col5).HeaderText = Globals.EF("Units", "")
      .Columns(Type1_Col5).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col6).Width = StdColWidth / 2
      .Columns(Type1_Col6).HeaderText = Globals.EF("From", "")
      .Columns(Type1_Col6).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col7).Width = StdColWidth
      .Columns(Type1_Col7).HeaderText = Globals.EF("Percentage", "")
      .Columns(Type1_Col7).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col8).Width = StdColWidth / 2
      .Columns(Type1_Col8).HeaderText = Globals.EF("Units", "")
      .Columns(Type1_Col8).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col9).Width = StdColWidth / 2
      .Columns(Type1_Col9).HeaderText = Globals.EF("From", "")
      .Columns(Type1_Col9).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col10).Width = StdColWidth
      .Columns(Type1_Col10).HeaderText = Globals.EF("Percentage", "")
      .Columns(Type1_Col10).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col11).Width = StdColWidth / 3
      .Columns(Type1_Col11).HeaderText = Globals.EF("Sel.", "")
      .Columns(Type1_Col11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col12).Width = StdColWidth
      .Columns(Type1_Col12).HeaderText = Globals.EF("Desired amount", "")
      .Columns(Type1_Col12).DefaultCellStyle.Format = "#,##0.00"
      .Columns(Type1_Col12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

      .Columns(Type1_Col13).Width = StdColWidth / 3
      .Columns(Type1_Col13).HeaderText = Globals.EF("Sel.", "")
      .Columns(Type1_Col13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight


      .Columns(Type1_Col_ID).Visible = False
      .Columns(Type1_Col_SectionCode).Visible = False
      .Columns(Type1_Col_LineNumber).Visible = False
      .Columns(Type1_Col_CompanyNumber).Visible = False
    End With

    'Make all columns not sortable in the DGV
    For cnt As Integer = 0 To dgv.ColumnCount - 1
      dgv.Columns(cnt).SortMode = DataGridViewColumnSortMode.NotSortable
    Next cnt

  End Sub

  ''' <summary>
  ''' The SELECT list is built from columnList_Type1 in order, so each grid column index equals its
  ''' list index. Rows are limited to the current company and sorted by lastname1, which is not
  ''' among the selected columns. Any load error is rethrown to the caller.
  ''' </summary>
  Private Sub CreateDGV_Populate1(ByVal dgv As DataGridView, ByVal section As String)

    columnList_Type1 = New ArrayList
    columnList_Type1.Add("T3_ID")
    columnList_Type1.Add("Name1ToPrint")
    columnList_Type1.Add("NonResident")
    columnList_Type1.Add("QuebecResident")
    columnList_Type1.Add("CountryofResidence")
    columnList_Type1.Add("AllocateByPercentage")
    columnList_Type1.Add("NumeratorIncome")
    columnList_Type1.Add("DenominatorIncome")
    columnList_Type1.Add("PercentShareIncome")
    columnList_Type1.Add("NumeratorCapitalGains")
    columnList_Type1.Add("DenominatorCapitalGains")
    columnList_Type1.Add("PercentShareCapitalGains")
    columnList_Type1.Add("AllocateByFixedAmount")
    columnList_Type1.Add("FixedDesiredAmount")
    columnList_Type1.Add("AllocateByPreferred")
    columnList_Type1.Add("SectionCode")
    columnList_Type1.Add("LineNumber")
    columnList_Type1.Add("Companynumber")
    Dim ds As New DataSet
    Dim sql As String
    Dim dt As DataTable
    Try
      Dim namestring As String = ""
      Dim comma As String = ""
      Dim columnName As String
      For Each columnName In columnList_Type1
        namestring = namestring & comma & columnName
        comma = ","
      Next columnName

      sql = "Select " & namestring & _
        " from T3 where companynumber='" & CompanyNumber & "'" & _
        "   order by lastname1"

      DTCrudx.CreateDataSet(ds, "T3", sql, Common.Globals.ConnectionAction.None)
      dt = ds.Tables(0)
      dgv.DataSource = dt
    Catch ex As Exception
      Throw
    End Try

  End Sub

  Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

    Dim dgv As System.Windows.Forms.DataGridView = sender
    Select Case dgv.Name
      Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E"
    End Select

  End Sub

  ''' <summary>
  ''' Any formatting or parsing error in a cell shows the invalid-entry message and sets Cancel.
  ''' </summary>
  Private Sub DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)

    Dim dgv As System.Windows.Forms.DataGridView = sender
    Dim columnError As Integer = e.ColumnIndex

    RemoteClass.ShowMessageBox(Common.RatesConstants.TextInvalidEntry, "")
    e.Cancel = True

  End Sub

  ''' <summary>
  ''' Returns the largest line number in the grid plus one, or 1 for an empty grid. The only caller
  ''' passes Type1_Col_LineNumber, which is also the column the loop reads the value from.
  ''' </summary>
  Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer

    Dim MaxLineNumber As Integer = 0
    For Each row As DataGridViewRow In dgv.Rows
      If Globals.IfNull(row.Cells(LineNumber).Value, 0) > MaxLineNumber Then
        MaxLineNumber = row.Cells(Type1_Col_LineNumber).Value
      End If
    Next
    MaxLineNumber += 1

    Return MaxLineNumber

  End Function


#End Region
#Region "DGV Common"
#Region "DGVCommon"

  Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As System.Drawing.Color, ByVal section As String)

    dgv.CreateControl()

    dgv.Top = 0
    dgv.Left = LeftMargin

    dgv.RowTemplate.Height = StdRowHeight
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

    dgv.AllowUserToAddRows = False
    dgv.AllowUserToDeleteRows = False

    dgv.AllowUserToOrderColumns = False
    dgv.AllowUserToResizeColumns = Me.AllowUserToResizeColumns
    dgv.AllowUserToResizeRows = True

    dgv.MultiSelect = False

    ' Name becomes "DGV_A" for section A. Tag holds the bare section, which the insert, update and
    ' delete SQL and the delete prompt all read.
    dgv.Name = "DGV_" & section
    dgv.Tag = section

    dgv.RowHeadersWidth = RowHeadersWidth
    dgv.RowHeadersVisible = True

    dgv.ScrollBars = ScrollBars.None

    dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

  End Sub

  ''' <summary>
  ''' Ctrl+D without Alt, or Delete without Ctrl or Alt, deletes the current row; Shift is not
  ''' checked. The key is marked handled and suppressed so the grid does not process it too.
  ''' </summary>
  Private Sub DeleteRowKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    If (e.Control And Not e.Alt And e.KeyCode = System.Windows.Forms.Keys.D) Or (Not e.Control And Not e.Alt And e.KeyCode = System.Windows.Forms.Keys.Delete) Then
      e.Handled = True
      e.SuppressKeyPress = True
      DeletingRow2(sender)
    End If

  End Sub

  ''' <summary>
  ''' Height is the header height + rows × template height + 3; for example, a 40-pixel header and 3
  ''' rows give 40 + 66 + 3 = 109. Grids whose name contains FOOT leave out the header.
  ''' </summary>
  Private Sub ResizeGridHeight(ByRef dgv As DataGridView)

    Dim RowCount As Integer = dgv.RowCount
    dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + ((RowCount) * dgv.RowTemplate.Height) + 3

  End Sub

  ''' <summary>
  ''' Sums the visible column widths and adds the row header width + 2. With the widths set by
  ''' DGVColumnProperties1, the visible columns total 1099, giving 1099 + 24 + 2 = 1125.
  ''' </summary>
  Private Sub ResizeGridWidth(ByRef dgv As DataGridView)

    Dim ColumnWidth As Integer
    For ColumnNumber As Integer = 0 To dgv.ColumnCount - 1
      If dgv.Columns(ColumnNumber).Visible Then
        ColumnWidth += dgv.Columns(ColumnNumber).Width
      End If
    Next

    Dim BalancerSmallHeight As Integer = 0
    dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + ColumnWidth + BalancerSmallHeight + 2

  End Sub

  ''' <summary>
  ''' After a delete, totals are recalculated, the grid shrinks, the panels move and the view
  ''' scrolls back to the first row.
  ''' </summary>
  Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)

    If Loading Then Exit Sub

    Dim dgv As DataGridView = sender
    InternalCalculations()
    ResizeGridHeight(dgv)
    RepositionPanels(PageNumber)
    dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

  End Sub

  ''' <summary>
  ''' Asks for confirmation with the section name. If the user declines, the delete is cancelled;
  ''' otherwise the T3 row is deleted by its keys before the grid removes the row.
  ''' </summary>
  Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)

    If Loading Then Exit Sub

    Dim dgv As DataGridView = sender
    Dim section As String = dgv.Tag

    If Not Globals.Confirm(String.Format(Common.RatesConstants.TextDeleteCurrentRowFromSection, section), Common.RatesConstants.TextDeleteCurrentRow) Then
      e.Cancel = True
      Exit Sub
    End If

    Dim sql As String = "delete from T3 where companynumber = '" & CompanyNumber & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value.ToString & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString

    DTCrudx.ExecuteSQL(sql, False)
    DTCrudx.CloseConnection()
    InternalCalculations()

  End Sub

  ''' <summary>
  ''' Does nothing when there is no current row or the current row is the new-row placeholder. After
  ''' confirmation, the database row is deleted first and then the grid row. The scroll back to the
  ''' top happens only when rows remain.
  ''' </summary>
  Private Sub DeletingRow2(ByVal sender As Object)

    Dim dgv As DataGridView = sender
    Dim section As String = dgv.Tag

    If dgv.CurrentRow Is Nothing Then
      Exit Sub
    ElseIf dgv.CurrentRow.Index = dgv.NewRowIndex Then
      Exit Sub
    End If

    If Not Globals.Confirm(String.Format(Common.RatesConstants.TextDeleteCurrentRowFromSection, section), Common.RatesConstants.TextDeleteCurrentRow) Then
      Exit Sub
    End If

    Dim sql As String = "delete from T3 where companynumber = '" & CompanyNumber & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value.ToString & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString

    DTCrudx.ExecuteSQL(sql, False)
    DTCrudx.CloseConnection()
    dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
    ResizeGridHeight(dgv)
    RepositionPanels(1)
    InternalCalculations()
    If dgv.RowCount > 0 Then dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4)

  End Sub


#End Region
#End Region

  Private Sub thiscontrol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged

  End Sub

  ''' <summary>
  ''' "C" tags accept only digits, comma, minus, period and backspace. When the tag gives a length,
  ''' any key other than backspace is blocked once the text reaches it. With "T-30", a 31st
  ''' character is refused. If text is selected, the limit grows by one because the typed key
  ''' replaces the selection, so "C-14" still accepts a key while 14 characters are selected.
  ''' </summary>
  Private Sub thiscontrol_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ThisControl.KeyPress

    Dim mytype As String = Microsoft.VisualBasic.Left(sender.tag.ToString, 1)
    Dim length As String = Microsoft.VisualBasic.Mid(sender.tag.ToString, 3)

    Select Case mytype
      Case "C"
        Select Case e.KeyChar
          Case ControlChars.Back, ","c, "-"c, "."c, "0"c To "9"c
          Case Else
            e.Handled = True
            e.KeyChar = ""
        End Select
      Case Else
    End Select
    If e.KeyChar <> Chr(8) And length <> "" Then
      Dim ctl As New DataGridViewTextBoxEditingControl
      ctl = sender
      If ctl.SelectionLength >= 1 Then length += 1
      If ctl.Text.Length > CInt(length) - 1 Then
        e.Handled = True
        e.KeyChar = ""
      End If
    End If
  End Sub

  ''' <summary>
  ''' A non-numeric "C" cell is reset to "0" and a non-date "D" cell is cleared. Either way, Cancel
  ''' keeps focus in the editor.
  ''' </summary>
  Private Sub thiscontrol_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating

    'sender.tag is set when the grid shows the editing control
    Dim mytype As String = Microsoft.VisualBasic.Left(sender.tag.ToString, 1)

    Select Case mytype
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

End Class
