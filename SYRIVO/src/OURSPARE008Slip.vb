' Drives data entry for OURSPARE008 slips, keyed by company number and an identity ID, by plugging
' handlers into the inherited slip framework. The constructor picks one of two setups: a hidden
' direct instance on the primary database, or an interactive instance on the per-user connection
' with auto-add, a pick list and add hooks. DoCalculationsOnThisDataEntryForm is the central pass,
' run on page change and deactivation. It validates the status, refreshes on-screen indicators,
' records province and country in SS, raises DataChangedEvent and writes the row. SS carries those
' two values into the next added slip through BeforeAdd and InitFieldsDef, and Opening or a
' company change switches that carry-over off.
Imports System.Math
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.RemoteClass
Imports DT
Public Class OURSPARE008Slip
    Inherits OURSPARE008_Slip_Fields
    Private Loading As Boolean
    ''' <summary>
    ''' Raised with UpdateData after each recalculation pass, AddData after an add and DeleteData
    ''' before a delete.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object) 'am003
    ''' <summary>
    ''' Raised only with mode "U", when the pick-list name of the current slip differs from the last
    ''' one seen.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
    ''' <summary>
    ''' Holds the province and country of the last recalculated slip; Enabled stays False until a
    ''' recalculation runs after the form opens or the company changes.
    ''' </summary>
    Private SS As Snapshot

    Sub New(Optional ByVal isDirect As Boolean = False)
        TableName = "OURSPARE008"
        KeyCount = 2   'obsolete
        Key1Name = "CompanyNumber" '<- VB mod ' the TY uses 'company number' everywhere , we generally use 'CompanyNumber'
        Key2Name = "OURSPARE008_ID" '<- VB mod
        IdentityField = "OURSPARE008_ID" '<- VB mod
        FormTitle = "Ourspare008 Slip"
        associatedforms.clear()
        'am004 We skip most of the new logic (user-specific db connection)
        'am004 when we open this form in Direct (bypass) mode. Use the main company database.

        If isDirect Then 'am004 The logic used to be the other way, even though the 'Extra' parameter was called 'isIndirect'.
            ' Direct mode: not displayed and no auto-add at end of file; fields are initialised
            ' before the primary database connection becomes DTCrudx.
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.PrimaryDatabase) 'am007
            DTCrudx = DataAccessInterface.DTMain 'am007
        Else
            ' Interactive mode: the per-user connection is created before InitFields, and the add
            ' hooks make each new record start from reset fields plus carried-over defaults.
            CustomTabStops = True 'tk20120917
            UseBackgroundWorkerOnUpdate = True 'tk20121226
            AutoAddAtEof = True
            CanHavePickList = True
            DataAccessInterface.CreateTaxslipConnectionP("") 'am007
            DTCrudx = DataAccessInterface.DTMainP 'am007
            InitFields()
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    End Sub
    Public Sub Setup3()
    End Sub
    Public Sub PopulatePrintFieldsOnSlip()
    End Sub
    Public Function IsActiveSlip() As Boolean
    End Function
    ''' <summary>
    ''' The year and last argument go through empty. The per-user connection is closed unless
    ''' leaveConnectionOpen is True, which lets a caller run several steps on one connection.
    ''' </summary>
    Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim year As String = ""
        Crud.SetIsActiveForAllSlips_Code("Ourspare008", companyNumber, year, initMode, "IsActive", "") 'am003
        If Not leaveConnectionOpen Then DataAccessInterface.CloseTaxslipConnectionP()
    End Sub
    ''' <summary>
    ''' Without fixIfInvalid, a status not in the SLIPSTATUS list returns False and leaves the
    ''' status text as it was. With it, FixInvalid supplies a value, with "O" as the default, and
    ''' the method goes on. Text then follows the status: "C" gives CANCELLED, "A" gives AMENDED,
    ''' and "O" or anything else gives an empty string.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select
        Return True
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Both branches return Name1ToPrint, so an unknown sort order only adds a message box. The
    ''' DataRow overload below reads the same column from a row.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE008_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select
    End Function
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE008_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select
    End Function
    Public Function GetPickListSql() As String
        ' An empty sort order is saved back as the identity field, so later pick-list calls see
        ' OURSPARE008_ID.
        If SortOrder = "" Then
            SortOrder = IdentityField '<- VB mod
        End If
        Select Case SortOrder.ToUpper
            Case "OURSPARE008_ID", "NAME1TOPRINT"
                ' Single quotes in the company number are doubled, so O'Neil becomes O''Neil;
                ' SortOrder is appended as it stands after order by.
                Return "Select Name1ToPrint,OURSPARE008_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE008_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function
    ''' <summary>
    ''' Both option values match the cases in GetPickListSql once uppercased, e.g. Name1ToPrint
    ''' becomes NAME1TOPRINT.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARE008_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub
    ''' <summary>
    ''' The Select has no cases, so every field name gets the same XX / _INTERNAL_ mapping.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
        End Select
        Return New CalculationMappings("XX", "_INTERNAL_", "")
    End Function
    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me) 'am003
    End Sub
    ''' <summary>
    ''' Province and country are copied only when SS is enabled, so the first slip after opening or
    ''' a company change starts without them.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set first so recalculation and UpdateDependentData exit early while the
    ''' instance is torn down.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' SS is disabled so the previous company's province and country are not copied into the new
    ''' company's slips.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub
    ''' <summary>
    ''' FixOneSlip validates x with fixing on; ScanOneSlip fills print fields on the instance it is
    ''' called on.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As OURSPARE008Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(ByVal x As OURSPARE008Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(ByVal x As OURSPARE008Slip)
        x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' The order of exits matters: focus suppression and a missing current company are checked
        ' before suspension, and the timer and debug log only matter after that.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' When the slip holds any name, address or SIN text in auto-add mode, a pending cancel-add
        ' is dropped and the status note cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()
        ' "!@!" marks that no item has been seen yet, so the first pass records the current name
        ' without raising a pick-list update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE008_ID, PreviousPickListItem)
            End If
        End If
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' The INVALIDSIN element is shown only for a non-empty SIN that fails IsValidSIN; an empty
        ' SIN hides it.
        If _SIN.Length <> 0 And (Not IsValidSIN(_SIN)) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If
        ScanOneSlip(Me)
        ' Recorded after validation, so the next added slip inherits this slip's province and
        ' country.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.UpdateData) 'am003w
        NeedToResetTabStops = False
        ' The row is written last, after the display refresh and DataChangedEvent.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub
    ''' <summary>
    ''' Only logs; beyond the suspension check it changes no data.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        'am003  This is not really used
        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)
        ' One activation right after IgnoreLoseFocus was set only clears the flag and skips the
        ' reload.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' The slip is recalculated and its row updated before the connection commit, so the commit
        ' includes the latest edits.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False) 'am007
    End Sub
    Public Sub Closing()
        ' FormIsClosing is set before deleting an incomplete slip, so AfterDelete does not show
        ' the no-more-slips message or request another close.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False) 'am007
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False) 'am007
    End Sub
    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.AddData) 'am003w
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DeleteData)
    End Sub
    Public Sub AfterDelete()
        ' Message and close request happen only when the last record is gone, outside closing and
        ' company switching.
        If RecordCount = 0 And (Not FormIsClosing) And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me) 'am003
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
    Private Function blankform() As Boolean
        ' Whitespace alone counts as blank: Initial " " with every other field empty gives True.
        Dim x As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If x.Trim.Length = 0 Then Return True
        Return False
    End Function
    Public Overrides Sub CopyAddress()
    End Sub
    Public Overrides Sub PasteAddress()
    End Sub

    Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    'tk20081226s
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close() 'am003
    End Sub
    'tk20081226e

    'tk20081226s
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the summary form with 1 and -1 as the position arguments.
        OpenFormRequest("Ourspare008SUM", 1, -1)
    End Sub
    'tk20081226e


    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmName, ctlName As String
        Try
            ' Tag is read as FORM.CONTROL or FORM.CONTROL.N. "Company.Name1.2" gives frmName
            ' COMPANY, ctlName _NAME1 and fld 2, and without N fld is 1. Any failure, such as a
            ' short Tag or a control not found, ends in the message box.
            Dim ary As Array = Split(sender.Tag, ".") '<-Moved here
            frmName = ary(0).ToString.ToUpper
            ctlName = ary(1).ToString.ToUpper
            If Not ctlName.StartsWith("_") Then ctlName = "_" & ctlName 'am003
            Dim fld As Integer
            If ary.Length = 3 Then fld = ary(2) Else fld = 1
            OpenFormRequest(frmName, fld, -1)
            If frmName = "OURSPARE008SUM" Then
                Dim frm As New OURSPARE008Summary(True, False)
                ' The control is looked up on the instance that GetAssociatedDeClass returns,
                ' which replaces the one just created.
                frm = GetAssociatedDeClass(frmName)
                Dim ctrl As System.Windows.Forms.Control = frm.GControl(ctlName)
                ctrl.Focus()
            ElseIf frmName = "COMPANY" Then
                Dim frm As New SYRIVO.Company(True, False)
                frm = GetAssociatedDeClass(frmName)
                Dim ctrl As System.Windows.Forms.Control = frm.GControl(ctlName)
                ctrl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation)
        End Try
    End Sub

    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
    End Structure

End Class
