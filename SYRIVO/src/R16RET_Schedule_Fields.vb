' Holds one record of values in private fields, each exposed through a read/write property, and
' provides InitFields to put those fields back to fixed defaults. Values enter and leave only
' through the property setters and getters, which copy them to and from the backing fields
' unchanged. The class computes nothing and ties no field to any other. InitFields resets every
' backing field except m_R16RET_ID, so an instance reused for another record keeps its previous ID
' unless the caller assigns R16RET_ID.
Option Strict Off
Option Explicit On
''' <summary>
''' The base class Crud is not defined here. Nothing in this class overrides or calls a base member,
''' so the only behaviour this class adds is field storage and the reset in InitFields.
''' </summary>
Public Class R16RET_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' One of only two backing fields whose property name has no leading underscore. It is set to
    ''' "" by InitFields and is otherwise only read and written through CompanyNumber.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Free text, stored as given. InitFields clears it to "". Nothing in this class parses it or
    ''' uses it to change any other field.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' The only backing field InitFields leaves alone. It keeps whatever R16RET_ID last received,
    ''' or 0 on a new instance, across any number of resets.
    ''' </summary>
    Private m_R16RET_ID As Integer
    ''' <summary>
    ''' A plain flag. This class never reads it to decide whether totals are computed, because it
    ''' computes no totals at all. InitFields sets it to False.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' A string that InitFields empties. The class never compares it to anything, so any value a
    ''' caller stores here has meaning only outside this class.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' InitFields sets this date to midnight on 1 January 1900, not to Date's own default of 1
    ''' January of year 1. Code that tests it therefore has to know which of the two defaults
    ''' applies.
    ''' </summary>
    Private m_TestDate As Date
    ''' <summary>
    ''' This flag and the thirteen that follow through m_Other are independent Booleans. Nothing
    ''' here keeps them mutually exclusive, so several can be True at once, and InitFields sets all
    ''' fourteen to False.
    ''' </summary>
    Private m_SpousalTrust As Boolean
    Private m_JointSpousalTrust As Boolean
    Private m_AlterEgoTrust As Boolean
    Private m_PersonalTrust As Boolean
    Private m_MutualFundTrust As Boolean
    Private m_UnitTrust As Boolean
    Private m_EmployeeBenefitPlan As Boolean
    Private m_EmployeeTrust As Boolean
    Private m_NonProfitOrganization As Boolean
    Private m_ReligiousOrganization As Boolean
    Private m_InterVivosTrust As Boolean
    Private m_TestamentaryTrust As Boolean
    Private m_SegregatedFund As Boolean
    ''' <summary>
    ''' When this is True, the free-text m_TypeOfTrustOtherSpecify and m_TypeOfTrustOtherSpecify2
    ''' fields are the only place a description can be stored. The class does not require either
    ''' string to be filled when m_Other is set.
    ''' </summary>
    Private m_Other As Boolean
    ''' <summary>
    ''' This flag and m_FirstReturnNo are separate fields, not one tri-state value. Both False means
    ''' no answer is recorded, and both True is possible because no setter clears the other one.
    ''' </summary>
    Private m_FirstReturn As Boolean
    Private m_FirstReturnNo As Boolean
    Private m_Registered As Boolean
    ''' <summary>
    ''' This flag and m_French are stored independently. A caller that wants exactly one of them set
    ''' must clear the other itself.
    ''' </summary>
    Private m_English As Boolean
    Private m_French As Boolean
    Private m_NonarmLengthInterVivosTransaction As Boolean
    Private m_PropertyAsBlindTrust As Boolean
    ''' <summary>
    ''' The amended and final flags are unrelated fields. InitFields clears both, and setting one
    ''' never changes the other.
    ''' </summary>
    Private m_AmendedReturn As Boolean
    Private m_FinalReturn As Boolean
    ''' <summary>
    ''' Like the first-return pair, this No flag and m_InCanada are two Booleans. A False/False
    ''' combination cannot be told apart from a reset record.
    ''' </summary>
    Private m_InCanadaNo As Boolean
    Private m_InCanada As Boolean
    Private m_ChangesInInterest As Boolean
    Private m_TermsOfDeedChange As Boolean
    Private m_QuebecResident As Boolean
    Private m_DistributeProperty As Boolean
    Private m_PaidToBeneficiaries As Boolean
    Private m_PropertyFromAnotherTrust As Boolean
    Private m_ElectionBeenMade As Boolean
    Private m_WasPublicTrust As Boolean
    Private m_OneOfSeveralTrusts As Boolean
    ''' <summary>
    ''' This block begins the Decimal amounts named by line number. Decimal keeps up to 28 or 29
    ''' significant digits with no binary rounding, so 0.1 + 0.2 stored here stays exactly 0.3. New
    ''' instances and InitFields both start each amount at 0.
    ''' </summary>
    Private m_Line56 As Decimal
    Private m_Line59 As Decimal
    Private m_Line58 As Decimal
    Private m_Line57 As Decimal
    Private m_Line55 As Decimal
    ''' <summary>
    ''' Stored separately from m_Line99a. The class never adds, copies or compares the two.
    ''' </summary>
    Private m_Line99 As Decimal
    Private m_Line96 As Decimal
    Private m_Line80 As Decimal
    Private m_Line90 As Decimal
    Private m_Line85 As Decimal
    Private m_Line84 As Decimal
    Private m_Line83 As Decimal
    Private m_Line82 As Decimal
    ''' <summary>
    ''' The declaration order of these amounts is not numeric: 73, 72, 67, 68, 63 and so on. Order
    ''' has no effect, because each field is reached only by name.
    ''' </summary>
    Private m_Line73 As Decimal
    Private m_Line72 As Decimal
    Private m_Line67 As Decimal
    Private m_Line68 As Decimal
    Private m_Line63 As Decimal
    Private m_Line98 As Decimal
    Private m_Line97 As Decimal
    Private m_Line94 As Decimal
    Private m_Line93 As Decimal
    Private m_Line92 As Decimal
    Private m_Line91 As Decimal
    Private m_Line50 As Decimal
    Private m_Line51 As Decimal
    Private m_Line52 As Decimal
    Private m_Line53 As Decimal
    Private m_Line54 As Decimal

    ''' <summary>
    ''' A second group of line amounts. Like the first group, each one is zeroed individually in
    ''' InitFields rather than in a loop or array.
    ''' </summary>
    Private m_Line60 As Decimal
    Private m_Line61 As Decimal
    Private m_Line64 As Decimal
    Private m_Line65 As Decimal
    Private m_Line66 As Decimal
    Private m_Line69 As Decimal
    Private m_Line70 As Decimal
    Private m_Line74 As Decimal
    Private m_Line75 As Decimal
    Private m_Line81 As Decimal
    Private m_Line86 As Decimal
    Private m_Line110 As Decimal
    ''' <summary>
    ''' The only line field with a letter suffix after the number. It is still just a Decimal, reset
    ''' to 0 like the rest.
    ''' </summary>
    Private m_Line241SA As Decimal
    Private m_Line120 As Decimal
    Private m_Line121 As Decimal
    ''' <summary>
    ''' The x-suffixed amounts, such as m_Line101x and m_Line102x, sit beside their unsuffixed twins
    ''' m_Line101 and m_Line102. Each of the four is independent, so writing 100 to _Line101x leaves
    ''' _Line101 at whatever it held.
    ''' </summary>
    Private m_Line101x As Decimal
    Private m_Line102x As Decimal
    Private m_Line101 As Decimal
    Private m_Line102 As Decimal
    Private m_Line103 As Decimal
    Private m_Line105 As Decimal
    Private m_Line107 As Decimal
    Private m_Line111 As Decimal
    Private m_Line112 As Decimal
    Private m_Line113 As Decimal
    Private m_Line114 As Decimal
    Private m_Line115 As Decimal
    ''' <summary>
    ''' Same pattern as 101x and 102x. m_Line116x and m_Line117x are distinct from m_Line116 and
    ''' m_Line117, and InitFields clears all four.
    ''' </summary>
    Private m_Line116x As Decimal
    Private m_Line117x As Decimal
    Private m_Line116 As Decimal
    Private m_Line117 As Decimal
    Private m_Line118 As Decimal
    Private m_Line122 As Decimal
    Private m_Line123 As Decimal
    Private m_Line124 As Decimal
    Private m_Line125 As Decimal
    ''' <summary>
    ''' Even-numbered lines from 128 to 136 are declared before the odd ones from 126 to 135.
    ''' Declaration order matters nowhere, because InitFields assigns each field by name.
    ''' </summary>
    Private m_Line128 As Decimal
    Private m_Line130 As Decimal
    Private m_Line132 As Decimal
    Private m_Line134 As Decimal
    Private m_Line136 As Decimal
    Private m_Line137 As Decimal
    Private m_Line126 As Decimal
    Private m_Line127 As Decimal
    Private m_Line129 As Decimal
    Private m_Line131 As Decimal
    Private m_Line133 As Decimal
    Private m_Line135 As Decimal
    Private m_Line140 As Decimal
    ''' <summary>
    ''' This date and m_TaxationYearTo form a pair. No code here checks that From comes on or before
    ''' To, so a reversed range is stored as given.
    ''' </summary>
    Private m_TaxationYearFrom As Date
    ''' <summary>
    ''' Free text that goes with m_Other. A second field, m_TypeOfTrustOtherSpecify2, exists for the
    ''' same purpose, and both are cleared to "" by InitFields.
    ''' </summary>
    Private m_TypeOfTrustOtherSpecify As String
    ''' <summary>
    ''' Kept as a String, so leading zeros and any separators in the value survive unchanged, which
    ''' a numeric type would not preserve.
    ''' </summary>
    Private m_IdentificationNumber As String
    Private m_CountryOfResidence As String
    Private m_PrevAddress2 As String
    Private m_DeemedResidentTrustCountry As String
    ''' <summary>
    ''' Held as an Integer year with 0 as the reset value. Assigning a whole date here under Option
    ''' Strict Off would fail at run time, because a Date does not convert to Integer.
    ''' </summary>
    Private m_YearTransferOrLoan As Integer
    ''' <summary>
    ''' Both previous-year dates reset to 1 January 1900. A caller that sees that exact date cannot
    ''' tell a reset value from one deliberately stored.
    ''' </summary>
    Private m_PrevTrustYearFrom As Date
    Private m_PrevTrustYearTo As Date
    Private m_PrevAddress1 As String
    Private m_YearReceivedAsBlind As Integer
    ''' <summary>
    ''' Two Integer year fields whose names end in 71 and 84. Both reset to 0, and no range is
    ''' enforced on them.
    ''' </summary>
    Private m_YearChangesMadeSince71 As Integer
    Private m_YearChangesMadeSince84 As Integer

    ''' <summary>
    ''' The end of the range started by m_TaxationYearFrom. It is declared apart from it but reset
    ''' to the same 1 January 1900 value.
    ''' </summary>
    Private m_TaxationYearTo As Date
    Private m_TrusteeLastName As String
    Private m_TrusteeFirstName As String
    Private m_TrustBusinessName As String
    Private m_DateTrustWoundUp As Date
    ''' <summary>
    ''' Stored as a String, so digits, spaces or dashes are kept as typed. The class performs no
    ''' length or checksum validation.
    ''' </summary>
    Private m_SIN As String
    ''' <summary>
    ''' Three dates here, death, creation and wind-up, all reset to 1 January 1900. Nothing checks
    ''' their order relative to each other or to the taxation year.
    ''' </summary>
    Private m_DateOfDeath As Date
    Private m_DateTrustCreated As Date
    ''' <summary>
    ''' m_TaxRateB and m_TaxRateA are Integers. A fractional rate assigned through the property is
    ''' rounded to even under implicit conversion, so 12.5 becomes 12 and 13.5 becomes 14.
    ''' </summary>
    Private m_TaxRateB As Integer
    Private m_TaxRateA As Integer
    Private m_Line159 As Decimal
    Private m_Line158 As Decimal
    Private m_Line157 As Decimal
    Private m_Line150 As Decimal
    Private m_Line161 As Decimal
    Private m_Line151 As Decimal
    Private m_Line152 As Decimal
    Private m_Line153 As Decimal
    Private m_Line154 As Decimal
    Private m_Line156 As Decimal

    Private m_Line160 As Decimal
    ''' <summary>
    ''' The preparer's phone number is split into m_PreparedPhone and m_PreparedPhoneAreaCode. Both
    ''' are Strings, so an area code starting with 0 keeps that digit.
    ''' </summary>
    Private m_PreparedPhone As String
    Private m_PreparedPhoneAreaCode As String
    Private m_PreparedPostal As String
    ''' <summary>
    ''' The only backing field named in lower case. Because Visual Basic names are case-insensitive,
    ''' Visual Basic source that writes _CertDate still binds to its property.
    ''' </summary>
    Private m_certdate As Date
    Private m_CertPosition As String
    Private m_PreparedAddress2 As String
    Private m_PreparedAddress1 As String
    Private m_PreparedFirstName As String
    Private m_PreparedName As String
    ''' <summary>
    ''' The four Gross amounts mirror m_Line55 to m_Line58 by name only. This class never derives
    ''' either set from the other.
    ''' </summary>
    Private m_Line55Gross As Decimal
    Private m_Line56Gross As Decimal
    Private m_Line57Gross As Decimal
    Private m_Line58Gross As Decimal

    ''' <summary>
    ''' Three Boolean calculation flags and the String m_IncomeTaxAdjustment between them. Nothing
    ''' prevents A, B and the second flag from being True together.
    ''' </summary>
    Private m_FirstTaxCalculationA As Boolean
    Private m_SecondTaxCalculation As Boolean
    Private m_IncomeTaxAdjustment As String
    Private m_FirstTaxCalculationB As Boolean

    Private m_Line99a As Decimal

    Private m_Line123B As Decimal
    Private m_Line123A As Decimal
    Private m_Line123Ax As Decimal
    Private m_Line123Bx As Decimal

    ''' <summary>
    ''' The trustee address and phone are split over eight Strings. Leading zeros, letters in postal
    ''' codes, and empty values are all stored as given.
    ''' </summary>
    Private m_TrusteeAddressNumber As String
    Private m_TrusteePhone As String
    Private m_TrusteeAddress As String
    Private m_TrusteeCity As String
    Private m_TrusteeProvince As String
    Private m_TrusteePostal As String
    Private m_TrusteePhoneExt As String
    Private m_TrusteePhoneAreaCode As String
    ''' <summary>
    ''' m_TotalLiabilities and m_TotalAssets are Booleans, while m_TotalLiabilitiesAmount and
    ''' m_TotalAssetsAmount hold the Decimals. A True flag with a 0 amount, or the reverse, is
    ''' accepted.
    ''' </summary>
    Private m_TotalLiabilities As Boolean
    Private m_TotalAssets As Boolean
    Private m_TypeOfTrustOtherSpecify2 As String
    Private m_TotalLiabilitiesAmount As Decimal
    Private m_TotalAssetsAmount As Decimal
    ''' <summary>
    ''' The mixed-case OF is part of the name. Visual Basic callers may write it in any case.
    ''' </summary>
    Private m_NameOFTrust As String
    ''' <summary>
    ''' Reset to False by InitFields. Nothing in this class reads it.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    ''' <summary>
    ''' The last field cleared by InitFields.
    ''' </summary>
    Private m_CertName As String


    ''' <summary>
    ''' Every property in the class follows this shape: Get assigns the backing field to the
    ''' property's own name, which Visual Basic returns, and Set stores Value unchanged. No setter
    ''' checks range, length or Nothing, so whatever is assigned is what the next Get returns.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' From here on, every property name starts with an underscore, which Visual Basic allows when
    ''' a letter follows. Callers must include the underscore, for example record._Overrides.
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
    ''' InitFields never writes this property's field, so an ID set here survives a reset. That lets
    ''' the same instance be cleared while still pointing at one record.
    ''' </summary>
    Public Property R16RET_ID() As Integer
        Get
            R16RET_ID = m_R16RET_ID
        End Get
        Set(ByVal Value As Integer)
            m_R16RET_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' A Boolean property. Under Option Strict Off, assigning the string "True" converts, any
    ''' nonzero number becomes True, and "Yes" throws InvalidCastException when the setter runs.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing on an instance whose InitFields has never run, and "" afterwards. Calling
    ''' .Length on the Nothing case throws, while the Visual Basic = operator treats the two as
    ''' equal.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    ''' <summary>
    ''' A Date property. Before InitFields this returns 1 January of year 1. After InitFields it
    ''' returns 1 January 1900.
    ''' </summary>
    Public Property _TestDate() As Date
        Get
            _TestDate = m_TestDate
        End Get
        Set(ByVal Value As Date)
            m_TestDate = Value
        End Set
    End Property
    ''' <summary>
    ''' The fourteen trust-type properties from here through _Other are independent. Reading one
    ''' tells nothing about the others.
    ''' </summary>
    Public Property _SpousalTrust() As Boolean
        Get
            _SpousalTrust = m_SpousalTrust
        End Get
        Set(ByVal Value As Boolean)
            m_SpousalTrust = Value
        End Set
    End Property
    Public Property _JointSpousalTrust() As Boolean
        Get
            _JointSpousalTrust = m_JointSpousalTrust
        End Get
        Set(ByVal Value As Boolean)
            m_JointSpousalTrust = Value
        End Set
    End Property
    Public Property _AlterEgoTrust() As Boolean
        Get
            _AlterEgoTrust = m_AlterEgoTrust
        End Get
        Set(ByVal Value As Boolean)
            m_AlterEgoTrust = Value
        End Set
    End Property
    Public Property _PersonalTrust() As Boolean
        Get
            _PersonalTrust = m_PersonalTrust
        End Get
        Set(ByVal Value As Boolean)
            m_PersonalTrust = Value
        End Set
    End Property
    Public Property _MutualFundTrust() As Boolean
        Get
            _MutualFundTrust = m_MutualFundTrust
        End Get
        Set(ByVal Value As Boolean)
            m_MutualFundTrust = Value
        End Set
    End Property
    Public Property _UnitTrust() As Boolean
        Get
            _UnitTrust = m_UnitTrust
        End Get
        Set(ByVal Value As Boolean)
            m_UnitTrust = Value
        End Set
    End Property
    Public Property _EmployeeBenefitPlan() As Boolean
        Get
            _EmployeeBenefitPlan = m_EmployeeBenefitPlan
        End Get
        Set(ByVal Value As Boolean)
            m_EmployeeBenefitPlan = Value
        End Set
    End Property
    Public Property _EmployeeTrust() As Boolean
        Get
            _EmployeeTrust = m_EmployeeTrust
        End Get
        Set(ByVal Value As Boolean)
            m_EmployeeTrust = Value
        End Set
    End Property
    Public Property _NonProfitOrganization() As Boolean
        Get
            _NonProfitOrganization = m_NonProfitOrganization
        End Get
        Set(ByVal Value As Boolean)
            m_NonProfitOrganization = Value
        End Set
    End Property
    Public Property _ReligiousOrganization() As Boolean
        Get
            _ReligiousOrganization = m_ReligiousOrganization
        End Get
        Set(ByVal Value As Boolean)
            m_ReligiousOrganization = Value
        End Set
    End Property
    Public Property _InterVivosTrust() As Boolean
        Get
            _InterVivosTrust = m_InterVivosTrust
        End Get
        Set(ByVal Value As Boolean)
            m_InterVivosTrust = Value
        End Set
    End Property
    Public Property _TestamentaryTrust() As Boolean
        Get
            _TestamentaryTrust = m_TestamentaryTrust
        End Get
        Set(ByVal Value As Boolean)
            m_TestamentaryTrust = Value
        End Set
    End Property
    Public Property _SegregatedFund() As Boolean
        Get
            _SegregatedFund = m_SegregatedFund
        End Get
        Set(ByVal Value As Boolean)
            m_SegregatedFund = Value
        End Set
    End Property
    Public Property _Other() As Boolean
        Get
            _Other = m_Other
        End Get
        Set(ByVal Value As Boolean)
            m_Other = Value
        End Set
    End Property
    ''' <summary>
    ''' Paired with _FirstReturnNo. Setting this to True does not set that one to False.
    ''' </summary>
    Public Property _FirstReturn() As Boolean
        Get
            _FirstReturn = m_FirstReturn
        End Get
        Set(ByVal Value As Boolean)
            m_FirstReturn = Value
        End Set
    End Property
    Public Property _FirstReturnNo() As Boolean
        Get
            _FirstReturnNo = m_FirstReturnNo
        End Get
        Set(ByVal Value As Boolean)
            m_FirstReturnNo = Value
        End Set
    End Property
    Public Property _Registered() As Boolean
        Get
            _Registered = m_Registered
        End Get
        Set(ByVal Value As Boolean)
            m_Registered = Value
        End Set
    End Property
    ''' <summary>
    ''' Paired with _French. The class leaves both settable to True at once.
    ''' </summary>
    Public Property _English() As Boolean
        Get
            _English = m_English
        End Get
        Set(ByVal Value As Boolean)
            m_English = Value
        End Set
    End Property
    Public Property _French() As Boolean
        Get
            _French = m_French
        End Get
        Set(ByVal Value As Boolean)
            m_French = Value
        End Set
    End Property
    Public Property _NonarmLengthInterVivosTransaction() As Boolean
        Get
            _NonarmLengthInterVivosTransaction = m_NonarmLengthInterVivosTransaction
        End Get
        Set(ByVal Value As Boolean)
            m_NonarmLengthInterVivosTransaction = Value
        End Set
    End Property
    Public Property _PropertyAsBlindTrust() As Boolean
        Get
            _PropertyAsBlindTrust = m_PropertyAsBlindTrust
        End Get
        Set(ByVal Value As Boolean)
            m_PropertyAsBlindTrust = Value
        End Set
    End Property
    Public Property _AmendedReturn() As Boolean
        Get
            _AmendedReturn = m_AmendedReturn
        End Get
        Set(ByVal Value As Boolean)
            m_AmendedReturn = Value
        End Set
    End Property
    Public Property _FinalReturn() As Boolean
        Get
            _FinalReturn = m_FinalReturn
        End Get
        Set(ByVal Value As Boolean)
            m_FinalReturn = Value
        End Set
    End Property
    ''' <summary>
    ''' Paired with _InCanada. The two are stored separately.
    ''' </summary>
    Public Property _InCanadaNo() As Boolean
        Get
            _InCanadaNo = m_InCanadaNo
        End Get
        Set(ByVal Value As Boolean)
            m_InCanadaNo = Value
        End Set
    End Property
    Public Property _InCanada() As Boolean
        Get
            _InCanada = m_InCanada
        End Get
        Set(ByVal Value As Boolean)
            m_InCanada = Value
        End Set
    End Property
    Public Property _ChangesInInterest() As Boolean
        Get
            _ChangesInInterest = m_ChangesInInterest
        End Get
        Set(ByVal Value As Boolean)
            m_ChangesInInterest = Value
        End Set
    End Property
    Public Property _TermsOfDeedChange() As Boolean
        Get
            _TermsOfDeedChange = m_TermsOfDeedChange
        End Get
        Set(ByVal Value As Boolean)
            m_TermsOfDeedChange = Value
        End Set
    End Property
    Public Property _QuebecResident() As Boolean
        Get
            _QuebecResident = m_QuebecResident
        End Get
        Set(ByVal Value As Boolean)
            m_QuebecResident = Value
        End Set
    End Property
    Public Property _DistributeProperty() As Boolean
        Get
            _DistributeProperty = m_DistributeProperty
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeProperty = Value
        End Set
    End Property
    Public Property _PaidToBeneficiaries() As Boolean
        Get
            _PaidToBeneficiaries = m_PaidToBeneficiaries
        End Get
        Set(ByVal Value As Boolean)
            m_PaidToBeneficiaries = Value
        End Set
    End Property
    Public Property _PropertyFromAnotherTrust() As Boolean
        Get
            _PropertyFromAnotherTrust = m_PropertyFromAnotherTrust
        End Get
        Set(ByVal Value As Boolean)
            m_PropertyFromAnotherTrust = Value
        End Set
    End Property
    Public Property _ElectionBeenMade() As Boolean
        Get
            _ElectionBeenMade = m_ElectionBeenMade
        End Get
        Set(ByVal Value As Boolean)
            m_ElectionBeenMade = Value
        End Set
    End Property
    Public Property _WasPublicTrust() As Boolean
        Get
            _WasPublicTrust = m_WasPublicTrust
        End Get
        Set(ByVal Value As Boolean)
            m_WasPublicTrust = Value
        End Set
    End Property
    Public Property _OneOfSeveralTrusts() As Boolean
        Get
            _OneOfSeveralTrusts = m_OneOfSeveralTrusts
        End Get
        Set(ByVal Value As Boolean)
            m_OneOfSeveralTrusts = Value
        End Set
    End Property
    ''' <summary>
    ''' The first of the Decimal line properties. Assigning a Double such as 0.1 converts it to
    ''' Decimal when set, and a string such as "12.50" is parsed using the current culture under
    ''' Option Strict Off.
    ''' </summary>
    Public Property _Line56() As Decimal
        Get
            _Line56 = m_Line56
        End Get
        Set(ByVal Value As Decimal)
            m_Line56 = Value
        End Set
    End Property
    Public Property _Line59() As Decimal
        Get
            _Line59 = m_Line59
        End Get
        Set(ByVal Value As Decimal)
            m_Line59 = Value
        End Set
    End Property
    Public Property _Line58() As Decimal
        Get
            _Line58 = m_Line58
        End Get
        Set(ByVal Value As Decimal)
            m_Line58 = Value
        End Set
    End Property
    Public Property _Line57() As Decimal
        Get
            _Line57 = m_Line57
        End Get
        Set(ByVal Value As Decimal)
            m_Line57 = Value
        End Set
    End Property
    Public Property _Line55() As Decimal
        Get
            _Line55 = m_Line55
        End Get
        Set(ByVal Value As Decimal)
            m_Line55 = Value
        End Set
    End Property
    ''' <summary>
    ''' Distinct from _Line99a further down. Each has its own backing field.
    ''' </summary>
    Public Property _Line99() As Decimal
        Get
            _Line99 = m_Line99
        End Get
        Set(ByVal Value As Decimal)
            m_Line99 = Value
        End Set
    End Property
    Public Property _Line96() As Decimal
        Get
            _Line96 = m_Line96
        End Get
        Set(ByVal Value As Decimal)
            m_Line96 = Value
        End Set
    End Property
    Public Property _Line80() As Decimal
        Get
            _Line80 = m_Line80
        End Get
        Set(ByVal Value As Decimal)
            m_Line80 = Value
        End Set
    End Property
    Public Property _Line90() As Decimal
        Get
            _Line90 = m_Line90
        End Get
        Set(ByVal Value As Decimal)
            m_Line90 = Value
        End Set
    End Property
    Public Property _Line85() As Decimal
        Get
            _Line85 = m_Line85
        End Get
        Set(ByVal Value As Decimal)
            m_Line85 = Value
        End Set
    End Property
    Public Property _Line84() As Decimal
        Get
            _Line84 = m_Line84
        End Get
        Set(ByVal Value As Decimal)
            m_Line84 = Value
        End Set
    End Property
    Public Property _Line83() As Decimal
        Get
            _Line83 = m_Line83
        End Get
        Set(ByVal Value As Decimal)
            m_Line83 = Value
        End Set
    End Property
    Public Property _Line82() As Decimal
        Get
            _Line82 = m_Line82
        End Get
        Set(ByVal Value As Decimal)
            m_Line82 = Value
        End Set
    End Property
    Public Property _Line73() As Decimal
        Get
            _Line73 = m_Line73
        End Get
        Set(ByVal Value As Decimal)
            m_Line73 = Value
        End Set
    End Property
    Public Property _Line72() As Decimal
        Get
            _Line72 = m_Line72
        End Get
        Set(ByVal Value As Decimal)
            m_Line72 = Value
        End Set
    End Property
    Public Property _Line67() As Decimal
        Get
            _Line67 = m_Line67
        End Get
        Set(ByVal Value As Decimal)
            m_Line67 = Value
        End Set
    End Property
    Public Property _Line68() As Decimal
        Get
            _Line68 = m_Line68
        End Get
        Set(ByVal Value As Decimal)
            m_Line68 = Value
        End Set
    End Property
    Public Property _Line63() As Decimal
        Get
            _Line63 = m_Line63
        End Get
        Set(ByVal Value As Decimal)
            m_Line63 = Value
        End Set
    End Property
    Public Property _Line98() As Decimal
        Get
            _Line98 = m_Line98
        End Get
        Set(ByVal Value As Decimal)
            m_Line98 = Value
        End Set
    End Property
    Public Property _Line97() As Decimal
        Get
            _Line97 = m_Line97
        End Get
        Set(ByVal Value As Decimal)
            m_Line97 = Value
        End Set
    End Property
    Public Property _Line94() As Decimal
        Get
            _Line94 = m_Line94
        End Get
        Set(ByVal Value As Decimal)
            m_Line94 = Value
        End Set
    End Property
    Public Property _Line93() As Decimal
        Get
            _Line93 = m_Line93
        End Get
        Set(ByVal Value As Decimal)
            m_Line93 = Value
        End Set
    End Property
    Public Property _Line92() As Decimal
        Get
            _Line92 = m_Line92
        End Get
        Set(ByVal Value As Decimal)
            m_Line92 = Value
        End Set
    End Property
    Public Property _Line91() As Decimal
        Get
            _Line91 = m_Line91
        End Get
        Set(ByVal Value As Decimal)
            m_Line91 = Value
        End Set
    End Property
    Public Property _Line50() As Decimal
        Get
            _Line50 = m_Line50
        End Get
        Set(ByVal Value As Decimal)
            m_Line50 = Value
        End Set
    End Property
    Public Property _Line51() As Decimal
        Get
            _Line51 = m_Line51
        End Get
        Set(ByVal Value As Decimal)
            m_Line51 = Value
        End Set
    End Property
    Public Property _Line52() As Decimal
        Get
            _Line52 = m_Line52
        End Get
        Set(ByVal Value As Decimal)
            m_Line52 = Value
        End Set
    End Property
    Public Property _Line53() As Decimal
        Get
            _Line53 = m_Line53
        End Get
        Set(ByVal Value As Decimal)
            m_Line53 = Value
        End Set
    End Property
    Public Property _Line54() As Decimal
        Get
            _Line54 = m_Line54
        End Get
        Set(ByVal Value As Decimal)
            m_Line54 = Value
        End Set
    End Property

    Public Property _Line60() As Decimal
        Get
            _Line60 = m_Line60
        End Get
        Set(ByVal Value As Decimal)
            m_Line60 = Value
        End Set
    End Property
    Public Property _Line61() As Decimal
        Get
            _Line61 = m_Line61
        End Get
        Set(ByVal Value As Decimal)
            m_Line61 = Value
        End Set
    End Property
    Public Property _Line64() As Decimal
        Get
            _Line64 = m_Line64
        End Get
        Set(ByVal Value As Decimal)
            m_Line64 = Value
        End Set
    End Property
    Public Property _Line65() As Decimal
        Get
            _Line65 = m_Line65
        End Get
        Set(ByVal Value As Decimal)
            m_Line65 = Value
        End Set
    End Property
    Public Property _Line66() As Decimal
        Get
            _Line66 = m_Line66
        End Get
        Set(ByVal Value As Decimal)
            m_Line66 = Value
        End Set
    End Property
    Public Property _Line69() As Decimal
        Get
            _Line69 = m_Line69
        End Get
        Set(ByVal Value As Decimal)
            m_Line69 = Value
        End Set
    End Property
    Public Property _Line70() As Decimal
        Get
            _Line70 = m_Line70
        End Get
        Set(ByVal Value As Decimal)
            m_Line70 = Value
        End Set
    End Property
    Public Property _Line74() As Decimal
        Get
            _Line74 = m_Line74
        End Get
        Set(ByVal Value As Decimal)
            m_Line74 = Value
        End Set
    End Property
    Public Property _Line75() As Decimal
        Get
            _Line75 = m_Line75
        End Get
        Set(ByVal Value As Decimal)
            m_Line75 = Value
        End Set
    End Property
    Public Property _Line81() As Decimal
        Get
            _Line81 = m_Line81
        End Get
        Set(ByVal Value As Decimal)
            m_Line81 = Value
        End Set
    End Property
    Public Property _Line86() As Decimal
        Get
            _Line86 = m_Line86
        End Get
        Set(ByVal Value As Decimal)
            m_Line86 = Value
        End Set
    End Property
    Public Property _Line110() As Decimal
        Get
            _Line110 = m_Line110
        End Get
        Set(ByVal Value As Decimal)
            m_Line110 = Value
        End Set
    End Property
    ''' <summary>
    ''' A Decimal like the other lines. The SA suffix is only part of the name, so _Line241SA and
    ''' _Line241sa are the same member to Visual Basic callers.
    ''' </summary>
    Public Property _Line241SA() As Decimal
        Get
            _Line241SA = m_Line241SA
        End Get
        Set(ByVal Value As Decimal)
            m_Line241SA = Value
        End Set
    End Property
    Public Property _Line120() As Decimal
        Get
            _Line120 = m_Line120
        End Get
        Set(ByVal Value As Decimal)
            m_Line120 = Value
        End Set
    End Property
    Public Property _Line121() As Decimal
        Get
            _Line121 = m_Line121
        End Get
        Set(ByVal Value As Decimal)
            m_Line121 = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_Line101x only. _Line101 is not affected.
    ''' </summary>
    Public Property _Line101x() As Decimal
        Get
            _Line101x = m_Line101x
        End Get
        Set(ByVal Value As Decimal)
            m_Line101x = Value
        End Set
    End Property
    Public Property _Line102x() As Decimal
        Get
            _Line102x = m_Line102x
        End Get
        Set(ByVal Value As Decimal)
            m_Line102x = Value
        End Set
    End Property
    Public Property _Line101() As Decimal
        Get
            _Line101 = m_Line101
        End Get
        Set(ByVal Value As Decimal)
            m_Line101 = Value
        End Set
    End Property
    Public Property _Line102() As Decimal
        Get
            _Line102 = m_Line102
        End Get
        Set(ByVal Value As Decimal)
            m_Line102 = Value
        End Set
    End Property
    Public Property _Line103() As Decimal
        Get
            _Line103 = m_Line103
        End Get
        Set(ByVal Value As Decimal)
            m_Line103 = Value
        End Set
    End Property
    Public Property _Line105() As Decimal
        Get
            _Line105 = m_Line105
        End Get
        Set(ByVal Value As Decimal)
            m_Line105 = Value
        End Set
    End Property
    Public Property _Line107() As Decimal
        Get
            _Line107 = m_Line107
        End Get
        Set(ByVal Value As Decimal)
            m_Line107 = Value
        End Set
    End Property
    Public Property _Line111() As Decimal
        Get
            _Line111 = m_Line111
        End Get
        Set(ByVal Value As Decimal)
            m_Line111 = Value
        End Set
    End Property
    Public Property _Line112() As Decimal
        Get
            _Line112 = m_Line112
        End Get
        Set(ByVal Value As Decimal)
            m_Line112 = Value
        End Set
    End Property
    Public Property _Line113() As Decimal
        Get
            _Line113 = m_Line113
        End Get
        Set(ByVal Value As Decimal)
            m_Line113 = Value
        End Set
    End Property
    Public Property _Line114() As Decimal
        Get
            _Line114 = m_Line114
        End Get
        Set(ByVal Value As Decimal)
            m_Line114 = Value
        End Set
    End Property
    Public Property _Line115() As Decimal
        Get
            _Line115 = m_Line115
        End Get
        Set(ByVal Value As Decimal)
            m_Line115 = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_Line116x only. _Line116 keeps its own value.
    ''' </summary>
    Public Property _Line116x() As Decimal
        Get
            _Line116x = m_Line116x
        End Get
        Set(ByVal Value As Decimal)
            m_Line116x = Value
        End Set
    End Property
    Public Property _Line117x() As Decimal
        Get
            _Line117x = m_Line117x
        End Get
        Set(ByVal Value As Decimal)
            m_Line117x = Value
        End Set
    End Property
    Public Property _Line116() As Decimal
        Get
            _Line116 = m_Line116
        End Get
        Set(ByVal Value As Decimal)
            m_Line116 = Value
        End Set
    End Property
    Public Property _Line117() As Decimal
        Get
            _Line117 = m_Line117
        End Get
        Set(ByVal Value As Decimal)
            m_Line117 = Value
        End Set
    End Property
    Public Property _Line118() As Decimal
        Get
            _Line118 = m_Line118
        End Get
        Set(ByVal Value As Decimal)
            m_Line118 = Value
        End Set
    End Property
    Public Property _Line122() As Decimal
        Get
            _Line122 = m_Line122
        End Get
        Set(ByVal Value As Decimal)
            m_Line122 = Value
        End Set
    End Property
    Public Property _Line123() As Decimal
        Get
            _Line123 = m_Line123
        End Get
        Set(ByVal Value As Decimal)
            m_Line123 = Value
        End Set
    End Property
    Public Property _Line124() As Decimal
        Get
            _Line124 = m_Line124
        End Get
        Set(ByVal Value As Decimal)
            m_Line124 = Value
        End Set
    End Property
    Public Property _Line125() As Decimal
        Get
            _Line125 = m_Line125
        End Get
        Set(ByVal Value As Decimal)
            m_Line125 = Value
        End Set
    End Property
    Public Property _Line128() As Decimal
        Get
            _Line128 = m_Line128
        End Get
        Set(ByVal Value As Decimal)
            m_Line128 = Value
        End Set
    End Property
    Public Property _Line130() As Decimal
        Get
            _Line130 = m_Line130
        End Get
        Set(ByVal Value As Decimal)
            m_Line130 = Value
        End Set
    End Property
    Public Property _Line132() As Decimal
        Get
            _Line132 = m_Line132
        End Get
        Set(ByVal Value As Decimal)
            m_Line132 = Value
        End Set
    End Property
    Public Property _Line134() As Decimal
        Get
            _Line134 = m_Line134
        End Get
        Set(ByVal Value As Decimal)
            m_Line134 = Value
        End Set
    End Property
    Public Property _Line136() As Decimal
        Get
            _Line136 = m_Line136
        End Get
        Set(ByVal Value As Decimal)
            m_Line136 = Value
        End Set
    End Property
    Public Property _Line137() As Decimal
        Get
            _Line137 = m_Line137
        End Get
        Set(ByVal Value As Decimal)
            m_Line137 = Value
        End Set
    End Property
    Public Property _Line126() As Decimal
        Get
            _Line126 = m_Line126
        End Get
        Set(ByVal Value As Decimal)
            m_Line126 = Value
        End Set
    End Property
    Public Property _Line127() As Decimal
        Get
            _Line127 = m_Line127
        End Get
        Set(ByVal Value As Decimal)
            m_Line127 = Value
        End Set
    End Property
    Public Property _Line129() As Decimal
        Get
            _Line129 = m_Line129
        End Get
        Set(ByVal Value As Decimal)
            m_Line129 = Value
        End Set
    End Property
    Public Property _Line131() As Decimal
        Get
            _Line131 = m_Line131
        End Get
        Set(ByVal Value As Decimal)
            m_Line131 = Value
        End Set
    End Property
    Public Property _Line133() As Decimal
        Get
            _Line133 = m_Line133
        End Get
        Set(ByVal Value As Decimal)
            m_Line133 = Value
        End Set
    End Property
    Public Property _Line135() As Decimal
        Get
            _Line135 = m_Line135
        End Get
        Set(ByVal Value As Decimal)
            m_Line135 = Value
        End Set
    End Property
    Public Property _Line140() As Decimal
        Get
            _Line140 = m_Line140
        End Get
        Set(ByVal Value As Decimal)
            m_Line140 = Value
        End Set
    End Property
    ''' <summary>
    ''' No check ties this start date to _TaxationYearTo. Storing a start later than the end
    ''' succeeds.
    ''' </summary>
    Public Property _TaxationYearFrom() As Date
        Get
            _TaxationYearFrom = m_TaxationYearFrom
        End Get
        Set(ByVal Value As Date)
            m_TaxationYearFrom = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text. Nothing here trims it or limits its length.
    ''' </summary>
    Public Property _TypeOfTrustOtherSpecify() As String
        Get
            _TypeOfTrustOtherSpecify = m_TypeOfTrustOtherSpecify
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrustOtherSpecify = Value
        End Set
    End Property
    ''' <summary>
    ''' A String property. Numeric-looking input keeps its formatting and leading zeros.
    ''' </summary>
    Public Property _IdentificationNumber() As String
        Get
            _IdentificationNumber = m_IdentificationNumber
        End Get
        Set(ByVal Value As String)
            m_IdentificationNumber = Value
        End Set
    End Property
    Public Property _CountryOfResidence() As String
        Get
            _CountryOfResidence = m_CountryOfResidence
        End Get
        Set(ByVal Value As String)
            m_CountryOfResidence = Value
        End Set
    End Property
    Public Property _PrevAddress2() As String
        Get
            _PrevAddress2 = m_PrevAddress2
        End Get
        Set(ByVal Value As String)
            m_PrevAddress2 = Value
        End Set
    End Property
    Public Property _DeemedResidentTrustCountry() As String
        Get
            _DeemedResidentTrustCountry = m_DeemedResidentTrustCountry
        End Get
        Set(ByVal Value As String)
            m_DeemedResidentTrustCountry = Value
        End Set
    End Property
    ''' <summary>
    ''' An Integer. Under Option Strict Off, "2010" converts, "2010.6" rounds to 2011, and a value
    ''' above 2,147,483,647 throws OverflowException.
    ''' </summary>
    Public Property _YearTransferOrLoan() As Integer
        Get
            _YearTransferOrLoan = m_YearTransferOrLoan
        End Get
        Set(ByVal Value As Integer)
            m_YearTransferOrLoan = Value
        End Set
    End Property
    ''' <summary>
    ''' Start of the previous-year range. It resets to 1 January 1900 like _PrevTrustYearTo.
    ''' </summary>
    Public Property _PrevTrustYearFrom() As Date
        Get
            _PrevTrustYearFrom = m_PrevTrustYearFrom
        End Get
        Set(ByVal Value As Date)
            m_PrevTrustYearFrom = Value
        End Set
    End Property
    Public Property _PrevTrustYearTo() As Date
        Get
            _PrevTrustYearTo = m_PrevTrustYearTo
        End Get
        Set(ByVal Value As Date)
            m_PrevTrustYearTo = Value
        End Set
    End Property
    Public Property _PrevAddress1() As String
        Get
            _PrevAddress1 = m_PrevAddress1
        End Get
        Set(ByVal Value As String)
            m_PrevAddress1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer year that resets to 0. Zero is indistinguishable from an unset year.
    ''' </summary>
    Public Property _YearReceivedAsBlind() As Integer
        Get
            _YearReceivedAsBlind = m_YearReceivedAsBlind
        End Get
        Set(ByVal Value As Integer)
            m_YearReceivedAsBlind = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer, with no lower or upper bound enforced.
    ''' </summary>
    Public Property _YearChangesMadeSince71() As Integer
        Get
            _YearChangesMadeSince71 = m_YearChangesMadeSince71
        End Get
        Set(ByVal Value As Integer)
            m_YearChangesMadeSince71 = Value
        End Set
    End Property
    Public Property _YearChangesMadeSince84() As Integer
        Get
            _YearChangesMadeSince84 = m_YearChangesMadeSince84
        End Get
        Set(ByVal Value As Integer)
            m_YearChangesMadeSince84 = Value
        End Set
    End Property


    ''' <summary>
    ''' End of the taxation range. The Date type includes a time of day, so a value with a time
    ''' after midnight is stored with that time.
    ''' </summary>
    Public Property _TaxationYearTo() As Date
        Get
            _TaxationYearTo = m_TaxationYearTo
        End Get
        Set(ByVal Value As Date)
            m_TaxationYearTo = Value
        End Set
    End Property
    Public Property _TrusteeLastName() As String
        Get
            _TrusteeLastName = m_TrusteeLastName
        End Get
        Set(ByVal Value As String)
            m_TrusteeLastName = Value
        End Set
    End Property
    Public Property _TrusteeFirstName() As String
        Get
            _TrusteeFirstName = m_TrusteeFirstName
        End Get
        Set(ByVal Value As String)
            m_TrusteeFirstName = Value
        End Set
    End Property
    Public Property _TrustBusinessName() As String
        Get
            _TrustBusinessName = m_TrustBusinessName
        End Get
        Set(ByVal Value As String)
            m_TrustBusinessName = Value
        End Set
    End Property
    Public Property _DateTrustWoundUp() As Date
        Get
            _DateTrustWoundUp = m_DateTrustWoundUp
        End Get
        Set(ByVal Value As Date)
            m_DateTrustWoundUp = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a String so that it is stored exactly as entered. The class does no validation of
    ''' its own.
    ''' </summary>
    Public Property _SIN() As String
        Get
            _SIN = m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property
    ''' <summary>
    ''' Resets to 1 January 1900. A record whose field has never been reset reads 1 January of year
    ''' 1 instead.
    ''' </summary>
    Public Property _DateOfDeath() As Date
        Get
            _DateOfDeath = m_DateOfDeath
        End Get
        Set(ByVal Value As Date)
            m_DateOfDeath = Value
        End Set
    End Property
    Public Property _DateTrustCreated() As Date
        Get
            _DateTrustCreated = m_DateTrustCreated
        End Get
        Set(ByVal Value As Date)
            m_DateTrustCreated = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer rate. Fractions are lost on assignment, for example 29.7 stores as 30.
    ''' </summary>
    Public Property _TaxRateB() As Integer
        Get
            _TaxRateB = m_TaxRateB
        End Get
        Set(ByVal Value As Integer)
            m_TaxRateB = Value
        End Set
    End Property
    ''' <summary>
    ''' Same rounding as _TaxRateB. The two rates are unrelated to each other in this class.
    ''' </summary>
    Public Property _TaxRateA() As Integer
        Get
            _TaxRateA = m_TaxRateA
        End Get
        Set(ByVal Value As Integer)
            m_TaxRateA = Value
        End Set
    End Property
    ''' <summary>
    ''' A Decimal line amount, settable to any value including negatives.
    ''' </summary>
    Public Property _Line159() As Decimal
        Get
            _Line159 = m_Line159
        End Get
        Set(ByVal Value As Decimal)
            m_Line159 = Value
        End Set
    End Property
    Public Property _Line158() As Decimal
        Get
            _Line158 = m_Line158
        End Get
        Set(ByVal Value As Decimal)
            m_Line158 = Value
        End Set
    End Property
    Public Property _Line157() As Decimal
        Get
            _Line157 = m_Line157
        End Get
        Set(ByVal Value As Decimal)
            m_Line157 = Value
        End Set
    End Property
    Public Property _Line150() As Decimal
        Get
            _Line150 = m_Line150
        End Get
        Set(ByVal Value As Decimal)
            m_Line150 = Value
        End Set
    End Property
    Public Property _Line161() As Decimal
        Get
            _Line161 = m_Line161
        End Get
        Set(ByVal Value As Decimal)
            m_Line161 = Value
        End Set
    End Property
    Public Property _Line151() As Decimal
        Get
            _Line151 = m_Line151
        End Get
        Set(ByVal Value As Decimal)
            m_Line151 = Value
        End Set
    End Property
    Public Property _Line152() As Decimal
        Get
            _Line152 = m_Line152
        End Get
        Set(ByVal Value As Decimal)
            m_Line152 = Value
        End Set
    End Property
    Public Property _Line153() As Decimal
        Get
            _Line153 = m_Line153
        End Get
        Set(ByVal Value As Decimal)
            m_Line153 = Value
        End Set
    End Property
    Public Property _Line154() As Decimal
        Get
            _Line154 = m_Line154
        End Get
        Set(ByVal Value As Decimal)
            m_Line154 = Value
        End Set
    End Property
    Public Property _Line156() As Decimal
        Get
            _Line156 = m_Line156
        End Get
        Set(ByVal Value As Decimal)
            m_Line156 = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared apart from the other lines in the 150 to 161 range. It behaves identically.
    ''' </summary>
    Public Property _Line160() As Decimal
        Get
            _Line160 = m_Line160
        End Get
        Set(ByVal Value As Decimal)
            m_Line160 = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the local number. The area code lives in _PreparedPhoneAreaCode.
    ''' </summary>
    Public Property _PreparedPhone() As String
        Get
            _PreparedPhone = m_PreparedPhone
        End Get
        Set(ByVal Value As String)
            m_PreparedPhone = Value
        End Set
    End Property
    Public Property _PreparedPhoneAreaCode() As String
        Get
            _PreparedPhoneAreaCode = m_PreparedPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_PreparedPhoneAreaCode = Value
        End Set
    End Property
    Public Property _PreparedPostal() As String
        Get
            _PreparedPostal = m_PreparedPostal
        End Get
        Set(ByVal Value As String)
            m_PreparedPostal = Value
        End Set
    End Property
    ''' <summary>
    ''' Lower-case name. Visual Basic source may spell it _CertDate, but reflection lookups that are
    ''' case-sensitive will not find that spelling.
    ''' </summary>
    Public Property _certdate() As Date
        Get
            _certdate = m_certdate
        End Get
        Set(ByVal Value As Date)
            m_certdate = Value
        End Set
    End Property
    Public Property _CertPosition() As String
        Get
            _CertPosition = m_CertPosition
        End Get
        Set(ByVal Value As String)
            m_CertPosition = Value
        End Set
    End Property
    Public Property _PreparedAddress2() As String
        Get
            _PreparedAddress2 = m_PreparedAddress2
        End Get
        Set(ByVal Value As String)
            m_PreparedAddress2 = Value
        End Set
    End Property
    Public Property _PreparedAddress1() As String
        Get
            _PreparedAddress1 = m_PreparedAddress1
        End Get
        Set(ByVal Value As String)
            m_PreparedAddress1 = Value
        End Set
    End Property
    Public Property _PreparedFirstName() As String
        Get
            _PreparedFirstName = m_PreparedFirstName
        End Get
        Set(ByVal Value As String)
            m_PreparedFirstName = Value
        End Set
    End Property
    Public Property _PreparedName() As String
        Get
            _PreparedName = m_PreparedName
        End Get
        Set(ByVal Value As String)
            m_PreparedName = Value
        End Set
    End Property

    ''' <summary>
    ''' A Gross value, separate from _Line55. Setting one never updates the other.
    ''' </summary>
    Public Property _Line55Gross() As Decimal
        Get
            _Line55Gross = m_Line55Gross
        End Get
        Set(ByVal Value As Decimal)
            m_Line55Gross = Value
        End Set
    End Property
    Public Property _Line56Gross() As Decimal
        Get
            _Line56Gross = m_Line56Gross
        End Get
        Set(ByVal Value As Decimal)
            m_Line56Gross = Value
        End Set
    End Property
    Public Property _Line57Gross() As Decimal
        Get
            _Line57Gross = m_Line57Gross
        End Get
        Set(ByVal Value As Decimal)
            m_Line57Gross = Value
        End Set
    End Property
    Public Property _Line58Gross() As Decimal
        Get
            _Line58Gross = m_Line58Gross
        End Get
        Set(ByVal Value As Decimal)
            m_Line58Gross = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag A. It is independent of _FirstTaxCalculationB and _SecondTaxCalculation.
    ''' </summary>
    Public Property _FirstTaxCalculationA() As Boolean
        Get
            _FirstTaxCalculationA = m_FirstTaxCalculationA
        End Get
        Set(ByVal Value As Boolean)
            m_FirstTaxCalculationA = Value
        End Set
    End Property
    Public Property _SecondTaxCalculation() As Boolean
        Get
            _SecondTaxCalculation = m_SecondTaxCalculation
        End Get
        Set(ByVal Value As Boolean)
            m_SecondTaxCalculation = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text even though the name sounds numeric. Assigning a Decimal converts it to its
    ''' string form.
    ''' </summary>
    Public Property _IncomeTaxAdjustment() As String
        Get
            _IncomeTaxAdjustment = m_IncomeTaxAdjustment
        End Get
        Set(ByVal Value As String)
            m_IncomeTaxAdjustment = Value
        End Set
    End Property
    Public Property _FirstTaxCalculationB() As Boolean
        Get
            _FirstTaxCalculationB = m_FirstTaxCalculationB
        End Get
        Set(ByVal Value As Boolean)
            m_FirstTaxCalculationB = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from _Line99. It resets to 0.
    ''' </summary>
    Public Property _Line99a() As Decimal
        Get
            _Line99a = m_Line99a
        End Get
        Set(ByVal Value As Decimal)
            m_Line99a = Value
        End Set
    End Property

    ''' <summary>
    ''' One of four 123 variants. It is written only through this property and by InitFields.
    ''' </summary>
    Public Property _Line123B() As Decimal
        Get
            _Line123B = m_Line123B
        End Get
        Set(ByVal Value As Decimal)
            m_Line123B = Value
        End Set
    End Property
    Public Property _Line123A() As Decimal
        Get
            _Line123A = m_Line123A
        End Get
        Set(ByVal Value As Decimal)
            m_Line123A = Value
        End Set
    End Property
    Public Property _Line123Ax() As Decimal
        Get
            _Line123Ax = m_Line123Ax
        End Get
        Set(ByVal Value As Decimal)
            m_Line123Ax = Value
        End Set
    End Property
    Public Property _Line123Bx() As Decimal
        Get
            _Line123Bx = m_Line123Bx
        End Get
        Set(ByVal Value As Decimal)
            m_Line123Bx = Value
        End Set
    End Property

    ''' <summary>
    ''' The trustee street number is held separately from _TrusteeAddress, so a combined address
    ''' must be built by the caller.
    ''' </summary>
    Public Property _TrusteeAddressNumber() As String
        Get
            _TrusteeAddressNumber = m_TrusteeAddressNumber
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddressNumber = Value
        End Set
    End Property
    Public Property _TrusteePhone() As String
        Get
            _TrusteePhone = m_TrusteePhone
        End Get
        Set(ByVal Value As String)
            m_TrusteePhone = Value
        End Set
    End Property
    Public Property _TrusteeAddress() As String
        Get
            _TrusteeAddress = m_TrusteeAddress
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress = Value
        End Set
    End Property
    Public Property _TrusteeCity() As String
        Get
            _TrusteeCity = m_TrusteeCity
        End Get
        Set(ByVal Value As String)
            m_TrusteeCity = Value
        End Set
    End Property
    Public Property _TrusteeProvince() As String
        Get
            _TrusteeProvince = m_TrusteeProvince
        End Get
        Set(ByVal Value As String)
            m_TrusteeProvince = Value
        End Set
    End Property
    Public Property _TrusteePostal() As String
        Get
            _TrusteePostal = m_TrusteePostal
        End Get
        Set(ByVal Value As String)
            m_TrusteePostal = Value
        End Set
    End Property
    ''' <summary>
    ''' Extension as a String. An empty string is the reset value.
    ''' </summary>
    Public Property _TrusteePhoneExt() As String
        Get
            _TrusteePhoneExt = m_TrusteePhoneExt
        End Get
        Set(ByVal Value As String)
            m_TrusteePhoneExt = Value
        End Set
    End Property
    Public Property _TrusteePhoneAreaCode() As String
        Get
            _TrusteePhoneAreaCode = m_TrusteePhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_TrusteePhoneAreaCode = Value
        End Set
    End Property
    ''' <summary>
    ''' A Boolean flag. The matching amount is in _TotalLiabilitiesAmount, and the class does not
    ''' keep the two consistent.
    ''' </summary>
    Public Property _TotalLiabilities() As Boolean
        Get
            _TotalLiabilities = m_TotalLiabilities
        End Get
        Set(ByVal Value As Boolean)
            m_TotalLiabilities = Value
        End Set
    End Property
    Public Property _TotalAssets() As Boolean
        Get
            _TotalAssets = m_TotalAssets
        End Get
        Set(ByVal Value As Boolean)
            m_TotalAssets = Value
        End Set
    End Property
    Public Property _TypeOfTrustOtherSpecify2() As String
        Get
            _TypeOfTrustOtherSpecify2 = m_TypeOfTrustOtherSpecify2
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrustOtherSpecify2 = Value
        End Set
    End Property

    ''' <summary>
    ''' A Decimal amount, kept independent of the _TotalLiabilities flag.
    ''' </summary>
    Public Property _TotalLiabilitiesAmount() As Decimal
        Get
            _TotalLiabilitiesAmount = m_TotalLiabilitiesAmount
        End Get
        Set(ByVal Value As Decimal)
            m_TotalLiabilitiesAmount = Value
        End Set
    End Property

    Public Property _TotalAssetsAmount() As Decimal
        Get
            _TotalAssetsAmount = m_TotalAssetsAmount
        End Get
        Set(ByVal Value As Decimal)
            m_TotalAssetsAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' The mixed-case OF is part of the name, but case-insensitive Visual Basic lookups accept any
    ''' casing.
    ''' </summary>
    Public Property _NameOFTrust() As String
        Get
            _NameOFTrust = m_NameOFTrust
        End Get
        Set(ByVal Value As String)
            m_NameOFTrust = Value
        End Set
    End Property

    ''' <summary>
    ''' Reset to False, and never read within this class.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            _ToBePrinted = m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property
    ''' <summary>
    ''' The last property declared, and the last field that InitFields resets.
    ''' </summary>
    Public Property _CertName() As String
        Get
            _CertName = m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It overwrites every backing field
    ''' except m_R16RET_ID, in declaration-like order. No assignment depends on another, so order
    ''' does not matter. Calling it twice is harmless. Anything set through the properties before
    ''' the call is lost.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings reset to "", not Nothing, so after this call string members can be used without
        ' a null check.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' Dates reset to DateSerial(1900, 1, 1), which is midnight on 1 January 1900. That differs
        ' from the Date default of year 1 that fields hold before the first reset.
        m_TestDate = DateSerial(1900, 1, 1)
        ' All Booleans reset to False. This includes both halves of every Yes/No pair, which
        ' leaves no answer recorded.
        m_SpousalTrust = False
        m_JointSpousalTrust = False
        m_AlterEgoTrust = False
        m_PersonalTrust = False
        m_MutualFundTrust = False
        m_UnitTrust = False
        m_EmployeeBenefitPlan = False
        m_EmployeeTrust = False
        m_NonProfitOrganization = False
        m_ReligiousOrganization = False
        m_InterVivosTrust = False
        m_TestamentaryTrust = False
        m_SegregatedFund = False
        m_Other = False
        m_FirstReturn = False
        m_FirstReturnNo = False
        m_Registered = False
        m_English = False
        m_French = False
        m_NonarmLengthInterVivosTransaction = False
        m_PropertyAsBlindTrust = False
        m_AmendedReturn = False
        m_FinalReturn = False
        m_InCanadaNo = False
        m_InCanada = False
        m_ChangesInInterest = False
        m_TermsOfDeedChange = False
        m_QuebecResident = False
        m_DistributeProperty = False
        m_PaidToBeneficiaries = False
        m_PropertyFromAnotherTrust = False
        m_ElectionBeenMade = False
        m_WasPublicTrust = False
        m_OneOfSeveralTrusts = False
        ' Decimal lines reset to 0. A new instance already holds 0, so this matters only when the
        ' instance is reused.
        m_Line56 = 0
        m_Line59 = 0
        m_Line58 = 0
        m_Line57 = 0
        m_Line55 = 0
        m_Line99 = 0
        m_Line96 = 0
        m_Line80 = 0
        m_Line90 = 0
        m_Line85 = 0
        m_Line84 = 0
        m_Line83 = 0
        m_Line82 = 0
        m_Line73 = 0
        m_Line72 = 0
        m_Line67 = 0
        m_Line68 = 0
        m_Line63 = 0
        m_Line98 = 0
        m_Line97 = 0
        m_Line94 = 0
        m_Line93 = 0
        m_Line92 = 0
        m_Line91 = 0
        m_Line50 = 0
        m_Line51 = 0
        m_Line52 = 0
        m_Line53 = 0
        m_Line54 = 0
        m_Line60 = 0
        m_Line61 = 0
        m_Line64 = 0
        m_Line65 = 0
        m_Line66 = 0
        m_Line69 = 0
        m_Line70 = 0
        m_Line74 = 0
        m_Line75 = 0
        m_Line81 = 0
        m_Line86 = 0
        m_Line110 = 0
        m_Line241SA = 0
        m_Line120 = 0
        m_Line121 = 0
        m_Line101x = 0
        m_Line102x = 0
        m_Line101 = 0
        m_Line102 = 0
        m_Line103 = 0
        m_Line105 = 0
        m_Line107 = 0
        m_Line111 = 0
        m_Line112 = 0
        m_Line113 = 0
        m_Line114 = 0
        m_Line115 = 0
        m_Line116x = 0
        m_Line117x = 0
        m_Line116 = 0
        m_Line117 = 0
        m_Line118 = 0
        m_Line122 = 0
        m_Line123 = 0
        m_Line124 = 0
        m_Line125 = 0
        m_Line128 = 0
        m_Line130 = 0
        m_Line132 = 0
        m_Line134 = 0
        m_Line136 = 0
        m_Line137 = 0
        m_Line126 = 0
        m_Line127 = 0
        m_Line129 = 0
        m_Line131 = 0
        m_Line133 = 0
        m_Line135 = 0
        m_Line140 = 0
        ' Taxation-year start uses the same 1900 date as every other reset Date.
        m_TaxationYearFrom = DateSerial(1900, 1, 1)
        m_TypeOfTrustOtherSpecify = ""
        m_IdentificationNumber = ""
        m_CountryOfResidence = ""
        m_PrevAddress2 = ""
        m_DeemedResidentTrustCountry = ""
        ' Integer years reset to 0 rather than a sentinel year.
        m_YearTransferOrLoan = 0
        m_PrevTrustYearFrom = DateSerial(1900, 1, 1)
        m_PrevTrustYearTo = DateSerial(1900, 1, 1)
        m_PrevAddress1 = ""
        m_YearReceivedAsBlind = 0
        m_YearChangesMadeSince71 = 0
        m_YearChangesMadeSince84 = 0
        m_TaxationYearTo = DateSerial(1900, 1, 1)
        m_TrusteeLastName = ""
        m_TrusteeFirstName = ""
        m_TrustBusinessName = ""
        m_DateTrustWoundUp = DateSerial(1900, 1, 1)
        m_SIN = ""
        m_DateOfDeath = DateSerial(1900, 1, 1)
        m_DateTrustCreated = DateSerial(1900, 1, 1)
        ' Both tax rates return to 0.
        m_TaxRateB = 0
        m_TaxRateA = 0
        m_Line159 = 0
        m_Line158 = 0
        m_Line157 = 0
        m_Line150 = 0
        m_Line161 = 0
        m_Line151 = 0
        m_Line152 = 0
        m_Line153 = 0
        m_Line154 = 0
        m_Line156 = 0
        m_Line160 = 0
        m_PreparedPhone = ""
        m_PreparedPhoneAreaCode = ""
        m_PreparedPostal = ""
        ' The lower-case cert date gets the same 1900 reset as the other dates.
        m_certdate = DateSerial(1900, 1, 1)
        m_CertPosition = ""
        m_PreparedAddress2 = ""
        m_PreparedAddress1 = ""
        m_PreparedFirstName = ""
        m_PreparedName = ""
        m_Line55Gross = 0
        m_Line56Gross = 0
        m_Line57Gross = 0
        m_Line58Gross = 0
        m_FirstTaxCalculationA = False
        m_SecondTaxCalculation = False
        m_IncomeTaxAdjustment = ""
        m_FirstTaxCalculationB = False
        m_Line99a = 0
        ' All four 123 variants reset. m_Line123 itself was cleared earlier in the list.
        m_Line123B = 0
        m_Line123A = 0
        m_Line123Ax = 0
        m_Line123Bx = 0
        m_TrusteeAddressNumber = ""
        m_TrusteePhone = ""
        m_TrusteeAddress = ""
        m_TrusteeCity = ""
        m_TrusteeProvince = ""
        m_TrusteePostal = ""
        m_TrusteePhoneExt = ""
        m_TrusteePhoneAreaCode = ""
        ' The flags and their amounts, two lines down, are cleared separately. After the call both
        ' flags are False and both amounts are 0.
        m_TotalLiabilities = False
        m_TotalAssets = False
        m_TypeOfTrustOtherSpecify2 = ""
        m_TotalLiabilitiesAmount = 0
        m_TotalAssetsAmount = 0
        m_NameOFTrust = ""
        m_ToBePrinted = False
        ' Last assignment. m_R16RET_ID is never touched in this method, so the ID is the one value
        ' that carries over.
        m_CertName = ""

    End Sub
End Class
