' Backs the T3MJ schedule record, which is keyed by company number, and recalculates its derived
' columns and lines from the entered amounts. The constructor sets up the table metadata and picks
' a database connection. In the displayed mode it also lists the related forms and hooks the add
' events. UpdateDependentData copies source lines from the T3ONMJSCHEDULE and T3RETSchedule
' objects into this record. It then calls DoCalculationsOnThisDataEntryForm, which runs
' InternalCalcuations, refreshes the display, raises DataChangedEvent and writes the row. The form
' lifecycle handlers and the CodeBlock button handlers lead into that same recalculation path, and
' deactivation and closing commit the persistent connection.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Imports Common.Globals3
Imports DT.DataAccess
Imports Common.Globals2
Imports Common.Globals

Imports Common
Imports DT

Public Class T3MJSCHEDULE
    Inherits T3MJ_Schedule_Fields
    Dim Loading As Boolean
    ''' <summary>
    ''' Raised near the end of each full pass of DoCalculationsOnThisDataEntryForm with the table
    ''' name and ActionType value 1, before UpdateRow writes the row.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)
    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' Holds one flag. Opening, CompanyNumberChanged2 and each full recalculation clear it, and
    ''' only InitFieldsDef reads it.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure

    Dim SS As Snapshot

    ''' <summary>
    ''' With isDirect the instance is hidden and registers no forms or add handlers. It uses the
    ''' persistent connection when isDirectPersistent is set and a newly opened connection
    ''' otherwise. The default path always uses the persistent connection.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

        TableName = "T3MJ"

        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"

        IdentityField = "T3MJ_ID"

        FormTitle = "T3mj Summary"
        AutoAddAtEof = False

        InitFields()

        ' Cleared before the branch, so a direct instance ends with no associated forms and a
        ' displayed one ends with only the provincial MJ children plus T3RET.
        AssociatedForms.Clear()

        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.opened)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If

        Else
            UseBackgroundWorkerOnUpdate = True
            AddProvincialFormsMJ_Children(AssociatedForms)
            AssociatedForms.Add("T3RET")

            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd resets the fields before a new row. Only displayed instances get these
            ' handlers.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
    Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub

    Sub Setup2(ByVal deDriver As Object, ByVal str As String)

    End Sub
    Sub Setup3()

    End Sub


    ''' <summary>
    ''' Order matters here. The Col5 percentages must be set before Line6 and Line11 read them, and
    ''' the Col4 sums before TotalCol4. Line3 is clamped at zero, so Line1 800 and Line2 1000 give
    ''' 0, not -200.
    ''' </summary>
    Sub InternalCalcuations()

        _Line3 = System.Math.Max(0, _Line1 - _Line2)

        '-----------------------------------------------------------------------------
        '------------------     PG3 - Other Provs line 5 cols 2 to 15
        '------------------     Percent New to Earnings in each province
        '-----------------------------------------------------------------------------

        _NLCol5 = 0
        _PECol5 = 0
        _NSCol5 = 0
        _NBCol5 = 0
        _QCCol5 = 0
        _ONCol5 = 0
        _MBCol5 = 0
        _SKCol5 = 0
        _ABCol5 = 0
        _BCCol5 = 0
        _YTCol5 = 0
        _NTCol5 = 0
        _NUCol5 = 0
        _OtherCol5 = 0
        ' Every percentage is zeroed first, so a zero Line2 leaves them all at 0 instead of
        ' dividing by zero. Each one is the Col2 share of Line2, rounded to one decimal with
        ' Math.Round's default to-even rule. For example, ONCol2 2500 out of Line2 20000 gives
        ' 12.5.
        If _Line2 <> 0 Then
            _NLCol5 = System.Math.Round((_NLCol2 / _Line2) * 100, 1)
            _PECol5 = System.Math.Round((_PECol2 / _Line2) * 100, 1)
            _NSCol5 = System.Math.Round((_NSCol2 / _Line2) * 100, 1)
            _NBCol5 = System.Math.Round((_NBCol2 / _Line2) * 100, 1)
            _QCCol5 = System.Math.Round((_QCCol2 / _Line2) * 100, 1)
            _ONCol5 = System.Math.Round((_ONCol2 / _Line2) * 100, 1)
            _MBCol5 = System.Math.Round((_MBCol2 / _Line2) * 100, 1)
            _SKCol5 = System.Math.Round((_SKCol2 / _Line2) * 100, 1)
            _ABCol5 = System.Math.Round((_ABCol2 / _Line2) * 100, 1)
            _BCCol5 = System.Math.Round((_BCCol2 / _Line2) * 100, 1)
            _YTCol5 = System.Math.Round((_YTCol2 / _Line2) * 100, 1)
            _NTCol5 = System.Math.Round((_NTCol2 / _Line2) * 100, 1)
            _NUCol5 = System.Math.Round((_NUCol2 / _Line2) * 100, 1)
            _OtherCol5 = System.Math.Round((_OtherCol2 / _Line2) * 100, 1)
        End If

        ' Col4 for each column is Col2 plus Col3.
        _NLCol4 = _NLCol2 + _NLCol3
        _PECol4 = _PECol2 + _PECol3
        _NSCol4 = _NSCol2 + _NSCol3
        _NBCol4 = _NBCol2 + _NBCol3
        _QCCol4 = _QCCol2 + _QCCol3
        _ONCol4 = _ONCol2 + _ONCol3
        _MBCol4 = _MBCol2 + _MBCol3
        _SKCol4 = _SKCol2 + _SKCol3
        _ABCol4 = _ABCol2 + _ABCol3
        _BCCol4 = _BCCol2 + _BCCol3
        _YTCol4 = _YTCol2 + _YTCol3
        _NTCol4 = _NTCol2 + _NTCol3
        _NUCol4 = _NUCol2 + _NUCol3
        _OtherCol4 = _OtherCol2 + _OtherCol3

        ' TotalCol5 adds the already rounded percentages, so it can miss 100. Three equal thirds
        ' of Line2 give 33.3 each and a total of 99.9.
        _TotalCol2 = _NLCol2 + _PECol2 + _NSCol2 + _NBCol2 + _QCCol2 + _ONCol2 + _MBCol2 + _SKCol2 + _ABCol2 + _BCCol2 + _YTCol2 + _NTCol2 + _NUCol2 + _OtherCol2
        _TotalCol3 = _NLCol3 + _PECol3 + _NSCol3 + _NBCol3 + _QCCol3 + _ONCol3 + _MBCol3 + _SKCol3 + _ABCol3 + _BCCol3 + _YTCol3 + _NTCol3 + _NUCol3 + _OtherCol3
        _TotalCol4 = _NLCol4 + _PECol4 + _NSCol4 + _NBCol4 + _QCCol4 + _ONCol4 + _MBCol4 + _SKCol4 + _ABCol4 + _BCCol4 + _YTCol4 + _NTCol4 + _NUCol4 + _OtherCol4
        _TotalCol5 = _NLCol5 + _PECol5 + _NSCol5 + _NBCol5 + _QCCol5 + _ONCol5 + _MBCol5 + _SKCol5 + _ABCol5 + _BCCol5 + _YTCol5 + _NTCol5 + _NUCol5 + _OtherCol5

        ' Line7 is Line4 times the Other column percentage, passed through RoundCur, and Line9 is
        ' 0.48 of Line7. Line4 10000 with OtherCol5 12.5 gives Line7 1250 and Line9 600.
        _Line5 = _Line4
        _Line6 = _OtherCol5
        _Line7 = Common.Globals.RoundCur(_Line5 * _Line6 / 100)
        _Line9 = Common.Globals.RoundCur(_Line7 * 0.48)

        'PG4
        If True Then
            _Line10 = _Line4
        Else
        End If
        ' Line12 applies the QC percentage to Line10 without RoundCur. Only Line14, at 0.165 of
        ' Line12, is rounded. Line10 10000 with QCCol5 20.0 gives Line12 2000 and Line14 330.
        _Line11 = _QCCol5
        _Line12 = _Line11 * _Line10 / 100
        _Line14 = Common.Globals.RoundCur(_Line12 * 0.165)
        ' Pg4Line5, one of these twelve terms, can be filled from T3ONMJSCHEDULE Line32 in
        ' UpdateDependentData.
        _Pg4Line13 = _Pg4Line1 + _Pg4Line2 + _Pg4Line3 + _Pg4Line4 + _Pg4Line5 + _Pg4Line6 + _Pg4Line7 + _Pg4Line8 + _Pg4Line9 + _Pg4Line10 + _Pg4Line11 + _Pg4Line12

    End Sub

    Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Returns True whatever fixIfInvalid is. DoCalculationsOnThisDataEntryForm passes 1, which
    ''' converts to True.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean
        isValid = True
    End Function
    ''' <summary>
    ''' Gives "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the name without regard to case. PAYMENTS maps to the payments column, SLIPS to
    ''' _SCHEDULECOUNT_ with isactive as the third argument, and any other name to _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName) As CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                CalculationMappings =
                    New CalculationMappings("T3mj", "payments", "")
            Case "SLIPS"
                CalculationMappings =
                    New CalculationMappings("T3mj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                CalculationMappings =
                    New CalculationMappings("T3mj", "_INTERNAL_", "")
        End Select
    End Function

    ''' <summary>
    ''' Only clears the combo, so no sort choices are listed.
    ''' </summary>
    Sub LoadSlipSortOptions(combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Sub PrintThisForm()
        Common.RemoteClass.PrintThisForm(Me)
    End Sub
    Public Sub Revert()
        RevertSlip()
    End Sub
    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Runs after InitFields in BeforeAdd, so a new row starts with the current company number.
    ''' </summary>
    Sub InitFieldsDef()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        Else
        End If
    End Sub
    ''' <summary>
    ''' Suspended is set before DisposeMe, so recalculation and dependent updates, which both exit
    ''' when Suspended, do nothing during teardown.
    ''' </summary>
    Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Sub BeforeCompanyNumberChanged2()
    End Sub

    Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' Guards run in order: IgnoreLoseFocus, no current company, then suspension. Any of them skips
    ''' the whole pass, including the event and the save.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then
            Exit Sub
        Else
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        Else
        End If
        ' The timer only feeds the elapsed time in the exit debug line.
        Dim MyTimer As New Common.OurTimer()
        MyTimer.StartTimer()
        MyTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If Me.AutoAddAtEof Then

        Else
        End If
        If PickListOn Then
        Else
        End If

        ShowRequiredTip()

        isValid(1)
        CheckCompanyObject(True)
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1)
        Else
        End If

        InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        Else
        End If

        RaiseEvent DataChangedEvent(TableName, 1)

        SS.Enabled = False
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
    End Sub

    ''' <summary>
    ''' The runtime type name, uppercased and including the SYRIVO namespace, picks which lines to
    ''' copy. Each copy is skipped when IsOverridden reports the field, and PerformChangeInUDD
    ''' accumulates SomeThingWasChangedInUDD. Any other type falls to Case Else but still leads to
    ''' recalculation and a save.
    ''' </summary>
    Sub UpdateDependentData(ByVal declass As Object, e As Common.Globals3.ActionType)
        Dim MyTimer As New Common.OurTimer()
        MyTimer.StartTimer()
        MyTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        Else
        End If
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3ONMJSCHEDULE".ToUpper
                Dim fromDeclass As T3ONMJSCHEDULE
                fromDeclass = declass
                If Not IsOverridden("_Pg4Line5") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Pg4Line5, fromDeclass._Line32)
                Else
                End If

            Case "SYRIVO.T3RETSCHEDULE".ToUpper
                Dim fromDeclass As T3RETSchedule
                fromDeclass = declass
                If Not IsOverridden("_Line1") Then
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line1, fromDeclass._Line50)
                Else
                End If

                If Not IsOverridden("_Line2") Then
                    ' Line2 is the sum of four T3RET lines. For example, 100, 200, 0 and 50 give
                    ' 350.
                    SomeThingWasChangedInUDD = PerformChangeInUDD(SomeThingWasChangedInUDD, _Line2, fromDeclass._Line6 + fromDeclass._Line7 + fromDeclass._Line8 + fromDeclass._Line9)
                Else
                End If

            Case Else
        End Select

        DoCalculationsOnThisDataEntryForm("")
        ' This runs even when DoCalculationsOnThisDataEntryForm returns early, for example while
        ' IgnoreLoseFocus is set, so the copied values are written without recalculated totals.
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' When IgnoreLoseFocus is set, this activation only clears the flag and returns. Otherwise it
    ''' updates the indicators and reloads from the database once data has been loaded.
    ''' </summary>
    Sub Activated(declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        Else
        End If
        If CheckForNoCurrentCompany() Then
            Exit Sub
        Else
        End If

        UpdatePositionIndicator()
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then
            RefreshFromDatabase()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Recalculation and its UpdateRow come before the commit, so the latest values are part of
    ''' what gets committed.
    ''' </summary>
    Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    ''' <summary>
    ''' FormIsClosing is set before the commit on the persistent connection.
    ''' </summary>
    Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Sub Opening()
        SS.Enabled = False
    End Sub

    Sub AfterAdd()

    End Sub
    Sub BeforeNavigate()
    End Sub
    Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub

    Sub BeforeDelete()
    End Sub

    Sub AfterDelete()
    End Sub
    ''' <summary>
    ''' Recalculates on every page change, which saves the row when the guards pass.
    ''' </summary>
    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Sub FlipForm()
    End Sub

    ''' <summary>
    ''' Overrides count as present only if something other than commas remains, so ",," skips the
    ''' prompt. Declining the prompt keeps them, and the recalculation and completion message follow
    ''' either way.
    ''' </summary>
    Sub CodeBlock11(sender As System.Object, e As System.EventArgs)

        If _Overrides.Replace(",", "") <> "" Then
            If Common.Globals.Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            Else
            End If
        Else
        End If

        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay()
        Else
        End If
        Common.RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete)

    End Sub

    ''' <summary>
    ''' Closes the form hosting this record.
    ''' </summary>
    Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3mj")
    End Sub

    ''' <summary>
    ''' Opens the filing status dialog for this company's T3MJ record.
    ''' </summary>
    Sub CodeBlock13(sender As System.Object, e As System.EventArgs)
        Dim dlg As New FilingStatusUpdateDialog()
        dlg.Startup(CompanyNumber, "T3MJ")
    End Sub

    ''' <summary>
    ''' The sender's Tag is read as FORM.control with an optional instance. "T3RET.line50.2" opens
    ''' T3RET instance 2 and jumps to _LINE50, and two or four tokens give instance 1. A missing
    ''' Tag, a single token or a non-numeric instance ends in the message box.
    ''' </summary>
    Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim controlName As String
        Dim tokens As Array
        Dim instanceNumber As Integer
        Dim FormName As String

        Try
            tokens = Split(sender.Tag, ".")
            FormName = tokens(0).ToString.ToUpper
            controlName = tokens(1).ToString.ToUpper
            If Not controlName.StartsWith("_") Then
                controlName = "_" & controlName
            Else
            End If
            If tokens.Length = 3 Then
                instanceNumber = tokens(2)
            Else
                instanceNumber = 1
            End If

            Common.RemoteClass.OpenFormRequest(FormName, instanceNumber)

            T3JumpTo(FormName, controlName)

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

End Class
