Option Strict Off
Option Explicit On

Imports DT
Imports Common

Public Class T2200Slip
    Inherits T2200_Slip_Fields

    Private Loading As Boolean

    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    Private Structure Snapshot
        Public Enabled As Boolean
        Public _TaxYear As Integer
        Public _Prov As String
        Public _Country As String
        Public _Overrides As String
    End Structure

    Private SS As Snapshot

    Public Sub New(Optional ByVal isDirect As Boolean = False)
        MyBase.New()  ' always do this first.

        TableName = "T2200" ' default is the class name.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "T2200_ID"
        IdentityField = "T2200_ID" ' needed for postcommand processing

        FormTitle = "T2200 Slip"
        AssociatedForms.Clear()

        ' A direct instance is hidden, uses DTMain, never adds at end of file and gets no add
        ' handlers.
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            Me.InitFields()
            DataAccessInterface.CreateTaxslipConnection()
            Dtcrudx = DataAccessInterface.DTMain

        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True

            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T2200SUM")

            DataAccessInterface.CreateTaxslipConnectionP("")
            Dtcrudx = DataAccessInterface.DTMainP
            Me.InitFields()
            ' Add handlers are attached only for the displayed form, so only it applies defaults
            ' before an add and raises Add afterwards.
            AddHandler RequestedBeforeAddEvent, AddressOf Me.BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf Me.AfterAdd

        End If

        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub

#Region "General Routines"

    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal str As String)
        If str = "T2200SUM".ToUpper Then   ' we also need to open a summary
            deDriver.Add(New SYRIVO.T2200Summary(True))
        End If
    End Sub

    Public Sub Setup3()
        ' nothing
    End Sub


    Public Sub FixRelatedCheckBoxes_DEAD(ByVal name1 As String, ByVal name2 As String)
        Dim checked As Boolean = GetValueByProperty(name1)
        Dim checked2 As Boolean = GetValueByProperty(name2)

        ' When both boxes are checked, the box that was not checked originally is kept. If neither
        ' was checked originally, both stay checked.
        If checked And checked2 Then
            ' are both checked
            If Me.GetOrigValue(name1, OrigValues) Then
                GControl(name1).Checked = False
                GControl(name2).Checked = True
            ElseIf Me.GetOrigValue(name2, OrigValues) Then
                GControl(name1).Checked = True
                GControl(name2).Checked = False

            End If
        End If

    End Sub

    Public Sub InternalCalculations()
        ' Yes/No pairs are reconciled only on a displayed form. A hidden instance keeps them as
        ' stored.
        If ToBeDisplayed Then
            ' for the 12 questions, we need to make sure there are not 2 boxes checked
            FixRelatedCheckBoxes("_Q1Yes", "_Q1No")
            FixRelatedCheckBoxes("_Q2Yes", "_Q2No")
            FixRelatedCheckBoxes("_Q3Yes", "_Q3No")
            FixRelatedCheckBoxes("_Q5AYes", "_Q5ANo")
            FixRelatedCheckBoxes("_Q5BYes", "_Q5BNo")
            FixRelatedCheckBoxes("_Q5CYes", "_Q5CNo")
            FixRelatedCheckBoxes("_Q5Yes", "_Q5No")
            FixRelatedCheckBoxes("_Q6Yes", "_Q6No")
            FixRelatedCheckBoxes("_Q6ProofYes", "_Q6ProofNo")
            FixRelatedCheckBoxes("_Q6ChargedYes", "_Q6ChargedNo")
            FixRelatedCheckBoxes("_Q7Yes", "_Q7No")
            FixRelatedCheckBoxes("_Q8AYes", "_Q8ANo")
            FixRelatedCheckBoxes("_Q8BYes", "_Q8BNo")
            FixRelatedCheckBoxes("_Q8CYes", "_Q8CNo")
            FixRelatedCheckBoxes("_Q9AYes", "_Q9ANo")
            FixRelatedCheckBoxes("_Q9BYes", "_Q9BNo")
            FixRelatedCheckBoxes("_Q9CYes", "_Q9CNo")
            FixRelatedCheckBoxes("_Q9DYes", "_Q9DNo")
            FixRelatedCheckBoxes("_Q9EYes", "_Q9ENo")
            FixRelatedCheckBoxes("_Q9Included1Yes", "_Q9Included1No")
            FixRelatedCheckBoxes("_Q9Included2Yes", "_Q9Included2No")
            FixRelatedCheckBoxes("_Q9Included3Yes", "_Q9Included3No")
            FixRelatedCheckBoxes("_Q10AYes", "_Q10ANo")
            FixRelatedCheckBoxes("_Q10BYes", "_Q10BNo")
            FixRelatedCheckBoxes("_Q10CYes", "_Q10CNo")
            FixRelatedCheckBoxes("_Q10Included1Yes", "_Q10Included1No")
            FixRelatedCheckBoxes("_Q10Included2Yes", "_Q10Included2No")
            FixRelatedCheckBoxes("_Q10Included3Yes", "_Q10Included3No")
            FixRelatedCheckBoxes("_Q11AYes", "_Q11ANo")
            FixRelatedCheckBoxes("_Q11BYes", "_Q11BNo")
            FixRelatedCheckBoxes("_Q11CYes", "_Q11CNo")
            FixRelatedCheckBoxes("_Q12AYes", "_Q12ANo")
            FixRelatedCheckBoxes("_Q12BYes", "_Q12BNo")
            FixRelatedCheckBoxes("_Q12CYes", "_Q12CNo")
            FixRelatedCheckBoxes("_Q12DYes", "_Q12DNo")
            FixRelatedCheckBoxes("_Q13AYes", "_Q13ANo")
            FixRelatedCheckBoxes("_Q13BYes", "_Q13BNo")

        End If

    End Sub

    Public Sub PopulatePrintFieldsOnSlip()
        ' Last and first names are trimmed but the initial is not. Last "A", first "B", initial
        ' "C" gives "A, B C". All three empty gives ",  ".
        _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial

    End Sub

    Public Function IsActiveSlip() As Boolean
        Return True

    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        ' this sub is called after the IsActive field was added to this slip.
        ' We need a post gen routine that will set all existing slips to isActive, since it wasn't before.
        ' We could just leave them all to be false, but that can't be easily identified.
        ' Instead, we need to set all of them to false, except those not deleted
        Dim tableName As String = "T2200"
        Dim value As String = "True"
        ' Every slip of the company gets IsActive set to "True".
        Crud.SetIsActiveForAllSlips_Code(tableName, companyNumber, value, initMode, "IsActive", "")

        ' Pass True to keep the P connection open for further calls.
        If Not leaveConnectionOpen Then
            DataAccessInterface.CloseTaxslipConnectionP()
        End If

    End Sub

    Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
        ' The status must be an item of the SLIPSTATUS list. With fixIfInvalid it is replaced by
        ' FixInvalid, falling back to "O", and checking continues. Otherwise False is returned
        ' before the status text is touched.
        If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = CStr(FixInvalid("_SlipStatus", "SLIPSTATUS", "O"))
            Else
                Return False
            End If
        End If


        ' Only "C" and "A" get printed text. "O" and any other status print blank.
        Select Case _SlipStatus
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select


        Return True
    End Function

    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        Return "X"
    End Function

    Public Function GetPickListItemName() As String
        ' SortOrder is compared in upper case, so "Name1toPrint" from LoadSlipSortOptions matches
        ' "NAME1TOPRINT".
        Select Case SortOrder.ToUpper
            Case "T2200_ID".ToUpper
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint

            Case "EMPNUM"
                Return _EmpNum & ": " & _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint

            Case Else
                ' An unknown sort order shows a message and falls back to the print name alone.
                MsgBox("Invalid getpicklistItemName1 - " & TableName & " " & SortOrder)
                Return _Name1ToPrint

        End Select

    End Function

    ''' <summary>
    ''' This reads NAME1TOPRINT, plus EMPNUM or SIN, as selected by GetPickListSql for the same
    ''' SortOrder. A column absent from the row raises an error.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        Select Case SortOrder.ToUpper
            Case "T2200_ID".ToUpper
                Return dr("NAME1TOPRINT")

            Case "NAME1TOPRINT"
                Return dr("NAME1TOPRINT")

            Case "EMPNUM"
                Return dr("EMPNUM").ToString & ": " & dr("NAME1TOPRINT")

            Case "SIN"
                Return dr("SIN").ToString & ": " & dr("NAME1TOPRINT")

            Case Else
                MsgBox("Invalid getpicklistItemName2 - " & TableName)
                Return dr("NAME1TOPRINT")

        End Select

    End Function

    Public Function GetPickListSql() As String

        ' An empty sort order falls back to IdentityField, the data-entry sequence option.
        If SortOrder = "" Then SortOrder = IdentityField

        Select Case SortOrder.ToUpper
            Case "T2200_ID".ToUpper
                ' Quotes in the company number are doubled for the SQL literal. Each column list
                ' must include the columns GetPickListItemName(dr) reads for the same sort order.
                Return "Select NAME1TOPRINT,T2200_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case "NAME1TOPRINT"
                Return "Select NAME1TOPRINT,T2200_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case "EMPNUM"
                Return "Select empnum,NAME1TOPRINT,T2200_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case "SIN"
                Return "Select sin,NAME1TOPRINT,T2200_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select NAME1TOPRINT,T2200_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder

        End Select
    End Function

    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        combo.Items.Clear()

        ' The second argument becomes SortOrder and must match the Case labels in
        ' GetPickListItemName and GetPickListSql.
        combo.Items.Add(New Globals2.SlipSortOrder(RatesConstants.TextDataEntrySequence, "T2200_ID"))
        combo.Items.Add(New Globals2.SlipSortOrder(Common.Globals.EF("Name", "Nom"), "Name1toPrint"))
        combo.Items.Add(New Globals2.SlipSortOrder(Common.Globals.EF("Employee number", "Numero de l'employé"), "EMPNUM"))
        combo.Items.Add(New Globals2.SlipSortOrder(Common.Globals.EF("S.I.N.", "N.A.S."), "SIN"))

    End Sub

    Public Function CalculationMappings(ByVal fieldName) As Globals2.CalculationMappings
        Select Case fieldName.ToString.ToUpper
            Case Else
                ' Every field maps to the same internal "XX" mapping.
                CalculationMappings = New Globals2.CalculationMappings("XX", "_INTERNAL_", "")
                Return CalculationMappings
        End Select

    End Function

    Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Sub InitFieldsDef()
        ' If this sub is implemented in the partial class for this table, data that does not come from
        'the table will be initialized with the values listed
        ' that subs need to be made Public in the other fiels have a chance to be populated
        CompanyNumber = CurrentCompanyNumber

        _SlipStatus = "O"  'besides for an error detector, it is good because the language is mailmerged by this
        _OkToEmailSlip = True


        ' Carry-over defaults apply only after a slip has been calculated since the form opened or
        ' the company changed.
        If SS.Enabled Then
            _TaxYear = SS._TaxYear
            _Prov = SS._Prov
            _Country = SS._Country
            _Overrides = SS._Overrides
        End If


    End Sub

    ''' <summary>
    ''' Dipose of everything to the point that the instance of this class is completely
    ''' no longer usable and is ready for garbage collection.
    ''' </summary>
    Public Sub Dispose()
        Suspended = True
        DisposeMe()
    End Sub

    Public Sub Revert()
        RevertSlip(False)
    End Sub
    Public Sub Reverting()


    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' An incomplete slip is removed before the company number changes.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()

    End Sub
    Public Sub InitOneSlip(ByVal x As T2200Slip, ByVal source As String)
        x.FixOneSlip(x)
        x._LastName = x._LastName.ToUpper
        x.ScanOneSlip(x)

    End Sub
    Public Sub ScanOneSlip(ByVal x As T2200Slip)
        ' scan anything on the year end form only
        If x._TaxYear = 0 Then x._TaxYear = "2012"


        PopulatePrintFieldsOnSlip()

    End Sub
    Public Sub FixOneSlip(ByVal x As T2200Slip)
        x.isValid(True)
    End Sub
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

        ' While IgnoreLoseFocus is set, nothing is recalculated or saved. Activated clears it.
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub

        Dim dbg As New OurTimer
        dbg.StartTimer()
        dbg.RestartTimer()
        ' While the company control or this form is suspended, the method exits before changing or
        ' writing anything.
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' at this point, the record has been updated (we know the field that needs to be updated, but the slip does not know that
        'First perform on all tables
        'Next, perform any sums to total fields
        'Finally, perform any calculations

        If Not blankform() Then
            ' The pending cancel-add note is cleared only once a name, address or SIN has been
            ' entered.
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        PopulatePrintFieldsOnSlip()

        ' "!@!" means no pick list name has been recorded yet. Seeding it here keeps the first
        ' pass from raising an update.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        If PickListOn Then

            ' The pick list entry for this T2200_ID is updated only when the displayed name
            ' actually changed.
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T2200_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()

            End If
        End If



        ' An unlisted status is replaced with "O" and the status text is refreshed before the row
        ' is written below.
        Me.isValid(True)

        CheckCompanyObject(True)

        ' The business address is rebuilt from the company record on every pass unless the user
        ' has overridden it, so a typed value survives recalculation.
        If Not IsOverridden("BusinessAddress") Then
            ' The country code is added only when it is not "CAN". There are two spaces before the
            ' postal code and before the country.
            Dim c As String = CompanyObject._Address1 & " " & CompanyObject._Address2 & ", " & CompanyObject._City & " " & CompanyObject._Prov & "  " & CompanyObject._Postal & IIf(CompanyObject._Country <> "CAN", "  " & CompanyObject._Country, "")
            ' Spaces before the comma are removed, so an empty Address2 leaves no gap, and the
            ' result is cut to 120 characters. With Address1 "A", Address2 "", City "C", Prov "P",
            ' Postal "Z" and Country "CAN", "A , C P  Z" becomes "A, C P  Z".
            _BusinessAddress = Microsoft.VisualBasic.Left(c.Replace(" ,", ","), 120)
        End If

        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        End If

        ' The company name is written to the label on both pages.
        If ToBeDisplayed Then
            UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        End If


        ' The invalid SIN marker shows only for a non-empty SIN that fails the check. An empty SIN
        ' hides it.
        If Not _SIN.Length = 0 And Not IsValidSIN(_SIN) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)

        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)

        End If

        ' IsActiveSlip always returns True, so every calculated slip is stored as active.
        _IsActive = IsActiveSlip()

        ScanOneSlip(Me)

        ' This records tax year, province, country and overrides from the last calculated slip.
        ' InitFieldsDef copies them into the next new slip. Opening and CompanyNumberChanged2
        ' clear Enabled so these values do not carry over.
        SS.Enabled = True

        SS._Prov = _Prov
        SS._TaxYear = _TaxYear
        SS._Country = _Country
        SS._Overrides = _Overrides

        InternalCalculations()

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Listeners are told of the update before UpdateRow writes the row.
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Update)


        NeedToResetTabStops = False

        ' The row is written last, after the print name, business address, status text and
        ' IsActive are all set.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & dbg.ElapsedTimeAsString & ")")

    End Sub
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As Common.Globals3.ActionType)

        ' dependentRec - uses the key fields from THIS recrord and reads in the dependent file (at the moment
        'to see if there are any mastch.  If so, it will populate values that are moved to that file.
        ' similar logic is in code inside each child table and the child calls this routine to do the actual work.
        ' the dependent file may or maynt sre die the actuial pofierm that the data is copied into

        Dim dbg As New OurTimer
        dbg.StartTimer()
        dbg.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & dbg.ElapsedTimeAsString & ")")

        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & dbg.ElapsedTimeAsString & ")")

    End Sub


    Public Sub Activated(ByVal declass As Object)
        ' This routine is called when the form is activated 
        ' (primarily because it was de-activated then re-activated, and was not closed and re-opened).
        ' If the form is closed, when it's re-opened it is loaded from the database & all values are populated.
        ' When the form is deactivated & reactivated (the focus switches), nothing changes.
        ' The user could have made modificaitons to to data associated with this form (e.g., income tax fields).
        ' this sub gives us a chance to deal with those changes by reloading potentially effected fields.

        ' Every time the form is switched in, we redo the calculations
        'we have to do this since switching from a table form to another table form to get back will not work on the original tables

        If IgnoreLoseFocus Then IgnoreLoseFocus = False : Exit Sub

        If CheckForNoCurrentCompany() Then Exit Sub
        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        If DataLoadedInClass Then
            RefreshFromDatabase()
        End If

    End Sub

    Public Sub Deactivated(ByVal declass As Object)

        ClearPositionIndicator()
        ' Recalculating here writes the row before the commit, so edits in progress are saved when
        ' focus leaves.
        DoCalculationsOnThisDataEntryForm("")

        DataAccessInterface.CommitTaxSlipConnectionP(False)

    End Sub

    Public Sub Closing()

        FormIsClosing = True

        ' The commit runs before DeleteIncompleteSlip.
        DataAccessInterface.CommitTaxSlipConnectionP(False)

        DeleteIncompleteSlip()

    End Sub

    Public Sub BeforeNavigate()
        DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Opening()
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Add)

    End Sub

    Public Sub BeforeAdd()
        ' InitFields clears every value first, then InitFieldsDef applies the defaults. Reversing
        ' the order would wipe the defaults.
        Me.InitFields()  ' if record gets deleted, or record reloaded or never added, InitFields will clear all values in the class
        InitFieldsDef()

    End Sub

    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, Globals3.ActionType.Delete)

    End Sub

    Public Sub AfterDelete()
        ' Closing is requested only when the last slip is deleted by the user, not during form
        ' close or a company switch.
        If RecordCount = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
            RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If

    End Sub

    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    Public Sub FlipForm()

    End Sub
#End Region


    'Private methods which are specific to the base file
    Private Function blankform() As Boolean
        Dim c As String = _
        _FirstName & _LastName & _Initial & _Address1 & _Address2 & _SIN & _City & _Postal
        ' A slip is blank when name, address, SIN, city and postal code all trim to empty.
        ' Province and country are ignored.
        If c.Trim.Length = 0 Then Return True
        Return False

    End Function

    ' copy and paste address
    Public Overrides Sub CopyAddress()
        ' No spouse data
        AddressSnapshot.Clear()
        ' This slip holds one person, so the second name fields are cleared.
        AddressSnapshot.Firstname1 = _FirstName
        AddressSnapshot.FirstName2 = ""
        AddressSnapshot.LastName1 = _LastName
        AddressSnapshot.LastName2 = ""
        AddressSnapshot.Initial1 = _Initial
        AddressSnapshot.Initial2 = ""
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country

    End Sub

    Public Overrides Sub PasteAddress()
        ' No spouse data
        _FirstName = AddressSnapshot.Firstname1
        _LastName = AddressSnapshot.LastName1
        _Initial = AddressSnapshot.Initial1
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country

        ' Recalculating makes the print name, pick list and stored row follow the pasted values.
        DoCalculationsOnThisDataEntryForm("")

    End Sub

#Region "Event Handler Code Blocks"
    Public Sub CodeBlock1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub CodeBlock9(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoteClass.OpenFormRequest("T2200SUM", 1, -1D)

    End Sub


#End Region


End Class
