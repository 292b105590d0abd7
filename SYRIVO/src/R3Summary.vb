''' <summary>
''' Keeps one company's RL-3 summary row in step with that company's R3 slip rows. TotalSummary
''' rebuilds the totals from scratch: it reads each matching R3 row, recalculates that slip's
''' taxable amount and credit, and writes the slip back. UpdateDependentData instead adjusts the
''' totals from one slip's original and current values when that slip is inserted, updated or
''' deleted. Both paths end in InternalCalcuations, which derives interest, subtotal, total income
''' and the per-filing-method slip counts, and every path leaves a total alone while its name is
''' listed as overridden. PostImport separately pairs imported R3 slips with T5 slips by
''' cross-referencing their guids.
''' </summary>
Public Class R3Summary
  Inherits R3_Summary_Fields


  ''' <summary>
  ''' Raised with Updated at the end of each DoCalculationsOnThisDataEntryForm pass, after the
  ''' derived totals have been recomputed.
  ''' </summary>
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
  ''' <summary>
  ''' Holds one flag, SS.Enabled, which is cleared in Opening, in CompanyNumberChanged2 and after
  ''' each recalculation pass.
  ''' </summary>
  Private Structure Snapshot
    Dim Enabled As Boolean
  End Structure
  Private SS As Snapshot


  ''' <summary>
  ''' With isDirect the instance is never displayed and gets its own connection; isDirectPersistent
  ''' chooses the persistent DTMainP connection over DTMain, which is created in the Closed state.
  ''' isDirectPersistent matters only when isDirect is True. Non-direct instances always use the
  ''' persistent connection and wire up the add handlers.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
    MyBase.New()
    TableName = "R3SUM"               'The name of the Associated Table.
    KeyCount = 1
    Key1Name = "CompanyNumber"        'The Name of the primary Key(s).
    Key2Name = "~~~~~~"     'The Name of the key (1) field.
    IdentityField = "R3SUM_ID"
    FormTitle = "RL-3 summary"

    AutoAddAtEof = False

    InitFields() 'Reset the Fields Collection items to their default values
    AssociatedForms.Clear()

    If isDirect Then
      Me.ToBeDisplayed = False
      If isDirectPersistent Then
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DT.DataAccessInterface.DTMainP
      Else
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
        DTCrudx = DT.DataAccessInterface.DTMain
      End If
    Else
      ' I like to collect BackGroundWorker usages in one place so I can switch on or off, more easily
      Me.UseBackgroundWorkerOnUpdate = True

      DT.DataAccessInterface.CreateTaxslipConnectionP("")
      Me.DTCrudx = DT.DataAccessInterface.DTMainP
      ' Only non-direct instances get these handlers, so only they run BeforeAdd's field reset and
      ' defaults when the base class requests an add.
      AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
      AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
    End If

    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  ''' <summary>
  ''' Binds the summary to whichever company is current globally.
  ''' </summary>
  Public Sub Setup()
    CompanyNumber = Common.Globals.CurrentCompanyNumber
  End Sub
  Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " + TableName + " not setup correctly.")
  End Sub
  Public Sub Setup3()
  End Sub
  ''' <summary>
  ''' Interest is derived first because the subtotal includes it. Example: savings bonds 100 and
  ''' other interest 50 give Interest 150; with Actual 1000 and the other amounts zero, SubTotal is
  ''' 1150, and SumNoSlip 25 makes TotalIncome 1175. UnknownTax is 15 percent of UnknownAmt, rounded
  ''' by RoundCur, so 200 gives 30.
  ''' </summary>
  Public Sub InternalCalcuations()
    If Not IsOverridden("R3Interest") Then _R3Interest = _R3InterestSavingsBonds + _R3InterestNotSavingsBonds
    _R3SubTotal = _R3Actual + _R3Interest + _R3Other + _R3Royalties + _R3CapGains + _R3Accrued + _R3Actual_E
    _R3TotalIncome = _R3SubTotal + _R3SumNoSlip
    _R3UnknownTax = Common.Globals.RoundCur(_R3UnknownAmt * 0.15)

    ' Any code other than M, P, E or I, including an empty string, becomes I, so the next Select
    ' always matches a case.
    Select Case _SlipsFiledBy
      Case "M", "P", "E", "I"
      Case Else
        _SlipsFiledBy = "I"
    End Select
    Select Case _SlipsFiledBy
      Case "M"
      Case "P"
        _R3SlipsPaper = _R3Slips
        _R3SlipsMM = 0
        _R3SlipsInternet = 0
      Case "E"
        _R3SlipsPaper = 0
        _R3SlipsMM = _R3Slips
        _R3SlipsInternet = 0
      Case "I"
        _R3SlipsPaper = 0
        _R3SlipsMM = 0
        _R3SlipsInternet = _R3Slips
    End Select

    ' The transmitter number is copied from the user object on every pass rather than being kept
    ' on the summary.
    _MagXmitterNoRL = BTObjects.objUser._MagXmitterNoRL
  End Sub

  ''' <summary>
  ''' r3Slip is a scratch object reused to load each row in turn. sqlFilter is appended after " and
  ''' ", so the default "true" selects all of the company's rows, and an empty filter is turned into
  ''' "true".
  ''' </summary>
  Public Sub TotalSummary(ByVal r3Slip As R3Slip, Optional ByVal sqlFilter As String = "true")
    Dim timer As New Common.OurTimer
    Dim dr As IDataReader = Nothing
    Dim tableFilter As String
    Dim i As Long
    Dim notActive As Long
    timer.StartTimer()
    timer.RestartTimer()

    Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" + Me.TableName)

    Try
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
      If sqlFilter = "" Then sqlFilter = "true"

      ' Pending changes are committed before the read unless DeferCommitt is set, so the query
      ' sees them.
      DT.DataAccessInterface.DTMainP_NeedsCommit = True
      If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
      ' Non-overridden totals start from zero and accumulate in the loop; overridden totals are
      ' neither zeroed nor added to.
      ZeroTotals()                            '   zero out my totals
      Me.CheckCompanyObjectDR()
      tableFilter = " and " + sqlFilter
      ' A filtered pass sets _NeedTotals and a full pass clears it.
      ' DoCalculationsOnThisDataEntryForm runs a full recount while the flag is set and the form
      ' is displayed.
      Me._NeedTotals = sqlFilter.ToUpper <> "TRUE" '   Set to recalcs all anyway (many files?)
      ' Single quotes in the company number are doubled so the value stays inside the SQL string
      ' literal.
      dr = Me.DTCrudx.GetDR("Select * from  R3 where companynumber = '" + Replace(Me.CompanyNumber, "'", "''") + "'" + tableFilter)
      While dr.Read()
        i = i + 1
        ShowCalcStatus(CInt(i), 25)
        r3Slip.LoadFromDataReader2(dr, r3Slip.OrigValues)
        ' When an init method name is pending, each slip is initialised with it instead of
        ' scanned.
        If _InitRecordMethod.Length <> 0 Then
          r3Slip.InitOneSlip(r3Slip, _InitRecordMethod)
        Else
          r3Slip.ScanOneSlip(r3Slip)
        End If
        r3Slip.PopulatePrintFieldsOnSlip()
        ' The active flag is stored before the first UpdateRow so the saved row carries it.
        r3Slip._IsActive = r3Slip.IsActiveSlip  'Set the Active and Comments Flags
        r3Slip.UpdateRow()

        ' Slips of record type 3 get zero taxable amount and credit. Other slips are computed from
        ' ActualR3 and ActualR3_E, and the second UpdateRow saves those results.
        If (r3Slip._RecTypeR3 = "3") Then
          r3Slip._TaxableR3 = 0
          r3Slip._CreditR3 = 0
        Else
          r3Slip._TaxableR3 = r3Slip.CalcR3Taxable(r3Slip._ActualR3, r3Slip._ActualR3_E, False)
          r3Slip._CreditR3 = r3Slip.CalcR3TaxCredit(r3Slip._ActualR3, r3Slip._ActualR3_E, False)
        End If
        r3Slip.UpdateRow()


        ' Only active slips are counted in R3Slips, and inactive ones go to notActive for the
        ' company record. The amount totals below still add every row read, whether it is active
        ' or not.
        If r3Slip.IsActiveSlip Then     'Calculate Totals for RL-3 summary
          If Not IsOverridden("R3Slips") Then _R3Slips += 1
        Else
          notActive += 1
        End If
        If Not IsOverridden("R3Actual") Then _R3Actual += r3Slip._ActualR3
        If Not IsOverridden("R3Taxable") Then _R3Taxable += r3Slip._TaxableR3

        If Not IsOverridden("R3Credit") Then _R3Credit += r3Slip._CreditR3

        If Not IsOverridden("R3Actual_E") Then _R3Actual_E += r3Slip._ActualR3_E


        ' Each slip's interest goes into exactly one of the two interest buckets, chosen by the
        ' slip's savings-bond flag.
        If r3Slip._IsInterestSavingsBonds Then
          If Not IsOverridden("R3InterestSavingsBonds") Then _R3InterestSavingsBonds += r3Slip._InterestR3
        Else
          If Not IsOverridden("R3InterestNotSavingsBonds") Then _R3InterestNotSavingsBonds += r3Slip._InterestR3
        End If
        If Not IsOverridden("R3Other") Then _R3Other += r3Slip._OtherR3
        If Not IsOverridden("R3ForInc") Then _R3ForInc += r3Slip._ForIncR3
        If Not IsOverridden("R3ForTax") Then _R3ForTax += r3Slip._ForTaxR3
        If Not IsOverridden("R3Royalties") Then _R3Royalties += r3Slip._RoyaltiesR3
        If Not IsOverridden("R3CapGains") Then _R3CapGains += r3Slip._CapGainsR3
        If Not IsOverridden("R3Accrued") Then _R3Accrued += r3Slip._AccruedR3
      End While

      ' A full pass clears the pending init method so it is applied once; a filtered pass keeps it
      ' for a later full pass.
      If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

      Me.DTCrudx.CloseDR(dr)
      ' The company record receives both the active and the inactive counts and is saved before
      ' the summary row.
      Me.CompanyObject._R3Slips = Me._R3Slips
      Me.CompanyObject._R3SlipsInactive = CInt(notActive)

      If Not DeferCommitt Then Me.CompanyObject.UpdateRow_Commit() Else Me.CompanyObject.UpdateRow()
      ' Derived fields are recalculated from the fresh sums before the summary row is saved.
      Me.InternalCalcuations()
      If Not Me.DeferCommitt Then Me.UpdateRow_Commit() Else Me.UpdateRow()
      If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)
    Catch ex As Exception
      ' Errors are shown rather than rethrown, so the totals may reflect only the rows read before
      ' the failure.
      Common.RemoteClass.ShowErrorMessage(ex, "R3Summary.TotalSummary")
    Finally
      ' Closes the reader if an exception left it open, then restores the cursor and hides the
      ' please-wait form on every exit.
      If dr IsNot Nothing AndAlso Not dr.IsClosed Then Me.DTCrudx.CloseDR(dr)
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
      Common.RemoteClass.ShowPleaseWaitForm("", "", True)
    End Try
    Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" + Me.TableName + " ( " + timer.ElapsedTimeAsString + ")")

  End Sub
  ''' <summary>
  ''' Only _R3SumType is checked, against the R3SUMRELEVECODE list. With FixIfInvalid the value is
  ''' replaced through FixInvalid with "0" as the fallback, and the function returns True. Without
  ''' it, an invalid value returns False.
  ''' </summary>
  Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
    '-----------------------------------------------------
    If Not Lists.IsValidListItem(_R3SumType, "R3SUMRELEVECODE") Then
      If FixIfInvalid Then
        _R3SumType = FixInvalid("_R3SumType", "R3SUMRELEVECODE", "0")
      Else
        Return False
      End If
    End If
    Return True
  End Function
  ''' <summary>
  ''' Reads all of the company's R3 rows. In creation mode "UPD" each slip updates the T5 found by
  ''' its T5SlipGuid. In any other mode, only slips without a SlipGuid get a new T5, and each new
  ''' pair receives fresh guids that point at each other.
  ''' </summary>
  Public Sub PostImport(ByVal R3 As R3Slip, ByVal CreationMode As String)
    Dim dr As IDataReader = Nothing
    Dim L As Long
    Dim myT5 As T5Slip

    Dim recCount As Long
    Try
      Me.CheckCompanyObjectDR()
      R3.RefreshCompanyObjectDR(R3.CompanyNumber)
      dr = Me.DTCrudx.GetDR("Select * from  R3 where companynumber = '" + Replace(Me.CompanyNumber, "'", "''") + "'")
      myT5 = New T5Slip(True)
      ' The T5 is built as a direct instance and then pointed at the persistent connection, the
      ' same one the summary reads through.
      myT5.DTCrudx = DT.DataAccessInterface.DTMainP
      If CreationMode = "UPD" Then
        myT5.CompanyNumber = R3.CompanyNumber
        ' In update mode the company's T5 set is loaded first so FindFirst can search it.
        myT5.RefreshMasterDataSet(False)
        myT5.MoveFirst(False)
      End If
      While dr.Read
        R3.LoadFromDataReader2(dr, R3.OrigValues)
        ' Only slips with no guid yet, meaning freshly imported ones, are synchronized (in update
        ' mode every slip). Slips that already have a guid are otherwise left alone.
        If CreationMode = "UPD" Or R3._SlipGuid = "" Then
          recCount += 1
          'Synchronize the T5 with the RL-3 list
          If CreationMode = "UPD" Then
            L = myT5.FindFirst("SlipGuid='" + R3._T5SlipGuid + "'")
            ' A result of -1 means no T5 carries that guid; the slip is skipped and not saved.
            If L = -1 Then GoTo NextRecord
          Else
            myT5.InitFields()
            ' Giving the R3 slip its own guid means a later non-update run will pass over it.
            R3._SlipGuid = Guid.NewGuid.ToString
            myT5._SlipGuid = Guid.NewGuid.ToString
            myT5._R3SlipGuid = R3._SlipGuid
            R3._T5SlipGuid = myT5._SlipGuid
            myT5.CompanyObject = R3.CompanyObject
            myT5.InitFieldsDef()
            myT5.CompanyNumber = R3.CompanyNumber
          End If
          myT5._NeedR3 = True
          ' CurrentlyAdding is True only while the data is copied into a brand-new T5, and it is
          ' reset straight after.
          If Not CreationMode = "UPD" Then myT5.CurrentlyAdding = True
          T5Slip.MoveData("R3_2_T5", myT5, R3)
          myT5.CurrentlyAdding = False
          ' Last names are upper-cased after the copy, so the copy cannot undo it.
          myT5._LastName1 = myT5._LastName1.ToUpper
          myT5._LastName2 = myT5._LastName2.ToUpper
          myT5.isValid(False)
          ' Scanning and setting the active flag follow the same order as in TotalSummary.
          myT5.ScanOneSlip(myT5)
          myT5._IsActive = myT5.IsActiveSlip

          ' Update mode rewrites the found T5 row without committing, while create mode adds a new
          ' row. The R3 row is then saved so its new guids persist.
          If CreationMode = "UPD" Then myT5.UpdateRow_NoCommit() Else myT5.DTCrudx.AddRow(myT5)
          R3.UpdateRow()

        End If
NextRecord:
      End While
      Me.DTCrudx.CloseDR(dr)
    Catch ex As Exception
      Common.RemoteClass.ShowErrorMessage(ex, "R3Summary.PostImport")
    Finally
      If dr IsNot Nothing AndAlso Not dr.IsClosed Then Me.DTCrudx.CloseDR(dr)
    End Try
  End Sub
  ''' <summary>
  ''' Resets only the accumulators that are not overridden. SubTotal and TotalIncome are always
  ''' cleared because InternalCalcuations recomputes them.
  ''' </summary>
  Public Sub ZeroTotals()
    ' on summary....
    If Not IsOverridden("R3Slips") Then _R3Slips = 0
    If Not IsOverridden("R3Actual") Then _R3Actual = 0
    If Not IsOverridden("R3Taxable") Then _R3Taxable = 0
    If Not IsOverridden("R3Credit") Then _R3Credit = 0
    If Not IsOverridden("R3Actual_E") Then _R3Actual_E = 0

    If Not IsOverridden("R3Interest") Then _R3Interest = 0
    If Not IsOverridden("R3InterestSavingsBonds") Then _R3InterestSavingsBonds = 0
    If Not IsOverridden("R3InterestNotSavingsBonds") Then _R3InterestNotSavingsBonds = 0

    If Not IsOverridden("R3Other") Then _R3Other = 0
    If Not IsOverridden("R3ForInc") Then _R3ForInc = 0
    If Not IsOverridden("R3ForTax") Then _R3ForTax = 0
    If Not IsOverridden("R3Royalties") Then _R3Royalties = 0
    If Not IsOverridden("R3CapGains") Then _R3CapGains = 0
    If Not IsOverridden("R3Accrued") Then _R3Accrued = 0
    If Not IsOverridden("R3Royalties") Then _R3Royalties = 0

    _R3SubTotal = 0
    _R3TotalIncome = 0
  End Sub
  ''' <summary>
  ''' Returns "X" for every property name.
  ''' </summary>
  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Return "X"
  End Function
  ''' <summary>
  ''' The "0" default for _R3SumType is the same value isValid falls back to.
  ''' </summary>
  Public Sub InitFieldsDef()
    CompanyNumber = Common.Globals.CurrentCompanyNumber
    _R3SumType = "0"

    If SS.Enabled Then
    End If
  End Sub
  ''' <summary>
  ''' Maps a summary field name, in any letter case, to the R3 column it totals. R3SLIPS maps to a
  ''' slip count restricted by isactive. Names not listed here, such as R3Taxable, R3Credit and the
  ''' interest fields, map to _INTERNAL_.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
    Select Case fieldName.ToString.ToUpper
      Case "R3ACTUAL_E" : Return New Common.Globals2.CalculationMappings("R3", "ACTUALR3_E", "")
      Case "R3ACTUAL" : Return New Common.Globals2.CalculationMappings("R3", "ACTUALR3", "")
      Case "R3OTHER" : Return New Common.Globals2.CalculationMappings("R3", "OTHERR3", "")
      Case "R3FORINC" : Return New Common.Globals2.CalculationMappings("R3", "FORINCR3", "")
      Case "R3FORTAX" : Return New Common.Globals2.CalculationMappings("R3", "FORTAXR3", "")
      Case "R3ROYALTIES" : Return New Common.Globals2.CalculationMappings("R3", "ROYALTIESR3", "")
      Case "R3CAPGAINS" : Return New Common.Globals2.CalculationMappings("R3", "CAPGAINSR3", "")
      Case "R3ACCRUED" : Return New Common.Globals2.CalculationMappings("R3", "ACCRUEDR3", "")

      Case "R3SLIPS" : Return New Common.Globals2.CalculationMappings("R3", "_SLIPCOUNT_", "isactive")
      Case Else : Return New Common.Globals2.CalculationMappings("R3", "_INTERNAL_", "")
    End Select
  End Function
  Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
    combo.Items.Clear()
  End Sub
  ''' <summary>
  ''' Suspended is set before disposal so the suspension guards in the recalculation methods skip
  ''' work during teardown.
  ''' </summary>
  Public Sub Dispose()
    Suspended = True
    Me.DisposeMe()
  End Sub
  Public Sub PrintThisForm()
    Common.RemoteClass.PrintThisForm(Me)
  End Sub
  Public Sub Revert()
    Me.RevertSlip(False)
  End Sub
  Public Sub Reverting()
  End Sub
  Public Sub BeforeCompanyNumberChanged2()
  End Sub
  Public Sub CompanyNumberChanged2()
    SS.Enabled = False
  End Sub
  ''' <summary>
  ''' Returns early when IgnoreLoseFocus is set, when there is no current company, or when either
  ''' this instance or the company control is suspended. Otherwise it validates with fixing on,
  ''' refreshes the company object and pushes company data into the form controls.
  ''' </summary>
  Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlinFocus As String)
    If IgnoreLoseFocus Then
      Return
    End If
    If Me.CheckForNoCurrentCompany() Then Exit Sub

    Dim d As New Common.OurTimer
    Dim dummyR3 As R3Slip

    d.StartTimer()
    d.RestartTimer()

    If (Common.CompanyNumberControl.Suspended Or Me.Suspended) Then
      Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
      Return
    End If

    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    If Me.AutoAddAtEof Then
    End If
    If Me.PickListOn Then
    End If

    ShowRequiredTip()
    isValid(True)
    CheckCompanyObject(True)

    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)
    ' The interest error indicator shows when both interest buckets are non-zero at once.
    If ToBeDisplayed Then UControlByElmName("INTERESTERROR", "visible", _R3InterestSavingsBonds <> 0 And _R3InterestNotSavingsBonds <> 0, 1)


    ' These two fields are pushed from the company record whether or not the form is displayed.
    UControlByElmName("NEQ", "TEXT", Me.CompanyObject._NEQ, -1)
    UControlByElmName("FILERIDNO", "TEXT", Me.CompanyObject._IdNoQ, -1)

    If _R3Year = 0 Then _R3Year = CInt("2012")
    _R3SubTotal = _R3Actual + _R3Actual_E + _R3Interest + _R3Other + _R3Royalties + _R3CapGains + _R3Accrued
    _R3TotalIncome = _R3SubTotal + _R3SumNoSlip
    _R3UnknownTax = _R3UnknownAmt * 0.15
    If Not IsOverridden("_R3Interest") Then _R3Interest = _R3InterestNotSavingsBonds + _R3InterestSavingsBonds
    ' A filtered TotalSummary leaves _NeedTotals set, so a displayed form runs a full recount here
    ' with a scratch slip on the persistent connection. That full pass clears the flag again.
    If ToBeDisplayed Then
      If Me._NeedTotals Then
        dummyR3 = New R3Slip(True)
        dummyR3.USEDTMAINP()
        dummyR3.CompanyNumber = CompanyNumber
        Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
        TotalSummary(dummyR3, "true")                          '   You Must Pass the current Year here
        Common.RemoteClass.ShowStatusMessage("")
        dummyR3.Dispose()
        dummyR3 = Nothing
      End If
    End If
    If ToBeDisplayed Then
      ' A certification date of 1/1/1900 is treated as unset, so the field is left blank, or shows
      ' a placeholder in programmers mode.
      If _R3CertDate = #1/1/1900# Then
        Me.GControlByElmName("DATEFILEDR3", False, -1).text = IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", "")
      Else
        Me.GControlByElmName("DATEFILEDR3", False, -1).text = _R3CertDate.ToLongDateString
      End If
    End If
    If ToBeDisplayed Then
      Dim enableIt As Boolean
      ' The three per-method counts can be edited only when SlipsFiledBy is M; otherwise
      ' InternalCalcuations fills them.
      enableIt = _SlipsFiledBy = "M"
      UControl("_R3SlipsPaper", "enabled", enableIt)
      UControl("_R3SlipsMM", "enabled", enableIt)
      UControl("_R3SlipsInternet", "enabled", enableIt)
    End If
    ' InternalCalcuations runs last so that the normalised filing code and the rounded values are
    ' the ones saved below.
    InternalCalcuations()


    If ToBeDisplayed Then RefreshDisplay(controlinFocus)

    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Updated)
    SS.Enabled = False
    UpdateRow(Me)
    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "   Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + d.ElapsedTimeAsString + ")")
  End Sub
  ''' <summary>
  ''' deClass must be an R3Slip, because CType fails otherwise, and its OrigValues hold the values
  ''' from before the change. Only Inserted, Updated and Deleted move the totals; any other action
  ''' type goes straight to recalculation.
  ''' </summary>
  Public Sub UpdateDependentData(ByVal deClass As Object, ByVal e As Common.Globals3.ActionType)
    '   This ( R3Summary  ) class must update its own fields based on updates performed on a CrudClass R3Slip ) class
    Dim Dbg As New Common.OurTimer
    Dim SlipClass As SYRIVO.R3Slip
    Dim origSlipActive As Boolean
    Dbg.StartTimer()
    Dbg.RestartTimer()

    If (Common.CompanyNumberControl.Suspended Or Me.Suspended) Then
      Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
      Return
    End If    '   Skip execution we are just now creating this record.
    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    '   This deClass is of type R3Slip
    SlipClass = CType(deClass, SYRIVO.R3Slip)
    ' Read from the slip's original values so the count can tell a change of state apart from an
    ' unchanged one.
    origSlipActive = CBool(GetOrigValue("_ISACTIVE", deClass.OrigValues))
    ' The slip count only moves when the active flag changes between the original and current
    ' values. On Inserted it rises by one if the new slip is active, and on Deleted it drops by one
    ' if the original was active.
    If Not IsOverridden("_R3Slips") Then
      Select Case e
        Case Common.Globals3.ActionType.Inserted
          If deClass._isactive Then _R3Slips += 1
        Case Common.Globals3.ActionType.Updated
          If origSlipActive And deClass._isactive Then                         '   Both True nothing to add or subtract.
            'kill warning
          ElseIf (Not origSlipActive) And deClass._isactive Then               '   just became active add one
            _R3Slips += 1
          ElseIf origSlipActive And Not deClass._isactive Then                 '   just became In active subtract one
            _R3Slips -= 1
          ElseIf Not origSlipActive And Not deClass._isactive Then             '   Both false nothing to subtract or add
            'kill warning
          End If
        Case Common.Globals3.ActionType.Deleted
          If origSlipActive Then _R3Slips -= 1
      End Select
    End If

    If e = Common.Globals3.ActionType.Inserted Or e = Common.Globals3.ActionType.Updated Or e = Common.Globals3.ActionType.Deleted Then
      ' For Inserted the original amount counts as 0, so the total rises by the slip's new value;
      ' for Deleted the new amount counts as 0, so the total drops by the original value; for
      ' Updated it moves by new minus original. Example: original 100, new 140 adds 40 on
      ' Updated, adds 140 on Inserted, and subtracts 100 on Deleted.
      Dim isInsert As Boolean = (e = Common.Globals3.ActionType.Inserted)
      Dim isDelete As Boolean = (e = Common.Globals3.ActionType.Deleted)
      If Not IsOverridden("_R3Actual_E") Then _R3Actual_E = CDec(_R3Actual_E + IIf(isDelete, 0, SlipClass._ActualR3_E) - IIf(isInsert, 0, CDbl(GetOrigValue("_ActualR3_E", SlipClass.OrigValues))))
      If Not IsOverridden("_R3Actual") Then _R3Actual = CDec(_R3Actual + IIf(isDelete, 0, SlipClass._ActualR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_ActualR3", SlipClass.OrigValues))))


      ' Taxable amount and credit are recomputed from both the original and the current actual
      ' amounts, and the difference is applied under the same insert and delete rules as the
      ' stored amounts.
      Dim TaxableNew As Double = CDbl(SlipClass.CalcR3Taxable(SlipClass._ActualR3, SlipClass._ActualR3_E, False))
      Dim TaxableOld As Double = CDbl(SlipClass.CalcR3Taxable(GetOrigValue("_ActualR3", SlipClass.OrigValues), GetOrigValue("_ActualR3_E", SlipClass.OrigValues), False))
      If Not IsOverridden("_R3TAXABLE") Then _R3Taxable = CDec(_R3Taxable + IIf(isDelete, 0, TaxableNew) - IIf(isInsert, 0, TaxableOld))

      Dim TaxCreditNew As Double = CDbl(SlipClass.CalcR3TaxCredit(SlipClass._ActualR3, SlipClass._ActualR3_E, False))
      Dim TaxCreditOld As Double = CDbl(SlipClass.CalcR3TaxCredit(GetOrigValue("_ActualR3", SlipClass.OrigValues), GetOrigValue("_ActualR3_E", SlipClass.OrigValues), False))
      If Not IsOverridden("_R3CREDIT") Then _R3Credit = CDec(_R3Credit + IIf(isDelete, 0, TaxCreditNew) - IIf(isInsert, 0, TaxCreditOld))


      ' The interest moves according to the old and new savings-bond flags. Example: original 80
      ' as ordinary interest, now 100 as savings bonds, on Updated, adds 100 to the savings bucket
      ' and subtracts 80 from the other bucket.
      Dim isSavingsBonds As Boolean = SlipClass._IsInterestSavingsBonds
      Dim Yes_WasSavingsBonds As Boolean = CBool(GetOrigValue("_IsInterestSavingsBonds", SlipClass.OrigValues))
      If isSavingsBonds And Yes_WasSavingsBonds Then
        If Not IsOverridden("_R3InterestSavingsBonds") Then _R3InterestSavingsBonds = CDec(_R3InterestSavingsBonds + IIf(isDelete, 0, SlipClass._InterestR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_INTERESTR3", SlipClass.OrigValues))))
      End If
      If isSavingsBonds And Not Yes_WasSavingsBonds Then
        If Not IsOverridden("_R3InterestSavingsBonds") Then _R3InterestSavingsBonds = CDec(_R3InterestSavingsBonds + IIf(isDelete, 0, SlipClass._InterestR3) - 0)
        If Not IsOverridden("_R3InterestNotSavingsBonds") Then _R3InterestNotSavingsBonds = CDec(_R3InterestNotSavingsBonds + 0 - IIf(isInsert, 0, CDbl(GetOrigValue("_INTERESTR3", SlipClass.OrigValues))))
      End If
      If Not isSavingsBonds And Yes_WasSavingsBonds Then
        If Not IsOverridden("_R3InterestNotSavingsBonds") Then _R3InterestNotSavingsBonds = CDec(_R3InterestNotSavingsBonds + IIf(isDelete, 0, SlipClass._InterestR3) - 0)
        If Not IsOverridden("_R3InterestSavingsBonds") Then _R3InterestSavingsBonds = CDec(_R3InterestSavingsBonds + 0 - IIf(isInsert, 0, CDbl(GetOrigValue("_INTERESTR3", SlipClass.OrigValues))))
      End If
      If Not isSavingsBonds And Not Yes_WasSavingsBonds Then
        If Not IsOverridden("_R3InterestNotSavingsBonds") Then _R3InterestNotSavingsBonds = CDec(_R3InterestNotSavingsBonds + IIf(isDelete, 0, SlipClass._InterestR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_INTERESTR3", SlipClass.OrigValues))))
      End If


      If Not IsOverridden("_R3OTHER") Then _R3Other = CDec(_R3Other + IIf(isDelete, 0, SlipClass._OtherR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_OTHERR3", SlipClass.OrigValues))))
      If Not IsOverridden("_R3FORINC") Then _R3ForInc = CDec(_R3ForInc + IIf(isDelete, 0, SlipClass._ForIncR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_FORINCR3", SlipClass.OrigValues))))
      If Not IsOverridden("_R3FORTAX") Then _R3ForTax = CDec(_R3ForTax + IIf(isDelete, 0, SlipClass._ForTaxR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_FORTAXR3", SlipClass.OrigValues))))
      If Not IsOverridden("_R3ROYALTIES") Then _R3Royalties = CDec(_R3Royalties + IIf(isDelete, 0, SlipClass._RoyaltiesR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_ROYALTIESR3", SlipClass.OrigValues))))
      If Not IsOverridden("_R3CAPGAINS") Then _R3CapGains = CDec(_R3CapGains + IIf(isDelete, 0, SlipClass._CapGainsR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_CAPGAINSR3", SlipClass.OrigValues))))
      If Not IsOverridden("_R3ACCRUED") Then _R3Accrued = CDec(_R3Accrued + IIf(isDelete, 0, SlipClass._AccruedR3) - IIf(isInsert, 0, CDbl(GetOrigValue("_ACCRUEDR3", SlipClass.OrigValues))))
    End If
    ' Recalculation derives the subtotals from the adjusted sums and saves the row before the
    ' final save here.
    DoCalculationsOnThisDataEntryForm("")
    UpdateRow(Me)
    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + Dbg.ElapsedTimeAsString + ")")
  End Sub
  ''' <summary>
  ''' A set IgnoreLoseFocus flag is consumed once: it is cleared and this activation skips the
  ''' refresh.
  ''' </summary>
  Public Sub Activated(ByVal deClass As Object)
    '   Update the FormControls when activated (usually from Alt+Tab
    If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
    If Me.CheckForNoCurrentCompany() Then Exit Sub

    UpdatePositionIndicator("")

    ProgrammersModeStatusMessage()

    If DataLoadedInClass Then Me.RefreshFromDatabase()
  End Sub
  ''' <summary>
  ''' Pending changes are committed before recalculating, so the recalculation works on saved data.
  ''' </summary>
  Public Sub Deactivated(ByVal deClass As Object)
    ClearPositionIndicator()

    ' make sure everything is committed and recalculated on control
    ' leave.

    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    DoCalculationsOnThisDataEntryForm("")

  End Sub
  ''' <summary>
  ''' Flags the form as closing and commits whatever is pending on the persistent connection.
  ''' </summary>
  Public Sub Closing()
    FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub
  Public Sub Opening()
    SS.Enabled = False
  End Sub
  Public Sub BeforeNavigate()
  End Sub
  Public Sub AfterAdd()
  End Sub
  ''' <summary>
  ''' The order matters: InitFields resets every field first, then InitFieldsDef sets the company
  ''' and summary type defaults.
  ''' </summary>
  Public Sub BeforeAdd()
    Me.InitFields()            'Reset the Fields to their default values
    Me.InitFieldsDef()
  End Sub
  Public Sub BeforeDelete()
  End Sub
  Public Sub AfterDelete()
  End Sub
  ''' <summary>
  ''' Each page change triggers a full recalculation of the derived fields.
  ''' </summary>
  Public Sub PageChanging()
    DoCalculationsOnThisDataEntryForm("")
  End Sub
  Public Sub FlipForm()
  End Sub
  ''' <summary>
  ''' Commas are ignored when testing the override list, so a list holding only commas counts as
  ''' empty. Confirming the prompt clears every override, so the full recount that follows rebuilds
  ''' all the totals.
  ''' </summary>
  Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim tmpR3 As R3Slip
    If _OverRides.Replace(",", "") <> "" Then
      If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then _OverRides = ""
    End If

    tmpR3 = New R3Slip(True)
    tmpR3.USEDTMAINP()
    tmpR3.CompanyNumber = CompanyNumber
    ' A scratch slip on the persistent connection is used for the full recount and disposed
    ' afterwards.
    TotalSummary(tmpR3, "true")                          '   You Must Pass the current Year here
    tmpR3.Dispose()
    tmpR3 = Nothing
    If ToBeDisplayed Then RefreshDisplay("")
    Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
  End Sub
  Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
    VBForm.close()
  End Sub
  Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
    Common.RemoteClass.OpenFormRequest("R3", 1, -1)
  End Sub
  ''' <summary>
  ''' Opens the filing status dialog for this company's R3 slips.
  ''' </summary>
  Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim myUpdatebox As FilingStatusUpdateDialog
    myUpdatebox = New FilingStatusUpdateDialog()
    myUpdatebox.Startup(CompanyNumber, "R3")
  End Sub
End Class
