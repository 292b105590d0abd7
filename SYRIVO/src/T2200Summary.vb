' Keeps a per-company summary record for T2200 slips, counts the active and inactive slips, and
' drives recalculation from form events. TotalSummary streams the company's T2200 rows through one
' T2200Slip object, rescans or reinitialises each one, writes it back, and stores the counts in
' _Slips and on the company object. DoCalculationsOnThisDataEntryForm runs that full recount only
' when _NeedTotals is set and the record is displayed. UpdateDependentData adjusts _Slips by one
' when a single slip is deleted or its active flag changes. Field storage and defaults are in
' T2200_Summary_Fields, and commits go to the persistent connection unless DeferCommitt is set.
Imports SYRIVO.CrudMain
Imports System.windows.forms.control
Public Class T2200Summary
    Inherits T2200_Summary_Fields
#Region "Class Events and Delegates"
    'Standard Events
    'Used by Navigation Procedures
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType) 'USED BY FORMS THAT DISPLAY DATA ABOUT THIS RECORD

    Public Event CloseRequestedEvent(ByVal sender As Object) 'So the form is closed when we want it to be
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String) 'PassID is either SlipID or CompanyNumber
#End Region
    ''' <summary>
    ''' Holds only an Enabled flag; Opening, CompanyNumberChanged2 and the end of
    ''' DoCalculationsOnThisDataEntryForm all clear it.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Private SS As Snapshot

#Region "Class Public Methods"
    Private Loading As Boolean '6 jan 2013
    ''' <summary>
    ''' With isDirect the instance is hidden and uses the persistent or the plain connection as
    ''' isDirectPersistent says. Otherwise it always uses the persistent connection, updates through
    ''' a background worker and hooks the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T2200SUM"
        ' Only one key is declared, so CompanyNumber alone names the summary row for a company.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T2200SUM_ID"
        FormTitle = "T2200 Summary"

        AutoAddAtEof = False

        ' Fields are reset before a connection is chosen, so no value from the base constructor
        ' survives into the new record.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else

            'If the next line is added then when there is a delete a right mouse click and delete (rather than from the navigation bar)
            'the navigation bar does not update properly (see code on AfterDelete).
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            ' BeforeAdd reruns InitFields and InitFieldsDef, so a newly added summary starts blank
            ' except for the current company number.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub
    Public Sub InternalCalcuations()
    End Sub
    Public Sub ZeroTotals() 'set all the values that we recalculate back to zero  
        ' Only the slip count is recomputed, and it keeps its value when the user has overridden
        ' SLIPS.
        If Not IsOverridden("SLIPS") Then _Slips = 0
    End Sub
    Public Sub TotalSummary(ByVal T2200Slip As T2200Slip,
                                   Optional ByVal sqlFilter As String = "true")
        'this version of total summary reads the dr direct with no ordering just to get as many records
        'as quickly as possible and read via the persistant connection
        'it is effected by _InitRecordMethod like TotalSummaries, but does not expicitly change the ordering.

        Dim StopWatch As Common.OurTimer = New Common.OurTimer
        StopWatch.StartTimer()
        StopWatch.RestartTimer()

        Dim InactiveCount As Long
        Dim count As Long
        Dim dr As IDataReader = Nothing
        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary Start" + TableName)
        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' An empty filter becomes "true", so the appended " and true" still forms a valid
            ' WHERE clause and the run counts as a full recount.
            If sqlFilter = "" Then sqlFilter = "true"

            Common.ProgrammersModeVariables.myDebugLine("TOTALSUMMARIES", "Start Total Summary " + TableName + " (SqlFilter='" + sqlFilter + "')  " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' Pending edits on the persistent connection are committed before reading, so the rows
            ' counted include unsaved slip changes. With DeferCommitt the caller owns that commit.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then DT.DataAccessInterface.CommitTaxSlipConnectionP(False)


            'run query to find all companies with specified status
            ZeroTotals()

            CheckCompanyObjectDR() '9jan13 company object contains the totals

            ' Apostrophes in the company number are doubled. sqlFilter is appended exactly as
            ' given.
            Dim sqlCommand As String = "Select * from  T2200  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & " and " & sqlFilter
            dr = _
                DTCrudx.GetDR(sqlCommand)
            ' Only a full pass clears _NeedTotals. For example, a filter of "isactive" leaves it
            ' True, so the next displayed calculation recounts everything.
            _NeedTotals = Not (sqlFilter.ToUpper = "TRUE")

            Do While dr.Read 'on client should show counts here

                count += 1
                ' count is the running row number, shown as progress while rows are read.
                ShowCalcStatus(count, 25)

                ' The same T2200Slip object is reloaded for every row, with its original values
                ' refreshed too, so each UpdateRow writes the current row only.
                T2200Slip.LoadFromDataReader2(dr, T2200Slip.OrigValues)

                ' A pending _InitRecordMethod reinitialises every slip read. Otherwise each slip
                ' is only rescanned.
                If _InitRecordMethod.Length <> 0 Then
                    T2200Slip.InitOneSlip(T2200Slip, _InitRecordMethod)
                Else
                    T2200Slip.ScanOneSlip(T2200Slip)
                End If
                T2200Slip.PopulatePrintFieldsOnSlip()
                ' The stored active flag is brought into line with the computed one before saving,
                ' so the isactive column matches what this loop counts.
                If T2200Slip._IsActive <> T2200Slip.IsActiveSlip Then T2200Slip._IsActive = T2200Slip.IsActiveSlip

                T2200Slip.UpdateRow()

                ' For example, three rows with two active and one inactive give _Slips = 2 (unless
                ' overridden) and InactiveCount = 1.
                If T2200Slip.IsActiveSlip() Then
                    If Not IsOverridden("Slips") Then _Slips += 1
                Else
                    InactiveCount += 1
                End If

            Loop

            ' The init method is cleared only after an unfiltered pass has applied it to every
            ' slip. A filtered pass leaves it pending.
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

            ' dr is set to Nothing so the Finally block does not close the reader a second time.
            DTCrudx.CloseDR(dr) : dr = Nothing


            ' The company object holds the totals that other code reads. These lines copy the
            ' counts there before saving.
            CompanyObject._T2200Slips = _Slips
            CompanyObject._T2200SlipsInactive = InactiveCount

            ' With DeferCommitt the rows are only updated, so a caller running several summaries
            ' can commit once at the end.
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()


            InternalCalcuations()
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow()
            If Not DeferCommitt Then DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception
            ' A failure marks totals as stale, so the next displayed calculation retries the full
            ' recount.
            _NeedTotals = True
            Common.RemoteClass.ShowErrorMessage(ex, "T2200Summary.TotalSummary")
        Finally
            If dr IsNot Nothing Then DTCrudx.CloseDR(dr)
            ' The wait form and cursor are reset whether the recount succeeded or failed.
            Common.RemoteClass.ShowPleaseWaitForm("", "", True)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

        Common.ProgrammersModeVariables.myDebugLine("TotalSummaries", "Total Summary End" + TableName + " ( " + StopWatch.ElapsedTimeAsString + ")")
    End Sub

    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        Return True
    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The field name is matched without regard to case. SLIPS maps to the _SLIPCOUNT_ column with
    ''' the isactive condition, the same active-only count that TotalSummary keeps. Any other name
    ''' maps to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper

            Case "PAYMENTS" 'relude parent class confustion
                CalculationMappings = New Common.Globals2.CalculationMappings("T2200", "payments", "")
            Case "SLIPS" 'This needs to be calculated for each form based on what is counted
                CalculationMappings = New Common.Globals2.CalculationMappings("T2200", "_SLIPCOUNT_", "isactive")
            Case Else
                CalculationMappings = New Common.Globals2.CalculationMappings("T2200", "_INTERNAL_", "")
        End Select
    End Function
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

#Region "NEeded for Form Interaction (including components and events)"
    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()
        'PASSED DOWN TO COMPONENTS SO DONT AND UNLESS YOU WANT TO DO ANYTHING THAT SIMPLE.
    End Sub
    Public Sub InitFieldsDef()
        'truly company number is the only field we can initialise to a default value

        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If

    End Sub
    Public Sub Dispose()
        'remove any reference to this from object outside the class

        Suspended = True

        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        'could run calculations here.
        SS.Enabled = False
    End Sub
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus turns off recalculation. Activated clears it on its next call.
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        Dim StopWatch As Common.OurTimer = New Common.OurTimer
        StopWatch.StartTimer()
        StopWatch.RestartTimer()


        ' Both the global company-number control and this instance can suspend calculations.
        ' Dispose sets Suspended before releasing the object.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        ShowRequiredTip()
        isValid(FixIfInvalid:=True)

        ' Loads the company object so the displayed company name and the slip totals come from it.
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        'This is not in setup2 we want to keep the year when we reread the subject
        If _Year = 0 Then _Year = CInt("2012")

        If ToBeDisplayed Then
            ' Hidden instances never recount. A displayed one recounts only when _NeedTotals is
            ' set, using a throwaway hidden T2200Slip on the persistent connection that is
            ' disposed afterwards.
            If _NeedTotals Then
                Dim f As New T2200Slip(True)
                f.USEDTMAINP()
                f.CompanyNumber = CompanyNumber
                Common.RemoteClass.ShowStatusMessage(Common.RatesConstants.TextCalculatingTotals)
                TotalSummary(f, "true")
                Common.RemoteClass.ShowStatusMessage("")
                f.Dispose() : f = Nothing
            End If
        End If
            InternalCalcuations()
            If ToBeDisplayed Then
                RefreshDisplay(controlInFocus)
            End If
            ' Listeners are told the fields changed even when no recount ran.
            RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.ChangedFields)

            SS.Enabled = False

        ' The record is saved after every calculation pass, whether or not it is displayed.
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName + " ( " + StopWatch.ElapsedTimeAsString + ")")
    End Sub
    ''' <summary>
    ''' Adjusts the slip count for one changed slip instead of rereading every row, then runs the
    ''' normal calculation pass.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim StopWatch As Common.OurTimer = New Common.OurTimer
        StopWatch.StartTimer()
        StopWatch.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim y As Boolean 'Original

        Dim DEDriver As T2200Slip = DirectCast(declass, T2200Slip)
        ' y is the slip's active flag as first loaded, read from its original values, and is
        ' compared with its current flag.
        y = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))

        If Not IsOverridden("_Slips") Then
            ' Deleting an active slip subtracts one. An edit from inactive to active adds one, and
            ' from active to inactive subtracts one. For example, unticking active on one of five
            ' active slips leaves 4. Adds change nothing here.
            Select Case e
                Case Common.Globals3.ActionType.Deleted
                    If y Then _Slips -= 1
                Case Common.Globals3.ActionType.ChangedFields
                    If y And declass._isactive Then
                    ElseIf Not y And declass._isactive Then
                        _Slips += 1
                    ElseIf y And Not declass._isactive Then
                        _Slips -= 1
                    ElseIf Not y And Not declass._isactive Then
                    End If
                Case Common.Globals3.ActionType.AddedNavigate
                Case Common.Globals3.ActionType.AddedByCode
            End Select
        End If

        If e = Common.Globals3.ActionType.Deleted Or e = Common.Globals3.ActionType.ChangedFields Then
        End If

        ' The calculation pass may still run a full recount if _NeedTotals is set. UpdateRow then
        ' saves the adjusted count.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName + " ( " + StopWatch.ElapsedTimeAsString + ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is used once: this call clears it and skips the refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False : Exit Sub

        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Data already loaded is reread, so edits made through other forms show when this form
        ' regains focus.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form recalculates and then commits the persistent connection, so other forms
        ' read saved values.
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' FormIsClosing is set before committing the persistent connection for the last time.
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
#End Region

#End Region

#Region "Class Code"


    ''' <summary>
    ''' Handles the recalculate command. Overrides are cleared only after confirmation, and then
    ''' every slip is recounted with no filter.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Commas are removed first, so a value such as ",," counts as having no overrides and no
        ' prompt appears.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If


        ' The hidden T2200Slip shares the persistent connection so its row updates fall within the
        ' same commit as the summary.
        Dim f As New T2200Slip(True)
        f.USEDTMAINP()
        f.CompanyNumber = CompanyNumber

        TotalSummary(f, "true")
        f.Dispose()

        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form bound to this record.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T2200", 1, -1.0)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the filing-status dialog for the current company and the T2200 slip type.
        Dim dlg As New FilingStatusUpdateDialog
        dlg.Startup(CompanyNumber, "T2200")
    End Sub
#End Region
End Class


#Region "Class Fields"


''' <summary>
''' Holds the stored values of the summary record, one property per field, each backed by a private
''' member.
''' </summary>
Public Class T2200_Summary_Fields
    Inherits Crud
    '::PROPERTIES
    '
    Private m_CompanyNumber As String
    Private m_T2200Sum_ID As Int32
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Handled as empty by CodeBlock11 when it contains nothing but commas.
    ''' </summary>
    Private m_Overrides As String
    Private m_Slips As Int32
    Private m_ContactNameToPrint As String
    Private m_Year As Int32
    Private m_CertDate As Date
    Private m_CertName As String
    Private m_CertPosn As String
    Private m_CertPhoneAreaCode As String
    Private m_CertPhone As String

    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property T2200Sum_ID As Int32
        Get
            Return m_T2200Sum_ID
        End Get
        Set(ByVal value As Int32)
            m_T2200Sum_ID = value
        End Set
    End Property

    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property _Slips As Int32
        Get
            Return m_Slips
        End Get
        Set(ByVal value As Int32)
            m_Slips = value
        End Set
    End Property


    Public Property _ContactNameToPrint As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Public Property _Year As Int32
        Get
            Return m_Year
        End Get
        Set(ByVal value As Int32)
            m_Year = value
        End Set
    End Property
    Public Property _CertDate As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Public Property _CertName As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property
    Public Property _CertPosn As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property
    Public Property _CertPhoneAreaCode As String
        Get
            Return m_CertPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_CertPhoneAreaCode = value
        End Set
    End Property
    Public Property _CertPhone As String
        Get
            Return m_CertPhone
        End Get
        Set(ByVal value As String)
            m_CertPhone = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field to its blank default. m_T2200Sum_ID is not reset here, so a record's
    ''' identity value survives the reset.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Overrides = ""
        m_Slips = 0

        '::PROPERTIES
        '

        m_ContactNameToPrint = ""
        m_Year = 0
        ' The certification date starts at 1 January 1900 instead of Date's own default value.
        m_CertDate = DateSerial(1900, 1, 1)
        m_CertName = ""
        m_CertPosn = ""
        m_CertPhoneAreaCode = ""
        m_CertPhone = ""

    End Sub

End Class
Public Class T2202a_Code

End Class

#End Region
