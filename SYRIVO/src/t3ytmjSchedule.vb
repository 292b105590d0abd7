' Carries the data-entry logic for one record of the T3YTMJ table, keyed only by company number,
' and recomputes its derived line amounts from a few input lines. The constructor picks a database
' connection and display mode. Form events such as deactivation, page change and the reset button
' all run DoCalculationsOnThisDataEntryForm. That method runs InternalCalcuations, raises
' DataChangedEvent and writes the row with UpdateRow. Deactivated and Closing then commit the
' persistent connection. The SS snapshot flag is cleared on open, on company change and before
' each save.
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables

Public Class T3YTMJSCHEDULE
    Inherits T3YTMJ_Schedule_Fields

#Region "Generic Class Definition"
    Dim Loading As Boolean
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
    ''' <summary>
    ''' With isDirect the record is hidden and opens either the persistent or the ordinary
    ''' connection, and no add handlers are attached. Otherwise it always uses the persistent
    ''' connection, saves through a background worker and resets its fields before each add.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        TableName = "T3YTMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"

        IdentityField = "T3YTMJ_ID"
        FormTitle = "T3ytmj Summary"
        AutoAddAtEof = False

        InitFields()

        'Setup Associated Forms
        AssociatedForms.Clear()


        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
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
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    ''' <summary>
    ''' Only holds a flag that several handlers set to False; nothing shown here acts on it.
    ''' </summary>
    Dim SS As Snapshot

#End Region


    ''' <summary>
    ''' Every column field is zeroed first, so only the bracket chosen below keeps non-zero amounts
    ''' and no value survives from an earlier run.
    ''' </summary>
    Public Sub InternalCalcuations()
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


        'Line 1-9 95% Obsolete
        If _Line1 <= 40726 Then
            ' Each branch fills only its own column: the amount above the bracket floor times the
            ' rate, plus the fixed amount for that floor. For example, _Line1 = 50000 takes the
            ' second column: 50000 − 40726 = 9274, then 9274 × 0.0968 = 897.7232, which RoundCur
            ' rounds, plus 2867.
            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - 0
            _Line6c1 = RoundCur(_Line4c1 * 0.0704)
            _Line8c1 = _Line6c1 + 0
        ElseIf _Line1 <= 81452 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - 40726
            _Line6c2 = RoundCur(_Line4c2 * 0.0968)
            _Line8c2 = _Line6c2 + 2867
        ElseIf _Line1 <= 126264 Then
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - 81452
            _Line6c3 = RoundCur(_Line4c3 * 0.1144)
            _Line8c3 = _Line6c3 + 6809
        Else
            _Line2c4 = _Line1
            _Line4c4 = _Line2c4 - 126264
            _Line6c4 = RoundCur(_Line4c4 * 0.1276)
            _Line8c4 = _Line6c4 + 11936
        End If
        'Line 9
        _Line9 = RoundCur(_Line1 * 0.1276)
        ' Testamentary sums all four _Line8 columns, and only one of them can be non-zero.
        ' InterVivos uses the flat rate from _Line9, and unknown gives 0. Any other value leaves
        ' _Line10 as it was.
        Select Case GetTrustType(getT3ReturnClass())
            Case TrustType.Testamentary
                _Line10 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4
            Case TrustType.InterVivos
                _Line10 = _Line9
            Case TrustType.unknown
                _Line10 = 0
        End Select

        'Line 10-28 10% Obsolete
        If _Line17AS11 <= 200 Then
            ' Splits _Line17AS11 at 200, and each part gets its own rate below. With 500, _Line11x
            ' = 200 at 0.0704 and _Line12x = 300 at 0.1276.
            _Line11x = _Line17AS11
            _Line12x = 0
        Else
            _Line11x = 200
            _Line12x = _Line17AS11 - 200
        End If
        _Line11 = RoundCur(_Line11x * 0.0704)
        _Line12 = RoundCur(_Line12x * 0.1276)
        _Line13 = _Line11 + _Line12
        _Line14 = RoundCur(_Line24S8 * 0.3544)
        _Line15 = RoundCur(_Line31S8 * 0.2224)
        _Line16 = RoundCur(_Line30S11 * 0.44)
        _Line17 = _Line13 + _Line14 + _Line15 + _Line16
        ' _Line18 is the shortfall of _Line10 over _Line17 and never goes negative; it is 0 when
        ' _Line17 is equal or larger.
        If _Line17 < _Line10 Then
            _Line18 = _Line10 - _Line17
        Else
            _Line18 = 0
        End If
        _Line20 = _Line18 + _Line19
        ' _Line21 is applied as a plain multiplier to _Line20, so it must already be stored as a
        ' fraction.
        _Line22 = Common.Globals.RoundCur(_Line20 * _Line21)
        _Line23 = _Line22
        ' Only the part of _Line23 above 6000 draws the 5% in _Line27. For _Line23 = 8000 that is
        ' 2000 × 0.05 = 100, so _Line28 = _Line22 + 100.
        If 6000 < _Line23 Then
            _Line25 = _Line23 - 6000
        Else
            _Line25 = 0
        End If
        _Line27 = RoundCur(_Line25 * 0.05)
        _Line28 = _Line22 + _Line27

        'Line 33-40 40% Obsolete
        If _Line33 <= 100 Then
            ' The same column scheme sets _Line30 from _Line33. For example, 300 falls in the
            ' second column: (300 − 100) × 0.5 + 75 = 175. Any amount above 1150 gets a flat 500
            ' and fills no column.
            _Line34c1 = _Line33
            _Line36c1 = _Line34c1 - 0
            _Line38c1 = RoundCur(_Line36c1 * 0.75)
            _Line40c1 = _Line38c1 + 0
            _Line30 = _Line40c1
        ElseIf _Line33 <= 550 Then
            _Line34c2 = _Line33
            _Line36c2 = _Line34c2 - 100
            _Line38c2 = RoundCur(_Line36c2 * 0.5)
            _Line40c2 = _Line38c2 + 75
            _Line30 = _Line40c2
        ElseIf _Line33 <= 1150 Then
            _Line34c3 = _Line33
            _Line36c3 = _Line34c3 - 550
            _Line38c3 = RoundCur(_Line36c3 * 0.3333)
            _Line40c3 = _Line38c3 + 300
            _Line30 = _Line40c3
        Else
            _Line30 = 500
        End If

        'Line 29-32 10% Obsolete
        _Line31 = _Line29 + _Line30
        ' _Line32 is what stays of _Line28 after _Line31 is taken off, and it is floored at 0.
        If _Line31 < _Line28 Then
            _Line32 = _Line28 - _Line31
        Else
            _Line32 = 0
        End If


    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Always returns True and changes nothing, whatever fixIfInvalid is.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        'Return Valid criteria and fix field if not
        isValid = True
    End Function


    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        GetTabStopSetting = "X"
    End Function

    ''' <summary>
    ''' Matching ignores case. PAYMENTS and SLIPS map to named sources, and every other name maps to
    ''' _INTERNAL_.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                CalculationMappings = New Globals2.CalculationMappings("T3ytmj", "payments", "")
            Case "SLIPS"
                CalculationMappings = New Globals2.CalculationMappings("T3ytmj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                CalculationMappings = New Globals2.CalculationMappings("T3ytmj", "_INTERNAL_", "")
        End Select
    End Function


    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

    End Sub

    Public Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Revert()
        Me.RevertSlip(False)
    End Sub

    Public Sub Reverting()

    End Sub
    Public Sub InitFieldsDef()

        CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If


    End Sub

#Region "Housekeeping"

    ''' <summary>
    ''' Suspended is set before DisposeMe, so calculation and dependent updates called during
    ''' teardown exit at their suspended checks.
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

#End Region

#Region "Calculate"

    ''' <summary>
    ''' Returns at once while focus changes are being ignored, when no company is current, or when
    ''' either this record or the company control is suspended. Any of these skips both calculation
    ''' and save.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        'Start the Calcs
        ShowRequiredTip()
        ' The result is ignored; the call is made with fixIfInvalid set so that the fields get
        ' fixed before calculating.
        isValid(True)

        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)

        'Do Calculations
        Me.InternalCalcuations()
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.NormalCalc)

        'Update
        SS.Enabled = False
        ' Saving comes after the event is raised, so listeners see the new values before they
        ' reach the database.
        Me.UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        Dim ot As New OurTimer
        ot.StartTimer()
        ot.RestartTimer()

        If CompanyNumberControl.Suspended Or Me.Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        End If

        ' The recalculation already saves the row unless it exits early; the UpdateRow after it
        ' runs either way.
        DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)

        myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & ot.ElapsedTimeAsString & ")")
    End Sub

#End Region

#Region "Form Events"

    Public Sub Activated(ByVal declass As Object)
        ' IgnoreLoseFocus suppresses exactly one activation: it is cleared here, so the next
        ' activation refreshes normally.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        Me.UpdatePositionIndicator("")

        '      REFRESH DATA FROM DATABASE 
        ProgrammersModeStatusMessage()
        ' Reloads from the database only when data has already been loaded into the record.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        'Perform Calc and UpdateRow on Lose Focus
        DoCalculationsOnThisDataEntryForm("")
        ' Calculation and save come before the commit, so the commit includes this record's latest
        ' values.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        ' FormIsClosing is set before committing the persistent connection.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        '      Commits the Connection before Closing
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region

#Region "Form Add - Delete"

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

#End Region

#Region "Form Change"

    Public Sub PageChanging()
        'Perform Calc and UpdateRow on Form Change
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#End Region

#Region "Form FLIP"
    Public Sub FlipForm()
    End Sub

#End Region

#Region "Code Blocks"

    Public Sub CodeBlock11(sender As Object, e As EventArgs)
        '      Reset Overrides
        If Me._Overrides.Replace(",", "") <> "" Then
            ' Asks only when the comma-separated override list holds at least one entry. Declining
            ' keeps the overrides, but the recalculation and message below still run.
            If Confirm(RatesConstants.TextConfirmClearOverride,
                               RatesConstants.TextClearOveriddenFields) Then
                Me._Overrides = ""
            End If
        End If
        Me.DoCalculationsOnThisDataEntryForm("")
        '      Refresh display of the slip
        If Me.ToBeDisplayed Then Me.RefreshDisplay("")
        RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(sender As Object, e As EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As Object, e As EventArgs)
        RemoteClass.OpenFormRequest("T3ytmj", 1, -1)
    End Sub

    Public Sub CodeBlock13(sender As Object, e As EventArgs)
        '      Open the filing status form
        Dim myFilingStatusUpdateDialog As New FilingStatusUpdateDialog
        myFilingStatusUpdateDialog.Startup(CompanyNumber, "T3YTMJ")
    End Sub

    ''' <summary>
    ''' Whatever goes wrong while opening the linked form or jumping to the field is caught and
    ''' reported as one generic message.
    ''' </summary>
    Public Sub CodeBlock14(sender As Object, e As EventArgs)
        'This code block jumps to the proper page for the displayed form.
        'Such code blocks are automatically initialized by the 
        'application to have sender.Tag refer to a linked form and its
        'pages.

        'sender.Tag will be Form.Page or Form.Field.Page
        Try
            ' Going by the indexes, a two-part tag is read as Form.Field with page 1, and a
            ' three-part tag as Form.Field.Page. For example, "T3YTMJ.Line1.2" opens page 2 of
            ' T3YTMJ and jumps to _LINE1. A one-part tag fails at ary(1) and reaches the catch.
            Dim ary() As String = Split(sender.Tag, ".")
            Dim Pg As String = ary(0).ToString.ToUpper
            ' The field name is upper-cased and given a leading underscore if it lacks one.
            Dim fld As String = ary(1).ToString.ToUpper
            If Not fld.StartsWith("_") Then fld = "_" & fld
            Dim nPg As Integer
            ' The page part is converted implicitly to Integer, so a non-numeric page also ends in
            ' the catch.
            If ary.Length = 3 Then
                nPg = ary(2)
            Else
                nPg = 1 'If no page was given, assume first page.
            End If
            RemoteClass.OpenFormRequest(Pg, nPg, -1)
            Me.T3JumpTo(Pg, fld) 'moves cursor to first field.
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation, "")
        End Try

    End Sub

#End Region


End Class
