Imports DT
Imports DT.DataAccess
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants

Public Class NR4Slip
    Inherits NR4_Slip_Fields

    Private Loading As Boolean
#Region "Events"
    ''' <summary>
    '''  DataChanged is an event that indicates that the declass Class has changed one or more data values.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    ''' <summary>
    ''' RequestClose is an event raised to ask that the Form be closed.
    ''' </summary>
    ''' <param name="sender">the datacontrol raising the event (usually Me)</param>
    ''' <remarks>Notice that it is only a request. The Form owning the Class must respond to the request and execute the close. This strategy allows the
    ''' creator of the control reserves the authority to close the Form.</remarks>
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Event to request that the contents of the pick list be updated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
#End Region
#Region "scaffolding"
    ''' <summary>
    ''' This New takes no parameters. It is required.
    ''' </summary>
    ''' <param name="isDirect">True only if the only data access is VIA the data access inferface;
    ''' i.e., it does not have a datasource in and does not autoqery, so it is only available thru public reference variables.
    ''' More optimizations are possible for direct call classes.</param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        'Name of table must be right.  
        TableName = "NR4"
        ''Set up access to the database
        ' The initial value of KeyCount denoted the number of fields that are involved.
        ' with only the compnayNumber and id(seq) field (other field does not have to be "id"), the keycount will be 2
        KeyCount = 2
        ' KeyCount 2 corresponds to these two key names. The identity field is also the picklist
        ' id and the default sort.
        Key1Name = "CompanyNumber"
        Key2Name = "NR4_ID"
        IdentityField = "NR4_ID"
        'Set the Form Title
        FormTitle = "NR4 slip"
        ' normal fields
        AssociatedForms.Clear()
        ' Direct instances use DTMain, never attach the add handlers, and so never get
        ' InitFieldsDef defaults through BeforeAdd.
        If isDirect Then
            ' For calls in, set size standards. For direct calls, this should be false.
            AutoAddAtEof = False
            ' NEVER set the next line to "True" for direct calls, but do not really need to set it to false.
            ToBeDisplayed = False
            'So this will be loaded, in case the access is thru the dataaccess interface.
            InitFields()
            'Only one of the following for the entire package
            DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DataAccessInterface.DTMain

        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True

            AutoAddAtEof = True
            CanHavePickList = True


            AssociatedForms.Add("NR4SUM")


            'Only one of the following for the entire package
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            InitFields()
            ' The handlers are attached after InitFields so that the field initialisation itself
            ' cannot trigger them.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd 'This adds links to the default events. Only needed for Taxslip
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd 'This adds links to the default events. Only needed for Taxslip
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Normal Taxslip code
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Normal Taxslip code
        If str = "NR4SUM" Then deDriver.Add(New SYRIVO.NR4Summary(True, False))
    End Sub
    Public Sub Setup3()
        ' customized code here
    End Sub
#End Region

#Region "Special Properties"


    ''' <summary>
    ''' Foce the formatting of the names, depending on the record type.
    ''' </summary>
    ''' <remarks>RecType has to be correctly formatted</remarks>
    Public Sub PopulatePrintFieldsOnSlip()
        ' With LastName1 "ABC ", FirstName1 "Def" and Initial1 "G", type 1 gives "ABC, Def G". The
        ' initial is not trimmed, and all-blank parts still give ", ".
        Select Case _RecType
            Case "1"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = ""
            Case "2"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
            Case Else
                _Name1ToPrint = Trim(_Name1)
                _Name2ToPrint = Trim(_Name2)
        End Select
    End Sub
    Function IsActiveSlip() As Boolean
        'Function takes in nothing and returns a Boolean, which is true for an active slip.
        'Function tests several fields for nonzero values. If found, returns true. Otherwise false.
        Return (_Income1 + _Income2 + _Tax1 + _Tax2) <> 0
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' This code should be identical for all taxspecific methods.
        Dim whereClause As String = "Income1 + Income2 + Tax1 + Tax2 <> 0"
        SetIsActiveForAllSlips_Code("NR4", companyNumber, whereClause, initMode, "IsActive", "")
        ' Callers doing several updates can keep the connection open and close it themselves.
        If leaveConnectionOpen = False Then DataAccessInterface.CloseTaxslipConnectionP()
    End Sub


    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        'Function takes in nothing and returns true if the data is valid.
        'The default action is that if the data is invalid, then database is changed to reflect this and status variables are set appropriately.
        If Not Lists.IsValidListItem(_RecType, "NR4RECIPIENTTYPE") Then
            If FixIfInvalid Then _RecType = FixInvalid("_RECTYPE", "NR4RECIPIENTTYPE", "1") Else Return False
        End If
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O") Else Return False
        End If
        ' Only "C" and "A" produce status text; every other status clears it.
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
        ' Add tab stops after change of focus from this field.
        'N.B. use only the first three letters of the state so we can use one object for both REV and PRINT
        ' tab stops are optional for TaxSlips. This should return "" to disable tab stops.
        Return "X"
    End Function

#End Region

#Region "Picklist"
    Function GetPickListItemName() As String
        'Function creates a string that represents the current slip.
        'Returns only a string. Does not change database.
        Return _Name1ToPrint
    End Function
    Function GetPickListItemName(ByVal dr As DataRow) As String
        'Takes in a data row of SLIPfederal and returns the string that represents the dataRow's slip.
        Return dr.Item("name1toprint")
    End Function
    Function GetPickListSql() As String
        ' With no sort chosen, slips are listed in entry order by the identity field.
        If SortOrder = "" Then SortOrder = IdentityField
        ' Single quotes in the company number are doubled for the SQL literal. SortOrder is
        ' inserted as is, so it must be a column name such as those offered in
        ' LoadSlipSortOptions.
        Return "Select name1toprint,NR4_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
    End Function

#End Region
#Region "Populate List of Sort options"

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "NR4_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "name1toprint"))
    End Sub

#End Region
#Region "Code Mappings"

    Public Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Dim tabLoc As String = fieldName.ToString.ToUpper
        ' No mapping
        Return New CalculationMappings("XX", "_INTERNAL_", "")
    End Function
#End Region


#Region "Print Functions"
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
#End Region

#Region "Field Initiation"
    Public Sub InitFieldsDef()
        'Purpose: this subroutine sets the fields of the newly created slip to initial values 
        'Why: because the fields are initialized in the subroutine "myFields.vb"
        'How: this is a subroutine that DTMainP calls when the command addnew is called.
        ' -set all values that you wish to have a non-default value 
        CompanyNumber = CurrentCompanyNumber
        _SlipStatus = "O"
        _RecType = "1"
        _OkToEmailSlip = True

        ' The tax year, province, country and income, currency and exemption codes are inherited
        ' only after a slip has been recalculated in this session for this company.
        If SS.Enabled Then
            _TaxYear = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
            _CountryCode = SS._CountryCode

            _IncomeCode1 = SS._IncomeCode1
            _CurrencyCode1 = SS._CurrencyCode1
            _ExemptionCode1 = SS._ExemptionCode1
            _IncomeCode2 = SS._IncomeCode2
            _CurrencyCode2 = SS._CurrencyCode2
            _ExemptionCode2 = SS._ExemptionCode2
        End If

    End Sub

#End Region
#Region "Closing Functions"

    Public Sub Dispose()
        ' Suspended is set first, so calculations triggered during disposal exit early.
        Suspended = True
        DisposeMe()
    End Sub

#End Region
#Region "Implements Methods"
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
        ' A multiselection revert needs post processing.
        ' NOT NEEDED
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        'Is this is a change in company number then
        ' the current slip is in the far past.Delete it if it is now completely blank.
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        ' Defaults from the previous company must not reach slips of the new one, and the picklist
        ' must be reloaded for it.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Validation runs first so _RecType is a valid type before the name branch. Types other than 1
    ''' and 2 get no name fixes.
    ''' </summary>
    Public Sub initoneslip(ByVal x As NR4Slip, ByVal source As String)
        x.fixoneslip(x)

        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper
        Select Case x._RecType
            Case Is = "1" ' one name
                x.FIXNAME1(x)
            Case Is = "2" 'both names active
                x.FIXNAME1(x)
                x.FIXNAME2(x)
        End Select

        x.scanoneslip(x)
    End Sub

    Public Sub scanoneslip(ByVal x As NR4Slip)
        Dim defaultyear As String = "2012"
        ' A zero year is replaced with the default; the string is converted to the numeric year.
        If x._TaxYear = 0 Then x._TaxYear = defaultyear

        PopulatePrintFieldsOnSlip()

    End Sub

    Public Sub fixoneslip(ByVal x As NR4Slip)
        'This is called only from the grid and is only for special fixes not handled by a blanket fix.
        'Leave this blank

        x.isValid(True)
    End Sub
    ''' <summary>
    ''' Function calculations on current TaxSlip Data entry form. Puts result into the associated variables in this Form.
    ''' Also, broadcasts events to set data in the object. We cannot do db update because the user might still be entering incomplete data.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' The same flag also skips recalculation while it is set.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        If blankform() Then
        End If
        ' Once any name, address or SIN text exists, a pending cancel-add note is cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        ' Print names must be rebuilt before the picklist check, because the picklist item is
        ' _Name1ToPrint.
        PopulatePrintFieldsOnSlip()
        ' "!@!" means no item has been recorded yet. The first pass only records the name, so no
        ' update event is raised for it.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        ' Ensure that the picklist is current.
        If PickListOn Then
            ' Raise "U" only when the displayed name really changed, to avoid rewriting the
            ' picklist on every recalculation.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", NR4_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        ' Very important. calculate the variables that are never null in isValid
        ' Note that this can set the status variables 
        isValid(True)
        CheckCompanyObject(True)
        ' The company name is shown on both page 1 and page 2.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' A blank SIN is never flagged. And evaluates both sides, so IsValidSIN also runs on an
        ' empty SIN.
        If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ' Each recipient type shows the same fields that PopulatePrintFieldsOnSlip reads for it:
        ' types 1 and 2 use the split name parts, and types 3 to 5 use _Name1/_Name2. Keep both
        ' Select blocks in step. Any other type leaves visibility as it was.
        Select Case _RecType
            Case "1" 'single user
                HideElement("_Name1", False, 1, "VISIBLE")
                HideElement("_Name2", False, 1, "VISIBLE")
                HideElement("_Lastname1", True, 1, "VISIBLE")
                HideElement("_Firstname1", True, 1, "VISIBLE")
                HideElement("_Initial1", True, 1, "VISIBLE")
                HideElement("_Lastname2", False, 1, "VISIBLE")
                HideElement("_Firstname2", False, 1, "VISIBLE")
                HideElement("_Initial2", False, 1, "VISIBLE")

            Case "2" 'Two users
                HideElement("_Name1", False, 1, "VISIBLE")
                HideElement("_Name2", False, 1, "VISIBLE")
                HideElement("_Lastname1", True, 1, "VISIBLE")
                HideElement("_Firstname1", True, 1, "VISIBLE")
                HideElement("_Initial1", True, 1, "VISIBLE")
                HideElement("_Lastname2", True, 1, "VISIBLE")
                HideElement("_Firstname2", True, 1, "VISIBLE")
                HideElement("_Initial2", True, 1, "VISIBLE")
            Case "3", "4", "5"
                HideElement("_Name1", True, 1, "VISIBLE")
                HideElement("_Name2", True, 1, "VISIBLE")
                HideElement("_Lastname1", False, 1, "VISIBLE")
                HideElement("_Firstname1", False, 1, "VISIBLE")
                HideElement("_Initial1", False, 1, "VISIBLE")
                HideElement("_Lastname2", False, 1, "VISIBLE")
                HideElement("_Firstname2", False, 1, "VISIBLE")
                HideElement("_Initial2", False, 1, "VISIBLE")

        End Select
        _IsActive = IsActiveSlip()
        scanoneslip(Me)
        ' The snapshot is taken after validation and scanoneslip, so the next new slip inherits
        ' this slip's corrected values.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _TaxYear
        SS._country = _Country
        SS._CountryCode = _CountryCode
        SS._IncomeCode1 = _IncomeCode1
        SS._CurrencyCode1 = _CurrencyCode1
        SS._ExemptionCode1 = _ExemptionCode1
        SS._IncomeCode2 = _IncomeCode2
        SS._CurrencyCode2 = _CurrencyCode2
        SS._ExemptionCode2 = _ExemptionCode2

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.None)
        'clear the need to reset the tab stops
        NeedToResetTabStops = False
        ' The row is written last, after every derived field (print names, status text, IsActive)
        ' has been set.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' This is called by SLIPSUM and FORMAS2 to update data in this Form after a change in another form.
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")
    End Sub
    ''' <summary>
    ''' Triggered by the slip "Got Focus"
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>
    Public Sub Activated(ByVal declass As Object)
        ' The flag suppresses exactly one activation and is then reset.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    ''' <summary>
    ''' Triggered by the TaxSlip "Lost Focus"
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculation happens before the commit so derived fields are saved with the slip.
        DoCalculationsOnThisDataEntryForm("")
        'Commit changes, because "Enter" has been sent 
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' Do not commit changes by setting commitMode = False
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        ' When we navigate to something else, then releasing data 
        ' is a clearing of data on the same bottom level. See COMMONDATA Subject for info.
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' The first slip added after opening gets only the fixed defaults.
        SS.Enabled = False
        NeedToResetTabStops = True

    End Sub
    Public Sub AfterAdd()
        ' IMPORTANT: the legacy access code ALWAYS moves to eof after an add
        ' unless autoAddAtEof is disabled. This is because out code's logic is anchored on eof.
        RaiseEvent DataChangedEvent(TableName, ActionType.Add)
    End Sub
    Public Sub BeforeAdd()
        ' Do not call "addnew" directly.
        'we are not called with addnew unless the slip is out of date
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        ' This is called immediately prior to the delete because code may need to examine current contents of slip

        ' Set up for a data changed event

        RaiseEvent DataChangedEvent(TableName, ActionType.Delete)
    End Sub
    Public Sub AfterDelete()
        ' Sometimes, the final slip is deleted. Do not try delete again.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")

            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        ' optional method
        ' This is called on page changing events. It can be used
        ' to detect values that are invalid on the current page, set by another form.
        ' In this case, we do calculations on the current form to correct
        ' any offending data (for example exceeding maximums) in the current slip.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub
#End Region

    ''' <summary>
    ''' 'True if all program fields contain empty string, else False
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function blankform() As Boolean
        ' Trimming the joined text means fields holding only spaces count as blank. Amounts are
        ' not checked, so a slip with amounts but no names or address is still blank.
        Dim sTemp As String = _FirstName1 & _LastName1 & _Initial1 & _FirstName2 & _LastName2 & _Initial2 & _Address1 & _Address2 & _SIN & _City & _Postal & _Name1 & _Name2
        If sTemp.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "Implements SPOUSEINTERFACE and TaxPayerInterface"
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Name1 = _Name1
        AddressSnapshot.Name2 = _Name2
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub
    Public Overrides Sub PasteAddress()
        _Name1 = AddressSnapshot.Name1
        ' _Name1/_Name2 and the split name parts are all pasted, so the address survives a change
        ' of recipient type.
        _Name2 = AddressSnapshot.Name2
        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        ' Recalculation refreshes print names, the picklist and the snapshot from the pasted
        ' values. _CountryCode is not in the snapshot, so it keeps its current value.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#Region "Form CodeBlocks"
    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("NR4SUM", 1, -1)
    End Sub

#End Region
#End Region

    Private SS As Snapshot
    ''' <summary>
    ''' Values from the last recalculated slip, carried into each new slip by InitFieldsDef while
    ''' Enabled is True. Opening and a company change turn Enabled off, so defaults never cross from
    ''' one company or session into another.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
        Public _CountryCode As String

        Public _IncomeCode1 As String
        Public _CurrencyCode1 As String
        Public _ExemptionCode1 As String
        Public _IncomeCode2 As String
        Public _CurrencyCode2 As String
        Public _ExemptionCode2 As String
    End Structure
End Class
