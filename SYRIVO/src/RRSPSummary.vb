''' <summary>
''' Keeps one company's RRSP summary record, totalling that company's RRSP slip rows into an
''' active-slip count and sums of prior and current amounts. TotalSummary does a full pass: it
''' zeroes the totals that are not overridden, reads each matching slip through the shared DTCrudx
''' connection, rescans and rewrites each slip, and adds it in. It then copies the counts to the
''' company object and saves itself. UpdateDependentData instead adjusts the totals from one slip's
''' change, by comparing the slip's current values with its original values.
''' DoCalculationsOnThisDataEntryForm is the common refresh path: a displayed form runs a full total
''' while _NeedTotals is set, pushes a changed plan number to the slips, then raises
''' DataChangedEvent and saves the row. Any field listed as overridden is left alone by both
''' totalling paths.
''' </summary>
Public Class RRSPSummary
  Inherits SYRIVO.RRSP_Summary_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  ''' <summary>
  ''' isDirect gives a hidden object that never shows a form, using either the persistent connection
  ''' or a new connection with its own DTMain table. Otherwise the object backs a displayed form on
  ''' the persistent connection, saves updates through a background worker and hooks the add events.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
    TableName = "RRSPSUM"
    KeyCount = 1
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    IdentityField = "RRSPSUM_ID"
    FormTitle = "RRSP Summary"
    AutoAddAtEof = False

    InitFields()

    AssociatedForms.Clear()

    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DT.DataAccessInterface.DTMainP               'change to the persistent connection
      Else
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.NewConnection)
        DTCrudx = DT.DataAccessInterface.DTMain                'separate Datatable
      End If
    Else
      UseBackgroundWorkerOnUpdate = True
      DT.DataAccessInterface.CreateTaxslipConnectionP("")
      DTCrudx = DT.DataAccessInterface.DTMainP               'change to the persistent connection

      ' link to the computational events for rrsp
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd                    'Add event handler
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd                    'Add event handler
    End If


    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  Public Sub Setup()
    CompanyNumber = Common.Globals.CurrentCompanyNumber
  End Sub

  Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " & Me.TableName & " not setup correctly.")

  End Sub

  Public Sub Setup3()
  End Sub

  ''' <summary>
  ''' The outer Trim drops the joining space when either part is blank, so first name "Ann" with an
  ''' empty last name gives "Ann".
  ''' </summary>
  Public Sub InternalCalcuations()

    _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))
  End Sub

  ''' <summary>
  ''' Only totals not listed as overridden are reset, so a value the user typed in survives a
  ''' recalculation.
  ''' </summary>
  Public Sub ZeroTotals()
    If Not Me.IsOverridden("SLIPS") Then
      _Slips = 0
    End If

    If Not Me.IsOverridden("RRSPPRIORAMOUNT") Then
      _RRSPPriorAmount = 0.0
    End If

    If Not Me.IsOverridden("RRSPCURRENTAMOUNT") Then
      _RRSPCurrentAmount = 0.0
    End If

  End Sub

  ''' <summary>
  ''' The caller owns RrspSlip, and it is reused as a cursor for every row read. The default filter
  ''' "true" selects all of the company's slips. Any other filter must be a valid SQL condition,
  ''' because it is appended after " and ".
  ''' </summary>
  Public Sub TotalSummary(ByVal RrspSlip As RRSPSlip, Optional ByVal sqlFilter As String = "true")



    Dim OurTimer As New Common.OurTimer
    Dim ReversedCount As Long
    Dim SlipcountNotArchived As Long
    Dim DR As Data.IDataReader = Nothing

    OurTimer.StartTimer()
    OurTimer.RestartTimer()

    Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" & Me.TableName)

    Try
      Cursor.Current = Cursors.WaitCursor
      ' An empty filter becomes "true" so the appended " and true" still forms a valid condition.
      If sqlFilter = "" Then sqlFilter = "true"
      Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " & Me.TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      ' Pending edits on the persistent connection are committed first, unless DeferCommitt is
      ' set, so that the select below sees them.
      DT.DataAccessInterface.DTMainP_NeedsCommit = True  'since we need to load in grid
      If Not Me.DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'do we need to commit to sql db

      With Me

        Me.ZeroTotals()
        Me.CheckCompanyObjectDR()
        Dim filt As String = " and " & sqlFilter

        DR = Me.DTCrudx.GetDR("Select * from  Rrsp  where companynumber = '" & Me.CompanyNumber.Replace("'", "''") & "'" & filt)

        ' Only a full pass clears _NeedTotals. A filtered pass leaves the summary flagged, so a
        ' later displayed refresh runs a full total.
        _NeedTotals = Not (sqlFilter.ToUpper = "TRUE")  'just used to display do calculations when we take an action

        While (DR.Read)
          SlipcountNotArchived += 1
          Me.ShowCalcStatus(SlipcountNotArchived, 25)
          RrspSlip.LoadFromDataReader2(DR, RrspSlip.OrigValues)
          ' A pending init method replaces the normal scan for every slip until it is cleared
          ' after a full pass.
          If Me._InitRecordMethod.Length <> 0 Then
            RrspSlip.InitOneSlip(RrspSlip, Me._InitRecordMethod)
          Else
            RrspSlip.ScanOneSlip(RrspSlip)
          End If

          ' reset plan number (changes may be made and checked here)
          RrspSlip._PlanNumber = Me._RRSPPlanNumber
          RrspSlip.PopulatePrintFieldsOnSlip()

          'refresh the active flag if no longer valid
          If Not RrspSlip._IsActive = RrspSlip.IsActiveSlip Then
            RrspSlip._IsActive = RrspSlip.IsActiveSlip
          End If

          ' The slip row is written back after its plan number, print fields and active flag have
          ' been refreshed.
          RrspSlip.UpdateRow()

          ' Active slips raise the count and other slips count as reversed, but both kinds add to
          ' the amounts. Example: three slips, two active, with prior amounts 100, 50 and 25 give
          ' Slips 2, inactive 1 and a prior total of 175.
          If RrspSlip.IsActiveSlip Then
            If Not Me.IsOverridden("Slips") Then
              Me._Slips = Me._Slips + 1
            End If
          Else
            ReversedCount = ReversedCount + 1
          End If

          If Not Me.IsOverridden("RRSPPriorAmount") Then
            Me._RRSPPriorAmount = Me._RRSPPriorAmount + RrspSlip._PriorAmount
          End If

          If Not Me.IsOverridden("RRSPCurrentAmount") Then
            Me._RRSPCurrentAmount = Me._RRSPCurrentAmount + RrspSlip._CurrentAmount
          End If
        End While

        ' reset init method offlip if needed
        If sqlFilter.ToUpper = "TRUE" And Not (Me._InitRecordMethod.Length = 0) Then
          ' Cleared only after an unfiltered pass, so every slip has had the init method applied
          ' once.
          Me._InitRecordMethod = ""
        End If

        Me.DTCrudx.CloseDR(DR)
        DR = Nothing

        ' update the company object
        CompanyObject._RRSPSlips = Me._Slips
        ' The company receives the count as it now stands, which is the overridden value when
        ' Slips is overridden.
        CompanyObject._RRSPSlipsInactive = ReversedCount
        ' With DeferCommitt set, rows are only updated in the data table and the caller decides
        ' when to commit.
        If Not DeferCommitt Then
          CompanyObject.UpdateRow_Commit()     'Update company object as well by directly calling its update class
        Else
          CompanyObject.UpdateRow()
        End If

        Me.InternalCalcuations()

        If Not DeferCommitt Then
          Me.UpdateRow_Commit()     'need this to make ui display properly for totals
        Else
          Me.UpdateRow()
        End If

        If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

      End With

    Catch ex As Exception
      ' Setting the flag on failure makes the next displayed DoCalculationsOnThisDataEntryForm try
      ' the full total again.
      _NeedTotals = True
      Common.RemoteClass.ShowErrorMessage(ex, "RrspSummary.TotalSummary")
    Finally
      ' Covers a failure inside the loop, before the reader was closed and set to Nothing above.
      If DR IsNot Nothing Then Me.DTCrudx.CloseDR(DR)

      'close this window and clean up
      Common.RemoteClass.ShowPleaseWaitForm("", "", True)                'turn off request
      Cursor.Current = Cursors.Default
    End Try

    Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" & Me.TableName & " ( " & OurTimer.ElapsedTimeAsString & ")")
  End Sub

  Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

    Return True   'since we cannot currently change data in the summary form

  End Function

  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

    Return "X"

  End Function

  ''' <summary>
  ''' Links each summary total to its source column in the RRSP slip table. SLIPS counts only rows
  ''' meeting "isactive", matching the active-only count in TotalSummary. Any other field is marked
  ''' _INTERNAL_.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
    Dim myFieldName As String = fieldName.ToString.ToUpper
    Dim tempMapping As Common.Globals2.CalculationMappings

    If myFieldName = "RRSPPRIORAMOUNT" Then
      tempMapping = New Common.Globals2.CalculationMappings("RRSP", "PriorAmount", "")
      Return tempMapping
    ElseIf myFieldName = "RRSPCURRENTAMOUNT" Then
      tempMapping = New Common.Globals2.CalculationMappings("RRSP", "CurrentAmount", "")
      Return tempMapping
    ElseIf myFieldName = "SLIPS" Then
      tempMapping = New Common.Globals2.CalculationMappings("RRSP", "_SLIPCOUNT_", "isactive")
      Return tempMapping
    Else
      tempMapping = New Common.Globals2.CalculationMappings("RRSP", "_INTERNAL_", "")             '_INTERNAL_ is a special word, signifying internal calculations
      Return tempMapping
    End If
  End Function


  ''' <summary>
  ''' The summary form lists slips in no particular order, so the sort list is left empty.
  ''' </summary>
  Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
    combo.Items.Clear()

  End Sub

  Public Sub PrintThisForm()
    Common.RemoteClass.PrintThisForm(Me)
  End Sub

  Public Sub Revert()
    Me.RevertSlip(False)
  End Sub

    Public Sub Reverting()

    End Sub

    Public Sub InitFieldsDef()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If

    End Sub

''' <summary>
''' Suspended is set first so that DoCalculationsOnThisDataEntryForm and UpdateDependentData exit at
''' once if they fire during teardown.
''' </summary>
Public Sub Dispose()
    Me.Suspended = True
    Me.DisposeMe()
End Sub

Public Sub BeforeCompanyNumberChanged2()
End Sub

Public Sub CompanyNumberChanged2()
    Me.SS.Enabled = False
End Sub

''' <summary>
''' Recalculate action. When any override exists (a list of nothing but commas counts as empty), the
''' user may clear them all so the recount replaces them. Otherwise overridden totals are kept. A
''' temporary slip on the persistent connection then drives a full TotalSummary and is disposed
''' afterwards.
''' </summary>
Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
  If Me._Overrides.Replace(",", "") <> "" Then
    If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
      Me._Overrides = ""
    End If
  End If
  Dim RrspSlip As New SYRIVO.RRSPSlip(True)
  RrspSlip.USEDTMAINP()
  RrspSlip.CompanyNumber = Me.CompanyNumber
  TotalSummary(RrspSlip)
  RrspSlip.Dispose()

  If Me.ToBeDisplayed Then
    Me.RefreshDisplay("")
  End If
  Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
End Sub

Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
  VBForm.close()
End Sub

''' <summary>
''' Opens instance 1 of the RRSP slip form.
''' </summary>
Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
  Common.RemoteClass.OpenFormRequest("Rrsp", 1, -1)
End Sub

Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
  Dim Dlg As New FilingStatusUpdateDialog
  Dlg.Startup(Me.CompanyNumber, "RRSP")
End Sub

''' <summary>
''' The sender's Tag reads FORM.CONTROL or FORM.CONTROL.INSTANCE. For example, "Rrsp.PriorAmount"
''' opens instance 1 of form RRSP and focuses _PRIORAMOUNT. The form is opened first so the control
''' exists before it is focused. Any failure, such as a missing part, a missing associated class or
''' an unknown control, shows the same message.
''' </summary>
Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

  Try
    Dim arr As Array
    Dim LinkControlName As String
    Dim LinkFormName As String
    Dim LinkFormInstance As Integer
    arr = Split(CStr(sender.Tag), ".")
    LinkFormName = arr(0).ToString.ToUpper
    LinkControlName = arr(1).ToString.ToUpper
    If Not LinkControlName.StartsWith("_") Then LinkControlName = "_" & LinkControlName
    If arr.Length = 3 Then
      LinkFormInstance = arr(2)
    Else
      LinkFormInstance = 1
    End If
    Common.RemoteClass.OpenFormRequest(LinkFormName, LinkFormInstance, -1)   ' put us at the app level so we can set the focus

    If LinkFormName = "RRSP" Then

      Dim rrspslip As New RRSPSlip(True)
      rrspslip = Me.GetAssociatedDeClass(LinkFormName)
      Dim C3 As System.Windows.Forms.Control = rrspslip.GControl(LinkControlName)
      C3.Focus()
    ElseIf LinkFormName = "COMPANY" Then
      Dim C As New Company(True, False)
      C = Me.GetAssociatedDeClass(LinkFormName)
      Dim C2 As System.Windows.Forms.Control = C.GControl(LinkControlName)
      C2.Focus()
    End If
      Catch ex As Exception
    MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
  End Try


End Sub

''' <summary>
''' Its one flag is cleared on opening, on a company change and after each calculation pass.
''' </summary>
Private Structure Snapshot
  Public Enabled As Boolean
End Structure

Dim SS As Snapshot

''' <summary>
''' Exits early when lose-focus handling is off, when no company is current, or when the company
''' control or this object is suspended.
''' </summary>
Public Shadows Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)


  If Me.IgnoreLoseFocus Then
    Exit Sub
  End If

  If CheckForNoCurrentCompany() Then
    Exit Sub
  End If

  Dim OurTimer As New Common.OurTimer

  OurTimer.StartTimer()
  OurTimer.RestartTimer()

  If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    Exit Sub
  Else
    Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End If

  If Me.AutoAddAtEof Then
  End If

  If Me.PickListOn Then

  End If

  Me.ShowRequiredTip()

  ' NOTE:  THERE IS NO WAY TO CHECK REQUIRED FIELDS ON SUMMARY FORMS AS THERE ARE NO DATA-ENTRY FIELDS

  Me.isValid(True)


  With Me


    ' The company object supplies the name and RZ account number shown on the form.
    Me.CheckCompanyObject(True)

    ' ADDRESS LINE 7 (company name) from the Company dataentry form
    If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)  ' put the name down

    ' A summary that has no year yet is given 2012.
    If Me._Year = 0 Then
      Me._Year = 2012
    End If

    If Me.ToBeDisplayed Then Me.UControlByElmName("Company.AccountNoRZ", "text", Common.Globals.FormatBN(CompanyObject._AccountNoRZ), 1)    'display the formatted RZ bn

    If Me.ToBeDisplayed Then
      ' A hidden object never totals here, even when _NeedTotals is set; its callers run
      ' TotalSummary themselves.
      If Me._NeedTotals Then         'need to do summary (if not totaled before)


        Dim RrspSlip As New RRSPSlip(True)
        RrspSlip.USEDTMAINP()
        RrspSlip.CompanyNumber = Me.CompanyNumber

        Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
        Me.TotalSummary(RrspSlip)
        Common.RemoteClass.ShowStatusMessage("")
        RrspSlip.Dispose()
        RrspSlip = Nothing
      End If
    End If

    If Me.ToBeDisplayed Then

      ' A plan number that differs from the loaded value is written straight to every slip of the
      ' company. This keeps the table in step with TotalSummary, which also copies the summary's
      ' plan number onto each slip it reads.
      If (Me._RRSPPlanNumber <> Me.GetOrigValue("_RRSPPlanNumber", Me.OrigValues)) Then
        ' update  all the slips we can
        Me.DTCrudx.ExecuteSQL("update RRSP set plannumber = '" & Me._RRSPPlanNumber.Replace("'", "''") & "' where companynumber = '" & Me.CompanyNumber.Replace("'", "''") & "'", True)
      End If

    End If


    Me.InternalCalcuations()

    If Me.ToBeDisplayed Then
      Me.RefreshDisplay(controlInFocus)
    End If

    ' Listeners are told of the change before this row is saved below.
    RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Update)

    Me.SS.Enabled = False

    Me.UpdateRow(Me)

  End With

  Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & OurTimer.ElapsedTimeAsString & ")")
End Sub


  ''' <summary>
  ''' Adjusts the totals for one slip change without rereading the slip table. declass must be an
  ''' RRSPSlip whose OrigValues still hold the values from before the commit.
  ''' </summary>
  Public Shadows Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
    Dim OurTimer As New Common.OurTimer

    OurTimer.StartTimer()
    OurTimer.RestartTimer()


    If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
      Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    Else
      Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End If

    Dim myDeclass As RRSPSlip = CType(declass, RRSPSlip)

    Dim WasActive As Boolean = Me.GetOrigValue("_ISACTIVE", declass.OrigValues)

    If Not Me.IsOverridden("_Slips") Then

      ' An Add changes neither the count nor the amounts here. A Delete drops the count only if
      ' the slip was active. An Update moves the count only when the active flag flipped.
      Select Case e
        Case Common.Globals3.ActionType.Add
          'no handling here--do nothing

        Case Common.Globals3.ActionType.Delete
          'WasActive holds the status prior to commit of record
          If WasActive Then
            Me._Slips = Me._Slips - 1
          End If

        Case Common.Globals3.ActionType.Update
          If WasActive And declass._isactive Then
            'no change in status
          ElseIf Not WasActive And declass._isactive Then
            ' slip was inactive and became active
            Me._Slips = Me._Slips + 1
          ElseIf WasActive And Not declass._isactive Then
            ' slip was active and became inactive
            Me._Slips = Me._Slips - 1
          ElseIf Not WasActive And Not declass._isactive Then
            'no change in status
          End If

      End Select
    End If



    ' Adds the new value minus the original one, and a Delete uses zero as the new value. Example:
    ' a prior amount edited from 100 to 150 adds 50, and deleting a slip that held 100 subtracts
    ' 100.
    If e = Common.Globals3.ActionType.Update Or e = Common.Globals3.ActionType.Delete Then

      If Not Me.IsOverridden("_RRSPPriorAmount") Then
        Me._RRSPPriorAmount = Me._RRSPPriorAmount + (IIf(e = Common.Globals3.ActionType.Delete, 0, myDeclass._PriorAmount) - CDbl(Me.GetOrigValue("_PriorAmount", myDeclass.OrigValues)))
      End If

      If Not Me.IsOverridden("_RRSPCurrentAmount") Then
        Me._RRSPCurrentAmount = Me._RRSPCurrentAmount + (IIf(e = Common.Globals3.ActionType.Delete, 0, myDeclass._CurrentAmount) - CDbl(Me.GetOrigValue("_CurrentAmount", myDeclass.OrigValues)))
      End If

    End If

    ' A displayed form may still run a full total here when _NeedTotals is set.
    Me.DoCalculationsOnThisDataEntryForm("")
    Me.UpdateRow(Me)

    Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & OurTimer.ElapsedTimeAsString & ")")
  End Sub

    ''' <summary>
    ''' A set IgnoreLoseFocus flag is used up by one activation, and that activation skips all
    ''' refreshing.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        RefreshCompanyObject(Me.CompanyNumber, False)

        Me.UpdatePositionIndicator("")   'Refresh with correct information
        Me.ProgrammersModeStatusMessage()

        ' Rows are reloaded from the database only when data was already loaded into this class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Totals are recalculated on leaving the form, then committed from the persistent connection
    ''' to the SQL database.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        Me.ClearPositionIndicator()
        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'now also commit the data to sql

    End Sub

  Public Sub Closing()
    Me.FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False) 'now also commit the data to sql
  End Sub

  Public Sub Opening()
    Me.SS.Enabled = False
  End Sub

  Public Sub AfterAdd()

  End Sub

  Public Sub BeforeNavigate()
  End Sub

    ''' <summary>
    ''' Hooked in the constructor only for displayed forms. It resets every field before setting the
    ''' current company number.
    ''' </summary>
    Public Sub BeforeAdd()

        Me.InitFields()

    Me.InitFieldsDef()


  End Sub

  Public Sub BeforeDelete()
  End Sub

  Public Sub AfterDelete()
  End Sub

  Public Sub PageChanging()
    Me.DoCalculationsOnThisDataEntryForm("")
  End Sub

  Public Sub FlipForm()
  End Sub
End Class
