' Holds the data-entry logic for the T3S10 schedule: it derives a chain of line values from
' entered amounts and keeps them in step with other schedules. The constructor chooses a transient
' or persistent connection, depending on whether the form is used directly or displayed.
' DoCalculationsOnThisDataEntryForm is the central path: it checks suspension and the current
' company, runs InternalCalcuations, refreshes the display, raises DataChangedEvent and saves the
' row with UpdateRow. UpdateDependentData copies lines from a T3RETSchedule or T3S9SCHEDULE into
' this form's inputs, skipping overridden lines, and recalculates only when a value changed. Page
' changes, deactivation and the recalculate button all go through the same calculation method.
Imports Common
Imports Common.RatesConstants
Imports Common.Globals
Imports Common.RemoteClass

Public Class T3S10SCHEDULE
    Inherits T3S10_Schedule_Fields

  Private Loading As Boolean
  ''' <summary>
  ''' Raised once per calculation pass with ActionType.Fix, after the lines are recomputed, so
  ''' listeners read current values.
  ''' </summary>
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  ''' <summary>
  ''' isDirect marks a hidden, non-displayed instance with no associated forms or add handlers;
  ''' isDirectPersistent then picks the persistent connection instead of a transient one.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
    MyBase.New()

    'The following variable(s) are required to be set before any other code is executed, otherwise recursive errors will occur
    TableName = "T3S10" ' This is the table name in the database that this form relates to
    KeyCount = 1 ' Indicates how many key fields there are for this table/form
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    IdentityField = "T3S10_ID"
    FormTitle = "T3S10 Schedule" ' This is the title to appear on the form
    AutoAddAtEof = False


    InitFields()
    AssociatedForms.Clear()
    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        ' DTCrudx must match the connection just created: the persistent connection pairs with
        ' DTMainP and the transient one with DTMain.
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCrudx = DT.DataAccessInterface.DTMainP
      Else
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Transient)
        DTCrudx = DT.DataAccessInterface.DTMain
      End If
    Else
      ' Only displayed instances update in the background, get associated forms and reset their
      ' fields before an add.
      UseBackgroundWorkerOnUpdate = True
      SetupAssociatedForms(AssociatedForms, TableName)
      DT.DataAccessInterface.CreateTaxslipConnectionP("")
      DTCrudx = DT.DataAccessInterface.DTMainP
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If

    ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  Public Overloads Sub Setup()      ' Put here any code needed to initialise the form.
    CompanyNumber = CurrentCompanyNumber
  End Sub
  Public Overloads Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    SetupAssociatedForms2(deDriver, str)
  End Sub
  Public Overloads Sub Setup3()
  End Sub

  ''' <summary>
  ''' Each assignment reads lines set above it, so the order matters; moving a step would make it
  ''' read a stale value.
  ''' </summary>
  Public Overloads Sub InternalCalcuations()
    With Me
      ._Line6 = ._Line1 + ._Line2 + ._Line3 + ._Line4 + ._Line5
      ._Line9 = ._Line7 + ._Line8
      ._Line11 = ._Line9 + ._Line10
      ' Line12x is the smaller of Line6 and Line11, e.g. Line6 = 1000 and Line11 = 800 gives 800.
      If ._Line6 < ._Line11 Then
        ._Line12x = ._Line6
      Else
        ._Line12x = ._Line11
      End If
      ' 36% of that amount, so 800 gives 288.
      ._Line12 = RoundCur(._Line12x * 0.36)
      ' Skips the division when Line11 is zero, and also when Line12 is zero, where the result
      ' would be zero anyway.
      If (._Line11 * ._Line12 <> 0) Then
        ' Gives Line12 in the ratio of allocated income to Line11, e.g. 200 / 800 * 288 = 72,
        ' which leaves 216 on Line14.
        ._Line13 = RoundCur((._BeneficiariesAllocatedIncome / ._Line11) * ._Line12)
      Else
        ._Line13 = 0
      End If
      ._Line14 = ._Line12 - ._Line13
      ._Line17 = ._Line15 + ._Line16
      ' Line13 is carried into Line21 so that it is part of the Line22 total.
      ._Line21 = ._Line13
      ._Line22 = ._Line18 + ._Line19 + ._Line20 + ._Line21
      ._Line24 = ._Line17 - ._Line22 + ._Line23
      ._Line27 = ._Line25 - ._Line26
      ._Line31 = ._Line28 + ._Line29 + ._Line30
      ._Line33 = ._Line31 - ._Line32
      ' Line34 is Line33 floored at zero; Line44 below copies the unfloored Line33.
      ._Line34 = Math.Max(._Line33, 0)

      ' Line37 is zero when Line36 is zero, which also makes Line38 zero.
      If (._Line36 <> 0) Then
        ._Line37 = RoundCur(._Line35 / ._Line36)
      Else
        ._Line37 = 0
      End If

      ._Line38 = RoundCur(._Line34 * ._Line37)
      ._Line39 = ._Line35 * 2
      ' Line40 is capped at twice Line35, e.g. Line38 = 500 and Line35 = 100 gives 200.
      If ._Line38 < ._Line39 Then
        ._Line40 = ._Line38
      Else
        ._Line40 = ._Line39
      End If
      ._Line41 = ._Line35
      ._Line42 = RoundCur(._Line40 * 0.5)
      ._Line43 = ._Line41 - ._Line42
      ._Line44 = ._Line33
      ._Line45 = ._Line36 * 2
      ' Clamps Line44 to the range 0 to Line45. With Line44 = 500 and Line36 = 100, Line46 = 200
      ' and Line47 = 300; with Line44 = -50, Line46 = 0 and Line47 = -50.
      ._Line46 = Math.Max(0, Math.Min(._Line44, ._Line45))
      ._Line47 = ._Line44 - ._Line46

    End With

  End Sub
  Public Overloads Sub ZeroTotals()       ' Use to clear any accumulators created for printing etc...
  End Sub
  ''' <summary>
  ''' Always returns True, so the isValid(True) call during calculation changes nothing on this
  ''' form.
  ''' </summary>
  Public Overloads Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
    Return True
  End Function
  Public Overloads Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Return "X"
  End Function
  Public Overloads Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
    ' Matching is case-insensitive. Any name other than PAYMENTS or SLIPS maps to the _INTERNAL_
    ' entry.
    Select Case fieldName.ToString.ToUpper
      Case "PAYMENTS"
        Return New Globals2.CalculationMappings("T3s10", "payments", "")
      Case "SLIPS"
        Return New Globals2.CalculationMappings("T3s10", "_SCHEDULECOUNT_", "isactive")
      Case Else
        Return New Globals2.CalculationMappings("T3s10", "_INTERNAL_", "")
    End Select
  End Function
  Public Overloads Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
    combo.Items.Clear()
  End Sub
  Public Overloads Sub PrintThisForm()
    RemoteClass.PrintThisForm(Me) ' this code will run on the client or server
  End Sub
  Public Overloads Sub Revert()
    RevertSlip(False) ' Forces the resubmission of the revert command to the server
  End Sub
  Public Overloads Sub Reverting()
    '   Put here any code that needs to run at reversion time(before the fields are reset)...
  End Sub
  Public Overloads Sub InitFieldsDef()      ' Initialise the fields with unique values set by each form
    CompanyNumber = CurrentCompanyNumber
    With SS
      If .Enabled Then
      End If

    End With
  End Sub
  ''' <summary>
  ''' Suspended is set first so that calculation and dependency updates exit early while the form is
  ''' disposed.
  ''' </summary>
  Public Overloads Sub Dispose()
    Suspended = True
    DisposeMe()
  End Sub
  Public Overloads Sub BeforeCompanyNumberChanged2()

  End Sub

  Public Overloads Sub CompanyNumberChanged2()

    SS.Enabled = False

  End Sub
  Public Overloads Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
    ' Set while focus changes are to be ignored; Activated clears it again.
    If IgnoreLoseFocus Then Exit Sub

    If CheckForNoCurrentCompany() Then Exit Sub
    Dim processingTime As New OurTimer()
    processingTime.StartTimer()
    processingTime.RestartTimer()

    ' Either the company control or this form being suspended stops the whole pass, including the
    ' save.
    If CompanyNumberControl.Suspended Or Suspended Then
      ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    If AutoAddAtEof Then ' our kind of add on Save or Return to next row(eof)

    End If
    If PickListOn Then

    End If

    ShowRequiredTip()
    isValid(True) ' now fixes totals if something is the wrong length and such
    CheckCompanyObject(True)

    ' The last argument selects which of the two CompanyNameH elements receives the company name.
    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

    InternalCalcuations()

    If ToBeDisplayed Then RefreshDisplay(controlInFocus)
    RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Fix)
    SS.Enabled = False

    ' Saves the row even when nothing is displayed, so hidden direct instances persist their
    ' results as well.
    UpdateRow(Me)

    ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & processingTime.ElapsedTimeAsString & ")")
  End Sub
  ''' <summary>
  ''' declass is another schedule whose data changed; only two types feed this form.
  ''' </summary>
  Public Overloads Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
    Dim processingTime As New OurTimer()
    processingTime.StartTimer()
    processingTime.RestartTimer()


    If CompanyNumberControl.Suspended Or Suspended Then
      ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    SomeThingWasChangedInUDD = False

    ' Dispatches on the full type name in upper case; the empty cases, including this form's own
    ' type, leave every line unchanged.
    Select Case declass.GetType.ToString.ToUpper
      Case "SYRIVO.T3RETSCHEDULE".ToUpper
        With CType(declass, T3RETSchedule)
          ' IsOverridden keeps user-entered values. PerformChangeInUDD gets the flag so far, so
          ' one change keeps it True for the later lines.
          If Not IsOverridden("_Line1") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, ._Line6 + ._Line7 + ._Line8)
          If Not IsOverridden("_Line2") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2, ._Line9)
          If Not IsOverridden("_Line10") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line10, ._Line44)


        End With
      Case "SYRIVO.T3S1SCHEDULE".ToUpper
      Case "SYRIVO.T3S1ASCHEDULE".ToUpper
      Case "SYRIVO.T3S2SCHEDULE".ToUpper
      Case "SYRIVO.T3S3SCHEDULE".ToUpper
      Case "SYRIVO.T3S4SCHEDULE".ToUpper
      Case "SYRIVO.T3S5SCHEDULE".ToUpper
      Case "SYRIVO.T3S6SCHEDULE".ToUpper
      Case "SYRIVO.T3S7SCHEDULE".ToUpper
      Case "SYRIVO.T3S8SCHEDULE".ToUpper
      Case "SYRIVO.T3S9SCHEDULE".ToUpper
        With CType(declass, T3S9SCHEDULE)
          If Not IsOverridden("_Line7") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line7, ._Line928c1)
          If Not IsOverridden("_Line8") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line8, ._Line928c2)
          ' Line8 and Line15 both take the same source value, _Line928c2.
          If Not IsOverridden("_Line15") Then SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line15, ._Line928c2)

        End With
      Case "SYRIVO.T3S10SCHEDULE".ToUpper
      Case "SYRIVO.T3S11SCHEDULE".ToUpper
      Case "SYRIVO.T3S12SCHEDULE".ToUpper
      Case "SYRIVO.T3S12aSCHEDULE".ToUpper
    End Select


    ' Recalculates only when a copied value differed; the row is saved either way.
    If SomeThingWasChangedInUDD Then DoCalculationsOnThisDataEntryForm("")

    UpdateRow(Me)
    ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & processingTime.ElapsedTimeAsString & ")")
  End Sub
  Public Overloads Sub Activated(ByVal declass As Object)
    ' The first activation after focus changes were suppressed only clears the flag and does
    ' nothing else.
    If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
    If CheckForNoCurrentCompany() Then Exit Sub

    UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()
    If DataLoadedInClass Then RefreshFromDatabase()
  End Sub
  Public Sub Deactivated(ByVal declass As Object)
    ClearPositionIndicator() ' we can turn this on if this form has a toolstrip of its own
    ' Recalculates and saves before the persistent connection is committed, so the commit includes
    ' this form's latest values.
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub
  Public Overloads Sub Closing()
    ' The flag is set before the commit.
    FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub
  Public Overloads Sub Opening()
    SS.Enabled = False
  End Sub
  Public Overloads Sub AfterAdd()
    ' Clear down any calculated totals etc...
  End Sub
  Public Overloads Sub BeforeNavigate()
    ' Put here any code that needs to run before we navigate from this slip to the next
  End Sub
  Public Overloads Sub BeforeAdd()
    ' InitFields runs first, so InitFieldsDef can set the company number after the general reset.
    InitFields()
    InitFieldsDef()
  End Sub
  Public Overloads Sub BeforeDelete()

  End Sub
  Public Overloads Sub AfterDelete()


  End Sub
  Public Overloads Sub PageChanging()
    ' Put here any code that needs to run before we change pages

    DoCalculationsOnThisDataEntryForm("")


  End Sub
  Public Overloads Sub FlipForm()
    ' Put here any code that is required to "refresh" the screen when registers a page change on multi-page forms...
  End Sub

#Region "Button Click Event Code"
  Private Structure Snapshot
    Public Enabled As Boolean
  End Structure
  Private SS As Snapshot


  Public Overloads Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' _Overrides is a comma-separated list; removing the commas tests whether any overridden field
    ' names remain.
    If _Overrides.Replace(",", "") <> "" Then
      Dim result As Boolean = False
      result = Confirm(TextConfirmClearOverride, TextClearOveriddenFields)
      If result Then
        ' Clearing all overrides lets UpdateDependentData write into lines the user had
        ' overridden.
        _Overrides = ""
      End If
    End If


    DoCalculationsOnThisDataEntryForm("")
    If ToBeDisplayed Then RefreshDisplay("")
    ShowMessageBox(TextCalculationsComplete, "")
  End Sub
  Public Overloads Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs) ' Closes the current tax form
    VBForm.close()
  End Sub
  Public Overloads Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' Opens this schedule's own form with index 1.
    OpenFormRequest("T3s10", 1, -1)
  End Sub
  Public Overloads Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim FilingStatusUpdateDialog As New FilingStatusUpdateDialog
    FilingStatusUpdateDialog.Startup(CompanyNumber, "T3S10")
  End Sub
  Public Overloads Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim Formx As String
    Dim FieldID As String
    Dim Index As Integer
    Try
      ' The Tag has the form "FORM.FIELD" or "FORM.FIELD.INDEX", e.g. "T3S9.line7.2" gives form
      ' T3S9, field _LINE7 and index 2.
      Dim Parts As Array = Split(sender.Tag, ".")
      Formx = Parts(0).ToString.ToUpper
      FieldID = Parts(1).ToString.ToUpper
      If Not FieldID.StartsWith("_") Then FieldID = "_" + FieldID
      If Parts.Length = 3 Then
        Index = CInt(Parts(2))
      Else
        Index = 1
      End If
      OpenFormRequest(Formx, Index, -1)
      T3JumpTo(Formx, FieldID)

    Catch ex As Exception
      MsgBox("Unable to jump to linked form", vbInformation, "")
    End Try
  End Sub

#End Region

End Class
