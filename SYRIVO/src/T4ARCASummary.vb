' Keeps a company's summary record of T4ARCA slip totals, stored in the T4ARCASUM table. Totals
' are rebuilt in two ways. TotalSummary reads every matching slip, rescans it, saves it back and
' sums its amounts. UpdateDependentData adjusts the totals by the difference between one slip's
' new values and its original values. Fields listed as overridden are left alone by both paths.
' DoCalculationsOnThisDataEntryForm ties these together: it runs a full recount when _NeedTotals
' is set and the form is shown, derives the difference, overpayment and underpayment amounts,
' refreshes the display and saves the row, while DeferCommitt decides whether commits and
' connection closing happen right away.
Imports Common
Imports Common.AddressEntryClass
Imports Common_D
Imports System.Runtime.CompilerServices
Imports System.Reflection
Imports System.Xml.Serialization
Imports RatesConstants = Common.RatesConstants
Imports Globals = Common.Globals
Imports BoxInfo = Common.Globals.BoxInfo

Public Class T4ARCASummary
    Inherits T4ARCA_Summary_Fields

    ''' <summary>
    ''' Sets the table name, a single key and the identity column, then picks a connection. Direct
    ''' instances are hidden and use either the persistent connection (DTMainP) or the plain one
    ''' (DTMain). Form-backed instances always use the persistent connection, update through a
    ''' background worker and hook the add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False _
            , Optional ByVal isDirectPersistent As Boolean = False)

        TableName = "T4ARCASUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T4ARCASUM_ID"
        FormTitle = "T4A-RCA summary"
        AutoAddAtEof = False

        Call InitFields()     'GENERATED  BY GENERATECODE

        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(0)    'this will hopefully fix the problem of connecting twice
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else

            'setup backround worker
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' Before a record is added, BeforeAdd resets the fields and then applies the company
            ' defaults.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#Region "Special Form, Class and Validation Code"

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Dim Loading As Boolean
    Public Sub Setup()
        ' Ties the summary to whichever company is current.
        CompanyNumber = Global.Common.Globals.CurrentCompanyNumber

    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()

    End Sub
    ''' <summary>
    ''' Difference is income tax minus the amount remitted; a positive difference is an
    ''' underpayment, otherwise its magnitude is an overpayment. Example: IncomeTax 500 and Remit
    ''' 350 give Difference 150, Underpay 150, Overpay 0; Remit 600 gives Difference -100, Overpay
    ''' 100, Underpay 0. A zero difference sets both to zero.
    ''' </summary>
    Public Sub InternalCalcuations()
        _Difference = _IncomeTax - _Remit
        If _Difference > 0 Then
            _Overpay = 0
            _Underpay = _Difference
        Else
            _Overpay = -_Difference
            _Underpay = 0
        End If

        ' Trimming each part and then the whole means a missing first or last name leaves no stray
        ' space.
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
    End Sub

    ''' <summary>
    ''' Clears the accumulated totals before a full recount. Fields the user has overridden keep
    ''' their entered values. Remit is not touched here.
    ''' </summary>
    Public Sub ZeroTotals()

        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("RefundEmployer") Then _RefundEmployer = 0
        If Not IsOverridden("RefundEmployee") Then _RefundEmployee = 0
        If Not IsOverridden("Distributions") Then _Distributions = 0
        If Not IsOverridden("SellingPrice") Then _SellingPrice = 0
        If Not IsOverridden("Other") Then _Other = 0
        If Not IsOverridden("IncomeTax") Then _IncomeTax = 0
        If Not IsOverridden("Difference") Then _Difference = 0
        If Not IsOverridden("Overpay") Then _Overpay = 0
        If Not IsOverridden("Underpay") Then _Underpay = 0


    End Sub
    ''' <summary>
    ''' Full recount: streams every T4ARCA row for this company that passes sqlFilter into the
    ''' supplied slip object, which is reused for each row. Each slip is rescanned, its print fields
    ''' are filled and it is saved back. Its amounts are then added to the totals, and the slip
    ''' counts are stored on the company object.
    ''' </summary>
    Sub TotalSummary(ByVal T4ARCASlip As T4ARCASlip _
                  , Optional ByVal sqlFilter As String = "true")

        Dim readerX As IDataReader = Nothing
        Dim SomeUpdating As String
        Dim SL_INACTIVE As Long
        Dim RecordsSeen As Long

        Dim tt As New Common.OurTimer
        tt.StartTimer()
        tt.RestartTimer()
        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" + TableName)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter becomes "true", so the appended " and true" keeps the WHERE clause
            ' valid and selects every slip.
            If sqlFilter = "" Then sqlFilter = "true"
            ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " + TableName + " (SqlFilter='" + sqlFilter + "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            ' Unless commits are deferred, pending work on the persistent connection is committed
            ' before the recount starts.
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

            ZeroTotals()

            ' Makes sure CompanyObject is loaded, because its slip counts are written after the
            ' loop.
            CheckCompanyObjectDR()

            SomeUpdating = " and " + sqlFilter
            ' Single quotes in the company number are doubled, but sqlFilter is appended as is, so
            ' callers must pass a valid SQL boolean expression.
            readerX = DTCrudx.GetDR("Select " + _
                " * from " + _
                " T4ARCA " + _
                " where companynumber = '" & Replace(CStr(CompanyNumber), "'", "''") & "'" & SomeUpdating)

            ' A filtered pass covers only some slips, so _NeedTotals stays True and the next
            ' displayed calculation recounts everything; only an unfiltered pass clears it.
            _NeedTotals = Not (sqlFilter.ToUpper = "TRUE")

            RecordsSeen = 0
            Do While readerX.Read
                RecordsSeen += 1
                ShowCalcStatus(RecordsSeen, 25)
                T4ARCASlip.LoadFromDataReader2(readerX, T4ARCASlip.OrigValues)
                ' When an init method name is pending, each slip is initialized with it instead of
                ' the normal scan. After an unfiltered pass the name is cleared, so it is applied
                ' once across all slips.
                If Not (_InitRecordMethod.Length = 0) Then
                    T4ARCASlip.initoneslip(T4ARCASlip, _InitRecordMethod)
                Else
                    T4ARCASlip.scanoneslip(T4ARCASlip)
                End If
                T4ARCASlip.PopulatePrintFieldsOnSlip()

                ' Keeps the stored active flag in step with the computed active state before the
                ' slip is saved.
                If Not (T4ARCASlip._IsActive = T4ARCASlip.IsActiveSlip) Then
                    T4ARCASlip._IsActive = T4ARCASlip.IsActiveSlip
                End If
                ' Every slip is written back, so a recount also saves the recalculated slips.
                T4ARCASlip.UpdateRow()

                ' Only active slips count toward _Slips; inactive ones are counted separately for
                ' the company. Amounts are summed whether a slip is active or not.
                If T4ARCASlip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips += 1
                Else
                    SL_INACTIVE += 1
                End If

                If Not IsOverridden("RefundEmployee") Then _RefundEmployee += T4ARCASlip._RefundEmployee
                If Not IsOverridden("RefundEmployer") Then _RefundEmployer += T4ARCASlip._RefundEmployer
                If Not IsOverridden("Distributions") Then _Distributions += T4ARCASlip._Distributions
                If Not IsOverridden("SellingPrice") Then _SellingPrice += T4ARCASlip._SellingPrice
                If Not IsOverridden("Other") Then _Other += T4ARCASlip._Other
                If Not IsOverridden("IncomeTax") Then _IncomeTax += T4ARCASlip._IncomeTax

            Loop
            If sqlFilter.ToUpper = "TRUE" And Not (_InitRecordMethod.Length = 0) Then
                _InitRecordMethod = ""
            End If

            DTCrudx.CloseDR(readerX)

            ' The company record receives the active count, which may be an overridden value, and
            ' the inactive count.
            CompanyObject._T4ARCASlips = _Slips
            CompanyObject._T4ARCASlipsInactive = SL_INACTIVE

            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            ' Overpayment and underpayment are derived from the new totals before the summary row
            ' is saved.
            InternalCalcuations()
            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If
            ' Connections are closed only when commits are not deferred, since a deferring caller
            ' still needs them.
            If Not DeferCommitt Then
                DT.DataAccessInterface.CloseAllConnections(True)
            End If
        Catch ex As Exception
            ' After a failure the totals are marked stale, so the next calculation pass tries the
            ' recount again.
            _NeedTotals = True
            Global.Common.RemoteClass.ShowErrorMessage(ex, "T4ARCASummary.TotalSummary")
        Finally
            RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
            ' Closes the reader only if an exception left it open; the normal path has already
            ' closed it.
            If readerX IsNot Nothing AndAlso Not readerX.IsClosed Then DTCrudx.CloseDR(readerX)

        End Try
        ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" + TableName + " ( " & tt.ElapsedTimeAsString & ")")

    End Sub

    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' Maps a summary field name, matched without regard to case, to its source column on T4ARCA.
    ''' SLIPS maps to a slip count filtered on isactive, and any other name maps to the _INTERNAL_
    ''' marker.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "REFUNDEMPLOYER"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "REFUNDEMPLOYER", "")
            Case "REFUNDEMPLOYEE"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "REFUNDEMPLOYEE", "")
            Case "DISTRIBUTIONS"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "DISTRIBUTIONS", "")
            Case "SELLINGPRICE"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "SELLINGPRICE", "")
            Case "OTHER"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "OTHER", "")
            Case "INCOMETAX"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "INCOMETAX", "")

            Case "SLIPS"
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "_SLIPCOUNT_", "isactive")

            Case Else
                Return New Globals2.CalculationMappings _
                ("T4ARCA", "_INTERNAL_", "")
        End Select

    End Function


#End Region
#Region "Fields and Validation Code Region"



    ''' <summary>
    ''' The summary has no slips of its own to sort, so the sort list is left empty.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        'doesnt have slips
        combo.Items.Clear()

    End Sub

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    ''' <summary>
    ''' Holds only an Enabled flag, which is set to False when the form opens, when the company
    ''' changes and after each calculation pass.
    ''' </summary>
    Private Structure Snapshot
        Friend Enabled As Boolean
    End Structure

    Private SS As Snapshot

    ''' <summary>
    ''' Delegates to RevertSlip with False.
    ''' </summary>
    Public Sub Revert()
        'mod 4.1.08 to fix control leave problems.
        RevertSlip(False)

    End Sub
    Public Sub Reverting()

    End Sub

#End Region

#Region "form and class code"
    ''' <summary>
    ''' Runs after InitFields when a record is added, so the new summary belongs to the current
    ''' company.
    ''' </summary>
    Sub InitFieldsDef()
        'overriders can alter functionality in the new version
        CompanyNumber = Common.Globals.CurrentCompanyNumber


        If SS.Enabled = True Then

        End If
    End Sub


    Public Sub Dispose()
        ' Setting Suspended first makes the calculation and dependent-update handlers exit early
        ' while the object is being disposed.
        Suspended = True
        Call DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()


        SS.Enabled = False
    End Sub


    ''' <summary>
    ''' Main recalculation pass: it may recount totals, fills the display-only company name and
    ''' date, derives the payment amounts, refreshes the form, raises DataChangedEvent and saves the
    ''' row. It does nothing while focus-loss handling is ignored, when there is no current company,
    ''' or when this object or the company control is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If Me.IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim tt As New Common.OurTimer
        tt.StartTimer()
        tt.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)

        If ToBeDisplayed Then
            ' Writes the company name to both instances (1 and 2) of the CompanyNameH control.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        End If

        ' An unset year falls back to a fixed default.
        If _Year = 0 Then _Year = "2012"

        If ToBeDisplayed Then

            ' A full recount runs only when the form is displayed and totals are stale. It uses a
            ' temporary direct slip switched to the persistent connection, so it works on the same
            ' connection as this summary, and the slip is disposed afterwards.
            If _NeedTotals Then
                Dim T4ARCASlip As New T4ARCASlip(True)
                T4ARCASlip.USEDTMAINP()
                T4ARCASlip.CompanyNumber = CompanyNumber

                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(T4ARCASlip)
                RemoteClass.ShowStatusMessage("")

                T4ARCASlip.Dispose()
                T4ARCASlip = Nothing

            End If


        End If

        If ToBeDisplayed Then
            ' The sentinel certification date is shown as blank, or as a placeholder in
            ' programmers mode; any other date is shown in long format.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).Text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).Text = _CertDate.ToLongDateString

            End If

        End If

        ' Derived amounts are recomputed whether or not a recount ran, so they reflect any
        ' incremental changes.
        InternalCalcuations()
        If ToBeDisplayed Then
            Call RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Changed)

        SS.Enabled = False

        ' The summary row is saved on every pass.
        UpdateRow(Me)


        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " & tt.ElapsedTimeAsString & ")")

    End Sub


    ''' <summary>
    ''' Incremental update called when one slip changes. The slip count moves only when a slip's
    ''' active state changes, and each amount moves by the slip's new value minus its original
    ''' value, which is read from OrigValues.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object _
                            , ByVal e As Globals3.ActionType)

        Dim tt As New Common.OurTimer
        tt.StartTimer()
        tt.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        '******************************************************************************
        'Please note that the updating of other data classes triggered here are in the
        '  order entered here.  It may be necessary to reprogram this module if there
        '  are dependencies between one or more of the called updates.
        '******************************************************************************
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim slip As T4ARCASlip
        Dim origActive As Boolean

        slip = CType(declass, T4ARCASlip)

        origActive = CType(GetOrigValue("_ISACTIVE", CType(declass.OrigValues, Collections.ArrayList)), Boolean)

        ' Deleting an active slip subtracts one. A change from inactive to active adds one, and
        ' from active to inactive subtracts one. Additions do not change the count here.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Global.Common.Globals3.ActionType.Deleted
                    If origActive Then
                        _Slips -= 1
                    End If
                Case Global.Common.Globals3.ActionType.Changed
                    If origActive And declass._isactive Then
                        'no change in _ISACTIVE
                    ElseIf Not origActive And declass._isactive Then
                        _Slips += 1
                    ElseIf origActive And Not declass._isactive Then
                        _Slips -= 1
                    ElseIf Not origActive And Not declass._isactive Then
                        'stays the same
                    End If

                Case Global.Common.Globals3.ActionType.Added


            End Select

        End If

        ' For a deletion the new value counts as zero. Example: a RefundEmployee total of 1000
        ' with a slip changed from 200 to 250 becomes 1000 + 250 - 200 = 1050; deleting that slip
        ' when its original value is 200 gives 800. Added events leave the amounts unchanged.
        If e = Global.Common.Globals3.ActionType.Deleted Or e = Global.Common.Globals3.ActionType.Changed Then
            If Not IsOverridden("_RefundEmployee") Then
                _RefundEmployee = _RefundEmployee + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._RefundEmployee) - CDbl(GetOrigValue("_RefundEmployee", CType(slip.OrigValues, Collections.ArrayList)))
            End If
            If Not IsOverridden("_RefundEmployer") Then
                _RefundEmployer = _RefundEmployer + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._RefundEmployer) - CDbl(GetOrigValue("_RefundEmployer", CType(slip.OrigValues, Collections.ArrayList)))

            End If
            If Not IsOverridden("_Distributions") Then
                _Distributions = _Distributions + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._Distributions) - CDbl(GetOrigValue("_Distributions", CType(slip.OrigValues, Collections.ArrayList)))

            End If
            If Not IsOverridden("_SellingPrice") Then
                _SellingPrice = _SellingPrice + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._SellingPrice) - CDbl(GetOrigValue("_SellingPrice", CType(slip.OrigValues, Collections.ArrayList)))

            End If
            If Not IsOverridden("_Other") Then
                _Other = _Other + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._Other) - CDbl(GetOrigValue("_other", CType(slip.OrigValues, Collections.ArrayList)))

            End If
            If Not IsOverridden("_IncomeTax") Then
                _IncomeTax = _IncomeTax + IIf(e = Global.Common.Globals3.ActionType.Deleted, 0, slip._IncomeTax) - CDbl(GetOrigValue("_IncomeTax", CType(slip.OrigValues, Collections.ArrayList)))

            End If

        End If

        ' Rederives the payment amounts and refreshes the display before the adjusted totals are
        ' saved.
        DoCalculationsOnThisDataEntryForm("")

        'need to do this as the new value for Totals need to be written
        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " & tt.ElapsedTimeAsString & ")")

    End Sub

    Public Sub Activated(ByVal declass As Object)

        ' A pending IgnoreLoseFocus is used up once and skips this activation's refresh.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded, so changes made
        ' elsewhere appear.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Leaving the form recalculates and then commits the persistent connection, so the work is
    ''' saved.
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

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' Resets the fields to their defaults, then applies the company default.
    ''' </summary>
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

    Public Sub FlipForm()

    End Sub

    ''' <summary>
    ''' Calc All: when any override is set (the list holds more than commas), the user may clear all
    ''' overrides so the recount can replace them; otherwise overridden fields keep their values. It
    ''' then runs a full recount with a temporary slip, refreshes the display if shown and reports
    ''' completion.
    ''' </summary>
    Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Calc All
        If _Overrides.Replace(",", "") <> "" Then
            If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If


        Dim T4ARCASlip As New SYRIVO.T4ARCASlip(True)
        T4ARCASlip.USEDTMAINP()
        T4ARCASlip.CompanyNumber = CompanyNumber
        TotalSummary(T4ARCASlip)
        T4ARCASlip.Dispose()
        T4ARCASlip = Nothing

        If ToBeDisplayed Then RefreshDisplay("")

        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    ''' <summary>
    ''' Requests the slip sort dialog for T4ARCA slips.
    ''' </summary>
    Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs) 'sort option
        RemoteClass.OpenFormRequest("T4ARCA", Common.Globals.Navigation.SortSlipsRequested, -1)
    End Sub

    ''' <summary>
    ''' Opens the bulk filing-status dialog for this company's T4ARCA slips.
    ''' </summary>
    Sub CodeBlock13(ByVal sender As Object, ByVal e As EventArgs) 'Update Status for Multiple Slips
        Dim FilingStatusForm As New FilingStatusUpdateDialog

        FilingStatusForm.Startup(Me.CompanyNumber, "T4ARCA")
    End Sub

#End Region


End Class
