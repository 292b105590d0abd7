' Drives a Crud record for the TEMPLATESUM table, keyed by company number, which can run hidden or
' behind a data-entry form. The constructor sets the table metadata and picks the database
' connection. The form lifecycle handlers then go through DoCalculationsOnThisDataEntryForm, which
' validates, refreshes the company name and the display, raises DataChangedEvent and writes the
' row back. Deactivated and Closing commit the persistent connection. The SS snapshot flag is
' cleared on opening, on a company change and after every full calculation pass, and the CodeBlock
' handlers carry out button actions such as clearing overrides or opening a linked form.
Imports DT
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.RatesConstants

''' <summary>
''' Adds behaviour to the fields inherited from Template_Schedule_Fields; the InitFields calls here
''' run that base class's reset.
''' </summary>
Public Class TEMPLATESCHEDULE
    Inherits Template_Schedule_Fields

    Private Loading As Boolean

    'Required Events:
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)


    ''' <summary>
    ''' Holds a single Enabled flag, which InitFieldsDef checks. Opening, CompanyNumberChanged2 and
    ''' each completed calculation pass set it back to False.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Private SS As Snapshot


    ''' <summary>
    ''' With isDirect, the instance stays hidden and uses either the persistent or the plain
    ''' connection, as isDirectPersistent chooses. Otherwise it is meant for display: it updates in
    ''' a background worker, always takes the persistent connection and hooks the add events.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        'This form is created from the ScheduleFactory Fetch routine and is not expected to see the light of day.  There are no dataEntry forms for Schedules yet

        MyBase.New()


        TableName = "TEMPLATESUM"
        ' Only the first key is used, because KeyCount is 1, so records are located by
        ' CompanyNumber alone.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"

        IdentityField = "TEMPLATESUM_ID"
        FormTitle = "Template Summary"
        AutoAddAtEof = False

        ' Puts the inherited fields at their empty defaults before any connection or record work
        ' begins.
        InitFields()

        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP 'persistent connection
            Else
                DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True  'hopefully this will not slow down screen paint speed by that much
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP 'persistent connection
            ' These handlers are attached only on the displayed path, so a direct instance does
            ' not run BeforeAdd's field reset when a record is added.
            AddHandler Me.RequestedBeforeAddEvent, New Crud.RequestedBeforeAddEventEventHandler(AddressOf BeforeAdd)
            AddHandler Me.RequestedAfterAddEvent, New Crud.RequestedAfterAddEventEventHandler(AddressOf AfterAdd)
        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


    End Sub

    Public Sub Setup()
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
    ''' No checks are made, so the result is True for every record and fixIfInvalid has no effect.
    ''' DoCalculationsOnThisDataEntryForm still calls it with True.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Dim result As Boolean = True
        Return result
    End Function

    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        'triple negative - turns X lists into I or N which is the opposite of what is actually stored
        Return "X"  'will Default to Blank when object library is read
    End Function


    ''' <summary>
    ''' Matching is case-insensitive on the name's text. For example, "slips" becomes SLIPS and maps
    ''' to _SLIPCOUNT_ filtered by isactive, while any name not listed falls through to _INTERNAL_.
    ''' Because fieldName is untyped, a Nothing argument fails at ToString.
    ''' </summary>
    Public Function CalculationMappings(fieldName) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("Template", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("Template", "_SLIPCOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("Template", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Empties the combo and adds nothing, so this record offers no sort choices, and
    ''' currentSortOrder is not read.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As Windows.Forms.ToolStripComboBox, currentSortOrder As String)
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

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new record gets the current company instead of the
    ''' empty string that InitFields left.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        'put any 'snapshot' initializations in here
        If SS.Enabled Then
            'set Injector/Report Vars to correct values
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set before DisposeMe, so any calculation call that arrives during teardown
    ''' takes the log-only branch.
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
    ''' The central recalculation path, and its order matters. It validates, loads the company
    ''' object before writing its name to CompanyNameH, runs the internal calculations, refreshes
    ''' the display, announces the change and clears the snapshot flag. Only then does it write the
    ''' row, so the stored row holds the finished values.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        ' While IgnoreLoseFocus is set, the whole call does nothing; Activated is where that flag
        ' gets cleared.
        If IgnoreLoseFocus Then
            Return
        End If

        If CheckForNoCurrentCompany Then
            Exit Sub
        End If

        ' The timer only supplies the elapsed time shown in the exit debug line.
        Dim myElapsedTimer As New OurTimer
        myElapsedTimer.StartTimer()
        myElapsedTimer.RestartTimer()

        ' If either the company control or this record is suspended, only a debug line is written.
        ' No validation, event or row update happens.
        If CompanyNumberControl.Suspended Or Suspended Then
            ' suspended so just do screen calcs (i.e. fields only, not database
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            If AutoAddAtEof Then
            End If

            If PickListOn Then

            End If

            ShowRequiredTip()

            'the next two statements (check & InternalCalcs especially) might be redundant but I don't want to prune this time 
            'Call the cross check routine to evaluate the data on the screen and correct any probs
            Me.isValid(True)

            'Call the calculation routine to evaluate the data on the screen and update local data
            'The only difference between 'DoCalculations' and 'UpdateDependentData' is that this routine fixes screen data. 
            CheckCompanyObject(True)
            If ToBeDisplayed Then
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            End If

            InternalCalcuations()


            If ToBeDisplayed Then
                RefreshDisplay(controlInFocus)
            End If

            ' Listeners receive DoSomeCalcs after the display refresh, so anything they read
            ' already holds the recalculated values.
            RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.DoSomeCalcs)

            'Reset Snapshot Enable Flag
            SS.Enabled = False

            'Update current Row in dataTable
            UpdateRow(Me)

            myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myElapsedTimer.ElapsedTimeAsString & ")")
        End If


    End Sub

    ''' <summary>
    ''' Reruns the calculation path and then writes the row again. When IgnoreLoseFocus makes that
    ''' path return early, the UpdateRow here still runs.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myElapsedTimer As New OurTimer
        myElapsedTimer.StartTimer()
        myElapsedTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            DoCalculationsOnThisDataEntryForm("")

            'Update current Row in dataTable
            UpdateRow(Me)

            myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myElapsedTimer.ElapsedTimeAsString & ")")
        End If

    End Sub

    ''' <summary>
    ''' IgnoreLoseFocus is a one-shot flag. The first activation after it is set only clears it and
    ''' returns, so later calculation calls run normally again.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)


        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Return
        End If

        If CheckForNoCurrentCompany Then
            Exit Sub
        End If

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only after data has been loaded into the class, so an instance
        ' with no loaded data is not refreshed.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If


    End Sub
    ''' <summary>
    ''' Recalculates and writes the row before committing the persistent connection, so the commit
    ''' includes the latest values.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        'DO REQUIRED FIELD CHECK AND 
        DoCalculationsOnThisDataEntryForm("")


        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the commit, which passes False just as Deactivated does.
    ''' </summary>
    Public Sub Closing()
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

    ''' <summary>
    ''' InitFields must run first, because it blanks CompanyNumber, which InitFieldsDef then fills
    ''' from the current company.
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
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub

    ''' <summary>
    ''' Overrides count as present when anything other than commas remains. For example, ",,"
    ''' reduces to empty and skips the prompt, while "A,B" asks first and is cleared only when the
    ''' user confirms. The completion message shows either way.
    ''' </summary>
    Public Sub CodeBlock11(sender As Object, e As EventArgs)

        If _OverRides.Replace(",", "") <> "" Then
            If Confirm(TextConfirmClearOverride, TextClearOveriddenFields) Then
                _OverRides = ""
            End If
        End If

        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        RemoteClass.ShowMessageBox(TextCalculationsComplete, "")

    End Sub
    Public Sub CodeBlock9(sender As Object, e As EventArgs)

        VBForm.close()

    End Sub
    Public Sub CodeBlock10(sender As Object, e As EventArgs)

        RemoteClass.OpenFormRequest("Template", 1, -1)

    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)


        ' Starts the filing status dialog for this company with the TEMPLATE type.
        Dim injectorVar As New SYRIVO.FilingStatusUpdateDialog
        injectorVar.Startup(CompanyNumber, "TEMPLATE")

    End Sub
    ''' <summary>
    ''' Reads the sender's Tag late-bound and splits it on dots. For example, "Slip.form.3" gives
    ''' the type SLIP, the form _FORM and the id 3, while a two-part tag uses id 1. A tag with fewer
    ''' than two parts, a non-numeric id, or a sender with no Tag all end in the catch and its
    ''' message.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        Dim MyForm As String
        Dim MySchedOrSlip As String
        Dim pieces() As String
        Dim myId As Integer
        Try
            pieces = Split(sender.Tag, ".")
            MySchedOrSlip = pieces(0).ToString.ToUpper
            MyForm = pieces(1).ToString.ToUpper
            ' Adds a leading underscore when it is missing, so "form" and "_form" produce the same
            ' name.
            If Not MyForm.StartsWith("_") Then
                MyForm = "_" & MyForm
            End If
            If pieces.Length = 3 Then
                myId = pieces(2)
            Else
                myId = 1
            End If
            RemoteClass.OpenFormRequest(MySchedOrSlip, myId, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

End Class
