' Drives a data-entry slip for the OURSPARESCH004 table, keyed by company number plus an identity
' ID, on top of an inherited fields class. The constructor chooses between a hidden direct mode
' that uses DTMain and a displayed mode that uses DTMainP, a pick list and add handlers.
' DoCalculationsOnThisDataEntryForm is the central refresh path: it keeps the pick list label in
' step, validates, refreshes the display, raises DataChangedEvent and writes the row back. The
' lifecycle hooks Deactivated, Closing and BeforeNavigate call CommitTaxSlipConnectionP(False).
' The Issuer field serves as both the pick list label and the test for a blank slip.
Imports DT
Imports Common

Public Class OURSPARESCH004SCHEDULE
    Inherits OURSPARESCH004_Schedule_Fields

    ''' <summary>
    ''' Raised after each completed recalculation, and around adds and deletes, with the table name
    ''' and the kind of action.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Dim Loading As Boolean
    ''' <summary>
    ''' Raised with mode "U", the current ID and the new label whenever the Issuer-based label
    ''' differs from the last one recorded.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Public Sub New(Optional ByVal isDirect As Boolean = False, _
                   Optional ByVal isDirectPersistent As Boolean = False)

        MyBase.New()

        ' The two keys together identify a row: CompanyNumber scopes it to a company, and
        ' OURSPARESCH004_ID is also the identity column.
        TableName = "OURSPARESCH004"
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "OURSPARESCH004_ID"
        IdentityField = "OURSPARESCH004_ID"

        FormTitle = "OURSPARESCH004 Slip"

        AssociatedForms.Clear()

        ' Direct mode never shows the slip and does not auto-add at end of file.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False

            InitFields()

            ' Direct mode opens the normal-state connection and makes DTMain the CRUD target.
            DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.Normal)

            DTCrudx = DataAccessInterface.DTMain

        Else

            CustomTabStops = True

            UseBackgroundWorkerOnUpdate = True

            SetupAssociatedForms(AssociatedForms, TableName)

            AutoAddAtEof = True
            CanHavePickList = True

            ' Displayed mode works through the P connection, which is the one later committed by
            ' Deactivated, Closing and BeforeNavigate.
            DataAccessInterface.CreateTaxslipConnectionP("")

            DTCrudx = DataAccessInterface.DTMainP

            InitFields()

            ' These handlers reset fields before a new record is added and announce the add
            ' afterwards.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

    Public Sub Setup()
        CompanyNumber = Common.Globals.CurrentCompanyNumber
    End Sub
    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        SetupAssociatedForms2(deDriver, str)
    End Sub

    Public Sub Setup3()

    End Sub

    Public Sub PopulatePrintFieldsOnSlip()

    End Sub

    ''' <summary>
    ''' Every slip counts as active, because this always returns True.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean

        Return True
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, _
                                Optional ByVal initMode As String = "")

    End Sub

    Sub InternalCalcuations()

    End Sub

    Sub ZeroTotals()

    End Sub
    ''' <summary>
    ''' Always returns True whatever fixIfInvalid is, so the isValid(True) call during recalculation
    ''' changes nothing.
    ''' </summary>
    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean

        Return True


    End Function

    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String

        Return "X"

    End Function

    ''' <summary>
    ''' Both accepted sort orders label by Issuer, and an unknown order still returns Issuer after a
    ''' message box, so the label is always the Issuer value.
    ''' </summary>
    Public Function GetPickListItemName() As String

        Select Case SortOrder.ToUpper

            Case "OURSPARESCH004_ID", "ISSUER"

                Return _Issuer

            Case Else

                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)

        End Select

        Return _Issuer


    End Function

    ''' <summary>
    ''' Same rule as the parameterless overload, but reads the Issuer column of a given row instead
    ''' of the loaded field.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String

        Select Case SortOrder.ToUpper

            Case "OURSPARESCH004_ID", "ISSUER"

                Return dr("Issuer")

            Case Else

                MsgBox("Invalid getpicklistItemName1 - " & Me.TableName)

        End Select
        Return dr("Issuer")
    End Function
    Public Function GetPickListSql() As String

        ' An empty sort order falls back to the identity column, so the ORDER BY clause is never
        ' empty.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "OURSPARESCH004_ID", "ISSUER"

                ' Single quotes in the company number are doubled, so A'B becomes 'A''B'.
                ' SortOrder is inserted into ORDER BY as it stands.
                Return "Select Issuer," & _
                        "OURSPARESCH004_ID " & _
                        " from " & TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & _
                        " order by  " & SortOrder

            ' An unknown sort order only triggers a message box; the same query is still returned.
            Case Else
                MsgBox("Invalid getPickListSql - " & Me.TableName)
                Return "Select Issuer," & _
                        "OURSPARESCH004_ID " & _
                        " from " & TableName & _
                        " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'" & _
                        " order by  " & SortOrder
        End Select

    End Function

    ''' <summary>
    ''' Each entry pairs display text with a column name that GetPickListSql accepts as a sort
    ''' order.
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)

        combo.Items.Clear()
        combo.Items.Add(New Common.Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, _
                       "OURSPARESCH004_ID"))

        combo.Items.Add(New Common.Globals2.SlipSortOrder(Globals.EF("Issuer", "Issuer"), _
            "Issuer"))


    End Sub

    ''' <summary>
    ''' Matching ignores case: PAYMENTS maps to the payments column, SLIPS maps to the
    ''' _SCHEDULECOUNT_ count filtered by isactive, and any other name maps to _INTERNAL_.
    ''' </summary>
    Function CalculationMappings(ByVal fieldName As Object) As Common.Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"

                Return New Common.Globals2.CalculationMappings("Oursparesch004", "payments", "")

            Case "SLIPS" ' Active slip count, used in validation messages

                Return New Common.Globals2.CalculationMappings("Oursparesch004", "_SCHEDULECOUNT_", "isactive")


            Case Else

                Return New Common.Globals2.CalculationMappings("Oursparesch004", "_INTERNAL_", "")

        End Select
    End Function

    Public Sub PrintThisForm()

    End Sub

    Public Sub Revert()
        RevertSlip(False)

    End Sub

    Sub Reverting()

    End Sub

    ''' <summary>
    ''' Stamps the current company onto the record, so a record built by BeforeAdd belongs to it.
    ''' </summary>
    Public Sub InitFieldsDef()

        MyBase.CompanyNumber = Common.Globals.CurrentCompanyNumber
        If SS.Enabled Then

        End If
    End Sub

    ''' <summary>
    ''' Suspended is set first so that recalculation and UpdateDependentData exit early while the
    ''' object is being disposed.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub
    ''' <summary>
    ''' Holds one flag, which is cleared on opening, on a company change and after every
    ''' recalculation.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure
    Dim SS As Snapshot

    Sub BeforeCompanyNumberChanged2()
        ' Removes any incomplete slip before the company switches, so it is not left under the old
        ' company.
        Me.DeleteIncompleteSlip()
    End Sub

    Sub CompanyNumberChanged2()

        SS.Enabled = False
        ' Asks listeners to reload the pick list for the newly selected company.
        RaiseEvent LoadPicklistEvent()

    End Sub

    ''' <summary>
    ''' Exits without work when focus loss is being ignored, when there is no current company, or
    ''' when either this object or the company control is suspended.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim DebugTimer As New OurTimer
        DebugTimer.StartTimer()
        DebugTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", _
            "Suspend DoCalculationsOnThisDataEntryForm " & TableName & _
                " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", _
                "Enter DoCalculationsOnThisDataEntryForm " & TableName & _
                    " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' When auto-add is on and the slip has an Issuer, a pending cancel-add is dropped and its
        ' status note cleared.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" marks that no label has been recorded yet; seeding it here stops the first pass
        ' from raising a spurious update.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        If PickListOn Then
            ' If Issuer changes from A to B, one "U" event carries B and B is then stored, so
            ' later passes raise nothing until it changes again.
            If PreviousPickListItem <> GetPickListItemName() Then

                RaiseEvent MaintainPicklistEvent("U", _
                                                 OURSPARESCH004_ID, _
                                                 GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()

            End If
        End If

        ShowRequiredTip()
        isValid(True)
        CheckCompanyObject(True)


        If ToBeDisplayed Then
            ' The company-name header is only written when the form is shown.
            UControlByElmName("CompanyNameH", "text", _
                             CompanyObject._Name1, 1)

        End If


        InternalCalcuations()
        If ToBeDisplayed Then
            RefreshDisplay(controlInFocus)
        End If

        ' Listeners are told about the change before UpdateRow writes the row.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.NoSpecificAction)
        SS.Enabled = False

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("DoCalcsThis", _
            "Exit DoCalculationsOnThisDataEntryForm " & _
                TableName & _
                " ( " & DebugTimer.ElapsedTimeAsString & ")")


    End Sub
    ''' <summary>
    ''' Reruns this form's recalculation in response to changes elsewhere; neither declass nor e is
    ''' read.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        Dim DebugTimer As New OurTimer
        DebugTimer.StartTimer()
        DebugTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            Common.ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", _
            "Suspend UpdateDependentData " & TableName & _
                " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", _
                "Enter UpdateDependentData " & TableName & _
                    " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' The suspension check above mirrors the one inside this call, so the enter and exit debug
        ' lines are skipped when suspended.
        DoCalculationsOnThisDataEntryForm("")

        UpdateRow(Me)

        Common.ProgrammersModeVariables.myDebugLine("UpDepend", _
            "Exit UpdateDependentData " & TableName & _
                " ( " & DebugTimer.ElapsedTimeAsString & ")")
    End Sub
    Public Sub Activated(ByVal declass As Object)

        ' IgnoreLoseFocus is consumed here: the first activation after it is set clears it and
        ' skips the refresh.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()
        ' Reloads from the database only after data has been loaded into the class.
        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If


    End Sub

    ''' <summary>
    ''' Recalculates and writes the row before committing, so the commit includes the latest edits.
    ''' </summary>
    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()

        DoCalculationsOnThisDataEntryForm("")

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub
    Public Sub Closing()

        ' Setting this first means AfterDelete, if reached during closing, neither shows the
        ' no-more-slips message nor requests a close.
        FormIsClosing = True

        DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()

    End Sub
    Sub Opening()

        SS.Enabled = False
        NeedToResetTabStops = True


    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.RecordAdd)

    End Sub
    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub BeforeAdd()

        ' Fields are cleared first and defaults reapplied after, so the new record carries the
        ' current company.
        InitFields()

        InitFieldsDef()

    End Sub


    Public Sub BeforeDelete()
        ' Raised before the row is removed.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.RecordDelete)
    End Sub

    Public Sub AfterDelete()
        ' Only after the last record is deleted, and not while closing or changing company, does
        ' the user get a message and a close request.
        If RecordCount() = 0 And Not FormIsClosing And _
                        Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If

    End Sub

    Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")

    End Sub
    Public Sub FlipForm()
        ' Empty Template


    End Sub

    ''' <summary>
    ''' A slip counts as blank when Issuer is empty or only whitespace.
    ''' </summary>
    Private Function blankform() As Boolean

        If _Issuer.Trim.Length = 0 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub CopyAddress()
    End Sub

    Public Overrides Sub PasteAddress()
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim tagParts() As String = Split(sender.Tag, ".")
            Dim targetForm As String = tagParts(0).ToString.ToUpper
            Dim targetField As String = tagParts(1).ToString.ToUpper
            If targetField.StartsWith("_") = False Then
                targetField = "_" & targetField
            End If
            Dim lineNumber As Integer

            If tagParts.Length = 3 Then
                lineNumber = tagParts(2)
            Else
                lineNumber = 1
            End If
            RemoteClass.OpenFormRequest(targetForm, lineNumber, -1)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try

    End Sub


End Class
