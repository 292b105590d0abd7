' Holds one summary record of the OURSPARE001SUM table, keyed by company number, with its columns
' kept in a separate Crud-based fields class. The constructor sets the table metadata, resets
' every field and then picks a database connection by mode: direct instances are hidden and use
' the persistent or the normal taxslip connection, while regular instances use the persistent one,
' update in the background and handle add events. Activation, deactivation, page changes and
' dependent-data updates all lead to DoCalculationsOnThisDataEntryForm. That method validates,
' refreshes the screen, raises DataChangedEvent and saves the row through UpdateRow, unless the
' class or its company control is suspended. The CodeBlock handlers serve buttons and links:
' clearing overrides, closing, opening forms, filing status and jumping to a linked field.
Imports Common
Imports DT
Imports DT.DataAccess

Public Class OURSPARE001Summary
    Inherits OURSPARE001_Summary_Fields

#Region " Interface description"
    '--------------------------------------------------------------------------------------------------------------------
    ' This form aims to implement Microsoft's recommendations for a Windows application.
    ' Please read about these standards at STANDARDS.DOC in EDIApplication directory, before making changes.
    '--------------------------------------------------------------------------------------------------------------------
#End Region
#Region " Constructors"
    Public Sub New(Optional ByVal isDirect As Boolean = False,
    Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        'Set basic info and override defaults
        TableName = "OURSPARE001SUM"
        ' The record is keyed on CompanyNumber alone, so only Key1Name takes part in lookups.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE001SUM_ID"
        ' Primary key for this record.
        FormTitle = "Ourspare001 Summary"
        AutoAddAtEof = False
        'don't initialize fields until constructors are done.
        InitFields()
        AssociatedForms.Clear()
        'Add database connections depending on intended use.
        If isDirect Then
            'Do not have CFLEdit.Taxslip.vb as bridge to database.
            'CFLEdit.Taxslip.vb does bridge to database by default.
            ToBeDisplayed = False
            'Even though deClass display is stopped, the data can instantly be viewed because the init
            'process main queries go against database, not cflEDIT.TaxSlip.
            If isDirectPersistent Then
                'Have deClass as the bridge to database.
                DataAccessInterface.CreateTaxslipConnectionP("")
                ' DTCrudx must come from the same pair as the connection just created: DTMainP
                ' goes with CreateTaxslipConnectionP, and DTMain with CreateTaxslipConnection.
                DTCrudx = DataAccessInterface.DTMainP
            Else
                'Have cflEDIT.Taxslip as the bridge to database.
                DataAccessInterface.CreateTaxslipConnection(ConnectionStateType.Normal)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            'Create deClass normally, stopped content will occur since
            'ToBeDisplayed is set via the default ToBeDisplayed, which is true.
            'Use cflEDIT.Taxslip as the bridge to database for viewing actual data.
            UseBackgroundWorkerOnUpdate = True
            ' Regular instances always use the persistent connection, whatever the direct-mode
            ' flags say.
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP
            'Add BeforeAdd and AfterAdd events
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ' Logs whether this instance was built visible or hidden, which depends on the direct-mode
        ' branch above.
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised with ActionType.Changed near the end of every recalculation pass that is not skipped.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region
#Region " Declares "
    ''' <summary>
    ''' Not read or written anywhere in this class.
    ''' </summary>
    Dim Loading As Boolean
    ''' <summary>
    ''' Its Enabled flag is cleared when the form opens, when the company changes and after each
    ''' recalculation, and InitFieldsDef reads it.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
#End Region
#Region " IntrinsicClassMethods "
    ''' <summary>
    ''' Setup() --> Setup
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Setup()
        ' Ties the record to the company currently selected in the application.
        CompanyNumber = CurrentCompanyNumber
    End Sub
    ''' <summary>
    ''' Setup2() --> Setup2
    ''' </summary>
    ''' <param name="deDriver"></param>
    ''' <param name="str"></param>
    ''' <remarks></remarks>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Shows a message naming this table and does nothing else; both arguments are ignored.
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Sub Setup3()

    End Sub
    ''' <summary>
    ''' InternalCalcuations() --> InternalCalcuations
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InternalCalcuations()
    End Sub
    ''' <summary>
    ''' ZeroTotals() --> ZeroTotals
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZeroTotals()
    End Sub
    ''' <summary>
    ''' isValid() --> isValid
    ''' </summary>
    ''' <param name="fixIfInvalid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' Always reports the record as valid and changes nothing, even when
        ' DoCalculationsOnThisDataEntryForm passes True to fix it.
        Return True
    End Function
    ''' <summary>
    ''' GetTabStopSetting() --> GetTabStopSetting
    ''' </summary>
    ''' <param name="propertyNameToUpper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        ' Returns "X" for every property name, so no field gets its own setting.
        Return "X"
    End Function
    ''' <summary>
    ''' CalculationMapping() --> CalculationMapping
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        ' The name is upper-cased before matching, so "slips", "Slips" and "SLIPS" all hit the
        ' same case. A Nothing argument throws at ToString.
        Select Case fieldName.ToString().ToUpper()
            Case "PAYMENTS"
                Return New CalculationMappings("Ourspare001", "payments", "")
            Case "SLIPS"
                ' For example, "Slips" maps to ("Ourspare001", "_SLIPCOUNT_", "isactive"). This is
                ' the only mapping with a non-empty third argument.
                Return New CalculationMappings("Ourspare001", "_SLIPCOUNT_", "isactive")
            Case Else
                ' Any other name, such as "Year", falls back to the "_INTERNAL_" mapping.
                Return New CalculationMappings("Ourspare001", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' LoadSlipSortOptions() --> LoadSlipSortOptions
    ''' </summary>
    ''' <param name="combo"></param>
    ''' <param name="currentSortOrder"></param>
    ''' <remarks></remarks>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        ' Leaves the combo empty; currentSortOrder is not read.
        combo.Items.Clear()
    End Sub


    Public Sub PrintThisForm()
        ' Hands the whole object to RemoteClass for printing.
        RemoteClass.PrintThisForm(Me)
    End Sub
#Region " Form Handlers "
    ''' <summary>
    '''Revert() --> DataRevert
    ''' </summary>
    ''' <remarks></remarks>
    Sub Revert()
        ' Passes False to RevertSlip.
        RevertSlip(False)
    End Sub
    ''' <summary>
    ''' Reverting() --> Reverting
    ''' </summary>
    ''' <remarks></remarks>
    Sub Reverting()
    End Sub
    ''' <summary>
    ''' InitFieldsDef() --> InitFieldsDef
    ''' </summary>
    ''' <remarks></remarks>
    Sub InitFieldsDef()
        ' InitFields blanks CompanyNumber, so this puts the current company back and a new record
        ' belongs to it.
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub
    ''' <summary>
    ''' Dispose() --> Dispose
    ''' </summary>
    ''' <remarks></remarks>
    Sub Dispose()
        ' Setting Suspended first means any recalculation or dependent update fired during
        ' teardown exits at its suspension check.
        Suspended = True
        Me.DisposeMe()
    End Sub
    ''' <summary>
    ''' BeforeCompanyNumberChanged() --> BeforeCompanyNumberChanged2
    ''' </summary>
    ''' <remarks></remarks>
    Sub BeforeCompanyNumberChanged2()
    End Sub
    ''' <summary>
    ''' CompanyNumberChanged() --> CompanyNumberChanged2
    ''' </summary>
    ''' <remarks></remarks>
    Sub CompanyNumberChanged2()
        ' Clears the snapshot flag whenever the company changes.
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' DoCalculations() --> DoCalculationsOnThisDataEntryForm
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus makes this pass do nothing at all, not even logging.
        If IgnoreLoseFocus Then Exit Sub
        ' Skips the work when no company is selected.
        If CheckForNoCurrentCompany() Then Exit Sub
        ' The timer only feeds the elapsed time in the exit debug line.
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        ' Either flag stops the pass after the timer starts but before any validation, display or
        ' save.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ' Tip, validation and company check run before the display update, because the company
        ' name shown next is read from CompanyObject after CheckCompanyObject(True).
        ShowRequiredTip()
        isValid(True)
        Me.CheckCompanyObject(True)
        If ToBeDisplayed Then
            'Add companyname display
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If
        ' do totals and splits calcs, checks and line fixing
        InternalCalcuations()
        ' start off by making sure the right label heading is on the screen
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        ' Listeners are told of the change before the row is saved by UpdateRow below.
        RaiseEvent DataChangedEvent(TableName, ActionType.Changed)
        SS.Enabled = False
        ' Every pass that gets past the early exits ends by saving the current field values.
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString() & ")")
    End Sub
    ''' <summary>
    ''' UpdateDependentData() --> UpdateDependentData
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        ' Reached from another data class's change notification; declass is that class, and e says
        ' what kind of change it made.
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()
        ' Uses the same suspension rule as DoCalculationsOnThisDataEntryForm, checked before any
        ' value is read from declass.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim origIsActive As Boolean
        ' declass is late-bound, so it must expose OrigValues as an ArrayList and an _isactive
        ' member. CBool turns the stored value into the active state it had before the change.
        origIsActive = CBool(GetOrigValue("_ISACTIVE", CType(declass.OrigValues, ArrayList)))

        ' An override on _Slips keeps this change from being sorted by its active state; the
        ' active-to-active, inactive-to-active, active-to-inactive and inactive-to-inactive cases
        ' are told apart only for ActionType.Changed.
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case ActionType.Updated


                Case ActionType.Changed
                    If origIsActive And declass._isactive Then
                        '--> change
                    ElseIf Not origIsActive And declass._isactive Then
                        'undeleting
                    ElseIf origIsActive And Not declass._isactive Then
                        'being deleted --> subtract
                    ElseIf Not origIsActive And Not declass._isactive Then
                        'already deleted do nothing.
                    End If
                Case ActionType.Added
                    'this code should NEVER be run because aggregate class doesn't use red arrows
            End Select
        End If
        If e = ActionType.Updated Or e = ActionType.Changed Then
        End If
        ' The recalculation repeats the suspension check and saves the row itself, and the row is
        ' then saved once more here.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Activated() --> Activated
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>
    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus skips exactly one activation and is then reset, which also lets later
        ' recalculations run again.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when this class already holds loaded data.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Deactivated() --> Deactivated
    ''' </summary>
    ''' <param name="declass"></param>
    ''' <remarks></remarks>
    Public Sub Deactivated(ByVal declass As Object)
        ' Order matters: the indicator is cleared, then a recalculation saves the row, and only
        ' then is the persistent connection committed.
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Closing() --> Closing
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Closing()
        ' FormIsClosing is set before the commit, so code reacting during the commit can see the
        ' form is closing.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    ''' <summary>
    ''' Opening() --> Opening
    ''' called from RequestForm.Opening()
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Opening()
        ' Resets the snapshot flag each time the form opens.
        SS.Enabled = False
    End Sub
    Sub AfterAdd()

    End Sub
    Sub BeforeNavigate()
    End Sub

    Sub BeforeAdd()
        'when adding a new record, we want the default values
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()

    End Sub

    Sub AfterDelete()
    End Sub
    Public Sub PageChanging()
        ' Recalculates and saves before the page changes.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
#End Region
    Sub FlipForm()

    End Sub
#End Region
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Commas are removed before testing, so "," or ",," count as no overrides, while "_Slips,"
        ' counts as one.
        If _Overrides.Replace(",", "") <> "" Then
            ' The overrides are cleared and the form recalculated only if the user confirms.
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then _Overrides = "" : DoCalculationsOnThisDataEntryForm("")
        End If
        ' The display refresh and the completion message follow whether or not anything was
        ' cleared.
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(TextCalculationsComplete, "")
        Return

    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the window hosting this class.
        VBForm.close() 'FORM CLOSE
    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the Ourspare001 form with the same 1 and -1 arguments CodeBlock14 uses when a link
        ' has no third part.
        OpenFormRequest("Ourspare001", 1, -1)   'Ourspare001
    End Sub
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FLdlg As New FilingStatusUpdateDialog
        ' The dialog starts with the current company and the table prefix "OURSPARE001".
        FLdlg.Startup(CompanyNumber, "OURSPARE001")
    End Sub

    ''' <summary>
    ''' Open 1 or 2 forms for the object clicked on (connects to mnuJump)
    ''' </summary>
    ''' <param name="sender">User Control of type Tbox, Ugrid, Ulabel, UHyperlinkX, or ULinkLabel</param>
    ''' <param name="e">-</param>
    ''' <remarks>The Tag has the form name and optional field, example:Company.Name</remarks>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        '   Link to Jump form code
        Try
            ' The Tag is split on dots. "Company.Name" gives formName "COMPANY" and fieldName
            ' "_NAME", with page 1. "Ourspare001.Payments.2" gives "OURSPARE001", "_PAYMENTS" and
            ' page 2.
            Dim id As Array = Split(sender.Tag, ".")
            Dim formName = id(0).ToString.ToUpper
            ' A Tag with fewer than two parts fails here, and the Catch below shows the jump
            ' message.
            Dim fieldName = id(1).ToString.ToUpper
            If Not fieldName.StartsWith("_") Then fieldName = "_" & fieldName
            Dim pi As Int32
            ' A third part that cannot become a whole number throws on conversion and lands in the
            ' same Catch.
            If id.Length = 3 Then pi = id(2) Else pi = 1
            ' The form is opened before its data class is looked up, so GetAssociatedDeClass can
            ' find it.
            OpenFormRequest(formName, pi, -1)
            If formName = "OURSPARE001" Then
                Dim dd As New SYRIVO.OURSPARE001Slip(True)
                ' The object used for focus is the one GetAssociatedDeClass returns, which
                ' replaces the instance created on the line above.
                dd = GetAssociatedDeClass(formName)
                Dim p1 As System.Windows.Forms.Control
                ' If the data class or its control for fieldName is Nothing, Focus throws and the
                ' Catch shows the jump message.
                p1 = CType(dd.GControl(fieldName), System.Windows.Forms.Control)
                p1.Focus()
            ElseIf formName = "COMPANY" Then
                ' Any form name other than OURSPARE001 or COMPANY is opened but gets no field
                ' focus.
                Dim dd As New SYRIVO.Company(True, False)
                dd = GetAssociatedDeClass(formName)

                Dim p1 As System.Windows.Forms.Control
                p1 = CType(dd.GControl(fieldName), System.Windows.Forms.Control)
                p1.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
            Exit Sub
        End Try

    End Sub
End Class
''' <summary>
''' Holds the columns of the summary record as pass-through properties over private fields, and
''' InitFields is the one place that sets their defaults.
''' </summary>
Public Class OURSPARE001_Summary_Fields
    Inherits Crud

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Private m_CompanyNumber As String

    ''' <summary>
    ''' CodeBlock11 counts this as empty when it holds nothing but commas, and
    ''' IsOverridden("_Slips") is checked before slip changes are handled.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Private m_Overrides As String

    Public Property OURSPARE001SUM_ID() As Integer
        Get
            Return m_OURSPARE001SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARE001SUM_ID = Value
        End Set
    End Property
    Private m_OURSPARE001SUM_ID As Integer

    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Private m_NeedTotals As Boolean

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Private m_InitRecordMethod As String

    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(ByVal Value As String)
            m_TradeName = Value
        End Set
    End Property
    Private m_TradeName As String

    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property
    Private m_PeriodEndDate As Date

    ''' <summary>
    ''' Active-state changes in dependent data are only examined while this field is not overridden.
    ''' </summary>
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Private m_Slips As Integer

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Private m_Year As Integer

    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property
    Private m_Payments As Decimal

    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageEnglish = Value
        End Set
    End Property
    Private m_LanguageEnglish As Boolean

    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageFrench = Value
        End Set
    End Property
    Private m_LanguageFrench As Boolean

    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Private m_ContactFirst As String

    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Private m_ContactLast As String

    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Private m_ContactNameToPrint As String

    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Private m_ContactPhone As String

    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Private m_ContactPhoneAreaCode As String

    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Private m_ContactPhoneExt As String

    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    Private m_CertName As String

    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property
    Private m_CertPosn As String

    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    Private m_CertDate As Date

    ''' <summary>
    ''' Writes the private fields directly rather than through the property setters. The constructor
    ''' calls it before a connection exists, and BeforeAdd calls it before InitFieldsDef.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' Both date fields default to 1 Jan 1900, never to Date.MinValue.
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
