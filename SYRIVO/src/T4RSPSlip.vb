Imports VB = Microsoft.VisualBasic          'Strings and Constants
Imports Common
Public Class T4RSPSlip
    Inherits SYRIVO.T4RSP_Slip_Fields
    Dim Loading As Boolean                 'If we are in the process of loading this window
    Public Event DataChangedEvent(tableName As String, e As Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Int32
        Dim _Prov As String
        Dim _Country As String
    End Structure
    Private SS As Snapshot
    ''' <summary>
    ''' Declass for the Slip Window
    ''' </summary>
    ''' <param name="isDirect">Special access mode.  Access data directly for User Preferences and Company Records, no active form.</param>
    ''' <remarks></remarks>
    Sub New(Optional isDirect As Boolean = False)
        MyBase.New()                                                           'Data Access Layer
        TableName = "T4RSP"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T4RSP_ID"
        IdentityField = Key2Name
        FormTitle = "T4RSP Slip"
        AssociatedForms.Clear()
        ' Direct mode has no window. It does not add at end of file, uses the main rather than the
        ' P connection, and registers no add handlers, so BeforeAdd defaults never run.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else                                            'A normal slip - not direct
            Me.CustomTabStops = True                                               'These forms have their own code
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePicklist = True
            AssociatedForms.Add("T4RSPSUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()                                                           'Create empty record and load the relevent fields into memory
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If
        'Put this at the end so *_id is known
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & VB.IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        ' The comparison is case-sensitive, so the caller must pass the name in upper case.
        If str = "T4RSPSUM".ToUpper Then
            deDriver.Add(New T4RSPSummary(True, False))
        End If
    End Sub
    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        'Do all the one way sets of values to print fields on the slip.
        'For other incorrect slips this would include the code to set the name & address fields.
        _Name1ToPrint = VB.Trim(_LastName) & ", " & VB.Trim(_FirstName) & " " & _Initial 'The person level
    End Sub
    Public Function IsActiveSlip() As Boolean
        ' The twelve amounts are summed, not checked one by one, so amounts that cancel out count
        ' as inactive. For example, Annuity 100 and IncomeTax -100 give 0 and the slip is not
        ' active.
        Return 0 <> _Annuity + _RefundPremiums + _RefundExcess + _Commutation + _LLPWithdrawal +
                  _Deregistration + _OtherIncome + _IncomeTax + _Death + _HBPWithdrawal + _Transfers +
             _TaxPaid
    End Function
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' This field list must match the sum in IsActiveSlip, or the bulk update and the per-slip
        ' flag will disagree about which slips are active.
        Dim where As String = "Annuity + RefundPremiums + RefundExcess + Commutation + LLPWithdrawal + Deregistration + OtherIncome + IncomeTax + Death + HBPWithdrawal + Transfers + TaxPaid <> 0"              'Reset to zero those that no longer match and <> _isActive -- with no optional fields
        Crud.SetIsActiveForAllSlips_Code("T4RSP", companyNumber, where, initMode, "IsActive", "")
        ' The connection closes unless the caller asks to keep it open, so callers that process
        ' several companies in a row should pass True.
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        'Return true/false only for valid attributes of this class, if fixIfInvalid then ensure valid attributes
        'As well, make sure the descriptions are setup
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                ' When fixing, an invalid status is replaced using "O" as the fallback. Without
                ' fixing, the method returns before the status text is set.
                _SlipStatus = CStr(FixInvalid("_SlipStatus", "SLIPSTATUS", "O"))
            Else
                Return False
            End If
        End If
        ' Only cancelled and amended slips get status text. "O" and any other valid status print
        ' blank.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A" 'aMENDED
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Every property reports "X", meaning the tab stop is not actively set.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'Return the tab stop order (0,1,3,4, N for none or X for not actively set)
        '      alternatively can return A-Z for excel spreadsheet cells...
        Return "X"
    End Function
    Public Function GetPickListItemName() As String ' Get a name for this slip for the pick list
        Select Case SortOrder.ToUpper
            ' These keys must match the values added in LoadSlipSortOptions and the cases in
            ' GetPickListSql, after upper-casing.
            Case "T4RSP_ID", "NAME1TOPRINT"
                Return _Name1ToPrint                    'PersonType
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case "CONTRACT"
                Return _Contract & ": " & _Name1ToPrint
        End Select
        MsgBox("Invalid getpicklistItemName1 - " & TableName)
        Return _Name1ToPrint
    End Function
    ''' <summary>
    ''' Each column read here must be one of the columns GetPickListSql selects for the same sort
    ''' order.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String     'Extract same field from the row BUT take it from the regular field NOT IIF(IsNull.....
        Select Case SortOrder.ToUpper
            Case "T4RSP_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")                    'PersonType
            Case "SIN"
                Return dr("SIN") & ": " & dr("Name1ToPrint")
            Case "CONTRACT"
                Return dr("CONTRACT") & ": " & dr("Name1ToPrint")
        End Select
        MsgBox("Invalid getpicklistItemName1 - " & TableName)
        Return dr("Name1ToPrint")
    End Function

    Public Function GetPickListSql() As String
        'Return the SQL to load the picklist table
        If SortOrder = "" Then SortOrder = IdentityField
        Select Case SortOrder.ToUpper
            Case "T4RSP_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,T4RSP_ID  from " & Me.TableName &
                                     " where companynumber = '" & VB.Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,T4RSP_ID  from " & Me.TableName &
                                     " where companynumber = '" & VB.Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case "CONTRACT"
                Return "Select Contract,Name1ToPrint,T4RSP_ID  from " & Me.TableName &
                                     " where companynumber = '" & VB.Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
        End Select
        ' If the sort order is unknown, the warning above is shown and this name-only query is
        ' returned.
        Return "Select Name1ToPrint,T4RSP_ID  from " & Me.TableName &
                             " where companynumber = '" & VB.Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder

    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        'Load the combo box with the sort options 'name1.....
        combo.Items.Clear()
        ' The second argument is the sort key that GetPickListSql and GetPickListItemName match
        ' after upper-casing.
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T4RSP_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("S.I.N.", "N.A.S."), "SIN"))
        combo.Items.Add(New Globals2.SlipSortOrder(Globals.EF("Contract number", "Numéro de contrat"), "Contract"))
    End Sub
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        ' No field has a mapping, so every name returns the internal placeholder.
        Select Case fieldName.ToString.ToUpper
        End Select
        Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")                 'Not a class name
    End Function

    ''' <summary>
    ''' Routine to handle the <Print> button on the display tool bar
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)      'Call here to move control to the server
    End Sub

    Public Sub InitFieldsDef()                       'Set anything else that needs to be set
        CompanyNumber = Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _OkToEmailSlip = True
        _ContributorSpouse = False
        ' The year, province and country are carried over only after at least one calculation in
        ' this session has filled the snapshot.
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub
    ''' <summary>
    ''' Dispose of everything within the class - that is used when closing the window.
    ''' </summary>
    ''' <remarks>Called by code with the MDIFORM code</remarks>
    Public Sub Dispose()
        ' Suspended is set first so the calculation and dependent-data routines exit early while
        ' the window is being torn down.
        Suspended = True
        DisposeMe()
    End Sub
    ''' <summary>
    ''' Cancel modifications to the database and, more importantly, reset the window to it's original state.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub
    Public Sub InitOneSlip(ByVal x As T4RSPSlip, ByVal source As String)                          'Set defaults for everything in x as needed
        x.FixOneSlip(x)           'Set defaults for anything else that needs to be set
        ' The last name is upper-cased after the status fix and before ScanOneSlip, so the printed
        ' name is built from the upper-case form.
        x._LastName = x._LastName.ToUpper

        x.ScanOneSlip(x)                            'Set the name and address fields
    End Sub
    ''' <summary>
    ''' PopulatePrintFieldsOnSlip acts on Me, not on x, so callers pass the instance itself, as
    ''' InitOneSlip does with x.ScanOneSlip(x).
    ''' </summary>
    Public Sub ScanOneSlip(ByVal x As T4RSPSlip)  'Routine called to look for fields that should be set here instead of loaded
        'Use SaveNewValue(x,Name1,newvalue) in order to change the fields. We will be back in generic routine to actually update.
        If x._Year = 0 Then x._Year = CInt("2012")
        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(x As T4RSPSlip)
        'Set defaults for anything else that needs to be set in class x
        'If all you are doing is reset IsValid() then all done well call it AFTER this call if you don't call it somewhere 
        '(in this routine or in ScanOneSlip())
        x.isValid(True)
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'ReCalc the slip and populate the variables below.
        'This must be called AFTER the form has been filled from the database and DataLoadedInClass is TRUE

        'Return values: If >0 then edit error (dialog and/or negative amounts)
        'Return value is the display tab & stop value (tab*1000+stop) for usage when the DISPLAY is current
        'It could be used on a high level data entry screen for both the edit ranges

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim timer As New OurTimer : timer.StartTimer() : timer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & VB.IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub  '      If company changed no need to recalc a record which doesn't exist!
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & VB.IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' The pending add is only cleared once some name, address or SIN field holds text. A slip
        ' that is still blank can still be dropped.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()
        ' "!@!" means no item has been recorded yet. Taking the current name here keeps the first
        ' pass from raising a needless pick list update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            ' The pick list is only told to update when the displayed text actually changed, for
            ' example after an edit to the name, SIN or contract under the matching sort order.
            If PreviousPickListItem <> GetPickListItemName() Then
                'update the display 
                RaiseEvent MaintainPicklistEvent("U", T4RSP_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        isValid(True)              'to set the <Name(s)>Description fields
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' A blank SIN hides the warning. Only a non-empty SIN that fails the check shows it.
        If _SIN.Length > 0 And Not Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)        'toBeDisplayed is set so this does a SHOW or HIDE on this item
        End If

        ' The active flag must be set before UpdateRow so the saved row carries the current value.
        _IsActive = IsActiveSlip()

        ScanOneSlip(Me)
        ' These values become the defaults for the next added slip in InitFieldsDef. Opening and a
        ' company change turn the snapshot off so they never cross companies.
        SS.Enabled = True
        SS._Prov = _Prov : SS._Year = _Year : SS._Country = _Country
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.ChangeTaxSlip)
        NeedToResetTabStops = False
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim timer As New OurTimer : timer.StartTimer() : timer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & VB.IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & VB.IIf(ToBeDisplayed, "Visible", "Hidden"))
            ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
            ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timer.ElapsedTimeAsString & ")")
        End If
    End Sub
    Public Sub FixRelatedCheckBoxes_DEAD(ByVal name1 As String, ByVal name2 As String)
        'If both are checked then check the right one only 
        If CBool(GetValueByProperty(name1)) And CBool(GetValueByProperty(name2)) Then
            If GetOrigValue(name1, OrigValues) Then
                GControl(name1).Checked = False
                GControl(name2).Checked = True
            ElseIf GetOrigValue(name2, OrigValues) Then
                GControl(name1).Checked = True
                GControl(name2).Checked = False
            End If
        End If
    End Sub
    Public Sub Activated(ByVal declass As Object)                  ' Returning to this form from menu or another form below
        ' The ignore flag is consumed here. This activation is skipped, and the next one runs
        ' normally.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()                         ' Check to see if any updates have occured to the record we have in the form
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        'Goto another form
        ClearPositionIndicator()
        ' The slip is recalculated before the commit so edits in the current field are saved.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()                                             ' Closing this Window
        FormIsClosing = True
        ' The commit comes before the incomplete-slip delete, so completed edits are kept whether
        ' or not the delete runs.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()                                  'Allow the firm to be setup with initial/default values
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.AddTaxSlip)
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DeleteTaxSlip)
    End Sub
    Public Sub AfterDelete()
        ' The window only closes itself when the last slip was deleted by the user, not while it
        ' is closing or while the company is changing.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
        '>>Covered by banner<<
    End Sub
    Private Function blankform() As Boolean
        Dim tst As String
        tst = _FirstName & _LastName & _Initial &
        _Address1 & _Address2 & _SIN & _City &
        _Postal
        ' Fields holding only spaces still count as blank.
        If tst.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Overrides Sub CopyAddress()
        'Put this into a global collection for pasting into other objects
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName : AddressSnapshot.LastName1 = _LastName : AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Address1 = _Address1 : AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City : AddressSnapshot.Province = _Prov : AddressSnapshot.Postal = _Postal : AddressSnapshot.Country = _Country
    End Sub
    Public Overrides Sub PasteAddress()                 'PasteAddress
        _FirstName = AddressSnapshot.Firstname1 : _LastName = AddressSnapshot.LastName1 : _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1 : _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City : _Prov = AddressSnapshot.Province : _Postal = AddressSnapshot.Postal : _Country = AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    'Begin Menu Items
    Public Sub CodeBlock1(sender As Object, e As EventArgs)
        '>>Covered by banner<<
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)        'CLOSE
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)        'tax slip summary
        RemoteClass.OpenFormRequest("T4RSPSUM", 1, -1)
    End Sub
End Class
