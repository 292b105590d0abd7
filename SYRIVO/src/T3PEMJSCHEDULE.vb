Imports SYRIVO.Taxslip_DataAccess
Imports DT.Configuration
Imports Common
Imports Common.Globals3
Imports Common.Printing


Public Class T3PEMJSCHEDULE
    Inherits T3PEMJ_Schedule_Fields
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    Private Loading As Boolean  'skip field change logic during table loading

    Public Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)
        MyBase.New()

        'Setup properties for Autosheets

        TableName = "T3PEMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3PEMJ_ID"

        FormTitle = "T3pemj Summary"

        AutoAddAtEof = False

        InitFields() 'Initialize the internal collection of field objects

        AssociatedForms.Clear() 'We don't necessarily want to cascade delete to the commonform.

        ' A direct instance is hidden and does not wire the add handlers. isDirectPersistent picks
        ' the persistent or the per-call connection.
        If isDirect Then
            'Open data source directly on passed connection
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP() 'create the persistent connection for non-async activity
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Open)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            ' Only the displayed path updates on a background worker and resets fields through
            ' BeforeAdd before a new row.
            UseBackgroundWorkerOnUpdate = True
            'Data source switched by form control based on form year. Just need to wire up events to carry out various tasks.
            DT.DataAccessInterface.CreateTaxslipConnectionP() 'create the persistent connection for non-async activity
            DTCrudx = DT.DataAccessInterface.DTMainP 'wire-up the DataAccess drivers to use the persistent connection (faster, less locks)

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & CStr(IIf(ToBeDisplayed, "Visible", "Hidden")))

    End Sub

    Public Sub Setup()
        'Primes the form with default key values by populating key properties. 
        'Set CompanyNumber from current control
        CompanyNumber = Globals.CurrentCompanyNumber

    End Sub

    'Added to replace the Setup() method in tables where the _TaxYear field is supplied by merging in a value
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
        'Entry point following table load, so we can control activation of various things
        '(counters, eventhandlers, etc.)
    End Sub

    Public Sub InternalCalcuations()

        ' The bracket columns are zeroed first so figures from an earlier bracket don't linger.
        ' The testamentary total below adds all three columns.
        _Line2c1 = 0.0@
        _Line2c2 = 0.0@
        _Line2c3 = 0.0@
        _Line4c1 = 0.0@
        _Line4c2 = 0.0@
        _Line4c3 = 0.0@
        _Line6c1 = 0.0@
        _Line6c2 = 0.0@
        _Line6c3 = 0.0@
        _Line8c1 = 0.0@
        _Line8c2 = 0.0@
        _Line8c3 = 0.0@
        _Line39c1 = 0.0@
        _Line39c2 = 0.0@
        _Line39c3 = 0.0@
        _Line41c1 = 0.0@
        _Line41c2 = 0.0@
        _Line41c3 = 0.0@
        _Line43c1 = 0.0@
        _Line43c2 = 0.0@
        _Line43c3 = 0.0@
        _Line45c1 = 0.0@
        _Line45c2 = 0.0@
        _Line45c3 = 0.0@

        ' Only one of the three bracket columns is filled for a given _Line1. For example, 40000
        ' falls in the second: (40000 - 31984) = 8016 * 0.138 = 1106.208, passed through RoundCur,
        ' plus 3134.
        If _Line1 <= 31984 Then
            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - 0
            '9.8% 
            _Line6c1 = RoundCur(_Line4c1 * 0.098)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 63969 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - 31984
            '13.8%
            _Line6c2 = RoundCur(_Line4c2 * 0.138)
            _Line8c2 = _Line6c2 + 3134
        Else
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - 63969
            '16.7%
            _Line6c3 = RoundCur(_Line4c3 * 0.167)
            _Line8c3 = _Line6c3 + 7548
        End If

        '16.7%
        _Line9 = RoundCur(_Line1 * 0.167)
        ' There is no Case Else, so any other trust type leaves _Line10 at its previous value.
        Select Case GetTrustType(getT3ReturnClass)
            Case Crud.TrustType.Testamentary
                _Line10 = _Line8c1 + _Line8c2 + _Line8c3
        Case Crud.TrustType.InterVivos
            _Line10 = _Line9
        Case Crud.TrustType.unknown
            _Line10 = 0.0@
        End Select

        '9.8%
        _Line11 = RoundCur(_Line11x * 0.098)
        '16.7%
        _Line12 = RoundCur(_Line12x * 0.167)
        _Line13 = _Line11 + _Line12

        '33.83%
        _Line14 = RoundCur(_Line24S8 * 0.3383)
        '16%
        _Line15 = RoundCur(_Line31S8 * 0.16)
        '57.5%
        _Line16 = RoundCur(_Line30S11 * 0.575)

        _Line17 = _Line13 + _Line14 + _Line15 + _Line16

        ' The shortfall is floored at zero when the credits reach or exceed _Line10.
        If _Line17 < _Line10 Then
            _Line18 = _Line10 - _Line17
        Else
            _Line18 = 0.0@
        End If

        _Line20 = _Line18 + _Line19
        ' _Line21 acts as a multiplier on the total. A zero there makes _Line22 and _Line32 zero.
        _Line22 = RoundCur(_Line20 * _Line21)
        _Line23 = _Line14 + _Line15
        _Line25 = RoundCur(_Line23 * _Line24)

        If _Line25 < _Line22 Then
            _Line26 = _Line22 - _Line25
        Else
            _Line26 = 0.0@
        End If

        _Line27 = _Line20
        ' Only the part of _Line27 above 12500 counts. For example, 20000 gives _Line29 = 7500 and
        ' _Line31 = 750 before rounding.
        If 12500 < _Line27 Then
            _Line29 = _Line27 - 12500
        Else
            _Line29 = 0.0@
        End If

        '10%
        _Line31 = RoundCur(_Line29 * 0.1)
        _Line32 = RoundCur(_Line31 * _Line21)
        _Line33 = _Line26 + _Line32

        ' The allowance is graduated and capped at 500. For example, 300 gives (300 - 100) * 0.5 =
        ' 100, plus 75 = 175.
        If _Line38 <= 100 Then
            _Line39c1 = _Line38
            _Line41c1 = _Line39c1 - 0
            '75%
            _Line43c1 = RoundCur(_Line41c1 * 0.75)
            _Line45c1 = _Line43c1 + 0
            _Line35 = _Line45c1
        ElseIf _Line38 <= 550 Then
            _Line39c2 = _Line38
            _Line41c2 = _Line39c2 - 100
            '50%
            _Line43c2 = RoundCur(_Line41c2 * 0.5)
            _Line45c2 = _Line43c2 + 75
            _Line35 = _Line45c2
        ElseIf _Line38 <= 1150 Then
            _Line39c3 = _Line38
            _Line41c3 = _Line39c3 - 550
            '33.33%
            _Line43c3 = RoundCur(_Line41c3 * 0.3333)
            _Line45c3 = _Line43c3 + 300
            _Line35 = _Line45c3
        Else
            _Line35 = 500.0@
        End If

        _Line36 = _Line34 + _Line35
        If _Line36 < _Line33 Then
            _Line37 = _Line33 - _Line36
        Else
            _Line37 = 0.0@
        End If


    End Sub

    Public Sub ZeroTotals()
        'Set any default fields that need refresh once form has loaded from database
        'And are hidden from the user. Do not zero totals that should be calced.
    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        'Return a boolean indicating true if record is valid, false otherwise

        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Dim tabStopPattern As String = "X"
        Return tabStopPattern
    End Function

    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        ' Matching is case-insensitive. Any unlisted name maps to "_INTERNAL_", and a Nothing
        ' argument throws on ToString.
        Dim field As String = fieldName.ToString.ToUpper
        Select Case field
            Case "PAYMENTS"
                Return New Globals2.CalculationMappings("T3pemj", "payments", "")
            Case "SLIPS"
                Return New Globals2.CalculationMappings("T3pemj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Globals2.CalculationMappings("T3pemj", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        'Set up options for sorting of slip listing by driving party. 
        'Pass drop-down control and the current sort order for the current tablename (from TaxslipSortOrders table)
        combo.Items.Clear()
    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub


#Region " Go back to last committed data "

    Public Sub Revert()

        RevertSlip(False)

    End Sub

    Public Sub Reverting()

    End Sub

#End Region

    Public Sub InitFieldsDef()
        CompanyNumber = Globals.CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Private SS As Snapshot

#Region " Clean up "

    Public Sub Dispose()
        ' Suspended is set before disposal so calculation and dependent-update calls exit early
        ' while the object is torn down.
        Suspended = True
        DisposeMe()
    End Sub

#End Region
#Region " Process: company number changed "

    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

#End Region
#Region " Process: on enter"

    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' Calculation is skipped entirely when focus loss is being ignored or no company is
        ' current.
        If IgnoreLoseFocus Then
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then

        End If

        'Check for presence of RequredTip. Display ToolTip if variable not empty
        ShowRequiredTip()

        'Run any internal validation logic on the data read from the database
        isValid(True)

        'Refresh CompanyNameH
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        ' Totals are recalculated before the display refresh and before UpdateRow, so both the
        ' screen and the saved row get the new figures.
        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        'Raise DataChanged event if coded (used for non-Autosheet forms only. Alternative to generating programmed update call in 
        'controls on the form.)
        RaiseEvent DataChangedEvent(TableName, ActionType.Save)

        SS.Enabled = False

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & t.ElapsedTimeAsString() & ")")

    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New OurTimer
        t.StartTimer()
        t.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Else
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            ' DoCalculationsOnThisDataEntryForm already calls UpdateRow, so the row is written
            ' twice on this path.
            DoCalculationsOnThisDataEntryForm("")

            'Use UpdateRow(aForm) when this form updates child forms, and they are reused for more than one parent row
            'This form code is segregated from its child data when the other child data changes, but the child forms are then
            'repopulated with their data for their current parent. This form then reconsolidates the updated data from its
            'connected forms.

            UpdateRow(Me)

            ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t.ElapsedTimeAsString() & ")")
        End If
    End Sub

    Public Sub Activated(ByVal declass As Object)
        ' The flag suppresses exactly one activation and is cleared here, so the next activation
        ' reloads normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub '  Happens on menu clicks and tabs clicks
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase() 'reload the data in case it changed elsewhere
        End If
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculation comes before the commit so the committed data includes the latest totals.
        DoCalculationsOnThisDataEntryForm("") 'Some form elements don't trigger a precommit event. (DropDowns, for example)
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region

#Region " Process: after add"

    Public Sub AfterAdd()
    End Sub

#End Region

#Region " Process: before before add"

    Public Sub BeforeNavigate()

    End Sub

    Public Sub BeforeAdd()
        ' InitFields resets every field first, then InitFieldsDef restores the current company
        ' number. Swapping the two would lose the company number.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
        'Allows recalculation of forms when user changes pages
        'Somewhat heavy-handded, as it recalcs ALL pages, even when user is only walking through tab pages,
        'not even changing anything.
    End Sub

#End Region

    Public Sub FlipForm()

    End Sub

    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Reserved for Widescreen 
        'Widescreen Clear Overrides
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Reserved for Widescreen 
        'Widescreen Cancel
        VBForm.close()

    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Reserved for Widescreen 
        'Widescreen T3  T3
        Common.RemoteClass.OpenFormRequest("T3pemj", 1, -1)

    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Reserved for Widescreen 
        'Widescreen Filing Status Update

        Dim dlg As New FilingStatusUpdateDialog
        dlg.Startup(CompanyNumber, "T3PEMJ")
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Reserved for Widescreen 
        Dim what As String, I As Integer
        Try
            ' Tag is expected as "Form.Field" or "Form.Field.Index". Index defaults to 1, and a
            ' leading underscore is added to the field name.
            Dim left As String = CType(sender, Object).Tag
            Dim words() As String = Split(left, ".")
            what = words(0).ToString.ToUpper
            left = words(1).ToString.ToUpper
            If Not left.StartsWith("_") Then left = "_" & left
            ' A missing Tag, fewer than two parts, or a non-numeric index throws, and the catch
            ' below turns that into the information message.
            If words.Length = 3 Then
                I = words(2)
            Else
                I = 1
            End If
            'Below is valid only for auto command buttons (not subprograms)
            Common.RemoteClass.OpenFormRequest(what, I, -1)

            T3JumpTo(what, left)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
