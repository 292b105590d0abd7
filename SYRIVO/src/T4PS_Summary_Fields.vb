''' <summary>
''' Holds one record's values in private fields, each exposed through a public property that stores
''' and returns its value unchanged, with no validation, trimming or conversion. The class inherits
''' from Crud, and this code adds no behaviour beyond storage and a reset. InitFields restores the
''' fields to fixed defaults: empty strings, zero numbers, False, and 1 January 1900 for the date.
''' It leaves the integer identifier untouched, so a record keeps its identity across a reset. Until
''' InitFields runs, the fields hold language defaults instead, so the String fields are Nothing.
''' </summary>
Public Class T4PS_Summary_Fields
	Inherits Crud

	Private m_CompanyNumber As String
	Private m_Overrides As String
	''' <summary>
	''' InitFields never assigns this field, so after a reset an identifier of 42 is still 42. Only
	''' the T4PSSUM_ID setter or code outside this class changes it.
	''' </summary>
	Private m_T4PSSUM_ID As Integer
	''' <summary>
	''' Only stored here; nothing in this class reads the flag or computes any totals from it.
	''' </summary>
	Private m_NeedTotals As Boolean
	Private m_Year As Integer
	Private m_NameOfPlan As String
	Private m_ContactFirst As String
	Private m_ContactLast As String
	Private m_ContactNameToPrint As String
	Private m_ContactPhone As String
	Private m_ContactPhoneAreaCode As String
	Private m_ContactPhoneExt As String
	Private m_CertName As String
	Private m_CertPosn As String
	''' <summary>
	''' Before InitFields runs this holds the Date default of 1 January 0001, and afterwards it
	''' holds 1 January 1900.
	''' </summary>
	Private m_CertDate As Date
	Private m_SegmentForms As Integer
	Private m_Slips As Integer
	''' <summary>
	''' Decimal keeps base-10 amounts exact, so 0.10 plus 0.20 is exactly 0.30 with no binary
	''' rounding.
	''' </summary>
	Private m_Actual As Decimal
	Private m_Actual_E As Decimal
	Private m_CapGains As Decimal
	Private m_Other As Decimal
	Private m_Forfeited As Decimal
	Private m_ForeignIncome As Decimal
	Private m_ForeignCapGains As Decimal
	Private m_ForeignTax As Decimal
	Private m_InitRecordMethod As String

	''' <summary>
	''' Every property below follows this pattern: any value, including Nothing or a negative
	''' number, is stored as given.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return m_CompanyNumber
		End Get
		Set
			m_CompanyNumber = Value
		End Set
	End Property

	Public Property _Overrides() As String
		Get
			Return m_Overrides
		End Get
		Set
			m_Overrides = Value
		End Set
	End Property

	Public Property T4PSSUM_ID() As Integer
		Get
			Return m_T4PSSUM_ID
		End Get
		Set
			m_T4PSSUM_ID = Value
		End Set
	End Property

	Public Property _NeedTotals() As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set
			m_NeedTotals = Value
		End Set
	End Property

	''' <summary>
	''' Accepts any Integer; no range is enforced, and after InitFields it reads 0.
	''' </summary>
	Public Property _Year() As Integer
		Get
			Return m_Year
		End Get
		Set
			m_Year = Value
		End Set
	End Property

	Public Property _NameOfPlan() As String
		Get
			Return m_NameOfPlan
		End Get
		Set
			m_NameOfPlan = Value
		End Set
	End Property

	Public Property _ContactFirst() As String
		Get
			Return m_ContactFirst
		End Get
		Set
			m_ContactFirst = Value
		End Set
	End Property

	Public Property _ContactLast() As String
		Get
			Return m_ContactLast
		End Get
		Set
			m_ContactLast = Value
		End Set
	End Property

	Public Property _ContactNameToPrint() As String
		Get
			Return m_ContactNameToPrint
		End Get
		Set
			m_ContactNameToPrint = Value
		End Set
	End Property

	Public Property _ContactPhone() As String
		Get
			Return m_ContactPhone
		End Get
		Set
			m_ContactPhone = Value
		End Set
	End Property

	Public Property _ContactPhoneAreaCode() As String
		Get
			Return m_ContactPhoneAreaCode
		End Get
		Set
			m_ContactPhoneAreaCode = Value
		End Set
	End Property

	Public Property _ContactPhoneExt() As String
		Get
			Return m_ContactPhoneExt
		End Get
		Set
			m_ContactPhoneExt = Value
		End Set
	End Property

	Public Property _CertName() As String
		Get
			Return m_CertName
		End Get
		Set
			m_CertName = Value
		End Set
	End Property

	Public Property _CertPosn() As String
		Get
			Return m_CertPosn
		End Get
		Set
			m_CertPosn = Value
		End Set
	End Property

	Public Property _CertDate() As Date
		Get
			Return m_CertDate
		End Get
		Set
			m_CertDate = Value
		End Set
	End Property

	Public Property _SegmentForms() As Integer
		Get
			Return m_SegmentForms
		End Get
		Set
			m_SegmentForms = Value
		End Set
	End Property

	Public Property _Slips() As Integer
		Get
			Return m_Slips
		End Get
		Set
			m_Slips = Value
		End Set
	End Property

	Public Property _Actual() As Decimal
		Get
			Return m_Actual
		End Get
		Set
			m_Actual = Value
		End Set
	End Property

	Public Property _Actual_E() As Decimal
		Get
			Return m_Actual_E
		End Get
		Set
			m_Actual_E = Value
		End Set
	End Property

	Public Property _CapGains() As Decimal
		Get
			Return m_CapGains
		End Get
		Set
			m_CapGains = Value
		End Set
	End Property

	Public Property _Other() As Decimal
		Get
			Return m_Other
		End Get
		Set
			m_Other = Value
		End Set
	End Property

	Public Property _Forfeited() As Decimal
		Get
			Return m_Forfeited
		End Get
		Set
			m_Forfeited = Value
		End Set
	End Property

	Public Property _ForeignIncome() As Decimal
		Get
			Return m_ForeignIncome
		End Get
		Set
			m_ForeignIncome = Value
		End Set
	End Property

	Public Property _ForeignCapGains() As Decimal
		Get
			Return m_ForeignCapGains
		End Get
		Set
			m_ForeignCapGains = Value
		End Set
	End Property

	Public Property _ForeignTax() As Decimal
		Get
			Return m_ForeignTax
		End Get
		Set
			m_ForeignTax = Value
		End Set
	End Property

	Public Property _InitRecordMethod() As String
		Get
			Return m_InitRecordMethod
		End Get
		Set
			m_InitRecordMethod = Value
		End Set
	End Property

	''' <summary>
	''' Friend, so only code in the same assembly can call it. Running it twice leaves the same
	''' state as running it once, because each assignment is a fixed constant.
	''' </summary>
	Friend Sub InitFields()
		m_CompanyNumber = ""
		m_Overrides = ""
		m_NeedTotals = False
		m_Year = 0
		m_NameOfPlan = ""
		m_ContactFirst = ""
		m_ContactLast = ""
		m_ContactNameToPrint = ""
		m_ContactPhone = ""
		m_ContactPhoneAreaCode = ""
		m_ContactPhoneExt = ""
		m_CertName = ""
		m_CertPosn = ""
		' DateSerial builds 1 January 1900, which differs from the Date default. A cleared record
		' can therefore be told apart from one never passed through InitFields.
		m_CertDate = DateSerial(1900, 1, 1)
		m_SegmentForms = 0
		m_Slips = 0
		m_Actual = 0D
		m_Actual_E = 0D
		m_CapGains = 0D
		m_Other = 0D
		m_Forfeited = 0D
		m_ForeignIncome = 0D
		m_ForeignCapGains = 0D
		m_ForeignTax = 0D
		' Like the other strings, this becomes an empty string rather than Nothing, so callers can
		' read its Length without a null check.
		m_InitRecordMethod = ""
	End Sub

End Class
