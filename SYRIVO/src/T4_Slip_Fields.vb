' Holds the columns of one slip row in private fields behind read/write properties, and moves a
' database row into those fields. InitFields puts each field into a known empty state: "" for
' text, 0 for numbers and False for flags. LoadFromDataReader2 then overwrites the fields from the
' reader's current row and rebuilds the caller's origValues list in load order. The fields are the
' only state the two methods share. Reset first and load second, because the loader keeps the
' earlier value of any text column that is NULL. The setters write only their own field and never
' touch origValues, so after a caller changes a property, that property and its origValues entry
' can differ.
Option Strict Off
Option Explicit On

Imports Common.CommonSpace
''' <summary>
''' Field holder for one slip row. Each private field has exactly one public property whose
''' accessors only read or write it, so values are stored as given with no range, null or rounding
''' checks. InitFields resets the fields, and LoadFromDataReader2 fills them from a reader row.
''' </summary>
Public Class T4_Slip_Fields
  Inherits Crud
  ''' <summary>
  ''' Of all the fields that are not Strings, only this one is read behind an IsDBNull test in the
  ''' loader. A new instance already holds 0 here before InitFields runs, since Int32 fields start
  ''' at 0. A reset therefore changes nothing for this field on a fresh object.
  ''' </summary>
  Private m_T4_ID As Int32
  ''' <summary>
  ''' The setter accepts any Int32, including 0 or a negative number, and checks it against nothing.
  ''' If it is changed after a load, the "T4_ID" entry in origValues still holds the loaded id, so
  ''' the two then disagree.
  ''' </summary>
  Public Property T4_ID() As Int32
    Get
      Return Me.m_T4_ID
    End Get
    Set(ByVal Value As Int32)
      Me.m_T4_ID = Value
    End Set
  End Property

  ''' <summary>
  ''' Like every String field here, this one is Nothing on a new instance until InitFields sets ""
  ''' or the loader reads a non-NULL column. In that window, calling a member such as Length on the
  ''' property value throws NullReferenceException. VB's &amp; operator, by contrast, treats Nothing
  ''' as "".
  ''' </summary>
  Private m_CompanyNumber As String
  ''' <summary>
  ''' Text is stored and returned exactly as given, with no trimming or case change. A loaded value
  ''' such as " 12 " keeps both spaces, so a comparison with "12" is False.
  ''' </summary>
  Public Property CompanyNumber() As String
    Get
      Return Me.m_CompanyNumber
    End Get
    Set(ByVal Value As String)
      Me.m_CompanyNumber = Value
    End Set
  End Property

  ''' <summary>
  ''' Between InitFields and a successful load this holds 0, the same value a new instance has. A 0
  ''' here therefore cannot, by itself, tell an unloaded slip from a slip whose SlipNum column
  ''' really is 0.
  ''' </summary>
  Private m_SlipNum As Int32
  ''' <summary>
  ''' From this property on, names carry a leading underscore. The loader reads the column named
  ''' without it, for example SlipNum, and records the original under the underscored name, for
  ''' example "_SlipNum".
  ''' </summary>
  Public Property _SlipNum() As Int32
    Get
      Return Me.m_SlipNum
    End Get
    Set(ByVal Value As Int32)
      Me.m_SlipNum = Value
    End Set
  End Property

  ''' <summary>
  ''' OverRides is read behind an IsDBNull test. Nothing in this class parses or checks its text, so
  ''' it is stored whole as one string.
  ''' </summary>
  Private m_OverRides As String
  Public Property _OverRides() As String
    Get
      Return Me.m_OverRides
    End Get
    Set(ByVal Value As String)
      Me.m_OverRides = Value
    End Set
  End Property

  ''' <summary>
  ''' The three name parts are separate fields with no length limit. _Initial is a String, so it
  ''' holds whatever the column holds, one character or several, and nothing here joins the parts
  ''' into a full name.
  ''' </summary>
  Private m_FirstName As String
  Public Property _FirstName() As String
    Get
      Return Me.m_FirstName
    End Get
    Set(ByVal Value As String)
      Me.m_FirstName = Value
    End Set
  End Property

  Private m_LastName As String
  Public Property _LastName() As String
    Get
      Return Me.m_LastName
    End Get
    Set(ByVal Value As String)
      Me.m_LastName = Value
    End Set
  End Property

  Private m_Initial As String
  Public Property _Initial() As String
    Get
      Return Me.m_Initial
    End Get
    Set(ByVal Value As String)
      Me.m_Initial = Value
    End Set
  End Property

  Private m_Address1 As String
  Public Property _Address1() As String
    Get
      Return Me.m_Address1
    End Get
    Set(ByVal Value As String)
      Me.m_Address1 = Value
    End Set
  End Property

  ''' <summary>
  ''' Address2 shows the carry-over case plainly. Load a slip whose Address2 is "Unit 4", then load
  ''' another whose Address2 is NULL without calling InitFields between them, and this field still
  ''' reads "Unit 4".
  ''' </summary>
  Private m_Address2 As String
  Public Property _Address2() As String
    Get
      Return Me.m_Address2
    End Get
    Set(ByVal Value As String)
      Me.m_Address2 = Value
    End Set
  End Property

  Private m_City As String
  Public Property _City() As String
    Get
      Return Me.m_City
    End Get
    Set(ByVal Value As String)
      Me.m_City = Value
    End Set
  End Property

  ''' <summary>
  ''' _Prov and _Country are free text with no list of allowed values. Any string the column
  ''' returns, including "", is kept as is.
  ''' </summary>
  Private m_Prov As String
  Public Property _Prov() As String
    Get
      Return Me.m_Prov
    End Get
    Set(ByVal Value As String)
      Me.m_Prov = Value
    End Set
  End Property

  Private m_Postal As String
  Public Property _Postal() As String
    Get
      Return Me.m_Postal
    End Get
    Set(ByVal Value As String)
      Me.m_Postal = Value
    End Set
  End Property

  Private m_Country As String
  Public Property _Country() As String
    Get
      Return Me.m_Country
    End Get
    Set(ByVal Value As String)
      Me.m_Country = Value
    End Set
  End Property

  ''' <summary>
  ''' TaxYear is an Int32 with no range check. The 0 left by a reset and any loaded number, such as
  ''' 1 or 99999, are all held exactly as stored.
  ''' </summary>
  Private m_TaxYear As Int32
  Public Property _TaxYear() As Int32
    Get
      Return Me.m_TaxYear
    End Get
    Set(ByVal Value As Int32)
      Me.m_TaxYear = Value
    End Set
  End Property

  ''' <summary>
  ''' Amount fields are Decimal, so cent values add exactly: 0.10 plus 0.20 gives 0.30 with no
  ''' binary rounding error, which a Double cannot promise.
  ''' </summary>
  Private m_Income As Decimal
  Public Property _Income() As Decimal
    Get
      Return Me.m_Income
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Income = Value
    End Set
  End Property

  ''' <summary>
  ''' _CPP, _QPP, _EI, _PPIP, _RPP and _Tax are each loaded from their own required column. None of
  ''' them is computed from _Income in this class, so changing _Income leaves them all as they were.
  ''' </summary>
  Private m_CPP As Decimal
  Public Property _CPP() As Decimal
    Get
      Return Me.m_CPP
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPP = Value
    End Set
  End Property

  Private m_QPP As Decimal
  Public Property _QPP() As Decimal
    Get
      Return Me.m_QPP
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPP = Value
    End Set
  End Property

  Private m_EI As Decimal
  Public Property _EI() As Decimal
    Get
      Return Me.m_EI
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EI = Value
    End Set
  End Property

  Private m_PPIP As Decimal
  Public Property _PPIP() As Decimal
    Get
      Return Me.m_PPIP
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIP = Value
    End Set
  End Property

  Private m_RPP As Decimal
  Public Property _RPP() As Decimal
    Get
      Return Me.m_RPP
    End Get
    Set(ByVal Value As Decimal)
      Me.m_RPP = Value
    End Set
  End Property

  Private m_Tax As Decimal
  Public Property _Tax() As Decimal
    Get
      Return Me.m_Tax
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Tax = Value
    End Set
  End Property

  ''' <summary>
  ''' The Earn amounts are plain stored values. Their declaration order does not affect which column
  ''' fills them, because every column is looked up by name. The order of the loader's statements
  ''' does decide where each entry lands in origValues.
  ''' </summary>
  Private m_EIEarn As Decimal
  Public Property _EIEarn() As Decimal
    Get
      Return Me.m_EIEarn
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIEarn = Value
    End Set
  End Property

  Private m_PPIPEarn As Decimal
  Public Property _PPIPEarn() As Decimal
    Get
      Return Me.m_PPIPEarn
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPEarn = Value
    End Set
  End Property

  Private m_CPPEarn As Decimal
  Public Property _CPPEarn() As Decimal
    Get
      Return Me.m_CPPEarn
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPEarn = Value
    End Set
  End Property

  ''' <summary>
  ''' The exempt flags are Boolean with no third state. A row cannot leave them unknown: a NULL
  ''' column throws on load, and InitFields sets False.
  ''' </summary>
  Private m_CPPExempt As Boolean
  Public Property _CPPExempt() As Boolean
    Get
      Return Me.m_CPPExempt
    End Get
    Set(ByVal Value As Boolean)
      Me.m_CPPExempt = Value
    End Set
  End Property

  Private m_EIExempt As Boolean
  Public Property _EIExempt() As Boolean
    Get
      Return Me.m_EIExempt
    End Get
    Set(ByVal Value As Boolean)
      Me.m_EIExempt = Value
    End Set
  End Property

  Private m_PPIPExempt As Boolean
  Public Property _PPIPExempt() As Boolean
    Get
      Return Me.m_PPIPExempt
    End Get
    Set(ByVal Value As Boolean)
      Me.m_PPIPExempt = Value
    End Set
  End Property

  ''' <summary>
  ''' EmpCode is guarded like the other text fields, so after a reset a NULL column leaves "" here.
  ''' An amount column with no value would instead stop the load.
  ''' </summary>
  Private m_EmpCode As String
  Public Property _EmpCode() As String
    Get
      Return Me.m_EmpCode
    End Get
    Set(ByVal Value As String)
      Me.m_EmpCode = Value
    End Set
  End Property

  ''' <summary>
  ''' OtherCode1 through OtherCode6 and OtherAmt1 through OtherAmt6 form six numbered pairs. Each
  ''' pair is declared, reset and loaded code first, then amount. The class does not link a code to
  ''' its amount, so setting a code to "" leaves its amount unchanged, and an amount can be non-zero
  ''' while its code is "".
  ''' </summary>
  Private m_OtherCode1 As String
  Public Property _OtherCode1() As String
    Get
      Return Me.m_OtherCode1
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode1 = Value
    End Set
  End Property

  Private m_OtherAmt1 As Decimal
  Public Property _OtherAmt1() As Decimal
    Get
      Return Me.m_OtherAmt1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt1 = Value
    End Set
  End Property

  Private m_OtherCode2 As String
  Public Property _OtherCode2() As String
    Get
      Return Me.m_OtherCode2
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode2 = Value
    End Set
  End Property

  Private m_OtherAmt2 As Decimal
  Public Property _OtherAmt2() As Decimal
    Get
      Return Me.m_OtherAmt2
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt2 = Value
    End Set
  End Property

  Private m_OtherCode3 As String
  Public Property _OtherCode3() As String
    Get
      Return Me.m_OtherCode3
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode3 = Value
    End Set
  End Property

  Private m_OtherAmt3 As Decimal
  Public Property _OtherAmt3() As Decimal
    Get
      Return Me.m_OtherAmt3
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt3 = Value
    End Set
  End Property

  Private m_OtherCode4 As String
  Public Property _OtherCode4() As String
    Get
      Return Me.m_OtherCode4
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode4 = Value
    End Set
  End Property

  Private m_OtherAmt4 As Decimal
  Public Property _OtherAmt4() As Decimal
    Get
      Return Me.m_OtherAmt4
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt4 = Value
    End Set
  End Property

  Private m_OtherCode5 As String
  Public Property _OtherCode5() As String
    Get
      Return Me.m_OtherCode5
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode5 = Value
    End Set
  End Property

  Private m_OtherAmt5 As Decimal
  Public Property _OtherAmt5() As Decimal
    Get
      Return Me.m_OtherAmt5
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt5 = Value
    End Set
  End Property

  Private m_OtherCode6 As String
  Public Property _OtherCode6() As String
    Get
      Return Me.m_OtherCode6
    End Get
    Set(ByVal Value As String)
      Me.m_OtherCode6 = Value
    End Set
  End Property

  Private m_OtherAmt6 As Decimal
  Public Property _OtherAmt6() As Decimal
    Get
      Return Me.m_OtherAmt6
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherAmt6 = Value
    End Set
  End Property

  ''' <summary>
  ''' _Union and _Charitable are separate stored amounts with no sign check, so a negative value
  ''' read from the row is kept as is.
  ''' </summary>
  Private m_Union As Decimal
  Public Property _Union() As Decimal
    Get
      Return Me.m_Union
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Union = Value
    End Set
  End Property

  Private m_Charitable As Decimal
  Public Property _Charitable() As Decimal
    Get
      Return Me.m_Charitable
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Charitable = Value
    End Set
  End Property

  ''' <summary>
  ''' _PensionNo is text and _Pension is an amount. The number keeps any leading zeros or letters it
  ''' has, while the amount must come from a non-NULL column.
  ''' </summary>
  Private m_PensionNo As String
  Public Property _PensionNo() As String
    Get
      Return Me.m_PensionNo
    End Get
    Set(ByVal Value As String)
      Me.m_PensionNo = Value
    End Set
  End Property

  Private m_Pension As Decimal
  Public Property _Pension() As Decimal
    Get
      Return Me.m_Pension
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Pension = Value
    End Set
  End Property

  Private m_ProvEmp As String
  Public Property _ProvEmp() As String
    Get
      Return Me.m_ProvEmp
    End Get
    Set(ByVal Value As String)
      Me.m_ProvEmp = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored as a String, so a value that starts with "0" keeps that zero, which a numeric field
  ''' would drop. Nothing here checks its length or its digits.
  ''' </summary>
  Private m_SIN As String
  Public Property _SIN() As String
    Get
      Return Me.m_SIN
    End Get
    Set(ByVal Value As String)
      Me.m_SIN = Value
    End Set
  End Property

  ''' <summary>
  ''' _EmpNum is text for the same reason: "007" stays "007", where an Int32 would hold 7.
  ''' </summary>
  Private m_EmpNum As String
  Public Property _EmpNum() As String
    Get
      Return Me.m_EmpNum
    End Get
    Set(ByVal Value As String)
      Me.m_EmpNum = Value
    End Set
  End Property

  ''' <summary>
  ''' CPPWeeks is Decimal, not Int32, so a part value such as 12.5 is held exactly. InitFields
  ''' resets it to 0.
  ''' </summary>
  Private m_CPPWeeks As Decimal
  Public Property _CPPWeeks() As Decimal
    Get
      Return Me.m_CPPWeeks
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPWeeks = Value
    End Set
  End Property

  ''' <summary>
  ''' _NetPayOther and _NetPayCalc are independent fields. No code here sets either one from the
  ''' other or from the deduction amounts.
  ''' </summary>
  Private m_NetPayOther As Decimal
  Public Property _NetPayOther() As Decimal
    Get
      Return Me.m_NetPayOther
    End Get
    Set(ByVal Value As Decimal)
      Me.m_NetPayOther = Value
    End Set
  End Property

  ''' <summary>
  ''' These four flags are required Boolean columns. As with every setter in the class, setting one
  ''' changes no amount: turning on _NoCPPAdjust leaves _CPPAdj as loaded.
  ''' </summary>
  Private m_Adjusted As Boolean
  Public Property _Adjusted() As Boolean
    Get
      Return Me.m_Adjusted
    End Get
    Set(ByVal Value As Boolean)
      Me.m_Adjusted = Value
    End Set
  End Property

  Private m_NoCPPAdjust As Boolean
  Public Property _NoCPPAdjust() As Boolean
    Get
      Return Me.m_NoCPPAdjust
    End Get
    Set(ByVal Value As Boolean)
      Me.m_NoCPPAdjust = Value
    End Set
  End Property

  Private m_NoEIAdjust As Boolean
  Public Property _NoEIAdjust() As Boolean
    Get
      Return Me.m_NoEIAdjust
    End Get
    Set(ByVal Value As Boolean)
      Me.m_NoEIAdjust = Value
    End Set
  End Property

  Private m_NoPPIPAdjust As Boolean
  Public Property _NoPPIPAdjust() As Boolean
    Get
      Return Me.m_NoPPIPAdjust
    End Get
    Set(ByVal Value As Boolean)
      Me.m_NoPPIPAdjust = Value
    End Set
  End Property

  ''' <summary>
  ''' The Adj, Use, Calc and Diff runs hold stored values only. Nothing in this class derives a Use
  ''' from an amount plus its Adj, or a Diff from a Use and a Calc. Changing one of them through its
  ''' setter leaves the rest of its set as it was.
  ''' </summary>
  Private m_IncomeAdj As Decimal
  Public Property _IncomeAdj() As Decimal
    Get
      Return Me.m_IncomeAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IncomeAdj = Value
    End Set
  End Property

  Private m_IncomeR1Adj As Decimal
  Public Property _IncomeR1Adj() As Decimal
    Get
      Return Me.m_IncomeR1Adj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IncomeR1Adj = Value
    End Set
  End Property

  Private m_CPPAdj As Decimal
  Public Property _CPPAdj() As Decimal
    Get
      Return Me.m_CPPAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPAdj = Value
    End Set
  End Property

  Private m_QPPAdj As Decimal
  Public Property _QPPAdj() As Decimal
    Get
      Return Me.m_QPPAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPPAdj = Value
    End Set
  End Property

  Private m_EIAdj As Decimal
  Public Property _EIAdj() As Decimal
    Get
      Return Me.m_EIAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIAdj = Value
    End Set
  End Property

  Private m_PPIPAdj As Decimal
  Public Property _PPIPAdj() As Decimal
    Get
      Return Me.m_PPIPAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPAdj = Value
    End Set
  End Property

  Private m_TaxAdj As Decimal
  Public Property _TaxAdj() As Decimal
    Get
      Return Me.m_TaxAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxAdj = Value
    End Set
  End Property

  Private m_TaxR1Adj As Decimal
  Public Property _TaxR1Adj() As Decimal
    Get
      Return Me.m_TaxR1Adj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxR1Adj = Value
    End Set
  End Property

  Private m_EIEarnAdj As Decimal
  Public Property _EIEarnAdj() As Decimal
    Get
      Return Me.m_EIEarnAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIEarnAdj = Value
    End Set
  End Property

  Private m_PPIPEarnAdj As Decimal
  Public Property _PPIPEarnAdj() As Decimal
    Get
      Return Me.m_PPIPEarnAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPEarnAdj = Value
    End Set
  End Property

  ''' <summary>
  ''' Each Use field matches an Adj field by prefix: Income, IncomeR1, CPP, QPP, EI, PPIP, Tax,
  ''' TaxR1, EIEarn and PPIPEarn. Both runs are declared, reset and loaded in that same prefix
  ''' order.
  ''' </summary>
  Private m_IncomeUse As Decimal
  Public Property _IncomeUse() As Decimal
    Get
      Return Me.m_IncomeUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IncomeUse = Value
    End Set
  End Property

  Private m_IncomeR1Use As Decimal
  Public Property _IncomeR1Use() As Decimal
    Get
      Return Me.m_IncomeR1Use
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IncomeR1Use = Value
    End Set
  End Property

  Private m_CPPUse As Decimal
  Public Property _CPPUse() As Decimal
    Get
      Return Me.m_CPPUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPUse = Value
    End Set
  End Property

  Private m_QPPUse As Decimal
  Public Property _QPPUse() As Decimal
    Get
      Return Me.m_QPPUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPPUse = Value
    End Set
  End Property

  Private m_EIUse As Decimal
  Public Property _EIUse() As Decimal
    Get
      Return Me.m_EIUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIUse = Value
    End Set
  End Property

  Private m_PPIPUse As Decimal
  Public Property _PPIPUse() As Decimal
    Get
      Return Me.m_PPIPUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPUse = Value
    End Set
  End Property

  Private m_TaxUse As Decimal
  Public Property _TaxUse() As Decimal
    Get
      Return Me.m_TaxUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxUse = Value
    End Set
  End Property

  Private m_TaxR1Use As Decimal
  Public Property _TaxR1Use() As Decimal
    Get
      Return Me.m_TaxR1Use
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxR1Use = Value
    End Set
  End Property

  Private m_EIEarnUse As Decimal
  Public Property _EIEarnUse() As Decimal
    Get
      Return Me.m_EIEarnUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIEarnUse = Value
    End Set
  End Property

  Private m_PPIPEarnUse As Decimal
  Public Property _PPIPEarnUse() As Decimal
    Get
      Return Me.m_PPIPEarnUse
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPEarnUse = Value
    End Set
  End Property

  ''' <summary>
  ''' The Calc run covers only CPP, QPP, EI, PPIP, Tax and TaxR1. The Diff run has the same six
  ''' prefixes in the same order. Income and the Earn amounts have no Calc or Diff field.
  ''' </summary>
  Private m_CPPCalc As Decimal
  Public Property _CPPCalc() As Decimal
    Get
      Return Me.m_CPPCalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPCalc = Value
    End Set
  End Property

  Private m_QPPCalc As Decimal
  Public Property _QPPCalc() As Decimal
    Get
      Return Me.m_QPPCalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPPCalc = Value
    End Set
  End Property

  Private m_EICalc As Decimal
  Public Property _EICalc() As Decimal
    Get
      Return Me.m_EICalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EICalc = Value
    End Set
  End Property

  Private m_PPIPCalc As Decimal
  Public Property _PPIPCalc() As Decimal
    Get
      Return Me.m_PPIPCalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPCalc = Value
    End Set
  End Property

  Private m_TaxCalc As Decimal
  Public Property _TaxCalc() As Decimal
    Get
      Return Me.m_TaxCalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxCalc = Value
    End Set
  End Property

  Private m_TaxR1Calc As Decimal
  Public Property _TaxR1Calc() As Decimal
    Get
      Return Me.m_TaxR1Calc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxR1Calc = Value
    End Set
  End Property

  Private m_CPPDiff As Decimal
  Public Property _CPPDiff() As Decimal
    Get
      Return Me.m_CPPDiff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPDiff = Value
    End Set
  End Property

  Private m_QPPDiff As Decimal
  Public Property _QPPDiff() As Decimal
    Get
      Return Me.m_QPPDiff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPPDiff = Value
    End Set
  End Property

  Private m_EIDiff As Decimal
  Public Property _EIDiff() As Decimal
    Get
      Return Me.m_EIDiff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_EIDiff = Value
    End Set
  End Property

  Private m_PPIPDiff As Decimal
  Public Property _PPIPDiff() As Decimal
    Get
      Return Me.m_PPIPDiff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PPIPDiff = Value
    End Set
  End Property

  Private m_TaxDiff As Decimal
  Public Property _TaxDiff() As Decimal
    Get
      Return Me.m_TaxDiff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxDiff = Value
    End Set
  End Property

  Private m_TaxR1Diff As Decimal
  Public Property _TaxR1Diff() As Decimal
    Get
      Return Me.m_TaxR1Diff
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxR1Diff = Value
    End Set
  End Property

  ''' <summary>
  ''' Message fields are guarded text. After InitFields and a full load, none of them can be
  ''' Nothing: a NULL column leaves "", and a non-NULL one converts to a String. An empty string is
  ''' therefore how "no message" appears.
  ''' </summary>
  Private m_SINMsg As String
  Public Property _SINMsg() As String
    Get
      Return Me.m_SINMsg
    End Get
    Set(ByVal Value As String)
      Me.m_SINMsg = Value
    End Set
  End Property

  Private m_CPPMsg As String
  Public Property _CPPMsg() As String
    Get
      Return Me.m_CPPMsg
    End Get
    Set(ByVal Value As String)
      Me.m_CPPMsg = Value
    End Set
  End Property

  Private m_QPPMsg As String
  Public Property _QPPMsg() As String
    Get
      Return Me.m_QPPMsg
    End Get
    Set(ByVal Value As String)
      Me.m_QPPMsg = Value
    End Set
  End Property

  Private m_EIMsg As String
  Public Property _EIMsg() As String
    Get
      Return Me.m_EIMsg
    End Get
    Set(ByVal Value As String)
      Me.m_EIMsg = Value
    End Set
  End Property

  Private m_PPIPMsg As String
  Public Property _PPIPMsg() As String
    Get
      Return Me.m_PPIPMsg
    End Get
    Set(ByVal Value As String)
      Me.m_PPIPMsg = Value
    End Set
  End Property

  Private m_TaxMsg As String
  Public Property _TaxMsg() As String
    Get
      Return Me.m_TaxMsg
    End Get
    Set(ByVal Value As String)
      Me.m_TaxMsg = Value
    End Set
  End Property

  Private m_TaxR1Msg As String
  Public Property _TaxR1Msg() As String
    Get
      Return Me.m_TaxR1Msg
    End Get
    Set(ByVal Value As String)
      Me.m_TaxR1Msg = Value
    End Set
  End Property

  Private m_EIEarnMsg As String
  Public Property _EIEarnMsg() As String
    Get
      Return Me.m_EIEarnMsg
    End Get
    Set(ByVal Value As String)
      Me.m_EIEarnMsg = Value
    End Set
  End Property

  Private m_PPIPEarnMsg As String
  Public Property _PPIPEarnMsg() As String
    Get
      Return Me.m_PPIPEarnMsg
    End Get
    Set(ByVal Value As String)
      Me.m_PPIPEarnMsg = Value
    End Set
  End Property

  ''' <summary>
  ''' _IsActive is False after a reset and becomes True only if the loaded row says so. A NULL
  ''' IsActive column throws rather than defaulting to either value.
  ''' </summary>
  Private m_IsActive As Boolean
  Public Property _IsActive() As Boolean
    Get
      Return Me.m_IsActive
    End Get
    Set(ByVal Value As Boolean)
      Me.m_IsActive = Value
    End Set
  End Property

  Private m_NetPayCalc As Decimal
  Public Property _NetPayCalc() As Decimal
    Get
      Return Me.m_NetPayCalc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_NetPayCalc = Value
    End Set
  End Property

  ''' <summary>
  ''' _SlipStatus and _SlipStatusText are two independent strings. Changing the status does not
  ''' update its text, and changing the text does not update the status.
  ''' </summary>
  Private m_SlipStatus As String
  Public Property _SlipStatus() As String
    Get
      Return Me.m_SlipStatus
    End Get
    Set(ByVal Value As String)
      Me.m_SlipStatus = Value
    End Set
  End Property

  Private m_SlipStatusText As String
  Public Property _SlipStatusText() As String
    Get
      Return Me.m_SlipStatusText
    End Get
    Set(ByVal Value As String)
      Me.m_SlipStatusText = Value
    End Set
  End Property

  Private m_Name1ToPrint As String
  Public Property _Name1ToPrint() As String
    Get
      Return Me.m_Name1ToPrint
    End Get
    Set(ByVal Value As String)
      Me.m_Name1ToPrint = Value
    End Set
  End Property

  Private m_TextAtTop As String
  Public Property _TextAtTop() As String
    Get
      Return Me.m_TextAtTop
    End Get
    Set(ByVal Value As String)
      Me.m_TextAtTop = Value
    End Set
  End Property

  ''' <summary>
  ''' The slip GUID is kept as a String with no format check. Both the "" left by a reset and any
  ''' non-NULL column text are accepted.
  ''' </summary>
  Private m_SlipGuid As String
  Public Property _SlipGuid() As String
    Get
      Return Me.m_SlipGuid
    End Get
    Set(ByVal Value As String)
      Me.m_SlipGuid = Value
    End Set
  End Property

  Private m_PdfFilename As String
  Public Property _PdfFilename() As String
    Get
      Return Me.m_PdfFilename
    End Get
    Set(ByVal Value As String)
      Me.m_PdfFilename = Value
    End Set
  End Property

  ''' <summary>
  ''' EmailAddress is not checked for form here. _OkToEmailSlip is a separate flag, so True together
  ''' with an address of "" is a state this class can hold.
  ''' </summary>
  Private m_EmailAddress As String
  Public Property _EmailAddress() As String
    Get
      Return Me.m_EmailAddress
    End Get
    Set(ByVal Value As String)
      Me.m_EmailAddress = Value
    End Set
  End Property

  Private m_OkToEmailSlip As Boolean
  Public Property _OkToEmailSlip() As Boolean
    Get
      Return Me.m_OkToEmailSlip
    End Get
    Set(ByVal Value As Boolean)
      Me.m_OkToEmailSlip = Value
    End Set
  End Property

  Private m_EmailStatus As String
  Public Property _EmailStatus() As String
    Get
      Return Me.m_EmailStatus
    End Get
    Set(ByVal Value As String)
      Me.m_EmailStatus = Value
    End Set
  End Property

  ''' <summary>
  ''' _R1SlipGuid is a second, independent identifier string. Nothing here ties it to _SlipGuid or
  ''' requires the two to differ.
  ''' </summary>
  Private m_R1SlipGuid As String
  Public Property _R1SlipGuid() As String
    Get
      Return Me.m_R1SlipGuid
    End Get
    Set(ByVal Value As String)
      Me.m_R1SlipGuid = Value
    End Set
  End Property

  ''' <summary>
  ''' _IsSelected is loaded from the row and recorded in origValues like every other field. Flipping
  ''' it through the setter therefore makes it differ from its origValues entry.
  ''' </summary>
  Private m_IsSelected As Boolean
  Public Property _IsSelected() As Boolean
    Get
      Return Me.m_IsSelected
    End Get
    Set(ByVal Value As Boolean)
      Me.m_IsSelected = Value
    End Set
  End Property

  ''' <summary>
  ''' CPPWeeksAdj is declared and loaded apart from the other Adj fields, just after _IsSelected.
  ''' Its origValues entry sits there, not next to _CPPAdj.
  ''' </summary>
  Private m_CPPWeeksAdj As Decimal
  Public Property _CPPWeeksAdj() As Decimal
    Get
      Return Me.m_CPPWeeksAdj
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CPPWeeksAdj = Value
    End Set
  End Property

  ''' <summary>
  ''' _IncomeR1 and _TaxR1 are loaded after the R1 Adj, Use and Calc values that share their prefix,
  ''' and each comes from its own column.
  ''' </summary>
  Private m_IncomeR1 As Decimal
  Public Property _IncomeR1() As Decimal
    Get
      Return Me.m_IncomeR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IncomeR1 = Value
    End Set
  End Property

  Private m_TaxR1 As Decimal
  Public Property _TaxR1() As Decimal
    Get
      Return Me.m_TaxR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TaxR1 = Value
    End Set
  End Property

  Private m_QPPEarn As Decimal
  Public Property _QPPEarn() As Decimal
    Get
      Return Me.m_QPPEarn
    End Get
    Set(ByVal Value As Decimal)
      Me.m_QPPEarn = Value
    End Set
  End Property

  ''' <summary>
  ''' _CodeBoxOR1 and _IdNoQ are guarded text columns, stored exactly as read.
  ''' </summary>
  Private m_CodeBoxOR1 As String
  Public Property _CodeBoxOR1() As String
    Get
      Return Me.m_CodeBoxOR1
    End Get
    Set(ByVal Value As String)
      Me.m_CodeBoxOR1 = Value
    End Set
  End Property

  Private m_IdNoQ As String
  Public Property _IdNoQ() As String
    Get
      Return Me.m_IdNoQ
    End Get
    Set(ByVal Value As String)
      Me.m_IdNoQ = Value
    End Set
  End Property

  ''' <summary>
  ''' _IsBusiness is a required flag. No member of this class reads it, so its value does not change
  ''' how any other field is reset or loaded.
  ''' </summary>
  Private m_IsBusiness As Boolean
  Public Property _IsBusiness() As Boolean
    Get
      Return Me.m_IsBusiness
    End Get
    Set(ByVal Value As Boolean)
      Me.m_IsBusiness = Value
    End Set
  End Property

  ''' <summary>
  ''' The R1 amounts from _RPPR1 on, and the plain amounts such as _Commissions and _Tips after
  ''' them, are all required Decimal columns. They load in declaration order.
  ''' </summary>
  Private m_RPPR1 As Decimal
  Public Property _RPPR1() As Decimal
    Get
      Return Me.m_RPPR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_RPPR1 = Value
    End Set
  End Property

  Private m_UnionR1 As Decimal
  Public Property _UnionR1() As Decimal
    Get
      Return Me.m_UnionR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_UnionR1 = Value
    End Set
  End Property

  Private m_HealthR1 As Decimal
  Public Property _HealthR1() As Decimal
    Get
      Return Me.m_HealthR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_HealthR1 = Value
    End Set
  End Property

  Private m_TravelR1 As Decimal
  Public Property _TravelR1() As Decimal
    Get
      Return Me.m_TravelR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TravelR1 = Value
    End Set
  End Property

  Private m_OtherTBR1 As Decimal
  Public Property _OtherTBR1() As Decimal
    Get
      Return Me.m_OtherTBR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherTBR1 = Value
    End Set
  End Property

  Private m_Commissions As Decimal
  Public Property _Commissions() As Decimal
    Get
      Return Me.m_Commissions
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Commissions = Value
    End Set
  End Property

  Private m_CharitableR1 As Decimal
  Public Property _CharitableR1() As Decimal
    Get
      Return Me.m_CharitableR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_CharitableR1 = Value
    End Set
  End Property

  Private m_OtherInc As Decimal
  Public Property _OtherInc() As Decimal
    Get
      Return Me.m_OtherInc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_OtherInc = Value
    End Set
  End Property

  Private m_Insurance As Decimal
  Public Property _Insurance() As Decimal
    Get
      Return Me.m_Insurance
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Insurance = Value
    End Set
  End Property

  Private m_Deferred As Decimal
  Public Property _Deferred() As Decimal
    Get
      Return Me.m_Deferred
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Deferred = Value
    End Set
  End Property

  Private m_IndianInc As Decimal
  Public Property _IndianInc() As Decimal
    Get
      Return Me.m_IndianInc
    End Get
    Set(ByVal Value As Decimal)
      Me.m_IndianInc = Value
    End Set
  End Property

  Private m_Tips As Decimal
  Public Property _Tips() As Decimal
    Get
      Return Me.m_Tips
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Tips = Value
    End Set
  End Property

  ''' <summary>
  ''' _Tips and _TipsAllocated are separate amounts. Nothing here makes one a part of the other or
  ''' checks which is larger.
  ''' </summary>
  Private m_TipsAllocated As Decimal
  Public Property _TipsAllocated() As Decimal
    Get
      Return Me.m_TipsAllocated
    End Get
    Set(ByVal Value As Decimal)
      Me.m_TipsAllocated = Value
    End Set
  End Property

  Private m_PhasedRetire As Decimal
  Public Property _PhasedRetire() As Decimal
    Get
      Return Me.m_PhasedRetire
    End Get
    Set(ByVal Value As Decimal)
      Me.m_PhasedRetire = Value
    End Set
  End Property

  Private m_Housing As Decimal
  Public Property _Housing() As Decimal
    Get
      Return Me.m_Housing
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Housing = Value
    End Set
  End Property

  Private m_AutoR1 As Decimal
  Public Property _AutoR1() As Decimal
    Get
      Return Me.m_AutoR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_AutoR1 = Value
    End Set
  End Property

  ''' <summary>
  ''' The three footnote strings are guarded independently, so any one can be "" while the others
  ''' hold text.
  ''' </summary>
  Private m_FNote1R1 As String
  Public Property _FNote1R1() As String
    Get
      Return Me.m_FNote1R1
    End Get
    Set(ByVal Value As String)
      Me.m_FNote1R1 = Value
    End Set
  End Property

  Private m_FNote2R1 As String
  Public Property _FNote2R1() As String
    Get
      Return Me.m_FNote2R1
    End Get
    Set(ByVal Value As String)
      Me.m_FNote2R1 = Value
    End Set
  End Property

  Private m_FNote3R1 As String
  Public Property _FNote3R1() As String
    Get
      Return Me.m_FNote3R1
    End Get
    Set(ByVal Value As String)
      Me.m_FNote3R1 = Value
    End Set
  End Property

  ''' <summary>
  ''' _NetPayOtherR1 is a Decimal and _TextAtTopR1 is a guarded String. A reset sets them to 0 and
  ''' "", like their counterparts without R1.
  ''' </summary>
  Private m_NetPayOtherR1 As Decimal
  Public Property _NetPayOtherR1() As Decimal
    Get
      Return Me.m_NetPayOtherR1
    End Get
    Set(ByVal Value As Decimal)
      Me.m_NetPayOtherR1 = Value
    End Set
  End Property

  Private m_TextAtTopR1 As String
  Public Property _TextAtTopR1() As String
    Get
      Return Me.m_TextAtTopR1
    End Get
    Set(ByVal Value As String)
      Me.m_TextAtTopR1 = Value
    End Set
  End Property

  ''' <summary>
  ''' The X fields come in three numbered sets of four: XBox and XTxt are guarded strings, and XAmt
  ''' are required Decimals. The numbering is positional only; no code here pairs XBox01 with
  ''' XAmt01.
  ''' </summary>
  Private m_XBox01 As String
  Public Property _XBox01() As String
    Get
      Return Me.m_XBox01
    End Get
    Set(ByVal Value As String)
      Me.m_XBox01 = Value
    End Set
  End Property

  Private m_XBox02 As String
  Public Property _XBox02() As String
    Get
      Return Me.m_XBox02
    End Get
    Set(ByVal Value As String)
      Me.m_XBox02 = Value
    End Set
  End Property

  Private m_XBox03 As String
  Public Property _XBox03() As String
    Get
      Return Me.m_XBox03
    End Get
    Set(ByVal Value As String)
      Me.m_XBox03 = Value
    End Set
  End Property

  Private m_XBox04 As String
  Public Property _XBox04() As String
    Get
      Return Me.m_XBox04
    End Get
    Set(ByVal Value As String)
      Me.m_XBox04 = Value
    End Set
  End Property

  Private m_XAmt01 As Decimal
  Public Property _XAmt01() As Decimal
    Get
      Return Me.m_XAmt01
    End Get
    Set(ByVal Value As Decimal)
      Me.m_XAmt01 = Value
    End Set
  End Property

  Private m_XAmt02 As Decimal
  Public Property _XAmt02() As Decimal
    Get
      Return Me.m_XAmt02
    End Get
    Set(ByVal Value As Decimal)
      Me.m_XAmt02 = Value
    End Set
  End Property

  Private m_XAmt03 As Decimal
  Public Property _XAmt03() As Decimal
    Get
      Return Me.m_XAmt03
    End Get
    Set(ByVal Value As Decimal)
      Me.m_XAmt03 = Value
    End Set
  End Property

  Private m_XAmt04 As Decimal
  Public Property _XAmt04() As Decimal
    Get
      Return Me.m_XAmt04
    End Get
    Set(ByVal Value As Decimal)
      Me.m_XAmt04 = Value
    End Set
  End Property

  Private m_XTxt01 As String
  Public Property _XTxt01() As String
    Get
      Return Me.m_XTxt01
    End Get
    Set(ByVal Value As String)
      Me.m_XTxt01 = Value
    End Set
  End Property

  Private m_XTxt02 As String
  Public Property _XTxt02() As String
    Get
      Return Me.m_XTxt02
    End Get
    Set(ByVal Value As String)
      Me.m_XTxt02 = Value
    End Set
  End Property

  Private m_XTxt03 As String
  Public Property _XTxt03() As String
    Get
      Return Me.m_XTxt03
    End Get
    Set(ByVal Value As String)
      Me.m_XTxt03 = Value
    End Set
  End Property

  Private m_XTxt04 As String
  Public Property _XTxt04() As String
    Get
      Return Me.m_XTxt04
    End Get
    Set(ByVal Value As String)
      Me.m_XTxt04 = Value
    End Set
  End Property

  ''' <summary>
  ''' The four serial values are stored independently. _SerialOriginal and _SerialMMPrevious are
  ''' loaded from their own columns, not copied from _Serial or _SerialMM by this class.
  ''' </summary>
  Private m_Serial As Int32
  Public Property _Serial() As Int32
    Get
      Return Me.m_Serial
    End Get
    Set(ByVal Value As Int32)
      Me.m_Serial = Value
    End Set
  End Property

  Private m_SerialOriginal As Int32
  Public Property _SerialOriginal() As Int32
    Get
      Return Me.m_SerialOriginal
    End Get
    Set(ByVal Value As Int32)
      Me.m_SerialOriginal = Value
    End Set
  End Property

  Private m_SerialMM As Int32
  Public Property _SerialMM() As Int32
    Get
      Return Me.m_SerialMM
    End Get
    Set(ByVal Value As Int32)
      Me.m_SerialMM = Value
    End Set
  End Property

  Private m_SerialMMPrevious As Int32
  Public Property _SerialMMPrevious() As Int32
    Get
      Return Me.m_SerialMMPrevious
    End Get
    Set(ByVal Value As Int32)
      Me.m_SerialMMPrevious = Value
    End Set
  End Property

  ''' <summary>
  ''' Sets every field to "", 0 or False, so no string field is Nothing after a
  ''' reset. It does not touch any origValues list. Run it before LoadFromDataReader2 whenever the
  ''' instance may already hold a slip, since the loader skips NULL text columns rather than
  ''' clearing them.
  ''' </summary>
  Friend Sub InitFields()
    ' Setting "" here is what ends the Nothing state that text fields have on a new instance.
    ' Numbers and flags already start at 0 and False, so on a fresh object only the String lines
    ' change anything.
    Me.m_CompanyNumber = ""
    ' 0 is also the value the guarded T4_ID read leaves when its column is NULL. After a reset and
    ' a load, a NULL id and a never-loaded id therefore look the same.
    Me.m_T4_ID = 0
    Me.m_SlipNum = 0
    Me.m_OverRides = ""
    Me.m_FirstName = ""
    Me.m_LastName = ""
    Me.m_Initial = ""
    Me.m_Address1 = ""
    Me.m_Address2 = ""
    Me.m_City = ""
    Me.m_Prov = ""
    Me.m_Postal = ""
    Me.m_Country = ""
    Me.m_TaxYear = 0
    ' The literal 0.0 is a Double and converts to Decimal implicitly under Option Strict Off. The
    ' stored value is exactly zero.
    Me.m_Income = 0.0
    Me.m_CPP = 0.0
    Me.m_QPP = 0.0
    Me.m_EI = 0.0
    Me.m_PPIP = 0.0
    Me.m_RPP = 0.0
    Me.m_Tax = 0.0
    Me.m_EIEarn = 0.0
    Me.m_PPIPEarn = 0.0
    Me.m_CPPEarn = 0.0
    ' Every Boolean and numeric field except T4_ID is overwritten by the loader without a guard.
    ' Their reset values survive only when no load follows or a load stops part way. The strings
    ' and T4_ID are the fields whose reset can survive a full load.
    Me.m_CPPExempt = False
    Me.m_EIExempt = False
    Me.m_PPIPExempt = False
    ' EmpCode and the six OtherCode fields are reset here with their amounts, so a reset followed
    ' by a NULL code column yields "" beside whatever amount the row supplies.
    Me.m_EmpCode = ""
    Me.m_OtherCode1 = ""
    Me.m_OtherAmt1 = 0.0
    Me.m_OtherCode2 = ""
    Me.m_OtherAmt2 = 0.0
    Me.m_OtherCode3 = ""
    Me.m_OtherAmt3 = 0.0
    Me.m_OtherCode4 = ""
    Me.m_OtherAmt4 = 0.0
    Me.m_OtherCode5 = ""
    Me.m_OtherAmt5 = 0.0
    Me.m_OtherCode6 = ""
    Me.m_OtherAmt6 = 0.0
    Me.m_Union = 0.0
    Me.m_Charitable = 0.0
    Me.m_PensionNo = ""
    Me.m_Pension = 0.0
    Me.m_ProvEmp = ""
    ' Resetting _SIN and _EmpNum to "" keeps a later slip from showing the previous person's
    ' numbers when its columns are NULL.
    Me.m_SIN = ""
    Me.m_EmpNum = ""
    Me.m_CPPWeeks = 0.0
    Me.m_NetPayOther = 0.0
    Me.m_Adjusted = False
    Me.m_NoCPPAdjust = False
    Me.m_NoEIAdjust = False
    Me.m_NoPPIPAdjust = False
    Me.m_IncomeAdj = 0.0
    Me.m_IncomeR1Adj = 0.0
    Me.m_CPPAdj = 0.0
    Me.m_QPPAdj = 0.0
    Me.m_EIAdj = 0.0
    Me.m_PPIPAdj = 0.0
    Me.m_TaxAdj = 0.0
    Me.m_TaxR1Adj = 0.0
    Me.m_EIEarnAdj = 0.0
    Me.m_PPIPEarnAdj = 0.0
    Me.m_IncomeUse = 0.0
    Me.m_IncomeR1Use = 0.0
    Me.m_CPPUse = 0.0
    Me.m_QPPUse = 0.0
    Me.m_EIUse = 0.0
    Me.m_PPIPUse = 0.0
    Me.m_TaxUse = 0.0
    Me.m_TaxR1Use = 0.0
    Me.m_EIEarnUse = 0.0
    Me.m_PPIPEarnUse = 0.0
    Me.m_CPPCalc = 0.0
    Me.m_QPPCalc = 0.0
    Me.m_EICalc = 0.0
    Me.m_PPIPCalc = 0.0
    Me.m_TaxCalc = 0.0
    Me.m_TaxR1Calc = 0.0
    Me.m_CPPDiff = 0.0
    Me.m_QPPDiff = 0.0
    Me.m_EIDiff = 0.0
    Me.m_PPIPDiff = 0.0
    Me.m_TaxDiff = 0.0
    Me.m_TaxR1Diff = 0.0
    ' The message fields are reset together, so a slip loaded after a reset shows only its own
    ' messages. Without the reset, a NULL message column keeps the previous slip's text.
    Me.m_SINMsg = ""
    Me.m_CPPMsg = ""
    Me.m_QPPMsg = ""
    Me.m_EIMsg = ""
    Me.m_PPIPMsg = ""
    Me.m_TaxMsg = ""
    Me.m_TaxR1Msg = ""
    Me.m_EIEarnMsg = ""
    Me.m_PPIPEarnMsg = ""
    ' After a reset the instance reads as inactive until a load supplies IsActive.
    Me.m_IsActive = False
    Me.m_NetPayCalc = 0.0
    Me.m_SlipStatus = ""
    Me.m_SlipStatusText = ""
    Me.m_Name1ToPrint = ""
    Me.m_TextAtTop = ""
    Me.m_SlipGuid = ""
    Me.m_PdfFilename = ""
    Me.m_EmailAddress = ""
    ' _OkToEmailSlip is reset to False, so an instance that is reset but never loaded does not
    ' read as cleared for email.
    Me.m_OkToEmailSlip = False
    Me.m_EmailStatus = ""
    Me.m_R1SlipGuid = ""
    Me.m_IsSelected = False
    Me.m_CPPWeeksAdj = 0.0
    Me.m_IncomeR1 = 0.0
    Me.m_TaxR1 = 0.0
    Me.m_QPPEarn = 0.0
    Me.m_CodeBoxOR1 = ""
    Me.m_IdNoQ = ""
    Me.m_IsBusiness = False
    Me.m_RPPR1 = 0.0
    Me.m_UnionR1 = 0.0
    Me.m_HealthR1 = 0.0
    Me.m_TravelR1 = 0.0
    Me.m_OtherTBR1 = 0.0
    Me.m_Commissions = 0.0
    Me.m_CharitableR1 = 0.0
    Me.m_OtherInc = 0.0
    Me.m_Insurance = 0.0
    Me.m_Deferred = 0.0
    Me.m_IndianInc = 0.0
    Me.m_Tips = 0.0
    Me.m_TipsAllocated = 0.0
    Me.m_PhasedRetire = 0.0
    Me.m_Housing = 0.0
    Me.m_AutoR1 = 0.0
    Me.m_FNote1R1 = ""
    Me.m_FNote2R1 = ""
    Me.m_FNote3R1 = ""
    Me.m_NetPayOtherR1 = 0.0
    Me.m_TextAtTopR1 = ""
    Me.m_XBox01 = ""
    Me.m_XBox02 = ""
    Me.m_XBox03 = ""
    Me.m_XBox04 = ""
    Me.m_XAmt01 = 0.0
    Me.m_XAmt02 = 0.0
    Me.m_XAmt03 = 0.0
    Me.m_XAmt04 = 0.0
    Me.m_XTxt01 = ""
    Me.m_XTxt02 = ""
    Me.m_XTxt03 = ""
    Me.m_XTxt04 = ""
    Me.m_Serial = 0
    Me.m_SerialOriginal = 0
    Me.m_SerialMM = 0
    ' A field added to the class also needs a line in this method. Without one, it keeps its
    ' previous value, or Nothing for a String, after a reset.
    Me.m_SerialMMPrevious = 0

  End Sub

  ''' <summary>
  ''' Copies the current row of dr into the fields and refills origValues with one (value, property
  ''' name) entry per field, holding each value as loaded. dr must already be on a row, because this
  ''' method never calls Read. A text column that is NULL leaves its field as it was, so on a reused
  ''' instance call InitFields first. Otherwise the previous slip's text carries over into this one.
  ''' </summary>
  Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader, origValues As ArrayList)
    ' Clearing first makes origValues describe only this row. Without it, a second load would
    ' append another full set of entries after the first.
    origValues.Clear()
    ' T4_ID is guarded even though it is an Int32, so a NULL id keeps the current m_T4_ID, 0
    ' after InitFields.
    If Not IsDBNull(dr("T4_ID")) Then Me.m_T4_ID = CType(dr("T4_ID"), Int32)
    ' The recorded name is the property name, not the column name. T4_ID and CompanyNumber have no
    ' underscore, and every later entry has one, matching the properties. Keep these strings equal
    ' to the property names when renaming either side.
    origValues.Add(New ArrayInfoElement(Me.m_T4_ID, "T4_ID"))

    ' When a guarded column is NULL, the recorded original is the field's value before this load.
    ' After InitFields that is "".
    If Not IsDBNull(dr("CompanyNumber")) Then Me.m_CompanyNumber = CType(dr("CompanyNumber"), String)
    ' origValues never receives DBNull from this method. Guarded columns record the field's value,
    ' and unguarded ones throw before their Add runs.
    origValues.Add(New ArrayInfoElement(Me.m_CompanyNumber, "CompanyNumber"))

    ' From here on, any column read without an IsDBNull test must be non-NULL. CType of
    ' DBNull.Value to Int32, Decimal or Boolean throws InvalidCastException. The load then stops
    ' part way, with the fields before it already overwritten and origValues holding only the
    ' entries added so far.
    Me.m_SlipNum = CType(dr("SlipNum"), Int32)
    ' Each Add follows its own read, so the recorded value is the one just loaded. Moving an Add
    ' above its read would record the previous value instead.
    origValues.Add(New ArrayInfoElement(Me.m_SlipNum, "_SlipNum"))

    ' IsDBNull is True only for DBNull.Value. A column holding "" is not NULL, so it overwrites
    ' the field with "", which a reset would also have given.
    If Not IsDBNull(dr("OverRides")) Then Me.m_OverRides = CType(dr("OverRides"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OverRides, "_OverRides"))

    ' Each guarded column is looked up by name twice, once for the test and once for the value.
    ' Both lookups read the same current row, since nothing advances the reader between them.
    If Not IsDBNull(dr("FirstName")) Then Me.m_FirstName = CType(dr("FirstName"), String)
    origValues.Add(New ArrayInfoElement(Me.m_FirstName, "_FirstName"))

    ' Columns are matched through dr's name indexer, so the order of columns in the result set
    ' does not matter. Every name used in this method does have to be a column of that result set.
    If Not IsDBNull(dr("LastName")) Then Me.m_LastName = CType(dr("LastName"), String)
    origValues.Add(New ArrayInfoElement(Me.m_LastName, "_LastName"))

    If Not IsDBNull(dr("Initial")) Then Me.m_Initial = CType(dr("Initial"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Initial, "_Initial"))

    ' Adding a column follows the same pattern as these pairs: declare the field and property,
    ' reset the field in InitFields, then read it here and Add it under its underscored property
    ' name.
    If Not IsDBNull(dr("Address1")) Then Me.m_Address1 = CType(dr("Address1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Address1, "_Address1"))

    If Not IsDBNull(dr("Address2")) Then Me.m_Address2 = CType(dr("Address2"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Address2, "_Address2"))

    If Not IsDBNull(dr("City")) Then Me.m_City = CType(dr("City"), String)
    origValues.Add(New ArrayInfoElement(Me.m_City, "_City"))

    If Not IsDBNull(dr("Prov")) Then Me.m_Prov = CType(dr("Prov"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Prov, "_Prov"))

    If Not IsDBNull(dr("Postal")) Then Me.m_Postal = CType(dr("Postal"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Postal, "_Postal"))

    If Not IsDBNull(dr("Country")) Then Me.m_Country = CType(dr("Country"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Country, "_Country"))

    ' CType from Object to Int32 also converts other numeric types. A boxed Decimal 7.5 becomes 8
    ' and 6.5 becomes 6, since halves round to the even number. A value outside the Int32 range
    ' throws OverflowException.
    Me.m_TaxYear = CType(dr("TaxYear"), Int32)
    origValues.Add(New ArrayInfoElement(Me.m_TaxYear, "_TaxYear"))

    ' The Decimal read accepts integer and floating columns as well as decimal ones; an integer
    ' 100 becomes exactly 100. A string column must hold text that parses as a number, or
    ' InvalidCastException follows.
    Me.m_Income = CType(dr("Income"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Income, "_Income"))

    Me.m_CPP = CType(dr("CPP"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPP, "_CPP"))

    Me.m_QPP = CType(dr("QPP"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPP, "_QPP"))

    Me.m_EI = CType(dr("EI"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EI, "_EI"))

    Me.m_PPIP = CType(dr("PPIP"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIP, "_PPIP"))

    Me.m_RPP = CType(dr("RPP"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_RPP, "_RPP"))

    ' A Decimal from a decimal column keeps its scale, so 12.50 stays 12.50. No rounding to cents
    ' happens in this method.
    Me.m_Tax = CType(dr("Tax"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Tax, "_Tax"))

    Me.m_EIEarn = CType(dr("EIEarn"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIEarn, "_EIEarn"))

    Me.m_PPIPEarn = CType(dr("PPIPEarn"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPEarn, "_PPIPEarn"))

    Me.m_CPPEarn = CType(dr("CPPEarn"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPEarn, "_CPPEarn"))

    ' Boolean columns have no NULL guard either, so a NULL here throws just as it does for the
    ' numeric columns.
    Me.m_CPPExempt = CType(dr("CPPExempt"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_CPPExempt, "_CPPExempt"))

    ' A Boolean read converts numbers by value, 0 to False and any other number to True. It also
    ' accepts the strings "True" or "False" in any case, or a numeric string. Other text throws
    ' InvalidCastException.
    Me.m_EIExempt = CType(dr("EIExempt"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_EIExempt, "_EIExempt"))

    Me.m_PPIPExempt = CType(dr("PPIPExempt"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPExempt, "_PPIPExempt"))

    ' String columns like this one are guarded, and Decimal amounts such as OtherAmt1 below are
    ' not. A code may be NULL, but its amount column must hold a value.
    If Not IsDBNull(dr("EmpCode")) Then Me.m_EmpCode = CType(dr("EmpCode"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EmpCode, "_EmpCode"))

    ' Code and amount are read in pairs, code first. If the amount column is NULL, the load throws
    ' after its code is already stored in the field and in origValues.
    If Not IsDBNull(dr("OtherCode1")) Then Me.m_OtherCode1 = CType(dr("OtherCode1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode1, "_OtherCode1"))

    Me.m_OtherAmt1 = CType(dr("OtherAmt1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt1, "_OtherAmt1"))

    If Not IsDBNull(dr("OtherCode2")) Then Me.m_OtherCode2 = CType(dr("OtherCode2"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode2, "_OtherCode2"))

    Me.m_OtherAmt2 = CType(dr("OtherAmt2"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt2, "_OtherAmt2"))

    If Not IsDBNull(dr("OtherCode3")) Then Me.m_OtherCode3 = CType(dr("OtherCode3"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode3, "_OtherCode3"))

    Me.m_OtherAmt3 = CType(dr("OtherAmt3"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt3, "_OtherAmt3"))

    If Not IsDBNull(dr("OtherCode4")) Then Me.m_OtherCode4 = CType(dr("OtherCode4"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode4, "_OtherCode4"))

    Me.m_OtherAmt4 = CType(dr("OtherAmt4"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt4, "_OtherAmt4"))

    If Not IsDBNull(dr("OtherCode5")) Then Me.m_OtherCode5 = CType(dr("OtherCode5"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode5, "_OtherCode5"))

    Me.m_OtherAmt5 = CType(dr("OtherAmt5"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt5, "_OtherAmt5"))

    If Not IsDBNull(dr("OtherCode6")) Then Me.m_OtherCode6 = CType(dr("OtherCode6"), String)
    origValues.Add(New ArrayInfoElement(Me.m_OtherCode6, "_OtherCode6"))

    Me.m_OtherAmt6 = CType(dr("OtherAmt6"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherAmt6, "_OtherAmt6"))

    Me.m_Union = CType(dr("Union"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Union, "_Union"))

    Me.m_Charitable = CType(dr("Charitable"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Charitable, "_Charitable"))

    ' PensionNo and Pension follow the same code-then-amount pattern: the text is guarded and the
    ' amount is not.
    If Not IsDBNull(dr("PensionNo")) Then Me.m_PensionNo = CType(dr("PensionNo"), String)
    origValues.Add(New ArrayInfoElement(Me.m_PensionNo, "_PensionNo"))

    Me.m_Pension = CType(dr("Pension"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Pension, "_Pension"))

    If Not IsDBNull(dr("ProvEmp")) Then Me.m_ProvEmp = CType(dr("ProvEmp"), String)
    origValues.Add(New ArrayInfoElement(Me.m_ProvEmp, "_ProvEmp"))

    ' If the SIN column is numeric, CType gives its digits as text, for example "12" from 12. A
    ' leading zero missing from the number cannot come back here.
    If Not IsDBNull(dr("SIN")) Then Me.m_SIN = CType(dr("SIN"), String)
    origValues.Add(New ArrayInfoElement(Me.m_SIN, "_SIN"))

    If Not IsDBNull(dr("EmpNum")) Then Me.m_EmpNum = CType(dr("EmpNum"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EmpNum, "_EmpNum"))

    ' A fractional week count such as 12.5 loads unchanged here. An Int32 read such as TaxYear's
    ' would round it to 12.
    Me.m_CPPWeeks = CType(dr("CPPWeeks"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPWeeks, "_CPPWeeks"))

    Me.m_NetPayOther = CType(dr("NetPayOther"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_NetPayOther, "_NetPayOther"))

    ' Adjusted and the three No...Adjust flags are read one after another. A NULL in any of them
    ' stops the load with the earlier flags already stored.
    Me.m_Adjusted = CType(dr("Adjusted"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_Adjusted, "_Adjusted"))

    Me.m_NoCPPAdjust = CType(dr("NoCPPAdjust"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_NoCPPAdjust, "_NoCPPAdjust"))

    Me.m_NoEIAdjust = CType(dr("NoEIAdjust"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_NoEIAdjust, "_NoEIAdjust"))

    Me.m_NoPPIPAdjust = CType(dr("NoPPIPAdjust"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_NoPPIPAdjust, "_NoPPIPAdjust"))

    ' From here the Adj, Use, Calc and Diff runs load in blocks. origValues holds them as
    ' contiguous groups, in the same prefix order as the fields.
    Me.m_IncomeAdj = CType(dr("IncomeAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IncomeAdj, "_IncomeAdj"))

    Me.m_IncomeR1Adj = CType(dr("IncomeR1Adj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IncomeR1Adj, "_IncomeR1Adj"))

    Me.m_CPPAdj = CType(dr("CPPAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPAdj, "_CPPAdj"))

    Me.m_QPPAdj = CType(dr("QPPAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPPAdj, "_QPPAdj"))

    Me.m_EIAdj = CType(dr("EIAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIAdj, "_EIAdj"))

    Me.m_PPIPAdj = CType(dr("PPIPAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPAdj, "_PPIPAdj"))

    Me.m_TaxAdj = CType(dr("TaxAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxAdj, "_TaxAdj"))

    Me.m_TaxR1Adj = CType(dr("TaxR1Adj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1Adj, "_TaxR1Adj"))

    Me.m_EIEarnAdj = CType(dr("EIEarnAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIEarnAdj, "_EIEarnAdj"))

    Me.m_PPIPEarnAdj = CType(dr("PPIPEarnAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPEarnAdj, "_PPIPEarnAdj"))

    Me.m_IncomeUse = CType(dr("IncomeUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IncomeUse, "_IncomeUse"))

    Me.m_IncomeR1Use = CType(dr("IncomeR1Use"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IncomeR1Use, "_IncomeR1Use"))

    Me.m_CPPUse = CType(dr("CPPUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPUse, "_CPPUse"))

    Me.m_QPPUse = CType(dr("QPPUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPPUse, "_QPPUse"))

    Me.m_EIUse = CType(dr("EIUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIUse, "_EIUse"))

    Me.m_PPIPUse = CType(dr("PPIPUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPUse, "_PPIPUse"))

    Me.m_TaxUse = CType(dr("TaxUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxUse, "_TaxUse"))

    Me.m_TaxR1Use = CType(dr("TaxR1Use"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1Use, "_TaxR1Use"))

    Me.m_EIEarnUse = CType(dr("EIEarnUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIEarnUse, "_EIEarnUse"))

    Me.m_PPIPEarnUse = CType(dr("PPIPEarnUse"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPEarnUse, "_PPIPEarnUse"))

    ' The Calc block reads the same six prefixes that the Diff block reads after it, so the
    ' entries for a prefix sit six apart in origValues.
    Me.m_CPPCalc = CType(dr("CPPCalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPCalc, "_CPPCalc"))

    Me.m_QPPCalc = CType(dr("QPPCalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPPCalc, "_QPPCalc"))

    Me.m_EICalc = CType(dr("EICalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EICalc, "_EICalc"))

    Me.m_PPIPCalc = CType(dr("PPIPCalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPCalc, "_PPIPCalc"))

    Me.m_TaxCalc = CType(dr("TaxCalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxCalc, "_TaxCalc"))

    Me.m_TaxR1Calc = CType(dr("TaxR1Calc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1Calc, "_TaxR1Calc"))

    ' Diff values are read, not worked out. A row with CPPCalc 10 and CPPUse 12 still gets
    ' whatever CPPDiff its column holds.
    Me.m_CPPDiff = CType(dr("CPPDiff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPDiff, "_CPPDiff"))

    Me.m_QPPDiff = CType(dr("QPPDiff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPPDiff, "_QPPDiff"))

    Me.m_EIDiff = CType(dr("EIDiff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_EIDiff, "_EIDiff"))

    Me.m_PPIPDiff = CType(dr("PPIPDiff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPDiff, "_PPIPDiff"))

    Me.m_TaxDiff = CType(dr("TaxDiff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxDiff, "_TaxDiff"))

    Me.m_TaxR1Diff = CType(dr("TaxR1Diff"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1Diff, "_TaxR1Diff"))

    ' The message reads return to the guarded pattern. They are the first run after the amounts
    ' where a NULL keeps the field's earlier value instead of throwing.
    If Not IsDBNull(dr("SINMsg")) Then Me.m_SINMsg = CType(dr("SINMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_SINMsg, "_SINMsg"))

    If Not IsDBNull(dr("CPPMsg")) Then Me.m_CPPMsg = CType(dr("CPPMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_CPPMsg, "_CPPMsg"))

    If Not IsDBNull(dr("QPPMsg")) Then Me.m_QPPMsg = CType(dr("QPPMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_QPPMsg, "_QPPMsg"))

    If Not IsDBNull(dr("EIMsg")) Then Me.m_EIMsg = CType(dr("EIMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EIMsg, "_EIMsg"))

    If Not IsDBNull(dr("PPIPMsg")) Then Me.m_PPIPMsg = CType(dr("PPIPMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPMsg, "_PPIPMsg"))

    If Not IsDBNull(dr("TaxMsg")) Then Me.m_TaxMsg = CType(dr("TaxMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_TaxMsg, "_TaxMsg"))

    If Not IsDBNull(dr("TaxR1Msg")) Then Me.m_TaxR1Msg = CType(dr("TaxR1Msg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1Msg, "_TaxR1Msg"))

    If Not IsDBNull(dr("EIEarnMsg")) Then Me.m_EIEarnMsg = CType(dr("EIEarnMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EIEarnMsg, "_EIEarnMsg"))

    If Not IsDBNull(dr("PPIPEarnMsg")) Then Me.m_PPIPEarnMsg = CType(dr("PPIPEarnMsg"), String)
    origValues.Add(New ArrayInfoElement(Me.m_PPIPEarnMsg, "_PPIPEarnMsg"))

    ' IsActive sits between the guarded messages and the guarded status text. It is unguarded, so
    ' a NULL here throws after all message fields are stored.
    Me.m_IsActive = CType(dr("IsActive"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_IsActive, "_IsActive"))

    Me.m_NetPayCalc = CType(dr("NetPayCalc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_NetPayCalc, "_NetPayCalc"))

    ' SlipStatus and SlipStatusText are read separately. A row can supply one and leave the other
    ' NULL, which keeps that field's earlier text.
    If Not IsDBNull(dr("SlipStatus")) Then Me.m_SlipStatus = CType(dr("SlipStatus"), String)
    origValues.Add(New ArrayInfoElement(Me.m_SlipStatus, "_SlipStatus"))

    If Not IsDBNull(dr("SlipStatusText")) Then Me.m_SlipStatusText = CType(dr("SlipStatusText"), String)
    origValues.Add(New ArrayInfoElement(Me.m_SlipStatusText, "_SlipStatusText"))

    If Not IsDBNull(dr("Name1ToPrint")) Then Me.m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
    origValues.Add(New ArrayInfoElement(Me.m_Name1ToPrint, "_Name1ToPrint"))

    If Not IsDBNull(dr("TextAtTop")) Then Me.m_TextAtTop = CType(dr("TextAtTop"), String)
    origValues.Add(New ArrayInfoElement(Me.m_TextAtTop, "_TextAtTop"))

    ' The GUID text is stored as read, with no format check in this method.
    If Not IsDBNull(dr("SlipGuid")) Then Me.m_SlipGuid = CType(dr("SlipGuid"), String)
    origValues.Add(New ArrayInfoElement(Me.m_SlipGuid, "_SlipGuid"))

    If Not IsDBNull(dr("PdfFilename")) Then Me.m_PdfFilename = CType(dr("PdfFilename"), String)
    origValues.Add(New ArrayInfoElement(Me.m_PdfFilename, "_PdfFilename"))

    If Not IsDBNull(dr("EmailAddress")) Then Me.m_EmailAddress = CType(dr("EmailAddress"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EmailAddress, "_EmailAddress"))

    ' OkToEmailSlip is unguarded and sits between two guarded email strings. A NULL here throws
    ' after _EmailAddress is stored but before _EmailStatus is read.
    Me.m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_OkToEmailSlip, "_OkToEmailSlip"))

    If Not IsDBNull(dr("EmailStatus")) Then Me.m_EmailStatus = CType(dr("EmailStatus"), String)
    origValues.Add(New ArrayInfoElement(Me.m_EmailStatus, "_EmailStatus"))

    If Not IsDBNull(dr("R1SlipGuid")) Then Me.m_R1SlipGuid = CType(dr("R1SlipGuid"), String)
    origValues.Add(New ArrayInfoElement(Me.m_R1SlipGuid, "_R1SlipGuid"))

    ' The loaded IsSelected value becomes the recorded original, so a selection made later through
    ' the setter shows as a change against origValues.
    Me.m_IsSelected = CType(dr("IsSelected"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_IsSelected, "_IsSelected"))

    ' CPPWeeksAdj is read here rather than with the other Adj columns, so its origValues entry
    ' follows "_IsSelected".
    Me.m_CPPWeeksAdj = CType(dr("CPPWeeksAdj"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CPPWeeksAdj, "_CPPWeeksAdj"))

    Me.m_IncomeR1 = CType(dr("IncomeR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IncomeR1, "_IncomeR1"))

    Me.m_TaxR1 = CType(dr("TaxR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TaxR1, "_TaxR1"))

    ' QPPEarn is read far from the other Earn columns, so its origValues entry follows "_TaxR1",
    ' not "_CPPEarn".
    Me.m_QPPEarn = CType(dr("QPPEarn"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_QPPEarn, "_QPPEarn"))

    ' CodeBoxOR1 and IdNoQ are guarded, so either can be NULL without stopping the load.
    If Not IsDBNull(dr("CodeBoxOR1")) Then Me.m_CodeBoxOR1 = CType(dr("CodeBoxOR1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_CodeBoxOR1, "_CodeBoxOR1"))

    If Not IsDBNull(dr("IdNoQ")) Then Me.m_IdNoQ = CType(dr("IdNoQ"), String)
    origValues.Add(New ArrayInfoElement(Me.m_IdNoQ, "_IdNoQ"))

    ' IsBusiness is required; a NULL stops the load with _CodeBoxOR1 and _IdNoQ already stored.
    Me.m_IsBusiness = CType(dr("IsBusiness"), Boolean)
    origValues.Add(New ArrayInfoElement(Me.m_IsBusiness, "_IsBusiness"))

    ' The amounts from RPPR1 through AutoR1 run as one unguarded block. Any NULL among them stops
    ' the load at that column.
    Me.m_RPPR1 = CType(dr("RPPR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_RPPR1, "_RPPR1"))

    Me.m_UnionR1 = CType(dr("UnionR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_UnionR1, "_UnionR1"))

    Me.m_HealthR1 = CType(dr("HealthR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_HealthR1, "_HealthR1"))

    Me.m_TravelR1 = CType(dr("TravelR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TravelR1, "_TravelR1"))

    Me.m_OtherTBR1 = CType(dr("OtherTBR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherTBR1, "_OtherTBR1"))

    Me.m_Commissions = CType(dr("Commissions"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Commissions, "_Commissions"))

    Me.m_CharitableR1 = CType(dr("CharitableR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_CharitableR1, "_CharitableR1"))

    Me.m_OtherInc = CType(dr("OtherInc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_OtherInc, "_OtherInc"))

    Me.m_Insurance = CType(dr("Insurance"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Insurance, "_Insurance"))

    Me.m_Deferred = CType(dr("Deferred"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Deferred, "_Deferred"))

    Me.m_IndianInc = CType(dr("IndianInc"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_IndianInc, "_IndianInc"))

    ' Tips and TipsAllocated are read as two separate columns, each kept exactly as the row gives
    ' it.
    Me.m_Tips = CType(dr("Tips"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Tips, "_Tips"))

    Me.m_TipsAllocated = CType(dr("TipsAllocated"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_TipsAllocated, "_TipsAllocated"))

    Me.m_PhasedRetire = CType(dr("PhasedRetire"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_PhasedRetire, "_PhasedRetire"))

    Me.m_Housing = CType(dr("Housing"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_Housing, "_Housing"))

    Me.m_AutoR1 = CType(dr("AutoR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_AutoR1, "_AutoR1"))

    ' The three footnotes are guarded one by one, so a NULL in one leaves only that footnote
    ' unchanged.
    If Not IsDBNull(dr("FNote1R1")) Then Me.m_FNote1R1 = CType(dr("FNote1R1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_FNote1R1, "_FNote1R1"))

    If Not IsDBNull(dr("FNote2R1")) Then Me.m_FNote2R1 = CType(dr("FNote2R1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_FNote2R1, "_FNote2R1"))

    If Not IsDBNull(dr("FNote3R1")) Then Me.m_FNote3R1 = CType(dr("FNote3R1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_FNote3R1, "_FNote3R1"))

    ' NetPayOtherR1 is unguarded and lies between guarded text columns, so it is the one column in
    ' this stretch that must be non-NULL.
    Me.m_NetPayOtherR1 = CType(dr("NetPayOtherR1"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_NetPayOtherR1, "_NetPayOtherR1"))

    If Not IsDBNull(dr("TextAtTopR1")) Then Me.m_TextAtTopR1 = CType(dr("TextAtTopR1"), String)
    origValues.Add(New ArrayInfoElement(Me.m_TextAtTopR1, "_TextAtTopR1"))

    ' The four XBox columns are guarded, like the four XTxt columns after the XAmt block.
    If Not IsDBNull(dr("XBox01")) Then Me.m_XBox01 = CType(dr("XBox01"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XBox01, "_XBox01"))

    If Not IsDBNull(dr("XBox02")) Then Me.m_XBox02 = CType(dr("XBox02"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XBox02, "_XBox02"))

    If Not IsDBNull(dr("XBox03")) Then Me.m_XBox03 = CType(dr("XBox03"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XBox03, "_XBox03"))

    If Not IsDBNull(dr("XBox04")) Then Me.m_XBox04 = CType(dr("XBox04"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XBox04, "_XBox04"))

    ' The XAmt columns are unguarded, so all four must be non-NULL even when the matching XBox is
    ' "".
    Me.m_XAmt01 = CType(dr("XAmt01"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_XAmt01, "_XAmt01"))

    Me.m_XAmt02 = CType(dr("XAmt02"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_XAmt02, "_XAmt02"))

    Me.m_XAmt03 = CType(dr("XAmt03"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_XAmt03, "_XAmt03"))

    Me.m_XAmt04 = CType(dr("XAmt04"), Decimal)
    origValues.Add(New ArrayInfoElement(Me.m_XAmt04, "_XAmt04"))

    ' XTxt01 through XTxt04 are the last text columns read; every read after them is unguarded.
    If Not IsDBNull(dr("XTxt01")) Then Me.m_XTxt01 = CType(dr("XTxt01"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XTxt01, "_XTxt01"))

    If Not IsDBNull(dr("XTxt02")) Then Me.m_XTxt02 = CType(dr("XTxt02"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XTxt02, "_XTxt02"))

    If Not IsDBNull(dr("XTxt03")) Then Me.m_XTxt03 = CType(dr("XTxt03"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XTxt03, "_XTxt03"))

    If Not IsDBNull(dr("XTxt04")) Then Me.m_XTxt04 = CType(dr("XTxt04"), String)
    origValues.Add(New ArrayInfoElement(Me.m_XTxt04, "_XTxt04"))

    ' The four serial values are required Int32 columns with no NULL guard. InitFields sets all
    ' four to 0.
    Me.m_Serial = CType(dr("Serial"), Int32)
    ' Serial values go through the same Int32 conversion as TaxYear, so a boxed Decimal 2.5
    ' becomes 2.
    origValues.Add(New ArrayInfoElement(Me.m_Serial, "_Serial"))

    Me.m_SerialOriginal = CType(dr("SerialOriginal"), Int32)
    origValues.Add(New ArrayInfoElement(Me.m_SerialOriginal, "_SerialOriginal"))

    Me.m_SerialMM = CType(dr("SerialMM"), Int32)
    origValues.Add(New ArrayInfoElement(Me.m_SerialMM, "_SerialMM"))

    ' After this final pair runs, a complete origValues always begins with the "T4_ID" entry and
    ' ends with the "_SerialMMPrevious" entry.
    Me.m_SerialMMPrevious = CType(dr("SerialMMPrevious"), Int32)
    origValues.Add(New ArrayInfoElement(Me.m_SerialMMPrevious, "_SerialMMPrevious"))

  End Sub

End Class 'T4_Slip_Fields
