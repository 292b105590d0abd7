''' <summary>
''' Holds one summary record as plain values: two identifiers, options, a slip count, contact and
''' certifier details, a tax year and a set of Decimal amounts. Each property reads or writes its
''' backing field directly, with no checks or conversion. Everything beyond this storage is
''' inherited from Crud. InitFields resets every field except the ID to an empty string, zero, False
''' or 1 January 1900. Until it runs, the String fields hold Nothing and the date holds Date's
''' default, so callers that expect empty strings should call it first.
''' </summary>
Public Class T4RSP_Summary_Fields : Inherits Crud

	Private m_CompanyNumber As String
	Private m_Overrides As String
	''' <summary>
	''' InitFields never touches this field, so an instance that is reset keeps whatever identifier
	''' it had before.
	''' </summary>
	Private m_T4RSPSUM_ID As Integer
	Private m_NeedTotals As Boolean
	Private m_InitRecordMethod As String
	Private m_Slips As Integer
	Private m_ContactFirst As String
	Private m_ContactLast As String
	Private m_ContactNameToPrint As String
	Private m_ContactPhone As String
	Private m_ContactPhoneAreaCode As String
	Private m_ContactPhoneExt As String
	Private m_CertName As String
	Private m_CertPosn As String
	''' <summary>
	''' The only Date field. Its reset value in InitFields differs from the value a newly created
	''' instance holds.
	''' </summary>
	Private m_CertDate As Date
	Private m_Year As Integer
	''' <summary>
	''' This field and the other amount fields through m_Enclosed, plus m_TaxPaid, are Decimal.
	''' Adding or subtracting them keeps exact cents with no binary rounding: 0.1 + 0.2 gives
	''' exactly 0.3, where Double would give 0.30000000000000004.
	''' </summary>
	Private m_Annuity As Decimal
	Private m_RefundPremiums As Decimal
	Private m_RefundExcess As Decimal
	Private m_Commutation As Decimal
	Private m_LLPWithdrawal As Decimal
	Private m_Deregistration As Decimal
	Private m_OtherIncome As Decimal
	Private m_IncomeTax As Decimal
	Private m_Death As Decimal
	Private m_HBPWithdrawal As Decimal
	Private m_Transfers As Decimal
	Private m_Remittances As Decimal
	''' <summary>
	''' Stored exactly as given, like m_Overpayment and m_Balance. No member here derives it from
	''' the other amounts, so whatever code changes those amounts must set this field itself to keep
	''' them consistent.
	''' </summary>
	Private m_Difference As Decimal
	Private m_Overpayment As Decimal
	Private m_Balance As Decimal
	Private m_Enclosed As Decimal
	Private m_TSOCode As String
	Private m_TaxCentre As String
	Private m_TaxPaid As Decimal

	''' <summary>
	''' This setter and every one below store the incoming value unchanged. Nothing, empty strings,
	''' negative amounts or a year of 0 are all accepted.
	''' </summary>
	Public Property CompanyNumber() As String
		Get
			Return Me.m_CompanyNumber
		End Get
		Set(ByVal value As String)
			Me.m_CompanyNumber = value
		End Set
	End Property

	Public Property _Overrides() As String
		Get
			Return Me.m_Overrides
		End Get
		Set(ByVal value As String)
			Me.m_Overrides = value
		End Set
	End Property

	Public Property T4RSPSUM_ID() As Integer
		Get
			Return Me.m_T4RSPSUM_ID
		End Get
		Set(ByVal value As Integer)
			Me.m_T4RSPSUM_ID = value
		End Set
	End Property

	Public Property _NeedTotals() As Boolean
		Get
			Return Me.m_NeedTotals
		End Get
		Set(ByVal value As Boolean)
			Me.m_NeedTotals = value
		End Set
	End Property

	Public Property _InitRecordMethod() As String
		Get
			Return Me.m_InitRecordMethod
		End Get
		Set(ByVal value As String)
			Me.m_InitRecordMethod = value
		End Set
	End Property

	''' <summary>
	''' An Integer count with no lower bound enforced, so a negative value is stored as given.
	''' </summary>
	Public Property _Slips() As Integer
		Get
			Return Me.m_Slips
		End Get
		Set(ByVal value As Integer)
			Me.m_Slips = value
		End Set
	End Property

	Public Property _ContactFirst() As String
		Get
			Return Me.m_ContactFirst
		End Get
		Set(ByVal value As String)
			Me.m_ContactFirst = value
		End Set
	End Property

	Public Property _ContactLast() As String
		Get
			Return Me.m_ContactLast
		End Get
		Set(ByVal value As String)
			Me.m_ContactLast = value
		End Set
	End Property

	Public Property _ContactNameToPrint() As String
		Get
			Return Me.m_ContactNameToPrint
		End Get
		Set(ByVal value As String)
			Me.m_ContactNameToPrint = value
		End Set
	End Property

	Public Property _ContactPhone() As String
		Get
			Return Me.m_ContactPhone
		End Get
		Set(ByVal value As String)
			Me.m_ContactPhone = value
		End Set
	End Property

	Public Property _ContactPhoneAreaCode() As String
		Get
			Return Me.m_ContactPhoneAreaCode
		End Get
		Set(ByVal value As String)
			Me.m_ContactPhoneAreaCode = value
		End Set
	End Property

	Public Property _ContactPhoneExt() As String
		Get
			Return Me.m_ContactPhoneExt
		End Get
		Set(ByVal value As String)
			Me.m_ContactPhoneExt = value
		End Set
	End Property

	Public Property _CertName() As String
		Get
			Return Me.m_CertName
		End Get
		Set(ByVal value As String)
			Me.m_CertName = value
		End Set
	End Property

	Public Property _CertPosn() As String
		Get
			Return Me.m_CertPosn
		End Get
		Set(ByVal value As String)
			Me.m_CertPosn = value
		End Set
	End Property

	''' <summary>
	''' Reads back whatever DateSerial or the caller stored, including the time part if the caller
	''' supplied one.
	''' </summary>
	Public Property _CertDate() As Date
		Get
			Return Me.m_CertDate
		End Get
		Set(ByVal value As Date)
			Me.m_CertDate = value
		End Set
	End Property

	''' <summary>
	''' A plain Integer with no range check. After InitFields it reads 0 until a caller sets it.
	''' </summary>
	Public Property _Year() As Integer
		Get
			Return Me.m_Year
		End Get
		Set(ByVal value As Integer)
			Me.m_Year = value
		End Set
	End Property

	Public Property _Annuity() As Decimal
		Get
			Return Me.m_Annuity
		End Get
		Set(ByVal value As Decimal)
			Me.m_Annuity = value
		End Set
	End Property

	Public Property _RefundPremiums() As Decimal
		Get
			Return Me.m_RefundPremiums
		End Get
		Set(ByVal value As Decimal)
			Me.m_RefundPremiums = value
		End Set
	End Property

	Public Property _RefundExcess() As Decimal
		Get
			Return Me.m_RefundExcess
		End Get
		Set(ByVal value As Decimal)
			Me.m_RefundExcess = value
		End Set
	End Property

	Public Property _Commutation() As Decimal
		Get
			Return Me.m_Commutation
		End Get
		Set(ByVal value As Decimal)
			Me.m_Commutation = value
		End Set
	End Property

	Public Property _LLPWithdrawal() As Decimal
		Get
			Return Me.m_LLPWithdrawal
		End Get
		Set(ByVal value As Decimal)
			Me.m_LLPWithdrawal = value
		End Set
	End Property

	Public Property _Deregistration() As Decimal
		Get
			Return Me.m_Deregistration
		End Get
		Set(ByVal value As Decimal)
			Me.m_Deregistration = value
		End Set
	End Property

	Public Property _OtherIncome() As Decimal
		Get
			Return Me.m_OtherIncome
		End Get
		Set(ByVal value As Decimal)
			Me.m_OtherIncome = value
		End Set
	End Property

	Public Property _IncomeTax() As Decimal
		Get
			Return Me.m_IncomeTax
		End Get
		Set(ByVal value As Decimal)
			Me.m_IncomeTax = value
		End Set
	End Property

	Public Property _Death() As Decimal
		Get
			Return Me.m_Death
		End Get
		Set(ByVal value As Decimal)
			Me.m_Death = value
		End Set
	End Property

	Public Property _HBPWithdrawal() As Decimal
		Get
			Return Me.m_HBPWithdrawal
		End Get
		Set(ByVal value As Decimal)
			Me.m_HBPWithdrawal = value
		End Set
	End Property

	Public Property _Transfers() As Decimal
		Get
			Return Me.m_Transfers
		End Get
		Set(ByVal value As Decimal)
			Me.m_Transfers = value
		End Set
	End Property

	Public Property _Remittances() As Decimal
		Get
			Return Me.m_Remittances
		End Get
		Set(ByVal value As Decimal)
			Me.m_Remittances = value
		End Set
	End Property

	Public Property _Difference() As Decimal
		Get
			Return Me.m_Difference
		End Get
		Set(ByVal value As Decimal)
			Me.m_Difference = value
		End Set
	End Property

	Public Property _Overpayment() As Decimal
		Get
			Return Me.m_Overpayment
		End Get
		Set(ByVal value As Decimal)
			Me.m_Overpayment = value
		End Set
	End Property

	Public Property _Balance() As Decimal
		Get
			Return Me.m_Balance
		End Get
		Set(ByVal value As Decimal)
			Me.m_Balance = value
		End Set
	End Property

	Public Property _Enclosed() As Decimal
		Get
			Return Me.m_Enclosed
		End Get
		Set(ByVal value As Decimal)
			Me.m_Enclosed = value
		End Set
	End Property

	Public Property _TSOCode() As String
		Get
			Return Me.m_TSOCode
		End Get
		Set(ByVal value As String)
			Me.m_TSOCode = value
		End Set
	End Property

	Public Property _TaxCentre() As String
		Get
			Return Me.m_TaxCentre
		End Get
		Set(ByVal value As String)
			Me.m_TaxCentre = value
		End Set
	End Property

	Public Property _TaxPaid() As Decimal
		Get
			Return Me.m_TaxPaid
		End Get
		Set(ByVal value As Decimal)
			Me.m_TaxPaid = value
		End Set
	End Property

	''' <summary>
	''' Friend, so only code in the same assembly can call it. Every value assigned is a literal, so
	''' calling it again always produces the same state, apart from the untouched ID.
	''' </summary>
	Friend Sub InitFields()
		' Strings are reset to empty rather than Nothing, so calling String members such as Length
		' or Trim on these fields afterwards does not throw.
		m_CompanyNumber = ""
		m_Overrides = ""
		' Clearing this Boolean is the only non-string, non-numeric reset apart from the date.
		m_NeedTotals = False
		m_InitRecordMethod = ""
		m_Slips = 0
		m_ContactFirst = ""
		m_ContactLast = ""
		m_ContactNameToPrint = ""
		m_ContactPhone = ""
		m_ContactPhoneAreaCode = ""
		m_ContactPhoneExt = ""
		m_CertName = ""
		m_CertPosn = ""
		' Before the first call, this field holds Date's default of 1 January of year 1. After the
		' call, it holds midnight on 1 January 1900, so a reset instance and a never-reset one
		' differ here.
		m_CertDate = DateSerial(1900,1,1)
		m_Year = 0
		' The Integer literal 0 widens to Decimal zero, so each amount compares equal to
		' Decimal.Zero after the reset.
		m_Annuity = 0
		m_RefundPremiums = 0
		m_RefundExcess = 0
		m_Commutation = 0
		m_LLPWithdrawal = 0
		m_Deregistration = 0
		m_OtherIncome = 0
		m_IncomeTax = 0
		m_Death = 0
		m_HBPWithdrawal = 0
		m_Transfers = 0
		m_Remittances = 0
		m_Difference = 0
		m_Overpayment = 0
		m_Balance = 0
		m_Enclosed = 0
		m_TSOCode = ""
		m_TaxCentre = ""
		' This is the last amount reset. It is listed after the two string codes, so reordering
		' fields does not change the result as long as each one is still assigned.
		m_TaxPaid = 0
	End Sub

End Class
