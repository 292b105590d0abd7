' Holds one RL-1 slip row of table R1, keyed by company number and R1_ID, and runs its data-entry
' form. After each edit, DoCalculationsOnThisDataEntryForm validates, clamps and derives fields,
' refreshes indicators, messages and net pay, raises DataChangedEvent and saves the row. Each slip
' is paired with a T4 slip through GUIDs on both rows: this slip's _SlipGuid and _T4SlipGuid, and
' the T4's R1SlipGuid. GetLinkedSlip finds or creates that partner, and T4Slip.MoveData copies
' data between the two. UpdateDependentData reacts to T4 changes: it deletes or unlinks this slip
' when a QC T4 is deleted or leaves QC, and otherwise pulls the T4's data in. Shared methods apply
' set-based SQL to all slips of one or more companies on the DTMainP connection, and the private
' Snapshot carries province, country and tax year from the last displayed slip into the next new
' slip's defaults.
Imports System.Math
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables

Public Class R1Slip
  Inherits R1_Slip_Fields


  ''' <summary>
  ''' Raised with ActionType.Update at the end of every completed recalculation, with Add from
  ''' AfterAdd and with Delete from BeforeDelete.
  ''' </summary>
  Public Event DataChangedEvent(tableName As String, e As Common.Globals3.ActionType)
  Public Event CloseRequestedEvent(sender As Object)
  ''' <summary>
  ''' Raised in mode "U" with the slip's R1_ID and new label, only when the picklist label of the
  ''' current slip has changed since the last recalculation.
  ''' </summary>
  Public Event MaintainPicklistEvent(mode As String, slipId As Double, itemName As String)
  Public Event LoadPicklistEvent()

  Private R1ControlArray As ArrayList
  ''' <summary>
  ''' Value-type snapshot. Opening and CompanyNumberChanged2 turn Enabled off, and each
  ''' recalculation of a displayed slip turns it on again. InitFieldsDef copies from it only while
  ''' Enabled is true.
  ''' </summary>
  Private SS As Snapshot
  ''' <summary>
  ''' Set to True when an adjusted slip has one of the listed source fields changed from its loaded
  ''' value; nothing in this class clears it.
  ''' </summary>
  Public ReAdjustPending As Boolean
  ''' <summary>
  ''' Cached partner T4. GetLinkedSlip clears it before every lookup, so it only holds the result of
  ''' the most recent successful lookup or creation.
  ''' </summary>
  Public LinkedT4Slip As T4Slip

  ''' <summary>
  ''' Marker values seen here: the field starts at -2 and BeforeNavigate sets it to -3 after a move.
  ''' GetLinkedSlip sets the T4 slip's own copy to -4 when it positions on an existing T4.
  ''' </summary>
  Public LastIDAdded As Integer = -2
  ''' <summary>
  ''' A direct instance (isDirect True) is hidden, does not auto-add at end of file and works on the
  ''' default DTMain connection, with fields initialized before connecting. The form instance
  ''' connects to DTMainP first, then initializes fields. It also enables the picklist, custom tab
  ''' stops, background updates and auto-add, and wires the add handlers.
  ''' </summary>
  Public Sub New(Optional isDirect As Boolean = False)
    MyBase.New()
    TableName = "R1"
    KeyCount = 2
    Key1Name = "CompanyNumber"
    Key2Name = "R1_ID"
    IdentityField = "R1_ID"
    FormTitle = "RL-1 Slip"
    AssociatedForms.Clear()
    If isDirect = True Then
      AutoAddAtEof = False
      ToBeDisplayed = False

      InitFields()
      DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Default)
      Me.DTCrudx = DT.DataAccessInterface.DTMain
    Else
      CustomTabStops = True
      UseBackgroundWorkerOnUpdate = True
      AutoAddAtEof = True
      CanHavePickList = True
      ' Setup2 recognises exactly these two names when building hidden partner instances.
      AssociatedForms.Add("R1SUM")
      AssociatedForms.Add("T4")

      DT.DataAccessInterface.CreateTaxslipConnectionP("")
      Me.DTCrudx = DT.DataAccessInterface.DTMainP
      InitFields()

      ' Only the form instance wires these handlers, so a direct instance neither resets defaults
      ' before an add nor raises DataChangedEvent after one.
      AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd


      AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

    End If
    myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(Me.ToBeDisplayed = True, "Visible", "Hidden"))
  End Sub

  Public Sub Setup()
    Me.CompanyNumber = CurrentCompanyNumber
  End Sub

  ''' <summary>
  ''' deDriver is late bound. "R1SUM" adds a hidden R1Summary. "T4" adds a hidden T4Slip that itself
  ''' associates T4SUM and gets the driver's event handlers. Any other name adds nothing.
  ''' </summary>
  Public Sub Setup2(deDriver As Object, relatedFormName As String)
    If relatedFormName = "R1SUM" Then
      deDriver.Add(New R1Summary(True, False))
    End If

    If relatedFormName = "T4" Then
      Dim t4 = New T4Slip(True)
      t4.AssociatedForms.Add("T4SUM")

      deDriver.Add(t4)
      deDriver.AddEventHandlersForHiddenClasses(t4)

    End If

  End Sub

  Public Sub Setup3(x As String)
  End Sub

  ''' <summary>
  ''' Builds "LAST, FIRST I"; for example "Roy", "Ann", "B" gives "Roy, Ann B". With both names and
  ''' the initial blank, the string is ", " plus spaces, which trims to a bare "," and is cleared to
  ''' empty.
  ''' </summary>
  Public Sub PopulatePrintFieldsOnSlip()
    _Name1ToPrint = Trim(_LastName) & ", " & Trim(_FirstName) & " " & _Initial
    If Me._Name1ToPrint.Trim = "," Then _Name1ToPrint = ""

  End Sub

  ''' <summary>
  ''' VB evaluates + before &lt;&gt;, so the 23 amounts are summed first and the total is compared
  ''' with zero. Amounts that cancel, such as 100 and -100, leave the slip inactive.
  ''' SetIsActiveForAllSlips repeats the same field list in SQL, so the two lists must change
  ''' together.
  ''' </summary>
  Public Function IsActiveSlip() As Boolean
    Return (_IncomeR1 + _QPP + _EI + _RPPR1 + _TaxR1 + _UnionR1 _
       + _QPPEarn + _PPIP + _PPIPEarn + _HealthR1 + _TravelR1 + _OtherTBR1 _
       + _Commissions + _CharitableR1 + _OtherInc + _Insurance + _Deferred _
       + _IndianInc + _Tips + _TipsAllocated + _PhasedRetire + _Housing _
       + _AutoR1 <> 0)
  End Function

  ''' <summary>
  ''' Builds the SQL counterpart of IsActiveSlip's expression and hands it to the shared Crud helper
  ''' with table R1 and column IsActive. This method does not open DTMainP itself; it closes it
  ''' afterwards unless leaveConnectionOpen is True.
  ''' </summary>
  Public Shared Sub SetIsActiveForAllSlips(companyNumber As String, Optional leaveConnectionOpen As Boolean = False, Optional initMode As String = "")
    Dim whereClause As String
    whereClause = "IncomeR1 + QPP + EI + RPPR1 + TaxR1 + UnionR1" & _
 " + QPPEarn + PPIP + PPIPEarn + HealthR1 + TravelR1 + OtherTBR1" & _
 " + Commissions + CharitableR1 + OtherInc + Insurance + Deferred" & _
 " + IndianInc + Tips + TipsAllocated + PhasedRetire + Housing" & _
 " + AutoR1<> 0"

    Crud.SetIsActiveForAllSlips_Code("R1", companyNumber, whereClause, initMode, "IsActive", "R1")

    If leaveConnectionOpen = False Then
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    End If
  End Sub

  ''' <summary>
  ''' Computes NetPayCalcR1 for every slip of a company in set-based passes. Pass one sets gross
  ''' pay, pass two subtracts deductions and pass three subtracts taxable benefits under method "T".
  ''' Example: incomer1 1000 and OtherInc 50, with 200 in the chosen deduction list and 30 in
  ''' benefits under "T", gives 1050 - 200 - 30 = 820.
  ''' </summary>
  Public Sub CalcNetPayForAllSlipsR1(companyNumber As String)
    RefreshCompanyObject(companyNumber, False)
    DT.DataAccessInterface.CreateTaxslipConnectionP("")
    ' The thread culture is English (US) while the SQL passes run and is restored to the user's
    ' culture at the end.
    SetCultureToEnglishUS()
    ' Single quotes are doubled so the company number can sit inside a quoted SQL literal; the
    ' transfer SIN below is treated the same way.
    Dim safeCompanyNumber As String = Replace(companyNumber, "'", "''")
    Dim sql As String
    ' With no transfer SIN, no slip uses adjusted income. Otherwise only an adjusted slip whose
    ' sin, dashes removed, equals AdjXfrSIN takes incomeadj in place of incomer1 + OtherInc.
    If CompanyObject._AdjXfrSIN = "" Then
      sql = "update R1 set NetPayCalcR1 = incomer1 + OtherInc where CompanyNumber = '" & safeCompanyNumber & "'"
      DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    Else
      sql = "update R1 set NetPayCalcR1 = iif(adjusted and replace(sin,'-','') = '" & Replace(CompanyObject._AdjXfrSIN, "'", "''") & "',incomeadj,incomer1 + OtherInc) where CompanyNumber = '" & safeCompanyNumber & "'"
      DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    End If

    If True Then
      Dim tbUnadjusted = "   CPP    + QPP    + EI    + PPIP    + RPPr1  + CharitableR1 + UnionR1 + Tax   + TaxR1       + NetPayOtherR1"
      Dim tbAdjusted = "CPPAdj + QPPAdj + EIAdj + PPIPAdj + RPPr1  + CharitableR1 + UnionR1 + TaxAdj+ TaxR1Adj    + NetPayOtherR1"
      ' Each row's Adjusted flag picks the adjusted or unadjusted list. NetPayOtherR1 is in both
      ' lists, so it is subtracted in this pass in either case.
      sql = "update R1 set NetPayCalcR1 = NetPayCalcR1 -( iif(adjusted," & tbAdjusted & "," & tbUnadjusted & ")) where CompanyNumber = '" & safeCompanyNumber & "'"
      DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    End If

    ' Only company method "T" subtracts the six taxable-benefit fields; under any other method the
    ' result of the previous pass stands.
    If CompanyObject._AdjNetMethod = "T" And True Then
      Dim otherTaxFields = "Housing + TravelR1 + AutoR1 + HealthR1 + OtherTBR1 + Insurance"
      sql = "update R1 set NetPayCalcR1 = NetPayCalcR1 -(   " & otherTaxFields & " ) where CompanyNumber = '" & safeCompanyNumber & "'"
      DT.DataAccessInterface.DTMainP.ExecuteSQL(sql, False)
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    End If
    SetCultureToUser()
  End Sub

  Public Sub UnAdjustAllSlipsForCompany(companyNumber As String)
    MsgBox("Unexpected call to r1slip.UnAdjustAllSlipsForCompany")
  End Sub

  Public Sub UnAdjustSlip()
    MsgBox("Unexpected call to r1slip.unadjustslip")
  End Sub

  ''' <summary>
  ''' Copies the nine adjusted values into the matching Use fields when allAdjusted is True,
  ''' otherwise the nine raw values. UseFieldsForAllSlips makes the same choice in SQL for whole
  ''' companies.
  ''' </summary>
  Public Sub UseFields(allAdjusted As Boolean)
    If allAdjusted Then
      _QPPUse = _QPPAdj
      _EIUse = _EIAdj
      _PPIPUse = _PPIPAdj
      _TaxUse = _TaxAdj
      _TaxR1Use = _TaxR1Adj
      _IncomeUse = _IncomeAdj
      _IncomeR1Use = _IncomeR1Adj
      _EIEarnUse = _EIEarnAdj
      _PPIPEarnUse = _PPIPEarnAdj

    Else
      _QPPUse = _QPP
      _EIUse = _EI
      _PPIPUse = _PPIP
      _TaxUse = _Tax
      _TaxR1Use = _TaxR1
      _IncomeUse = _Income
      _IncomeR1Use = _IncomeR1
      _EIEarnUse = _EIEarn
      _PPIPEarnUse = _PPIPEarn
    End If
  End Sub

  ''' <summary>
  ''' Takes a comma-separated list of company numbers; the items are not trimmed, so " B" stays
  ''' distinct from "B". For each company it counts active unadjusted slips. With none, every slip
  ''' of that company, active or not, takes the Adj values. With even one, all of them take raw
  ''' values. Example: five active adjusted slips and one active unadjusted slip give raw values on
  ''' all six.
  ''' </summary>
  Public Shared Sub UseFieldsForAllSlips(selectedCompanyNumbers As String)
    Dim arrayCompanyNumbers As String()
    arrayCompanyNumbers = Split(selectedCompanyNumbers, ",")
    DT.DataAccessInterface.CreateTaxslipConnectionP("")
    For Each companyNumber As String In arrayCompanyNumbers
      Dim companyKey = " CompanyNumber='" + Replace(companyNumber, "'", "''") + "'"
      Dim countSUnadjusted As Integer = IfNull(DT.DataAccessInterface.DCount("*", "R1", companyKey + " And Not Adjusted And IsActive", "MAINP"), 0)
      If countSUnadjusted = 0 Then
        DT.DataAccessInterface.DTMainP.ExecuteSQL("Update R1 Set QPPUse=QPPAdj, EIUse=EIAdj, PPIPUse=PPIPAdj, TaxUse=TaxAdj, TaxR1Use=TaxR1Adj,IncomeUse=IncomeAdj, IncomeR1Use=IncomeR1Adj, EIEarnUse=EIEarnAdj, PPIPEarnUse=PPIPEarnAdj Where " + companyKey, False)
      Else
        DT.DataAccessInterface.DTMainP.ExecuteSQL("Update R1 Set QPPUse=QPP, EIUse=EI, PPIPUse=PPIP, TaxUse=Tax, TaxR1Use=TaxR1,IncomeUse=Income, IncomeR1Use=IncomeR1, EIEarnUse=EIEarn, PPIPEarnUse=PPIPEarn Where " + companyKey, False)
      End If

    Next
    DT.DataAccessInterface.CloseTaxslipConnectionP()
  End Sub

  ''' <summary>
  ''' Returns the Company Name1 of each listed company that has both adjusted and unadjusted active
  ''' slips, one per CRLF-terminated line, or "" when there are none. Such a company gets raw values
  ''' from UseFieldsForAllSlips.
  ''' </summary>
  Public Shared Function MixedAdjustCompanies(selectedCompanyNumbers As String) As String
    Dim arrayCompanyNumbers As String()
    arrayCompanyNumbers = Split(selectedCompanyNumbers, ",")
    Dim msg = "" ' identifies which companies are mixed

    DT.DataAccessInterface.CreateTaxslipConnectionP("")
    For Each companyNumber As String In arrayCompanyNumbers
      Dim companyKey = " CompanyNumber='" + Replace(companyNumber, "'", "''") + "'"
      Dim countSAdjusted As Integer = IfNull(DT.DataAccessInterface.DCount("*", "R1", companyKey + " And Adjusted And IsActive", "MAINP"), 0)
      Dim countSUnadjusted As Integer = IfNull(DT.DataAccessInterface.DCount("*", "R1", companyKey + " And Not Adjusted And IsActive", "MAINP"), 0)
      If countSAdjusted > 0 And countSUnadjusted > 0 Then
        msg &= IfNull(DT.DataAccessInterface.DLookup("Name1", "Company", companyKey, "MAINP"), "") & vbCrLf
      End If
    Next
    DT.DataAccessInterface.CloseTaxslipConnectionP()
    Return msg
  End Function


  ''' <summary>
  ''' An invalid status makes the method return False untouched unless fixIfInvalid is set. In that
  ''' case FixInvalid replaces the status, passing "O". The status text is then derived: "C" gives
  ''' CANCELLED, "A" gives AMENDED and anything else gives blank.
  ''' </summary>
  Public Function isValid(Optional fixIfInvalid As Boolean = False) As Boolean

    If Not Lists.IsValidListItem(_SlipStatus, "SLIPSTATUS") Then
      If fixIfInvalid = True Then
        _SlipStatus = FixInvalid("_SlipStatus", "SLIPSTATUS", "O")
      Else
        Return False
      End If
    End If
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

  ''' <summary>
  ''' Reads every input from xMe but writes _NetPayCalcR1 on this instance. ScanOneSlip, the caller
  ''' here, passes the same object for both. Example with Adjusted False: IncomeR1 40000, QPP 2000,
  ''' EI 500, PPIP 200, Tax 3000 and TaxR1 5000 give deductions of 10700. Under method "T" with
  ''' Housing 1000 and NetPayOtherR1 100, net pay is 40000 - 10700 - 1000 - 100 = 28200.
  ''' </summary>
  Public Sub CalcNetPayR1(objCompany As Company, xMe As R1Slip)
    Dim totalTaxes As Decimal
    If xMe._Adjusted = False Then
      totalTaxes = xMe._QPP + xMe._EI + xMe._PPIP + xMe._RPPR1 + xMe._CharitableR1 _
   + xMe._UnionR1 + xMe._Tax + xMe._TaxR1
    Else
      totalTaxes = xMe._QPPAdj + xMe._EIAdj + xMe._PPIPAdj + xMe._RPPR1 + xMe._CharitableR1 _
   + xMe._UnionR1 + xMe._TaxAdj + xMe._TaxR1Adj
    End If

    Dim otherTaxableBenefits As Decimal = 0
    If objCompany._AdjNetMethod = "T" Then
      otherTaxableBenefits = xMe._Housing + xMe._TravelR1 _
        + xMe._AutoR1 + xMe._HealthR1 + xMe._OtherTBR1 + xMe._Insurance
    End If
    ' Only the slip's SIN has its dashes removed, so the company's transfer SIN matches only if it
    ' is stored without dashes.
    Dim adjXfr As Boolean = (objCompany._AdjXfrSIN <> "") And (Replace(xMe._SIN, "-", "") = objCompany._AdjXfrSIN)

    ' Adjusted income replaces IncomeR1 + OtherInc only for an adjusted slip whose SIN is the
    ' transfer SIN. Any other adjusted slip still uses raw income with adjusted deductions.
    Dim incomeR1 As Decimal = IIf(xMe._Adjusted And adjXfr, xMe._IncomeR1Adj, xMe._IncomeR1 + xMe._OtherInc)

    _NetPayCalcR1 = incomeR1 - totalTaxes - otherTaxableBenefits - xMe._NetPayOtherR1

    If xMe.ToBeDisplayed Then
      Dim szLabels, szValues As String
      szLabels = Common.Globals.EF(2027, "   NET PAY" & vbCrLf & vbCrLf & "   Employment income" & vbCrLf & "   - Standard deductions" & vbCrLf & "   - Taxable benefits" & vbCrLf & "   - Other deductions" & vbCrLf & "   = Net pay", "   PAIE NETTE" & vbCrLf & vbCrLf & "   Revenus d'emploi" & vbCrLf & "   - Déductions standard" & vbCrLf & "   - Avantages imposables" & vbCrLf & "   - Autres déductions" & vbCrLf & "   = Paie nette")
      ' Four-section format: positive, negative in parentheses, then zero and null both as "0.00";
      ' for example -12.5 shows as "(12.50)".
      szValues = vbCrLf & Format(incomeR1, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf _
         & Format(totalTaxes, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf _
         & Format(otherTaxableBenefits, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf _
         & Format(xMe._NetPayOtherR1, "#,##0.00;(#,##0.00);0.00;0.00") & vbCrLf _
         & Format(xMe._NetPayCalcR1, "#,##0.00;(#,##0.00);0.00;0.00")
      xMe.GControlByElmName("NETPAY_LABELS", False, -1).text = szLabels
      xMe.GControlByElmName("NETPAY_VALUES", False, -1).text = szValues
    End If

  End Sub

  ''' <summary>
  ''' Without its own GUID, the slip gets a new one and is saved first, so a T4 can point back to
  ''' it. The method then tries the hidden associated T4 if its current slip already carries this
  ''' slip's _T4SlipGuid. Otherwise it searches T4 rows whose R1SlipGuid equals this slip's GUID. If
  ''' none exists and createIfMissing is True, it creates a QC T4 and links the two both ways. If
  ''' none is created, it returns Nothing.
  ''' </summary>
  Public Function GetLinkedSlip(Optional createIfMissing As Boolean = True) As T4Slip
    GetLinkedSlip = Nothing
    If Me._SlipGuid = "" Then
      Me._SlipGuid = Guid.NewGuid.ToString
      UpdateRow()
      LinkedT4Slip = Nothing
      GetLinkedSlip = Nothing
    End If

    LinkedT4Slip = Nothing

    ' Without a hidden T4 instance, a standalone one is built on DTMainP for this company and
    ' positioned on its first slip, so the search below has a loaded data set.
    Dim t As T4Slip = DirectCast(GetAssociatedDeClass("T4"), T4Slip)
    If t Is Nothing Then
      t = New T4Slip(True)
      t.USEDTMAINP()
      t.CompanyNumber = CompanyNumber
      t.RefreshMasterDataSet(False)
      t.RefreshCompanyObject(CompanyNumber, True)  ' Prevents Twice reading company Table (in Refresh)
      t.MoveFirst(False)
    Else
      ' Fast path: the loaded T4 is returned as is only when its GUID is non-empty and equals the
      ' GUID stored on this slip.
      If _T4SlipGuid = t._SlipGuid And t._SlipGuid <> "" Then
        GetLinkedSlip = t
        Exit Function
      End If
    End If

    ' We get here only when the t4Slip is not present in memory or has a different Guid than the guid stored on the R1 slip.

    Dim loc As Long
    ' FindFirst gives -1 when no T4 points back to this slip; any other value is a location passed
    ' to MoveToSelectedSlipDirect.
    loc = t.FindFirst("R1SlipGuid='" & _SlipGuid & "'")
    If loc = -1 Then
      ' A GUID of "NIL" blocks creation, as does createIfMissing False; in both cases the method
      ' returns Nothing.
      If createIfMissing = True And _SlipGuid <> "NIL" Then
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Default)
        t.PotentialCancelAdd = False

        t.InitFields()
        t.InitFieldsDef()
        t.NewSlip()

        t.PotentialCancelAdd = True
        ' The link fields are filled in after the connections are closed. The two UpdateRow calls
        ' then save the T4 with R1SlipGuid and this slip with _T4SlipGuid.
        DT.DataAccessInterface.CloseAllConnections(False)
        t.CompanyNumber = CompanyNumber
        t._R1SlipGuid = _SlipGuid
        t._ProvEmp = "QC"
        t._SlipGuid = Guid.NewGuid.ToString
        t.UpdateRow()
        Me._T4SlipGuid = t._SlipGuid
        Me.UpdateRow()
        Me.LinkedT4Slip = t
        GetLinkedSlip = t
      End If
    Else
      t.MoveToSelectedSlipDirect(loc)
      t.LastIDAdded = -4
      Me.LinkedT4Slip = t

      GetLinkedSlip = t
    End If
    UpdatePositionIndicator("")
  End Function

  ''' <summary>
  ''' Returns "T" or "F" for a known upper-cased property name and "X" for any other name. First
  ''' name, last name and initial all read position 0 of the user's T4 string; the address fields
  ''' read positions 1 to 6. R1 fields read positions 0 to 36 of the R1 string, where a "Y"
  ''' character means a tab stop.
  ''' </summary>
  Public Function GetTabStopSetting(propertyNameToUpper As String) As String

    If BTObjects.objUser Is Nothing Then BTObjects.RefreshUserClass()
    Dim FieldsPageT4 As String = BTObjects.objUser._T4TabStops
    Dim FieldsPageR1 As String = BTObjects.objUser._R1TabStops

    ' the tabstops for each entity can be specified to the Y or N for each field on the form.
    ' whenever the order of fields on the form change, the same change must be made in the tabstop definitions

    Dim tabStop As Boolean
    ' A T4 string shorter than 52 characters resets both strings to all "Y". The R1 string's
    ' length is not checked separately, so with a long T4 string the R1 string needs at least 37
    ' characters or Substring throws.
    If FieldsPageT4.Length < 52 Then
      FieldsPageT4 = New String("Y"c, MaxTabStops) ' tab page prior to 2010 - all fields were enabled
      FieldsPageR1 = New String("Y"c, 37)
    End If
      Select Case propertyNameToUpper
        Case "_FIRSTNAME"
          tabStop = IIf(FieldsPageT4.Substring(0, 1) = "Y", True, False)
        Case "_LASTNAME"
          tabStop = IIf(FieldsPageT4.Substring(0, 1) = "Y", True, False)
        Case "_INITIAL"
          tabStop = IIf(FieldsPageT4.Substring(0, 1) = "Y", True, False)
        Case "_ADDRESS1"
          tabStop = IIf(FieldsPageT4.Substring(1, 1) = "Y", True, False)
        Case "_ADDRESS2"
          tabStop = IIf(FieldsPageT4.Substring(2, 1) = "Y", True, False)
        Case "_CITY"
          tabStop = IIf(FieldsPageT4.Substring(3, 1) = "Y", True, False)
        Case "_PROV"
          tabStop = IIf(FieldsPageT4.Substring(4, 1) = "Y", True, False)
        Case "_POSTAL"
          tabStop = IIf(FieldsPageT4.Substring(5, 1) = "Y", True, False)
        Case "_COUNTRY"
          tabStop = IIf(FieldsPageT4.Substring(6, 1) = "Y", True, False)

        Case "_SIN"
          tabStop = IIf(FieldsPageR1.Substring(0, 1) = "Y", True, False)
        Case "_EMPNUM"
          tabStop = IIf(FieldsPageR1.Substring(1, 1) = "Y", True, False)
        Case "_CPPWEEKS"
          tabStop = IIf(FieldsPageR1.Substring(2, 1) = "Y", True, False)
        Case "_SLIPSTATUS"
          tabStop = IIf(FieldsPageR1.Substring(3, 1) = "Y", True, False)
        Case "_CODEBOXOR1"
          tabStop = IIf(FieldsPageR1.Substring(4, 1) = "Y", True, False)
        Case "_IDNOQ"
          tabStop = IIf(FieldsPageR1.Substring(5, 1) = "Y", True, False)
        Case "_ISBUSINESS"
          tabStop = IIf(FieldsPageR1.Substring(6, 1) = "Y", True, False)
        Case "_INCOMER1"
          tabStop = IIf(FieldsPageR1.Substring(7, 1) = "Y", True, False)
        Case "_QPP"
          tabStop = IIf(FieldsPageR1.Substring(8, 1) = "Y", True, False)
        Case "_EI"
          tabStop = IIf(FieldsPageR1.Substring(9, 1) = "Y", True, False)
        Case "_RPPR1"
          tabStop = IIf(FieldsPageR1.Substring(10, 1) = "Y", True, False)
        Case "_TAXR1"
          tabStop = IIf(FieldsPageR1.Substring(11, 1) = "Y", True, False)
        Case "_UNIONR1"
          tabStop = IIf(FieldsPageR1.Substring(12, 1) = "Y", True, False)
        Case "_QPPEARN"
          tabStop = IIf(FieldsPageR1.Substring(13, 1) = "Y", True, False)
        Case "_PPIP"
          tabStop = IIf(FieldsPageR1.Substring(14, 1) = "Y", True, False)
        Case "_PPIPEARN"
          tabStop = IIf(FieldsPageR1.Substring(15, 1) = "Y", True, False)
        Case "_HEALTHR1"
          tabStop = IIf(FieldsPageR1.Substring(16, 1) = "Y", True, False)
        Case "_TRAVELR1"
          tabStop = IIf(FieldsPageR1.Substring(17, 1) = "Y", True, False)
        Case "_OTHERTBR1"
          tabStop = IIf(FieldsPageR1.Substring(18, 1) = "Y", True, False)
        Case "_COMMISSIONS"
          tabStop = IIf(FieldsPageR1.Substring(19, 1) = "Y", True, False)
        Case "_CHARITABLER1"
          tabStop = IIf(FieldsPageR1.Substring(20, 1) = "Y", True, False)
        Case "_OTHERINC"
          tabStop = IIf(FieldsPageR1.Substring(21, 1) = "Y", True, False)
        Case "_INSURANCE"
          tabStop = IIf(FieldsPageR1.Substring(22, 1) = "Y", True, False)
        Case "_DEFERRED"
          tabStop = IIf(FieldsPageR1.Substring(23, 1) = "Y", True, False)
        Case "_INDIANINC"
          tabStop = IIf(FieldsPageR1.Substring(24, 1) = "Y", True, False)
        Case "_TIPS"
          tabStop = IIf(FieldsPageR1.Substring(25, 1) = "Y", True, False)
        Case "_TIPSALLOCATED"
          tabStop = IIf(FieldsPageR1.Substring(26, 1) = "Y", True, False)
        Case "_PHASEDRETIRE"
          tabStop = IIf(FieldsPageR1.Substring(27, 1) = "Y", True, False)
        Case "_HOUSING"
          tabStop = IIf(FieldsPageR1.Substring(28, 1) = "Y", True, False)
        Case "_AUTOR1"
          tabStop = IIf(FieldsPageR1.Substring(29, 1) = "Y", True, False)
        Case "_TEXTATTOPR1"
          tabStop = IIf(FieldsPageR1.Substring(30, 1) = "Y", True, False)
        Case "_PPIPEXEMPT"
          tabStop = IIf(FieldsPageR1.Substring(31, 1) = "Y", True, False)
        Case "_NOPPIPADJUST"
          tabStop = IIf(FieldsPageR1.Substring(32, 1) = "Y", True, False)
        Case "_NETPAYOTHER"
          tabStop = IIf(FieldsPageR1.Substring(33, 1) = "Y", True, False)
        Case "_FNOTE1R1"
          tabStop = IIf(FieldsPageR1.Substring(34, 1) = "Y", True, False)
        Case "_FNOTE2R1"
          tabStop = IIf(FieldsPageR1.Substring(35, 1) = "Y", True, False)
        Case "_FNOTE3R1"
          tabStop = IIf(FieldsPageR1.Substring(36, 1) = "Y", True, False)
        Case Else
          Return "X"
      End Select

    If tabStop Then
      Return "T"
    Else
      Return "F"
    End If

  End Function

  ''' <summary>
  ''' Gives the label for the current slip under the current SortOrder.
  ''' DoCalculationsOnThisDataEntryForm compares it across edits to decide whether to raise
  ''' MaintainPicklistEvent. An unknown sort order shows a message box and falls back to the name.
  ''' </summary>
  Public Function GetPickListItemName() As String
    Select Case Me.SortOrder.ToUpper
      Case "R1_ID"
        Return _Name1ToPrint
      Case "NAME1TOPRINT"
        Return _Name1ToPrint
      Case "EMPNUM"
        Return _EmpNum & ": " & _Name1ToPrint
      Case "SIN"
        Return _SIN & ": " & _Name1ToPrint
      Case Else
        MsgBox("Invalid getpicklistItemName1 - " & Me.TableName & " " & Me.SortOrder)
        Return _Name1ToPrint
    End Select
  End Function

  ''' <summary>
  ''' Same labels built from a picklist row. The EMPNUM and SIN cases need those columns in the row,
  ''' and GetPickListSql selects them only for those two sort orders.
  ''' </summary>
  Public Function GetPickListItemName(dr As DataRow) As String
    Select Case Me.SortOrder.ToUpper
      Case "R1_ID"
        Return dr.Item("NAME1TOPRINT")
      Case "NAME1TOPRINT"
        Return dr.Item("NAME1TOPRINT")
      Case "EMPNUM"
        Return dr.Item("EMPNUM").ToString + ": " + dr.Item("NAME1TOPRINT")
      Case "SIN"
        Return dr.Item("SIN").ToString + ": " + dr.Item("NAME1TOPRINT")
      Case Else
        MsgBox("Invalid getpicklistItemName2 - " & Me.TableName)
        Return dr.Item("NAME1TOPRINT")
    End Select
  End Function

  Public Function GetPickListSql() As String
    ' An empty sort order falls back to the identity field, so the list is ordered by R1_ID.
    If Me.SortOrder = "" Then Me.SortOrder = Me.IdentityField

    Select Case Me.SortOrder.ToUpper
      Case "R1_ID"
        ' The company number has its quotes doubled, but SortOrder is appended to ORDER BY exactly
        ' as stored.
        Return "Select NAME1TOPRINT,R1_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
      Case "NAME1TOPRINT"
        Return "Select NAME1TOPRINT,R1_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
      Case "EMPNUM"
        Return "Select empnum,NAME1TOPRINT,R1_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
      Case "SIN"
        Return "Select sin,NAME1TOPRINT,R1_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
      Case Else
        Call MsgBox("Invalid getPickListSql - " & Me.TableName)
        Return "Select NAME1TOPRINT,R1_ID from " & Me.TableName & " where companynumber = '" & Replace(Me.CompanyNumber, "'", "''") & "' order by  " & Me.SortOrder
    End Select
  End Function

  ''' <summary>
  ''' The four values match the cases of GetPickListSql. "Name1toPrint" matches the NAME1TOPRINT
  ''' case because those Select statements upper-case the sort order.
  ''' </summary>
  Public Sub LoadSlipSortOptions(combo As ToolStripComboBox, currentSortOrder As String)
    combo.Items.Clear()
    combo.Items.Add(New SlipSortOrder(RatesConstants.TextDataEntrySequence, "R1_ID"))
    combo.Items.Add(New SlipSortOrder(ef("Name", "Nom"), "Name1toPrint"))
    combo.Items.Add(New SlipSortOrder(ef("Reference number", "Numéro de référence"), "EMPNUM"))
    combo.Items.Add(New SlipSortOrder(ef("S.I.N.", "N.A.S."), "SIN"))
  End Sub

  ''' <summary>
  ''' Every field name maps to the same mapping, built from "XX", "_INTERNAL" and "".
  ''' </summary>
  Public Function CalculationMappings(fieldName As Object) As Common.Globals2.CalculationMappings
    Select Case fieldName.ToString.ToUpper
      Case Else
        Return New Common.Globals2.CalculationMappings("XX", "_INTERNAL", "")
    End Select
  End Function

  ''' <summary>
  ''' Suspended is set before disposal, so DoCalculationsOnThisDataEntryForm and UpdateDependentData
  ''' exit at their suspension check during teardown.
  ''' </summary>
  Public Sub Dispose()
    Me.Suspended = True
    Me.DisposeMe()
  End Sub

  Public Sub InitFields_()
    InitFields()
  End Sub

  ''' <summary>
  ''' CheckCompanyObject comes first so that CPP weeks can default from the company's maximum
  ''' pensionable weeks. Status defaults to "O" and emailing is allowed.
  ''' </summary>
  Public Sub InitFieldsDef()
    CompanyNumber = CurrentCompanyNumber
    CheckCompanyObject(True)
    _TaxYear = "2012"
    _CPPWeeks = CompanyObject._AdjMaxPenWks

    _ProvEmp = "QC"
    _SlipStatus = "O"
    _OkToEmailSlip = True
    ' While the snapshot is enabled, province, country and tax year come from the last displayed
    ' slip instead of the fixed defaults.
    If SS.Enabled Then
      _Prov = SS._Prov
      _ProvEmp = SS._ProvEmp
      _Country = SS._Country
      _TaxYear = SS._TaxYear
    End If
    If ToBeDisplayed = True Then UControlByElmName("INVALIDSIN", "text", "", -1)

    If ToBeDisplayed = True Then
      UControlByElmName("ORIGINAL_ADDRESS", "text", "", -1)
      UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", False, -1)
    End If
    ' Reassigned after the snapshot copy, so a new slip always starts with _ProvEmp "QC".
    _ProvEmp = "QC"

  End Sub

  Public Sub PrintThisForm()
    Common.RemoteClass.PrintThisForm(Me)
  End Sub

  Public Sub Revert()
    RevertSlip(False)
  End Sub

  Public Sub Reverting()
  End Sub

  Public Sub BeforeCompanyNumberChanged2()
    DeleteIncompleteSlip()
  End Sub

  ''' <summary>
  ''' The snapshot is disabled so values from the previous company's slips do not become defaults,
  ''' and the picklist is reloaded for the new company.
  ''' </summary>
  Public Sub CompanyNumberChanged2()
    SS.Enabled = False
    RaiseEvent LoadPicklistEvent()
  End Sub


  ''' <summary>
  ''' Fixes the status and upper-cases the last name. For source "I" it also finds or creates the
  ''' linked T4 and copies this slip's data into it while CurrentlyAdding is True. Last comes
  ''' ScanOneSlip for the print name and net pay.
  ''' </summary>
  Public Sub InitOneSlip(x As R1Slip, source As String)
    x.FixOneSlip(x)
    x._LastName = x._LastName.ToUpper
    If source = "I" Then
      x.CurrentlyAdding = True
      Dim linkedSlip As New T4Slip(True)
      linkedSlip = GetLinkedSlip(True)

      Call T4Slip.MoveData("R1_2_T4", linkedSlip, x, False)
      x.CurrentlyAdding = False
    End If
    x.ScanOneSlip(x)
  End Sub
  Public Sub ScanOneSlip(x As R1Slip)
    ' A tax year of 0 is replaced with "2012" before the derived fields are computed.
    If x._TaxYear = 0 Then x._TaxYear = "2012"
    x.PopulatePrintFieldsOnSlip()
    x.CalcNetPayR1(x.CompanyObject, x)
  End Sub

  Public Sub FixOneSlip(x As R1Slip)
    x.isValid(True)

  End Sub
  Public Sub DoCalculationsOnThisDataEntryForm(controlInFocus As String)
    ' IgnoreLoseFocus suppresses the whole recalculation; Activated clears it. With no current
    ' company, nothing is computed or saved.
    If IgnoreLoseFocus = True Then Exit Sub
    If CheckForNoCurrentCompany() = True Then Exit Sub

    Dim timerDoCalcsThis As New Common.OurTimer
    timerDoCalcsThis.StartTimer()
    timerDoCalcsThis.RestartTimer()

    ' While the company control or this instance is suspended, the slip is neither recalculated
    ' nor saved.
    If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
      myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
      Exit Sub
    End If

    myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

    ' The first edit that makes a provisional auto-added slip non-blank clears its status note and
    ' its PotentialCancelAdd flag.
    If BlankForm() = False Then
      If AutoAddAtEof = True Then
        If PotentialCancelAdd = True Then
          SetStatusNote("")
          PotentialCancelAdd = False
        End If
      End If
    End If

    Call PopulatePrintFieldsOnSlip()
    ' "!@!" marks a label not yet captured; seeding it with the current label keeps the first pass
    ' from raising a picklist update.
    If Me.PreviousPickListItem = "!@!" Then Me.PreviousPickListItem = GetPickListItemName()

    ' A change in the label, such as a new last name under name order, raises the event once and
    ' then records the new label.
    If PickListOn = True Then
      If PreviousPickListItem <> GetPickListItemName() Then
        RaiseEvent MaintainPicklistEvent("U", R1_ID, GetPickListItemName())
        Me.PreviousPickListItem = GetPickListItemName()
      End If
    End If

    If ToBeDisplayed And CurrentlyAdding Then
      ' Any exception in this check, including one from the associated T4 lookup, is swallowed so
      ' the recalculation continues.
      Try
        If (_IncomeR1 = 0 And GetOrigValue("_IncomeR1", OrigValues)) <> 0 _
           Or (_UnionR1 = 0 And GetOrigValue("_UnionR1", OrigValues)) <> 0 _
           Or (_CharitableR1 = 0 And GetOrigValue("_CharitableR1", OrigValues)) <> 0 Then

          CurrentlyAdding = False
          GetAssociatedDeClass("T4").CurrentlyAdding = False
        End If
      Catch ex As Exception
      End Try
    End If

    Call isValid(True)
    CheckCompanyObject(True)

    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    If ToBeDisplayed Then UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)

    If ToBeDisplayed Then
      ' The _idnoq control is enabled only for slips marked _IsBusiness.
      If _IsBusiness = True Then
        GControl("_idnoq").enabled = True
      Else
        GControl("_idnoq").enabled = False
      End If

    End If

    ' A slip with all amounts zero is treated as being added, with its ID remembered. Once LastID
    ' is set to an ID other than -1 and the current R1_ID differs from it, adding mode ends; for
    ' example, LastID 7 on R1_ID 9 gives CurrentlyAdding False.
    If IsActiveSlip() = False Then
      CurrentlyAdding = True
      LastID = R1_ID
    End If
    If LastID <> R1_ID And LastID <> -1 Then CurrentlyAdding = False
    LastID = R1_ID

    ' The SIN flag is set whether or not the form is displayed; an empty SIN shows no flag.
    If _SIN.Length <> 0 And IsValidSIN(_SIN) = False Then
      UControlByElmName("INVALIDSINR1", "text", ef("** INVALID **", "** NON VALIDE **"), -1)
    Else
      UControlByElmName("INVALIDSINR1", "text", "", -1)
    End If

    If ToBeDisplayed Then
      UControlByElmName("ORIGINAL_ADDRESS", "text", _Address1 & " " & _Address2, -1)
      UControlByElmName("ORIGINAL_ADDRESS_LABEL", "visible", (_Address1 <> "" Or _Address2 <> ""), -1)
    End If

    ' When income is first entered (loaded value 0, now positive) on a slip that is not exempt,
    ' QPP earnings default to the smaller of income and CPPEarnMax. An income below that maximum
    ' is copied as it is.
    If GetOrigValue("_IncomeR1", OrigValues) = 0 And _IncomeR1 > 0 And
            _CPPExempt = False Then
      _QPPEarn = Min(_IncomeR1, RatesConstants.CPPEarnMax)
    End If


    ' On an adjusted slip, a change to any listed source field from its loaded value flags it for
    ' re-adjustment.
    If _Adjusted And (
            _SIN <> GetOrigValue("_SIN", OrigValues) Or
            _CPPWeeks <> GetOrigValue("_CPPWeeks", OrigValues) Or
            _QPP <> GetOrigValue("_QPP", OrigValues) Or
            _EI <> GetOrigValue("_EI", OrigValues) Or
            _EIEarn <> GetOrigValue("_EIEarn", OrigValues) Or
            _CPPEarn <> GetOrigValue("_CPPEarn", OrigValues) Or
            _CPPExempt <> GetOrigValue("_CPPExempt", OrigValues) Or
            _PPIPExempt <> GetOrigValue("_PPIPExempt", OrigValues) Or
            _NoPPIPAdjust <> GetOrigValue("_NoPPIPAdjust", OrigValues) Or
            _IncomeR1 <> GetOrigValue("_IncomeR1", OrigValues) Or
            _TaxR1 <> GetOrigValue("_TaxR1", OrigValues) Or
            _QPPEarn <> GetOrigValue("_QPPEarn", OrigValues) Or
            _PPIP <> GetOrigValue("_PPIP", OrigValues) Or
            _PPIPEarn <> GetOrigValue("_PPIPEarn", OrigValues)) Then

      ReAdjustPending = True
    End If


    ' Weeks above 54 become 54, and zero or negative weeks take the company maximum; for example,
    ' 60 becomes 54.
    If _CPPWeeks > 54 Then _CPPWeeks = 54

    If _CPPWeeks <= 0 Then _CPPWeeks = CompanyObject._AdjMaxPenWks


    If ToBeDisplayed = True Then
      ' Adjusted income is shown only under the same transfer-SIN test CalcNetPayR1 uses; the
      ' other adjusted boxes depend on _Adjusted alone.
      GControl("_IncomeR1Adj").Visible = (_Adjusted And CompanyObject._AdjXfrSIN <> "" And CompanyObject._AdjXfrSIN = Replace(_SIN, "-", ""))
      GControl("_TaxR1Adj").Visible = _Adjusted

      UControlByElmName("QPPAdjR1", "Visible", _Adjusted, -1)
      UControlByElmName("EIAdjR1", "Visible", _Adjusted, -1)

      UControlByElmName("PPIPAdjR1", "Visible", _Adjusted, -1)

      UControlByElmName("PPIPEarnAdjR1", "Visible", _Adjusted, -1)

      Dim incomeIndicator = GControlByElmName("IncomeR1AdjIndicator", False, -1)

      Dim qppIndicator = GControlByElmName("QPPR1AdjIndicator", False, -1)
      Dim eiIndicator = GControlByElmName("EIR1AdjIndicator", False, -1)
      Dim taxIndicator = GControlByElmName("TaxR1AdjIndicator", False, -1)
      Dim ppipIndicator = GControlByElmName("PPIPR1AdjIndicator", False, -1)
      Dim ppipEarnIndicator = GControlByElmName("PPIPEarnR1AdjIndicator", False, -1)

      ' "**" marks each box whose adjusted value differs from the entered value on an adjusted
      ' slip.
      incomeIndicator.Text = IIf(_Adjusted And CompanyObject._AdjXfrSIN <> "" And CompanyObject._AdjXfrSIN = Replace(_SIN, "-", "") And _IncomeR1 <> _IncomeR1Adj, "**", "")
      qppIndicator.Text = IIf(_Adjusted And _QPP <> _QPPAdj, "**", "")
      eiIndicator.Text = IIf(_Adjusted And _EI <> _EIAdj, "**", "")
      taxIndicator.Text = IIf(_Adjusted And _TaxR1 <> _TaxR1Adj, "**", "")
      ppipIndicator.Text = IIf(_Adjusted And _PPIP <> _PPIPAdj, "**", "")
      ppipEarnIndicator.Text = IIf(_Adjusted And _PPIPEarn <> _PPIPEarnAdj, "**", "")
    End If

    ' Each non-empty adjustment message is followed by CRLF. The SIN message is included only when
    ' its text contains "SIN".
    Dim aMsg As String = IIf(_EIMsg.Length > 0, _EIMsg & vbCrLf, "") _
     & IIf(_QPPMsg.Length > 0, _QPPMsg & vbCrLf, "") _
     & IIf(_TaxMsg.Length > 0, _TaxMsg & vbCrLf, "") _
     & IIf(_EIEarnMsg.Length > 0, _EIEarnMsg & vbCrLf, "") _
     & IIf(_PPIPMsg.Length > 0, _PPIPMsg & vbCrLf, "") _
     & IIf(_PPIPEarnMsg.Length > 0, _PPIPEarnMsg & vbCrLf, "") _
     & IIf(_SINMsg.Contains("SIN"), _SINMsg, "")
    ' The message panel is hidden and emptied when every adjustment message is blank.
    If aMsg.Trim.Length > 0 Then
      UControlByElmName("T4Messages1_R1", "Text", ef(2257, "ADJUSTMENT MESSAGES", "MESSAGES D'AJUSTEMENT") & vbCrLf & vbCrLf & aMsg, -1)
      UControlByElmName("T4Messages1_R1", "Visible", True, -1)
    Else
      UControlByElmName("T4Messages1_R1", "Text", "", -1)
      UControlByElmName("T4Messages1_R1", "Visible", False, -1)
    End If
    ' The ampersand before "j" gives the button's access key; the caption names the action
    ' opposite to the current state.
    UControlByElmName("AdjustButton", "text", IIf(_Adjusted, ef(2258, "Unad&just", "Désa&juster"), ef(2259, "Ad&just", "A&juster")), 1)

    Dim szWarnings As String = SlipWarnings("R1")
    Dim szErrors As String = SlipErrors("R1")

    ' Both branches of the IIf yield szWarnings, so the warnings always follow the errors in the
    ' panel.
    UControlByElmName("T4Messages2_R1", "Text", ef(2028, "ERRORS AND WARNINGS", "ERREURS ET AVERTISSEMENTS") _
           & vbCrLf & vbCrLf & szErrors _
           & IIf(szErrors.Length = 0, szWarnings, "" & szWarnings), -1)

    ' The net-pay panel is shown for any company method other than "X".
    Dim isD As Boolean = CompanyObject._AdjNetMethod <> "X"
    Dim isT As Boolean = CompanyObject._AdjNetMethod = "T"

    SetVisibleByElmName("NETPAY_LABELS", isD, Nothing)
    SetVisibleByElmName("NETPAY_VALUES", isD, Nothing)
    SetVisibleByElmName("NET_R1_OTHER", isD, Nothing)
    UControlByElmName("CPP_WEEKS", "Enabled", CompanyObject._AdjCppWks, 1)

    ' The original serial is editable only on amended slips ("A") and the MM serial only on
    ' cancelled slips ("C").
    If ToBeDisplayed Then Me.UControl("_SerialOriginal", "Enabled", Me._SlipStatus = "A")
    If ToBeDisplayed Then Me.UControl("_SerialMM", "Enabled", Me._SlipStatus = "C")

    _IsActive = IsActiveSlip()


    ' Runs after validation and clamping, so the name and net pay shown reflect the final field
    ' values.
    Me.ScanOneSlip(Me)

    ' The snapshot is refreshed from each displayed slip, and InitFieldsDef uses it for the next
    ' new slip.
    If Me.ToBeDisplayed = True Then
      Me.SS.Enabled = True
      Me.SS._Prov = Me._Prov
      Me.SS._Country = Me._Country
      Me.SS._TaxYear = Me._TaxYear
    End If

    If Me.ToBeDisplayed = True Then Me.RefreshDisplay(controlInFocus)

    Me.NeedToResetTabStops = False
    ' The event is raised before the row is saved.
    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Update)
    UpdateRow(Me)


    myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & TableName & " ( " & timerDoCalcsThis.ElapsedTimeAsString & ")")
  End Sub


  ''' <summary>
  ''' Two blocking errors, each a CRLF-terminated bullet: a blank last name, and a non-zero OtherInc
  ''' (Box O) with no Box O code.
  ''' </summary>
  Private Function SlipErrors(formName As String) As String
    ' to be called also when salary source is input from file
    Dim szMsg As String = ""
    If _LastName.Length = 0 Then
      szMsg &= ef(2029, "• Last name must be entered.", "• Entrer un nom de famille.") & vbCrLf
    End If
    If _OtherInc <> 0 And _CodeBoxOR1 = "" Then
      szMsg &= ef(2030, "• Box O code cannot be empty if Box O is not zero.", "• Le code de la case O ne peut être vide si la case O n'est pas nil.") & vbCrLf
    End If


    Return szMsg
  End Function

  Private Function SlipWarnings(formName As String) As String
    ' to be called also when salary source is input from file

    Dim szMsg As String = ""


    ' Checks the adjusted PPIP earnings on an adjusted slip and the raw ones otherwise.
    If IIf(_Adjusted, _PPIPEarnAdj, _PPIPEarn) > 0 And _PPIPExempt = True Then
      szMsg &= ef("• PPIP exempt - PPIP insurable earnings should be zero.", "• Exemption au RQAP - Le salaire admissible au RQAP devrait correspondre à zéro.") & vbCrLf
    End If

    ' Example: IncomeR1 50000 with no Deferred or PhasedRetire and QPPEarn 52000 exceeds the 50000
    ' total and adds this warning.
    If _QPPEarn > _IncomeR1 + _Deferred + _PhasedRetire Then
      szMsg &= ef("• QPP pensionable earnings should not exceed the total of boxes A, Q and U.", "• Le salaire admissible au RRQ ne devrait pas dépasser le total des cases A, Q et U.") & vbCrLf
    End If

    ' Warns only for non-exempt slips with zero QPP earnings and a positive amount in at least one
    ' of the three boxes.
    If _QPPEarn = 0 And _CPPExempt = False And
      (_IncomeR1 > 0 Or _Deferred > 0 Or _PhasedRetire > 0) Then
      szMsg &= ef("• When amounts are entered in Box A, Q or U, enter the correct QPP pensionable earnings in Box G.", "• Quand les montants sont entrés dans les cases A, Q ou U, entrer le salaire admissible au RRQ dans la case G.") & vbCrLf
    End If

    If _QPPEarn > 0 And _CPPExempt = True Then
      szMsg &= ef("• QPP exempt - QPP pensionable earnings should be zero.", "• Exemption aux cotisations du RRQ - Le salaire admissible au RRQ devrait correspondre à zéro.") & vbCrLf
    End If

    Return szMsg
  End Function

  ''' <summary>
  ''' Handles only changes coming from a T4Slip; for any other sender type the Select falls through
  ''' to recalculation and save. For a T4, a deletion or a move out of QC removes this slip and its
  ''' links. A move into QC clears stale links, and a QC T4 otherwise copies its data onto its
  ''' linked R1.
  ''' </summary>
  Public Sub UpdateDependentData(declass As Object, e As Common.Globals3.ActionType)
    Dim timerUpDepend As New Common.OurTimer
    timerUpDepend.StartTimer()
    timerUpDepend.RestartTimer()

    If Common.CompanyNumberControl.Suspended Or Me.Suspended Then
      myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))
      Exit Sub
    End If
    myDebugLine("UpDepend", "Enter UpdateDependentData " & TableName & " " & IIf(ToBeDisplayed = True, "Visible", "Hidden"))

    Select Case declass.GetType.ToString.ToUpper
      Case "SYRIVO.T4SLIP".ToUpper

        ' Re-entrancy guard: if this instance or the T4 is already inside this handler, it returns
        ' at once, which stops R1 and T4 updates from triggering each other.
        If UpdadeDependStackCount_1 >= 1 Then
          myDebugLine("UpDepend", "Dump UpdateDependentData 1" & TableName & " ( " & timerUpDepend.ElapsedTimeAsString & ")")
          Exit Sub
        End If


        If declass.UpdadeDependStackCount_1 >= 1 Then
          myDebugLine("UpDepend", "Dump UpdateDependentData 2" & TableName & " ( " & timerUpDepend.ElapsedTimeAsString & ")")
          Exit Sub
        End If

        ' The counter is reset to 0 at RestOfCode and on the non-QC delete exit; the two guard
        ' exits above leave it unchanged.
        UpdadeDependStackCount_1 = UpdadeDependStackCount_1 + 1




        If e = ActionType.Delete Then
          ' Deleting a non-QC T4 has no R1 partner to remove.
          If declass._provemp <> "QC" Then UpdadeDependStackCount_1 = 0 : Exit Sub

LStart:
          Dim screens = DataEntryScreensPointer.decollection
          ' Finds the screen that shows this instance, deletes its slip without prompting, and
          ' clears the GUID links, QC province and VerifyNeedR1 on the T4. A failure for that
          ' screen is swallowed.
          For Each x In DataEntryScreensPointer.decollection
            If x.taxslipclass Is Me Then
              Try
                x.taxslipclass.SetClosedRelatedForm(True)
                Me.ClosedRelatedForm = True
                x.dataentryscreen.SilentDelete = True
                x.dataentryscreen.deleteslip(Nothing, Nothing)
                If Me._T4SlipGuid = declass._SlipGuid Then Me._T4SlipGuid = ""
                Me.LinkedT4Slip = Nothing
                declass.linkedR1slip = Nothing
                declass._R1SlipGuid = ""
                If declass._Provemp = "QC" Then declass._Provemp = ""
                declass.VerifyNeedR1 = False
                declass.UpdatePositionIndicator("")
                Exit For
              Catch ex As Exception

              End Try
            End If
          Next
          ' Every data-entry screen, not only the one that deleted, is flagged with
          ' SetClosedRelatedForm(True).
          For Each x In screens
            x.taxslipclass.SetClosedRelatedForm(True)
          Next
          ' The delete path skips recalculation and saving.
          GoTo RestOfCode

        ElseIf declass._PROVEMP <> "QC" And GetOrigValue("_PROVEMP", declass.OrigValues) = "QC" Then
          ' A T4 loaded as QC whose province is no longer QC is handled like a deletion of its R1
          ' partner.
          GoTo LStart
        ElseIf declass._PROVEMP = "QC" And GetOrigValue("_PROVEMP", declass.OrigValues) <> "QC" Then
          ' A T4 newly moved into QC drops any old links, so GetLinkedSlip below finds or creates
          ' a current partner.
          LinkedT4Slip = Nothing
          declass.linkedR1slip = Nothing
          _T4SlipGuid = ""
          declass._R1slipguid = ""
        End If

        ' A non-QC T4 keeps no R1 partner and skips recalculation.
        If declass._PROVEMP <> "QC" Then
          LinkedT4Slip = Nothing
          declass.linkedR1slip = Nothing
          GoTo RestOfCode
        End If

        ' Positions this instance on the T4's linked R1 and copies the T4's data onto it before
        ' the recalculation and save below.
        Dim t As R1Slip = declass.GetLinkedSlip()
        MoveToSelectedSlipDirect(t.R1_ID)

        T4Slip.MoveData("T4_2_R1", declass, Me, False)



      Case Else
    End Select
    Me.DoCalculationsOnThisDataEntryForm("")
    Me.UpdateRow(Me)
RestOfCode:
    myDebugLine("UpDepend", "Exit UpdateDependentData " & TableName & " ( " & timerUpDepend.ElapsedTimeAsString & ")")
    UpdadeDependStackCount_1 = 0
  End Sub

  ''' <summary>
  ''' A pending IgnoreLoseFocus is consumed here and suppresses this one activation. Otherwise the
  ''' company object is refreshed, and already loaded data is reread from the database with
  ''' SkipMoveData 2. Tab stops are marked for reset.
  ''' </summary>
  Public Sub Activated(declass As Object)
    If IgnoreLoseFocus = True Then
      IgnoreLoseFocus = False
      Exit Sub
    End If
    If CheckForNoCurrentCompany() = True Then Exit Sub

    Me.RefreshCompanyObject(Me.CompanyNumber, True)

    Me.UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()

    If DataLoadedInClass = True Then
      SkipMoveData = 2 ' 2 = When activated, when already have correct data, only refresh company object (and form fields)
      Me.RefreshFromDatabase()
    End If

    Me.NeedToResetTabStops = True
  End Sub

  ''' <summary>
  ''' Recalculates and saves the current slip, then commits DTMainP. SkipMoveData returns to 0 after
  ''' Activated set it to 2.
  ''' </summary>
  Public Sub Deactivated(declass As Object)
    If IgnoreLoseFocus = True Then Exit Sub
    SkipMoveData = 0

    Me.ClearPositionIndicator()
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

  End Sub

  Public Sub BeforeNavigate()

    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    LastIDAdded = -3 ' this just moved to next or previous record
  End Sub

  ''' <summary>
  ''' FormIsClosing is set first; AfterDelete checks it and skips the no-more-slips message and the
  ''' close request while closing.
  ''' </summary>
  Public Sub Closing()
    Me.FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    DeleteIncompleteSlip()
  End Sub

  ''' <summary>
  ''' Disabling the snapshot makes the first new slip after opening use the fixed defaults.
  ''' </summary>
  Public Sub Opening()
    Me.SS.Enabled = False
    Me.NeedToResetTabStops = True
  End Sub

  Public Sub AfterAdd()
    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Add)
  End Sub

  ''' <summary>
  ''' Fields are cleared first, then defaults are applied, so defaults are not overwritten.
  ''' </summary>
  Public Sub BeforeAdd()
    InitFields()
    InitFieldsDef()
  End Sub

  Public Sub BeforeDelete()
    RaiseEvent DataChangedEvent(TableName, Common.Globals3.ActionType.Delete)
  End Sub

  ''' <summary>
  ''' Deleting the last slip of a company on a displayed form shows a message and asks to close the
  ''' form. This is skipped while the form closes or the company number changes.
  ''' </summary>
  Public Sub AfterDelete()
    If ToBeDisplayed Then
      If RecordCount() = 0 And Not FormIsClosing And Not CompanyNumberControl.CompanyNumberChanging Then
        RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")
        RaiseEvent CloseRequestedEvent(Me)
      End If
    End If
  End Sub
  Public Sub PageChanging()
    DoCalculationsOnThisDataEntryForm("")
  End Sub

  ''' <summary>
  ''' True only when every name, address and SIN field is blank or whitespace and all amounts sum to
  ''' zero; a slip with a name but no amounts is not blank.
  ''' </summary>
  Private Function BlankForm() As Boolean
    Dim allText As String = _FirstName & _LastName & _Initial & _Address1 & _Address2 _
        & _City & _Postal & _SIN
    If allText.Trim.Length = 0 And IsActiveSlip() = False Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Fills the shared AddressSnapshot from this slip and leaves the second name slots empty.
  ''' </summary>
  Public Overrides Sub CopyAddress()
    AddressSnapshot.Clear()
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

  ''' <summary>
  ''' Only the first-name slots are read back. The recalculation afterwards refreshes the print name
  ''' and saves the slip.
  ''' </summary>
  Public Overrides Sub PasteAddress()
    _FirstName = AddressSnapshot.Firstname1
    _LastName = AddressSnapshot.LastName1
    _Initial = AddressSnapshot.Initial1
    _Address1 = AddressSnapshot.Address1
    _Address2 = AddressSnapshot.Address2
    _City = AddressSnapshot.City
    _Prov = AddressSnapshot.Province
    _Postal = AddressSnapshot.Postal
    _Country = AddressSnapshot.Country
    DoCalculationsOnThisDataEntryForm("")
  End Sub

  ''' <summary>
  ''' Opens the employee's T4A, which requires a SIN. The T4A is found by SIN and company. If none
  ''' is found, one is created on DTMain with the name, address, SIN and tax year copied from this
  ''' slip, and any open T4A form is refreshed. The form then opens at the found location or at the
  ''' new T4A_ID.
  ''' </summary>
  Public Sub CodeBlock5(sender As Object, e As System.EventArgs)
    If _SIN.Length = 0 Then
      RemoteClass.ShowMessageBox(EF(169, "The S.I.N. must be entered before switching to the employee's T4A.",
                                    "Entrer le NAS avant de remplir le T4A de l'employé."), EF(170, "S.I.N. Missing", "NAS manquant"))
    Else

      Dim t4A As New T4ASlip(True)
      t4A.CompanyNumber = CompanyNumber
      t4A.RefreshMasterDataSet(False)
      t4A.MoveFirst(False)
      Dim T4ASlipPos As Double = t4A.FindFirst("SIN = '" & _SIN & "' and companynumber = '" & CompanyNumber & "'")
      If T4ASlipPos = -1 Then
        t4A = New T4ASlip(True)
        t4A.CompanyNumber = CompanyNumber
        t4A.InitFieldsDef()
        t4A._FirstName = _FirstName
        t4A._LastName = _LastName
        t4A._Initial = _Initial
        t4A._Address1 = _Address1
        t4A._Address2 = _Address2
        t4A._City = _City
        t4A._Country = _Country
        t4A._Postal = _Postal
        t4A._SIN = _SIN
        t4A._Year = _TaxYear
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Default)

        t4A.NewSlipDirect(DT.DataAccessInterface.DTMain)

        DT.DataAccessInterface.CloseTaxslipConnection()
        DT.DataAccessInterface.CloseTaxslipConnectionP()
        T4ASlipPos = t4A.T4A_ID
        RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("T4A")
      End If

      RemoteClass.OpenFormRequest("T4A", 1, T4ASlipPos)
    End If
  End Sub

  ''' <summary>
  ''' Does nothing on a blank slip. Otherwise it finds or creates the linked T4, opens its form at
  ''' that T4_ID, copies this slip's data into it, saves it and redraws it if it is displayed.
  ''' </summary>
  Public Sub CodeBlock8(sender As Object, e As System.EventArgs)
    If BlankForm() Then Exit Sub

    Dim linkedSlip As T4Slip = GetLinkedSlip(True)

    RemoteClass.SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen("T4")     ' if t4d is open there should be only one open for this table. same code is in ctrl K list processing
    RemoteClass.OpenFormRequest("T4", 1, linkedSlip.T4_ID)
    Call T4Slip.MoveData("R1_2_T4", linkedSlip, Me, False)
    linkedSlip.UpdateRow()
    If linkedSlip.ToBeDisplayed Then linkedSlip.RefreshDisplay("")
  End Sub

  Public Sub CodeBlock10(sender As Object, e As System.EventArgs)
    RemoteClass.OpenFormRequest("R1SUM", 1, -1)
  End Sub
  ''' <summary>
  ''' Toggles adjustment through the linked T4. Pending changes are committed and the company is
  ''' reloaded from the database, so the current lock setting is read.
  ''' </summary>
  Public Sub CodeBlock1(sender As Object, e As System.EventArgs)
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
    RefreshCompanyObject(Me.CompanyNumber, False)

    If CompanyObject._T4RL1LockAdjustments Then
      MsgBox(ef(2033, "T4/RL-1 adjust/unadjust is disabled for this company. (See Company > Edit > Adjustment Options.)",
                 "La fonction ajuster/désajuster est désactivée pour cette entreprise. (Voir Entreprise > Édition > Options d'ajustement.)"))
      Exit Sub
    End If

    Dim linkedSlip As T4Slip
    If _Adjusted = True Then
      ' The cached partner is cleared so GetLinkedSlip performs a fresh lookup or creation.
      LinkedT4Slip = Nothing
      linkedSlip = GetLinkedSlip(True)
      linkedSlip.UnAdjustSlip(Me)
    Else
      LinkedT4Slip = Nothing
      linkedSlip = GetLinkedSlip(True)
      linkedSlip.AdjustSlip(Me)
    End If
    ' The T4 performs the adjust or unadjust on this slip; afterwards the T4 is recalculated, this
    ' row is saved and every open screen is redrawn.
    linkedSlip.DoCalculationsOnThisDataEntryForm("")
    UpdateRow()  ' update r1 row
    DT.DataAccessInterface.CloseAllConnections(False) ' new version of "Update row" above means need to close all connections

    RemoteClass.SpecialFunction_RefreshDisplayOnAllOpenDataEntryScreens() ' refresh screen
    ' _Adjusted is read after the toggle, so this step runs only when the slip has just been
    ' adjusted.
    If _Adjusted = True Then
      RemoteClass.SpecialFunction_TIP(Me, 1)
    End If
  End Sub

  Public Sub CodeBlock3(sender As Object, e As System.EventArgs)
    RemoteClass.OpenFormRequest("COMPANY", 3, -1)
  End Sub

  Public Sub CodeBlock9(sender As Object, e As System.EventArgs)
    VBForm.close()
  End Sub

  ''' <summary>
  ''' The sender's Tag has the form FORM.CONTROL or FORM.CONTROL.N, where N is passed to
  ''' OpenFormRequest and defaults to 1. For example, "company.name1" opens COMPANY with 1 and
  ''' focuses "_NAME1". Only COMPANY gets focus moved.
  ''' </summary>
  Public Sub CodeBlock14(sender As Object, e As System.EventArgs) ' JumpToScreen
    Try
      Dim parts As Array
      parts = Split(sender.Tag, ".")
      Dim formName As String = (parts.GetValue(0).ToString.ToUpper)
      Dim controlName As String = (parts.GetValue(1).ToString.ToUpper)
      If Not controlName.StartsWith("_") Then controlName = "_" & controlName

      Dim itsLast1 As Integer
      If parts.Length = 3 Then
        itsLast1 = parts.GetValue(2)
      Else
        itsLast1 = 1
      End If
      RemoteClass.OpenFormRequest(formName, itsLast1, -1)
      If formName = "COMPANY" Then
        Dim deCompany As New Company(True, False)
        deCompany = CType(GetAssociatedDeClass(formName), Company)
        Dim targetControl As Windows.Forms.Control = deCompany.GControl(controlName)
        targetControl.Focus()
      ElseIf formName = "" Then

      End If
    Catch
      ' Any failure, such as a Tag with fewer than two parts or a missing control, ends here with
      ' the same message.
      MsgBox("Unable to jump to linked form", MsgBoxStyle.Information, "")
    End Try
  End Sub

  ''' <summary>
  ''' Only Prov, Country and TaxYear are filled from displayed slips; _ProvEmp is read by
  ''' InitFieldsDef but never set in this class.
  ''' </summary>
  Private Structure Snapshot
    Public Enabled As Boolean
    Public _Prov As String
    Public _ProvEmp As String
    Public _TaxYear As Integer
    Public _Country As String
  End Structure
End Class
