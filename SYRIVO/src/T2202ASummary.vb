' Keeps a per-company summary record for T2202A slips, holding the slip count, the tuition fee
' total and the part-time and full-time month totals. The fields class stores and resets the
' values. The derived class sets table and key metadata, chooses a database connection and hooks
' add events in its constructor. Totals are kept in two ways: TotalSummary zeroes them and
' rebuilds them by reading the slip rows, while UpdateDependentData adjusts them from one slip's
' original and current values. DoCalculationsOnThisDataEntryForm runs a full rebuild when
' _NeedTotals is set and then saves the row, and both paths skip any field that IsOverridden
' reports.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.ProgrammersModeVariables
Public Class T2202ASummary
    Inherits T2202A_Summary_Fields

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Dim Loading As Boolean
    ''' <summary>
    ''' Holds one flag that is cleared on company change, on opening and after each calculation
    ''' pass; InitFieldsDef is the only place that reads it.
    ''' </summary>
    Dim SS As Snapshot

    Private Structure Snapshot
            Dim Enabled As Boolean
        End Structure

    ''' <summary>
    ''' Direct instances are hidden and use either the persistent connection or a newly opened one,
    ''' depending on isDirectPersistent. Form instances always use the persistent connection, run
    ''' updates on a background worker and hook BeforeAdd and AfterAdd to the add events.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T2202ASUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T2202ASUM_ID"
        FormTitle = "T2202A Summary"
        AutoAddAtEof = False
        ' Field values are reset before the connection is chosen, so every instance starts from
        ' the defaults set in InitFields.
        InitFields()
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                Call DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Open)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            Call DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(deDriver As Object, str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

    Public Sub InternalCalcuations()
    End Sub

    Public Sub ZeroTotals()
        'Set summary values to 0 if not overriden (shouold be every field that TotalSummary() updates.
        If Not IsOverridden("SLIPS") Then _Slips = 0
        ' The four fields reset here are the same four that the TotalSummary loop adds to, so a
        ' rebuild starts from zero except for overridden values.
        If Not IsOverridden("TUITIONFEES") Then _TuitionFees = 0
        If Not IsOverridden("PARTTIMEMONTHS") Then _PartTimeMonths = 0
        If Not IsOverridden("FULLTIMEMONTHS") Then _FullTimeMonths = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the totals from T2202A rows for this company that also match sqlFilter, which is
    ''' appended as raw SQL after "and"; the default "true" selects every row. Each row is loaded
    ''' into the passed slip object, initialised or scanned, has its active flag refreshed and is
    ''' written back before its amounts are added.
    ''' </summary>
    Public Sub TotalSummary(T2202ASlip As T2202ASlip, Optional sqlFilter As String = "true")
        Dim ourTimer As OurTimer = New OurTimer()
        Dim temp As Long
        Dim pCount As Long
        Dim DR As Data.IDataReader
        Dim rt As String
        ourTimer.StartTimer()
        ourTimer.RestartTimer()
        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)

        Try
            Cursor.Current = Cursors.WaitCursor
            ' An empty filter becomes "true" so the appended " and " clause stays valid SQL.
            If sqlFilter = "" Then sqlFilter = "true"
            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' The persistent connection is marked as needing a commit and, unless commits are
            ' deferred, is committed before the slip rows are read.
            DT.DataAccessInterface.DTMainP_NeedsCommit = True
            If Not DeferCommitt Then Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
            Call ZeroTotals()

            CheckCompanyObjectDR()
            rt = " and " & sqlFilter

            ' Single quotes in the company number are doubled so the value stays inside its SQL
            ' string literal.
            DR = DTCrudx.GetDR("Select * from  T2202A  where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & rt)
            ' A filtered run leaves _NeedTotals True because totals from a subset of slips are
            ' incomplete; only an unfiltered "true" run, in any letter case, clears it.
            _NeedTotals = If(sqlFilter.ToUpper = "TRUE", False, True)

            Do While DR.Read

                pCount += 1
                Call ShowCalcStatus(pCount, 25)
                T2202ASlip.LoadFromDataReader2(DR, T2202ASlip.OrigValues)

                ' When an init method name is pending, each slip is initialised with it instead of
                ' being scanned.
                If Not _InitRecordMethod.Length = 0 Then
                    T2202ASlip.initoneslip(T2202ASlip, _InitRecordMethod)
                Else
                    T2202ASlip.scanoneslip(T2202ASlip)
                End If
                T2202ASlip.PopulatePrintFieldsOnSlip()
                    ' The stored active flag is brought into line with IsActiveSlip before
                    ' UpdateRow, so the saved row and the count below agree.
                    If Not (T2202ASlip._IsActive = T2202ASlip.IsActiveSlip()) Then
                        T2202ASlip._IsActive = T2202ASlip.IsActiveSlip()
                    End If
                T2202ASlip.UpdateRow()

                ' Active slips raise _Slips and inactive ones raise temp; for example, 5 rows with
                ' 3 active give _Slips 3 (when not overridden) and temp 2.
                If T2202ASlip.IsActiveSlip() Then
                    If Not IsOverridden("Slips") Then _Slips += 1
                Else
                    temp += 1
                End If
                ' Fee and month amounts are added for every slip, whether active or not.
                If Not IsOverridden("TUITIONFEES") Then _TuitionFees += T2202ASlip._TuitionFeesTotal
                If Not IsOverridden("PARTTIMEMONTHS") Then _PartTimeMonths += T2202ASlip._PartTimeMonthsTotal
                If Not IsOverridden("FULLTIMEMONTHS") Then _FullTimeMonths += T2202ASlip._FullTimeMonthsTotal
            Loop

            ' The init method is cleared only after a run over all slips, so a filtered run leaves
            ' it pending for a later full pass.
            If sqlFilter.ToUpper = "TRUE" And Not _InitRecordMethod.Length = 0 Then _InitRecordMethod = ""

            DTCrudx.CloseDR(DR)

            ' The active and inactive counts are also written to the company record, which is
            ' committed or only updated depending on DeferCommitt.
            CompanyObject._T2202ASlips = _Slips
            CompanyObject._T2202ASlipsInactive = temp
            If Not DeferCommitt Then CompanyObject.UpdateRow_Commit() Else CompanyObject.UpdateRow()

            Call InternalCalcuations()
            If Not DeferCommitt Then UpdateRow_Commit() Else UpdateRow() 'so inc has latest values.
            If Not DeferCommitt Then Call DT.DataAccessInterface.CloseAllConnections(True)

        Catch ex As Exception

            ' Setting _NeedTotals after a failure makes the next displayed calculation pass run a
            ' full rebuild again.
            RemoteClass.ShowErrorMessage(ex, "T2202ASummary.TotalSummary")
            _NeedTotals = True

        Finally
            ' When an exception escapes the loop, the reader is still open and is closed here; on
            ' success it was closed already.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DTCrudx.CloseDR(DR)
            RemoteClass.ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try

        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & ourTimer.ElapsedTimeAsString & ")")

    End Sub

    Public Function isValid(Optional FixIfInvalid As Boolean = False) As Boolean
        isValid = True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        GetTabStopSetting = "X"
    End Function

    ''' <summary>
    ''' Maps a summary field, matched without regard to case, to the T2202A slip column it totals.
    ''' SLIPS is a slip count limited by the "isactive" condition, and any unlisted name maps to
    ''' "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings


        Select Case fieldName.ToString.ToUpper
            Case "TUITIONFEES"
                CalculationMappings = New Globals2.CalculationMappings("T2202A", "TuitionFeesTotal", "")
            Case "PARTTIMEMONTHS"
                CalculationMappings = New Globals2.CalculationMappings("T2202A", "PartTimeMonthsTotal", "")
            Case "FULLTIMEMONTHS"
                CalculationMappings = New Globals2.CalculationMappings("T2202A", "FullTimeMonthsTotal", "")
            Case "SLIPS"
                CalculationMappings = New Globals2.CalculationMappings("T2202A", "_SLIPCOUNT_", "isactive")
            Case Else
                CalculationMappings = New Globals2.CalculationMappings("T2202A", "_INTERNAL_", "")
        End Select
    End Function
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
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
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub

    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)

        ' Exits without calculating while lose-focus handling is ignored, when no company is
        ' current, or when this form or the company control is suspended.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ourTimer As OurTimer = New OurTimer()
        ourTimer.StartTimer()
        ourTimer.RestartTimer()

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
        Me.isValid(True)

        CheckCompanyObject(True)
        If Me.ToBeDisplayed Then Me.UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        ' A zero year is given a default value before the row is saved.
        If _Year = 0 Then _Year = "2012"

        ' A full rebuild runs only for a displayed form with _NeedTotals set. It uses a temporary
        ' slip object on the persistent connection that is disposed afterwards.
        If Me.ToBeDisplayed Then
            If _NeedTotals Then

                Dim T2202ASlip As New T2202ASlip(True)
                T2202ASlip.USEDTMAINP()
                T2202ASlip.CompanyNumber = CompanyNumber
                RemoteClass.ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(T2202ASlip, "true")
                RemoteClass.ShowStatusMessage("")
                T2202ASlip.Dispose()
                T2202ASlip = Nothing
            End If
        End If
        'Handle normal calculations here.
        InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        ' Listeners are told of an Edit on every pass that gets this far, even when nothing
        ' changed.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Edit)
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & ourTimer.ElapsedTimeAsString() & ")")

    End Sub

    ''' <summary>
    ''' Adjusts the totals for a single slip change instead of rereading all slips. The slip's
    ''' original values give the before state and its current fields give the after state.
    ''' </summary>
    Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim ourTimer As New Common.OurTimer
        ourTimer.StartTimer()
        ourTimer.RestartTimer()
        If (CompanyNumberControl.Suspended Or Suspended) Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim TheT2202ASlip As T2202ASlip = CType(declass, T2202ASlip)
        ' wasActive is read from the slip's original values, so the count reacts only to changes
        ' in active status: deleting an active slip subtracts one, and an edit adds or subtracts
        ' one when the slip becomes active or inactive.
        Dim wasActive As Boolean = CBool(GetOrigValue("_ISACTIVE", declass.OrigValues))
        If Not IsOverridden("_Slips") Then
            Select Case e
                Case Globals3.ActionType.Delete
                    If wasActive Then _Slips -= 1
                Case Globals3.ActionType.Edit
                    If wasActive And declass._isactive Then 'nothing happens.

                    ElseIf (Not wasActive) And declass._isactive Then

                        _Slips += 1

                    ElseIf wasActive And Not (declass._isactive) Then

                        _Slips -= 1
                    ElseIf (Not wasActive) And Not (declass._isactive) Then
                        'Nothing happens.
                    End If
                Case Globals3.ActionType.Add

            End Select
        End If
        ' For an edit, each total gains the new value minus the original; for a delete, it loses
        ' the original. For example, fees edited from 1000 to 1500 add 500, and deleting that slip
        ' subtracts 1000. An Add event changes no total in this method.
        If e = Globals3.ActionType.Delete Or e = Globals3.ActionType.Edit Then

            If Not IsOverridden("_TuitionFees") Then _TuitionFees = _TuitionFees + IIf(e = Common.Globals3.ActionType.Delete, 0, TheT2202ASlip._TuitionFeesTotal) - CDbl(GetOrigValue("_TuitionFeesTotal", TheT2202ASlip.OrigValues))
            If Not IsOverridden("_PartTimeMonths") Then _PartTimeMonths = _PartTimeMonths + IIf(e = Common.Globals3.ActionType.Delete, 0, TheT2202ASlip._PartTimeMonthsTotal) - CDbl(GetOrigValue("_PartTimeMonthsTotal", TheT2202ASlip.OrigValues))
            If Not IsOverridden("_FullTimeMonths") Then _FullTimeMonths = _FullTimeMonths + IIf(e = Common.Globals3.ActionType.Delete, 0, TheT2202ASlip._FullTimeMonthsTotal) - CDbl(GetOrigValue("_FullTimeMonthsTotal", TheT2202ASlip.OrigValues))
        End If


        ' The form calculation may then run a full TotalSummary if _NeedTotals is set, and it
        ' saves the row before this method saves it again.
        Call DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & ourTimer.ElapsedTimeAsString() & ")")


    End Sub

    Public Sub Activated(declass As Object)
        ' The first activation after IgnoreLoseFocus is set only clears the flag and skips the
        ' refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then RefreshFromDatabase()

    End Sub
    ''' <summary>
    ''' Leaving the form recalculates and saves the summary, then commits the persistent connection
    ''' so other forms can read the changes.
    ''' </summary>
    Public Sub Deactivated(declass As Object)

        ClearPositionIndicator()
        Call DoCalculationsOnThisDataEntryForm("")
        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        Call DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()

    End Sub
    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' Fields are reset first and then given their defaults, such as the current company number,
    ''' before a new record is added.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()

    End Sub
    Public Sub AfterDelete()

    End Sub
    Public Sub PageChanging()
        Call Me.DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()
    End Sub
    ''' <summary>
    ''' If the overrides list holds anything besides commas, the user is asked whether to clear it.
    ''' A full rebuild then always runs, and overridden fields are kept when the user declines.
    ''' </summary>
    Public Sub CodeBlock11(sender As Object, e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        End If
        ' The temporary slip shares the persistent connection and serves only as the row buffer
        ' for TotalSummary.
        Dim tx110 As New T2202ASlip(True)
        tx110.USEDTMAINP()
        tx110.CompanyNumber = CompanyNumber
        TotalSummary(tx110, "true")
        tx110.Dispose()
        If ToBeDisplayed Then RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub
    Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
        VBForm.close()
    End Sub
    Public Sub CodeBlock10(sender As Object, e As System.EventArgs)
        RemoteClass.OpenFormRequest("T2202A", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As System.EventArgs)
        Dim [dialog] As FilingStatusUpdateDialog = New FilingStatusUpdateDialog()
        [dialog].Startup(CompanyNumber, "T2202A")
    End Sub

End Class

''' <summary>
''' Backing storage for the summary record's columns, with plain get and set properties and one
''' reset routine.
''' </summary>
Public Class T2202A_Summary_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    Private m_T2202ASUM_ID As Integer
    ''' <summary>
    ''' A comma-separated list; CodeBlock11 treats a list that holds only commas as empty.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' When True, the next calculation pass on a displayed form rebuilds all totals from the slip
    ''' rows.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Name of an initialisation routine applied to each slip during the next TotalSummary, cleared
    ''' after an unfiltered run.
    ''' </summary>
    Private m_InitRecordMethod As String
    Private m_Year As Integer
    Private m_Slips As Integer
    Private m_TuitionFees As Decimal
    Private m_PartTimeMonths As Integer
    Private m_FullTimeMonths As Integer
    Private m_ContactNameToPrint As String
    Private m_CertDate As Date

    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Public Property T2202ASUM_ID() As Integer
        Get
            Return m_T2202ASUM_ID
        End Get
        Set(value As Integer)
            m_T2202ASUM_ID = value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property

    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(value As Integer)
            m_Year = value
        End Set
    End Property

    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(value As Integer)
            m_Slips = value
        End Set
    End Property

    Public Property _TuitionFees() As Decimal
        Get
            Return m_TuitionFees
        End Get
        Set(value As Decimal)
            m_TuitionFees = value
        End Set
    End Property

    Public Property _PartTimeMonths() As Integer
        Get
            Return m_PartTimeMonths
        End Get
        Set(value As Integer)
            m_PartTimeMonths = value
        End Set
    End Property

    Public Property _FullTimeMonths() As Integer
        Get
            Return m_FullTimeMonths
        End Get
        Set(value As Integer)
            m_FullTimeMonths = value
        End Set
    End Property

    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(value As Date)
            m_CertDate = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field, including _NeedTotals, so a fresh record triggers no full rebuild until
    ''' something sets the flag.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Year = 0
        m_Slips = 0
        m_TuitionFees = 0
        m_PartTimeMonths = 0
        m_FullTimeMonths = 0
        m_ContactNameToPrint = ""
        m_CertDate = DateSerial(1900, 1, 1)

    End Sub

End Class
