Imports SYRIVO.OriginalDataClass
Imports Common
Imports Common.Globals
Imports Common.ProgrammersModeVariables
Imports Common.RemoteClass
Imports DT
Imports DT.DataAccessInterface

Public Class T3NUMJSCHEDULE
    Inherits T3NUMJ_Schedule_Fields

    '<IFNOT3 REMOVE>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Common.Globals3.ActionType) 'For communication with the parent and WorldwindDataEntryParent
    Public Event CloseRequestedEvent(ByVal sender As Object) 'For communication with the parent
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String) 'ViewMode or EditMode,Input (Item to be selected),output (name of item selected to return)
    '</IFNOT3>

    Private Structure Snapshot
        Public Enabled As Boolean
    End Structure

    Private SS As Snapshot

#Region "SET OF INTERFACE IDataEntryForm FUNCTIONS/SUBS Here"
    Private Loading As Boolean

    'Even simple 'DataBase Only' types should call this as a strange issue can arise if they don't.
    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        MyBase.New()
        TableName = "T3NUMJ"
        KeyCount = 1 '<Initial number of keyfields. 1 to 3 (no 0). Not where you are filtering to restrict view>
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "T3NUMJ_ID"
        FormTitle = "T3numj Summary" 'without quotes ("")

        AutoAddAtEof = False

        InitFields()
        AssociatedForms.Clear()

        ' Direct instances are never shown. Only they may use the connection that commits every
        ' transaction. isDirectPersistent is read only when isDirect is set.
        If isDirect Then
            ToBeDisplayed = False
            If isDirectPersistent Then
                DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DataAccessInterface.DTMainP
            Else
                DataAccessInterface.CreateTaxslipConnection(DataAccess.ConnectionStateType.AnyTransactionShouldCommit)
                DTCrudx = DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True
            DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DataAccessInterface.DTMainP

            ' Add handlers are attached only to displayed instances. Direct instances do not reset
            ' fields through BeforeAdd.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub
#End Region

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        MsgBox("Setup2 in " & TableName & " not setup correctly.")
    End Sub

    Public Sub Setup3()

    End Sub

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
        _Line29c1 = 0
        _Line29c2 = 0
        _Line31c1 = 0
        _Line31c2 = 0
        _Line33c1 = 0
        _Line33c2 = 0
        _Line35c1 = 0
        _Line35c2 = 0

        '======
        If _Line1 <= 38832 Then
            ' Each bracket taxes the amount above its lower bound at its rate, then adds the
            ' rounded tax on all lower brackets. Example: _Line1 = 50000 gives (50000 - 38832) *
            ' 0.07 = 781.76 before RoundCur, plus 1553.
            _Line2c1 = _Line1
            _Line4c1 = _Line2c1 - (0)
            _Line6c1 = RoundCur(_Line4c1 * 0.04)
            _Line8c1 = _Line6c1 + (0)
        ElseIf _Line1 <= 77664 Then
            _Line2c2 = _Line1
            _Line4c2 = _Line2c2 - (38832)
            _Line6c2 = RoundCur(_Line4c2 * 0.07)
            ' 1553 is 38832 * 0.04 rounded. 4272 adds 38832 * 0.07. 8646 adds 48600 * 0.09, with
            ' rounding applied once to each running total.
            _Line8c2 = _Line6c2 + (1553)
        ElseIf _Line1 <= 126264 Then
            _Line2c3 = _Line1
            _Line4c3 = _Line2c3 - (77664)
            _Line6c3 = RoundCur(_Line4c3 * 0.09)
            _Line8c3 = _Line6c3 + (4272)
        Else
            _Line2c4 = _Line1
            _Line4c4 = _Line2c4 - (126264)
            _Line6c4 = RoundCur(_Line4c4 * 0.115)
            _Line8c4 = _Line6c4 + (8646)
        End If
        '======

        _Line9 = RoundCur(_Line1 * 0.115)

        ' Because only one bracket column is nonzero, summing the columns picks the tax from the
        ' bracket _Line1 fell into.
        Select Case GetTrustType(getT3ReturnClass())
            Case TrustType.Testamentary
                _Line10 = _Line8c1 + _Line8c2 + _Line8c3 + _Line8c4
            Case TrustType.InterVivos
                _Line10 = _Line9
            Case TrustType.unknown
                _Line10 = 0
        End Select

        '=========
        If _Line17AS11 <= 200 Then '(first rate bracket in year)
            ' The first 200 is taxed at 4% and any excess at 11.5%. Example: 500 gives 200 * 0.04
            ' = 8 plus 300 * 0.115 = 34.5.
            _Line11x = _Line17AS11
            _Line12x = (0)
        Else
            _Line11x = (200)
            _Line12x = _Line17AS11 - (200)
        End If
        '=========

        _Line11 = RoundCur(_Line11x * 0.04)
        _Line12 = RoundCur(_Line12x * 0.115)
        _Line13 = _Line11 + _Line12
        _Line14 = RoundCur(_Line24S8 * 0.2)
        _Line15 = RoundCur(_Line31S8 * 0.2)
        _Line16 = RoundCur(_Line30S11 * 0.45)
        _Line17 = _Line13 + _Line14 + _Line15 + _Line16
        ' _Line18 never goes below zero. Credits above _Line10 leave 0, not a negative amount.
        If _Line17 < _Line10 Then
            _Line18 = _Line10 - _Line17
        Else
            _Line18 = 0
        End If
        _Line20 = _Line18 + _Line19
        ' _Line21 is a multiplier, not an amount, so the result is rounded again.
        _Line22 = RoundCur(_Line20 * _Line21)
        '=======
        If _Line28 <= 100 Then
            ' Up to 100 is added back in full. Between 100 and 900 the excess counts at half.
            ' Example: 500 gives 100 + 400 * 0.5 = 300. Above 900 the value is fixed at 500.
            _Line29c1 = _Line28
            _Line31c1 = _Line29c1 - (0)
            _Line33c1 = RoundCur(_Line31c1 * 1)
            _Line35c1 = _Line33c1 + (0)
            _Line24 = _Line35c1
        ElseIf _Line28 <= 900 Then
            _Line29c2 = _Line28
            _Line31c2 = _Line29c2 - (100)
            _Line33c2 = RoundCur(_Line31c2 * 0.5)
            _Line35c2 = _Line33c2 + (100)
            _Line24 = _Line35c2
        Else
            _Line24 = (500)
        End If
        _Line26 = _Line23 + _Line24 + _Line25  'other to line 24!!!!!! (addback amounts)
        ' Like _Line18, _Line27 is floored at zero.
        If _Line26 < _Line22 Then
            _Line27 = _Line22 - _Line26
        Else
            _Line27 = 0
        End If
        '======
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
        ' Field names are matched without regard to case. Any name other than PAYMENTS or SLIPS
        ' maps to _INTERNAL_.
        Select Case fieldName.ToString.ToUpper
            Case "PAYMENTS"
                Return New Common.Globals2.CalculationMappings("T3numj", "payments", "")
            Case "SLIPS"
                Return New Common.Globals2.CalculationMappings("T3numj", "_SCHEDULECOUNT_", "isactive")
            Case Else
                Return New Common.Globals2.CalculationMappings("T3numj", "_INTERNAL_", "")
        End Select
    End Function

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
        'Semi-Constants
        CompanyNumber = CurrentCompanyNumber

        If SS.Enabled Then
        End If
    End Sub

    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    '<IFNOT3 REMOVE>
#Region "Changed Events Here"
    Public Sub BeforeCompanyNumberChanged2()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
    End Sub
#End Region

#Region "Ordinary functions/subs (This Slip)"
    Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        ' IgnoreLoseFocus skips both the recalculation and the save. Activated clears it once, so
        ' only one activation is skipped.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim myTimer As New OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            'The order of the following lines could matter (probably does in some extreme types)
            If AutoAddAtEof Then 'follows code that adds new account etc.
                'UnUsed: nothing to do (unless extra before add fields are filled)
            End If

            If PickListOn Then
                'UnUsed
            End If

            ShowRequiredTip()

            isValid(True)
            CheckCompanyObject(True)
            If ToBeDisplayed Then
                UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
            End If
            InternalCalcuations()

            If ToBeDisplayed Then RefreshDisplay(controlInFocus)

            ' The parent is told of the calculation before the row is written.
            RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Calculate)

            SS.Enabled = False
            UpdateRow(Me)
            myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
        End If
    End Sub

    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Globals3.ActionType)
        'Beware: we may be in Full_Suspend. If we need to change a value that is not listed
        'A. Obviously listed values will work
        'B. Items that have been changed will be put into changedfields(). These can be listed
        'in Modes 'CurrentRecord','All' (and prompt with message)
        '(These get the inverse types assigned to them (eg changed Date = changed; Ajustable will be 0.
        'e.g. if a date changes all objects that depend on that date are automatically recalced)
        'EVERY field values depends on something.
        '(if number of instances is low enough they can be imbedded here.)

        Dim myTimer As New OurTimer : myTimer.StartTimer() : myTimer.RestartTimer()

        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
        Else
            myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

            DoCalculationsOnThisDataEntryForm("")

            ' The row is written here even when DoCalculationsOnThisDataEntryForm exits early
            ' without saving.
            UpdateRow(Me)
            myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & myTimer.ElapsedTimeAsString & ")")
        End If

    End Sub

    Public Sub Activated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        ClearPositionIndicator()
        ' Recalculating before the commit makes sure the committed row holds the derived lines.
        DoCalculationsOnThisDataEntryForm("") ' to ensure correct data is saved (does nothing if data has not changed)
        CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
    End Sub

#End Region

#Region "Useless functions/subs (This slip)"
    Public Sub AfterAdd()
    End Sub

    Public Sub BeforeNavigate()
    End Sub

    Public Sub BeforeAdd()
        ' InitFieldsDef runs after InitFields so the company number is set again once the fields
        ' are reset.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
    End Sub

    Public Sub AfterDelete()
    End Sub
#End Region

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()
    End Sub

#Region "Code Trigger Block"
    Public Sub CodeBlock11(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Override clear
        ' _Overrides is a comma list. A value of only commas counts as having no overrides, and
        ' the prompt is skipped. The completion message appears even when the user declines.
        If _Overrides.Replace(",", "") <> "" Then If Confirm(RatesConstants.TextConfirmClearOverride, RatesConstants.TextClearOveriddenFields) Then _Overrides = ""
        DoCalculationsOnThisDataEntryForm("")
        If ToBeDisplayed Then RefreshDisplay("")
        ShowMessageBox(RatesConstants.TextCalculationsComplete, "")
    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFormRequest("T3numj", 1, -1)
    End Sub

    '<IFNOT3 REMOVE>

    Public Sub CodeBlock13(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim updateFilingStatusForm As New FilingStatusUpdateDialog
        updateFilingStatusForm.Startup(Me.CompanyNumber, "T3NUMJ")
    End Sub


    ''' <summary>
    ''' When jump to is triggered, open a new form. If any slips have INputData or HashBrown Data, this needs to be syncrhonised on either leaving the GRID ot
    ''' on leaving the FORM.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub CodeBlock14(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Tag is expected as "TABLE.Item" or "TABLE.Item.Instance". A missing item part, or a
            ' non-numeric instance, throws and ends in the message below.
            Dim resultArray As Array = Split(sender.Tag, ".")
            Dim singleItemName, tmpTableName As String
            tmpTableName = resultArray(0).ToString.ToUpper
            singleItemName = resultArray(1).ToString.ToUpper
            ' T3JumpTo is always given the item name with a leading underscore.
            If Not singleItemName.StartsWith("_") Then singleItemName = "_" & singleItemName
            Dim instanceNumber As Integer
            ' With no instance part, the first instance is opened.
            If resultArray.Length = 3 Then instanceNumber = resultArray(2) Else instanceNumber = 1

            OpenFormRequest(tmpTableName, instanceNumber, -1)
            T3JumpTo(tmpTableName, singleItemName)
        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub

#End Region

End Class
