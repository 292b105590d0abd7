''' <summary>
''' Keeps one T5018 summary row per company (keyed only by CompanyNumber) in step with that
''' company's T5018 slips, and backs the summary's data-entry form. TotalSummary is the full
''' recount: it reads each slip, recalculates and saves it, counts active slips, sums payments, then
''' writes the counts to the company object and saves itself. UpdateDependentData adjusts the same
''' totals by difference when one slip is added, changed or deleted.
''' DoCalculationsOnThisDataEntryForm refreshes the form and runs a full recount whenever
''' _NeedTotals is set. Fields flagged in the overrides list are never touched by either totalling
''' path.
''' </summary>
Public Class T5018Summary
   Inherits T5018_Summary_Fields
   ''' <summary>
   ''' A flag set to false by several handlers; nothing shown reads it.
   ''' </summary>
   Private Loading As Boolean
   Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
   Public Event CloseRequestedEvent(ByVal sender As Object)
   Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
   Private SS As Snapshot
#Region " Common code - do not alter within this region! "


   ''' <summary>
   ''' isDirect builds a hidden object for code use, on either the persistent connection or an
   ''' on-demand one. Otherwise it is a visible form on the persistent connection that saves through
   ''' a background worker and re-initialises fields before a new record is added.
   ''' </summary>
   Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)

      MyBase.New()
      TableName = "T5018SUM" : KeyCount = 1 : Key1Name = "CompanyNumber" : Key2Name = "~~~~~~"
      IdentityField = "T5018SUM_ID"
      FormTitle = "T5018 summary"
      AutoAddAtEof = False : InitFields() : AssociatedForms.Clear()
      If isDirect Then
         ToBeDisplayed = False
         If isDirectPersistent Then
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
         Else
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.OnDemand)
            DTCrudx = DT.DataAccessInterface.DTMain
         End If
      Else
         UseBackgroundWorkerOnUpdate = True
         DT.DataAccessInterface.CreateTaxslipConnectionP("")
         DTCrudx = DT.DataAccessInterface.DTMainP
         AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
         AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
      End If

      Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
   End Sub
#End Region
   Public Sub Setup()
      CompanyNumber = Common.Globals.CurrentCompanyNumber
   End Sub
   Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
      MsgBox("Setup2 in " & TableName & " not setup correctly.")
   End Sub
   Public Sub Setup3()
   End Sub
   Public Sub InternalCalcuations()

      ' Joins the trimmed first and last names with one space, then trims again so a missing part
      ' leaves no stray space: " Ann " and "Lee" give "Ann Lee", "" and "Lee" give "Lee", and two
      ' blanks give "".
      _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))

   End Sub

''' <summary>
''' Clears only the totals the user has not overridden, so an overridden value survives a recount.
''' </summary>
Public Sub ZeroTotals()
      If Not IsOverridden("SLIPS") Then _Slips = 0
      If Not IsOverridden("PAYMENTS") Then _Payments = 0
   End Sub


   ''' <summary>
   ''' Rebuilds the summary totals from the T5018 rows that match this company and sqlFilter,
   ''' reusing the caller's T5018Slip as the row buffer. The default filter "true" selects every
   ''' slip. Any other filter gives only part of the totals, so _NeedTotals stays set until an
   ''' unfiltered pass completes.
   ''' </summary>
   Public Sub TotalSummary(ByVal T5018Slip As T5018Slip, Optional ByVal sqlFilter As String = "true")

      Dim timer As New Common.OurTimer : timer.StartTimer() : timer.RestartTimer()

      Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & Me.TableName)

      Dim scan1 As IDataReader, filter As String
      '
      Dim counter As Long
      Dim counterInactive As Long


      Try
         Cursor.Current = Cursors.WaitCursor
         'If programers mode then show time to perform calculations

         If sqlFilter = "" Then sqlFilter = "true"
         Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & Me.TableName & " (SqlFilter='" & sqlFilter & "')  " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

         ' Pending work on the persistent connection is committed first, unless commits are
         ' deferred, so the reader sees the latest slip rows.
         DT.DataAccessInterface.DTMainP_NeedsCommit = True
         If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


         ZeroTotals()

         'assuming that ALL of the presons have identical company objects.
         CheckCompanyObjectDR()

         'Build filter, relating details to Summary's unique key info
         filter = " and " & sqlFilter

         ' The filter is appended after the company test. An empty filter was already turned into
         ' "true" above, so the query still ends in a valid "and true".
         scan1 = Me.DTCrudx.GetDR("Select * from  T5018  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & filter)
         _NeedTotals = sqlFilter.ToUpper <> "TRUE"
         While scan1.Read

            counter = counter + 1
            ShowCalcStatus(counter, 25)
            ' Each pass reloads the same slip object from the current row and saves its original
            ' values, so UpdateRow can compare against them.
            T5018Slip.LoadFromDataReader2(scan1, T5018Slip.OrigValues)

            If Me._InitRecordMethod.Length <> 0 Then
               '
               ' we want to add the summary rows as part of the init calls
               '
               T5018Slip.initoneslip(T5018Slip, _InitRecordMethod)
            Else
               'not NanProWeb
               T5018Slip.scanoneslip(T5018Slip)
            End If
            T5018Slip.PopulatePrintFieldsOnSlip()
            ' The stored active flag is made to match the computed one before saving, so the saved
            ' row agrees with what is counted below.
            If T5018Slip._IsActive <> T5018Slip.IsActiveSlip Then T5018Slip._IsActive = T5018Slip.IsActiveSlip 'NPWEB
            T5018Slip.UpdateRow()

            If T5018Slip.IsActiveSlip Then
               If Not IsOverridden("Slips") Then _Slips = _Slips + 1
            Else
               counterInactive = counterInactive + 1
            End If
            ' Payments are added for every slip, inactive ones included. For example, active slips
            ' paying 100 and 50 plus an inactive one paying 25 give _Slips 2, counterInactive 1
            ' and _Payments 175.
            If Not IsOverridden("Payments") Then _Payments = _Payments + T5018Slip._Payments

         End While
         ' The init method is honoured for one unfiltered pass only; a filtered pass leaves it set
         ' for a later full pass.
         If sqlFilter.ToUpper = "TRUE" And Me._InitRecordMethod.Length <> 0 Then
            'we have initialized the first time thru - now reset it
            '
            ' this must be the last time thru this function since InitrecordMethod is only honored for one iteration thru
            ' the calculation stage
            '
            _InitRecordMethod = ""  ' we have initialized the T4Slip table and we have now don't need do it again
         End If
         Me.DTCrudx.CloseDR(scan1)

         'Update fields
         CompanyObject._T5018Slips = Me._Slips : CompanyObject._T5018SlipsInactive = counterInactive
         ' With DeferCommitt on, the company and summary rows are updated but not committed, and
         ' connections stay open for the caller.
         If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

         InternalCalcuations()
         If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
         If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)
      Catch ex As Exception
         ' On error the reader is closed and _NeedTotals is set, so the next displayed calculation
         ' pass recounts from scratch.
         If scan1 IsNot Nothing AndAlso Not scan1.IsClosed Then Me.DTCrudx.CloseDR(scan1)
         _NeedTotals = True
         Common.RemoteClass.ShowErrorMessage(ex, "T5018Summary.TotalSummary")
      Finally
         ' Runs on success and on error, so the wait form call and the cursor reset always happen.
         Common.RemoteClass.ShowPleaseWaitForm("", "", True)
         Cursor.Current = Cursors.Default
      End Try
      Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")
   End Sub


#Region " Generic Form Code - do not alter or omit code within this region! "
   Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

      Return True
   End Function

   Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String   ' property is actually CONTROL NAME
      Return "X"
   End Function
   ''' <summary>
   ''' Tells the calculation layer where each summary field comes from in the T5018 table. PAYMENTS
   ''' maps to the payments column, and SLIPS maps to a slip count restricted by isactive. Any other
   ''' field maps to "_INTERNAL_".
   ''' </summary>
   Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

      Select Case fieldName.ToString.ToUpper
         Case "PAYMENTS" : Return New Common.Globals2.CalculationMappings("T5018", "payments", "")
         Case "SLIPS" : Return New Common.Globals2.CalculationMappings("T5018", "_SLIPCOUNT_", "isactive")
         Case Else : Return New Common.Globals2.CalculationMappings("T5018", "_INTERNAL_", "")
      End Select
   End Function
   Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
      combo.Items.Clear()

   End Sub
   Public Sub PrintThisForm()
      Common.RemoteClass.PrintThisForm(Me)
   End Sub
   Public Sub Revert()
      RevertSlip()
   End Sub
   Public Sub Reverting() '2.6.0.18 only called if there are existing records - on beforeadd for new record'
   End Sub
   ''' <summary>
   ''' Gives a new record the current company number; BeforeAdd calls this after InitFields.
   ''' </summary>
   Public Sub InitFieldsDef()
      CompanyNumber = Common.Globals.CurrentCompanyNumber
      If SS.Enabled Then
      End If
   End Sub
   Public Sub Dispose()
      Suspended = True  ' just to be sure
      DisposeMe()
   End Sub
   Public Sub BeforeCompanyNumberChanged2()
   End Sub
   Public Sub CompanyNumberChanged2()

      'this is called before loading the first slip because the object must be initialized first.

      SS.Enabled = False
   End Sub
#End Region
   ''' <summary>
   ''' The main recalculation pass for the form, also called by UpdateDependentData, Deactivated and
   ''' PageChanging. It returns early if focus loss is being ignored, if there is no current
   ''' company, or if this object or company-number handling is suspended.
   ''' </summary>
   Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

      Dim IncomeSlip As T5018Slip
      If IgnoreLoseFocus Then Exit Sub
      If Me.CheckForNoCurrentCompany Then Exit Sub
      Dim timer As New Common.OurTimer : timer.StartTimer() : timer.RestartTimer()

      If Common.CompanyNumberControl.Suspended Or Suspended Then
         Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
         Return
      End If
      Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
      If AutoAddAtEof Then
      End If
      If PickListOn Then
      End If

      ShowRequiredTip()
      Dim b As Boolean = isValid(FixIfInvalid:=True) 'make it fix itself
      Me.CheckCompanyObject(True)


      If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
      If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)
      ' When the company has no T5018 account number but this summary has a GST one, the GST
      ' number is copied to the company and committed at once, then shown.
      If Me.CompanyObject._AccountNoRZ_T5018.Trim.Length = 0 And Me._AccountNoGST.Trim.Length > 0 Then
         Me.CompanyObject._AccountNoRZ_T5018 = Me._AccountNoGST
         Me.CompanyObject.UpdateRow_Commit()
         Me.CompanyObject.RefreshDisplay()
      End If
      If ToBeDisplayed Then UControlByElmName("Company.AccountNoRZ_T5018", "text", Me.CompanyObject._AccountNoRZ_T5018, 1)


      If ToBeDisplayed Then
         ' A full recount runs only for a displayed form. It uses a temporary direct slip object
         ' on the persistent connection and disposes it afterwards.
         If _NeedTotals Then
            'regenerate the NON-NANPRO records
            IncomeSlip = New T5018Slip(isDirect:=True)
            IncomeSlip.USEDTMAINP()

            IncomeSlip.CompanyNumber = CompanyNumber
            Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
            TotalSummary(T5018Slip:=IncomeSlip)
            Common.RemoteClass.ShowStatusMessage("")
            IncomeSlip.Dispose() : IncomeSlip = Nothing
         End If
      End If
      If ToBeDisplayed Then
         ' 1/1/1900 is treated as no date. The label is left blank, or shows "<date>" in
         ' programmers mode.
         If _CertDate = #1/1/1900# Then
            Me.GControlByElmName("DATEFILED").text = IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", "")
         Else
            Me.GControlByElmName("DATEFILED").text = Me._CertDate.ToLongDateString
         End If
      End If
            If ToBeDisplayed Then
               If _PeriodEndDate = #1/1/1900# Then
                  UControlByElmName("PeriodEnd", "text", IIf(Common.ProgrammersModeVariables.ProgrammersMode, "<date>", ""))
               Else
                  UControlByElmName("PeriodEnd", "text", Me._PeriodEndDate.ToLongDateString)
               End If
            End If
      ' If both language boxes end up checked, the box that was not checked originally is kept and
      ' the other is cleared. Originally French only gives English only; originally English only
      ' gives French only. Other original states leave both checked.
      If _LanguageEnglish And _LanguageFrench Then
         If CBool(GetOrigValue("_LanguageFrench", OrigValues) = True And GetOrigValue("_LanguageEnglish", OrigValues) = False) Then
            GControl("_LanguageEnglish").checked = True
            GControl("_LanguageFrench").checked = False
         ElseIf CBool(GetOrigValue("_LanguageFrench", OrigValues) = False And GetOrigValue("_LanguageEnglish", OrigValues) = True) Then
            GControl("_LanguageFrench").checked = True
            GControl("_LanguageEnglish").checked = False
         End If
      End If
      Me.InternalCalcuations()
      If ToBeDisplayed Then RefreshDisplay(controlInFocus)
      RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Updated)
      SS.Enabled = False
' Saves the summary after the pass, including any totals changed above.
UpdateRow(Me)
      Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")
   End Sub
      ''' <summary>
      ''' Adjusts the totals incrementally for one changed slip, using its original values. Added
      ''' changes nothing here. Deleted subtracts one if the slip was active. Updated adds or
      ''' subtracts one only when the active state flips.
      ''' </summary>
      Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
         'This sub is called whenever a record is added, deleted or updated.
         'Write code to adjust the summary data if altered.

         Dim timer As New Common.OurTimer : timer.StartTimer() : timer.RestartTimer()

         If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
            Return
         End If
         Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))
      Dim sl As T5018Slip
      sl = DirectCast(declass, T5018Slip)
      ' The slip's active flag as it was before this change.
      Dim punaid As Boolean = CBool(GetOrigValue("_ISACTIVE", CType(declass.OrigValues, ArrayList)))
      If Not IsOverridden("_Slips") Then
         Select Case e
            Case Common.Globals3.ActionType.Added
            Case Common.Globals3.ActionType.Deleted
               If punaid Then _Slips = _Slips - 1
            Case Common.Globals3.ActionType.Updated
               ' complicated becuase NEED_TOTALS process
               If punaid And declass._isactive Then
               ElseIf Not punaid And declass._isactive Then
                  _Slips = _Slips + 1
               ElseIf punaid And Not declass._isactive Then
                  _Slips = _Slips - 1
               ElseIf Not punaid And Not declass._isactive Then
               End If
         End Select
      End If
      If e = Common.Globals3.ActionType.Deleted Or e = Common.Globals3.ActionType.Updated Then
         ' Payments move by new minus original, with new taken as 0 on delete. For example, an
         ' update from 100 to 120 adds 20, and deleting a slip of 100 subtracts 100.
         If Not IsOverridden("_Payments") Then _Payments = _Payments + IIf(e = Common.Globals3.ActionType.Deleted, 0, sl._Payments) - CDbl(GetOrigValue("_Payments", sl.OrigValues))
      End If
      DoCalculationsOnThisDataEntryForm(controlInFocus:="")
      UpdateRow(Me)
      Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & timer.ElapsedTimeAsString & ")")

   End Sub

   Public Sub Activated(ByVal declass As Object)

      ' An ignored focus change is consumed here, so only the next activation does the refresh.
      If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
      If Me.CheckForNoCurrentCompany Then Exit Sub

      RefreshCompanyObject(companyNumber:=CompanyNumber)
      Me.UpdatePositionIndicator()
      ProgrammersModeStatusMessage()
      If DataLoadedInClass Then
         RefreshFromDatabase()
      End If
   End Sub
   ''' <summary>
   ''' Recalculates before committing, so leaving the form saves up-to-date totals.
   ''' </summary>
   Public Sub Deactivated(ByVal declass As Object)
      ClearPositionIndicator()
      DoCalculationsOnThisDataEntryForm(controlInFocus:="")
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
   ''' After the user confirms, clears all overrides so every total can be recounted. It then runs
   ''' an unfiltered TotalSummary with a temporary slip object and refreshes the form.
   ''' </summary>
   Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim IncomeSlip As T5018Slip
      If Me._Overrides.Replace(",", "") <> "" Then
         If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then Me._Overrides = ""
      End If
      IncomeSlip = New T5018Slip(isDirect:=True)
      IncomeSlip.USEDTMAINP()

      IncomeSlip.CompanyNumber = CompanyNumber
      TotalSummary(T5018Slip:=IncomeSlip)
      IncomeSlip.Dispose()
      If ToBeDisplayed Then RefreshDisplay()
      Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete)
   End Sub
   Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
      VBForm.close()
   End Sub
   Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Common.RemoteClass.OpenFormRequest("T5018", 1)
   End Sub
   Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim f As New FilingStatusUpdateDialog
      f.Startup(CompanyNumber, "T5018")
   End Sub


   ''' <summary>
   ''' sender.Tag is "FORM.FIELD" or "FORM.FIELD.MODE". The field gets a leading underscore, and the
   ''' mode defaults to 1, so "Company.Name1" opens COMPANY in mode 1 and targets _NAME1. Only for
   ''' COMPANY is the linked control focused. Any failure, such as a tag without a dot, shows one
   ''' information message.
   ''' </summary>
   Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim FieldName As String, FormName As String
      Dim Arr As Array
      Dim selectmode As Integer
      Dim cLink As Control
      Try
         Arr = Split(sender.Tag, ".")
         FormName = Arr(0).ToString.ToUpper
         FieldName = Arr(1).ToString.ToUpper
         If Not FieldName.StartsWith("_") Then FieldName = "_" & FieldName
         If Arr.Length = 3 Then selectmode = CInt(Arr(2)) Else selectmode = 1
         '
         Common.RemoteClass.OpenFormRequest(FormName, selectmode)
         '
         If FormName = "COMPANY" Then
            Dim EmployeeObjLink As New Company(True)
            EmployeeObjLink = CType(GetAssociatedDeClass(FormName), Company)
            cLink = CType(EmployeeObjLink.GControl(FieldName), Control)
            cLink.Focus()
         End If
      Catch exx As Exception
         MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
      End Try
   End Sub

   ''' <summary>
   ''' Holds only the Enabled flag used by SS.
   ''' </summary>
   Private Structure Snapshot
      Public Enabled As Boolean
   End Structure

End Class
