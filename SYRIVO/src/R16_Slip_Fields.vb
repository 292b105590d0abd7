''' <summary>
''' Holds one R16 slip as plain fields behind properties. The fields change only through the
''' setters, InitFields and LoadFromDataReader2. The setters neither validate nor normalise, so any
''' string (including Nothing) and any amount (including a negative) is kept as given.
''' </summary>
Public Class R16_Slip_Fields
	Inherits Crud


#Region "Field Attributes"

	''' <summary>
	''' Until InitFields runs, String fields hold Nothing, and numbers and flags hold 0 and False. A
	''' string property read on a fresh instance can return Nothing rather than "".
	''' </summary>
	Private m_CompanyNumber As String
	Private m_R16_ID As Integer
	''' <summary>
	''' Each of the 77 fields below maps to exactly one column read by LoadFromDataReader2, in the
	''' same order as declared here. A new field therefore needs a matching line in InitFields and
	''' in the loader, or it is never reset or loaded.
	''' </summary>
	Private m_SlipNum As Integer
	''' <summary>
	''' Held as String, so whatever text the column gives is kept unchanged. No format or length
	''' check is made here, and no link to SlipNum or R16_ID is enforced.
	''' </summary>
	Private m_SlipGuid As String
	Private m_EmailAddress As String
	''' <summary>
	''' Loaded independently of m_EmailAddress, so the flag can be True while the address is "" or
	''' holds any text at all.
	''' </summary>
	Private m_OkToEmailSlip As Boolean
	Private m_PdfFilename As String
	Private m_EmailStatus As String
	Private m_Overrides As String
	Private m_IsActive As Boolean
	Private m_IsSelected As Boolean
	''' <summary>
	''' m_SlipStatus and m_SlipStatusText come from two separate columns. Nothing in this class
	''' derives one from the other or keeps them consistent.
	''' </summary>
	Private m_SlipStatus As String
	Private m_Year As Integer
	''' <summary>
	''' First name, last name and initial for each of two people, plus m_Name1 and m_Name2, are
	''' separate fields loaded from separate columns. This class never builds a full name from its
	''' parts.
	''' </summary>
	Private m_FirstName1 As String
	Private m_LastName1 As String
	Private m_Initial1 As String
	Private m_FirstName2 As String
	Private m_LastName2 As String
	Private m_Initial2 As String
	Private m_Name1 As String
	Private m_Name2 As String
	Private m_Address1 As String
	Private m_Address2 As String
	Private m_City As String
	Private m_Prov As String
	Private m_Postal As String
	Private m_Country As String
	''' <summary>
	''' SIN and SIN2 are Strings, so stored text keeps leading zeros and spacing. For example, a
	''' stored "012 345 678" is returned exactly like that.
	''' </summary>
	Private m_SIN As String
	Private m_TextAtTop As String
	''' <summary>
	''' Every amount field is Decimal, so sums of cent values add exactly. For example, 0.10 + 0.20
	''' gives 0.30 with no binary rounding.
	''' </summary>
	Private m_Actual_E As Decimal
	Private m_CapitalGain As Decimal
	Private m_SinglePension As Decimal
	Private m_EntitlementPension As Decimal
	Private m_ForeignIncome_Bus As Decimal
	Private m_ForeignIncome_NonBus As Decimal
	Private m_Other As Decimal
	Private m_EntitlementCapitalGain As Decimal
	Private m_ForeignIncomeTax_Bus As Decimal
	Private m_ForeignIncomeTax_NonBus As Decimal
	''' <summary>
	''' The to-print names are separate from m_Name1 and m_Name2. Setting one pair does not update
	''' the other.
	''' </summary>
	Private m_Name1ToPrint As String
	Private m_Name2ToPrint As String
	Private m_SlipStatusText As String
	''' <summary>
	''' m_Actual and m_Actual_E are distinct columns and distinct fields, and no arithmetic links
	''' them anywhere in this class.
	''' </summary>
	Private m_Actual As Decimal
	Private m_Credit As Decimal
	Private m_ConsolidationCode As String
	Private m_ReportCode As String
	Private m_SIN2 As String
	Private m_OtherNumber As String
	Private m_BeneficiaryNum As String
	''' <summary>
	''' Five Integer serial fields, each copied from its own column. An edit to one through its
	''' setter leaves the others unchanged.
	''' </summary>
	Private m_SerialMM As Integer
	Private m_SerialMMPrevious As Integer
	Private m_Serial As Integer
	Private m_SerialOriginal As Integer
	Private m_SerialOriginalToPrint As Integer
	Private m_RecType As String
	Private m_Taxable As Decimal
	Private m_COSTBaseAdjustment As Decimal
	Private m_OtherNumber2 As String
	''' <summary>
	''' The two individual flags are independent Booleans, so both can be True or both False at
	''' once.
	''' </summary>
	Private m_FirstIndividual As Boolean
	Private m_SecondIndividual As Boolean
	Private m_Footnote1 As String
	Private m_Footnote2 As String
	Private m_Footnote3 As String
	Private m_Donations As Decimal
	''' <summary>
	''' Three sets of four: XBox and XTxt are Strings, and XAmt are Decimals. The class treats all
	''' twelve as unrelated fields and enforces no tie between members that share a number.
	''' </summary>
	Private m_XBox01 As String
	Private m_XBox02 As String
	Private m_XBox03 As String
	Private m_XBox04 As String
	Private m_XAmt01 As Decimal
	Private m_XAmt02 As Decimal
	Private m_XAmt03 As Decimal
	Private m_XAmt04 As Decimal
	Private m_XTxt01 As String
	Private m_XTxt02 As String
	Private m_XTxt03 As String
	Private m_XTxt04 As String
	Private m_ToBePrinted As Boolean

#End Region
#Region "Field Properties"


	''' <summary>
	''' Plain pass-through: the getter returns m_CompanyNumber and the setter overwrites it with no
	''' check. A setter never touches the origValues list, so after edits a property can differ from
	''' the entry LoadFromDataReader2 recorded for it. Comparing the two shows whether the value
	''' changed since the load.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(Value As String)
			m_CompanyNumber = Value
		End Set
	End Property
	''' <summary>
	''' R16_ID and CompanyNumber are the only two properties without the leading underscore, and
	''' LoadFromDataReader2 records them under these exact plain names. The other 75 properties and
	''' their entries all carry the underscore.
	''' </summary>
	Public Property R16_ID() As Integer
		Get
			Return m_R16_ID
		End Get
		Set(Value As Integer)
			m_R16_ID = Value
		End Set
	End Property
	''' <summary>
	''' The names recorded in origValues match the property names, for example "_SlipNum" for the
	''' SlipNum column. CompanyNumber and R16_ID have no leading underscore, and their entries use
	''' those plain names. Renaming a property therefore means changing its name string in
	''' LoadFromDataReader2 too.
	''' </summary>
	Public Property _SlipNum() As Integer
		Get
			Return m_SlipNum
		End Get
		Set(Value As Integer)
			m_SlipNum = Value
		End Set
	End Property
	Public Property _SlipGuid() As String
		Get
			Return m_SlipGuid
		End Get
		Set(Value As String)
			m_SlipGuid = Value
		End Set
	End Property
	Public Property _EmailAddress() As String
		Get
			Return m_EmailAddress
		End Get
		Set(Value As String)
			m_EmailAddress = Value
		End Set
	End Property
	''' <summary>
	''' Boolean property. On a fresh instance it reads False until a load or a set.
	''' </summary>
	Public Property _OkToEmailSlip() As Boolean
		Get
			Return m_OkToEmailSlip
		End Get
		Set(Value As Boolean)
			m_OkToEmailSlip = Value
		End Set
	End Property
	Public Property _PdfFilename() As String
		Get
			Return m_PdfFilename
		End Get
		Set(Value As String)
			m_PdfFilename = Value
		End Set
	End Property
	Public Property _EmailStatus() As String
		Get
			Return m_EmailStatus
		End Get
		Set(Value As String)
			m_EmailStatus = Value
		End Set
	End Property
	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set(Value As String)
			m_Overrides = Value
		End Set
	End Property
	Public Property _IsActive() As Boolean
		Get
			Return m_IsActive
		End Get
		Set(Value As Boolean)
			m_IsActive = Value
		End Set
	End Property
	Public Property _IsSelected() As Boolean
		Get
			Return m_IsSelected
		End Get
		Set(Value As Boolean)
			m_IsSelected = Value
		End Set
	End Property
	Public Property _SlipStatus() As String
		Get
			Return m_SlipStatus
		End Get
		Set(Value As String)
			m_SlipStatus = Value
		End Set
	End Property
	''' <summary>
	''' The setter accepts any Integer, so 0, negative or far-off years are stored as given.
	''' </summary>
	Public Property _Year() As Integer
		Get
			Return m_Year
		End Get
		Set(Value As Integer)
			m_Year = Value
		End Set
	End Property
	Public Property _FirstName1() As String
		Get
			Return m_FirstName1
		End Get
		Set(Value As String)
			m_FirstName1 = Value
		End Set
	End Property
	Public Property _LastName1() As String
		Get
			Return m_LastName1
		End Get
		Set(Value As String)
			m_LastName1 = Value
		End Set
	End Property
	Public Property _Initial1() As String
		Get
			Return m_Initial1
		End Get
		Set(Value As String)
			m_Initial1 = Value
		End Set
	End Property
	Public Property _FirstName2() As String
		Get
			Return m_FirstName2
		End Get
		Set(Value As String)
			m_FirstName2 = Value
		End Set
	End Property
	Public Property _LastName2() As String
		Get
			Return m_LastName2
		End Get
		Set(Value As String)
			m_LastName2 = Value
		End Set
	End Property
	Public Property _Initial2() As String
		Get
			Return m_Initial2
		End Get
		Set(Value As String)
			m_Initial2 = Value
		End Set
	End Property
	Public Property _Name1() As String
		Get
			Return m_Name1
		End Get
		Set(Value As String)
			m_Name1 = Value
		End Set
	End Property
	Public Property _Name2() As String
		Get
			Return m_Name2
		End Get
		Set(Value As String)
			m_Name2 = Value
		End Set
	End Property
	Public Property _Address1() As String
		Get
			Return m_Address1
		End Get
		Set(Value As String)
			m_Address1 = Value
		End Set
	End Property
	Public Property _Address2() As String
		Get
			Return m_Address2
		End Get
		Set(Value As String)
			m_Address2 = Value
		End Set
	End Property
	Public Property _City() As String
		Get
			Return m_City
		End Get
		Set(Value As String)
			m_City = Value
		End Set
	End Property
	Public Property _Prov() As String
		Get
			Return m_Prov
		End Get
		Set(Value As String)
			m_Prov = Value
		End Set
	End Property
	Public Property _Postal() As String
		Get
			Return m_Postal
		End Get
		Set(Value As String)
			m_Postal = Value
		End Set
	End Property
	Public Property _Country() As String
		Get
			Return m_Country
		End Get
		Set(Value As String)
			m_Country = Value
		End Set
	End Property
	Public Property _SIN() As String
		Get
			Return m_SIN
		End Get
		Set(Value As String)
			m_SIN = Value
		End Set
	End Property
	Public Property _TextAtTop() As String
		Get
			Return m_TextAtTop
		End Get
		Set(Value As String)
			m_TextAtTop = Value
		End Set
	End Property
	''' <summary>
	''' Decimal keeps the scale of the value it is given. Setting 1.50 and then formatting gives
	''' "1.50", while setting 1.5 gives "1.5", even though the two compare equal.
	''' </summary>
	Public Property _Actual_E() As Decimal
		Get
			Return m_Actual_E
		End Get
		Set(Value As Decimal)
			m_Actual_E = Value
		End Set
	End Property
	Public Property _CapitalGain() As Decimal
		Get
			Return m_CapitalGain
		End Get
		Set(Value As Decimal)
			m_CapitalGain = Value
		End Set
	End Property
	Public Property _SinglePension() As Decimal
		Get
			Return m_SinglePension
		End Get
		Set(Value As Decimal)
			m_SinglePension = Value
		End Set
	End Property
	Public Property _EntitlementPension() As Decimal
		Get
			Return m_EntitlementPension
		End Get
		Set(Value As Decimal)
			m_EntitlementPension = Value
		End Set
	End Property
	Public Property _ForeignIncome_Bus() As Decimal
		Get
			Return m_ForeignIncome_Bus
		End Get
		Set(Value As Decimal)
			m_ForeignIncome_Bus = Value
		End Set
	End Property
	Public Property _ForeignIncome_NonBus() As Decimal
		Get
			Return m_ForeignIncome_NonBus
		End Get
		Set(Value As Decimal)
			m_ForeignIncome_NonBus = Value
		End Set
	End Property
	Public Property _Other() As Decimal
		Get
			Return m_Other
		End Get
		Set(Value As Decimal)
			m_Other = Value
		End Set
	End Property
	Public Property _EntitlementCapitalGain() As Decimal
		Get
			Return m_EntitlementCapitalGain
		End Get
		Set(Value As Decimal)
			m_EntitlementCapitalGain = Value
		End Set
	End Property
	Public Property _ForeignIncomeTax_Bus() As Decimal
		Get
			Return m_ForeignIncomeTax_Bus
		End Get
		Set(Value As Decimal)
			m_ForeignIncomeTax_Bus = Value
		End Set
	End Property
	Public Property _ForeignIncomeTax_NonBus() As Decimal
		Get
			Return m_ForeignIncomeTax_NonBus
		End Get
		Set(Value As Decimal)
			m_ForeignIncomeTax_NonBus = Value
		End Set
	End Property
	Public Property _Name1ToPrint() As String
		Get
			Return m_Name1ToPrint
		End Get
		Set(Value As String)
			m_Name1ToPrint = Value
		End Set
	End Property
	Public Property _Name2ToPrint() As String
		Get
			Return m_Name2ToPrint
		End Get
		Set(Value As String)
			m_Name2ToPrint = Value
		End Set
	End Property
	Public Property _SlipStatusText() As String
		Get
			Return m_SlipStatusText
		End Get
		Set(Value As String)
			m_SlipStatusText = Value
		End Set
	End Property
	''' <summary>
	''' Independent of _Actual_E. Changing one through its setter leaves the other and the recorded
	''' originals unchanged.
	''' </summary>
	Public Property _Actual() As Decimal
		Get
			Return m_Actual
		End Get
		Set(Value As Decimal)
			m_Actual = Value
		End Set
	End Property
	Public Property _Credit() As Decimal
		Get
			Return m_Credit
		End Get
		Set(Value As Decimal)
			m_Credit = Value
		End Set
	End Property
	Public Property _ConsolidationCode() As String
		Get
			Return m_ConsolidationCode
		End Get
		Set(Value As String)
			m_ConsolidationCode = Value
		End Set
	End Property
	Public Property _ReportCode() As String
		Get
			Return m_ReportCode
		End Get
		Set(Value As String)
			m_ReportCode = Value
		End Set
	End Property
	Public Property _SIN2() As String
		Get
			Return m_SIN2
		End Get
		Set(Value As String)
			m_SIN2 = Value
		End Set
	End Property
	Public Property _OtherNumber() As String
		Get
			Return m_OtherNumber
		End Get
		Set(Value As String)
			m_OtherNumber = Value
		End Set
	End Property
	Public Property _BeneficiaryNum() As String
		Get
			Return m_BeneficiaryNum
		End Get
		Set(Value As String)
			m_BeneficiaryNum = Value
		End Set
	End Property
	''' <summary>
	''' Integer setter with no range check. A negative value is stored as given.
	''' </summary>
	Public Property _SerialMM() As Integer
		Get
			Return m_SerialMM
		End Get
		Set(Value As Integer)
			m_SerialMM = Value
		End Set
	End Property
	Public Property _SerialMMPrevious() As Integer
		Get
			Return m_SerialMMPrevious
		End Get
		Set(Value As Integer)
			m_SerialMMPrevious = Value
		End Set
	End Property
	Public Property _Serial() As Integer
		Get
			Return m_Serial
		End Get
		Set(Value As Integer)
			m_Serial = Value
		End Set
	End Property
	Public Property _SerialOriginal() As Integer
		Get
			Return m_SerialOriginal
		End Get
		Set(Value As Integer)
			m_SerialOriginal = Value
		End Set
	End Property
	Public Property _SerialOriginalToPrint() As Integer
		Get
			Return m_SerialOriginalToPrint
		End Get
		Set(Value As Integer)
			m_SerialOriginalToPrint = Value
		End Set
	End Property
	Public Property _RecType() As String
		Get
			Return m_RecType
		End Get
		Set(Value As String)
			m_RecType = Value
		End Set
	End Property
	Public Property _Taxable() As Decimal
		Get
			Return m_Taxable
		End Get
		Set(Value As Decimal)
			m_Taxable = Value
		End Set
	End Property
	Public Property _COSTBaseAdjustment() As Decimal
		Get
			Return m_COSTBaseAdjustment
		End Get
		Set(Value As Decimal)
			m_COSTBaseAdjustment = Value
		End Set
	End Property
	Public Property _OtherNumber2() As String
		Get
			Return m_OtherNumber2
		End Get
		Set(Value As String)
			m_OtherNumber2 = Value
		End Set
	End Property
	''' <summary>
	''' Two independent Boolean setters. Setting one does not clear the other.
	''' </summary>
	Public Property _FirstIndividual() As Boolean
		Get
			Return m_FirstIndividual
		End Get
		Set(Value As Boolean)
			m_FirstIndividual = Value
		End Set
	End Property
	Public Property _SecondIndividual() As Boolean
		Get
			Return m_SecondIndividual
		End Get
		Set(Value As Boolean)
			m_SecondIndividual = Value
		End Set
	End Property
	Public Property _Footnote1() As String
		Get
			Return m_Footnote1
		End Get
		Set(Value As String)
			m_Footnote1 = Value
		End Set
	End Property
	Public Property _Footnote2() As String
		Get
			Return m_Footnote2
		End Get
		Set(Value As String)
			m_Footnote2 = Value
		End Set
	End Property
	Public Property _Footnote3() As String
		Get
			Return m_Footnote3
		End Get
		Set(Value As String)
			m_Footnote3 = Value
		End Set
	End Property
	Public Property _Donations() As Decimal
		Get
			Return m_Donations
		End Get
		Set(Value As Decimal)
			m_Donations = Value
		End Set
	End Property
	''' <summary>
	''' Four free-text box fields, each with its own property. The setters do not trim, so " A" and
	''' "A" are kept as different values.
	''' </summary>
	Public Property _XBox01() As String
		Get
			Return m_XBox01
		End Get
		Set(Value As String)
			m_XBox01 = Value
		End Set
	End Property
	Public Property _XBox02() As String
		Get
			Return m_XBox02
		End Get
		Set(Value As String)
			m_XBox02 = Value
		End Set
	End Property
	Public Property _XBox03() As String
		Get
			Return m_XBox03
		End Get
		Set(Value As String)
			m_XBox03 = Value
		End Set
	End Property
	Public Property _XBox04() As String
		Get
			Return m_XBox04
		End Get
		Set(Value As String)
			m_XBox04 = Value
		End Set
	End Property
	''' <summary>
	''' Decimal setters for the four extra amounts. A negative amount is kept as given.
	''' </summary>
	Public Property _XAmt01() As Decimal
		Get
			Return m_XAmt01
		End Get
		Set(Value As Decimal)
			m_XAmt01 = Value
		End Set
	End Property
	Public Property _XAmt02() As Decimal
		Get
			Return m_XAmt02
		End Get
		Set(Value As Decimal)
			m_XAmt02 = Value
		End Set
	End Property
	Public Property _XAmt03() As Decimal
		Get
			Return m_XAmt03
		End Get
		Set(Value As Decimal)
			m_XAmt03 = Value
		End Set
	End Property
	Public Property _XAmt04() As Decimal
		Get
			Return m_XAmt04
		End Get
		Set(Value As Decimal)
			m_XAmt04 = Value
		End Set
	End Property
	Public Property _XTxt01() As String
		Get
			Return m_XTxt01
		End Get
		Set(Value As String)
			m_XTxt01 = Value
		End Set
	End Property
	Public Property _XTxt02() As String
		Get
			Return m_XTxt02
		End Get
		Set(Value As String)
			m_XTxt02 = Value
		End Set
	End Property
	Public Property _XTxt03() As String
		Get
			Return m_XTxt03
		End Get
		Set(Value As String)
			m_XTxt03 = Value
		End Set
	End Property
	Public Property _XTxt04() As String
		Get
			Return m_XTxt04
		End Get
		Set(Value As String)
			m_XTxt04 = Value
		End Set
	End Property
	''' <summary>
	''' Last property, matching the last field and the last entry LoadFromDataReader2 adds.
	''' </summary>
	Public Property _ToBePrinted() As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set(Value As Boolean)
			m_ToBePrinted = Value
		End Set
	End Property

#End Region
#Region "Loading Methods"


	''' <summary>
	''' Sets each field listed below to "", 0 or False. This is the value a NULL text column leaves
	''' behind in LoadFromDataReader2, so call it before each load to start from known values.
	''' </summary>
	Friend Sub InitFields()
		' Resets every one of the 77 fields, so no value from an earlier load survives the call.
		' It takes no list, so an origValues list from an earlier load keeps that load's entries
		' until the next LoadFromDataReader2 clears it.
		m_CompanyNumber = ""
		m_R16_ID = 0
		m_SlipNum = 0
		m_SlipGuid = ""
		m_EmailAddress = ""
		m_OkToEmailSlip = False
		m_PdfFilename = ""
		m_EmailStatus = ""
		m_Overrides = ""
		m_IsActive = False
		m_IsSelected = False
		m_SlipStatus = ""
		m_Year = 0
		m_FirstName1 = ""
		m_LastName1 = ""
		m_Initial1 = ""
		m_FirstName2 = ""
		m_LastName2 = ""
		m_Initial2 = ""
		m_Name1 = ""
		m_Name2 = ""
		m_Address1 = ""
		m_Address2 = ""
		m_City = ""
		m_Prov = ""
		m_Postal = ""
		m_Country = ""
		m_SIN = ""
		m_TextAtTop = ""
		' The Integer literal 0 widens to a Decimal zero with scale 0, so a reset amount formats
		' as "0", not "0.00".
		m_Actual_E = 0
		m_CapitalGain = 0
		m_SinglePension = 0
		m_EntitlementPension = 0
		m_ForeignIncome_Bus = 0
		m_ForeignIncome_NonBus = 0
		m_Other = 0
		m_EntitlementCapitalGain = 0
		m_ForeignIncomeTax_Bus = 0
		m_ForeignIncomeTax_NonBus = 0
		m_Name1ToPrint = ""
		m_Name2ToPrint = ""
		m_SlipStatusText = ""
		m_Actual = 0
		m_Credit = 0
		m_ConsolidationCode = ""
		m_ReportCode = ""
		m_SIN2 = ""
		m_OtherNumber = ""
		m_BeneficiaryNum = ""
		m_SerialMM = 0
		m_SerialMMPrevious = 0
		m_Serial = 0
		m_SerialOriginal = 0
		m_SerialOriginalToPrint = 0
		m_RecType = ""
		m_Taxable = 0
		m_COSTBaseAdjustment = 0
		m_OtherNumber2 = ""
		m_FirstIndividual = False
		m_SecondIndividual = False
		m_Footnote1 = ""
		m_Footnote2 = ""
		m_Footnote3 = ""
		m_Donations = 0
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
		m_XTxt04 = ""
		' Last reset, for the last declared field. The order of these assignments does not matter,
		' because each one writes only its own field.
		m_ToBePrinted = False
	End Sub
	''' <summary>
	''' Copies the current row of dr into the fields and rebuilds origValues with one entry per
	''' loaded field, each holding the value as loaded and a name. dr must already be on a row,
	''' meaning Read returned True; this method never advances it. Every column named here must
	''' exist in the result set, or dr.Item throws for that name.
	''' </summary>
	Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)

		' Cleared first so the list describes only this row. If a conversion throws partway, the
		' list holds entries only for the fields loaded before the failure. The fields already
		' assigned then hold the new row's values, while the rest keep their earlier ones.
		origValues.Clear()

		' Nullable columns follow this pattern. A DBNull leaves the field untouched, so it keeps
		' the value InitFields set (normally "") or the value from an earlier load into this
		' instance. Call InitFields before each load so a NULL column does not show the previous
		' row's text.
		If Not IsDBNull(dr.Item("CompanyNumber")) Then
			' Assigning the Object from dr.Item to a String compiles only with Option Strict Off.
			' At run time the value converts to text, so a numeric column would arrive as its
			' string form.
			m_CompanyNumber = dr.Item("CompanyNumber")
		End If
		' The entry is added after the null check, so the recorded original is the field's value
		' and not the raw column. With InitFields run first, a NULL column and an empty-string
		' column both record "".
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

		' R16_ID is checked for DBNull even though it is an Integer. A NULL id leaves m_R16_ID as
		' it was and records that value.
		If Not IsDBNull(dr.Item("R16_ID")) Then
			' Object to Integer conversion rounds a fractional value to the nearest integer, with
			' halves going to the even one, so 2.5 loads as 2 and 3.5 as 4. A value outside
			' Integer range throws OverflowException.
			m_R16_ID = dr.Item("R16_ID")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_R16_ID, "R16_ID"))

		' SlipNum is read without an IsDBNull check, so this column must never be NULL. Converting
		' DBNull to Integer throws InvalidCastException. The same holds for every later column
		' assigned without a check: the flags, Year, the amounts, the serial numbers and
		' ToBePrinted.
		m_SlipNum = dr.Item("SlipNum")
		' The column is named SlipNum, but the entry is recorded as "_SlipNum", the property name.
		' The two name strings differ on purpose in every underscore entry that follows.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

		If Not IsDBNull(dr.Item("SlipGuid")) Then
			' Kept as text with no format check. An empty-string column and a NULL column both
			' leave "" after InitFields.
			m_SlipGuid = dr.Item("SlipGuid")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

		If Not IsDBNull(dr.Item("EmailAddress")) Then
			' No check on the address's form, so any text, including an empty string, is loaded
			' and recorded.
			m_EmailAddress = dr.Item("EmailAddress")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

		' Boolean columns convert implicitly. A bit column gives True or False, and a numeric
		' column would give True for any nonzero value, so 2 and 1 both load as True.
		m_OkToEmailSlip = dr.Item("OkToEmailSlip")
		' The flag is recorded as the Boolean after conversion, not as the raw column value. A
		' numeric 2 is therefore recorded as True.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

		If Not IsDBNull(dr.Item("PdfFilename")) Then
			' The file name is stored as given, with no path or extension check.
			m_PdfFilename = dr.Item("PdfFilename")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

		If Not IsDBNull(dr.Item("EmailStatus")) Then
			m_EmailStatus = dr.Item("EmailStatus")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

		If Not IsDBNull(dr.Item("Overrides")) Then
			' Free text copied as stored. Nothing here parses it.
			m_Overrides = dr.Item("Overrides")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

		' A text column holding "True" or "False" also converts. Other non-numeric text throws
		' InvalidCastException and stops the load at this column.
		m_IsActive = dr.Item("IsActive")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

		m_IsSelected = dr.Item("IsSelected")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

		If Not IsDBNull(dr.Item("SlipStatus")) Then
			' Loaded independently of SlipStatusText, which comes later from its own column.
			m_SlipStatus = dr.Item("SlipStatus")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

		' Year has no range check. Whatever integer the row holds is kept, and 0 remains only
		' after InitFields.
		m_Year = dr.Item("Year")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))

		If Not IsDBNull(dr.Item("FirstName1")) Then
			' Each name part comes from its own column. Name1 and Name2, loaded later, are not
			' built from these parts.
			m_FirstName1 = dr.Item("FirstName1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))

		If Not IsDBNull(dr.Item("LastName1")) Then
			m_LastName1 = dr.Item("LastName1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))

		If Not IsDBNull(dr.Item("Initial1")) Then
			m_Initial1 = dr.Item("Initial1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))

		If Not IsDBNull(dr.Item("FirstName2")) Then
			m_FirstName2 = dr.Item("FirstName2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))

		If Not IsDBNull(dr.Item("LastName2")) Then
			m_LastName2 = dr.Item("LastName2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))

		If Not IsDBNull(dr.Item("Initial2")) Then
			m_Initial2 = dr.Item("Initial2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))

		If Not IsDBNull(dr.Item("Name1")) Then
			' Read as stored, even when FirstName1 and LastName1 hold other text. This method
			' compares none of them.
			m_Name1 = dr.Item("Name1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))

		If Not IsDBNull(dr.Item("Name2")) Then
			m_Name2 = dr.Item("Name2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))

		If Not IsDBNull(dr.Item("Address1")) Then
			' Address lines are copied with no trimming, so trailing spaces from a fixed-width
			' column stay in the field and in the recorded entry.
			m_Address1 = dr.Item("Address1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

		If Not IsDBNull(dr.Item("Address2")) Then
			m_Address2 = dr.Item("Address2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

		If Not IsDBNull(dr.Item("City")) Then
			m_City = dr.Item("City")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))

		If Not IsDBNull(dr.Item("Prov")) Then
			' No case or length normalisation is done, so "on" and "ON" load as different values
			' and compare unequal later.
			m_Prov = dr.Item("Prov")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

		If Not IsDBNull(dr.Item("Postal")) Then
			' Spacing is kept as stored, so two codes that differ only by an inner space are
			' different strings here.
			m_Postal = dr.Item("Postal")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

		If Not IsDBNull(dr.Item("Country")) Then
			m_Country = dr.Item("Country")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))

		If Not IsDBNull(dr.Item("SIN")) Then
			' Leading zeros survive only because the column arrives as text. If the column were
			' numeric, it would convert to the number's text, for example 12 for a stored 012.
			m_SIN = dr.Item("SIN")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

		If Not IsDBNull(dr.Item("TextAtTop")) Then
			m_TextAtTop = dr.Item("TextAtTop")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

		' The amount columns are converted implicitly from Object to Decimal. A numeric column
		' converts directly; a text value that does not parse as a number throws
		' InvalidCastException. Values are stored exactly as converted, with no rounding and no
		' sign check.
		m_Actual_E = dr.Item("Actual_E")
		' The first unchecked amount. A NULL here throws InvalidCastException, and origValues then
		' holds the 28 entries added before it.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Actual_E, "_Actual_E"))

		m_CapitalGain = dr.Item("CapitalGain")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CapitalGain, "_CapitalGain"))

		m_SinglePension = dr.Item("SinglePension")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SinglePension, "_SinglePension"))

		m_EntitlementPension = dr.Item("EntitlementPension")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EntitlementPension, "_EntitlementPension"))

		m_ForeignIncome_Bus = dr.Item("ForeignIncome_Bus")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForeignIncome_Bus, "_ForeignIncome_Bus"))

		m_ForeignIncome_NonBus = dr.Item("ForeignIncome_NonBus")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForeignIncome_NonBus, "_ForeignIncome_NonBus"))

		m_Other = dr.Item("Other")
		' Recorded under the name "_Other", the same as its property.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Other, "_Other"))

		m_EntitlementCapitalGain = dr.Item("EntitlementCapitalGain")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EntitlementCapitalGain, "_EntitlementCapitalGain"))

		m_ForeignIncomeTax_Bus = dr.Item("ForeignIncomeTax_Bus")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForeignIncomeTax_Bus, "_ForeignIncomeTax_Bus"))

		m_ForeignIncomeTax_NonBus = dr.Item("ForeignIncomeTax_NonBus")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForeignIncomeTax_NonBus, "_ForeignIncomeTax_NonBus"))

		If Not IsDBNull(dr.Item("Name1ToPrint")) Then
			' Separate from Name1. A NULL here leaves "" after InitFields even when Name1 has
			' text.
			m_Name1ToPrint = dr.Item("Name1ToPrint")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

		If Not IsDBNull(dr.Item("Name2ToPrint")) Then
			m_Name2ToPrint = dr.Item("Name2ToPrint")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))

		If Not IsDBNull(dr.Item("SlipStatusText")) Then
			m_SlipStatusText = dr.Item("SlipStatusText")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

		m_Actual = dr.Item("Actual")
		' Loaded from its own column. It is not computed from Actual_E or any other amount.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Actual, "_Actual"))

		m_Credit = dr.Item("Credit")
		' No sign check, so a negative credit is stored and recorded as it is.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Credit, "_Credit"))

		If Not IsDBNull(dr.Item("ConsolidationCode")) Then
			m_ConsolidationCode = dr.Item("ConsolidationCode")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ConsolidationCode, "_ConsolidationCode"))

		If Not IsDBNull(dr.Item("ReportCode")) Then
			m_ReportCode = dr.Item("ReportCode")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ReportCode, "_ReportCode"))

		If Not IsDBNull(dr.Item("SIN2")) Then
			' A second identifier column, loaded and recorded separately from SIN.
			m_SIN2 = dr.Item("SIN2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN2, "_SIN2"))

		If Not IsDBNull(dr.Item("OtherNumber")) Then
			m_OtherNumber = dr.Item("OtherNumber")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherNumber, "_OtherNumber"))

		If Not IsDBNull(dr.Item("BeneficiaryNum")) Then
			m_BeneficiaryNum = dr.Item("BeneficiaryNum")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BeneficiaryNum, "_BeneficiaryNum"))

		' The serial columns are converted to Integer. A stored value outside Integer range, for
		' example 3000000000 from a bigint column, throws OverflowException here, and the load
		' stops at that column.
		m_SerialMM = dr.Item("SerialMM")
		' Copied as stored. SerialMMPrevious, loaded next, is not computed from it.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM"))

		m_SerialMMPrevious = dr.Item("SerialMMPrevious")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))

		' Serial, SerialOriginal and SerialOriginalToPrint are three separate columns. This method
		' copies each one as stored and derives none of them from another.
		m_Serial = dr.Item("Serial")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))

		m_SerialOriginal = dr.Item("SerialOriginal")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))

		m_SerialOriginalToPrint = dr.Item("SerialOriginalToPrint")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))

		If Not IsDBNull(dr.Item("RecType")) Then
			' Text code copied as stored. No value is checked against a list here.
			m_RecType = dr.Item("RecType")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))

		m_Taxable = dr.Item("Taxable")
		' Copied, not summed. It is not derived from the other amounts.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable"))

		m_COSTBaseAdjustment = dr.Item("COSTBaseAdjustment")
		' The column name is spelled with an uppercase COST prefix. The recorded name copies that
		' spelling with a leading underscore.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_COSTBaseAdjustment, "_COSTBaseAdjustment"))

		If Not IsDBNull(dr.Item("OtherNumber2")) Then
			m_OtherNumber2 = dr.Item("OtherNumber2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherNumber2, "_OtherNumber2"))

		m_FirstIndividual = dr.Item("FirstIndividual")
		' Both individual flags are read without a DBNull check, so either column being NULL
		' throws.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstIndividual, "_FirstIndividual"))

		m_SecondIndividual = dr.Item("SecondIndividual")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SecondIndividual, "_SecondIndividual"))

		If Not IsDBNull(dr.Item("Footnote1")) Then
			' Three footnote columns, each read on its own. A NULL in one does not affect the
			' others.
			m_Footnote1 = dr.Item("Footnote1")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Footnote1, "_Footnote1"))

		If Not IsDBNull(dr.Item("Footnote2")) Then
			m_Footnote2 = dr.Item("Footnote2")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Footnote2, "_Footnote2"))

		If Not IsDBNull(dr.Item("Footnote3")) Then
			m_Footnote3 = dr.Item("Footnote3")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Footnote3, "_Footnote3"))

		m_Donations = dr.Item("Donations")
		' An unchecked amount like the others. The NULL rule noted earlier applies.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Donations, "_Donations"))

		If Not IsDBNull(dr.Item("XBox01")) Then
			' The four XBox columns are nullable text and follow the same null pattern as the
			' names.
			m_XBox01 = dr.Item("XBox01")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01"))

		If Not IsDBNull(dr.Item("XBox02")) Then
			m_XBox02 = dr.Item("XBox02")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02"))

		If Not IsDBNull(dr.Item("XBox03")) Then
			m_XBox03 = dr.Item("XBox03")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03"))

		If Not IsDBNull(dr.Item("XBox04")) Then
			m_XBox04 = dr.Item("XBox04")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04"))

		m_XAmt01 = dr.Item("XAmt01")
		' The XAmt columns are Decimals with no DBNull check. Entries are added as 01, 02, 03, 04,
		' in field order.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01"))

		m_XAmt02 = dr.Item("XAmt02")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02"))

		m_XAmt03 = dr.Item("XAmt03")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03"))

		m_XAmt04 = dr.Item("XAmt04")
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04"))

		If Not IsDBNull(dr.Item("XTxt01")) Then
			' The XTxt columns are nullable text. A NULL leaves the value from InitFields or from
			' an earlier load.
			m_XTxt01 = dr.Item("XTxt01")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01"))

		If Not IsDBNull(dr.Item("XTxt02")) Then
			m_XTxt02 = dr.Item("XTxt02")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02"))

		If Not IsDBNull(dr.Item("XTxt03")) Then
			m_XTxt03 = dr.Item("XTxt03")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03"))

		If Not IsDBNull(dr.Item("XTxt04")) Then
			m_XTxt04 = dr.Item("XTxt04")
		End If
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04"))

		' This is the last entry. A complete load leaves 77 entries in origValues, one for each
		' field declared above, in declaration order.
		m_ToBePrinted = dr.Item("ToBePrinted")
		' Entry positions in origValues follow declaration order. Inserting a new column anywhere
		' but the end shifts the position of every later entry.
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ToBePrinted, "_ToBePrinted"))

	End Sub 'LoadFromDataReader2


#End Region

End Class
