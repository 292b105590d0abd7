' Drives a data-entry schedule for one table keyed by company number. The constructor picks a
' database connection and, for displayed forms, hooks the add events. Lifecycle hooks
' (Deactivated, PageChanging, UpdateDependentData and the recalculate button) all funnel into
' DoCalculationsOnThisDataEntryForm. That method validates, refreshes the company name and display
' when shown, raises DataChangedEvent and then calls UpdateRow. The SS snapshot flag is cleared on
' opening, on company change and after every calculation pass.
Imports SYRIVO.OURSPARESCH009_Schedule_Fields
Imports DT
Imports Common
Imports System.Windows.Forms.ToolStripItem


Public Class OURSPARESCH009SCHEDULE
    Inherits OURSPARESCH009_Schedule_Fields

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Dim Loading As Boolean

    ''' <summary>
    ''' With isDirect the instance stays hidden and isDirectPersistent picks the persistent or
    ''' normal connection. Otherwise it uses the persistent connection, updates on a background
    ''' worker and routes requested adds through BeforeAdd and AfterAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "OURSPARESCH009"
        ' Only the first key is in use, so Key2Name is never consulted by a single-key lookup.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARESCH009_ID"
        FormTitle = "Oursparesch009 Summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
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
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Dim SS As Snapshot

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()
    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function


    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"
    End Function

    ''' <summary>
    ''' Matches the field name case-insensitively. For example, "slips" yields column
    ''' "_SCHEDULECOUNT_" filtered by "isactive", and any unmatched name yields "_INTERNAL_".
    ''' Because the parameter is untyped, a Nothing argument fails at ToString.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper()

            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("Oursparesch009", "payments", "")

            Case "SLIPS"
                Return New Globals2.CalculationMappings("Oursparesch009", "_SCHEDULECOUNT_", "isactive")

            Case Else
                Return New Globals2.CalculationMappings("Oursparesch009", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so every newly added slip is stamped with the current
    ''' company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

        If ss.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before teardown, so any calculation or dependent update fired during
    ''' disposal exits at its suspended check.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        ss.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' These two checks return before the timer starts, so nothing is logged when focus loss is
        ' being ignored or no company is selected.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        If (CompanyNumberControl.Suspended Or Suspended) Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        If AutoAddAtEof Then

        End If

        If PickListOn Then
        End If


        ShowRequiredTip()

        ' Validation runs before CheckCompanyObject, and CompanyObject must be loaded before its
        ' _Name1 is pushed to the CompanyNameH control.
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        InternalCalcuations()


        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Listeners are notified with the freshly calculated values before UpdateRow is called.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Calculate)
        ss.Enabled = False
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' DoCalculationsOnThisDataEntryForm already calls UpdateRow, so a dependent update calls it
    ''' twice.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If (CompanyNumberControl.Suspended Or Suspended) Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

#Region " Slip Display/Control Housekeeping "
    'this is called when the form is visibly activated
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is consumed here. The first activation after it is set only clears it
        ' and skips the refresh. While it remains set, calculations also return early.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data was already loaded into the class, so a first
        ' activation does not trigger a load.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
    ''' <summary>
    ''' Calculates and updates the row before committing the persistent connection, so the commit
    ''' includes the latest values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region
#Region " Slip Navigation "

    'sub called after a slip was added.
    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()
    End Sub

    ' procedure called prior to adding the slip.
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region

    Public Sub FlipForm()
    End Sub

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stripping commas tells whether any override entry is present. For example, ",," counts
        ' as empty and clears nothing, while "a," asks for confirmation. Calculations run whether
        ' or not the user confirms.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub 'CodeBlock9

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the related form on page 1.
        RemoteClass.OpenFormRequest("Oursparesch009", 1, -1)
    End Sub 'CodeBlock10

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Dialog As New FilingStatusUpdateDialog
        Dialog.Startup(CompanyNumber, "OURSPARESCH009")
    End Sub 'CodeBlock13

    ''' <summary>
    ''' Reads the sender's Tag as "FORM.FIELD[.PAGE]". For example, "schedA.line3.2" gives form
    ''' "SCHEDA", field "_LINE3" and page 2, while "schedA.line3" opens page 1. A Tag without a dot
    ''' or with a non-numeric page raises inside the Try and shows the jump-failed message instead.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim NextField As String
        Dim NextForm As String
        Dim pageNumber As Integer
        Try
            Dim components As Array = Split(sender.Tag, ".")
            NextForm = components(0).ToString.ToUpper
            NextField = components(1).ToString.ToUpper
            If Not NextField.StartsWith("_") Then NextField = "_" & NextField
            If components.Length = 3 Then
                pageNumber = CInt(components(2))
            Else
                pageNumber = 1
            End If
            RemoteClass.OpenFormRequest(NextForm, pageNumber, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub 'CodeBlock14

End Class
