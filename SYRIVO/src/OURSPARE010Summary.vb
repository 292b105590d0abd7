' Maintains one summary record per company in table OURSPARE010SUM, made of a screen-logic class
' layered over a field-holder class that inherits Crud. The constructor picks the database
' connection: hidden direct instances use either the persistent or the normal taxslip connection,
' while displayed instances always use the persistent one, update in the background and wire the
' add events. Most screen actions funnel into DoCalculationsOnThisDataEntryForm, which validates,
' refreshes the display, raises DataChangedEvent and writes the row with UpdateRow. Deactivating
' or closing the form then commits the persistent taxslip transaction. The private snapshot flag
' is cleared on opening, on company-number change and after each recalculation.
Option Strict Off
Option Explicit On

Imports System
Imports DT.fastReportSupport
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports Common.RemoteClass
Imports DT
Imports Common.Taxslip


Public Class OURSPARE010Summary
  Inherits SYRIVO.OURSPARE010_Summary_Fields

  Dim Loading As Boolean

  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)

  Public Event CloseRequestedEvent(ByVal sender As Object)

  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

  ''' <summary>
  ''' Holds one flag that the shown code only ever clears, in Opening, CompanyNumberChanged2 and
  ''' DoCalculationsOnThisDataEntryForm, and tests in InitFieldsDef.
  ''' </summary>
  Private Structure Snapshot
    Dim Enabled As Boolean
  End Structure

  Dim SS As Snapshot

  Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
    MyBase.New()

    ' A record is identified by CompanyNumber alone (KeyCount 1), with OURSPARE010SUM_ID as the
    ' identity column.
    TableName = "OURSPARE010SUM"
    KeyCount = 1
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    IdentityField = "OURSPARE010SUM_ID"
    FormTitle = "Ourspare010 Summary"
    AutoAddAtEof = False

    'this code is same inside each new declass - keep it same
    InitFields()

    'N.B. if this is static instance, for taxslips we connect it to the persistent transaction so
    'it actually can get locked AFTER changes to secondary slip.  For CL programs, defaults to
    'the regular connection.

    'this is so QF or other utilities can access the data without showing up on the screen or setting off events
    'be sure ToBeDisplayed gets set TRUE when it is to be used for data entry and/or programming
    'DONT MESS WITH THIS CODE
    AssociatedForms.Clear()
    ' Direct instances stay hidden and get no add handlers, so BeforeAdd never runs from add
    ' events on them.
    If isDirect Then
      ToBeDisplayed = False
      If isDirectPersistent Then
        DT.DataAccessInterface.CreateTaxslipConnectionP("")
        DTCRUDX = DT.DataAccessInterface.DTMAINP
      Else
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
        DTCRUDX = DT.DataAccessInterface.DTMAIN
      End If
    Else
      ' Displayed instances always share the persistent taxslip connection, the same one that
      ' Deactivated and Closing commit.
      UseBackgroundWorkerOnUpdate = True
      DT.DataAccessInterface.CreateTaxslipConnectionP("")
      DTCRUDX = DT.DataAccessInterface.DTMAINP

      ' On each requested add, BeforeAdd resets every field and then applies the defaults.
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
    End If

    myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub

  Public Sub Setup()

    ' Copies the globally selected company into the key field.
    CompanyNumber = CurrentCompanyNumber

  End Sub

  Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)

    MsgBox("Setup2 in " & TableName & " not setup correctly.")

  End Sub

  Public Sub Setup3()

  End Sub

  Public Sub InternalCalcuations()

  End Sub

  Public Sub ZeroTotals()

  End Sub

  ''' <summary>
  ''' Always returns True and ignores fixIfInvalid, so the isValid(True) call in the recalculation
  ''' path never blocks the update.
  ''' </summary>
  Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

    isValid = True

  End Function

  ''' <summary>
  ''' Returns "X" for every property name.
  ''' </summary>
  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Return "X"
  End Function

  ''' <summary>
  ''' Matches case-insensitively, for example "Slips" maps to "_SLIPCOUNT_" filtered by "isactive"
  ''' and "payments" maps to "payments"; any other name, including "", falls back to "_INTERNAL_". A
  ''' Nothing argument throws on ToString.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
    Select Case fieldName.ToString.ToUpper
      Case Is = "PAYMENTS" : Return New CalculationMappings("Ourspare010", "payments", "")
      Case Is = "SLIPS" : Return New CalculationMappings("Ourspare010", "_SLIPCOUNT_", "isactive")
      Case Else : Return New CalculationMappings("Ourspare010", "_INTERNAL_", "")
    End Select
  End Function

  ''' <summary>
  ''' Leaves the sort combo empty; currentSortOrder is not read.
  ''' </summary>
  Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
    combo.Items.Clear()

  End Sub

  Public Sub PrintThisForm()
    RemoteClass.PrintThisForm(Me)
  End Sub

  Public Sub Revert()
    RevertSlip(False)

  End Sub

  Public Sub Reverting()

  End Sub

  Public Sub InitFieldsDef()

    ' Runs after InitFields has blanked CompanyNumber, so new records start with the current
    ' company.
    CompanyNumber = CurrentCompanyNumber

    If SS.Enabled Then
    End If
  End Sub


  Public Sub Dispose()
    ' Suspended is set before disposal so that DoCalculationsOnThisDataEntryForm and
    ' UpdateDependentData exit early if they are triggered while the object is being torn down.
    Suspended = True
    DisposeMe()
  End Sub


  Public Sub BeforeCompanyNumberChanged2()

  End Sub


  Public Sub CompanyNumberChanged2()
    SS.Enabled = False

  End Sub

  Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

    ' Each guard exits before any write, so no UpdateRow happens while focus loss is being
    ' ignored, no company is selected, or either the company control or this object is suspended.
    If IgnoreLoseFocus Then Exit Sub

    If CheckForNoCurrentCompany() Then Exit Sub

    ' The timer exists only to report the elapsed time in the exit debug line.
    Dim T As New OurTimer

    T.StartTimer()
    T.RestartTimer()

    If CompanyNumberControl.Suspended Or Suspended Then
      myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    If AutoAddAtEof Then
    End If

    If PickListOn Then
    End If

    ShowRequiredTip()

    isValid(True)

    ' The company object is loaded here, before its _Name1 is copied into the CompanyNameH
    ' control.
    CheckCompanyObject(True)

    If ToBeDisplayed Then
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    End If

    InternalCalcuations()

    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If

    ' This event is raised for hidden instances too, so listeners are notified even when nothing
    ' is on screen.
    RaiseEvent DataChangedEvent(TableName, ActionType.chg)

    SS.Enabled = False

    ' Every recalculation that gets past the guards ends by writing the current field values back
    ' to the table.
    UpdateRow(Me)

    myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString & ")")

  End Sub


  ''' <summary>
  ''' Called when a dependent record changes. It compares the record's original _ISACTIVE value with
  ''' its current _isactive unless _Slips is overridden, then recalculates and writes this row.
  ''' </summary>
  Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
    Dim t As New OurTimer
    Dim isActive As Boolean

    t.StartTimer()
    t.RestartTimer()

    'N.B. If form IsNot Loaded, use Case ActionType.Total check instead of chg

    If CompanyNumberControl.Suspended Or Suspended Then
      myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If

    myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    ' declass is late-bound under Option Strict Off, so it must expose OrigValues and _isactive at
    ' run time or the call fails.
    isActive = GetOrigValue("_ISACTIVE", declass.OrigValues)

    If Not IsOverridden("_Slips") Then
      Select Case e
        Case ActionType.del
        Case ActionType.chg
          If isActive And declass._isactive Then
          ElseIf (Not isActive) And declass._isactive Then
          ElseIf isActive And (Not declass._isactive) Then
          ElseIf (Not isActive) And (Not declass._isactive) Then
          End If

        Case ActionType.tot
        Case ActionType.add
      End Select
    End If

    If e = ActionType.tot Or e = ActionType.chg Then
    End If


    ' The recalculation already calls UpdateRow unless it hits a guard; the following UpdateRow
    ' writes the row in either case.
    DoCalculationsOnThisDataEntryForm("")


    UpdateRow(Me)

    myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")


  End Sub

  Public Sub Activated(ByVal declass As Object)
    ' IgnoreLoseFocus is consumed once: the first activation after it is set only clears it and
    ' skips the refresh.
    If IgnoreLoseFocus Then
      IgnoreLoseFocus = False : Exit Sub
    End If

    If CheckForNoCurrentCompany() Then Exit Sub

    UpdatePositionIndicator("")

    ProgrammersModeStatusMessage()

    'Maybe add increment current year setting system message
    If DataLoadedInClass Then
      ' Reloads the record only when data has already been loaded, so the first activation does
      ' not read the database early.
      RefreshFromDatabase()
    End If

  End Sub

  Public Sub Deactivated(ByVal declass As Object)
    ClearPositionIndicator()
    ' Recalculates and saves before the commit below, so pending edits are included in the
    ' committed transaction.
    DoCalculationsOnThisDataEntryForm("")

    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub

  Public Sub Closing()

    ' Set before committing, so other code sees the form as closing while the commit runs.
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
    ' Order matters: InitFields blanks CompanyNumber and InitFieldsDef then refills it, so
    ' swapping the two calls would leave new records without a company.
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

  Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' _Overrides is a comma-separated list of field names; removing the commas tests whether any
    ' name remains, so ",," counts as empty and no prompt appears.
    If _Overrides.Replace(",", "") <> "" Then
      If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
        _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")

      End If
    End If

    ' The refresh and the completion message run even if the user declined to clear the overrides.
    If Me.ToBeDisplayed Then
      Me.RefreshDisplay("")
    End If

    ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

  End Sub

  Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Me.VBFORM.close()
    Return
  End Sub

  Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' Opens the Ourspare010 form at sequence 1, with -1 as the third argument.
    OpenFormRequest("Ourspare010", 1, -1)
  End Sub

  Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim updater As New FilingStatusUpdateDialog
    ' Starts the filing-status dialog for this company with the code "OURSPARE010".
    updater.Startup(CompanyNumber, "OURSPARE010")
  End Sub

  ''' <summary>
  ''' Jumps to a control on another form based on sender.Tag in the form "Form.Field" or
  ''' "Form.Field.Seq". For example, "Ourspare010.payments.2" gives OURSPARE010, the control name
  ''' _PAYMENTS and sequence 2, and "company._Name1" keeps its underscore and uses sequence 1. A tag
  ''' with four or more parts also uses sequence 1.
  ''' </summary>
  Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim formName As String
    Dim verb As String
    Dim parts As Array
    Dim seq As Integer

    Try
      parts = Split(sender.Tag, ".")
      formName = parts(0).ToString.ToUpper : verb = parts(1).ToString.ToUpper
      verb = If(verb.StartsWith("_"), "", "_") & verb

      seq = If(parts.Length() = 3, CType(parts(2), Integer), 1)

      OpenFormRequest(formName, seq, -1)

      If formName = "OURSPARE010" Then
        Dim slip As OURSPARE010Slip = New OURSPARE010Slip(True)
        ' The instance actually used is the one associated with the form just opened; GControl is
        ' looked up by the upper-cased, underscore-prefixed name.
        slip = GetAssociatedDeClass(formName)
        CType(slip.GControl(verb), System.Windows.Forms.Control).Focus()
      ElseIf formName = "COMPANY" Then
        Dim company As Company = New Company(True, False)
        company = GetAssociatedDeClass(formName)
        CType(company.GControl(verb), System.Windows.Forms.Control).Focus()
      End If

    Catch ex As Exception
      MsgBox("Unable to jump to linked form", vbOKOnly + vbInformation, "")
    End Try

  End Sub

End Class

''' <summary>
''' Plain in-memory holder with one property per column of the summary record; the Crud base
''' supplies the persistence.
''' </summary>
Public Class OURSPARE010_Summary_Fields
  Inherits Crud

  Private m_CompanyNumber As String
  Public Property CompanyNumber() As String
    Get
      Return m_CompanyNumber
    End Get
    Set(ByVal value As String)
      m_CompanyNumber = (value)
    End Set
  End Property
  Private m_Overrides As String
  Public Property _Overrides() As String
    Get
      Return m_Overrides
    End Get
    Set(ByVal value As String)
      m_Overrides = (value)
    End Set
  End Property
  Private m_OURSPARE010SUM_ID As Integer
  Public Property OURSPARE010SUM_ID() As Integer
    Get
      Return m_OURSPARE010SUM_ID
    End Get
    Set(ByVal value As Integer)
      m_OURSPARE010SUM_ID = (value)
    End Set
  End Property
  Private m_NeedTotals As Boolean
  Public Property _NeedTotals() As Boolean
    Get
      Return m_NeedTotals
    End Get
    Set(ByVal value As Boolean)
      m_NeedTotals = (value)
    End Set
  End Property
  Private m_InitRecordMethod As String
  Public Property _InitRecordMethod() As String
    Get
      Return m_InitRecordMethod
    End Get
    Set(ByVal value As String)
      m_InitRecordMethod = (value)
    End Set
  End Property
  Private m_TradeName As String
  Public Property _TradeName() As String
    Get
      Return m_TradeName
    End Get
    Set(ByVal value As String)
      m_TradeName = (value)
    End Set
  End Property
  Private m_PeriodEndDate As Date
  Public Property _PeriodEndDate() As Date
    Get
      Return m_PeriodEndDate
    End Get
    Set(ByVal value As Date)
      m_PeriodEndDate = (value)
    End Set
  End Property
  Private m_Slips As Integer
  Public Property _Slips() As Integer
    Get
      Return m_Slips
    End Get
    Set(ByVal value As Integer)
      m_Slips = (value)
    End Set
  End Property
  Private m_Year As Integer
  Public Property _Year() As Integer
    Get
      Return m_Year
    End Get
    Set(ByVal value As Integer)
      m_Year = (value)
    End Set
  End Property
  Private m_Payments As Decimal
  Public Property _Payments() As Decimal
    Get
      Return m_Payments
    End Get
    Set(ByVal value As Decimal)
      m_Payments = (value)
    End Set
  End Property
  Private m_LanguageEnglish As Boolean
  Public Property _LanguageEnglish() As Boolean
    Get
      Return m_LanguageEnglish
    End Get
    Set(ByVal value As Boolean)
      m_LanguageEnglish = (value)
    End Set
  End Property
  Private m_LanguageFrench As Boolean
  Public Property _LanguageFrench() As Boolean
    Get
      Return m_LanguageFrench
    End Get
    Set(ByVal value As Boolean)
      m_LanguageFrench = (value)
    End Set
  End Property
  Private m_ContactFirst As String
  Public Property _ContactFirst() As String
    Get
      Return m_ContactFirst
    End Get
    Set(ByVal value As String)
      m_ContactFirst = (value)
    End Set
  End Property
  Private m_ContactLast As String
  Public Property _ContactLast() As String
    Get
      Return m_ContactLast
    End Get
    Set(ByVal value As String)
      m_ContactLast = (value)
    End Set
  End Property
  Private m_ContactNameToPrint As String
  Public Property _ContactNameToPrint() As String
    Get
      Return m_ContactNameToPrint
    End Get
    Set(ByVal value As String)
      m_ContactNameToPrint = (value)
    End Set
  End Property
  Private m_ContactPhone As String
  Public Property _ContactPhone() As String
    Get
      Return m_ContactPhone
    End Get
    Set(ByVal value As String)
      m_ContactPhone = (value)
    End Set
  End Property
  Private m_ContactPhoneAreaCode As String
  Public Property _ContactPhoneAreaCode() As String
    Get
      Return m_ContactPhoneAreaCode
    End Get
    Set(ByVal value As String)
      m_ContactPhoneAreaCode = (value)
    End Set
  End Property
  Private m_ContactPhoneExt As String
  Public Property _ContactPhoneExt() As String
    Get
      Return m_ContactPhoneExt
    End Get
    Set(ByVal value As String)
      m_ContactPhoneExt = (value)
    End Set
  End Property
  Private m_CertName As String
  Public Property _CertName() As String
    Get
      Return m_CertName
    End Get
    Set(ByVal value As String)
      m_CertName = (value)
    End Set
  End Property
  Private m_CertPosn As String
  Public Property _CertPosn() As String
    Get
      Return m_CertPosn
    End Get
    Set(ByVal value As String)
      m_CertPosn = (value)
    End Set
  End Property
  Private m_CertDate As Date
  Public Property _CertDate() As Date
    Get
      Return m_CertDate
    End Get
    Set(ByVal value As Date)
      m_CertDate = (value)
    End Set
  End Property

  ''' <summary>
  ''' Resets every column except OURSPARE010SUM_ID. Dates are set to 1 January 1900, which stands
  ''' for no date, and the Nothing assigned to m_Payments becomes 0D for a Decimal.
  ''' </summary>
  Friend Sub InitFields()
    m_CompanyNumber = ""
    m_Overrides = ""
    m_NeedTotals = False
    m_InitRecordMethod = ""
    m_TradeName = ""
    m_PeriodEndDate = DateSerial(1900, 1, 1)
    m_Slips = 0
    m_Year = 0
    m_Payments = Nothing
    m_LanguageEnglish = False
    m_LanguageFrench = False
    m_ContactFirst = ""
    m_ContactLast = ""
    m_ContactNameToPrint = ""
    m_ContactPhone = ""
    m_ContactPhoneAreaCode = ""
    m_ContactPhoneExt = ""
    m_CertName = ""
    m_CertPosn = ""
    m_CertDate = DateSerial(1900, 1, 1)
  End Sub

End Class
