' Maintains the per-company RL-18 summary record in table R18SUM and keeps its totals consistent
' with the company's R18 slip rows. TotalSummary does the full recount: it reads each matching
' slip, rescans it, writes it back, counts active and inactive slips, sums proceeds, then saves
' the company and summary rows. UpdateDependentData adjusts the same totals by the difference when
' a single slip changes. DoCalculationsOnThisDataEntryForm runs after edits and page changes; it
' recounts in full when _NeedTotals is set, then splits the slip count by filing method and saves.
' Fields listed in _Overrides are skipped by every total calculation, so user-entered values
' survive recounts.
Option Strict Off
Option Explicit On

Imports System.Data
Imports DT.DataAccess
Imports Common
Imports Common.RemoteClass
Imports Common.Globals3
Imports Common.XMLClass
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports DT.DataAccessInterface
Imports Common.ProgrammersModeStuff
Imports Common.ProgrammersModeVariables
Imports Common.Globals
Imports Common.Globals2
Imports Common.Constants

Public Class R18Summary
    Inherits SYRIVO.R18_Summary_Fields

    Private Loading As Boolean

    'This is the structure for the object that will hold all of the values that we want to watch
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Enabled is cleared on Opening, after a company number change and at the end of each
    ''' data-entry calculation pass; InitFieldsDef is the only place that reads it.
    ''' </summary>
    Private SS As Snapshot

    ''' <summary>
    ''' isDirect builds a hidden instance with no add handlers, bound either to the persistent
    ''' connection (DTMainP) or to a normal one (DTMain); without isDirect the instance is
    ''' displayed, saves on a background worker and shares the persistent connection.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        '--------- Database specifications -- Customizable
        TableName = "R18SUM"
        ' With KeyCount at 1, the company number alone identifies the summary row, and Key2Name
        ' only holds a filler value.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "R18SUM_ID"
        FormTitle = "RL-18 Summary"
        AutoAddAtEof = False

        ' Fields are initialised before any connection is chosen, so both construction paths start
        ' from the same defaults.
        InitFields()
        AssociatedForms.Clear()
        '----------------------------------------------------------------

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                CreateTaxslipConnectionP("")
                DTCrudx = DTMainP
            Else
                CreateTaxslipConnection(ConnectionStateType.Normal)
                DTCrudx = DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            CreateTaxslipConnectionP("") 'no connection
            DTCrudx = DTmainP
            ' Each added record goes through BeforeAdd, which resets the fields and reapplies the
            ' company number.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Public Sub Setup()
        'always initialize constants
        CompanyNumber = CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Public Sub Setup3()
    End Sub


    ''' <summary>
    ''' Builds the printed contact name and spreads _Slips over the three filing-method counts; it
    ''' must run after _Slips is final, which is why TotalSummary and the data-entry pass call it
    ''' last.
    ''' </summary>
    Public Sub InternalCalcuations()
        ' The inner trims plus the outer trim mean that a blank first or last name leaves no
        ' leading or trailing space.
        _ContactNameToPrint = Trim(Trim(_ContactFirst) & " " & Trim(_ContactLast))

        Select Case _SlipsFiledBy
            Case "M", "P", "E"
            Case Is = "I"
            Case Else
                _SlipsFiledBy = "I"
        End Select
        ' For "M" the three counts stay as entered; otherwise all slips go to one bucket, e.g.
        ' _Slips = 12 with "E" gives paper 0, MM 12, internet 0, and an unknown code such as "X"
        ' becomes "I", giving internet 12.
        Select Case _SlipsFiledBy
            Case "M"
            Case "P"
                _R18SlipsPaper = _Slips
                _R18SlipsMM = 0
                _R18SlipsInternet = 0
            Case "E"
                _R18SlipsPaper = 0
                _R18SlipsMM = _Slips
                _R18SlipsInternet = 0
            Case Else
                _R18SlipsPaper = 0
                _R18SlipsMM = 0
                _R18SlipsInternet = _Slips
        End Select
    End Sub

    'these fields can be calculated, initialize them here
    Public Sub ZeroTotals()
        ' Overridden totals keep their user-entered values through a recount.
        If Not IsOverridden("SLIPS") Then _Slips = 0
        If Not IsOverridden("R18TotalProceedsOfDisposition") Then _R18TotalProceedsOfDisposition = 0
    End Sub

    'sqlFilter is in addition to (and) companyNumber
    Public Sub TotalSummary(ByVal R18Slip As R18Slip, Optional ByVal sqlFilter As String = "true")
        Dim dr As System.Data.IDataReader
        Dim excludeBySqlFilter As String
        Dim t As New OurTimer
        Dim deletedCount As Long
        Dim recordCount As Long

        t.StartTimer()
        t.RestartTimer()

        myDebugLine("TotalSummaries", "Total Summary Start" & TableName)
        Try
            Cursor.Current = Cursors.WaitCursor

            ' An empty filter would leave a dangling " and ", so it is replaced by "true".
            If sqlFilter = "" Then sqlFilter = "true"

            myDebugLine("TOTALSUMMARIES", "Start Total Summary " & TableName & " (SqlFilter='" & sqlFilter & "')  " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            ' Pending work on the persistent connection is flushed first, unless the caller defers
            ' commits to keep everything in one transaction.
            DTMainP_NeedsCommit = True 'to force a commit
            If Not DeferCommitt Then CommitTaxSlipConnectionP(False)

            ZeroTotals()

            CheckCompanyObjectDR()
            excludeBySqlFilter = " and " & sqlFilter

            ' Only the company number has its quotes doubled; sqlFilter goes into the SQL exactly
            ' as passed.
            dr = DTCrudx.GetDR("Select * from  R18  where companynumber = '" & Replace(CStr(CompanyNumber), "'", "''") & "'" & excludeBySqlFilter)

            'the easy way
            _NeedTotals = sqlFilter.ToUpper <> "TRUE"

            While dr.Read
                recordCount += 1
                ShowCalcStatus(recordCount, 25)
                R18Slip.LoadFromDataReader2(dr, R18Slip.OrigValues)
                ' An empty _InitRecordMethod means a normal scan; otherwise every slip is
                ' reinitialised with the named method.
                If _InitRecordMethod.Length = 0 Then
                    R18Slip.ScanOneSlip(R18Slip)
                Else
                    R18Slip.InitOneSlip(R18Slip, _InitRecordMethod)
                End If
                R18Slip.PopulatePrintFieldsOnSlip()
                ' The stored active flag is brought in line with the computed one before the row
                ' is written back.
                If R18Slip._IsActive <> R18Slip.IsActiveSlip Then R18Slip._IsActive = R18Slip.IsActiveSlip
                R18Slip.UpdateRow()

                If R18Slip.IsActiveSlip Then
                    If Not IsOverridden("Slips") Then _Slips = _Slips + 1
                Else
                    ' Inactive slips are counted here and later stored on the company as
                    ' _R18SlipsInactive.
                    deletedCount = deletedCount + 1
                End If
                ' Proceeds are added for every row read, active or not.
                If Not IsOverridden("R18TotalProceedsOfDisposition") Then _R18TotalProceedsOfDisposition += R18Slip._ProceedsOfDisposition

            End While
            'done updating all records above
            If sqlFilter.ToUpper = "TRUE" And _InitRecordMethod.Length <> 0 Then _InitRecordMethod = ""

            ' The reader is closed before the company and summary rows are updated on the same
            ' connection.
            DTCrudx.CloseDR(dr)
            dr = Nothing

            CompanyObject._R18Slips = _Slips
            CompanyObject._R18SlipsInactive = deletedCount
            ' With DeferCommitt set, rows are updated without committing, and the connections stay
            ' open for the caller.
            If Not DeferCommitt Then
                CompanyObject.UpdateRow_Commit()
            Else
                CompanyObject.UpdateRow()
            End If

            ' Runs after the count so the per-method slip counts reflect the new _Slips.
            InternalCalcuations()
            If Not DeferCommitt Then
                UpdateRow_Commit()
            Else
                UpdateRow()
            End If

            If Not DeferCommitt Then
                CloseAllConnections(True)
            End If


        Catch ex As Exception
            ' Errors are reported and not rethrown; the Finally block still hides the wait form
            ' and restores the cursor.
            If dr IsNot Nothing Then DTCrudx.CloseDR(dr)
            ShowErrorMessage(ex, "R18Summary.TotalSummary")
        Finally
            ShowPleaseWaitForm("", "", True)
            Cursor.Current = Cursors.Default
        End Try
        myDebugLine("TotalSummaries", "Total Summary End" & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Select Case propertyNameToUpper
            Case ""
            Case Else
        End Select
        ' Every property name gets the same "X" setting.
        Return "X"
    End Function

    ''' <summary>
    ''' Maps a summary field to its source in R18: SLIPS counts rows filtered on isactive, the
    ''' proceeds total sums ProceedsOfDisposition, and anything else is marked internal.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "R18TotalProceedsOfDisposition".ToUpper
                CalculationMappings = New CalculationMappings("R18", "ProceedsOfDisposition", "")
            Case "SLIPS"
                CalculationMappings = New CalculationMappings("R18", "_SLIPCOUNT_", "isactive")

            Case Else
                CalculationMappings = New CalculationMappings("R18", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
        'this is a summary, no slips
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
            'DUMMY FIELD STATEMENT
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set first so that the calculation and dependent-data handlers, which check it,
    ''' exit during disposal.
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


    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)

    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' Exits early when lose-focus is being ignored, when no company is current, or when this form
    ''' or the company control is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        '-----Edit
        ShowRequiredTip()
        isValid(True)

        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        ' A zero year is replaced with a fixed default before saving.
        If _Year = 0 Then _Year = "2012"


        If ToBeDisplayed Then
            ' A pending full recount is done here, using a temporary slip object that is disposed
            ' afterwards.
            If _NeedTotals Then
                Dim R18Slip As New R18Slip(True)
                R18Slip.USEDTMAINP() 'can't be inside TotalProceeds below because then all the updates won't be part of the bg transaction
                R18Slip.CompanyNumber = CompanyNumber
                ShowStatusMessage(RatesConstants.TextCalculatingTotals)
                TotalSummary(R18Slip, "true")
                ShowStatusMessage("")
                R18Slip.Dispose()
                R18Slip = Nothing
            End If
        End If

        'List of Checkboxes fields that have a Parent/Child relationship
        FixRelatedCheckBoxes("_IsUnclaimedProceeds", "_IsUnclaimedProceedsNo")

        If ToBeDisplayed Then
            ' The three slip-count boxes are editable only for filing method "M", the one case
            ' where InternalCalcuations leaves them as entered.
            Dim enable As Boolean = _SlipsFiledBy = "M"
            UControl("_R18SlipsPaper", "enabled", enable)
            UControl("_R18SlipsMM", "enabled", enable)
            UControl("_R18SlipsInternet", "enabled", enable)
        End If
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        'DataEntry calculations
        RaiseEvent DataChangedEvent(TableName, ActionType.FieldChanged)


        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Adjusts totals incrementally for one changed slip, comparing its original values with its
    ''' current ones, then reruns the form calculations and saves.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Dim R18Slip As R18Slip = CType(declass, R18Slip)
        ' The original active flag comes from the values captured before the edit.
        Dim OrigIsActive As Boolean = GetOrigValue("_ISACTIVE", declass.OrigValues)

        If Not IsOverridden("_Slips") Then
            ' Active-to-inactive subtracts one slip and inactive-to-active adds one; deleting an
            ' active slip subtracts one, while RecordAdded leaves the count unchanged here.
            Select Case e
                Case ActionType.RecordDeleted
                    If OrigIsActive Then _Slips -= 1
                Case ActionType.FieldChanged
                    If OrigIsActive And declass._isactive Then
                    ElseIf Not OrigIsActive And declass._isactive Then
                        _Slips += 1
                    ElseIf OrigIsActive And Not declass._isactive Then
                        _Slips -= 1
                    ElseIf Not OrigIsActive And Not declass._isactive Then
                    End If
                Case ActionType.RecordAdded
            End Select
        End If

        If e = Common.Globals3.ActionType.RecordDeleted Or e = Common.Globals3.ActionType.FieldChanged Then
            If Not IsOverridden("_R18TotalProceedsOfDisposition") Then
                ' Adds new minus original proceeds, with the new value counted as 0 on delete;
                ' e.g. an edit from 500 to 750 adds 250, and deleting a slip with 500 subtracts
                ' 500.
                _R18TotalProceedsOfDisposition += (IIf(e = Common.Globals3.ActionType.RecordDeleted, 0, R18Slip._ProceedsOfDisposition) - CDbl(GetOrigValue("_ProceedsOfDisposition", R18Slip.OrigValues)))
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString & ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' A pending ignore flag is consumed by one activation, which then does nothing else.
        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database on activation when data was already loaded, picking up changes
        ' made on other forms.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Leaving the form runs the calculations and commits the persistent connection.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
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
        ' The field reset comes first so that InitFieldsDef applies the company number to a fresh
        ' record.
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


    ''' <summary>
    ''' Manual recalculation: if any override remains once commas are stripped, the user may clear
    ''' all overrides, otherwise overridden fields keep their values; then an unfiltered recount
    ''' runs on the persistent connection.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        Dim R18Slip As R18Slip = New R18Slip(True)
        R18Slip.USEDTMAINP() 'can't be inside below because then all the updates won't be part of the bg transaction
        R18Slip.CompanyNumber = CompanyNumber
        TotalSummary(R18Slip, "true")
        R18Slip.Dispose()
        R18Slip = Nothing

        If ToBeDisplayed Then RefreshDisplay("")

        ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFormRequest("R18", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As New FilingStatusUpdateDialog()
        f.Startup(CompanyNumber, "R18")
    End Sub

    ''' <summary>
    ''' The sender's Tag holds form.field or form.field.N; for example "company.name1" opens COMPANY
    ''' with 1 as the second argument to OpenFormRequest and focuses _NAME1.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim tagData As Array = Split(sender.Tag, ".")
            Dim frm As String = tagData(0).ToString.ToUpper
            Dim fld As String = tagData(1).ToString.ToUpper
            ' Control names carry a leading underscore, which is added when the tag omits it.
            If Not fld.StartsWith("_") Then fld = "_" & fld

            Dim catchHorse As Integer
            If tagData.Length = 3 Then
                catchHorse = tagData(2)
            Else
                catchHorse = 1
            End If
            Common.RemoteClass.OpenFormRequest(frm, catchHorse, -1)

            ' Focus is moved only for the R18 and COMPANY forms; any failure in parsing or lookup
            ' ends with the same information message.
            If frm = "R18" Then
                Dim r18 As New R18Slip(True)
                r18 = CType(GetAssociatedDeClass(frm), R18Slip)
                Dim c As Control = r18.GControl(fld)
                c.Focus()
            ElseIf frm = "COMPANY" Then
                Dim comp As New Company(True, False)
                comp = CType(GetAssociatedDeClass(frm), Company)
                Dim c As Control = comp.GControl(fld)
                c.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
