' Keeps RL-11 slips in the R11 table, keyed by company number and R11_ID, in step with a
' data-entry form built on the inherited field class, and responds to the form's lifecycle calls.
' The constructor chooses one of two connection paths: a hidden direct mode on the main
' connection, or an interactive mode on the P connection that enables the picklist and hooks the
' add handlers. DoCalculationsOnThisDataEntryForm is the central pass during editing. It repairs
' the status, updates the picklist entry and company name, flags an invalid SIN, snapshots
' province and country into SS, raises DataChangedEvent and writes the row. BeforeAdd later reuses
' that snapshot through InitFieldsDef so a new slip starts with the last province and country, and
' Opening and a company change clear it.
Option Explicit On
Imports System.Data.OleDb

Public Class R11Slip
    Inherits R11_Slip_Fields

    Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the slip's R11_ID and its new display name whenever a calculation pass
    ''' finds that the picklist name has changed.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Private SS As Snapshot
    ''' <summary>
    ''' Enabled is set only at the end of a full calculation pass and cleared by Opening and
    ''' CompanyNumberChanged2, so a province and country from before a company change are not copied
    ''' onto a new slip.
    ''' </summary>
    Private Structure Snapshot 'fields on slip that are not initialized to spaces or zero
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure
    ''' <summary>
    ''' With isDirect the instance is hidden, does not auto-add at end of file, and initializes
    ''' fields before connecting through DTMain. Otherwise it connects through the P variant first,
    ''' enables the picklist and custom tab stops, and routes the base class's add requests to
    ''' BeforeAdd and AfterAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "R11"
        ' A row is addressed by the pair of company number and R11_ID, and R11_ID is also the
        ' default sort order that GetPickListSql falls back to.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R11_ID"
        IdentityField = "R11_ID"
        FormTitle = "RL-11 Slip"
        AssociatedForms.Clear()
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False 'USED BY PRINT EMPLOYEE AND COMPANY EMPLOYEE
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", ("NEW " & TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    End Sub
    Public Sub Setup3()
    End Sub
    Public Sub PopulatePrintFieldsOnSlip()
    End Sub
    Public Function IsActiveSlip() As Boolean
        Return False
    End Function
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, _
        Optional ByVal leaveConnectionOpen As Boolean = False, _
        Optional ByVal initMode As String = "")
        ' Delegates the work to the shared Crud routine for the R11 table and its IsActive column,
        ' then closes the P connection unless the caller asked to keep it open.
        Crud.SetIsActiveForAllSlips_Code("R11", companyNumber, "", initMode, "IsActive", "")
        If Not leaveConnectionOpen Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the status is not in the SLIPSTATUS list and fixing is off. With
    ''' fixIfInvalid, FixInvalid replaces the status and receives "O". The display text is then
    ''' derived: "C" gives CANCELLED, "A" gives AMENDED, and any other value, including a repaired
    ''' one, gives blank.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = CStr(FixInvalid("_SlipStatus", "SLIPSTATUS", "O"))
            Else
                Return False
            End If
        End If
        Select Case _SlipStatus
            Case "C" : _SlipStatusText = "CANCELLED"
            Case "A" : _SlipStatusText = "AMENDED"
            Case Else : _SlipStatusText = ""
        End Select
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    Public Function GetPickListItemName() As String  'and related sql
        ' Both known sort orders show Name1ToPrint. An unknown order shows a message box but still
        ' returns the name, so the picklist entry is filled in either case.
        Select Case SortOrder.ToUpper
            Case "R11_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                Common.RemoteClass.ShowMessageBox(CType("Invalid GetPicklistItemName - " & TableName, Object), "")
                Return _Name1ToPrint
        End Select
    End Function
    ''' <summary>
    ''' Reads the same column from a data row, such as one returned by GetPickListSql, so the names
    ''' built from rows match those built from the current slip.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "R11_ID", "NAME1TOPRINT"
                Return CStr(dr("Name1ToPrint"))
            Case Else
                Common.RemoteClass.ShowMessageBox(CType("Invalid GetPicklistItemName - " & TableName, Object), "")
                Return CStr(dr("Name1ToPrint"))
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' An empty SortOrder is stored back as IdentityField. For example, company 01 then yields
        ' "... where companynumber = '01' order by  R11_ID". Apostrophes in the company number are
        ' doubled, and SortOrder goes in as a column name matching the values LoadSlipSortOptions
        ' offers.
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If
        Select Case SortOrder.ToUpper
            Case "R11_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,R11_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                Common.RemoteClass.ShowMessageBox(CType("Invalid GetPicklistSql - " & TableName, Object), "")
                Return "Select Name1ToPrint,R11_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        ' Each entry pairs a caption with the column name that becomes SortOrder, and only R11_ID
        ' and Name1ToPrint are offered, which are the two orders the picklist methods accept.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "R11_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
    End Sub
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim fieldInUpperCase As String = fieldName.ToString.ToUpper
        ' Every field name gets the same placeholder mapping, whatever its value.
        Dim m As New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        Return m
    End Function

    Public Sub PrintThisForm() 'not used for most slips
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    '=======================================================================================================================
    'THIS NEXT SECTION IS COMMON CODE AND SHOULD BE THE SAME IN ALL SLIP CLASS MODULES
    '=======================================================================================================================

    Public Sub InitFieldsDef()
        ' BeforeAdd calls this after InitFields, so a new slip gets the current company and, when
        ' a snapshot is held, the previous slip's province and country.
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub
    Public Sub Dispose()
        ' Suspended is set before disposal, so calculation and dependent-data passes that begin
        ' during disposal exit at their suspend check.
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub


    Public Sub BeforeCompanyNumberChanged2()
        ' Runs before the company switch, ahead of CompanyNumberChanged2 clearing the snapshot and
        ' reloading the picklist.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False 'clear any contents
        RaiseEvent LoadPicklistEvent()
    End Sub
    ''' <summary>
    ''' FixOneSlip repairs the status before ScanOneSlip runs, so the scan sees a valid status.
    ''' </summary>
    Public Sub InitOneSlip(x As R11Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(ByVal x As R11Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(ByVal x As R11Slip)
        x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' While IgnoreLoseFocus is set the whole pass is skipped. Activated clears the flag on the
        ' next activation.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim deTimer As New Common.OurTimer
        deTimer.StartTimer()
        deTimer.RestartTimer()

        ' Stops before anything is displayed or written while the company control or this instance
        ' is suspended, for example during Dispose.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", ("Suspend DoCalculationsOnThisDataEntryForm " & TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", ("Enter DoCalculationsOnThisDataEntryForm " & TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))

        '========3 CHECKS IN LINE MODE TO SEE WHAT NEEDS TO BE DONE============
        If Not BlankForm() Then
            ' A slip with any text in its name, initial, address, SIN, city or postal fields is no
            ' longer treated as a possible cancelled add in auto-add mode, so its status note is
            ' cleared.
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        '====================================================================
        PopulatePrintFieldsOnSlip()

        '================UPDATE PICKLIST=====================================

        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", R11_ID, PreviousPickListItem)
            End If
        End If
        '===================================================================

        isValid(True)
        CheckCompanyObject(True)  'Make sure we have a valid company number for the following statments
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        ' The INVALIDSIN marker is shown only for a non-empty SIN that fails IsValidSIN, and a
        ' blank SIN hides it.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        'Taxslip checks
        ScanOneSlip(Me) 'need to get rid of this to reduce code size  however doing so causes problems
        ' The snapshot is taken after repair and scanning, so the next slip added through
        ' BeforeAdd copies this slip's province and country.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)

        NeedToResetTabStops = False
        ' UpdateRow runs last, after the display refresh and DataChangedEvent, so the row written
        ' holds every value computed above.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & deTimer.ElapsedTimeAsString & ")")
    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim deActivateTimer As New Common.OurTimer
        deActivateTimer.StartTimer()
        deActivateTimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", ("Suspend UpdateDependentData " & TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", ("Enter UpdateDependentData " & TableName & " ") + IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Any call that gets past the suspend check is only logged as unexpected, because this
        ' slip has no dependent data to update.
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & deActivateTimer.ElapsedTimeAsString & ")")
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & deActivateTimer.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' The first activation after IgnoreLoseFocus was set only clears the flag. Later
        ' activations refresh the record count and, once data is loaded, reload from the database.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")  'Force update total record count
        ProgrammersModeStatusMessage()
        If Me.DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' The final calculation pass writes the row through UpdateRow before the commit call, so
        ' the commit covers the last edits.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()           'SHOULD CLEAR SLIP HERE (non-added record or one cleared By user (should warn them)
        ' FormIsClosing is set before the incomplete slip is deleted, and AfterDelete checks it to
        ' skip the no-more-slips message and CloseRequestedEvent.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        '========SET HIDE SNAPSHOT TO FALSE=================================
        SS.Enabled = False
        '======================TAB STOPS======================
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd() 'side effect of insert
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        ' InitFields runs first, so the company number and snapshot values from InitFieldsDef are
        ' applied on top of the reset fields.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' Raised before the delete takes place, while the slip is still present.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
    End Sub

    Public Sub AfterDelete()
        ' Only the deletion of the last slip during normal use tells the user and asks for the
        ' form to close. Closing and company changes are excluded.
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(CType(Common.RatesConstants.TextNoMoreSlips, Object), "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging() 'Could have done this clean up any time (before or after add or in Revert) - but this is most consistent point -  OPTIMIZATION
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub

    '===========THIS IS THE END OF THE COMMON CODE==========================================================================
    '=======================================================================================================================
    Private Function blankform() As Boolean
        ' Blank means the trimmed concatenation of name, initial, address, SIN, city and postal is
        ' empty, and other fields such as province do not count. DoCalculations calls this as
        ' BlankForm, which works because VB names are case-insensitive.
        If (_FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal).Trim.Length = 0 Then Return True Else Return False
    End Function
    Public Overrides Sub CopyAddress()
    End Sub
    Public Overrides Sub PasteAddress()
    End Sub

    '=======================================================================================================================
    'Code that is core to the slip and is therefore placed at the end by inheritance to the designer code
    '=======================================================================================================================
    Sub CodeBlock1(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Sub CodeBlock9(ByVal sender As Object, ByVal e As EventArgs)
        VBForm.Close()
    End Sub
    Sub CodeBlock10(ByVal sender As Object, ByVal e As EventArgs)
        Common.RemoteClass.OpenFormRequest("R11SUM", 1, -1)
    End Sub

    '=======================================================================================================================
    Sub CodeBlock14(ByVal sender As Object, ByVal e As EventArgs)
        Dim myForm As String
        Dim myControlName As String
        Dim myTab As Integer
        Try
            Dim myArray As Array
            ' sender.Tag is read as FORM.CONTROL or FORM.CONTROL.TAB. For example,
            ' "company.name1.2" opens COMPANY on tab 2 and focuses _NAME1, and without a third
            ' part tab 1 is used. A tag with no dot or a non-numeric tab throws, and the Catch
            ' below turns that into a message.
            myArray = Split(sender.Tag, ".")
            myForm = myArray(0).ToString.ToUpper
            myControlName = myArray(1).ToString.ToUpper
            ' The leading underscore is added so the name matches the field names passed to
            ' GControl.
            If Not myControlName.StartsWith("_") Then myControlName = "_" & myControlName
            If (myArray.Length = 3) Then myTab = CInt(myArray(2)) Else myTab = 1

            Common.RemoteClass.OpenFormRequest(myForm, myTab, -1)
            ' Any form is opened, but focus is moved only for R11SUM and COMPANY, using the
            ' instance that GetAssociatedDeClass returns for the form just requested.
            If myForm = "R11SUM" Then
                Dim x As New R11Summary(True, False)
                x = CType(GetAssociatedDeClass(myForm), R11Summary)
                Dim myctl As Control = CType(x.GControl(myControlName), Control)
                myctl.Focus()
            ElseIf myForm = "COMPANY" Then
                Dim x As New Company(True, False)
                x = CType(GetAssociatedDeClass(myForm), Company)
                Dim myctl As Control = CType(x.GControl(myControlName), Control)
                myctl.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub


End Class
