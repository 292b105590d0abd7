' Computes and stores one schedule record per company from its input lines, and keeps it in step
' with the data entry form. The constructor sets the table metadata and picks either the
' persistent or the plain tax slip connection. Form lifecycle hooks (page change, deactivation,
' dependent updates) all pass through DoCalculationsOnThisDataEntryForm. That method runs
' InternalCalcuations, refreshes the display, raises DataChangedEvent and writes the row with
' UpdateRow. The SS flag is shared state that several hooks reset, and the button handlers
' recalculate, close the form, open other forms or jump to a linked field.
Option Explicit On
Option Strict Off
Imports DT.DataAccess
Imports Common
Imports Common.Globals
Imports Crud
Public Class T3NLMJSCHEDULE
    Inherits T3NLMJ_Schedule_Fields

    Private Loading As Boolean
    ''' <summary>
    ''' Every path shown here only sets SS.Enabled to False: on opening, on a company change and
    ''' after each calculation pass.
    ''' </summary>
    Private SS As Snapshot
#Region "Temp Delegates"
    ''' <summary>
    ''' Raised with ActionType.modify at the end of every calculation pass that is not suspended, so
    ''' listeners can refresh data that depends on this table.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As System.Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
#End Region

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    ''' <summary>
    ''' Direct instances are hidden, and isDirectPersistent chooses DTMainP over DTMain. Form-backed
    ''' instances always use the persistent connection and update on a background worker. They also
    ''' hook the add events so a new row is reset before it is added.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3NLMJ"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NLMJ_ID"
        FormTitle = "T3nlmj Summary"
        AutoAddAtEof = False
        InitFields()
        AssociatedForms.Clear()
        If isDirect Then
            Me.ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.None)
                Me.DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP
            AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Ties the record to the current company.
    ''' </summary>
    Shadows Sub Setup()
        Me.CompanyNumber = CurrentCompanyNumber
    End Sub
    Overloads Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub
    Overloads Sub Setup3()
    End Sub

    ''' <summary>
    ''' Zeroes all twelve column cells first so only the column of the band that Line1 falls in
    ''' holds values. Without this, a value left from an earlier Line1 would stay and be summed into
    ''' Line10.
    ''' </summary>
    Overloads Sub InternalCalcuations()
        Me._Line2c1 = 0
        Me._Line2c2 = 0
        Me._Line2c3 = 0
        Me._Line4c1 = 0
        Me._Line4c2 = 0
        Me._Line4c3 = 0
        Me._Line6c1 = 0
        Me._Line6c2 = 0
        Me._Line6c3 = 0
        Me._Line8c1 = 0
        Me._Line8c2 = 0
        Me._Line8c3 = 0

        ' Example: Line1 = 40000 takes the second branch. Line4c2 = 40000 - 31061 = 8939, and 8939
        ' * 0.128 = 1144.192 goes through RoundCur to give Line6c2. Line8c2 is that result plus
        ' 2392.
        If Me._Line1 <= 31061 Then
            Me._Line2c1 = Me._Line1
            Me._Line4c1 = Me._Line2c1 - 0
            Me._Line6c1 = RoundCur(Me._Line4c1 * 0.077)
            Me._Line8c1 = Me._Line6c1 + 0
        ElseIf Me._Line1 <= 62121 Then
            Me._Line2c2 = Me._Line1
            Me._Line4c2 = Me._Line2c2 - 31061
            Me._Line6c2 = RoundCur(Me._Line4c2 * 0.128)
            Me._Line8c2 = Me._Line6c2 + 2392
        Else
            Me._Line2c3 = Me._Line1
            Me._Line4c3 = Me._Line2c3 - 62121
            Me._Line6c3 = RoundCur(Me._Line4c3 * 0.155)
            Me._Line8c3 = Me._Line6c3 + 6367
        End If
        ' Applies one flat rate to the whole of Line1 whatever the band. For example, 40000 *
        ' 0.155 = 6200.
        Me._Line9 = RoundCur(Me._Line1 * 0.155)

        ' Testamentary sums the three Line8 cells, of which at most one is non-zero. Inter vivos
        ' uses Line9 and unknown gives 0. Any other TrustType value leaves Line10 unchanged.
        Dim trType As Crud.TrustType = Me.GetTrustType(Me.getT3ReturnClass)
        If trType = Crud.TrustType.Testamentary Then
            Me._Line10 = Me._Line8c1 + Me._Line8c2 + Me._Line8c3
        End If
        If trType = Crud.TrustType.InterVivos Then
            Me._Line10 = Me._Line9
        End If
        If trType = Crud.TrustType.unknown Then
            Me._Line10 = 0
        End If

        ' Splits Line17AS11 at 200. For example, 350 gives Line11x = 200 and Line12x = 150. Line11
        ' is then RoundCur(15.4) and Line12 is RoundCur(23.25).
        If Me._Line17AS11 <= 200 Then
            Me._Line11x = Me._Line17AS11 'Tax
            Me._Line12x = 0
        Else
            Me._Line11x = 200
            Me._Line12x = Me._Line17AS11 - 200
        End If
        Me._Line11 = RoundCur(Me._Line11x * 0.077)
        Me._Line12 = RoundCur(Me._Line12x * 0.155)
        Me._Line13 = Me._Line11 + Me._Line12
        Me._Line14 = RoundCur(Me._Line24S8 * 0.3142)
        Me._Line15 = RoundCur(Me._Line31S8 * 0.25)
        Me._Line16 = RoundCur(Me._Line30S11 * 0.513)
        Me._Line17 = Me._Line13 + Me._Line14 + Me._Line15 + Me._Line16

        ' Line18 is the excess of Line10 over Line17 and never goes below zero.
        If Me._Line17 < Me._Line10 Then Me._Line18 = Me._Line10 - Me._Line17 Else Me._Line18 = 0
        Me._Line20 = Me._Line18 + Me._Line19
        ' Line21 is read as a percentage and Line24 is its complement. For example, Line21 = 40
        ' makes Line22 40% of Line20 and Line25 60% of Line23.
        Me._Line22 = RoundCur(Me._Line20 * Me._Line21 / 100)
        Me._Line23 = Me._Line14 + Me._Line15
        Me._Line24 = 100 - Me._Line21
        Me._Line25 = RoundCur(Me._Line23 * Me._Line24 / 100)
        ' Line26 and Line28 are each floored at zero, so Line27 can only reduce Line28 to zero.
        If Me._Line25 < Me._Line22 Then Me._Line26 = Me._Line22 - Me._Line25 Else Me._Line26 = 0
        If Me._Line27 < Me._Line26 Then Me._Line28 = Me._Line26 - Me._Line27 Else Me._Line28 = 0
    End Sub

    Overloads Sub ZeroTotals()
    End Sub

    ''' <summary>
    ''' Always returns True, so the isValid(True) call during calculation has no effect.
    ''' </summary>
    Overloads Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        Return True
    End Function

    Overloads Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    ''' <summary>
    ''' Matches the field name without regard to case. Names other than PAYMENTS and SLIPS map to
    ''' _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3nlmj", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3nlmj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3nlmj", "_INTERNAL_", "")
        End Select
    End Function

    Overloads Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()
    End Sub

    Overloads Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    Overloads Sub Revert()
        RevertSlip(False)
    End Sub
    Overloads Sub Reverting()
    End Sub

    Overloads Sub InitFieldsDef()
        Me.CompanyNumber = CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    ''' <summary>
    ''' Sets Suspended before disposing so any calculation or dependent update triggered during
    ''' teardown exits early.
    ''' </summary>
    Overloads Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Overloads Sub BeforeCompanyNumberChanged2()
    End Sub
    Overloads Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' The steps run in order: guards, company name display, calculation, display refresh, change
    ''' event, save. The screen and listeners therefore see the new values before UpdateRow writes
    ''' them.
    ''' </summary>
    Overloads Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        ' While the company control or this instance is suspended, nothing is calculated or saved;
        ' only a debug line is written.
        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If
        If PickListOn Then
        End If
        ShowRequiredTip()
        isValid(True)

        ' Ensures CompanyObject is loaded before its _Name1 is read for the header field.
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        Me.InternalCalcuations()
        If ToBeDisplayed Then Me.RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.modify)
        SS.Enabled = False

        UpdateRow(Me)

        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' Does not check IgnoreLoseFocus or the current company itself; it relies on the guards inside
    ''' DoCalculationsOnThisDataEntryForm. That method already calls UpdateRow, and the row is
    ''' written again after it returns.
    ''' </summary>
    Overloads Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim myTimer As New OurTimer
        myTimer.StartTimer()
        myTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        Me.DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
    End Sub
    ''' <summary>
    ''' IgnoreLoseFocus is consumed here: one activation is skipped and the flag is cleared for the
    ''' next.
    ''' </summary>
    Overloads Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If DataLoadedInClass Then Me.RefreshFromDatabase()
    End Sub
    ''' <summary>
    ''' Recalculates and saves the row before committing the persistent connection, so the commit
    ''' includes the latest values.
    ''' </summary>
    Overloads Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        Me.DoCalculationsOnThisDataEntryForm("")
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Overloads Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    Overloads Sub Opening()
        SS.Enabled = False
    End Sub
    Overloads Sub AfterAdd()
    End Sub
    Shadows Sub BeforeNavigate()
    End Sub
    ''' <summary>
    ''' Resets every field, then restores the company number, so a new row starts blank but belongs
    ''' to the current company.
    ''' </summary>
    Overloads Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Overloads Sub BeforeDelete()
    End Sub
    Overloads Sub AfterDelete()
    End Sub
    Overloads Sub PageChanging()
        Me.DoCalculationsOnThisDataEntryForm("")
    End Sub
    Overloads Sub FlipForm()
    End Sub


    ''' <summary>
    ''' Overrides is a comma-separated list; stripping commas means a value such as ",," counts as
    ''' having no overrides. The recalculation and save run whether or not the user confirms the
    ''' clear.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ClearOverride Button
        If Me._Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                Me._Overrides = ""
            End If
        End If
        Me.InternalCalcuations()
        UpdateRow(Me)
        If ToBeDisplayed Then RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Close Button
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens instance 1 of the form with -1 as the third argument.
        Common.RemoteClass.OpenFormRequest("T3nlmj", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As New FilingStatusUpdateDialog
        f.Startup(Me.CompanyNumber, "T3NLMJ")

    End Sub

    ''' <summary>
    ''' The sender's Tag is read as FORM.FIELD or FORM.FIELD.INSTANCE. For example, "Form.line5.2"
    ''' gives form "FORM", field "_LINE5" and instance 2. A tag without a dot, or a non-numeric
    ''' instance, raises an error that is caught and reported with a message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s() As String
        Dim field As String
        Dim form As String
        Dim instance As Integer
        Try
            s = Split(CStr(sender.Tag), ".") : form = s(0).ToString.ToUpper : field = s(1).ToString.ToUpper : If Not field.StartsWith("_") Then field = "_" & field
            If s.Length = 3 Then instance = CInt(s(2)) Else instance = 1
            Common.RemoteClass.OpenFormRequest(form, instance, -1)
            T3JumpTo(form, field)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", vbInformation, "")
        End Try
    End Sub

End Class
