' Provides the data-entry slip class for the OURSPARE009 table, whose rows are keyed by company
' number plus an identity column. The constructor sets up one of two modes: a hidden direct mode
' on the main connection, or a form mode on the P connection with pick list, tab stops and add
' hooks. Form callbacks such as Deactivated and PageChanging run
' DoCalculationsOnThisDataEntryForm, which validates the status, refreshes the on-screen fields,
' saves the province and country into the SS snapshot and writes the row back. The rest of the
' program hears about changes through the events declared here.
Imports DT
Imports DT.DataAccess
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.RemoteClass

Public Class OURSPARE009Slip
    Inherits OURSPARE009_Slip_Fields

    Private Loading As Boolean
    ''' <summary>
    ''' Raised with frmDataNORMAL after each recalculation, with frmDataADD after an add and with
    ''' frmDataDELETE before a delete.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the slip id and the new display name when the name shown in the pick
    ''' list changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Public Sub New(Optional ByVal isDirect As Boolean = False)
        TableName = "OURSPARE009"

        ' The identity column is also the second key part, so a row is found by company number and
        ' OURSPARE009_ID together.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARE009_ID"
        IdentityField = "OURSPARE009_ID"

        FormTitle = "Ourspare009 Slip"
        AssociatedForms.Clear()

        ' Direct mode runs InitFields before it creates the closed main connection; form mode
        ' creates the P connection first and only then initialises the fields.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.Closed)
            DTCrudx = DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            InitFields()
            ' The add hooks are wired only in form mode, so snapshot defaults reach new slips only
            ' there.
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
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

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' An empty where clause applies the IsActive update to every OURSPARE009 slip of the
        ' company.
        Dim whereClause = ""

        SetIsActiveForAllSlips_Code("Ourspare009", companyNumber, whereClause, initMode, "IsActive", "")
        ' Callers that update several tables in a row can pass True and close the P connection
        ' themselves.
        If leaveConnectionOpen = False Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub
    ' end of IsActive Processing

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' An unknown status is either replaced with "O" or makes the method return False at once,
        ' leaving the status text as it was.
        If Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") = False Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return (False)
            End If
        End If

        ' Only the codes C and A get text; for example "A" gives "AMENDED", while "O" or any other
        ' valid code gives an empty string.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select

        Return (True)
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Select Case propertyNameToUpper
            Case Else
                ' Every property gets the same setting, "X".
                Return ("X")
        End Select
    End Function

    ''' <summary>
    ''' Both known sort orders show Name1ToPrint; an unknown order shows a message but still returns
    ''' the name, so callers always get a value.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE009_ID", "NAME1TOPRINT"
                Return (_Name1ToPrint)

            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return (_Name1ToPrint)
        End Select
    End Function

    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "OURSPARE009_ID", "NAME1TOPRINT"
                Return (dr.Item("Name1ToPrint"))

            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return (dr.Item("Name1ToPrint"))
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' The default is written back to SortOrder, so the later GetPickListItemName calls see the
        ' same order.
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        Select Case SortOrder.ToUpper
            Case "OURSPARE009_ID", "NAME1TOPRINT"
                ' Single quotes in the company number are doubled, so a value like A'B becomes
                ' A''B inside the literal.
                Return ("Select Name1ToPrint,OURSPARE009_ID " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)

            Case Else
                ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return ("Select Name1ToPrint,OURSPARE009_ID " & " from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        ' The combo is rebuilt each time with two choices: entry order by identity, or order by
        ' name.
        combo.Items.Add(New SlipSortOrder(RatesConstants.TextDataEntrySequence, "OURSPARE009_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
    End Sub

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                ' Every field name maps to the same internal placeholder mapping.
                Return (New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", ""))
        End Select
    End Function

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#Region "RequiredCode"

    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber

        ' The province and country of the last recalculated slip are copied only while the
        ' snapshot is enabled, so new slips take them over within the same company and form
        ' session.
        With SS
            If .Enabled Then
                _Prov = ._Prov
                _Country = ._Country
            End If
        End With


    End Sub

    Public Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' return early while teardown runs.
        Suspended = True

        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' An unfinished slip is removed before the company switch, so it is not left under the old
        ' company.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' Turning the snapshot off stops the old company's province and country from being copied
        ' into slips of the new company.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub


    Public Sub InitOneSlip(ByVal x As OURSPARE009Slip, ByVal source As String)
        ' The status is fixed before the print fields are filled, so they are built from a valid
        ' status.
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub

    Public Sub ScanOneSlip(ByVal x As OURSPARE009Slip)
        ' populate print fields ...
        PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub FixOneSlip(ByVal x As OURSPARE009Slip)
        With x
            .isValid(True)
        End With
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Focus-loss recalculation is skipped while IgnoreLoseFocus is set; Activated clears that
        ' flag.
        If IgnoreLoseFocus Then
            Return
        End If
        If CheckForNoCurrentCompany() Then
            Return
        End If

        Dim t As New OurTimer

        t.StartTimer()
        t.RestartTimer()

        ' A suspended form or company control only logs and leaves the row untouched.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ' Once any name, address or SIN text exists, a pending cancel-add is dropped and its
        ' status note cleared.
        If blankform() = False Then
            If AutoAddAtEof = True Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no name has been recorded yet, so the first pass seeds it without
        ' raising a pick-list update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then
            ' The event fires only when the name actually changed; for example, editing the name
            ' from "A" to "B" raises ("U", id, "B") once.
            If PreviousPickListItem <> GetPickListItemName() Then PreviousPickListItem = GetPickListItemName() : RaiseEvent MaintainPicklistEvent("U", OURSPARE009_ID, PreviousPickListItem)
        End If


        isValid(True)   ' update cosmetic fields

        CheckCompanyObject(True)   ' set up , if not already there.

        If ToBeDisplayed Then
            ' The company name header is set on page 1 and again on page 2.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        ' An empty SIN hides the warning; only a non-empty SIN that fails IsValidSIN shows it.
        If _SIN.Length <> 0 And IsValidSIN(_SIN) = False Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ScanOneSlip(Me)
        ' The snapshot is refreshed on every pass, so it always holds the latest slip's province
        ' and country for BeforeAdd.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.frmDataNORMAL)

        NeedToResetTabStops = False
        ' The row is written back only after all derived fields and the display are updated.
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + t.ElapsedTimeAsString + ")")

    End Sub

    ''' <summary>
    ''' Apart from the suspended check, this method only writes log lines and changes no data.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New OurTimer

        t.StartTimer()
        t.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Return
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " + TableName + " ( " + t.ElapsedTimeAsString + ")")
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + t.ElapsedTimeAsString + ")")

    End Sub


    Public Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus acts once: the first activation after it is set clears it and skips the
        ' refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany() Then
            Return
        End If
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' The slip is reloaded from the database only when data is already loaded in the class.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(ByVal Declass As Object)
        ClearPositionIndicator()
        ' Recalculating before the commit makes the commit include the last edits on the form.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        ' AfterDelete checks FormIsClosing, so while it is set the no-more-slips message and close
        ' request are held back.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' A fresh form starts with the snapshot off, so its first new slip gets no carried-over
        ' province or country.
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.frmDataADD)
    End Sub

    Public Sub BeforeAdd()
        ' Fields are cleared first, then company and snapshot defaults are applied on top.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.frmDataDELETE)
    End Sub


    Public Sub AfterDelete()
        ' The form asks to close only when the table is empty and the delete is not part of
        ' closing or a company switch.
        If RecordCount() = 0 And FormIsClosing = False And CompanyNumberControl.CompanyNumberChanging = False Then
            ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub


    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub


    Public Sub FlipForm()
    End Sub

#End Region

#Region "CommonFormCode"

    ''' <summary>
    ''' Holds values from the last recalculated slip for use as defaults on the next added slip.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _Country As String
    End Structure


    Private SS As Snapshot

    Private Function blankform() As Boolean
        Dim s As String

        ' Name, address and SIN text is joined into one string; text made only of spaces still
        ' counts as blank.
        s = _FirstName & _LastName & _Initial & _Address1 &
        _Address2 & _SIN & _City & _Postal

        If s.Trim.Length = 0 Then
            Return (True)
        End If

        Return (False)
    End Function

    Public Overrides Sub CopyAddress()

    End Sub

    Public Overrides Sub PasteAddress()

    End Sub

#End Region

    Public Sub CodeBlock1(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the hosting form.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the summary form at page 1.
        OpenFormRequest("Ourspare009SUM", 1, -1)
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fieldName, formName As String
        Dim parts As Array
        Dim pageNumber As Integer
        Dim targetControl As Control
        Dim summary As OURSPARE009Summary
        Dim companyControl As Control
        Dim companyClass As Company

        Try
            ' The control's Tag has the form "FORM.FIELD" or "FORM.FIELD.PAGE"; for example
            ' "Company.Name1.2" opens COMPANY at page 2 and focuses field "_NAME1".
            parts = Split(sender.Tag, ".")
            formName = parts(0).ToString.ToUpper
            fieldName = parts(1).ToString.ToUpper
            ' Field controls are looked up with a leading underscore, which is added when the Tag
            ' leaves it out.
            If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
            If parts.Length = 3 Then
                pageNumber = parts(2)
            Else
                pageNumber = 1
            End If

            OpenFormRequest(formName, pageNumber, -1)

            If formName = "OURSPARE009SUM" Then
                summary = New OURSPARE009Summary(True, False)
                ' The open instance of the linked form is used to find the control to focus.
                summary = GetAssociatedDeClass(formName)
                targetControl = summary.GControl(fieldName)
                targetControl.Focus()
            ElseIf formName = "COMPANY" Then
                companyClass = New Company(True, False)
                companyClass = GetAssociatedDeClass(formName)
                companyControl = companyClass.GControl(fieldName)
                companyControl.Focus()
            End If
        Catch ex As Exception
            ' A Tag with too few parts, an unknown field or a form that failed to open all end
            ' here with one general message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class
