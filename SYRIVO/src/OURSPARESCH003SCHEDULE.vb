' Data-entry slip for the OURSPARESCH003 table, keyed by company number plus an identity ID, built
' on the inherited field class. The constructor picks a hidden direct mode on DTMain or an
' interactive mode on DTMainP with a pick list and add handlers. Form lifecycle hooks (Activated,
' Deactivated, Closing, BeforeNavigate, PageChanging) funnel into
' DoCalculationsOnThisDataEntryForm and commit the connection. That method keeps the pick list in
' step, refreshes the display, raises DataChangedEvent and writes the row. Pick-list text and SQL
' depend on SortOrder, which only recognises the identity and Issuer columns.
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports Common.RemoteClass
Imports DT.DataAccessInterface

Public Class OURSPARESCH003SCHEDULE
    Inherits OURSPARESCH003_Schedule_Fields

    Private Loading As Boolean
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    ''' <summary>
    ''' Raised with Modify after each recalculation pass, with Add after an add and with Delete
    ''' before a delete, always passing this slip's table name.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the current identity and the new Issuer text whenever the pick-list
    ''' name differs from the last one recorded.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Read in InitFieldsDef and reset to False by Opening, CompanyNumberChanged2 and every
    ''' recalculation pass; this class never sets it True.
    ''' </summary>
    Private SS As Snapshot


    ''' <summary>
    ''' KeyCount of 2 matches the two key names set below, and the identity column doubles as the
    ''' second key.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "OURSPARESCH003"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARESCH003_ID"
        IdentityField = "OURSPARESCH003_ID"
        FormTitle = "OURSPARESCH003 Slip"
        AssociatedForms.Clear()

        ' Direct mode creates its connection after InitFields, uses DTMain, stays hidden and wires
        ' no add handlers. Interactive mode opens DTMainP with an empty argument and then
        ' initialises fields.
        If isDirect Then
            AutoAddAtEof = False 'lets you know if the ad button does a before navigate
            ToBeDisplayed = False
            InitFields()
            CreateTaxSlipConnection()
            DTCrudx = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)

            AutoAddAtEof = True 'lets you know if the ad button does a before navigate
            CanHavePickList = True
            CreateTaxSlipConnectionP("")
            DTCrudx = DTMainP
            InitFields()
            ' Only interactive instances reset fields before an add and raise DataChangedEvent
            ' after it.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Sub Setup3()
    End Sub


#Region " PRINT FORMS "

    Sub PopulatePrintFieldsOnSlip()
    End Sub

    Public Function IsActiveSlip() As Boolean
        Return (True)
    End Function


    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
    End Sub


    Public Sub InternalCalcuations()
    End Sub


    Sub ZeroTotals()
    End Sub

    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return (True)
    End Function

    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return ("X")
    End Function

#End Region

#Region " COMMON "
    ''' <summary>
    ''' Both accepted sort orders yield Issuer. Any other sort order shows a message box and still
    ''' falls through to Issuer, so callers always get Issuer text.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARESCH003_ID", "ISSUER"
                Return (_Issuer)
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
        End Select
        Return (_Issuer)
    End Function
    ''' <summary>
    ''' Row form of the method above. It reads the Issuer column, which the query from
    ''' GetPickListSql always selects.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARESCH003_ID", "ISSUER"
                Return (dr("Issuer"))
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
        End Select
        Return (dr("Issuer"))
    End Function

    ''' <summary>
    ''' An empty SortOrder is defaulted to the identity field and stored on the instance, so later
    ''' calls see it as set.
    ''' </summary>
    Function GetPickListSql() As String
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        Select Case SortOrder.ToUpper
            Case "OURSPARESCH003_ID", "ISSUER"
                ' Quotes in the company number are doubled, so A'B becomes 'A''B'. An unrecognised
                ' sort order shows a message and then returns this same query.
                Return ("Select Issuer,OURSPARESCH003_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
        End Select
        Return ("Select Issuer,OURSPARESCH003_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)

    End Function

    ''' <summary>
    ''' The value half of each entry matches one of the two sort orders that the pick-list methods
    ''' accept.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARESCH003_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Issuer", "Issuer"), "Issuer"))
    End Sub

    ''' <summary>
    ''' Matching ignores case through ToString.ToUpper. For example, "slips" maps to the
    ''' _SCHEDULECOUNT_ column filtered by isactive, and any name other than PAYMENTS or SLIPS maps
    ''' to _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return (New CalculationMappings("Oursparesch003", "payments", ""))
            Case "SLIPS"
                Return (New CalculationMappings("Oursparesch003", "_SCHEDULECOUNT_", "isactive"))
            Case Else
                Return (New CalculationMappings("Oursparesch003", "_INTERNAL_", ""))
        End Select
    End Function

    Sub PrintThisForm()


    End Sub

    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Called after InitFields in BeforeAdd, so a new slip always belongs to the currently selected
    ''' company.
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set first so any recalculation or dependent update triggered during disposal
    ''' returns early.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub


    ''' <summary>
    ''' Runs before the company switch so a half-entered slip is removed while it still belongs to
    ''' the old company.
    ''' </summary>
    Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

#End Region

#Region " Recalculate Dependent Fields / Sub forms "
    ''' <summary>
    ''' The guards run in order: a pending lose-focus skip, no current company, then suspension.
    ''' Each one returns without writing the row.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Return
        End If
        If CheckForNoCurrentCompany() Then
            Return
        End If

        Dim tmr As New OurTimer : tmr.StartTimer()
        tmr.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        ' A non-blank Issuer means a pending add was kept rather than cancelled, so the cancel
        ' flag and its status note are cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("") ' Cancelled an add
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks an unseeded value. The first pass only records the name; for example, a
        ' later change of Issuer from "A" to "B" with the pick list on raises one "U" event.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", OURSPARESCH003_ID, GetPickListItemName)
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ShowRequiredTip()

        ' Its result is ignored here; the call is made only for its fix-up argument.
        isValid(True)

        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.Modify)
        SS.Enabled = False
        ' The row is written after DataChangedEvent is raised, so listeners run before UpdateRow.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' DoCalculationsOnThisDataEntryForm applies its own guards and already calls UpdateRow, so the
    ''' row is written again afterwards.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim tmr As New OurTimer : tmr.StartTimer()
        tmr.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)


        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus works as a one-shot flag: it is consumed here and skips this refresh. While
    ''' it is set, DoCalculationsOnThisDataEntryForm also returns early.
    ''' </summary>
    Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return  ' refreshes display which is not required
        End If
        If CheckForNoCurrentCompany() Then
            Return
        End If
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Recalculation comes before the commit so the committed data includes the latest edits.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()           ' probably not useful in this situation
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete does not show the
    ''' no-more-slips message or request a second close.
    ''' </summary>
    Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub


    Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.Add)
    End Sub


    Sub BeforeNavigate()
        CommitTaxSlipConnectionP(False)
    End Sub

    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.Delete)
    End Sub

    ''' <summary>
    ''' The message and close request happen only when the last slip is gone during ordinary use,
    ''' not while closing or switching companies.
    ''' </summary>
    Sub AfterDelete()
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub



    Sub FlipForm()

    End Sub
#End Region

    ''' <summary>
    ''' A slip counts as blank when Issuer is empty or only whitespace.
    ''' </summary>
    Private Function blankform() As Boolean
        If _Issuer.Trim.Length = 0 Then
            Return (True)
        End If
        Return (False)
    End Function

    Public Overrides Sub CopyAddress()

    End Sub

    Public Overrides Sub PasteAddress()

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' The sender's Tag is split on dots as form.field or form.field.instance. "abc.total.2" gives
    ''' form ABC, index _TOTAL and instance 2, while "abc.total" gives instance 1. A tag without a
    ''' dot or a non-numeric instance lands in the Catch and shows the message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim data As Array, form, index As String, instance As Integer

        Try
            data = Split(sender.Tag, ".")
            form = data(0).ToString.ToUpper
            index = data(1).ToString.ToUpper
            If Not index.StartsWith("_") Then
                index = "_" & index
            End If
            If data.Length = 3 Then
                instance = data(2)
            Else
                instance = 1
            End If
            OpenFormRequest(form, instance, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
