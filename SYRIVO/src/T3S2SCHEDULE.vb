Public Class T3S2SCHEDULE
    Inherits T3S2_Schedule_Fields


    Private Loading As Boolean ' flag, set when Loading data

    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    '''THESE ARE FOR THE SLIP/SCHEDULE FORMS ONLY
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()
        ' These settings must come before InitFields, because InitFields only resets values and
        ' relies on the table and key already being named.
        TableName = "T3S2"
        ' Only one key field is declared, so CompanyNumber alone picks the record.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3S2_ID" '  ACCESS MASTER OF t3s2 TABLE, FOR EACH COMPANY NUMBER
        FormTitle = "T3S2 Schedule"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()

        ' A direct instance is never shown and never gets the BeforeAdd/AfterAdd handlers. Adding
        ' through it therefore does not reset the fields or apply the current company.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, TableName)
            ' A displayed form always uses the persistent connection, because Deactivated and
            ' Closing commit only that connection.
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", ("NEW " & TableName & " ") +
                                                    IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub


    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot

    '''<summary>
    ''' variables initialized by InitFields (called by the New Method): 
    ''' table name, key field count, key1 field name, key2 field name, key3... , identity field name,
    ''' form title string, autoadd_at_EOF boolean, fields that must be saved to specific
    ''' DB (currently jurisdiction table).
    '''</summary>
#Region "INITIALIZATION"

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(deDriver As Object, str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()
    End Sub

#End Region

#Region "CALCULATIONS"

    '''<summary>
    ''' These calculations reflect form field entries that change fields within another declassing object.
    ''' They are called by UpdateDependentData (they are effective only if the calling object is the one called)
    ''' and also at the beginning/end of DoCalculationsOnThisDataEntryForm. These are for form specific calcs, 
    ''' standard calculations are as follows:
    ''' a) Calculations that cross form lines (or extended lines)are done here.
    ''' b) Calculations that cross  extended lines in detail 
    '''    (and also crosstotal lines) are done in Extend.DoCalculationsOnThisDetailLine.
    ''' Put all other form specific calculations in this procedure.
    ''' 
    ''' At the end of the calcs, update the DB, refresh the display and raise the 
    ''' data changed event if the form is active.
    '''</summary>
    '''<remarks></remarks>
    Public Sub InternalCalcuations()
        ' Each column 3 amount is column 1 minus column 2, for example 500 - 120 = 380. The result
        ' may be negative. _Overrides is not checked, so any value typed into column 3 is
        ' replaced.
        _Line1c3 = _Line1c1 - _Line1c2
        _Line2c3 = _Line2c1 - _Line2c2
        _Line3c3 = _Line3c1 - _Line3c2
        _Line4c3 = _Line4c1 - _Line4c2
        _Line5c3 = _Line5c1 - _Line5c2
        _Line6c3 = _Line6c1 - _Line6c2
        _Line7c3 = _Line7c1 - _Line7c2
        _Line8c3 = _Line8c1 - _Line8c2
        ' This must follow the eight subtractions so the total uses the new differences. For
        ' example, 380 + (-50) + 0 x 6 = 330. Decimal addition throws OverflowException if the sum
        ' leaves the Decimal range.
        _Line9 = _Line1c3 + _Line2c3 + _Line3c3 + _Line4c3 + _Line5c3 + _Line6c3 + _Line7c3 + _Line8c3
    End Sub

    Public Sub ZeroTotals()

    End Sub

    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        ' Because this always returns True, the isValid(True) call during calculation changes
        ' nothing.
        Return True ' there are no field level data validations on this screen

    End Function

#End Region

#Region "TABS ACTIVATION/DEACTIVATION"


    Public Function GetTabStopSetting(propertyNameToUpper As String) As String

        Return "X"
    End Function

    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings

        ' Names are matched case-insensitively. A Nothing fieldName throws here. Any name not
        ' listed maps to the _INTERNAL_ entry.
        Select Case (fieldName.ToString.ToUpper)
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3s2", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3s2", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3s2", "_INTERNAL_", "")
        End Select

    End Function

#End Region

    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Dispose()
        ' Suspended is set before teardown so the calculation and dependent-update routines that
        ' check it do nothing while the object is disposed.
        Suspended = True
        DisposeMe()
    End Sub
#Region "company number change"


    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub


#End Region

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If Not IgnoreLoseFocus Then
            ' A True result means there is no current company, and all work is halted.
            If CheckForNoCurrentCompany() Then Exit Sub
            Dim calcTimer As New Common.OurTimer()
            calcTimer.StartTimer()
            calcTimer.RestartTimer()
            If Common.CompanyNumberControl.Suspended Or Suspended Then
                Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", ("Suspend DoCalculationsOnThisDataEntryForm " & TableName & " ") +
                                                            IIf(ToBeDisplayed, "Visible", "Hidden"))
            Else
                Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", ("Enter DoCalculationsOnThisDataEntryForm " & TableName & " ") +
                                                            IIf(ToBeDisplayed, "Visible", "Hidden"))
                ShowRequiredTip()
                isValid(True)
                CheckCompanyObject(True)
                If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
                ' The order here matters. Recalculate first, then refresh the screen, then notify
                ' listeners, then save. That way the display, the event and the stored row all see
                ' the same totals. The event is raised even when the form is hidden.
                InternalCalcuations()
                If ToBeDisplayed Then RefreshDisplay(controlInFocus)
                RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)
                SS.Enabled = False
                ' The row is saved on every pass, whether or not anything changed.
                UpdateRow(Me)
                Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & calcTimer.ElapsedTimeAsString() & ")")
            End If
        End If
    End Sub

    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim calcTimer As New Common.OurTimer()
        calcTimer.StartTimer()
        calcTimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", ("Suspend UpdateDependentData " & TableName & " ") +
                                                        IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", ("Enter UpdateDependentData " & TableName & " ") +
                                                        IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' The flag is reset before dispatch so that a value left over from an earlier call
            ' cannot trigger a recalculation.
            SomeThingWasChangedInUDD = False
            ' The runtime type's full name, namespace included, is compared in upper case.
            ' Renaming the class or namespace stops the match.
            Select Case declass.GetType.ToString.ToUpper
                Case "SYRIVO.T3RETSCHEDULE".ToUpper
                Case "SYRIVO.T3S1SCHEDULE".ToUpper, "SYRIVO.T3S1ASCHEDULE".ToUpper, "SYRIVO.T3S2SCHEDULE".ToUpper,
                     "SYRIVO.T3S3SCHEDULE".ToUpper, "SYRIVO.T3S4SCHEDULE".ToUpper, "SYRIVO.T3S5SCHEDULE".ToUpper,
                     "SYRIVO.T3S6SCHEDULE".ToUpper, "SYRIVO.T3S7SCHEDULE".ToUpper, "SYRIVO.T3S8SCHEDULE".ToUpper,
                     "SYRIVO.T3S9SCHEDULE".ToUpper, "SYRIVO.T3S10SCHEDULE".ToUpper, "SYRIVO.T3S11SCHEDULE".ToUpper,
                     "SYRIVO.T3S12SCHEDULE".ToUpper, "SYRIVO.T3S12aSCHEDULE".ToUpper
            End Select
            If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")
            ' The row is saved whether or not a recalculation ran.
            UpdateRow(Me)
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & calcTimer.ElapsedTimeAsString() & ")")
        End If
    End Sub

#Region "form change (navigation, closing, non-modal)"

    '''<summary>
    ''' 
    ''' This procedure is called when the Data Entry screen is made active. It can be used to bring the data entry screen to some known state.
    ''' Two Common.ProgrammersModeVariables are available inside this procedure. 
    ''' Common.ProgrammersModeVariables.IgnoreLoseFocus  indicated that this is the screen that has lost focus has already handled its 
    ''' lost focus (set IgnoreLoseFocus to true in any procedure that produces a modal popup such as a msgbox, input box or form popup). 
    ''' You should set it back to false each time it is honoured, the  refreshFromDatabase method also initializes it to false when 
    ''' data is refreshed based on the current record.
    ''' Common.ProgrammersModeVariables.FormIsClosing tells you that the close sequence is active, if you need to suppress anything during screen close, 
    ''' you can check it. This is not effective on companyDialog, use the Suspended variable to check on company dialogs.
    ''' If the screen was active when the company number changed, you want to verify that this company number exists. As such, this procedure calls 
    ''' checkForNoCurrentCompany. THIS IMPLIES THAT THE RETURN OF 'TRUE' MEANS THAT THERE IS NO CURRENT COMPANY IN THIS HIDDEN WINDOW, AND THAT 
    ''' ALL EXECUTION IS TO BE HALTED. NOTE THAT COMPANY DIALOGS RECEIVE  TRUE ANY TIME THEY ARE NOT SISTER HIDDEN WINDOW. The 
    ''' updatePositionIndicator method is also executed, and the refreshFromDatabase refreshes the screen if the data is presently marked 
    ''' as invalid (public dataLoadedInClass variable = false).
    ''' 
    ''' Called by TheMDIForm.SetActiveForm(screen)
    '''</summary>
    '''<remarks></remarks>
    Public Sub Activated(declass As Object)
        ' IgnoreLoseFocus is honoured once and then cleared, so the next activation runs normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        Else
            If CheckForNoCurrentCompany() Then Exit Sub 'sets updating variables as required
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()

            If DataLoadedInClass Then RefreshFromDatabase()
        End If
    End Sub

    '''<summary>
    ''' If the form needs focus and the data is changed or is invalid, the doCalculations method is called. This method calculates/stores/displays data
    ''' that depends on internal sums and the current calculations. You can put other clean up stuff in this procedure deactivated.
    ''' 
    ''' This method is NOT called if the data entry scren is closing.
    ''' This procedure handles:
    ''' Flags needed for checking if the screen had been activated during closing or if it is to horrible to put the cursor back to the Deactivated
    '''    control.
    ''' This procedure is  to be created on the Data Entry Screen if Decimal rounding is desired. A procedure called roundingDoCalculationsOnThisDataEntryForm is 
    ''' created on the screen. This procedure simply calls roundDecimalFields just prior to the call of 
    ''' doCalculationsOnThisDataEntryForm in this procedure.
    ''' </summary>
    ''' <remarks>Called by the MDIForm when the screen is deactivated (never in close)</remarks>
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculating comes before the commit so that the row written by UpdateRow is part of
        ' what gets committed.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) ' this must commit any remaining pending database CRUD operations at screen close

    End Sub

    '''<summary>
    ''' call any close stuff here on the Data Entry program (not CompanyDialog).
    ''' </summary>
    ''' <remarks>DO NOT EXECUTE THINGS WHICH ACT ON OTHER SCREENS (SUCH AS updateDependentData requests etc, 
    ''' since THIS MAY REOPEN HIDDEN WINDOWS or make the screen we are NOT closing active again, (thereby stopping the close) (until the 
    ''' shutdown system is established, 10/18/08)
    ''' 'hence the ON-CLOSE code for MOTORVEHICLE program screen is here in the constants. This CODE IS 
    ''' HARD WIRED! The close code (which is executed during close, by the general procedure in CompanyDialogBase), 
    ''' must (at present (10/18/08)) 
    ''' send close calls to the RefreshDisplayRequest or  UpdateDependentDataRequest. 
    ''' 
    ''' As of 12/4/08 ALL CLOSE CODE must go thru the Deactivate sub (to commit all pending saves).
    ''' </remarks>
    Public Sub Closing() 'note: must flag for possible doCalculations recursion
        ' Closing does not recalculate. It commits the values as they were last calculated,
        ' normally by Deactivated.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub


    Public Sub Opening()
        SS.Enabled = False
    End Sub
#End Region

#Region "modal change"
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub

    '' called prior to adding the record (add button and count increase only)
    Public Sub BeforeAdd()
        ' InitFields blanks CompanyNumber and InitFieldsDef then restores the current company. In
        ' the reverse order the new record would have an empty key.
        InitFields()
        InitFieldsDef()
    End Sub

    '''<summary>
    ''' Delete, none required on Schedules, there is only 1 record
    ''' At Delete, the following Common.ProgrammersModeVariables are accessible: theKey, valueKey
    ''' for api: 
    ''' At DeleteData: the following are available (providing that their passing class is turned on): 
    ''' initRecordMethod: set to ZERO in beforeDelete
    ''' slipStatus (default), 
    ''' refNum
    ''' noRequire (hash code = 0)
    '''</summary>
    '''<remarks></remarks>
    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub
#End Region

    Public Sub PageChanging()
        ' The current values are recalculated and saved before the page changes.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

#Region "CODE BLOCKS"
    Public Sub CodeBlock11(sender As Object, e As System.EventArgs)
        ' Commas are stripped first, so a string made only of commas counts as having no overrides
        ' and no prompt appears.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")

        ' The refresh and the completion message run whether or not the user confirmed.
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As System.EventArgs)

        Common.RemoteClass.OpenFormRequest("T3s2", 1, -1)

    End Sub

    Public Sub CodeBlock13(sender As Object, e As System.EventArgs)

        Dim fsd As New FilingStatusUpdateDialog()
        fsd.Startup(CompanyNumber, "T3S2")
    End Sub

    Public Sub CodeBlock14(sender As Object, e As System.EventArgs)
        'Display an Unknown button error if problem
        Try
            ' The Tag has the form Form.Field or Form.Field.Number. For example, "T3S1.line5.2"
            ' opens form T3S1, schedule 2, at field _LINE5. A Tag with one part, or a third part
            ' that is not numeric, throws and is reported below. Any count other than three parts
            ' uses schedule 1.
            Dim stuff As Array = Split(sender.Tag, ".")
            Dim targetForm As String = stuff(0).ToString.ToUpper
            Dim targetField As String = stuff(1).ToString.ToUpper
            ' The field name is given the leading underscore that property names use.
            If Not targetField.StartsWith("_") Then
                targetField = "_" & targetField
            End If
            Dim scheduleNo As Integer
            If stuff.Length = 3 Then
                scheduleNo = CInt(stuff(2))
            Else
                scheduleNo = 1
            End If
            Common.RemoteClass.OpenFormRequest(targetForm, scheduleNo, -1)
            T3JumpTo(targetForm, targetField)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation)
        End Try
    End Sub

#End Region

End Class
