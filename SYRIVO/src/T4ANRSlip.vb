' Manages one data-entry slip in the T4ANR table, keyed by company number and T4ANR_ID. The
' constructor picks one of two modes. In direct mode the slip is hidden and uses the consolidated
' connection. Otherwise it is interactive, with a picklist, background updates, a linked T4ANRSUM
' form and add handlers. DoCalculationsOnThisDataEntryForm is the hub: it validates codes,
' rebuilds the print name and city line, toggles the name fields, syncs the picklist, records
' Year/Prov/Country in SS, raises DataChangedEvent and writes the row. Lifecycle hooks commit the
' P connection, and Opening or a company change disables SS so stale defaults are not seeded.
Imports DT
Partial Public Class T4ANRSlip
    Inherits T4ANR_Slip_Fields
    Private Loading As Boolean
#Region "Class Events"
    ''' <summary>
    ''' Raised with Change after each recalculation, Add from AfterAdd and Delete from BeforeDelete,
    ''' so listeners always receive this table's name.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised only with mode "U", when the display name of the current slip differs from the last
    ''' one sent.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
#End Region
    ''' <summary>
    ''' Carries Year, Prov and Country from the last recalculated slip into InitFieldsDef for new
    ''' slips. Enabled False means nothing usable has been recorded yet.
    ''' </summary>
    Private SS As Snapshot
    ''' <summary>
    ''' isDirect True builds a hidden instance with no auto-add and no add handlers. False builds
    ''' the interactive form that also drives the summary form.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()
        TableName = "T4ANR"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T4ANR_ID"
        IdentityField = "T4ANR_ID"
        FormTitle = "T4A-NR slip"
        AssociatedForms.Clear()
        If isDirect = True Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Consolidated)
            DTCrudX = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T4ANRSUM")
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudX = DT.DataAccessInterface.DTMainP
            InitFields()
            ' Only interactive instances get these handlers, so only they seed defaults from SS
            ' and raise the Add change event.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' deDriver is late bound. A T4ANRSummary instance is added only for the "T4ANRSUM" name
    ''' registered in AssociatedForms.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        If str = "T4ANRSUM" Then
            deDriver.Add(New T4ANRSummary(True, False))
        End If
    End Sub
    Public Sub Setup3()

    End Sub
    ''' <summary>
    ''' Rec type "1" builds "Last, First Initial". For example, " SMITH ", "Ann", "B" gives "SMITH,
    ''' Ann B". Any other type uses the trimmed _Name. The initial is not trimmed.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        If _RecType = "1" Then
            _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
        Else
            _Name1ToPrint = Trim(_Name)
        End If
    End Sub
    ''' <summary>
    ''' The three amounts are summed, so offsetting values such as 100 + 0 + -100 give 0 and make
    ''' the slip inactive.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        If _Income + _Travel + _Tax = 0 Then Return False Else Return True
    End Function
    ''' <summary>
    ''' Applies the same sum rule as IsActiveSlip, written as SQL, to every slip of the company. The
    ''' P connection is closed afterwards unless leaveConnectionOpen is True.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim s As String = "Income + Travel + Tax <> 0"
        Crud.SetIsActiveForAllSlips_Code("T4ANR", companyNumber, s, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' Without FixIfInvalid, it returns False at the first code not found in its list. With it, bad
    ''' codes are replaced through FixInvalid with the defaults "1" and "O". _SlipStatusText is
    ''' updated only when this point is reached, mapping C to CANCELLED, A to AMENDED and anything
    ''' else to empty.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_RecType, "T4ANRRecipientCode") Then
            If FixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "T4ANRRecipientCode", "1")
            Else
                Return False
            End If
        End If
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If FixIfInvalid Then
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
    ''' <summary>
    ''' Every property gets the same "X" setting.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    Public Function GetPickListItemName() As String
        Return _Name1ToPrint
    End Function
    ''' <summary>
    ''' Reads the name1toprint column, which GetPickListSql selects.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Return dr("name1toprint")
    End Function
    ''' <summary>
    ''' An empty SortOrder falls back to T4ANR_ID. Quotes in the company number are doubled, so AB'C
    ''' becomes 'AB''C'. SortOrder itself is appended as-is.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Return "Select name1toprint,T4ANR_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
    End Function
    ''' <summary>
    ''' The two sort choices match the two columns GetPickListSql can order by.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "T4ANR_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "name1toprint"))
    End Sub

    ''' <summary>
    ''' Returns the same placeholder mapping whatever field is passed.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim fieldNameToUpper As String = fieldName.ToString.ToUpper
        Dim AParm As Common.Globals2.CalculationMappings  'NEW CHANGE
        AParm = New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "") 'NEW CHANGE
        Return AParm
    End Function
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    ''' <summary>
    ''' Defaults for a new slip. Year, Prov and Country are copied from SS only after a
    ''' recalculation has filled it since the last Opening or company change.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = Common.Globals.CurrentCompanyNumber
        _SlipStatus = "O"
        _RecType = "1"
        _OkToEmailSlip = True
        If SS.Enabled Then 'it isn't enabled for the PickListForm.;
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._country
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set first, so recalculation and UpdateDependentData exit early while the base
    ''' class tears down.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        MyBase.DisposeMe()
    End Sub
    Public Sub Revert()
        MyBase.RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' Disabling SS stops the previous company's Year, Prov and Country from seeding slips of the
    ''' new company.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Validity is fixed before the name work, so rec type holds a valid code when scanoneslip
    ''' builds the print name.
    ''' </summary>
    Public Sub initoneslip(ByVal x As T4ANRSlip, ByVal source As String) 'source is controlname

        x.fixoneslip(x)
        x._LastName = x._LastName.ToUpper
        x.FIXNAME(x)
        x.scanoneslip(x)

    End Sub

    ''' <summary>
    ''' A year of 0 defaults to 2012. The province is added with ", " only when it is non-blank:
    ''' "Toronto" and "ON" give "Toronto, ON", while "Toronto" alone stays "Toronto".
    ''' </summary>
    Public Sub scanoneslip(ByVal x As T4ANRSlip)  'This will scan just one slip - x
        If _Year = Nothing Then _Year = CInt("2012")
        _CityProv = _ServicesCity.Trim & IIf(_ServicesProv.Trim.Length = 0, "", ", " & _ServicesProv.Trim)
        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub fixoneslip(ByVal x As T4ANRSlip)
        x.isValid(True)
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' While IgnoreLoseFocus is set, nothing is recalculated or saved.
        If IgnoreLoseFocus = True Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub
        Dim myTimer As New Common.OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()
        ' Both the global company switch and this instance's Suspended flag stop recalculation.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
        If blankform() Then
        End If
        ' Once the form holds data, a pending cancel-add is dropped and its status note is
        ' cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If

        End If
        PopulatePrintFieldsOnSlip()
        ' "!@!" marks that no name has been recorded yet. Taking the current name here stops the
        ' first pass from raising a picklist update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()


        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", Me.T4ANR_ID, GetPickListItemName)
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' Codes are fixed before they choose field visibility and the print name.
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)


        ' Rec type 1 passes True for the person-name fields and False for _NAME, and other types
        ' the reverse. This matches the fields PopulatePrintFieldsOnSlip reads for each type.
        If _RecType = "1" Then
            HideElement("_FIRSTNAME", True, 1, "VISIBLE")
            HideElement("_LASTNAME", True, 1, "VISIBLE")
            HideElement("_INITIAL", True, 1, "VISIBLE")
            HideElement("_NAME", False, 1, "VISIBLE")
        Else
            HideElement("_FIRSTNAME", False, 1, "VISIBLE")
            HideElement("_LASTNAME", False, 1, "VISIBLE")
            HideElement("_INITIAL", False, 1, "VISIBLE")
            HideElement("_NAME", True, 1, "VISIBLE")
        End If

        ' An empty SIN hides the warning. Only a non-empty SIN that fails the check shows it.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If
        _IsActive = IsActiveSlip()

        ' Runs again after isValid, since the rec type may have been replaced.
        scanoneslip(Me)

        ' The values recorded here become the defaults for the next added slip.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._country = _Country


        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)



        NeedToResetTabStops = False
        ' The row is written last, after all derived fields have been set.
        UpdateRow(Me)


        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString() & ")")
    End Sub


    ''' <summary>
    ''' Performs no dependent calculation and only logs the call.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        'This routine is driven by data changes in OTHER data entry classes.
        'When an edit is detected in one of the classes on this list, 
        'it passes to us it's instance. This allows it to provide
        'all needed information for performing the calculation here.

        Dim thisTimer As New Common.OurTimer : thisTimer.StartTimer() : thisTimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & thisTimer.ElapsedTimeAsString() & ")")
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & thisTimer.ElapsedTimeAsString() & ")")

        End If
    End Sub
    ''' <summary>
    ''' A set IgnoreLoseFocus skips exactly one activation and is then cleared.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
    ''' <summary>
    ''' Recalculating before the commit ensures the latest edits are written.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' FormIsClosing is set first; AfterDelete checks it to suppress the no-more-slips message and
    ''' the close request.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd() 'This is just an event - after Add is done by FW
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)
    End Sub

    ''' <summary>
    ''' InitFields resets all fields first; InitFieldsDef then overrides selected fields with slip
    ''' defaults.
    ''' </summary>
    Public Sub BeforeAdd() 'This is just an event.Before Add is done by FW 
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
    End Sub
    ''' <summary>
    ''' Fires only when the last slip is gone, the form is not closing and no company change is in
    ''' progress.
    ''' </summary>
    Public Sub AfterDelete()
        If RecordCount() = 0 And FormIsClosing = False And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("") 'causes current record's status line to be fixed or removed

    End Sub
    Public Sub FlipForm()


    End Sub
    ''' <summary>
    ''' Only person and address fields are checked, so a slip filled in only through _Name or the
    ''' amounts counts as blank.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim str As String = (_FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal)
        If str.Trim.Length = 0 Then Return True Else Return False
    End Function


    ''' <summary>
    ''' The second name slots are cleared, because this slip holds a single name.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Firstname1 = _FirstName
        Common.AddressSnapshot.FirstName2 = ""
        Common.AddressSnapshot.LastName1 = _LastName
        Common.AddressSnapshot.LastName2 = ""
        Common.AddressSnapshot.Initial1 = _Initial
        Common.AddressSnapshot.Initial2 = ""
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

#Region "PASTE"
    ''' <summary>
    ''' _Name is not pasted. The recalculation refreshes the derived fields and saves the row.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _FirstName = Common.AddressSnapshot.Firstname1
        _LastName = Common.AddressSnapshot.LastName1
        _Initial = Common.AddressSnapshot.Initial1
        _Address1 = Common.AddressSnapshot.Address1
        _Address2 = Common.AddressSnapshot.Address2
        _City = Common.AddressSnapshot.City
        _Prov = Common.AddressSnapshot.Province
        _Postal = Common.AddressSnapshot.Postal
        _Country = Common.AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")

    End Sub
#End Region

    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the linked summary form.
        Common.RemoteClass.OpenFormRequest("T4ANRSUM", 1, -1)

    End Sub

    ''' <summary>
    ''' A value-type field, so a new instance starts with Enabled False until a recalculation fills
    ''' it.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _country As String
    End Structure
End Class
