''' <summary>
''' Maintains the one R11SUM row for a company, keyed only by CompanyNumber, as a form-backed data
''' class built on R11_Summary_Fields. The constructor picks the connection. Hidden "direct"
''' instances use either the persistent or the normal connection. Displayed instances always use the
''' persistent connection, update on a background worker, and re-initialise fields before an add.
''' Most edits funnel into DoCalculationsOnThisDataEntryForm, which validates, refreshes the company
''' name and display, raises DataChangedEvent and writes the row with UpdateRow. Deactivated and
''' Closing then commit the persistent connection, and the SS snapshot flag is cleared on opening,
''' on a company change and after each calculation pass.
''' </summary>
Public Class R11Summary
    Inherits R11_Summary_Fields


#Region " Define Events "
    ''' <summary>
    ''' Raised in the shown code only by DoCalculationsOnThisDataEntryForm, always with
    ''' ActionType.changing and this class's TableName.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region ' Define Events

    Dim Loading As Boolean

#Region " Setup "

    ' ----------------------------------------------------------------------------------------------------
    ' Begin Standard Code
    ' ----------------------------------------------------------------------------------------------------

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "R11SUM"
        ' With KeyCount at 1, a row is located by CompanyNumber alone.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R11SUM_ID"
        FormTitle = "R11 Summary"
        AutoAddAtEof = False
        ' Fields are reset before the connection is chosen, so a new instance never starts with
        ' values left from a previous row.
        InitFields()

        AssociatedForms.Clear()

        ' Direct instances are hidden and get no add hooks or background updating;
        ' isDirectPersistent only chooses which connection and main object back DTCrudx.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP

            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Displayed instances always share the persistent connection, which Deactivated and
            ' Closing later commit.
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' BeforeAdd runs InitFields then InitFieldsDef, so every added row starts empty but
            ' bound to the current company.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Ties this instance to whichever company is current when Setup is called.
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    '------------------------------------------------------------------------------
    '   Purpose:    Interanal Calcs
    '
    '   Parameters: None
    '
    '   Returns:    Nothing
    '
    '   Notes:      This method should not be called directly - called internally
    '               by DoCalculationsOnThisDataEntryForm().
    '------------------------------------------------------------------------------
    Public Sub InternalCalcuations()
    End Sub

    Public Sub ZeroTotals()
    End Sub

    '------------------------------------------------------------------------------
    '   Purpose:    Validate
    '
    '   Parameters: optional fix it
    '
    '   Returns:    True if valid, false if invalid
    '
    '   Notes:      Clean-up or correct fields here.
    '------------------------------------------------------------------------------
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns "X" for every property name, so no field gets a per-field tab stop setting.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    '------------------------------------------------------------------------------
    '   Purpose:    CalculationMappings  
    '
    '   Parameters: fieldName
    '
    '   Returns:    Nothing
    '
    '------------------------------------------------------------------------------
    Public Function CalculationMappings(ByVal fieldName) As Global.Common.Globals2.CalculationMappings

        Dim y As Common.Globals2.CalculationMappings

        ' Matching is case-insensitive because of ToUpper, so "slips" maps to the active slip
        ' count of R11 and any unknown name maps to "_INTERNAL_"; fieldName is late-bound, so
        ' Nothing throws on ToString.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                y = New Common.Globals2.CalculationMappings("R11", "payments", "")
            Case "SLIPS"
                y = New Common.Globals2.CalculationMappings("R11", "_SLIPCOUNT_", "isactive")
            Case Else
                y = New Common.Globals2.CalculationMappings("R11", "_INTERNAL_", "")
        End Select

        Return y

    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' Leaves the sort combo empty; this form offers no slip sort options.
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        ' Delegates to the base RevertSlip with False.
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub InitFieldsDef()
        '
        'Insert Startup Values Here
        '
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
            'Put Startup commands here
        End If
    End Sub

    Public Sub Dispose()
        ' Setting Suspended before DisposeMe makes both calculation entry points exit early if an
        ' event fires during disposal.
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False
    End Sub
#End Region 'Setup

#Region " Event handlers "

    '------------------------------------------------------------------------------
    '   Purpose: Update screen
    '
    '   Parameters: Currently selected control
    '
    '   Returns:    Nothing
    '
    '   Notes:      This method should be called by this class when the base class
    '               has created a new slip and the user asks for AutoAddAtEof:=True
    '------------------------------------------------------------------------------
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' Guards run in a fixed order: a pending focus-ignore, then no current company, then a
        ' global or instance suspension; any of them skips the save below.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ourTimer As New Common.OurTimer
        ourTimer.StartTimer()
        ' The timer is only used to report elapsed time in the exit debug line.
        ourTimer.RestartTimer()

        ' Suspension can come from the shared company control or from this instance (set in
        ' Dispose).
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
            'Leave this off ...causes a problem with Slips.cfm and Payments.cfm.
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        ' The result is discarded; it is called for its optional clean-up only.
        isValid(True)

        ' Must precede the next line, which reads CompanyObject._Name1 for the header text.
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1) ' put current company name all the time

        InternalCalcuations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Listeners are notified before UpdateRow, so they see the change before this row is
        ' written.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.changing)

        SS.Enabled = False

        ' Persists the current field values; this is the save point for every calculation pass.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ourTimer.ElapsedTimeAsString & ")")

    End Sub

    '------------------------------------------------------------------------------
    '   Purpose: Recalculate totals and update
    '
    '   Parameters: Currently selected control
    '
    '   Returns:    Nothing
    '
    '   Notes:      
    '------------------------------------------------------------------------------
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim ourTimer As New Common.OurTimer
        ourTimer.StartTimer()
        ourTimer.RestartTimer()

        'No recalcs necessary for the ITEMS slip when updating is done from the ITEM.

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            ' When suspended, neither the calculation pass nor the UpdateRow below runs.
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub

        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' declass is late-bound, so its OrigValues and _isactive are resolved at run time; the
        ' original active flag comes from the stored values, not the current ones.
        Dim origActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

        If Not IsOverridden("_Slips") Then
            Select Case e

                Case Common.Globals3.ActionType.changing
                    If origActive And declass._isactive Then
                        'Active changed

                    ElseIf Not origActive And declass._isactive Then
                    ElseIf origActive And Not (declass._isactive) Then
                        'NOOP

                    ElseIf Not (origActive) And Not (declass._isactive) Then
                        'NOOP
                    End If
                Case Common.Globals3.ActionType.deleted
                Case Common.Globals3.ActionType.added
            End Select

        End If

        If e = Common.Globals3.ActionType.added Or e = Common.Globals3.ActionType.changing Then
        End If

        'This does the calcs on this form ONLY if currentslip = this slip; it updates on disk and refreshes the display
        'Don't assign/calculate overridden fields
        DoCalculationsOnThisDataEntryForm("")

        ' Writes the row again because DoCalculationsOnThisDataEntryForm can exit at its
        ' IgnoreLoseFocus or no-company guards without saving.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ourTimer.ElapsedTimeAsString & ")")

    End Sub
    '------------------------------------------------------------------------------
    '   Purpose: Recalculations and displays for activated
    '
    '   Parameters: none
    '
    '   Returns:    Nothing
    '
    '   Notes:      Update date d/s for current year.
    '------------------------------------------------------------------------------
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is a one-shot flag: the first activation after it is set only clears it
        ' and skips the refresh.
        If Me.IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If


        If CheckForNoCurrentCompany() Then Exit Sub

        'Update the form title to the currrent position

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Reloads from the database only when this class already holds loaded data.
        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub

    '------------------------------------------------------------------------------
    '   Purpose: Recalculations and displays for deactivated
    '
    '   Parameters: none
    '
    '   Returns:    Nothing
    '
    '   Notes:      
    '------------------------------------------------------------------------------
    Public Sub Deactivated(ByVal declass As Object)

        ' Order matters: the calculation pass saves the row before the persistent connection is
        ' committed.
        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()

        ' Marks the form as closing before the commit so later handlers can tell a close from a
        ' normal deactivation.
        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region 'Event handlers

#Region " Pre and Post Processing "

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()
        ' InitFields blanks every field including CompanyNumber; InitFieldsDef must follow to
        ' restore the current company.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()

    End Sub

    Public Sub PageChanging()
        ' Saves and recalculates the current row before the page switches.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

#Region " Form Specific Code "

    Public Sub FlipForm()


    End Sub

#End Region ' Form Specific Code

#Region " Menu items - Must be overridden "

    ''' <summary>
    ''' Holds a single Enabled flag that InitFieldsDef reads and that Opening, CompanyNumberChanged2
    ''' and each calculation pass clear.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs) ' Clear Overrides

        ' _Overrides is a comma-separated list; removing the commas tests for any real entry, so
        ' ",," counts as having no overrides and skips the prompt.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = "" : DoCalculationsOnThisDataEntryForm("")
        End If

        ' The display refresh and the completion message happen whether or not the user confirmed
        ' clearing.
        If ToBeDisplayed Then RefreshDisplay("")

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)  ' Close This Form

        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs) ' Last R11

        Common.RemoteClass.OpenFormRequest("R11", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs) ' Filing Status Update

        Dim PDM As New FilingStatusUpdateDialog
        ' Starts the filing status dialog for this company with the form code "R11".
        PDM.Startup(CompanyNumber, "R11")

    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs) ' Jump To Linked

        Try
            Dim tArray As Array
            ' The control's Tag is expected as FORM.FIELD with an optional .INSTANCE; for example
            ' "r11.amount.2" gives form "R11", field "_AMOUNT" and instance 2, while
            ' "company.name1" gives instance 1.
            tArray = Split(sender.Tag, ".")          'Split up any array references
            Dim linkedForm As String = tArray(0).ToString.ToUpper
            Dim linkedField As String = tArray(1).ToString.ToUpper

            ' Field properties carry a leading underscore, so one is added when the tag omits it.
            If Not linkedField.StartsWith("_") Then linkedField = "_" & linkedField

            Dim linkInstance As Integer
            If tArray.Length = 3 Then
                ' The third part is converted implicitly to Integer; a non-numeric value throws
                ' and reaches the Catch.
                linkInstance = tArray(2)
            Else
                linkInstance = 1
            End If

            Common.RemoteClass.OpenFormRequest(linkedForm, linkInstance, -1)

            ' Any form other than R11 or COMPANY is opened but gets no control focused.
            If linkedForm = "R11" Then
                Dim deDriver As New R11Slip(True)
                ' The open form's own data class replaces the new instance, so the focused control
                ' belongs to the form just opened.
                deDriver = GetAssociatedDeClass(linkedForm)
                Dim ctl As Control = deDriver.GControl(linkedField)
                ctl.Focus()
            ElseIf linkedForm = "COMPANY" Then
                Dim deDriver As New Company(True, False)
                deDriver = GetAssociatedDeClass(linkedForm)
                Dim ctl As Control = deDriver.GControl(linkedField)
                ctl.Focus()
            End If
        Catch ex As Exception
            ' A tag with no dot, a bad instance number or a missing control all end here with the
            ' same message.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

#End Region  ' Menu Items

End Class
