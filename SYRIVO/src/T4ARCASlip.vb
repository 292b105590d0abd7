' Drives a data-entry form for one T4A-RCA slip stored in the T4ARCA table, building on
' T4ARCA_Slip_Fields and shared Crud helpers. The constructor picks a direct mode, which hides the
' form and binds an alternate tax-slip connection, or an interactive mode, which wires add
' handlers, a pick list and the linked T4ARCASUM form. Most edits lead into
' DoCalculationsOnThisDataEntryForm. It rebuilds the printed name, checks the status, refreshes
' the screen and keeps a year, province and country snapshot for the next added slip. It then
' raises DataChangedEvent and writes the row with UpdateRow. The lifecycle hooks commit the P
' connection when the user leaves the form, closes it or navigates.
Imports Common
Imports Common.Controls
Imports Common.RatesConstants
Imports Common.Globals
Imports Common.Globals2
Imports Common.Messages
Imports SYRIVO.Lists
Imports Common.RemoteClass
Imports Common.AddressSnapshot
Imports Common.Globals3
Imports Common.SQLStrings
Imports Common.ProgrammersModeVariables
Imports Common.CompanyNumberControl

Public Class T4ARCASlip
    Inherits T4ARCA_Slip_Fields

#Region "Events"

    ''' <summary>
    ''' Raised with Update after each recalculation, with Add after an add, and with Delete from
    ''' BeforeDelete, before the delete takes place.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    ''' <summary>
    ''' Raised with mode "U" when the printed name changes, carrying the slip's T4ARCA_ID and its
    ''' new name.
    ''' </summary>
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    Public Event LoadPicklistEvent()

#End Region

#Region "Fields"

    Private Loading As Boolean
    ''' <summary>
    ''' Holds the values InitFieldsDef copies into a newly added slip while Enabled is True. Each
    ''' recalculation refills it, and both Opening and a company change switch it off.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
    End Structure

#End Region

#Region "Misc Functions"

    ' eSlips
    Public Sub New(Optional isDirect As Boolean = False)
        ' The table name, the two key names and the identity field tell the Crud base which row
        ' this object maps to. With KeyCount 2, CompanyNumber is paired with T4ARCA_ID.
        TableName = "T4ARCA"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T4ARCA_ID"
        IdentityField = "T4ARCA_ID"
        FormTitle = "T4A-RCA slip"
        AssociatedForms.Clear()
        ' In direct mode there is no auto-add at the end and no display, the fields are reset
        ' first, and DTCrudx binds to DTMain rather than the DTMainP connection used
        ' interactively.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Alternate)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T4ARCASUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' Each add first resets the fields and applies the defaults through BeforeAdd, then
            ' raises DataChangedEvent with Add through AfterAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        ' Only the name "T4ARCASUM" adds a summary object, and any other value does nothing.
        ' deDriver is late-bound, so a missing Add method fails only at run time.
        If str = "T4ARCASUM" Then
            deDriver.Add(New T4ARCASummary(True, False))
        End If
    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        ' Produces the trimmed last name, a comma, the trimmed first name, a space and the
        ' untrimmed initial. For example, last "SMITH ", first " ANN" and initial "B" give "SMITH,
        ' ANN B". With all three blank, the result is a comma followed by two spaces.
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
    End Sub

    Public Function IsActiveSlip() As Boolean
        ' A slip is active when the six amounts sum to a non-zero value. Amounts that cancel, such
        ' as 100 and -100, leave the slip inactive.
        Return (_RefundEmployee + _RefundEmployer + _Distributions + _SellingPrice + _Other + _IncomeTax <> 0)
    End Function

    ' #### MUST BE UPDATED FOR EACH EMPLOYEE SLIP TYPE ####
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        ' States the same rule as IsActiveSlip, but as a column expression applied to the T4ARCA
        ' rows of the given company. Both must change together.
        Const ColumnExpression As String = "RefundEmployee + RefundEmployer + Distributions + SellingPrice + Other + IncomeTax <> 0"
        Crud.SetIsActiveForAllSlips_Code("T4ARCA", companyNumber, ColumnExpression, initMode, "IsActive", "")
        ' The P connection is closed unless the caller asks to keep it open for further work.
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    Public Function isValid(Optional FixIfInvalid As Boolean = False) As Boolean
        ' An unknown status either fails validation or, when FixIfInvalid is set, is replaced
        ' through FixInvalid with "O" as the fallback.
        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
        ' The status text is derived from the code on every call: "C" gives CANCELLED, "A" gives
        ' AMENDED, and anything else, including "O", gives an empty string.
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
#End Region

#Region "Pick List Functions"

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        ' Returns "X" whatever property name is passed.
        Return "X"
    End Function
    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function
    Public Function GetPickListItemName(dr As DataRow) As String
        Return dr("Name1ToPrint")
    End Function
    Public Function GetPickListSql() As String
        ' An empty SortOrder falls back to the identity column. Single quotes in the company
        ' number are doubled before it goes into the SQL text, while SortOrder is appended as it
        ' stands.
        If SortOrder = "" Then SortOrder = IdentityField
        Return "Select Name1ToPrint,T4ARCA_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
    End Function
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        ' Each option pairs display text with a column name, either T4ARCA_ID or Name1ToPrint,
        ' which are the same columns the pick list query selects.
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "T4ARCA_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

#End Region

#Region "Setup Functions"

    Public Function CalculationMappings(fieldName) As CalculationMappings
        ' fieldName is upper-cased, but the returned mapping is identical for every field.
        Dim fieldUCase As String = fieldName.ToString.ToUpper
        Dim Cm As New CalculationMappings("XX", "_INTERNAL_", "")
        Return Cm
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub


#End Region

#Region "Crud Code"

#Region "Public Subs"
    Public Sub InitFieldsDef()
        'init certain fields upon add to control object
        CompanyNumber = CurrentCompanyNumber
        ' New slips start with status "O" and email allowed. When the snapshot is enabled, the
        ' year, province and country are copied from the last recalculated slip.
        _SlipStatus = "O"
        _OkToEmailSlip = True
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set first so that recalculation and dependent updates return early while
        ' the object is being disposed.
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        ' cancelling an add
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' current slip may be incomplete so get rid of it
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' The snapshot comes from the previous company, so it is dropped before the pick list
        ' reloads.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

#Region "Initialization and Scanning of Fields"

    ' This function is called always from dataload before scanning any output fields
    ' to sanitize input data to be sure it is acceptable
    ' Sometimes happens once to alter data on screen when it is loaded
    Public Sub initoneslip(x As T4ARCASlip, source As String)
        ' Order matters here: the status is fixed first, the last name is then upper-cased, and
        ' only after that does scanoneslip fill the year and the printed name.
        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper()
        x.scanoneslip(x)
    End Sub

    ' This function is mostly used to init Output only fields on the screen
    ' Sometimes derived classes chop at the bottom were they need to post process after the base class did its thing
    Public Sub scanoneslip(x As T4ARCASlip)
        ' A year of 0 equals Nothing here, so an unset year gets the fixed default year in the
        ' code through implicit string-to-Integer conversion.
        If x._Year = Nothing Then x._Year = "2012"
        PopulatePrintFieldsOnSlip()
    End Sub

    ' This function is mostly used to fix input fields on the screen which may be incorrect from existing data
    ' Sometimes derived classes chop at the bottom were they need to post process after the base class did its thing
    Public Sub fixoneslip(x As T4ARCASlip)
        x.isValid(True)
    End Sub

#End Region

    ' This function is zonked at the start and a deferred task to DoCalculations is in the process queue
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' Recalculation is skipped while IgnoreLoseFocus is set. Activated clears that flag.
        If IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return

        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        ' A suspended company control or a suspended slip stops recalculation before anything is
        ' changed or written.
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If Blankform() Then
        End If
        ' Once any name, address or SIN field holds text and AutoAddAtEof is on, a pending
        ' PotentialCancelAdd is reset and the status note is cleared.
        If Not (Blankform()) Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        ' ########## DO THE CALC ###########
        PopulatePrintFieldsOnSlip()

        ' The "!@!" marker means no name has been recorded yet. The current name becomes the
        ' baseline, and no pick list event fires for it.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        If PickListOn Then
            ' Only a change of printed name raises the pick list update. The new name then becomes
            ' the baseline for the next comparison.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T4ARCA_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If
        isValid(True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, DataEntryForm.TAX_RETURN_SETUP)
        ' The invalid marker shows only when a non-empty value fails IsValidSIN. An empty field
        ' hides it.
        If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ' Recomputed on every pass, so editing an amount to zero clears the flag before the row is
        ' written.
        _IsActive = IsActiveSlip()

        scanoneslip(Me)

        ' results snapshot for cloned slips
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.Update)
        NeedToResetTabStops = False
        ' UpdateRow runs last, after every derived field, the snapshot and the change event have
        ' been handled.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(declass As Object, e As ActionType)
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        ' Apart from this suspension check, the routine only logs entry, an unexpected-call note
        ' and exit with timing, and it changes no data.
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")


    End Sub

#End Region


    Public Sub Activated(declass As Object)
        ' When IgnoreLoseFocus is set, the activation only clears the flag and returns, skipping
        ' the refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then Return

        UpdatePositionIndicator("")   'this will only update if ToBeDisplayed
        ProgrammersModeStatusMessage()

        ' The form reloads from the database only after data has been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' do one last recalc when leaving the form just in case the screen does not
        ' call docalculations before a save
        DoCalculationsOnThisDataEntryForm("")
        ' The commit follows the final recalculation, so the row written by UpdateRow is included.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True ' suppress unwanted messages while being closed
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        ' If this leads to AfterDelete, the FormIsClosing flag set above keeps it from showing the
        ' no-more-slips message and requesting a close.
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' Any earlier snapshot is dropped so new slips in this session do not inherit a previous
        ' session's year, province or country.
        SS.Enabled = False
        NeedToResetTabStops = True

    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.Add)
    End Sub

    Public Sub BeforeAdd()
        ' The defaults get cleared on an an add, so init this
        Me.InitFields()
        ' the defaults
        Me.InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.Delete)
    End Sub

    Public Sub AfterDelete()
        ' When the last slip is deleted, the user sees a message and the host is asked to close,
        ' except while the form is closing or the company is changing.
        If (RecordCount = 0 And Not FormIsClosing) And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        ' Recalculating before the page changes means the current edits pass through UpdateRow.
        DoCalculationsOnThisDataEntryForm(String.Empty)
    End Sub

    Public Sub FlipForm()
    End Sub

#End Region

#Region "Utility Functions"

    Private Function blankform() As Boolean
        ' A slip counts as blank when the names, address lines, SIN, city and postal code are all
        ' empty or whitespace. Province, country and amounts are not checked.
        Dim X As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If X.Trim().Length = 0 Then Return True
        Return False
    End Function
#End Region

#Region "Copy/Paste"

    Public Overrides Sub CopyAddress()
        ' Copies this slip's single name and its address into the shared snapshot, leaving the
        ' second name slots empty.
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.FirstName2 = ""
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.LastName2 = ""
        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Initial2 = ""
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub

    Public Overrides Sub PasteAddress()
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        ' Recalculation after pasting rebuilds the printed name and writes the row with the pasted
        ' address.
        DoCalculationsOnThisDataEntryForm(String.Empty)
    End Sub

#End Region

#Region "Code Blocks"

    Public Sub CodeBlock1(sender As System.Object, e As EventArgs)
        ' insert

    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As EventArgs)
        ' close button
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As EventArgs)
        ' goto the t4 summary form
        RemoteClass.OpenFormRequest("T4ARCASUM", DataEntryForm.T4A_SUMMARY, -1)
    End Sub
#End Region


End Class
