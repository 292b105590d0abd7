' Keeps one record of the T5013S1 table and works out its totals. InternalCalcuations adds the
' amount fields into line subtotals, deductions and net income. UpdateDependentData takes linked
' totals from four other schedule classes, skipping fields marked as overridden. It then calls
' DoCalculationsOnThisDataEntryForm, which recalculates, refreshes the screen, raises
' DataChangedEvent and saves the row through UpdateRow. The constructor picks the tax-slip
' connection, and CodeBlock14 moves focus to the linked control named in a sender's Tag.
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports Common.Globals3

Public Class T5013S1Schedule
    Inherits T5013S1_Schedule_Fields

    Private Loading As Boolean = True

    ''' <summary>
    ''' Shadows hides the base class events with these names, so a RaiseEvent here reaches only
    ''' handlers attached through a T5013S1Schedule reference, not through a base-typed one.
    ''' </summary>
    Public Shadows Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Shadows Event CloseRequestedEvent(ByVal sender As Object)
    Public Shadows Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)

    ''' <summary>
    ''' SS.Enabled is cleared by CompanyNumberChanged2, by Opening and after every calculation pass,
    ''' and InitFieldsDef is the only place that reads it.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Private SS As Snapshot
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        '
        ' See which database we will use!!
        '

        TableName = "T5013S1"
        ' The single key is CompanyNumber, which Setup and InitFieldsDef fill from
        ' CurrentCompanyNumber.
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T5013S1_ID"
        FormTitle = "T5013 Schedule 1"
        AutoAddAtEof = False
        ' Optionally used (Default = False)
        InitFields()

        AssociatedForms.Clear()


        ' A direct instance is hidden, gets no associated forms and no add handlers, and uses the
        ' persistent connection only when isDirectPersistent is set.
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
            ' A non-direct instance always uses the persistent connection, which Deactivated and
            ' Closing later commit, and it links T5013SUM as both associated form and summary.
            UseBackgroundWorkerOnUpdate = True

            AssociatedForms.Add("T5013SUM")

            AssociatedSummaryName = "T5013SUM"
            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' BeforeAdd resets the fields before a new record is added, so the record starts with
            ' defaults and the current company number.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If


        '
        ' Maintain Form usage flags
        '
        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
    Public Sub Setup()

        ' Don't call the base sub!!!
        CompanyNumber = CurrentCompanyNumber

    End Sub
    ''' <summary>
    ''' deDriver is typed Object, so Add and AddEventHandlersForHiddenClasses are bound late and
    ''' fail only at run time if the driver lacks them; only the name "T5013SUM" creates anything.
    ''' </summary>
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)


        If str = "T5013SUM" Then
            ' True builds the summary as a direct, hidden instance, and it is pointed back at
            ' "T5013" so the two classes are linked both ways.
            Dim dd As New T5013Summary(True)
            dd.AssociatedForms.Add("T5013")

            deDriver.Add(dd)
            deDriver.AddEventHandlersForHiddenClasses(dd)

        End If

    End Sub
    Public Sub Setup3()


    End Sub

    ''' <summary>
    ''' The steps must stay in this order: _LineK feeds _A199, _A199 feeds _A500, and _A500 with
    ''' _TotalDeductions feeds net income.
    ''' </summary>
    Public Sub InternalCalcuations()

        _LineI = _A150 + _A151 + _A152 + _A153 + _A154 + _A155 + _A156 + _A159

        _LineJ = _A201 + _A202 + _A203 + _A204 + _A205 + _A206 + _A207 + _A208 + _A209 + _A210 + _A211 + _A212 + _A213 + _A214 + _A215 _
                    + _A216 + _A217 + _A218 + _A219 + _A220 + _A221 + _A222 + _A223 + _A224 + _A225 + _A226 + _A227 + _A228 + _A229 + _A230 + _A231 + _A232 _
                    + _A234 + _A236 + _A237 + _A238 + _A239 + _A290 + _A291 + _A292 + _A293 + _A294

        _LineK = _LineI + _LineJ
        _A199 = _LineK

        _A499 = _A300 + _A301 + _A302 + _A303 + _A304 + _A305 + _A306 + _A307 + _A308 + _A309 + _A310 + _A311 _
                + _A312 + _A313 + _A314 + _A315 + _A316 + _A347

        ' The _A390 to _A394 group is added on top of the first sum, so _A499 covers both groups.
        _A499 = _A499 + (_A390 + _A391 + _A392 + _A393 + _A394)

        _A510 = _A401 + _A402 + _A403 + _A404 + _A405 + _A407 + _A408 + _A409 + _A410 + _A411 + _A414 + _A416 + _A417

        _TotalDeductions = _A499 + _A510

        _A500 = _A101 + _A104 + _A105 + _A106 + _A107 + _A108 +
                _A109 + _A110 + _A111 + _A112 + _A114 + _A115 + _A116 + _A117 + _A118 + _A119 + _A120 + _A121 + _A122 + _A123 _
                + _A124 + _A126 + _A127

        ' This relies on _A199 from the step above; moving it earlier would use the previous
        ' pass's _LineK.
        _A500 = _A500 + (_A136 + _A137 + _A138 + _A139 + _A140 + _A199)

        ' Example: _NetIncomeFS 1000, _A500 300, _A499 100, _A510 50 gives _TotalDeductions 150
        ' and _NetIncomeForTax 1150; with _NetIncomeGeneral 400, _NetIncomeLimited is 750.
        _NetIncomeForTax = _NetIncomeFS + _A500 - _TotalDeductions
        _NetIncomeLimited = _NetIncomeForTax - _NetIncomeGeneral

    End Sub
    ''' <summary>
    ''' Always returns True, so the user is never held on the screen and FixIfInvalid changes
    ''' nothing.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        '   Return False to prevent the user from moving off the screen.

        Return True

    End Function
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String


        Return "X"

    End Function
    ''' <summary>
    ''' Lists, for each linked field, the source table and field that UpdateDependentData copies
    ''' from. The match ignores case, so "a153" maps to T5013S10 B_ResidualIncome. Every other name
    ''' maps to this table's own "_INTERNAL_" entry.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings

        Dim fieldNameToUpper As String

        fieldNameToUpper = fieldName.ToString.ToUpper

        If fieldNameToUpper = "A107" Then

            Return New Common.Globals2.CalculationMappings("T5013S8", "Total10", "")

        ElseIf fieldNameToUpper = "A403" Then

            Return New Common.Globals2.CalculationMappings("T5013S8", "Total12", "")

        ElseIf fieldNameToUpper = "A404" Then

            Return New Common.Globals2.CalculationMappings("T5013S8", "Total11", "")

        ElseIf fieldNameToUpper = "A108" Then

            Return New Common.Globals2.CalculationMappings("T5013S10", "B_IncomeRecaptureInclusion", "")

        ElseIf fieldNameToUpper = "A153" Then

            Return New Common.Globals2.CalculationMappings("T5013S10", "B_ResidualIncome", "")

        ElseIf fieldNameToUpper = "A405" Then

            Return New Common.Globals2.CalculationMappings("T5013S10", "A_CECDeduction", "")

        ElseIf fieldNameToUpper = "A232" Then

            Return New Common.Globals2.CalculationMappings("T5013S12", "D1", "")

        ElseIf fieldNameToUpper = "NETINCOMEFS" Then

            Return New Common.Globals2.CalculationMappings("T5013S125", "Amt9999", "")

        Else

            Return New Common.Globals2.CalculationMappings("T5013S1", "_INTERNAL_", "")

        End If

    End Function
    ''' <summary>
    ''' Clears the combo and adds nothing, so this form has no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)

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
    ''' <summary>
    ''' Suspended is set before disposal so that any calculation or dependent update triggered
    ''' during teardown exits at its suspension check.
    ''' </summary>
    Public Sub Dispose()
        Me.Suspended = True

        Me.DisposeMe()

    End Sub
    Public Sub BeforeCompanyNumberChanged2()
    End Sub
    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
    ''' <summary>
    ''' The early exits come first, so the ignore-focus flag, a missing company or suspension leaves
    ''' the fields, the display and the row unchanged.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        Dim T As OurTimer
        Dim dItid As T5013Summary
        Dim N As Integer
        If IgnoreLoseFocus Then Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub

        T = New OurTimer
        T.StartTimer()
        T.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If

        ' The result is not used, so validation never stops the calculation.
        isValid(True)

        CheckCompanyObject(True)

        ' Header values are written only for a displayed instance, once for each index from 1 to
        ' 3. The year end comes from the associated summary object, formatted by FormatMaster.
        If ToBeDisplayed Then

            dItid = New T5013Summary(True)
            dItid = GetAssociatedSummaryObject(dItid)

            For N = 1 To 3
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, N)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, N)
                UControlByElmName("T5013Sum.PartnershipAccountNumber", "text", CompanyObject._AccountNoRZ_T5013, N)
                UControlByElmName("T5013Sum.YearEnd", "text", ValidationAndFormatting.FormatMaster(dItid._YearEnd, Common.Globals.BoxType.DateEFT, "DE"), N)
            Next
        End If

        ' Recalculation happens before the refresh and the event, so both see the new totals.
        Call InternalCalcuations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If
        RaiseEvent DataChangedEvent(TableName, ActionType.ValueChanged)

        ' The row is written after every pass, so each recalculation is saved right away.
        SS.Enabled = False
        UpdateRow(Me)
        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Copies linked totals from the sending schedule into the matching fields, then recalculates
    ''' and saves. A sender of any other type only triggers the recalculation. A field marked
    ''' overridden keeps the user's value.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        Dim T As OurTimer
        Dim form As T5013S8Schedule
        Dim baFormScreen As T5013S10Schedule

        Dim bb As T5013S12Schedule
        Dim bc As T5013S125Schedule

        T = New OurTimer
        T.StartTimer()
        T.RestartTimer()

        If Common.CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        ' The match uses the full runtime type name in upper case, so renaming the namespace or a
        ' class makes that schedule fall through without copying anything.
        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T5013S8Schedule".ToUpper '  Object Signature: AMOUNT(10)_AMOUNT(12)_AMOUNT(11)

                form = CType(declass, T5013S8Schedule)
                If Not IsOverridden("_A107") Then
                    _A107 = form._Total10
                End If
                If Not IsOverridden("_A404") Then
                    _A404 = form._Total11
                End If
                If Not IsOverridden("_A403") Then
                    _A403 = form._Total12
                End If

            Case "SYRIVO.T5013S10Schedule".ToUpper '  Object Signature: AMOUNT(B_INCOMERECAPTUREINCLUSION)_AMOUNT(B_RESIDUALINCOME)_AMOUNT(A_CECDEDUCTION)

                baFormScreen = CType(declass, T5013S10Schedule)

                If Not IsOverridden("_A108") Then
                    _A108 = baFormScreen._B_IncomeRecaptureInclusion
                End If
                If Not IsOverridden("_A153") Then
                    _A153 = baFormScreen._B_ResidualIncome
                End If
                If Not IsOverridden("_A405") Then
                    _A405 = baFormScreen._A_CECDeduction
                End If
            Case "SYRIVO.T5013S12Schedule".ToUpper '  Object Signature: AMOUNT(D1)

                bb = CType(declass, T5013S12Schedule)

                If Not IsOverridden("_A232") Then
                    _A232 = bb._D1
                End If
            Case "SYRIVO.T5013S125Schedule".ToUpper '  Object Signature: AMOUNT(AMT9999)

                bc = CType(declass, T5013S125Schedule)

                If Not IsOverridden("_NetIncomeFS") Then
                    _NetIncomeFS = bc._Amt9999
                End If

        End Select
        ' DoCalculationsOnThisDataEntryForm already calls UpdateRow, so the row is written twice,
        ' and not at all if that method exits at one of its guards.
        Me.DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & T.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' A set IgnoreLoseFocus is used up by exactly one activation: it is cleared and that
    ''' activation does nothing else.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)

        '
        ' Ensure company set before loading form
        '
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Data is reloaded from the database only after it has first been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub
    ''' <summary>
    ''' Calculates and saves the row before committing the persistent connection, so leaving the
    ''' form keeps the latest totals.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    ''' <summary>
    ''' Committing on close keeps pending changes on the persistent connection from being left
    ''' uncommitted.
    ''' </summary>
    Public Sub Closing()
        '
        'Set flag to preserve option to NOT prompt for saved items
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
    ''' <summary>
    ''' InitFields runs first and InitFieldsDef second, so the company number set by InitFieldsDef
    ''' is not wiped by the general reset.
    ''' </summary>
    Public Sub BeforeAdd()

        'Find a default value for the "ordinary" fields (not keys)
        'to set the record we're about to add in a
        'reasonable default state.

        InitFields()
        InitFieldsDef()

    End Sub
    Public Sub BeforeDelete()
    End Sub
    Public Sub AfterDelete()
    End Sub

    ''' <summary>
    ''' Recalculates before the page changes, so the page being left is saved with current totals.
    ''' </summary>
    Public Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub
    Public Sub FlipForm()


    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub
    ''' <summary>
    ''' Opens the summary form at the page number held by the associated summary object.
    ''' </summary>
    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PageNumber As Integer
        Dim ids As New T5013Summary(True)
        ids = GetAssociatedSummaryObject(ids)
        PageNumber = ids.PageNumber
        RemoteClass.OpenFormRequest("T5013SUM", PageNumber, -1)
    End Sub
    ''' <summary>
    ''' The Tag is read as "TABLE.Field" or "TABLE.Field.Id". For example, "T5013S8.Total10" gives
    ''' table T5013S8, field _TOTAL10 and id 1. The target form is opened first so its control
    ''' exists, then focused. Any failure shows one generic message, including a short Tag, a
    ''' non-numeric id or a missing control.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SeleTableName As String
        Dim SeleField As String
        Dim IdName As String
        Dim IdNumber As Integer
        Dim AnArray As Array
        Dim CA As Control
        Dim T5013SumX As T5013Summary

        Dim CB As Control
        Dim T5013S28X As T5013S8Schedule


        Dim CD As Control
        Dim BA63X As T5013S10Schedule
        Dim CE As Control
        Dim BA64X As T5013S12Schedule
        Dim CF As Control
        Dim BA65X As T5013S125Schedule

        Try
            AnArray = Split(sender.Tag, ".")
            SeleTableName = AnArray(0).ToString.ToUpper
            SeleField = AnArray(1).ToString.ToUpper
            If Not SeleField.StartsWith("_") Then
                SeleField = "_" & SeleField
            End If
            If AnArray.Length = 3 Then
                ' The id is converted implicitly, so a non-numeric third part throws and ends in
                ' the Catch.
                IdNumber = AnArray(2)
            Else
                IdNumber = 1
            End If

            RemoteClass.OpenFormRequest(SeleTableName, IdNumber, -1)

            If SeleTableName = "T5013SUM" Then
                Select Case SeleField
                    ' A request for _LIMITEDBUSINESS is sent to one of four summary fields, chosen
                    ' by _TransferItemDToSummaryBox; any other value keeps _LIMITEDBUSINESS.
                    Case "_LIMITEDBUSINESS"
                        IdName = _TransferItemDToSummaryBox
                        If IdName = "20" Then
                            SeleField = "_LIMITEDFARMING"
                        ElseIf IdName = "21" Then
                            SeleField = "_LIMITEDFISHING"
                        ElseIf IdName = "22" Then
                            SeleField = "_LIMITEDBUSINESS"
                        ElseIf IdName = "23" Then
                            SeleField = "_LIMITEDRENTAL"
                        End If
                End Select
                T5013SumX = New T5013Summary(True)
                T5013SumX = GetAssociatedSummaryObject(T5013SumX)
                CA = CType(T5013SumX.GControl(SeleField), Control)
                CA.Focus()

            ElseIf SeleTableName = "T5013S8" Then

                T5013S28X = New T5013S8Schedule(True)
                ' The associated instance found by table name replaces the new one, so focus goes
                ' to the control on the form that is already open.
                T5013S28X = GetAssociatedDeClass(SeleTableName)
                CB = CType(T5013S28X.GControl(SeleField), Control)
                CB.Focus()

            ElseIf SeleTableName = "T5013S10" Then

                BA63X = New T5013S10Schedule(True)
                BA63X = GetAssociatedDeClass(SeleTableName)
                CD = CType(BA63X.GControl(SeleField), Control)
                CD.Focus()

            ElseIf SeleTableName = "T5013S12" Then

                BA64X = New T5013S12Schedule(True)
                BA64X = GetAssociatedDeClass(SeleTableName)
                CE = CType(BA64X.GControl(SeleField), Control)
                CE.Focus()

            ElseIf SeleTableName = "T5013S125" Then

                BA65X = New T5013S125Schedule(True)
                BA65X = GetAssociatedDeClass(SeleTableName)
                CF = CType(BA65X.GControl(SeleField), Control)
                CF.Focus()

            End If


        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")

        End Try
    End Sub
End Class
