' Holds the T3S9 schedule record for one company and keeps its row and column totals current as it
' is edited. The constructor chooses a hidden direct instance or a displayed one, sets up the
' connection and, for displayed ones, the associated forms and add handlers. Focus loss, page
' changes, deactivation and the recalculate button all run DoCalculationsOnThisDataEntryForm,
' which computes the totals, refreshes the display, raises DataChangedEvent and saves the row.
' UpdateDependentData reacts to changes in other schedules, but only a T3S10SCHEDULE sender alters
' a value here. Deactivation and closing commit the persistent connection.
Imports Common
Imports Common.Utility
Imports system.Diagnostics
Imports SYRIVO.AUDTSLIPS
Imports SYRIVO.T3S1SCHEDULE
Imports SYRIVO.T3S2SCHEDULE
Imports SYRIVO.T3S3SCHEDULE
Imports SYRIVO.T3S4SCHEDULE
Imports SYRIVO.T3S5SCHEDULE
Imports SYRIVO.T3S6SCHEDULE
Imports SYRIVO.T3S7SCHEDULE
Imports SYRIVO.T3S8SCHEDULE
Imports SYRIVO.T3S9SCHEDULE
Imports SYRIVO.T3S10SCHEDULE
Imports SYRIVO.T3S11SCHEDULE
Imports SYRIVO.T3S12SCHEDULE
Imports SYRIVO.T3S12aSCHEDULE
Imports SYRIVO.T3RETSCHEDULE

Public Class T3S9SCHEDULE
    Inherits T3S9_Schedule_Fields
    Private Loading As Boolean
    ''' <summary>
    ''' Only its Enabled flag is used; it is set to False on company change, on opening and after
    ''' each calculation, and InitFieldsDef reads it.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#Region " Custom Code: DO NOT CHANGE ANYTHING BELOW IF YOU ARE CONVERTING FROM VB6 "

#Region " Constructor Code "

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        Me.TableName = "T3S9"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S9_ID"
        FormTitle = "T3S9 Schedule"
        Me.AutoAddAtEof = False
        ' Fields are initialised before the connection is chosen, so both direct and displayed
        ' instances start from the same empty record.
        InitFields()
        AssociatedForms.Clear()
        ' A direct instance stays hidden and gets no associated forms or add handlers; only it can
        ' use the non-persistent connection.
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Only displayed instances save through the background worker and get associated
            ' forms.
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' With these handlers, each add request clears the fields and applies the defaults
            ' through BeforeAdd before the new row is used.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Sub Setup()
        ' Sets the record's key to the company currently selected.
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub
    Sub Setup3()
    End Sub
#End Region
#Region " Dataadapter "
    Sub InternalCalcuations()
        ' Column 4 of each row is the sum of columns 1 to 3. Example: c1 = 100, c2 = 50, c3 = 0
        ' gives c4 = 150.
        _Line921c4 = _Line921c1 + _Line921c2 + _Line921c3
        _Line922c4 = _Line922c1 + _Line922c2 + _Line922c3
        _Line923c4 = _Line923c1 + _Line923c2 + _Line923c3
        _Line924c4 = _Line924c1 + _Line924c2 + _Line924c3
        _Line925c4 = _Line925c1 + _Line925c2 + _Line925c3
        _Line926c4 = _Line926c1 + _Line926c2 + _Line926c3
        _Line949c4 = _Line949c1 + _Line949c2 + _Line949c3
        _Line928c1 = _Line921c1 + _Line922c1 + _Line923c1 + _Line924c1 + _Line925c1 + _Line926c1 + _Line949c1
        _Line928c2 = _Line921c2 + _Line922c2 + _Line923c2 + _Line924c2 + _Line925c2 + _Line926c2 + _Line949c2
        _Line928c3 = _Line921c3 + _Line922c3 + _Line923c3 + _Line924c3 + _Line925c3 + _Line926c3 + _Line949c3
        _Line928c4 = _Line921c4 + _Line922c4 + _Line923c4 + _Line924c4 + _Line925c4 + _Line926c4 + _Line949c4
        ' Rows 929 to 951 get only their row total; no column total is computed for them here, and
        ' rows 936, 943 and 944 are not set.
        _Line929c4 = _Line929c1 + _Line929c2 + _Line929c3
        _Line930c4 = _Line930c1 + _Line930c2 + _Line930c3
        _Line931c4 = _Line931c1 + _Line931c2 + _Line931c3
        _Line932c4 = _Line932c1 + _Line932c2 + _Line932c3
        _Line933c4 = _Line933c1 + _Line933c2 + _Line933c3
        _Line934c4 = _Line934c1 + _Line934c2 + _Line934c3
        _Line935c4 = _Line935c1 + _Line935c2 + _Line935c3
        _Line937c4 = _Line937c1 + _Line937c2 + _Line937c3
        _Line938c4 = _Line938c1 + _Line938c2 + _Line938c3
        _Line939c4 = _Line939c1 + _Line939c2 + _Line939c3
        _Line940c4 = _Line940c1 + _Line940c2 + _Line940c3
        _Line941c4 = _Line941c1 + _Line941c2 + _Line941c3
        _Line942c4 = _Line942c1 + _Line942c2 + _Line942c3
        _Line945c4 = _Line945c1 + _Line945c2 + _Line945c3
        _Line946c4 = _Line946c1 + _Line946c2 + _Line946c3
        _Line947c4 = _Line947c1 + _Line947c2 + _Line947c3
        _Line948c4 = _Line948c1 + _Line948c2 + _Line948c3
        _Line950c4 = _Line950c1 + _Line950c2 + _Line950c3
        _Line951c4 = _Line951c1 + _Line951c2 + _Line951c3
    End Sub

    Sub ZeroTotals()

    End Sub
#End Region
#Region " Validation "
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
#End Region


    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' The same value "X" is returned for every property name.
        Return "X"
    End Function


    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        ' Unknown field names fall through to the "_INTERNAL_" mapping; fieldName must not be
        ' Nothing because ToString is called on it.
        Select Case fieldName.ToString.ToUpper
            ' Matching is case-insensitive because the name is upper-cased, so "Slips" and "SLIPS"
            ' both give the "_SCHEDULECOUNT_" mapping with "isactive" as its third argument.
            Case "PAYMENTS"
                Return (New Globals2.CalculationMappings("T3s9", "payments", ""))
            Case "SLIPS"
                Return (New Globals2.CalculationMappings("T3s9", "_SCHEDULECOUNT_", "isactive"))
        End Select
        Return (New Globals2.CalculationMappings("T3s9", "_INTERNAL_", ""))
    End Function


    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' The combo is emptied and nothing is added, so no sort options are listed and
        ' currentSortOrder is not read.
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip()
    End Sub


    Sub Reverting()

    End Sub


    Public Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set first so any calculation started while disposing exits at the suspended
        ' check.
        Me.Suspended = True
        DisposeMe()
    End Sub
#End Region
#Region " PartialInvokation "
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Sub CompanyNumberChanged2()
        ' Clearing the flag here means the next InitFieldsDef skips its snapshot branch after the
        ' company changes.
        SS.Enabled = False
    End Sub

#Region " DoCalculationsOnThisDataEntryForm() "
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' The flag is left set here; only Activated clears it, so every calculation call is
        ' skipped until the next activation.
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        ' The timer serves only to report the elapsed time in the exit debug line.
        Dim T As New OurTimer()
        T.StartTimer()
        T.RestartTimer()

        ' A suspended form or company control leaves without calculating or saving the row.
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        If Me.AutoAddAtEof Then
        End If
        If Me.PickListOn Then
        End If
        ShowRequiredTip()
        ' isValid always returns True, so this call never stops the calculation.
        isValid(True)
        CheckCompanyObject(True)
        If Me.ToBeDisplayed Then
            ' The company name is shown in the header control only for displayed instances, since
            ' hidden ones have no controls.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        ' Totals are computed before the display is refreshed and the row is saved, so both see
        ' the new values.
        InternalCalcuations()

        If Me.ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        ' The event is raised as Edited on every run that gets this far, even when no field value
        ' changed.
        RaiseEvent DataChangedEvent(TableName, ActionType.Edited)
        SS.Enabled = False

        ' The row is saved for hidden instances too, so direct instances also persist their
        ' recalculated totals.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString & ")")
    End Sub
#End Region
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim T As New OurTimer()
        T.StartTimer()
        T.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        Me.SomeThingWasChangedInUDD = False
        ' Matching is on the full type name in upper case, so renaming a class or its namespace
        ' makes it fall through every branch and change nothing.
        Dim str As String = declass.GetType.ToString.ToUpper()
        If str = "SYRIVO.T3RETSCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S1SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S1ASCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S2SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S3SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S4SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S5SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S6SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S7SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S8SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S9SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S10SCHEDULE".ToUpper Then
            Dim var As T3S10SCHEDULE = declass
            If Not IsOverridden("_Line938c4") Then
                ' The current change flag, this field and the incoming value are passed on, and
                ' the result becomes the new change flag tested below.
                Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, _Line938c4, var._Line14)
            End If
        ElseIf str = "SYRIVO.T3S11SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S12SCHEDULE".ToUpper Then
        ElseIf str = "SYRIVO.T3S12aSCHEDULE".ToUpper Then
        End If
        ' The form is recalculated only when PerformChangeInUDD reports a change; the row is still
        ' written below either way.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & T.ElapsedTimeAsString & ")")

    End Sub


    Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is cleared here, so it skips exactly one activation.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        ' The position indicator is updated and the status message shown before any reload, even
        ' when no data is loaded yet.
        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()
        ' The record is reloaded from the database only once data has been loaded, so a fresh form
        ' does not query an empty key.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculates and saves the row before the persistent connection is committed.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    Sub Closing()
        ' The closing flag is set before committing so other handlers can see that the form is
        ' going away.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub
    Sub AfterAdd()

    End Sub

    Sub BeforeNavigate()
    End Sub
    Sub BeforeAdd()
        ' Fields are cleared first, then the defaults such as the current company number are
        ' applied.
        InitFields()
        InitFieldsDef()
    End Sub
    Sub BeforeDelete()

    End Sub

    Sub AfterDelete()
    End Sub
#Region " PageChanging() "
    Sub PageChanging()
        ' Recalculates and saves the row before the page changes, so the new page shows saved
        ' totals.
        DoCalculationsOnThisDataEntryForm("")

    End Sub
#End Region
    Sub FlipForm()
    End Sub


    ''' <summary>
    ''' Recalculate button: it offers to clear manual overrides, then recomputes every total and
    ''' reports completion.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' _Overrides is a comma list of field names, so a value holding only commas counts as
        ' having no overrides and skips the prompt.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                Me._Overrides = ""
            End If
        End If
        ' Recalculation runs whether or not the user agreed to clear the overrides; kept overrides
        ' still block values from T3S10.
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay()
        End If
        ' The completion message is shown in every case, including when the user declined to clear
        ' the overrides.
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete)
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form; saving happens through the deactivate and closing handlers rather than
        ' here.
        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the T3s9 form with 1 as its second argument, the same default type that
        ' CodeBlock14 uses when the tag has none.
        RemoteClass.OpenFormRequest("T3s9", 1)
    End Sub
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FSDialog As New FilingStatusUpdateDialog
        ' The dialog is started for this record's company and the "T3S9" table name.
        FSDialog.Startup(CompanyNumber, "T3S9")
    End Sub
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Tag is read as "Form.Control" with an optional third numeric part for the control
            ' type. A missing part or a non-numeric type throws and ends in the message below.
            Dim S As Array = Split(sender.Tag, ".")
            ' Example: tag "T3S10.Line14" gives form "T3S10", control "_LINE14" and type 1;
            ' "T3S10.Line14.2" gives type 2.
            Dim Form As String = S(0).ToString.ToUpper
            Dim Control As String = S(1).ToString.ToUpper
            ' Field names here start with an underscore, so one is added when the tag leaves it
            ' out.
            If Not Control.StartsWith("_") Then
                Control = "_" & Control
            End If
            Dim ControlType As Integer
            If S.Length = 3 Then
                ' The third part is converted to Integer implicitly, so a non-numeric value throws
                ' here and reaches the catch.
                ControlType = S(2)
            Else
                ControlType = 1
            End If
            ' The target form is opened before the jump so the control to focus exists when
            ' T3JumpTo runs.
            RemoteClass.OpenFormRequest(Form, ControlType)
            T3JumpTo(Form, Control)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub


#End Region

#Region " Non Udpp "
#End Region
End Class
