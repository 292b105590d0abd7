' Keeps one company record in memory as typed private fields: names and two address sets, several
' account numbers, adjustment options, and for each slip kind a sort flag, a sort field and active
' and inactive counts. InitFields puts these fields back to empty values, and LoadFromDataReader2
' then copies the reader's current row into them column by column. After storing each field, the
' loader appends an element to a list the caller passes in, pairing the value just stored with the
' property name. After a load, callers work through the public properties, which only read and
' write the fields, while the list keeps the elements built at load time. The fields are the only
' state here, shared by the properties and both Friend methods, and both methods follow the
' declaration order.
Option Strict On
Imports Common
Imports Common.DBA
Imports Common.LanguageTypes
Imports Common.CommonSpace
Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.SqlTypes
Imports Microsoft.Win32
Imports System.Collections
Imports Microsoft.VisualBasic

''' <summary>
''' Holds one company row as typed private fields, each exposed by a public read/write property.
''' Property names carry an underscore prefix except Company_ID and CompanyNumber, and those names
''' are the strings LoadFromDataReader2 stores next to each original value. Setters store the value
''' as given: none validates, trims or records a change.
''' </summary>
Public Class Company_Fields
  Inherits Crud
  ''' <summary>
  ''' An Integer with no null state, so a 0 read through Company_ID means either a stored 0 or a
  ''' field that was never assigned; the loader can only skip it, never clear it.
  ''' </summary>
  Private m_Company_ID As Integer
  ''' <summary>
  ''' First of 27 consecutive String fields, ending at m_EmpCountry. InitFields blanks them and the
  ''' loader reads them in this same order, before it reaches any numeric, Boolean or Date column.
  ''' </summary>
  Private m_CompanyNumber As String
  Private m_OverRides As String
  ''' <summary>
  ''' Independent of m_LockedWhen: the two come from separate columns and are reset by separate
  ''' statements. A null LockedBy keeps the old text, while a null LockedWhen is replaced with a
  ''' fixed date.
  ''' </summary>
  Private m_LockedBy As String
  Private m_FileNo As String
  Private m_Category As String
  Private m_Name1 As String
  Private m_Name2 As String
  Private m_CompanyTag As String
  Private m_CareOf As String
  ''' <summary>
  ''' Two address sets are kept, Address1 through Country and the Emp-prefixed set from
  ''' m_EmpAddress1 to m_EmpCountry; nothing in this class copies one into the other.
  ''' </summary>
  Private m_Address1 As String
  Private m_Address2 As String
  Private m_City As String
  Private m_Prov As String
  Private m_Postal As String
  Private m_Country As String
  Private m_DefProvEmp As String
  Private m_AccountNo As String
  Private m_TaxCentre As String
  Private m_IdNoQ As String
  Private m_NEQ As String
  Private m_WebCode As String
  Private m_EmpAddress1 As String
  Private m_EmpAddress2 As String
  Private m_EmpCity As String
  Private m_EmpProv As String
  Private m_EmpPostal As String
  Private m_EmpCountry As String
  ''' <summary>
  ''' Decimal, as are m_AdjMin and m_AdjBdoMax, so values keep exact base-10 digits instead of the
  ''' rounding of binary floating point.
  ''' </summary>
  Private m_EIFactor As Decimal
  ''' <summary>
  ''' First of the 17 Adj fields ending at m_AdjOptionsText: 11 Boolean, 3 String, 2 Decimal and 1
  ''' Integer. Only the 3 strings come through a null column; the other 14 make the load throw.
  ''' </summary>
  Private m_AdjPrinted As Boolean
  Private m_AdjEIOverMax As Boolean
  Private m_AdjEIOnEarn As Boolean
  Private m_AdjEIEarn As Boolean
  Private m_AdjPPIPOverMax As Boolean
  Private m_AdjPPIPOnEarn As Boolean
  Private m_AdjPPIPEarn As Boolean
  Private m_AdjCppOU As Boolean
  Private m_AdjCppWks As Boolean
  Private m_AdjMaxPenWks As Integer
  Private m_AdjXfrSIN As String
  Private m_AdjXfrIncr As Boolean
  Private m_AdjNetMethod As String
  Private m_AdjMin As Decimal
  Private m_AdjBdo As Boolean
  Private m_AdjBdoMax As Decimal
  Private m_AdjOptionsText As String
  Private m_Saved As Boolean
  ''' <summary>
  ''' From here the per-slip fields are not grouped by slip kind. The T4, T4A and T5 sort settings
  ''' come first, and their counts follow mixed with the R1 and R3 counts, whose sort settings are
  ''' declared much later.
  ''' </summary>
  Private m_T4SortByName As Boolean
  Private m_T4SortField As String
  Private m_T4ASortByName As Boolean
  Private m_T4ASortField As String
  Private m_T5SortByName As Boolean
  Private m_T5SortField As String
  Private m_T4Slips As Integer
  Private m_T4SlipsInactive As Integer
  Private m_T4ASlips As Integer
  Private m_T4ASlipsInactive As Integer
  Private m_T5Slips As Integer
  Private m_T5SlipsInactive As Integer
  Private m_R1Slips As Integer
  Private m_R1SlipsInactive As Integer
  Private m_R3Slips As Integer
  Private m_R3SlipsInactive As Integer
  ''' <summary>
  ''' The only Date field. Its reset value and its null fallback are the same 1900-01-01, so a
  ''' caller cannot tell a null column from a stored 1900-01-01.
  ''' </summary>
  Private m_LockedWhen As Date
  Private m_PDFOutputFolder As String
  Private m_R2SortByName As Boolean
  Private m_R2SortField As String
  Private m_R25SortByName As Boolean
  Private m_R25SortField As String
  Private m_R2Slips As Integer
  Private m_R2SlipsInactive As Integer
  Private m_R25Slips As Integer
  Private m_R25SlipsInactive As Integer
  Private m_TemplateSlips As Integer
  Private m_TemplateSlipsInactive As Integer
  Private m_T5018Slips As Integer
  Private m_T5018SlipsInactive As Integer
  Private m_T5018SortByName As Boolean
  Private m_T5018SortField As String
  Private m_R17SortByName As Boolean
  Private m_R17SortField As String
  Private m_R17Slips As Integer
  Private m_R17SlipsInactive As Integer
  ''' <summary>
  ''' Five slip kinds (NR4, T1204, T4ARCA, T4ANR and T4PS) declare their SortByName and SortField
  ''' pairs first and then, from m_NR4Slips, their count pairs in the same order; InitFields and the
  ''' loader follow that layout.
  ''' </summary>
  Private m_NR4SortByName As Boolean
  Private m_NR4SortField As String
  Private m_T1204SortByName As Boolean
  Private m_T1204SortField As String
  Private m_T4ARCASortByName As Boolean
  Private m_T4ARCASortField As String
  Private m_T4ANRSortByName As Boolean
  Private m_T4ANRSortField As String
  Private m_T4PSSortByName As Boolean
  Private m_T4PSSortField As String
  Private m_NR4Slips As Integer
  Private m_NR4SlipsInactive As Integer
  Private m_T1204Slips As Integer
  Private m_T1204SlipsInactive As Integer
  Private m_T4ARCASlips As Integer
  Private m_T4ARCASlipsInactive As Integer
  Private m_T4ANRSlips As Integer
  Private m_T4ANRSlipsInactive As Integer
  Private m_T4PSSlips As Integer
  Private m_T4PSSlipsInactive As Integer
  Private m_T5013SortByName As Boolean
  Private m_T5013SortField As String
  Private m_T5013Slips As Integer
  Private m_T5013SlipsInactive As Integer
  ''' <summary>
  ''' An Integer placed among the slip fields but tied to no slip kind; it is reset to 0 and loaded
  ''' from column SortSequence.
  ''' </summary>
  Private m_SortSequence As Integer
  Private m_R15SortByName As Boolean
  Private m_R15SortField As String
  Private m_R15Slips As Integer
  Private m_R15SlipsInactive As Integer
  Private m_T2202ASortByName As Boolean
  Private m_T2202ASortField As String
  Private m_R8SortByName As Boolean
  Private m_R8SortField As String
  Private m_T2202ASlips As Integer
  Private m_T2202ASlipsInactive As Integer
  Private m_R8Slips As Integer
  Private m_R8SlipsInactive As Integer
  Private m_ContactNameToPrint As String
  Private m_AdjustmentOptionsLocked As Boolean
  Private m_T4RL1LockAdjustments As Boolean
  ''' <summary>
  ''' First of five account-number strings outside the address block, with m_AccountNoRZ_T5013,
  ''' m_AccountNoRZ_T5018, m_AccountNoNR and m_AccountNoRZ_TFSA; each is kept apart from m_AccountNo
  ''' and none is derived from another.
  ''' </summary>
  Private m_AccountNoRZ As String
  Private m_T2200SortByName As Boolean
  Private m_T2200SortField As String
  Private m_T2200Slips As Integer
  Private m_T2200SlipsInactive As Integer
  Private m_T4RSPSortByName As Boolean
  Private m_T4RSPSortField As String
  Private m_T4RSPSlips As Integer
  Private m_T4RSPSlipsInactive As Integer
  Private m_AccountNoRZ_T5013 As String
  Private m_AccountNoRZ_T5018 As String
  Private m_AccountNoNR As String
  ''' <summary>
  ''' Sort pairs for T3, T4RIF, T5007, R1 and R3 follow, but only T3, T4RIF and T5007 get count
  ''' pairs after them; the R1 and R3 counts are the ones declared next to m_T5Slips.
  ''' </summary>
  Private m_T3SortByName As Boolean
  Private m_T3SortField As String
  Private m_T4RIFSortByName As Boolean
  Private m_T4RIFSortField As String
  Private m_T5007SortByName As Boolean
  Private m_T5007SortField As String
  Private m_R1SortByName As Boolean
  Private m_R1SortField As String
  Private m_R3SortByName As Boolean
  Private m_R3SortField As String
  Private m_T3Slips As Integer
  Private m_T3SlipsInactive As Integer
  Private m_T4RIFSlips As Integer
  Private m_T4RIFSlipsInactive As Integer
  Private m_T5007Slips As Integer
  Private m_T5007SlipsInactive As Integer
  Private m_R16SortByName As Boolean
  Private m_R16SortField As String
  Private m_R16Slips As Integer
  Private m_R16SlipsInactive As Integer
  ''' <summary>
  ''' T5008, TFSA and R18 repeat the pattern of three sort pairs followed by three count pairs, and
  ''' the loader reads them in that order.
  ''' </summary>
  Private m_T5008SortByName As Boolean
  Private m_T5008SortField As String
  Private m_TFSASortByName As Boolean
  Private m_TFSASortField As String
  Private m_R18SortByName As Boolean
  Private m_R18SortField As String
  Private m_T5008Slips As Integer
  Private m_T5008SlipsInactive As Integer
  Private m_TFSASlips As Integer
  Private m_TFSASlipsInactive As Integer
  Private m_R18Slips As Integer
  Private m_R18SlipsInactive As Integer
  Private m_RRSPSortByName As Boolean
  Private m_RRSPSortField As String
  Private m_RRSPSlips As Integer
  Private m_RRSPSlipsInactive As Integer
  Private m_AccountNoRZ_TFSA As String
  Private m_UnLinkT5Rl3 As Boolean

  ''' <summary>
  ''' InitFields never assigns this field. It changes only through this setter or through
  ''' LoadFromDataReader2 when the Company_ID column is not null.
  ''' </summary>
  Public Property Company_ID() As Integer
    Get
      ' Assigning to the property's own name inside Get sets the value the getter returns; every
      ' getter in this class uses that form instead of Return, and it does not call the property
      ' again.
      Company_ID = m_Company_ID
    End Get
    Set(ByVal Value As Integer)
      ' Setting the ID changes only the field. A list filled by an earlier load still holds the ID
      ' that was read, so the two can differ afterwards.
      m_Company_ID = Value
    End Set
  End Property

  ''' <summary>
  ''' One of the two properties without the underscore prefix. Its origValues entry is recorded as
  ''' "CompanyNumber".
  ''' </summary>
  Public Property CompanyNumber() As String
    Get
      CompanyNumber = m_CompanyNumber
    End Get
    Set(ByVal Value As String)
      ' A Nothing passed in is stored as Nothing. The empty-string value comes only from
      ' InitFields, so this property can return Nothing after such a set.
      m_CompanyNumber = Value
    End Set
  End Property

  ''' <summary>
  ''' The leading underscore is part of the public name. Column OverRides maps to property
  ''' _OverRides, and the string "_OverRides" in LoadFromDataReader2 must match it.
  ''' </summary>
  Public Property _OverRides() As String
    Get
      _OverRides = m_OverRides
    End Get
    Set(ByVal Value As String)
      m_OverRides = Value
    End Set
  End Property

  ''' <summary>
  ''' Independent of _LockedWhen: each has its own column and origValues entry, and setting one
  ''' leaves the other as it was.
  ''' </summary>
  Public Property _LockedBy() As String
    Get
      _LockedBy = m_LockedBy
    End Get
    Set(ByVal Value As String)
      m_LockedBy = Value
    End Set
  End Property

  ''' <summary>
  ''' Maps to column FileNo and list name "_FileNo". The value is held as text, so digits with
  ''' leading zeros keep those zeros.
  ''' </summary>
  Public Property _FileNo() As String
    Get
      _FileNo = m_FileNo
    End Get
    Set(ByVal Value As String)
      m_FileNo = Value
    End Set
  End Property

  ''' <summary>
  ''' Column Category, list name "_Category". Any text is accepted; this class does not compare it
  ''' against a fixed set of values.
  ''' </summary>
  Public Property _Category() As String
    Get
      _Category = m_Category
    End Get
    Set(ByVal Value As String)
      m_Category = Value
    End Set
  End Property

  ''' <summary>
  ''' Name1 and Name2 are stored apart and nothing here joins them; a null Name2 column keeps
  ''' whatever Name2 held before the load.
  ''' </summary>
  Public Property _Name1() As String
    Get
      _Name1 = m_Name1
    End Get
    Set(ByVal Value As String)
      m_Name1 = Value
    End Set
  End Property

  Public Property _Name2() As String
    Get
      _Name2 = m_Name2
    End Get
    Set(ByVal Value As String)
      m_Name2 = Value
    End Set
  End Property

  Public Property _CompanyTag() As String
    Get
      _CompanyTag = m_CompanyTag
    End Get
    Set(ByVal Value As String)
      m_CompanyTag = Value
    End Set
  End Property

  Public Property _CareOf() As String
    Get
      _CareOf = m_CareOf
    End Get
    Set(ByVal Value As String)
      m_CareOf = Value
    End Set
  End Property

  ''' <summary>
  ''' First property of the company address block that runs through _Country; the Emp-prefixed
  ''' properties hold a second, separate address.
  ''' </summary>
  Public Property _Address1() As String
    Get
      _Address1 = m_Address1
    End Get
    Set(ByVal Value As String)
      m_Address1 = Value
    End Set
  End Property

  Public Property _Address2() As String
    Get
      _Address2 = m_Address2
    End Get
    Set(ByVal Value As String)
      m_Address2 = Value
    End Set
  End Property

  Public Property _City() As String
    Get
      _City = m_City
    End Get
    Set(ByVal Value As String)
      m_City = Value
    End Set
  End Property

  ''' <summary>
  ''' Distinct from _EmpProv and _DefProvEmp; each has its own column, field and origValues entry,
  ''' and none is filled from another.
  ''' </summary>
  Public Property _Prov() As String
    Get
      _Prov = m_Prov
    End Get
    Set(ByVal Value As String)
      m_Prov = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored exactly as read or set, so the same code written with and without an inner space
  ''' remains two different strings; no spacing or case is normalised.
  ''' </summary>
  Public Property _Postal() As String
    Get
      _Postal = m_Postal
    End Get
    Set(ByVal Value As String)
      m_Postal = Value
    End Set
  End Property

  Public Property _Country() As String
    Get
      _Country = m_Country
    End Get
    Set(ByVal Value As String)
      m_Country = Value
    End Set
  End Property

  ''' <summary>
  ''' Read from column DefProvEmp; a null there keeps this field's current text and does not fall
  ''' back to _Prov or _EmpProv.
  ''' </summary>
  Public Property _DefProvEmp() As String
    Get
      _DefProvEmp = m_DefProvEmp
    End Get
    Set(ByVal Value As String)
      m_DefProvEmp = Value
    End Set
  End Property

  ''' <summary>
  ''' One of several account-number properties; _AccountNoRZ, _AccountNoRZ_T5013,
  ''' _AccountNoRZ_T5018, _AccountNoNR and _AccountNoRZ_TFSA each have their own column and are not
  ''' derived from this one.
  ''' </summary>
  Public Property _AccountNo() As String
    Get
      _AccountNo = m_AccountNo
    End Get
    Set(ByVal Value As String)
      m_AccountNo = Value
    End Set
  End Property

  Public Property _TaxCentre() As String
    Get
      _TaxCentre = m_TaxCentre
    End Get
    Set(ByVal Value As String)
      m_TaxCentre = Value
    End Set
  End Property

  Public Property _IdNoQ() As String
    Get
      _IdNoQ = m_IdNoQ
    End Get
    Set(ByVal Value As String)
      m_IdNoQ = Value
    End Set
  End Property

  Public Property _NEQ() As String
    Get
      _NEQ = m_NEQ
    End Get
    Set(ByVal Value As String)
      m_NEQ = Value
    End Set
  End Property

  Public Property _WebCode() As String
    Get
      _WebCode = m_WebCode
    End Get
    Set(ByVal Value As String)
      m_WebCode = Value
    End Set
  End Property

  ''' <summary>
  ''' Starts the Emp address set that ends at _EmpCountry; the loader reads these six columns right
  ''' after WebCode and before EIFactor.
  ''' </summary>
  Public Property _EmpAddress1() As String
    Get
      _EmpAddress1 = m_EmpAddress1
    End Get
    Set(ByVal Value As String)
      m_EmpAddress1 = Value
    End Set
  End Property

  Public Property _EmpAddress2() As String
    Get
      _EmpAddress2 = m_EmpAddress2
    End Get
    Set(ByVal Value As String)
      m_EmpAddress2 = Value
    End Set
  End Property

  Public Property _EmpCity() As String
    Get
      _EmpCity = m_EmpCity
    End Get
    Set(ByVal Value As String)
      m_EmpCity = Value
    End Set
  End Property

  Public Property _EmpProv() As String
    Get
      _EmpProv = m_EmpProv
    End Get
    Set(ByVal Value As String)
      m_EmpProv = Value
    End Set
  End Property

  Public Property _EmpPostal() As String
    Get
      _EmpPostal = m_EmpPostal
    End Get
    Set(ByVal Value As String)
      m_EmpPostal = Value
    End Set
  End Property

  ''' <summary>
  ''' The last text property read before the unguarded columns begin, so after a load it is the 28th
  ''' entry in origValues.
  ''' </summary>
  Public Property _EmpCountry() As String
    Get
      _EmpCountry = m_EmpCountry
    End Get
    Set(ByVal Value As String)
      m_EmpCountry = Value
    End Set
  End Property

  ''' <summary>
  ''' InitFields sets this to 0D. LoadFromDataReader2 requires a non-null EIFactor column and throws
  ''' otherwise.
  ''' </summary>
  Public Property _EIFactor() As Decimal
    Get
      _EIFactor = m_EIFactor
    End Get
    Set(ByVal Value As Decimal)
      m_EIFactor = Value
    End Set
  End Property

  ''' <summary>
  ''' First of the Boolean adjustment flags. A load that gets past column AdjPrinted always assigns
  ''' it, so it cannot keep an earlier row's value the way a guarded string can.
  ''' </summary>
  Public Property _AdjPrinted() As Boolean
    Get
      _AdjPrinted = m_AdjPrinted
    End Get
    Set(ByVal Value As Boolean)
      m_AdjPrinted = Value
    End Set
  End Property

  ''' <summary>
  ''' _AdjEIOverMax, _AdjEIOnEarn and _AdjEIEarn are three separate flags with their own columns;
  ''' nothing here makes one depend on another.
  ''' </summary>
  Public Property _AdjEIOverMax() As Boolean
    Get
      _AdjEIOverMax = m_AdjEIOverMax
    End Get
    Set(ByVal Value As Boolean)
      m_AdjEIOverMax = Value
    End Set
  End Property

  Public Property _AdjEIOnEarn() As Boolean
    Get
      _AdjEIOnEarn = m_AdjEIOnEarn
    End Get
    Set(ByVal Value As Boolean)
      m_AdjEIOnEarn = Value
    End Set
  End Property

  Public Property _AdjEIEarn() As Boolean
    Get
      _AdjEIEarn = m_AdjEIEarn
    End Get
    Set(ByVal Value As Boolean)
      m_AdjEIEarn = Value
    End Set
  End Property

  ''' <summary>
  ''' The three PPIP flags mirror the three EI flags in shape, but each has its own column and
  ''' field, and none is set from its EI counterpart.
  ''' </summary>
  Public Property _AdjPPIPOverMax() As Boolean
    Get
      _AdjPPIPOverMax = m_AdjPPIPOverMax
    End Get
    Set(ByVal Value As Boolean)
      m_AdjPPIPOverMax = Value
    End Set
  End Property

  Public Property _AdjPPIPOnEarn() As Boolean
    Get
      _AdjPPIPOnEarn = m_AdjPPIPOnEarn
    End Get
    Set(ByVal Value As Boolean)
      m_AdjPPIPOnEarn = Value
    End Set
  End Property

  Public Property _AdjPPIPEarn() As Boolean
    Get
      _AdjPPIPEarn = m_AdjPPIPEarn
    End Get
    Set(ByVal Value As Boolean)
      m_AdjPPIPEarn = Value
    End Set
  End Property

  ''' <summary>
  ''' _AdjCppOU and _AdjCppWks are read one after the other and are the last Boolean columns before
  ''' the Integer AdjMaxPenWks.
  ''' </summary>
  Public Property _AdjCppOU() As Boolean
    Get
      _AdjCppOU = m_AdjCppOU
    End Get
    Set(ByVal Value As Boolean)
      m_AdjCppOU = Value
    End Set
  End Property

  Public Property _AdjCppWks() As Boolean
    Get
      _AdjCppWks = m_AdjCppWks
    End Get
    Set(ByVal Value As Boolean)
      m_AdjCppWks = Value
    End Set
  End Property

  ''' <summary>
  ''' The only Integer among the adjustment options. The setter stores any Integer as given,
  ''' including negatives.
  ''' </summary>
  Public Property _AdjMaxPenWks() As Integer
    Get
      _AdjMaxPenWks = m_AdjMaxPenWks
    End Get
    Set(ByVal Value As Integer)
      m_AdjMaxPenWks = Value
    End Set
  End Property

  ''' <summary>
  ''' Held as text, so leading zeros or separators in the stored value are kept; column AdjXfrSIN,
  ''' list name "_AdjXfrSIN".
  ''' </summary>
  Public Property _AdjXfrSIN() As String
    Get
      _AdjXfrSIN = m_AdjXfrSIN
    End Get
    Set(ByVal Value As String)
      m_AdjXfrSIN = Value
    End Set
  End Property

  Public Property _AdjXfrIncr() As Boolean
    Get
      _AdjXfrIncr = m_AdjXfrIncr
    End Get
    Set(ByVal Value As Boolean)
      m_AdjXfrIncr = Value
    End Set
  End Property

  ''' <summary>
  ''' Held as free text; this class does not restrict it to a list of allowed values.
  ''' </summary>
  Public Property _AdjNetMethod() As String
    Get
      _AdjNetMethod = m_AdjNetMethod
    End Get
    Set(ByVal Value As String)
      m_AdjNetMethod = Value
    End Set
  End Property

  ''' <summary>
  ''' Decimal, so amounts add exactly: 0.10 plus 0.20 gives exactly 0.30 in Decimal, which binary
  ''' Double does not.
  ''' </summary>
  Public Property _AdjMin() As Decimal
    Get
      _AdjMin = m_AdjMin
    End Get
    Set(ByVal Value As Decimal)
      m_AdjMin = Value
    End Set
  End Property

  ''' <summary>
  ''' Flag read from column AdjBdo, separate from the amount in _AdjBdoMax; setting one does not
  ''' change the other.
  ''' </summary>
  Public Property _AdjBdo() As Boolean
    Get
      _AdjBdo = m_AdjBdo
    End Get
    Set(ByVal Value As Boolean)
      m_AdjBdo = Value
    End Set
  End Property

  Public Property _AdjBdoMax() As Decimal
    Get
      _AdjBdoMax = m_AdjBdoMax
    End Get
    Set(ByVal Value As Decimal)
      m_AdjBdoMax = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored alongside the individual Adj flags and never rebuilt from them here, so the text and
  ''' the flags can disagree after a setter changes one of them.
  ''' </summary>
  Public Property _AdjOptionsText() As String
    Get
      _AdjOptionsText = m_AdjOptionsText
    End Get
    Set(ByVal Value As String)
      m_AdjOptionsText = Value
    End Set
  End Property

  ''' <summary>
  ''' InitFields sets this to False and LoadFromDataReader2 reads it from the Saved column, which
  ''' must be non-null.
  ''' </summary>
  Public Property _Saved() As Boolean
    Get
      _Saved = m_Saved
    End Get
    Set(ByVal Value As Boolean)
      m_Saved = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored next to _T4SortField; this class keeps both values but does not decide how they combine
  ''' when slips are sorted.
  ''' </summary>
  Public Property _T4SortByName() As Boolean
    Get
      _T4SortByName = m_T4SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4SortByName = Value
    End Set
  End Property

  ''' <summary>
  ''' Text naming a T4 sort choice; it is not checked against any list of columns here.
  ''' </summary>
  Public Property _T4SortField() As String
    Get
      _T4SortField = m_T4SortField
    End Get
    Set(ByVal Value As String)
      m_T4SortField = Value
    End Set
  End Property

  Public Property _T4ASortByName() As Boolean
    Get
      _T4ASortByName = m_T4ASortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4ASortByName = Value
    End Set
  End Property

  Public Property _T4ASortField() As String
    Get
      _T4ASortField = m_T4ASortField
    End Get
    Set(ByVal Value As String)
      m_T4ASortField = Value
    End Set
  End Property

  Public Property _T5SortByName() As Boolean
    Get
      _T5SortByName = m_T5SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T5SortByName = Value
    End Set
  End Property

  Public Property _T5SortField() As String
    Get
      _T5SortField = m_T5SortField
    End Get
    Set(ByVal Value As String)
      m_T5SortField = Value
    End Set
  End Property

  ''' <summary>
  ''' Slips and SlipsInactive are stored independently: nothing in this class computes one from the
  ''' other or checks them against each other.
  ''' </summary>
  Public Property _T4Slips() As Integer
    Get
      _T4Slips = m_T4Slips
    End Get
    Set(ByVal Value As Integer)
      m_T4Slips = Value
    End Set
  End Property

  Public Property _T4SlipsInactive() As Integer
    Get
      _T4SlipsInactive = m_T4SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4SlipsInactive = Value
    End Set
  End Property

  Public Property _T4ASlips() As Integer
    Get
      _T4ASlips = m_T4ASlips
    End Get
    Set(ByVal Value As Integer)
      m_T4ASlips = Value
    End Set
  End Property

  Public Property _T4ASlipsInactive() As Integer
    Get
      _T4ASlipsInactive = m_T4ASlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4ASlipsInactive = Value
    End Set
  End Property

  Public Property _T5Slips() As Integer
    Get
      _T5Slips = m_T5Slips
    End Get
    Set(ByVal Value As Integer)
      m_T5Slips = Value
    End Set
  End Property

  Public Property _T5SlipsInactive() As Integer
    Get
      _T5SlipsInactive = m_T5SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T5SlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' R1 counts are declared with the T4, T4A and T5 counts, while the R1 sort settings are the
  ''' later _R1SortByName and _R1SortField.
  ''' </summary>
  Public Property _R1Slips() As Integer
    Get
      _R1Slips = m_R1Slips
    End Get
    Set(ByVal Value As Integer)
      m_R1Slips = Value
    End Set
  End Property

  Public Property _R1SlipsInactive() As Integer
    Get
      _R1SlipsInactive = m_R1SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R1SlipsInactive = Value
    End Set
  End Property

  Public Property _R3Slips() As Integer
    Get
      _R3Slips = m_R3Slips
    End Get
    Set(ByVal Value As Integer)
      m_R3Slips = Value
    End Set
  End Property

  Public Property _R3SlipsInactive() As Integer
    Get
      _R3SlipsInactive = m_R3SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R3SlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' After InitFields or a load, this holds either the stored date or 1900-01-01, never the Date
  ''' default of 0001-01-01 unless set directly.
  ''' </summary>
  Public Property _LockedWhen() As Date
    Get
      _LockedWhen = m_LockedWhen
    End Get
    Set(ByVal Value As Date)
      m_LockedWhen = Value
    End Set
  End Property

  ''' <summary>
  ''' Holds a folder path as text; this class neither checks that the folder exists nor adds a
  ''' trailing separator.
  ''' </summary>
  Public Property _PDFOutputFolder() As String
    Get
      _PDFOutputFolder = m_PDFOutputFolder
    End Get
    Set(ByVal Value As String)
      m_PDFOutputFolder = Value
    End Set
  End Property

  Public Property _R2SortByName() As Boolean
    Get
      _R2SortByName = m_R2SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R2SortByName = Value
    End Set
  End Property

  Public Property _R2SortField() As String
    Get
      _R2SortField = m_R2SortField
    End Get
    Set(ByVal Value As String)
      m_R2SortField = Value
    End Set
  End Property

  Public Property _R25SortByName() As Boolean
    Get
      _R25SortByName = m_R25SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R25SortByName = Value
    End Set
  End Property

  Public Property _R25SortField() As String
    Get
      _R25SortField = m_R25SortField
    End Get
    Set(ByVal Value As String)
      m_R25SortField = Value
    End Set
  End Property

  Public Property _R2Slips() As Integer
    Get
      _R2Slips = m_R2Slips
    End Get
    Set(ByVal Value As Integer)
      m_R2Slips = Value
    End Set
  End Property

  Public Property _R2SlipsInactive() As Integer
    Get
      _R2SlipsInactive = m_R2SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R2SlipsInactive = Value
    End Set
  End Property

  Public Property _R25Slips() As Integer
    Get
      _R25Slips = m_R25Slips
    End Get
    Set(ByVal Value As Integer)
      m_R25Slips = Value
    End Set
  End Property

  Public Property _R25SlipsInactive() As Integer
    Get
      _R25SlipsInactive = m_R25SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R25SlipsInactive = Value
    End Set
  End Property

  Public Property _TemplateSlips() As Integer
    Get
      _TemplateSlips = m_TemplateSlips
    End Get
    Set(ByVal Value As Integer)
      m_TemplateSlips = Value
    End Set
  End Property

  Public Property _TemplateSlipsInactive() As Integer
    Get
      _TemplateSlipsInactive = m_TemplateSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_TemplateSlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' The T5018 count properties come before its sort properties, the reverse of most slip kinds,
  ''' and the loader reads them in the same order.
  ''' </summary>
  Public Property _T5018Slips() As Integer
    Get
      _T5018Slips = m_T5018Slips
    End Get
    Set(ByVal Value As Integer)
      m_T5018Slips = Value
    End Set
  End Property

  Public Property _T5018SlipsInactive() As Integer
    Get
      _T5018SlipsInactive = m_T5018SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T5018SlipsInactive = Value
    End Set
  End Property

  Public Property _T5018SortByName() As Boolean
    Get
      _T5018SortByName = m_T5018SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T5018SortByName = Value
    End Set
  End Property

  Public Property _T5018SortField() As String
    Get
      _T5018SortField = m_T5018SortField
    End Get
    Set(ByVal Value As String)
      m_T5018SortField = Value
    End Set
  End Property

  Public Property _R17SortByName() As Boolean
    Get
      _R17SortByName = m_R17SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R17SortByName = Value
    End Set
  End Property

  Public Property _R17SortField() As String
    Get
      _R17SortField = m_R17SortField
    End Get
    Set(ByVal Value As String)
      m_R17SortField = Value
    End Set
  End Property

  Public Property _R17Slips() As Integer
    Get
      _R17Slips = m_R17Slips
    End Get
    Set(ByVal Value As Integer)
      m_R17Slips = Value
    End Set
  End Property

  Public Property _R17SlipsInactive() As Integer
    Get
      _R17SlipsInactive = m_R17SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R17SlipsInactive = Value
    End Set
  End Property

  Public Property _NR4SortByName() As Boolean
    Get
      _NR4SortByName = m_NR4SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_NR4SortByName = Value
    End Set
  End Property

  Public Property _NR4SortField() As String
    Get
      _NR4SortField = m_NR4SortField
    End Get
    Set(ByVal Value As String)
      m_NR4SortField = Value
    End Set
  End Property

  Public Property _T1204SortByName() As Boolean
    Get
      _T1204SortByName = m_T1204SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T1204SortByName = Value
    End Set
  End Property

  Public Property _T1204SortField() As String
    Get
      _T1204SortField = m_T1204SortField
    End Get
    Set(ByVal Value As String)
      m_T1204SortField = Value
    End Set
  End Property

  Public Property _T4ARCASortByName() As Boolean
    Get
      _T4ARCASortByName = m_T4ARCASortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4ARCASortByName = Value
    End Set
  End Property

  Public Property _T4ARCASortField() As String
    Get
      _T4ARCASortField = m_T4ARCASortField
    End Get
    Set(ByVal Value As String)
      m_T4ARCASortField = Value
    End Set
  End Property

  Public Property _T4ANRSortByName() As Boolean
    Get
      _T4ANRSortByName = m_T4ANRSortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4ANRSortByName = Value
    End Set
  End Property

  Public Property _T4ANRSortField() As String
    Get
      _T4ANRSortField = m_T4ANRSortField
    End Get
    Set(ByVal Value As String)
      m_T4ANRSortField = Value
    End Set
  End Property

  Public Property _T4PSSortByName() As Boolean
    Get
      _T4PSSortByName = m_T4PSSortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4PSSortByName = Value
    End Set
  End Property

  Public Property _T4PSSortField() As String
    Get
      _T4PSSortField = m_T4PSSortField
    End Get
    Set(ByVal Value As String)
      m_T4PSSortField = Value
    End Set
  End Property

  ''' <summary>
  ''' First of five count pairs (NR4, T1204, T4ARCA, T4ANR, T4PS) that follow their five sort pairs
  ''' as one block.
  ''' </summary>
  Public Property _NR4Slips() As Integer
    Get
      _NR4Slips = m_NR4Slips
    End Get
    Set(ByVal Value As Integer)
      m_NR4Slips = Value
    End Set
  End Property

  Public Property _NR4SlipsInactive() As Integer
    Get
      _NR4SlipsInactive = m_NR4SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_NR4SlipsInactive = Value
    End Set
  End Property

  Public Property _T1204Slips() As Integer
    Get
      _T1204Slips = m_T1204Slips
    End Get
    Set(ByVal Value As Integer)
      m_T1204Slips = Value
    End Set
  End Property

  Public Property _T1204SlipsInactive() As Integer
    Get
      _T1204SlipsInactive = m_T1204SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T1204SlipsInactive = Value
    End Set
  End Property

  Public Property _T4ARCASlips() As Integer
    Get
      _T4ARCASlips = m_T4ARCASlips
    End Get
    Set(ByVal Value As Integer)
      m_T4ARCASlips = Value
    End Set
  End Property

  Public Property _T4ARCASlipsInactive() As Integer
    Get
      _T4ARCASlipsInactive = m_T4ARCASlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4ARCASlipsInactive = Value
    End Set
  End Property

  Public Property _T4ANRSlips() As Integer
    Get
      _T4ANRSlips = m_T4ANRSlips
    End Get
    Set(ByVal Value As Integer)
      m_T4ANRSlips = Value
    End Set
  End Property

  Public Property _T4ANRSlipsInactive() As Integer
    Get
      _T4ANRSlipsInactive = m_T4ANRSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4ANRSlipsInactive = Value
    End Set
  End Property

  Public Property _T4PSSlips() As Integer
    Get
      _T4PSSlips = m_T4PSSlips
    End Get
    Set(ByVal Value As Integer)
      m_T4PSSlips = Value
    End Set
  End Property

  Public Property _T4PSSlipsInactive() As Integer
    Get
      _T4PSSlipsInactive = m_T4PSSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4PSSlipsInactive = Value
    End Set
  End Property

  Public Property _T5013SortByName() As Boolean
    Get
      _T5013SortByName = m_T5013SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T5013SortByName = Value
    End Set
  End Property

  Public Property _T5013SortField() As String
    Get
      _T5013SortField = m_T5013SortField
    End Get
    Set(ByVal Value As String)
      m_T5013SortField = Value
    End Set
  End Property

  Public Property _T5013Slips() As Integer
    Get
      _T5013Slips = m_T5013Slips
    End Get
    Set(ByVal Value As Integer)
      m_T5013Slips = Value
    End Set
  End Property

  Public Property _T5013SlipsInactive() As Integer
    Get
      _T5013SlipsInactive = m_T5013SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T5013SlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' An Integer stored among the slip settings but tied to no slip kind; column SortSequence, list
  ''' name "_SortSequence", reset to 0.
  ''' </summary>
  Public Property _SortSequence() As Integer
    Get
      _SortSequence = m_SortSequence
    End Get
    Set(ByVal Value As Integer)
      m_SortSequence = Value
    End Set
  End Property

  Public Property _R15SortByName() As Boolean
    Get
      _R15SortByName = m_R15SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R15SortByName = Value
    End Set
  End Property

  Public Property _R15SortField() As String
    Get
      _R15SortField = m_R15SortField
    End Get
    Set(ByVal Value As String)
      m_R15SortField = Value
    End Set
  End Property

  Public Property _R15Slips() As Integer
    Get
      _R15Slips = m_R15Slips
    End Get
    Set(ByVal Value As Integer)
      m_R15Slips = Value
    End Set
  End Property

  Public Property _R15SlipsInactive() As Integer
    Get
      _R15SlipsInactive = m_R15SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R15SlipsInactive = Value
    End Set
  End Property

  Public Property _T2202ASortByName() As Boolean
    Get
      _T2202ASortByName = m_T2202ASortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T2202ASortByName = Value
    End Set
  End Property

  Public Property _T2202ASortField() As String
    Get
      _T2202ASortField = m_T2202ASortField
    End Get
    Set(ByVal Value As String)
      m_T2202ASortField = Value
    End Set
  End Property

  Public Property _R8SortByName() As Boolean
    Get
      _R8SortByName = m_R8SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R8SortByName = Value
    End Set
  End Property

  Public Property _R8SortField() As String
    Get
      _R8SortField = m_R8SortField
    End Get
    Set(ByVal Value As String)
      m_R8SortField = Value
    End Set
  End Property

  Public Property _T2202ASlips() As Integer
    Get
      _T2202ASlips = m_T2202ASlips
    End Get
    Set(ByVal Value As Integer)
      m_T2202ASlips = Value
    End Set
  End Property

  Public Property _T2202ASlipsInactive() As Integer
    Get
      _T2202ASlipsInactive = m_T2202ASlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T2202ASlipsInactive = Value
    End Set
  End Property

  Public Property _R8Slips() As Integer
    Get
      _R8Slips = m_R8Slips
    End Get
    Set(ByVal Value As Integer)
      m_R8Slips = Value
    End Set
  End Property

  Public Property _R8SlipsInactive() As Integer
    Get
      _R8SlipsInactive = m_R8SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R8SlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' Free text from column ContactNameToPrint; it is separate from _Name1 and _CareOf and is not
  ''' filled from them.
  ''' </summary>
  Public Property _ContactNameToPrint() As String
    Get
      _ContactNameToPrint = m_ContactNameToPrint
    End Get
    Set(ByVal Value As String)
      m_ContactNameToPrint = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored like any other flag. The Adj setters do not read it, so changing an Adj property
  ''' through this class works whatever its value.
  ''' </summary>
  Public Property _AdjustmentOptionsLocked() As Boolean
    Get
      _AdjustmentOptionsLocked = m_AdjustmentOptionsLocked
    End Get
    Set(ByVal Value As Boolean)
      m_AdjustmentOptionsLocked = Value
    End Set
  End Property

  ''' <summary>
  ''' Separate from _AdjustmentOptionsLocked, with its own column and list entry; this class does
  ''' not keep the two flags in step.
  ''' </summary>
  Public Property _T4RL1LockAdjustments() As Boolean
    Get
      _T4RL1LockAdjustments = m_T4RL1LockAdjustments
    End Get
    Set(ByVal Value As Boolean)
      m_T4RL1LockAdjustments = Value
    End Set
  End Property

  Public Property _AccountNoRZ() As String
    Get
      _AccountNoRZ = m_AccountNoRZ
    End Get
    Set(ByVal Value As String)
      m_AccountNoRZ = Value
    End Set
  End Property

  Public Property _T2200SortByName() As Boolean
    Get
      _T2200SortByName = m_T2200SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T2200SortByName = Value
    End Set
  End Property

  Public Property _T2200SortField() As String
    Get
      _T2200SortField = m_T2200SortField
    End Get
    Set(ByVal Value As String)
      m_T2200SortField = Value
    End Set
  End Property

  Public Property _T2200Slips() As Integer
    Get
      _T2200Slips = m_T2200Slips
    End Get
    Set(ByVal Value As Integer)
      m_T2200Slips = Value
    End Set
  End Property

  Public Property _T2200SlipsInactive() As Integer
    Get
      _T2200SlipsInactive = m_T2200SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T2200SlipsInactive = Value
    End Set
  End Property

  Public Property _T4RSPSortByName() As Boolean
    Get
      _T4RSPSortByName = m_T4RSPSortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4RSPSortByName = Value
    End Set
  End Property

  Public Property _T4RSPSortField() As String
    Get
      _T4RSPSortField = m_T4RSPSortField
    End Get
    Set(ByVal Value As String)
      m_T4RSPSortField = Value
    End Set
  End Property

  Public Property _T4RSPSlips() As Integer
    Get
      _T4RSPSlips = m_T4RSPSlips
    End Get
    Set(ByVal Value As Integer)
      m_T4RSPSlips = Value
    End Set
  End Property

  Public Property _T4RSPSlipsInactive() As Integer
    Get
      _T4RSPSlipsInactive = m_T4RSPSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4RSPSlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' Its own column, AccountNoRZ_T5013; a null keeps this field's current value and does not copy
  ''' _AccountNoRZ.
  ''' </summary>
  Public Property _AccountNoRZ_T5013() As String
    Get
      _AccountNoRZ_T5013 = m_AccountNoRZ_T5013
    End Get
    Set(ByVal Value As String)
      m_AccountNoRZ_T5013 = Value
    End Set
  End Property

  Public Property _AccountNoRZ_T5018() As String
    Get
      _AccountNoRZ_T5018 = m_AccountNoRZ_T5018
    End Get
    Set(ByVal Value As String)
      m_AccountNoRZ_T5018 = Value
    End Set
  End Property

  Public Property _AccountNoNR() As String
    Get
      _AccountNoNR = m_AccountNoNR
    End Get
    Set(ByVal Value As String)
      m_AccountNoNR = Value
    End Set
  End Property

  Public Property _T3SortByName() As Boolean
    Get
      _T3SortByName = m_T3SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T3SortByName = Value
    End Set
  End Property

  Public Property _T3SortField() As String
    Get
      _T3SortField = m_T3SortField
    End Get
    Set(ByVal Value As String)
      m_T3SortField = Value
    End Set
  End Property

  Public Property _T4RIFSortByName() As Boolean
    Get
      _T4RIFSortByName = m_T4RIFSortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T4RIFSortByName = Value
    End Set
  End Property

  Public Property _T4RIFSortField() As String
    Get
      _T4RIFSortField = m_T4RIFSortField
    End Get
    Set(ByVal Value As String)
      m_T4RIFSortField = Value
    End Set
  End Property

  Public Property _T5007SortByName() As Boolean
    Get
      _T5007SortByName = m_T5007SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T5007SortByName = Value
    End Set
  End Property

  Public Property _T5007SortField() As String
    Get
      _T5007SortField = m_T5007SortField
    End Get
    Set(ByVal Value As String)
      m_T5007SortField = Value
    End Set
  End Property

  ''' <summary>
  ''' Sort flag for R1, declared far from the R1 count properties; the loader reads it after
  ''' T5007SortField.
  ''' </summary>
  Public Property _R1SortByName() As Boolean
    Get
      _R1SortByName = m_R1SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R1SortByName = Value
    End Set
  End Property

  Public Property _R1SortField() As String
    Get
      _R1SortField = m_R1SortField
    End Get
    Set(ByVal Value As String)
      m_R1SortField = Value
    End Set
  End Property

  Public Property _R3SortByName() As Boolean
    Get
      _R3SortByName = m_R3SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R3SortByName = Value
    End Set
  End Property

  Public Property _R3SortField() As String
    Get
      _R3SortField = m_R3SortField
    End Get
    Set(ByVal Value As String)
      m_R3SortField = Value
    End Set
  End Property

  Public Property _T3Slips() As Integer
    Get
      _T3Slips = m_T3Slips
    End Get
    Set(ByVal Value As Integer)
      m_T3Slips = Value
    End Set
  End Property

  Public Property _T3SlipsInactive() As Integer
    Get
      _T3SlipsInactive = m_T3SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T3SlipsInactive = Value
    End Set
  End Property

  Public Property _T4RIFSlips() As Integer
    Get
      _T4RIFSlips = m_T4RIFSlips
    End Get
    Set(ByVal Value As Integer)
      m_T4RIFSlips = Value
    End Set
  End Property

  Public Property _T4RIFSlipsInactive() As Integer
    Get
      _T4RIFSlipsInactive = m_T4RIFSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T4RIFSlipsInactive = Value
    End Set
  End Property

  Public Property _T5007Slips() As Integer
    Get
      _T5007Slips = m_T5007Slips
    End Get
    Set(ByVal Value As Integer)
      m_T5007Slips = Value
    End Set
  End Property

  Public Property _T5007SlipsInactive() As Integer
    Get
      _T5007SlipsInactive = m_T5007SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T5007SlipsInactive = Value
    End Set
  End Property

  Public Property _R16SortByName() As Boolean
    Get
      _R16SortByName = m_R16SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R16SortByName = Value
    End Set
  End Property

  Public Property _R16SortField() As String
    Get
      _R16SortField = m_R16SortField
    End Get
    Set(ByVal Value As String)
      m_R16SortField = Value
    End Set
  End Property

  Public Property _R16Slips() As Integer
    Get
      _R16Slips = m_R16Slips
    End Get
    Set(ByVal Value As Integer)
      m_R16Slips = Value
    End Set
  End Property

  Public Property _R16SlipsInactive() As Integer
    Get
      _R16SlipsInactive = m_R16SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R16SlipsInactive = Value
    End Set
  End Property

  Public Property _T5008SortByName() As Boolean
    Get
      _T5008SortByName = m_T5008SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_T5008SortByName = Value
    End Set
  End Property

  Public Property _T5008SortField() As String
    Get
      _T5008SortField = m_T5008SortField
    End Get
    Set(ByVal Value As String)
      m_T5008SortField = Value
    End Set
  End Property

  Public Property _TFSASortByName() As Boolean
    Get
      _TFSASortByName = m_TFSASortByName
    End Get
    Set(ByVal Value As Boolean)
      m_TFSASortByName = Value
    End Set
  End Property

  Public Property _TFSASortField() As String
    Get
      _TFSASortField = m_TFSASortField
    End Get
    Set(ByVal Value As String)
      m_TFSASortField = Value
    End Set
  End Property

  Public Property _R18SortByName() As Boolean
    Get
      _R18SortByName = m_R18SortByName
    End Get
    Set(ByVal Value As Boolean)
      m_R18SortByName = Value
    End Set
  End Property

  Public Property _R18SortField() As String
    Get
      _R18SortField = m_R18SortField
    End Get
    Set(ByVal Value As String)
      m_R18SortField = Value
    End Set
  End Property

  Public Property _T5008Slips() As Integer
    Get
      _T5008Slips = m_T5008Slips
    End Get
    Set(ByVal Value As Integer)
      m_T5008Slips = Value
    End Set
  End Property

  Public Property _T5008SlipsInactive() As Integer
    Get
      _T5008SlipsInactive = m_T5008SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_T5008SlipsInactive = Value
    End Set
  End Property

  Public Property _TFSASlips() As Integer
    Get
      _TFSASlips = m_TFSASlips
    End Get
    Set(ByVal Value As Integer)
      m_TFSASlips = Value
    End Set
  End Property

  Public Property _TFSASlipsInactive() As Integer
    Get
      _TFSASlipsInactive = m_TFSASlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_TFSASlipsInactive = Value
    End Set
  End Property

  Public Property _R18Slips() As Integer
    Get
      _R18Slips = m_R18Slips
    End Get
    Set(ByVal Value As Integer)
      m_R18Slips = Value
    End Set
  End Property

  Public Property _R18SlipsInactive() As Integer
    Get
      _R18SlipsInactive = m_R18SlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_R18SlipsInactive = Value
    End Set
  End Property

  Public Property _RRSPSortByName() As Boolean
    Get
      _RRSPSortByName = m_RRSPSortByName
    End Get
    Set(ByVal Value As Boolean)
      m_RRSPSortByName = Value
    End Set
  End Property

  Public Property _RRSPSortField() As String
    Get
      _RRSPSortField = m_RRSPSortField
    End Get
    Set(ByVal Value As String)
      m_RRSPSortField = Value
    End Set
  End Property

  Public Property _RRSPSlips() As Integer
    Get
      _RRSPSlips = m_RRSPSlips
    End Get
    Set(ByVal Value As Integer)
      m_RRSPSlips = Value
    End Set
  End Property

  Public Property _RRSPSlipsInactive() As Integer
    Get
      _RRSPSlipsInactive = m_RRSPSlipsInactive
    End Get
    Set(ByVal Value As Integer)
      m_RRSPSlipsInactive = Value
    End Set
  End Property

  ''' <summary>
  ''' Read after the RRSP counts, so after a full load it is the next-to-last entry in origValues.
  ''' </summary>
  Public Property _AccountNoRZ_TFSA() As String
    Get
      _AccountNoRZ_TFSA = m_AccountNoRZ_TFSA
    End Get
    Set(ByVal Value As String)
      m_AccountNoRZ_TFSA = Value
    End Set
  End Property

  ''' <summary>
  ''' A Boolean read last by the loader from column UnLinkT5Rl3; a null there throws after every
  ''' other entry has already been added.
  ''' </summary>
  Public Property _UnLinkT5Rl3() As Boolean
    Get
      _UnLinkT5Rl3 = m_UnLinkT5Rl3
    End Get
    Set(ByVal Value As Boolean)
      m_UnLinkT5Rl3 = Value
    End Set
  End Property

  ''' <summary>
  ''' Resets every field except m_Company_ID to its empty value: "" for strings, False for flags, 0
  ''' for counts and decimals, and 1900-01-01 for LockedWhen. That is 171 assignments for 172
  ''' fields, and origValues is not touched. Run it before LoadFromDataReader2 on a reused instance,
  ''' because that loader leaves a field unchanged whenever its string column is null.
  ''' </summary>
  Friend Sub InitFields()
    ' m_Company_ID is not assigned anywhere in this method, so an ID survives a reset.
    m_CompanyNumber = ""
    m_OverRides = ""
    m_LockedBy = ""
    m_FileNo = ""
    m_Category = ""
    m_Name1 = ""
    m_Name2 = ""
    m_CompanyTag = ""
    m_CareOf = ""
    m_Address1 = ""
    m_Address2 = ""
    m_City = ""
    m_Prov = ""
    m_Postal = ""
    m_Country = ""
    m_DefProvEmp = ""
    m_AccountNo = ""
    m_TaxCentre = ""
    m_IdNoQ = ""
    m_NEQ = ""
    m_WebCode = ""
    ' The Emp address fields are reset to empty text on their own and are not copied from the
    ' company address fields just above.
    m_EmpAddress1 = ""
    m_EmpAddress2 = ""
    m_EmpCity = ""
    m_EmpProv = ""
    m_EmpPostal = ""
    m_EmpCountry = ""
    ' Assigning Nothing to a Decimal gives 0D, not a null. m_AdjMin and m_AdjBdoMax below work the
    ' same way, so after a reset a zero value cannot be told apart from one that was never set.
    m_EIFactor = Nothing
    m_AdjPrinted = False
    m_AdjEIOverMax = False
    m_AdjEIOnEarn = False
    m_AdjEIEarn = False
    m_AdjPPIPOverMax = False
    m_AdjPPIPOnEarn = False
    m_AdjPPIPEarn = False
    m_AdjCppOU = False
    m_AdjCppWks = False
    ' Integer fields take 0 directly; the result matches the zero the Decimal fields get from
    ' Nothing.
    m_AdjMaxPenWks = 0
    m_AdjXfrSIN = ""
    m_AdjXfrIncr = False
    m_AdjNetMethod = ""
    m_AdjMin = Nothing
    m_AdjBdo = False
    m_AdjBdoMax = Nothing
    m_AdjOptionsText = ""
    m_Saved = False
    ' Most slip types have a SortByName flag, a SortField string and a Slips/SlipsInactive pair of
    ' counts. The template slips have only the counts. All start as False, "" and 0.
    m_T4SortByName = False
    m_T4SortField = ""
    m_T4ASortByName = False
    m_T4ASortField = ""
    m_T5SortByName = False
    m_T5SortField = ""
    m_T4Slips = 0
    m_T4SlipsInactive = 0
    m_T4ASlips = 0
    m_T4ASlipsInactive = 0
    m_T5Slips = 0
    m_T5SlipsInactive = 0
    m_R1Slips = 0
    m_R1SlipsInactive = 0
    m_R3Slips = 0
    m_R3SlipsInactive = 0
    ' A fixed 1900-01-01 is used instead of the Date default of 0001-01-01. The loader assigns the
    ' same value when LockedWhen is null, so both paths agree.
    m_LockedWhen = DateSerial(1900, 1, 1)
    ' After a reset, a load with a null PDFOutputFolder leaves "" here rather than a path from an
    ' earlier record.
    m_PDFOutputFolder = ""
    m_R2SortByName = False
    m_R2SortField = ""
    m_R25SortByName = False
    m_R25SortField = ""
    m_R2Slips = 0
    m_R2SlipsInactive = 0
    m_R25Slips = 0
    m_R25SlipsInactive = 0
    m_TemplateSlips = 0
    m_TemplateSlipsInactive = 0
    m_T5018Slips = 0
    m_T5018SlipsInactive = 0
    m_T5018SortByName = False
    m_T5018SortField = ""
    m_R17SortByName = False
    m_R17SortField = ""
    m_R17Slips = 0
    m_R17SlipsInactive = 0
    m_NR4SortByName = False
    m_NR4SortField = ""
    m_T1204SortByName = False
    m_T1204SortField = ""
    m_T4ARCASortByName = False
    m_T4ARCASortField = ""
    m_T4ANRSortByName = False
    m_T4ANRSortField = ""
    m_T4PSSortByName = False
    m_T4PSSortField = ""
    m_NR4Slips = 0
    m_NR4SlipsInactive = 0
    m_T1204Slips = 0
    m_T1204SlipsInactive = 0
    m_T4ARCASlips = 0
    m_T4ARCASlipsInactive = 0
    m_T4ANRSlips = 0
    m_T4ANRSlipsInactive = 0
    m_T4PSSlips = 0
    m_T4PSSlipsInactive = 0
    m_T5013SortByName = False
    m_T5013SortField = ""
    m_T5013Slips = 0
    m_T5013SlipsInactive = 0
    ' Reset to 0 together with the counts around it, even though it belongs to no slip kind.
    m_SortSequence = 0
    m_R15SortByName = False
    m_R15SortField = ""
    m_R15Slips = 0
    m_R15SlipsInactive = 0
    m_T2202ASortByName = False
    m_T2202ASortField = ""
    m_R8SortByName = False
    m_R8SortField = ""
    m_T2202ASlips = 0
    m_T2202ASlipsInactive = 0
    m_R8Slips = 0
    m_R8SlipsInactive = 0
    m_ContactNameToPrint = ""
    ' Both lock flags reset to False, so a freshly reset instance reports no locks until the
    ' loader reads the stored flags.
    m_AdjustmentOptionsLocked = False
    m_T4RL1LockAdjustments = False
    m_AccountNoRZ = ""
    m_T2200SortByName = False
    m_T2200SortField = ""
    m_T2200Slips = 0
    m_T2200SlipsInactive = 0
    m_T4RSPSortByName = False
    m_T4RSPSortField = ""
    m_T4RSPSlips = 0
    m_T4RSPSlipsInactive = 0
    m_AccountNoRZ_T5013 = ""
    m_AccountNoRZ_T5018 = ""
    m_AccountNoNR = ""
    m_T3SortByName = False
    m_T3SortField = ""
    m_T4RIFSortByName = False
    m_T4RIFSortField = ""
    m_T5007SortByName = False
    m_T5007SortField = ""
    m_R1SortByName = False
    m_R1SortField = ""
    m_R3SortByName = False
    m_R3SortField = ""
    m_T3Slips = 0
    m_T3SlipsInactive = 0
    m_T4RIFSlips = 0
    m_T4RIFSlipsInactive = 0
    m_T5007Slips = 0
    m_T5007SlipsInactive = 0
    m_R16SortByName = False
    m_R16SortField = ""
    m_R16Slips = 0
    m_R16SlipsInactive = 0
    m_T5008SortByName = False
    m_T5008SortField = ""
    m_TFSASortByName = False
    m_TFSASortField = ""
    m_R18SortByName = False
    m_R18SortField = ""
    m_T5008Slips = 0
    m_T5008SlipsInactive = 0
    m_TFSASlips = 0
    m_TFSASlipsInactive = 0
    m_R18Slips = 0
    m_R18SlipsInactive = 0
    m_RRSPSortByName = False
    m_RRSPSortField = ""
    m_RRSPSlips = 0
    m_RRSPSlipsInactive = 0
    m_AccountNoRZ_TFSA = ""
    ' The last reset, matching the last declared field; comparing the ends of the two lists is a
    ' quick way to check that a new field was given a reset.
    m_UnLinkT5Rl3 = False
  End Sub 'InitFields()

  ''' <summary>
  ''' Copies the current row of dr into the fields and rebuilds origValues with one entry per field,
  ''' in the order the fields are declared. Each entry pairs the value just loaded with its property
  ''' name, so a load that completes leaves 172 entries. Only the row the reader is on is read, so
  ''' the caller must have advanced the reader first, and the reader must expose every column named
  ''' here under exactly these names.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)
    ' Any list passed in is emptied even if the load then fails on its first column.
    origValues.Clear()
    ' A null Company_ID keeps whatever the field held before. InitFields never assigns this field,
    ' so on a reused instance a null here leaves the earlier record's ID in place.
    If Not IsDBNull(dr("Company_ID")) Then
      ' A non-null Company_ID must convert to Integer or the load stops before any entry is added.
      m_Company_ID = CType(dr("Company_ID"), Integer)
    End If
    ' The second argument is the property name, not the column name. Company_ID and CompanyNumber
    ' are the two properties without the underscore prefix, so they are recorded without it, and
    ' every later entry carries it.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Company_ID, "Company_ID"))
    ' String columns are guarded because CType would reject DBNull. On a null the field keeps its
    ' current value instead. That value is the empty default only if InitFields ran before this
    ' load; on a reused instance without it, a null column keeps the text from the previously
    ' loaded row.
    If Not IsDBNull(dr("CompanyNumber")) Then
      m_CompanyNumber = CType(dr("CompanyNumber"), String)
    End If
    ' The recorded original is the field after the null check. A null column is therefore recorded
    ' as the field's prior value, "" after InitFields, and never as DBNull.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    ' An empty-string column is not DBNull, so it passes this check and replaces the field with
    ' "", while a null keeps the old text. For example, an earlier value "A" becomes "" from an
    ' empty column but stays "A" from a null.
    If Not IsDBNull(dr("OverRides")) Then
      m_OverRides = CType(dr("OverRides"), String)
    End If
    ' Column OverRides is recorded as "_OverRides", the name of its property. Nothing links that
    ' string to the property at compile time, so renaming a property means changing its string
    ' here too.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides"))
    ' Each guarded column is looked up by name twice, once for IsDBNull and once for the cast;
    ' both lookups read the same current row.
    If Not IsDBNull(dr("LockedBy")) Then
      m_LockedBy = CType(dr("LockedBy"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_LockedBy, "_LockedBy"))
    ' CType from Object to String converts at run time, so a numeric FileNo column would arrive as
    ' its text form instead of failing.
    If Not IsDBNull(dr("FileNo")) Then
      m_FileNo = CType(dr("FileNo"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_FileNo, "_FileNo"))
    If Not IsDBNull(dr("Category")) Then
      m_Category = CType(dr("Category"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Category, "_Category"))
    ' No trimming happens here, so trailing spaces that a fixed-width text column pads onto Name1
    ' or Name2 are kept in the field and in the recorded entry.
    If Not IsDBNull(dr("Name1")) Then
      m_Name1 = CType(dr("Name1"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))
    If Not IsDBNull(dr("Name2")) Then
      m_Name2 = CType(dr("Name2"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))
    If Not IsDBNull(dr("CompanyTag")) Then
      m_CompanyTag = CType(dr("CompanyTag"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyTag, "_CompanyTag"))
    If Not IsDBNull(dr("CareOf")) Then
      m_CareOf = CType(dr("CareOf"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CareOf, "_CareOf"))
    If Not IsDBNull(dr("Address1")) Then
      m_Address1 = CType(dr("Address1"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
    If Not IsDBNull(dr("Address2")) Then
      m_Address2 = CType(dr("Address2"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
    If Not IsDBNull(dr("City")) Then
      m_City = CType(dr("City"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
    If Not IsDBNull(dr("Prov")) Then
      m_Prov = CType(dr("Prov"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
    If Not IsDBNull(dr("Postal")) Then
      m_Postal = CType(dr("Postal"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
    If Not IsDBNull(dr("Country")) Then
      m_Country = CType(dr("Country"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))
    If Not IsDBNull(dr("DefProvEmp")) Then
      m_DefProvEmp = CType(dr("DefProvEmp"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_DefProvEmp, "_DefProvEmp"))
    ' AccountNo is read with the address block. AccountNoRZ comes much later, after the lock
    ' flags, then AccountNoRZ_T5013, AccountNoRZ_T5018 and AccountNoNR after the T4RSP counts, and
    ' AccountNoRZ_TFSA near the end.
    If Not IsDBNull(dr("AccountNo")) Then
      m_AccountNo = CType(dr("AccountNo"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNo, "_AccountNo"))
    If Not IsDBNull(dr("TaxCentre")) Then
      m_TaxCentre = CType(dr("TaxCentre"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxCentre, "_TaxCentre"))
    If Not IsDBNull(dr("IdNoQ")) Then
      m_IdNoQ = CType(dr("IdNoQ"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_IdNoQ, "_IdNoQ"))
    If Not IsDBNull(dr("NEQ")) Then
      m_NEQ = CType(dr("NEQ"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NEQ, "_NEQ"))
    If Not IsDBNull(dr("WebCode")) Then
      m_WebCode = CType(dr("WebCode"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_WebCode, "_WebCode"))
    ' The Emp address columns are read after the company address columns and into their own
    ' fields, so a null EmpCity keeps the previous EmpCity and never falls back to City.
    If Not IsDBNull(dr("EmpAddress1")) Then
      m_EmpAddress1 = CType(dr("EmpAddress1"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpAddress1, "_EmpAddress1"))
    If Not IsDBNull(dr("EmpAddress2")) Then
      m_EmpAddress2 = CType(dr("EmpAddress2"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpAddress2, "_EmpAddress2"))
    If Not IsDBNull(dr("EmpCity")) Then
      m_EmpCity = CType(dr("EmpCity"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpCity, "_EmpCity"))
    If Not IsDBNull(dr("EmpProv")) Then
      m_EmpProv = CType(dr("EmpProv"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpProv, "_EmpProv"))
    If Not IsDBNull(dr("EmpPostal")) Then
      m_EmpPostal = CType(dr("EmpPostal"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpPostal, "_EmpPostal"))
    If Not IsDBNull(dr("EmpCountry")) Then
      m_EmpCountry = CType(dr("EmpCountry"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EmpCountry, "_EmpCountry"))
    ' From here on, numeric and Boolean columns are cast with no DBNull check, and CType on DBNull
    ' throws InvalidCastException. When that happens the method stops partway: some fields already
    ' hold the new row, the rest keep their earlier values, and origValues holds only the entries
    ' added so far.
    m_EIFactor = CType(dr("EIFactor"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_EIFactor, "_EIFactor"))
    ' Booleans are read with CType(Object, Boolean), which throws on DBNull, so every Boolean
    ' column must be non-null in each row. The False default from InitFields is never used as a
    ' fallback.
    m_AdjPrinted = CType(dr("AdjPrinted"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPrinted, "_AdjPrinted"))
    ' CType from Object to Boolean takes a bit value directly and converts a number as
    ' nonzero-is-True, so 0 gives False and 1 or -1 give True; text must parse as a Boolean or a
    ' number.
    m_AdjEIOverMax = CType(dr("AdjEIOverMax"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIOverMax, "_AdjEIOverMax"))
    m_AdjEIOnEarn = CType(dr("AdjEIOnEarn"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIOnEarn, "_AdjEIOnEarn"))
    m_AdjEIEarn = CType(dr("AdjEIEarn"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIEarn, "_AdjEIEarn"))
    m_AdjPPIPOverMax = CType(dr("AdjPPIPOverMax"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPOverMax, "_AdjPPIPOverMax"))
    m_AdjPPIPOnEarn = CType(dr("AdjPPIPOnEarn"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPOnEarn, "_AdjPPIPOnEarn"))
    m_AdjPPIPEarn = CType(dr("AdjPPIPEarn"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPEarn, "_AdjPPIPEarn"))
    m_AdjCppOU = CType(dr("AdjCppOU"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjCppOU, "_AdjCppOU"))
    m_AdjCppWks = CType(dr("AdjCppWks"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjCppWks, "_AdjCppWks"))
    ' AdjMaxPenWks is cast with no null check, so the column must hold a number. A null here
    ' throws instead of leaving the 0 from InitFields.
    m_AdjMaxPenWks = CType(dr("AdjMaxPenWks"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjMaxPenWks, "_AdjMaxPenWks"))
    ' AdjXfrSIN, AdjNetMethod and AdjOptionsText are the string columns among the adjustment
    ' options, and the only ones in this group that tolerate null.
    If Not IsDBNull(dr("AdjXfrSIN")) Then
      m_AdjXfrSIN = CType(dr("AdjXfrSIN"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjXfrSIN, "_AdjXfrSIN"))
    m_AdjXfrIncr = CType(dr("AdjXfrIncr"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjXfrIncr, "_AdjXfrIncr"))
    If Not IsDBNull(dr("AdjNetMethod")) Then
      m_AdjNetMethod = CType(dr("AdjNetMethod"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjNetMethod, "_AdjNetMethod"))
    ' AdjMin and AdjBdoMax are unguarded Decimal casts, like EIFactor. A null throws and does not
    ' fall back to 0.
    m_AdjMin = CType(dr("AdjMin"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjMin, "_AdjMin"))
    m_AdjBdo = CType(dr("AdjBdo"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjBdo, "_AdjBdo"))
    m_AdjBdoMax = CType(dr("AdjBdoMax"), Decimal)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjBdoMax, "_AdjBdoMax"))
    ' AdjOptionsText is guarded, so a null keeps the current text rather than clearing it.
    If Not IsDBNull(dr("AdjOptionsText")) Then
      m_AdjOptionsText = CType(dr("AdjOptionsText"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjOptionsText, "_AdjOptionsText"))
    ' Saved is read after the Adj group and before any slip setting; a null here throws with 46
    ' entries already in origValues.
    m_Saved = CType(dr("Saved"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Saved, "_Saved"))
    ' In each slip type, the SortByName flag is cast without a guard but its SortField is guarded.
    ' A null sort field keeps the current text, while a null flag throws.
    m_T4SortByName = CType(dr("T4SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4SortByName, "_T4SortByName"))
    If Not IsDBNull(dr("T4SortField")) Then
      m_T4SortField = CType(dr("T4SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4SortField, "_T4SortField"))
    ' T4A and T5 repeat the T4 pattern: the flag is cast directly and the sort field is guarded.
    m_T4ASortByName = CType(dr("T4ASortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ASortByName, "_T4ASortByName"))
    If Not IsDBNull(dr("T4ASortField")) Then
      m_T4ASortField = CType(dr("T4ASortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ASortField, "_T4ASortField"))
    m_T5SortByName = CType(dr("T5SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5SortByName, "_T5SortByName"))
    If Not IsDBNull(dr("T5SortField")) Then
      m_T5SortField = CType(dr("T5SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5SortField, "_T5SortField"))
    ' Slip counts are cast to Integer without a null check. Every row needs a value in each count
    ' column, 0 for none, or the load stops here.
    m_T4Slips = CType(dr("T4Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4Slips, "_T4Slips"))
    ' Counting from the start, a null T4Slips stops the load with 53 entries in origValues, and a
    ' null T4SlipsInactive stops it with 54.
    m_T4SlipsInactive = CType(dr("T4SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4SlipsInactive, "_T4SlipsInactive"))
    ' CType from Object to Integer converts other numeric types at run time: a Decimal or Double
    ' is rounded to the nearest whole number with ties to even, so 2.5 becomes 2 and 3.5 becomes
    ' 4, and a value outside the Integer range throws.
    m_T4ASlips = CType(dr("T4ASlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ASlips, "_T4ASlips"))
    m_T4ASlipsInactive = CType(dr("T4ASlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ASlipsInactive, "_T4ASlipsInactive"))
    m_T5Slips = CType(dr("T5Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5Slips, "_T5Slips"))
    m_T5SlipsInactive = CType(dr("T5SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5SlipsInactive, "_T5SlipsInactive"))
    ' R1 and R3 counts are read here, long before R1SortByName and R3SortByName, because the
    ' loader follows declaration order rather than grouping by slip kind.
    m_R1Slips = CType(dr("R1Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R1Slips, "_R1Slips"))
    m_R1SlipsInactive = CType(dr("R1SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R1SlipsInactive, "_R1SlipsInactive"))
    m_R3Slips = CType(dr("R3Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R3Slips, "_R3Slips"))
    m_R3SlipsInactive = CType(dr("R3SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R3SlipsInactive, "_R3SlipsInactive"))
    ' Unlike the other guarded columns, LockedWhen is set explicitly on null, to the same
    ' 1900-01-01 that InitFields uses, so this field does not depend on InitFields having run. If
    ' the two dates ever differ, a null LockedWhen and a freshly initialised instance no longer
    ' give the same value.
    If IsDBNull(dr("LockedWhen")) Then
      ' DateSerial(1900, 1, 1) gives midnight of that day, so the fallback has no time part, while
      ' a stored LockedWhen keeps whatever time of day the column holds.
      m_LockedWhen = DateSerial(1900, 1, 1)
    Else
      ' A non-null LockedWhen is cast straight to Date, so the column must hold a date value.
      m_LockedWhen = CType(dr("LockedWhen"), Date)
    End If
    ' The recorded LockedWhen is 1900-01-01 when the column was null, never DBNull.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_LockedWhen, "_LockedWhen"))
    ' Guarded like the other text columns, so a null keeps the previous folder; the path is not
    ' checked against the file system here.
    If Not IsDBNull(dr("PDFOutputFolder")) Then
      m_PDFOutputFolder = CType(dr("PDFOutputFolder"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_PDFOutputFolder, "_PDFOutputFolder"))
    ' R2 and R25 read both sort pairs first and then both count pairs, unlike T5018 just below.
    m_R2SortByName = CType(dr("R2SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R2SortByName, "_R2SortByName"))
    If Not IsDBNull(dr("R2SortField")) Then
      m_R2SortField = CType(dr("R2SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R2SortField, "_R2SortField"))
    m_R25SortByName = CType(dr("R25SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R25SortByName, "_R25SortByName"))
    If Not IsDBNull(dr("R25SortField")) Then
      m_R25SortField = CType(dr("R25SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R25SortField, "_R25SortField"))
    m_R2Slips = CType(dr("R2Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R2Slips, "_R2Slips"))
    m_R2SlipsInactive = CType(dr("R2SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R2SlipsInactive, "_R2SlipsInactive"))
    m_R25Slips = CType(dr("R25Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R25Slips, "_R25Slips"))
    m_R25SlipsInactive = CType(dr("R25SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R25SlipsInactive, "_R25SlipsInactive"))
    ' Template counts are unguarded like every other count, so TemplateSlips and
    ' TemplateSlipsInactive also need a value in each row.
    m_TemplateSlips = CType(dr("TemplateSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TemplateSlips, "_TemplateSlips"))
    m_TemplateSlipsInactive = CType(dr("TemplateSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TemplateSlipsInactive, "_TemplateSlipsInactive"))
    ' For T5018 the counts come before the sort settings, so a null T5018SortByName throws after
    ' both T5018 counts have been stored and recorded.
    m_T5018Slips = CType(dr("T5018Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5018Slips, "_T5018Slips"))
    m_T5018SlipsInactive = CType(dr("T5018SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5018SlipsInactive, "_T5018SlipsInactive"))
    m_T5018SortByName = CType(dr("T5018SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5018SortByName, "_T5018SortByName"))
    If Not IsDBNull(dr("T5018SortField")) Then
      m_T5018SortField = CType(dr("T5018SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5018SortField, "_T5018SortField"))
    m_R17SortByName = CType(dr("R17SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R17SortByName, "_R17SortByName"))
    If Not IsDBNull(dr("R17SortField")) Then
      m_R17SortField = CType(dr("R17SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R17SortField, "_R17SortField"))
    m_R17Slips = CType(dr("R17Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R17Slips, "_R17Slips"))
    m_R17SlipsInactive = CType(dr("R17SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R17SlipsInactive, "_R17SlipsInactive"))
    ' Five sort pairs are read back to back, each flag unguarded and each field guarded, before
    ' any of the matching count columns.
    m_NR4SortByName = CType(dr("NR4SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NR4SortByName, "_NR4SortByName"))
    If Not IsDBNull(dr("NR4SortField")) Then
      m_NR4SortField = CType(dr("NR4SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NR4SortField, "_NR4SortField"))
    m_T1204SortByName = CType(dr("T1204SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T1204SortByName, "_T1204SortByName"))
    If Not IsDBNull(dr("T1204SortField")) Then
      m_T1204SortField = CType(dr("T1204SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T1204SortField, "_T1204SortField"))
    m_T4ARCASortByName = CType(dr("T4ARCASortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ARCASortByName, "_T4ARCASortByName"))
    If Not IsDBNull(dr("T4ARCASortField")) Then
      m_T4ARCASortField = CType(dr("T4ARCASortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ARCASortField, "_T4ARCASortField"))
    m_T4ANRSortByName = CType(dr("T4ANRSortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ANRSortByName, "_T4ANRSortByName"))
    If Not IsDBNull(dr("T4ANRSortField")) Then
      m_T4ANRSortField = CType(dr("T4ANRSortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ANRSortField, "_T4ANRSortField"))
    m_T4PSSortByName = CType(dr("T4PSSortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4PSSortByName, "_T4PSSortByName"))
    If Not IsDBNull(dr("T4PSSortField")) Then
      m_T4PSSortField = CType(dr("T4PSSortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4PSSortField, "_T4PSSortField"))
    ' The five count pairs follow in the same slip order as the sort pairs above, NR4 first and
    ' T4PS last.
    m_NR4Slips = CType(dr("NR4Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NR4Slips, "_NR4Slips"))
    m_NR4SlipsInactive = CType(dr("NR4SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_NR4SlipsInactive, "_NR4SlipsInactive"))
    m_T1204Slips = CType(dr("T1204Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T1204Slips, "_T1204Slips"))
    m_T1204SlipsInactive = CType(dr("T1204SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T1204SlipsInactive, "_T1204SlipsInactive"))
    m_T4ARCASlips = CType(dr("T4ARCASlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ARCASlips, "_T4ARCASlips"))
    m_T4ARCASlipsInactive = CType(dr("T4ARCASlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ARCASlipsInactive, "_T4ARCASlipsInactive"))
    m_T4ANRSlips = CType(dr("T4ANRSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ANRSlips, "_T4ANRSlips"))
    m_T4ANRSlipsInactive = CType(dr("T4ANRSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ANRSlipsInactive, "_T4ANRSlipsInactive"))
    m_T4PSSlips = CType(dr("T4PSSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4PSSlips, "_T4PSSlips"))
    m_T4PSSlipsInactive = CType(dr("T4PSSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4PSSlipsInactive, "_T4PSSlipsInactive"))
    ' T5013 has its sort pair and both counts read together, followed by the unrelated
    ' SortSequence.
    m_T5013SortByName = CType(dr("T5013SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5013SortByName, "_T5013SortByName"))
    If Not IsDBNull(dr("T5013SortField")) Then
      m_T5013SortField = CType(dr("T5013SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5013SortField, "_T5013SortField"))
    m_T5013Slips = CType(dr("T5013Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5013Slips, "_T5013Slips"))
    m_T5013SlipsInactive = CType(dr("T5013SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5013SlipsInactive, "_T5013SlipsInactive"))
    ' SortSequence is unguarded like the counts, so a null throws.
    m_SortSequence = CType(dr("SortSequence"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SortSequence, "_SortSequence"))
    ' R15 keeps its four columns together in the usual order: flag, field, active count, inactive
    ' count.
    m_R15SortByName = CType(dr("R15SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R15SortByName, "_R15SortByName"))
    If Not IsDBNull(dr("R15SortField")) Then
      m_R15SortField = CType(dr("R15SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R15SortField, "_R15SortField"))
    m_R15Slips = CType(dr("R15Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R15Slips, "_R15Slips"))
    m_R15SlipsInactive = CType(dr("R15SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R15SlipsInactive, "_R15SlipsInactive"))
    ' T2202A and R8 read both sort pairs first and then both count pairs.
    m_T2202ASortByName = CType(dr("T2202ASortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2202ASortByName, "_T2202ASortByName"))
    If Not IsDBNull(dr("T2202ASortField")) Then
      m_T2202ASortField = CType(dr("T2202ASortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2202ASortField, "_T2202ASortField"))
    m_R8SortByName = CType(dr("R8SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R8SortByName, "_R8SortByName"))
    If Not IsDBNull(dr("R8SortField")) Then
      m_R8SortField = CType(dr("R8SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R8SortField, "_R8SortField"))
    m_T2202ASlips = CType(dr("T2202ASlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2202ASlips, "_T2202ASlips"))
    m_T2202ASlipsInactive = CType(dr("T2202ASlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2202ASlipsInactive, "_T2202ASlipsInactive"))
    m_R8Slips = CType(dr("R8Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R8Slips, "_R8Slips"))
    m_R8SlipsInactive = CType(dr("R8SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R8SlipsInactive, "_R8SlipsInactive"))
    ' ContactNameToPrint is guarded, but the two lock flags after it are not.
    If Not IsDBNull(dr("ContactNameToPrint")) Then
      m_ContactNameToPrint = CType(dr("ContactNameToPrint"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_ContactNameToPrint, "_ContactNameToPrint"))
    ' These two flags sit between a guarded text column and a guarded account number, so a null in
    ' either throws with ContactNameToPrint already stored.
    m_AdjustmentOptionsLocked = CType(dr("AdjustmentOptionsLocked"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjustmentOptionsLocked, "_AdjustmentOptionsLocked"))
    m_T4RL1LockAdjustments = CType(dr("T4RL1LockAdjustments"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RL1LockAdjustments, "_T4RL1LockAdjustments"))
    ' AccountNoRZ is read on its own, away from the other account numbers; a null keeps this
    ' field's current value.
    If Not IsDBNull(dr("AccountNoRZ")) Then
      m_AccountNoRZ = CType(dr("AccountNoRZ"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoRZ, "_AccountNoRZ"))
    ' T2200 and then T4RSP each keep their flag, field and two counts together.
    m_T2200SortByName = CType(dr("T2200SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2200SortByName, "_T2200SortByName"))
    If Not IsDBNull(dr("T2200SortField")) Then
      m_T2200SortField = CType(dr("T2200SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2200SortField, "_T2200SortField"))
    m_T2200Slips = CType(dr("T2200Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2200Slips, "_T2200Slips"))
    m_T2200SlipsInactive = CType(dr("T2200SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T2200SlipsInactive, "_T2200SlipsInactive"))
    m_T4RSPSortByName = CType(dr("T4RSPSortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RSPSortByName, "_T4RSPSortByName"))
    If Not IsDBNull(dr("T4RSPSortField")) Then
      m_T4RSPSortField = CType(dr("T4RSPSortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RSPSortField, "_T4RSPSortField"))
    m_T4RSPSlips = CType(dr("T4RSPSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RSPSlips, "_T4RSPSlips"))
    m_T4RSPSlipsInactive = CType(dr("T4RSPSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RSPSlipsInactive, "_T4RSPSlipsInactive"))
    ' The per-slip account numbers are strings and guarded, so a null keeps the current value, ""
    ' after InitFields.
    If Not IsDBNull(dr("AccountNoRZ_T5013")) Then
      m_AccountNoRZ_T5013 = CType(dr("AccountNoRZ_T5013"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoRZ_T5013, "_AccountNoRZ_T5013"))
    If Not IsDBNull(dr("AccountNoRZ_T5018")) Then
      m_AccountNoRZ_T5018 = CType(dr("AccountNoRZ_T5018"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoRZ_T5018, "_AccountNoRZ_T5018"))
    If Not IsDBNull(dr("AccountNoNR")) Then
      m_AccountNoNR = CType(dr("AccountNoNR"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoNR, "_AccountNoNR"))
    ' Sort pairs for T3, T4RIF, T5007, R1 and R3 are read here, and only the T3, T4RIF and T5007
    ' counts follow, since R1 and R3 counts were read earlier.
    m_T3SortByName = CType(dr("T3SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T3SortByName, "_T3SortByName"))
    If Not IsDBNull(dr("T3SortField")) Then
      m_T3SortField = CType(dr("T3SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T3SortField, "_T3SortField"))
    m_T4RIFSortByName = CType(dr("T4RIFSortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RIFSortByName, "_T4RIFSortByName"))
    If Not IsDBNull(dr("T4RIFSortField")) Then
      m_T4RIFSortField = CType(dr("T4RIFSortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RIFSortField, "_T4RIFSortField"))
    m_T5007SortByName = CType(dr("T5007SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5007SortByName, "_T5007SortByName"))
    If Not IsDBNull(dr("T5007SortField")) Then
      m_T5007SortField = CType(dr("T5007SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5007SortField, "_T5007SortField"))
    m_R1SortByName = CType(dr("R1SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R1SortByName, "_R1SortByName"))
    If Not IsDBNull(dr("R1SortField")) Then
      m_R1SortField = CType(dr("R1SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R1SortField, "_R1SortField"))
    m_R3SortByName = CType(dr("R3SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R3SortByName, "_R3SortByName"))
    If Not IsDBNull(dr("R3SortField")) Then
      m_R3SortField = CType(dr("R3SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R3SortField, "_R3SortField"))
    m_T3Slips = CType(dr("T3Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T3Slips, "_T3Slips"))
    m_T3SlipsInactive = CType(dr("T3SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T3SlipsInactive, "_T3SlipsInactive"))
    m_T4RIFSlips = CType(dr("T4RIFSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RIFSlips, "_T4RIFSlips"))
    m_T4RIFSlipsInactive = CType(dr("T4RIFSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RIFSlipsInactive, "_T4RIFSlipsInactive"))
    m_T5007Slips = CType(dr("T5007Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5007Slips, "_T5007Slips"))
    m_T5007SlipsInactive = CType(dr("T5007SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5007SlipsInactive, "_T5007SlipsInactive"))
    ' R16 keeps its four columns together before the T5008, TFSA and R18 block.
    m_R16SortByName = CType(dr("R16SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R16SortByName, "_R16SortByName"))
    If Not IsDBNull(dr("R16SortField")) Then
      m_R16SortField = CType(dr("R16SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R16SortField, "_R16SortField"))
    m_R16Slips = CType(dr("R16Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R16Slips, "_R16Slips"))
    m_R16SlipsInactive = CType(dr("R16SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R16SlipsInactive, "_R16SlipsInactive"))
    ' T5008, TFSA and R18 read all three sort pairs and then all three count pairs, in that slip
    ' order.
    m_T5008SortByName = CType(dr("T5008SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5008SortByName, "_T5008SortByName"))
    If Not IsDBNull(dr("T5008SortField")) Then
      m_T5008SortField = CType(dr("T5008SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5008SortField, "_T5008SortField"))
    m_TFSASortByName = CType(dr("TFSASortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TFSASortByName, "_TFSASortByName"))
    If Not IsDBNull(dr("TFSASortField")) Then
      m_TFSASortField = CType(dr("TFSASortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TFSASortField, "_TFSASortField"))
    m_R18SortByName = CType(dr("R18SortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R18SortByName, "_R18SortByName"))
    If Not IsDBNull(dr("R18SortField")) Then
      m_R18SortField = CType(dr("R18SortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R18SortField, "_R18SortField"))
    m_T5008Slips = CType(dr("T5008Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5008Slips, "_T5008Slips"))
    m_T5008SlipsInactive = CType(dr("T5008SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_T5008SlipsInactive, "_T5008SlipsInactive"))
    m_TFSASlips = CType(dr("TFSASlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TFSASlips, "_TFSASlips"))
    m_TFSASlipsInactive = CType(dr("TFSASlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_TFSASlipsInactive, "_TFSASlipsInactive"))
    m_R18Slips = CType(dr("R18Slips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R18Slips, "_R18Slips"))
    m_R18SlipsInactive = CType(dr("R18SlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_R18SlipsInactive, "_R18SlipsInactive"))
    ' RRSP keeps its flag, field and two counts together, and only the TFSA account number and the
    ' UnLinkT5Rl3 flag come after it.
    m_RRSPSortByName = CType(dr("RRSPSortByName"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RRSPSortByName, "_RRSPSortByName"))
    If Not IsDBNull(dr("RRSPSortField")) Then
      m_RRSPSortField = CType(dr("RRSPSortField"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RRSPSortField, "_RRSPSortField"))
    m_RRSPSlips = CType(dr("RRSPSlips"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RRSPSlips, "_RRSPSlips"))
    m_RRSPSlipsInactive = CType(dr("RRSPSlipsInactive"), Integer)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RRSPSlipsInactive, "_RRSPSlipsInactive"))
    ' Guarded, so a null keeps the current value; it is read separately from the other per-slip
    ' account numbers above.
    If Not IsDBNull(dr("AccountNoRZ_TFSA")) Then
      m_AccountNoRZ_TFSA = CType(dr("AccountNoRZ_TFSA"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_AccountNoRZ_TFSA, "_AccountNoRZ_TFSA"))
    ' This is the last column read and the last entry appended. A field added to the class needs a
    ' default in InitFields, a load line and an origValues entry here to keep one entry per field
    ' in declaration order.
    m_UnLinkT5Rl3 = CType(dr("UnLinkT5Rl3"), Boolean)
    origValues.Add(New CommonSpace.ArrayInfoElement(m_UnLinkT5Rl3, "_UnLinkT5Rl3"))
  End Sub 'LoadFromDataReader2
End Class
