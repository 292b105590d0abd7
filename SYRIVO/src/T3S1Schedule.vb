' Drives a data entry schedule whose lines are stored in the T3S1GB table and shown as eight
' editable grids, one per section code A to H, each built in one of three column layouts (Type1,
' Type2, Type3). The host calls Opening to set Loading, and the next
' DoCalculationsOnThisDataEntryForm builds every grid, fills it with a select for the current
' company and section, and places it in a page panel or, for a hidden instance, directly on a
' form. The first edit of a new grid line inserts a row holding only its keys. Each edit then
' writes the changed field with an update keyed by company number, section code and line number,
' after which grid height, panel layout and calculations are redone. Deletes are confirmed and
' then run by the same keys, whether the grid starts them or the Delete or Ctrl+D key does.
' UpdateDependentData copies values from a T3S1ASCHEDULE or a T3S2SCHEDULE into fields the user
' has not overridden.
Imports Common
Imports DT
Public Class T3S1Schedule
    Inherits T3S1_Schedule_Fields

    ''' <summary>
    ''' True from Opening, or while RecreateAllDGVs runs, until the end of
    ''' DoCalculationsOnThisDataEntryForm. While it is set, the cell-change handlers write nothing
    ''' to the database and the row-delete handlers return at once. It is also the signal that makes
    ''' DoCalculationsOnThisDataEntryForm build the grids.
    ''' </summary>
    Private Loading As Boolean

    ''' <summary>
    ''' Raised on every DoCalculationsOnThisDataEntryForm pass that gets past its guards, with
    ''' ActionType.Update, so listeners hear about recalculations as well as edits.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    'Snapshot whether schedule has been edited
    Private Structure Snapshot
        ''' <summary>
        ''' Cleared by Opening, CompanyNumberChanged2 and every calculation pass. It is read only by
        ''' the empty test in InitFieldsDef.
        ''' </summary>
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot


    Private LoadedOnce As Boolean
    ''' <summary>
    ''' Set while a Cellchanged handler fills the key cells of a new line. Those assignments raise
    ''' CellValueChanged again, and this flag makes the nested calls return before they can insert a
    ''' second row.
    ''' </summary>
    Private AddingLineToDGV As Boolean
    Private StyleOverridden As DataGridViewCellStyle = New DataGridViewCellStyle()
    Private StyleNotOverridden As DataGridViewCellStyle = New DataGridViewCellStyle()
    ''' <summary>
    ''' Every grid column is sized from StdColWidth, with the text columns at twice that width. Row
    ''' heights come from StdRowHeight, and ResizeGridHeight uses them to grow the grid, because
    ''' grids have no scroll bars.
    ''' </summary>
    Dim StdColWidth As Integer = 100
    Dim StdRowHeight As Integer = 22
    Dim LeftMargin As Integer = 10
    Dim RowHeadersWidth As Integer = 24
    ''' <summary>
    ''' Never assigned in this class, so it keeps its Boolean default of False, and DGVProperties
    ''' passes that value on to every grid.
    ''' </summary>
    Dim AllowUserToResizeColumns As Boolean
    ''' <summary>
    ''' Each list holds the database field names in select order, so an index into it is also a grid
    ''' column index. Cellchanged_TypeN uses it to turn the edited column index into the field name
    ''' for the update. The list is rebuilt by every CreateDGV_PopulateN call, so it reflects the
    ''' last section populated for that layout.
    ''' </summary>
    Private columnList_Type1 As ArrayList
    Private columnList_Type2 As ArrayList
    Private columnList_Type3 As ArrayList

    ''' <summary>
    ''' These are placeholders. CreateDGV_TypeN takes each field ByRef and replaces it with the grid
    ''' it builds, so after CreateAllDGVs each field refers to the grid actually shown.
    ''' </summary>
    Private dgv_QSB As New DataGridView
    Private dgv_QFF As New DataGridView
    Private dgv_MFU As New DataGridView
    Private dgv_BDP As New DataGridView
    Private dgv_RDP As New DataGridView
    Private dgv_PUP As New DataGridView
    Private dgv_LPP As New DataGridView
    Private dgv_NQI As New DataGridView

    ''' <summary>
    ''' The indices must match the order of columnList_Type1: ID, the text column (Address or
    ''' Description), year of acquisition, proceeds, adjusted cost base, outlays, gain, then the
    ''' three hidden key columns.
    ''' </summary>
    Private Type1_Col_ID As Integer = 0
    Private Type1_Col0 As Integer = 1
    Private Type1_Col1 As Integer = 2
    Private Type1_Col2 As Integer = 3
    Private Type1_Col3 As Integer = 4
    Private Type1_Col4 As Integer = 5
    Private Type1_Col5 As Integer = 6
    Private Type1_Col_SectionCode As Integer = 7
    Private Type1_Col_LineNumber As Integer = 8
    Private Type1_Col_CompanyNumber As Integer = 9

    ''' <summary>
    ''' This matches columnList_Type2: ID, face value, maturity date, issuer name, year, proceeds,
    ''' adjusted cost base, outlays, gain, then section code, line number and company number.
    ''' </summary>
    Private Type2_Col_ID As Integer = 0
    Private Type2_Col0 As Integer = 1
    Private Type2_Col1 As Integer = 2
    Private Type2_Col2 As Integer = 3
    Private Type2_Col3 As Integer = 4
    Private Type2_Col4 As Integer = 5
    Private Type2_Col5 As Integer = 6
    Private Type2_Col6 As Integer = 7
    Private Type2_Col7 As Integer = 8
    Private Type2_Col_SectionCode As Integer = 9
    Private Type2_Col_LineNumber As Integer = 10
    Private Type2_Col_CompanyNumber As Integer = 11

    ''' <summary>
    ''' This matches columnList_Type3: ID, number of shares, corporation name, year, proceeds,
    ''' adjusted cost base, outlays, gain, then the three key columns.
    ''' </summary>
    Private Type3_Col_ID As Integer = 0
    Private Type3_Col0 As Integer = 1
    Private Type3_Col1 As Integer = 2
    Private Type3_Col2 As Integer = 3
    Private Type3_Col3 As Integer = 4
    Private Type3_Col4 As Integer = 5
    Private Type3_Col5 As Integer = 6
    Private Type3_Col6 As Integer = 7
    Private Type3_Col_SectionCode As Integer = 8
    Private Type3_Col_LineNumber As Integer = 9
    Private Type3_Col_CompanyNumber As Integer = 10


    ''' <summary>
    ''' The isDirect path makes a hidden instance for batch use. It picks either the persistent or
    ''' the normal connection and does no form association. The interactive path associates forms,
    ''' uses the persistent connection, turns on background updates, and hooks the base class add
    ''' events so that a new record is reset through BeforeAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3S1"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        ' KeyCount is 1, so only Key1Name, the company number, identifies a record. Key2Name is
        ' set but does not take part.
        Key2Name = "~~~~~~"
        IdentityField = "T3S1_ID"
        FormTitle = "T3S1 Schedule"
        AutoAddAtEof = False

        InitFields()

        'Synchronization start
        AssociatedForms.Clear()
        If isDirect Then
            'not to be used for data entry but to use its functions like doing calulations in batch
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            'Synchronization start - always associate the company data entry form
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' BeforeAdd resets fields and then reapplies the current company number, so a new
            ' record starts keyed to the active company.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
            'Synchronization end
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub
    Public Sub Setup3()

    End Sub
    Public Sub InternalCalculations()

    End Sub

    Public Sub ZeroTotals()


    End Sub
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return True

    End Function
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' The field name is upper-cased before matching, so "payments", "Payments" and "PAYMENTS" all
    ''' get the payments mapping. "SLIPS" maps to the schedule-count marker filtered on isactive.
    ''' Any other name falls through to the _INTERNAL_ marker.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings
        Dim fieldNameLocal As String = fieldName.ToString.ToUpper
        Select Case fieldNameLocal
            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("T3s1", "payments", "")
            Case "SLIPS"
                Return New Globals2.CalculationMappings("T3s1", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3s1", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()

    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    ''' <summary>
    ''' Hands off to the base class RevertSlip with False. Reverting is an empty hook here.
    ''' </summary>
    Public Sub Revert()
        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd. The company number must be set after the field reset, or
    ''' the new record would lose its key.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        'need to check if each schedule has been marked not needed (for an existing slip) or default schedules (for a new slip)
        If SS.Enabled Then

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so a calculation or dependency update triggered during
    ''' teardown exits at its suspension check instead of reading or writing data.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        'suspension of sub routine calls is forced here to conserve diskio
        'when new slips are added
        DisposeMe()
    End Sub


    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' This is the central refresh. It exits early on IgnoreLoseFocus, on no current company, or on
    ''' a suspended company control or instance. Otherwise it builds the grids on the first pass
    ''' after Opening and updates the company name header. It then clears Loading, refreshes the
    ''' display, raises DataChangedEvent and writes the record back with UpdateRow. Grid cell edits,
    ''' page changes, deactivation and CodeBlock11 all end up here.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        Else
            If CheckForNoCurrentCompany() Then Exit Sub
        End If

        Dim myTimer As New OurTimer
        myTimer.StartTimer() : myTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If Me.AutoAddAtEof Then
        End If
        If Me.PickListOn Then
        End If
        ShowRequiredTip()

        ' isValid always returns True, so this call has no effect on the flow.
        isValid(True)

        ' Loading is true only after Opening or during RecreateAllDGVs. Because Loading is cleared
        ' below, the grids are built once per opening, not on every recalculation.
        If Loading Then
            If Not ToBeDisplayed Then 'ie. datacapture is not displaying any tab storing thie class instantiation
                ' A hidden instance has no data entry page. It gets a bare Form so the grids
                ' created next still have a parent control collection.
                If VBForm Is Nothing Then VBForm = New Form
            End If

            CreateAllDGVs()

        End If
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            ' The same CompanyNameH element is updated twice, with 1 and then 2 as the last
            ' argument. Both updates happen only for a displayed instance.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If
        InternalCalculations()
        ' Clearing Loading here turns on database writes from the cell-change handlers and marks
        ' that the grids already exist.
        Loading = False
        LoadedOnce = True

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Update)

        SS.Enabled = False
        ' This runs on every pass, so each calculation also persists the record's current field
        ' values.
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Which fields to refresh depends on the runtime type name of the class that changed, compared
    ''' in upper case. Fields listed in the overrides are skipped, so user-entered values survive.
    ''' If any copy reports a change, the form is recalculated once. UpdateRow runs whether or not
    ''' anything changed.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer() : myTimer.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' This is reset before the Select so that the flag reflects only this call. Each
        ' PerformChangeInUDD receives the running flag and its result becomes the new flag, so one
        ' reported change is enough to trigger the recalculation below.
        SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S1SCHEDULE".ToUpper
                'Did this to circumvent the change in a fields owner and to avoid
                'recusive calculations as the second change should already have been
                'handled by the "change class" .....which in this case is T3S1A 
                'Do nothing
            Case "SYRIVO.T3S1ASCHEDULE".ToUpper
                With CType(declass, T3S1ASCHEDULE)
                    If Not IsOverridden("_Line17") Then
                        ' _Line17 is taken from the source schedule's _Line3 unless the user
                        ' overrode _Line17.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line17, ._Line3)
                    End If
                    If Not IsOverridden("_Line3") Then
                        ' This is a sum of two source lines. For example, _Line1512 = 100 and
                        ' _Line1 = 50 give 150 for _Line3.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line3, ._Line1512 + ._Line1)
                    End If
                    If Not IsOverridden("_Line4") Then
                        ' This has the same pattern as _Line3: _Line1522 plus _Line2 of the source
                        ' schedule become _Line4.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line4, ._Line1522 + ._Line2)
                    End If
                End With

            Case "SYRIVO.T3S2SCHEDULE".ToUpper
                With CType(declass, T3S2SCHEDULE)
                    If Not IsOverridden("_Line15") Then
                        ' From a T3S2SCHEDULE only _Line15 is refreshed, from its _Line9.
                        SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line15, ._Line9)
                    End If

                End With
            Case "SYRIVO.T3S3SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S4SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S5SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S6SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S7SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S9SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S10SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                'Do nothing
            Case "SYRIVO.T3S12aSCHEDULE".ToUpper
                'Do nothing
        End Select


        If SomeThingWasChangedInUDD Then
            ' The recalculation runs only when a copied value was reported changed. That avoids a
            ' full refresh, which raises DataChangedEvent again, every time another schedule
            ' updates.
            DoCalculationsOnThisDataEntryForm("")
        End If

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' IgnoreLoseFocus acts as a one-shot flag. The first activation after it is set only clears it
    ''' and skips the refresh. Otherwise the position indicator and status are updated, and the
    ''' record is reloaded from the database once data has been loaded into the class.
    ''' </summary>
    Public Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        Else
            If CheckForNoCurrentCompany() Then Exit Sub
        End If
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If Me.DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Pending grid and field changes are recalculated and written with UpdateRow before the
    ''' persistent connection is committed. Reversing the order would commit without the last edits.
    ''' </summary>
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub


    ''' <summary>
    ''' FormIsClosing is set before the commit, so other code can tell a close from an ordinary
    ''' deactivation.
    ''' </summary>
    Public Sub Closing()

        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' This arms the grid build. With Loading set, the next DoCalculationsOnThisDataEntryForm
    ''' creates all eight grids from the database.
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
    ''' The order matters: InitFields clears every field first, and InitFieldsDef then restores the
    ''' company number.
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
        'Is each field on the form in sync with the data object
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Public Sub FlipForm()

    End Sub


    ''' <summary>
    ''' _Overrides is treated as a comma-separated list. Removing the commas and testing for an
    ''' empty result means a value such as ",," counts as no overrides and skips the prompt. If the
    ''' user confirms, every override is cleared at once, and the schedule is recalculated and
    ''' redisplayed either way.
    ''' </summary>
    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        ' Requests the T3s1 form, instance 1. The -1 is passed unchanged to OpenFormRequest.
        RemoteClass.OpenFormRequest("T3s1", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        Dim dialog1 As New FilingStatusUpdateDialog()

        ' The dialog is started for the current company number and the "T3S1" table name.
        dialog1.Startup(CompanyNumber, "T3S1")
    End Sub
    ''' <summary>
    ''' The sender's Tag is read as "form.control" or "form.control.instance". For example,
    ''' "company.name1.2" gives formName COMPANY, controlName _NAME1 and instance 2. A tag with no
    ''' dot, a non-numeric third part or a missing target control raises an exception, and the catch
    ''' turns it into an information message.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        Try '****The calling of any form or call must be inside a try catch block to manage error when say trying to call a recipt when none are available
            Dim JumpToTable As String() = Split(CType(sender, Object).Tag(), ".")
            Dim formName As String = JumpToTable(0).ToString.ToUpper
            Dim controlName As String = JumpToTable(1).ToString.ToUpper
            ' The control name is prefixed with an underscore when it lacks one, so "name1" and
            ' "_name1" reach the same control.
            If Not controlName.StartsWith("_") Then controlName = "_" + controlName
            Dim InstanceNumber As Integer 'Instance number is always a number or #
            If JumpToTable.Length = 3 Then InstanceNumber = JumpToTable(2) Else InstanceNumber = 1 'Instance number is always a number or #

            RemoteClass.OpenFormRequest(formName, InstanceNumber, -1)

            ' Focus is set only for T3S1 and COMPANY targets. For those, the control is looked up
            ' on the associated instance returned by GetAssociatedDeClass, not on the newly
            ' constructed object.
            T3JumpTo(formName, controlName)
            If formName = "T3S1" Then
                Dim myTaxReturn As New T3S1Schedule(True, False)
                myTaxReturn = GetAssociatedDeClass(formName)
                Dim X As Control = myTaxReturn.GControl(controlName)
                X.Focus()
            ElseIf formName = "COMPANY" Then
                Dim myCompany As New Company(True, False)
                myCompany = GetAssociatedDeClass(formName)
                Dim X As Control = myCompany.GControl(controlName)
                X.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
        End Try
    End Sub


    ''' <summary>
    ''' Declared WithEvents, so the TextChanged, KeyPress and Validating handlers below follow
    ''' whichever editing TextBox was last assigned here. Setting it to Nothing for a non-editable
    ''' column detaches them.
    ''' </summary>
    Private WithEvents ThisControl As TextBox
    ''' <summary>
    ''' Set to the editor text when editing starts. It is not read anywhere in this class.
    ''' </summary>
    Private oldText As String = ""


    ''' <summary>
    ''' Closing all connections first means each populate call opens its own connection. The grids
    ''' go on page 2, panels 4 to 18 in steps of two, for sections A to H in order. Sections A and C
    ''' use layout 3, D uses layout 2, and the rest use layout 1.
    ''' </summary>
    Private Sub CreateAllDGVs()
        'Eliminate all existing data connections
        DT.DataAccessInterface.CloseAllConnections(False)

        CreateDGV_Type3(dgv_QSB, "A", 2, 4) 'QSB
        CreateDGV_Type1(dgv_QFF, "B", 2, 6) 'QFF
        CreateDGV_Type3(dgv_MFU, "C", 2, 8) 'MFU
        CreateDGV_Type2(dgv_BDP, "D", 2, 10) 'BDP
        CreateDGV_Type1(dgv_RDP, "E", 2, 12) 'RDP
        CreateDGV_Type1(dgv_PUP, "F", 2, 14) 'PUP
        CreateDGV_Type1(dgv_LPP, "G", 2, 16) 'LPP
        CreateDGV_Type1(dgv_NQI, "H", 2, 18) 'NQI

        ' The layout is recalculated for page 1 even though the grids sit on page 2. A hidden
        ' instance skips this step.
        If ToBeDisplayed Then RepositionPanels(1)

    End Sub

    ''' <summary>
    ''' Rebinds every grid in place with fresh data. Loading is held true while the tables are
    ''' swapped, so the value changes raised by rebinding are not written back to T3S1GB.
    ''' </summary>
    Private Sub RecreateAllDGVs()
        Loading = True

        RecreateDGV3(dgv_QSB, "A") 'QSB
        RecreateDGV1(dgv_QFF, "B") 'QFF
        RecreateDGV3(dgv_MFU, "C") 'MFU
        RecreateDGV2(dgv_BDP, "D") 'BDP
        RecreateDGV1(dgv_RDP, "E") 'RDP
        RecreateDGV1(dgv_PUP, "F") 'PUP
        RecreateDGV1(dgv_LPP, "G") 'LPP
        RecreateDGV1(dgv_NQI, "H") 'NQI

        Loading = False
    End Sub
#Region "QFF QSB MFU RDP PUP LPP NQI"


    'Setup and manage the grid
    Private Sub CreateDGV_Type1(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView()
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type1
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type1
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow

        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError

        AddHandler dgv.KeyDown, AddressOf DeleteRowKey


        ' The data is bound before the grid is placed, so its columns exist by the time
        ' DGVColumnProperties1 indexes them.
        CreateDGV_Populate1(dgv, Section)

        'We fit the grid into a panel for the correct data entry form page and panel
        Dim panelBackColor As Color = Color.White
        If ToBeDisplayed Then 'ie. datacapture is not displaying any tab storing thie class instantiation

            ' Searches the form's top-level Panels for one named BF_MASTER plus the page number,
            ' then for a child named BF_1 plus the panel number. For example, page 2 and panel 6
            ' match "BF_MASTER2" and "BF_16". If no panel matches, the grid is still configured
            ' but has no parent, and it keeps a white background.
            For Each CTRL2 In VBForm.controls
                If CTRL2.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If CTRL2.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each CTRL3 In CTRL2.controls 'look in form for a panel of the name 
                            If CTRL3.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then

                                CTRL3.controls.add(dgv) 'add the grid object 
                                panelBackColor = CTRL3.backcolor 'background color for the panel is used to set the background color for the grid
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        'if the grid was actually added then we can modify it....the grid comes from parameter ByRef to be modified
        DGVProperties(dgv, panelBackColor, Section) 'add dgv to panels....do all special alterations
        DGVColumnProperties1(dgv, Section) 'set headers, widths and alignments for columns
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv) 'does not work at creation....used before grid populated
    End Sub
    ''' <summary>
    ''' Nothing is written during loading or while key cells are being filled. A row whose ID cell
    ''' is null or 0 is new. It receives ID -1 as a marker, the company number, the section code
    ''' from the grid Tag and the next line number, and a row with just those keys is inserted.
    ''' Because of the -1 marker, later edits in the same row only update. The edited field is then
    ''' written as a single-column update.
    ''' </summary>
    Private Sub Cellchanged_Type1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then
            Exit Sub
        ElseIf Loading Then
        Else
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim sql As String = ""

            If IfNull(dgv.CurrentRow.Cells(Type1_Col_ID).Value, 0) = 0 Then
                AddingLineToDGV = True
                dgv.CurrentRow.Cells(Type1_Col_ID).Value = -1
                dgv.CurrentRow.Cells(Type1_Col_CompanyNumber).Value = CompanyNumber
                dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value = dgv.Tag
                dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value = GetNewLineNumber(dgv, Type1_Col_LineNumber)
                ' Only the columns the user did not edit get defaults: a null text column and a
                ' year of 0. This keeps the value just typed.
                If dgv.CurrentCell.ColumnIndex <> Type1_Col0 Then dgv.CurrentRow.Cells(Type1_Col0).Value = DBNull.Value
                If dgv.CurrentCell.ColumnIndex <> Type1_Col1 Then dgv.CurrentRow.Cells(Type1_Col1).Value = 0
                sql = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(CompanyNumber, "'", "''") & "', " & "'" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value & "', " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString() & ")"
                DTCrudx.ExecuteSQL(sql, False)
                ' The connection is closed right after the insert, and the update below runs as a
                ' separate statement.
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If


            Dim cell As DataGridViewCell = dgv.CurrentCell
            Dim row As DataGridViewRow = dgv.CurrentRow
            Dim column As DataGridViewColumn = dgv.Columns(0)

            Dim col As Integer = cell.ColumnIndex
            ' The field name comes from columnList_Type1 at the edited column's index, as last
            ' filled by CreateDGV_Populate1. Its order must match the Type1_* index fields.
            Dim field As String = columnList_Type1.Item(col)
            Dim obj As Object = cell.Value
            Dim value As String = ""
            ' Switching to US English culture makes numbers convert with a period as the decimal
            ' separator, so the text built into the SQL statement does not depend on user
            ' settings. The user culture is restored right after.
            SetCultureToEnglishUS()
            Select Case cell.ColumnIndex
                Case Type1_Col1, Type1_Col2, Type1_Col3, Type1_Col4, Type1_Col5
                    ' An empty numeric cell is written as 0, not as NULL. The text column is
                    ' quoted, with embedded single quotes doubled.
                    obj = IfNull(obj, 0)
                    value = obj.ToString
                Case Type1_Col0
                    obj = IfNull(obj, "")
                    value = "'" & obj.Replace("'", "''") & "'"
            End Select
            SetCultureToUser()

            ' Rows are matched by company number, section code and line number, not by the ID
            ' column, which is -1 on lines added in this session.
            sql = "update T3S1GB set " & field & "= " & value & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type1_Col_SectionCode).Value & "' and linenumber = " & dgv.CurrentRow.Cells(Type1_Col_LineNumber).Value.ToString()
            DTCrudx.ExecuteSQL(sql, False)
            ResizeGridHeight(dgv)
            ' Row count changes can change the grid height, so the panels are laid out again for
            ' the current page before the final recalculation.
            RepositionPanels(PageNumber)
            DoCalculationsOnThisDataEntryForm("")
        End If
    End Sub

    ''' <summary>
    ''' The editor Tag encodes "type-size". For example, "C-14" is a numeric field of 14 characters
    ''' and "T-30" is 30 characters of free text. The keypress and validating handlers parse this
    ''' Tag, so every editable column needs one. Other columns detach ThisControl.
    ''' </summary>
    Private Sub dgv_EditingControlShowing_Type1(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim col As Integer = dgv.CurrentCell.ColumnIndex
        Select Case col
            Case Type1_Col1, Type1_Col2, Type1_Col3, Type1_Col4, Type1_Col5
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type1_Col0
                e.Control.Tag = "T-30"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub


    'When data is changed refill the grid
    Private Sub RecreateDGV1(ByVal dgv As DataGridView, ByVal section As String)

        ' Clearing the DataSource first lets the new table's columns be generated afresh in
        ' columnList order before the key columns are hidden and styled.
        dgv.DataSource = Nothing
        CreateDGV_Populate1(dgv, section)
        dgv.Columns(Type1_Col_ID).Visible = False
        dgv.Columns(Type1_Col_SectionCode).Visible = False
        dgv.Columns(Type1_Col_LineNumber).Visible = False
        dgv.Columns(Type1_Col_CompanyNumber).Visible = False

        DGVColumnProperties1(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        ' The panels are laid out for page 1 after every refill, whatever page is current.
        RepositionPanels(1)
    End Sub

    Private Sub DGVColumnProperties1(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            'To customize a column, you set the HeaderText, ValueType, and other properties of the associated 
            'object in the DataGridViewTextBoxColumn.Columns collection that is owned by the DataGridView control. 
            'These column objects are the same base type as the objects in the Columns collection, 
            'but appear light blue in the representation shown at design time.
            'Individual columns can be assigned Name values and referred to by their name 
            'instead of their index in the Columns collection. 
            .Columns(Type1_Col0).Width = StdColWidth
            ' The second assignment is the one that takes effect, so the text column is 200 wide,
            ' with StdColWidth at 100.
            .Columns(Type1_Col0).Width = StdColWidth * 2
            ' The header text follows the same section split as the field name in
            ' CreateDGV_Populate1. B and E get the address heading; F, G and H get the description
            ' heading.
            Select Case section
                Case "B", "E" 'QFF RDP
                    .Columns(Type1_Col0).HeaderText = EF("Address or legal descripton", "Address or legal descripton")
                Case "F", "G", "H" 'PUP LPP NQI
                    .Columns(Type1_Col0).HeaderText = EF("Full description", "Full description")
            End Select
            .Columns(Type1_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col1).Width = StdColWidth
            .Columns(Type1_Col1).HeaderText = EF("Year of acquisition", "Year of acquisition")
            .Columns(Type1_Col1).DefaultCellStyle.Format = "###0"
            .Columns(Type1_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type1_Col2).Width = StdColWidth
            .Columns(Type1_Col2).HeaderText = EF("Proceeds of dispostion", "Proceeds of dispostion")
            .Columns(Type1_Col2).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(Type1_Col3).Width = StdColWidth
            .Columns(Type1_Col3).HeaderText = EF("Adjusted cost base", "Adjusted cost base")
            .Columns(Type1_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col4).Width = StdColWidth
            .Columns(Type1_Col4).HeaderText = EF("Outlays and expenses", "Outlays and expenses")
            .Columns(Type1_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight


            .Columns(Type1_Col5).Width = StdColWidth
            .Columns(Type1_Col5).HeaderText = EF("Gain (or lost)", "Gain (or lost)")
            .Columns(Type1_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type1_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type1_Col_ID).Visible = False
            .Columns(Type1_Col_SectionCode).Visible = False
            .Columns(Type1_Col_LineNumber).Visible = False
            .Columns(Type1_Col_CompanyNumber).Visible = False

        End With
        Dim i As Integer
        ' Sorting is turned off on every column, because sorting would reorder the grid away from
        ' the line number order the data is loaded in.
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Section B or E selects the Address field and F, G or H selects Description. Every Type1 grid
    ''' built in this class is one of those five, so the list always has ten names matching Type1
    ''' indices 0 to 9. The select joins the names with commas, keeps only this company and section,
    ''' and orders by line number, so the grid's column order equals the list's order.
    ''' </summary>
    Private Sub CreateDGV_Populate1(ByVal dgv As DataGridView, ByVal section As String)

        columnList_Type1 = New ArrayList
        columnList_Type1.Add("T3S1GB_ID")
        Select Case section
            Case "B", "E" 'QFF RDP
                columnList_Type1.Add("Address")
            Case "F", "G", "H" 'PUP LPP NQI
                columnList_Type1.Add("Description")
        End Select
        columnList_Type1.Add("YearOfAcquisition")
        columnList_Type1.Add("ProceedsOfDisposition")
        columnList_Type1.Add("AdjustedCostBase")
        columnList_Type1.Add("OutlaysAndExpenses")
        columnList_Type1.Add("Gain")
        columnList_Type1.Add("SectionCode")
        columnList_Type1.Add("LineNumber")
        columnList_Type1.Add("Companynumber")

        Dim ds As New DataSet
        Try
            Dim sSQL As String = ""
            Dim sComma As String = ""
            Dim sField As String
            For Each sField In columnList_Type1
                sSQL = sSQL & sComma & sField
                sComma = ","
            Next
            Dim sql As String = "Select " & sSQL & " from T3S1GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"
            DTCrudx.CreateDataSet(ds, "T3S1GB", sql, Globals.ConnectionAction.None)

            Dim table As DataTable = ds.Tables(0)
            dgv.DataSource = table
        Catch ex As Exception
            ' The exception is rethrown unchanged, so a failed select reaches the caller of the
            ' create or recreate routine.
            Throw
        End Try
    End Sub
#End Region

#Region "MAP DATA - BDP"

    'Setup and manage the grid
    Private Sub CreateDGV_Type2(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)


        dgv = New DataGridView()
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type2
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type2
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow

        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError

        AddHandler dgv.KeyDown, AddressOf DeleteRowKey 'DeletingRow2


        CreateDGV_Populate2(dgv, Section)


        'We fit the grid into a panel for the correct data entry form page and panel
        Dim panelBackColor As Color = Color.White
        If ToBeDisplayed Then 'ie. datacapture is not displaying any tab storing thie class instantiation
            For Each CTRL2 In VBForm.controls
                If CTRL2.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If CTRL2.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each CTRL3 In CTRL2.controls 'look in form for a panel of the name 
                            If CTRL3.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                CTRL3.controls.add(dgv) 'add the grid object 
                                panelBackColor = CTRL3.backcolor 'background color for the panel is used to set the background color for the grid
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        'if the grid was actually added then we can modify it....the grid comes from parameter ByRef to be modified
        DGVProperties(dgv, panelBackColor, Section) 'add dgv to panels....do all special alterations
        DGVColumnProperties2(dgv, Section) 'set headers, widths and alignments for columns
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv) 'does not work at creation....used before grid populated

    End Sub
    ''' <summary>
    ''' Same insert-then-update flow as Cellchanged_Type1. New lines default face value to 0 and
    ''' maturity date to null unless that is the column being edited. The date column is written as
    ''' a #-delimited literal when IsDate accepts the value, or as null otherwise.
    ''' </summary>
    Private Sub Cellchanged_Type2(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then
            Exit Sub
        ElseIf Loading Then
        Else
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim sql As String = ""

            If IfNull(dgv.CurrentRow.Cells(Type2_Col_ID).Value, 0) = 0 Then
                AddingLineToDGV = True
                dgv.CurrentRow.Cells(Type2_Col_ID).Value = -1
                dgv.CurrentRow.Cells(Type2_Col_CompanyNumber).Value = CompanyNumber
                dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value = dgv.Tag
                dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value = GetNewLineNumber(dgv, Type2_Col_LineNumber)
                If dgv.CurrentCell.ColumnIndex <> Type2_Col0 Then dgv.CurrentRow.Cells(Type2_Col0).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type2_Col1 Then dgv.CurrentRow.Cells(Type2_Col1).Value = DBNull.Value
                sql = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(CompanyNumber, "'", "''") & "', " & "'" & dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value & "', " & dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value.ToString() & ")"
                DTCrudx.ExecuteSQL(sql, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If


            Dim cell As DataGridViewCell = dgv.CurrentCell
            Dim row As DataGridViewRow = dgv.CurrentRow
            Dim column As DataGridViewColumn = dgv.Columns(0)

            Dim col As Integer = cell.ColumnIndex
            Dim field As String = columnList_Type2.Item(col)
            Dim obj As Object = cell.Value
            Dim value As String = ""
            SetCultureToEnglishUS()
            Select Case cell.ColumnIndex
                ' Face value and the four amount columns, plus year, are written as numbers, with
                ' an empty cell becoming 0. The issuer name is quoted text.
                Case Type2_Col0, Type2_Col3, Type2_Col4, Type2_Col5, Type2_Col6, Type2_Col7
                    obj = IfNull(obj, 0)
                    value = obj.ToString
                Case Type2_Col2
                    obj = IfNull(obj, "")
                    value = "'" & obj.Replace("'", "''") & "'"
                Case Type2_Col1
                    If Not IsDate(obj) Then
                        value = "null"
                    Else
                        ' The date is converted to text while US English culture is active, so the
                        ' literal is produced in that culture's format.
                        value = "#" & obj & "#"
                    End If
            End Select
            SetCultureToUser()

            sql = "update T3S1GB set " & field & "= " & value & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type2_Col_SectionCode).Value & "' and linenumber = " & dgv.CurrentRow.Cells(Type2_Col_LineNumber).Value.ToString()
            DTCrudx.ExecuteSQL(sql, False)
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            DoCalculationsOnThisDataEntryForm("")
        End If
    End Sub

    Private Sub dgv_EditingControlShowing_Type2(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim col As Integer = dgv.CurrentCell.ColumnIndex
        Select Case col
            Case Type2_Col0, Type2_Col3, Type2_Col4, Type2_Col5, Type2_Col6, Type2_Col7
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type2_Col2
                e.Control.Tag = "T-30"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type2_Col1
                ' "D-20" makes the validating handler require a date. A value IsDate rejects is
                ' cleared and the cell keeps focus.
                e.Control.Tag = "D-20"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text

            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub


    'When data is changed refill the grid
    Private Sub RecreateDGV2(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate2(dgv, section)
        dgv.Columns(Type2_Col_ID).Visible = False
        dgv.Columns(Type2_Col_SectionCode).Visible = False
        dgv.Columns(Type2_Col_LineNumber).Visible = False
        dgv.Columns(Type2_Col_CompanyNumber).Visible = False
        DGVColumnProperties2(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(1)

    End Sub

    ''' <summary>
    ''' The list has twelve names, ID through company number. Their order fixes the Type2_* indices
    ''' and the column order of the select below.
    ''' </summary>
    Private Sub CreateDGV_Populate2(ByVal dgv As DataGridView, ByVal section As String)

        columnList_Type2 = New ArrayList
        columnList_Type2.Add("T3S1GB_ID")


        columnList_Type2.Add("FaceValue")
        columnList_Type2.Add("MaturityDate")
        columnList_Type2.Add("NameOfIssuer")

        columnList_Type2.Add("YearOfAcquisition")
        columnList_Type2.Add("ProceedsOfDisposition")
        columnList_Type2.Add("AdjustedCostBase")
        columnList_Type2.Add("OutlaysAndExpenses")
        columnList_Type2.Add("Gain")

        columnList_Type2.Add("SectionCode")
        columnList_Type2.Add("LineNumber")
        columnList_Type2.Add("Companynumber")

        Dim ds As New DataSet
        Try
            Dim sSQL As String = ""
            Dim sComma As String = ""
            Dim sField As String
            For Each sField In columnList_Type2
                sSQL = sSQL & sComma & sField
                sComma = ","
            Next
            Dim sql As String = "Select " & sSQL & " from T3S1GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"
            DTCrudx.CreateDataSet(ds, "T3S1GB", sql, Globals.ConnectionAction.None)
            Dim table As DataTable = ds.Tables(0)
            dgv.DataSource = table
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Face value is shown without decimals and the amounts with two. The issuer column is double
    ''' width, and the maturity date has no format string, so it shows as the bound value converts.
    ''' </summary>
    Private Sub DGVColumnProperties2(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            'To customize a column, you set the HeaderText, ValueType, and other properties of the associated 
            'object in the DataGridViewTextBoxColumn.Columns collection that is owned by the DataGridView control. 
            'These column objects are the same base type as the objects in the Columns collection, 
            'but appear light blue in the representation shown at design time.
            'Individual columns can be assigned Name values and referred to by their name 
            'instead of their index in the Columns collection. 
            .Columns(Type2_Col0).Width = StdColWidth
            .Columns(Type2_Col0).HeaderText = EF("Face value", "Face value")
            .Columns(Type2_Col0).DefaultCellStyle.Format = "#,##0"
            .Columns(Type2_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col1).Width = StdColWidth
            .Columns(Type2_Col1).HeaderText = EF("Maturity date", "Maturity date")
            .Columns(Type2_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(Type2_Col2).Width = StdColWidth * 2
            .Columns(Type2_Col2).HeaderText = EF("Name of issuer", "Name of issuer")
            .Columns(Type2_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col3).Width = StdColWidth
            .Columns(Type2_Col3).HeaderText = EF("Year of acquisition", "Year of acquisition")
            .Columns(Type2_Col3).DefaultCellStyle.Format = "###0"
            .Columns(Type2_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type2_Col4).Width = StdColWidth
            .Columns(Type2_Col4).HeaderText = EF("Proceeds of dispostion", "Proceeds of dispostion")
            .Columns(Type2_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(Type2_Col5).Width = StdColWidth
            .Columns(Type2_Col5).HeaderText = EF("Adjusted cost base", "Adjusted cost base")
            .Columns(Type2_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col6).Width = StdColWidth
            .Columns(Type2_Col6).HeaderText = EF("Outlays and expenses", "Outlays and expenses")
            .Columns(Type2_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col7).Width = StdColWidth
            .Columns(Type2_Col7).HeaderText = EF("Gain (or lost)", "Gain (or lost)")
            .Columns(Type2_Col7).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type2_Col7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type2_Col_ID).Visible = False
            .Columns(Type2_Col_SectionCode).Visible = False
            .Columns(Type2_Col_LineNumber).Visible = False
            .Columns(Type2_Col_CompanyNumber).Visible = False

        End With
        Dim i As Integer
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
#End Region

#Region "QSB MFU"


    'Setup and manage the grid
    Private Sub CreateDGV_Type3(ByRef dgv As DataGridView, ByVal Section As String, ByVal pageNumber As Integer, ByVal panelNumber As Integer)

        dgv = New DataGridView()
        AddHandler dgv.CellValueChanged, AddressOf Cellchanged_Type3
        AddHandler dgv.EditingControlShowing, AddressOf dgv_EditingControlShowing_Type3
        AddHandler dgv.UserDeletingRow, AddressOf UserDeletingRow
        AddHandler dgv.UserDeletedRow, AddressOf UserDeletedRow

        AddHandler dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
        AddHandler dgv.DataError, AddressOf DataError

        AddHandler dgv.KeyDown, AddressOf DeleteRowKey 'DeletingRow2


        CreateDGV_Populate3(dgv, Section)

        'We fit the grid into a panel for the correct data entry form page and panel
        Dim panelBackColor As Color = Color.White
        If ToBeDisplayed Then 'ie. datacapture is not displaying any tab storing thie class instantiation
            For Each CTRL2 In VBForm.controls
                If CTRL2.GetType().ToString() = "System.Windows.Forms.Panel" Then
                    If CTRL2.name.toupper = "BF_Master".ToUpper & pageNumber.ToString Then
                        For Each CTRL3 In CTRL2.controls 'look in form for a panel of the name 
                            If CTRL3.name.ToString.ToUpper = "BF_1".ToUpper & panelNumber.ToString Then
                                Debug.Print(CTRL3.GetType.ToString & " " & CTRL3.name)
                                CTRL3.controls.add(dgv) 'add the grid object 
                                panelBackColor = CTRL3.backcolor 'background color for the panel is used to set the background color for the grid
                            End If
                        Next
                    End If
                End If
            Next
        Else
            VBForm.controls.add(dgv)
        End If

        'if the grid was actually added then we can modify it....the grid comes from parameter ByRef to be modified
        DGVProperties(dgv, panelBackColor, Section) 'add dgv to panels....do all special alterations
        DGVColumnProperties3(dgv, Section) 'set headers, widths and alignments for columns
        ResizeGridHeight(dgv)
        ResizeGridWidth(dgv) 'does not work at creation....used before grid populated

    End Sub
    ''' <summary>
    ''' Same insert-then-update flow as the other layouts. New lines default the share count to 0
    ''' and the corporation name to null unless that is the column being edited.
    ''' </summary>
    Private Sub Cellchanged_Type3(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If AddingLineToDGV Then
            Exit Sub
        ElseIf Loading Then
        Else
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim sql As String = ""

            If IfNull(dgv.CurrentRow.Cells(Type3_Col_ID).Value, 0) = 0 Then
                AddingLineToDGV = True
                dgv.CurrentRow.Cells(Type3_Col_ID).Value = -1
                dgv.CurrentRow.Cells(Type3_Col_CompanyNumber).Value = CompanyNumber
                dgv.CurrentRow.Cells(Type3_Col_SectionCode).Value = dgv.Tag
                dgv.CurrentRow.Cells(Type3_Col_LineNumber).Value = GetNewLineNumber(dgv, Type3_Col_LineNumber)
                If dgv.CurrentCell.ColumnIndex <> Type3_Col0 Then dgv.CurrentRow.Cells(Type3_Col0).Value = 0
                If dgv.CurrentCell.ColumnIndex <> Type3_Col1 Then dgv.CurrentRow.Cells(Type3_Col1).Value = DBNull.Value
                sql = "insert into T3S1GB (CompanyNumber,SectionCode,LineNumber) values ('" & Replace(CompanyNumber, "'", "''") & "', " & "'" & dgv.CurrentRow.Cells(Type3_Col_SectionCode).Value & "', " & dgv.CurrentRow.Cells(Type3_Col_LineNumber).Value.ToString() & ")"
                DTCrudx.ExecuteSQL(sql, False)
                DTCrudx.CloseConnection()
                AddingLineToDGV = False
            End If


            Dim cell As DataGridViewCell = dgv.CurrentCell
            Dim row As DataGridViewRow = dgv.CurrentRow
            Dim column As DataGridViewColumn = dgv.Columns(0)

            Dim col As Integer = cell.ColumnIndex
            Dim field As String = columnList_Type3.Item(col)
            Dim obj As Object = cell.Value
            Dim value As String = ""
            SetCultureToEnglishUS()
            Select Case cell.ColumnIndex
                ' Share count, year and the four amounts are numeric, and an empty cell is written
                ' as 0. The corporation name in Type3_Col1 is the only quoted text column.
                Case Type3_Col0, Type3_Col2, Type3_Col3, Type3_Col4, Type3_Col5, Type3_Col6
                    obj = IfNull(obj, 0)
                    value = obj.ToString

                Case Type3_Col1
                    obj = IfNull(obj, "")
                    value = "'" & obj.Replace("'", "''") & "'"

            End Select
            SetCultureToUser()

            sql = "update T3S1GB set " & field & "= " & value & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells(Type3_Col_SectionCode).Value & "' and linenumber = " & dgv.CurrentRow.Cells(Type3_Col_LineNumber).Value.ToString()
            DTCrudx.ExecuteSQL(sql, False)
            ResizeGridHeight(dgv)
            RepositionPanels(PageNumber)
            DoCalculationsOnThisDataEntryForm("")
        End If
    End Sub


    Private Sub dgv_EditingControlShowing_Type3(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim col As Integer = dgv.CurrentCell.ColumnIndex
        Select Case col
            ' The share count and amounts use the numeric "C-14" tag. The corporation name uses
            ' "T-30", so the keypress handler limits it to 30 characters.
            Case Type3_Col0, Type3_Col2, Type3_Col3, Type3_Col4, Type3_Col5, Type3_Col6
                e.Control.Tag = "C-14"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Type3_Col1
                e.Control.Tag = "T-30"
                ThisControl = CType(e.Control, TextBox)
                oldText = ThisControl.Text
            Case Else
                ThisControl = Nothing
                oldText = Nothing
        End Select
    End Sub


    'When data is changed refill the grid
    Private Sub RecreateDGV3(ByVal dgv As DataGridView, ByVal section As String)
        dgv.DataSource = Nothing
        CreateDGV_Populate3(dgv, section)
        dgv.Columns(Type3_Col_ID).Visible = False
        dgv.Columns(Type3_Col_SectionCode).Visible = False
        dgv.Columns(Type3_Col_LineNumber).Visible = False
        dgv.Columns(Type3_Col_CompanyNumber).Visible = False

        DGVColumnProperties3(dgv, section)
        dgv.AutoResizeColumnHeadersHeight()
        ResizeGridHeight(dgv)
        RepositionPanels(1)
    End Sub

    ''' <summary>
    ''' The list has eleven names, from ID through company number. Their order fixes the Type3_*
    ''' indices used by the edit and cell-change handlers.
    ''' </summary>
    Private Sub CreateDGV_Populate3(ByVal dgv As DataGridView, ByVal section As String)

        columnList_Type3 = New ArrayList
        columnList_Type3.Add("T3S1GB_ID")
        columnList_Type3.Add("NumberOfShares")
        columnList_Type3.Add("NameOfCorporation")
        columnList_Type3.Add("YearOfAcquisition")
        columnList_Type3.Add("ProceedsOfDisposition")
        columnList_Type3.Add("AdjustedCostBase")
        columnList_Type3.Add("OutlaysAndExpenses")
        columnList_Type3.Add("Gain")
        columnList_Type3.Add("SectionCode")
        columnList_Type3.Add("LineNumber")
        columnList_Type3.Add("Companynumber")

        Dim ds As New DataSet
        Try
            Dim sSQL As String = ""
            Dim sComma As String = ""
            Dim sField As String
            For Each sField In columnList_Type3
                sSQL = sSQL & sComma & sField
                sComma = ","
            Next
            Dim sql As String = "Select " & sSQL & " from T3S1GB where companynumber='" & Replace(CompanyNumber, "'", "''") & "' and SectionCode ='" & section & "' order by linenumber"
            DTCrudx.CreateDataSet(ds, "T3S1GB", sql, Globals.ConnectionAction.None)

            Dim table As DataTable = ds.Tables(0)
            dgv.DataSource = table
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shares are shown as whole numbers and amounts with two decimals. The corporation name column
    ''' is twice the standard width to fit its longer header.
    ''' </summary>
    Private Sub DGVColumnProperties3(ByVal dgv As DataGridView, ByVal section As String)
        With dgv
            'To customize a column, you set the HeaderText, ValueType, and other properties of the associated 
            'object in the DataGridViewTextBoxColumn.Columns collection that is owned by the DataGridView control. 
            'These column objects are the same base type as the objects in the Columns collection, 
            'but appear light blue in the representation shown at design time.
            'Individual columns can be assigned Name values and referred to by their name 
            'instead of their index in the Columns collection. 
            .Columns(Type3_Col0).Width = StdColWidth
            .Columns(Type3_Col0).HeaderText = EF("No. of shares", "No. of shares")
            .Columns(Type3_Col0).DefaultCellStyle.Format = "#,##0"
            .Columns(Type3_Col0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(Type3_Col1).Width = StdColWidth * 2
            .Columns(Type3_Col1).HeaderText = EF("Name of corporation and class of shares", "Name of corporation and class of shares")
            .Columns(Type3_Col1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type3_Col2).Width = StdColWidth
            .Columns(Type3_Col2).HeaderText = EF("Year of acquisition", "Year of acquisition")
            .Columns(Type3_Col2).DefaultCellStyle.Format = "###0"
            .Columns(Type3_Col2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(Type3_Col3).Width = StdColWidth
            .Columns(Type3_Col3).HeaderText = EF("Proceeds of dispostion", "Proceeds of dispostion")
            .Columns(Type3_Col3).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            .Columns(Type3_Col4).Width = StdColWidth
            .Columns(Type3_Col4).HeaderText = EF("Adjusted cost base", "Adjusted cost base")
            .Columns(Type3_Col4).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col5).Width = StdColWidth
            .Columns(Type3_Col5).HeaderText = EF("Outlays and expenses", "Outlays and expenses")
            .Columns(Type3_Col5).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col6).Width = StdColWidth
            .Columns(Type3_Col6).HeaderText = EF("Gain (or lost)", "Gain (or lost)")
            .Columns(Type3_Col6).DefaultCellStyle.Format = "#,##0.00"
            .Columns(Type3_Col6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            .Columns(Type3_Col_ID).Visible = False
            .Columns(Type3_Col_SectionCode).Visible = False
            .Columns(Type3_Col_LineNumber).Visible = False
            .Columns(Type3_Col_CompanyNumber).Visible = False

        End With
        Dim i As Integer
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
#End Region

#Region "DGV methods consolidated"


    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Select Case dgv.Name
            Case "DGV_A", "DGV_B", "DGV_C", "DGV_D", "DGV_E" 'QSB QFF MFU BDP RDP
        End Select
    End Sub
    ''' <summary>
    ''' Every data error on any grid gets the same invalid-entry message. The event is cancelled,
    ''' and the column index is read but not used.
    ''' </summary>
    Private Sub DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim col As Integer = e.ColumnIndex

        RemoteClass.ShowMessageBox(RatesConstants.TextInvalidEntry, "")
        e.Cancel = True
    End Sub
    Private Function GetNewLineNumber(ByVal dgv As DataGridView, ByVal LineNumber As Integer) As Integer
        Dim Val As Integer = 0
        Dim row As DataGridViewRow
        For Each row In dgv.Rows
            If IfNull(row.Cells(LineNumber).Value, 0) > Val Then
                Val = row.Cells(LineNumber).Value
            End If
        Next
        Val = Val + 1
        Return Val
    End Function

#End Region

#Region "Common DGV methods type1, type2 and type3"

    ''' <summary>
    ''' CreateControl forces the grid's handle to exist before its layout and styles are set. The
    ''' minimum row height is 0.8 × 22 = 17.6, stored as 18 after Integer rounding. Name and Tag are
    ''' set from the section here and read back by the cell, delete and width handlers.
    ''' </summary>
    Private Sub DGVProperties(ByVal dgv As DataGridView, ByVal backgroundcolor As Color, ByVal section As String)
        dgv.CreateControl()
        dgv.Top = 0
        dgv.Left = LeftMargin
        dgv.RowTemplate.Height = StdRowHeight
        dgv.RowTemplate.MinimumHeight = StdRowHeight * 0.8
        dgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgv.DefaultCellStyle.Font = New Font(dgv.DefaultCellStyle.Font.FontFamily, 9, FontStyle.Regular)

        dgv.BackgroundColor = backgroundcolor 'default background
        dgv.ColumnHeadersDefaultCellStyle.BackColor = backgroundcolor
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.RowHeadersDefaultCellStyle.BackColor = backgroundcolor

        ' This header alignment is overwritten by TopCenter at the end of the routine.
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter 'default column header alignment

        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgv.AutoResizeColumnHeadersHeight() 'fill column header height with largest header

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
        ' With scroll bars off, the grid shows only as many rows as its height allows.
        ' ResizeGridHeight must grow the height after each insert or delete.
        dgv.ScrollBars = ScrollBars.None 'for now

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

    End Sub

    ''' <summary>
    ''' Ctrl+D without Alt, or Delete without Ctrl or Alt, deletes the current line. Shift is not
    ''' checked. The key is marked handled and its key press suppressed, so the delete goes through
    ''' DeletingRow2 with its confirmation.
    ''' </summary>
    Private Sub DeleteRowKey(sender As Object, e As KeyEventArgs)
        If (e.Control And Not e.Alt And e.KeyCode = Keys.D) _
        Or (Not e.Control And Not e.Alt And e.KeyCode = Keys.Delete) Then
            'always handle the old Row Delete.
            e.Handled = True
            e.SuppressKeyPress = True
            DeletingRow2(sender)
        End If
    End Sub

    ''' <summary>
    ''' The height is the header height plus one template row per row, plus 3. For example, a
    ''' 40-pixel header and three rows at 22 give 40 + 66 + 3 = 109. The row count includes the
    ''' new-row placeholder. Grid names here are "DGV_" plus a section letter, so the header is
    ''' always counted.
    ''' </summary>
    Private Sub ResizeGridHeight(ByRef dgv As DataGridView)
        'Change the height of the grid as records are added
        Dim Rows As Integer = dgv.RowCount
        dgv.Height = IIf(dgv.Name.Contains("FOOT"), 0, dgv.ColumnHeadersHeight) + (Rows * dgv.RowTemplate.Height) + 3 'for lines between rows
    End Sub

    ''' <summary>
    ''' Only visible columns are summed. For a Type1 grid the sum is 200 + 5 × 100 = 700, plus 24
    ''' for the row headers and 2, which makes 726. A later column width change does not resize the
    ''' grid unless this routine runs again.
    ''' </summary>
    Private Sub ResizeGridWidth(ByRef dgv As DataGridView) 'causes flicker
        'Change the width of the grid as columns are added ......remember to do the sum of the width in the grids column to allow for
        'column width changes in future
        Dim ColWidth As Integer
        Dim i As Integer
        For i = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible Then ColWidth = ColWidth + dgv.Columns(i).Width
        Next
        Dim DiffToGetPOA3RightEdgeToMatch As Integer = 0
        dgv.Width = IIf(dgv.Name.Contains("FOOT"), 0, dgv.RowHeadersWidth) + ColWidth + DiffToGetPOA3RightEdgeToMatch + 2 'for lines between rows

    End Sub

    ''' <summary>
    ''' Runs after the grid has removed the row, and after UserDeletingRow has already deleted it
    ''' from the table. It only redoes layout for the current page and scrolls back to the first
    ''' row.
    ''' </summary>
    Private Sub UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        InternalCalculations()
        ResizeGridHeight(dgv)
        RepositionPanels(PageNumber)
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4) '4 is column number 5
    End Sub
    ''' <summary>
    ''' The grid's own delete path asks for confirmation, and refusing cancels the removal. Once
    ''' confirmed, the row is deleted by company number, section code and line number, read from the
    ''' current row through the bound column names.
    ''' </summary>
    Private Sub UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Loading Then Exit Sub
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim sectionCode As String = dgv.Tag
        If Not Common.Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, sectionCode), RatesConstants.TextDeleteCurrentRow) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim SQL As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells("SectionCode").Value.ToString() & "' and linenumber = " & dgv.CurrentRow.Cells("LineNumber").Value.ToString()
        DTCrudx.ExecuteSQL(SQL, False)
        DTCrudx.CloseConnection()
        InternalCalculations()
    End Sub
    ''' <summary>
    ''' The key-driven delete does the database delete and removes the row itself, with the same
    ''' confirmation. It is skipped when there is no current row or the current row is the
    ''' uncommitted new-row placeholder. That placeholder has no database row, and Rows.RemoveAt on
    ''' it would throw.
    ''' </summary>
    Private Sub DeletingRow2(ByVal sender As Object)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim sectionCode As String = dgv.Tag
        If dgv.CurrentRow Is Nothing Then Exit Sub

        If dgv.CurrentRow.Index = dgv.NewRowIndex Then Exit Sub
        If Not Common.Globals.Confirm(String.Format(RatesConstants.TextDeleteCurrentRowFromSection, sectionCode), RatesConstants.TextDeleteCurrentRow) Then Exit Sub

        Dim sql As String = "delete from T3S1GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' and sectioncode = '" & dgv.CurrentRow.Cells("SectionCode").Value.ToString() & "' and linenumber = " & dgv.CurrentRow.Cells("LineNumber").Value.ToString()
        DTCrudx.ExecuteSQL(sql, False)
        DTCrudx.CloseConnection()
        ' The database row is removed before the grid row, so the line number is still readable
        ' from the current row when the delete statement is built.
        dgv.Rows.RemoveAt(dgv.CurrentCell.RowIndex)
        ResizeGridHeight(dgv)
        RepositionPanels(1)
        InternalCalculations()
        dgv.FirstDisplayedCell = dgv.Rows(0).Cells(4) '4 is column number 5
    End Sub

#End Region

#Region "COMMON CONTROL VALIDATION FOR AMOUNT, ROUNDING AND TEXTBOX SIZE"

    Private Sub thiscontrol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThisControl.TextChanged

    End Sub

    ''' <summary>
    ''' The first character of the editor Tag picks the filter, and everything after its third
    ''' character is the size. For "C" fields only backspace, comma, minus, period and digits get
    ''' through. For any key but backspace, typing stops once the text already holds the size in
    ''' characters; with "C-14", the 15th character is refused.
    ''' </summary>
    Private Sub thiscontrol_keypress(sender As Object, e As KeyPressEventArgs) Handles ThisControl.KeyPress
        Dim displaySize As String = CType(sender, Object).tag.ToString.Substring(0, 1)
        Dim fieldSize As String = CType(sender, Object).tag.ToString.Substring(2)
        Select Case displaySize
            Case "C"
                Select Case e.KeyChar
                    Case ControlChars.Back, ","c, "-"c, "."c, "0"c To "9"c
                    Case Else
                        e.Handled = True
                        e.KeyChar = ControlChars.NullChar
                End Select
            Case Else
        End Select
        If e.KeyChar <> ControlChars.Back Then
            Dim ctrl1 As New DataGridViewTextBoxEditingControl
            ctrl1 = CType(sender, DataGridViewTextBoxEditingControl)
            If ctrl1.SelectionLength >= 1 Then
                ' The size is a string, and adding 1 gives a numeric result one larger. So when
                ' text is selected, one more character is allowed, because the keystroke replaces
                ' the selection.
                fieldSize = fieldSize + 1
            End If
            If ctrl1.Text.Length > fieldSize - 1 Then
                e.Handled = True
                e.KeyChar = ControlChars.NullChar
            End If
        End If
    End Sub
    ''' <summary>
    ''' The check runs when the editor loses focus. Numeric fields that fail IsNumeric, including
    ''' empty text, are reset to "0". Date fields that fail IsDate are emptied. In both cases the
    ''' cancel keeps the editor focused so the user can correct the value.
    ''' </summary>
    Private Sub thiscontrol_validate(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ThisControl.Validating
        Dim displaySize As String = CType(sender, Object).tag.ToString.Substring(0, 1)
        Select Case displaySize
            Case "C"
                If Not IsNumeric(CType(sender, Object).text) Then
                    CType(sender, Object).text = "0"
                    e.Cancel = True
                End If
            Case "D"
                If Not IsDate(CType(sender, Object).text) Then
                    CType(sender, Object).text = ""
                    e.Cancel = True
                End If
            Case Else
        End Select

    End Sub
#End Region

End Class
