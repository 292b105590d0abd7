' Drives the data-entry form for table OURSPARESCH008, with one key (CompanyNumber), on top of the
' field class it inherits. The constructor picks a database connection and wires the add hooks.
' DoCalculationsOnThisDataEntryForm is the central recalculation path. Activation, deactivation,
' page changes, dependent-data updates and the recalculate button all route into it, and it raises
' DataChangedEvent and calls UpdateRow. The SS snapshot is shared page state: company changes,
' opening and every completed recalculation clear it. Closing and deactivation commit the
' persistent connection.
#Region " Imports "

Imports DT.DataAccess
Imports Common.DBFieldInfo
Imports Xceed.Zip
Imports Common.TimeApproval
Imports Common.IndexValues

Imports xdll
Imports Common.DrsConstants
Imports Common
Imports Common.Globals

#End Region

#Region " Root Form "

Public Class OURSPARESCH008SCHEDULE
#Region "Class Declarations"
    Inherits OURSPARESCH008_Schedule_Fields


#Region "Events and Event Handlers"

    Public Event DataChangedEvent(tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

#End Region
    Private Loading As Boolean

    ''' <summary>
    ''' A direct instance is hidden and uses the persistent or the normal connection, chosen by
    ''' isDirectPersistent. A non-direct instance always uses the persistent connection, updates on
    ''' a background worker and hooks the add events.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

        TableName = "OURSPARESCH008"
        ' Key 1 is Primary Key
        KeyCount = 1

        Key1Name = "CompanyNumber"
        ' KeyCount is 1, so only Key1Name acts as a key, and this second name is a placeholder.
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARESCH008_ID"

        FormTitle = "Oursparesch008 Summary"


        AutoAddAtEof = False

        ' Fields are initialised before the connection is chosen, so defaults exist even for
        ' hidden direct instances.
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
            ' These add hooks are wired only for non-direct instances, so direct instances never
            ' reset fields through BeforeAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#Region "Calculation Controls"

#Region "Page Data"


    ''' <summary>
    ''' Holds only Enabled. InitFieldsDef reads it, and CompanyNumberChanged2, Opening and each
    ''' recalculation set it to False.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

#End Region


#End Region

#Region "Field Specification"

#End Region

#End Region

#Region "Calculating"

#Region "_Payments"

#End Region

#End Region

#Region "IsValid"

    Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Sub Setup3()
    End Sub


#End Region

#Region "InternalCalcuations"

#Region "Calculate Internal"

    Sub InternalCalcuations()


    End Sub

    Sub ZeroTotals()

    End Sub

#End Region

#End Region

#Region "Public Interface Functions"

#Region "Enable, Disbale and Fix Tabstop Prop"

    ''' <summary>
    ''' Returns True whatever fixIfInvalid is, so callers never take an invalid branch.
    ''' </summary>
    Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the name in upper case, so "slips" and "SLIPS" both map to the schedule count
    ''' filtered by isactive. Any other name, such as "Total", falls to the internal mapping.
    ''' </summary>
    Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                CalculationMappings = New Common.Globals2.CalculationMappings("Oursparesch008", "payments", "")
            Case "SLIPS"
                CalculationMappings = New Common.Globals2.CalculationMappings("Oursparesch008", "_SCHEDULECOUNT_", "isactive")
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("Oursparesch008", "_INTERNAL_", "")
        End Select


    End Function

    ''' <summary>
    ''' Only empties the combo and adds no sort options, so currentSortOrder is not used.
    ''' </summary>
    Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub

#End Region

#Region "Routines"

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub Revert()
        Me.RevertSlip(False)
    End Sub

    Sub Reverting()
    End Sub

    ''' <summary>
    ''' Defaults the company to the current one after InitFields has cleared the fields (see
    ''' BeforeAdd).
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If

    End Sub

    ''' <summary>
    ''' Sets Suspended before disposing, so any recalculation or dependent update that fires during
    ''' disposal exits at its suspension check.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Sub BeforeCompanyNumberChanged2()

    End Sub


    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub


#End Region

#Region "Control Events"


#End Region

#Region "Main Calculations routine"

    ''' <summary>
    ''' Runs its steps in order: exit on the guards, validate, load the company, calculate, refresh,
    ''' notify listeners, then update the row. IgnoreLoseFocus is not reset here; Activated resets
    ''' it.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany Then
            Exit Sub
        End If

        Dim DoCalcsStopwatch As New OurTimer
        DoCalcsStopwatch.StartTimer()
        DoCalcsStopwatch.RestartTimer()

        ' Either suspension flag stops the run before any calculation or event.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        ' Its result is discarded; it is called only for the fix-up side effect of passing True.
        isValid(True)

        ' Makes sure CompanyObject is loaded before its name is copied into the header control.
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        If Me.ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners are notified before UpdateRow runs for this change.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Change)

        SS.Enabled = False
        UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & DoCalcsStopwatch.ElapsedTimeAsString & ")")


    End Sub
#End Region

#Region "UpdateDependentData"
    ''' <summary>
    ''' Ignores declass and e. It recalculates, which already calls UpdateRow, then calls UpdateRow
    ''' a second time.
    ''' </summary>
    Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)

        Dim V0Watch As New OurTimer
        V0Watch.StartTimer()
        V0Watch.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & V0Watch.ElapsedTimeAsString & ")")

    End Sub


#End Region


#Region "Flipped Form Events"
    ''' <summary>
    ''' A pending IgnoreLoseFocus is used up here: the flag is cleared and this one activation is
    ''' skipped.
    ''' </summary>
    Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only if data was already loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()

        End If
    End Sub

    ''' <summary>
    ''' Recalculates first so the current values are in the row before the persistent connection is
    ''' committed.
    ''' </summary>
    Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Sub Opening()
        SS.Enabled = False

    End Sub

    Sub AfterAdd()
    End Sub


    Sub BeforeNavigate()
    End Sub

    ''' <summary>
    ''' InitFields must run before InitFieldsDef, or the company default would be cleared again.
    ''' </summary>
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
    End Sub
    Sub AfterDelete()
    End Sub

    ''' <summary>
    ''' Recalculates so the current page is saved before the page switches.
    ''' </summary>
    Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()
    End Sub

#End Region

#Region "CodeBlock Events"

    ''' <summary>
    ''' Commas are stripped before the emptiness test, so an _Overrides of ",," asks nothing.
    ''' AndAlso shows the confirmation only when real overrides exist. Recalculation runs even if
    ''' the user declines.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" AndAlso Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) _
        Then
            _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub


    ''' <summary>
    ''' Closes the form window that hosts this class.
    ''' </summary>
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.[close]()
    End Sub


    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Requests the Oursparesch008 form with arguments 1 and -1, the same pattern CodeBlock14
        ' uses with its parsed number.
        RemoteClass.OpenFormRequest("Oursparesch008", 1, -1)
    End Sub

    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg As New FilingStatusUpdateDialog
        dlg.Startup(CompanyNumber, "OURSPARESCH008")
    End Sub

    ''' <summary>
    ''' Parses the sender's Tag as "Form.Control[.N]". For example, "Sched.Total.2" opens "SCHED"
    ''' with 2, and "Sched.Total" opens it with 1. The prefixed control part is computed but not
    ''' passed on. A Tag with one part or a non-integer third part throws, and the handler then
    ''' shows the message.
    ''' </summary>
    Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim pathArray As Array = Split(sender.Tag, ".")
            Dim formOrControl = pathArray(0).ToString.ToUpper
            Dim controlOrProp = pathArray(1).ToString.ToUpper
            If Not controlOrProp.StartsWith("_") Then
                controlOrProp = "_" & controlOrProp
            End If
            Dim newUp As Integer
            If pathArray.Length = 3 Then
                newUp = CInt(pathArray(2))
            Else
                newUp = 1
            End If
            RemoteClass.OpenFormRequest(formOrControl, newUp, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub


#End Region

#End Region

End Class
#End Region
