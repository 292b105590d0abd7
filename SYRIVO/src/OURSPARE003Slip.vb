Option Explicit On

Imports System
Imports System.Data.OleDb
Imports System.Data

Imports Microsoft.VisualBasic.DateAndTime

Imports Common

Public Class OURSPARE003Slip
     Inherits OURSPARE003_Slip_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType) 'pass the action type (add/delete/change)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Private SS As Snapshot 'data that the user does not set directly

    Sub New(Optional ByVal isDirect As Boolean = False) 'When true, slip object is being created outside of a form

        TableName = "OURSPARE003" '<<<<< change as required 
        KeyCount = 2 '<<<<< change as required - there can be a max of two keys
        Key1Name = "CompanyNumber"  '<<<<< change as required - CompanyNumber is by default always the first key
        Key2Name = "OURSPARE003_ID" '<<<<< change as required. only provide Key2name if keycount = 2  
        IdentityField = "OURSPARE003_ID" '<<<<< change as required. Put "" if no identity field
        FormTitle = "Ourspare003 Slip" '<<<<< change as required
        AssociatedForms.Clear() '<<<<< change as required - maintain list of all forms that have a click event that will jump to this form on a specific control

        If isDirect Then
            AutoAddAtEof = False '<<<<< change as required 
            ToBeDisplayed = False '<<<<< change as required - false if not a visible form

            InitFields() '<<<<< in Fields_slip
            ' Direct mode has no form, so changes go to the server as they are made. The add
            ' handlers are never attached in this mode, so BeforeAdd and AfterAdd do not run.
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.NoTransaction) 'NOT in a transaction. changes to the db are sent to the SQL server as they are made
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            'regular inputform based DEC
            CustomTabStops = True '<<<<< change as required
            UseBackgroundWorkerOnUpdate = True '<<<<< change as required

            AutoAddAtEof = True '<<<<< change as required 
            CanHavePickList = True '<<<<< change as required 

            ' This connection runs inside a transaction, so nothing reaches the database until
            ' CommitTaxSlipConnectionP runs. Deactivated, Closing and BeforeNavigate each commit
            ' it.
            DT.DataAccessInterface.CreateTaxslipConnectionP("") 'in a transaction. ***You need to do a COMMIT (even just to commit nothing!) at a certain place.***
            DTCrudx = DT.DataAccessInterface.DTMainP

            InitFields() '<<<<< in Fields_slip

            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup() 'called when slip is being set up (only used internally, not called by user) 
        CompanyNumber = CurrentCompanyNumber 'comment out if desired   
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String) 'called when slip is being set up (only used internally, not called by user) 
    End Sub
    Public Sub Setup3() 'called when slip is being set up (only used internally, not called by user) 
    End Sub

    Public Sub PopulatePrintFieldsOnSlip() 'general function that always gets run to set calculated fields including print fields on all forms that print from this slip
    End Sub

    Function IsActiveSlip() As Boolean
        ' This always returns False, so no slip of this kind is reported active by this method.
        Return False '<<<<< change as required
    End Function

    Overloads Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim strSpecialCriteria As String

        '<<<<< change as required
        strSpecialCriteria = ""

        SetIsActiveForAllSlips_Code("Ourspare003", companyNumber, strSpecialCriteria, initMode, "IsActive", "")

        ' The transaction connection is closed here unless the caller asks to keep it open for
        ' more work.
        If Not leaveConnectionOpen Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the status is not a valid SLIPSTATUS item and fixIfInvalid is False.
    ''' When fixing, the status is replaced and the function goes on to return True.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") _
        Then
            isValid = False '<<<<< add more conditions
            If fixIfInvalid Then
                _SlipStatus = CStr(FixInvalid("_SlipStatus", "SLIPSTATUS", "O")) '<<<<< assign a valid value. (DO NOT assign "" to avoid inf loop!)
            Else
                Exit Function
            End If
        End If

        ' This runs after any fix, so the status text always matches the final _SlipStatus value.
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

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'returns TabStop setting for "detail" screen
        'return "X" to stop here for an update (default)
        'return "" to NOT stop here (ex: data can be populated by click from a "picklist" screen)

        Return "X" 'comment out to override
    End Function

    Function GetPickListItemName() As String 'function purpose: get name of slipname property (name that appears in the picklist for the slip). only used if the slipname property is used!
        ' An unsupported sort order only raises a message. The name is still returned.
        Select Case SortOrder.ToUpper
            Case "OURSPARE003_ID", "NAME1TOPRINT"
                'valid - sortorder on one of the key fields
            Case Else
                'not on the keys
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
        End Select
        Return _Name1ToPrint
    End Function

    Function GetPickListItemName(ByVal dr As DataRow) As String 'function purpose: get name of slipname property (name that appears in the picklist for the slip). only used if the slipname property is used!
        Select Case SortOrder.ToUpper
            Case "OURSPARE003_ID", "NAME1TOPRINT"
                'valid - sortorder on one of the key fields
            Case Else
                'not on the keys
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
        End Select
        Return CStr(dr("Name1ToPrint"))
    End Function

    Function GetPickListSql() As String 'function purpose: get parameters for picklist popup
        ' With no sort order chosen, the picklist is ordered by the identity field,
        ' OURSPARE003_ID.
        If SortOrder = "" Then
            SortOrder = IdentityField 'set the default sort order
        End If
        ' An unsupported sort order shows a message but still returns the same query ordered by
        ' SortOrder.
        Select Case SortOrder.ToUpper
            Case "OURSPARE003_ID", "NAME1TOPRINT"
                'keys
                Return "Select Name1ToPrint,OURSPARE003_ID  from " & TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & _
                        SortOrder
            Case Else
                'not on the keys
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE003_ID  from " & TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & _
                       SortOrder
        End Select
    End Function

    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

        ' These option values are the only sort orders that GetPickListSql and GetPickListItemName
        ' accept, compared case-insensitively.
        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARE003_ID")) 'always have slip ID (records by slip id always records in order of the tabbed data entry sequence)
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint")) '<<<<< change as required. You can comment this out for versions released to customers so they won't need headings

    End Sub

    Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        'used to map fields to form calculations

        Select Case fieldName.ToString.ToUpper
            ' Every field takes this branch, so every field maps to "XX" with _INTERNAL_ until a
            ' specific case is added above.
            Case Else
                'data entry field will not cause any recalculations. If a data entry field does cause a recalculation, it must be manually added above
                'Select Case CalculationMappings methodology

                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "") '<<<<< change as required
                'change _INTERNAL_ to _DONOTCALC_ or _INTERNAL_ as required. _INTERNAL_ gets processed then reset to _DONOTCALC_

        End Select

    End Function

    Sub PrintThisForm() 'executes the slip's connected print form
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub InitFieldsDef() 'sets any "default" values
        CompanyNumber = CurrentCompanyNumber '<<<<< if key isn't company number, change as required if the key is a (say) year or something else
        '<<<<< change as required
        If SS.Enabled Then '<<<<< change as required
            _Prov = SS._Prov '<<<<< change as required
            _Country = SS._Country '<<<<< change as required
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set first so that recalculation and dependent-data updates exit early while
        ' the slip is being disposed.
        Suspended = True

        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False) 'reverts ALL data
    End Sub

    Public Sub Reverting()
        '<<<<< change as required, used to clear picklist if picklist contains detail fields
    End Sub

    Public Sub BeforeCompanyNumberChanged2() 'occurs before companynumber changes
        ' This must run before the company switches, while the pending slip still belongs to the
        ' old company.
        DeleteIncompleteSlip() 'remove any data entry before the user switches companynumber
    End Sub

    Public Sub CompanyNumberChanged2()
        '<<<<< change as required, used to clear picklist if picklist contains detail fields
        SS.Enabled = False '<<<<< change as required (setting used if detail field needs to be restored when a new slip is created. 
        RaiseEvent LoadPicklistEvent()
    End Sub

    Public Sub InitOneSlip(ByVal x As OURSPARE003Slip, ByVal source As String) 'fix corrupt data due to prior program errors and initialize any calculated fields
        Dim mySlip As OURSPARE003Slip = x 'x points to the same location in memory at this
        With mySlip
            ' The fix runs before the scan so print fields are calculated from corrected data.
            .FixOneSlip(x)

            '<<<<< change as required. Put code reset hidden fields AFTER this call to this function
            .ScanOneSlip(x)

            '<<<<< change as required
        End With
    End Sub

    Public Sub ScanOneSlip(ByVal x As OURSPARE003Slip) 'call any calculation non destructive logic here. 
        With x
            PopulatePrintFieldsOnSlip()
        End With
    End Sub

    Public Sub FixOneSlip(ByVal x As OURSPARE003Slip) 'do destructive logic here e.g. reversing negative signs on totals or other corrections to corrupt data due to previous programming errors
        With x
            .isValid(True)
            '<<<<< change as required

        End With
    End Sub
 
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'recompute everything on this data entry screen, refresh the display, and update the data row with current info

        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer() 'used in development for those who want to know how long calculations are taking with Alt-D

        ' Both the company control and this slip can suspend calculation. Either one stops it
        ' here.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub 'ignore lostfocus event
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once any identifying field holds data, the record is no longer a pending add that may be
        ' cancelled, so its status note is cleared.
        If Not blankform() Then
            If AutoAddAtEof AndAlso PotentialCancelAdd Then
                'it's not potential add. there is a record on the screen
                SetStatusNote("")
                PotentialCancelAdd = False
            End If
        End If

        PopulatePrintFieldsOnSlip() 'you need to display it on the screen. So recalculate field again
        ' "!@!" marks that no picklist item has been recorded yet. The first calculation seeds it
        ' from the current slip.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                'if we have skipped over a record
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE003_ID, PreviousPickListItem)
            End If
        End If
        ' Validation runs before the display refresh so a corrected status and its text are what
        ' the user sees.
        isValid(True)
        Call CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1) '<<<<<
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2) '<<<<<

        'blank validation - begin cut here
        If _SIN.Length <> 0 And Not IsValidSIN(CStr(_SIN)) Then
            ' The warning shows only when a SIN is entered and fails IsValidSIN. An empty SIN
            ' always hides it.
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If
        'end cut here

        '<<<<< change as required
        ScanOneSlip(Me) 'make display match field names        

        ' The snapshot is taken after the calculation, so the next BeforeAdd can copy this slip's
        ' Prov and Country into the new slip.
        SS.Enabled = True
        SS._Prov = _Prov '<<<<< change as required
        SS._Country = _Country '<<<<< change as required
        '<<<<< change as required

        If ToBeDisplayed Then RefreshDisplay(controlInFocus) 'display the screen with new values if necessary. 
        RaiseEvent DataChangedEvent(TableName, ActionType.DoCalcs)

        NeedToResetTabStops = False '<<<<< change as required, not necessary if customtabstops = false

        ' The row update comes last so it picks up every value set by the calculation above.
        UpdateRow(Me) 'update the current datarow with the current slip values (if the datarow has the values from the database at load time, the slip.update will only update what has changed)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

    End Sub

    Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType) 'handles events that may have been triggered in other forms - not called by this slip's form
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer() '<<<<<

        ' Repeat calls made while suspended are dropped here. Otherwise the method only logs.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub 'ignore repeat calls to the event in a heirarchical chain
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        '<<<<< change as required
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
        Exit Sub

    End Sub

    Public Sub Activated(ByVal declass As Object) 'occurs after the Form.Load event and each time the form is clicked on  
        ' IgnoreLoseFocus is consumed by one activation. That activation skips the refresh, and
        ' DoCalculationsOnThisDataEntryForm also exits while the flag is set.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        '<<<<< change as required
        UpdatePositionIndicator("")        'useful for two to one screen to show position in file
        ProgrammersModeStatusMessage() 'to display messages for programmers mode

        If DataLoadedInClass Then
            RefreshFromDatabase() 'updates the slip with changes from other programs while this program was inactivated
        End If

        '        '<<<<< change as required
    End Sub

    Public Sub Deactivated(ByVal declass As Object) 'occurs after the Form.Deactivate event and prior to the form being hidden
        '<<<<< change as required

        ClearPositionIndicator() 'Deteremined if this is needed
        ' The recalculation runs before the commit so the row holds the latest values when the
        ' transaction is committed.
        DoCalculationsOnThisDataEntryForm("") 'make sure the data entry form is valid
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing() 'do any final tidying up here
        ' This is set before DeleteIncompleteSlip so AfterDelete, which checks the flag, does not
        ' show the no-more-slips message or request a second close.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'close open transaction, but don't save any updates. 	
        DeleteIncompleteSlip() 'remove the current datarow if a potential add was pending

        '<<<<< change as required
    End Sub

    Public Sub BeforeNavigate()
        'If the user starts paging or adds a record, commit all changes made to the database in the transaction.

        'Whenever you update the database in a slip or form, doing a Paging, Viewing, 
        '	adding a record or closing the file will cause all updates to the database 
        '	in the transaction to be committed. If you wish to commit changes at another
        '	point in the transaction, do a dtmain.committransaction. If you wish to
        '	ensure changes are NOT committed to the database, dtmain.rollback to revert
        '	to the state of the database at the beginning of the transaction
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'commit all changes made to db in transaction to this point

    End Sub

    Public Sub Opening() 'occurs after the Form.Load event and after startup screen is loaded but before form is displayed or data loaded.
        ' The snapshot starts disabled, so an add made before any calculation gets no carried-over
        ' defaults.
        SS.Enabled = False '<<<<< change as required (setting used if detail field needs to be restored when a new slip is created. 
        NeedToResetTabStops = True
    End Sub

    '<<<<< change as required, used to zero fields on two to one screens after an add or delete
    Public Sub AfterAdd() 'called immediately after a record is added 
        RaiseEvent DataChangedEvent(TableName, ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        '<<<<< change as required, used to avoid flash or initialization problem 

        InitFields()
        InitFieldsDef()

        '<<<<< change as required, used to do anything required immediately before add         
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.Delete)

    End Sub

    Public Sub AfterDelete() 'called immediately after a record is deleted

        ' When the last record is deleted, the form asks to close. This is skipped while the form
        ' is already closing or the company number is changing, since those paths delete rows
        ' themselves.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("") 'cause pending calculations to perculate when page changes
    End Sub

    Public Sub FlipForm()

        '<<<<< change as required

    End Sub

    Private Function blankform() As Boolean
        ' this is for sub forms or forms that are loaded                 
        ' all the textboxes are loaded with data. If all these text box controls are empty then no data is loaded

        Dim key As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal

        ' The form counts as blank when the name, address, SIN, city and postal fields are all
        ' empty or whitespace. Other fields are not checked.
        If key.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If


        '<<<<< change as required

    End Function
    Public Overrides Sub CopyAddress()
        'called from form. Allow people to add codes for copy to clipboard	

        '<<<<< change as required

    End Sub

    Public Overrides Sub PasteAddress()
        'called from form. Allow people to add codes		

        '<<<<< change as required

    End Sub
    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)
    
    End Sub

    Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
            OpenFormRequest("Ourspare003SUM", 1, -1)
    End Sub
    Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' The tag is "FORM.CONTROL" or "FORM.CONTROL.N". For example, "OURSPARE003SUM.Total.2"
            ' opens instance 2 of OURSPARE003SUM and focuses control _TOTAL. A tag with fewer than
            ' two parts, or a non-integer N, throws and ends up in the message below.
            Dim strArray() As String = Split(CType(sender.tag, String), ".")
            Dim formName As String = strArray(0).ToString.ToUpper
            Dim ctrlName As String = strArray(1).ToString.ToUpper
            If Not ctrlName.StartsWith("_") Then ctrlName = "_" & ctrlName 'assume it's a registerered field in the dataentry form

            Dim nbr As Integer 'which form instance

            If strArray.Length = 3 Then
                nbr = CType(strArray(2), Integer)
            Else
                nbr = 1
            End If

            OpenFormRequest(formName, nbr, -1)

            ' Only these two forms get their control focused. Any other form is opened but no
            ' control is focused.
            If formName = "OURSPARE003SUM" Then
                Dim myDe = New OURSPARE003Summary(True, False)
                myDe = CType(GetAssociatedDeClass(formName), OURSPARE003Summary)
                Dim c As Control
                c = myDe.GControl(ctrlName)
                c.Focus()
            ElseIf formName = "COMPANY" Then
                Dim myDe = New Company(True, False)
                myDe = CType(GetAssociatedDeClass(formName), Company)
                Dim c As Control
                c = myDe.GControl(ctrlName)
                c.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation, "")
        End Try

    End Sub

    Private Structure Snapshot
        'Information not set directly by the user. Note that a variable here should NOT have the same name as a variable in Fields (a slip property)
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
        '<<<<< change as required
    End Structure

End Class
