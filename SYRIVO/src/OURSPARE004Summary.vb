' Defines the record logic for the OURSPARE004SUM summary table, with one row per company keyed on
' CompanyNumber, on top of a fields class derived from Crud. The constructor picks the database
' connection. A hidden direct instance uses either the persistent or the plain tax slip
' connection. A displayed instance always uses the persistent one, saves in the background and
' hooks the add events. DoCalculationsOnThisDataEntryForm is the common path that validates,
' refreshes the company name and display, raises DataChangedEvent and writes the row. Activation,
' deactivation, page changes, dependent-data updates and override clearing all feed into it, and
' deactivation and closing commit the persistent connection.
Option Explicit On

Imports Common.Globals3
Imports Common
Imports DT.DataAccessInterface
Imports O2S.Components.PDF4NET

''' <summary>
''' Takes its stored values and the InitFields reset from OURSPARE004_Summary_Fields.
''' </summary>
Public Class OURSPARE004Summary
  Inherits OURSPARE004_Summary_Fields

  Private Loading As Boolean
  ''' <summary>
  ''' A Structure, so SS is never Nothing. Its Enabled flag starts False and this class only ever
  ''' sets it to False.
  ''' </summary>
  Private SS As Snapshot

  ''' <summary>
  ''' Raised with actupdate at the end of every recalculation that is not suspended.
  ''' </summary>
  Public Event DataChangedEvent(tableName As String, e As ActionType)
  Public Event CloseRequestedEvent(sender As Object)
  Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
  ''' <summary>
  ''' isDirectPersistent is read only when isDirect is True. For example, New(True, False) gives a
  ''' hidden instance on DTMain, while New() gives a displayed instance on DTMainP with the add
  ''' handlers attached.
  ''' </summary>
  Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
    MyBase.New()
    MyBase.TableName = "OURSPARE004SUM"
    KeyCount = 1 ' Nbr of  key fields
    Key1Name = "CompanyNumber"
    Key2Name = "~~~~~~"
    ' Names the OURSPARE004SUM_ID property declared in the fields class.
    IdentityField = "OURSPARE004SUM_ID"
    '*** MUST be set to Tax Slip Name
    FormTitle = "Ourspare004 Summary"

    AutoAddAtEof = False
    ' Clears every field to its blank default before any connection or handler exists, so a new
    ' instance starts empty.
    InitFields()
    AssociatedForms.Clear()

    If isDirect Then
      ToBeDisplayed = False

      If isDirectPersistent Then
        DT.DataAccessInterface.CreateTaxslipConnectionP()
        DTCrudx = DT.DataAccessInterface.DTMainP
      Else
        DT.DataAccessInterface.CreateTaxslipConnection()
        DTCrudx = DT.DataAccessInterface.DTMain
      End If
    Else
      UseBackgroundWorkerOnUpdate = True

      DT.DataAccessInterface.CreateTaxslipConnectionP()
      DTCrudx = DT.DataAccessInterface.DTMainP
      ' Only displayed instances get these handlers, so only they run BeforeAdd's
      ' reset-and-default step when a row is added.
      AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
    End If
    ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
  End Sub
  ''' <summary>
  ''' Copies the current company into the key field so the row belongs to that company.
  ''' </summary>
  Public Sub Setup()
    CompanyNumber = CurrentCompanyNumber

  End Sub
  ''' <summary>
  ''' Ignores both arguments and only reports the table name in a message box.
  ''' </summary>
  Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
    MsgBox("Setup2 in " & TableName & " not setup correctly.")
  End Sub
  Public Sub Setup3()
    ' Insert job specific row setup logic here 
  End Sub

  Public Sub InternalCalcuations()

  End Sub
  Public Sub ZeroTotals()

  End Sub
  
  ''' <summary>
  ''' Returns True whatever fixIfInvalid is, so the validation step in the recalculation never stops
  ''' or changes anything.
  ''' </summary>
  Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

    Return True

  End Function
  ''' <summary>
  ''' Gives "X" for every property name passed in.
  ''' </summary>
  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

    Return "X"

  End Function
  ''' <summary>
  ''' The name is upper-cased first, so the match ignores case. For example, "Slips" becomes "SLIPS"
  ''' and maps to _SLIPCOUNT_ with the isactive filter. "payments" maps to the payments column. Any
  ''' other name, including an empty one, gets _INTERNAL_.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings

    fieldName = fieldName.ToString.ToUpper
    If fieldName = "PAYMENTS" Then
      Return New Common.Globals2.CalculationMappings("Ourspare004", "payments", "")
    ElseIf fieldName = "SLIPS" Then
      Return New Common.Globals2.CalculationMappings("Ourspare004", "_SLIPCOUNT_", "isactive")
    Else
      Return New Common.Globals2.CalculationMappings("Ourspare004", "_INTERNAL_", "")
    End If

  End Function
  ''' <summary>
  ''' Leaves the sort combo with no entries.
  ''' </summary>
  Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)

    combo.Items.Clear()

  End Sub
  Public Sub PrintThisForm()
    RemoteClass.PrintThisForm(Me)
  End Sub
  Public Sub Revert()
    '   This routine will be executed when the revert button is pressed on a slip form

    RevertSlip(False)
  End Sub
  Public Sub Reverting()


  End Sub
  ''' <summary>
  ''' Must run after InitFields, because InitFields blanks CompanyNumber and this then restores the
  ''' current company.
  ''' </summary>
  Public Sub InitFieldsDef()
    CompanyNumber = CurrentCompanyNumber
    If SS.Enabled Then

    End If
  End Sub

  ''' <summary>
  ''' Suspended is set first so that any recalculation or dependent update triggered during disposal
  ''' exits at its suspension check.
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
  ''' Order matters here: validate, then load the company object for its name, then run the internal
  ''' calculations, then refresh the screen, then notify listeners, and only then write the row.
  ''' </summary>
  Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

    '   This routine recalculates a slip form and refreshes the display

    If IgnoreLoseFocus Then Exit Sub
    If CheckForNoCurrentCompany() Then Exit Sub

    ' The timer exists only to report the elapsed time in the exit debug line.
    Dim Timer As New OurTimer : Timer.StartTimer()
    Timer.RestartTimer()
    ' When either this record or the company control is suspended, nothing is recalculated, raised
    ' or saved.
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


    '   Check for invalid conditions and set isvalid
    isValid(True)

    '   Read key tables to show company name
    CheckCompanyObject(True)
    If ToBeDisplayed Then
      ' The company name is pushed to a control only for displayed instances. Hidden ones still
      ' load CompanyObject above.
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    End If
    InternalCalcuations()
    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If

    ' Listeners hear about the update before UpdateRow writes it.
    RaiseEvent DataChangedEvent(TableName, ActionType.actupdate)
    SS.Enabled = False
    UpdateRow(Me)

    ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & Timer.ElapsedTimeAsString & ")")
  End Sub
   

  ''' <summary>
  ''' Called when another record changes. All action branches below are empty, so its effect is a
  ''' full recalculation followed by a second UpdateRow of this row.
  ''' </summary>
  Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
    Dim Timer As New OurTimer : Timer.StartTimer()
    Timer.RestartTimer()
    If CompanyNumberControl.Suspended Or Suspended Then
      ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
      Exit Sub
    End If
    ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    ' Reads the other record's original _ISACTIVE value, late-bound through declass.OrigValues,
    ' for comparison with its current _isactive.
    Dim wasActive As Boolean = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))
    ' The slip-count branches are skipped once _Slips is listed as an overridden field.
    If Not IsOverridden("_Slips") Then
      Select Case e
        Case ActionType.actedit
          ' Nothing to do
        Case ActionType.actupdate
          If wasActive And declass._isactive Then
            '    Nothing to do
          ElseIf Not wasActive And declass._isactive Then
          ElseIf wasActive And Not declass._isactive Then
          ElseIf Not wasActive And Not declass._isactive Then
            '    Nothing to do
          End If
        Case ActionType.actadd
      End Select
    End If
    If e = ActionType.actadd Or e = ActionType.actupdate Then
    End If

    DoCalculationsOnThisDataEntryForm("")
    UpdateRow(Me)

    ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & Timer.ElapsedTimeAsString & ")")
  End Sub
  ''' <summary>
  ''' When IgnoreLoseFocus is set, one activation is absorbed: the flag is cleared and nothing
  ''' refreshes. The next activation runs normally.
  ''' </summary>
  Public Sub Activated(declass As Object)

    If IgnoreLoseFocus Then
      IgnoreLoseFocus = False

      Exit Sub
    End If
    If CheckForNoCurrentCompany() Then Exit Sub

    UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()
    ' Reloads from the database only if this instance already holds loaded data.
    If DataLoadedInClass Then RefreshFromDatabase()


  End Sub

  ''' <summary>
  ''' Recalculates and saves, then commits the persistent connection, even for an instance opened on
  ''' the non-persistent one.
  ''' </summary>
  Public Sub Deactivated(ByVal declass As Object)

    ClearPositionIndicator()
    '   Check for invalid conditions and set isvalid 
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub
  ''' <summary>
  ''' FormIsClosing is set before the commit so other code can tell a close is in progress.
  ''' </summary>
  Public Sub Closing()
    ' This procedure will be executed when the close button on the form is pressed

    'Commit database changes and close connection
    FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
     
  End Sub
  Public Sub Opening()
    SS.Enabled = False
  End Sub
  Public Sub AfterAdd()

  End Sub
  Public Sub BeforeNavigate()
    '   This routine will be executed before any table navigation (clicking on Previous or Next or a table updating row)
    '   Use to perform Accept before navigation.
  End Sub
  ''' <summary>
  ''' Clears first and then applies defaults. Reversing the order would wipe the company number that
  ''' InitFieldsDef sets.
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
  ''' Saving through the recalculation path means edits on the page being left are written before
  ''' the switch.
  ''' </summary>
  Public Sub PageChanging()

    ' This Sub will be executed whenever any page is changing.
    ' Use it to save changes on any page before moving to another (Such as updating content of buttons)
    DoCalculationsOnThisDataEntryForm("")
  End Sub
  Public Sub FlipForm()
  End Sub
#Region "Codeblocks"

  ''' <summary>
  ''' Overrides made only of commas, such as ",,", count as empty and skip the prompt. The display
  ''' refresh and the completion message run whether or not the user confirms.
  ''' </summary>
  Public Sub CodeBlock11(sender As Object, e As System.EventArgs)
    '   Clear saved overrides 
    If _Overrides.Replace(",", "") <> "" Then
      If Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
        _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")
      End If
    End If

    If ToBeDisplayed Then RefreshDisplay("")
    RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

  End Sub

  Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
    VBForm.close()
  End Sub

  ''' <summary>
  ''' Asks the host to open the Ourspare004 form using the values 1 and -1.
  ''' </summary>
  Public Sub CodeBlock10(sender As Object, e As System.EventArgs)
    RemoteClass.OpenFormRequest("Ourspare004", 1, -1)
    '   Perform OpenForm
  End Sub

  Public Sub CodeBlock13(sender As Object, e As System.EventArgs)
    Dim form As New FilingStatusUpdateDialog
    form.Startup(CompanyNumber, "OURSPARE004")
  End Sub
  ''' <summary>
  ''' sender.Tag is expected as "FORM.FIELD" or "FORM.FIELD.SEQ". For example,
  ''' "Ourspare004.payments.2" gives frm OURSPARE004, fld _PAYMENTS and seq 2. "Company.name" gives
  ''' frm COMPANY, fld _NAME and seq 1. A missing part, a non-numeric sequence or a control that
  ''' cannot be found all end in the message box.
  ''' </summary>
  Public Sub CodeBlock14(sender As Object, e As System.EventArgs)
    Dim fld, frm As String
    Try
      Dim parts As Array = Split(sender.Tag, ".")
      frm = parts(0).ToString.ToUpper
      fld = parts(1).ToString.ToUpper
      ' The underscore prefix matches the property names, which start with an underscore.
      If Not fld.StartsWith("_") Then fld = "_" & fld
      Dim seq As Integer
      If parts.Length = 3 Then
        seq = CInt(parts(2))
      Else
        seq = 1
      End If
      ' The form is opened before its associated class is looked up, so that the class is there to
      ' search for the control.
      RemoteClass.OpenFormRequest(frm, CInt(seq), -1)
      If frm = "OURSPARE004" Then
        Dim frx As New OURSPARE004Slip(True)
        frx = CType(GetAssociatedDeClass(frm), OURSPARE004Slip)
        Dim c1 As Control = CType(frx.GControl(fld), Control)
        c1.Focus()
      ElseIf frm = "COMPANY" Then
        Dim frx As New Company(True, False)
        frx = CType(GetAssociatedDeClass(frm), Company)
        Dim c1 As Control = CType(frx.GControl(fld), Control)
        c1.Focus()
      End If

    Catch ex As Exception
      MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
    End Try
  End Sub

#End Region

  ''' <summary>
  ''' Holds only the Enabled flag, which is copied by value as part of this class.
  ''' </summary>
  Private Structure Snapshot
    Public Enabled As Boolean
  End Structure

End Class

''' <summary>
''' Backing store for the summary row. Each property simply reads and writes its private field with
''' no checks.
''' </summary>
Public Class OURSPARE004_Summary_Fields

  Inherits Crud

  Private m_CompanyNumber As String
  Public Property CompanyNumber() As String
    Get
      Return m_CompanyNumber
    End Get
    Set(ByVal Value As String)
      m_CompanyNumber = Value
    End Set
  End Property

  Private m_Overrides As String
  Public Property _Overrides() As String
    Get
      Return m_Overrides
    End Get
    Set(ByVal Value As String)
      m_Overrides = Value
    End Set
  End Property

  Private m_OURSPARE004SUM_ID As Integer
  Public Property OURSPARE004SUM_ID() As Integer
    Get
      Return m_OURSPARE004SUM_ID
    End Get
    Set(ByVal Value As Integer)
      m_OURSPARE004SUM_ID = Value
    End Set
  End Property

  Private m_NeedTotals As Boolean
  Public Property _NeedTotals() As Boolean
    Get
      Return m_NeedTotals
    End Get
    Set(ByVal Value As Boolean)
      m_NeedTotals = Value
    End Set
  End Property

  Private m_InitRecordMethod As String
  Public Property _InitRecordMethod() As String
    Get
      Return m_InitRecordMethod
    End Get
    Set(ByVal Value As String)
      m_InitRecordMethod = Value
    End Set
  End Property

  Private m_TradeName As String
  Public Property _TradeName() As String
    Get
      Return m_TradeName
    End Get
    Set(ByVal Value As String)
      m_TradeName = Value
    End Set
  End Property

  Private m_PeriodEndDate As Date
  Public Property _PeriodEndDate() As Date
    Get
      Return m_PeriodEndDate
    End Get
    Set(ByVal Value As Date)
      m_PeriodEndDate = Value
    End Set
  End Property

  Private m_Slips As Integer
  Public Property _Slips() As Integer
    Get
      Return m_Slips
    End Get
    Set(ByVal Value As Integer)
      m_Slips = Value
    End Set
  End Property

  Private m_Year As Integer
  Public Property _Year() As Integer
    Get
      Return m_Year
    End Get
    Set(ByVal Value As Integer)
      m_Year = Value
    End Set
  End Property

  Private m_Payments As Decimal
  Public Property _Payments() As Decimal
    Get
      Return m_Payments
    End Get
    Set(ByVal Value As Decimal)
      m_Payments = Value
    End Set
  End Property

  Private m_LanguageEnglish As Boolean
  Public Property _LanguageEnglish() As Boolean
    Get
      Return m_LanguageEnglish
    End Get
    Set(ByVal Value As Boolean)
      m_LanguageEnglish = Value
    End Set
  End Property

  Private m_LanguageFrench As Boolean
  Public Property _LanguageFrench() As Boolean
    Get
      Return m_LanguageFrench
    End Get
    Set(ByVal Value As Boolean)
      m_LanguageFrench = Value
    End Set
  End Property

  Private m_ContactFirst As String
  Public Property _ContactFirst() As String
    Get
      Return m_ContactFirst
    End Get
    Set(ByVal Value As String)
      m_ContactFirst = Value
    End Set
  End Property

  Private m_ContactLast As String
  Public Property _ContactLast() As String
    Get
      Return m_ContactLast
    End Get
    Set(ByVal Value As String)
      m_ContactLast = Value
    End Set
  End Property

  Private m_ContactNameToPrint As String
  Public Property _ContactNameToPrint() As String
    Get
      Return m_ContactNameToPrint
    End Get
    Set(ByVal Value As String)
      m_ContactNameToPrint = Value
    End Set
  End Property

  Private m_ContactPhone As String
  Public Property _ContactPhone() As String
    Get
      Return m_ContactPhone
    End Get
    Set(ByVal Value As String)
      m_ContactPhone = Value
    End Set
  End Property

  Private m_ContactPhoneAreaCode As String
  Public Property _ContactPhoneAreaCode() As String
    Get
      Return m_ContactPhoneAreaCode
    End Get
    Set(ByVal Value As String)
      m_ContactPhoneAreaCode = Value
    End Set
  End Property

  Private m_ContactPhoneExt As String
  Public Property _ContactPhoneExt() As String
    Get
      Return m_ContactPhoneExt
    End Get
    Set(ByVal Value As String)
      m_ContactPhoneExt = Value
    End Set
  End Property

  Private m_CertName As String
  Public Property _CertName() As String
    Get
      Return m_CertName
    End Get
    Set(ByVal Value As String)
      m_CertName = Value
    End Set
  End Property

  Private m_CertPosn As String
  Public Property _CertPosn() As String
    Get
      Return m_CertPosn
    End Get
    Set(ByVal Value As String)
      m_CertPosn = Value
    End Set
  End Property

  Private m_CertDate As Date
  Public Property _CertDate() As Date
    Get
      Return m_CertDate
    End Get
    Set(ByVal Value As Date)
      m_CertDate = Value
    End Set
  End Property

  ''' <summary>
  ''' Strings are reset to "", numbers and flags to 0 or False, and both dates to 1 January 1900,
  ''' which serves as the empty date.
  ''' </summary>
  Friend Sub InitFields()
    '    Routine to clear parameters 
    m_CompanyNumber = ""
    m_Overrides = ""
    m_NeedTotals = False
    m_InitRecordMethod = ""
    m_TradeName = ""
    m_PeriodEndDate = DateSerial(1900, 1, 1)
    m_Slips = 0
    m_Year = 0
    m_Payments = 0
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
