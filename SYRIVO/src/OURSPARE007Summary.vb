''' <summary>
''' Summary record for one company's filing of this slip type, keyed only by CompanyNumber (KeyCount
''' = 1). The field storage comes from OURSPARE007_Summary_Fields.
''' </summary>
Public Class OURSPARE007Summary
Inherits OURSPARE007_Summary_Fields

    ''' <summary>
    ''' Only the Enabled flag is kept. CompanyNumberChanged2, Opening and every calculation pass set
    ''' it to False.
    ''' </summary>
    Private Structure Snapshot
        ' used by RefreshSnapshot and RestoreSnapshot to save and restore values when updating a transaction.
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot

    Private Loading As Boolean

    '============================================================================================
    ' if any fields are attached to a text box on the form,
    ' must use a method to set its value if you want the text box to be
    ' properly updated, for example...
    '    Company.CompanyNumber = "ACME"
    ' instead of
    '    Company._CompanyNumber = "ACME"
    ' otherwise, the form's text box will not be updated.
    '=============================================================================================

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' isDirect builds a hidden instance. It is not displayed and the add handlers are not wired.
    ''' isDirectPersistent is read only when isDirect is True, and the displayed path always uses
    ''' the persistent connection.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "OURSPARE007SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE007SUM_ID" ' used to call GetIdentity after add

        FormTitle = "Ourspare007 Summary"
        ' change to true to get new record added automatically if it needs it
        AutoAddAtEof = False ' set to false to disable the 'need to add a new row' logic.

        ' Fields start at their InitFields defaults before any connection exists, so a new
        ' instance never holds stale values.
        InitFields()

        AssociatedForms.Clear()

        ' added to stop datalock construction errors if a Class declares a new taxslip class with events.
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
            ' Only displayed instances get these handlers. An add through a direct instance does
            ' not run BeforeAdd here, so its fields are not reset by it.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()

        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' This should no longer be called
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

        GetTabStopSetting = "X"

    End Function

    ''' <summary>
    ''' The match ignores case because of ToUpper, so "slips" and "SLIPS" both count slips. A
    ''' Nothing fieldName throws at ToString.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' see if there are totals in one subgroup level that need to go in the containing subgroup. Some examples are shown below
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                'assumes the values passed in are totals, whereas "slips" is to be counted if "isactive" is true
                CalculationMappings = New Common.Globals2.CalculationMappings("Ourspare007", "payments", "")
            Case "SLIPS"
                ' Slips are counted only where isactive is true, while payments are taken as
                ' totals.
                CalculationMappings = New Common.Globals2.CalculationMappings("Ourspare007", "_SLIPCOUNT_", "isactive")
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("Ourspare007", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        ' The combo has no items after this call, whatever currentSortOrder holds.
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        ' only needed for tables with 3 keys
        ' called prior to reverting or canceling or disposing of the slip
        RevertSlip(False)

    End Sub

    Public Sub Reverting()
        ' only needed for tables with 3 keys
        ' called after reverting is complete to allow cancel button to be properly enable/disabled

    End Sub

    Public Sub InitFieldsDef()

        ' This must run after InitFields, which blanks CompanyNumber. Otherwise a new row would
        ' carry an empty company number.
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe so DoCalculationsOnThisDataEntryForm and
    ''' UpdateDependentData exit at their suspension check during teardown.
    ''' </summary>
    Public Sub Dispose()
        ' disposes of any associated declasses
        ' and sets all references and variables to nothing.
        ' must disable suspension before disposing so pointers are not set to nothing when DeSuspend is called.
        Suspended = True

        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' code goes here to do any actions (e.g. enable/disable, etc) you wish before CompanyNumberChanged2 event is run
    End Sub

    Public Sub CompanyNumberChanged2()
        ' code goes here to do any actions (e.g. inits) you wish before CompanyNumber value is changed
        SS.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' sets totals for an entity, payment, and a group of entities.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim tmr As New Common.OurTimer
        tmr.StartTimer()
        tmr.RestartTimer()

        ' Company.CompanyNumberSuspended should always be false.
        'If taxslip editor suspense is off and this forms suspense is off
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()
        ' isValid always returns True, so fixIfInvalid changes nothing and the result is not used.
        isValid(True)

        ' make sure the currently referenced company is the one 
        ' associatedd with the current company number
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        ' display any calculation results as necessary
        ' note: any calculations that result in
        ' updating values for the database row or any dependent tables,
        ' should be done in UpdateDataBaseData...do not do them here or an infinite loop may result.
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Raised with Update on every pass that gets this far, even when no value changed.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)

        SS.Enabled = False

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        ' DeClasses may be classified as "independent" or "dependent" on each other.
        ' If one is dependent on another, inits and calculations may occur.
        ' For example an Invoice is a dependent on a Company object.
        ' Company object is the master and the Invoice detail is dependant on it.
        ' So, if a company is marked for deletion, the business handler can then modify the contents
        ' of the invoice or price deClass when the dependancy is broken.

        ' If an object calculates data based on data in another deClass, you add that
        ' data to the ActionsType property and then look for it in the Select Case code.
        ' If it is possible that the deClass can be deleted and in the business logic
        ' further processing may cause problems, table deletions should be blocked at
        ' BeforeDelete or BeforeAction  (example, the Price object is BeforeAction).
        ' If the object is dependent on another object, then you would enter the 
        ' dettaacchie rules here for the dependent object in the e = BeforeDelete section.
        'DeClass names are in uppercase

        Dim tmr As New Common.OurTimer
        tmr.StartTimer()
        tmr.RestartTimer()
        ' company.CompanyNumberSuspended should always be false
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            'ME is not the caller.
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        'Action codes vary by declass. The predominant reason for UpdateDependent logic is
        'For Add - to handle adding info from 'travelling with' deClasses
        'For Update - to handle recalc of how data in an independent table affects dependent data
        'For Delete - handle cases that if data in a travellingWith is deleted, we cannot leave pointers to it (example : Price Codes) in a dependent table
        Dim prevIsActive As Boolean = CType(GetOrigValue("_ISACTIVE", declass.OrigValues), Boolean)
        ' A slip count the user has listed in _Overrides is left untouched by changes in linked
        ' slips.
        If Not IsOverridden("_Slips") Then
            'Set default values
            'override the default (or actual) value depending on what the declass (calling) table did
            'look at the payments flag in the previous image and compare to new (changed) value of the payments flag
            'and adjust accordingly. Only do this if not overridden. This logic is also captured in the 'calculations' button
            Select Case e
                Case Common.Globals3.ActionType.Add
                    'Add the _ montant to whatever montant is in the registry record.
                    'don't care about activeness of current _ slip.
                Case Common.Globals3.ActionType.Delete
                    'Subtract the _ montant from whatever montant is in the registry record.
                Case Common.Globals3.ActionType.Update
                    'summarize logic
                    If prevIsActive And declass._isactive Then
                    ElseIf Not prevIsActive And declass._isactive Then
                    ElseIf prevIsActive And Not declass._isactive Then
                    ElseIf Not prevIsActive And Not declass._isactive Then        'did not exist and still not active
                    End If
                Case Else
            End Select
        End If

        'pass back what the user clicks on the dialog. Future updaters might not want to auto update but show a dialog to user for fields that differ from the prior advice.
        If e = Common.Globals3.ActionType.Add Or e = Common.Globals3.ActionType.Update Then
        End If

        'do the calcs again because we may have copied detail data from an independent table
        DoCalculationsOnThisDataEntryForm("")
        ' This runs even when the calculation above exited early (IgnoreLoseFocus or no current
        ' company), so the row is still written in those cases.
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & tmr.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' will be called whenever the main form is activated
        ' do things like update user interface indicators, etc.

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Reloading before any data is loaded is skipped.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ' do things like update user interface indicators, etc.
        ClearPositionIndicator()
        ' make sure changes are saved before the form/slip is left
        DoCalculationsOnThisDataEntryForm("")
        ' This commits the persistent connection even when this instance was built on DTMain.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()
        ' do things like update user interface indicators, etc.
        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' do things like update user interface indicators, etc.
        'Give all tax slip fields the default values if they are associated to the slip via a drag/drop from an active object to an inactive object and allow people to change text.
        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()
        ' called from code run on a background thread

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()

        ' initialize fields
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' executed before this object is deleted

    End Sub

    Public Sub AfterDelete()
        ' executed after this object is deleted

    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    '******************************************************
    'Common Code Blocks
    '******************************************************
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim b As Boolean
        ' Commas are removed before the test, so an override list of only commas (for example
        ' ",,") counts as empty and no confirmation is asked. This relies on _Overrides never
        ' being Nothing, which InitFields ensures.
        If _Overrides.Replace(",", "") <> "" Then
            b = Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields)

            ' If the user declines, the overrides stay as they were.
            If b Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        ' Shown whether or not the overrides were cleared.
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Common.RemoteClass.OpenFormRequest("Ourspare007", 1, -1D)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim FSUDR As New FilingStatusUpdateDialog
        FSUDR.Startup(CompanyNumber, "OURSPARE007")

    End Sub

    ''' <summary>
    ''' Tag "Company.Name1.2" gives s = "COMPANY", prop = "_NAME1" and row = 2. A tag with fewer
    ''' than two parts fails at tmp(1), and the failure lands in the Catch.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim s As String
        Dim prop As String
        Dim tmp() As String
        Dim row As Integer
        Try

            ' get tag text identifying what to do (for menu item clicked on)
            ' tag text is in format of formname.propertyname[.rownumber]
            tmp = Split(sender.Tag, ".")
            s = (tmp(0)).ToString.ToUpper
            prop = (tmp(1)).ToString.ToUpper
            If Not prop.StartsWith("_") Then
                prop = "_" & prop
            End If
            ' Only exactly three parts give a row number. Two parts or four or more parts use row
            ' 1, and any extra parts are ignored.
            If tmp.Length = 3 Then
                'if the row number is specified
                row = tmp(2)
            Else
                row = 1
            End If

            ' make request to open form
            Common.RemoteClass.OpenFormRequest(s, row, -1D)

            ' the following populates the property with data from where the form is jumping from
            ' if this form is jumping to a form of same type, this transfers the data to the new form

            If s = "OURSPARE007" Then
                Dim de As New OURSPARE007Slip(True)
                de = Me.GetAssociatedDeClass(s)
                Dim cntrl As Windows.Forms.Control = de.GControl(prop)
                cntrl.Focus()
            ElseIf s = "COMPANY" Then
                Dim de As New Company(True, False)
                de = Me.GetAssociatedDeClass(s)
                Dim cntrl As Windows.Forms.Control = de.GControl(prop)
                cntrl.Focus()
            End If

        Catch ex As Exception

            ' A non-numeric row part, a missing declass or a missing control all end here.
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub


    '******************************************************
    'End of Common Code Blocks
    '******************************************************

End Class
