''' <summary>
''' Holds one summary record's values in memory as plain properties over private fields, and
''' inherits from Crud. Each property only stores and returns its backing field, with no validation,
''' conversion or change tracking, so a read returns exactly the value last set. InitFields returns
''' every field except the T3SUM_ID identifier to a blank default, so that identifier survives a
''' reset. Amounts come in two parallel groups, an unprefixed set and a DIST-prefixed set, held in
''' separate fields so that updating one never changes the other. Four Distribute and TotalSummary
''' flags hold default prompt answers, and nothing here keeps them mutually exclusive.
''' </summary>
Public Class T3_Summary_Fields
    Inherits Crud

#Region "Field Property Definitions"

    'Standard T3 Fields
    Private m_CompanyNumber As String
    ''' <summary>
    ''' This is one of only two properties without the leading underscore. Like every property here,
    ''' its setter stores Value without any check, so Nothing stays Nothing until InitFields
    ''' replaces it with an empty string.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' Assigning to the property name sets the Get's return value, so this line works like
            ' Return m_CompanyNumber. Every getter in the class uses the same pattern.
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' No trimming or length check is made, so padding or an over-long value is stored as
            ' given.
            m_CompanyNumber = Value
        End Set
    End Property
    Private m_Overrides As String
    ''' <summary>
    ''' Kept as free text and not parsed here, so later readers receive whatever format a caller
    ''' wrote. An empty string is the reset value.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    ''' <summary>
    ''' InitFields does not touch this field. After a reset it still holds the last assigned value;
    ''' a new instance holds zero, the starting value of an Integer field.
    ''' </summary>
    Private m_T3SUM_ID As Integer
    Public Property T3SUM_ID() As Integer
        Get
            T3SUM_ID = m_T3SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3SUM_ID = Value
        End Set
    End Property
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Setting this flag computes nothing in this class; it only records the value. InitFields
    ''' resets it to False.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' Held as a string rather than an enum or delegate, so nothing checks the value against a
    ''' known set.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Private m_TradeName As String
    ''' <summary>
    ''' This field is separate from CompanyNumber, and neither value is derived from the other.
    ''' </summary>
    Public Property _TradeName() As String
        Get
            _TradeName = m_TradeName
        End Get
        Set(ByVal Value As String)
            m_TradeName = Value
        End Set
    End Property
    Private m_PeriodEndDate As Date
    ''' <summary>
    ''' A Date is a value type and cannot hold Nothing, so InitFields assigns it a fixed DateSerial
    ''' value. An instance that never ran InitFields holds Date's own default instead, and the two
    ''' values are not equal.
    ''' </summary>
    Public Property _PeriodEndDate() As Date
        Get
            _PeriodEndDate = m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property
    Private m_Slips As Integer
    ''' <summary>
    ''' This count has no lower bound, so a negative number is accepted as it stands.
    ''' </summary>
    Public Property _Slips() As Integer
        Get
            _Slips = m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Private m_Year As Integer
    ''' <summary>
    ''' This is a plain Integer, not a Date, so any number is accepted. Zero is the reset value.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            _Year = m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    Private m_Payments As Decimal
    ''' <summary>
    ''' Decimal keeps amounts in base ten, so 0.10 plus 0.20 gives exactly 0.30, where a Double
    ''' would not. All money amounts in this class share this type.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            _Payments = m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property
    Private m_LanguageEnglish As Boolean
    ''' <summary>
    ''' This flag is independent of _LanguageFrench: both may be True, or both False. InitFields
    ''' leaves both False.
    ''' </summary>
    Public Property _LanguageEnglish() As Boolean
        Get
            _LanguageEnglish = m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageEnglish = Value
        End Set
    End Property
    Private m_LanguageFrench As Boolean
    ''' <summary>
    ''' Setting this flag leaves _LanguageEnglish unchanged, so any either-or choice between them
    ''' lies outside this class.
    ''' </summary>
    Public Property _LanguageFrench() As Boolean
        Get
            _LanguageFrench = m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageFrench = Value
        End Set
    End Property
    Private m_ContactFirst As String
    ''' <summary>
    ''' First and last name are stored separately, with no combined form built from them.
    ''' </summary>
    Public Property _ContactFirst() As String
        Get
            _ContactFirst = m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Private m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            _ContactLast = m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' This value is stored apart from _ContactFirst and _ContactLast and is never built from them
    ''' here, so changing either name leaves it as it was.
    ''' </summary>
    Public Property _ContactNameToPrint() As String
        Get
            _ContactNameToPrint = m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Private m_ContactPhone As String
    ''' <summary>
    ''' Area code, number and extension are three separate strings with no format check, so joining
    ''' them for output is left to whoever reads these properties.
    ''' </summary>
    Public Property _ContactPhone() As String
        Get
            _ContactPhone = m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Private m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            _ContactPhoneAreaCode = m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Private m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            _ContactPhoneExt = m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Private m_CertName As String
    ''' <summary>
    ''' This name is not tied to the contact name fields above; the two sets are stored
    ''' independently.
    ''' </summary>
    Public Property _CertName() As String
        Get
            _CertName = m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    Private m_CertPosn As String
    ''' <summary>
    ''' _CertPosn and _CertificationPosition are two distinct fields. Writing one does not update
    ''' the other, and InitFields blanks both.
    ''' </summary>
    Public Property _CertPosn() As String
        Get
            _CertPosn = m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property
    Private m_CertDate As Date
    ''' <summary>
    ''' InitFields resets this to the same DateSerial value as _PeriodEndDate, so the two dates
    ''' compare equal right after a reset.
    ''' </summary>
    Public Property _CertDate() As Date
        Get
            _CertDate = m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    Private m_OtherIncome As Decimal
    Public Property _OtherIncome() As Decimal
        Get
            _OtherIncome = m_OtherIncome
        End Get
        Set(ByVal Value As Decimal)
            m_OtherIncome = Value
        End Set
    End Property
    Private m_Credit_E As Decimal
    ''' <summary>
    ''' The _E-suffixed amounts are separate fields from their unsuffixed partners, for example
    ''' _Credit_E beside _Credit and _Taxable_E beside _Taxable. No property here derives one from
    ''' the other.
    ''' </summary>
    Public Property _Credit_E() As Decimal
        Get
            _Credit_E = m_Credit_E
        End Get
        Set(ByVal Value As Decimal)
            m_Credit_E = Value
        End Set
    End Property
    Private m_Taxable_E As Decimal
    Public Property _Taxable_E() As Decimal
        Get
            _Taxable_E = m_Taxable_E
        End Get
        Set(ByVal Value As Decimal)
            m_Taxable_E = Value
        End Set
    End Property
    Private m_Credit As Decimal
    Public Property _Credit() As Decimal
        Get
            _Credit = m_Credit
        End Get
        Set(ByVal Value As Decimal)
            m_Credit = Value
        End Set
    End Property
    Private m_Actual_E As Decimal
    Public Property _Actual_E() As Decimal
        Get
            _Actual_E = m_Actual_E
        End Get
        Set(ByVal Value As Decimal)
            m_Actual_E = Value
        End Set
    End Property
    Private m_Taxable As Decimal
    ''' <summary>
    ''' This amount is stored as set; it is not computed from _Actual or any other amount in this
    ''' class.
    ''' </summary>
    Public Property _Taxable() As Decimal
        Get
            _Taxable = m_Taxable
        End Get
        Set(ByVal Value As Decimal)
            m_Taxable = Value
        End Set
    End Property
    Private m_CapitalGains_E As Decimal
    Public Property _CapitalGains_E() As Decimal
        Get
            _CapitalGains_E = m_CapitalGains_E
        End Get
        Set(ByVal Value As Decimal)
            m_CapitalGains_E = Value
        End Set
    End Property
    Private m_Actual As Decimal
    Public Property _Actual() As Decimal
        Get
            _Actual = m_Actual
        End Get
        Set(ByVal Value As Decimal)
            m_Actual = Value
        End Set
    End Property
    Private m_CapitalGains As Decimal
    ''' <summary>
    ''' This field is independent of _CapitalGains_E and _CapitalGains_EPre2007; each keeps its own
    ''' value.
    ''' </summary>
    Public Property _CapitalGains() As Decimal
        Get
            _CapitalGains = m_CapitalGains
        End Get
        Set(ByVal Value As Decimal)
            m_CapitalGains = Value
        End Set
    End Property
    Private m_CertificationPosition As String
    Public Property _CertificationPosition() As String
        Get
            _CertificationPosition = m_CertificationPosition
        End Get
        Set(ByVal Value As String)
            m_CertificationPosition = Value
        End Set
    End Property
    Private m_ForeignBusIncome As Decimal
    ''' <summary>
    ''' The business and non-business foreign amounts, and the tax paid on each, are four
    ''' independent fields with no cross-check between them.
    ''' </summary>
    Public Property _ForeignBusIncome() As Decimal
        Get
            _ForeignBusIncome = m_ForeignBusIncome
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignBusIncome = Value
        End Set
    End Property
    Private m_ForeignNonBusIncome As Decimal
    Public Property _ForeignNonBusIncome() As Decimal
        Get
            _ForeignNonBusIncome = m_ForeignNonBusIncome
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignNonBusIncome = Value
        End Set
    End Property
    Private m_Pension_E As Decimal
    ''' <summary>
    ''' Unlike _Credit_E, this amount has no unsuffixed partner among the summary fields. Its
    ''' DIST-prefixed namesake is _DISTPension_E.
    ''' </summary>
    Public Property _Pension_E() As Decimal
        Get
            _Pension_E = m_Pension_E
        End Get
        Set(ByVal Value As Decimal)
            m_Pension_E = Value
        End Set
    End Property
    Private m_Death_E As Decimal
    Public Property _Death_E() As Decimal
        Get
            _Death_E = m_Death_E
        End Get
        Set(ByVal Value As Decimal)
            m_Death_E = Value
        End Set
    End Property
    Private m_Pension60_E As Decimal
    Public Property _Pension60_E() As Decimal
        Get
            _Pension60_E = m_Pension60_E
        End Get
        Set(ByVal Value As Decimal)
            m_Pension60_E = Value
        End Set
    End Property
    Private m_Retiring_E As Decimal
    Public Property _Retiring_E() As Decimal
        Get
            _Retiring_E = m_Retiring_E
        End Get
        Set(ByVal Value As Decimal)
            m_Retiring_E = Value
        End Set
    End Property
    Private m_Donations As Decimal
    Public Property _Donations() As Decimal
        Get
            _Donations = m_Donations
        End Get
        Set(ByVal Value As Decimal)
            m_Donations = Value
        End Set
    End Property
    Private m_Insurance As Decimal
    Public Property _Insurance() As Decimal
        Get
            _Insurance = m_Insurance
        End Get
        Set(ByVal Value As Decimal)
            m_Insurance = Value
        End Set
    End Property
    Private m_XII As Decimal
    Public Property _XII() As Decimal
        Get
            _XII = m_XII
        End Get
        Set(ByVal Value As Decimal)
            m_XII = Value
        End Set
    End Property
    Private m_OtherCredit As Decimal
    Public Property _OtherCredit() As Decimal
        Get
            _OtherCredit = m_OtherCredit
        End Get
        Set(ByVal Value As Decimal)
            m_OtherCredit = Value
        End Set
    End Property
    Private m_ForeignBusIncomeTaxPaid As Decimal
    ''' <summary>
    ''' Held apart from _ForeignBusIncome, and nothing here checks one amount against the other.
    ''' </summary>
    Public Property _ForeignBusIncomeTaxPaid() As Decimal
        Get
            _ForeignBusIncomeTaxPaid = m_ForeignBusIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignBusIncomeTaxPaid = Value
        End Set
    End Property
    Private m_ForeignNonBusIncomeTaxPaid As Decimal
    Public Property _ForeignNonBusIncomeTaxPaid() As Decimal
        Get
            _ForeignNonBusIncomeTaxPaid = m_ForeignNonBusIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_ForeignNonBusIncomeTaxPaid = Value
        End Set
    End Property
    Private m_InvestmentTaxCredit As Decimal
    ''' <summary>
    ''' This amount is reset to zero by InitFields along with every other summary amount.
    ''' </summary>
    Public Property _InvestmentTaxCredit() As Decimal
        Get
            _InvestmentTaxCredit = m_InvestmentTaxCredit
        End Get
        Set(ByVal Value As Decimal)
            m_InvestmentTaxCredit = Value
        End Set
    End Property

    'Newly created fields for T3 format
    Private m_DISTForeignBusIncome As Decimal
    ''' <summary>
    ''' This property opens the DIST-prefixed group. All of the group except _DISTT3Slips share a
    ''' name with an unprefixed property, yet each pair uses two fields, so setting
    ''' _ForeignBusIncome leaves this value unchanged.
    ''' </summary>
    Public Property _DISTForeignBusIncome() As Decimal
        Get
            _DISTForeignBusIncome = m_DISTForeignBusIncome
        End Get
        Set(ByVal Value As Decimal)
            m_DISTForeignBusIncome = Value
        End Set
    End Property
    Private m_DISTForeignNonBusIncome As Decimal
    Public Property _DISTForeignNonBusIncome() As Decimal
        Get
            _DISTForeignNonBusIncome = m_DISTForeignNonBusIncome
        End Get
        Set(ByVal Value As Decimal)
            m_DISTForeignNonBusIncome = Value
        End Set
    End Property
    Private m_DISTPension_E As Decimal
    Public Property _DISTPension_E() As Decimal
        Get
            _DISTPension_E = m_DISTPension_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTPension_E = Value
        End Set
    End Property
    Private m_DISTForeignBusIncomeTaxPaid As Decimal
    Public Property _DISTForeignBusIncomeTaxPaid() As Decimal
        Get
            _DISTForeignBusIncomeTaxPaid = m_DISTForeignBusIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_DISTForeignBusIncomeTaxPaid = Value
        End Set
    End Property
    Private m_DISTForeignNonBusIncomeTaxPaid As Decimal
    Public Property _DISTForeignNonBusIncomeTaxPaid() As Decimal
        Get
            _DISTForeignNonBusIncomeTaxPaid = m_DISTForeignNonBusIncomeTaxPaid
        End Get
        Set(ByVal Value As Decimal)
            m_DISTForeignNonBusIncomeTaxPaid = Value
        End Set
    End Property
    Private m_DISTDeath_E As Decimal
    Public Property _DISTDeath_E() As Decimal
        Get
            _DISTDeath_E = m_DISTDeath_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTDeath_E = Value
        End Set
    End Property
    Private m_DISTPension60_E As Decimal
    Public Property _DISTPension60_E() As Decimal
        Get
            _DISTPension60_E = m_DISTPension60_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTPension60_E = Value
        End Set
    End Property
    Private m_DISTRetiring_E As Decimal
    Public Property _DISTRetiring_E() As Decimal
        Get
            _DISTRetiring_E = m_DISTRetiring_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTRetiring_E = Value
        End Set
    End Property
    Private m_DISTDonations As Decimal
    Public Property _DISTDonations() As Decimal
        Get
            _DISTDonations = m_DISTDonations
        End Get
        Set(ByVal Value As Decimal)
            m_DISTDonations = Value
        End Set
    End Property
    Private m_DISTInsurance As Decimal
    Public Property _DISTInsurance() As Decimal
        Get
            _DISTInsurance = m_DISTInsurance
        End Get
        Set(ByVal Value As Decimal)
            m_DISTInsurance = Value
        End Set
    End Property
    Private m_DISTXII As Decimal
    Public Property _DISTXII() As Decimal
        Get
            _DISTXII = m_DISTXII
        End Get
        Set(ByVal Value As Decimal)
            m_DISTXII = Value
        End Set
    End Property
    Private m_DISTInvestmentCosts As Decimal
    ''' <summary>
    ''' Its unprefixed namesake _InvestmentCosts is declared near the end of the region rather than
    ''' beside the other base amounts. The pair still works the same way as the others.
    ''' </summary>
    Public Property _DISTInvestmentCosts() As Decimal
        Get
            _DISTInvestmentCosts = m_DISTInvestmentCosts
        End Get
        Set(ByVal Value As Decimal)
            m_DISTInvestmentCosts = Value
        End Set
    End Property
    Private m_DISTInvestmentTaxCredit As Decimal
    Public Property _DISTInvestmentTaxCredit() As Decimal
        Get
            _DISTInvestmentTaxCredit = m_DISTInvestmentTaxCredit
        End Get
        Set(ByVal Value As Decimal)
            m_DISTInvestmentTaxCredit = Value
        End Set
    End Property
    Private m_DISTOtherCredit As Decimal
    Public Property _DISTOtherCredit() As Decimal
        Get
            _DISTOtherCredit = m_DISTOtherCredit
        End Get
        Set(ByVal Value As Decimal)
            m_DISTOtherCredit = Value
        End Set
    End Property
    Private m_DISTCapitalGains_EPre2007 As Decimal
    ''' <summary>
    ''' Pairs by name with _CapitalGains_EPre2007, which is declared further down. InitFields resets
    ''' both to zero.
    ''' </summary>
    Public Property _DISTCapitalGains_EPre2007() As Decimal
        Get
            _DISTCapitalGains_EPre2007 = m_DISTCapitalGains_EPre2007
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCapitalGains_EPre2007 = Value
        End Set
    End Property
    Private m_DISTT3Slips As Integer
    ''' <summary>
    ''' This is an Integer count, like _Slips, but the two are separate fields and neither is filled
    ''' from the other.
    ''' </summary>
    Public Property _DISTT3Slips() As Integer
        Get
            _DISTT3Slips = m_DISTT3Slips
        End Get
        Set(ByVal Value As Integer)
            m_DISTT3Slips = Value
        End Set
    End Property
    Private m_DISTCapitalGains As Decimal
    Public Property _DISTCapitalGains() As Decimal
        Get
            _DISTCapitalGains = m_DISTCapitalGains
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCapitalGains = Value
        End Set
    End Property
    Private m_DISTActual As Decimal
    ''' <summary>
    ''' This amount is stored as set; nothing in this class sums the other DIST amounts into it.
    ''' </summary>
    Public Property _DISTActual() As Decimal
        Get
            _DISTActual = m_DISTActual
        End Get
        Set(ByVal Value As Decimal)
            m_DISTActual = Value
        End Set
    End Property
    Private m_DISTOtherIncome As Decimal
    Public Property _DISTOtherIncome() As Decimal
        Get
            _DISTOtherIncome = m_DISTOtherIncome
        End Get
        Set(ByVal Value As Decimal)
            m_DISTOtherIncome = Value
        End Set
    End Property
    Private m_DISTCredit_E As Decimal
    Public Property _DISTCredit_E() As Decimal
        Get
            _DISTCredit_E = m_DISTCredit_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCredit_E = Value
        End Set
    End Property
    Private m_DISTTaxable_E As Decimal
    Public Property _DISTTaxable_E() As Decimal
        Get
            _DISTTaxable_E = m_DISTTaxable_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTTaxable_E = Value
        End Set
    End Property
    Private m_DISTCredit As Decimal
    Public Property _DISTCredit() As Decimal
        Get
            _DISTCredit = m_DISTCredit
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCredit = Value
        End Set
    End Property
    Private m_DISTTaxable As Decimal
    Public Property _DISTTaxable() As Decimal
        Get
            _DISTTaxable = m_DISTTaxable
        End Get
        Set(ByVal Value As Decimal)
            m_DISTTaxable = Value
        End Set
    End Property
    Private m_DISTActual_E As Decimal
    Public Property _DISTActual_E() As Decimal
        Get
            _DISTActual_E = m_DISTActual_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTActual_E = Value
        End Set
    End Property
    Private m_DISTCapitalGains_E As Decimal
    Public Property _DISTCapitalGains_E() As Decimal
        Get
            _DISTCapitalGains_E = m_DISTCapitalGains_E
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCapitalGains_E = Value
        End Set
    End Property

    'Holds the Default value for the prompt answer on all slips
    Private m_DistributeEqually As Boolean
    ''' <summary>
    ''' The four flags _DistributeEqually, _DistributeByPercentage, _DistributeToSlips and
    ''' _TotalSummaryFromSlips are independent Booleans. Several can be True at once, so deciding
    ''' which one takes precedence lies outside this class.
    ''' </summary>
    Public Property _DistributeEqually() As Boolean
        Get
            _DistributeEqually = m_DistributeEqually
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeEqually = Value
        End Set
    End Property
    Private m_DistributeByPercentage As Boolean
    Public Property _DistributeByPercentage() As Boolean
        Get
            _DistributeByPercentage = m_DistributeByPercentage
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeByPercentage = Value
        End Set
    End Property
    Private m_DistributeToSlips As Boolean
    Public Property _DistributeToSlips() As Boolean
        Get
            _DistributeToSlips = m_DistributeToSlips
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeToSlips = Value
        End Set
    End Property
    Private m_TotalSummaryFromSlips As Boolean
    ''' <summary>
    ''' Setting this flag totals nothing by itself; it only records the chosen default.
    ''' </summary>
    Public Property _TotalSummaryFromSlips() As Boolean
        Get
            _TotalSummaryFromSlips = m_TotalSummaryFromSlips
        End Get
        Set(ByVal Value As Boolean)
            m_TotalSummaryFromSlips = Value
        End Set
    End Property
    Private m_DISTCostBaseAdjustment As Decimal
    ''' <summary>
    ''' This field belongs to the DIST group even though it is declared among the later additions;
    ''' its unprefixed partner is _CostBaseAdjustment.
    ''' </summary>
    Public Property _DISTCostBaseAdjustment() As Decimal
        Get
            _DISTCostBaseAdjustment = m_DISTCostBaseAdjustment
        End Get
        Set(ByVal Value As Decimal)
            m_DISTCostBaseAdjustment = Value
        End Set
    End Property
    Private m_LumpSumPension As Decimal
    ''' <summary>
    ''' This unprefixed amount is declared after the DIST group, and its DIST partner follows
    ''' directly after it.
    ''' </summary>
    Public Property _LumpSumPension() As Decimal
        Get
            _LumpSumPension = m_LumpSumPension
        End Get
        Set(ByVal Value As Decimal)
            m_LumpSumPension = Value
        End Set
    End Property
    Private m_DISTLumpSumPension As Decimal
    Public Property _DISTLumpSumPension() As Decimal
        Get
            _DISTLumpSumPension = m_DISTLumpSumPension
        End Get
        Set(ByVal Value As Decimal)
            m_DISTLumpSumPension = Value
        End Set
    End Property
    Private m_CapitalGains_EPre2007 As Decimal
    Public Property _CapitalGains_EPre2007() As Decimal
        Get
            _CapitalGains_EPre2007 = m_CapitalGains_EPre2007
        End Get
        Set(ByVal Value As Decimal)
            m_CapitalGains_EPre2007 = Value
        End Set
    End Property
    Private m_CostBaseAdjustment As Decimal
    Public Property _CostBaseAdjustment() As Decimal
        Get
            _CostBaseAdjustment = m_CostBaseAdjustment
        End Get
        Set(ByVal Value As Decimal)
            m_CostBaseAdjustment = Value
        End Set
    End Property
    Private m_InvestmentCosts As Decimal
    Public Property _InvestmentCosts() As Decimal
        Get
            _InvestmentCosts = m_InvestmentCosts
        End Get
        Set(ByVal Value As Decimal)
            m_InvestmentCosts = Value
        End Set
    End Property
    Private m_ToBePrinted As Boolean
    ''' <summary>
    ''' Setting this flag prints nothing here. Because InitFields resets it to False, a reset record
    ''' is not marked until a caller sets it again.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            _ToBePrinted = m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property

#End Region

#Region "Field Member Methods"

    ''' <summary>
    ''' Friend scope limits callers to the same assembly. The method writes the backing fields
    ''' directly, which skips no logic because the properties add none. It gives each field a
    ''' default: an empty string, False, zero, or the fixed DateSerial date. After the call, nothing
    ''' set for an earlier record remains except m_T3SUM_ID.
    ''' </summary>
    Friend Sub InitFields()
        'Initializes/Defaults all the form variable fields
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TradeName = ""
        ' DateSerial builds the date from year, month and day parts. Because a Date cannot be
        ' Nothing, this fixed date serves as the reset value, and m_CertDate gets the same one.
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        m_Year = 0
        ' 0.0 is a Double literal. Assigning it to a Decimal is a narrowing conversion that
        ' compiles only with Option Strict off, and the result is exactly zero. The same applies
        ' to every 0.0 assignment below.
        m_Payments = 0.0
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
        m_CertDate = DateSerial(1900, 1, 1)
        m_OtherIncome = 0.0
        m_Credit_E = 0.0
        m_Taxable_E = 0.0
        m_Credit = 0.0
        m_Actual_E = 0.0
        m_Taxable = 0.0
        m_CapitalGains_E = 0.0
        m_Actual = 0.0
        m_CapitalGains = 0.0
        m_CertificationPosition = ""
        m_ForeignBusIncome = 0.0
        m_ForeignNonBusIncome = 0.0
        m_Pension_E = 0.0
        m_Death_E = 0.0
        m_Pension60_E = 0.0
        m_Retiring_E = 0.0
        m_Donations = 0.0
        m_Insurance = 0.0
        m_XII = 0.0
        m_OtherCredit = 0.0
        m_ForeignBusIncomeTaxPaid = 0.0
        m_ForeignNonBusIncomeTaxPaid = 0.0
        m_InvestmentTaxCredit = 0.0

        ' The DIST-prefixed group is reset in its own block. Each field gets zero independently of
        ' the unprefixed namesake reset above.
        m_DISTForeignBusIncome = 0.0
        m_DISTForeignNonBusIncome = 0.0
        m_DISTPension_E = 0.0
        m_DISTForeignBusIncomeTaxPaid = 0.0
        m_DISTForeignNonBusIncomeTaxPaid = 0.0
        m_DISTDeath_E = 0.0
        m_DISTPension60_E = 0.0
        m_DISTRetiring_E = 0.0
        m_DISTDonations = 0.0
        m_DISTInsurance = 0.0
        m_DISTXII = 0.0
        m_DISTInvestmentCosts = 0.0
        m_DISTInvestmentTaxCredit = 0.0
        m_DISTOtherCredit = 0.0
        m_DISTCapitalGains_EPre2007 = 0.0
        ' This field is an Integer, so the Double 0.0 is converted with rounding and yields
        ' exactly 0, the same as the reset of m_Slips.
        m_DISTT3Slips = 0.0
        m_DISTCapitalGains = 0.0
        m_DISTActual = 0.0
        m_DISTOtherIncome = 0.0
        m_DISTCredit_E = 0.0
        m_DISTTaxable_E = 0.0
        m_DISTCredit = 0.0
        m_DISTTaxable = 0.0
        m_DISTActual_E = 0.0
        m_DISTCapitalGains_E = 0.0
        ' All four prompt-default flags start False, so after a reset none of the distribution
        ' choices is preselected.
        m_DistributeEqually = False
        m_DistributeByPercentage = False
        m_DistributeToSlips = False
        m_TotalSummaryFromSlips = False
        m_DISTCostBaseAdjustment = 0.0
        m_LumpSumPension = 0.0
        m_DISTLumpSumPension = 0.0
        m_CapitalGains_EPre2007 = 0.0
        m_CostBaseAdjustment = 0.0
        m_InvestmentCosts = 0.0
        m_ToBePrinted = False
    End Sub

#End Region

End Class

''' <summary>
''' This class declares no members, so an instance provides only what Object provides.
''' </summary>
Public Class T3_Tables

End Class
