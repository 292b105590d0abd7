Option Explicit On

Imports Common
Imports Common.Globals
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports DT
Imports DT.DataAccess
Imports DT.DataAccessInterface

''' <summary>
''' Summary record for one company's RL-8 slips. It holds the slip count, the study, tuition and
''' donation totals, and the count split by filing method. A total that is listed in _Overrides is
''' never changed by recalculation.
''' </summary>
Public Class R8Summary
  Inherits R8_Summary_Fields
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  Private Structure Snapshot
    Public Enabled As Boolean
  End Structure
  Private SS As Snapshot

  'no undo needed
  Private Loading As Boolean

  Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
    TableName = "R8SUM"
    KeyCount = 1
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    IdentityField = "R8SUM_ID"

    FormTitle = "RL-8 Summary"
    AutoAddAtEof = False
    InitFields()
    AssociatedForms.Clear()
    ' Direct instances stay hidden, get no add handlers and no background worker. Only they can
    ' use the non-persistent connection.
    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        CreateTaxslipConnectionP("")
        Me.DTCrudx = DTMainP
      Else
        CreateTaxslipConnection(ConnectionStateType.Normal)
        Me.DTCrudx = DTMain
      End If
    Else
      UseBackgroundWorkerOnUpdate = True
      CreateTaxslipConnectionP("")
      Me.DTCrudx = DTMainP
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If
    myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  Sub Setup()
    'default values on creation based on keys
    CompanyNumber = CurrentCompanyNumber
  End Sub

  Public Sub Setup2(deDriver As Object, str As String)
    MsgBox("Setup2 in " & TableName & " not setup correctly.")
  End Sub

  Sub Setup3()
    'will be called after any current record is loaded
    'store any new default values in original list or on control
    'set tab stops on my controls
  End Sub

  Sub InternalCalculations()
    Select Case _SlipsFiledBy
      Case "M", "P"
        'already set
      Case "E"
        'already set
      Case Else
        ' Any other value, including empty, is treated as "I", so the split below always has a
        ' known method.
        If _SlipsFiledBy <> "M" And _SlipsFiledBy <> "P" And _SlipsFiledBy <> "E" Then _SlipsFiledBy = "I"
    End Select
    Select Case _SlipsFiledBy
      ' "M" leaves the three split counts exactly as the user entered them.
      Case "M"
      Case "P"
        ' For the other methods the whole active count goes to one field and the rest are
        ' cleared. For example, 12 slips filed by "P" gives _R8SlipsPaper = 12 and the other two
        ' Nothing.
        _R8SlipsPaper = _Slips : _R8SlipsMM = Nothing : _R8SlipsInternet = Nothing
      Case "E"
        _R8SlipsPaper = Nothing : _R8SlipsMM = _Slips : _R8SlipsInternet = Nothing
      Case "I"
        _R8SlipsPaper = Nothing : _R8SlipsMM = Nothing : _R8SlipsInternet = _Slips
    End Select
  End Sub

  Sub ZeroTotals()
    ' Overridden totals keep their value, and the loop below never adds to them.
    If Not IsOverridden("Slips") Then _Slips = Nothing
    If Not IsOverridden("AmountForStudies") Then _AmountForStudies = Nothing
    If Not IsOverridden("TuitionFees") Then _TuitionFees = Nothing
    If Not IsOverridden("Donations") Then _Donations = Nothing
  End Sub
  ''' <summary>
  ''' The passed R8Slip is reused as the working record for every row, and each row is written
  ''' back. sqlFilter is appended raw as an SQL condition; empty means all slips.
  ''' </summary>
  Sub TotalSummary(R8Slip As R8Slip, Optional sqlFilter As String = "true")
    Dim sw As OurTimer : sw = New OurTimer : sw.StartTimer() : sw.RestartTimer()
    myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
    Dim dr As IDataReader = Nothing
    Try
      'find the count for each value
      Dim ctr As Long
      Dim countOfClosedAccounts As Long

      Cursor.Current = Cursors.WaitCursor

      If sqlFilter = "" Then sqlFilter = "true"
      myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))

      ' Pending changes on the persistent connection are committed before the slips are re-read,
      ' unless commits are deferred.
      DT.DataAccessInterface.DTMainP_NeedsCommit = True
      If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

      ZeroTotals()

      'FYI-If within a set of nested tablecontrol object loops, don't use  'Me.tcrud."
      '     This will reset the object to the original object not the current one. ALTHOUGH
      '     using control table name, makes others not order dependent
      CheckCompanyObjectDR()
      Dim criteria As String : criteria = " and " & sqlFilter
      dr = DTCrudx.GetDR("Select * from  R8  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & criteria)

      ' A filtered pass covers only some slips, so totals are still flagged as needed. Only a
      ' "true" filter clears the flag.
      _NeedTotals = sqlFilter.ToUpper <> "TRUE"
      While dr.Read()
        'count active slips
        ctr = ctr + 1
        ShowCalcStatus(ctr, 25)
        R8Slip.LoadFromDataReader2(dr, R8Slip.OrigValues)
        ' When an init method is pending, each slip is initialised with it instead of being
        ' scanned.
        If _InitRecordMethod.Length Then
          R8Slip.initoneslip(R8Slip, _InitRecordMethod)
        Else
          R8Slip.scanoneslip(R8Slip)
        End If
        R8Slip.PopulatePrintFieldsOnSlip()
        ' The stored active flag is aligned with the computed one before saving.
        ' UpdateDependentData later reads it from the original values as wasActive.
        If R8Slip._IsActive <> R8Slip.IsActiveSlip() Then R8Slip._IsActive = R8Slip.IsActiveSlip()
        R8Slip.UpdateRow() 'don't skip revision
        If R8Slip.IsActiveSlip() Then
          ' Closed slips are not counted in Slips, but their amounts below are still added to
          ' the totals.
          If Not IsOverridden("Slips") Then _Slips += 1
        Else
          countOfClosedAccounts += 1
        End If
        If Not IsOverridden("TuitionFees") Then _TuitionFees += R8Slip._TuitionFees
        If Not IsOverridden("AmountForStudies") Then _AmountForStudies += R8Slip._AmountForStudies
        If Not IsOverridden("Donations") Then _Donations += R8Slip._Donations
      End While
      ' The init method is cleared only after an unfiltered pass, so a filtered run does not use
      ' it up before every slip has been initialised.
      If sqlFilter.ToUpper() = "TRUE" And _InitRecordMethod.Length() <> 0 Then
        _InitRecordMethod = ""
      End If
      DTCrudx.CloseDR(dr)
      CompanyObject._R8Slips = _Slips
      CompanyObject._R8SlipsInactive = countOfClosedAccounts
      If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

      ' This runs after the count is final so the filing-method split reflects it.
      InternalCalculations()
      If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
      If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

    Catch ex As Exception
      ' Errors are shown, not rethrown. Partial totals are marked for a full recount.
      _NeedTotals = True
      Common.RemoteClass.ShowErrorMessage(ex, "R8Summary.TotalSummary")
      If dr IsNot Nothing AndAlso Not dr.IsClosed Then DTCrudx.CloseDR(dr)
    Finally
      RemoteClass.ShowPleaseWaitForm("", "", True)
      Cursor.Current = Cursors.Default
    End Try
    myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & sw.ElapsedTimeAsString & ")")
  End Sub

  Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean
    Return True
  End Function

  Public Function GetTabStopSetting(propertyNameToUpper As String) As String
    'not used but true tabstop done by next/previous line of class
    Return "X"
  End Function

  Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
    Dim s As String = fieldName.ToString.ToUpper
    Select Case s
      Case "PAYMENTS"
        Dim paymentsMapping As New Globals2.CalculationMappings("R8", "payments", "")
        Return paymentsMapping
      Case "SLIPS"
        Dim slipsMapping As New Globals2.CalculationMappings("R8", "_SLIPCOUNT_", "isactive")
        Return slipsMapping
    End Select
    Dim internalMapping As New Globals2.CalculationMappings("R8", "_INTERNAL_", "")
    Return internalMapping
  End Function

  Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
    combo.Items.Clear()
  End Sub

  Public Sub PrintThisForm()
    RemoteClass.PrintThisForm(Me)
  End Sub
  Public Sub Revert()
    MyBase.RevertSlip(False)
  End Sub
  Sub Reverting()
    'not used
  End Sub
  Sub InitFieldsDef()
    CompanyNumber = CurrentCompanyNumber 'for brand new and delete/renter screen
    If SS.Enabled Then

    End If
  End Sub
  ''' <summary>
  ''' Suspended is set first so DoCalculationsOnThisDataEntryForm and UpdateDependentData exit
  ''' early while the form is torn down.
  ''' </summary>
  Public Sub Dispose()
    Suspended = True
    DisposeMe()
  End Sub
  Sub BeforeCompanyNumberChanged2()
    'database will ensure companynumber is a key value
    'companyobject resolves company number changing
  End Sub
  Sub CompanyNumberChanged2()
    SS.Enabled = False
  End Sub
  Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
    If IgnoreLoseFocus Then Exit Sub

    If CheckForNoCurrentCompany() Then
      Exit Sub
    End If
    Dim sw As OurTimer : sw = New OurTimer : sw.StartTimer() : sw.RestartTimer() 'used for elapsed time measurements
    If CompanyNumberControl.Suspended Or Suspended Then
      myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    'save any values that could be needed to clear on cancel
    myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    If AutoAddAtEof Then
      ' OK AS USER IS ADDING DATA AND FIELDS ARE BLANK
      'can't use addfields because these types of forms have blank keys and won't add one
    End If

    If PickListOn Then
      'dont refresh the picklist during a navigate operation
    End If

    ShowRequiredTip()

    isValid(True)

    CheckCompanyObject(True)
    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

    ' A zero year gets a default.
    If _Year = 0 Then _Year = "2012"
    If ToBeDisplayed Then
      If _NeedTotals Then
        Dim t1 As New R8Slip(True)
        t1.USEDTMAINP()
        t1.CompanyNumber = CompanyNumber
        RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
        TotalSummary(t1)
        RemoteClass.ShowStatusMessage("")
        t1.Dispose()
        t1 = Nothing
      Else
        'totals are up to date
      End If
    End If

    If ToBeDisplayed Then
      ' The split fields are editable only in mode "M", because InternalCalculations overwrites
      ' them for every other method.
      Dim mmmode = _SlipsFiledBy = "M"
      UControl("_R8SlipsPaper", "enabled", mmmode)
      UControl("_R8SlipsMM", "enabled", mmmode)
      UControl("_R8SlipsInternet", "enabled", mmmode)
    End If

    InternalCalculations()
    'now its totaled must run correctly the first time
    If ToBeDisplayed Then
      ' This sentinel date means no filing date, so the field is left blank (a placeholder in
      ' programmers mode).
      If _CertDate = #1/1/1900# Then
        GControlByElmName("DATEFILED", False, -1).text = IIf(ProgrammersModeVariables.ProgrammersMode, "<date>", "")
      Else
        GControlByElmName("DATEFILED", False, -1).text = _CertDate.ToLongDateString
      End If
    End If
    If ToBeDisplayed Then RefreshDisplay(controlInFocus) 'everytime
    RaiseEvent DataChangedEvent(TableName, ActionType.Update)
    SS.Enabled = False
    UpdateRow(Me)
    myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")

  End Sub 'DoCalculationsOnThisDataEntryForm
  Sub UpdateDependentData(declass As Object, e As ActionType)
    'find orig fields, find differences and then find cumulative totals
    Dim sw As OurTimer : sw = New OurTimer : sw.StartTimer() : sw.RestartTimer() 'used for elapsed time measurements
    If CompanyNumberControl.Suspended Or Suspended Then
      myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    Else
      myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

      'update my parent dependent data but first to a grandparent or a child will error out the grandparent
      Dim obj As R8Slip = declass
      ' This is the active state before the change, taken from the slip's original values.
      Dim wasActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

      If Not IsOverridden("_Slips") Then
        ' Only transitions between active and closed change the count. Add leaves the count
        ' unchanged here.
        Select Case e
          Case ActionType.Delete : If wasActive Then _Slips -= 1
          Case ActionType.Update
            If wasActive And declass._isactive Then
            ElseIf Not wasActive And declass._isactive Then
              _Slips += 1
            ElseIf wasActive And Not declass._isactive Then
              _Slips -= 1
            ElseIf Not wasActive And Not declass._isactive Then
            End If
          Case ActionType.Add
        End Select
      End If

      If e = ActionType.Delete Or e = ActionType.Update Then
        ' Totals move by new minus original, with a deleted slip counting as 0. For example,
        ' tuition 500 edited to 650 adds 150; deleting it subtracts 500.
        If Not IsOverridden("AmountForStudies") Then _AmountForStudies = _AmountForStudies + IIf(e = ActionType.Delete, 0, obj._AmountForStudies) - CDbl(GetOrigValue("_AmountForStudies", obj.OrigValues))
        If Not IsOverridden("TuitionFees") Then _TuitionFees = _TuitionFees + IIf(e = ActionType.Delete, 0, obj._TuitionFees) - CDbl(GetOrigValue("_TuitionFees", obj.OrigValues))
        If Not IsOverridden("Donations") Then _Donations = _Donations + IIf(e = ActionType.Delete, 0, obj._Donations) - CDbl(GetOrigValue("_Donations", obj.OrigValues))
      End If

      ' This also saves the row, and the summary is saved again after it.
      DoCalculationsOnThisDataEntryForm("")

      UpdateRow(Me) 'don't skip revison
      myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")
    End If
  End Sub

  Sub Activated(declass As Object)
    ' The flag skips exactly one activation and is then reset.
    If IgnoreLoseFocus Then
      IgnoreLoseFocus = False
      Exit Sub
    End If
    If CheckForNoCurrentCompany() Then
      Exit Sub
    End If
    'repopulate the controls from an idt_crud blank declass with your data values
    UpdatePositionIndicator("")

    ProgrammersModeStatusMessage()
    If DataLoadedInClass Then RefreshFromDatabase()
  End Sub

  ''' <summary>
  ''' Leaving the form recalculates first, then commits, so the stored summary matches the screen.
  ''' </summary>
  Sub Deactivated(declass As Object)
    ClearPositionIndicator()
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub

  Sub Closing()
    FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub
  Sub Opening() 'remember keep data entry form fields positions the same across years
    SS.Enabled = False
  End Sub
  Sub AfterAdd()
    'fixup other data in the database with the new company number
    'add any related data BUT REMEMBER THAT YOUR OPERATING ON A DUPLICATE OF THE ENTERED DATA.

    'copy data from original year (be able to show original data on screen and restore it too)
    'this does not handle deleteing the data from the original year
  End Sub
  Sub BeforeNavigate()
  End Sub
  Sub BeforeAdd()
    InitFields()
    InitFieldsDef()
  End Sub
  Sub BeforeDelete()
  End Sub
  Sub AfterDelete()
  End Sub
  Sub PageChanging()
    DoCalculationsOnThisDataEntryForm("")
  End Sub
  Sub FlipForm()
  End Sub

  Sub CodeBlock11(sender As System.Object, e As System.EventArgs)

    ' A string of only commas counts as no overrides. If the user declines, overridden fields
    ' keep their values through the recalculation.
    If _Overrides.Replace(",", "") <> "" Then
      If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
    End If

    Dim t As New R8Slip(True)
    t.USEDTMAINP()
    t.CompanyNumber = CompanyNumber
    TotalSummary(t)
    t.Dispose()
    t = Nothing
    If ToBeDisplayed Then RefreshDisplay("")
    RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
  End Sub

  Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
    VBForm.close()
  End Sub

  Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
    RemoteClass.OpenFormRequest("R8", 1, -1)
  End Sub

  Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
    Dim F As New FilingStatusUpdateDialog
    F.Startup(CompanyNumber, "R8")
  End Sub

End Class
