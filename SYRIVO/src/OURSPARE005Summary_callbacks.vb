Partial Public Class OURSPARE005Summary
    Inherits OURSPARE005_Summary_Fields

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Only the company number is filled in here; every other field keeps whatever value it already
    ''' had.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        ' user defined version of this needed
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Setup2 always shows this message and does nothing else.
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
        ' this substitute for setup2 is called at later (post calc) time
    End Sub

    Public Sub InternalCalcuations()
        ' user defined version of this needed
    End Sub
    Public Sub ZeroTotals()
        ' user defined version of this needed
    End Sub
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' user defined version of this needed
        Return True
    End Function

    ''' <summary>
    ''' Every property gets the same "X" setting, whatever name is passed in.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' if this is issued by tablename (the default) you will have to put in tabstop values for all controls
        ' if it is issued by tableName.controlname you will have to do it for every page and subpage
        Return "X"
    End Function

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' Matching ignores case. A Nothing field name throws on ToString before any mapping is
        ' chosen.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("Ourspare005", "payments", "")
            Case "SLIPS"
                ' The slip count is limited by the isactive column.
                Return New Common.Globals2.CalculationMappings("Ourspare005", "_SLIPCOUNT_", "isactive")
            Case Else
                ' Any name other than PAYMENTS or SLIPS falls back to the internal mapping.
                Return New Common.Globals2.CalculationMappings("Ourspare005", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        ' called to have de-class revert references to throughput after a save
        RevertSlip(False) 'Reverts slip level calcs
    End Sub

    Public Sub Reverting()
        ' user defined version of this needed
    End Sub

    Public Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If snap.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        ' Suspended is set before DisposeMe so that the calculation and dependent-update routines
        ' exit at once during teardown.
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' this sub is called automatically before the companynumber is changed
        ' this may be used if any special processing needs to be done before the company number changes
        ' user defined version of this needed
    End Sub
    Public Sub CompanyNumberChanged2()
        ' reset counter
        snap.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' calculations and ripple effect of data changes when leaving a data entry form or moving between records
        ' this sub is called from the background form when changing among data entry forms
        ' these are the actions that occur with each variable
        '   setup - runs first time through or while progressing through calcs or loses focus but not on calcs pass
        '   calc - every time through the formhascalculationsempty sub is called
        '   reval - runs when totals need to be recalculated; typically used when a line item is deleted to re-zero the totals before re-summarizing
        '   care should be taken when using setup or reval to make sure they are not run during a tabbing process
        If IgnoreLoseFocus = True Then Exit Sub ' this allows us to demobilize the tabs so they don't fire off their lostfocus events
        ' get out if there is no company loaded
        If CheckForNoCurrentCompany() Then Exit Sub
        ' The timer only measures the elapsed time that is written in the exit debug line.
        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()
        ' if companynumber is being changed then calculations are suspended in this object
        ' also set suspended to true to prevent data entry forms from updating the database with currentslip data
        If Common.CompanyNumberControl.Suspended = True Or Suspended = True Then
            ' Exits before anything is saved, so no row is written while the company number is
            ' changing.
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & IIf(ToBeDisplayed, " Visible", " Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & IIf(ToBeDisplayed, " Visible", " Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)
        ' replace tablename with payorname (convert tablename to payorname - this sub figures it out)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        ' do calculations within the dataentry form
        If True Then


            ' do internal calcs before loadedvalues are reset below
            InternalCalcuations()

            ' re-set values in original dataentry form and also in all its subform objects
            If ToBeDisplayed Then RefreshDisplay(controlInFocus)

            ' Listeners are told about the update after the display is refreshed and before the
            ' row is written.
            RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)

            ' reset counter
            snap.Enabled = False

            ' Runs after the internal calculations, so the recalculated totals are what gets
            ' saved.
            UpdateRow(Me)

        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub


    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        ' update dependent information after data changes in this De-class
        ' this is called by the other De-class that is currently active when the user has entered the form
        ' it contains interactions between a parent and child De-classes
        ' or between two De-classes that don't have a parent - like Datacard and Company

        Dim t As New Common.OurTimer
        t.StartTimer()
        t.RestartTimer()

        ' ignore this if company is being changed
        If Common.CompanyNumberControl.Suspended = True Or Suspended = True Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & IIf(ToBeDisplayed, " Visible", " Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & IIf(ToBeDisplayed, " Visible", " Hidden"))

        ' Late-bound: declass must expose OrigValues and _isactive, or these calls throw at run
        ' time.
        Dim origValue As Boolean = GetOrigValue("_ISACTIVE", CType(declass, Object).OrigValues)

        ' check is isactive is changing - if it is then lock table row
        If IsOverridden("_Slips") = False Then
            Select Case e
                Case Common.Globals3.ActionType.Insert
                    ' do nothing
                Case Common.Globals3.ActionType.Update


                    If origValue And CType(declass, Object)._isactive Then
                        ' do nothing
                    ElseIf Not origValue And CType(declass, Object)._isactive Then
                        ' isactive changed from false to true
                        ' prevent record from being tabbed away from
                    ElseIf origValue And Not CType(declass, Object)._isactive Then
                        ' this never happens - natural tab away works better
                        ' record is already prevented from being tabbed away from
                    ElseIf Not origValue And Not CType(declass, Object)._isactive Then
                        ' unlock this record - is not active that means we have tabbed away from it
                    End If
                Case Common.Globals3.ActionType.Delete
                    ' do nothing
            End Select
        End If

        If e = Common.Globals3.ActionType.Insert Or e = Common.Globals3.ActionType.Update Then
        End If

        ' This returns early when IgnoreLoseFocus is set or there is no current company, so the
        ' row is saved again just below either way.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' this sub is called by DepositForm module new userform event
        '   the new de-class is activated first
        '   the old de-class is deactivated second

        ' user changes companies but doesn't restart - no current company at all
        ' or they get stuck in here somehow with  no current company

        If IgnoreLoseFocus = True Then
            ' The flag suppresses exactly one activation and is cleared here, so the next
            ' activation and lost-focus pass run normally.
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads only when data was loaded earlier, so the first activation does not load twice.
        If DataLoadedInClass = True Then ' avoid repeating data loads
            RefreshFromDatabase()
        End If

    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' this sub is called automatically when the de-class is de-activated

        ' calculate totals for active datacard
        DoCalculationsOnThisDataEntryForm("")

        ' Commits on deactivation too, not only on closing, so pending writes from this form are
        ' flushed when the user moves to another form.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' The flag is set before the commit, so code that runs during the commit already sees that
        ' the form is closing.
        FormIsClosing = True
        ' a transaction is committed to flush modified data pages to the database in particular the current voucher
        ' this prevents the config record from being locked for multiuser access
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        snap.Enabled = False
    End Sub
    Public Sub AfterAdd()
        ' user generated
    End Sub

    Public Sub BeforeNavigate()

    End Sub
    Public Sub BeforeAdd()
        ' this is called in direct add style during form load
        InitFields()
        ' Must run after InitFields, which blanks CompanyNumber; this puts the current company
        ' back.
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' user generated
    End Sub

    Public Sub AfterDelete()
        ' user generated
    End Sub

    Public Sub PageChanging()
        ' do calculations from line item form for unsaved line item data
        DoCalculationsOnThisDataEntryForm("") ' this may result in better performance and occasionally better response
    End Sub

    Public Sub FlipForm()
    End Sub
    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        ' Commas are removed first, so a list such as ",," counts as empty and no prompt is shown.
        If _Overrides.Replace(",", "") <> "" Then
            ' Overrides are cleared only when the user confirms; declining keeps them.
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        ' The completion message is shown whether or not the overrides were cleared.
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        Common.RemoteClass.OpenFormRequest("Ourspare005", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        Dim StatusDialog As New FilingStatusUpdateDialog
        ' The dialog is opened for the current company and the OURSPARE005 table.
        StatusDialog.Startup(CompanyNumber, "OURSPARE005")
    End Sub


    Public Sub CodeBlock14(sender As Object, e As EventArgs)

        Try

            ' The tag is "FORM.CONTROL" or "FORM.CONTROL.PAGE". For example "Company.Name1.2"
            ' gives form COMPANY, control _NAME1 and page 2.
            Dim params As Array = Split(CType(sender, Object).Tag, ".")
            Dim formName As String = params(0).ToString.ToUpper
            ' A tag with no dot throws here, and a page part that is not numeric throws in CInt;
            ' both end in the catch below.
            Dim controlName As String = params(1).ToString.ToUpper
            If controlName.StartsWith("_") = False Then controlName = "_" & controlName
            Dim pageno As Integer
            If params.Length = 3 Then pageno = CInt(params(2)) Else pageno = 1
            ' The form is requested before the control is looked up. A form name other than the
            ' two below opens but gets no focus.
            Common.RemoteClass.OpenFormRequest(formName, pageno, -1)
            If formName = "OURSPARE005" Then
                Dim de As New OURSPARE005Slip(True)

                de = CType(GetAssociatedDeClass(formName), OURSPARE005Slip)

                Dim c As Control = CType(de.GControl(controlName), Control)
                ' If GControl returns Nothing, this throws and the catch shows the message.
                c.Focus()
            ElseIf formName = "COMPANY" Then
                Dim de As New Company(True, False)

                de = CType(GetAssociatedDeClass(formName), Company)

                Dim c As Control = CType(de.GControl(controlName), Control)
                c.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub


    Private snap As Snapshot
    ' this is a structure that holds picklist data - it uses a snapshot of the fields in each De-class but adds an entrynotfound value to it
    Private Structure Snapshot
        ' no fields in the structure other than data fields from the in-memory De-Class
        Dim Enabled As Boolean
    End Structure

End Class
