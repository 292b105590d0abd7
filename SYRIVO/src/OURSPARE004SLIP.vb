''' <summary>
''' Data-entry slip for the OURSPARE004 table, keyed by company number and the OURSPARE004_ID
''' identity, built on the inherited field class. The constructor picks either a hidden direct mode
''' on the DTMain connection or an interactive mode on DTMainP, which adds a picklist and add-record
''' hooks. DoCalculationsOnThisDataEntryForm is the central recalculation path: it validates the
''' status, keeps the picklist entry current, flags a bad SIN and raises DataChangedEvent before
''' UpdateRow writes the row. It also snapshots province and country into SS, and InitFieldsDef
''' copies them onto the next new slip. Activation, deactivation, navigation and closing handlers
''' commit the DTMainP connection, and deactivation recalculates first.
''' </summary>
Public Class OURSPARE004Slip
    Inherits OURSPARE004_Slip_Fields
    Dim Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Event LoadPicklistEvent()

    ''' <summary>
    ''' Carries values from the last calculated slip into the next new one. Enabled decides whether
    ''' InitFieldsDef applies them.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
    End Structure
    ''' <summary>
    ''' Enabled is set only at the end of DoCalculationsOnThisDataEntryForm. Opening and
    ''' CompanyNumberChanged2 clear it, so a freshly opened form or a new company starts without
    ''' inherited province and country.
    ''' </summary>
    Dim SS As Snapshot

    ''' <summary>
    ''' In direct mode InitFields runs before the DTMain connection is made, and in interactive mode
    ''' it runs after DTMainP is assigned. Only interactive mode enables the picklist and the
    ''' add-record handlers.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()

        TableName = "OURSPARE004"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE004_ID"
        IdentityField = "OURSPARE004_ID"
        FormTitle = "Ourspare004 Slip"
        AssociatedForms.Clear()


        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            Me.AutoAddAtEof = True
            Me.CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("") 'Programmers temporary db
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Me.InitFields()
            ' With these handlers, every add first clears the fields and then applies the snapshot
            ' defaults (BeforeAdd), and announces the new record afterwards (AfterAdd).
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd

        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Sub Setup()

        'companynumber may be blank if the company number is changed
        Me.CompanyNumber = CurrentCompanyNumber

    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)

    End Sub

    Sub Setup3()

    End Sub

    Sub PopulatePrintFieldsOnSlip()

    End Sub

    Function IsActiveSlip() As Boolean

    End Function


    ''' <summary>
    ''' Passes the "Ourspare004" table and the "IsActive" column to the shared Crud routine with an
    ''' empty where clause. The DTMainP connection is closed unless the caller asks to keep it open.
    ''' </summary>
    Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim mWhereX As String = ""
        Call Crud.SetIsActiveForAllSlips_Code("Ourspare004", companyNumber, mWhereX, initMode, "IsActive", "")
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' When fixIfInvalid is False and the status is not in the SLIPSTATUS list, the method returns
    ''' False before the status text is refreshed. With the fix enabled, FixInvalid supplies a
    ''' replacement, with "O" as the default passed to it.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' For example, "C" gives "CANCELLED", "A" gives "AMENDED", and any other code such as "O"
        ' leaves the text empty.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select

        isValid = True
    End Function
    ''' <summary>
    ''' Returns "X" for every property name, whatever is passed in.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Both supported sort orders display Name1ToPrint. An unknown sort order shows a message but
    ''' still returns the name, so the picklist keeps working.
    ''' </summary>
    Function GetPickListItemName() As String

        Select Case SortOrder.ToUpper
            Case "OURSPARE004_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return _Name1ToPrint
        End Select

    End Function

    ''' <summary>
    ''' Same rule as the field-based overload, but reads the name from a picklist query row. That
    ''' row has a Name1ToPrint column because GetPickListSql selects it.
    ''' </summary>
    Function GetPickListItemName(ByVal dr As DataRow) As String

        Select Case SortOrder.ToUpper
            Case "OURSPARE004_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select

    End Function

    Function GetPickListSql() As String

        ' An empty SortOrder is replaced with the identity column, and the change persists on the
        ' instance.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "OURSPARE004_ID", "NAME1TOPRINT"

                ' Single quotes in the company number are doubled for the SQL literal, so O'Neil
                ' becomes 'O''Neil'. SortOrder is appended as-is after ORDER BY.
                Return "Select Name1ToPrint,OURSPARE004_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                RemoteClass.ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,OURSPARE004_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

        End Select

    End Function

    ''' <summary>
    ''' The second value of each entry is the column name that GetPickListSql and
    ''' GetPickListItemName accept as a sort order.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARE004_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    ''' <summary>
    ''' Every field name falls to the same case and gets an identical "XX"/"_INTERNAL_" mapping.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Dim cm As New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
                Return cm
        End Select
    End Function

    Sub PrintThisForm()
        'Delay output until print is selected/start print immediately
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Runs from BeforeAdd after InitFields has cleared the record. Province and country are
    ''' restored only when a calculation pass has enabled the snapshot.
    ''' </summary>
    Sub InitFieldsDef()
        'InitFields is initialized before this call
        Me.CompanyNumber = CurrentCompanyNumber   'If a current company exists - Handles New Company Request
        'ENTER FIELDS TO BE SNAPSHOTTED - Implement only for VERSIONING or TEMPLATE
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If

    End Sub

    Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early while the object is being disposed.
        Suspended = True
        DisposeMe()
    End Sub
    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub
    Sub BeforeCompanyNumberChanged2()
        ' Runs before the company changes, while the old company is still current.
        DeleteIncompleteSlip()
    End Sub
    Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Repairs validity first, so the print fields are populated from a corrected status.
    ''' </summary>
    Sub InitOneSlip(ByVal x As OURSPARE004Slip, ByVal source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Sub ScanOneSlip(ByVal x As OURSPARE004Slip)
        PopulatePrintFieldsOnSlip()
    End Sub
    Sub FixOneSlip(ByVal x As OURSPARE004Slip)
        x.isValid(True)
    End Sub

    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Recalculation is skipped while focus loss is being ignored, when no company is selected,
        ' or when this slip or the company control is suspended.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim mt As New OurTimer
        mt.StartTimer()
        mt.RestartTimer()

        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & (TableName) & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & (TableName) & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Once an auto-added record holds data in any of the fields that blankform checks, the
        ' pending cancel-add status note is cleared.
        If Not blankform() Then 'Not New
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()
        ' "!@!" marks that no item name has been recorded yet. Seeding it here keeps the first
        ' pass from raising a picklist update.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        ' The picklist is told to update ("U") this slip's entry only when its display name has
        ' actually changed since the last pass.
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
                RaiseEvent MaintainPicklistEvent("U", OURSPARE004_ID, PreviousPickListItem)
            End If
        End If

        isValid(True)

        CheckCompanyObject(True)
        ' The company name is written to two CompanyNameH controls, instances 1 and 2.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' An empty SIN hides the warning, and only a non-empty SIN that fails IsValidSIN shows it.
        If _SIN.Length <> 0 And Not IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ScanOneSlip(Me)

        ' The snapshot is taken after validation, so the next new slip inherits this slip's
        ' province and country.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.CalculateEvent)

        NeedToResetTabStops = False
        ' The row is written last, after all derived values and events are settled.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & (TableName) & " ( " & mt.ElapsedTimeAsString & ")")
    End Sub


    ''' <summary>
    ''' Has no dependent data to update. Apart from the suspension check, it only logs its entry, an
    ''' unexpected-call note and its exit.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim mt As New OurTimer
        mt.StartTimer()
        mt.RestartTimer()
        If (Common.CompanyNumberControl.Suspended Or Suspended) Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & (TableName) & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & (TableName) & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & (TableName) & " ( " & mt.ElapsedTimeAsString & ")")

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & (TableName) & " ( " & mt.ElapsedTimeAsString & ")")
    End Sub

    Sub Activated(ByVal declass As Object)
        ' A pending IgnoreLoseFocus flag is consumed once, and that activation skips the position
        ' and data refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculating before the commit makes the committed row include the derived values.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Sub Closing()
        ' AfterDelete checks FormIsClosing, so setting it before DeleteIncompleteSlip stops the
        ' no-more-slips message and close request while closing.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Sub Opening()
        ' The form starts without snapshot defaults and with its tab stops flagged for reset.
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.AfterAddEvent)
    End Sub

    Sub BeforeAdd()
        ' The order matters: InitFields clears the typed values, and only then does InitFieldsDef
        ' apply company and snapshot defaults.
        InitFields()  'Reset fields if user has been typing in a new record
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.BeforeDeleteEvent)
    End Sub
    Sub AfterDelete()
        ' The form closes itself only when a user deletion leaves no records, not during closing
        ' or a company change.
        If RecordCount() = 0.0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    Sub PageChanging()
        Call DoCalculationsOnThisDataEntryForm("")
    End Sub
    Sub FlipForm()

    End Sub

    Private Function blankform() As Boolean
        '8 fields that can be overwritten
        Dim fieldstoCheck As String

        ' The eight fields are joined and trimmed, so a record holding only spaces counts as
        ' blank, while any single character, such as an initial, makes it non-blank.
        fieldstoCheck = _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal

        If fieldstoCheck.Trim().Length = 0 Then
            Return True
        Else
            Return False
        End If


    End Function

    Public Overrides Sub CopyAddress()

    End Sub

    Public Overrides Sub PasteAddress()

    End Sub


    Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'This is the close button on the programmers window
        Me.VBForm.close()
    End Sub

    ''' <summary>
    ''' Opens the first instance of the Ourspare004SUM form.
    ''' </summary>
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call RemoteClass.OpenFormRequest("Ourspare004SUM", 1, -1)
    End Sub

    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The sender's Tag has the form "FORM.FIELD[.YEAR]". For example, "Company.Name1.2"
            ' opens COMPANY for year 2 and focuses _NAME1.
            Dim tag As Array = Split(sender.Tag, ".")
            Dim formcalled As String = (tag(0).ToString().ToUpper)
            Dim fieldHighLight As String = (tag(1).ToString().ToUpper)
            If Not fieldHighLight.StartsWith("_") Then
                fieldHighLight = "_" & fieldHighLight
            End If
            Dim yr As Integer
            ' The year defaults to 1 without a third part. A non-numeric year, a missing field
            ' part or a control that cannot be found throws an exception, which ends in the
            ' message box below.
            If tag.Length = 3 Then
                yr = tag(2)
            Else
                yr = 1
            End If
            Call RemoteClass.OpenFormRequest(formcalled, yr, -1)
            If formcalled = "OURSPARE004SUM" Then
                Dim Slip As New OURSPARE004Summary(True, False)
                ' The form instance opened above is fetched, and the focus is moved to the named
                ' control on it.
                Slip = GetAssociatedDeClass(formcalled)
                Dim sum_control As Control
                sum_control = Slip.GControl(fieldHighLight)
                sum_control.Focus()

            ElseIf formcalled = "COMPANY" Then
                Dim Slip As New Company(True, False)
                Slip = GetAssociatedDeClass(formcalled)
                Dim sum_control As Control
                sum_control = Slip.GControl(fieldHighLight)
                sum_control.Focus()
            End If


        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
