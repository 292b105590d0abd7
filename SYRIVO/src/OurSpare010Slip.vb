''' <summary>
''' Data-entry slip class for the OURSPARE010 table, built on a fields base class and driven by
''' framework hooks such as Opening, Activated, Deactivated, PageChanging, Closing and the add and
''' delete callbacks. The constructor chooses between a hidden direct mode on the main connection
''' and an interactive mode on the P connection, which adds picklist support and add handlers.
''' Deactivated and PageChanging run DoCalculationsOnThisDataEntryForm. That method validates the
''' status, refreshes the company name and the SIN warning, records a Prov/Country snapshot,
''' redraws, raises DataChangedEvent and writes the row back. InitFieldsDef reuses that snapshot to
''' prefill a newly added slip, and Opening and CompanyNumberChanged2 clear it.
''' </summary>
Public Class OURSPARE010Slip
    Inherits OURSPARE010_Slip_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised by DoCalculationsOnThisDataEntryForm with mode "U", the slip's identity value and the
    ''' new display name when the name shown in the picklist has changed.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

#Region "Snapshot"
    ''' <summary>
    ''' Values kept from the last calculated slip. Enabled tells InitFieldsDef whether _Prov and
    ''' _Country may be copied into a new slip.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure

    Private SS As Snapshot

#End Region

    ''' <summary>
    ''' With isDirect True the instance is hidden, never auto-adds and uses the main connection, and
    ''' InitFields runs before that connection is created. Otherwise it uses the P connection with
    ''' picklist and background update, and InitFields runs after DTCrudx is set.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)


        MyBase.New()
        TableName = "OURSPARE010"
        ' Rows are keyed by company and identity, and the identity column also serves as the
        ' second key.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE010_ID"
        IdentityField = "OURSPARE010_ID"
        FormTitle = "Ourspare010 Slip"
        AssociatedForms.Clear()

        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else

            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            ' The add handlers are wired only in interactive mode, so a direct instance never
            ' resets fields or raises Added around an add.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)

    End Sub

    Sub Setup3()
        'nothing to do but required for framework 
    End Sub

    Public Sub PopulatePrintFieldsOnSlip()

    End Sub

    Public Function IsActiveSlip() As Boolean

    End Function
    ''' <summary>
    ''' Delegates to SetIsActiveForAllSlips_Code with this table name, an empty security clause,
    ''' "IsActive" and the given init mode. The P connection is closed afterwards unless
    ''' leaveConnectionOpen is True.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim securityClause As String = ""
        SetIsActiveForAllSlips_Code("Ourspare010", companyNumber, securityClause, initMode, "IsActive", "")

        If Not leaveConnectionOpen Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If

    End Sub

    ''' <summary>
    ''' A status missing from the SLIPSTATUS list makes this return False, unless fixIfInvalid is
    ''' set, in which case FixInvalid replaces it and "O" is passed as the fallback. The status text
    ''' is then derived: "C" gives CANCELLED, "A" gives AMENDED, and anything else, "O" included,
    ''' gives blank. Every path that reaches the end returns True.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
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

    ''' <summary>
    ''' Every property gets the same tab-stop setting "X".
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"

    End Function

    ''' <summary>
    ''' Both overloads return the print name for either accepted sort order. An unknown SortOrder
    ''' shows a message but still returns the name.
    ''' </summary>
    Function GetPickListItemName() As String

        Select Case SortOrder.ToUpper
            Case "OURSPARE010_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                Common.RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName)
                Return _Name1ToPrint
        End Select

    End Function
    ''' <summary>
    ''' Same rule as the overload above, but reads Name1ToPrint from a picklist row instead of from
    ''' this slip's field.
    ''' </summary>
    Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE010_ID", "NAME1TOPRINT"
                Return CStr(dr("Name1ToPrint"))
            Case Else
                Common.RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName)
                Return CStr(dr("Name1ToPrint"))
        End Select

    End Function

    ''' <summary>
    ''' An empty SortOrder is set to the identity field here, so calling this also fixes the sort
    ''' state. Single quotes in CompanyNumber are doubled before it is embedded. An unknown order
    ''' shows a message and still builds the same query ordered by that value.
    ''' </summary>
    Function GetPickListSql() As String
        If SortOrder = "" Then SortOrder = IdentityField
        Select Case SortOrder.ToUpper
            Case "OURSPARE010_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,OURSPARE010_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                Common.RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName)
                Return "Select Name1ToPrint,OURSPARE010_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

    End Function

    ''' <summary>
    ''' Each entry pairs display text with a column name, matching the two sort orders that
    ''' GetPickListSql accepts.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "OURSPARE010_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    ''' <summary>
    ''' Every field name, whatever its value, maps to "XX" and "_INTERNAL_".
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_")
        End Select

    End Function

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Example: after a calculated slip with Prov "ON", a new slip added through BeforeAdd starts
    ''' with Prov "ON". After Opening or a company change, Enabled is False and the prov and country
    ''' values left by InitFields stand.
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before teardown, so DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit early while the object is disposed.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip()
    End Sub
    Sub Reverting()

    End Sub

    Sub BeforeCompanyNumberChanged2()
        'if there is a slip add in progress 
        'delete it without warning 
        DeleteIncompleteSlip()
    End Sub
    ''' <summary>
    ''' The snapshot is dropped so that province and country from the previous company are not
    ''' carried into slips of the new one, and then the picklist is reloaded.
    ''' </summary>
    Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    'Does what it can for any slip
    Sub InitOneSlip(ByVal x As OURSPARE010Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Sub ScanOneSlip(ByVal x As OURSPARE010Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Sub FixOneSlip(ByVal x As OURSPARE010Slip)
        x.isValid(True)
    End Sub

    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' While IgnoreLoseFocus is set, the whole recalculation is skipped. Activated clears the
        ' flag.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim u As New Common.OurTimer
        u.StartTimer()

        u.RestartTimer()
        ' Exits with only a debug line while the company control or this slip is suspended, for
        ' example after Dispose.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once any name, address, SIN, city or postal field holds non-blank text, a pending
        ' cancel-add note is cleared. blankform joins the eight fields and trims them to decide
        ' this.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks a picklist name not yet captured. The first pass only stores the name and
        ' raises no event.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        ' Example: the name changes from "A" to "B" while the picklist is on, so the stored name
        ' becomes "B" and MaintainPicklistEvent("U", id, "B") is raised once.
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE010_ID, PreviousPickListItem)
            End If
        End If

        isValid(True)

        CheckCompanyObject(True)

        'keep the companyname updated 
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)        '' this catches those forms that have controls on two tabs 
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' An empty SIN hides the warning. Only a non-empty SIN that fails IsValidSIN shows it.
        If _SIN.Length <> 0 And Not Common.Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True)
        Else
            UControlByElmName("INVALIDSIN", "visible", False)
        End If

        ScanOneSlip(Me)

        '' Set the snapshot
        SS.Enabled = True
        ' The snapshot is taken after validation and the scan, so the next add inherits this
        ' slip's current province and country.
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Calculated)

        NeedToResetTabStops = False

        ' The row is written after listeners were notified and the tab-stop flag was cleared.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & u.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Performs no data work. Apart from the suspended exit, it only logs entry, an unexpected-call
    ''' line and exit.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim u As New Common.OurTimer
        u.StartTimer()

        u.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & u.ElapsedTimeAsString & ")")

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & u.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' A pending IgnoreLoseFocus is consumed by the first activation, which then does nothing else.
    ''' Later activations reload from the database once data is loaded.
    ''' </summary>
    Sub Activated(ByVal declass)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Recalculation runs UpdateRow before the commit, so edits on the current slip are included in
    ''' it.
    ''' </summary>
    Sub Deactivated(ByVal declass)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete neither shows the
    ''' no-more-slips message nor requests a close during closing.
    ''' </summary>
    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
        DeleteIncompleteSlip()

    End Sub

    Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub

    ''' <summary>
    ''' A freshly opened form starts without inherited defaults, and tab stops are reset until the
    ''' next recalculation clears the flag.
    ''' </summary>
    Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Added)

    End Sub
    ''' <summary>
    ''' The order matters: InitFields sets the base defaults, and InitFieldsDef then overrides the
    ''' company and applies the snapshot.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    ''' <summary>
    ''' Listeners are told about the deletion before it happens.
    ''' </summary>
    Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Deleted)
    End Sub

    ''' <summary>
    ''' When the last slip is deleted outside closing or a company change, the user is told, and the
    ''' host is asked to close this form.
    ''' </summary>
    Sub AfterDelete()
        If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips)
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()

    End Sub

    Private Function blankform() As Boolean

        Dim x As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        If x.Trim.Length = 0 Then
            Return True
        Else
            Return False
        End If

    End Function


    Public Overrides Sub CopyAddress()
    End Sub
    Public Overrides Sub PasteAddress()
    End Sub

    Sub CodeBlock1(sender As System.Object, e As System.EventArgs)
    End Sub

    Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("Ourspare010SUM", 1)
    End Sub
    ''' <summary>
    ''' The sender Tag has the form FORM.FIELD or FORM.FIELD.INSTANCE. For example,
    ''' "Company.Name1.2" gives frm "COMPANY", fld "_NAME1" and instance 2. The form is opened, its
    ''' associated class is fetched, and that field's control is focused. Any failure, such as a
    ''' short Tag or a missing control, shows the information message instead.
    ''' </summary>
    Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try
            Dim fld As String
            Dim frm As String
            Dim ary As Array = Split(sender.Tag, ".")
            frm = ary(0).ToString.ToUpper
            fld = ary(1).ToString.ToUpper
            If Not fld.StartsWith("_") Then
                fld = "_" & fld
            End If

            Dim appInstance As Integer

            If ary.Length = 3 Then
                ' The third Tag part is converted to Integer here, and a non-numeric value falls
                ' into the Catch.
                appInstance = ary(2)
            Else
                appInstance = 1
            End If

            Common.RemoteClass.OpenFormRequest(frm, appInstance)

            If frm = "OURSPARE010SUM" Then
                Dim J As New OURSPARE010Summary(True) 'normally direct 
                J = GetAssociatedDeClass(frm)
                Dim ctl1 As Control = J.GControl(fld)
                ctl1.Focus()
            ElseIf frm = "COMPANY" Then
                Dim K As New Company(True) 'normally direct 
                K = GetAssociatedDeClass(frm)
                Dim ctl2 As Control = K.GControl(fld)
                ctl2.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

End Class
