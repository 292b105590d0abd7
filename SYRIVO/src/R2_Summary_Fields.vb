' Holds one summary record in memory as private fields behind plain read/write properties, on top
' of the inherited Crud type. The values cover an integer key, a company number, a year, several
' slip counts, a first and last serial, a group of Decimal amounts, and certification and contact
' text with a date. Getters and setters only copy values in and out. InitFields is the one method
' here that puts every field except the key back to a known default, so an instance can be reset
' before it is filled again. With Option Strict Off, narrowing assignments compile and are
' converted at run time.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System
Public Class R2_Summary_Fields
	Inherits Crud
	Private m_R2Sum_ID As Integer ' PK field
	Private m_CompanyNumber As String
	Private m_NeedTotals As Boolean
	Private m_OverRides As String
	Private m_Year As Integer
	Private m_Slips As Integer
	Private m_R2SlipsMM As Integer
	Private m_R2SlipsInternet As Integer
	''' <summary>
	''' m_SerialFirst and m_SerialLast are stored independently, and nothing in this class checks
	''' that the first is not greater than the last.
	''' </summary>
	Private m_SerialFirst As Integer
	Private m_SerialLast As Integer
	''' <summary>
	''' The amounts use Decimal, which stores base-10 values exactly, so sums such as 0.10 + 0.20
	''' give 0.30 with no binary rounding error.
	''' </summary>
	Private m_Annuity As Decimal
	Private m_Benefit As Decimal
	Private m_OtherPayment As Decimal
	Private m_RefundRRSPSpouse As Decimal
	Private m_DeathBenefit As Decimal
	Private m_RefundRRSPundeducted As Decimal
	Private m_Revocation As Decimal
	Private m_OtherIncome As Decimal
	Private m_Deduction As Decimal
	Private m_Tax As Decimal
	Private m_IncomeAfterDeath As Decimal
	Private m_LifelongLearning As Decimal
	Private m_TaxPaidAmount As Decimal
	Private m_HomeBuyer As Decimal
	Private m_CertTitle As String
	''' <summary>
	''' Date is a value type and cannot be null here, so InitFields gives it a fixed default date
	''' instead.
	''' </summary>
	Private m_CertDate As Date
	Private m_CertPhoneAreaCode As String
	Private m_CertPhone As String
	Private m_ContactNameToPrint As String
	Private m_InitRecordMethod As String
	Private m_R2SlipsPaper As Integer
	Private m_MagXmitterNoRL As String
	Private m_SlipsFiledBy As String


	''' <summary>
	''' Only the key property has a name without the underscore prefix. InitFields never writes
	''' m_R2Sum_ID, so a reset keeps the instance's key.
	''' </summary>
	Public Property R2Sum_ID() As Integer
		Get
			R2Sum_ID = m_R2Sum_ID
		End Get
		Set(ByVal Value As Integer)
			m_R2Sum_ID = Value
		End Set
	End Property

	Public Property CompanyNumber() As String
		Get
			CompanyNumber = m_CompanyNumber
		End Get
		Set(ByVal Value As String)
			m_CompanyNumber = Value
		End Set
	End Property

	''' <summary>
	''' Like every underscore-prefixed property below, the getter returns the backing field and the
	''' setter stores the value with no validation or conversion.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			_NeedTotals = m_NeedTotals
		End Get
		Set(ByVal Value As Boolean)
			m_NeedTotals = Value
		End Set
	End Property

	Public Property _OverRides() As String
		Get
			_OverRides = m_OverRides
		End Get
		Set(ByVal Value As String)
			m_OverRides = Value
		End Set
	End Property

	Public Property _Year() As Integer
		Get
			_Year = m_Year
		End Get
		Set(ByVal Value As Integer)
			m_Year = Value
		End Set
	End Property

	''' <summary>
	''' _Slips is kept apart from the per-channel counts. For example, setting _R2SlipsMM to 3,
	''' _R2SlipsInternet to 2 and _R2SlipsPaper to 1 leaves _Slips at whatever it was last set to,
	''' because no code here sums them.
	''' </summary>
	Public Property _Slips() As Integer
		Get
			_Slips = m_Slips
		End Get
		Set(ByVal Value As Integer)
			m_Slips = Value
		End Set
	End Property

	Public Property _R2SlipsMM() As Integer
		Get
			_R2SlipsMM = m_R2SlipsMM
		End Get
		Set(ByVal Value As Integer)
			m_R2SlipsMM = Value
		End Set
	End Property

	Public Property _R2SlipsInternet() As Integer
		Get
			_R2SlipsInternet = m_R2SlipsInternet
		End Get
		Set(ByVal Value As Integer)
			m_R2SlipsInternet = Value
		End Set
	End Property

	Public Property _SerialFirst() As Integer
		Get
			_SerialFirst = m_SerialFirst
		End Get
		Set(ByVal Value As Integer)
			m_SerialFirst = Value
		End Set
	End Property

	Public Property _SerialLast() As Integer
		Get
			_SerialLast = m_SerialLast
		End Get
		Set(ByVal Value As Integer)
			m_SerialLast = Value
		End Set
	End Property

	''' <summary>
	''' Amount setters accept any Decimal as given, including negative values and zero.
	''' </summary>
	Public Property _Annuity() As Decimal
		Get
			_Annuity = m_Annuity
		End Get
		Set(ByVal Value As Decimal)
			m_Annuity = Value
		End Set
	End Property

	Public Property _Benefit() As Decimal
		Get
			_Benefit = m_Benefit
		End Get
		Set(ByVal Value As Decimal)
			m_Benefit = Value
		End Set
	End Property

	Public Property _OtherPayment() As Decimal
		Get
			_OtherPayment = m_OtherPayment
		End Get
		Set(ByVal Value As Decimal)
			m_OtherPayment = Value
		End Set
	End Property

	Public Property _RefundRRSPSpouse() As Decimal
		Get
			_RefundRRSPSpouse = m_RefundRRSPSpouse
		End Get
		Set(ByVal Value As Decimal)
			m_RefundRRSPSpouse = Value
		End Set
	End Property

	Public Property _DeathBenefit() As Decimal
		Get
			_DeathBenefit = m_DeathBenefit
		End Get
		Set(ByVal Value As Decimal)
			m_DeathBenefit = Value
		End Set
	End Property

	Public Property _RefundRRSPundeducted() As Decimal
		Get
			_RefundRRSPundeducted = m_RefundRRSPundeducted
		End Get
		Set(ByVal Value As Decimal)
			m_RefundRRSPundeducted = Value
		End Set
	End Property

	Public Property _Revocation() As Decimal
		Get
			_Revocation = m_Revocation
		End Get
		Set(ByVal Value As Decimal)
			m_Revocation = Value
		End Set
	End Property

	Public Property _OtherIncome() As Decimal
		Get
			_OtherIncome = m_OtherIncome
		End Get
		Set(ByVal Value As Decimal)
			m_OtherIncome = Value
		End Set
	End Property

	Public Property _Deduction() As Decimal
		Get
			_Deduction = m_Deduction
		End Get
		Set(ByVal Value As Decimal)
			m_Deduction = Value
		End Set
	End Property

	Public Property _Tax() As Decimal
		Get
			_Tax = m_Tax
		End Get
		Set(ByVal Value As Decimal)
			m_Tax = Value
		End Set
	End Property

	Public Property _IncomeAfterDeath() As Decimal
		Get
			_IncomeAfterDeath = m_IncomeAfterDeath
		End Get
		Set(ByVal Value As Decimal)
			m_IncomeAfterDeath = Value
		End Set
	End Property

	Public Property _LifelongLearning() As Decimal
		Get
			_LifelongLearning = m_LifelongLearning
		End Get
		Set(ByVal Value As Decimal)
			m_LifelongLearning = Value
		End Set
	End Property

	Public Property _TaxPaidAmount() As Decimal
		Get
			_TaxPaidAmount = m_TaxPaidAmount
		End Get
		Set(ByVal Value As Decimal)
			m_TaxPaidAmount = Value
		End Set
	End Property

	Public Property _HomeBuyer() As Decimal
		Get
			_HomeBuyer = m_HomeBuyer
		End Get
		Set(ByVal Value As Decimal)
			m_HomeBuyer = Value
		End Set
	End Property

	Public Property _CertTitle() As String
		Get
			_CertTitle = m_CertTitle
		End Get
		Set(ByVal Value As String)
			m_CertTitle = Value
		End Set
	End Property

	''' <summary>
	''' After InitFields and before any set, this returns 1 January 1900.
	''' </summary>
	Public Property _CertDate() As Date
		Get
			_CertDate = m_CertDate
		End Get
		Set(ByVal Value As Date)
			m_CertDate = Value
		End Set
	End Property

	Public Property _CertPhoneAreaCode() As String
		Get
			_CertPhoneAreaCode = m_CertPhoneAreaCode
		End Get
		Set(ByVal Value As String)
			m_CertPhoneAreaCode = Value
		End Set
	End Property

	Public Property _CertPhone() As String
		Get
			_CertPhone = m_CertPhone
		End Get
		Set(ByVal Value As String)
			m_CertPhone = Value
		End Set
	End Property

	Public Property _ContactNameToPrint() As String
		Get
			_ContactNameToPrint = m_ContactNameToPrint
		End Get
		Set(ByVal Value As String)
			m_ContactNameToPrint = Value
		End Set
	End Property

	Public Property _InitRecordMethod() As String
		Get
			_InitRecordMethod = m_InitRecordMethod
		End Get
		Set(ByVal Value As String)
			m_InitRecordMethod = Value
		End Set
	End Property

	''' <summary>
	''' This is a third per-channel count next to _R2SlipsMM and _R2SlipsInternet, and like them it
	''' returns 0 after InitFields.
	''' </summary>
	Public Property _R2SlipsPaper() As Integer
		Get
			_R2SlipsPaper = m_R2SlipsPaper
		End Get
		Set(ByVal Value As Integer)
			m_R2SlipsPaper = Value
		End Set
	End Property

	Public Property _MagXmitterNoRL() As String
		Get
			_MagXmitterNoRL = m_MagXmitterNoRL
		End Get
		Set(ByVal Value As String)
			m_MagXmitterNoRL = Value
		End Set
	End Property

	Public Property _SlipsFiledBy() As String
		Get
			_SlipsFiledBy = m_SlipsFiledBy
		End Get
		Set(ByVal Value As String)
			m_SlipsFiledBy = Value
		End Set
	End Property

	''' <summary>
	''' Friend limits callers to the same assembly. Each line assigns a constant and none reads
	''' another field, so the order of the assignments has no effect on the result.
	''' </summary>
	Friend Sub InitFields()
		m_CompanyNumber = ""
		' Boolean flag cleared to False so a reset instance starts with it off.
		m_NeedTotals = False
		m_OverRides = ""
		' The year resets to 0, as do all counts and serials below.
		m_Year = 0
		m_Slips = 0
		m_R2SlipsMM = 0
		m_R2SlipsInternet = 0
		m_SerialFirst = 0
		m_SerialLast = 0
		' The integer literal 0 widens to Decimal 0 without loss, so each amount resets to exact
		' zero.
		m_Annuity = 0
		m_Benefit = 0
		m_OtherPayment = 0
		m_RefundRRSPSpouse = 0
		m_DeathBenefit = 0
		m_RefundRRSPundeducted = 0
		m_Revocation = 0
		m_OtherIncome = 0
		m_Deduction = 0
		m_Tax = 0
		m_IncomeAfterDeath = 0
		m_LifelongLearning = 0
		m_TaxPaidAmount = 0
		m_HomeBuyer = 0
		m_CertTitle = ""
		' DateSerial(1900, 1, 1) builds 1 January 1900, which differs from the Date type's own
		' default of 1 January of year 1.
		m_CertDate = DateSerial(1900, 1, 1)
		m_CertPhoneAreaCode = ""
		m_CertPhone = ""
		m_ContactNameToPrint = ""
		m_InitRecordMethod = ""
		m_R2SlipsPaper = 0
		m_MagXmitterNoRL = ""
		m_SlipsFiledBy = ""
	End Sub
End Class
