''' <summary>
''' Backs the RL-17 slip data entry form: it sets up the base slip class for the R17 table, keyed by
''' company number and R17_ID, and responds to the form's lifecycle hooks. Edits pass through
''' DoCalculationsOnThisDataEntryForm, which derives print names and status, validates, refreshes
''' display controls, raises DataChangedEvent and writes the row with UpdateRow. Year, province and
''' country from the last calculated slip are kept in SS, and InitFieldsDef copies them into newly
''' added slips unless Opening or a company change has switched that snapshot off. The constructor's
''' isDirect flag chooses between a hidden instance on DTMain and a form instance on the paged
''' DTMainP connection with a pick list, a summary form and add handlers.
''' </summary>
Public Class R17Slip
    Inherits R17_Slip_Fields


    ''' <summary>
    ''' Values carried from the last edited slip into newly added ones; when Enabled is False,
    ''' nothing is carried over.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
        Dim _Year As Integer
        Dim _Prov As String
        Dim _country As String
    End Structure

    Dim Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U" when the displayed name of a slip changes, so the host can update that
    ''' slip's pick list entry by its ID.
    ''' </summary>
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' Filled at the end of each calculation pass that is not suspended, and switched off by
    ''' Opening and CompanyNumberChanged2.
    ''' </summary>
    Dim SS As Snapshot

    ''' <summary>
    ''' A direct instance is hidden, does not auto-add at end of file and uses a connection without
    ''' timeout. The form instance uses the paged connection and hooks the add events so that new
    ''' records receive defaults.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False)
        Me.TableName = "R17"
        Me.KeyCount = 2
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "R17_ID"

        Me.IdentityField = "R17_ID"
        Me.FormTitle = "RL-17 slip"
        Me.AssociatedForms.Clear()
        If isDirect Then
            Me.AutoAddAtEof = False
            Me.ToBeDisplayed = False
            Me.InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.WithoutTimeOut)
            Me.DTCrudx = DT.DataAccessInterface.DTMain
        Else
            Me.CustomTabStops = True
            Me.UseBackgroundWorkerOnUpdate = True
            Me.AutoAddAtEof = True
            Me.CanHavePickList = True
            Me.AssociatedForms.Add("R17SUM")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Me.InitFields()
            ' BeforeAdd resets the fields and applies defaults before the add, and AfterAdd
            ' announces the new record afterwards.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub


    ''' <summary>
    ''' Adds a summary declaration to the driver only when the requested form is R17SUM, the
    ''' associated form registered in the constructor.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "R17SUM" Then
            deDriver.Add(New R17Summary(True, False))
        End If
    End Sub
    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Builds "Last, First I" strings; for example, LastName1 " DOE ", FirstName1 "JANE" and
    ''' Initial1 "Q" give "DOE, JANE Q". Initials are not trimmed. Report codes R, A and D map to
    ''' status O, A and C, and any other code leaves the status as it was.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        ' formats name information (for printing)
        Me._Name1ToPrint = Trim(Me._LastName1) & ", " & Trim(Me._FirstName1) & " " & Me._Initial1
        Me._Name2ToPrint = Trim(Me._LastName2) & ", " & Trim(Me._FirstName2) & " " & Me._Initial2
        ' populates slip status in modified workflow
        Select Case Me._ReportCode
            Case "R"
                Me._SlipStatus = "O"
            Case "A"
                Me._SlipStatus = "A"
            Case "D"
                Me._SlipStatus = "C"
        End Select
    End Sub

    ''' <summary>
    ''' True when the sum of the five amounts is nonzero, so amounts that cancel each other, such as
    ''' 100 and -100, count as inactive. SetIsActiveForAllSlips uses the same condition in SQL.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return (Me._Deduction + _
                Me._IncomeYear + _
                Me._IncomeStay + _
                Me._AllowanceYear + _
                Me._AllowanceStay <> 0)
    End Function

    ''' <summary>
    ''' Sets IsActive for the whole company in one database pass, using the same condition as
    ''' IsActiveSlip. The paged connection is closed afterwards unless the caller asks to keep it
    ''' open for further batch calls.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        Dim WhereClause As String = "Deduction + IncomeYear + IncomeStay + AllowanceYear + AllowanceStay <> 0"
        Crud.SetIsActiveForAllSlips_Code("R17", companyNumber, WhereClause, initMode, "IsActive", "")
        If leaveConnectionOpen = False Then
            DT.DataAccessInterface.CloseTaxslipConnectionP()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the report code is not in the SLIPSTATUSRL list and fixing was not
    ''' requested. Otherwise it fills the display status text and caps DaysOutside at 366 and
    ''' PeriodsOutside at 13, so 400 days becomes 366.
    ''' </summary>
    Public Function isValid(Optional FixIfInvalid As Boolean = False) As Boolean
        If Not Lists.IsValidListItem(Me._ReportCode, "SLIPSTATUSRL") Then
            If FixIfInvalid Then
                Me._SlipStatus = FixInvalid("_ReportCode", "SLIPSTATUSRL", "R")
            Else
                Return False
            End If
        End If
        ' populate status text based on status code
        ' just on form, not stored on slip
        Select Case Me._SlipStatus
            Case "C"
                Me._SlipStatusText = "CANCELLED"
            Case "A"
                Me._SlipStatusText = "AMENDED"
            Case Else
                Me._SlipStatusText = ""
        End Select
        Me._DaysOutside = System.Math.Min(Me._DaysOutside, 366)
        Me._PeriodsOutside = System.Math.Min(Me._PeriodsOutside, 13)
        Return True
    End Function

    ''' <summary>
    ''' Every field gets the same tab stop setting, whatever its name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function GetPickListItemName() As String
        Return CType(Me._Name1ToPrint, String)
    End Function

    ''' <summary>
    ''' Reads the same column that GetPickListSql selects, so both overloads yield the same name.
    ''' </summary>
    Public Function GetPickListItemName(dr As System.Data.DataRow) As String
        Return (dr("name1toprint"))
    End Function

    ''' <summary>
    ''' An empty sort order defaults to the identity field, which gives entry order. Doubling quotes
    ''' keeps the company number inside its literal, but SortOrder is appended as it stands and must
    ''' be a column name such as those offered by LoadSlipSortOptions.
    ''' </summary>
    Public Function GetPickListSql() As String
        If Me.SortOrder = "" Then Me.SortOrder = Me.IdentityField
        Return "Select name1toprint, R17_ID from " & Me.TableName &
               " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
    End Function

    ''' <summary>
    ''' Offers two orders: entry sequence by R17_ID, and name by name1toprint with an English or
    ''' French caption chosen by EF.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.RatesConstants.TextDataEntrySequence, "R17_ID"))
        combo.Items.Add(New Common.Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "name1toprint"))
    End Sub

    ''' <summary>
    ''' Returns the same internal mapping for every field name, so no field of this slip maps to a
    ''' calculation.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
        Dim fieldUpper As String = fieldName.ToString.ToUpper
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
    End Function

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' New slips start as originals (report code R) with emailing allowed, and take year, province
    ''' and country from SS when it is enabled. On a displayed form, the original address label is
    ''' hidden and its text cleared because a new slip has no original address.
    ''' </summary>
    Public Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        'the defaults
        Me._ReportCode = "R"
        Me._OkToEmailSlip = True
        If ss.Enabled Then
            Me._Year = ss._Year
            Me._Prov = ss._Prov
            Me._Country = ss._Country
        End If
        If Me.ToBeDisplayed Then
            'ensure original address is blank at start
            Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            Me.UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If
    End Sub

    Public Sub Dispose()
        ' cleans up references and suspends this instance (put into dictionary in class declaration
        ' must be followed by name.Dispose (from calling class), used mostly for data entry forms
        ' do this so that the weakreference object gets destroyed
        Me.Suspended = True   ' so nothing gets triggered
        DisposeMe()
    End Sub

    Public Sub Revert()
        ' called when slip set back to original state is canceled
        Me.RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub


    ''' <summary>
    ''' Removes a blank slip left under the old company before the company switches.
    ''' </summary>
    Public Sub BeforeCompanyNumberChanged2()
        DeleteIncompleteSlip()
    End Sub

    ''' <summary>
    ''' Stops carrying values over from the old company's slips and asks the host to reload the pick
    ''' list.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        ' after change of company, called from CompanyNumberControl
        Me.SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Validation and caps run first, then the first last name is uppercased, then scanoneslip sets
    ''' the default year and print fields.
    ''' </summary>
    Public Sub initoneslip(x As SYRIVO.R17Slip, source As String)
        ' called after loading each individual slip (just fetched from database)
        ' fix up our data
        x.fixoneslip(x)
        x._LastName1 = x._LastName1.ToUpper
        x.scanoneslip(x)
    End Sub

    Public Sub scanoneslip(x As SYRIVO.R17Slip)
        ' check our data
        If x._Year = 0 Then x._Year = CInt("2012")
        Me.PopulatePrintFieldsOnSlip()
    End Sub

    Public Sub fixoneslip(x As SYRIVO.R17Slip)
        ' fix up our data
        x.isValid(True)
    End Sub

    ''' <summary>
    ''' The order of steps matters: print names are built before the pick list comparison, and
    ''' validation and scanning happen before the snapshot captures year and province. UpdateRow
    ''' runs last so the stored row holds every derived value.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)  ' for calculations that must happen before form is left (shown again, saved, whatever)
        ' Skipped while IgnoreLoseFocus is set; Activated clears that flag.
        If Me.IgnoreLoseFocus Then Exit Sub
        If Me.CheckForNoCurrentCompany() Then Exit Sub ' if no current company, get out

        Dim timer As New Common.OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

            ' A slip with any identifying data clears a pending cancel-add note so that it is not
            ' treated as an empty slip to discard.
            If Not Me.blankform Then
                If Me.AutoAddAtEof Then ' cancel blank slips only if in auto add mode
                    If Me.PotentialCancelAdd Then Me.SetStatusNote("") : Me.PotentialCancelAdd = False
                End If
            End If

            Me.PopulatePrintFieldsOnSlip()
            ' maintain pick list
            If Me.PreviousPickListItem = "!@!" Then Me.PreviousPickListItem = Me.GetPickListItemName()
            ' MaintainPicklist is called from DataEntryInterface when it initiates being displayed
            If Me.PickListOn Then
                If Me.PreviousPickListItem <> Me.GetPickListItemName() Then
                    RaiseEvent MaintainPicklistEvent("U", Me.R17_ID, Me.GetPickListItemName)
                    Me.PreviousPickListItem = Me.GetPickListItemName
                End If
            End If
            Me.isValid(True)
            Me.CheckCompanyObject(True)
            ' The company name is written to the CompanyNameH element at both index 1 and index 2.
            If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
            If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)
            ' called after quit editing a field or when form has been idle for a period of time
            If Not Me._SIN.Length = 0 And Not Common.Globals.IsValidSIN(Me._SIN) Then
                Me.UControlByElmName("INVALIDSIN", "visible", True, -1)
            Else
                Me.UControlByElmName("INVALIDSIN", "visible", False, -1)
            End If
            ' for amended slip only
            Me.UControl("_SerialOriginal", "Enabled", Me._ReportCode = "A")
            ' for display of original address for amended slip
            If Me.ToBeDisplayed Then
                Me.UControlByElmName("ORIGINAL_ADDRESS", "text", Me._Address1 & " " & Me._Address2, -1)
                Me.UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", Me._Address1 <> "" Or Me._Address2 <> "", -1)
            End If
            ' Recomputed on every pass so the stored flag follows the current amounts.
            Me._IsActive = Me.IsActiveSlip
            ' A date of 1/1/1900 is treated as no date: the field shows blank, or a placeholder in
            ' programmers mode. Any other value shows as a long date string.
            If Me.ToBeDisplayed Then If Me._DateDeparture = #1/1/1900# Then Me.UControlByElmName("DateDeparture", "text", IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", ""), -1) Else Me.UControlByElmName("DateDeparture", "text", Me._DateDeparture.ToLongDateString(), -1)
            If Me.ToBeDisplayed Then If Me._DateReturn = #1/1/1900# Then Me.UControlByElmName("DateReturn", "text", IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", ""), -1) Else Me.UControlByElmName("DateReturn", "text", Me._DateReturn.ToLongDateString(), -1)

            Me.scanoneslip(Me)

            ' Captured after scanoneslip, so a year of zero has already been replaced before being
            ' carried into the next new slip.
            SS.Enabled = True
            SS._Prov = _Prov
            SS._Year = _Year
            SS._Country = _Country

            If Me.ToBeDisplayed Then Me.RefreshDisplay(controlInFocus)

            RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.DataChanged)

            Me.NeedToResetTabStops = False

            ' Writes the row with all derived fields, such as print names, status and IsActive.
            Me.UpdateRow(Me)

            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")
        End If
    End Sub

    ''' <summary>
    ''' No dependency on other tables is handled here, so any call that is not suspended only logs
    ''' that it was unexpected.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        ' handles dependencies (table declaration to table declaration) examples: changes to R1 affect R16, or R6 deletions affect form
        ' dependencies between a table declaration and that tables form are handled in DoCalculationsOnThisDataEntryForm
        Dim timer As New Common.OurTimer
        timer.StartTimer()
        timer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")
        End If
    End Sub

    Public Sub Activated(declass As Object)
        ' called when form (control) receives focus
        If Me.IgnoreLoseFocus Then Me.IgnoreLoseFocus = False : Exit Sub
        If Me.CheckForNoCurrentCompany() Then Exit Sub
        Me.UpdatePositionIndicator("")
        Me.ProgrammersModeStatusMessage()
        If Me.DataLoadedInClass Then Me.RefreshFromDatabase()
    End Sub

    ''' <summary>
    ''' Runs the calculations first so that pending edits are written before the paged connection is
    ''' committed.
    ''' </summary>
    Public Sub Deactivated(declass As Object)
        ' called when form (control) loses focus
        Me.ClearPositionIndicator()
        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' call to delete current incomplete (not filled in) slip
        Me.FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        Me.DeleteIncompleteSlip()
    End Sub


    Public Sub BeforeNavigate()
        ' before report or other form is displayed
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        ' just before initial form shows
        Me.SS.Enabled = False
        Me.NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        ' call DoDepententCalcs to update Calculation table (if any)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.RecordAdded)
    End Sub

    Public Sub BeforeAdd()
        InitFields()
        Me.InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' call UpdateDependentData
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.RecordDeleted)
    End Sub

    ''' <summary>
    ''' Runs only when the last record is gone and the form is neither closing nor changing company;
    ''' the user is then told and the host is asked to close the form.
    ''' </summary>
    Public Sub AfterDelete()
        ' if no more records, then close form if possible
        If Me.RecordCount = 0 And Not Me.FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
            Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub

    ''' <summary>
    ''' Finishes calculations on the current slip before the page changes.
    ''' </summary>
    Public Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' True when all name, address, SIN, city and postal fields are empty or whitespace. Province,
    ''' country and amounts are ignored, so a slip with only amounts still counts as blank.
    ''' </summary>
    Private Function blankform() As Boolean
        If (Me._FirstName1 & Me._LastName1 & Me._Initial1 & _
            Me._FirstName2 & Me._LastName2 & Me._Initial2 & _
             Me._Address1 & Me._Address2 & _
                Me._SIN & _
                   Me._City & _
                    Me._Postal).Trim.Length = 0 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Clears the shared snapshot before copying names and address, so no values from an earlier
    ''' copy remain.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        Common.AddressSnapshot.Clear()
        Common.AddressSnapshot.Firstname1 = Me._FirstName1
        Common.AddressSnapshot.FirstName2 = Me._FirstName2
        Common.AddressSnapshot.LastName1 = Me._LastName1
        Common.AddressSnapshot.LastName2 = Me._LastName2
        Common.AddressSnapshot.Initial1 = _Initial1
        Common.AddressSnapshot.Initial2 = _Initial2
        Common.AddressSnapshot.Address1 = _Address1
        Common.AddressSnapshot.Address2 = _Address2
        Common.AddressSnapshot.City = _City
        Common.AddressSnapshot.Province = _Prov
        Common.AddressSnapshot.Postal = _Postal
        Common.AddressSnapshot.Country = _Country
    End Sub

    ''' <summary>
    ''' Recalculates after pasting so that print names, validation and the row update reflect the
    ''' pasted values.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        Me._FirstName1 = Common.AddressSnapshot.Firstname1
        Me._FirstName2 = Common.AddressSnapshot.FirstName2
        Me._LastName1 = Common.AddressSnapshot.LastName1
        Me._LastName2 = Common.AddressSnapshot.LastName2
        Me._Initial1 = Common.AddressSnapshot.Initial1
        Me._Initial2 = Common.AddressSnapshot.Initial2
        Me._Address1 = Common.AddressSnapshot.Address1
        Me._Address2 = Common.AddressSnapshot.Address2
        Me._City = Common.AddressSnapshot.City
        Me._Prov = Common.AddressSnapshot.Province
        Me._Postal = Common.AddressSnapshot.Postal
        Me._Country = Common.AddressSnapshot.Country
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub CodeBlock1(sender As Object, e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Closes the form window.
    ''' </summary>
    Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
        Me.VBForm.close()
    End Sub
    ''' <summary>
    ''' Opens the R17SUM summary form.
    ''' </summary>
    Public Sub CodeBlock10(sender As Object, e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("R17SUM", 1, -1)
    End Sub
End Class
