' Keeps one T4A-NR summary row per company, with a slip count and income, travel and tax totals
' drawn from that company's T4ANR slip rows. TotalSummary rebuilds the totals in full: it rescans
' every matching slip, writes each slip back, and adds up its amounts. UpdateDependentData adjusts
' the totals for a single edited or deleted slip, using that slip's original values.
' DoCalculationsOnThisDataEntryForm is the shared recalculation step that the form events call; it
' reruns TotalSummary while _NeedTotals is set and the form is displayed, then derives the balance
' fields and saves the row. A field listed as overridden is left alone by every totalling path.
Option Explicit On
Imports Common
Public Class T4ANRSummary
    Inherits T4ANR_Summary_Fields

    ''' <summary>
    ''' Raised with the edit action at the end of each completed DoCalculationsOnThisDataEntryForm
    ''' pass.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Private Loading As Boolean

    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Cleared by Opening, CompanyNumberChanged2 and at the end of each calculation pass;
    ''' InitFieldsDef reads it.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure


    ''' <summary>
    ''' isDirect builds a hidden instance with no add handlers, and isDirectPersistent then chooses
    ''' the persistent main connection over a temporary one. A non-direct (displayed) instance
    ''' always uses the persistent connection and updates on a background worker.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        TableName = "T4ANRSUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T4ANRSUM_ID"
        FormTitle = "T4A-NR summary"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Temporary)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' Only displayed instances reset and default their fields before an add through these
            ' handlers.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()

        CompanyNumber = Common.Globals.CurrentCompanyNumber

    End Sub


    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        MsgBox("Setup2 in " & TableName & " not setup correctly.")

    End Sub

    Public Sub Setup3()

    End Sub


    ''' <summary>
    ''' Example: tax 500 and remit 300 give a difference of 200, so underpay is 200 and overpay is
    ''' 0. Tax 300 and remit 500 give -200, so overpay is 200. A zero difference leaves both at
    ''' zero.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Difference = _Tax - _Remit

        If _Difference > 0 Then
            _Overpay = System.Decimal.Zero
            _Underpay = _Difference
        Else
            _Overpay = (-1 * _Difference)
            _Underpay = System.Decimal.Zero
        End If

        ' The outer Trim drops the joining space when either name part is blank.
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))

    End Sub

    ''' <summary>
    ''' Overridden totals keep their values, so a recount preserves figures the user entered by
    ''' hand.
    ''' </summary>
    Public Sub ZeroTotals()

        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("_Income") Then _Income = 0
        If Not IsOverridden("_Tax") Then _Tax = 0
        If Not IsOverridden("_Travel") Then _Travel = 0
        If Not IsOverridden("_Overpay") Then _Overpay = 0
        If Not IsOverridden("_Underpay") Then _Underpay = 0
        If Not IsOverridden("_Difference") Then _Difference = 0

    End Sub

    ''' <summary>
    ''' The one slip object passed in is reused as a cursor: each row is loaded into it, rescanned,
    ''' given its print fields, and written back before its amounts are added. Callers pass a slip
    ''' that is already set to this company and to the persistent connection.
    ''' </summary>
    Public Sub TotalSummary(ByVal T4ANRSlip As T4ANRSlip, Optional ByVal sqlFilter As String = "true")

        Dim inactiveSlips As Long
        Dim slipCounter As Long

        Dim m_StartTime As New Common.OurTimer
        m_StartTime.StartTimer()
        m_StartTime.RestartTimer()

        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim dr As IDataReader
        Dim S2 As String

        Try

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' An empty filter becomes "true", so the appended clause reads "and true" and selects
            ' every slip for the company.
            If sqlFilter = "" Then sqlFilter = "true"

            ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' Unless commit is deferred, pending changes on the persistent connection are
            ' committed before the slips are read.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            ZeroTotals()


            CheckCompanyObjectDR()


            S2 = " and " & sqlFilter


            dr = DTCrudx.GetDR("Select * from  T4ANR " & _
                                    " where companynumber = '" & CompanyNumber & "'" & S2)

            ' A filtered pass covers only some slips, so its totals count as incomplete and the
            ' next calculation pass will recount.
            _NeedTotals = (sqlFilter.ToUpper <> "TRUE")

            Do While dr.Read()

                slipCounter = slipCounter + 1

                ShowCalcStatus(slipCounter, 25)

                T4ANRSlip.LoadFromDataReader2(dr, T4ANRSlip.OrigValues)


                ' With no init method each slip gets the normal scan; otherwise every slip is
                ' initialised by the named method.
                If _InitRecordMethod.Length = 0 Then
                    T4ANRSlip.scanoneslip(T4ANRSlip)  'normal
                Else
                    T4ANRSlip.initoneslip(T4ANRSlip, _InitRecordMethod)
                End If

                T4ANRSlip.PopulatePrintFieldsOnSlip()

                ' The stored active flag is written only when it differs from the recomputed one.
                If T4ANRSlip._IsActive <> T4ANRSlip.IsActiveSlip() Then
                    T4ANRSlip._IsActive = T4ANRSlip.IsActiveSlip()
                End If
                T4ANRSlip.UpdateRow()

                ' Only active slips count toward the slip total. Inactive ones are counted
                ' separately for the company record, but their amounts are still added below.
                If T4ANRSlip.IsActiveSlip() Then

                    If Not IsOverridden("Slips") Then _Slips = _Slips + 1
                Else
                    inactiveSlips = inactiveSlips + 1
                End If


                If Not IsOverridden("_Income") Then _Income = _Income + T4ANRSlip._Income
                If Not IsOverridden("_Travel") Then _Travel = _Travel + T4ANRSlip._Travel
                If Not IsOverridden("_Tax") Then _Tax = _Tax + T4ANRSlip._Tax

            Loop

            ' The init method is cleared only after an unfiltered pass, so a filtered pass leaves
            ' it set to be applied to the remaining slips.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then
                _InitRecordMethod = ""
            End If

            DTCrudx.CloseDR(dr)
            dr = Nothing

            'Always done...

            CompanyObject._T4ANRSlips = _Slips
            ' The company record gets both counts and is committed at once, or only updated when
            ' commit is deferred.
            CompanyObject._T4ANRSlipsInactive = inactiveSlips
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If


            ' Runs after the loop so difference, overpay and underpay reflect the new tax total.
            InternalCalcuations()

            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' On failure the reader is closed and _NeedTotals is forced on, so the next
            ' calculation pass retries the full recount.
            If dr IsNot Nothing Then DTCrudx.CloseDR(dr)
            _NeedTotals = True
            RemoteClass.ShowErrorMessage(ex, "T4ANRSummary.TotalSummary")
        Finally
            ' Always hides the please-wait form and restores the cursor, whether or not the
            ' recount succeeded.
            RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try

        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & m_StartTime.ElapsedTimeAsString() & ")")

    End Sub


    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function


    ''' <summary>
    ''' Matching ignores case. The slip-count field maps to a count of T4ANR rows restricted by
    ''' isactive, and any unlisted field maps to the internal marker.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

        Select Case fieldName.ToString.ToUpper
            Case "income".ToUpper
                Return New Common.Globals2.CalculationMappings("T4ANR", "income", "")
            Case "travel".ToUpper
                Return New Common.Globals2.CalculationMappings("T4ANR", "travel", "")
            Case "tax".ToUpper
                Return New Common.Globals2.CalculationMappings("T4ANR", "tax", "")
            Case "T4ANRSLIPS"
                Return New Common.Globals2.CalculationMappings("T4ANR", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T4ANR", "_INTERNAL_", "")
        End Select

    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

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

        If SS.Enabled Then

        End If


    End Sub


    ''' <summary>
    ''' Suspended is set first so that calculation or dependent-update calls arriving during
    ''' disposal exit early.
    ''' </summary>
    Public Sub Dispose()

        Suspended = True

        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()

        SS.Enabled = False

    End Sub


    ''' <summary>
    ''' The guards run in a fixed order: a pending ignore-focus flag, no current company, then
    ''' suspension. Any of them ends the pass before totals, the display or the row are touched.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)


        Dim m_StartTime As Common.OurTimer


        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        m_StartTime = New Common.OurTimer
        m_StartTime.StartTimer()
        m_StartTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If


        ShowRequiredTip()

        isValid(True)

        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' The company name is written to the CompanyNameH element at both index 1 and index 2.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If

        ' A zero year is given a default before the row is displayed or saved.
        If _Year = 0 Then
            _Year = "2012"
        End If

        If ToBeDisplayed Then
            ' A full recount runs only for a displayed form whose totals are flagged incomplete,
            ' using a temporary slip on the persistent connection that is disposed afterwards.
            If _NeedTotals Then
                Dim T4ANRSlip As New T4ANRSlip(True)
                T4ANRSlip.USEDTMAINP()

                T4ANRSlip.CompanyNumber = CompanyNumber

                Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
                TotalSummary(T4ANRSlip, "true")
                Common.RemoteClass.ShowStatusMessage("")

                T4ANRSlip.Dispose()
                T4ANRSlip = Nothing

            End If
        End If


        If ToBeDisplayed Then
            ' The sentinel date means no filing date is set, so the field shows blank, or a
            ' placeholder in programmers mode.
            If _CertDate = #1/1/1900# Then
                CType(GControlByElmName("DATEFILED", False, -1), System.Object).text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                CType(GControlByElmName("DATEFILED", False, -1), System.Object).text = _CertDate.ToLongDateString
            End If
        End If


        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.edit)

        SS.Enabled = False

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & m_StartTime.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Adjusts the totals by the change in one slip instead of recounting. The count drops when an
    ''' active slip is deleted, and changes by one when an edit toggles the active flag. An add
    ''' leaves both the count and the amounts unchanged here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim m_StartTime As New Common.OurTimer
        m_StartTime.StartTimer()
        m_StartTime.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        Dim t4ANRSlipDE As T4ANRSlip = CType(declass, T4ANRSlip)



        ' Whether the slip was active is read from its original-value snapshot, not from its
        ' current flag.
        Dim SlipWasActive As Boolean = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))

        If Not IsOverridden("_Slips") Then

            ' Summary should have cumulative totals 

            Select Case e
                Case Common.Globals3.ActionType.delete
                    If SlipWasActive Then
                        _Slips = _Slips - 1
                    End If
                Case Common.Globals3.ActionType.edit

                    If SlipWasActive And declass._isactive Then
                        ' Active yesterday, active today

                    ElseIf SlipWasActive And Not declass._isactive Then
                        ' there was one... Now it's gone
                        _Slips = _Slips - 1

                    ElseIf Not SlipWasActive And declass._isactive Then
                        ' there wasn't one, but there is now...
                        _Slips = _Slips + 1
                    ElseIf Not SlipWasActive And Not declass._isactive Then


                    End If
                Case Common.Globals3.ActionType.add
                    'don't do anything

            End Select
        End If
        ' New total = old total + new value (0 on delete) - original value. Example: with income
        ' at 1000 and a slip edited from 200 to 250, the total becomes 1050; deleting that slip
        ' gives 800.
        If e = Common.Globals3.ActionType.delete Or e = Common.Globals3.ActionType.edit Then

            If Not IsOverridden("_Income") Then
                _Income = _Income + IIf(e = Common.Globals3.ActionType.delete, 0, t4ANRSlipDE._Income) - CDbl(GetOrigValue("_Income", t4ANRSlipDE.OrigValues))
            End If

            If Not IsOverridden("_Travel") Then
                _Travel = _Travel + IIf(e = Common.Globals3.ActionType.delete, 0, t4ANRSlipDE._Travel) - CDbl(GetOrigValue("_Travel", t4ANRSlipDE.OrigValues))
            End If

            If Not IsOverridden("_Tax") Then
                _Tax = _Tax + IIf(e = Common.Globals3.ActionType.delete, 0, t4ANRSlipDE._Tax) - CDbl(GetOrigValue("_Tax", t4ANRSlipDE.OrigValues))
            End If

        End If

        ' The follow-up pass recalculates the balance fields, refreshes the display and saves the
        ' row.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & m_StartTime.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' A pending ignore-focus flag is consumed here, so exactly one activation is skipped.
    ''' Otherwise the position indicator is refreshed and, once data is loaded, the record is
    ''' reloaded from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If


        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub


    ''' <summary>
    ''' Leaving the form recalculates and saves the summary, then commits the persistent connection.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the final commit of the persistent connection.
    ''' </summary>
    Public Sub Closing()

        FormIsClosing = True

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Opening()

        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub


    ''' <summary>
    ''' Fields are reset first, so the defaults in InitFieldsDef, such as the current company
    ''' number, are not overwritten.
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
    ''' Every page change runs a full calculation pass.
    ''' </summary>
    Public Sub PageChanging()

        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Public Sub FlipForm()

    End Sub

    ''' <summary>
    ''' Recalculate command. If any override flags exist (commas aside), the user may clear them; if
    ''' declined, overridden fields survive the unfiltered recount that follows.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not _Overrides.Replace(",", "") = "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        Dim T4ANRSlip As New T4ANRSlip(True)
        T4ANRSlip.USEDTMAINP()
        T4ANRSlip.CompanyNumber = CompanyNumber

        TotalSummary(T4ANRSlip, "true")

        T4ANRSlip.Dispose()
        T4ANRSlip = Nothing

        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub


    ''' <summary>
    ''' Closes the form that hosts this summary.
    ''' </summary>
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)

        VBForm.close()


    End Sub


    ''' <summary>
    ''' Requests that the T4ANR slip form be opened.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Common.RemoteClass.OpenFormRequest("T4ANR", 1, -1)

    End Sub

    ''' <summary>
    ''' Opens the filing-status dialog for this company's T4ANR return.
    ''' </summary>
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim loadForm As New FilingStatusUpdateDialog
        loadForm.Startup(CompanyNumber, "T4ANR")

    End Sub
End Class
