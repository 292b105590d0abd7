''' <summary>
''' One slip's worth of values as flat fields, one per column of the slip row. The fields hold
''' whatever was last assigned through InitFields, LoadFromDataReader2 or the property setters.
''' Nothing here cross-checks one field against another, so the reported, Adj, Use, Calc and Diff
''' amounts stay as loaded or as set.
''' </summary>
Public Class R1_Slip_Fields
  Inherits Crud

  ''' <summary>
  ''' Resets 124 of the 125 fields: strings to "", numbers to 0 and flags to False. After this, no
  ''' string field is Nothing unless a setter later assigns Nothing. Call it before
  ''' LoadFromDataReader2 when an instance is reused, because the loader leaves a field untouched
  ''' when its nullable column is DBNull.
  ''' </summary>
  Friend Sub InitFields()
    ' The order here follows the column order in LoadFromDataReader2, except that m_R1_ID has no
    ' reset line. A new field needs a reset line here and a read-and-snapshot pair in the loader,
    ' or it carries a stale value between rows.
    m_CompanyNumber = ""
    ' This line resets R1_ID as well, so InitFields returns every one of the 125 fields to its
    ' default. Because the loader guards R1_ID, a reused instance that runs InitFields before a
    ' row whose R1_ID is null ends with 0, not the previous row's id. That 0 shows in both the
    ' field and snapshot entry 1.
    m_R1_ID = 0
    ' SlipNum is read without a guard, so any load that reaches it overwrites this 0. Resets of
    ' unguarded numbers and flags matter only when no load follows, or when a load throws before
    ' reaching that column. For example, a null TaxYear stops the load with SlipNum already
    ' loaded, while Income and every later field keep these defaults.
    m_SlipNum = 0
    ' For a guarded string such as SlipGuid, this "" is what a null column leaves in place, and
    ' the snapshot records "" as well. If a reused instance skips InitFields, a null SlipGuid
    ' keeps the guid of the row loaded before it.
    m_SlipGuid = ""
    m_EmailAddress = ""
    ' OkToEmailSlip is the first flag in load order, at snapshot index 5. A load that throws at
    ' SlipNum or at any column before index 5 leaves this False in place, along with the resets of
    ' the guarded strings in between.
    m_OkToEmailSlip = False
    m_PdfFilename = ""
    m_EmailStatus = ""
    m_Overrides = ""
    m_IsActive = False
    m_SlipStatus = ""
    m_FirstName = ""
    m_LastName = ""
    m_Initial = ""
    m_Address1 = ""
    m_Address2 = ""
    m_City = ""
    m_Prov = ""
    m_Postal = ""
    m_Country = ""
    ' The year resets to plain 0 and nothing in the class checks it. An instance that is reset but
    ' never loaded reports tax year 0 through _TaxYear.
    m_TaxYear = 0
    m_Income = 0
    m_QPP = 0
    m_EI = 0
    m_PPIP = 0
    m_Tax = 0
    m_EIEarn = 0
    m_PPIPEarn = 0
    m_CPPEarn = 0
    m_CPPExempt = False
    m_PPIPExempt = False
    m_ProvEmp = ""
    m_SIN = ""
    m_EmpNum = ""
    m_CPPWeeks = 0
    m_NetPayOther = 0
    m_NetPayCalc = 0
    m_Adjusted = False
    m_NoPPIPAdjust = False
    ' The Adj, Use, Calc and Diff amounts from here through TaxR1Diff all reset to 0 together.
    ' Right after InitFields, each Diff is 0 whatever its Calc holds, and they hold row values
    ' only once a load or the setters assign them.
    m_IncomeAdj = 0
    m_IncomeR1Adj = 0
    m_QPPAdj = 0
    m_EIAdj = 0
    m_PPIPAdj = 0
    m_TaxAdj = 0
    m_TaxR1Adj = 0
    m_EIEarnAdj = 0
    m_PPIPEarnAdj = 0
    m_IncomeUse = 0
    m_IncomeR1Use = 0
    m_QPPUse = 0
    m_EIUse = 0
    m_PPIPUse = 0
    m_TaxUse = 0
    m_TaxR1Use = 0
    m_EIEarnUse = 0
    m_PPIPEarnUse = 0
    m_QPPCalc = 0
    m_EICalc = 0
    m_PPIPCalc = 0
    m_TaxCalc = 0
    m_TaxR1Calc = 0
    m_QPPDiff = 0
    m_EIDiff = 0
    m_PPIPDiff = 0
    m_TaxDiff = 0
    m_TaxR1Diff = 0
    ' The message strings reset to "", which is also what a null message column leaves behind
    ' after InitFields. Code reading _SINMsg and the other messages therefore sees "" rather than
    ' Nothing for a slip whose message columns are null.
    m_SINMsg = ""
    m_QPPMsg = ""
    m_EIMsg = ""
    m_PPIPMsg = ""
    m_TaxMsg = ""
    m_TaxR1Msg = ""
    m_EIEarnMsg = ""
    m_PPIPEarnMsg = ""
    m_Name1ToPrint = ""
    m_SlipStatusText = ""
    m_SerialOriginalToPrint = 0
    m_IdNoQ = ""
    m_IsBusiness = False
    m_NetPayOtherR1 = 0
    m_NetPayCalcR1 = 0
    m_IncomeR1 = 0
    m_TaxR1 = 0
    m_UnionR1 = 0
    m_QPPEarn = 0
    m_AutoR1 = 0
    m_HealthR1 = 0
    m_TravelR1 = 0
    m_OtherTBR1 = 0
    m_Housing = 0
    m_Commissions = 0
    m_OtherInc = 0
    m_Insurance = 0
    m_Deferred = 0
    m_IndianInc = 0
    m_Tips = 0
    m_TipsAllocated = 0
    m_PhasedRetire = 0
    ' CodeBoxOR1 resets to "" and the next line resets CNTExempt to False. The loader guards only
    ' CodeBoxOR1, so after InitFields and a load with a null CodeBoxOR1, _CodeBoxOR1 reads "".
    m_CodeBoxOR1 = ""
    m_CNTExempt = False
    m_FNote1R1 = ""
    m_FNote2R1 = ""
    m_FNote3R1 = ""
    ' The four serial integers reset to 0 here. Each is read unguarded, so after a full load a
    ' serial reads 0 only if the row itself stores 0.
    m_Serial = 0
    m_SerialOriginal = 0
    m_SerialMM = 0
    m_SerialMMPrevious = 0
    m_RPPR1 = 0
    m_CharitableR1 = 0
    m_TextAtTopR1 = ""
    m_T4SlipGuid = ""
    ' IsSelected resets to False. The loader then reads it unguarded, so after a load the
    ' selection state is whatever the row stores, not what was set on the instance before.
    m_IsSelected = False
    m_XBox01 = ""
    m_XBox02 = ""
    m_XBox03 = ""
    m_XBox04 = ""
    m_XAmt01 = 0
    m_XAmt02 = 0
    m_XAmt03 = 0
    m_XAmt04 = 0
    m_XTxt01 = ""
    m_XTxt02 = ""
    m_XTxt03 = ""
    ' InitFields never touches an origValues list. A list filled by an earlier load keeps that
    ' row's 125 entries after this reset, until LoadFromDataReader2 clears it.
    m_XTxt04 = ""
  End Sub

  ''' <summary>
  ''' Copies the current row of dr into the fields and rebuilds origValues as a snapshot of the
  ''' values just loaded. This method never calls Read, so the caller must already have dr on a row,
  ''' and only that row is read. origValues must not be Nothing, because its first use is Clear.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' The list is emptied even if a read below throws. A failure partway leaves a partial list,
    ' and fields loaded before that point hold this row's values while later fields hold older
    ' ones.
    origValues.Clear()
    ' Columns are looked up by name, so every name used below must exist in the result set, or the
    ' read throws. The IsDBNull guard on a string column keeps the field's current value when the
    ' column is null. That value is "" only if InitFields ran first.
    If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = CType(dr.Item("CompanyNumber"), String)
    ' Each field is snapshotted right after it is read, so the entry records the field's value and
    ' not the raw column value. A null column therefore shows up as the field's prior value. With
    ' InitFields run first, that prior value is "".
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    ' m_R1_ID is the one guarded integer. A null R1_ID keeps whatever the instance held before: 0
    ' after InitFields.
    If Not IsDBNull(dr.Item("R1_ID")) Then m_R1_ID = CType(dr.Item("R1_ID"), Integer)
    ' Only this entry and the CompanyNumber entry carry a tag without a leading underscore. Every
    ' tag equals the name of the matching property on this class, so renaming a property and its
    ' tag must happen together.
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_R1_ID, "R1_ID"))
    ' SlipNum has no DBNull guard. CType of DBNull to Integer throws InvalidCastException, so this
    ' column must never be null for a row passed here. The same holds for every unguarded numeric
    ' and Boolean column below.
    m_SlipNum = CType(dr.Item("SlipNum"), Integer)
    ' This is entry 2. Each column adds one entry, so a field's index is its position in this read
    ' order: SlipNum at 2, SlipGuid at 3, and so on. Inserting a column anywhere but at the end
    ' shifts the index of every entry after it.
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
    ' When SlipGuid is null and InitFields ran first, the field and entry 3 both hold "". The
    ' snapshot therefore cannot tell a null column from a stored empty string.
    If Not IsDBNull(dr.Item("SlipGuid")) Then m_SlipGuid = CType(dr.Item("SlipGuid"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
    ' EmailAddress is stored exactly as read, with no trimming or format check, so any surrounding
    ' spaces in the column are kept.
    If Not IsDBNull(dr.Item("EmailAddress")) Then m_EmailAddress = CType(dr.Item("EmailAddress"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
    ' The Boolean columns (OkToEmailSlip, IsActive, CPPExempt, PPIPExempt, Adjusted, NoPPIPAdjust,
    ' IsBusiness, CNTExempt, IsSelected) are all read without a guard, so each must be non-null in
    ' the row.
    m_OkToEmailSlip = CType(dr.Item("OkToEmailSlip"), Boolean)
    ' CType from the column value to Boolean follows VB conversion rules. A numeric value gives
    ' True when nonzero and False when 0, and a text value must parse as a Boolean or a number, or
    ' the cast throws.
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
    If Not IsDBNull(dr.Item("PdfFilename")) Then m_PdfFilename = CType(dr.Item("PdfFilename"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
    If Not IsDBNull(dr.Item("EmailStatus")) Then m_EmailStatus = CType(dr.Item("EmailStatus"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
    If Not IsDBNull(dr.Item("Overrides")) Then m_Overrides = CType(dr.Item("Overrides"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
    ' IsActive lands at entry 9 and is taken as stored. This method does not skip inactive rows,
    ' so an inactive slip loads like any other.
    m_IsActive = CType(dr.Item("IsActive"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
    If Not IsDBNull(dr.Item("SlipStatus")) Then m_SlipStatus = CType(dr.Item("SlipStatus"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
    ' Suppose a reused instance skips InitFields, row A has a first name and row B's FirstName is
    ' null. After loading B, m_FirstName and entry 11 still hold row A's name, while B's other
    ' guarded strings carry over the same way.
    If Not IsDBNull(dr.Item("FirstName")) Then m_FirstName = CType(dr.Item("FirstName"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
    If Not IsDBNull(dr.Item("LastName")) Then m_LastName = CType(dr.Item("LastName"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
    If Not IsDBNull(dr.Item("Initial")) Then m_Initial = CType(dr.Item("Initial"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
    If Not IsDBNull(dr.Item("Address1")) Then m_Address1 = CType(dr.Item("Address1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
    If Not IsDBNull(dr.Item("Address2")) Then m_Address2 = CType(dr.Item("Address2"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
    If Not IsDBNull(dr.Item("City")) Then m_City = CType(dr.Item("City"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
    ' Prov is loaded as text at entry 17. Nothing here ties it to ProvEmp, loaded later at entry
    ' 31, so the two can hold different values.
    If Not IsDBNull(dr.Item("Prov")) Then m_Prov = CType(dr.Item("Prov"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
    If Not IsDBNull(dr.Item("Postal")) Then m_Postal = CType(dr.Item("Postal"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
    If Not IsDBNull(dr.Item("Country")) Then m_Country = CType(dr.Item("Country"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
    ' From TaxYear on, the reported amounts are read unguarded as Decimal, or as Integer for
    ' TaxYear. A null in any of them stops the load at that column.
    m_TaxYear = CType(dr.Item("TaxYear"), Integer)
    ' TaxYear is entry 20. If it is null, the cast throws with entries 0 to 19 in the list and
    ' CompanyNumber through Country holding this row. TaxYear and every field after it keep their
    ' prior values.
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear"))
    ' Income is entry 21. Nothing here compares it with IncomeR1 at 82 or with IncomeAdj and
    ' IncomeUse at 39 and 48; each comes from its own column.
    m_Income = CType(dr.Item("Income"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Income, "_Income"))
    m_QPP = CType(dr.Item("QPP"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPP, "_QPP"))
    m_EI = CType(dr.Item("EI"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EI, "_EI"))
    m_PPIP = CType(dr.Item("PPIP"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIP, "_PPIP"))
    m_Tax = CType(dr.Item("Tax"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Tax, "_Tax"))
    ' EIEarn, PPIPEarn and CPPEarn load here as entries 26 to 28, while QPPEarn loads much later
    ' at 85 among the R1 amounts. Code that walks the snapshot by index must use these positions
    ' rather than group entries by name.
    m_EIEarn = CType(dr.Item("EIEarn"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIEarn, "_EIEarn"))
    m_PPIPEarn = CType(dr.Item("PPIPEarn"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPEarn, "_PPIPEarn"))
    m_CPPEarn = CType(dr.Item("CPPEarn"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CPPEarn, "_CPPEarn"))
    ' CPPExempt and PPIPExempt, at 29 and 30, load independently of the earnings amounts. A slip
    ' can load with an exemption flag set and a nonzero CPPEarn or PPIPEarn, because nothing here
    ' compares them.
    m_CPPExempt = CType(dr.Item("CPPExempt"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CPPExempt, "_CPPExempt"))
    m_PPIPExempt = CType(dr.Item("PPIPExempt"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPExempt, "_PPIPExempt"))
    If Not IsDBNull(dr.Item("ProvEmp")) Then m_ProvEmp = CType(dr.Item("ProvEmp"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ProvEmp, "_ProvEmp"))
    ' SIN is copied as text with no validation. Its message, SINMsg at entry 67, comes from its
    ' own column and is not derived from the SIN here.
    If Not IsDBNull(dr.Item("SIN")) Then m_SIN = CType(dr.Item("SIN"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
    If Not IsDBNull(dr.Item("EmpNum")) Then m_EmpNum = CType(dr.Item("EmpNum"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmpNum, "_EmpNum"))
    ' CPPWeeks is held as Decimal, not Integer, so a fractional value from the column survives the
    ' load unchanged.
    m_CPPWeeks = CType(dr.Item("CPPWeeks"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CPPWeeks, "_CPPWeeks"))
    m_NetPayOther = CType(dr.Item("NetPayOther"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetPayOther, "_NetPayOther"))
    m_NetPayCalc = CType(dr.Item("NetPayCalc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetPayCalc, "_NetPayCalc"))
    ' Adjusted, at entry 37, comes straight from the row. Its value does not load, skip or clear
    ' the Adj amounts that follow, so a row can load with Adjusted False and nonzero Adj values.
    m_Adjusted = CType(dr.Item("Adjusted"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Adjusted, "_Adjusted"))
    m_NoPPIPAdjust = CType(dr.Item("NoPPIPAdjust"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NoPPIPAdjust, "_NoPPIPAdjust"))
    ' The Adj, Use, Calc and Diff amounts from here to TaxR1Diff are loaded as stored. None is
    ' recomputed from the others here, so they agree with each other only as far as the stored row
    ' does.
    m_IncomeAdj = CType(dr.Item("IncomeAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeAdj, "_IncomeAdj"))
    m_IncomeR1Adj = CType(dr.Item("IncomeR1Adj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeR1Adj, "_IncomeR1Adj"))
    m_QPPAdj = CType(dr.Item("QPPAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPAdj, "_QPPAdj"))
    m_EIAdj = CType(dr.Item("EIAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIAdj, "_EIAdj"))
    m_PPIPAdj = CType(dr.Item("PPIPAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPAdj, "_PPIPAdj"))
    m_TaxAdj = CType(dr.Item("TaxAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxAdj, "_TaxAdj"))
    m_TaxR1Adj = CType(dr.Item("TaxR1Adj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1Adj, "_TaxR1Adj"))
    m_EIEarnAdj = CType(dr.Item("EIEarnAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIEarnAdj, "_EIEarnAdj"))
    m_PPIPEarnAdj = CType(dr.Item("PPIPEarnAdj"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPEarnAdj, "_PPIPEarnAdj"))
    m_IncomeUse = CType(dr.Item("IncomeUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeUse, "_IncomeUse"))
    m_IncomeR1Use = CType(dr.Item("IncomeR1Use"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeR1Use, "_IncomeR1Use"))
    m_QPPUse = CType(dr.Item("QPPUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPUse, "_QPPUse"))
    m_EIUse = CType(dr.Item("EIUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIUse, "_EIUse"))
    m_PPIPUse = CType(dr.Item("PPIPUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPUse, "_PPIPUse"))
    m_TaxUse = CType(dr.Item("TaxUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxUse, "_TaxUse"))
    m_TaxR1Use = CType(dr.Item("TaxR1Use"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1Use, "_TaxR1Use"))
    m_EIEarnUse = CType(dr.Item("EIEarnUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIEarnUse, "_EIEarnUse"))
    m_PPIPEarnUse = CType(dr.Item("PPIPEarnUse"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPEarnUse, "_PPIPEarnUse"))
    ' The Calc block, like the Diff block, covers only QPP, EI, PPIP, Tax and TaxR1. The Adj and
    ' Use blocks also cover Income, IncomeR1, EIEarn and PPIPEarn. A new Calc amount needs its own
    ' field, reset line, read, snapshot entry and property.
    m_QPPCalc = CType(dr.Item("QPPCalc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPCalc, "_QPPCalc"))
    m_EICalc = CType(dr.Item("EICalc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EICalc, "_EICalc"))
    m_PPIPCalc = CType(dr.Item("PPIPCalc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPCalc, "_PPIPCalc"))
    m_TaxCalc = CType(dr.Item("TaxCalc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxCalc, "_TaxCalc"))
    m_TaxR1Calc = CType(dr.Item("TaxR1Calc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1Calc, "_TaxR1Calc"))
    ' If a reused instance skips InitFields and a Diff column is null, the load throws after this
    ' row's Calc values are already in place. The fields then pair this row's Calc amounts with
    ' the previous row's Diff amounts.
    m_QPPDiff = CType(dr.Item("QPPDiff"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPDiff, "_QPPDiff"))
    m_EIDiff = CType(dr.Item("EIDiff"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIDiff, "_EIDiff"))
    m_PPIPDiff = CType(dr.Item("PPIPDiff"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPDiff, "_PPIPDiff"))
    m_TaxDiff = CType(dr.Item("TaxDiff"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxDiff, "_TaxDiff"))
    m_TaxR1Diff = CType(dr.Item("TaxR1Diff"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1Diff, "_TaxR1Diff"))
    ' The message strings from here through SlipStatusText are guarded. A null message keeps the
    ' field's prior value rather than becoming Nothing.
    If Not IsDBNull(dr.Item("SINMsg")) Then m_SINMsg = CType(dr.Item("SINMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SINMsg, "_SINMsg"))
    If Not IsDBNull(dr.Item("QPPMsg")) Then m_QPPMsg = CType(dr.Item("QPPMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPMsg, "_QPPMsg"))
    If Not IsDBNull(dr.Item("EIMsg")) Then m_EIMsg = CType(dr.Item("EIMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIMsg, "_EIMsg"))
    If Not IsDBNull(dr.Item("PPIPMsg")) Then m_PPIPMsg = CType(dr.Item("PPIPMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPMsg, "_PPIPMsg"))
    If Not IsDBNull(dr.Item("TaxMsg")) Then m_TaxMsg = CType(dr.Item("TaxMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxMsg, "_TaxMsg"))
    If Not IsDBNull(dr.Item("TaxR1Msg")) Then m_TaxR1Msg = CType(dr.Item("TaxR1Msg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1Msg, "_TaxR1Msg"))
    If Not IsDBNull(dr.Item("EIEarnMsg")) Then m_EIEarnMsg = CType(dr.Item("EIEarnMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EIEarnMsg, "_EIEarnMsg"))
    If Not IsDBNull(dr.Item("PPIPEarnMsg")) Then m_PPIPEarnMsg = CType(dr.Item("PPIPEarnMsg"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PPIPEarnMsg, "_PPIPEarnMsg"))
    ' Name1ToPrint is loaded as stored, not composed from FirstName, Initial and LastName, so it
    ' can differ from them.
    If Not IsDBNull(dr.Item("Name1ToPrint")) Then m_Name1ToPrint = CType(dr.Item("Name1ToPrint"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
    If Not IsDBNull(dr.Item("SlipStatusText")) Then m_SlipStatusText = CType(dr.Item("SlipStatusText"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
    ' SerialOriginalToPrint sits among guarded strings but is itself unguarded, so the column must
    ' be non-null.
    m_SerialOriginalToPrint = CType(dr.Item("SerialOriginalToPrint"), Integer)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))
    If Not IsDBNull(dr.Item("IdNoQ")) Then m_IdNoQ = CType(dr.Item("IdNoQ"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IdNoQ, "_IdNoQ"))
    ' IsBusiness is entry 79. This method does not use it to choose between the personal name
    ' fields and Name1ToPrint; every column is loaded regardless.
    m_IsBusiness = CType(dr.Item("IsBusiness"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsBusiness, "_IsBusiness"))
    ' The amounts from NetPayOtherR1 through PhasedRetire are all unguarded Decimals.
    m_NetPayOtherR1 = CType(dr.Item("NetPayOtherR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetPayOtherR1, "_NetPayOtherR1"))
    m_NetPayCalcR1 = CType(dr.Item("NetPayCalcR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NetPayCalcR1, "_NetPayCalcR1"))
    m_IncomeR1 = CType(dr.Item("IncomeR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeR1, "_IncomeR1"))
    ' TaxR1 is entry 83. Its Adj, Use, Calc and Diff counterparts sit earlier at 45, 54, 61 and
    ' 66, so the snapshot order does not keep an amount next to its related values.
    m_TaxR1 = CType(dr.Item("TaxR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxR1, "_TaxR1"))
    m_UnionR1 = CType(dr.Item("UnionR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_UnionR1, "_UnionR1"))
    ' QPPEarn is entry 85, separated from the other earnings amounts at 26 to 28. A null here
    ' leaves AutoR1 and every later field at its prior value.
    m_QPPEarn = CType(dr.Item("QPPEarn"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_QPPEarn, "_QPPEarn"))
    m_AutoR1 = CType(dr.Item("AutoR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_AutoR1, "_AutoR1"))
    m_HealthR1 = CType(dr.Item("HealthR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_HealthR1, "_HealthR1"))
    m_TravelR1 = CType(dr.Item("TravelR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TravelR1, "_TravelR1"))
    m_OtherTBR1 = CType(dr.Item("OtherTBR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherTBR1, "_OtherTBR1"))
    m_Housing = CType(dr.Item("Housing"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Housing, "_Housing"))
    m_Commissions = CType(dr.Item("Commissions"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Commissions, "_Commissions"))
    m_OtherInc = CType(dr.Item("OtherInc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherInc, "_OtherInc"))
    m_Insurance = CType(dr.Item("Insurance"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Insurance, "_Insurance"))
    m_Deferred = CType(dr.Item("Deferred"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Deferred, "_Deferred"))
    m_IndianInc = CType(dr.Item("IndianInc"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IndianInc, "_IndianInc"))
    ' Tips and TipsAllocated, at 96 and 97, are read independently. Neither is limited by or
    ' derived from the other.
    m_Tips = CType(dr.Item("Tips"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Tips, "_Tips"))
    m_TipsAllocated = CType(dr.Item("TipsAllocated"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TipsAllocated, "_TipsAllocated"))
    m_PhasedRetire = CType(dr.Item("PhasedRetire"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PhasedRetire, "_PhasedRetire"))
    ' CodeBoxOR1 is guarded even though the CNTExempt flag after it is not.
    If Not IsDBNull(dr.Item("CodeBoxOR1")) Then m_CodeBoxOR1 = CType(dr.Item("CodeBoxOR1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CodeBoxOR1, "_CodeBoxOR1"))
    ' CNTExempt is entry 100. A null here throws after CodeBoxOR1 has already been taken from the
    ' row.
    m_CNTExempt = CType(dr.Item("CNTExempt"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CNTExempt, "_CNTExempt"))
    ' The three footnote strings, at 101 to 103, are guarded. A null keeps the prior value, which
    ' is "" only when InitFields ran first.
    If Not IsDBNull(dr.Item("FNote1R1")) Then m_FNote1R1 = CType(dr.Item("FNote1R1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FNote1R1, "_FNote1R1"))
    If Not IsDBNull(dr.Item("FNote2R1")) Then m_FNote2R1 = CType(dr.Item("FNote2R1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FNote2R1, "_FNote2R1"))
    If Not IsDBNull(dr.Item("FNote3R1")) Then m_FNote3R1 = CType(dr.Item("FNote3R1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FNote3R1, "_FNote3R1"))
    ' All four serial numbers are unguarded Integers, so each column must hold a value even when
    ' no serial applies.
    m_Serial = CType(dr.Item("Serial"), Integer)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))
    m_SerialOriginal = CType(dr.Item("SerialOriginal"), Integer)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))
    m_SerialMM = CType(dr.Item("SerialMM"), Integer)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM"))
    m_SerialMMPrevious = CType(dr.Item("SerialMMPrevious"), Integer)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))
    ' RPPR1 and CharitableR1, at 108 and 109, are unguarded Decimals. A null in either stops the
    ' load and leaves TextAtTopR1 and every later field unchanged.
    m_RPPR1 = CType(dr.Item("RPPR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RPPR1, "_RPPR1"))
    m_CharitableR1 = CType(dr.Item("CharitableR1"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CharitableR1, "_CharitableR1"))
    ' TextAtTopR1 is entry 110. The text is kept exactly as stored, with no trimming.
    If Not IsDBNull(dr.Item("TextAtTopR1")) Then m_TextAtTopR1 = CType(dr.Item("TextAtTopR1"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTopR1, "_TextAtTopR1"))
    ' T4SlipGuid is a string and is guarded, so a null column keeps the field's prior value, which
    ' is "" after InitFields.
    If Not IsDBNull(dr.Item("T4SlipGuid")) Then m_T4SlipGuid = CType(dr.Item("T4SlipGuid"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T4SlipGuid, "_T4SlipGuid"))
    ' IsSelected is entry 112. A selection made through _IsSelected before the load is replaced by
    ' the row's value here.
    m_IsSelected = CType(dr.Item("IsSelected"), Boolean)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
    ' In each extra-box group, the XBox and XTxt strings are guarded and the XAmt amounts are not.
    ' A row with an unused box still needs 0 in its amount column.
    If Not IsDBNull(dr.Item("XBox01")) Then m_XBox01 = CType(dr.Item("XBox01"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01"))
    If Not IsDBNull(dr.Item("XBox02")) Then m_XBox02 = CType(dr.Item("XBox02"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02"))
    If Not IsDBNull(dr.Item("XBox03")) Then m_XBox03 = CType(dr.Item("XBox03"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03"))
    If Not IsDBNull(dr.Item("XBox04")) Then m_XBox04 = CType(dr.Item("XBox04"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04"))
    ' XAmt01 is entry 117, and the four amounts fill 117 to 120. A null in any of them throws
    ' before the texts at 121 to 124 are read.
    m_XAmt01 = CType(dr.Item("XAmt01"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01"))
    m_XAmt02 = CType(dr.Item("XAmt02"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02"))
    m_XAmt03 = CType(dr.Item("XAmt03"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03"))
    m_XAmt04 = CType(dr.Item("XAmt04"), Decimal)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04"))
    If Not IsDBNull(dr.Item("XTxt01")) Then m_XTxt01 = CType(dr.Item("XTxt01"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01"))
    If Not IsDBNull(dr.Item("XTxt02")) Then m_XTxt02 = CType(dr.Item("XTxt02"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02"))
    If Not IsDBNull(dr.Item("XTxt03")) Then m_XTxt03 = CType(dr.Item("XTxt03"), String)
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03"))
    ' XTxt04 is the last guarded read. A null keeps its prior value, which entry 124 then records.
    If Not IsDBNull(dr.Item("XTxt04")) Then m_XTxt04 = CType(dr.Item("XTxt04"), String)
    ' This is the last entry, at index 124. A full load adds 125 entries in the order the fields
    ' are read, with CompanyNumber at 0 and R1_ID at 1.
    origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04"))
  End Sub

#Region "Instance Vars"
  ''' <summary>
  ''' One field per loaded column, 125 in all. Strings default to Nothing until InitFields or a load
  ''' assigns them. Numbers default to 0 and flags to False.
  ''' </summary>
  Private m_CompanyNumber As String
  ''' <summary>
  ''' InitFields resets m_R1_ID to 0.
  ''' </summary>
  Private m_R1_ID As Integer
  ''' <summary>
  ''' SlipNum is the first unguarded column in load order, so it is the earliest field whose column
  ''' must hold a value in every row.
  ''' </summary>
  Private m_SlipNum As Integer
  Private m_SlipGuid As String
  Private m_EmailAddress As String
  Private m_OkToEmailSlip As Boolean
  Private m_PdfFilename As String
  Private m_EmailStatus As String
  Private m_Overrides As String
  Private m_IsActive As Boolean
  Private m_SlipStatus As String
  Private m_FirstName As String
  Private m_LastName As String
  Private m_Initial As String
  Private m_Address1 As String
  Private m_Address2 As String
  Private m_City As String
  Private m_Prov As String
  Private m_Postal As String
  Private m_Country As String
  ''' <summary>
  ''' The tax year is stored as a plain Integer, with no Date type and no range.
  ''' </summary>
  Private m_TaxYear As Integer
  Private m_Income As Decimal
  Private m_QPP As Decimal
  Private m_EI As Decimal
  Private m_PPIP As Decimal
  Private m_Tax As Decimal
  Private m_EIEarn As Decimal
  Private m_PPIPEarn As Decimal
  Private m_CPPEarn As Decimal
  Private m_CPPExempt As Boolean
  Private m_PPIPExempt As Boolean
  Private m_ProvEmp As String
  Private m_SIN As String
  Private m_EmpNum As String
  Private m_CPPWeeks As Decimal
  Private m_NetPayOther As Decimal
  Private m_NetPayCalc As Decimal
  Private m_Adjusted As Boolean
  Private m_NoPPIPAdjust As Boolean
  Private m_IncomeAdj As Decimal
  Private m_IncomeR1Adj As Decimal
  Private m_QPPAdj As Decimal
  Private m_EIAdj As Decimal
  Private m_PPIPAdj As Decimal
  Private m_TaxAdj As Decimal
  Private m_TaxR1Adj As Decimal
  Private m_EIEarnAdj As Decimal
  Private m_PPIPEarnAdj As Decimal
  Private m_IncomeUse As Decimal
  Private m_IncomeR1Use As Decimal
  Private m_QPPUse As Decimal
  Private m_EIUse As Decimal
  Private m_PPIPUse As Decimal
  Private m_TaxUse As Decimal
  Private m_TaxR1Use As Decimal
  Private m_EIEarnUse As Decimal
  Private m_PPIPEarnUse As Decimal
  Private m_QPPCalc As Decimal
  Private m_EICalc As Decimal
  Private m_PPIPCalc As Decimal
  Private m_TaxCalc As Decimal
  Private m_TaxR1Calc As Decimal
  Private m_QPPDiff As Decimal
  Private m_EIDiff As Decimal
  Private m_PPIPDiff As Decimal
  Private m_TaxDiff As Decimal
  Private m_TaxR1Diff As Decimal
  Private m_SINMsg As String
  Private m_QPPMsg As String
  Private m_EIMsg As String
  Private m_PPIPMsg As String
  Private m_TaxMsg As String
  Private m_TaxR1Msg As String
  Private m_EIEarnMsg As String
  Private m_PPIPEarnMsg As String
  Private m_Name1ToPrint As String
  Private m_SlipStatusText As String
  ''' <summary>
  ''' This field and m_SerialOriginal are separate; nothing in the class computes one from the
  ''' other.
  ''' </summary>
  Private m_SerialOriginalToPrint As Integer
  Private m_IdNoQ As String
  Private m_IsBusiness As Boolean
  Private m_NetPayOtherR1 As Decimal
  Private m_NetPayCalcR1 As Decimal
  Private m_IncomeR1 As Decimal
  Private m_TaxR1 As Decimal
  Private m_UnionR1 As Decimal
  Private m_QPPEarn As Decimal
  Private m_AutoR1 As Decimal
  Private m_HealthR1 As Decimal
  Private m_TravelR1 As Decimal
  Private m_OtherTBR1 As Decimal
  Private m_Housing As Decimal
  Private m_Commissions As Decimal
  Private m_OtherInc As Decimal
  Private m_Insurance As Decimal
  Private m_Deferred As Decimal
  Private m_IndianInc As Decimal
  Private m_Tips As Decimal
  Private m_TipsAllocated As Decimal
  Private m_PhasedRetire As Decimal
  Private m_CodeBoxOR1 As String
  Private m_CNTExempt As Boolean
  Private m_FNote1R1 As String
  Private m_FNote2R1 As String
  Private m_FNote3R1 As String
  Private m_Serial As Integer
  Private m_SerialOriginal As Integer
  Private m_SerialMM As Integer
  Private m_SerialMMPrevious As Integer
  Private m_RPPR1 As Decimal
  Private m_CharitableR1 As Decimal
  Private m_TextAtTopR1 As String
  ''' <summary>
  ''' Only the text of the guid is held here. No slip is looked up or linked by this class.
  ''' </summary>
  Private m_T4SlipGuid As String
  Private m_IsSelected As Boolean
  Private m_XBox01 As String
  Private m_XBox02 As String
  Private m_XBox03 As String
  Private m_XBox04 As String
  ''' <summary>
  ''' The extra amounts are Decimals with no required pairing to their box or text fields; an amount
  ''' can be nonzero while its XBox text is "".
  ''' </summary>
  Private m_XAmt01 As Decimal
  Private m_XAmt02 As Decimal
  Private m_XAmt03 As Decimal
  Private m_XAmt04 As Decimal
  Private m_XTxt01 As String
  Private m_XTxt02 As String
  Private m_XTxt03 As String
  Private m_XTxt04 As String
#End Region

#Region "Properties"
  ''' <summary>
  ''' Each property returns or stores its field as given, with no checks, no rounding and no change
  ''' to any origValues list. After an edit, that list still holds the loaded values.
  ''' </summary>
  Public Property CompanyNumber() As String
    Get
      ' On a new instance that has neither been reset nor loaded, this returns Nothing rather than
      ' "".
      Return m_CompanyNumber
    End Get
    Set(ByVal value As String)
      ' A setter may store Nothing. A later load with a null CompanyNumber then keeps Nothing, and
      ' entry 0 records it, unless InitFields runs in between.
      m_CompanyNumber = value
    End Set
  End Property
  ''' <summary>
  ''' CompanyNumber and R1_ID are the only properties without a leading underscore. Their snapshot
  ''' tags in LoadFromDataReader2 match these names.
  ''' </summary>
  Public Property R1_ID() As Integer
    Get
      Return m_R1_ID
    End Get
    Set(ByVal value As Integer)
      ' Changing R1_ID here leaves snapshot entry 1 at the loaded id, so the field and the entry
      ' differ until the next load.
      m_R1_ID = value
    End Set
  End Property
  ''' <summary>
  ''' From here on, every property name starts with an underscore and equals the tag used for its
  ''' snapshot entry in LoadFromDataReader2.
  ''' </summary>
  Public Property _SlipNum() As Integer
    Get
      Return m_SlipNum
    End Get
    Set(ByVal value As Integer)
      ' A new SlipNum goes only to the field. Comparing _SlipNum with entry 2 of the list shows a
      ' difference from the loaded number.
      m_SlipNum = value
    End Set
  End Property
  Public Property _SlipGuid() As String
    Get
      Return m_SlipGuid
    End Get
    Set(ByVal value As String)
      ' Any text is accepted as the guid, with no format check.
      m_SlipGuid = value
    End Set
  End Property
  Public Property _EmailAddress() As String
    Get
      Return m_EmailAddress
    End Get
    Set(ByVal value As String)
      m_EmailAddress = value
    End Set
  End Property
  Public Property _OkToEmailSlip() As Boolean
    Get
      Return m_OkToEmailSlip
    End Get
    Set(ByVal value As Boolean)
      ' Setting this flag does not touch _EmailAddress or _EmailStatus; each keeps its own value.
      m_OkToEmailSlip = value
    End Set
  End Property
  Public Property _PdfFilename() As String
    Get
      Return m_PdfFilename
    End Get
    Set(ByVal value As String)
      m_PdfFilename = value
    End Set
  End Property
  Public Property _EmailStatus() As String
    Get
      Return m_EmailStatus
    End Get
    Set(ByVal value As String)
      m_EmailStatus = value
    End Set
  End Property
  Public Property _Overrides() As String
    Get
      Return m_Overrides
    End Get
    Set(ByVal value As String)
      m_Overrides = value
    End Set
  End Property
  Public Property _IsActive() As Boolean
    Get
      Return m_IsActive
    End Get
    Set(ByVal value As Boolean)
      ' Setting IsActive to False changes only this field; the other slip values stay as they are.
      m_IsActive = value
    End Set
  End Property
  Public Property _SlipStatus() As String
    Get
      Return m_SlipStatus
    End Get
    Set(ByVal value As String)
      m_SlipStatus = value
    End Set
  End Property
  Public Property _FirstName() As String
    Get
      Return m_FirstName
    End Get
    Set(ByVal value As String)
      m_FirstName = value
    End Set
  End Property
  Public Property _LastName() As String
    Get
      Return m_LastName
    End Get
    Set(ByVal value As String)
      m_LastName = value
    End Set
  End Property
  Public Property _Initial() As String
    Get
      Return m_Initial
    End Get
    Set(ByVal value As String)
      m_Initial = value
    End Set
  End Property
  Public Property _Address1() As String
    Get
      Return m_Address1
    End Get
    Set(ByVal value As String)
      m_Address1 = value
    End Set
  End Property
  Public Property _Address2() As String
    Get
      Return m_Address2
    End Get
    Set(ByVal value As String)
      m_Address2 = value
    End Set
  End Property
  Public Property _City() As String
    Get
      Return m_City
    End Get
    Set(ByVal value As String)
      m_City = value
    End Set
  End Property
  Public Property _Prov() As String
    Get
      Return m_Prov
    End Get
    Set(ByVal value As String)
      m_Prov = value
    End Set
  End Property
  Public Property _Postal() As String
    Get
      Return m_Postal
    End Get
    Set(ByVal value As String)
      m_Postal = value
    End Set
  End Property
  Public Property _Country() As String
    Get
      Return m_Country
    End Get
    Set(ByVal value As String)
      m_Country = value
    End Set
  End Property
  Public Property _TaxYear() As Integer
    Get
      Return m_TaxYear
    End Get
    Set(ByVal value As Integer)
      ' Any Integer is stored, including 0 and negative numbers.
      m_TaxYear = value
    End Set
  End Property
  ''' <summary>
  ''' Amount setters store any Decimal, negative values included. No range is enforced here.
  ''' </summary>
  Public Property _Income() As Decimal
    Get
      Return m_Income
    End Get
    Set(ByVal value As Decimal)
      ' Setting 1000.50 stores exactly 1000.50. _IncomeAdj, _IncomeUse and _IncomeR1 keep their
      ' values, because no setter updates another field.
      m_Income = value
    End Set
  End Property
  Public Property _QPP() As Decimal
    Get
      Return m_QPP
    End Get
    Set(ByVal value As Decimal)
      m_QPP = value
    End Set
  End Property
  Public Property _EI() As Decimal
    Get
      Return m_EI
    End Get
    Set(ByVal value As Decimal)
      m_EI = value
    End Set
  End Property
  Public Property _PPIP() As Decimal
    Get
      Return m_PPIP
    End Get
    Set(ByVal value As Decimal)
      m_PPIP = value
    End Set
  End Property
  Public Property _Tax() As Decimal
    Get
      Return m_Tax
    End Get
    Set(ByVal value As Decimal)
      m_Tax = value
    End Set
  End Property
  Public Property _EIEarn() As Decimal
    Get
      Return m_EIEarn
    End Get
    Set(ByVal value As Decimal)
      m_EIEarn = value
    End Set
  End Property
  Public Property _PPIPEarn() As Decimal
    Get
      Return m_PPIPEarn
    End Get
    Set(ByVal value As Decimal)
      m_PPIPEarn = value
    End Set
  End Property
  Public Property _CPPEarn() As Decimal
    Get
      Return m_CPPEarn
    End Get
    Set(ByVal value As Decimal)
      m_CPPEarn = value
    End Set
  End Property
  Public Property _CPPExempt() As Boolean
    Get
      Return m_CPPExempt
    End Get
    Set(ByVal value As Boolean)
      m_CPPExempt = value
    End Set
  End Property
  Public Property _PPIPExempt() As Boolean
    Get
      Return m_PPIPExempt
    End Get
    Set(ByVal value As Boolean)
      m_PPIPExempt = value
    End Set
  End Property
  Public Property _ProvEmp() As String
    Get
      Return m_ProvEmp
    End Get
    Set(ByVal value As String)
      m_ProvEmp = value
    End Set
  End Property
  Public Property _SIN() As String
    Get
      Return m_SIN
    End Get
    Set(ByVal value As String)
      ' The SIN text is stored as given. _SINMsg is not cleared or rebuilt when it changes.
      m_SIN = value
    End Set
  End Property
  Public Property _EmpNum() As String
    Get
      Return m_EmpNum
    End Get
    Set(ByVal value As String)
      m_EmpNum = value
    End Set
  End Property
  Public Property _CPPWeeks() As Decimal
    Get
      Return m_CPPWeeks
    End Get
    Set(ByVal value As Decimal)
      ' A fractional week count such as 52.5 is stored unchanged.
      m_CPPWeeks = value
    End Set
  End Property
  Public Property _NetPayOther() As Decimal
    Get
      Return m_NetPayOther
    End Get
    Set(ByVal value As Decimal)
      m_NetPayOther = value
    End Set
  End Property
  Public Property _NetPayCalc() As Decimal
    Get
      Return m_NetPayCalc
    End Get
    Set(ByVal value As Decimal)
      m_NetPayCalc = value
    End Set
  End Property
  Public Property _Adjusted() As Boolean
    Get
      Return m_Adjusted
    End Get
    Set(ByVal value As Boolean)
      ' Setting Adjusted to False leaves every Adj amount at its current value; the setter does
      ' not zero them.
      m_Adjusted = value
    End Set
  End Property
  Public Property _NoPPIPAdjust() As Boolean
    Get
      Return m_NoPPIPAdjust
    End Get
    Set(ByVal value As Boolean)
      m_NoPPIPAdjust = value
    End Set
  End Property
  Public Property _IncomeAdj() As Decimal
    Get
      Return m_IncomeAdj
    End Get
    Set(ByVal value As Decimal)
      ' IncomeAdj changes alone here; _IncomeUse is not recalculated from it.
      m_IncomeAdj = value
    End Set
  End Property
  Public Property _IncomeR1Adj() As Decimal
    Get
      Return m_IncomeR1Adj
    End Get
    Set(ByVal value As Decimal)
      m_IncomeR1Adj = value
    End Set
  End Property
  Public Property _QPPAdj() As Decimal
    Get
      Return m_QPPAdj
    End Get
    Set(ByVal value As Decimal)
      m_QPPAdj = value
    End Set
  End Property
  Public Property _EIAdj() As Decimal
    Get
      Return m_EIAdj
    End Get
    Set(ByVal value As Decimal)
      m_EIAdj = value
    End Set
  End Property
  Public Property _PPIPAdj() As Decimal
    Get
      Return m_PPIPAdj
    End Get
    Set(ByVal value As Decimal)
      m_PPIPAdj = value
    End Set
  End Property
  Public Property _TaxAdj() As Decimal
    Get
      Return m_TaxAdj
    End Get
    Set(ByVal value As Decimal)
      m_TaxAdj = value
    End Set
  End Property
  Public Property _TaxR1Adj() As Decimal
    Get
      Return m_TaxR1Adj
    End Get
    Set(ByVal value As Decimal)
      m_TaxR1Adj = value
    End Set
  End Property
  Public Property _EIEarnAdj() As Decimal
    Get
      Return m_EIEarnAdj
    End Get
    Set(ByVal value As Decimal)
      m_EIEarnAdj = value
    End Set
  End Property
  Public Property _PPIPEarnAdj() As Decimal
    Get
      Return m_PPIPEarnAdj
    End Get
    Set(ByVal value As Decimal)
      m_PPIPEarnAdj = value
    End Set
  End Property
  Public Property _IncomeUse() As Decimal
    Get
      Return m_IncomeUse
    End Get
    Set(ByVal value As Decimal)
      m_IncomeUse = value
    End Set
  End Property
  Public Property _IncomeR1Use() As Decimal
    Get
      Return m_IncomeR1Use
    End Get
    Set(ByVal value As Decimal)
      m_IncomeR1Use = value
    End Set
  End Property
  Public Property _QPPUse() As Decimal
    Get
      Return m_QPPUse
    End Get
    Set(ByVal value As Decimal)
      m_QPPUse = value
    End Set
  End Property
  Public Property _EIUse() As Decimal
    Get
      Return m_EIUse
    End Get
    Set(ByVal value As Decimal)
      m_EIUse = value
    End Set
  End Property
  Public Property _PPIPUse() As Decimal
    Get
      Return m_PPIPUse
    End Get
    Set(ByVal value As Decimal)
      m_PPIPUse = value
    End Set
  End Property
  Public Property _TaxUse() As Decimal
    Get
      Return m_TaxUse
    End Get
    Set(ByVal value As Decimal)
      m_TaxUse = value
    End Set
  End Property
  Public Property _TaxR1Use() As Decimal
    Get
      Return m_TaxR1Use
    End Get
    Set(ByVal value As Decimal)
      m_TaxR1Use = value
    End Set
  End Property
  Public Property _EIEarnUse() As Decimal
    Get
      Return m_EIEarnUse
    End Get
    Set(ByVal value As Decimal)
      m_EIEarnUse = value
    End Set
  End Property
  Public Property _PPIPEarnUse() As Decimal
    Get
      Return m_PPIPEarnUse
    End Get
    Set(ByVal value As Decimal)
      m_PPIPEarnUse = value
    End Set
  End Property
  Public Property _QPPCalc() As Decimal
    Get
      Return m_QPPCalc
    End Get
    Set(ByVal value As Decimal)
      ' Setting QPPCalc to 150 leaves _QPPDiff at its previous value; updating the difference
      ' takes a separate call to its setter.
      m_QPPCalc = value
    End Set
  End Property
  Public Property _EICalc() As Decimal
    Get
      Return m_EICalc
    End Get
    Set(ByVal value As Decimal)
      m_EICalc = value
    End Set
  End Property
  Public Property _PPIPCalc() As Decimal
    Get
      Return m_PPIPCalc
    End Get
    Set(ByVal value As Decimal)
      m_PPIPCalc = value
    End Set
  End Property
  Public Property _TaxCalc() As Decimal
    Get
      Return m_TaxCalc
    End Get
    Set(ByVal value As Decimal)
      m_TaxCalc = value
    End Set
  End Property
  Public Property _TaxR1Calc() As Decimal
    Get
      Return m_TaxR1Calc
    End Get
    Set(ByVal value As Decimal)
      m_TaxR1Calc = value
    End Set
  End Property
  Public Property _QPPDiff() As Decimal
    Get
      Return m_QPPDiff
    End Get
    Set(ByVal value As Decimal)
      ' Any Decimal is stored, negative values and 0 included, whatever the matching Calc amount
      ' holds.
      m_QPPDiff = value
    End Set
  End Property
  Public Property _EIDiff() As Decimal
    Get
      Return m_EIDiff
    End Get
    Set(ByVal value As Decimal)
      m_EIDiff = value
    End Set
  End Property
  Public Property _PPIPDiff() As Decimal
    Get
      Return m_PPIPDiff
    End Get
    Set(ByVal value As Decimal)
      m_PPIPDiff = value
    End Set
  End Property
  Public Property _TaxDiff() As Decimal
    Get
      Return m_TaxDiff
    End Get
    Set(ByVal value As Decimal)
      m_TaxDiff = value
    End Set
  End Property
  Public Property _TaxR1Diff() As Decimal
    Get
      Return m_TaxR1Diff
    End Get
    Set(ByVal value As Decimal)
      m_TaxR1Diff = value
    End Set
  End Property
  Public Property _SINMsg() As String
    Get
      Return m_SINMsg
    End Get
    Set(ByVal value As String)
      ' Assigning Nothing here differs from the "" left by InitFields, and a later null SINMsg
      ' column keeps that Nothing.
      m_SINMsg = value
    End Set
  End Property
  Public Property _QPPMsg() As String
    Get
      Return m_QPPMsg
    End Get
    Set(ByVal value As String)
      m_QPPMsg = value
    End Set
  End Property
  Public Property _EIMsg() As String
    Get
      Return m_EIMsg
    End Get
    Set(ByVal value As String)
      m_EIMsg = value
    End Set
  End Property
  Public Property _PPIPMsg() As String
    Get
      Return m_PPIPMsg
    End Get
    Set(ByVal value As String)
      m_PPIPMsg = value
    End Set
  End Property
  Public Property _TaxMsg() As String
    Get
      Return m_TaxMsg
    End Get
    Set(ByVal value As String)
      m_TaxMsg = value
    End Set
  End Property
  Public Property _TaxR1Msg() As String
    Get
      Return m_TaxR1Msg
    End Get
    Set(ByVal value As String)
      m_TaxR1Msg = value
    End Set
  End Property
  Public Property _EIEarnMsg() As String
    Get
      Return m_EIEarnMsg
    End Get
    Set(ByVal value As String)
      m_EIEarnMsg = value
    End Set
  End Property
  Public Property _PPIPEarnMsg() As String
    Get
      Return m_PPIPEarnMsg
    End Get
    Set(ByVal value As String)
      m_PPIPEarnMsg = value
    End Set
  End Property
  Public Property _Name1ToPrint() As String
    Get
      Return m_Name1ToPrint
    End Get
    Set(ByVal value As String)
      ' The printed name is stored independently of _FirstName, _Initial and _LastName, which do
      ' not change when it is set.
      m_Name1ToPrint = value
    End Set
  End Property
  Public Property _SlipStatusText() As String
    Get
      Return m_SlipStatusText
    End Get
    Set(ByVal value As String)
      m_SlipStatusText = value
    End Set
  End Property
  Public Property _SerialOriginalToPrint() As Integer
    Get
      Return m_SerialOriginalToPrint
    End Get
    Set(ByVal value As Integer)
      ' Setting this value does not touch _SerialOriginal or the other serials.
      m_SerialOriginalToPrint = value
    End Set
  End Property
  Public Property _IdNoQ() As String
    Get
      Return m_IdNoQ
    End Get
    Set(ByVal value As String)
      m_IdNoQ = value
    End Set
  End Property
  Public Property _IsBusiness() As Boolean
    Get
      Return m_IsBusiness
    End Get
    Set(ByVal value As Boolean)
      ' Flipping IsBusiness does not change the stored name fields or _Name1ToPrint.
      m_IsBusiness = value
    End Set
  End Property
  Public Property _NetPayOtherR1() As Decimal
    Get
      Return m_NetPayOtherR1
    End Get
    Set(ByVal value As Decimal)
      m_NetPayOtherR1 = value
    End Set
  End Property
  Public Property _NetPayCalcR1() As Decimal
    Get
      Return m_NetPayCalcR1
    End Get
    Set(ByVal value As Decimal)
      m_NetPayCalcR1 = value
    End Set
  End Property
  Public Property _IncomeR1() As Decimal
    Get
      Return m_IncomeR1
    End Get
    Set(ByVal value As Decimal)
      m_IncomeR1 = value
    End Set
  End Property
  Public Property _TaxR1() As Decimal
    Get
      Return m_TaxR1
    End Get
    Set(ByVal value As Decimal)
      m_TaxR1 = value
    End Set
  End Property
  Public Property _UnionR1() As Decimal
    Get
      Return m_UnionR1
    End Get
    Set(ByVal value As Decimal)
      m_UnionR1 = value
    End Set
  End Property
  Public Property _QPPEarn() As Decimal
    Get
      Return m_QPPEarn
    End Get
    Set(ByVal value As Decimal)
      m_QPPEarn = value
    End Set
  End Property
  Public Property _AutoR1() As Decimal
    Get
      Return m_AutoR1
    End Get
    Set(ByVal value As Decimal)
      m_AutoR1 = value
    End Set
  End Property
  Public Property _HealthR1() As Decimal
    Get
      Return m_HealthR1
    End Get
    Set(ByVal value As Decimal)
      m_HealthR1 = value
    End Set
  End Property
  Public Property _TravelR1() As Decimal
    Get
      Return m_TravelR1
    End Get
    Set(ByVal value As Decimal)
      m_TravelR1 = value
    End Set
  End Property
  Public Property _OtherTBR1() As Decimal
    Get
      Return m_OtherTBR1
    End Get
    Set(ByVal value As Decimal)
      m_OtherTBR1 = value
    End Set
  End Property
  Public Property _Housing() As Decimal
    Get
      Return m_Housing
    End Get
    Set(ByVal value As Decimal)
      m_Housing = value
    End Set
  End Property
  Public Property _Commissions() As Decimal
    Get
      Return m_Commissions
    End Get
    Set(ByVal value As Decimal)
      m_Commissions = value
    End Set
  End Property
  Public Property _OtherInc() As Decimal
    Get
      Return m_OtherInc
    End Get
    Set(ByVal value As Decimal)
      m_OtherInc = value
    End Set
  End Property
  Public Property _Insurance() As Decimal
    Get
      Return m_Insurance
    End Get
    Set(ByVal value As Decimal)
      m_Insurance = value
    End Set
  End Property
  Public Property _Deferred() As Decimal
    Get
      Return m_Deferred
    End Get
    Set(ByVal value As Decimal)
      m_Deferred = value
    End Set
  End Property
  Public Property _IndianInc() As Decimal
    Get
      Return m_IndianInc
    End Get
    Set(ByVal value As Decimal)
      m_IndianInc = value
    End Set
  End Property
  Public Property _Tips() As Decimal
    Get
      Return m_Tips
    End Get
    Set(ByVal value As Decimal)
      m_Tips = value
    End Set
  End Property
  Public Property _TipsAllocated() As Decimal
    Get
      Return m_TipsAllocated
    End Get
    Set(ByVal value As Decimal)
      m_TipsAllocated = value
    End Set
  End Property
  Public Property _PhasedRetire() As Decimal
    Get
      Return m_PhasedRetire
    End Get
    Set(ByVal value As Decimal)
      m_PhasedRetire = value
    End Set
  End Property
  Public Property _CodeBoxOR1() As String
    Get
      Return m_CodeBoxOR1
    End Get
    Set(ByVal value As String)
      m_CodeBoxOR1 = value
    End Set
  End Property
  Public Property _CNTExempt() As Boolean
    Get
      Return m_CNTExempt
    End Get
    Set(ByVal value As Boolean)
      m_CNTExempt = value
    End Set
  End Property
  Public Property _FNote1R1() As String
    Get
      Return m_FNote1R1
    End Get
    Set(ByVal value As String)
      m_FNote1R1 = value
    End Set
  End Property
  Public Property _FNote2R1() As String
    Get
      Return m_FNote2R1
    End Get
    Set(ByVal value As String)
      m_FNote2R1 = value
    End Set
  End Property
  Public Property _FNote3R1() As String
    Get
      Return m_FNote3R1
    End Get
    Set(ByVal value As String)
      m_FNote3R1 = value
    End Set
  End Property
  Public Property _Serial() As Integer
    Get
      Return m_Serial
    End Get
    Set(ByVal value As Integer)
      ' Serial changes here alone; _SerialOriginal and _SerialMMPrevious keep their values.
      m_Serial = value
    End Set
  End Property
  Public Property _SerialOriginal() As Integer
    Get
      Return m_SerialOriginal
    End Get
    Set(ByVal value As Integer)
      m_SerialOriginal = value
    End Set
  End Property
  Public Property _SerialMM() As Integer
    Get
      Return m_SerialMM
    End Get
    Set(ByVal value As Integer)
      m_SerialMM = value
    End Set
  End Property
  Public Property _SerialMMPrevious() As Integer
    Get
      Return m_SerialMMPrevious
    End Get
    Set(ByVal value As Integer)
      m_SerialMMPrevious = value
    End Set
  End Property
  Public Property _RPPR1() As Decimal
    Get
      Return m_RPPR1
    End Get
    Set(ByVal value As Decimal)
      m_RPPR1 = value
    End Set
  End Property
  Public Property _CharitableR1() As Decimal
    Get
      Return m_CharitableR1
    End Get
    Set(ByVal value As Decimal)
      m_CharitableR1 = value
    End Set
  End Property
  Public Property _TextAtTopR1() As String
    Get
      Return m_TextAtTopR1
    End Get
    Set(ByVal value As String)
      m_TextAtTopR1 = value
    End Set
  End Property
  Public Property _T4SlipGuid() As String
    Get
      Return m_T4SlipGuid
    End Get
    Set(ByVal value As String)
      m_T4SlipGuid = value
    End Set
  End Property
  Public Property _IsSelected() As Boolean
    Get
      Return m_IsSelected
    End Get
    Set(ByVal value As Boolean)
      ' The stored selection lasts only until the next load, which reads IsSelected from the row.
      m_IsSelected = value
    End Set
  End Property
  Public Property _XBox01() As String
    Get
      Return m_XBox01
    End Get
    Set(ByVal value As String)
      m_XBox01 = value
    End Set
  End Property
  Public Property _XBox02() As String
    Get
      Return m_XBox02
    End Get
    Set(ByVal value As String)
      m_XBox02 = value
    End Set
  End Property
  Public Property _XBox03() As String
    Get
      Return m_XBox03
    End Get
    Set(ByVal value As String)
      m_XBox03 = value
    End Set
  End Property
  Public Property _XBox04() As String
    Get
      Return m_XBox04
    End Get
    Set(ByVal value As String)
      m_XBox04 = value
    End Set
  End Property
  Public Property _XAmt01() As Decimal
    Get
      Return m_XAmt01
    End Get
    Set(ByVal value As Decimal)
      ' The amount is stored even when _XBox01 is "" or Nothing.
      m_XAmt01 = value
    End Set
  End Property
  Public Property _XAmt02() As Decimal
    Get
      Return m_XAmt02
    End Get
    Set(ByVal value As Decimal)
      m_XAmt02 = value
    End Set
  End Property
  Public Property _XAmt03() As Decimal
    Get
      Return m_XAmt03
    End Get
    Set(ByVal value As Decimal)
      m_XAmt03 = value
    End Set
  End Property
  Public Property _XAmt04() As Decimal
    Get
      Return m_XAmt04
    End Get
    Set(ByVal value As Decimal)
      m_XAmt04 = value
    End Set
  End Property
  Public Property _XTxt01() As String
    Get
      Return m_XTxt01
    End Get
    Set(ByVal value As String)
      ' The text for slot 1 is stored without reference to _XBox01 or _XAmt01.
      m_XTxt01 = value
    End Set
  End Property
  Public Property _XTxt02() As String
    Get
      Return m_XTxt02
    End Get
    Set(ByVal value As String)
      m_XTxt02 = value
    End Set
  End Property
  Public Property _XTxt03() As String
    Get
      Return m_XTxt03
    End Get
    Set(ByVal value As String)
      m_XTxt03 = value
    End Set
  End Property
  Public Property _XTxt04() As String
    Get
      Return m_XTxt04
    End Get
    Set(ByVal value As String)
      ' This is the last setter in column order; like the others, it leaves the snapshot entry at
      ' index 124 as loaded.
      m_XTxt04 = value
    End Set
  End Property
#End Region

End Class
