' Implements one slip record of the "R3" table, titled "RL-3 Slip", keyed by company number and
' R3_ID, and drives its data-entry form. DoCalculationsOnThisDataEntryForm is the central pass: it
' builds print names, validates list fields, adjusts which controls are visible, recalculates
' taxable amount, credit and active flag through ScanOneSlip, stores a snapshot used as defaults
' for the next new slip, and saves the row. GetLinkedSlip pairs each slip with a T5Slip through
' guid fields held on both sides. UpdateDependentData reacts when that T5 changes or is deleted.
' Form events such as Activated, Closing, BeforeAdd and AfterDelete keep the connection committed
' and the pick list current.
Imports Common

''' <summary>
''' Field values such as _Name1, _ActualR3 and _SlipGuid come from the inherited R3_Slip_Fields;
''' this class adds the calculations, validation, linking and form behaviour around them.
''' </summary>
Public Class R3Slip : Inherits R3_Slip_Fields

#Region "CUSTOMCODE"
#Region "data definitions"
    'This section should contain data definitions that we can't include in the ER
    Private Structure Snapshot
        ''' <summary>
        ''' Enabled gates the snapshot. InitFieldsDef copies the other members into a new slip only
        ''' while it is True. Opening and CompanyNumberChanged2 set it to False; each displayed
        ''' recalculation sets it to True.
        ''' </summary>
        Dim Enabled As Boolean
        Dim _RecTypeR3 As String
        ''' <summary>
        ''' Tax year is kept as text here: DoCalculationsOnThisDataEntryForm stores it with CStr,
        ''' and InitFieldsDef converts it back with CInt.
        ''' </summary>
        Dim _TaxYear As String
        Dim _Prov As String
        Dim _country As String
        Dim _FirstIndividual As Boolean
        Dim _SecondIndividual As Boolean
    End Structure
    ''' <summary>
    ''' Filled from the slip on screen at the end of every displayed recalculation, so consecutive
    ''' new slips inherit recipient type, tax year, province, country and the two individual flags.
    ''' </summary>
    Private SS As Snapshot
    ''' <summary>
    ''' Cached T5 partner. GetLinkedSlip trusts it only while its _R3SlipGuid still equals this
    ''' slip's _SlipGuid. UpdateDependentData clears it when the T5 drops its link.
    ''' </summary>
    Public LinkedT5Slip As T5Slip
    ''' <summary>
    ''' Reset to "X" whenever the company number changes.
    ''' </summary>
    Public LinkingMethod As String = "X"

    ''' <summary>
    ''' Raised with an Add action from AfterAdd, a Delete action from BeforeDelete, and a Fill
    ''' action at the end of every recalculation.
    ''' </summary>
    Public Event DataChangedEvent(ByVal tableName As String, ByVal e As ActionType)
    Public Event CloseRequestedEvent(ByVal sender As Object)
    ''' <summary>
    ''' Raised with mode "U", the slip's R3_ID and the new display text when the pick-list name of
    ''' the current slip changes.
    ''' </summary>
    Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
    Public Event LoadPicklistEvent()
#End Region

#Region "Initialization"
    ''' <summary>
    ''' isDirect True builds a hidden worker instance: there is no auto-add at end of file and no
    ''' add handlers, and it uses the Normal connection with DTMain. Otherwise the displayed form
    ''' uses the "P" connection with DTMainP, enables the pick list, and registers R3SUM and T5 as
    ''' related forms. In both branches InitFields runs after the form flags are set.
    ''' </summary>
    Public Sub New(Optional ByVal isDirect As Boolean = False)
        ' put any initialization you want to be performed each time the class is instantiated in this section.
        TableName = "R3"
        ' Two keys: rows are identified by CompanyNumber together with the identity column R3_ID.
        KeyCount = 2
        Key1Name = "CompanyNumber"
        Key2Name = "R3_ID"
        IdentityField = "R3_ID"

        FormTitle = "RL-3 Slip"
        AssociatedForms.Clear()
        If isDirect Then
            AutoAddAtEof = False
            ToBeDisplayed = False
            InitFields()
            DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
            DTCrudx = DT.DataAccessInterface.DTMain
        Else
            CustomTabStops = True
            UseBackgroundWorkerOnUpdate = True
            AutoAddAtEof = True
            CanHavePickList = True
            ' Setup2 is given these names and builds a hidden class for each one, so any name
            ' added here also needs a branch there.
            AssociatedForms.Add("R3SUM")
            AssociatedForms.Add("T5")
            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            InitFields()
            ' BeforeAdd resets the fields to defaults before a new record is shown; AfterAdd
            ' announces the new record through DataChangedEvent.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd
        End If
        ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
    End Sub

    Public Sub Setup()
        ' Binds this instance to the company currently selected in the application.
        CompanyNumber = CurrentCompanyNumber
    End Sub

    Public Sub Setup2(ByVal deDriver As Object, ByVal relatedFormName As String)
        ' deDriver is late-bound, so Add and AddEventHandlersForHiddenClasses are resolved at run
        ' time. Names other than "R3SUM" and "T5" add nothing.
        If relatedFormName = "R3SUM" Then deDriver.Add(New R3Summary(True, False))
        If relatedFormName = "T5" Then
            Dim T5a As New T5Slip(True)
            T5a.AssociatedForms.Add("T5SUM") ' So it doesn't create a connection.
            deDriver.Add(T5a)
            ' The hidden T5 gets the driver's event handlers, so its changes reach
            ' UpdateDependentData of this class even though no T5 form is shown.
            deDriver.AddEventHandlersForHiddenClasses(T5a)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing; the argument is ignored.
    ''' </summary>
    Public Sub Setup3(ByVal x As Object)
    End Sub
#End Region

    ''' <summary>
    ''' Builds the printable name lines from the recipient type and maps the report code to a slip
    ''' status. For example, type "1" with last name "DOE", first name "JANE" and initial "Q" gives
    ''' "DOE, JANE Q". Types "6" and "7" match no case, so their print names keep whatever value
    ''' they already had.
    ''' </summary>
    Public Sub PopulatePrintFieldsOnSlip()

        Select Case _RecTypeR3
            Case "1"
                _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                _Name2ToPrint = ""
            Case "2"
                ' Type 2 lets each line be either a personal name (last, first, initial) or the
                ' free-text name line, chosen by that line's individual flag.
                If _FirstIndividual Then
                    _Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & " " & _Initial1
                Else
                    _Name1ToPrint = Trim(_Name1)
                End If
                If _SecondIndividual Then
                    _Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & " " & _Initial2
                Else
                    _Name2ToPrint = Trim(_Name2)
                End If
            ' Types 3 to 5 always print the two free-text name lines and never a second
            ' individual, so the flag is forced off for the form layout as well.
            Case "3", "4", "5"
                _SecondIndividual = False
                _Name1ToPrint = _Name1.Trim
                _Name2ToPrint = _Name2.Trim
        End Select

        ' An entirely empty personal name formats as ",  ", which trims to "," and is cleared
        ' here. A lone initial such as "Q" gives ",  Q", which is kept.
        If _Name1ToPrint.Trim = "," Then _Name1ToPrint = ""
        If _Name2ToPrint.Trim = "," Then _Name2ToPrint = ""

        ' "R" gives status "O", "A" gives "A", and "D" gives "C". Any other code leaves
        ' _SlipStatus unchanged, and isValid later turns the status into its display text.
        Select Case _ReportCodeR3
            Case "R"
                _SlipStatus = "O"
            Case "A"
                _SlipStatus = "A"
            Case "D"
                _SlipStatus = "C"
        End Select

    End Sub

    ''' <summary>
    ''' Null inputs become 0. The first amount is multiplied by the G factor when isPreMar24 is
    ''' True, otherwise by the R factor. The second amount is multiplied by the E factor. Each
    ''' product is rounded by RoundCur before the two are added, so the result can differ by a cent
    ''' from rounding the sum. ScanOneSlip omits isPreMar24, so it always uses the R factor.
    ''' </summary>
    Public Function CalcR3Taxable(ByVal r3Actual As Object, ByVal r3ActualE As Object, Optional ByVal isPreMar24 As Boolean = False) As Decimal
        r3Actual = IfNull(r3Actual, 0)
        r3ActualE = IfNull(r3ActualE, 0)
        Return RoundCur(r3Actual * IIf(isPreMar24, R3GrossUpG, R3GrossUpR)) + RoundCur(r3ActualE * R3GrossUpE)
    End Function

    ''' <summary>
    ''' Same shape as CalcR3Taxable, but with the tax-credit factors: G or R for the first amount
    ''' depending on isPreMar24, and E for the second, each product rounded separately.
    ''' </summary>
    Public Function CalcR3TaxCredit(ByVal r3Actual As Object, ByVal r3ActualE As Object, Optional ByVal isPreMar24 As Boolean = False) As Decimal
        r3Actual = IfNull(r3Actual, 0)
        r3ActualE = IfNull(r3ActualE, 0)
        Return RoundCur(r3Actual * IIf(isPreMar24, R3TCFactorG, R3TCFactorR)) + RoundCur(r3ActualE * R3TCFactorE)
    End Function

    ''' <summary>
    ''' Active means the sum of the eleven amount fields is not zero. Because the fields are summed,
    ''' 100 in one box and -100 in another make the slip inactive.
    ''' </summary>
    Public Function IsActiveSlip() As Boolean
        Return _ActualR3 _
            + _ActualR3_E _
            + _TaxableR3 _
            + _CreditR3 _
            + _InterestR3 _
            + _CapGainsR3 _
            + _OtherR3 _
            + _ForIncR3 _
            + _ForTaxR3 _
            + _RoyaltiesR3 _
            + _AccruedR3 <> 0
    End Function

    Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
        Dim mySQL As String
        ' The SQL condition mirrors IsActiveSlip field for field, so the per-slip flag and the
        ' bulk update agree only while both lists stay the same.
        mySQL = "ActualR3 + ActualR3_E + TaxableR3 + CreditR3 + InterestR3 + CapGainsR3 + OtherR3 + ForIncR3 + ForTaxR3 + " & _
            "RoyaltiesR3 + AccruedR3 <> 0"
        ' Applies the condition to every R3 row of the company and writes the result to the
        ' IsActive column.
        SetIsActiveForAllSlips_Code("R3", companyNumber, mySQL, initMode, "IsActive", "R3")
        ' Callers running several table updates in a row can pass leaveConnectionOpen to keep the
        ' "P" connection for the next one.
        If Not leaveConnectionOpen Then DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' Checks recipient type and report code against their lists. Without FixIfInvalid it returns
    ''' False at the first bad value. With it, FixInvalid supplies a replacement whose default is
    ''' "1" or "R", and the method goes on to return True.
    ''' </summary>
    Public Function isValid(Optional ByVal FixIfInvalid As Boolean = False) As Boolean

        If Not (Lists.IsValidListItem(_RecTypeR3, "R3RECIPIENTTYPE")) Then
            If FixIfInvalid Then
                _RecTypeR3 = CStr(FixInvalid("_RECTYPER3", "R3RECIPIENTTYPE", "1"))
            Else
                Return False
            End If
        End If

        If Not (Lists.IsValidListItem(_ReportCodeR3, "SLIPSTATUSRL")) Then
            If FixIfInvalid Then
                _ReportCodeR3 = CStr(FixInvalid("_REPORTCODER3", "SLIPSTATUSRL", "R"))
            Else
                Return False
            End If
        End If

        ' Need to detect cancelled or amended duplicated slips.
        Select Case _SlipStatus
            ' The text follows _SlipStatus, which PopulatePrintFieldsOnSlip derives from the
            ' report code. DoCalculationsOnThisDataEntryForm runs that first, so the text matches
            ' the current code.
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
    ''' Finds the T5 whose R3SlipGuid equals this slip's guid, using in turn the cache, the open T5
    ''' class's current record, and a search of all T5 rows. It creates a T5 when none is found and
    ''' createIfMissing is set. It returns Nothing when no T5 is found and none is created.
    ''' </summary>
    Public Function GetLinkedSlip(Optional ByVal createIfMissing As Boolean = True) As T5Slip
        ' returns the T5 linked to "me"
        Dim myReturn As T5Slip = Nothing
        Dim myT5 As T5Slip

        ' A slip without a guid gets one and is saved at once, so any T5 created below can point
        ' to it. The cache is dropped because no T5 can yet reference the new guid.
        If _SlipGuid = "" Then
            _SlipGuid = Guid.NewGuid.ToString
            UpdateRow()
            LinkedT5Slip = Nothing
            myReturn = Nothing
        End If

        ' Links okay.
        If LinkedT5Slip IsNot Nothing Then
            ' Cheapest path: the cached T5 is still paired with this slip.
            If _SlipGuid = LinkedT5Slip._R3SlipGuid Then
                myReturn = LinkedT5Slip
                Return myReturn
            End If
        End If

        ' links need to be established.
        ' The only test is that T5 linked from the RL-3 slipguid should match the
        ' T5slipguid.
        myT5 = GetAssociatedDeClass("T5")
        ' With no T5 class open, a hidden T5 on the "P" connection is built and loaded with this
        ' company's T5 data, so FindFirst below has rows to search.
        If myT5 Is Nothing Then
            myT5 = New T5Slip(True) ' So that the LinkedT5Slip.Recordcount calc works.
            ' see .GotRecordCount override. The data hasn't
            ' been loaded yet at the start.
            myT5.USEDTMAINP()
            myT5.CompanyNumber = CompanyNumber
            myT5.RefreshMasterDataSet(False)
            myT5.RefreshCompanyObject(CompanyNumber, True)
            myT5.MoveFirst(False)
        Else
            ' The open T5's current record is already the partner. The empty-guid test stops two
            ' blank guids from counting as a match.
            If _T5SlipGuid = myT5._SlipGuid And myT5._SlipGuid <> "" Then
                ' Found a match!
                myReturn = myT5
                Return myReturn
            End If
        End If

        Dim currentPosition As Long
        ' Searches the loaded T5 rows by the reverse link; -1 means no T5 points to this slip.
        currentPosition = myT5.FindFirst("R3SlipGuid='" & _SlipGuid & "'")

        If currentPosition = -1 Then
            ' No need for an else, the result's defaulted to nothing.
            If createIfMissing And _SlipGuid <> "NIL" Then
                ' The new T5 record is added under a Normal connection with PotentialCancelAdd
                ' off, so the add is not treated as cancellable. The flag is restored before
                ' connections are closed.
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
                myT5.PotentialCancelAdd = False
                myT5.InitFields()
                myT5.InitFieldsDef()
                myT5.NewSlip()
                myT5.PotentialCancelAdd = True
                DT.DataAccessInterface.CloseAllConnections(False)

                ' Links both ways: the T5 records this slip's guid and gets its own new guid, then
                ' this slip stores that guid in _T5SlipGuid. Both rows are saved.
                myT5.CompanyNumber = CompanyNumber
                myT5._R3SlipGuid = _SlipGuid
                myT5._NeedR3 = True
                myT5._SlipGuid = Guid.NewGuid.ToString
                myT5.UpdateRow()

                _T5SlipGuid = myT5._SlipGuid
                UpdateRow()

                LinkedT5Slip = myT5
                myReturn = myT5
            End If
        Else
            ' currentPosition is the row position returned by FindFirst; the hidden or open T5
            ' moves there and becomes the cached partner.
            myT5.MoveToSelectedSlipDirect(currentPosition)
            LinkedT5Slip = myT5
            myReturn = myT5
        End If
        UpdatePositionIndicator("")
        GetLinkedSlip = myReturn
    End Function

    'this procedure added for tab-stop-related methods
    Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
        'For now, all tab stop enabling/disabling is programatic

        'Begin program-based tabstop control
        Dim temp1 As Boolean = False 'per program flow
        ' Returns "T" or "F" from the "Y" at a fixed position in the user's T5 or R3 tab-stop
        ' strings, and "X" for a field name it does not know. For example, _CITY reads character
        ' index 4 of the T5 string, so "YYYYN…" gives "F". The three name parts of a person share
        ' one position.
        If BTObjects.objUser Is Nothing Then BTObjects.RefreshUserClass()
        Dim TabStopCodeT5 = BTObjects.objUser._T5TabStops
        Dim TabStopCodeR3 = BTObjects.objUser._R3TabStops
        'now Given the name of an element, return its tabstop setting
        '  for this table from the User Class
        If TabStopCodeT5.Length < 52 Then
            TabStopCodeT5 = New String("Y"c, MaxTabStops)
            TabStopCodeR3 = New String("Y"c, 21)
        End If
            Select Case propertyNameToUpper
                Case "_FIRSTNAME1"
                    temp1 = IIf(TabStopCodeT5.Substring(0, 1) = "Y", True, False)
                Case "_INITIAL1"
                    temp1 = IIf(TabStopCodeT5.Substring(0, 1) = "Y", True, False)
                Case "_LASTNAME1"
                    temp1 = IIf(TabStopCodeT5.Substring(0, 1) = "Y", True, False)
                Case "_FIRSTNAME2"
                    temp1 = IIf(TabStopCodeT5.Substring(1, 1) = "Y", True, False)
                Case "_INITIAL2"
                    temp1 = IIf(TabStopCodeT5.Substring(1, 1) = "Y", True, False)
                Case "_LASTNAME2"
                    temp1 = IIf(TabStopCodeT5.Substring(1, 1) = "Y", True, False)
                Case "_ADDRESS1"
                    temp1 = IIf(TabStopCodeT5.Substring(2, 1) = "Y", True, False)
                Case "_ADDRESS2"
                    temp1 = IIf(TabStopCodeT5.Substring(3, 1) = "Y", True, False)
                Case "_CITY"
                    temp1 = IIf(TabStopCodeT5.Substring(4, 1) = "Y", True, False)
                Case "_PROV"
                    temp1 = IIf(TabStopCodeT5.Substring(5, 1) = "Y", True, False)
                Case "_POSTAL"
                    temp1 = IIf(TabStopCodeT5.Substring(6, 1) = "Y", True, False)
                Case "_COUNTRY"
                    temp1 = IIf(TabStopCodeT5.Substring(7, 1) = "Y", True, False)
                Case "_RECTYPER3"
                    temp1 = IIf(TabStopCodeR3.Substring(0, 1) = "Y", True, False)
                Case "_TAXYEAR"
                    temp1 = IIf(TabStopCodeR3.Substring(1, 1) = "Y", True, False)
                Case "_REPORTCODER3"
                    temp1 = IIf(TabStopCodeR3.Substring(3, 1) = "Y", True, False)
                Case "_SIN"
                    temp1 = IIf(TabStopCodeR3.Substring(4, 1) = "Y", True, False)
                Case "_SIN2"
                    temp1 = IIf(TabStopCodeR3.Substring(5, 1) = "Y", True, False)
                Case "_ACTUALR3_E"
                    temp1 = IIf(TabStopCodeR3.Substring(7, 1) = "Y", True, False)
                Case "_ACTUALR3"
                    temp1 = IIf(TabStopCodeR3.Substring(8, 1) = "Y", True, False)
                Case "_INTERESTR3"
                    temp1 = IIf(TabStopCodeR3.Substring(9, 1) = "Y", True, False)
                Case "_ISINTERESTSAVINGSBONDS"
                    temp1 = IIf(TabStopCodeR3.Substring(10, 1) = "Y", True, False)
                Case "_OTHERR3"
                    temp1 = IIf(TabStopCodeR3.Substring(11, 1) = "Y", True, False)
                Case "_FORINCR3"
                    temp1 = IIf(TabStopCodeR3.Substring(12, 1) = "Y", True, False)
                Case "_FORTAXR3"
                    temp1 = IIf(TabStopCodeR3.Substring(13, 1) = "Y", True, False)
                Case "_ROYALTIESR3"
                    temp1 = IIf(TabStopCodeR3.Substring(14, 1) = "Y", True, False)
                Case "_CAPGAINSR3"
                    temp1 = IIf(TabStopCodeR3.Substring(15, 1) = "Y", True, False)
                Case "_ACCRUEDR3"
                    temp1 = IIf(TabStopCodeR3.Substring(16, 1) = "Y", True, False)
                Case "_CURRENCY"
                    temp1 = IIf(TabStopCodeR3.Substring(17, 1) = "Y", True, False)
                Case "_TRANSIT"
                    temp1 = IIf(TabStopCodeR3.Substring(18, 1) = "Y", True, False)
                Case "_ACCOUNTNOR3"
                    temp1 = IIf(TabStopCodeR3.Substring(19, 1) = "Y", True, False)
                Case "_TEXTATTOPR3"
                    temp1 = IIf(TabStopCodeR3.Substring(20, 1) = "Y", True, False)
                Case Else
                    Return "X"
            End Select
        If temp1 = True Then Return "T" Else Return "F"
    End Function

    ''' <summary>
    ''' Display text for the current slip in the find list, following SortOrder. With sort
    ''' "ACCOUNTNOR3", account "A7" and print name "DOE, JANE Q", it gives "A7: DOE, JANE Q". An
    ''' unknown sort order shows a message and falls back to the print name.
    ''' </summary>
    Public Function GetPickListItemName() As String
        'this locates the name printed on the find and in the find-control
        '   and also allows for displaying the sort order
        'returns instring denoting the slip
        'Translations not needed
        '  this is just a temporary display value used by the controls, nothing more
        Select Case SortOrder.ToUpper
            Case "R3_ID"
                Return _Name1ToPrint
            Case "NAME1TOPRINT"
                Return _Name1ToPrint
            Case "ACCOUNTNOR3"
                Return _AccountNoR3 & ": " & _Name1ToPrint
            Case "SIN"
                Return _SIN & ": " & _Name1ToPrint
            Case Else
                MsgBox("Invalid getpicklistItemName1 - " & TableName & " " & SortOrder)
                Return _Name1ToPrint
        End Select
    End Function

    ''' <summary>
    ''' Same text built from a pick-list row, so the column names read here must be among those
    ''' GetPickListSql selects for the same sort order.
    ''' </summary>
    Public Function GetPickListItemName(ByVal dr As DataRow) As String
        'this locates the the original name as read in the starting SQL
        'returns instring denoting the slip
        'Translations not needed
        '  this is just a temporary display value used by the controls, nothing more

        Select Case SortOrder.ToUpper
            Case "R3_ID"
                Return dr("NAME1TOPRINT")
            Case "NAME1TOPRINT"
                Return dr("NAME1TOPRINT")
            Case "ACCOUNTNOR3"
                Return dr("AccountNoR3").ToString & ": " & dr("Name1ToPrint")
            Case "SIN"
                Return dr("SIN").ToString + ": " + dr("NAME1TOPRINT")
            Case Else
                MsgBox("Invalid getpicklistItemName2 - " & TableName)
                Return dr("NAME1TOPRINT")
        End Select
    End Function

    Public Function GetPickListSql() As String
        ' An empty sort order is replaced, and kept, as the identity field R3_ID, so the later
        ' SortOrder.ToUpper calls always have a value.
        If SortOrder = "" Then SortOrder = IdentityField
        ' Single quotes are doubled before the company number is placed in the literal. For
        ' example, company A'B with sort "SIN" gives "... where companynumber = 'A''B' order by
        ' SIN".
        Dim safeCompanyNumber As String = Replace(CompanyNumber, "'", "''")

        ' Every branch selects NAME1TOPRINT and R3_ID, plus the sort column when it is not one of
        ' those. The SortOrder text itself is appended as the ORDER BY column.
        Select Case SortOrder.ToUpper
            Case "R3_ID"
                Return "Select NAME1TOPRINT" & _
                    ",R3_ID from " & TableName & _
                    " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "NAME1TOPRINT"
                Return "Select NAME1TOPRINT" & _
                    ",R3_ID from " & TableName & _
                    " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "ACCOUNTNOR3"
                Return "Select ACCOUNTNOR3" & _
                    ",NAME1TOPRINT,R3_ID from " & TableName & _
                    " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case "SIN"
                Return "Select SIN" & _
                    ",NAME1TOPRINT,R3_ID from " & TableName & _
                    " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
            Case Else
                MsgBox("Invalid getPickListSql - " & TableName)
                Return "Select NAME1TOPRINT" & _
                    ",R3_ID from " & TableName & _
                    " where companynumber = '" & safeCompanyNumber & "' order by  " & SortOrder
        End Select
    End Function

    ''' <summary>
    ''' Each entry pairs display text, chosen between English and French by EF, with a sort key
    ''' matching a case of GetPickListSql. Those cases compare in upper case, so "Name1toPrint"
    ''' matches "NAME1TOPRINT".
    ''' </summary>
    Public Sub LoadSlipSortOptions(ByVal combo As System.Windows.Forms.ToolStripComboBox, ByVal currentSortOrder As String)
        'This is the combobox In the find part of the data entry form
        'Translations not really needed at this point in time...
        combo.Items.Clear()
        combo.Items.Add(New SlipSortOrder(TextDataEntrySequence, "R3_ID"))
        combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1toPrint"))
        combo.Items.Add(New SlipSortOrder(EF("S.I.N.", "N.A.S."), "SIN"))
        combo.Items.Add(New SlipSortOrder(EF("Other identification #", "Autre numéro d'identification"), "ACCOUNTNOR3"))
    End Sub

    ''' <summary>
    ''' Every field name gets the same mapping; fieldName is untyped and converted with ToString
    ''' before comparing.
    ''' </summary>
    Public Function CalculationMappings(ByVal fieldName) As Common.Globals2.CalculationMappings
        ' Box-to-field mapping in calculations. "XX" means that the mapping should be looked for automatically.
        ' "_INTERNAL_" means the calculation to look for is in this file.
        Select Case fieldName.ToString.ToUpper
            Case Else
                Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL_", "")
        End Select
    End Function
#End Region

    Public Sub PrintThisForm()
        RemoteClass.PrintThisForm(Me)
    End Sub

    Public Sub Dispose()
        ' Setting Suspended first makes DoCalculationsOnThisDataEntryForm and UpdateDependentData
        ' exit early while the instance is torn down.
        Suspended = True
        DisposeMe()
    End Sub

#Region "WIZARD CODE"
    ''' <summary>
    ''' Runs after InitFields for each new record, from BeforeAdd and from GetLinkedSlip's T5
    ''' creation. Fixed defaults are set first, and the snapshot then overrides some of them.
    ''' </summary>
    Public Sub InitFieldsDef()
        ' this procedure defines default values for the fields in each record.
        CompanyNumber = CurrentCompanyNumber

        _RecTypeR3 = "1"
        _FirstIndividual = True
        _SecondIndividual = True
        _ReportCodeR3 = "R" ' Original. Can be A or D.
        _OkToEmailSlip = True
        ' With a snapshot, a new slip inherits recipient type, individual flags, country, province
        ' and tax year from the slip last shown.
        If SS.Enabled Then
            ' Data will be incomplete - restore it all from the snapshot.
            _RecTypeR3 = SS._RecTypeR3
            _SecondIndividual = SS._SecondIndividual
            _FirstIndividual = SS._FirstIndividual
            _Country = SS._country
            _Prov = SS._Prov
            _TaxYear = CInt(SS._TaxYear)
            _SecondIndividual = SS._SecondIndividual
            _FirstIndividual = SS._FirstIndividual
        End If
        If ToBeDisplayed Then
            ' The SIN warning label is cleared only when the control exists, because
            ' GControlByElmName may return Nothing.
            If GControlByElmName("SinOrBN", True, -1) IsNot Nothing Then GControlByElmName("SinOrBN", False, -1).text = ""
        End If
        If ToBeDisplayed Then
            ' Hides the original-address display until a recalculation finds address text to show.
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
            UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
        End If
    End Sub

    Public Sub Revert()
        ' Passes False to RevertSlip.
        RevertSlip(False)
    End Sub

    Public Sub Reverting()
    End Sub

    Public Sub BeforeCompanyNumberChanged2()
        ' Removes an incomplete slip before the company switches, so it does not remain under the
        ' old company.
        DeleteIncompleteSlip()
    End Sub

    Public Sub CompanyNumberChanged2()
        ' The snapshot belongs to the previous company's slip, so it is turned off, and the pick
        ' list is asked to reload for the new company.
        SS.Enabled = False
        LinkingMethod = "X"
        RaiseEvent LoadPicklistEvent()
    End Sub

    ''' <summary>
    ''' Prepares one slip during refreshing. fixoneslip runs first so the recipient type is a valid
    ''' list item before the type-based flags are set. The slip is then recalculated by ScanOneSlip.
    ''' </summary>
    Public Sub InitOneSlip(ByVal x As R3Slip, ByVal source As String)
        'x is the slip to be processed
        'calls: fixOneSlip (here, us), ScanOneSlip (here, us)
        x.fixoneslip(x)
        ' An empty type is set to "1" even after list validation.
        If x._RecTypeR3.Length = 0 Then x._RecTypeR3 = "1"
        x._LastName1 = x._LastName1.ToUpper
        x._LastName2 = x._LastName2.ToUpper

        Select Case x._RecTypeR3
            Case "1"    '   Single Ind Revised
                x._FirstIndividual = True
            Case "2"    '   One cor one ind
                x._FirstIndividual = True
            Case "3", "4", "5"
                x._FirstIndividual = False
            Case "6" '   Qualified Farmer
                x._FirstIndividual = True    'assume individuals
            Case "7" '   Separated spouses
                ' Type 7 decides from which names were entered: any personal-name part makes an
                ' individual, otherwise a free-text name makes a non-individual. With neither, the
                ' flag keeps its earlier value.
                If (x._LastName1.Length + x._FirstName1.Length + x._Initial1.Length) <> 0 Then
                    x._FirstIndividual = True
                ElseIf x._Name1.Length <> 0 Then
                    x._FirstIndividual = False  'no name means company?
                End If
        End Select
        ' The second recipient uses the same rule for every type, and is left unchanged when both
        ' of its name kinds are empty.
        If (x._LastName2.Length + x._FirstName2.Length + x._Initial2.Length) <> 0 Then
            x._SecondIndividual = True
        ElseIf x._Name2.Length <> 0 Then
            x._SecondIndividual = False  'no name means company?
        End If
        ScanOneSlip(x)
    End Sub

    ''' <summary>
    ''' Recalculates derived values of one slip: a tax year of 0 becomes 2012, then taxable amount
    ''' and credit are computed from boxes A1 and A2. IsActive is computed after them because it
    ''' sums both results.
    ''' </summary>
    Public Sub ScanOneSlip(ByVal x As R3Slip)
        'x is the slip to be processed
        'must do any recalculations on one slip required as part of the refreshing process.
        If x._TaxYear = 0 Then x._TaxYear = 2012

        x._TaxableR3 = x.CalcR3Taxable(x._ActualR3, x._ActualR3_E)
        x._CreditR3 = x.CalcR3TaxCredit(x._ActualR3, x._ActualR3_E)
        x._IsActive = x.IsActiveSlip()
        x.PopulatePrintFieldsOnSlip()
    End Sub

    ''' <summary>
    ''' Only the list fixes of isValid run here; its return value is ignored.
    ''' </summary>
    Public Sub fixoneslip(ByVal x As R3Slip)
        'x is the slip being processed
        'meant to run procedures that may impact which slip is selected for finding
        x.isValid(True)
    End Sub
#End Region

#Region "WIZARD GENERATED"
    ''' <summary>
    ''' Central recalculation, run on focus loss, page change, paste, deactivation and dependent
    ''' updates. It validates, adjusts the layout by recipient type, recalculates, snapshots,
    ''' refreshes the display, announces a fill and saves the row. The order of these steps matters,
    ''' as the notes below describe.
    ''' </summary>
    Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)
        If IgnoreLoseFocus Then Exit Sub  'skip this time since we were called by the Currency form returning focus
        ' Also exits when no company is selected.
        If CheckForNoCurrentCompany() Then Exit Sub
        Dim T1 As New OurTimer
        T1.StartTimer()
        T1.RestartTimer()
        ' A suspended company control or instance means no calculation, display change or save
        ' happens on this call.
        If Common.CompanyNumberControl.Suspended Or Suspended Then
            ProgrammersModeVariables.myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Exit Sub
        End If
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

        ' Note: CheckForNoCurrentCompany also tests for DataEntryIsSuspended.

        'test for not (everything blank, no sin entered, no amounts entered) - in other words before the first bit of data 
        'is put into a blank slip.
        If Not BlankForm() Then
            ' Once anything is typed into a slip added automatically at end of file, it is no
            ' longer cancellable, so the status note and the flag are cleared.
            If AutoAddAtEof Then
                ' If autoaddateof is off then potentialcanceladd is always off.
                If PotentialCancelAdd Then
                    SetStatusNote("")
                    PotentialCancelAdd = False
                End If
            End If
        End If

        ' Calculate the values used for the printform in the report formats.
        PopulatePrintFieldsOnSlip()

        ' Set the previous pick list item.
        If PreviousPickListItem = "!@!" Then PreviousPickListItem = GetPickListItemName()
        ' "!@!" marks that no previous name was recorded. The first pass just records the name;
        ' later passes raise an update only when the display text really changed.
        If PickListOn Then
            If PreviousPickListItem <> GetPickListItemName() Then
                RaiseEvent MaintainPicklistEvent("U", R3_ID, GetPickListItemName())
                PreviousPickListItem = GetPickListItemName()
            End If
        End If

        ' Fix any fields that might not have valid list data in them.
        isValid(True)

        ' Runs after isValid has fixed the recipient type, since it chooses the layout from it.
        SpecialConfiguration()

        CheckCompanyObject(True) ' Calls itself if suspendDataEntryScreen = False
        ' The company name is written to the header on both page 1 and page 2.
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
        If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
        ' Enabled only when the form is not blank, matching the blank check in CodeBlock8.
        If ToBeDisplayed Then UControlByElmName("GOTOT5", "ENABLED", Not BlankForm(), -1)
        ' The SIN box is accepted if empty, a valid SIN, a valid BN15, any value for type 4, or
        ' "T" followed by eight digits (# matches one digit in Like). Otherwise the warning text
        ' is shown.
        If ToBeDisplayed Then
            'Validate SIN here
            If _SIN.Length = 0 Or IsValidSIN(_SIN) Or IsValidBN15(_SIN) Or _RecTypeR3 = "4" Or (_SIN Like "T########") Then
                UControlByElmName("SinOrBN", "TEXT", "", -1)
            Else
                UControlByElmName("SinOrBN", "text", "** Invalid **", -1)
            End If
        End If
        If ToBeDisplayed Then
            ' Type 3 cannot carry A1 or A2 amounts. They are zeroed after the message, before
            ' ScanOneSlip, so taxable amount and credit recalculate to 0. IgnoreLoseFocus makes
            ' the next focus event skip its work, because the message box steals focus.
            If _RecTypeR3 = "3" Then
                If _ActualR3 <> 0 Or _ActualR3_E <> 0 Then
                    IgnoreLoseFocus = True
                    RemoteClass.ShowMessageBox(EF(2050, "Boxes A1 and A2 must be zero when the recipient type is 3 (corporation). Dividends must be entered in Box E. Values in the dividends field will be zeroed.", _
                        "Les cases A1 et A2 doivent indiquer zéro lorsque le type de bénéficiaire est 3 (société). Les dividendes doivent être saisis dans la case E. Les valeurs apparaissant dans le champs Dividendes seront ramenées à zéro."), "")
                    _ActualR3 = 0.0D
                    _ActualR3_E = 0.0D
                End If
            End If
        End If
        If ToBeDisplayed Then
            UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 & " " & _Address2, -1)
            UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", _Address1 <> "" Or _Address2 <> "", -1)
        End If

        ' Types 2, 6 and 7 show two recipients, each with its own second SIN. For both serial
        ' values, the free-text name controls get the opposite flag from the personal-name
        ' controls, so the individual flags choose which group the hide call acts on.
        If _RecTypeR3 = "2" Or _RecTypeR3 = "6" Or _RecTypeR3 = "7" Then
            HideElement("_SIN2", True, 2, "VISIBLE")
            If ToBeDisplayed Then UControlByElmName("R3_C_LBL1", "TEXT", _
                EF(2263, "Name of first recipient", "Nom de la première bénéficiaire"), -1)
            If ToBeDisplayed Then UControlByElmName("R3_C_LBL2", "TEXT", _
                EF(2264, "Name of second recipient", "Nom de la deuxième bénéficiaire"), -1)

            For serial = 1 To 2
                ' Types 2 and 6 always treat the first recipient as an individual. Type 7 keeps
                ' the flag set by InitOneSlip or by the user.
                If _RecTypeR3 = "2" Or _RecTypeR3 = "6" Then
                    _FirstIndividual = True
                    HideElementbyElmName("R3_firstrecipient", False, serial, "VISIBLE")
                    HideElementbyElmName("R3_secondrecipient", True, serial, "VISIBLE")
                ElseIf _RecTypeR3 = "7" Then
                    HideElementbyElmName("R3_firstrecipient", True, serial, "VISIBLE")
                    HideElementbyElmName("R3_secondrecipient", True, serial, "VISIBLE")
                End If
                HideElementbyElmName("R3_NAME1", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_NAME2", Not _SecondIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_C_LBL1", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_C_LBL2", Not _SecondIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_LASTNAME1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_LASTNAME2", _SecondIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_FIRSTNAME1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_FIRSTNAME2", _SecondIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_INITIAL1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_INITIAL2", _SecondIndividual, serial, "VISIBLE")
            Next
        Else
            HideElement("_SIN2", False, 2, "VISIBLE")
            If ToBeDisplayed Then UControlByElmName("R3_C_LBL1", "TEXT", _
                EF(2265, "First line of recipient name", "Ligne 1 du nom du bénéficiaire"), -1)
            If ToBeDisplayed Then UControlByElmName("R3_C_LBL2", "TEXT", _
                EF(2266, "Second line of recipient name", "Ligne 2 du nom du bénéficiaire"), -1)
            ' For the other types only type 1 is an individual. Both free-text name lines follow
            ' the first recipient's flag, and the second person's personal-name controls always
            ' get False.
            If _RecTypeR3 = "1" Then
                _FirstIndividual = True
            Else
                _FirstIndividual = False
            End If
            For serial = 1 To 2
                HideElementbyElmName("R3_NAME1", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_NAME2", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_firstrecipient", False, serial, "VISIBLE")
                HideElementbyElmName("R3_secondrecipient", False, serial, "VISIBLE")
                HideElementbyElmName("R3_C_LBL1", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_C_LBL2", Not _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_LASTNAME1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_LASTNAME2", False, serial, "VISIBLE")
                HideElementbyElmName("R3_FIRSTNAME1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_FIRSTNAME2", False, serial, "VISIBLE")
                HideElementbyElmName("R3_INITIAL1", _FirstIndividual, serial, "VISIBLE")
                HideElementbyElmName("R3_INITIAL2", False, serial, "VISIBLE")
            Next
        End If
        ' The original serial is enabled only for an amended slip ("A"), and _SerialMM only for
        ' report code "D".
        If ToBeDisplayed Then UControl("_SerialOriginal", "Enabled", _ReportCodeR3 = "A")
        If ToBeDisplayed Then UControl("_SerialMM", "Enabled", _ReportCodeR3 = "D")
        ' Recalculates after the type-3 zeroing and flag changes above, so the snapshot and the
        ' saved row see final values.
        ScanOneSlip(Me)
        If ToBeDisplayed Then
            ' The snapshot is taken only from the displayed form, never from hidden worker
            ' instances.
            SS.Enabled = True
            SS._RecTypeR3 = _RecTypeR3
            SS._country = _Country
            SS._Prov = _Prov
            SS._TaxYear = CStr(_TaxYear)
            SS._FirstIndividual = _FirstIndividual
            SS._SecondIndividual = _SecondIndividual
        End If

        ' This code is specifically placed here - after all other code in DoCalcs. This is on purpose.
        If ToBeDisplayed Then RefreshDisplay(controlInFocus)

        ' Tab stops were just applied by RefreshDisplay, so they are not reset again until
        ' Activated or Opening asks for it.
        NeedToResetTabStops = False
        RaiseEvent DataChangedEvent(TableName, ActionType.TeltarioActionFill)
        ' The row is saved on every recalculation that gets this far.
        UpdateRow(Me)
        ProgrammersModeVariables.myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & T1.ElapsedTimeAsString() & ")")
    End Sub

    ''' <summary>
    ''' Reacts only to changes from a T5Slip; any other class type goes straight to recalculation
    ''' and save. Deleting a T5 that needed this slip deletes the R3 slip as well. Turning off its
    ''' need unlinks or deletes. Otherwise T5 values are copied into the linked R3 slip.
    ''' </summary>
    Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)
        ' must pass the calculated values to any other open declasses with calculations
        ' that depend on these table values
        Try
            Dim t1 As New OurTimer
            t1.StartTimer()
            t1.RestartTimer()

            If Common.CompanyNumberControl.Suspended Or Suspended Then
                ProgrammersModeVariables.myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
                Exit Sub
            End If
            ProgrammersModeVariables.myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))
            Dim Decollection As Object, E1
            Select Case declass.GetType.ToString.ToUpper
                Case "SYRIVO.T5SLIP".ToUpper
                    ' Note: Always test for recursion FIRST.
                    If UpdadeDependStackCount_1 >= 1 Then
                        ProgrammersModeVariables.myDebugLine("UpDepend", "Dump UpdateDependentData " & TableName & " ( " & t1.ElapsedTimeAsString() & ")")
                        Exit Sub
                    End If
                    If declass.UpdadeDependStackCount_1 >= 1 Then
                        ProgrammersModeVariables.myDebugLine("UpDepend", "Dump UpdateDependentData " & TableName & " ( " & t1.ElapsedTimeAsString() & ")")
                        Exit Sub
                    End If
                    UpdadeDependStackCount_1 += 1

                    If e = ActionType.TeltarioActionDelete Then
                        ' A deleted T5 that never needed an R3 leaves this slip alone. The counter
                        ' is reset because it was raised just above.
                        If Not declass._needr3 Then UpdadeDependStackCount_1 = 0 : Exit Sub
                        GoTo isFillOperation
                    End If
                    ' Deletion, or a T5 whose need for R3 was switched from True to False, sends
                    ' control to isFillOperation, which deletes this R3 slip.
                    If declass._needR3 = False And GetOrigValue("_needR3", declass.OrigValues) = True Then
isFillOperation:
                        ' The screen showing this class deletes its slip silently, and the guid
                        ' links on both sides are cleared. Errors are ignored while the screens
                        ' are closing.
                        Decollection = DataEntryScreensPointer.decollection
                        For Each E1 In DataEntryScreensPointer.decollection
                            If E1.taxslipclass Is Me Then
                                Try
                                    E1.taxslipclass.SetClosedRelatedForm(True)
                                    ClosedRelatedForm = True
                                    E1.dataentryscreen.SilentDelete = True
                                    E1.dataentryscreen.deleteslip(Nothing, Nothing)
                                    If _T5SlipGuid = declass._SlipGuid Then _T5SlipGuid = ""
                                    LinkedT5Slip = Nothing
                                    declass.linkedR3slip = Nothing
                                    declass._R3SlipGuid = ""
                                    declass._Needr3 = False
                                    declass.VerifyNeedR3 = False
                                    declass.UpdatePositionIndicator("")
                                    Exit For
                                Catch ex As Exception
                                    'still closing
                                End Try
                            End If
                        Next
                        ' Every open screen's class is then marked as having a closed related
                        ' form.
                        For Each E1 In Decollection
                            E1.taxslipclass.SetClosedRelatedForm(True)
                        Next
                        GoTo ExitUpdate
                    ElseIf declass._needR3 = False Then
                        LinkedT5Slip = Nothing
                        declass.linkedR3slip = Nothing
                        If _T5SlipGuid = declass._SlipGuid Then _T5SlipGuid = ""
                        declass._R3slipguid = ""
                    End If
                    If declass._needR3 = False Then
                        LinkedT5Slip = Nothing
                        declass.linkedR3slip = Nothing
                        GoTo ExitUpdate
                    End If
                    'update the _R3 values into this T5
                    Dim myR3 As R3Slip = declass.GetLinkedSlip
                    MoveToSelectedSlipDirect(myR3.R3_ID)
                    T5Slip.MoveData("T5_2_R3", declass, Me)

                'Case ....   add future dependencies here
                Case Else
            End Select
            DoCalculationsOnThisDataEntryForm("")
            UpdateRow(Me)

ExitUpdate:
            ProgrammersModeVariables.myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & t1.ElapsedTimeAsString() & ")")
            ' Reached by every path that raised the counter, so the guard is released. The Catch
            ' below also resets it, so an error cannot leave the slip stuck in recursion guarding.
            UpdadeDependStackCount_1 = 0
        Catch ex As Exception
            UpdadeDependStackCount_1 = 0
            ProgrammersModeVariables.myDebugLine("UpDepend", "Error UpdateDependentData " & TableName & " " & ex.Message)
        End Try
    End Sub

    Public Sub Activated(ByVal deClass As Object)
        ' A focus change caused by this form's own message box is consumed once and skipped.
        If IgnoreLoseFocus Then
            IgnoreLoseFocus = False  'skip this time since we just lost focus
        Else
            If CheckForNoCurrentCompany() Then Exit Sub
            ' On real activation the company object, position indicator and status are refreshed.
            ' The data is reloaded from the database when already loaded, and tab stops are
            ' flagged for reset.
            RefreshCompanyObject(CompanyNumber, False)
            UpdatePositionIndicator("")
            ProgrammersModeStatusMessage()
            If DataLoadedInClass Then RefreshFromDatabase()
            NeedToResetTabStops = True
        End If
    End Sub

    Public Sub BeforeNavigate()
        ' Pending work on the "P" connection is committed before moving to another record.
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    End Sub

    Public Sub Closing()
        'If this slip has been filled out, we want it marked as having been filled out when it is closed to prevent
        '    random deletion over the life of the session and not have any slips in the database that unintentionally were
        '    created and not filled out.  
        FormIsClosing = True
        DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        DeleteIncompleteSlip()
    End Sub

    Public Sub Deactivated(ByVal declass As Object)
        If IgnoreLoseFocus Then
            ' skip this time since we were called by the Currency form returning focus
        Else
            ' Losing focus clears the indicator, recalculates and saves, then commits, unless the
            ' focus loss came from this form's own message box.
            ClearPositionIndicator()
            DoCalculationsOnThisDataEntryForm("")
            DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
        End If
    End Sub

    Public Sub Opening()
        ' A freshly opened form starts with plain defaults rather than values from a slip shown
        ' earlier.
        SS.Enabled = False
        NeedToResetTabStops = True
    End Sub

    Public Sub AfterAdd()
        RaiseEvent DataChangedEvent(TableName, ActionType.TeltarioActionAdd) ' called only after custom set values are assigned...
    End Sub

    Public Sub BeforeAdd()
        'Defaults are now set here to allow user modification within the initfieldsdef procedure.
        InitFields()
        InitFieldsDef()
    End Sub

    Public Sub BeforeDelete()
        ' Raised before the row is removed.
        RaiseEvent DataChangedEvent(TableName, ActionType.TeltarioActionDelete)
    End Sub

#End Region

    Public Sub AfterDelete()
        If ToBeDisplayed Then
            ' When the last slip of a displayed form is deleted by the user, rather than during
            ' closing or a company change, a message is shown. All screens are marked and the form
            ' asks to be closed.
            If RecordCount() = 0 And Not FormIsClosing And Not Common.CompanyNumberControl.CompanyNumberChanging Then
                RemoteClass.ShowMessageBox(TextNoMoreSlips, "")
                Dim E1
                For Each E1 In DataEntryScreensPointer.decollection
                    Try
                        E1.taxslipclass.SetClosedRelatedForm(True)
                    Catch ex As Exception
                        ' still closing
                    End Try

                Next
                RaiseEvent CloseRequestedEvent(Me)
            End If
        End If
    End Sub

    Public Sub PageChanging()
        ' Recalculates and saves before the visible page changes.
        DoCalculationsOnThisDataEntryForm("")
    End Sub

#Region "CUSTOMCODE"

    ''' <summary>
    ''' Blank means no name, address line or SIN text and no nonzero amount total. City, province
    ''' and postal code are not part of the test, so a slip with only a city is still blank.
    ''' </summary>
    Private Function BlankForm() As Boolean
        'Returns true if form is blank, no slip has been selected
        Dim temp1 As String = _FirstName1 & _LastName1 & _Initial1 & _FirstName2 & _LastName2 & _Initial2 & _Address1 & _Address2 & _SIN & _Name1 & _Name2
        If temp1.Trim.Length = 0 And Not IsActiveSlip() Then
            Return True
        Else
            Return False
        End If
    End Function

    'Supports WIZARD
    Public Sub SpecialConfiguration() 'Disables continuation sin control
        ' For every recipient type the first registered _SIN control gets the Alpha17 format.
        ' Types 3 to 5 also hide the SIN-or-BN warning and apply False to the _SIN_R3 element for
        ' serial 2.
        If ToBeDisplayed Then
            Dim itm As CommonSpace.ControlInfoElement
            Select Case _RecTypeR3
                Case "4"
                    For Each itm In RegisteredControlList
                        If itm.PropertyName.ToUpper = "_SIN" Then
                            itm.Control.formattype = BoxType.Alpha17
                            Exit For
                        End If
                    Next
                Case Else
                    For Each itm In RegisteredControlList
                        If itm.PropertyName.ToUpper = "_SIN" Then
                            itm.Control.formattype = BoxType.Alpha17
                            Exit For
                        End If
                    Next
            End Select
            'change so only SIN or BN fits on the screen
            If _RecTypeR3 = "3" Or _RecTypeR3 = "4" Or _RecTypeR3 = "5" Then
                UControlByElmName("SinOrBN", "visible", False, -1)
                HideElementbyElmName("_SIN_R3", False, 2, "VISIBLE")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies both name lines, the personal names and the address into the shared AddressSnapshot,
    ''' cleared first so no values from an earlier copy remain. The individual flags and recipient
    ''' type are not copied.
    ''' </summary>
    Public Overrides Sub CopyAddress()
        AddressSnapshot.Clear()
        AddressSnapshot.Name1 = _Name1
        AddressSnapshot.Name2 = _Name2
        AddressSnapshot.Firstname1 = _FirstName1
        AddressSnapshot.FirstName2 = _FirstName2
        AddressSnapshot.LastName1 = _LastName1
        AddressSnapshot.LastName2 = _LastName2
        AddressSnapshot.Initial1 = _Initial1
        AddressSnapshot.Initial2 = _Initial2
        AddressSnapshot.Address1 = _Address1
        AddressSnapshot.Address2 = _Address2
        AddressSnapshot.City = _City
        AddressSnapshot.Province = _Prov
        AddressSnapshot.Postal = _Postal
        AddressSnapshot.Country = _Country
    End Sub

    ''' <summary>
    ''' Restores the fields saved by CopyAddress, then recalculates so print names, blank test and
    ''' the saved row reflect the pasted values.
    ''' </summary>
    Public Overrides Sub PasteAddress()
        _Name1 = AddressSnapshot.Name1
        _Name2 = AddressSnapshot.Name2
        _FirstName1 = AddressSnapshot.Firstname1
        _FirstName2 = AddressSnapshot.FirstName2
        _LastName1 = AddressSnapshot.LastName1
        _LastName2 = AddressSnapshot.LastName2
        _Initial1 = AddressSnapshot.Initial1
        _Initial2 = AddressSnapshot.Initial2
        _Address1 = AddressSnapshot.Address1
        _Address2 = AddressSnapshot.Address2
        _City = AddressSnapshot.City
        _Prov = AddressSnapshot.Province
        _Postal = AddressSnapshot.Postal
        _Country = AddressSnapshot.Country
        DoCalculationsOnThisDataEntryForm("")
    End Sub

    ''' <summary>
    ''' Go-to-T5 button: does nothing on a blank slip. Otherwise it finds or creates the linked T5
    ''' and opens the T5 form at that T5's ID.
    ''' </summary>
    Public Sub CodeBlock8(ByVal sender As Object, ByVal e As System.EventArgs)
        If BlankForm() Then Exit Sub
        Dim myT5 As T5Slip = GetLinkedSlip(True)
        IgnoreNextACC = True 'In case AutoaddEof is on at the end of the T5 file, we want to add the earning records for the current slip.
        RemoteClass.OpenFormRequest("T5", 1, myT5.T5_ID)
        DataEntryScreensPointer.ConfigureNavigationToolBar("T5")
    End Sub

    Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes the data-entry form.
        VBForm.close()
    End Sub

    Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the summary form, passing -1 instead of a record ID.
        RemoteClass.OpenFormRequest("R3SUM", 1, -1)
    End Sub


#End Region
#Region "UPDATEDEPENDENTDATA STACK COUNTERS"
    ''' <summary>
    ''' UpdateDependentData sets this to 1 on entry for a T5 change and back to 0 on every exit
    ''' after that, errors included. While it is 1, nested calls return at once.
    ''' </summary>
    Public UpdadeDependStackCount_1 As Int16
#End Region
End Class
