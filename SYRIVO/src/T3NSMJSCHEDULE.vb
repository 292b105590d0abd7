' Holds one T3NSMJ summary record keyed by company number, works out its derived line amounts from
' the entered ones and saves the row. The constructor picks a database connection and, for form
' use, registers the add handlers. The form lifecycle methods mostly lead into
' DoCalculationsOnThisDataEntryForm, which checks its guards, runs InternalCalcuations, refreshes
' a visible display, raises DataChangedEvent for the parent and writes the row with UpdateRow.
' Deactivated and Closing commit the persistent connection. The CodeBlock handlers serve form
' events: clearing overrides, closing, reopening, filing status and jumping to a linked form.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Common.Globals
Imports Common.GlobalP
Imports Common.ListsX
Imports DT
Imports Common.RatesConstants
Imports Common
Imports SYRIVO.Constsx


Public Class T3NSMJSCHEDULE
    Inherits T3NSMJ_Schedule_Fields
    Dim Loading As Boolean
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Flag cleared on opening, on company change and before each save.
    ''' </summary>
    Dim SS As Snapshot

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    ''' <summary>
    ''' Direct instances are hidden and use either the persistent connection or a CRUD connection.
    ''' Form instances always use the persistent connection and background updates. Only form
    ''' instances get the BeforeAdd and AfterAdd handlers, so direct instances skip InitFieldsDef on
    ''' add.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        TableName = "T3NSMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NSMJ_ID"
        FormTitle = "T3nsmj Summary"
        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.dbCrud)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP

            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If


        myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " + TableName + " not setup correctly.")
    End Sub

    Public Sub Setup3()
    End Sub

    Public Sub InternalCalcuations()

        ' All band columns are reset first, so only the band chosen below holds values. The
        ' testamentary sum of the four band totals then equals that one band's total.
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0

        ' Four bands, each applying its rate to the excess over the band's lower bound plus a
        ' fixed base amount. Example: _Line1 = 40000 falls in the second band, so _Line4c2 =
        ' 10410, _Line6c2 ≈ 1556.30 after RoundCur, and _Line8c2 ≈ 4157.30. Zero or negative
        ' amounts fall into the first band.
        If _Line1 <= 29590 Then
            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - 0
            _Line6c1 = RoundCur(_Line4c1 * 0.0879)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 59180 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - 29590
            _Line6c2 = RoundCur(_Line4c2 * 0.1495)
            _Line8c2 = _Line6c2 + 2601
        ElseIf _Line1 <= 93000 Then
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - 59180
            _Line6c3 = RoundCur(_Line4c3 * 0.1667)
            _Line8c3 = _Line6c3 + 7025
        Else
            _Line2c4 = _Line1
            _Line4c4 = _Line2c4 - 93000
            _Line6c4 = RoundCur(_Line4c4 * 0.1750)
            _Line8c4 = _Line6c4 + 12662
        End If

        ' Flat-rate amount, used only by the inter vivos branch.
        _Line9 = RoundCur(_Line1 * 0.1750)

        ' Any trust type other than the three tested leaves _Line10 at its previous value.
        Dim currentTrustType As TrustType = GetTrustType(getT3ReturnClass())
        If currentTrustType = TrustType.Testamentary Then
            _Line10 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4
        End If
        If currentTrustType = TrustType.InterVivos Then
            _Line10 = _Line9
        End If
        If currentTrustType = TrustType.Unknown Then
            _Line10 = 0
        End If

        ' Splits _Line17AS11 at 200. With 500, _Line11x = 200 and _Line12x = 300, giving _Line11 ≈
        ' 17.58 and _Line12 = 52.50.
        If _Line17AS11 <= 200 Then
            _Line11x = _Line17AS11
            _Line12x = 0
        Else
            _Line11x = 200
            _Line12x = _Line17AS11 - 200
        End If

        _Line11 = RoundCur(_Line11x * 0.0879)
        _Line12 = RoundCur(_Line12x * 0.1750)

        _Line13 = _Line11 + _Line12
        _Line14 = RoundCur(_Line24S8 * 0.2850)
        _Line15 = RoundCur(_Line31S8 * 0.3850)
        _Line16 = RoundCur(_Line30S11 * 0.5130)
        _Line17 = _Line13 + _Line14 + _Line15 + _Line16
        ' _Line18 is the shortfall of _Line17 below _Line10, floored at zero.
        If _Line17 < _Line10 Then
            _Line18 = _Line10 - _Line17
        Else
            _Line18 = 0
        End If

        _Line20 = _Line18 + _Line19
        ' _Line21 is treated as a percentage, and _Line24 is its complement. Example: _Line20 =
        ' 1000, _Line21 = 60 and _Line23 = 200 give _Line22 = 600, _Line25 = 80 and _Line26 = 520.
        _Line22 = RoundCur(_Line20 * _Line21 / 100)
        _Line23 = _Line14 + _Line15
        _Line24 = 100 - _Line21
        _Line25 = RoundCur(_Line23 * _Line24 / 100)
        If _Line25 < _Line22 Then
            _Line26 = _Line22 - _Line25
        Else
            _Line26 = 0
        End If

        _Line27 = _Line26

        ' Only the part of _Line27 above 10000 counts. For 12000, _Line29 = 2000 and _Line31 =
        ' 200.
        If 10000 < _Line27 Then
            _Line29 = _Line27 - 10000
        Else
            _Line29 = 0
        End If

        _Line31 = RoundCur(_Line29 * 0.1000)
        _Line32 = _Line26 + _Line31

        ' 75% of _Line34, capped at 750; the cap applies from _Line34 = 1000 upward. For 400,
        ' _Line35 = 300.
        If RoundCur(_Line34 * 0.7500) < 750 Then
            _Line35 = RoundCur(_Line34 * 0.7500)
        Else
            _Line35 = 750
        End If
        _Line36 = _Line33 + _Line35
        ' Final amount is the excess of _Line32 over _Line36, floored at zero.
        If _Line36 < _Line32 Then
            _Line37 = _Line32 - _Line36
        Else
            _Line37 = 0
        End If

    End Sub


    Public Sub ZeroTotals()
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches case-insensitively; names other than PAYMENTS and SLIPS map to _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3nsmj", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3nsmj", "_SCHEDULECOUNT_", "isactive")
        End Select
        Return New Common.Globals2.CalculationMappings("T3nsmj", "_INTERNAL_", "")
    End Function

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
        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub


    Public Sub Dispose()
        ' Suspended is set before disposal, so a recalculation or dependent update raised during
        ' disposal exits early.
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' The guards run in order: a one-shot focus ignore, no current company, then suspension. Each
    ''' one exits before anything is calculated or saved.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If
        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " +
                        IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If


        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If
        ShowRequiredTip()

        isValid(fixIfInvalid:=True)
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' The event is raised after the calculation, so the parent sees the updated amounts before
        ' this row is written.
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.atUpdating) 'flags the parent for UpdateDependentData


        SS.Enabled = False
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " + myTimer.ElapsedTimeAsString + ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTimer As New Common.OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " +
                        IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " +
                        IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If
        ' The recalculation itself runs the same suspension check and saves the row.
        DoCalculationsOnThisDataEntryForm("")


        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " + myTimer.ElapsedTimeAsString + ")")
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus is consumed here, and that activation skips the position update and
        ' reload.
        If Me.IgnoreLoseFocus Then
            Me.IgnoreLoseFocus = False
        Else
            If CheckForNoCurrentCompany() Then
                Exit Sub
            End If

            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then
                RefreshFromDatabase()
            End If
        End If
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Pending edits are recalculated and saved before the persistent connection is committed.
        DoCalculationsOnThisDataEntryForm("")
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' Commits without recalculating, unlike Deactivated.
        FormIsClosing = True
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        SS.Enabled = False
    End Sub
    Public Sub AfterAdd()
    End Sub
    Public Sub BeforeNavigate()
    End Sub
    Public Sub BeforeAdd()
        ' InitFieldsDef runs after InitFields, so the current company number it sets is the last
        ' value written before the add.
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
        ' Commas are removed first, so an override list holding only commas counts as empty. The
        ' completion message appears even when nothing was cleared or the user declined.
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        ' Clearing overrides recalculates and saves the row; the display is then refreshed.
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If
        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T3nsmj", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg As New FilingStatusUpdateDialog
        dlg.Startup(CompanyNumber, "T3NSMJ")
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tlb As String
        Dim ctl As String
        Try
            ' sender.Tag is expected as table.control with an optional .formId. For example,
            ' "abc.line5.2" gives table ABC, control _LINE5 and form 2; with no third part the
            ' form id is 1. A missing part or a non-numeric id throws and is reported by the
            ' Catch.
            Dim parts As System.Array = Split(sender.Tag, ".")
            tlb = parts(0).ToString.ToUpper
            ctl = parts(1).ToString.ToUpper
            If Not ctl.StartsWith("_") Then
                ctl = "_" + ctl
            End If
            Dim fid As Integer
            If parts.Length = 3 Then
                fid = parts(2)
            Else
                fid = 1
            End If
            RemoteClass.OpenFormRequest(tlb, fid, -1)
            T3JumpTo(tlb, ctl)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub


End Class
