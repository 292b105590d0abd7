' Holds one record of setup values as read/write properties. Each Get returns its own private
' field and each Set stores into it, with no checks, conversions or side effects. Values enter
' only through the setters or InitFields and leave only through the getters, so a later read
' returns exactly what a caller wrote. InitFields returns every backing field except
' m_TRUSTSETUP_ID to a fixed default: empty string, False, zero, or the DateSerial(1900, 1, 1)
' value for dates. The class derives from Crud, so an instance can be passed wherever a Crud is
' expected.
Option Strict Off
Option Explicit On

''' <summary>
''' A fresh instance is not the same as one after InitFields. Before that call, String fields hold
''' Nothing, Boolean False, numbers 0 and Date fields Date.MinValue. After it, strings are "" and
''' dates are the DateSerial(1900, 1, 1) value. An untouched date therefore reads differently
''' depending on whether InitFields has run, while strings still compare equal to "" either way,
''' because VB's = operator treats Nothing and "" as equal.
''' </summary>
Public Class TRUSTSETUP_Schedule_Fields
    Inherits Crud
    ' local variable(s) to hold property value(s)
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            ' Assigning to the property's own name inside Get sets the value the getter returns.
            ' The block then ends without an explicit Return, so the field's current value goes
            ' back unchanged. Every getter in the class follows this pattern.
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' The setter stores Value verbatim with no trimming, length limit or format check. A
            ' value such as " 123 " keeps its spaces, and Nothing is stored as Nothing rather than
            ' "". All other setters here behave the same way.
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' This is plain text that InitFields resets to "". The class does not parse, split or apply
    ''' the text in any way; reading it back gives exactly the string last assigned.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property


    ''' <summary>
    ''' m_TRUSTSETUP_ID is the one backing field InitFields never touches, so it survives a reset.
    ''' For example, set _TRUSTSETUP_ID to 42 and call InitFields: every other field returns to its
    ''' default, but the ID still reads 42. On a new instance it starts at 0, the Integer default.
    ''' </summary>
    Private m_TRUSTSETUP_ID As Integer
    Public Property TRUSTSETUP_ID() As Integer
        Get
            TRUSTSETUP_ID = m_TRUSTSETUP_ID
        End Get
        Set(ByVal Value As Integer)
            m_TRUSTSETUP_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag is False both on a new instance and after InitFields. The class itself never reads
    ''' it, so its effect depends entirely on callers.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property

    ''' <summary>
    ''' The method name is held only as a string. Nothing in this class looks it up or invokes
    ''' anything by that name, and InitFields sets it back to "".
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' The trustee name and address values that follow are independent fields. Nothing joins first
    ''' and last name or combines the address lines, so any formatting for display is left to
    ''' callers.
    ''' </summary>
    Private m_TrusteeLastName As String
    Public Property _TrusteeLastName() As String
        Get
            _TrusteeLastName = m_TrusteeLastName
        End Get
        Set(ByVal Value As String)
            m_TrusteeLastName = Value
        End Set
    End Property

    Private m_TrusteeFirstName As String
    Public Property _TrusteeFirstName() As String
        Get
            _TrusteeFirstName = m_TrusteeFirstName
        End Get
        Set(ByVal Value As String)
            m_TrusteeFirstName = Value
        End Set
    End Property

    Private m_TrustAccountNumber As String
    Public Property _TrustAccountNumber() As String
        Get
            _TrustAccountNumber = m_TrustAccountNumber
        End Get
        Set(ByVal Value As String)
            m_TrustAccountNumber = Value
        End Set
    End Property

    Private m_ResidenceOfTrust As String
    Public Property _ResidenceOfTrust() As String
        Get
            _ResidenceOfTrust = m_ResidenceOfTrust
        End Get
        Set(ByVal Value As String)
            m_ResidenceOfTrust = Value
        End Set
    End Property

    Private m_ProvinceOfTrust As String
    Public Property _ProvinceOfTrust() As String
        Get
            _ProvinceOfTrust = m_ProvinceOfTrust
        End Get
        Set(ByVal Value As String)
            m_ProvinceOfTrust = Value
        End Set
    End Property

    ''' <summary>
    ''' The two address lines are stored separately, and neither is required. Either may be "" after
    ''' InitFields, or Nothing on an instance where InitFields has not run.
    ''' </summary>
    Private m_TrusteeAddress1 As String
    Public Property _TrusteeAddress1() As String
        Get
            _TrusteeAddress1 = m_TrusteeAddress1
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress1 = Value
        End Set
    End Property

    Private m_TrusteeAddress2 As String
    Public Property _TrusteeAddress2() As String
        Get
            _TrusteeAddress2 = m_TrusteeAddress2
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress2 = Value
        End Set
    End Property

    Private m_TrusteeCity As String
    Public Property _TrusteeCity() As String
        Get
            _TrusteeCity = m_TrusteeCity
        End Get
        Set(ByVal Value As String)
            m_TrusteeCity = Value
        End Set
    End Property

    ''' <summary>
    ''' The postal code is free text. A value like "a1b 2c3" is stored with its case and space
    ''' exactly as given; nothing normalises it.
    ''' </summary>
    Private m_TrusteePostal As String
    Public Property _TrusteePostal() As String
        Get
            _TrusteePostal = m_TrusteePostal
        End Get
        Set(ByVal Value As String)
            m_TrusteePostal = Value
        End Set
    End Property

    Private m_TrusteeProvince As String
    Public Property _TrusteeProvince() As String
        Get
            _TrusteeProvince = m_TrusteeProvince
        End Get
        Set(ByVal Value As String)
            m_TrusteeProvince = Value
        End Set
    End Property

    Private m_TrusteeCountry As String
    Public Property _TrusteeCountry() As String
        Get
            _TrusteeCountry = m_TrusteeCountry
        End Get
        Set(ByVal Value As String)
            m_TrusteeCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' Area code and number are separate strings, and the extension appears further down as
    ''' _TrusteePhoneExt. Because these are text rather than numbers, a leading zero such as "012"
    ''' is kept, which an Integer field would drop.
    ''' </summary>
    Private m_TrusteePhoneAreaCode As String
    Public Property _TrusteePhoneAreaCode() As String
        Get
            _TrusteePhoneAreaCode = m_TrusteePhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_TrusteePhoneAreaCode = Value
        End Set
    End Property

    Private m_TrusteePhone As String
    Public Property _TrusteePhone() As String
        Get
            _TrusteePhone = m_TrusteePhone
        End Get
        Set(ByVal Value As String)
            m_TrusteePhone = Value
        End Set
    End Property

    ''' <summary>
    ''' The contact address group is separate from the trustee address group. Setting a trustee
    ''' field does not copy anything into the matching contact field, or the other way round.
    ''' </summary>
    Private m_ContactAddress1 As String
    Public Property _ContactAddress1() As String
        Get
            _ContactAddress1 = m_ContactAddress1
        End Get
        Set(ByVal Value As String)
            m_ContactAddress1 = Value
        End Set
    End Property

    Private m_ContactAddress2 As String
    Public Property _ContactAddress2() As String
        Get
            _ContactAddress2 = m_ContactAddress2
        End Get
        Set(ByVal Value As String)
            m_ContactAddress2 = Value
        End Set
    End Property

    Private m_ContactCity As String
    Public Property _ContactCity() As String
        Get
            _ContactCity = m_ContactCity
        End Get
        Set(ByVal Value As String)
            m_ContactCity = Value
        End Set
    End Property

    Private m_ContactPostal As String
    Public Property _ContactPostal() As String
        Get
            _ContactPostal = m_ContactPostal
        End Get
        Set(ByVal Value As String)
            m_ContactPostal = Value
        End Set
    End Property

    Private m_ContactProvince As String
    Public Property _ContactProvince() As String
        Get
            _ContactProvince = m_ContactProvince
        End Get
        Set(ByVal Value As String)
            m_ContactProvince = Value
        End Set
    End Property

    Private m_ContactCountry As String
    Public Property _ContactCountry() As String
        Get
            _ContactCountry = m_ContactCountry
        End Get
        Set(ByVal Value As String)
            m_ContactCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' The e-mail address is stored without any syntax check, so any string, including "", is
    ''' accepted.
    ''' </summary>
    Private m_ContactEmail As String
    Public Property _ContactEmail() As String
        Get
            _ContactEmail = m_ContactEmail
        End Get
        Set(ByVal Value As String)
            m_ContactEmail = Value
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

    Private m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            _ContactPhone = m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property

    ''' <summary>
    ''' The two period dates are not checked against each other. A _ToDate earlier than _FromDate is
    ''' stored as given, and both reset to the DateSerial(1900, 1, 1) value in InitFields.
    ''' </summary>
    Private m_FromDate As Date
    Public Property _FromDate() As Date
        Get
            _FromDate = m_FromDate
        End Get
        Set(ByVal Value As Date)
            m_FromDate = Value
        End Set
    End Property

    Private m_ToDate As Date
    Public Property _ToDate() As Date
        Get
            _ToDate = m_ToDate
        End Get
        Set(ByVal Value As Date)
            m_ToDate = Value
        End Set
    End Property

    Private m_TypeOfTrust As String
    Public Property _TypeOfTrust() As String
        Get
            _TypeOfTrust = m_TypeOfTrust
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrust = Value
        End Set
    End Property

    ''' <summary>
    ''' This is held as a String, so leading zeros and any separators the caller includes are
    ''' preserved exactly. No digit-count rule is applied.
    ''' </summary>
    Private m_SIN As String
    Public Property _SIN() As String
        Get
            _SIN = m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    ''' <summary>
    ''' The two dates below have no relation enforced between them or with the period dates above.
    ''' Each resets independently in InitFields.
    ''' </summary>
    Private m_DateOfDeath As Date
    Public Property _DateOfDeath() As Date
        Get
            _DateOfDeath = m_DateOfDeath
        End Get
        Set(ByVal Value As Date)
            m_DateOfDeath = Value
        End Set
    End Property

    Private m_DateTrustCreated As Date
    Public Property _DateTrustCreated() As Date
        Get
            _DateTrustCreated = m_DateTrustCreated
        End Get
        Set(ByVal Value As Date)
            m_DateTrustCreated = Value
        End Set
    End Property

    Private m_OtherInterVivos As String
    Public Property _OtherInterVivos() As String
        Get
            _OtherInterVivos = m_OtherInterVivos
        End Get
        Set(ByVal Value As String)
            m_OtherInterVivos = Value
        End Set
    End Property

    Private m_NonProfitBN As String
    Public Property _NonProfitBN() As String
        Get
            _NonProfitBN = m_NonProfitBN
        End Get
        Set(ByVal Value As String)
            m_NonProfitBN = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the first of several Yes/No pairs, each stored as two independent Booleans; others
    ''' include _FirstYear/_FirstYearNo, _Amended/_AmendedNo, _LastAddressSame/_LastAddressSameNo,
    ''' _FinalReturn/_FinalReturnNo and _DeemedResident/_DeemedResidentNo. The class does not keep a
    ''' pair mutually exclusive, so both can be True at once. After InitFields both are False, which
    ''' leaves neither answer selected.
    ''' </summary>
    Private m_Aboriginal As Boolean
    Public Property _Aboriginal() As Boolean
        Get
            _Aboriginal = m_Aboriginal
        End Get
        Set(ByVal Value As Boolean)
            m_Aboriginal = Value
        End Set
    End Property

    Private m_AboriginalNo As Boolean
    Public Property _AboriginalNo() As Boolean
        Get
            _AboriginalNo = m_AboriginalNo
        End Get
        Set(ByVal Value As Boolean)
            m_AboriginalNo = Value
        End Set
    End Property

    Private m_SettlementName As String
    Public Property _SettlementName() As String
        Get
            _SettlementName = m_SettlementName
        End Get
        Set(ByVal Value As String)
            m_SettlementName = Value
        End Set
    End Property

    Private m_SettlementNumber As String
    Public Property _SettlementNumber() As String
        Get
            _SettlementNumber = m_SettlementNumber
        End Get
        Set(ByVal Value As String)
            m_SettlementNumber = Value
        End Set
    End Property

    Private m_DateBecameResident As Date
    Public Property _DateBecameResident() As Date
        Get
            _DateBecameResident = m_DateBecameResident
        End Get
        Set(ByVal Value As Date)
            m_DateBecameResident = Value
        End Set
    End Property

    Private m_DateCeasedToBeResident As Date
    Public Property _DateCeasedToBeResident() As Date
        Get
            _DateCeasedToBeResident = m_DateCeasedToBeResident
        End Get
        Set(ByVal Value As Date)
            m_DateCeasedToBeResident = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the Yes half of a pair whose No half, _DeemedResidentNo, is declared much further
    ''' down. InitFields clears both halves.
    ''' </summary>
    Private m_DeemedResident As Boolean
    Public Property _DeemedResident() As Boolean
        Get
            _DeemedResident = m_DeemedResident
        End Get
        Set(ByVal Value As Boolean)
            m_DeemedResident = Value
        End Set
    End Property

    Private m_DeemedResidentTrustCountry As String
    Public Property _DeemedResidentTrustCountry() As String
        Get
            _DeemedResidentTrustCountry = m_DeemedResidentTrustCountry
        End Get
        Set(ByVal Value As String)
            m_DeemedResidentTrustCountry = Value
        End Set
    End Property

    Private m_FirstYear As Boolean
    Public Property _FirstYear() As Boolean
        Get
            _FirstYear = m_FirstYear
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYear = Value
        End Set
    End Property

    Private m_FirstYearNo As Boolean
    Public Property _FirstYearNo() As Boolean
        Get
            _FirstYearNo = m_FirstYearNo
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYearNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Because Option Strict is Off, a String can be assigned here and is converted at run time.
    ''' For example, "15" becomes 15, while "abc" raises an InvalidCastException at the assignment
    ''' instead of failing at compile time. InitFields sets this field to 0.
    ''' </summary>
    Private m_LastYearFiled As Integer
    Public Property _LastYearFiled() As Integer
        Get
            _LastYearFiled = m_LastYearFiled
        End Get
        Set(ByVal Value As Integer)
            m_LastYearFiled = Value
        End Set
    End Property

    ''' <summary>
    ''' The T1 and T3 attachment flags are separate Booleans. Both may be True together, and both
    ''' start False.
    ''' </summary>
    Private m_DocumentAttachedT1 As Boolean
    Public Property _DocumentAttachedT1() As Boolean
        Get
            _DocumentAttachedT1 = m_DocumentAttachedT1
        End Get
        Set(ByVal Value As Boolean)
            m_DocumentAttachedT1 = Value
        End Set
    End Property

    Private m_DocumentAttachedT3 As Boolean
    Public Property _DocumentAttachedT3() As Boolean
        Get
            _DocumentAttachedT3 = m_DocumentAttachedT3
        End Get
        Set(ByVal Value As Boolean)
            m_DocumentAttachedT3 = Value
        End Set
    End Property

    Private m_Amended As Boolean
    Public Property _Amended() As Boolean
        Get
            _Amended = m_Amended
        End Get
        Set(ByVal Value As Boolean)
            m_Amended = Value
        End Set
    End Property

    Private m_AmendedNo As Boolean
    Public Property _AmendedNo() As Boolean
        Get
            _AmendedNo = m_AmendedNo
        End Get
        Set(ByVal Value As Boolean)
            m_AmendedNo = Value
        End Set
    End Property

    Private m_LastAddressSame As Boolean
    Public Property _LastAddressSame() As Boolean
        Get
            _LastAddressSame = m_LastAddressSame
        End Get
        Set(ByVal Value As Boolean)
            m_LastAddressSame = Value
        End Set
    End Property

    Private m_LastAddressSameNo As Boolean
    Public Property _LastAddressSameNo() As Boolean
        Get
            _LastAddressSameNo = m_LastAddressSameNo
        End Get
        Set(ByVal Value As Boolean)
            m_LastAddressSameNo = Value
        End Set
    End Property

    Private m_FinalReturn As Boolean
    Public Property _FinalReturn() As Boolean
        Get
            _FinalReturn = m_FinalReturn
        End Get
        Set(ByVal Value As Boolean)
            m_FinalReturn = Value
        End Set
    End Property

    Private m_FinalReturnNo As Boolean
    Public Property _FinalReturnNo() As Boolean
        Get
            _FinalReturnNo = m_FinalReturnNo
        End Get
        Set(ByVal Value As Boolean)
            m_FinalReturnNo = Value
        End Set
    End Property

    ''' <summary>
    ''' The wind-up date is stored whatever the final-return flags hold. Setting _FinalReturn does
    ''' not require or fill this date, and InitFields resets it to the DateSerial(1900, 1, 1) value
    ''' like the other dates.
    ''' </summary>
    Private m_DateWindUp As Date
    Public Property _DateWindUp() As Date
        Get
            _DateWindUp = m_DateWindUp
        End Get
        Set(ByVal Value As Date)
            m_DateWindUp = Value
        End Set
    End Property

    ''' <summary>
    ''' _French and _English are two independent flags rather than a single language choice. Both
    ''' may be True, or both False, which is their state after InitFields.
    ''' </summary>
    Private m_French As Boolean
    Public Property _French() As Boolean
        Get
            _French = m_French
        End Get
        Set(ByVal Value As Boolean)
            m_French = Value
        End Set
    End Property

    Private m_English As Boolean
    Public Property _English() As Boolean
        Get
            _English = m_English
        End Get
        Set(ByVal Value As Boolean)
            m_English = Value
        End Set
    End Property

    Private m_IdentificationNumber As String
    Public Property _IdentificationNumber() As String
        Get
            _IdentificationNumber = m_IdentificationNumber
        End Get
        Set(ByVal Value As String)
            m_IdentificationNumber = Value
        End Set
    End Property

    Private m_TrustBusinessName As String
    Public Property _TrustBusinessName() As String
        Get
            _TrustBusinessName = m_TrustBusinessName
        End Get
        Set(ByVal Value As String)
            m_TrustBusinessName = Value
        End Set
    End Property

    ''' <summary>
    ''' The RQ-suffixed values are kept apart from their unsuffixed counterparts, such as
    ''' _TypeOfTrust and _FirstYear. Writing one does not change the other.
    ''' </summary>
    Private m_TypeOfTrustRQ As String
    Public Property _TypeOfTrustRQ() As String
        Get
            _TypeOfTrustRQ = m_TypeOfTrustRQ
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrustRQ = Value
        End Set
    End Property

    Private m_FirstYearRQ As Boolean
    Public Property _FirstYearRQ() As Boolean
        Get
            _FirstYearRQ = m_FirstYearRQ
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYearRQ = Value
        End Set
    End Property

    Private m_FirstYearRQNo As Boolean
    Public Property _FirstYearRQNo() As Boolean
        Get
            _FirstYearRQNo = m_FirstYearRQNo
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYearRQNo = Value
        End Set
    End Property

    ''' <summary>
    ''' These previous-return dates follow the same rules as _FromDate and _ToDate: no ordering
    ''' check, and a reset to the DateSerial(1900, 1, 1) value.
    ''' </summary>
    Private m_FromDateRQPreviousReturn As Date
    Public Property _FromDateRQPreviousReturn() As Date
        Get
            _FromDateRQPreviousReturn = m_FromDateRQPreviousReturn
        End Get
        Set(ByVal Value As Date)
            m_FromDateRQPreviousReturn = Value
        End Set
    End Property

    Private m_ToDateRQPreviousReturn As Date
    Public Property _ToDateRQPreviousReturn() As Date
        Get
            _ToDateRQPreviousReturn = m_ToDateRQPreviousReturn
        End Get
        Set(ByVal Value As Date)
            m_ToDateRQPreviousReturn = Value
        End Set
    End Property

    Private m_TrusteePhoneExt As String
    Public Property _TrusteePhoneExt() As String
        Get
            _TrusteePhoneExt = m_TrusteePhoneExt
        End Get
        Set(ByVal Value As String)
            m_TrusteePhoneExt = Value
        End Set
    End Property

    Private m_ContactName As String
    Public Property _ContactName() As String
        Get
            _ContactName = m_ContactName
        End Get
        Set(ByVal Value As String)
            m_ContactName = Value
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

    ''' <summary>
    ''' The province value is a single free-text string. If callers store several entries in it, any
    ''' separator is their own convention, because this class never splits it.
    ''' </summary>
    Private m_IncomeProvinces As String
    Public Property _IncomeProvinces() As String
        Get
            _IncomeProvinces = m_IncomeProvinces
        End Get
        Set(ByVal Value As String)
            m_IncomeProvinces = Value
        End Set
    End Property

    Private m_DeemedResidentNo As Boolean
    Public Property _DeemedResidentNo() As Boolean
        Get
            _DeemedResidentNo = m_DeemedResidentNo
        End Get
        Set(ByVal Value As Boolean)
            m_DeemedResidentNo = Value
        End Set
    End Property

    ''' <summary>
    ''' These three previous-address lines are stored whatever _LastAddressSame or
    ''' _LastAddressSameNo hold. The flags do not clear or fill them.
    ''' </summary>
    Private m_LastAddress1 As String
    Public Property _LastAddress1() As String
        Get
            _LastAddress1 = m_LastAddress1
        End Get
        Set(ByVal Value As String)
            m_LastAddress1 = Value
        End Set
    End Property

    Private m_LastAddress2 As String
    Public Property _LastAddress2() As String
        Get
            _LastAddress2 = m_LastAddress2
        End Get
        Set(ByVal Value As String)
            m_LastAddress2 = Value
        End Set
    End Property

    Private m_LastAddress3 As String
    Public Property _LastAddress3() As String
        Get
            _LastAddress3 = m_LastAddress3
        End Get
        Set(ByVal Value As String)
            m_LastAddress3 = Value
        End Set
    End Property

    ''' <summary>
    ''' The property names carry the spelling AddressRQPreviouReturn. Callers must match it exactly,
    ''' since no alternate name exists.
    ''' </summary>
    Private m_AddressRQPreviouReturn1 As String
    Public Property _AddressRQPreviouReturn1() As String
        Get
            _AddressRQPreviouReturn1 = m_AddressRQPreviouReturn1
        End Get
        Set(ByVal Value As String)
            m_AddressRQPreviouReturn1 = Value
        End Set
    End Property

    Private m_AddressRQPreviouReturn2 As String
    Public Property _AddressRQPreviouReturn2() As String
        Get
            _AddressRQPreviouReturn2 = m_AddressRQPreviouReturn2
        End Get
        Set(ByVal Value As String)
            m_AddressRQPreviouReturn2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag is only stored. The class does not copy any company data into the trustee or
    ''' contact fields when it is True.
    ''' </summary>
    Private m_UseCompanyInformation As Boolean
    Public Property _UseCompanyInformation() As Boolean
        Get
            _UseCompanyInformation = m_UseCompanyInformation
        End Get
        Set(ByVal Value As Boolean)
            m_UseCompanyInformation = Value
        End Set
    End Property

    Private m_TypeOfTrustOtherSpecify As String
    Public Property _TypeOfTrustOtherSpecify() As String
        Get
            _TypeOfTrustOtherSpecify = m_TypeOfTrustOtherSpecify
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrustOtherSpecify = Value
        End Set
    End Property

    Private m_TypeOfTrustOtherSpecify2 As String
    Public Property _TypeOfTrustOtherSpecify2() As String
        Get
            _TypeOfTrustOtherSpecify2 = m_TypeOfTrustOtherSpecify2
        End Get
        Set(ByVal Value As String)
            m_TypeOfTrustOtherSpecify2 = Value
        End Set
    End Property

    Private m_TrusteeAddressNumber As String
    Public Property _TrusteeAddressNumber() As String
        Get
            _TrusteeAddressNumber = m_TrusteeAddressNumber
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddressNumber = Value
        End Set
    End Property

    Private m_TrusteeAddress As String
    Public Property _TrusteeAddress() As String
        Get
            _TrusteeAddress = m_TrusteeAddress
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' The name is split across two fields, plus a separate pair with the QC suffix. None of the
    ''' four is derived from another, so each must be set on its own.
    ''' </summary>
    Private m_NameOFTrust1 As String
    Public Property _NameOFTrust1() As String
        Get
            _NameOFTrust1 = m_NameOFTrust1
        End Get
        Set(ByVal Value As String)
            m_NameOFTrust1 = Value
        End Set
    End Property

    Private m_NameOFTrust2 As String
    Public Property _NameOFTrust2() As String
        Get
            _NameOFTrust2 = m_NameOFTrust2
        End Get
        Set(ByVal Value As String)
            m_NameOFTrust2 = Value
        End Set
    End Property

    Private m_NameOFTrustQC1 As String
    Public Property _NameOFTrustQC1() As String
        Get
            _NameOFTrustQC1 = m_NameOFTrustQC1
        End Get
        Set(ByVal Value As String)
            m_NameOFTrustQC1 = Value
        End Set
    End Property

    Private m_NameOFTrustQC2 As String
    Public Property _NameOFTrustQC2() As String
        Get
            _NameOFTrustQC2 = m_NameOFTrustQC2
        End Get
        Set(ByVal Value As String)
            m_NameOFTrustQC2 = Value
        End Set
    End Property

    ''' <summary>
    ''' _InterVivosTrust and _TestamentaryTrust are independent flags. Nothing ties them to each
    ''' other or to the _TypeOfTrust string.
    ''' </summary>
    Private m_InterVivosTrust As Boolean
    Public Property _InterVivosTrust() As Boolean
        Get
            _InterVivosTrust = m_InterVivosTrust
        End Get
        Set(ByVal Value As Boolean)
            m_InterVivosTrust = Value
        End Set
    End Property

    Private m_TestamentaryTrust As Boolean
    Public Property _TestamentaryTrust() As Boolean
        Get
            _TestamentaryTrust = m_TestamentaryTrust
        End Get
        Set(ByVal Value As Boolean)
            m_TestamentaryTrust = Value
        End Set
    End Property

    Private m_NEQ As String
    Public Property _NEQ() As String
        Get
            _NEQ = m_NEQ
        End Get
        Set(ByVal Value As String)
            m_NEQ = Value
        End Set
    End Property

    Private m_IDNOQ As String
    Public Property _IDNOQ() As String
        Get
            _IDNOQ = m_IDNOQ
        End Get
        Set(ByVal Value As String)
            m_IDNOQ = Value
        End Set
    End Property

    Private m_IDNOQFILER As String
    Public Property _IDNOQFILER() As String
        Get
            _IDNOQFILER = m_IDNOQFILER
        End Get
        Set(ByVal Value As String)
            m_IDNOQFILER = Value
        End Set
    End Property

    Private m_BranchNumber As String
    Public Property _BranchNumber() As String
        Get
            _BranchNumber = m_BranchNumber
        End Get
        Set(ByVal Value As String)
            m_BranchNumber = Value
        End Set
    End Property

    Private m_OtherIVCode As String
    Public Property _OtherIVCode() As String
        Get
            _OtherIVCode = m_OtherIVCode
        End Get
        Set(ByVal Value As String)
            m_OtherIVCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Five income flags follow. The class does not enforce that only one is chosen, and the three
    ''' Decimal amounts below are stored whatever the flags hold. Setting _IncomeThePercentageTaxed
    ''' does not set _IncomePercentageTaxedInTrust, and the reverse is also true.
    ''' </summary>
    Private m_IncomeNotTaxedInTrust As Boolean
    Public Property _IncomeNotTaxedInTrust() As Boolean
        Get
            _IncomeNotTaxedInTrust = m_IncomeNotTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IncomeNotTaxedInTrust = Value
        End Set
    End Property

    Private m_IncomeAllTaxedInTrust As Boolean
    Public Property _IncomeAllTaxedInTrust() As Boolean
        Get
            _IncomeAllTaxedInTrust = m_IncomeAllTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IncomeAllTaxedInTrust = Value
        End Set
    End Property

    Private m_IncomeFixedAmountTaxedInTrust As Boolean
    Public Property _IncomeFixedAmountTaxedInTrust() As Boolean
        Get
            _IncomeFixedAmountTaxedInTrust = m_IncomeFixedAmountTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IncomeFixedAmountTaxedInTrust = Value
        End Set
    End Property

    Private m_IncomePercentageTaxedInTrust As Boolean
    Public Property _IncomePercentageTaxedInTrust() As Boolean
        Get
            _IncomePercentageTaxedInTrust = m_IncomePercentageTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IncomePercentageTaxedInTrust = Value
        End Set
    End Property

    Private m_IncomeFixedAmountOnT3Slips As Boolean
    Public Property _IncomeFixedAmountOnT3Slips() As Boolean
        Get
            _IncomeFixedAmountOnT3Slips = m_IncomeFixedAmountOnT3Slips
        End Get
        Set(ByVal Value As Boolean)
            m_IncomeFixedAmountOnT3Slips = Value
        End Set
    End Property

    Private m_IncomeTheFixedAmountTaxed As Decimal
    Public Property _IncomeTheFixedAmountTaxed() As Decimal
        Get
            _IncomeTheFixedAmountTaxed = m_IncomeTheFixedAmountTaxed
        End Get
        Set(ByVal Value As Decimal)
            m_IncomeTheFixedAmountTaxed = Value
        End Set
    End Property

    ''' <summary>
    ''' No range or scale is applied to this percentage. A value of 25 and a value of 0.25 are both
    ''' stored exactly as given, and so are values such as 150 or -5. Its meaning depends on how
    ''' callers write and read it.
    ''' </summary>
    Private m_IncomeThePercentageTaxed As Decimal
    Public Property _IncomeThePercentageTaxed() As Decimal
        Get
            _IncomeThePercentageTaxed = m_IncomeThePercentageTaxed
        End Get
        Set(ByVal Value As Decimal)
            m_IncomeThePercentageTaxed = Value
        End Set
    End Property

    Private m_IncomeTheFixedAmountOnT3 As Decimal
    Public Property _IncomeTheFixedAmountOnT3() As Decimal
        Get
            _IncomeTheFixedAmountOnT3 = m_IncomeTheFixedAmountOnT3
        End Get
        Set(ByVal Value As Decimal)
            m_IncomeTheFixedAmountOnT3 = Value
        End Set
    End Property

    ''' <summary>
    ''' The gains group mirrors the income group field for field but uses separate storage. Changing
    ''' an income value leaves the matching gains value as it was.
    ''' </summary>
    Private m_GainsNotTaxedInTrust As Boolean
    Public Property _GainsNotTaxedInTrust() As Boolean
        Get
            _GainsNotTaxedInTrust = m_GainsNotTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_GainsNotTaxedInTrust = Value
        End Set
    End Property

    Private m_GainsAllTaxedInTrust As Boolean
    Public Property _GainsAllTaxedInTrust() As Boolean
        Get
            _GainsAllTaxedInTrust = m_GainsAllTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_GainsAllTaxedInTrust = Value
        End Set
    End Property

    Private m_GainsFixedAmountTaxedInTrust As Boolean
    Public Property _GainsFixedAmountTaxedInTrust() As Boolean
        Get
            _GainsFixedAmountTaxedInTrust = m_GainsFixedAmountTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_GainsFixedAmountTaxedInTrust = Value
        End Set
    End Property

    Private m_GainsPercentageTaxedInTrust As Boolean
    Public Property _GainsPercentageTaxedInTrust() As Boolean
        Get
            _GainsPercentageTaxedInTrust = m_GainsPercentageTaxedInTrust
        End Get
        Set(ByVal Value As Boolean)
            m_GainsPercentageTaxedInTrust = Value
        End Set
    End Property

    Private m_GainsFixedAmountOnT3Slips As Boolean
    Public Property _GainsFixedAmountOnT3Slips() As Boolean
        Get
            _GainsFixedAmountOnT3Slips = m_GainsFixedAmountOnT3Slips
        End Get
        Set(ByVal Value As Boolean)
            m_GainsFixedAmountOnT3Slips = Value
        End Set
    End Property

    Private m_GainsTheFixedAmountTaxed As Decimal
    Public Property _GainsTheFixedAmountTaxed() As Decimal
        Get
            _GainsTheFixedAmountTaxed = m_GainsTheFixedAmountTaxed
        End Get
        Set(ByVal Value As Decimal)
            m_GainsTheFixedAmountTaxed = Value
        End Set
    End Property

    ''' <summary>
    ''' Like its income counterpart, this Decimal accepts any value, negative included, with no
    ''' scaling. InitFields resets it to 0.
    ''' </summary>
    Private m_GainsThePercentageTaxed As Decimal
    Public Property _GainsThePercentageTaxed() As Decimal
        Get
            _GainsThePercentageTaxed = m_GainsThePercentageTaxed
        End Get
        Set(ByVal Value As Decimal)
            m_GainsThePercentageTaxed = Value
        End Set
    End Property

    Private m_GainsTheFixedAmountOnT3 As Decimal
    Public Property _GainsTheFixedAmountOnT3() As Decimal
        Get
            _GainsTheFixedAmountOnT3 = m_GainsTheFixedAmountOnT3
        End Get
        Set(ByVal Value As Decimal)
            m_GainsTheFixedAmountOnT3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend limits this reset to code in the same assembly. Each line assigns a constant to one
    ''' field, so the order of the lines does not matter, and calling the method twice leaves the
    ''' same state as calling it once. m_TRUSTSETUP_ID is not listed, so it keeps whatever value it
    ''' held.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_TrusteeLastName = ""
        m_TrusteeFirstName = ""
        m_TrustAccountNumber = ""
        m_ResidenceOfTrust = ""
        m_ProvinceOfTrust = ""
        m_TrusteeAddress1 = ""
        m_TrusteeAddress2 = ""
        m_TrusteeCity = ""
        m_TrusteePostal = ""
        m_TrusteeProvince = ""
        m_TrusteeCountry = ""
        m_TrusteePhoneAreaCode = ""
        m_TrusteePhone = ""
        m_ContactAddress1 = ""
        m_ContactAddress2 = ""
        m_ContactCity = ""
        m_ContactPostal = ""
        m_ContactProvince = ""
        m_ContactCountry = ""
        m_ContactEmail = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhone = ""
        ' DateSerial(1900, 1, 1) gives a Date at midnight, and the same value is written to every
        ' Date field in this method. This replaces the Date.MinValue that such fields hold before
        ' InitFields first runs.
        m_FromDate = DateSerial(1900, 1, 1)
        m_ToDate = DateSerial(1900, 1, 1)
        m_TypeOfTrust = ""
        m_SIN = ""
        m_DateOfDeath = DateSerial(1900, 1, 1)
        m_DateTrustCreated = DateSerial(1900, 1, 1)
        m_OtherInterVivos = ""
        m_NonProfitBN = ""
        m_Aboriginal = False
        m_AboriginalNo = False
        m_SettlementName = ""
        m_SettlementNumber = ""
        m_DateBecameResident = DateSerial(1900, 1, 1)
        m_DateCeasedToBeResident = DateSerial(1900, 1, 1)
        m_DeemedResident = False
        m_DeemedResidentTrustCountry = ""
        m_FirstYear = False
        m_FirstYearNo = False
        ' The Integer is reset to 0 rather than left unassigned, so after InitFields it reads 0
        ' exactly as on a new instance.
        m_LastYearFiled = 0
        m_DocumentAttachedT1 = False
        m_DocumentAttachedT3 = False
        m_Amended = False
        m_AmendedNo = False
        m_LastAddressSame = False
        m_LastAddressSameNo = False
        m_FinalReturn = False
        m_FinalReturnNo = False
        m_DateWindUp = DateSerial(1900, 1, 1)
        m_French = False
        m_English = False
        m_IdentificationNumber = ""
        m_TrustBusinessName = ""
        m_TypeOfTrustRQ = ""
        m_FirstYearRQ = False
        m_FirstYearRQNo = False
        m_FromDateRQPreviousReturn = DateSerial(1900, 1, 1)
        m_ToDateRQPreviousReturn = DateSerial(1900, 1, 1)
        m_TrusteePhoneExt = ""
        m_ContactName = ""
        m_ContactPhoneExt = ""
        m_IncomeProvinces = ""
        m_DeemedResidentNo = False
        m_LastAddress1 = ""
        m_LastAddress2 = ""
        m_LastAddress3 = ""
        m_AddressRQPreviouReturn1 = ""
        m_AddressRQPreviouReturn2 = ""
        ' The flag is cleared together with the contact and trustee strings. After a reset,
        ' nothing indicates that company information was ever selected.
        m_UseCompanyInformation = False
        m_TypeOfTrustOtherSpecify = ""
        m_TypeOfTrustOtherSpecify2 = ""
        m_TrusteeAddressNumber = ""
        m_TrusteeAddress = ""
        m_NameOFTrust1 = ""
        m_NameOFTrust2 = ""
        m_NameOFTrustQC1 = ""
        m_NameOFTrustQC2 = ""
        m_InterVivosTrust = False
        m_TestamentaryTrust = False
        m_NEQ = ""
        m_IDNOQ = ""
        m_IDNOQFILER = ""
        m_BranchNumber = ""
        m_OtherIVCode = ""
        m_IncomeNotTaxedInTrust = False
        m_IncomeAllTaxedInTrust = False
        m_IncomeFixedAmountTaxedInTrust = False
        m_IncomePercentageTaxedInTrust = False
        m_IncomeFixedAmountOnT3Slips = False
        ' The Integer literal 0 widens to Decimal without loss, so these amounts read back as 0D.
        ' The same applies to the gains amounts below.
        m_IncomeTheFixedAmountTaxed = 0
        m_IncomeThePercentageTaxed = 0
        m_IncomeTheFixedAmountOnT3 = 0
        m_GainsNotTaxedInTrust = False
        m_GainsAllTaxedInTrust = False
        m_GainsFixedAmountTaxedInTrust = False
        m_GainsPercentageTaxedInTrust = False
        m_GainsFixedAmountOnT3Slips = False
        m_GainsTheFixedAmountTaxed = 0
        m_GainsThePercentageTaxed = 0
        ' This is the last field reset. Every Decimal amount is now zero, every flag False, every
        ' string "" and every date the DateSerial(1900, 1, 1) value, with only m_TRUSTSETUP_ID
        ' untouched.
        m_GainsTheFixedAmountOnT3 = 0
    End Sub

End Class
