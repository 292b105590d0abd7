''' <summary>
''' Keeps one summary row per company for RL-2 slips: it sums the company's slip rows into amount
''' totals and an active-slip count, splits that count across _R2SlipsPaper, _R2SlipsMM and
''' _R2SlipsInternet by the filing-method code, and writes the counts onto the company record.
''' TotalSummary does a full recount by reading the company's R2 rows through a caller-supplied
''' R2Slip object. UpdateDependentData instead shifts the totals for a single deleted or rejected
''' slip, using the difference between that slip's original and current values. Both paths leave any
''' field named in the overrides untouched. DoCalculationsOnThisDataEntryForm is the shared
''' recalculation step, run on deactivation, page changes and after dependent updates. It runs a
''' full TotalSummary whenever the form is displayed and _NeedTotals is set, and it always ends by
''' raising DataChangedEvent and saving the row.
''' </summary>
Public Class R2Summary
    Inherits SYRIVO.R2_Summary_Fields


    Private Loading As Boolean

    ''' <summary>
    ''' Raised near the end of DoCalculationsOnThisDataEntryForm with this table's name and
    ''' ActionType.UpDated, after the totals and the display have been refreshed.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

#Region "New "
    ''' <summary>
    ''' isDirect builds a hidden instance that gets no add handlers. Its connection is then DTMainP
    ''' when isDirectPersistent is set, or DTMain otherwise. A displayed instance always uses
    ''' DTMainP, saves through a background worker and hooks the before-add and after-add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "R2SUM"
        KeyCount = 1
        key1name = "CompanyNumber"
        key2name = "~~~~~~"

        IdentityField = "R2SUM_ID"
        FormTitle = "RL-2 summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False 'this is a direct class not intended for display 
            If isDirectPersistent Then
                ' The persistent direct path shares the same DTMainP connection that displayed
                ' instances use, so its writes go through that one connection.
                DT.DataAccessInterface.CreateTaxslipConnectionP("") 'l'unique connection de DTMain: modif le 7 janv 2013
                DTCRUDx = DT.DataAccessInterface.DTMainP 'nouvelle facon de procéder -> ne permet pas d'utiliser DTMain!  
            Else
                ' The non-persistent direct path opens the connection in auto state and works on
                ' DTMain instead of DTMainP.
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.auto)  'nouvelle facon de procéder
                DTCRUDx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True 'nouvelle facon de procéder
            DT.DataAccessInterface.CreateTaxslipConnectionP("") 'l'unique connection de DTMain: modif le 7 janv 2013
            DTCRUDx = DT.DataAccessInterface.DTMainP 'nouvelle facon de procéder -> ne permet pas d'utiliser DTMain!  
            ' Only displayed instances reset their fields before an add. Direct instances never
            ' reach these AddHandler calls.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
    End Sub
#End Region


#Region "setup"


    ''' <summary>
    ''' Copies the global current company number into the key field, which is this table's only key.
    ''' </summary>
    Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Sub Setup3() 'See youform.vb.Setup3 Example

    End Sub

#End Region
#Region "decs fields see SelectRecord"

    ''' <summary>
    ''' Normalises _SlipsFiledBy to one of M, P, E or I, with any other value, blank included,
    ''' becoming "I". It then puts the whole _Slips count into one of the three per-method fields
    ''' and zeroes the other two. For example, _Slips=12 with "E" gives Paper 0, MM 12 and Internet
    ''' 0, and with "Q" the code becomes "I", giving Internet 12.
    ''' </summary>
    Sub InternalCalcuations()
        Select Case _SlipsFiledBy
            Case "M", "P", "E", "I"
            Case Else
                _SlipsFiledBy = "I"
        End Select


        Select Case _SlipsFiledBy
            ' With "M" the three per-method counts keep whatever they already hold.
            ' DoCalculationsOnThisDataEntryForm enables their controls only for this code, so they
            ' can be typed in.
            Case "M"

            Case "P"
                _R2SlipsPaper = _Slips
                _R2SlipsMM = 0
                _R2SlipsInternet = 0
            Case "E"
                _R2SlipsPaper = 0
                _R2SlipsMM = _Slips
                _R2SlipsInternet = 0
            Case "I"
                _R2SlipsPaper = 0
                _R2SlipsMM = 0
                _R2SlipsInternet = _Slips
        End Select
    End Sub

#End Region 'totalinG
#Region "zeroing totals"
    ''' <summary>
    ''' Clears every summed field that is not overridden, so TotalSummary accumulates from zero
    ''' while values the user has overridden survive the recount.
    ''' </summary>
    Sub ZeroTotals()
        'totals added to do the before add call and manual add
        If Not IsOverridden("Slips") Then _Slips = 0
        If Not IsOverridden("Annuity") Then _Annuity = 0
        If Not IsOverridden("Benefit") Then _Benefit = 0
        If Not IsOverridden("OtherPayment") Then _OtherPayment = 0
        If Not IsOverridden("RefundRRSPSpouse") Then _RefundRRSPSpouse = 0
        If Not IsOverridden("DeathBenefit") Then _DeathBenefit = 0
        If Not IsOverridden("RefundRRSPundeducted") Then _RefundRRSPundeducted = 0
        If Not IsOverridden("Revocation") Then _Revocation = 0
        If Not IsOverridden("OtherIncome") Then _OtherIncome = 0
        If Not IsOverridden("Deduction") Then _Deduction = 0
        If Not IsOverridden("Tax") Then _Tax = 0
        If Not IsOverridden("IncomeAfterDeath") Then _IncomeAfterDeath = 0
        If Not IsOverridden("LifelongLearning") Then _LifelongLearning = 0
        If Not IsOverridden("TaxPaidAmount") Then _TaxPaidAmount = 0
        If Not IsOverridden("HomeBuyer") Then _HomeBuyer = 0

    End Sub 'zeroing totals
#End Region


#Region "Totalling"

    ''' <summary>
    ''' Full recount. R2Slip is one worker object reused for every row, and its CompanyNumber must
    ''' already be set by the caller. sqlFilter is an SQL condition joined with AND, and "true"
    ''' means all slips. Each row is loaded, initialised or scanned, given its print fields and a
    ''' corrected active flag, and then written back. The slip count and inactive count depend on
    ''' IsActiveSlip, while the amounts are added for every row read.
    ''' </summary>
    Sub TotalSummary(ByVal R2Slip As R2Slip, Optional ByVal sqlFilter As String = "true")
        Dim ourtimer As New Common.OurTimer
        ourtimer.StartTimer()
        ourtimer.RestartTimer()
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Dim DR As System.Data.IDataReader = Nothing
        Dim whereClause As String

        Try
            Cursor.Current = Cursors.WaitCursor

            ' An empty filter is treated like the default, so the query ends in "and true" rather
            ' than a dangling "and".
            If sqlFilter = "" Then sqlFilter = "true"

            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            DT.DataAccessInterface.DTMainP_NeedsCommit = True 'dans le cas d'un  total fait directement a l'aide d'une autre classe ou avant, on force le commit lors du resetCursor
            ' Unless commits are deferred, pending work on the shared DTMainP connection is
            ' committed before the slip rows are read.
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

            ZeroTotals()
            ' Prepares CompanyObject, which receives the slip counts after the loop.
            CheckCompanyObjectDR() '28 mai 2015

            whereClause = " and " & sqlFilter
            ' Single quotes in the company number are doubled, so AB'C becomes companynumber =
            ' 'AB''C'. The filter text is appended exactly as given.
            DR = DTCRUDx.GetDR("Select * from  " & "R2" & "  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & whereClause)
            ' A partial filter such as "slipid=5" sets _NeedTotals to True, so the next displayed
            ' recalculation does a full recount. The filters "true", "TRUE" and an empty one all
            ' give False.
            _NeedTotals = sqlFilter.ToUpper <> "TRUE" 'true =  total all ; 
            Dim countSlipsInactive As Int64
            Dim icounter As Int64

            While DR.Read                               'load ea record found
                icounter = icounter + 1
                ShowCalcStatus(CInt(icounter), 25)

                R2Slip.LoadFromDataReader2(DR, R2Slip.OrigValues)
                If _InitRecordMethod.Length <> 0 Then
                    R2Slip.InitOneSlip(R2Slip, _InitRecordMethod)
                Else
                    R2Slip.ScanOneSlip(R2Slip)
                End If
                R2Slip.PopulatePrintFieldsOnSlip()

                'correct the _isactive flag
                If R2Slip._IsActive <> R2Slip.IsActiveSlip Then R2Slip._IsActive = R2Slip.IsActiveSlip
                ' Every slip read is written back, not only those whose active flag changed.
                R2Slip.UpdateRow()

                If R2Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips += 1
                Else 'inactive
                    countSlipsInactive += 1
                End If

                'add the slips value to the summary
                If Not IsOverridden("Annuity") Then _Annuity += CType(R2Slip._Annuity, Decimal)
                If Not IsOverridden("Benefit") Then _Benefit += CType(R2Slip._Benefit, Decimal)
                If Not IsOverridden("otherpayment") Then _OtherPayment += CType(R2Slip._OtherPayment, Decimal)
                If Not IsOverridden("refundrrspspouse") Then _RefundRRSPSpouse += CType(R2Slip._RefundRRSPSpouse, Decimal)
                If Not IsOverridden("deathbenefit") Then _DeathBenefit += CType(R2Slip._DeathBenefit, Decimal)
                If Not IsOverridden("refundrrspundeducted") Then _RefundRRSPundeducted += CType(R2Slip._RefundRRSPundeducted, Decimal)
                If Not IsOverridden("revocation") Then _Revocation += CType(R2Slip._Revocation, Decimal)
                If Not IsOverridden("otherincome") Then _OtherIncome += CType(R2Slip._OtherIncome, Decimal)
                If Not IsOverridden("deduction") Then _Deduction += CType(R2Slip._Deduction, Decimal)
                If Not IsOverridden("tax") Then _Tax += CType(R2Slip._Tax, Decimal)
                If Not IsOverridden("incomeafterdeath") Then _IncomeAfterDeath += CType(R2Slip._IncomeAfterDeath, Decimal)
                If Not IsOverridden("lifelonglearning") Then _LifelongLearning += CType(R2Slip._LifelongLearning, Decimal)
                If Not IsOverridden("taxpaidamount") Then _TaxPaidAmount += CType(R2Slip._TaxPaidAmount, Decimal)
                If Not IsOverridden("homebuyer") Then _HomeBuyer += CType(R2Slip._HomeBuyer, Decimal)

            End While

            ' Clearing here means later full totals fall back to ScanOneSlip.
            If sqlFilter.ToUpper() = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""



            DTCRUDx.CloseDR(DR)

            'update the companyobject
            CompanyObject._R2Slips = Me._Slips 'R2
            CompanyObject._R2SlipsInactive = CInt(countSlipsInactive)
            ' With DeferCommitt set, both rows are only updated and the closing of connections
            ' below is skipped, so nothing here is committed.
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

            ' Runs after the count is final, so the per-method fields follow the new _Slips value.
            InternalCalcuations()

            'update the R2Summary sum record
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)
        Catch ex As Exception
            Common.RemoteClass.ShowErrorMessage(ex, "R2Summary.TotalSummary")
        Finally
            ' Covers failures before the normal CloseDR call, so the reader is closed on every
            ' path.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCRUDx.CloseDR(DR)
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try

        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & ourtimer.ElapsedTimeAsString & ")")

    End Sub 'Totalsumary
#End Region


#Region "Validations"
    ''' <summary>
    ''' Always returns True. FixIfInvalid has no effect.
    ''' </summary>
    Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
        isValid = True
    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the summary field name without regard to case and maps it to the same-named column
    ''' of the R2 table, so "deathBenefit" gives ("R2", "DEATHBENEFIT", ""). Any other name, Slips
    ''' included, maps to "_INTERNAL_". A Nothing argument throws on ToString.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Dim fieldNameUpper As String
        fieldNameUpper = fieldName.ToString.ToUpper
        Select Case fieldNameUpper
            Case "ANNUITY"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "ANNUITY", "")
                Exit Function
            Case "BENEFIT"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "BENEFIT", "")
                Exit Function
            Case "OTHERPAYMENT"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "OTHERPAYMENT", "")
                Exit Function
            Case "REFUNDRRSPSPOUSE"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "REFUNDRRSPSPOUSE", "")
                Exit Function
            Case "DEATHBENEFIT"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "DEATHBENEFIT", "")
                Exit Function
            Case "REFUNDRRSPUNDEDUCTED"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "REFUNDRRSPUNDEDUCTED", "")
                Exit Function
            Case "REVOCATION"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "REVOCATION", "")
                Exit Function
            Case "OTHERINCOME"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "OTHERINCOME", "")
                Exit Function
            Case "DEDUCTION"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "DEDUCTION", "")
                Exit Function
            Case "TAX"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "TAX", "")
                Exit Function
            Case "INCOMEAFTERDEATH"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "INCOMEAFTERDEATH", "")
                Exit Function
            Case "LIFELONGLEARNING"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "LIFELONGLEARNING", "")
                Exit Function
            Case "TAXPAIDAMOUNT"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "TAXPAIDAMOUNT", "")
                Exit Function
            Case "HOMEBUYER"
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "HOMEBUYER", "")
                Exit Function
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("R2", "_INTERNAL_", "")
                Exit Function
        End Select
    End Function
#End Region
#Region "Sorting"
    ''' <summary>
    ''' Leaves the combo empty. currentSortOrder is not used.
    ''' </summary>
    Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
    End Sub
#End Region

    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Sub Revert()
        RevertSlip(False)
    End Sub
    Sub Reverting()
    End Sub


    Sub InitFieldsDef() 'do not delete just because it appears not called.
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub



    ''' <summary>
    ''' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
    ''' return early while the instance is disposed.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

#Region "Company Number changed"
    Sub BeforeCompanyNumberChanged2()
    End Sub
    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

#End Region

#Region "doCalcs"


    ''' <summary>
    ''' Shared recalculation. It returns at once while focus loss is being ignored, when there is no
    ''' current company, or when this form or company-number control is suspended. Otherwise it
    ''' refreshes the company name, defaults the year, recounts when needed, shows the filing date
    ''' and enables the per-method fields. Then it splits the slip count, refreshes the display,
    ''' raises DataChangedEvent and saves the row.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        'Make sure we have a valid Object with calculation Formulas, then set the calculation fields

        Const mThis = "DoCalcsThis"

        If IgnoreLoseFocus Then Exit Sub 'lostfocus causes compliance horror if some data is required in a control
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ourtimer As New Common.OurTimer
        ourtimer.StartTimer()
        ourtimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine(mThis, "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then

        End If


        ShowRequiredTip()
        isValid(True)




        CheckCompanyObject(True)

        'keep the current company names displayed on screen current when changed
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If Me.ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' A zero year is set to 2012, and any other year is left as it is.
        If Me._Year = 0 Then _Year = 2012



        If ToBeDisplayed Then
            If _NeedTotals Then
                ' A throwaway direct slip on DTMainP does the recount with the default "true"
                ' filter. A normal run therefore leaves _NeedTotals False and stops the next
                ' recalculation from recounting again.
                Dim slip As New SYRIVO.R2Slip(True) 'direct connection 
                slip.USEDTMAINP()
                slip.CompanyNumber = Me.CompanyNumber
                Common.RemoteClass.showstatusmessage(Common.RatesConstants.TextCalculatingTotals)
                TotalSummary(slip)
                Common.RemoteClass.showstatusmessage("")
                slip.Dispose()
                slip = Nothing
            End If
        End If


        If ToBeDisplayed Then
            ' The date #1/1/1900# stands for no filing date. It shows an empty field, or "<date>"
            ' in programmers mode, and any other date is shown as a long date string.
            If _CertDate = #1/1/1900# Then
                GControlByElmName("DATEFILED", False, -1).text = IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", "")
            Else
                GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
            End If
        End If

        If ToBeDisplayed Then
            ' This is evaluated before InternalCalcuations normalises the code, so a blank code
            ' disables the three fields on this pass and only then becomes "I".
            Dim enabled As Boolean = (_SlipsFiledBy = "M")
            UControl("_R2SlipsPaper", "enabled", enabled)
            UControl("_R2SlipsMM", "enabled", enabled)
            UControl("_R2SlipsInternet", "enabled", enabled)
        End If

        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.UpDated)
        SS.Enabled = False
        ' Saves the recalculated summary even when the form is hidden.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine(mThis, "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ourtimer.ElapsedTimeAsString & ")")

    End Sub
#End Region 'dotcalcs
#Region "UpdateDependentData"

    'form update its dependent data whenever it is changed by another table
    Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        ' Incremental update for one R2Slip after it changes elsewhere. Deleted removes the slip's
        ' original amounts and, if it was originally active, one from the count. Rejected moves
        ' each amount by the current value minus the original value and changes the count only
        ' when the active flag flipped. Added changes nothing. For example, a rejected slip with
        ' an original Tax of 100 and a current Tax of 80 gives _Tax += 80-100, which is -20.
        Const mname = "UpDepend"
        Dim ourtimer As New Common.OurTimer
        ourtimer.StartTimer()
        ourtimer.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        'declass is type of R2Slip
        'calculations always done with respect to the original value (the neworig)
        'look for the name of the field in the if statement
        Dim R2Slip As SYRIVO.R2Slip = CType(declass, SYRIVO.R2Slip)
        Dim foundarecord As Boolean
        ' Holds the slip's original active flag, which is compared against its current _isactive
        ' value.
        foundarecord = CType(GetOrigValue("_ISACTIVE", declass.OrigValues), Boolean)
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Common.Globals3.ActionType.Deleted
                    If foundarecord Then _Slips -= 1
                Case Common.Globals3.ActionType.Rejected
                    If foundarecord And declass._isactive Then
                    ElseIf Not foundarecord And declass._isactive Then
                        _Slips += 1
                    ElseIf foundarecord And Not declass._isactive Then
                        _Slips -= 1
                    ElseIf Not foundarecord And Not declass._isactive Then 'nothing
                    End If

                Case Common.Globals3.ActionType.Added
            End Select
        End If

        If e = Common.Globals3.ActionType.Deleted Or e = Common.Globals3.ActionType.Rejected Then

            'must have a common field to limit the summing to here.

            If Not IsOverridden("_Annuity") Then _Annuity = _Annuity + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._Annuity) - CType(GetOrigValue("_Annuity", R2Slip.OrigValues), Double)
            If Not IsOverridden("_Benefit") Then _Benefit = _Benefit + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._Benefit) - CType(GetOrigValue("_Benefit", R2Slip.OrigValues), Double)
            If Not IsOverridden("_Otherpayment") Then _OtherPayment = _OtherPayment + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._OtherPayment) - CType(GetOrigValue("_Otherpayment", R2Slip.OrigValues), Double)
            If Not IsOverridden("_refundrrspspouse") Then _RefundRRSPSpouse = _RefundRRSPSpouse + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._RefundRRSPSpouse) - CType(GetOrigValue("_refundrrspspouse", R2Slip.OrigValues), Double)
            If Not IsOverridden("_deathbenefit") Then _DeathBenefit = _DeathBenefit + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._DeathBenefit) - CType(GetOrigValue("_deathbenefit", R2Slip.OrigValues), Double)
            If Not IsOverridden("_refundrrspundeducted") Then _RefundRRSPundeducted = _RefundRRSPundeducted + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._RefundRRSPundeducted) - CType(GetOrigValue("_refundrrspundeducted", R2Slip.OrigValues), Double)
            If Not IsOverridden("_revocation") Then _Revocation = _Revocation + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._Revocation) - CType(GetOrigValue("_revocation", R2Slip.OrigValues), Double)
            If Not IsOverridden("_otherincome") Then _OtherIncome = _OtherIncome + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._OtherIncome) - CType(GetOrigValue("_otherincome", R2Slip.OrigValues), Double)
            If Not IsOverridden("_deduction") Then _Deduction = _Deduction + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._Deduction) - CType(GetOrigValue("_deduction", R2Slip.OrigValues), Double)
            If Not IsOverridden("_tax") Then _Tax = _Tax + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._Tax) - CType(GetOrigValue("_tax", R2Slip.OrigValues), Double)
            If Not IsOverridden("_incomeafterdeath") Then _IncomeAfterDeath = _IncomeAfterDeath + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._IncomeAfterDeath) - CType(GetOrigValue("_incomeafterdeath", R2Slip.OrigValues), Double)
            If Not IsOverridden("_lifelonglearning") Then _LifelongLearning = _LifelongLearning + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._LifelongLearning) - CType(GetOrigValue("_lifelonglearning", R2Slip.OrigValues), Double)
            If Not IsOverridden("_taxpaidamount") Then _TaxPaidAmount = _TaxPaidAmount + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._TaxPaidAmount) - CType(GetOrigValue("_taxpaidamount", R2Slip.OrigValues), Double)
            If Not IsOverridden("_homebuyer") Then _HomeBuyer = _HomeBuyer + IIf(e = Common.Globals3.ActionType.Deleted, 0, R2Slip._HomeBuyer) - CType(GetOrigValue("_homebuyer", R2Slip.OrigValues), Double)


        End If     '31jan14

        ' If _NeedTotals is set and the form is displayed, this call runs a full TotalSummary that
        ' replaces the increments above.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me) 'summing the data to update the tables should not cause the table to set to state=dirty 
        Common.ProgrammersModeVariables.myDebugLine(mname, "Exit UpdateDependentData " & TableName & " ( " & ourtimer.ElapsedTimeAsString & ")")


    End Sub 'UpdateDependentData
#End Region


#Region "Form's Tick Events"

    ''' <summary>
    ''' When focus loss is being ignored, the first activation only clears that flag and returns,
    ''' with no refresh from the database.
    ''' </summary>
    Sub Activated(ByVal declass As Object) 'change the current form PropertyChanged is assigned to the new declass. 
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If Me.DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Recalculates and then commits DTMainP, so edits are saved whenever focus leaves the form.
    ''' </summary>
    Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'in the case where formIsClosing suspends commitTaxslipConnectionP we do it anyway in the deactivate event 9sep2014

    End Sub
    Sub Opening()

        SS.Enabled = False

    End Sub


#Region "After / Before Add/delete/Navigate"
    Sub AfterAdd()

    End Sub
    Sub BeforeNavigate()

    End Sub
    ''' <summary>
    ''' InitFields resets every value, and then InitFieldsDef puts the current company number back.
    ''' Reversing the two calls would let the reset wipe the company number.
    ''' </summary>
    Sub BeforeAdd()
        InitFields() 'reset all values
        InitFieldsDef()
    End Sub
    Sub BeforeDelete()


    End Sub
    Sub AfterDelete()
    End Sub
#End Region


#End Region

    ''' <summary>
    ''' Every page change recalculates and saves the summary.
    ''' </summary>
    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub

    Sub FlipForm()


    End Sub


    ''' <summary>
    ''' Asks before clearing overrides only when _OverRides holds more than commas: "" or "," skip
    ''' the prompt, while "Tax," asks. If the user declines, TotalSummary keeps the overridden
    ''' values. It then does a full recount with a fresh direct slip, refreshes the display and
    ''' reports completion.
    ''' </summary>
    Sub CodeBlock11(sender As System.Object, e As System.EventArgs)
        If _OverRides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _OverRides = ""
            End If
        End If
        Dim R2Slip As New R2Slip(True) 'Nov 20, 2014
        R2Slip.USEDTMAINP()
        R2Slip.CompanyNumber = Me.CompanyNumber
        TotalSummary(R2Slip)
        R2Slip.Dispose()
        R2Slip = Nothing
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("R2", 1, -1)
    End Sub


    ''' <summary>
    ''' Opens the filing-status dialog for this company's R2 slips.
    ''' </summary>
    Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        Dim FilingStatusUpdateForm As New FilingStatusUpdateDialog

        FilingStatusUpdateForm.Startup(Me.CompanyNumber, "R2")

    End Sub


#Region "Snapshot"
    ''' <summary>
    ''' Holds one flag, SS.Enabled. This class only ever assigns it False: on opening, on a company
    ''' change and after each recalculation.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Dim SS As Snapshot
#End Region

End Class
