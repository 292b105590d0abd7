''' <summary>
''' Holds one summary record as a flat set of private fields, each exposed through a property that
''' stores and returns the assigned value unchanged, with no validation, conversion or change
''' notification. Text fields are Strings, counts and serial numbers are Integers, money amounts are
''' Decimals, dates are Dates and flags are Booleans. The record takes its base behaviour from Crud.
''' InitFields puts every field except R16SUM_ID back to a blank state, and this class itself
''' contains no call to it. Before it runs, String fields hold Nothing and Date fields hold the Date
''' default of #1/1/0001#.
''' </summary>
Public Class R16_Summary_Fields : Inherits Crud

	''' <summary>
	''' Each backing field is read and written only through the property of the matching name, so a
	''' value assigned from outside comes back exactly as given, including Nothing for Strings.
	''' </summary>
	Private m_CompanyNumber As String
	Private m_Overrides As String
	''' <summary>
	''' Of all the fields, this identifier is the only one InitFields leaves alone. A record keeps
	''' its identifier across a reset, and a new instance starts at 0.
	''' </summary>
	Private m_R16SUM_ID As Integer
	Private m_NeedTotals As Boolean
	Private m_InitRecordMethod As String
	Private m_TradeName As String
	''' <summary>
	''' This date and the certification date below share a sentinel of 1900-01-01 after InitFields.
	''' A test against Nothing or Date.MinValue will therefore not see a reset date as empty.
	''' </summary>
	Private m_PeriodEndDate As Date
	Private m_Slips As Integer
	Private m_Year As Integer
	''' <summary>
	''' Amounts use Decimal, which does base-10 arithmetic exactly, so adding 0.10 and 0.20 gives
	''' exactly 0.30 with no binary rounding drift.
	''' </summary>
	Private m_Payments As Decimal
	''' <summary>
	''' The two language flags are independent Booleans. Both may be True, or both False, at the
	''' same time, and nothing here forces exactly one to be set.
	''' </summary>
	Private m_LanguageEnglish As Boolean
	Private m_LanguageFrench As Boolean
	Private m_ContactFirst As String
	Private m_ContactLast As String
	Private m_ContactNameToPrint As String
	Private m_ContactPhone As String
	Private m_ContactPhoneAreaCode As String
	Private m_ContactPhoneExt As String
	Private m_CertName As String
	Private m_CertPosn As String
	Private m_CertDate As Date
	Private m_PensionBenefits As Decimal
	Private m_CapitalGain As Decimal
	Private m_SinglePension As Decimal
	Private m_Actual_E As Decimal
	Private m_EntitlementPension As Decimal
	Private m_ForeignIncome_Bus As Decimal
	Private m_ForeignIncome_NonBus As Decimal
	Private m_Other As Decimal
	Private m_EntitlementCapitalGain As Decimal
	Private m_ForeignIncomeTax_Bus As Decimal
	Private m_ForeignIncomeTax_NonBus As Decimal
	Private m_Credit As Decimal
	Private m_Actual As Decimal
	''' <summary>
	''' The first and last serial numbers are stored separately, and nothing checks that the first
	''' is not greater than the last.
	''' </summary>
	Private m_SerialFirst As Integer
	Private m_SerialLast As Integer
	Private m_R16SlipsMM As Integer
	Private m_Taxable As Decimal
	Private m_COSTBaseAdjustment As Decimal
	Private m_ToBePrinted As Boolean

	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set(ByVal value As String)
			m_CompanyNumber = value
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
	''' <summary>
	''' The setter accepts any Integer, including 0 and negative values.
	''' </summary>
	Public Property R16SUM_ID() As Integer
		Get
			Return m_R16SUM_ID
		End Get
		Set(ByVal value As Integer)
			m_R16SUM_ID = value
		End Set
	End Property
	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(ByVal value As Boolean)
			m_NeedTotals = value
		End Set
	End Property
	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(ByVal value As String)
			m_InitRecordMethod = value
		End Set
	End Property
	Public Property _TradeName() As String
		Get
			Return m_TradeName
		End Get
		Set(ByVal value As String)
			m_TradeName = value
		End Set
	End Property
	Public Property _PeriodEndDate() As Date
		Get
			Return m_PeriodEndDate
		End Get
		Set(ByVal value As Date)
			m_PeriodEndDate = value
		End Set
	End Property
	''' <summary>
	''' The slip count is a plain stored value and is never computed from the serial range or any
	''' other field in this class.
	''' </summary>
	Public Property _Slips() As Integer
		Get
			Return m_Slips
		End Get
		Set(ByVal value As Integer)
			m_Slips = value
		End Set
	End Property
	Public Property _Year() As Integer
		Get
			Return m_Year
		End Get
		Set(ByVal value As Integer)
			m_Year = value
		End Set
	End Property
	''' <summary>
	''' Negative amounts are accepted, since no setter in this class checks sign or range.
	''' </summary>
	Public Property _Payments() As Decimal
		Get
			Return m_Payments
		End Get
		Set(ByVal value As Decimal)
			m_Payments = value
		End Set
	End Property
	Public Property _LanguageEnglish() As Boolean
		Get
			Return m_LanguageEnglish
		End Get
		Set(ByVal value As Boolean)
			m_LanguageEnglish = value
		End Set
	End Property
	Public Property _LanguageFrench() As Boolean
		Get
			Return m_LanguageFrench
		End Get
		Set(ByVal value As Boolean)
			m_LanguageFrench = value
		End Set
	End Property
	Public Property _ContactFirst() As String
		Get
			Return m_ContactFirst
		End Get
		Set(ByVal value As String)
			m_ContactFirst = value
		End Set
	End Property
	Public Property _ContactLast() As String
		Get
			Return m_ContactLast
		End Get
		Set(ByVal value As String)
			m_ContactLast = value
		End Set
	End Property
	Public Property _ContactNameToPrint() As String
		Get
			Return m_ContactNameToPrint
		End Get
		Set(ByVal value As String)
			m_ContactNameToPrint = value
		End Set
	End Property
	Public Property _ContactPhone() As String
		Get
			Return m_ContactPhone
		End Get
		Set(ByVal value As String)
			m_ContactPhone = value
		End Set
	End Property
	Public Property _ContactPhoneAreaCode() As String
		Get
			Return m_ContactPhoneAreaCode
		End Get
		Set(ByVal value As String)
			m_ContactPhoneAreaCode = value
		End Set
	End Property
	Public Property _ContactPhoneExt() As String
		Get
			Return m_ContactPhoneExt
		End Get
		Set(ByVal value As String)
			m_ContactPhoneExt = value
		End Set
	End Property
	Public Property _CertName() As String
		Get
			Return m_CertName
		End Get
		Set(ByVal value As String)
			m_CertName = value
		End Set
	End Property
	Public Property _CertPosn() As String
		Get
			Return m_CertPosn
		End Get
		Set(ByVal value As String)
			m_CertPosn = value
		End Set
	End Property
	Public Property _CertDate() As Date
		Get
			Return m_CertDate
		End Get
		Set(ByVal value As Date)
			m_CertDate = value
		End Set
	End Property
	Public Property _PensionBenefits() As Decimal
		Get
			Return m_PensionBenefits
		End Get
		Set(ByVal value As Decimal)
			m_PensionBenefits = value
		End Set
	End Property
	Public Property _CapitalGain() As Decimal
		Get
			Return m_CapitalGain
		End Get
		Set(ByVal value As Decimal)
			m_CapitalGain = value
		End Set
	End Property
	Public Property _SinglePension() As Decimal
		Get
			Return m_SinglePension
		End Get
		Set(ByVal value As Decimal)
			m_SinglePension = value
		End Set
	End Property
	Public Property _Actual_E() As Decimal
		Get
			Return m_Actual_E
		End Get
		Set(ByVal value As Decimal)
			m_Actual_E = value
		End Set
	End Property
	Public Property _EntitlementPension() As Decimal
		Get
			Return m_EntitlementPension
		End Get
		Set(ByVal value As Decimal)
			m_EntitlementPension = value
		End Set
	End Property
	Public Property _ForeignIncome_Bus() As Decimal
		Get
			Return m_ForeignIncome_Bus
		End Get
		Set(ByVal value As Decimal)
			m_ForeignIncome_Bus = value
		End Set
	End Property
	Public Property _ForeignIncome_NonBus() As Decimal
		Get
			Return m_ForeignIncome_NonBus
		End Get
		Set(ByVal value As Decimal)
			m_ForeignIncome_NonBus = value
		End Set
	End Property
	Public Property _Other() As Decimal
		Get
			Return m_Other
		End Get
		Set(ByVal value As Decimal)
			m_Other = value
		End Set
	End Property
	Public Property _EntitlementCapitalGain() As Decimal
		Get
			Return m_EntitlementCapitalGain
		End Get
		Set(ByVal value As Decimal)
			m_EntitlementCapitalGain = value
		End Set
	End Property
	Public Property _ForeignIncomeTax_Bus() As Decimal
		Get
			Return m_ForeignIncomeTax_Bus
		End Get
		Set(ByVal value As Decimal)
			m_ForeignIncomeTax_Bus = value
		End Set
	End Property
	Public Property _ForeignIncomeTax_NonBus() As Decimal
		Get
			Return m_ForeignIncomeTax_NonBus
		End Get
		Set(ByVal value As Decimal)
			m_ForeignIncomeTax_NonBus = value
		End Set
	End Property
	Public Property _Credit() As Decimal
		Get
			Return m_Credit
		End Get
		Set(ByVal value As Decimal)
			m_Credit = value
		End Set
	End Property
	Public Property _Actual() As Decimal
		Get
			Return m_Actual
		End Get
		Set(ByVal value As Decimal)
			m_Actual = value
		End Set
	End Property
	Public Property _SerialFirst() As Integer
		Get
			Return m_SerialFirst
		End Get
		Set(ByVal value As Integer)
			m_SerialFirst = value
		End Set
	End Property
	Public Property _SerialLast() As Integer
		Get
			Return m_SerialLast
		End Get
		Set(ByVal value As Integer)
			m_SerialLast = value
		End Set
	End Property
	Public Property _R16SlipsMM() As Integer
		Get
			Return m_R16SlipsMM
		End Get
		Set(ByVal value As Integer)
			m_R16SlipsMM = value
		End Set
	End Property
	Public Property _Taxable() As Decimal
		Get
			Return m_Taxable
		End Get
		Set(ByVal value As Decimal)
			m_Taxable = value
		End Set
	End Property
	Public Property _COSTBaseAdjustment() As Decimal
		Get
			Return m_COSTBaseAdjustment
		End Get
		Set(ByVal value As Decimal)
			m_COSTBaseAdjustment = value
		End Set
	End Property
	''' <summary>
	''' The print flag starts False after InitFields, so a reset record is not marked for printing
	''' until a caller sets it.
	''' </summary>
	Public Property _ToBePrinted() As Boolean
		Get
			Return m_ToBePrinted
		End Get
		Set(ByVal value As Boolean)
			m_ToBePrinted = value
		End Set
	End Property
	''' <summary>
	''' Friend access limits callers to the same assembly. Any cached or preset values are lost when
	''' it runs, so call it before filling the record, not after.
	''' </summary>
	Friend Sub InitFields()
		' Setting Strings to "" rather than leaving them Nothing means calls such as Length or
		' Trim on a reset record do not throw a NullReferenceException.
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
		m_InitRecordMethod = ""
		m_TradeName = ""
		' Uses 1900-01-01 rather than the Date default, so after a reset every date field equals
		' #01/01/1900#. Code that asks whether a date was filled in must compare against that
		' value.
		m_PeriodEndDate = #01/01/1900#
		' Counts and years go to 0, so a reset record reports zero slips and a year of 0 until a
		' caller supplies real values.
		m_Slips = 0
		m_Year = 0
		' The D suffix makes the literal a Decimal, so the field gets Decimal zero directly with
		' no conversion from Integer or Double.
		m_Payments = 0D
		' After a reset both language flags are False, so neither language is selected.
		m_LanguageEnglish = False
		m_LanguageFrench = False
		m_ContactFirst = ""
		m_ContactLast = ""
		m_ContactNameToPrint = ""
		m_ContactPhone = ""
		m_ContactPhoneAreaCode = ""
		m_ContactPhoneExt = ""
		m_CertName = ""
		m_CertPosn = ""
		m_CertDate = #01/01/1900#
		' Every Decimal amount from here through the credit and actual fields is cleared to zero,
		' so totals built by summing these fields start from a clean base.
		m_PensionBenefits = 0D
		m_CapitalGain = 0D
		m_SinglePension = 0D
		m_Actual_E = 0D
		m_EntitlementPension = 0D
		m_ForeignIncome_Bus = 0D
		m_ForeignIncome_NonBus = 0D
		m_Other = 0D
		m_EntitlementCapitalGain = 0D
		m_ForeignIncomeTax_Bus = 0D
		m_ForeignIncomeTax_NonBus = 0D
		m_Credit = 0D
		m_Actual = 0D
		' The serial range is cleared to 0 through 0, which is indistinguishable from a range
		' explicitly set to 0.
		m_SerialFirst = 0
		m_SerialLast = 0
		m_R16SlipsMM = 0
		m_Taxable = 0D
		m_COSTBaseAdjustment = 0D
		' Last field reset. The identifier field is absent from this list on purpose in the code
		' as written, so it survives the call.
		m_ToBePrinted = False
	End Sub
End Class
