''' <summary>
''' Holds one record of the table set in the constructor and recomputes its derived lines from the
''' entered ones. The constructor picks the data connection and, for non-direct use, hooks BeforeAdd
''' and AfterAdd to add requests. DoCalculationsOnThisDataEntryForm is the central path: it checks
''' the focus, company and suspend flags, runs InternalCalcuations, refreshes the screen when
''' displayed, raises DataChangedEvent and writes the record back with UpdateRow.
''' UpdateDependentData, Deactivated, PageChanging and the recalculate button all funnel into that
''' path, and Deactivated and Closing then commit the persistent connection. SS.Enabled is shared
''' state that is cleared after each calculation, on opening and on a company change.
''' </summary>
Public Class T3BCMJSCHEDULE
    Inherits T3BCMJ_Schedule_Fields

#Region "Declarations"

    Dim Loading As Boolean

    ''' <summary>
    ''' Raised with Refresh at the end of every calculation pass that gets past the guards, so
    ''' listeners can resync with this record.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    ''' <summary>
    ''' Implement Snapshot class for display synchronization
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Initialize snapshot variable for this class
    ''' </summary>
    ''' <remarks>Record structure in Private SS As Snapshot</remarks>
    Private SS As Snapshot

#End Region

#Region "New"

    ''' <summary>
    ''' With isDirect the object is kept off the display and uses the persistent or the plain
    ''' connection according to isDirectPersistent; otherwise it always uses the persistent
    ''' connection, runs updates on a background worker and clears and defaults fields before each
    ''' add.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        'Initialize the variables for reading/writing
        'files and which product is associated with
        'this file.  (used in scheduling module)
        TableName = "T3BCMJ"


        'Initialize all the variables that hold
        'information about the files primary key
        KeyCount = 1
        ' KeyCount is 1, so the record is keyed by company number alone.
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"

        IdentityField = "T3BCMJ_ID"

        FormTitle = "T3bcmj Summary"
        'Initialize Variables
        AutoAddAtEof = False

        'Initialize all the field on the screen
        InitFields()

        ' Cleared after InitFields, so no forms stay linked from the base setup.
        AssociatedForms.Clear()

        'Direct means to be used locally by not adding to main list of classes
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
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

#End Region

#Region "Setup"

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()
        'For alterantive source setups
    End Sub

#End Region

#Region "Internal Calculations"

    ''' <summary>
    ''' Every banded column field is zeroed first so that only the band selected below holds values.
    ''' For example, with _Line1 = 50000 the second band applies: _Line4c2 = 50000 - 35716 = 14284,
    ''' 14284 * 0.077 = 1099.868 goes through RoundCur, and 1807 is added for _Line8c2.
    ''' </summary>
    Public Sub InternalCalcuations()
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line2c4 = 0
        _Line2c5 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line4c4 = 0
        _Line4c5 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line6c4 = 0
        _Line6c5 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        _Line8c4 = 0
        _Line8c5 = 0
        _Line34c1 = 0
        _Line34c2 = 0
        _Line34c3 = 0
        _Line36c1 = 0
        _Line36c2 = 0
        _Line36c3 = 0
        _Line38c1 = 0
        _Line38c2 = 0
        _Line38c3 = 0
        _Line40c1 = 0
        _Line40c2 = 0
        _Line40c3 = 0

        ' Upper limits are inclusive, so 35716 still falls in the first band.
        If _Line1 <= 35716 Then
            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - 0
            _Line6c1 = Common.Globals.RoundCur(_Line4c1 * 0.0506)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 71433 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - 35716
            _Line6c2 = Common.Globals.RoundCur(_Line4c2 * 0.077)
            _Line8c2 = _Line6c2 + 1807
        ElseIf _Line1 <= 82014 Then
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - 71433
            _Line6c3 = Common.Globals.RoundCur(_Line4c3 * 0.105)
            _Line8c3 = _Line6c3 + 4557
        ElseIf _Line1 <= 99588 Then
            _Line2c4 = _Line1
            _Line4c4 = _Line2c4 - 82014
            _Line6c4 = Common.Globals.RoundCur(_Line4c4 * 0.1229)
            _Line8c4 = _Line6c4 + 5668
        Else
            _Line2c5 = _Line1
            _Line4c5 = _Line2c5 - 99588
            _Line6c5 = Common.Globals.RoundCur(_Line4c5 * 0.147)
            _Line8c5 = _Line6c5 + 7828
        End If

        ' Unlike the banded lines, this applies the top rate to the whole of _Line1.
        _Line9 = Common.Globals.RoundCur(_Line1 * 0.147)

        ' Splits _Line17AS1 into its first 200 and the rest; for 350 that is 200 and 150, giving
        ' 200 * 0.0506 = 10.12 and 150 * 0.147 = 22.05, so _Line13 = 32.17.
        If _Line17AS1 <= 200 Then
            _Line11x = _Line17AS1
            _Line12x = 0
        Else
            _Line11x = 200
            _Line12x = _Line17AS1 - 200
        End If

        _Line11 = Common.Globals.RoundCur(_Line11x * 0.0506)
        _Line12 = Common.Globals.RoundCur(_Line12x * 0.147)
        _Line13 = _Line11 + _Line12
        _Line14 = Common.Globals.RoundCur(_Line24S8 * 0.3544)
        _Line15 = Common.Globals.RoundCur(_Line31S8 * 0.21)
        _Line16 = Common.Globals.RoundCur(_Line30S11 * 0.337)
        _Line17 = _Line13 + _Line14 + _Line15 + _Line16

        ' _Line18 is how far _Line17 falls short of _Line10, never below zero.
        If _Line17 < _Line10 Then
            _Line18 = _Line10 - _Line17
        Else
            _Line18 = 0
        End If

        _Line20 = _Line18 + _Line19
        ' _Line21 is used as a percentage and _Line24 as its complement; with 40, _Line22 is 40%
        ' of _Line20 and _Line25 is 60% of _Line23.
        _Line22 = Common.Globals.RoundCur(_Line20 * _Line21 / 100)
        _Line23 = _Line14 + _Line15
        _Line24 = 100 - _Line21
        _Line25 = Common.Globals.RoundCur(_Line23 * _Line24 / 100)

        ' Each of _Line26, _Line28 and _Line32 is a difference floored at zero.
        If _Line25 < _Line22 Then
            _Line26 = _Line22 - _Line25
        Else
            _Line26 = 0
        End If

        If _Line27 < _Line26 Then
            _Line28 = _Line26 - _Line27
        Else
            _Line28 = 0
        End If

        ' _Line33 sets _Line30 in three tiers with a flat 500 above 1150. The tiers join up: 100
        ' gives 75, 550 gives 450 * 0.5 + 75 = 300, and 1150 gives RoundCur(600 * 0.3333) + 300,
        ' about 499.98.
        If _Line33 <= 100 Then
            _Line34c1 = _Line33
            _Line36c1 = _Line34c1 - 0
            _Line38c1 = Common.Globals.RoundCur(_Line36c1 * 0.75)
            _Line40c1 = _Line38c1 + 0
            _Line30 = _Line40c1
        ElseIf _Line33 <= 550 Then
            _Line34c2 = _Line33
            _Line36c2 = _Line34c2 - 100
            _Line38c2 = Common.Globals.RoundCur(_Line36c2 * 0.5)
            _Line40c2 = _Line38c2 + 75
            _Line30 = _Line40c2
        ElseIf _Line33 <= 1150 Then
            _Line34c3 = _Line33
            _Line36c3 = _Line34c3 - 550
            _Line38c3 = Common.Globals.RoundCur(_Line36c3 * 0.3333)
            _Line40c3 = _Line38c3 + 300
            _Line30 = _Line40c3
        Else
            _Line30 = 500
        End If

        _Line31 = _Line29 + _Line30

        If _Line31 < _Line28 Then
            _Line32 = _Line28 - _Line31
        Else
            _Line32 = 0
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

    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        ' Matching is case-insensitive, and any other field name maps to the internal calculation.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3bcmj", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3bcmj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3bcmj", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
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

#End Region

#Region "Add Code Block"
    ''' <summary>
    '''  Initialize slip 
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub InitFieldsDef()
        ' Runs after InitFields in BeforeAdd, so a new record always starts on the current
        ' company.
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

#End Region

#Region "Destruction"

    ''' <summary>
    ''' Suspended is set before teardown so any calculation triggered meanwhile exits at its suspend
    ''' check.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    ''' <summary>
    ''' Called before companynumber in changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BeforeCompanyNumberChanged2()

    End Sub

    Public Sub CompanyNumberChanged2()
        ' Clears the snapshot flag whenever the company changes.
        SS.Enabled = False
    End Sub

#End Region

#Region "Calculations"

    ''' <summary>
    ''' The order matters: the guards exit before any work, CheckCompanyObject loads the company
    ''' before its name is read, the calculation runs before RefreshDisplay so the screen shows new
    ''' values, and UpdateRow comes last so the row holds the computed values.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' When IgnoreLoseFocus is set nothing is recalculated; Activated clears that flag.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim myActivity As New Common.OurTimer
        myActivity.StartTimer()
        myActivity.RestartTimer()

        If Common.CompanyNumberControl.Suspended = True Or Suspended = True Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        ShowRequiredTip()

        'Save current financial information
        'Make this dynamic or manual override
        isValid(True)

        'Get data in from files not linked
        'directly to file, must be in
        'setparentdata module
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        ' Do Calculations

        InternalCalcuations()

        ' Display Screen Information to user

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)


        ' Listeners are told of the change before the snapshot is unlocked and the row written.
        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Refresh)

        'Unlock snapshot
        SS.Enabled = False

        'Update current row in Datatable so refereshs sync screen
        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " + TableName + " ( " & myActivity.ElapsedTimeAsString & ")")
    End Sub

#End Region

#Region "UpdateDependentData"

    ''' <summary>
    ''' Update dependent column
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        ' The declass and action arguments are not used; any dependent change reruns the full
        ' calculation for this record.
        Dim myActivity As New Common.OurTimer
        myActivity.StartTimer()
        myActivity.RestartTimer()

        If Common.CompanyNumberControl.Suspended = True Or Suspended = True Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " + TableName + " " + IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        Me.DoCalculationsOnThisDataEntryForm("")

        'Update current row in Datatable so refereshs sync screen
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " + TableName + " ( " & myActivity.ElapsedTimeAsString & ")")
    End Sub

#End Region

#Region "FormActivity"

    Public Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus works once: the first activation after it is set only clears it and
        ' skips the refresh.
        If Me.IgnoreLoseFocus = True Then
            Me.IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Reloads from the database only once data has already been loaded into this object.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If
    End Sub

    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculates before committing so the stored row carries the derived values.
        Me.DoCalculationsOnThisDataEntryForm("")

        '/// Ensure that our data is committed
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        ' FormIsClosing is set before the final commit of the persistent connection.
        FormIsClosing = True
        ' Ensure that our data is committed if not already done.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    ''' <summary>
    ''' Disabled snapshot since not needed
    ''' to obtain synch.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region

#Region "Navigation and Printing"

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()
    End Sub

    ''' <summary>
    ''' Hooked only for non-direct objects; clears every field, then applies the defaults.
    ''' </summary>
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub
#End Region

#Region "Calcualtions"

    Public Sub PageChanging()
        ' Recalculates whenever the page changes so the next page shows current values.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

#End Region

#Region "UserdefinedCode"

    Public Sub CodeBlock11(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commas are removed before testing, so an override list of only commas counts as empty
        ' and no confirmation is asked.
        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        ' The calculation runs whether or not the user agreed to clear the overrides.
        DoCalculationsOnThisDataEntryForm("")
        If (ToBeDisplayed) Then RefreshDisplay("")

        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3bcmj", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myErrorForm As New FilingStatusUpdateDialog

        myErrorForm.Startup(CompanyNumber, "T3BCMJ")
    End Sub

    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' sender.Tag must read FORM.TABLE or FORM.TABLE.N; for "ABC.field.2" this opens form
            ' ABC at occurrence 2 and jumps to _FIELD.
            Dim splitstring = Split(sender.Tag, ".")
            Dim formToOpen = splitstring(0).ToString.ToUpper
            Dim tableToFind = splitstring(1).ToString.ToUpper
            If Not tableToFind.StartsWith("_") Then tableToFind = "_" & tableToFind
            Dim occurance As Integer
            ' Without a third part the first occurrence is used; a missing second part or a
            ' non-numeric occurrence raises an error that the Catch turns into a message.
            If splitstring.Length = 3 Then
                occurance = splitstring(2)
            Else
                occurance = 1
            End If
            Call Common.RemoteClass.OpenFormRequest(formToOpen, occurance, -1)
            T3JumpTo(formToOpen, tableToFind)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
