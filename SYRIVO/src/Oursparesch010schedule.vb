' Data-entry class for one schedule table, built on a Crud base. The constructor sets the table
' and key settings, clears the fields and chooses a database connection based on how the class is
' used. Edits go through DoCalculationsOnThisDataEntryForm, which validates, refreshes the visible
' form, raises DataChangedEvent and writes the fields back with UpdateRow. The other public
' members respond to activation, deactivation, closing, paging, adding and task clicks. The field
' class below holds the column values and resets them in InitFields, which both the constructor
' and BeforeAdd call.
Imports DT.DataAccess
Imports Common
Imports Common.ProgrammersModeVariables

Public Class OURSPARESCH010SCHEDULE
    Inherits OURSPARESCH010_Schedule_Fields
#Region "Events on DataEntryScreen"


    ''' <summary>
    ''' Raised with idUpdate by every calculation pass that gets past the early exits, whether or
    ''' not the form is displayed.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region
#Region "New"
    Private Loading As Boolean
    ''' <summary>
    ''' InitFields runs before any connection or handler is set up, so every column value starts
    ''' blank.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        'setup by CreateNewCrudFactory
        TableName = "OURSPARESCH010"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARESCH010_ID"
        FormTitle = "Oursparesch010 Summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        ' isDirectPersistent is read only when isDirect is True. The persistent direct path and
        ' the form path both open the P connection and use DTMainP. Only the non-persistent direct
        ' path uses DTMain.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                'SCHEDULES werk persistent oor 'n lang period, bv die Fna240, 'n ekstra connection maak. 
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                'FUNCTIES werk "DEUR" en "CLOSE" - gee terug die outputhandel? en nie veel donne aksies nie
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            'FORMS kan, maar moenie, sekondêre toegang tot die klass oop.closingowerheid die form maak nie.
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        ' Takes the company number from the global current company.
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        ' Shows a message naming the table and reads neither argument.
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()

    End Sub

#End Region
#Region "Totals & Validate"
    Sub InternalCalcuations()
        'do totals here

    End Sub
    Sub ZeroTotals()

    End Sub
    ''' <summary>
    ''' Returns True for any argument, because the literal 1 converts to True and fixIfInvalid is
    ''' not read.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        Return 1
    End Function
#End Region
#Region "TabStops"
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        ' Returns the same value for every property name.
        Return "X"
    End Function
#End Region
#Region "Calculations"
    ''' <summary>
    ''' fieldName must not be Nothing, because ToString is called on it. Matching ignores case.
    ''' "payments" maps to the payments column with no filter, and "Slips" maps to _SCHEDULECOUNT_
    ''' filtered by isactive. Any other name, including an empty one, maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS" : Return New Common.Globals2.CalculationMappings("Oursparesch010", "payments", "")
            Case "SLIPS" : Return New Common.Globals2.CalculationMappings("Oursparesch010", "_SCHEDULECOUNT_", "isactive")
            Case Else : Return New Common.Globals2.CalculationMappings("Oursparesch010", "_INTERNAL_", "")
        End Select
    End Function
#End Region
#Region "Sorting etc."
    ''' <summary>
    ''' Leaves the combo empty, and currentSortOrder is not read.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub
#End Region
#Region "Reports"
    'Called when Print button is pressed
    Public Sub PrintThisForm()
        ' Hands the whole instance to RemoteClass for printing.
        RemoteClass.PrintThisForm(Me)
    End Sub
#End Region
#Region "Revert"
    'Sub to revert all fields on form
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()

    End Sub
#End Region
#Region "InitFields Definitions"
    'this code is to set some fields that do not come from the dataset spec
    Public Sub InitFieldsDef()
        ' In BeforeAdd this runs after InitFields has blanked CompanyNumber, and it restores the
        ' current company.
        CompanyNumber = Common.Globals.CurrentCompanyNumber

        If SS.Enabled Then

        End If
    End Sub
#End Region

#Region "Close & Dispose"
    'Put this code in all your forms crud classes. Added automatically by CRUD Factory
    Public Sub Dispose()
        ' Setting Suspended first means that DoCalculationsOnThisDataEntryForm and
        ' UpdateDependentData exit early if they are called during or after disposal.
        Suspended = 1
        DisposeMe()
    End Sub

    ''' <summary>
    ''' Holds one flag. It is cleared by Opening, by CompanyNumberChanged2 and by each calculation
    ''' pass, and it is read only in InitFieldsDef.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Dim SS As Snapshot
#End Region
#Region "On Change Company Number"
    Public Sub BeforeCompanyNumberChanged2()

    End Sub
    Public Sub CompanyNumberChanged2()

        ' The 0 converts to False.
        SS.Enabled = 0

    End Sub
#End Region
#Region "Calculate & Update"
    ''' <summary>
    ''' The order matters. Early exits come first: a pending IgnoreLoseFocus, no current company, or
    ''' suspension. Validation and the company lookup come next, then the internal calculations.
    ''' RefreshDisplay follows the calculations so the form shows their results. UpdateRow comes
    ''' last so the stored row includes them.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        ' The timer only feeds the exit debug line, so nothing is timed on an early exit.
        Dim t As New OurTimer : t.StartTimer() : t.RestartTimer()
        ' The pass stops if either the global company control or this instance is suspended.
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        ' The result is discarded, and the 1 passes True.
        isValid(1)
        CheckCompanyObject(1)


        If ToBeDisplayed Then
            ' Writes the company name into the CompanyNameH element, but only when the form is
            ' displayed.
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.idUpdate)

        SS.Enabled = False
        UpdateRow(Me)  'saves the updated fields' value to the OurDataSet etc.

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' Runs a full pass with no control in focus, which itself ends in UpdateRow, and then calls
    ''' UpdateRow once more. Neither argument is read.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New OurTimer : t.StartTimer() : t.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)  'saves the updated fields' value to the OurDataSet etc.


        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

#End Region
#Region "Register With FormInTheMiddle"
    Public Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus is consumed here: the first activation after it was set only clears it
        ' and returns.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded into the class.
        If Me.DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()

        ' The calculation pass, and its UpdateRow, runs before the commit, so the row is updated
        ' before the P connection is committed.
        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()
        ' FormIsClosing is set before the commit.
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening() 'On form actiavated only once, after open.

        SS.Enabled = False

    End Sub

#End Region
#Region "Add & Delete & Select & flowDownUpdates"
    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub
    Public Sub BeforeAdd()
        ' The order matters. InitFields blanks CompanyNumber, and InitFieldsDef then refills it.
        ' Swapping the two calls would leave a new record with an empty company number.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub
    Public Sub PageChanging()
        'on leaving the page, complete valuecheck

        DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()

    End Sub
#End Region

#Region "Tasks"
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Commas are stripped before the test. For example, "," becomes "" and gives no prompt,
        ' while "A,B" prompts before clearing. A recalculation and the final message follow either
        ' way.
        If CStr(_Overrides.Replace(",", "")) <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form.
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens this same form, with 1 in the position CodeBlock14 uses for the line number.
        RemoteClass.OpenFormRequest("Oursparesch010", 1, -1)
    End Sub
    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New FilingStatusUpdateDialog
        ' Starts the filing-status dialog for the current company and this table.
        frm.Startup(CompanyNumber, "OURSPARESCH010")
    End Sub
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'HIERDIE DING IS VIR 'N LINK ELEMENT ... WAT GEKLIK WORD
        Try
            Dim arr As Array = Split(sender.Tag, ".")
            Dim formName As String = arr(0).ToString.ToUpper
            Dim supportField As String = arr(1).ToString.ToUpper
            If Not supportField.StartsWith("_") Then
                supportField = "_" & supportField
            End If
            Dim lineNumber As Integer
            If arr.Length = 3 Then
                lineNumber = arr(2)
            Else
                lineNumber = 1
            End If

            Common.RemoteClass.OpenFormRequest(formName, lineNumber, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class

#Region "FIELDS"
''' <summary>
''' Backing fields with plain pass-through properties. None of the setters validate or raise events.
''' </summary>
Public Class OURSPARESCH010_Schedule_Fields
    Inherits Crud
#Region "Column Declarations"
    Private m_CompanyNumber As String
    Private m_Overrides As String
    ''' <summary>
    ''' The identity column. InitFields does not reset it.
    ''' </summary>
    Private m_OURSPARESCH010_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal
    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property OURSPARESCH010_ID As Integer
        Get
            Return m_OURSPARESCH010_ID
        End Get
        Set(value As Integer)
            m_OURSPARESCH010_ID = value
        End Set
    End Property
    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _Payments As Decimal
        Get
            Return m_Payments
        End Get
        Set(value As Decimal)
            m_Payments = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets every column except OURSPARESCH010_ID. The 0 assigned to m_NeedTotals converts to
    ''' False.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = 0
        m_InitRecordMethod = ""
        m_Payments = 0
    End Sub

End Class
#End Region


Public Class R11_Code

End Class
