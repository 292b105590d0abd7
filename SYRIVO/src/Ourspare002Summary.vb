''' <summary>
''' Keeps one summary record per company in table OURSPARE002SUM, built on a property-bag base class
''' that inherits Crud. The constructor picks a data connection from its two flags. A hidden direct
''' instance uses either the persistent or the normal connection. A displayed instance always uses
''' the persistent one, updates through a background worker, and hooks the add events. Activation
''' changes, page changes, dependent-slip updates and the F7 override clear all funnel into
''' DoCalculationsOnThisDataEntryForm, which validates, refreshes the display, raises
''' DataChangedEvent and writes the row with UpdateRow. Deactivated and Closing then call
''' CommitTaxSlipConnectionP on the persistent connection.
''' </summary>
Public Class OURSPARE002Summary
    Inherits OURSPARE002_Summary_Fields

    ''' <summary>
    ''' Raised at the end of every recalculation that isn't suspended, always with ChangeAction, so
    ''' listeners see each recalculation as a change whether or not any value moved.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Dim Loading As Boolean

    ''' <summary>
    ''' Holds one flag, Enabled, which CompanyNumberChanged2, Opening and each completed
    ''' recalculation set to False.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot

    ''' <summary>
    ''' isDirectPersistent is read only when isDirect is True; a displayed instance (isDirect False)
    ''' ignores it and always takes the persistent connection.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False,
                   Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.new()

        TableName = "OURSPARE002SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE002SUM_ID"

        FormTitle = "Ourspare002 Summary"

        AutoAddAtEof = False


        ' Resets every backing field to blank, zero, False or 1 Jan 1900 before a connection is
        ' chosen, so a new instance never carries values from elsewhere.
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' These add handlers are wired only for displayed instances, so a hidden direct
            ' instance adding a row does not get the BeforeAdd reset and defaults.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If


        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    ''' <summary>
    ''' Stamps the record with the company that is current at call time; later company switches
    ''' don't update it here.
    ''' </summary>
    Public Sub Setup()
        'Special Setup
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' Ignores both arguments and only shows a message naming the table.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub


    Public Sub Setup3()
        'Special Setup3
    End Sub


    Public Sub InternalCalcuations()
    End Sub
    Public Sub ZeroTotals()
        'Zero Totals
    End Sub
    ''' <summary>
    ''' Returns True for every input, so the isValid(True) call during recalculation never blocks or
    ''' alters anything.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Gives "X" for every property name passed in.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the field name case-insensitively through ToString.ToUpper, so a Nothing argument
    ''' throws. Example: "Slips" becomes SLIPS and maps to component Ourspare002, column
    ''' _SLIPCOUNT_, filter isactive. "Payments" maps to column payments with no filter, and any
    ''' other name, such as "Year", falls to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        'return mapping of a summary field to a vb.component
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("Ourspare002", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("Ourspare002", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("Ourspare002", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Empties the combo and adds no options; currentSortOrder is not used.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        ' clear out the existing sort option list.
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)

    End Sub
    Public Sub Reverting()

    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so the current company number survives the reset and
    ''' becomes the new row's default.
    ''' </summary>
    Public Sub InitFieldsDef()
        'Initial Default value for selected fields 
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub


    ''' <summary>
    ''' Suspended is set before teardown so any recalculation or dependent update fired during
    ''' DisposeMe takes its suspended branch and skips the row write.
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
    ''' Order matters: IgnoreLoseFocus or a missing current company exit silently. A global or local
    ''' suspension only logs. Otherwise tips, validation and the company lookup come before the
    ''' display refresh, the event comes before the row write, and UpdateRow persists the result.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim sw As New Common.OurTimer
        sw.StartTimer()
        sw.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            If AutoAddAtEof = True Then
            End If
            If PickListOn Then
            End If
            ShowRequiredTip()
            isValid(True)
            CheckCompanyObject(True)
            If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

            InternalCalcuations()
            If ToBeDisplayed Then RefreshDisplay(controlInFocus)
            ' Listeners receive the change before UpdateRow writes the row, so anything they read
            ' from the database at that moment still holds the earlier values.
            RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ChangeAction)
            SS.Enabled = False
            UpdateRow(Me)
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & sw.ElapsedTimeAsString & ")")
        End If
    End Sub
    ''' <summary>
    ''' Runs when another form saves a slip. The declass argument is late-bound, so it must expose
    ''' OrigValues and _isactive at run time or the call throws here.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        'called from a update in another form for a slip (perhaps) a summary form is based on this slip table.
        'e is the actiontype for the update
        Dim sw As New Common.OurTimer
        sw.StartTimer()
        sw.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Takes the pre-edit _ISACTIVE value from the slip's original values so it can be compared
        ' with the slip's current _isactive.
        Dim oldIsActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)
        ' When the user has overridden _Slips, the active-state comparison below is skipped
        ' entirely.
        If IsOverridden("_Slips") = False Then
            Select Case e
                Case Common.Globals3.ActionType.AddAction
                Case Common.Globals3.ActionType.ChangeAction
                    If oldIsActive And declass._isactive Then
                    Else
                        If oldIsActive = False And declass._isactive Then Exit Select
                        If oldIsActive And Not declass._isactive Then Exit Select
                        If oldIsActive = False And Not declass._isactive Then
                        End If
                    End If
                Case Common.Globals3.ActionType.DeleteAction
            End Select
        End If
        If e = Common.Globals3.ActionType.AddAction Or e = Common.Globals3.ActionType.ChangeAction Then

        End If
        ' DoCalculationsOnThisDataEntryForm may exit early on IgnoreLoseFocus or no current
        ' company, but the UpdateRow on the next line still writes the row in that case.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & sw.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus works as a one-shot: the first activation after it is set clears it and
    ''' skips the position update and the database refresh.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only once the class has data, so a first activation before
        ' loading does no query.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    ''' <summary>
    ''' The recalculation and row write happen before the commit, so the latest values are part of
    ''' what gets committed on leaving the form.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' FormIsClosing is raised before the commit so code reacting during the commit can tell
        ' the form is closing.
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
    ''' <summary>
    ''' InitFields must run first; reversed, it would blank the company number that InitFieldsDef
    ''' just set.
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
    ''' Recalculating before the page switch writes the current values to the row so the next page
    ''' starts from saved data.
    ''' </summary>
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()

    End Sub


    'Code Blocks***************************************************************
    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        ' F7 Clear Override
        If _Overrides.Replace(",", "") <> "" Then
            ' Overrides are kept comma-separated, so a value made only of commas, such as ",,",
            ' counts as empty and skips the prompt. Confirming clears the list and recalculates.
            ' The display refresh and completion message below happen even when nothing was
            ' cleared.
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        ' Closes the hosting form.
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        Common.RemoteClass.OpenFormRequest("Ourspare002", 1, -1)
    End Sub
    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        ' Display the detail file for the current company (F6)
        Dim frm As New FilingStatusUpdateDialog()
        ' Opens the filing status dialog for this record's company number under the OURSPARE002
        ' code.
        frm.Startup(CompanyNumber, "OURSPARE002")
    End Sub
    ''' <summary>
    ''' sender.Tag holds FORM.CONTROL or FORM.CONTROL.OCCURRENCE. For example, "company.name1" gives
    ''' fld COMPANY, ctl _NAME1 and occurrence 1, and "Ourspare002.payments.2" gives occurrence 2. A
    ''' tag with no dot, a non-numeric occurrence or a missing control lands in the Catch.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        Try
            Dim ar As Array
            ar = Split(sender.Tag, ".")
            Dim fld As String = ar(0).ToString.ToUpper
            Dim ctl As String = ar(1).ToString.ToUpper
            If ctl.StartsWith("_") = False Then
                ctl = "_" & ctl
            End If
            Dim occurence As Integer
            If ar.Length = 3 Then
                occurence = ar(2)
            Else
                occurence = 1
            End If

            ' The target form is opened before its control is looked up; forms other than
            ' OURSPARE002 and COMPANY are only opened, with no control focused.
            Common.RemoteClass.OpenFormRequest(fld, occurence, -1)

            If fld = "OURSPARE002" Then
                ' The control is looked up on the instance returned by GetAssociatedDeClass, which
                ' replaces the one built on this line.
                Dim deClass As OURSPARE002Slip = New OURSPARE002Slip(True)
                deClass = GetAssociatedDeClass(fld)
                Dim ctlr As Control
                ctlr = deClass.GControl(ctl)
                ctlr.Focus()
            ElseIf fld = "COMPANY" Then
                Dim deClass As Company = New Company(True, False)
                deClass = GetAssociatedDeClass(fld)
                Dim ctlr As Control
                ctlr = deClass.GControl(ctl)
                ctlr.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

End Class

'V2012
Public Class OURSPARE002_Summary_Fields
    Inherits Crud
    ''' <summary>
    ''' Each property below only stores and returns its backing field; nothing here validates input
    ''' or records changes.
    ''' </summary>
    Dim m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated override list; CodeBlock11 treats it as empty when it holds only commas.
    ''' </summary>
    Dim m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Dim m_OURSPARE002SUM_ID As Integer
    Public Property OURSPARE002SUM_ID() As Integer
        Get
            Return m_OURSPARE002SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARE002SUM_ID = Value
        End Set
    End Property
    Dim m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Dim m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Dim m_TradeName As String
    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(ByVal Value As String)
            m_TradeName = Value
        End Set
    End Property
    Dim m_PeriodEndDate As Date
    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property
    ''' <summary>
    ''' UpdateDependentData checks whether this field is overridden, and CalculationMappings maps
    ''' SLIPS to a slip count filtered by isactive.
    ''' </summary>
    Dim m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Dim m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    ''' <summary>
    ''' CalculationMappings maps PAYMENTS to the payments column of Ourspare002.
    ''' </summary>
    Dim m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property
    Dim m_LanguageEnglish As Boolean
    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageEnglish = Value
        End Set
    End Property
    Dim m_LanguageFrench As Boolean
    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageFrench = Value
        End Set
    End Property
    Dim m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Dim m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Dim m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Dim m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Dim m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Dim m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Dim m_CertName As String
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    Dim m_CertPosn As String
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property
    Dim m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Called by the constructor and by BeforeAdd; dates are reset to 1 Jan 1900 rather than left
    ''' at the Date type's default.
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
        m_Payments = 0.0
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
