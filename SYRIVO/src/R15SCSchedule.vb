' Drives the R15SC data-entry schedule, keyed on company number, and its link to the R15Sum
' summary. The constructor picks a connection and a display mode. A displayed instance in the tree
' also links to the summary form and hooks add events. Most activity goes through
' DoCalculationsOnThisDataEntryForm, which fills in company and summary header values, runs
' InternalCalculations, refreshes the display, raises DataChangedEvent and writes the row with
' UpdateRow. UpdateDependentData, Deactivated, PageChanging and the recalculate button all go
' through it, while Deactivated and Closing commit the persistent connection.
Imports Common
Imports Common.Globals
Imports Common.Globals3
Imports Common.RemoteClass
Imports Common.ValidationAndFormatting

Public Class R15SCSchedule : Inherits R15SC_Schedule_Fields

    Private Loading As Boolean = True

    ''' <summary>
    ''' isDirect builds a hidden instance for use from code. isDirectPersistent then chooses between
    ''' the persistent DTMainP connection and the DTMain connection.
    ''' </summary>
    Sub New(Optional isDirect As Boolean = False, Optional isDirectPersistent As Boolean = False)

        MyBase.New()
        TableName = "R15SC"
        KeyCount = 1
        Key1Name = "CompanyNumber"    'EnforceUniqueKey
        Key2Name = "~~~~~~"
        IdentityField = "R15SC_ID"
        FormTitle = "QC Partnership Sch C"
        AutoAddAtEof = False


        InitFields()
        AssociatedForms.Clear()

        ' A direct instance is never displayed, so the summary association and add handlers below
        ' are skipped for it.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP()
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Persistent)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            'exists in the tree
            UseBackgroundWorkerOnUpdate = True

            AssociatedForms.Add("R15SUM")
            AssociatedSummaryName = "R15Sum"        '1095 10/24

            DT.DataAccessInterface.CreateTaxslipConnectionP()
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' Before a new record is added, BeforeAdd clears the fields and then applies defaults.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

    End Sub

    Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(sender As Object)    '1091 10/06/E

    Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)

    ''' <summary>
    ''' Only the Enabled flag is kept. Several methods set it to False, and InitFieldsDef tests it
    ''' with an empty body.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Private SS As Snapshot

    Public Sub Setup()

        CompanyNumber = CurrentCompanyNumber

    End Sub

    ''' <summary>
    ''' For "R15SUM", builds a hidden R15Summary that points back to "R15" and registers it with the
    ''' driver. deDriver is late-bound, so Add and AddEventHandlersForHiddenClasses are resolved at
    ''' run time.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String)
        If str = "R15SUM" Then
            Dim y2 = New R15Summary(True, False)
            y2.AssociatedSummaryName = "R15"

            deDriver.Add(y2)
            'add event handlers
            deDriver.AddEventHandlersForHiddenClasses(y2)
        End If
    End Sub
    Public Sub Setup3()
    End Sub
    ''' <summary>
    ''' Works down the schedule lines in order, so later lines use results computed earlier in this
    ''' method. Example: 201A=1000, 200=500, 203=400, 204=200 gives 201=750, 202=1250, 205=600,
    ''' 206=450 and 207=800. Then 208A=800 and 208=56, so an entered 209 of 100 is cut to 56 and
    ''' 210=744.
    ''' </summary>
    Public Sub InternalCalculations()

        _Line201 = Math.Round(0.75 * _Line201A, 2)
        _Line202 = _Line200 + _Line201
        _Line205 = _Line203 + _Line204
        _Line206 = Math.Round(_Line205 * 0.75, 2)        '207289 R15 07/19/2016
        _Line207 = _Line202 - _Line206        '207289 R15 07/19/2016
        _Line208A = IIf(_Line207 > 0, _Line207, 0)
        _Line208 = Math.Round(_Line208A * 0.07, 2)
        ' Min and then Max clamp the user's 209 into the range 0 to 208.
        _Line209 = Math.Min(_Line209, _Line208)
        _Line209 = Math.Max(_Line209, 0)
        _Line210 = _Line207 - _Line209
        _Line214 = _Line212 - _Line213
        ' 215 carries the size of a negative 207 and is zero otherwise.
        _Line215 = IIf(_Line207 < 0, -1 * _Line207, 0)
        _Line220 = _Line218 - _Line219
        _Line221 = _Line216 + _Line217 + _Line220
        _Line223 = _Line221 - _Line222
        _Line224 = Math.Min(_Line215, _Line223)
        _Line225 = Math.Round(_Line220 * 0.5, 2)
        _Line226 = _Line223 + _Line225
        _Line227 = Math.Max(_Line215 - _Line226, 0)
        _Line228 = Math.Round(_Line227 * 2 / 3, 2)
        _Line228 = IIf(_Line215 < _Line223, 0, _Line228) '169580 2/23/17 R15
        _Line229 = _Line224 + _Line228
        _Line233A = _Line230A - _Line231A - _Line232A
        ' The three columns A, B and C use rates of 0.75, 2/3 and 0.5. Each result is rounded to
        ' two places before the columns are summed into 235.
        _Line234A = Math.Round(_Line233A * 0.75, 2)        '207289 R15 07/19/2016
        _Line233B = _Line230B - _Line231B - _Line232B
        _Line234B = Math.Round(_Line233B * 2 / 3, 2)
        _Line233C = _Line230C - _Line231C - _Line232C
        _Line234C = Math.Round(_Line233C * 0.5, 2)
        _Line235 = _Line234A + _Line234B + _Line234C
        _Line238 = _Line236 + _Line237
        _Line239 = _Line235 - _Line238
        _Line240 = Math.Min(_Line228, _Line239)

    End Sub

    Public Sub ZeroTotals()

    End Sub

    ''' <summary>
    ''' Shadows the base check and accepts every record.
    ''' </summary>
    Shadows Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    ''' <summary>
    ''' Returns the same R15SC "_INTERNAL_" mapping whatever field name is passed.
    ''' </summary>
    Shadows Function CalculationMappings(fieldName) As Common.Globals2.CalculationMappings
        CalculationMappings = New Common.Globals2.CalculationMappings("R15SC", "_INTERNAL_", "")

    End Function

    ''' <summary>
    ''' Leaves the combo empty, because this schedule has no sort choices.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As System.Windows.Forms.ToolStripComboBox, currentSortOrder As String)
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

    Public Sub InitFieldsDef()

        'some fields must be set to defaults
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled = True Then
        End If

    End Sub

    ''' <summary>
    ''' Suspended is set first, so calculation and update calls made while DisposeMe runs exit
    ''' early.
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
    ''' Guards run in this order: pending IgnoreLoseFocus, then no current company, then suspension.
    ''' Any of them ends the method before anything is calculated or saved.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)


        If IgnoreLoseFocus Then
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then
            Exit Sub
        End If

        Dim x4 As New OurTimer
        x4.StartTimer()

        x4.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then      '170171 1/25/17 
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED",
                "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis",
                                      "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

        If AutoAddAtEof Then
        End If

        If PickListOn Then
        End If

        'EXTERNAL CALCULATIONS
        CheckCompanyObject(True)

        ' The summary is used only for display values, so it is fetched only when the form is
        ' shown. Each header value is written to elements at indexes 1 and 2.
        If ToBeDisplayed Then
            Dim r15sum = New R15Summary(True, False)
            ' The new R15Summary is replaced by the associated summary object, so the values come
            ' from that object.
            r15sum = GetAssociatedSummaryObject(r15sum)
            For i = 1 To 2
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, i)
                UControlByElmName("Company.Name1", "text", CompanyObject._Name1, i)
                UControlByElmName("R15Sum.PartnershipId", "text", r15sum._PartnershipID, i)
                UControlByElmName("R15Sum.YearEnd", "text", FormatMaster(r15sum._YearEnd, BoxType.StringMDY, "DE"), i)
            Next
        End If

        ''INTERNAL CALCULATIONS
        InternalCalculations()

        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' The event is raised after the refresh and before the row is saved. SS.Enabled is cleared
        ' afterwards.
        RaiseEvent DataChangedEvent(TableName, ActionType.Calculate)

        SS.Enabled = False

        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis",
                                      "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & x4.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' When neither this class nor the company control is suspended, it recalculates and saves.
    ''' UpdateRow is called again here even if the calculation exited early through one of its
    ''' guards.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
        Dim x4 As New OurTimer
        x4.StartTimer()
        x4.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then      '170171 1/25/17 
            ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED",
                                          "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
        Else
            ProgrammersModeVariables.myDebugLine("UpDepend",
                                          "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
            DoCalculationsOnThisDataEntryForm("")       '48348            recalcs always when other forms update income its important. 4/25/2013

            UpdateRow(Me) '8295
            ProgrammersModeVariables.myDebugLine("UpDepend",
                                                  "Exit UpdateDependentData " & TableName & " ( " & x4.ElapsedTimeAsString & ")")
        End If
    End Sub

    Public Sub Activated(declass As Object)

        ' IgnoreLoseFocus is cleared here, and this one activation then does nothing else.
        If IgnoreLoseFocus = True Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")

        ProgrammersModeStatusMessage()

        ' Reloads from the database only when data has already been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    ''' <summary>
    ''' Recalculates and saves before committing the persistent connection, so changes made on this
    ''' form are included in the commit.
    ''' </summary>
    Public Sub Deactivated(declass As Object)

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)      '152691

    End Sub

    ''' <summary>
    ''' Commits without recalculating. FormIsClosing is set before the commit.
    ''' </summary>
    Public Sub Closing()
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)      '152691

    End Sub

    Public Sub Opening()

        SS.Enabled = False

    End Sub

    Public Sub AfterAdd()

    End Sub

    Public Sub BeforeNavigate()

    End Sub

    ''' <summary>
    ''' InitFieldsDef runs after InitFields, so its defaults, such as the current company number,
    ''' are what the new record keeps.
    ''' </summary>
    Public Sub BeforeAdd()
        'take care of new record initialization requirements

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
    ''' _Overrides counts as empty when only commas are left. Recalculation runs whether or not the
    ''' user agrees to clear it, and the completion message follows.
    ''' </summary>
    Public Sub CodeBlock11(sender As System.Object, e As System.EventArgs)

        'resides on code segment of associated form
        If _Overrides.Replace(",", "") <> "" Then
            If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then
                _Overrides = ""
            End If
        End If

        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then
            RefreshDisplay("")
        End If

        ShowMessageBox(RatesConstants.TextCalculationsComplete, "")

    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)

        VBForm.close()

    End Sub
    ''' <summary>
    ''' Opens the R15SUM form on the associated summary's page number.
    ''' </summary>
    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        Dim r15sum = New R15Summary(True, False)
        r15sum = GetAssociatedSummaryObject(r15sum)
        Dim pageNumber = r15sum.PageNumber
        OpenFormRequest("R15SUM", pageNumber, -1)
    End Sub
    ''' <summary>
    ''' sender.Tag is read late-bound as "form.element[.entry]". For example,
    ''' "R15Sum.PartnershipId.2" gives form R15SUM, element _PARTNERSHIPID and entry 2. A short tag,
    ''' a non-numeric entry or a missing control raises an exception, which ends in the message box.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Dim form As String
        Dim element As String
        Dim myarray As Array
        Dim oneBasedEntry As Integer

        Try
            myarray = Split(sender.Tag, ".")
            form = (myarray(0)).ToString.ToUpper
            element = (myarray(1)).ToString.ToUpper
            If Not element.StartsWith("_") Then
                element = "_" & element
            End If
            If myarray.Length = 3 Then
                oneBasedEntry = myarray(2)      '1468   12/08/2018
            Else
                oneBasedEntry = 1
            End If
            OpenFormRequest(form, oneBasedEntry, -1)
            ' Focus is moved to the target element only for the summary form. Other forms are just
            ' opened.
            If form = "R15SUM" Then
                Dim r15sum = New R15Summary(True, False)
                r15sum = GetAssociatedSummaryObject(r15sum)
                Dim ctl As System.Windows.Forms.Control = r15sum.GControl(element)
                ctl.Focus()
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub

End Class
