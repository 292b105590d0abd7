' Keeps one T4PS summary row per company and rebuilds its totals from that company's T4PS slip
' rows. TotalSummary reads every matching slip, normalizes and saves each one, and adds its
' amounts into the summary fields that the user has not overridden. After a single slip changes,
' UpdateDependentData shifts the totals by that slip's original-versus-current difference instead
' of re-reading all slips, then runs the normal calculation pass. The _NeedTotals flag links the
' two paths: a filtered or failed total sets it, and the next displayed calculation pass runs a
' full unfiltered total. DeferCommitt decides whether totaling commits and closes connections
' itself or leaves that to the caller.
Imports Common.Globals2
Imports Common.Globals
Imports Common.Globals3
Imports Common
Imports DateUtils
Imports DT


Public Class T4PSSummary

Inherits T4PS_Summary_Fields

#Region "       Class Variables"


    Private Loading As Boolean

    ''' <summary>
    ''' Raised near the end of every completed calculation pass with this summary's table name and
    ''' ActionType.SlipUpdated, so listeners learn the totals may have moved.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)

    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Holds a single Enabled flag, which is reset to False on company change, on opening and after
    ''' each calculation pass.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Private SS As Snapshot

#End Region

#Region "NEW_DECLASS"

    ''' <summary>
    ''' Direct instances are hidden and get no add handlers; isDirectPersistent picks the persistent
    ''' connection (DTMainP) over a normal one (DTMain). Non-direct instances always use the
    ''' persistent connection, update through a background worker, and reset fields before an add
    ''' through BeforeAdd.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T4PSSUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T4PSSUM_ID"
        FormTitle = "T4PS summary"
        AutoAddAtEof = False 'This says dont add new blank T4PS at EOF when EOF arrives

        InitFields()

        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent = True Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#End Region


#Region "       SetupX"

    'If this class is subclassed to handle specific forms then each Input data entry form can do everything it needs to
    'get ready to play.

    Public Sub Setup()
        ' The company number set here is the key TotalSummary uses to select slip rows, so it must
        ' be set before totals are run.
        CompanyNumber = CurrentCompanyNumber

    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " & tablename & " not setup correctly.")
    End Sub
    Public Sub Setup3()

    End Sub

#End Region

#Region "       UI_Ineraction"

#Region "Printing and so on"


#End Region

#Region "       Calculations1"
    Public Sub InternalCalcuations()
        ' Trimming each part and then the joined result leaves no stray space when one name is
        ' blank, e.g. first "" and last "Smith" gives "Smith".
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub


    ''' <summary>
    ''' Clears the accumulated totals before TotalSummary adds slip amounts again, but leaves any
    ''' field the user marked as overridden untouched.
    ''' </summary>
    Public Sub ZeroTotals()
        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("Actual") Then _Actual = 0
        If Not IsOverridden("Actual_E") Then _Actual_E = 0
        If Not IsOverridden("CapGains") Then _CapGains = 0
        If Not IsOverridden("Other") Then _Other = 0
        If Not IsOverridden("Forfeited") Then _Forfeited = 0
        If Not IsOverridden("ForeignIncome") Then _ForeignIncome = 0
        If Not IsOverridden("ForeignCapGains") Then _ForeignCapGains = 0
        If Not IsOverridden("ForeignTax") Then _ForeignTax = 0
    End Sub

    ''' <summary>
    ''' The caller supplies the slip object, which serves as a reusable buffer: each row is loaded
    ''' into it, initialized or scanned, given fresh print fields, written back, and then added in.
    ''' sqlFilter is appended after AND to the company condition, and an empty filter is treated as
    ''' "true", meaning all slips.
    ''' </summary>
    Public Sub TotalSummary(T4PSSlip As t4psslip, Optional ByVal sqlFilter As String = "true")

        Dim MyTimer As OurTimer

        MyTimer = New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim TotalCount As Long
        Dim LoadedSlipsDR As System.Data.IDataReader
        Dim LoadedSlipFilter As String

        Dim NotActiveCount As Long = 0
        Try
            Cursor.Current = Cursors.WaitCursor
            If sqlFilter = "" Then sqlFilter = "true"
            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' The connection is flagged as needing a commit, and unless commits are deferred,
            ' pending work is committed before the slip rows are read.
            DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then  'some  modules will do whole stacks of one form type 
                DataAccessInterface.CommitTaxSlipConnectionP(False)
            End If

            ' Totals are accumulated with additions in the loop, so they must start from zero here
            ' or they would double up.
            ZeroTotals()

            CheckCompanyObjectDR()

            'These totals are often used for all have status spreadsheets... so we only want to count active slips.
            'Often commissions are paid for all "received" slips.
            LoadedSlipFilter = " and " & sqlFilter
            ' Single quotes in the company number are doubled so the literal stays intact, e.g.
            ' A'B becomes 'A''B'; with the default filter the condition ends in "and true".
            LoadedSlipsDR = DTCrudx.GetDR("Select * from  T4PS  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & LoadedSlipFilter)
            ' A filtered run produces totals for only part of the company, so it marks the totals
            ' as stale and the next displayed calculation pass reruns them unfiltered.
            _NeedTotals = (sqlFilter.ToUpper <> "TRUE")

            While LoadedSlipsDR.Read() = True
                TotalCount = TotalCount + 1

                ShowCalcStatus(TotalCount, 25)

                T4PSSlip.LoadFromDataReader2(LoadedSlipsDR, T4PSSlip.OrigValues)
                ' When an init method is pending, each slip is re-initialized with it instead of
                ' only scanned; it is cleared further down only after an unfiltered run, so a
                ' filtered run does not consume it.
                If _InitRecordMethod.Length <> 0 Then
                    T4PSSlip.initoneslip(T4PSSlip, _InitRecordMethod)
                Else
                    T4PSSlip.scanoneslip(T4PSSlip)
                End If
                T4PSSlip.PopulatePrintFieldsOnSlip()
                ' The stored active flag is brought in line with the computed test before the row
                ' is saved, because UpdateDependentData later reads the stored original flag to
                ' adjust the slip count.
                If T4PSSlip._IsActive <> T4PSSlip.IsActiveSlip Then
                    T4PSSlip._IsActive = T4PSSlip.IsActiveSlip()
                End If


                T4PSSlip.UpdateRow()

                ' Only active slips raise the slip count, but the amount totals below take every
                ' slip. With three rows and one inactive, for example, Slips is 2, the inactive
                ' count is 1, and the amounts come from all three.
                If T4PSSlip.IsActiveSlip() Then
                    If Not IsOverridden("Slips") Then _Slips = _Slips + 1
                Else
                    NotActiveCount = NotActiveCount + 1
                End If
                If Not IsOverridden("Actual") Then _Actual = _Actual + T4PSSlip._Actual
                If Not IsOverridden("Actual_E") Then _Actual_E = _Actual_E + T4PSSlip._Actual_E
                If Not IsOverridden("CapGains") Then _CapGains = _CapGains + T4PSSlip._CapGains
                If Not IsOverridden("Other") Then _Other = _Other + T4PSSlip._Other
                If Not IsOverridden("Forfeited") Then _Forfeited = _Forfeited + T4PSSlip._Forfeited
                If Not IsOverridden("ForeignIncome") Then _ForeignIncome = _ForeignIncome + T4PSSlip._ForeignIncome
                If Not IsOverridden("ForeignCapGains") Then _ForeignCapGains = _ForeignCapGains + T4PSSlip._ForeignCapGains
                If Not IsOverridden("ForeignTax") Then _ForeignTax = _ForeignTax + T4PSSlip._ForeignTax

            End While


            ' The pending init method is dropped only after a run that covered every slip.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then
                _InitRecordMethod = ""
            End If

            ' On the normal path the reader is closed here; the error path closes it only if it is
            ' still open.
            DTCrudx.CloseDR(LoadedSlipsDR)

            ' The company record receives both the active slip count and the inactive count.
            CompanyObject._T4PSSlips = _Slips
            CompanyObject._T4PSSlipsInactive = NotActiveCount
            ' With DeferCommitt set, the rows are updated but not committed, so a caller totaling
            ' many forms can commit once at the end.
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            InternalCalcuations()

            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If Not DeferCommitt Then
                DataAccessInterface.CloseAllConnections(True)
            End If
        Catch ex As Exception
            If LoadedSlipsDR IsNot Nothing AndAlso Not LoadedSlipsDR.IsClosed Then DTCrudx.CloseDR(LoadedSlipsDR)
            ' After a failure the totals are marked stale, so the next displayed calculation pass
            ' tries again.
            _NeedTotals = True
            ShowErrorMessage(ex, "T4PSSummary.TotalSummary")
        Finally
            ' Runs on success and on failure, so the wait form is hidden and the cursor restored
            ' either way.
            ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default

        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
    End Sub
#End Region
#End Region

#Region "       Meta Functions"


    ''' <summary>
    ''' Determines if slip is no longer valid in the database. 
    ''' </summary>
    ''' <param name="FixIfInvalid">optional If true then when necessary, the method will repaire the slip record</param>
    ''' <returns>true if slip is valid</returns>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        ' Always reports valid, so the repair request made during calculation never changes
        ' anything.
        Return True
    End Function

    ''' <summary>
    ''' Somehow we may to ask if this form needs X or :: after adding a slip.  Probably not for summary. 
    ''' </summary>
    ''' <param name="propertyNameToUpper">Name Of Property</param>
    ''' <returns>[x]  [::]</returns>
    ''' <remarks>Used in Linkline Trees</remarks>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Returns "X" whatever property is asked about.
        GetTabStopSetting = "X"
    End Function


#End Region


#Region "       Totals and Oddball support Functions. "

    ''' <summary>
    ''' Matches the field name without regard to case and maps it to its T4PS column; e.g.
    ''' "capgains" gives T4PS/capgains. Slips maps to the _SLIPCOUNT_ marker with the isactive
    ''' condition, matching TotalSummary's rule that only active slips are counted. Any other name
    ''' maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case ("Actual").ToUpper
                Return (New CalculationMappings("T4PS", "Actual", ""))
            Case ("Actual_e").ToUpper
                Return (New CalculationMappings("T4PS", "Actual_e", ""))
            Case ("CapGains").ToUpper
                Return (New CalculationMappings("T4PS", "capgains", ""))
            Case ("Other").ToUpper
                Return (New CalculationMappings("T4PS", "other", ""))
            Case ("Forfeited").ToUpper
                Return (New CalculationMappings("T4PS", "forfeited", ""))
            Case ("ForeignIncome").ToUpper
                Return (New CalculationMappings("T4PS", "foreignincome", ""))
            Case ("ForeignCapGains").ToUpper
                Return (New CalculationMappings("T4PS", "foreigncapgains", ""))
            Case ("ForeignTax").ToUpper
                Return (New CalculationMappings("T4PS", "foreigntax", ""))
            Case ("Slips").ToUpper
                Return (New CalculationMappings("T4PS", "_SLIPCOUNT_", "isactive"))

            Case Else
                Return (New CalculationMappings("T4PS", "_INTERNAL_", ""))
        End Select
    End Function

    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        ' Empties the combo and adds nothing, so the summary offers no sort choices.
        combo.Items.Clear()
    End Sub

#End Region

#Region "Modal Program Control"

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)

    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
        'if any conditions exist before you can revert... check them here.
    End Sub


#Region "       InitThisForm"

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new summary record starts on the current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber

    End Sub


    'We need a way to delare the form is going away. Probably should be called form closing in and declas.  We need to 
    'set suspended so no calcs/events happen.
    Public Sub Dispose()
        ' Suspended is set first so that the calculation and dependent-update methods exit early
        ' while teardown runs.
        Suspended = True
        DisposeMe()

    End Sub


#End Region


    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False

    End Sub

    ''' <summary>
    ''' The main refresh pass, in this order: guards, validity check, company name into two display
    ''' elements, default year, full total when needed, filed date, contact name, redraw, change
    ''' event, and finally saving the row, which happens even when the form is hidden.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' IgnoreLoseFocus suppresses the whole pass, including the save and the change event.
        If Me.IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim MyTimer As OurTimer
        MyTimer = New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        ' Suspension of either this form or the company number control skips the pass before any
        ' display or data work happens.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If


        ' An unset year of zero is given a default before anything displays it.
        If _Year = 0 Then
            _Year = "2012"
        End If

        If ToBeDisplayed Then
            ' A full total only runs for a displayed form. The temporary slip uses the persistent
            ' connection and is disposed straight afterwards; on success TotalSummary clears
            ' _NeedTotals, since it is called with the unfiltered default.
            If _NeedTotals = True Then
                Dim T4PSSlip As New t4psslip(True)
                T4PSSlip.USEDTMAINP()
                T4PSSlip.CompanyNumber = CompanyNumber
                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(T4PSSlip)
                RemoteClass.ShowStatusMessage("")
                T4PSSlip.Dispose()
                T4PSSlip = Nothing
            End If
        End If

        If ToBeDisplayed Then
            ' A date of 1/1/1900 counts as "not filed": the field is left blank, or shows a
            ' placeholder in programmer mode.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
            End If
        End If
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If


        RaiseEvent DataChangedEvent(TableName, ActionType.SlipUpdated)

        SS.Enabled = False

        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Adjusts the totals for one changed slip instead of re-reading all slips. Slip count: a
    ''' deletion removes one if the slip was active, and an update adds or removes one only when the
    ''' active flag flipped. Amounts: each total gains the new value minus the original, with 0 as
    ''' the new value on deletion. For example, Actual going from 100 to 150 adds 50, and deleting a
    ''' slip whose original was 100 subtracts 100. Other action types leave the totals as they are.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As ActionType)

        Dim MyTimer As OurTimer
        MyTimer = New OurTimer
        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Dim OldActive As Boolean
        Dim T4PSRecord As t4psslip = declass

        ' The original active flag comes from the values the slip was loaded with, so the
        ' comparison is between the flag before the edit and the flag now.
        OldActive = GetOrigValue("_ISACTIVE", declass.OrigValues)
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case ActionType.Deleted
                    If OldActive Then
                        _Slips = _Slips - 1
                    End If
                Case ActionType.SlipUpdated
                    If OldActive And declass._isactive Then
                        'do nothing
                    ElseIf (Not OldActive) And declass._isactive Then
                        _Slips = _Slips + 1
                    ElseIf OldActive And (Not declass._isactive) Then
                        _Slips = _Slips - 1
                    ElseIf (Not OldActive) And (Not declass._isactive) Then
                        'do nothing
                    End If
                Case ActionType.SlipDeleteing


            End Select
        End If

        If e = ActionType.Deleted Or e = ActionType.SlipUpdated Then
            If Not IsOverridden("_Actual") Then _Actual = _Actual + IIf(e = ActionType.Deleted, 0, T4PSRecord._Actual) - CDbl(GetOrigValue("_Actual", T4PSRecord.OrigValues))
            If Not IsOverridden("_Actual_E") Then _Actual_E = _Actual_E + IIf(e = ActionType.Deleted, 0, T4PSRecord._Actual_E) - CDbl(GetOrigValue("_Actual_E", T4PSRecord.OrigValues))
            If Not IsOverridden("_CapGains") Then _CapGains = _CapGains + IIf(e = ActionType.Deleted, 0, T4PSRecord._CapGains) - CDbl(GetOrigValue("_CapGains", T4PSRecord.OrigValues))
            If Not IsOverridden("_Other") Then _Other = _Other + IIf(e = ActionType.Deleted, 0, T4PSRecord._Other) - CDbl(GetOrigValue("_other", T4PSRecord.OrigValues))
            If Not IsOverridden("_Forfeited") Then _Forfeited = _Forfeited + IIf(e = ActionType.Deleted, 0, T4PSRecord._Forfeited) - CDbl(GetOrigValue("_Forfeited", T4PSRecord.OrigValues))
            If Not IsOverridden("_ForeignIncome") Then _ForeignIncome = _ForeignIncome + IIf(e = ActionType.Deleted, 0, T4PSRecord._ForeignIncome) - CDbl(GetOrigValue("_ForeignIncome", T4PSRecord.OrigValues))
            If Not IsOverridden("_ForeignCapGains") Then _ForeignCapGains = _ForeignCapGains + IIf(e = ActionType.Deleted, 0, T4PSRecord._ForeignCapGains) - CDbl(GetOrigValue("_ForeignCapGains", T4PSRecord.OrigValues))
            If Not IsOverridden("_ForeignTax") Then _ForeignTax = _ForeignTax + IIf(e = ActionType.Deleted, 0, T4PSRecord._ForeignTax) - CDbl(GetOrigValue("_ForeignTax", T4PSRecord.OrigValues))


        End If

        ' The calculation pass that follows also runs a full total if totals are marked stale, and
        ' saves the row.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
    End Sub



#End Region

#Region "       Leaving or Entering Form via Deactivate or Actrivate"


    ''' <summary>
    ''' Occurs when the datadriver wants us to (re)place info like current slips into the form.
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks>Declass is undefined in a summary class.  This pay load is only 
    ''' applicable to data entry forms.</remarks>
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is used up by a single activation: it is reset and that activation does
        ' nothing else.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' The record is reloaded from the database only once data has been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()

        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ' Leaving the form runs a calculation pass, which saves the row, and then commits the
        ' persistent connection so the changes are kept.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        ' The closing flag is set before the commit so code running during the commit can see the
        ' form is going away.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
#End Region

#Region "Events"

    Public Sub Opening()
        SS.Enabled = False
    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()
        ' A new record is cleared first and then given the default company.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()

    End Sub

    Public Sub AfterDelete()
    End Sub

#End Region


#Region "Public Events and delegates"

#End Region

#Region "For Screen Clicks"

    ''' <summary>
    ''' A page change runs a full calculation pass, so totals and display are current before the new
    ''' page shows.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Public Sub FlipForm()

    End Sub

    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A manual recalculation. An override list that holds anything besides commas means some
        ' fields are overridden; if the user confirms, the list is emptied so every field is
        ' recomputed, and if not, overridden fields keep their values. The unfiltered total that
        ' follows also clears the stale flag and any pending init method.
        If _Overrides.Replace(",", "") <> "" Then

            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) = True Then
                _Overrides = ""
            End If
        End If

        Dim T4PSSlip As t4psslip = New t4psslip(True)

        T4PSSlip.USEDTMAINP()
        T4PSSlip.CompanyNumber = CompanyNumber
        Me.TotalSummary(T4PSSlip, "true")
        T4PSSlip.Dispose()
        T4PSSlip = Nothing
        If ToBeDisplayed Then RefreshDisplay("")

        ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the T4PS data entry form.
        OpenFormRequest("T4PS", 1, -1)

    End Sub
    Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Opens the filing status dialog for this company's T4PS slips.
        Dim D As New FilingStatusUpdateDialog
        D.Startup(CompanyNumber, "T4PS")

    End Sub


#End Region

End Class
