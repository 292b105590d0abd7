' Keeps one record of table T3 (keyed by company number and T3_ID) as a data-entry form object,
' and spreads totals from the associated T3Summary object onto the company's slips by each slip's
' percentshare. DoCalculationsOnThisDataEntryForm is the central recalculation: it validates the
' slip, redistributes into it with ReDistributeOne, refreshes the display, records defaults in the
' SS snapshot and writes the row back with UpdateRow. UpdateDependentData and redistributeALL push
' summary changes to every slip of the company by SQL. The SS snapshot carries year, province,
' country, recipient type and other-box codes from the last edited slip into the next added slip
' through InitFieldsDef. Events tell the host about changes, close requests and picklist upkeep.
Imports System.Windows.Forms
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables
Imports Common.RemoteClass
Imports Common.RatesConstants
Imports Common.ValidationAndFormatting
Imports Common.CompanyNumberControl
Imports DT.DataAccessInterface
Imports SYRIVO.Lists

''' <summary>
''' Field storage, connection handling, overrides and display helpers come from T3_Slip_Fields; this
''' class adds the T3 rules and distribution logic.
''' </summary>
Public Class T3Slip : Inherits T3_Slip_Fields

    Private Loading As Boolean

    ''' <summary>
    ''' Raised with ActionType.change at the end of each recalculation, with add from AfterAdd and
    ''' with delete from BeforeDelete.
    ''' </summary>
    Public Event DataChangedEvent(tableName As String, e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised only in mode "U", with this slip's T3_ID and its new label, when the picklist label
    ''' differs from the one last recorded.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()

    ''' <summary>
    ''' isDirect builds a hidden worker instance on the DTMain connection, with no auto-add and no
    ''' picklist. Otherwise it builds the interactive form instance on the P connection, linked to
    ''' the T3SUM form, with add handlers hooked up.
    ''' </summary>
    Public Sub New(Optional isDirect As Boolean = False)
        MyBase.New()
        TableName = "T3"
        KeyCount = 2 '2 key processing
        Key1Name = "CompanyNumber"
        Key2Name = "T3_ID"
        IdentityField = "T3_ID"
        FormTitle = "T3 Slip"
        AssociatedForms.Clear()
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Closed)
            ' DTCrudx is the connection that every SQL update in this class goes through, so it
            ' must match the connection opened just above.
            DTCrudx = DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            AssociatedForms.Add("T3SUM")
            CreateTaxslipConnectionP("")
            DTCrudx = DTMainP
            ' In interactive mode the fields are initialized only after the P connection and
            ' DTCrudx are in place. Direct mode does it before opening its connection.
            InitFields()
            ' Before an add, the fields are reset and then defaulted from SS; after the add,
            ' listeners receive DataChangedEvent with add.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If
        myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    ''' <summary>
    ''' Binds the instance to the globally current company before any company-filtered query runs.
    ''' </summary>
    Public Sub Setup()
        CompanyNumber = CurrentCompanyNumber
    End Sub

    ''' <summary>
    ''' With schedules off, only the name "T3SUM" adds anything, a direct T3Summary. The comparison
    ''' is case-sensitive, so str must already be upper case.
    ''' </summary>
    Public Sub Setup2(deDriver As Object, str As String) 'setup associated forms
        If T3SchedulesON Then
            SetupAssociatedForms2(deDriver, str)
        Else
            If str = "T3SUM".ToUpper Then
                deDriver.Add(New T3Summary(True))
            End If
        End If
    End Sub

    Public Sub Setup3()
    End Sub
    ''' <summary>
    ''' Only recipient types 1 to 5 are handled; any other _RecType leaves both print names as they
    ''' were.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()
        '*************************************************
        ' Create the Name1ToPrint and Name2ToPrint fields
        ' based on the RecType field
        '*************************************************

        Select Case _RecType
            Case "1"
                ' Built as "Last, First Initial", for example "SMITH", "ANN" and "B" give "SMITH,
                ' ANN B".
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = ""
            Case "2"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
            Case "3", "4", "5"
                _Name1ToPrint = _Name1.Trim
                _Name2ToPrint = _Name2.Trim
        End Select

        ' When last and first names are both blank and the initial is empty, the built text is ",
        ' ", which trims to ","; it is cleared so no lone comma prints. With an initial "B" the
        ' text ", B" stays.
        If _Name1ToPrint.Trim = "," Then _Name1ToPrint = ""
        If _Name2ToPrint.Trim = "," Then _Name2ToPrint = ""

    End Sub

    ''' <summary>
    ''' The slip counts as active when the sum of its fifteen amount fields is not zero, so amounts
    ''' that cancel each other (10 and -10) make it inactive.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean

        Return _Actual_E + _Taxable_E + _Credit_E +
            _CapitalGains + _CapitalGains_E +
            _Actual + _Taxable + _Credit +
            _OtherIncome +
            _OtherAmount1 + _OtherAmount2 + _OtherAmount3 + _OtherAmount4 + _OtherAmount5 + _OtherAmount6 <> 0


    End Function
    Public Shared Sub SetPercentagesEqually(T3 As T3Slip)
    End Sub

    ''' <summary>
    ''' The SQL expression mirrors IsActiveSlip field for field, so the IsActive flag set in bulk
    ''' for the company's T3 rows agrees with the one computed per slip.
    ''' </summary>
    Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
        Dim sqlStr As String = ""
        sqlStr = "Actual_E +  " &
        "Taxable_E + " &
        "Credit_E + " &
        "CapitalGains + " &
        "CapitalGains_E + " &
        "Actual + " &
        "Taxable + " &
        "Credit + " &
        "OtherIncome + " &
        "OtherAmount1 + OtherAmount2 + OtherAmount3 + OtherAmount4 + OtherAmount5 + OtherAmount6" & " <> 0"

        SetIsActiveForAllSlips_Code("T3", companyNumber, sqlStr, initMode, "IsActive", "")
        ' Callers that run several bulk steps in a row pass leaveConnectionOpen so the P
        ' connection is not closed between them.
        If Not leaveConnectionOpen Then CloseTaxslipConnectionP()

    End Sub

    ''' <summary>
    ''' Checks the status and recipient type against their lists. Without the flag it returns False
    ''' at the first bad value, leaving the status text untouched; with the flag it replaces the bad
    ''' value with "O" or "1" and goes on.
    ''' </summary>
    Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

        If Not IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
            If fixIfInvalid Then
                _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
            Else
                Return False
            End If
        End If
        If Not IsValidListItem(_RecType, "T3BENEFICIARYCODE") Then
            If fixIfInvalid Then
                _RecType = FixInvalid("_RECTYPE", "T3BENEFICIARYCODE", "1")
            Else
                Return False
            End If
        End If

        ' The status text is refreshed on every pass that reaches here: O and unknown codes give
        ' an empty text, C gives CANCELLED and A gives AMENDED.
        Select Case _SlipStatus
            Case "O"
                _SlipStatusText = ""
            Case "C"
                _SlipStatusText = "CANCELLED"
            Case "A"
                _SlipStatusText = "AMENDED"
            Case Else
                _SlipStatusText = ""
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Returns "X" for every property name.
    ''' </summary>
    Public Function GetTabStopSetting(propertyNameToUpper As String) As String
        Return "X"
    End Function
    ''' <summary>
    ''' The label must follow the same SortOrder cases as GetPickListSql so the labels kept in
    ''' memory match those built from query rows. An unknown order shows a message and falls back to
    ''' the print name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        Select Case SortOrder.ToUpper
            Case "T3_ID", "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return _Name1ToPrint
        End Select

    End Function

    ''' <summary>
    ''' Reads the columns selected by GetPickListSql; under the SIN order a row gives "SIN:
    ''' Name1ToPrint".
    ''' </summary>
    Public Function GetPickListItemName(dr As DataRow) As String

        Select Case SortOrder.ToUpper
            Case "T3_ID", "NAME1TOPRINT"
                Return dr.Item("Name1ToPrint")
            Case "SIN"
                Return dr.Item("SIN") & ": " & dr.Item("Name1ToPrint")
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName)
                Return dr.Item("Name1ToPrint")
        End Select

    End Function

    ''' <summary>
    ''' An empty SortOrder is set to the identity field T3_ID before use, so later calls see that
    ''' value. Quotes in the company number are doubled, while SortOrder goes into ORDER BY as it
    ''' stands.
    ''' </summary>
    Public Function GetPickListSql() As String
        If SortOrder = "" Then
            SortOrder = IdentityField
        End If

        Select Case SortOrder.ToUpper
            Case "T3_ID", "NAME1TOPRINT"
                Return "Select Name1ToPrint,T3_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case "SIN"
                Return "Select SIN,Name1ToPrint,T3_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select Name1ToPrint,T3_ID  from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder
        End Select

    End Function
    ''' <summary>
    ''' The value of each option is a SortOrder that GetPickListSql and GetPickListItemName handle.
    ''' </summary>
    Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "T3_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1ToPrint"))
        combo.Items.Add(New SlipSortOrder("S.I.N.", "SIN"))
    End Sub

    ''' <summary>
    ''' Gives the same internal mapping ("XX", "_INTERNAL_") for any field name.
    ''' </summary>
    Public Function CalculationMappings(fieldName) As CalculationMappings
        Dim str = fieldName.ToString.ToUpper
        Dim x As New CalculationMappings("XX", "_INTERNAL_", "")
        Return x
    End Function
    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub
    ''' <summary>
    ''' Plain defaults come first and are then overwritten from SS when it is enabled, so the
    ''' recipient type may change from "1" to the last slip's type.
    ''' </summary>
    Public Sub InitFieldsDef()
        CompanyNumber = CurrentCompanyNumber
        _SlipStatus = "O"
        _T3RESIDENCESTATUS = "R"
        _RecType = "1"
        _OkToEmailSlip = True
        ' SS is enabled at the end of each recalculation and disabled by Opening and
        ' CompanyNumberChanged2, so the first slip after opening or after a company switch gets
        ' only the plain defaults.
        If SS.Enabled Then
            _Year = SS._Year
            _Prov = SS._Prov
            _Country = SS._Country
            _RecType = SS._RecType
            _OtherCode1 = SS._OtherCode1
            _OtherCode2 = SS._OtherCode2
            _OtherCode3 = SS._OtherCode3
            _OtherCode4 = SS._OtherCode4
            _OtherCode5 = SS._OtherCode5
            _OtherCode6 = SS._OtherCode6

        End If

    End Sub

    Public Sub Dispose()
        ' Suspended is set first so recalculation and dependent updates exit at once while the
        ' object is being disposed.
        Suspended = True
        DisposeMe()
    End Sub
    Public Sub Revert()
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' An incomplete slip is deleted while the old company number is still in place.
        DeleteIncompleteSlip()
    End Sub
    Public Sub CompanyNumberChanged2()
        ' Disabling SS keeps the old company's year, province and codes from seeding slips of the
        ' new company.
        SS.Enabled = False
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Checks the slip and replaces bad codes, upper-cases both last names, then applies the year
    ''' default and print names through ScanOneSlip.
    ''' </summary>
    Public Sub InitOneSlip(x As T3Slip, source As String)
        x.FixOneSlip(x)
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper

        x.ScanOneSlip(x)

    End Sub
    ''' <summary>
    ''' A zero year is set to 2012. Print names are then rebuilt on the instance this method is
    ''' called on.
    ''' </summary>
    Public Sub ScanOneSlip(x As T3Slip)
        If x._Year = 0 Then
            x._Year = CInt("2012")
        End If

        PopulatePrintFieldsOnSlip()
    End Sub
    Public Sub FixOneSlip(x As T3Slip)
        x.isValid(True)
    End Sub
    ''' <summary>
    ''' The main recalculation, run on deactivation, page change, paste and after dependent updates.
    ''' It exits early when lose-focus is ignored, when there is no current company, or when either
    ''' this object or the company control is suspended.
    ''' </summary>
    Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub
        If CheckForNoCurrentCompany() Then Exit Sub 'will only run if databases are set up and there is a company in globals
        Dim mTimer As New OurTimer : mTimer.StartTimer() : mTimer.RestartTimer()


        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))


        ' Once any name, address or SIN field has content, a pending "cancel add" status note is
        ' cleared, since the slip is no longer an empty auto-added record.
        If Not blankform() Then
            If AutoAddAtEof Then
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If
        PopulatePrintFieldsOnSlip()
        ' "!@!" marks that no label has been recorded yet, so the first pass records the label
        ' without raising a picklist update.
        If PreviousPickListItem = "!@!" Then
            PreviousPickListItem = GetPickListItemName()
        End If

        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", T3_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' AssociatedSummaryName must be set before the lookup. The new T3Summary only stands in
        ' until it is replaced by the object returned.
        AssociatedSummaryName = "T3SUM"
        Dim sumObj As New T3Summary(True)
        sumObj = GetAssociatedSummaryObject(sumObj)

        ' Status and type are checked and replaced with defaults before redistribution, so
        ' ReDistributeOne and the display work on valid codes.
        isValid(True)
        ReDistributeOne(sumObj, Me)

        If ToBeDisplayed Then SelectFieldsToUse(sumObj)

        If ToBeDisplayed Then
            ' The S-prefixed controls show the summary's distributable totals beside the slip's
            ' own amounts.
            UControlByElmName("SActual_E", "TEXT", FormatMaster(sumObj._DISTActual_E, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("Staxable_E", "TEXT", FormatMaster(sumObj._DISTTaxable_E, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("Scredit_E", "TEXT", FormatMaster(sumObj._DISTCredit_E, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SCapitalGains", "TEXT", FormatMaster(sumObj._DISTCapitalGains, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SCapitalGains_E", "TEXT", FormatMaster(sumObj._DISTCapitalGains_E, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("Sactual", "TEXT", FormatMaster(sumObj._DISTActual, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("Staxable", "TEXT", FormatMaster(sumObj._DISTTaxable, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("Scredit", "TEXT", FormatMaster(sumObj._DISTCredit, BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherIncome", "TEXT", FormatMaster(sumObj._DISTOtherIncome, BoxType.CurrencyBox, "DE"), 1)

            ' Other-box totals are looked up by this slip's code in each slot; an empty or unknown
            ' code shows 0.
            UControlByElmName("SOtherAmount1", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode1), BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherAmount2", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode2), BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherAmount3", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode3), BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherAmount4", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode4), BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherAmount5", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode5), BoxType.CurrencyBox, "DE"), 1)
            UControlByElmName("SOtherAmount6", "TEXT", FormatMaster(getAmountFromSummary(sumObj, _OtherCode6), BoxType.CurrencyBox, "DE"), 1)


            ' With equal distribution each slip gets 100 / count percent, for example 4 slips give
            ' 25 and 3 give 33.333.... The whole company is updated only when this slip's share
            ' differs, using the invariant culture so the SQL always has a "." decimal point.
            If sumObj._DistributeEqually And sumObj._DistributeToSlips And (RecordCount() <> 0) Then
                Dim NewPercent As Double = 100 / RecordCount()
                If _PercentShare <> NewPercent Then
                    _PercentShare = NewPercent
                    Dim sql As String = "update T3 set percentshare = " & NewPercent.ToString(System.Globalization.CultureInfo.InvariantCulture) & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'"
                    DTCrudx.ExecuteSQL(sql, False)
                    CloseAllConnections(False)
                End If
            End If

            ' When the overrides text has changed since load, runs of ",," are reduced to "," in
            ' one pass (",,,," becomes ",,") and the text is written to every slip of the company.
            If _Overrides <> GetOrigValue("_Overrides", OrigValues) Then
                _Overrides = _Overrides.Replace(",,", ",")
                Dim sql As String = "update T3 set OVERRIDES = '" & Replace(_Overrides, "'", "''") & "' where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'"
                DTCrudx.ExecuteSQL(sql, False)
                CloseAllConnections(False)
            End If

        End If

        ' CheckCompanyObject is called before CompanyObject._Name1 is read for the headings on
        ' pages 1 and 2.
        CheckCompanyObject(True)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

        ' The invalid marker shows only when the number is non-empty and passes none of the SIN,
        ' business number and trust checks; a blank number never shows it.
        If (_SIN.Length <> 0) And (Not (IsValidSIN(_SIN) Or IsValidBN(_SIN, False) Or IsValidTrust(_SIN))) Then
            UControlByElmName("INVALIDSIN", "visible", True, -1)
        Else
            UControlByElmName("INVALIDSIN", "visible", False, -1)
        End If

        If ToBeDisplayed Then 'only needed when displayed

            ' For each page the flags for slot one flip between types 1-2 and types 3-5. Slot
            ' two's individual fields get False for type 1, True for type 2 and False for types
            ' 3-5, and Name2 gets the flag of Name1. Other types leave the elements as they were.
            For P = 1 To MaxPageCount
                Select Case _RecType
                    Case "1"
                        HideElementbyElmName("T3NAME1", False, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME1", True, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME1", True, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL1", True, P, "VISIBLE")

                        HideElementbyElmName("T3NAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL2", False, P, "VISIBLE")
                    Case "2"
                        HideElementbyElmName("T3NAME1", False, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME1", True, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME1", True, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL1", True, P, "VISIBLE")

                        HideElementbyElmName("T3NAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME2", True, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME2", True, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL2", True, P, "VISIBLE")
                    Case "3", "4", "5"
                        HideElementbyElmName("T3NAME1", True, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME1", False, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME1", False, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL1", False, P, "VISIBLE")

                        HideElementbyElmName("T3NAME2", True, P, "VISIBLE")
                        HideElementbyElmName("T3LASTNAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3FIRSTNAME2", False, P, "VISIBLE")
                        HideElementbyElmName("T3INITIAL2", False, P, "VISIBLE")
                End Select
            Next
        End If

        ' IsActive is computed after redistribution so it reflects the amounts just pulled from
        ' the summary.
        ScanOneSlip(Me)
        _IsActive = IsActiveSlip()

        ' Records this slip's defaults for the next BeforeAdd.
        SS.Enabled = True
        SS._Prov = _Prov
        SS._Year = _Year
        SS._Country = _Country
        SS._RecType = _RecType
        SS._OtherCode1 = _OtherCode1
        SS._OtherCode2 = _OtherCode2
        SS._OtherCode3 = _OtherCode3
        SS._OtherCode4 = _OtherCode4
        SS._OtherCode5 = _OtherCode5
        SS._OtherCode6 = _OtherCode6

        If ToBeDisplayed Then RefreshDisplay(controlInFocus)
        RaiseEvent DataChangedEvent(TableName, ActionType.change)
        NeedToResetTabStops = False
        ' Writes the recalculated values back to the current row; Deactivated commits them
        ' afterwards.
        UpdateRow(Me)

        myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & mTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Only a T3Summary sender is handled, matched by upper-cased type name. Any change found sets
    ''' SomeThingWasChangedInUDD, which runs a full recalculation before the row is written.
    ''' </summary>
    Public Sub UpdateDependentData(declass As Object, e As ActionType) 'update all fields in slips based on slipsummary object

        Dim MyTimer As New OurTimer : MyTimer.StartTimer() : MyTimer.RestartTimer()
        If CompanyNumberControl.Suspended Or Suspended Then
            myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        myDebugLine("UpDepend", "Unexpected call to UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")
        SomeThingWasChangedInUDD = False

        Dim SummaryName As String = declass.GetType.ToString.ToUpper

        Select Case SummaryName
            Case GetType(T3Summary).ToString.ToUpper

                Dim sumobj As T3Summary = DirectCast(declass, T3Summary)


                If sumobj._DistributeToSlips Then
                    ' With distribution on and no slips, the method leaves before UpdateRow.
                    If RecordCount() = 0 Then Exit Sub
                End If

                ' Switching any of the four distribution mode flags forces a recalculation even
                ' when no amount changes.
                If (sumobj._DistributeToSlips <> sumobj.GetOrigValue("_DistributeToSlips", sumobj.OrigValues)) Or
                        (sumobj._DistributeEqually <> sumobj.GetOrigValue("_DistributeEqually", sumobj.OrigValues)) Or
                        (sumobj._DistributeByPercentage <> sumobj.GetOrigValue("_DistributeByPercentage", sumobj.OrigValues)) Or
                        (sumobj._TotalSummaryFromSlips <> sumobj.GetOrigValue("_TotalSummaryFromSlips", sumobj.OrigValues)) Then
                    SomeThingWasChangedInUDD = True 'one of the fields changed, a recalc is needed
                End If

                If sumobj._DistributeToSlips Then
                    Dim T3AmountTotal As Double = CDec(0)
                    Dim RawSql As String = ""

                    ' Each entry is "slip field|summary field"; only the first two parts are read,
                    ' so the trailing "|" on the credit entry has no effect.
                    Dim NewT3BoxFieldNames As New ArrayList
                    NewT3BoxFieldNames.Add("_Actual|_DistActual")
                    NewT3BoxFieldNames.Add("_Taxable|_DistTaxable")
                    NewT3BoxFieldNames.Add("_Credit|_DistCredit|")
                    NewT3BoxFieldNames.Add("_Actual_E|_DistActual_E")
                    NewT3BoxFieldNames.Add("_Taxable_E|_DistTaxable_E")
                    NewT3BoxFieldNames.Add("_Credit_E|_DistCredit_E")
                    NewT3BoxFieldNames.Add("_CapitalGains|_DistCapitalGains")
                    NewT3BoxFieldNames.Add("_CapitalGains_E|_DistCapitalGains_E")
                    NewT3BoxFieldNames.Add("_OtherIncome|_DistOtherIncome")

                    For Each T3BoxFieldName As String In NewT3BoxFieldNames
                        Dim fieldPair() As String = T3BoxFieldName.Split("|")
                        ' An overridden field is skipped entirely: no in-memory change, no bulk
                        ' SQL, no penny spread.
                        If Not IsOverridden(fieldPair(0)) Then
                            T3AmountTotal = sumobj.GetValueByProperty(fieldPair(1)) * _PercentShare / 100
                            ' Int rounds down toward negative infinity, so a share of 333.333
                            ' becomes 333.33 and -333.333 becomes -333.34.
                            T3AmountTotal = Int(T3AmountTotal * 100) / 100
                            If T3AmountTotal <> GetValueByProperty(fieldPair(0)) Then
                                SomeThingWasChangedInUDD = True
                                SetValueByProperty(fieldPair(0), T3AmountTotal)
                            End If
                            ' Only when the summary amount changed since load is every company
                            ' slip rewritten with the same truncation done in SQL; the column name
                            ' is the slip field without its leading underscore.
                            If sumobj.GetValueByProperty(fieldPair(1)) <> sumobj.GetOrigValue(fieldPair(1), sumobj.OrigValues) Then
                                '*********************************************************************
                                ' We must first set the dist amounts for all the slips, and then set
                                ' the amounts for the first n slips based on the excess dist
                                '*********************************************************************
                                RawSql = "Update T3 set " & fieldPair(0).Substring(1) & " = int(" & Convert.ToString(sumobj.GetValueByProperty(fieldPair(1)), System.Globalization.CultureInfo.InvariantCulture) & " * percentshare / " & "100*100 )/100 where companynumber = '" & Replace(CompanyNumber, "'", "''") & "'"
                                DTCrudx.ExecuteSQL(RawSql, False)
                                CloseAllConnections(False)
                            End If

                            Dim DistTotalMinusSlipTotal As Object = 0

                            ' Truncation leaves the slips short of the total. For example 1000
                            ' over three 33.3333% shares gives 333.33 each, sum 999.99, difference
                            ' 0.01, one cent. The first that many slips by T3_ID each get +0.01,
                            ' and only a positive difference is spread.
                            If sumobj.GetValueByProperty(fieldPair(1)) <> sumobj.GetOrigValue(fieldPair(1), sumobj.OrigValues) Then

                                Dim ds As New DataSet
                                Dim sql As String = "Select sum(" & fieldPair(0).Substring(1) & ")" & " as MyValue from " & TableName & " where companynumber  ='" & Replace(CompanyNumber, "'", "''") & "'"

                                DTMain.CreateDataSet(ds, TableName, sql, ConnectionAction.None)

                                ' This holds the sum of the column over the company's slips; a
                                ' null sum, as with no rows, counts as 0.
                                DistTotalMinusSlipTotal = IfNull(ds.Tables(0).Rows(0)("MyValue"), 0)
                                Dim NumberOfOneCentCredits As Double = RoundCur(sumobj.GetValueByProperty(fieldPair(1)) - DistTotalMinusSlipTotal)
                                '*********************************************************************
                                'There is a difference because of the rounding in the proration.
                                'Now add a penny to each of the slips depending on the difference
                                '*********************************************************************
                                NumberOfOneCentCredits *= 100
                                If NumberOfOneCentCredits > 0 Then
                                    sql = "Update t3 set TextatTop=" & NumberOfOneCentCredits.ToString & ", " & fieldPair(0).Substring(1) &
                                        "=" & fieldPair(0).Substring(1) & " + .01" &
                                        " where t3_id in (select top " & NumberOfOneCentCredits.ToString & " t3_id from T3 where companynumber = '" _
                                        & Replace(CompanyNumber, "'", "''") & "' order by " & "T3_ID)"

                                    DTCrudx.ExecuteSQL(sql, False)
                                    CloseAllConnections(False)
                                    ' This slip may be among those that got a cent, so its value
                                    ' is read back from the database.
                                    SetValueByProperty(fieldPair(0), DLookup(fieldPair(0).Substring(1), "T3", "T3_ID = " & T3_ID.ToString, "MAIN"))
                                End If

                                ' The summary's matching non-distribution field, such as _Actual
                                ' for _DistActual, takes the distributed total.
                                sumobj.SetValueByProperty(fieldPair(0), sumobj.GetValueByProperty(fieldPair(1)))

                            End If
                        End If
                    Next

                    ' Each entry is "summary DIST field|other-box code". The same sixteen codes
                    ' appear in getAmountFromSummary and redistributeALL.
                    Dim NewT3BoxFieldNames2 As New ArrayList
                    NewT3BoxFieldNames2.Add("_DISTLumpSumPension|22")
                    NewT3BoxFieldNames2.Add("_DISTForeignBusIncome|24")
                    NewT3BoxFieldNames2.Add("_DISTForeignNonBusIncome|25")
                    NewT3BoxFieldNames2.Add("_DISTPension60_E|31")
                    NewT3BoxFieldNames2.Add("_DISTForeignBusIncomeTaxPaid|33")
                    NewT3BoxFieldNames2.Add("_DISTForeignNonBusIncomeTaxPaid|34")
                    NewT3BoxFieldNames2.Add("_DISTDeath_E|35")
                    NewT3BoxFieldNames2.Add("_DISTInsurance|37")
                    NewT3BoxFieldNames2.Add("_DISTXII|38")
                    NewT3BoxFieldNames2.Add("_DISTInvestmentCosts|40")
                    NewT3BoxFieldNames2.Add("_DISTInvestmentTaxCredit|41")
                    NewT3BoxFieldNames2.Add("_DISTCostBaseAdjustment|42")
                    NewT3BoxFieldNames2.Add("_DISTOtherCredit|45")
                    NewT3BoxFieldNames2.Add("_DISTPension_E|46")
                    NewT3BoxFieldNames2.Add("_DISTRetiring_E|47")
                    NewT3BoxFieldNames2.Add("_DISTDonations|48")
                    For Each T3BoxFieldName As String In NewT3BoxFieldNames2

                        Dim fieldPair() As String = T3BoxFieldName.Split("|")

                        ' Removing "_DIST" names the summary's plain field, for example
                        ' _DISTInsurance gives _Insurance, which is kept equal to the DIST value.
                        If sumobj.GetValueByProperty(fieldPair(0).Replace("_DIST", "_")) _
                            <> sumobj.GetValueByProperty(fieldPair(0)) Then
                            SomeThingWasChangedInUDD = True
                            sumobj.SetValueByProperty(fieldPair(0).Replace("_DIST", "_"), sumobj.GetValueByProperty(fieldPair(0)))
                        End If

                        Dim myValue As Double = CDbl(sumobj.GetValueByProperty(fieldPair(0)))

                        ' Slips change only when the DIST amount differs from its loaded value.
                        ' The slot comes from getSlipOtherBox, where "0" means all six slots hold
                        ' other codes.
                        If myValue <> sumobj.GetOrigValue(fieldPair(0), sumobj.OrigValues) Then
                            T3AmountTotal = RoundCur(myValue * _PercentShare / 100)
                            Dim OtherCode As Object = getSlipOtherBox(Me, fieldPair(1))
                            If OtherCode <> "0" Then
                                SomeThingWasChangedInUDD = True

                                ' A zero amount frees the slot: code and amount are cleared and
                                ' the slot's entry is removed from the overrides text so the slot
                                ' can be reused.
                                If myValue = 0 Then
                                    SetValueByProperty("_OtherCode" & OtherCode, "")
                                    SetValueByProperty("_OtherAmount" & OtherCode, 0)
                                    _Overrides = _Overrides.Replace("_OtherAmount" & OtherCode, "")

                                Else
                                    ' An overridden slot keeps both its code and its amount.
                                    If Not IsOverridden("_OtherAmount" & OtherCode) Then
                                        SetValueByProperty("_OtherCode" & OtherCode, fieldPair(1))
                                        SetValueByProperty("_OtherAmount" & OtherCode, T3AmountTotal)
                                    End If

                                End If
                            End If

                        End If

                    Next

                End If

        End Select

        ' The recalculation also calls UpdateRow, so a changed row is written twice.
        If SomeThingWasChangedInUDD Then
            DoCalculationsOnThisDataEntryForm("")
        End If

        UpdateRow(Me)
        myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & MyTimer.ElapsedTimeAsString & ")")

    End Sub

    ''' <summary>
    ''' Counts the non-zero DIST fields out of sixteen, now and at load. Only a change in the count
    ''' returns True, so one box going to zero while another becomes non-zero returns False.
    ''' </summary>
    Public Shared Function NumberOfOtherBoxesHasChanged(sumobj As T3Summary) As Boolean
        Dim CurrentNumberOfBoxes As Short = 0
        Dim OldNumberOfBoxes As Short = 0

        If sumobj._DISTLumpSumPension <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTLumpSumPension", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTForeignBusIncome <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTForeignBusIncome", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTForeignNonBusIncome <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTForeignNonBusIncome", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTPension60_E <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTPension60_E", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTForeignBusIncomeTaxPaid <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTForeignBusIncomeTaxPaid", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTForeignNonBusIncomeTaxPaid <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTForeignNonBusIncomeTaxPaid", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTDeath_E <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTDeath_E", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTInsurance <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTInsurance", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTXII <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTXII", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTInvestmentCosts <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTInvestmentCosts", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTInvestmentTaxCredit <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTInvestmentTaxCredit", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTCostBaseAdjustment <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTCostBaseAdjustment", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTOtherCredit <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTOtherCredit", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTPension_E <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTPension_E", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If

        If sumobj._DISTRetiring_E <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTRetiring_E", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If sumobj._DISTDonations <> 0 Then
            CurrentNumberOfBoxes += 1
        End If

        If sumobj.GetOrigValue("_DISTDonations", sumobj.OrigValues) <> 0 Then
            OldNumberOfBoxes += 1
        End If


        If CurrentNumberOfBoxes <> OldNumberOfBoxes Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The code is trimmed before matching. An empty code or one outside the sixteen listed codes
    ''' gives 0.
    ''' </summary>
    Public Function getAmountFromSummary(sumobj As T3Summary, code As String) As Double
        If code = "" Then Return 0
        Select Case code.Trim
            Case "22"
                Return sumobj._DISTLumpSumPension
            Case "24"
                Return sumobj._DISTForeignBusIncome
            Case "25"
                Return sumobj._DISTForeignNonBusIncome
            Case "31"
                Return sumobj._DISTPension60_E
            Case "33"
                Return sumobj._DISTForeignBusIncomeTaxPaid
            Case "34"
                Return sumobj._DISTForeignNonBusIncomeTaxPaid
            Case "35"
                Return sumobj._DISTDeath_E
            Case "37"
                Return sumobj._DISTInsurance
            Case "38"
                Return sumobj._DISTXII
            Case "40"
                Return sumobj._DISTInvestmentCosts
            Case "41"
                Return sumobj._DISTInvestmentTaxCredit
            Case "42"
                Return sumobj._DISTCostBaseAdjustment
            Case "45"
                Return sumobj._DISTOtherCredit
            Case "46"
                Return sumobj._DISTPension_E
            Case "47"
                Return sumobj._DISTRetiring_E
            Case "48"
                Return sumobj._DISTDonations
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Gives the column name of the first slot whose trimmed code equals Code, or "_ZERO_". Code
    ''' itself is not trimmed, and unlike getSlipOtherBox no empty slot is chosen.
    ''' </summary>
    Public Shared Function GetOtherBox(T3 As T3Slip, Code As String) As String
        If T3._OtherCode1.Trim = Code Then Return "OtherAmount1"
        If T3._OtherCode2.Trim = Code Then Return "OtherAmount2"
        If T3._OtherCode3.Trim = Code Then Return "OtherAmount3"
        If T3._OtherCode4.Trim = Code Then Return "OtherAmount4"
        If T3._OtherCode5.Trim = Code Then Return "OtherAmount5"
        If T3._OtherCode6.Trim = Code Then Return "OtherAmount6"
        Return "_ZERO_"
    End Function


    ''' <summary>
    ''' Rewrites every slip of the company in three UPDATE statements, in order: main boxes by
    ''' percentshare, then clearing of the other-box slots, then the other boxes. Which fields count
    ''' as overridden is read from the t3 instance passed in and applied to all slips.
    ''' </summary>
    Public Shared Function redistributeALL(sumobj As T3Summary, t3 As T3Slip) As String

        If sumobj._DistributeToSlips Then
            If t3.RecordCount() = 0 Then Return ""

            ' The English US culture makes Double.ToString emit "." decimals inside the SQL. The
            ' user culture is restored at the end whether or not distribution ran.
            SetCultureToEnglishUS()

            Dim sql As String = ""
            Dim FieldValue As String = ""
            Dim fieldsToUpdate As New ArrayList

            ' SQL Round to 2 places is used here, where UpdateDependentData truncates with Int.
            If Not t3.IsOverridden("_Actual_E") Then fieldsToUpdate.Add("Actual_E = Round(" & sumobj._DISTActual_E.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_Taxable_E") Then fieldsToUpdate.Add("Taxable_E = Round(" & sumobj._DISTTaxable_E.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_Credit_E") Then fieldsToUpdate.Add("Credit_E = Round(" & sumobj._DISTCredit_E.ToString & " * percentshare/100,2)")

            If Not t3.IsOverridden("_Actual") Then fieldsToUpdate.Add("Actual = Round(" & sumobj._DISTActual.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_Taxable") Then fieldsToUpdate.Add("Taxable = Round(" & sumobj._DISTTaxable.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_Credit") Then fieldsToUpdate.Add("Credit = Round(" & sumobj._DISTCredit.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_capitalgains") Then fieldsToUpdate.Add("capitalgains = Round(" & sumobj._DISTCapitalGains.ToString & " * percentshare/100,2)")
            If Not t3.IsOverridden("_capitalgains_E") Then fieldsToUpdate.Add("capitalgains_E = Round(" & sumobj._DISTCapitalGains_E.ToString & " * percentshare/100,2)")

            If Not t3.IsOverridden("_OtherIncome") Then fieldsToUpdate.Add("OtherIncome = Round(" & sumobj._DISTOtherIncome.ToString & " * percentshare/100,2)")

            sql = "update t3 set "
            FieldValue = ""
            For Each fieldAndValue In fieldsToUpdate
                sql += FieldValue & fieldAndValue
                FieldValue = ", "
            Next
            sql += " where companynumber = '" & Replace(sumobj.CompanyNumber, "'", "''") & "'"
            ' A statement is run only when at least one field was added; otherwise the built text
            ' is dropped.
            If fieldsToUpdate.Count <> 0 Then t3.DTCrudx.ExecuteSQL(sql, False)
            '************************
            '  OTHER AMOUNT BOXES
            '************************
            fieldsToUpdate = New ArrayList
            If Not t3.IsOverridden("_OtherAmount1") Then fieldsToUpdate.Add("OtherAmount1 = 0")
            If Not t3.IsOverridden("_OtherAmount1") Then fieldsToUpdate.Add("OtherCode1 = ''")
            If Not t3.IsOverridden("_OtherAmount2") Then fieldsToUpdate.Add("OtherAmount2 = 0")
            If Not t3.IsOverridden("_OtherAmount2") Then fieldsToUpdate.Add("OtherCode2 = ''")
            If Not t3.IsOverridden("_OtherAmount3") Then fieldsToUpdate.Add("OtherAmount3 = 0")
            If Not t3.IsOverridden("_OtherAmount3") Then fieldsToUpdate.Add("OtherCode3 = ''")
            If Not t3.IsOverridden("_OtherAmount4") Then fieldsToUpdate.Add("OtherAmount4 = 0")
            If Not t3.IsOverridden("_OtherAmount4") Then fieldsToUpdate.Add("OtherCode4 = ''")
            If Not t3.IsOverridden("_OtherAmount5") Then fieldsToUpdate.Add("OtherAmount5 = 0")
            If Not t3.IsOverridden("_OtherAmount5") Then fieldsToUpdate.Add("OtherCode5 = ''")
            If Not t3.IsOverridden("_OtherAmount6") Then fieldsToUpdate.Add("OtherAmount6 = 0")
            If Not t3.IsOverridden("_OtherAmount6") Then fieldsToUpdate.Add("OtherCode6 = ''")
            ' For slot 1 only, an overridden slot whose code now has a zero summary total is
            ' cleared in both memory and the database, and its override is turned off.
            If t3.IsOverridden("_OtherAmount1") And t3._OtherCode1 <> "" Then
                If t3.getAmountFromSummary(sumobj, t3._OtherCode1) <> 0 Then
                Else
                    fieldsToUpdate.Add("OtherAmount1 = 0")
                    fieldsToUpdate.Add("OtherCode1 = ''")
                    t3._OtherCode1 = ""
                    t3._OtherAmount1 = 0
                    t3.Override("OFF", "_OTHERAMOUNT1")
                End If

            End If

            '**************************************
            sql = "update t3 set "
            FieldValue = ""
            For Each fieldAndValue In fieldsToUpdate
                sql += FieldValue & fieldAndValue
                FieldValue = ", "
            Next
            sql += " where companynumber = '" & Replace(sumobj.CompanyNumber, "'", "''") & "'"
            If fieldsToUpdate.Count <> 0 Then t3.DTCrudx.ExecuteSQL(sql, False)
            '************************
            t3.DTCrudx.CloseConnection()

            ' The slot for each code is chosen from t3's in-memory codes, which the clearing step
            ' above leaves as they were except in the slot 1 case. Each chosen code is written
            ' back to t3 so the next code finds the following free slot.
            Dim NewT3BoxFieldNames As New ArrayList
            NewT3BoxFieldNames.Add("22")
            NewT3BoxFieldNames.Add("24")
            NewT3BoxFieldNames.Add("25")
            NewT3BoxFieldNames.Add("31")
            NewT3BoxFieldNames.Add("33")
            NewT3BoxFieldNames.Add("34")
            NewT3BoxFieldNames.Add("35")
            NewT3BoxFieldNames.Add("37")
            NewT3BoxFieldNames.Add("38")
            NewT3BoxFieldNames.Add("40")
            NewT3BoxFieldNames.Add("41")
            NewT3BoxFieldNames.Add("42")
            NewT3BoxFieldNames.Add("45")
            NewT3BoxFieldNames.Add("46")
            NewT3BoxFieldNames.Add("47")
            NewT3BoxFieldNames.Add("48")
            fieldsToUpdate = New ArrayList

            For Each T3BoxFieldName As String In NewT3BoxFieldNames

                If t3.getAmountFromSummary(sumobj, T3BoxFieldName) <> 0 Then
                    Dim OtherCode As Object = t3.getSlipOtherBox(t3, T3BoxFieldName)
                    If OtherCode <> "0" Then
                        ' The amount is skipped for an overridden slot, but the code column is
                        ' still written.
                        If Not t3.IsOverridden("_OtherAmount" & OtherCode) Then fieldsToUpdate.Add("OtherAmount" & OtherCode & " = Round(" & t3.getAmountFromSummary(sumobj, T3BoxFieldName).ToString & " * percentshare/100,2)")
                        fieldsToUpdate.Add("OtherCode" & OtherCode & " = '" & T3BoxFieldName & "'")
                        t3.SetValueByProperty("_OtherCode" & OtherCode, T3BoxFieldName)
                    End If
                End If
            Next
            '*****************
            fieldsToUpdate.Add("Overrides = '" & Replace(t3._Overrides, "'", "''") & "'")
            sql = "update t3 set "
            FieldValue = ""
            For Each fieldAndValue In fieldsToUpdate
                sql += FieldValue & fieldAndValue
                FieldValue = ", "
            Next
            sql += " where companynumber = '" & Replace(sumobj.CompanyNumber, "'", "''") & "'"
            If fieldsToUpdate.Count <> 0 Then t3.DTCrudx.ExecuteSQL(sql, False)
            '********************

            t3.DTCrudx.CloseConnection()

        End If

        SetCultureToUser()
        Return "" ' Return a balance error message
    End Function
    ''' <summary>
    ''' The in-memory counterpart of redistributeALL for one slip, using RoundCur on each share.
    ''' Other-box slots without a code are left alone, and nothing is written here; the caller's
    ''' UpdateRow saves the result.
    ''' </summary>
    Public Shared Sub ReDistributeOne(sumobj As T3Summary, t3 As T3Slip)

        If sumobj._DistributeToSlips Then
            If t3.RecordCount() = 0 Then Exit Sub

            If Not t3.IsOverridden("_Actual_E") Then t3._Actual_E = RoundCur(CDbl(sumobj._DISTActual_E) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_Taxable_E") Then t3._Taxable_E = RoundCur(CDbl(sumobj._DISTTaxable_E) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_Credit_E") Then t3._Credit_E = RoundCur(CDbl(sumobj._DISTCredit_E) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_Actual") Then t3._Actual = RoundCur(CDbl(sumobj._DISTActual) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_Taxable") Then t3._Taxable = RoundCur(CDbl(sumobj._DISTTaxable) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_Credit") Then t3._Credit = RoundCur(CDbl(sumobj._DISTCredit) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_OtherIncome") Then t3._OtherIncome = RoundCur(CDbl(sumobj._DISTOtherIncome) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_CapitalGains") Then t3._CapitalGains = RoundCur(CDbl(sumobj._DISTCapitalGains) * t3._PercentShare / 100)
            If Not t3.IsOverridden("_CapitalGains_E") Then t3._CapitalGains_E = RoundCur(CDbl(sumobj._DISTCapitalGains_E) * t3._PercentShare / 100)

            If t3._OtherCode1 <> "" Then
                If Not t3.IsOverridden("_OtherAmount1") Then t3._OtherAmount1 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode1) * t3._PercentShare / 100)
            End If
            If t3._OtherCode2 <> "" Then
                If Not t3.IsOverridden("_OtherAmount2") Then t3._OtherAmount2 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode2) * t3._PercentShare / 100)
            End If
            If t3._OtherCode3 <> "" Then
                If Not t3.IsOverridden("_OtherAmount3") Then t3._OtherAmount3 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode3) * t3._PercentShare / 100)
            End If
            If t3._OtherCode4 <> "" Then
                If Not t3.IsOverridden("_OtherAmount4") Then t3._OtherAmount4 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode4) * t3._PercentShare / 100)
            End If
            If t3._OtherCode5 <> "" Then
                If Not t3.IsOverridden("_OtherAmount5") Then t3._OtherAmount5 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode5) * t3._PercentShare / 100)
            End If
            If t3._OtherCode6 <> "" Then
                If Not t3.IsOverridden("_OtherAmount6") Then t3._OtherAmount6 = RoundCur(t3.getAmountFromSummary(sumobj, t3._OtherCode6) * t3._PercentShare / 100)
            End If

        End If

    End Sub

    ''' <summary>
    ''' An exact, untrimmed match on any slot wins first, then the first blank slot. With codes
    ''' "22", "", "24", boxID "24" gives "3" and "41" gives "2". When no slot matches and none is
    ''' blank the result is "0".
    ''' </summary>
    Public Function getSlipOtherBox(x As T3Slip, boxID As String) As String
        If x._OtherCode1 = boxID Then
            Return "1"
        ElseIf x._OtherCode2 = boxID Then
            Return "2"
        ElseIf x._OtherCode3 = boxID Then
            Return "3"
        ElseIf x._OtherCode4 = boxID Then
            Return "4"
        ElseIf x._OtherCode5 = boxID Then
            Return "5"
        ElseIf x._OtherCode6 = boxID Then
            Return "6"
        ElseIf x._OtherCode1.Trim = "" Then
            Return "1"
        ElseIf x._OtherCode2.Trim = "" Then
            Return "2"
        ElseIf x._OtherCode3.Trim = "" Then
            Return "3"
        ElseIf x._OtherCode4.Trim = "" Then
            Return "4"
        ElseIf x._OtherCode5.Trim = "" Then
            Return "5"
        ElseIf x._OtherCode6.Trim = "" Then
            Return "6"
        Else
            Return "0"
        End If
    End Function


    ''' <summary>
    ''' The fifteen fields on this list are the ones distribution can drive.
    ''' </summary>
    Public Sub SelectFieldsToUse(sumObj As T3Summary)
        Dim DistributableListOfFields As New ArrayList
        DistributableListOfFields.Add("actual_E")
        DistributableListOfFields.Add("taxable_E")
        DistributableListOfFields.Add("credit_E")
        DistributableListOfFields.Add("CapitalGains")
        DistributableListOfFields.Add("CapitalGains_E")
        DistributableListOfFields.Add("actual")
        DistributableListOfFields.Add("taxable")
        DistributableListOfFields.Add("credit")
        DistributableListOfFields.Add("OtherIncome")

        DistributableListOfFields.Add("OtherAmount1")
        DistributableListOfFields.Add("OtherAmount2")
        DistributableListOfFields.Add("OtherAmount3")
        DistributableListOfFields.Add("OtherAmount4")
        DistributableListOfFields.Add("OtherAmount5")
        DistributableListOfFields.Add("OtherAmount6")

        Dim IsDistributabe As Boolean = False

        ' When totals are built from slips, all overrides are dropped and each field on page 1
        ' gets READONLY set to False.
        If sumObj._TotalSummaryFromSlips Then
            IsDistributabe = False
            OverridableFields.Clear()
            _Overrides = ""
            For Each distributableField In DistributableListOfFields
                UControlByElmName(distributableField, "READONLY", IsDistributabe, 1)
            Next
        End If
        ' When distributing, every field on the list becomes overridable; this block runs after
        ' the one above, so distribution wins when both flags are set.
        If sumObj._DistributeToSlips Then
            IsDistributabe = True
            OverridableFields.Clear()
            For Each distributableField In DistributableListOfFields
                If Not distributableField.ToUpper.StartsWith("OTHERCODE") Then
                    OverridableFields.Add("_" & distributableField)
                End If
            Next
        End If
        UControlByElmName("DistTitle1", "VISIBLE", sumObj._DistributeToSlips, -1)
        UControlByElmName("DistTitle2", "VISIBLE", sumObj._DistributeToSlips, -1)
        UControlByElmName("DistTitle3", "VISIBLE", sumObj._DistributeToSlips, -1)

        ' The X- and S-prefixed elements on page 1 get the distributable flag, which stays False
        ' when the summary is not distributing.
        For Each distributableField In DistributableListOfFields
            If Not distributableField.ToUpper.StartsWith("OTHERCODE") Then
                HideElementbyElmName("X" & distributableField, IsDistributabe, 1, "VISIBLE")
            End If
            If Not distributableField.ToUpper.StartsWith("OTHERCODE") Then
                HideElementbyElmName("S" & distributableField, IsDistributabe, 1, "VISIBLE")
            End If

        Next

    End Sub

    Public Sub Activated(declass As Object)
        ' One activation is skipped after focus was set aside, and the flag is cleared so the next
        ' activation proceeds.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False
            Exit Sub
        End If
        If CheckForNoCurrentCompany() Then Exit Sub 'will only run if databases are set up and there is a company in globals

        UpdatePositionIndicator("")
        ProgrammersModeStatusMessage()

        ' Reloads from the database so changes made meanwhile by other forms or bulk updates
        ' appear.
        If DataLoadedInClass Then RefreshFromDatabase()
    End Sub
    Public Sub Deactivated(declass As Object)
        ClearPositionIndicator()
        ' Recalculation runs before the commit so the committed row holds the recalculated values.
        DoCalculationsOnThisDataEntryForm("")
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Closing()
        ' FormIsClosing is set before the commit and the delete; AfterDelete checks it so closing
        ' does not show the no-more-slips message or raise a second close request.
        FormIsClosing = True
        CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub
    Public Sub BeforeNavigate()
        CommitTaxSlipConnectionP(False)
    End Sub
    Public Sub Opening()
        ' The first slip added after opening gets plain defaults rather than values from an
        ' earlier session.
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub
    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.add)
    End Sub
    Public Sub BeforeAdd()
        InitFields()
        InitFieldsDef()
    End Sub
    Public Sub BeforeDelete()
        RaiseEvent DataChangedEvent(TableName, ActionType.delete)
    End Sub
    Public Sub AfterDelete()
        ' When the last slip is removed during normal use, the user is told and the host is asked
        ' to close the form; closing and company changes are excluded.
        If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberChanging Then
            ShowMessageBox(TextNoMoreSlips, "")
            RaiseEvent CloseRequestedEvent(Me)
        End If
    End Sub
    Public Sub PageChanging()
        DoCalculationsOnThisDataEntryForm("") 'do calc before changing pages in multi page form
    End Sub
    Public Sub FlipForm()
    End Sub

    ''' <summary>
    ''' The slip counts as blank when all thirteen name, address, SIN, city and postal fields
    ''' together are empty or whitespace.
    ''' </summary>
    Private Function blankform() As Boolean
        Dim checkstring As String = _FirstName1 & _LastName1 & _Initial1 & _FirstName2 & _LastName2 & _Initial2 & _Name1 & _Name2 & _Address1 & _Address2 & _SIN & _City & _Postal

        If checkstring.Trim.Length = 0 Then
            Return True
        End If

        Return False
    End Function
    Public Overrides Sub CopyAddress()
        ' AddressSnapshot is shared storage; Clear runs first so no field from an earlier copy
        ' remains.
        AddressSnapshot.Clear()
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.Name1 = _Name1
        AddressSnapshot.Name2 = _Name2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub
    Public Overrides Sub PasteAddress()
        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _Name1 = AddressSnapshot.Name1
        _Name2 = AddressSnapshot.Name2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country

        ' Recalculation rebuilds the print names and picklist label from the pasted names.
        DoCalculationsOnThisDataEntryForm("")
    End Sub
    ''' <summary>
    ''' Holds the defaults carried from one slip to the next; Enabled tells InitFieldsDef whether
    ''' the values are current.
    ''' </summary>
    Private Structure Snapshot
        Public Enabled As Boolean
        Public _Year As Integer
        Public _Prov As String
        Public _Country As String
        Public _RecType As String
        Public _OtherCode1 As String
        Public _OtherCode2 As String
        Public _OtherCode3 As String
        Public _OtherCode4 As String
        Public _OtherCode5 As String
        Public _OtherCode6 As String
    End Structure

    Private SS As Snapshot

    Public Sub CodeBlock3(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("T3RET", 1, -1)
    End Sub

    Public Sub CodeBlock7(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("TrustSetup", 1, -1)
    End Sub

    Public Sub CodeBlock9(sender As System.Object, e As System.EventArgs)
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(sender As System.Object, e As System.EventArgs)
        OpenFormRequest("T3SUM", 1, -1)
    End Sub

    ''' <summary>
    ''' The sender's Tag is "FORM.FIELD" or "FORM.FIELD.N"; for example "T3SUM.Actual" opens T3SUM
    ''' slip 1 and focuses its "_ACTUAL" control. Focus moves only for T3SUM and COMPANY, and any
    ''' error, such as a tag without a dot, a non-numeric N or a missing control, shows one message.
    ''' </summary>
    Public Sub CodeBlock14(sender As System.Object, e As System.EventArgs)
        Try
            Dim x As Array
            x = Split(sender.Tag, ".")

            Dim tagFrm As String = x(0).ToString.ToUpper
            Dim tagFld As String = x(1).ToString.ToUpper

            If Not tagFld.StartsWith("_") Then tagFld = "_" & tagFld
            Dim Slipnumber As Integer
            If x.Length = 3 Then
                Slipnumber = x(2)
            Else
                Slipnumber = 1
            End If
            OpenFormRequest(tagFrm, Slipnumber, -1)
            If tagFrm = "T3SUM" Then
                Dim summaryObject As New T3Summary(True)
                summaryObject = DirectCast(GetAssociatedDeClass(tagFrm), T3Summary)
                Dim ControlInFocus As Control = summaryObject.GControl(tagFld)
                ControlInFocus.Focus()
            ElseIf tagFrm = "COMPANY" Then
                Dim CompanyObject As New Company(True)
                CompanyObject = DirectCast(GetAssociatedDeClass(tagFrm), Company)
                Dim ControlInFocus As Control = CompanyObject.GControl(tagFld)
                ControlInFocus.Focus()
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
        End Try
    End Sub
End Class
