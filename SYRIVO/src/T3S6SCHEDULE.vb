Imports DT
Public Class T3S6SCHEDULE
    Inherits T3S6_Schedule_Fields

    Dim Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    ' This data structure will hold a snapshot of the data record
    Private SS As Snapshot

    '---------------------------------------------------------------------------------------------------
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        ' set the form variables for that form
        Me.TableName = "T3S6"
        Me.KeyCount = 1
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "~~~~~~"
        Me.IdentityField = "T3S6_ID"

        Me.FormTitle = "T3S6 Schedule"

        'Do not change this. The only time Automatic adds would be allowed is if we're using a Key list, such as when
        'adding new slips or descriptions.
        Me.AutoAddAtEof = False

        'call this to initialize all the fields to their defaults (OR THE RESET VALUE)
        InitFields()

        ' The list is emptied first, so a direct instance keeps no associated forms and a
        ' displayed one gets only those added by SetupAssociatedForms.
        Me.AssociatedForms.Clear()

        ' A direct instance is never shown. It skips associated-form setup and background updates,
        ' and the add handlers are not wired for it here.
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                ' A persistent direct instance shares DTMainP with displayed forms. Otherwise it
                ' works on DTMain, opened in the Closed state.
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True

            'Do not change this location. It needs to be within a few lines of the beginning of sub new
            SetupAssociatedForms(Me.AssociatedForms, TableName)

            'once we get the first connection (create), then all dataAccess Routines become persistent
            DT.DataAccessInterface.CreateTaxslipConnectionP("")

            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd resets all fields and then restores the company number, in that order.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    ' end of new routine

    '================================================================================================
    '  this external subroutine is safe to call after the form is constructed. It will give the form the information
    '  from its associated form (driver)
    '================================================================================================

    Public Sub Setup()


        'assign to the class the controlling information(CompanyNumber...)
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    '================================================================================================
    '   called for EACH form being setup!!!
    '================================================================================================

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)

    End Sub

    '================================================================================================
    '   called for EACH form being setup!!!
    '================================================================================================

    Public Sub Setup3()

    End Sub

    '================================================================================================
    'This function will be called for all totals needed BEFORE any display or add/update. This should
    'also be called by DoCalculationsOn NDE and OnFormExit.
    '================================================================================================

    Public Sub InternalCalcuations()

    End Sub

    '================================================================================================
    '   called whenever this class should zero out all their totals.
    '================================================================================================
    Public Sub ZeroTotals()

    End Sub

    '================================================================================================
    '   Called whenever the program checks for valid data.
    '      (SHOULD ONLY BE CLASS LEVEL FIELDS)
    '   Update this SUB to include all REQUIRED fields before update.
    '================================================================================================
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    '================================================================================================
    '================================================================================================

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    '================================================================================================
    'Whenever a calcuation ("Totaling") is done, this procedure should do the work. It is called
    'only from DoCalculationsOn FieldDataEntry. Any other totaling should be done in that call
    'or in a subsequent call from that procedure.
    'This procedure MAY be called from any EDITING (onlosefocus) routine that also calculate
    'based on data entry possibilities
    '================================================================================================

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' Matching ignores case. Any name other than PAYMENTS or SLIPS maps to "_INTERNAL_"; for
        ' example, "Slips" maps to the schedule count filtered by "isactive".
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Dim cm As New Common.Globals2.CalculationMappings("T3s6", "payments", "")
                Return cm
            Case "SLIPS"
                Dim cm As New Common.Globals2.CalculationMappings("T3s6", "_SCHEDULECOUNT_", "isactive")
                Return cm
            Case Else
                Dim cm As New Common.Globals2.CalculationMappings("T3s6", "_INTERNAL_", "")
                Return cm
        End Select
    End Function

    ' ================================================================================================
    ' - special combo used in the Screen, so it gets its own versions of these routines.
    ' ================================================================================================
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' The combo is only cleared, so this screen shows no sort choices.
        combo.Items.Clear()
    End Sub

    '================================================================================================
    '================================================================================================
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
        '  LOOK at CODERULES screen or interface section 28 ( Printing the current Screen)

    End Sub

    '================================================================================================
    'Call
    'Action: Set all fields of a class to their previously saved (DURING THIS SESSION) data values
    '================================================================================================

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    '================================================================================================
    '================================================================================================

    Public Sub Reverting()
    End Sub

    '================================================================================================
    '   SUB to initialize each field in the form (AUTO-GENERATED 9/26/2005 10:23:54 AM)
    '================================================================================================

    Public Sub InitFieldsDef()
        ' InitFields blanks CompanyNumber. This puts back the current company, so a record
        ' prepared by BeforeAdd is keyed to it.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If Me.SS.Enabled Then
        End If

    End Sub

    '================================================================================================
    'call this routine to free up all objects that THIS class created.
    '  This is call for each of the associated forms that belong to a form (and all that form's associated forms)
    '================================================================================================

    Public Sub Dispose()
        ' Suspended is set first so that DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit at once if they are triggered while the class is being disposed.
        Suspended = True
        DisposeMe()
    End Sub

    '================================================================================================
    'called ONLY by the connecting CompanyNumberControlLocal. It gives an opportunity BEFORE any data base actions (like new CompanyNumber). example: Me.RedimFields(CompanyKeyCount)
    '================================================================================================
    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    '================================================================================================
    'called ONLY by the connecting CompanyNumberControlLocal. It gives an opportunity to do a little more work (after actions
    'like new CompanyNumber)
    '================================================================================================
    Public Sub CompanyNumberChanged2()
        ' A company change clears the snapshot flag, as do Opening and each calculation pass.
        Me.SS.Enabled = False
    End Sub

    '================================================================================================
    '   This SUB is THE ENGINE that runs the entire program! It is called from LoseFocus sub's etc.
    '================================================================================================

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' IgnoreLoseFocus, a missing current company or a suspended state ends the pass before
        ' anything is shown, raised or written.
        If Me.IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New Common.OurTimer

        t.StartTimer()
        t.RestartTimer()

        ' The timer started above is read only by the exit message. A suspended pass logs its own
        ' line and stops.
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        If Me.AutoAddAtEof Then
        End If

        If Me.PickListOn Then
        End If

        ' Show the key data.

        Me.ShowRequiredTip()
        ' The result is not used. isValid in this class returns True for any input.
        Me.isValid(True)

        ' CheckCompanyObject(True) runs before CompanyObject._Name1 is read for the header.
        Me.CheckCompanyObject(True)
        If Me.ToBeDisplayed Then
            Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        Me.InternalCalcuations()

        'THE METHOD BY WHICH THE FIELDS ARE SHOWN!!!
        If ToBeDisplayed Then
            Me.RefreshDisplay(controlInFocus)
        End If

        ' VB events run their handlers synchronously, so listeners react to the Totals change
        ' before the row is written below.
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Totals)

        Me.SS.Enabled = False
        ' The row is written on every pass that gets past the early exits, even when nothing is
        ' displayed.
        Me.UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    '================================================================================================
    'Whenever data in this form will change becpse the driving form(or another form add/close/delete), the appropriate event will fire to notify all dependents who need to totals, use them as fields.
    'This is triggered off the REQUEST TO DO, since ANYBODY COULD CALL THAT so we have to test them all.
    '================================================================================================

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        ' While the company control or this class is suspended, dependent updates are dropped
        ' rather than queued.
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        'this flag will allow totals to happen when showing this CLASS via DoCalculationsOnNDE. Otherwise, there will be NO totals!
        Me.SomeThingWasChangedInUDD = False

        'declass is the declass calling this routine
        Dim declassName As String
        ' The type name is upper-cased, and each Case label is upper-cased as well, so the match
        ' ignores case; "T3S12aSCHEDULE" matches "SYRIVO.T3S12ASCHEDULE".
        declassName = declass.GetType.ToString.ToUpper
        Select Case declassName

            Case "SYRIVO.T3RETSCHEDULE".ToUpper

            ' This list includes T3S6SCHEDULE itself, so a call raised by this class does no work
            ' beyond the final UpdateRow.
            Case "SYRIVO.T3S1SCHEDULE".ToUpper, _
                 "SYRIVO.T3S1ASCHEDULE".ToUpper, _
                 "SYRIVO.T3S2SCHEDULE".ToUpper, _
                 "SYRIVO.T3S3SCHEDULE".ToUpper, _
                 "SYRIVO.T3S4SCHEDULE".ToUpper, _
                 "SYRIVO.T3S5SCHEDULE".ToUpper, _
                 "SYRIVO.T3S6SCHEDULE".ToUpper, _
                 "SYRIVO.T3S7SCHEDULE".ToUpper, _
                 "SYRIVO.T3S8SCHEDULE".ToUpper, _
                 "SYRIVO.T3S9SCHEDULE".ToUpper, _
                 "SYRIVO.T3S10SCHEDULE".ToUpper, _
                 "SYRIVO.T3S11SCHEDULE".ToUpper

            Case "SYRIVO.T3S12SCHEDULE".ToUpper
                Dim dec As SYRIVO.T3S12Schedule
                ' Routing by type name guarantees declass is a T3S12Schedule here, so this CType
                ' cannot fail.
                dec = CType(declass, SYRIVO.T3S12Schedule)

            Case "SYRIVO.T3S12aSCHEDULE".ToUpper

        End Select

        If Me.SomeThingWasChangedInUDD Then
            Me.DoCalculationsOnThisDataEntryForm("")
        End If
        ' The row is written even when no Case changed anything.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    '================================================================================================
    'This tells this class that it has become the active class. This could be the driver forms OR it may just be that
    'this class was activated by an action on another form (a search on a Child form, or other reason).
    '================================================================================================

    Public Sub Activated(ByVal declass As Object)

        ' When this flag is set, the activation is used up only to clear it. The position
        ' indicator, the status message and the database refresh are all skipped.
        If Me.IgnoreLoseFocus Then
            '   My Properties just turned this false.. but after this
            ' If they click ok- then tab out, we want to calculate, so I force it next time.
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()
        'update class if reading in data, but not actually being displayed.
        'This allows class to stay fresh without the overhead of constatnt refreshes.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    '================================================================================================
    '  tells this class that it has become INACTIVE= that some OTHER class has been ACTIVATED. 
    '   ( only one class each active at a time, normal way form has been removed from stack {closed}is that Activated event is called for the class that is next. 
    '================================================================================================

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        ' The recalculation, including its UpdateRow, runs before the persistent connection is
        ' committed.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    '================================================================================================
    '  tells this class that it is being closed
    '================================================================================================

    Public Sub Closing()
        ' FormIsClosing is set before the commit, so anything triggered during the commit sees the
        ' form as closing.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    '================================================================================================
    '  tells this class that it may be used soon
    '================================================================================================

    Public Sub Opening()
        ' Clearing the flag here means that InitFieldsDef skips its snapshot branch after an
        ' Opening.
        Me.SS.Enabled = False
    End Sub

    '================================================================================================
    'called AFTER a new slip is added
    '================================================================================================
    Public Sub AfterAdd()
    End Sub

    '================================================================================================
    '   called BEFORE every A/D/LoadRecord action so class can decide what to do, (like check to see if fields need to be saved..)
    '================================================================================================
    Public Sub BeforeNavigate()

    End Sub

    '================================================================================================
    '   There are data record Reset ADD, and Delete requests: this is called BEFORE every Delete action (various other class fields are reset and set.)
    '================================================================================================

    Public Sub BeforeAdd()
        'Call to fix the defaults and set OVERIDES = wereadded
        InitFields()    'which fields need to be reset?

        'Call to fix the defaults for THIS form (duplicates: only need ONCE per form instead of once per slip)
        InitFieldsDef()
    End Sub

    '================================================================================================
    '   called BEFORE every Delete action so class can decide what to do, (like check to see if fields need to first
    '   be subtracted from appropriate places - DangerKode)
    '================================================================================================

    Public Sub BeforeDelete()

    End Sub
    '================================================================================================
    '  Tells this class that data has been deleted at the request of another class.
    '   (Time to recalculate...) ( AND re-display )
    '================================================================================================

    Public Sub AfterDelete()

    End Sub
    '================================================================================================

    '================================================================================================


    Public Sub PageChanging()
        ' Leaving a page recalculates, refreshes and writes the row through the same path as a
        ' lost focus.
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    '================================================================================================
    '   This Function will display/hide certain columns as necessary as well as rearrange the
    '   tab stop order (REMOTE ONLY OF COURSE)
    '================================================================================================
    Public Sub FlipForm()

    End Sub

    '================================================================================================
    '   Clears the overridden fields (after confirmation) and refreshes the display
    '================================================================================================
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Overrides are a comma-separated list, so a value made only of commas counts as empty and
        ' no confirmation is asked.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        ' The display refresh and the completion message run whether or not the user confirmed the
        ' clear.
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    '================================================================================================
    '   This sub will handle all local('us') activity when the menu item is clicked
    '================================================================================================
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closing the form goes through VBForm, so the usual Closing path commits the connection.
        VBForm.close()
    End Sub
    '================================================================================================
    '   This sub will handle all remote  ('them') activity when the menu item is clicked
    '================================================================================================

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Jumps to another T3S6 slip only applicable to T3S6 schedule
        Common.RemoteClass.OpenFormRequest("T3s6", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim d As New FilingStatusUpdateDialog
        ' The dialog works on the current company and the "T3S6" schedule only.
        d.Startup(Me.CompanyNumber, "T3S6")
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sub1 As String
        Dim sub2 As String
        Dim myArray As Array
        Dim lineNumber As Integer

        Try
            myArray = Split(sender.Tag, ".")
            sub1 = myArray(0).ToString.ToUpper
            sub2 = myArray(1).ToString.ToUpper
            ' The field name is upper-cased and given a leading underscore if it lacks one, so
            ' "Total" and "_total" both become "_TOTAL".
            If Not sub2.StartsWith("_") Then
                sub2 = "_" + sub2
            End If

            If myArray.Length = 3 Then
                lineNumber = CInt(myArray(2))
            Else
                lineNumber = 1
            End If

            ' The target form is opened before T3JumpTo is asked to move within it.
            Common.RemoteClass.OpenFormRequest(sub1, lineNumber, -1)
            T3JumpTo(sub1, sub2)
        Catch ex As Exception
            ' Any failure in parsing the tag or opening the form ends here. The exception is not
            ' rethrown.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try

    End Sub
End Class
