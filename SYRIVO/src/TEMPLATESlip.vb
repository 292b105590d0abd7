' Runs a data-entry slip for the TEMPLATE table, keyed by company number and TEMPLATE_ID. The
' constructor chooses between a hidden direct instance and a displayed instance with add handlers
' and a picklist. Edits flow through DoCalculationsOnThisDataEntryForm, which validates the slip
' status, refreshes display indicators, records province and country in the SS snapshot, raises
' DataChangedEvent and writes the row. The snapshot is cleared on Opening and on a company change.
' BeforeAdd uses it through InitFieldsDef to pre-fill new slips. The lifecycle handlers commit the
' connection on deactivation, navigation and closing, and GetPickListSql and GetPickListItemName
' share SortOrder.
Imports SYRIVO.Lists
Imports Common.Strings
Imports Common.Dates
Imports Common.Validation
Imports Common.Utilities
Imports Common.Forms
Imports Common.Screen
Imports Common.Constants
Imports Common.Globals
Imports Common
Imports Common.Numbers
Imports DT.DataAccess
Imports SYRIVO.SharedMain
Imports SYRIVO.AppMain
Imports SYRIVO.CRSScreen
Imports SYRIVO.My.Excel

Public Class TEMPLATESlip : Inherits Template_Slip_Fields
        Private Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As System.Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Holds the province and country from the last completed recalculation; Enabled tells
    ''' InitFieldsDef whether those values may be copied into a new slip.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
    End Structure
    Private SS As Snapshot

    ''' <summary>
    ''' The direct path makes a hidden instance that does not auto-add and uses the DTMain
    ''' connection. The displayed path uses DTMainP and wires BeforeAdd and AfterAdd, so defaulting
    ''' and insert notifications happen only for displayed instances.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False)
        MyBase.New()
        TableName = "TEMPLATE"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "TEMPLATE_ID"
        IdentityField = "TEMPLATE_ID"
        FormTitle = "Template Slip"
        Me.AssociatedForms.Clear()


        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection()
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            Me.AutoAddAtEof = True
            CanHavePickList = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            InitFields()
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(deDriver As Object, str As String)


    End Sub
    Public Sub Setup3()

    End Sub
    Public Sub PopulatePrintFieldsOnSlip()
    End Sub
    Public Function IsActiveSlip() As Boolean

    End Function

    ''' <summary>
    ''' Delegates to the shared routine with the "Template" label and the "IsActive" column, then
    ''' closes the P connection unless the caller asks to keep it open for further work.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        SetIsActiveForAllSlips_Code("Template", companyNumber, "", initMode, "IsActive", "")
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub


    ''' <summary>
    ''' Returns False only when the status is not in the SLIPSTATUS list and fixIfInvalid is off; in
    ''' that case the status text is left unchanged. With fixing on, FixInvalid is called with "O"
    ''' and the result replaces the status.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        If Not Lists.IsValidListItem(Me._SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                Me._SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If

        ' Derives the display text from the status: "C" gives "CANCELLED", "A" gives "AMENDED",
        ' and any other code, including "O", gives an empty string.
        Select Case Me._SlipStatus
            Case "C"
                Me._SlipStatusText = "CANCELLED"
            Case "A"
                Me._SlipStatusText = "AMENDED"
            Case Else
                Me._SlipStatusText = ""
        End Select



        Return True
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String

        ' Every property name gets the same "X" setting.
        Return "X"
    End Function

    ''' <summary>
    ''' Both recognised sort orders show Name1ToPrint; an unrecognised one shows a message but still
    ''' returns the name, so callers always get a value.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "TEMPLATE_ID", "NAME1TOPRINT"
                Return Me._Name1ToPrint
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return Me._Name1ToPrint
        End Select
    End Function
    Public Function GetPickListItemName(dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "TEMPLATE_ID", "NAME1TOPRINT"
                Return dr("Name1ToPrint")
            Case Else
                ShowMessageBox("Invalid GetPicklistItemName - " & TableName, "")
                Return dr("Name1ToPrint")
        End Select

    End Function
    ''' <summary>
    ''' An empty SortOrder defaults to the identity field before being appended as the ORDER BY
    ''' column. The company number has its single quotes doubled, so a value A'1 is sent as A''1.
    ''' </summary>
    Public Function GetPickListSql() As String
        If Me.SortOrder = "" Then
            Me.SortOrder = Me.IdentityField
        End If
        Select Case SortOrder.ToUpper
            Case "TEMPLATE_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,TEMPLATE_ID " & " from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' " & "order by  " & Me.SortOrder
            Case Else
                ShowMessageBox("Invalid GetPicklistSql - " & TableName, "")
                Return "Select Name1ToPrint,TEMPLATE_ID " & " from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' " & "order by  " & Me.SortOrder
        End Select
    End Function

    ''' <summary>
    ''' The two stored values match the sort orders accepted by GetPickListSql and
    ''' GetPickListItemName.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "TEMPLATE_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))


    End Sub

    ''' <summary>
    ''' Every field name, whatever its case, maps to the same "XX"/"_INTERNAL_" mapping.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Globals2.CalculationMappings("XX", "_INTERNAL_", "")

        End Select

    End Function
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Called after InitFields when a slip is added. If a recalculation has run since opening,
    ''' province and country carry over; for example, after editing a slip with _Prov "ON", the new
    ''' slip starts with "ON".
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = Globals.CurrentCompanyNumber
        If SS.Enabled Then
            _Prov = SS._Prov
            _Country = SS._Country
        End If

    End Sub

    Public Sub Dispose()


        ' Set before DisposeMe so that recalculations triggered during teardown exit at the
        ' Suspended check.
        Suspended = True
        DisposeMe()

    End Sub

    Public Sub Revert()
        Me.RevertSlip(False)

    End Sub
    Public Sub Reverting()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' Disabling the snapshot stops one company's province and country from pre-filling slips of
    ''' the next company.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Fixing comes first so that the status and its text are already valid when ScanOneSlip runs.
    ''' </summary>
    Public Sub InitOneSlip(x As TEMPLATESlip, source As String)
        x.FixOneSlip(x)
        x.ScanOneSlip(x)
    End Sub
    Public Sub ScanOneSlip(x As TEMPLATESlip)
        PopulatePrintFieldsOnSlip()


    End Sub
    Public Sub FixOneSlip(x As TEMPLATESlip)
        x.isValid(True)


    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' While IgnoreLoseFocus is set, no recalculation or row update happens; Activated is what
        ' clears the flag.
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim ST As New OurTimer
        ST.StartTimer()
        ST.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter " & "DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        End If


        ' Once any name, address, city, postal or _SIN field has content, a pending cancel-add is
        ' withdrawn and its status note cleared.
        If Not Me.blankform Then

            If Me.AutoAddAtEof Then
                If Me.PotentialCancelAdd Then
                    SetStatusNote("")
                    Me.PotentialCancelAdd = False

                End If
            End If


        End If
        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no picklist item has been recorded yet, so the current name is taken as
        ' the starting value.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()

        End If

        If PickListOn Then
            If Not PreviousPickListItem = GetPickListItemName() Then
                PreviousPickListItem = GetPickListItemName()
            End If

        End If
        ' Repairs the status before the display is refreshed and the row is written, so an invalid
        ' status is never saved.
        isValid(True)
        CheckCompanyObject(True)


        If ToBeDisplayed Then

            ' The company name is written to the CompanyNameH control at index 1 and at index 2.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        End If
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        End If

        ' The INVALIDSIN indicator shows only for a non-empty _SIN that fails the check; an empty
        ' _SIN hides it.
        If _SIN.Length <> 0 And Not Globals.IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)

        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        ScanOneSlip(Me)


        ' The snapshot is taken after the scan so that it reflects the final values that
        ' InitFieldsDef will reuse.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Country = _Country

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Update)

        NeedToResetTabStops = False
        ' The row is written last, after listeners have been notified of the update.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit " & "DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ST.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Only logs entry and exit; reaching the body is recorded as an unexpected call.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Globals3.ActionType)

        Dim ST As New OurTimer
        ST.StartTimer()
        ST.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter " & "UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        End If


        ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & ST.ElapsedTimeAsString & ")")

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit " & "UpdateDependentData " & TableName & " ( " & ST.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(declass As Object)
        ' IgnoreLoseFocus is consumed here: one activation is skipped and the flag is cleared for
        ' the next one.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If


        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If


    End Sub
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' this may have been done during events after our Calculation completed
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        ' Setting FormIsClosing stops AfterDelete from prompting or requesting a close while the
        ' form is already closing.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()

    End Sub
    Public Sub BeforeNavigate()
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Insert)
    End Sub

    Public Sub BeforeAdd()

        ' Base initialisation runs before the defaults so that the carried-over province and
        ' country are not overwritten.
        InitFields()
        InitFieldsDef()

    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)
    End Sub
    Public Sub AfterDelete()
        ' Deleting the last record shows a message and asks the host to close, unless the form is
        ' closing or the company number is changing.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)

        End If

    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()

    End Sub

    Private Function blankform() As Boolean
        ' Concatenates eight fields and trims the result; for example, only _City "  " with all
        ' else empty trims to length 0 and counts as blank.
        If (Me._FirstName & Me._LastName & Me._Initial & Me._Address1 & Me._Address2 & Me._SIN & Me._City & Me._Postal).Trim.Length = 0 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub CopyAddress()

    End Sub

    Public Overrides Sub PasteAddress()

    End Sub


    Public Sub CodeBlock1(sender As System.Object, e As System.EventArgs)


    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()

    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("TemplateSUM", 1, -1)
    End Sub


    ''' <summary>
    ''' Reads a Tag of the form FORM.Control or FORM.Control.page. For example, "company.name1.2"
    ''' gives "COMPANY", "_NAME1" and page 2. The form is opened, then the named control on the
    ''' associated instance is focused. A Tag with fewer than two parts, a non-numeric page or a
    ''' missing control throws, and the catch turns that into an information message.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)


        Try
            Dim Temp As Array = Split(CStr(sender.Tag), ".")
            Dim ff As String = Temp(0).ToString.ToUpper
            Dim cn As String = Temp(1).ToString.ToUpper
            ' Control names are looked up with a leading underscore, which is added when the Tag
            ' omits it.
            If Not cn.StartsWith("_") Then cn = "_" & cn
            Dim ln As Integer
            If Temp.Length = 3 Then
                ln = CInt(Temp(2))
            Else
                ln = 1
            End If

            OpenFormRequest(ff, ln, -1)

            If ff = "TEMPLATESUM" Then
                Dim tD As TEMPLATESummary = New TEMPLATESummary(True, False)
                ' The instance whose control gets focus is the one associated with the form just
                ' opened, fetched by form name.
                tD = CType(GetAssociatedDeClass(ff), TEMPLATESummary)
                Dim aControl As Control = CType(tD.GControl(cn), Control)
                aControl.Focus()
            ElseIf ff = "COMPANY" Then
                Dim tD As Company = New Company(True, False)
                tD = CType(GetAssociatedDeClass(ff), Company)
                Dim aControl As Control = CType(tD.GControl(cn), Control)
                aControl.Focus()

            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)

        End Try


    End Sub


End Class
