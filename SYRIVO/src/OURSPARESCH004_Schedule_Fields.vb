' Keeps one OURSPARESCH004 row in memory. Each value lives in a private m_ field and is read and
' written only through its matching public property, whose Get and Set pass the value through
' unchanged. Apart from the properties, the only logic is InitFields, which returns every field
' except the ID to a blank state so an instance can be reused. Because InitFields is Friend, only
' code in the same assembly can call it.
Imports DT

''' <summary>
''' Field holder for one OURSPARESCH004 row. All properties except CompanyNumber and
''' OURSPARESCH004_ID carry a leading underscore; the row column behind _Issuer is named Issuer.
''' </summary>
Public Class OURSPARESCH004_Schedule_Fields
	Inherits Crud


	''' <summary>
	''' Until InitFields runs, this and the other String fields hold Nothing, the Visual Basic
	''' default, not "".
	''' </summary>
	Private m_CompanyNumber As String
	Private m_Overrides As String
	''' <summary>
	''' Passed as the Double slipId of MaintainPicklistEvent; Integer to Double widening is exact.
	''' </summary>
	Private m_OURSPARESCH004_ID As Integer
	''' <summary>
	''' Defaults to False and InitFields sets it back to False, so a new instance and a reset
	''' instance agree here.
	''' </summary>
	Private m_NeedTotals As Boolean
	Private m_InitRecordMethod As String
	''' <summary>
	''' The amounts are Decimal, so cents add exactly: 0.10 + 0.20 gives 0.30.
	''' </summary>
	Private m_Payments As Decimal
	Private m_Issuer As String
	''' <summary>
	''' This field and m_Actual are separate backing fields, so setting _Actual_E never changes
	''' _Actual or the reverse.
	''' </summary>
	Private m_Actual_E As Decimal
	Private m_Actual As Decimal
	Private m_OtherIncome As Decimal
	Private m_CapitalGains As Decimal
	Private m_LumpSumPension As Decimal
	Private m_Pension60_e As Decimal
	Private m_Insurance As Decimal
	Private m_XII As Decimal
	Private m_ForeignBusIncome As Decimal
	Private m_ForeignBusIncomeTaxPaid As Decimal
	Private m_ForeignBusIncomeCountry As String
	Private m_ForeignNonBusIncome As Decimal
	Private m_ForeignNonBusIncomeCountry As String
	Private m_ForeignNonBusIncomeTaxPaid As Decimal


	''' <summary>
	''' The setter stores whatever it is given, including Nothing or an untrimmed string, with no
	''' checks.
	''' </summary>
	Public Property CompanyNumber As String
		Get
			Return m_CompanyNumber
		End Get
		Set(ByVal value As String)
			m_CompanyNumber = value
		End Set
	End Property


	Public Property _Overrides As String
		Get
			Return m_Overrides
		End Get
		Set(ByVal value As String)
			m_Overrides = value
		End Set
	End Property


	''' <summary>
	''' Since InitFields leaves this value alone, a reset instance still points at the same row.
	''' </summary>
	Public Property OURSPARESCH004_ID As Integer
		Get
			Return m_OURSPARESCH004_ID
		End Get
		Set(ByVal value As Integer)
			m_OURSPARESCH004_ID = value
		End Set
	End Property


	Public Property _NeedTotals As Boolean
		Get
			Return m_NeedTotals
		End Get
		Set(ByVal value As Boolean)
			m_NeedTotals = value
		End Set
	End Property


	Public Property _InitRecordMethod As String
		Get
			Return m_InitRecordMethod
		End Get
		Set(ByVal value As String)
			m_InitRecordMethod = value
		End Set
	End Property


	''' <summary>
	''' No rounding happens on the way in. Decimal keeps the scale it was given, so storing 1.50
	''' reads back as 1.50 and formats as "1.50", not "1.5".
	''' </summary>
	Public Property _Payments As Decimal
		Get
			Return m_Payments
		End Get
		Set(ByVal value As Decimal)
			m_Payments = value
		End Set
	End Property


	''' <summary>
	''' This setter keeps "" and Nothing as distinct values, because nothing converts one to the
	''' other.
	''' </summary>
	Public Property _Issuer As String
		Get
			Return m_Issuer
		End Get
		Set(ByVal value As String)
			m_Issuer = value
		End Set
	End Property


	Public Property _Actual_E As Decimal
		Get
			Return m_Actual_E
		End Get
		Set(ByVal value As Decimal)
			m_Actual_E = value
		End Set
	End Property


	Public Property _Actual As Decimal
		Get
			Return m_Actual
		End Get
		Set(ByVal value As Decimal)
			m_Actual = value
		End Set
	End Property


	Public Property _OtherIncome As Decimal
		Get
			Return m_OtherIncome
		End Get
		Set(ByVal value As Decimal)
			m_OtherIncome = value
		End Set
	End Property


	Public Property _CapitalGains As Decimal
		Get
			Return m_CapitalGains
		End Get
		Set(ByVal value As Decimal)
			m_CapitalGains = value
		End Set
	End Property


	Public Property _LumpSumPension As Decimal
		Get
			Return m_LumpSumPension
		End Get
		Set(ByVal value As Decimal)
			m_LumpSumPension = value
		End Set
	End Property


	Public Property _Pension60_e As Decimal
		Get
			Return m_Pension60_e
		End Get
		Set(ByVal value As Decimal)
			m_Pension60_e = value
		End Set
	End Property


	Public Property _Insurance As Decimal
		Get
			Return m_Insurance
		End Get
		Set(ByVal value As Decimal)
			m_Insurance = value
		End Set
	End Property


	''' <summary>
	''' Like every Decimal property here, it starts at 0 on a new instance and returns to 0 after
	''' InitFields.
	''' </summary>
	Public Property _XII As Decimal
		Get
			Return m_XII
		End Get
		Set(ByVal value As Decimal)
			m_XII = value
		End Set
	End Property


	Public Property _ForeignBusIncome As Decimal
		Get
			Return m_ForeignBusIncome
		End Get
		Set(ByVal value As Decimal)
			m_ForeignBusIncome = value
		End Set
	End Property


	Public Property _ForeignBusIncomeTaxPaid As Decimal
		Get
			Return m_ForeignBusIncomeTaxPaid
		End Get
		Set(ByVal value As Decimal)
			m_ForeignBusIncomeTaxPaid = value
		End Set
	End Property


	''' <summary>
	''' The country is kept as a free string, separate from the amount and tax fields of the same
	''' income.
	''' </summary>
	Public Property _ForeignBusIncomeCountry As String
		Get
			Return m_ForeignBusIncomeCountry
		End Get
		Set(ByVal value As String)
			m_ForeignBusIncomeCountry = value
		End Set
	End Property


	Public Property _ForeignNonBusIncome As Decimal
		Get
			Return m_ForeignNonBusIncome
		End Get
		Set(ByVal value As Decimal)
			m_ForeignNonBusIncome = value
		End Set
	End Property


	Public Property _ForeignNonBusIncomeCountry As String
		Get
			Return m_ForeignNonBusIncomeCountry
		End Get
		Set(ByVal value As String)
			m_ForeignNonBusIncomeCountry = value
		End Set
	End Property


	''' <summary>
	''' This is the last of the foreign non-business fields and follows the same pass-through
	''' pattern as the others.
	''' </summary>
	Public Property _ForeignNonBusIncomeTaxPaid As Decimal
		Get
			Return m_ForeignNonBusIncomeTaxPaid
		End Get
		Set(ByVal value As Decimal)
			m_ForeignNonBusIncomeTaxPaid = value
		End Set
	End Property


	''' <summary>
	''' Resets every field except OURSPARESCH004_ID, which keeps its value. Strings become "" rather
	''' than Nothing, so Trim calls on them do not fail.
	''' </summary>
	Friend Sub InitFields()


		' Callers must set the company again afterwards, as InitFieldsDef does.
		m_CompanyNumber = ""
		' An Integer 0 assigned to a Decimal, as on the following amount lines, widens exactly to
		' 0D.
		m_Overrides = ""
		m_NeedTotals = False
		m_InitRecordMethod = ""
		m_Payments = 0
		' An empty issuer makes blankform report the slip as blank.
		m_Issuer = ""
		m_Actual_E = 0
		m_Actual = 0
		m_OtherIncome = 0
		m_CapitalGains = 0
		m_LumpSumPension = 0
		m_Pension60_e = 0
		m_Insurance = 0
		m_XII = 0
		m_ForeignBusIncome = 0
		m_ForeignBusIncomeTaxPaid = 0
		' Both country fields are reset to "" along with the other strings, so after a reset no
		' String field here holds Nothing.
		m_ForeignBusIncomeCountry = ""
		m_ForeignNonBusIncome = 0
		m_ForeignNonBusIncomeCountry = ""
		' Ends the reset. m_OURSPARESCH004_ID has no reset line, which is why it keeps its value.
		m_ForeignNonBusIncomeTaxPaid = 0

	End Sub

End Class
