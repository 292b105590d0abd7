' Backs the data-entry form for a T5013 schedule that its own prompts call Schedule 6, for the
' current company, with all its amounts held in the fields class declared after it. Form events
' and the calculate button all funnel into DoCalculationsOnThisDataEntryForm, which fills header
' labels from the company and summary objects, runs InternalCalculations, refreshes the display,
' raises DataChangedEvent and writes the row with UpdateRow. UpdateDependentData is the entry
' point for changes made on other objects, and it pulls two amounts from a T5013S10Schedule sender
' unless the user has overridden them. The shared flags Loading, Suspended and IgnoreLoseFocus
' decide whether a recalculation runs and whether grids are created first.
Imports Common
Imports DT

Partial Public Class T5013S6Schedule
    Inherits T5013S6_Schedule_Fields


    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Fills defaults after InitFields has blanked every field, which includes setting the company
    ''' number to an empty string. BeforeAdd calls InitFields first and then this, so reversing that
    ''' order would leave a new row with no company number.
    ''' </summary>
    Public Sub InitFieldsDef()

        CompanyNumber = Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe so that any recalculation or dependent update fired during
    ''' teardown stops at its suspension check instead of working on a half-disposed object.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    ''' <summary>
    ''' Turns SS off and rebuilds every grid once the company number has changed. Opening and the
    ''' end of each recalculation also turn SS off.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RecreateAllDGVs()
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")> _
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        ' The timer is only used to report the elapsed time in the exit debug line.
        Dim T As New OurTimer
        T.StartTimer()
        T.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If
        Dim isV = isValid(True)
        ' Loading is set by Opening and cleared further down, so grid creation happens once per
        ' opening and not on later recalculations.
        If Loading Then
            If Not ToBeDisplayed AndAlso VBForm Is Nothing Then VBForm = New Form
            CreateAllDGVs()
        End If

        CheckCompanyObject(True)

        ' Header labels are written only when the form is shown, and a hidden schedule skips the
        ' summary lookup entirely.
        If ToBeDisplayed Then
            Dim SumDeClass As New T5013Summary(True, False)
            SumDeClass = GetAssociatedSummaryObject(SumDeClass)
            ' The counter picks which copy of each named element is written. Do...Loop Until tests
            ' after the body, so with i starting at 1 the body runs for i = 1, 2, 3 and 4, and it
            ' stops when i reaches 5. Changing the limit changes how many copies receive the
            ' company name, account number and year end.
            Dim i = 1

            Do
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, i)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, i)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, i)
                ' The year end comes from the associated summary object, not from this schedule,
                ' and is formatted by FormatMaster as a date entry.
                UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(SumDeClass._YearEnd, Globals.BoxType.DateEntry, "DE"), i)
                i = i + 1
            Loop Until i > 4 'NumberOfCopiesInPrintJob
        End If

        ' Runs while Loading is still true on the first pass, because Loading is only cleared
        ' after this call.
        InternalCalculations()

        Loading = False
        LoadedOnce = True
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If


        ' Lets listening forms know this table was recalculated, with the Calculate action. The
        ' arguments match DataChangedEventEventHandler declared below.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Calculate)

        SS.Enabled = False

        ' Writes the row last, so everything computed and copied above is part of the stored
        ' values.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' Called when another object's data changes, with that object as declass. Like
    ''' DoCalculationsOnThisDataEntryForm, it does nothing while this object or the company number
    ''' control is suspended. After optionally copying linked amounts, it always recalculates.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim T As New OurTimer
        T.StartTimer()
        T.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended = True Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        ' The sender is matched by its full type name in upper case, so renaming the
        ' T5013S10Schedule class or the SYRIVO namespace silently stops the linked amounts from
        ' arriving. Any other sender only triggers a recalculation.
        Dim S2Name As String = declass.GetType().ToString().ToUpper
        If S2Name = "SYRIVO.T5013S10SCHEDULE" Then
            Dim s10dec As T5013S10Schedule
            ' The late-bound assignment works because the type name was just matched.
            s10dec = declass
            ' Each linked amount is replaced only when its name is not overridden, so a value the
            ' user typed survives updates from the other schedule. These two pairs are the same
            ' ones CalculationMappings reports for S10ELECTION and DEDUCTIONS10.
            If Not IsOverridden(NameOf(_S10Election)) Then _S10Election = s10dec._Excess

            If Not IsOverridden(NameOf(_DeductionS10)) Then _DeductionS10 = s10dec._C_LesserAmount

        End If


        DoCalculationsOnThisDataEntryForm("")
        ' Also writes the row when the recalculation above returned early on IgnoreLoseFocus or no
        ' current company, so the copied linked amounts are still stored in that case.
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & T.ElapsedTimeAsString() & ")")
    End Sub
#Region "FormEvents"
    ''' <summary>
    ''' IgnoreLoseFocus works as a one-shot flag here: if it is set, it is cleared and the
    ''' activation does nothing else, and the next activation runs normally. Data is reloaded from
    ''' the database only once the class has loaded data.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus = True Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass = True Then
            RefreshFromDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Recalculates, which ends with UpdateRow, before committing the tax-slip connection, so the
    ''' commit follows the last write made while the form had focus.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Unlike Deactivated, closing commits without recalculating first, and FormIsClosing is set
    ''' before the commit.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Setting Loading makes the next DoCalculationsOnThisDataEntryForm create the grids and supply
    ''' a hidden host form if needed.
    ''' </summary>
    Public Sub Opening()
        Loading = True
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()

    End Sub
    Public Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' Resets every field, then restores the defaults, so a new row starts blank except for the
    ''' current company number.
    ''' </summary>
    Public Sub BeforeAdd()

        InitFields()
        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub

    ''' <summary>
    ''' Recalculates, and so writes the row, before the page changes.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

#End Region ' FormEvents

    ''' <summary>
    ''' Handler for the calculate action. _Overrides is tested with its commas removed, so a value
    ''' made only of commas counts as no overrides and gives no prompt: ",," becomes "" and is
    ''' skipped, while "X," becomes "X" and brings up the prompt. Overrides are cleared only if the
    ''' user confirms, and the recalculation and completion message run either way.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)

        VBForm.Close()
    End Sub

    ''' <summary>
    ''' Opens the summary form (T5013SUM) on the page number reported by the summary object
    ''' associated with this schedule.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim SumD As New T5013Summary(True, False)
        SumD = GetAssociatedSummaryObject(SumD)

        Dim pageNumber = SumD.PageNumber
        RemoteClass.OpenFormRequest("T5013SUM", pageNumber, -1)

    End Sub

    ''' <summary>
    ''' Clears the schedule after two confirmations, and a No at either one stops everything. It
    ''' zeroes the overrides, both slip amounts and deductions A to C, runs TotalReturnS10 on the
    ''' associated summary for this company, commits the row, deletes this company's T5013S6GB rows
    ''' and closes the form. The gain, proceeds, cost, outlay and linked S10 fields are not reset
    ''' here, so they keep their values in the committed row.
    ''' </summary>
    Public Sub CodeBlock12(ByVal sender As Object, ByVal e As System.EventArgs)
        If Globals.ConfirmNo("This will clear all the details on this schedule for this company, and then exit the schedule. Are you sure?", "Clear This Schedule?") = False Then Exit Sub

        If Globals.ConfirmNo("This cannot be undone. Are you really sure?", "Clear Schedule 6?") = False Then Exit Sub
        _Overrides = ""
        _CapGainsSlips = 0
        _CapGainsSlipsT3 = 0

        _DeductionA = 0
        _DeductionB = 0
        _DeductionC = 0

        Dim SumD As New T5013Summary(True, False)
        SumD = GetAssociatedSummaryObject(SumD)
        ' Runs after the fields are zeroed and before the commit. The company number passed is
        ' this schedule's own.
        SumD.TotalReturnS10(CompanyNumber, Nothing)
        UpdateRow_Commit()
        Dim SQLString As String

        ' Single quotes in the company number are doubled so the value stays inside the SQL string
        ' literal, so O'Brien is sent as 'O''Brien'.
        SQLString = "Delete from T5013S6GB where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'"
        DTCrudx.ExecuteSQL(SQLString, False)

        ' Closing comes after the delete, which matches the warning that the schedule exits once
        ' it is cleared.
        VBForm.Close()

    End Sub

    ''' <summary>
    ''' Jumps to a linked field named by the sender's Tag, written as FORM.CONTROL or
    ''' FORM.CONTROL.PAGE. For example, "t5013s10.excess.2" opens T5013S10 on page 2 and focuses
    ''' _EXCESS, and without a third part the page is 1. Only T5013SUM and T5013S10 get a focused
    ''' control, and any other form is just opened. A tag with fewer than two parts, a non-numeric
    ''' page or a control that cannot be found throws, and the catch turns it into one information
    ''' box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TargetFormname As String
            Dim pageNumber As Integer
            Dim targetControlName As String
            Dim arrayTag = Split(sender.Tag, ".")
            TargetFormname = arrayTag(0).ToString().ToUpper
            targetControlName = arrayTag(1).ToString.ToUpper
            ' The underscore prefix makes the tag name match the underscore-prefixed field names,
            ' so "Excess" and "_Excess" both become "_EXCESS".
            If Not targetControlName.StartsWith("_") Then
                targetControlName = "_" & targetControlName
            End If
            If arrayTag.Length = 3 Then
                pageNumber = arrayTag(2)
            Else
                pageNumber = 1
            End If
            RemoteClass.OpenFormRequest(TargetFormname, pageNumber, -1)
            If TargetFormname = "T5013SUM" Then
                Dim sumD As New T5013Summary(True, False)
                sumD = GetAssociatedSummaryObject(sumD)
                Dim NewControl As Control = sumD.GControl(targetControlName)
                NewControl.Focus()
            ElseIf TargetFormname = "T5013S10" Then
                Dim S10D As New T5013S10Schedule(True, False)

                ' The new instance above is replaced by the object GetAssociatedDeClass returns
                ' for the upper-cased form name, and that object's control is the one focused.
                S10D = GetAssociatedDeClass(TargetFormname)
                Dim NewControl As Control = S10D.GControl(targetControlName)
                NewControl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#Region "Tabstops"
    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Accepts every record: it returns True whether or not FixIfInvalid is set, so the call in
    ''' DoCalculationsOnThisDataEntryForm never blocks a recalculation.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"

    End Function

    ''' <summary>
    ''' Maps a field name, compared in upper case, to the form and field it is calculated from. Only
    ''' S10ELECTION and DEDUCTIONS10 point at the T5013S10 form, matching what UpdateDependentData
    ''' copies, and everything else maps to _INTERNAL_ on T5013S6. The name must not carry the
    ''' leading underscore: "S10Election" matches, but "_S10Election" becomes "_S10ELECTION" and
    ''' falls to the internal case.
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "S10ELECTION" : Return New Globals2.CalculationMappings("T5013S10", "Excess", "")
            Case "DEDUCTIONS10" : Return New Globals2.CalculationMappings("T5013S10", "C_LesserAmount", "")
            Case Else : Return New Globals2.CalculationMappings("T5013S6", "_INTERNAL_", "")
        End Select

    End Function

    ''' <summary>
    ''' Only empties the combo, so this schedule offers no sort options, and currentSortOrder is not
    ''' used.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
    End Sub


#End Region

#Region "Local Types"
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
#End Region

#Region "EventsThatCauseDoCalcsThisToBeRun"
    Public Delegate Sub CloseRequestedEventEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' Signature of DataChangedEvent, raised with the table name and Globals3.ActionType.Calculate
    ''' at the end of each recalculation.
    ''' </summary>
    Public Delegate Sub DataChangedEventEventHandler(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Delegate Sub MaintainPicklistEventEventHandler(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

End Class


''' <summary>
''' Holds every stored amount of the schedule as a private backing field behind a public property,
''' on top of Crud. Most properties are prefixed with an underscore, which is the form that
''' CalculationMappings strips and CodeBlock14 adds back. InitFields resets the backing fields
''' directly.
''' </summary>
Public Class T5013S6_Schedule_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    ''' <summary>
    ''' Set from Globals.CurrentCompanyNumber by InitFieldsDef. It scopes the delete in CodeBlock12
    ''' and is passed to TotalReturnS10.
    ''' </summary>
    Public Property CompanyNumber As String
    Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Private m_T5013S6_ID As Integer
    Public Property T5013S6_ID As Integer
    Get
        Return m_T5013S6_ID
    End Get
    Set(value As Integer)
        m_T5013S6_ID = Value
    End Set
    End Property
    Private m_Overrides As String
    Public Property _Overrides As String
    Get
        ' Assigning to the property name inside Get sets the getter's return value, so this
        ' behaves the same as Return m_Overrides. Many getters below use the same form.
        _Overrides = m_Overrides
    End Get
    Set(value As String)
        m_Overrides = Value
    End Set
    End Property

    Private m_Amended As Boolean
    Public Property _Amended As Boolean
    Get
            Return m_Amended
        End Get
        Set(value As Boolean)
            m_Amended = value
        End Set
    End Property
    ''' <summary>
    ''' Gain totals come in a lettered series from A to J, and each letter also has proceeds, ACB
    ''' and outlay totals further down.
    ''' </summary>
    Private m_ATotalGain As Decimal
    Public Property _ATotalGain As Decimal
    Get
        _ATotalGain = m_ATotalGain
    End Get
    Set(value As Decimal)
        m_ATotalGain = Value
    End Set
    End Property
    Private m_BTotalGain As Decimal
    Public Property _BTotalGain As Decimal
    Get
        _BTotalGain = m_BTotalGain
    End Get
    Set(value As Decimal)
        m_BTotalGain = Value
    End Set
    End Property
    Private m_CTotalGain As Decimal
    Public Property _CTotalGain As Decimal
    Get
        _CTotalGain = m_CTotalGain
    End Get
    Set(value As Decimal)
        m_CTotalGain = Value
    End Set
    End Property
    Private m_DTotalGain As Decimal
    Public Property _DTotalGain As Decimal
    Get
        _DTotalGain = m_DTotalGain
    End Get
    Set(value As Decimal)
        m_DTotalGain = Value
    End Set
    End Property
    Private m_ETotalGain As Decimal
    Public Property _ETotalGain As Decimal
    Get
        _ETotalGain = m_ETotalGain
    End Get
    Set(value As Decimal)
        m_ETotalGain = Value
    End Set
    End Property
    Private m_FTotalGain As Decimal
    Public Property _FTotalGain As Decimal
    Get
        _FTotalGain = m_FTotalGain
    End Get
    Set(value As Decimal)
        m_FTotalGain = Value
    End Set
    End Property
    Private m_GTotalGain As Decimal
    Public Property _GTotalGain As Decimal
    Get
        _GTotalGain = m_GTotalGain
    End Get
    Set(value As Decimal)
        m_GTotalGain = Value
    End Set
    End Property
    Private m_HTotalGain As Decimal
    Public Property _HTotalGain As Decimal
    Get
        _HTotalGain = m_HTotalGain
    End Get
    Set(value As Decimal)
        m_HTotalGain = Value
    End Set
    End Property
    Private m_ITotalGain As Decimal
    Public Property _ITotalGain As Decimal
    Get
        _ITotalGain = m_ITotalGain
    End Get
    Set(value As Decimal)
        m_ITotalGain = Value
    End Set
    End Property
    Private m_JTotalGain As Decimal
    Public Property _JTotalGain As Decimal
    Get
        _JTotalGain = m_JTotalGain
    End Get
    Set(value As Decimal)
        m_JTotalGain = Value
    End Set
    End Property
    ''' <summary>
    ''' The KAll totals carry the suffixes 50, 25 and 0, the same suffixes used by K1 to K3. The
    ''' KAdjust group has only 0 and 25, plus the separate _KAdjustTotal.
    ''' </summary>
    Private m_KAllTotalGain50 As Decimal
    Public Property _KAllTotalGain50 As Decimal
    Get
        _KAllTotalGain50 = m_KAllTotalGain50
    End Get
    Set(value As Decimal)
        m_KAllTotalGain50 = Value
    End Set
    End Property
    Private m_KAllTotalGain25 As Decimal
    Public Property _KAllTotalGain25 As Decimal
    Get
        _KAllTotalGain25 = m_KAllTotalGain25
    End Get
    Set(value As Decimal)
        m_KAllTotalGain25 = Value
    End Set
    End Property
    Private m_KAllTotalGain0 As Decimal
    Public Property _KAllTotalGain0 As Decimal
    Get
        _KAllTotalGain0 = m_KAllTotalGain0
    End Get
    Set(value As Decimal)
        m_KAllTotalGain0 = Value
    End Set
    End Property
    Private m_KAdjustTotal As Decimal
    Public Property _KAdjustTotal As Decimal
    Get
        _KAdjustTotal = m_KAdjustTotal
    End Get
    Set(value As Decimal)
        m_KAdjustTotal = Value
    End Set
    End Property
    ''' <summary>
    ''' This and _CapGainsSlipsT3 are two of the five amounts, along with deductions A to C, that
    ''' CodeBlock12 zeroes.
    ''' </summary>
    Private m_CapGainsSlips As Decimal
    Public Property _CapGainsSlips As Decimal
    Get
        _CapGainsSlips = m_CapGainsSlips
    End Get
    Set(value As Decimal)
        m_CapGainsSlips = Value
    End Set
    End Property
    Private m_CapGainsSlipsT3 As Decimal
    Public Property _CapGainsSlipsT3 As Decimal
    Get
        _CapGainsSlipsT3 = m_CapGainsSlipsT3
    End Get
    Set(value As Decimal)
        m_CapGainsSlipsT3 = Value
    End Set
    End Property
    ''' <summary>
    ''' Overwritten from the T5013S10Schedule sender's _Excess in UpdateDependentData unless the
    ''' user overrides it.
    ''' </summary>
    Private m_S10Election As Decimal
    Public Property _S10Election As Decimal
    Get
        _S10Election = m_S10Election
    End Get
    Set(value As Decimal)
        m_S10Election = Value
    End Set
    End Property
    Private m_TotalCapGains As Decimal
    Public Property _TotalCapGains As Decimal
    Get
        _TotalCapGains = m_TotalCapGains
    End Get
    Set(value As Decimal)
        m_TotalCapGains = Value
    End Set
    End Property
    Private m_DeductionA As Decimal
    Public Property _DeductionA As Decimal
    Get
        _DeductionA = m_DeductionA
    End Get
    Set(value As Decimal)
        m_DeductionA = Value
    End Set
    End Property
    Private m_DeductionB As Decimal
    Public Property _DeductionB As Decimal
    Get
        _DeductionB = m_DeductionB
    End Get
    Set(value As Decimal)
        m_DeductionB = Value
    End Set
    End Property
    Private m_DeductionC As Decimal
    Public Property _DeductionC As Decimal
    Get
        _DeductionC = m_DeductionC
    End Get
    Set(value As Decimal)
        m_DeductionC = Value
    End Set
    End Property
    ''' <summary>
    ''' Overwritten from the T5013S10Schedule sender's _C_LesserAmount in UpdateDependentData unless
    ''' the user overrides it.
    ''' </summary>
    Private m_DeductionS10 As Decimal
    Public Property _DeductionS10 As Decimal
    Get
        _DeductionS10 = m_DeductionS10
    End Get
    Set(value As Decimal)
        m_DeductionS10 = Value
    End Set
    End Property
    ''' <summary>
    ''' Proceeds, ACB and outlay totals repeat for letters A to J in the same order.
    ''' </summary>
    Private m_ATotalProceeds As Decimal
    Public Property _ATotalProceeds As Decimal
    Get
        _ATotalProceeds = m_ATotalProceeds
    End Get
    Set(value As Decimal)
        m_ATotalProceeds = Value
    End Set
    End Property
    Private m_ATotalACB As Decimal
    Public Property _ATotalACB As Decimal
    Get
        _ATotalACB = m_ATotalACB
    End Get
    Set(value As Decimal)
        m_ATotalACB = Value
    End Set
    End Property
    Private m_ATotalOutlays As Decimal
    Public Property _ATotalOutlays As Decimal
    Get
        _ATotalOutlays = m_ATotalOutlays
    End Get
    Set(value As Decimal)
        m_ATotalOutlays = Value
    End Set
    End Property
    Private m_BTotalProceeds As Decimal
    Public Property _BTotalProceeds As Decimal
    Get
        _BTotalProceeds = m_BTotalProceeds
    End Get
    Set(value As Decimal)
        m_BTotalProceeds = Value
    End Set
    End Property
    Private m_BTotalACB As Decimal
    Public Property _BTotalACB As Decimal
    Get
        _BTotalACB = m_BTotalACB
    End Get
    Set(value As Decimal)
        m_BTotalACB = Value
    End Set
    End Property
    Private m_BTotalOutlays As Decimal
    Public Property _BTotalOutlays As Decimal
    Get
        _BTotalOutlays = m_BTotalOutlays
    End Get
    Set(value As Decimal)
        m_BTotalOutlays = Value
    End Set
    End Property
    Private m_CTotalProceeds As Decimal
    Public Property _CTotalProceeds As Decimal
    Get
        _CTotalProceeds = m_CTotalProceeds
    End Get
    Set(value As Decimal)
        m_CTotalProceeds = Value
    End Set
    End Property
    Private m_CTotalACB As Decimal
    Public Property _CTotalACB As Decimal
    Get
        _CTotalACB = m_CTotalACB
    End Get
    Set(value As Decimal)
        m_CTotalACB = Value
    End Set
    End Property
    Private m_CTotalOutlays As Decimal
    Public Property _CTotalOutlays As Decimal
    Get
        _CTotalOutlays = m_CTotalOutlays
    End Get
    Set(value As Decimal)
        m_CTotalOutlays = Value
    End Set
    End Property
    Private m_DTotalProceeds As Decimal
    Public Property _DTotalProceeds As Decimal
    Get
        _DTotalProceeds = m_DTotalProceeds
    End Get
    Set(value As Decimal)
        m_DTotalProceeds = Value
    End Set
    End Property
    Private m_DTotalACB As Decimal
    Public Property _DTotalACB As Decimal
    Get
        _DTotalACB = m_DTotalACB
    End Get
    Set(value As Decimal)
        m_DTotalACB = Value
    End Set
    End Property
    Private m_DTotalOutlays As Decimal
    Public Property _DTotalOutlays As Decimal
    Get
        _DTotalOutlays = m_DTotalOutlays
    End Get
    Set(value As Decimal)
        m_DTotalOutlays = Value
    End Set
    End Property
    Private m_ETotalProceeds As Decimal
    Public Property _ETotalProceeds As Decimal
    Get
        _ETotalProceeds = m_ETotalProceeds
    End Get
    Set(value As Decimal)
        m_ETotalProceeds = Value
    End Set
    End Property
    Private m_ETotalACB As Decimal
    Public Property _ETotalACB As Decimal
    Get
        _ETotalACB = m_ETotalACB
    End Get
    Set(value As Decimal)
        m_ETotalACB = Value
    End Set
    End Property
    Private m_ETotalOutlays As Decimal
    Public Property _ETotalOutlays As Decimal
    Get
        _ETotalOutlays = m_ETotalOutlays
    End Get
    Set(value As Decimal)
        m_ETotalOutlays = Value
    End Set
    End Property
    Private m_FTotalProceeds As Decimal
    Public Property _FTotalProceeds As Decimal
    Get
        _FTotalProceeds = m_FTotalProceeds
    End Get
    Set(value As Decimal)
        m_FTotalProceeds = Value
    End Set
    End Property
    Private m_FTotalACB As Decimal
    Public Property _FTotalACB As Decimal
    Get
        _FTotalACB = m_FTotalACB
    End Get
    Set(value As Decimal)
        m_FTotalACB = Value
    End Set
    End Property
    Private m_FTotalOutlays As Decimal
    Public Property _FTotalOutlays As Decimal
    Get
        _FTotalOutlays = m_FTotalOutlays
    End Get
    Set(value As Decimal)
        m_FTotalOutlays = Value
    End Set
    End Property
    Private m_GTotalProceeds As Decimal
    Public Property _GTotalProceeds As Decimal
    Get
        _GTotalProceeds = m_GTotalProceeds
    End Get
    Set(value As Decimal)
        m_GTotalProceeds = Value
    End Set
    End Property
    Private m_GTotalACB As Decimal
    Public Property _GTotalACB As Decimal
    Get
        _GTotalACB = m_GTotalACB
    End Get
    Set(value As Decimal)
        m_GTotalACB = Value
    End Set
    End Property
    Private m_GTotalOutlays As Decimal
    Public Property _GTotalOutlays As Decimal
    Get
        _GTotalOutlays = m_GTotalOutlays
    End Get
    Set(value As Decimal)
        m_GTotalOutlays = Value
    End Set
    End Property
    Private m_HTotalProceeds As Decimal
    Public Property _HTotalProceeds As Decimal
    Get
        _HTotalProceeds = m_HTotalProceeds
    End Get
    Set(value As Decimal)
        m_HTotalProceeds = Value
    End Set
    End Property
    Private m_HTotalACB As Decimal
    Public Property _HTotalACB As Decimal
    Get
        _HTotalACB = m_HTotalACB
    End Get
    Set(value As Decimal)
        m_HTotalACB = Value
    End Set
    End Property
    Private m_HTotalOutlays As Decimal
    Public Property _HTotalOutlays As Decimal
    Get
        _HTotalOutlays = m_HTotalOutlays
    End Get
    Set(value As Decimal)
        m_HTotalOutlays = Value
    End Set
    End Property
    Private m_ITotalProceeds As Decimal
    Public Property _ITotalProceeds As Decimal
    Get
        _ITotalProceeds = m_ITotalProceeds
    End Get
    Set(value As Decimal)
        m_ITotalProceeds = Value
    End Set
    End Property
    Private m_ITotalACB As Decimal
    Public Property _ITotalACB As Decimal
    Get
        _ITotalACB = m_ITotalACB
    End Get
    Set(value As Decimal)
        m_ITotalACB = Value
    End Set
    End Property
    Private m_ITotalOutlays As Decimal
    Public Property _ITotalOutlays As Decimal
    Get
        _ITotalOutlays = m_ITotalOutlays
    End Get
    Set(value As Decimal)
        m_ITotalOutlays = Value
    End Set
    End Property
    Private m_JTotalProceeds As Decimal
    Public Property _JTotalProceeds As Decimal
    Get
        _JTotalProceeds = m_JTotalProceeds
    End Get
    Set(value As Decimal)
        m_JTotalProceeds = Value
    End Set
    End Property
    Private m_JTotalACB As Decimal
    Public Property _JTotalACB As Decimal
    Get
        _JTotalACB = m_JTotalACB
    End Get
    Set(value As Decimal)
        m_JTotalACB = Value
    End Set
    End Property
    Private m_JTotalOutlays As Decimal
    Public Property _JTotalOutlays As Decimal
    Get
        _JTotalOutlays = m_JTotalOutlays
    End Get
    Set(value As Decimal)
        m_JTotalOutlays = Value
    End Set
    End Property
    Private m_K1TotalGain0 As Decimal
    Public Property _K1TotalGain0 As Decimal
    Get
        _K1TotalGain0 = m_K1TotalGain0
    End Get
    Set(value As Decimal)
        m_K1TotalGain0 = Value
    End Set
    End Property
    Private m_K1TotalGain25 As Decimal
    Public Property _K1TotalGain25 As Decimal
    Get
        _K1TotalGain25 = m_K1TotalGain25
    End Get
    Set(value As Decimal)
        m_K1TotalGain25 = Value
    End Set
    End Property
    Private m_K1TotalGain50 As Decimal
    Public Property _K1TotalGain50 As Decimal
    Get
        _K1TotalGain50 = m_K1TotalGain50
    End Get
    Set(value As Decimal)
        m_K1TotalGain50 = Value
    End Set
    End Property
    Private m_K2TotalGain0 As Decimal
    Public Property _K2TotalGain0 As Decimal
    Get
        _K2TotalGain0 = m_K2TotalGain0
    End Get
    Set(value As Decimal)
        m_K2TotalGain0 = Value
    End Set
    End Property
    Private m_K2TotalGain25 As Decimal
    Public Property _K2TotalGain25 As Decimal
    Get
        _K2TotalGain25 = m_K2TotalGain25
    End Get
    Set(value As Decimal)
        m_K2TotalGain25 = Value
    End Set
    End Property
    Private m_K2TotalGain50 As Decimal
    Public Property _K2TotalGain50 As Decimal
    Get
        _K2TotalGain50 = m_K2TotalGain50
    End Get
    Set(value As Decimal)
        m_K2TotalGain50 = Value
    End Set
    End Property
    Private m_K3TotalGain0 As Decimal
    Public Property _K3TotalGain0 As Decimal
    Get
        _K3TotalGain0 = m_K3TotalGain0
    End Get
    Set(value As Decimal)
        m_K3TotalGain0 = Value
    End Set
    End Property
    Private m_K3TotalGain25 As Decimal
    Public Property _K3TotalGain25 As Decimal
    Get
        _K3TotalGain25 = m_K3TotalGain25
    End Get
    Set(value As Decimal)
        m_K3TotalGain25 = Value
    End Set
    End Property
    Private m_K3TotalGain50 As Decimal
    Public Property _K3TotalGain50 As Decimal
    Get
        _K3TotalGain50 = m_K3TotalGain50
    End Get
    Set(value As Decimal)
        m_K3TotalGain50 = Value
    End Set
    End Property
    Private m_KAdjustGain0 As Decimal
    Public Property _KAdjustGain0 As Decimal
    Get
        _KAdjustGain0 = m_KAdjustGain0
    End Get
    Set(value As Decimal)
        m_KAdjustGain0 = Value
    End Set
    End Property
    Private m_KAdjustGain25 As Decimal
    Public Property _KAdjustGain25 As Decimal
    Get
        _KAdjustGain25 = m_KAdjustGain25
    End Get
    Set(value As Decimal)
        m_KAdjustGain25 = Value
    End Set
    End Property


    ''' <summary>
    ''' Resets the company number and overrides to empty strings, _Amended to False and every amount
    ''' to zero, writing the backing fields directly and bypassing the property setters.
    ''' m_T5013S6_ID is not reset, so the row id survives a reset. The caller must restore the
    ''' company number afterwards, which BeforeAdd does through InitFieldsDef.
    ''' </summary>
    Friend Sub InitFields()

        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        m_ATotalGain = 0
        m_BTotalGain = 0
        m_CTotalGain = 0
        m_DTotalGain = 0
        m_ETotalGain = 0
        m_FTotalGain = 0
        m_GTotalGain = 0
        m_HTotalGain = 0
        m_ITotalGain = 0
        m_JTotalGain = 0
        m_KAllTotalGain50 = 0
        m_KAllTotalGain25 = 0
        m_KAllTotalGain0 = 0
        m_KAdjustTotal = 0
        m_CapGainsSlips = 0
        m_CapGainsSlipsT3 = 0
        m_S10Election = 0
        m_TotalCapGains = 0
        m_DeductionA = 0
        m_DeductionB = 0
        m_DeductionC = 0
        m_DeductionS10 = 0
        m_ATotalProceeds = 0
        m_ATotalACB = 0
        m_ATotalOutlays = 0
        m_BTotalProceeds = 0
        m_BTotalACB = 0
        m_BTotalOutlays = 0
        m_CTotalProceeds = 0
        m_CTotalACB = 0
        m_CTotalOutlays = 0
        m_DTotalProceeds = 0
        m_DTotalACB = 0
        m_DTotalOutlays = 0
        m_ETotalProceeds = 0
        m_ETotalACB = 0
        m_ETotalOutlays = 0
        m_FTotalProceeds = 0
        m_FTotalACB = 0
        m_FTotalOutlays = 0
        m_GTotalProceeds = 0
        m_GTotalACB = 0
        m_GTotalOutlays = 0
        m_HTotalProceeds = 0
        m_HTotalACB = 0
        m_HTotalOutlays = 0
        m_ITotalProceeds = 0
        m_ITotalACB = 0
        m_ITotalOutlays = 0
        m_JTotalProceeds = 0
        m_JTotalACB = 0
        m_JTotalOutlays = 0
        m_K1TotalGain0 = 0
        m_K1TotalGain25 = 0
        m_K1TotalGain50 = 0
        m_K2TotalGain0 = 0
        m_K2TotalGain25 = 0
        m_K2TotalGain50 = 0
        m_K3TotalGain0 = 0
        m_K3TotalGain25 = 0
        m_K3TotalGain50 = 0
        m_KAdjustGain0 = 0
        m_KAdjustGain25 = 0
    End Sub
End Class
