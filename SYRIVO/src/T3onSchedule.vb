''' <summary>
''' Keeps one schedule record per company in table "T3ON" and derives its computed lines from a few
''' entered or imported amounts. The constructor picks the database connection and, for displayed
''' forms, wires the add handlers. UpdateDependentData copies values from other schedule objects
''' into the linked fields, unless a field is overridden. When anything changed it calls
''' DoCalculationsOnThisDataEntryForm, which runs InternalCalcuations, refreshes the screen, raises
''' DataChangedEvent and saves through UpdateRow. The form lifecycle handlers recalculate and commit
''' the persistent connection when the form loses focus or closes.
''' </summary>
Public Class T3ONSchedule
    Inherits T3ON_Schedule_Fields
    Private Loading As Boolean

    ''' <summary>
    ''' Raised with ActionType.Modify at the end of every recalculation that gets past the guards in
    ''' DoCalculationsOnThisDataEntryForm.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)



    ''' <summary>
    ''' isDirectPersistent is only read when isDirect is True. A direct instance is hidden and can
    ''' use the non-persistent connection. A normal instance always uses the persistent connection,
    ''' saves on a background worker and hooks the before/after add events.
    ''' </summary>
    Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()

        Me.TableName = "T3ON"
        Me.KeyCount = 1
        Me.Key1Name = "CompanyNumber"
        Me.Key2Name = "~~~~~~"
        Me.IdentityField = "T3ON_ID"
        Me.FormTitle = "T3ON Schedule"
        Me.AutoAddAtEof = False

        ' Fields are initialised before any connection is created, so a hidden instance starts
        ' from defaults too.
        InitFields()
        AssociatedForms.Clear()
        If (isDirect) Then
            Me.ToBeDisplayed = False
            If (isDirectPersistent) Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                Me.DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection()
                Me.DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            Me.UseBackgroundWorkerOnUpdate = True
            SetupAssociatedForms(AssociatedForms, Me.TableName)
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            Me.DTCrudx = DT.DataAccessInterface.DTMainP

            ' Only displayed instances get BeforeAdd, so only they reset fields and reapply the
            ' company number when a record is added.
            AddHandler Me.RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler Me.RequestedAfterAddEvent, AddressOf Me.AfterAdd
        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()
    End Sub

    ''' <summary>
    ''' Every column result is zeroed first, so only the bracket chosen below holds non-zero values.
    ''' This matters because _Line13 sums all three _Line8 columns.
    ''' </summary>
    Public Sub InternalCalcuations()

        _Line1x = 0 : _Line2c1 = 0 : _Line2c2 = 0 : _Line2c3 = 0 : _Line4c1 = 0 : _Line4c2 = 0 : _Line4c3 = 0 : _Line6c1 = 0 : _Line6c2 = 0 : _Line6c3 = 0 : _Line8c1 = 0 : _Line8c2 = 0 : _Line8c3 = 0
        Dim t As Crud.TrustType = GetTrustType(Me.getT3ReturnClass())
        Select Case t
            Case Crud.TrustType.Testamentary
                ' Example: _Line1 = 50000 is above 37774 and not above 75550, so the second branch
                ' runs. _Line4c2 = 12226, and _Line6c2 = RoundCur(12226 * 0.0915) =
                ' RoundCur(1118.679). _Line8c2 is that value plus 1908.
                If (_Line1 <= 37774) Then
                    _Line2c1 = _Line1
                    _Line4c1 = _Line1 - 0
                    _Line6c1 = Common.Globals.RoundCur(_Line4c1 * 0.0505)
                    _Line8c1 = _Line6c1 + 0
                ElseIf (_Line1 <= 75550) Then
                    _Line2c2 = _Line1
                    _Line4c2 = _Line1 - 37774
                    _Line6c2 = Common.Globals.RoundCur(_Line4c2 * 0.0915)
                    _Line8c2 = _Line6c2 + 1908
                Else
                    _Line2c3 = _Line1
                    _Line4c3 = _Line1 - 75550
                    _Line6c3 = Common.Globals.RoundCur(_Line4c3 * 0.1116)
                    _Line8c3 = _Line6c3 + 5364
                End If
            ' Only this case fills _Line1x. For a testamentary trust _Line1x stays 0, so _Line9
            ' below comes out as 0.
            Case Crud.TrustType.InterVivos
                _Line1x = _Line1
        End Select

        _Line9 = Common.Globals.RoundCur(_Line1x * 0.1116)

        ' _Line17AS1 is split at 200. With 350, _Line10x = 200 and _Line11x = 150. With a negative
        ' amount, _Line10x keeps the negative value and _Line11x is 0.
        _Line10x = Math.Min(200, _Line17AS1)
        _Line11x = Math.Max(0, _Line17AS1 - 200)
        _Line10 = Common.Globals.RoundCur(_Line10x * 0.0505)
        _Line11 = Common.Globals.RoundCur(_Line11x * 0.1116)
        _Line12 = _Line10 + _Line11

        If (t = Crud.TrustType.Testamentary) Then
            _Line13 = _Line8c1 + _Line8c2 + _Line8c3
        End If
        If (t = Crud.TrustType.InterVivos) Then
            _Line13 = _Line9
        End If
        If (t = Crud.TrustType.unknown) Then
            _Line13 = 0
        End If
        _Line14 = _Line12
        _Line15 = Common.Globals.RoundCur(_Line24S8 * 0.2201)
        _Line16 = Common.Globals.RoundCur(_Line31S8 * 0.225)
        _Line17 = Common.Globals.RoundCur(_Line30S11 * 0.3367)
        _Line18 = _Line14 + _Line15 + _Line16 + _Line17
        ' Clamped so that _Line18 exceeding _Line13 gives 0, not a negative amount.
        _Line19 = Math.Max(_Line13 - _Line18, 0)
        _Line21 = _Line19 + _Line20
        ' Each term only counts the part of _Line21 above its threshold. With _Line21 = 6000,
        ' _Line22 = RoundCur(384.4) and _Line23 = RoundCur(281.16). At or below 4078, both are 0.
        _Line22 = Math.Max(Common.Globals.RoundCur((_Line21 - 4078) * 0.2), 0)
        _Line23 = Math.Max(Common.Globals.RoundCur((_Line21 - 5219) * 0.36), 0)
        _Line24 = _Line22 + _Line23
        _Line25 = _Line21 + _Line24
        _Line27 = Math.Max(_Line25 - _Line26, 0)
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
    ''' Matching ignores case. Any field name other than PAYMENTS or SLIPS maps to "_INTERNAL_".
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3on", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3on", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3on", "_INTERNAL_", "")
        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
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
        Me.CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        Me.Suspended = True
        DisposeMe()

    End Sub

    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns early, before any calculation, when focus loss is being ignored, no company is
    ''' current, or either the company control or this object is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If Me.IgnoreLoseFocus Then Return
        If CheckForNoCurrentCompany() Then Return
        Dim t1 As New Common.OurTimer : t1.StartTimer() : t1.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))

        If (Me.AutoAddAtEof) Then 'is it or isn't it (key1 - company number is the only key)
        End If
        If (Me.PickListOn) Then
        End If

        ShowRequiredTip()
              
        ' Here isValid always returns True, so nothing is corrected.
        isValid(True)

        ' The company object is checked before its name is written to both display positions of
        ' the heading field.
        Me.CheckCompanyObject(True)
        If (Me.ToBeDisplayed) Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 1)
        If (Me.ToBeDisplayed) Then Me.UControlByElmName("CompanyNameH", "text", Me.CompanyObject._Name1, 2)

        ' Computed lines are brought up to date before the screen refresh, the change event and
        ' the save, so all three see the new values.
        InternalCalcuations()

        If (Me.ToBeDisplayed) Then Me.RefreshDisplay(controlInFocus)

        RaiseEvent DataChangedEvent(Me.TableName, Common.Globals3.ActionType.Modify)

        SS.Enabled = False
        ' The row is written even when nothing is displayed, which is how hidden instances persist
        ' their results.
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & Me.TableName & " ( " & t1.ElapsedTimeAsString & ")")

    End Sub
    ''' <summary>
    ''' Called with another schedule object, the source is chosen by comparing its full type name in
    ''' upper case, so the letter case of the literals below does not matter. Types not listed
    ''' change nothing, but the row is still saved.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)
        Dim t As New Common.OurTimer : t.StartTimer() : t.RestartTimer()
        If Common.CompanyNumberControl.Suspended Or Me.Suspended Then Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden")) : Exit Sub
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & Me.TableName & " " & IIf(Me.ToBeDisplayed, "Visible", "Hidden"))
        Me.SomeThingWasChangedInUDD = False

        Select Case declass.GetType.ToString.ToUpper
            Case "SYRIVO.T3RETSchedule".ToUpper
                Dim t3ret As T3RETSchedule = DirectCast(declass, T3RETSchedule)
                ' Assigned rather than OR-ed because this is the first change test for this
                ' source; later tests fold into the same flag.
                Me.SomeThingWasChangedInUDD = Me.HasTrustTypeChanged(DirectCast(declass, T3RETSchedule))
                Me.SomeThingWasChangedInUDD = Me.HasTrustLocationChanged(DirectCast(declass, T3RETSchedule)) Or Me.SomeThingWasChangedInUDD
                ' Each linked field is skipped while it is named in the overrides, so a value the
                ' user typed in is not replaced by the source schedule.
                If (Not IsOverridden("_Line1")) Then Me.SomeThingWasChangedInUDD = PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line1, t3ret._Line56)
            Case "SYRIVO.T3S8SCHEDULE".ToUpper
                Dim t3s8 As T3S8SCHEDULE = DirectCast(declass, T3S8SCHEDULE)
                If (Not IsOverridden("_Line24S8")) Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line24S8, t3s8._Line24)
                If (Not IsOverridden("_Line31S8")) Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line31S8, t3s8._Line31)
            Case "SYRIVO.T3S11SCHEDULE".ToUpper
                Dim t3s11 As T3S11SCHEDULE = DirectCast(declass, T3S11SCHEDULE)
                If (Not IsOverridden("_Line17AS1")) Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line17AS1, t3s11._Line17A)
                If (Not IsOverridden("_Line30S11")) Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line30S11, t3s11._Line30)
            Case "SYRIVO.T3S12Schedule".ToUpper
                Dim schA As T3S12Schedule = DirectCast(declass, T3S12Schedule)
                If (Not IsOverridden("_Line20")) Then Me.SomeThingWasChangedInUDD = Me.PerformChangeInUDD(Me.SomeThingWasChangedInUDD, Me._Line20, schA._P6LineE)
        End Select
        ' Recalculation runs only when some pulled value or trust setting actually changed, which
        ' avoids needless chained updates.
        If (Me.SomeThingWasChangedInUDD) Then DoCalculationsOnThisDataEntryForm("")
        UpdateRow(Me)
        Common.ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & Me.TableName & " ( " & t.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' The first activation after an ignored focus loss only clears the flag. It does not update
    ''' the position indicator or reload from the database.
    ''' </summary>
    Public Sub Activated(ByVal declass As Object)
        If (IgnoreLoseFocus) Then IgnoreLoseFocus = False : Exit Sub
        If CheckForNoCurrentCompany() Then Return
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        If (DataLoadedInClass) Then RefreshFromDatabase()
    End Sub
    ''' <summary>
    ''' Recalculates and saves the row before committing the persistent connection, so the commit
    ''' includes the latest computed lines.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        DoCalculationsOnThisDataEntryForm("")

        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub
    
    Public Sub Closing()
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
    ''' InitFields clears the new record and InitFieldsDef then sets the current company number,
    ''' which is the table's only key.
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
    ''' _Overrides is a comma-separated list, so stripping the commas shows whether any field name
    ''' is present. Overrides are only cleared, and lines recalculated, after the user confirms. The
    ''' completion message appears in every case.
    ''' </summary>
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (Me._Overrides.Replace(",", "") <> "") Then
            If (Common.Globals.Confirm(Common.RatesConstants.TextConfirmClearOverride, Common.RatesConstants.TextClearOveriddenFields)) Then
                Me._Overrides = ""
                DoCalculationsOnThisDataEntryForm("")
            End If
        End If
        If (Me.ToBeDisplayed) Then Me.RefreshDisplay("")
        Common.RemoteClass.ShowMessageBox(Common.RatesConstants.TextCalculationsComplete, "")
    End Sub


    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.RemoteClass.OpenFormRequest("T3on", 1, -1)
    End Sub

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f13 As New FilingStatusUpdateDialog()
        f13.Startup(Me.CompanyNumber, "T3ON")
    End Sub

    ''' <summary>
    ''' sender.Tag is expected as form.item or form.item.occurrence. For example, "T3S8.Line24.2"
    ''' opens occurrence 2 of T3S8 and jumps to _LINE24. Without a third part the occurrence is 1. A
    ''' missing part or a non-numeric occurrence ends in the message box.
    ''' </summary>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim a() As String = Split(sender.Tag, ".")
            Dim formName As String = a(0).ToString.ToUpper
            Dim itemName As String = a(1).ToString.ToUpper
            ' Item names are matched with a leading underscore, as the field names are, so one is
            ' added when the tag leaves it out.
            If (Not itemName.StartsWith("_")) Then itemName = "_" + itemName
            Dim Occurence As Integer
            If (a.Length = 3) Then Occurence = CInt(a(2)) Else Occurence = 1
            Common.RemoteClass.OpenFormRequest(formName, Occurence, -1)
            Me.T3JumpTo(formName, itemName)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' SS.Enabled is set to False when the form opens, when the company number changes, and on
    ''' every recalculation.
    ''' </summary>
    Private Structure Snapshot
        Dim Enabled As Boolean
    End Structure
    Private SS As Snapshot
End Class
