' Holds the company-level summary record for table OURSPARE006SUM, keyed by company number, on top
' of the Crud base class. The constructor picks the data connection and, when the record backs a
' visible form, wires the add events. Most activity ends in DoCalculationsOnThisDataEntryForm. It
' checks the guards, loads the company, refreshes the display, raises DataChangedEvent, clears the
' SS revert flag and writes the row through UpdateRow. UpdateDependentData, Deactivated,
' PageChanging and CodeBlock11 all route through it, and Deactivated and Closing then commit the
' persistent connection. Field storage and defaults live in OURSPARE006_Summary_Fields.
#Region "Imports"
Imports DT
Imports DT.DataAccess
Imports DT.DataAccess.ConnectionStateType
'IMPORTS SYRIVO specific
Imports Common
Imports Common.Constants
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.RatesConstants
Imports Common.RemoteClass
Imports Common.ProgrammersModeVariables
Imports DevExpress.XtraReports.UI

#End Region 'imports

Public Class OURSPARE006Summary
    Inherits OURSPARE006_Summary_Fields

    ''' <summary>
    ''' Raised once at the end of each full recalculation pass, with
    ''' ActionType.SLIP_CREATE_DO_CALC_REQUEST, so listeners can react to the refreshed summary.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Private Loading As Boolean
    ''' <summary>
    ''' Revert state for this record. Opening, CompanyNumberChanged2 and every completed
    ''' recalculation set Enabled to False, and InitFieldsDef reads it when a row is being added.
    ''' </summary>
    Private SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

#Region "CTOR"

    ''' <summary>
    ''' With isDirect the instance is hidden (ToBeDisplayed False) and gets no add handlers;
    ''' isDirectPersistent then picks the persistent connection over the plain one. Without isDirect
    ''' it backs a visible form: updates run on a background worker, the persistent connection is
    ''' always used, and BeforeAdd/AfterAdd are hooked to the base add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        ' Table metadata consumed by the Crud base: one key, CompanyNumber, and IdentityField
        ' naming the column that matches the OURSPARE006SUM_ID property.
        TableName = "OURSPARE006SUM" 'set table name
        KeyCount = 1  ' set number of keys    
        Key1Name = "CompanyNumber" 'the first key
        Key2Name = "~~~~~~" 'the second key   
        IdentityField = "OURSPARE006SUM_ID"
        FormTitle = "Ourspare006 Summary"
        AutoAddAtEof = False    'controls the automatic addition of new rows on eof (if 1 only use tfind)
        ' Fields get their defaults before any connection or handler is set up, so a freshly built
        ' instance never carries leftover values.
        InitFields()
        AssociatedForms.Clear()
        If isDirect = True Then
            Me.ToBeDisplayed = False
            If isDirectPersistent = True Then
                DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ' The logged Visible/Hidden word follows ToBeDisplayed, so direct instances log as Hidden.
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region 'ctor

#Region "REVERTING"

    ''' <summary>
    ''' Binds the record to the company currently selected in the application.
    ''' </summary>
    Public Sub Setup()    'REFERENCED FROM SYRIVO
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
    ''' Returns True whatever fixIfInvalid is, so the validation call inside the recalculation never
    ''' stops it.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Gives "X" for every property name, whichever field is asked about.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X" 'NOTHING SHOULD CALCULATE IN THIS CLASS.
    End Function
    ''' <summary>
    ''' Matches the field name case-insensitively. For example, "Slips" becomes "SLIPS" and maps to
    ''' a slip count on Ourspare006 filtered by isactive. "payments" maps to that table's payments
    ''' column, and any other name maps to "_INTERNAL_". A Nothing argument throws at ToString.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        Dim fieldNameUpper As String = fieldName.ToString.ToUpper()
        If fieldNameUpper = "PAYMENTS" Then
            Return New CalculationMappings("Ourspare006", "payments")
            'ANY FIELDS HERE MUST ALSO BE REVERT_IGNORE....
        ElseIf fieldNameUpper = "SLIPS" Then
            Return New CalculationMappings("Ourspare006", "_SLIPCOUNT_", "isactive")
        Else
            Return New CalculationMappings("Ourspare006", "_INTERNAL_")
        End If
    End Function
    ''' <summary>
    ''' Leaves the combo empty; this record offers no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

#End Region 'REVERTING

#Region "INIT FIELDS"

    ''' <summary>
    ''' Delegates to the base RevertSlip.
    ''' </summary>
    Public Sub Revert()
        RevertSlip()
    End Sub
    Public Sub Reverting()
        'MOVED TO SS TO AVOID UNDATING ONCE THEY LEAVE THIS PAGE
    End Sub
    ''' <summary>
    ''' Runs from BeforeAdd right after InitFields, so a newly added row starts out tied to the
    ''' current company.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
            'MOVED TO SS TO AVOID UNDATING ONCE THEY LEAVE THIS PAGE
        End If
    End Sub

#End Region 'INIT FIELDS

#Region "SHUTDOWN"

    ''' <summary>
    ''' Suspended is set first so that any recalculation or dependent update reached during disposal
    ''' exits at its suspended guard.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True

        DisposeMe()
    End Sub
#End Region 'SHUTDOWN

#Region "DATA CHANGED BEHAVIOUR"

    Public Sub BeforeCompanyNumberChanged2()
        'NOT USED
    End Sub
    ''' <summary>
    ''' A company change switches reverting off so values from the previous company are not
    ''' restored.
    ''' </summary>
    Public Sub CompanyNumberChanged2()
        'please keep this one.. referenced elsewhere
        SS.Enabled = False 'TURN OFF REVERTING FIELDS
    End Sub

#End Region 'slip changed behaviour

#Region "CALCULATIONS"

    ''' <summary>
    ''' Central recalculation. The order matters: guards first, then load the company, refresh the
    ''' display, notify listeners, and only then clear the revert flag and write the row. The
    ''' controlInFocus argument is only passed on to RefreshDisplay.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus is a one-shot skip; Activated clears it, so only the next recalculation
        ' is suppressed.
        If IgnoreLoseFocus = True Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Return
        ' The timer only feeds the elapsed time written by the exit debug line.
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        ' Either the company control or this record being suspended stops the pass before any
        ' write.
        If CompanyNumberControl.Suspended Or Me.Suspended = True Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof = True Then
        End If

        If Me.PickListOn = True Then
        End If
        ShowRequiredTip()

        isValid(True) '' make sure everything is valid...
        'Sure, they need to fix invalid fields ... but no need to display a message about it.
        'Everything that hits the database has passed the internal validation.
        'Still, is it really possible to have an invalid field pass through?
        CheckCompanyObject(True)

        If ToBeDisplayed = True Then
            ' Only displayed instances have controls, so the CompanyNameH label is skipped for
            ' direct, hidden instances.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()
        If ToBeDisplayed = True Then
            RefreshDisplay(controlInFocus)
        End If

        RaiseEvent DataChangedEvent(TableName, ActionType.SLIP_CREATE_DO_CALC_REQUEST)
        SS.Enabled = False 'REVERT OFF THE FIELDS IN THIS SLIP IF NEEDED
        ' Persists the recalculated row; listeners have already been told by the event above.
        Me.UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Called when a related slip changes; declass is the changed slip and e says how it changed.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()
        If CompanyNumberControl.Suspended Or Me.Suspended = True Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        ' Reads the slip's _ISACTIVE value as it was before the edit from its OrigValues, to
        ' compare with the current late-bound _isactive.
        Dim origisactive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

        ' A user override on _Slips leaves the slip count alone.
        If Me.IsOverridden("_Slips") = False Then
            Select Case e
                Case ActionType.SLIP_ADD
                    If origisactive And declass._isactive Then
                    ElseIf origisactive = False And declass._isactive Then
                    ElseIf origisactive And (Not declass._isactive) Then
                    ElseIf (Not origisactive) And (Not declass._isactive) Then
                    End If
                Case ActionType.SLIP_UPDATE
                Case ActionType.SLIP_DELETE
            End Select
        End If

        If e = ActionType.journal_add Or e = ActionType.SLIP_UPDATE Then
        End If
        ' DoCalculationsOnThisDataEntryForm can exit early, for example on IgnoreLoseFocus or no
        ' current company. The UpdateRow after it still writes the row in that case.
        DoCalculationsOnThisDataEntryForm("")
        Me.UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' A pending IgnoreLoseFocus is consumed here and the rest of the activation is skipped, so the
    ''' form's state is not refreshed that time.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()

        'IS IN NAVIGATE NOW
        If DataLoadedInClass Then
            ' Reloads from the database only once data has been loaded into the class, so a first
            ' activation does not query an empty record.
            RefreshFromDatabase()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the form recalculates and writes the row, then commits the persistent connection so
    ''' the change is not lost if the form is never reactivated.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    Public Sub Closing()
        'Crud class event
        FormIsClosing = True

        ' Commits pending work on the persistent connection before the form goes away.
        DataAccessInterface.CommitTaxSlipConnectionP()
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Wired only in form mode by the constructor. It clears every field to its default, then
    ''' applies the company-specific defaults.
    ''' </summary>
    Public Sub BeforeAdd()
        Call InitFields()
        Call InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub

#End Region 'section: data changed

#Region "Pagechanging"

    ''' <summary>
    ''' Recalculates and saves before the page changes so the summary is current when the user
    ''' leaves it.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
#End Region 'Section: Pagechanging

#Region "TOOLSTRIP STUFFS"

    ''' <summary>
    ''' Recalculate button. The overrides text is treated as empty when it holds only commas, e.g.
    ''' ",," becomes "" and no prompt appears. Otherwise the user may clear all overrides before the
    ''' recalculation runs.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) = True Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed = True Then
            RefreshDisplay()
        End If

        ShowMessageBox(TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form hosting this record.
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the Ourspare006 slip form.
        OpenFormRequest("Ourspare006")
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fsud As New FilingStatusUpdateDialog

        ' Starts the filing status dialog for this company and the OURSPARE006 form code.
        fsud.Startup(CompanyNumber, "OURSPARE006")

    End Sub

    ''' <summary>
    ''' Jumps to a field on a linked form using the sender's Tag, laid out as FORM.FIELD or
    ''' FORM.FIELD.SLIPNO. For example, "company.name1" gives form COMPANY, field "_NAME1" and slip
    ''' 1, while "ourspare006.payments.3" opens slip 3. A Tag with fewer than two parts, a
    ''' non-numeric slip number or a missing control raises an error that is caught and reported
    ''' with a message.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tagParts() As String = Split(sender.Tag, ".")
            Dim formName As String = tagParts(0).ToString.ToUpper
            Dim formCode As String = tagParts(1).ToString.ToUpper
            If formCode.StartsWith("_") = False Then formCode = "_" & formCode
            Dim slipno As Integer = 1
            If tagParts.Length = 3 Then slipno = tagParts(2)
            OpenFormRequest(formName, slipno)
            If formName = "OURSPARE006" Then
                Dim de As OURSPARE006Slip = New OURSPARE006Slip(True)
                ' The class tied to the form just opened is fetched so its control for the field
                ' code can take focus.
                de = DirectCast(GetAssociatedDeClass(formName), OURSPARE006Slip)
                Dim ctrl As System.Windows.Forms.Control = de.GControl(formCode)
                ctrl.Focus()
            ElseIf formName = "COMPANY" Then
                Dim de As Company = New Company(True)
                de = DirectCast(GetAssociatedDeClass(formName), Company)
                Dim ctrl As System.Windows.Forms.Control = de.GControl(formCode)
                ctrl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region 'toolstrip stuffs

End Class
#Region "Fields"
''' <summary>
''' Plain storage for the summary columns; each property only gets and sets its backing field, and
''' all logic lives in OURSPARE006Summary.
''' </summary>
Public Class OURSPARE006_Summary_Fields
    Inherits Crud
    'variable declarations
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Backs _Overrides, the list that IsOverridden checks; CodeBlock11 treats it as empty when it
    ''' holds only commas.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Backs the identity column named by IdentityField in the constructor.
    ''' </summary>
    Private m_OURSPARE006SUM_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_TradeName As String
    Private m_PeriodEndDate As Date
    Private m_Slips As Integer
    Private m_Year As Integer
    Private m_Payments As Decimal
    Private m_LanguageEnglish As Boolean
    Private m_LanguageFrench As Boolean
    Private m_ContactFirst As String
    Private m_ContactLast As String
    Private m_ContactNameToPrint As String
    Private m_ContactPhone As String
    Private m_ContactPhoneAreaCode As String
    Private m_ContactPhoneExt As String
    Private m_CertName As String
    Private m_CertPosn As String
    Private m_CertDate As Date

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property OURSPARE006SUM_ID() As Integer 'last known Identity Value
        Get
            Return m_OURSPARE006SUM_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARE006SUM_ID = value
        End Set
    End Property
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _TradeName() As String      '''Trade Name
        Get
            Return m_TradeName
        End Get
        Set(ByVal value As String)
            m_TradeName = value
        End Set
    End Property
    Public Property _PeriodEndDate() As Date      '''Fin. Period End
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal value As Date)
            m_PeriodEndDate = value
        End Set
    End Property
    Public Property _Slips() As Integer      '''#Slips
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Integer)
            m_Slips = value
        End Set
    End Property
    Public Property _Year() As Integer      '''Year
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    Public Property _Payments() As Decimal      '''Payments
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property
    Public Property _LanguageEnglish() As Boolean      '''Language
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal value As Boolean)
            m_LanguageEnglish = value
        End Set
    End Property
    Public Property _LanguageFrench() As Boolean      '''Language
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal value As Boolean)
            m_LanguageFrench = value
        End Set
    End Property
    Public Property _ContactFirst() As String      '''Contact Name
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property
    Public Property _ContactLast() As String      '''Contact Name
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property
    Public Property _ContactNameToPrint() As String      '''Contact Name
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal value As String)
            m_ContactPhone = value
        End Set
    End Property
    Public Property _ContactPhoneAreaCode() As String      '''Phone  area code
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property
    Public Property _ContactPhoneExt() As String      '''Phone num ext
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
        End Set
    End Property
    Public Property _CertName() As String      '''Name
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property
    Public Property _CertPosn() As String      '''Title/Position
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property
    Public Property _CertDate() As Date      '''Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    ''' <summary>
    ''' Resets every column except the identity to its empty default; OURSPARE006SUM_ID keeps its
    ''' last value.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = "" '''Trade Name
        ' 1 January 1900 is the default for both date fields, here and for _CertDate below.
        m_PeriodEndDate = DateSerial(1900, 1, 1) '''Fin. Period End
        m_Slips = 0 '''#Slips
        m_Year = 0 '''Year
        m_Payments = 0 '''Payments
        m_LanguageEnglish = False '''Language
        m_LanguageFrench = False '''Language
        m_ContactFirst = "" '''Contact Name
        m_ContactLast = "" '''Contact Name
        m_ContactNameToPrint = "" '''Contact Name
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = "" '''Phone  area code
        m_ContactPhoneExt = "" '''Phone num ext
        m_CertName = "" '''Name
        m_CertPosn = "" '''Title/Position
        m_CertDate = DateSerial(1900, 1, 1) '''Date
    End Sub
End Class
#End Region 'FIELDS
