''' <summary>
''' Holds one record's values as a flat set of read/write properties, each backed by a private m_
''' field, on top of the Crud base class. No accessor validates, converts, links or raises anything:
''' a getter returns its field and a setter overwrites it, so every rule about these values lives in
''' the code that fills or reads the object. The constructor only runs the base constructor. Until
''' InitFields is called, each String property reads Nothing and each Date property reads
''' Date.MinValue, while Boolean, Integer and Decimal ones already read False or 0. InitFields gives
''' those String and Date properties "" and 1 January 1900, and resets every other field except
''' m_T3RET_ID.
''' </summary>
Public Class T3RET_Schedule_Fields
    Inherits Crud

    ''' <summary>
    ''' Runs only the base constructor and does not call InitFields. A freshly created instance
    ''' therefore holds each type's default value: Nothing for strings, False for Booleans, 0 for
    ''' Integer and Decimal, and 1 January of year 1 for dates. Code that reads a String property
    ''' straight after New, such as calling .Length or .Trim on it, meets Nothing rather than "".
    ''' That holds unless InitFields runs first or the property has been assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Property Fields"

    ''' <summary>
    ''' This is the only property whose name has no leading underscore. Like every String property
    ''' here, its setter stores whatever it is given, including Nothing, so assigning Nothing after
    ''' InitFields puts the field back to Nothing.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            ' Plain overwrite with no trimming or case change, so " 001" and "001" are kept as two
            ' different values.
            m_CompanyNumber = Value

        End Set
    End Property
    Private m_CompanyNumber As String

    ''' <summary>
    ''' The stored text is returned exactly as set. Nothing in this class reads it or acts on its
    ''' content.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value

        End Set
    End Property
    Private m_Overrides As String

    ''' <summary>
    ''' This is the only field InitFields leaves untouched. If the value is set to 42 and InitFields
    ''' is then called, the property still returns 42 while every other field is reset. It is a
    ''' 32-bit signed Integer, so the setter accepts anything from -2,147,483,648 to 2,147,483,647,
    ''' including 0 and negatives.
    ''' </summary>
    Public Property T3RET_ID() As Integer
        Get
            Return m_T3RET_ID
        End Get
        Set(ByVal Value As Integer)
            m_T3RET_ID = Value

        End Set
    End Property
    Private m_T3RET_ID As Integer

    ''' <summary>
    ''' Boolean fields already start as False when the object is built. The False that InitFields
    ''' writes to them therefore only changes anything when InitFields runs on an instance that has
    ''' already been used.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value

        End Set
    End Property
    Private m_NeedTotals As Boolean

    ''' <summary>
    ''' This is a String property. Nothing in this class compares it against a list of values or
    ''' calls anything by this name, so any meaning it has comes from the code that reads it.
    ''' </summary>
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value

        End Set
    End Property
    Private m_InitRecordMethod As String

    ''' <summary>
    ''' This is the first Date property. It reads Date.MinValue (year 1) after New and 1 January
    ''' 1900 after InitFields. Code that tests for an unentered date must therefore compare against
    ''' whichever of those two values the instance actually holds.
    ''' </summary>
    Public Property _TestDate() As Date
        Get
            Return m_TestDate
        End Get
        Set(ByVal Value As Date)
            m_TestDate = Value

        End Set
    End Property
    Private m_TestDate As Date

    ''' <summary>
    ''' This flag is stored separately from _Aboriginal, which is declared much further down.
    ''' Setting one never clears the other, so all four True/False combinations can exist, and the
    ''' reader decides which one wins.
    ''' </summary>
    Public Property _AboriginalNo() As Boolean
        Get
            Return m_AboriginalNo
        End Get
        Set(ByVal Value As Boolean)
            m_AboriginalNo = Value

        End Set
    End Property
    Private m_AboriginalNo As Boolean

    ''' <summary>
    ''' _Amended and _AmendedNo are two separate fields, not one value and its negation. After
    ''' InitFields both are False, and nothing stops a caller from setting both to True.
    ''' </summary>
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal Value As Boolean)
            m_Amended = Value

        End Set
    End Property
    Private m_Amended As Boolean

    Public Property _AmendedNo() As Boolean
        Get
            Return m_AmendedNo
        End Get
        Set(ByVal Value As Boolean)
            m_AmendedNo = Value

        End Set
    End Property
    Private m_AmendedNo As Boolean

    ''' <summary>
    ''' This flag and _FirstYearNo further down behave like the other yes/no pairs. Each half has
    ''' its own field, so "neither answered" shows up as both False.
    ''' </summary>
    Public Property _FirstYear() As Boolean
        Get
            Return m_FirstYear
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYear = Value

        End Set
    End Property
    Private m_FirstYear As Boolean

    ''' <summary>
    ''' The T1 and T3 document flags are separate fields. Setting this one leaves
    ''' _DocumentAttachedT3 unchanged.
    ''' </summary>
    Public Property _DocumentAttachedT1() As Boolean
        Get
            Return m_DocumentAttachedT1
        End Get
        Set(ByVal Value As Boolean)
            m_DocumentAttachedT1 = Value

        End Set
    End Property
    Private m_DocumentAttachedT1 As Boolean

    ''' <summary>
    ''' The IV-prefixed flags are independent Booleans spread through the class, including
    ''' _IVLifeAndHealth and _IVTFSA near the end. The class does not limit how many are True at
    ''' once. Setting _IVSpousal and _IVUnit both to True leaves both True.
    ''' </summary>
    Public Property _IVSpousal() As Boolean
        Get
            Return m_IVSpousal
        End Get
        Set(ByVal Value As Boolean)
            m_IVSpousal = Value

        End Set
    End Property
    Private m_IVSpousal As Boolean

    Public Property _IVNonRegistered() As Boolean
        Get
            Return m_IVNonRegistered
        End Get
        Set(ByVal Value As Boolean)
            m_IVNonRegistered = Value

        End Set
    End Property
    Private m_IVNonRegistered As Boolean

    ''' <summary>
    ''' This Boolean is separate from the String properties _OtherInterVivos and _OtherIVCode.
    ''' Turning this flag on or off does not clear or fill either of them.
    ''' </summary>
    Public Property _IVOtherType() As Boolean
        Get
            Return m_IVOtherType
        End Get
        Set(ByVal Value As Boolean)
            m_IVOtherType = Value

        End Set
    End Property
    Private m_IVOtherType As Boolean

    Public Property _FirstYearNo() As Boolean
        Get
            Return m_FirstYearNo
        End Get
        Set(ByVal Value As Boolean)
            m_FirstYearNo = Value

        End Set
    End Property
    Private m_FirstYearNo As Boolean

    ''' <summary>
    ''' The T-prefixed flags are held apart from the IV-prefixed ones with similar names. Setting
    ''' _TSpousal has no effect on _IVSpousal.
    ''' </summary>
    Public Property _TSpousal() As Boolean
        Get
            Return m_TSpousal
        End Get
        Set(ByVal Value As Boolean)
            m_TSpousal = Value

        End Set
    End Property
    Private m_TSpousal As Boolean

    Public Property _TOther() As Boolean
        Get
            Return m_TOther
        End Get
        Set(ByVal Value As Boolean)
            m_TOther = Value

        End Set
    End Property
    Private m_TOther As Boolean

    Public Property _DocumentAttachedT3() As Boolean
        Get
            Return m_DocumentAttachedT3
        End Get
        Set(ByVal Value As Boolean)
            m_DocumentAttachedT3 = Value

        End Set
    End Property
    Private m_DocumentAttachedT3 As Boolean

    Public Property _IVUnit() As Boolean
        Get
            Return m_IVUnit
        End Get
        Set(ByVal Value As Boolean)
            m_IVUnit = Value

        End Set
    End Property
    Private m_IVUnit As Boolean

    Public Property _IVMutualFund() As Boolean
        Get
            Return m_IVMutualFund
        End Get
        Set(ByVal Value As Boolean)
            m_IVMutualFund = Value

        End Set
    End Property
    Private m_IVMutualFund As Boolean

    ''' <summary>
    ''' _French and _English are two flags rather than one choice. After InitFields both are False,
    ''' and both can be set True, so readers must handle "neither" and "both".
    ''' </summary>
    Public Property _French() As Boolean
        Get
            Return m_French
        End Get
        Set(ByVal Value As Boolean)
            m_French = Value

        End Set
    End Property
    Private m_French As Boolean

    Public Property _English() As Boolean
        Get
            Return m_English
        End Get
        Set(ByVal Value As Boolean)
            m_English = Value

        End Set
    End Property
    Private m_English As Boolean

    ''' <summary>
    ''' _FinalReturnNo and _FinalReturn form another stored pair. Changing one does not update the
    ''' other.
    ''' </summary>
    Public Property _FinalReturnNo() As Boolean
        Get
            Return m_FinalReturnNo
        End Get
        Set(ByVal Value As Boolean)
            m_FinalReturnNo = Value

        End Set
    End Property
    Private m_FinalReturnNo As Boolean

    Public Property _FinalReturn() As Boolean
        Get
            Return m_FinalReturn
        End Get
        Set(ByVal Value As Boolean)
            m_FinalReturn = Value
        End Set
    End Property
    Private m_FinalReturn As Boolean

    ''' <summary>
    ''' This is a plain Boolean. No date property changes when it is set, including
    ''' _DateBecameResident and _DateCeasedToBeResident.
    ''' </summary>
    Public Property _DeemedResident() As Boolean
        Get
            Return m_DeemedResident
        End Get
        Set(ByVal Value As Boolean)
            m_DeemedResident = Value
        End Set
    End Property
    Private m_DeemedResident As Boolean

    Public Property _IVJointTrust() As Boolean
        Get
            Return m_IVJointTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IVJointTrust = Value
        End Set
    End Property
    Private m_IVJointTrust As Boolean

    Public Property _IVEmployeeBenefitPlan() As Boolean
        Get
            Return m_IVEmployeeBenefitPlan
        End Get
        Set(ByVal Value As Boolean)
            m_IVEmployeeBenefitPlan = Value

        End Set
    End Property
    Private m_IVEmployeeBenefitPlan As Boolean

    Public Property _IVCommunalOrganization() As Boolean
        Get
            Return m_IVCommunalOrganization
        End Get
        Set(ByVal Value As Boolean)
            m_IVCommunalOrganization = Value

        End Set
    End Property
    Private m_IVCommunalOrganization As Boolean

    Public Property _IVAlterEgo() As Boolean
        Get
            Return m_IVAlterEgo
        End Get
        Set(ByVal Value As Boolean)
            m_IVAlterEgo = Value

        End Set
    End Property
    Private m_IVAlterEgo As Boolean

    Public Property _IVPersonalTrust() As Boolean
        Get
            Return m_IVPersonalTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IVPersonalTrust = Value
        End Set
    End Property
    Private m_IVPersonalTrust As Boolean

    Public Property _IVEmployeeTrust() As Boolean
        Get
            Return m_IVEmployeeTrust
        End Get
        Set(ByVal Value As Boolean)
            m_IVEmployeeTrust = Value

        End Set
    End Property
    Private m_IVEmployeeTrust As Boolean

    Public Property _IVNonProfit() As Boolean
        Get
            Return m_IVNonProfit
        End Get
        Set(ByVal Value As Boolean)
            m_IVNonProfit = Value

        End Set
    End Property
    Private m_IVNonProfit As Boolean

    Public Property _IVFullOrPartRegistered() As Boolean
        Get
            Return m_IVFullOrPartRegistered
        End Get
        Set(ByVal Value As Boolean)
            m_IVFullOrPartRegistered = Value
        End Set
    End Property
    Private m_IVFullOrPartRegistered As Boolean

    ''' <summary>
    ''' This flag, like the other IV flags, resets to False in InitFields and is otherwise changed
    ''' only through its setter.
    ''' </summary>
    Public Property _IVSift() As Boolean
        Get
            Return m_IVSift
        End Get
        Set(ByVal Value As Boolean)
            m_IVSift = Value
        End Set
    End Property
    Private m_IVSift As Boolean

    ''' <summary>
    ''' The flag is stored on its own. Setting it True does not copy the contact address into
    ''' _LastAddress1 to _LastAddress3, and setting it False does not clear those three fields.
    ''' </summary>
    Public Property _LastAddressSame() As Boolean
        Get
            Return m_LastAddressSame
        End Get
        Set(ByVal Value As Boolean)
            m_LastAddressSame = Value

        End Set
    End Property
    Private m_LastAddressSame As Boolean

    Public Property _Aboriginal() As Boolean
        Get
            Return m_Aboriginal
        End Get
        Set(ByVal Value As Boolean)
            m_Aboriginal = Value

        End Set
    End Property
    Private m_Aboriginal As Boolean

    ''' <summary>
    ''' The phone number and its area code (_ContactPhoneAreaCode) are two strings with no
    ''' formatting applied. Any joining is up to the caller. After InitFields, "(" &amp; area &amp;
    ''' ") " &amp; phone gives "() " rather than an empty string.
    ''' </summary>
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value

        End Set
    End Property
    Private m_ContactPhone As String

    ''' <summary>
    ''' This property is distinct from _NameOFTrust and _TrustName. The three fields never copy into
    ''' each other.
    ''' </summary>
    Public Property _NameOfTrustee() As String
        Get
            Return m_NameOfTrustee
        End Get
        Set(ByVal Value As String)
            m_NameOfTrustee = Value

        End Set
    End Property
    Private m_NameOfTrustee As String

    Public Property _ContactAddress1() As String
        Get
            Return m_ContactAddress1
        End Get
        Set(ByVal Value As String)
            m_ContactAddress1 = Value

        End Set
    End Property
    Private m_ContactAddress1 As String

    ''' <summary>
    ''' This property and _TrustProvince further down are separate fields. Assigning "ON" here
    ''' leaves _TrustProvince at whatever it held, "" after InitFields.
    ''' </summary>
    Public Property _ProvinceOfTrust() As String
        Get
            Return m_ProvinceOfTrust
        End Get
        Set(ByVal Value As String)
            m_ProvinceOfTrust = Value

        End Set
    End Property
    Private m_ProvinceOfTrust As String

    Public Property _ResidenceOfTrust() As String
        Get
            Return m_ResidenceOfTrust
        End Get
        Set(ByVal Value As String)
            m_ResidenceOfTrust = Value

        End Set
    End Property
    Private m_ResidenceOfTrust As String

    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value

        End Set
    End Property
    Private m_ContactPhoneAreaCode As String

    Public Property _TrusteePhoneAreaCode() As String
        Get
            Return m_TrusteePhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_TrusteePhoneAreaCode = Value

        End Set
    End Property
    Private m_TrusteePhoneAreaCode As String

    Public Property _TrusteePhone() As String
        Get
            Return m_TrusteePhone
        End Get
        Set(ByVal Value As String)
            m_TrusteePhone = Value

        End Set
    End Property
    Private m_TrusteePhone As String

    ''' <summary>
    ''' The setter accepts any Date, including ones later than _DateWindUp or before year 1900. No
    ''' ordering between the trust dates is checked.
    ''' </summary>
    Public Property _DateTrustCreated() As Date
        Get
            Return m_DateTrustCreated
        End Get
        Set(ByVal Value As Date)
            m_DateTrustCreated = Value

        End Set
    End Property
    Private m_DateTrustCreated As Date

    Public Property _OtherInterVivos() As String
        Get
            Return m_OtherInterVivos
        End Get
        Set(ByVal Value As String)
            m_OtherInterVivos = Value

        End Set
    End Property
    Private m_OtherInterVivos As String

    Public Property _ContactAddress2() As String
        Get
            Return m_ContactAddress2
        End Get
        Set(ByVal Value As String)
            m_ContactAddress2 = Value

        End Set
    End Property
    Private m_ContactAddress2 As String

    ''' <summary>
    ''' The value is stored as typed, with no length, digit or checksum test. "123 456 789" and
    ''' "123456789" are kept exactly as given, and "" is its state after InitFields.
    ''' </summary>
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value

        End Set
    End Property
    Private m_SIN As String

    ''' <summary>
    ''' _DateCeasedToBeResident and _DateBecameResident are not checked against each other. A ceased
    ''' date earlier than the became date is stored without complaint.
    ''' </summary>
    Public Property _DateCeasedToBeResident() As Date
        Get
            Return m_DateCeasedToBeResident
        End Get
        Set(ByVal Value As Date)
            m_DateCeasedToBeResident = Value

        End Set
    End Property
    Private m_DateCeasedToBeResident As Date

    Public Property _DateBecameResident() As Date
        Get
            Return m_DateBecameResident
        End Get
        Set(ByVal Value As Date)
            m_DateBecameResident = Value

        End Set
    End Property
    Private m_DateBecameResident As Date

    Public Property _DateOfDeath() As Date
        Get
            Return m_DateOfDeath
        End Get
        Set(ByVal Value As Date)
            m_DateOfDeath = Value

        End Set
    End Property
    Private m_DateOfDeath As Date

    ''' <summary>
    ''' _FromDate and _ToDate have no rule that From is not after To. After InitFields both are 1
    ''' January 1900, so (_ToDate - _FromDate).Days is 0. Before InitFields both are Date.MinValue
    ''' and the difference is also 0.
    ''' </summary>
    Public Property _FromDate() As Date
        Get
            Return m_FromDate
        End Get
        Set(ByVal Value As Date)
            m_FromDate = Value

        End Set
    End Property
    Private m_FromDate As Date

    Public Property _ToDate() As Date
        Get
            Return m_ToDate
        End Get
        Set(ByVal Value As Date)
            m_ToDate = Value

        End Set
    End Property
    Private m_ToDate As Date

    Public Property _SettlementNumber() As String
        Get
            Return m_SettlementNumber
        End Get
        Set(ByVal Value As String)
            m_SettlementNumber = Value

        End Set
    End Property
    Private m_SettlementNumber As String

    Public Property _TrustAccountNumber() As String
        Get
            Return m_TrustAccountNumber
        End Get
        Set(ByVal Value As String)
            m_TrustAccountNumber = Value

        End Set
    End Property
    Private m_TrustAccountNumber As String

    ''' <summary>
    ''' Like the other dates, this reads 1 January 1900 after InitFields until a caller sets it.
    ''' </summary>
    Public Property _DateWindUp() As Date
        Get
            Return m_DateWindUp
        End Get
        Set(ByVal Value As Date)
            m_DateWindUp = Value

        End Set
    End Property
    Private m_DateWindUp As Date

    Public Property _OtherResidentCountries() As String
        Get
            Return m_OtherResidentCountries
        End Get
        Set(ByVal Value As String)
            m_OtherResidentCountries = Value

        End Set
    End Property
    Private m_OtherResidentCountries As String

    ''' <summary>
    ''' This is kept as text, so leading zeros and any spacing survive exactly as entered.
    ''' </summary>
    Public Property _NonProfitBN() As String
        Get
            Return m_NonProfitBN
        End Get
        Set(ByVal Value As String)
            m_NonProfitBN = Value

        End Set
    End Property
    Private m_NonProfitBN As String

    Public Property _ContactPostalCode() As String
        Get
            Return m_ContactPostalCode
        End Get
        Set(ByVal Value As String)
            m_ContactPostalCode = Value

        End Set
    End Property
    Private m_ContactPostalCode As String

    ''' <summary>
    ''' An Integer with no range check, so 0 (its value after InitFields) and -1 are both accepted.
    ''' This lets a caller tell "not set" apart only by agreeing on such a value.
    ''' </summary>
    Public Property _LastYearFiled() As Integer
        Get
            Return m_LastYearFiled
        End Get
        Set(ByVal Value As Integer)
            m_LastYearFiled = Value
        End Set
    End Property
    Private m_LastYearFiled As Integer

    ''' <summary>
    ''' Check1 to Check12 each have a matching ...No flag, so there are 24 fields. They are declared
    ''' out of numeric order (1, 1No, 2No, 2, 4, 4No, 3No, 3 and so on). Declaration order has no
    ''' effect on behaviour, and InitFields resets them in the same order.
    ''' </summary>
    Public Property _Check1() As Boolean
        Get
            Return m_Check1
        End Get
        Set(ByVal Value As Boolean)
            m_Check1 = Value

        End Set
    End Property
    Private m_Check1 As Boolean

    Public Property _Check1No() As Boolean
        Get
            Return m_Check1No
        End Get
        Set(ByVal Value As Boolean)
            m_Check1No = Value

        End Set
    End Property
    Private m_Check1No As Boolean

    Public Property _Check2No() As Boolean
        Get
            Return m_Check2No
        End Get
        Set(ByVal Value As Boolean)
            m_Check2No = Value

        End Set
    End Property
    Private m_Check2No As Boolean

    ''' <summary>
    ''' Like every CheckN flag, this one is stored independently of its CheckNNo partner declared
    ''' just above.
    ''' </summary>
    Public Property _Check2() As Boolean
        Get
            Return m_Check2
        End Get
        Set(ByVal Value As Boolean)
            m_Check2 = Value

        End Set
    End Property
    Private m_Check2 As Boolean

    Public Property _Check4() As Boolean
        Get
            Return m_Check4
        End Get
        Set(ByVal Value As Boolean)
            m_Check4 = Value

        End Set
    End Property
    Private m_Check4 As Boolean

    Public Property _Check4No() As Boolean
        Get
            Return m_Check4No
        End Get
        Set(ByVal Value As Boolean)
            m_Check4No = Value

        End Set
    End Property
    Private m_Check4No As Boolean

    Public Property _Check3No() As Boolean
        Get
            Return m_Check3No
        End Get
        Set(ByVal Value As Boolean)
            m_Check3No = Value

        End Set
    End Property
    Private m_Check3No As Boolean

    Public Property _Check3() As Boolean
        Get
            Return m_Check3
        End Get
        Set(ByVal Value As Boolean)
            m_Check3 = Value

        End Set
    End Property
    Private m_Check3 As Boolean

    ''' <summary>
    ''' The numbered check flags carry no link to the _yearN Integers below. Setting _Check8 does
    ''' not require or change _year8.
    ''' </summary>
    Public Property _Check8() As Boolean
        Get
            Return m_Check8
        End Get
        Set(ByVal Value As Boolean)
            m_Check8 = Value

        End Set
    End Property
    Private m_Check8 As Boolean

    Public Property _Check8No() As Boolean
        Get
            Return m_Check8No
        End Get
        Set(ByVal Value As Boolean)
            m_Check8No = Value

        End Set
    End Property
    Private m_Check8No As Boolean

    Public Property _Check7No() As Boolean
        Get
            Return m_Check7No
        End Get
        Set(ByVal Value As Boolean)
            m_Check7No = Value

        End Set
    End Property
    Private m_Check7No As Boolean

    Public Property _Check7() As Boolean
        Get
            Return m_Check7
        End Get
        Set(ByVal Value As Boolean)
            m_Check7 = Value

        End Set
    End Property
    Private m_Check7 As Boolean

    Public Property _Check6() As Boolean
        Get
            Return m_Check6
        End Get
        Set(ByVal Value As Boolean)
            m_Check6 = Value

        End Set
    End Property
    Private m_Check6 As Boolean

    Public Property _Check6No() As Boolean
        Get
            Return m_Check6No
        End Get
        Set(ByVal Value As Boolean)
            m_Check6No = Value

        End Set
    End Property
    Private m_Check6No As Boolean

    Public Property _Check5No() As Boolean
        Get
            Return m_Check5No
        End Get
        Set(ByVal Value As Boolean)
            m_Check5No = Value

        End Set
    End Property
    Private m_Check5No As Boolean

    Public Property _Check5() As Boolean
        Get
            Return m_Check5
        End Get
        Set(ByVal Value As Boolean)
            m_Check5 = Value

        End Set
    End Property
    Private m_Check5 As Boolean

    ''' <summary>
    ''' Check12 is the highest numbered pair. No Check13 or later fields exist in this class.
    ''' </summary>
    Public Property _Check12() As Boolean
        Get
            Return m_Check12
        End Get
        Set(ByVal Value As Boolean)
            m_Check12 = Value

        End Set
    End Property
    Private m_Check12 As Boolean

    Public Property _Check12No() As Boolean
        Get
            Return m_Check12No
        End Get
        Set(ByVal Value As Boolean)
            m_Check12No = Value

        End Set
    End Property
    Private m_Check12No As Boolean

    Public Property _Check11No() As Boolean
        Get
            Return m_Check11No
        End Get
        Set(ByVal Value As Boolean)
            m_Check11No = Value

        End Set
    End Property
    Private m_Check11No As Boolean

    Public Property _Check11() As Boolean
        Get
            Return m_Check11
        End Get
        Set(ByVal Value As Boolean)
            m_Check11 = Value

        End Set
    End Property
    Private m_Check11 As Boolean

    Public Property _Check10() As Boolean
        Get
            Return m_Check10
        End Get
        Set(ByVal Value As Boolean)
            m_Check10 = Value

        End Set
    End Property
    Private m_Check10 As Boolean

    Public Property _Check10No() As Boolean
        Get
            Return m_Check10No
        End Get
        Set(ByVal Value As Boolean)
            m_Check10No = Value

        End Set
    End Property
    Private m_Check10No As Boolean

    Public Property _Check9No() As Boolean
        Get
            Return m_Check9No
        End Get
        Set(ByVal Value As Boolean)
            m_Check9No = Value

        End Set
    End Property
    Private m_Check9No As Boolean

    Public Property _Check9() As Boolean
        Get
            Return m_Check9
        End Get
        Set(ByVal Value As Boolean)
            m_Check9 = Value

        End Set
    End Property
    Private m_Check9 As Boolean

    ''' <summary>
    ''' Only _year2, _year3, _year5, _year6, _year8 and _year10 exist, and _year2 is declared much
    ''' further down. Each is an unchecked Integer that reads 0 after InitFields.
    ''' </summary>
    Public Property _year3() As Integer
        Get
            Return m_year3
        End Get
        Set(ByVal Value As Integer)
            m_year3 = Value

        End Set
    End Property
    Private m_year3 As Integer

    Public Property _year5() As Integer
        Get
            Return m_year5
        End Get
        Set(ByVal Value As Integer)
            m_year5 = Value

        End Set
    End Property
    Private m_year5 As Integer

    Public Property _year6() As Integer
        Get
            Return m_year6
        End Get
        Set(ByVal Value As Integer)
            m_year6 = Value

        End Set
    End Property
    Private m_year6 As Integer

    Public Property _year8() As Integer
        Get
            Return m_year8
        End Get
        Set(ByVal Value As Integer)
            m_year8 = Value

        End Set
    End Property
    Private m_year8 As Integer

    Public Property _year10() As Integer
        Get
            Return m_year10
        End Get
        Set(ByVal Value As Integer)
            m_year10 = Value

        End Set
    End Property
    Private m_year10 As Integer

    ''' <summary>
    ''' The three description strings pair by number with the Decimal amounts _OtherIncome1 to
    ''' _OtherIncome3 declared below. Amount and text are stored separately, so an amount of 500
    ''' with an empty description is allowed.
    ''' </summary>
    Public Property _OtherIncome1Desc() As String
        Get
            Return m_OtherIncome1Desc
        End Get
        Set(ByVal Value As String)
            m_OtherIncome1Desc = Value

        End Set
    End Property
    Private m_OtherIncome1Desc As String

    Public Property _OtherIncome2Desc() As String
        Get
            Return m_OtherIncome2Desc
        End Get
        Set(ByVal Value As String)
            m_OtherIncome2Desc = Value

        End Set
    End Property
    Private m_OtherIncome2Desc As String

    Public Property _OtherIncome3Desc() As String
        Get
            Return m_OtherIncome3Desc
        End Get
        Set(ByVal Value As String)
            m_OtherIncome3Desc = Value

        End Set
    End Property
    Private m_OtherIncome3Desc As String

    ''' <summary>
    ''' Line-numbered amounts are Decimal, so values such as 0.1D + 0.2D add to exactly 0.3D without
    ''' binary rounding. None of these properties computes a total from others. Each holds only what
    ''' was last assigned to it.
    ''' </summary>
    Public Property _Line3A() As Decimal
        Get
            Return m_Line3A
        End Get
        Set(ByVal Value As Decimal)
            m_Line3A = Value

        End Set
    End Property
    Private m_Line3A As Decimal

    ''' <summary>
    ''' The high-numbered lines such as 96 to 99 are declared before the low ones. Order of
    ''' declaration does not matter to callers, since each is reached by name.
    ''' </summary>
    Public Property _Line99() As Decimal
        Get
            Return m_Line99
        End Get
        Set(ByVal Value As Decimal)
            m_Line99 = Value

        End Set
    End Property
    Private m_Line99 As Decimal

    Public Property _Line96() As Decimal
        Get
            Return m_Line96
        End Get
        Set(ByVal Value As Decimal)
            m_Line96 = Value

        End Set
    End Property
    Private m_Line96 As Decimal

    Public Property _Line98() As Decimal
        Get
            Return m_Line98
        End Get
        Set(ByVal Value As Decimal)
            m_Line98 = Value

        End Set
    End Property
    Private m_Line98 As Decimal

    Public Property _Line97() As Decimal
        Get
            Return m_Line97
        End Get
        Set(ByVal Value As Decimal)
            m_Line97 = Value

        End Set
    End Property
    Private m_Line97 As Decimal

    Public Property _Line19() As Decimal
        Get
            Return m_Line19
        End Get
        Set(ByVal Value As Decimal)
            m_Line19 = Value

        End Set
    End Property
    Private m_Line19 As Decimal

    ''' <summary>
    ''' The number in this name pairs it with _OtherIncome3Desc. Neither setter touches the other
    ''' field.
    ''' </summary>
    Public Property _OtherIncome3() As Decimal
        Get
            Return m_OtherIncome3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherIncome3 = Value

        End Set
    End Property
    Private m_OtherIncome3 As Decimal

    Public Property _OtherIncome2() As Decimal
        Get
            Return m_OtherIncome2
        End Get
        Set(ByVal Value As Decimal)
            m_OtherIncome2 = Value

        End Set
    End Property
    Private m_OtherIncome2 As Decimal

    Public Property _OtherIncome1() As Decimal
        Get
            Return m_OtherIncome1
        End Get
        Set(ByVal Value As Decimal)
            m_OtherIncome1 = Value

        End Set
    End Property
    Private m_OtherIncome1 As Decimal

    ''' <summary>
    ''' Setting _Line1 or _Line2 does not update _Line3 or any later line. Any sum such as _Line1 +
    ''' _Line2 must be worked out by the caller and written back.
    ''' </summary>
    Public Property _Line1() As Decimal
        Get
            Return m_Line1
        End Get
        Set(ByVal Value As Decimal)
            m_Line1 = Value

        End Set
    End Property
    Private m_Line1 As Decimal

    Public Property _Line2() As Decimal
        Get
            Return m_Line2
        End Get
        Set(ByVal Value As Decimal)
            m_Line2 = Value

        End Set
    End Property
    Private m_Line2 As Decimal

    Public Property _Line3() As Decimal
        Get
            Return m_Line3
        End Get
        Set(ByVal Value As Decimal)
            m_Line3 = Value

        End Set
    End Property
    Private m_Line3 As Decimal

    ''' <summary>
    ''' This name has a capital I. Visual Basic identifiers are not case-sensitive, so callers may
    ''' write _Line4 and reach this same property.
    ''' </summary>
    Public Property _LIne4() As Decimal
        Get
            Return m_LIne4
        End Get
        Set(ByVal Value As Decimal)
            m_LIne4 = Value

        End Set
    End Property
    Private m_LIne4 As Decimal

    Public Property _Line7() As Decimal
        Get
            Return m_Line7
        End Get
        Set(ByVal Value As Decimal)
            m_Line7 = Value

        End Set
    End Property
    Private m_Line7 As Decimal

    Public Property _Line6() As Decimal
        Get
            Return m_Line6
        End Get
        Set(ByVal Value As Decimal)
            m_Line6 = Value

        End Set
    End Property
    Private m_Line6 As Decimal

    Public Property _Line5() As Decimal
        Get
            Return m_Line5
        End Get
        Set(ByVal Value As Decimal)
            m_Line5 = Value

        End Set
    End Property
    Private m_Line5 As Decimal

    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal Value As Decimal)
            m_Line9 = Value

        End Set
    End Property
    Private m_Line9 As Decimal

    Public Property _Line11() As Decimal
        Get
            Return m_Line11
        End Get
        Set(ByVal Value As Decimal)
            m_Line11 = Value

        End Set
    End Property
    Private m_Line11 As Decimal

    Public Property _Line10() As Decimal
        Get
            Return m_Line10
        End Get
        Set(ByVal Value As Decimal)
            m_Line10 = Value

        End Set
    End Property
    Private m_Line10 As Decimal

    Public Property _Line8() As Decimal
        Get
            Return m_Line8
        End Get
        Set(ByVal Value As Decimal)
            m_Line8 = Value

        End Set
    End Property
    Private m_Line8 As Decimal

    Public Property _Line20() As Decimal
        Get
            Return m_Line20
        End Get
        Set(ByVal Value As Decimal)
            m_Line20 = Value

        End Set
    End Property
    Private m_Line20 As Decimal

    ''' <summary>
    ''' This is a Decimal like the numbered lines and reads 0 after InitFields. It is never added
    ''' into any other field here.
    ''' </summary>
    Public Property _LineNISA() As Decimal
        Get
            Return m_LineNISA
        End Get
        Set(ByVal Value As Decimal)
            m_LineNISA = Value

        End Set
    End Property
    Private m_LineNISA As Decimal

    ''' <summary>
    ''' This is declared apart from the other year fields but behaves the same, an Integer that
    ''' resets to 0.
    ''' </summary>
    Public Property _year2() As Integer
        Get
            Return m_year2
        End Get
        Set(ByVal Value As Integer)
            m_year2 = Value

        End Set
    End Property
    Private m_year2 As Integer

    Public Property _Line46() As Decimal
        Get
            Return m_Line46
        End Get
        Set(ByVal Value As Decimal)
            m_Line46 = Value

        End Set
    End Property
    Private m_Line46 As Decimal

    Public Property _Line21() As Decimal
        Get
            Return m_Line21
        End Get
        Set(ByVal Value As Decimal)
            m_Line21 = Value

        End Set
    End Property
    Private m_Line21 As Decimal

    ''' <summary>
    ''' The deduction amounts 1 to 3 and their description strings are six separate fields. The
    ''' descriptions are declared in the order 3, 2 and then 1 much further down. Matching them up
    ''' is by the number in the name only.
    ''' </summary>
    Public Property _OtherDeductions1() As Decimal
        Get
            Return m_OtherDeductions1
        End Get
        Set(ByVal Value As Decimal)
            m_OtherDeductions1 = Value

        End Set
    End Property
    Private m_OtherDeductions1 As Decimal

    Public Property _OtherDeductions2() As Decimal
        Get
            Return m_OtherDeductions2
        End Get
        Set(ByVal Value As Decimal)
            m_OtherDeductions2 = Value

        End Set
    End Property
    Private m_OtherDeductions2 As Decimal

    Public Property _OtherDeductions3Desc() As String
        Get
            Return m_OtherDeductions3Desc
        End Get
        Set(ByVal Value As String)
            m_OtherDeductions3Desc = Value

        End Set
    End Property
    Private m_OtherDeductions3Desc As String

    Public Property _OtherDeductions2Desc() As String
        Get
            Return m_OtherDeductions2Desc
        End Get
        Set(ByVal Value As String)
            m_OtherDeductions2Desc = Value

        End Set
    End Property
    Private m_OtherDeductions2Desc As String

    Public Property _Line43() As Decimal
        Get
            Return m_Line43
        End Get
        Set(ByVal Value As Decimal)
            m_Line43 = Value

        End Set
    End Property
    Private m_Line43 As Decimal

    Public Property _Line44() As Decimal
        Get
            Return m_Line44
        End Get
        Set(ByVal Value As Decimal)
            m_Line44 = Value

        End Set
    End Property
    Private m_Line44 As Decimal

    Public Property _Line45() As Decimal
        Get
            Return m_Line45
        End Get
        Set(ByVal Value As Decimal)
            m_Line45 = Value

        End Set
    End Property
    Private m_Line45 As Decimal

    ''' <summary>
    ''' The lettered lines A, B, C and D are ordinary Decimal fields, declared in three separate
    ''' places. None is derived from the numbered lines.
    ''' </summary>
    Public Property _LineA() As Decimal
        Get
            Return m_LineA
        End Get
        Set(ByVal Value As Decimal)
            m_LineA = Value

        End Set
    End Property
    Private m_LineA As Decimal

    Public Property _LineB() As Decimal
        Get
            Return m_LineB
        End Get
        Set(ByVal Value As Decimal)
            m_LineB = Value

        End Set
    End Property
    Private m_LineB As Decimal

    Public Property _Line47() As Decimal
        Get
            Return m_Line47
        End Get
        Set(ByVal Value As Decimal)
            m_Line47 = Value

        End Set
    End Property
    Private m_Line47 As Decimal

    Public Property _Line48() As Decimal
        Get
            Return m_Line48
        End Get
        Set(ByVal Value As Decimal)
            m_Line48 = Value

        End Set
    End Property
    Private m_Line48 As Decimal

    Public Property _Line49() As Decimal
        Get
            Return m_Line49
        End Get
        Set(ByVal Value As Decimal)
            m_Line49 = Value

        End Set
    End Property
    Private m_Line49 As Decimal

    Public Property _Line50() As Decimal
        Get
            Return m_Line50
        End Get
        Set(ByVal Value As Decimal)
            m_Line50 = Value

        End Set
    End Property
    Private m_Line50 As Decimal

    Public Property _Line56() As Decimal
        Get
            Return m_Line56
        End Get
        Set(ByVal Value As Decimal)
            m_Line56 = Value

        End Set
    End Property
    Private m_Line56 As Decimal

    Public Property _Line53() As Decimal
        Get
            Return m_Line53
        End Get
        Set(ByVal Value As Decimal)
            m_Line53 = Value

        End Set
    End Property
    Private m_Line53 As Decimal

    Public Property _Line52() As Decimal
        Get
            Return m_Line52
        End Get
        Set(ByVal Value As Decimal)
            m_Line52 = Value

        End Set
    End Property
    Private m_Line52 As Decimal

    Public Property _Line51() As Decimal
        Get
            Return m_Line51
        End Get
        Set(ByVal Value As Decimal)
            m_Line51 = Value

        End Set
    End Property
    Private m_Line51 As Decimal

    Public Property _Line41() As Decimal
        Get
            Return m_Line41
        End Get
        Set(ByVal Value As Decimal)
            m_Line41 = Value

        End Set
    End Property
    Private m_Line41 As Decimal

    Public Property _Line42() As Decimal
        Get
            Return m_Line42
        End Get
        Set(ByVal Value As Decimal)
            m_Line42 = Value

        End Set
    End Property
    Private m_Line42 As Decimal

    Public Property _Line40() As Decimal
        Get
            Return m_Line40
        End Get
        Set(ByVal Value As Decimal)
            m_Line40 = Value

        End Set
    End Property
    Private m_Line40 As Decimal

    Public Property _OtherDeductions3() As Decimal
        Get
            Return m_OtherDeductions3
        End Get
        Set(ByVal Value As Decimal)
            m_OtherDeductions3 = Value

        End Set
    End Property
    Private m_OtherDeductions3 As Decimal

    Public Property _Line25() As Decimal
        Get
            Return m_Line25
        End Get
        Set(ByVal Value As Decimal)
            m_Line25 = Value

        End Set
    End Property
    Private m_Line25 As Decimal

    Public Property _Line24() As Decimal
        Get
            Return m_Line24
        End Get
        Set(ByVal Value As Decimal)
            m_Line24 = Value

        End Set
    End Property
    Private m_Line24 As Decimal

    Public Property _Line55() As Decimal
        Get
            Return m_Line55
        End Get
        Set(ByVal Value As Decimal)
            m_Line55 = Value

        End Set
    End Property
    Private m_Line55 As Decimal

    Public Property _Line54() As Decimal
        Get
            Return m_Line54
        End Get
        Set(ByVal Value As Decimal)
            m_Line54 = Value

        End Set
    End Property
    Private m_Line54 As Decimal

    Public Property _OtherDeductions1Desc() As String
        Get
            Return m_OtherDeductions1Desc
        End Get
        Set(ByVal Value As String)
            m_OtherDeductions1Desc = Value

        End Set
    End Property
    Private m_OtherDeductions1Desc As String

    Public Property _Line23() As Decimal
        Get
            Return m_Line23
        End Get
        Set(ByVal Value As Decimal)
            m_Line23 = Value

        End Set
    End Property
    Private m_Line23 As Decimal

    Public Property _Line22() As Decimal
        Get
            Return m_Line22
        End Get
        Set(ByVal Value As Decimal)
            m_Line22 = Value

        End Set
    End Property
    Private m_Line22 As Decimal

    Public Property _line94() As Decimal
        Get
            Return m_line94
        End Get
        Set(ByVal Value As Decimal)
            m_line94 = Value

        End Set
    End Property
    Private m_line94 As Decimal

    Public Property _LineC() As Decimal
        Get
            Return m_LineC
        End Get
        Set(ByVal Value As Decimal)
            m_LineC = Value

        End Set
    End Property
    Private m_LineC As Decimal

    Public Property _line84() As Decimal
        Get
            Return m_line84
        End Get
        Set(ByVal Value As Decimal)
            m_line84 = Value

        End Set
    End Property
    Private m_line84 As Decimal

    Public Property _line83() As Decimal
        Get
            Return m_line83
        End Get
        Set(ByVal Value As Decimal)
            m_line83 = Value

        End Set
    End Property
    Private m_line83 As Decimal

    Public Property _line82() As Decimal
        Get
            Return m_line82
        End Get
        Set(ByVal Value As Decimal)
            m_line82 = Value

        End Set
    End Property
    Private m_line82 As Decimal

    ''' <summary>
    ''' _Line81 uses a capital L while its neighbours do not. Callers can use either case.
    ''' </summary>
    Public Property _Line81() As Decimal
        Get
            Return m_Line81
        End Get
        Set(ByVal Value As Decimal)
            m_Line81 = Value

        End Set
    End Property
    Private m_Line81 As Decimal

    ''' <summary>
    ''' Unlike the other Line properties this one is a String. It reads "" after InitFields, so
    ''' numeric use needs a conversion. CDec on the empty string raises InvalidCastException, so a
    ''' caller has to handle "" before converting.
    ''' </summary>
    Public Property _Line100() As String
        Get
            Return m_Line100
        End Get
        Set(ByVal Value As String)
            m_Line100 = Value

        End Set
    End Property
    Private m_Line100 As String

    ''' <summary>
    ''' The preparer details are split across area code, phone, postal code and Prepared1 to
    ''' Prepared4. Prepared2 is declared apart, near the end. Each piece is free text and none is
    ''' split out of another.
    ''' </summary>
    Public Property _PreparedAreaCode() As String
        Get
            Return m_PreparedAreaCode
        End Get
        Set(ByVal Value As String)
            m_PreparedAreaCode = Value

        End Set
    End Property
    Private m_PreparedAreaCode As String

    Public Property _PreparedPhone() As String
        Get
            Return m_PreparedPhone
        End Get
        Set(ByVal Value As String)
            m_PreparedPhone = Value

        End Set
    End Property
    Private m_PreparedPhone As String

    Public Property _PreparedPostal() As String
        Get
            Return m_PreparedPostal
        End Get
        Set(ByVal Value As String)
            m_PreparedPostal = Value

        End Set
    End Property
    Private m_PreparedPostal As String

    ''' <summary>
    ''' Prepared1, 3 and 4 are declared here and Prepared2 later. All four are independent strings
    ''' that reset to "".
    ''' </summary>
    Public Property _Prepared1() As String
        Get
            Return m_Prepared1
        End Get
        Set(ByVal Value As String)
            m_Prepared1 = Value

        End Set
    End Property
    Private m_Prepared1 As String

    Public Property _Prepared3() As String
        Get
            Return m_Prepared3
        End Get
        Set(ByVal Value As String)
            m_Prepared3 = Value

        End Set
    End Property
    Private m_Prepared3 As String

    Public Property _Prepared4() As String
        Get
            Return m_Prepared4
        End Get
        Set(ByVal Value As String)
            m_Prepared4 = Value

        End Set
    End Property
    Private m_Prepared4 As String

    Public Property _line95() As Decimal
        Get
            Return m_line95
        End Get
        Set(ByVal Value As Decimal)
            m_line95 = Value

        End Set
    End Property
    Private m_line95 As Decimal

    Public Property _line93() As Decimal
        Get
            Return m_line93
        End Get
        Set(ByVal Value As Decimal)
            m_line93 = Value

        End Set
    End Property
    Private m_line93 As Decimal

    Public Property _line91() As Decimal
        Get
            Return m_line91
        End Get
        Set(ByVal Value As Decimal)
            m_line91 = Value

        End Set
    End Property
    Private m_line91 As Decimal

    Public Property _line90() As Decimal
        Get
            Return m_line90
        End Get
        Set(ByVal Value As Decimal)
            m_line90 = Value

        End Set
    End Property
    Private m_line90 As Decimal

    Public Property _line89() As Decimal
        Get
            Return m_line89
        End Get
        Set(ByVal Value As Decimal)
            m_line89 = Value

        End Set
    End Property
    Private m_line89 As Decimal

    Public Property _line88() As Decimal
        Get
            Return m_line88
        End Get
        Set(ByVal Value As Decimal)
            m_line88 = Value

        End Set
    End Property
    Private m_line88 As Decimal

    Public Property _line87() As Decimal
        Get
            Return m_line87
        End Get
        Set(ByVal Value As Decimal)
            m_line87 = Value

        End Set
    End Property
    Private m_line87 As Decimal

    Public Property _line86() As Decimal
        Get
            Return m_line86
        End Get
        Set(ByVal Value As Decimal)
            m_line86 = Value

        End Set
    End Property
    Private m_line86 As Decimal

    Public Property _line85() As Decimal
        Get
            Return m_line85
        End Get
        Set(ByVal Value As Decimal)
            m_line85 = Value

        End Set
    End Property
    Private m_line85 As Decimal

    ''' <summary>
    ''' Setting this string does not turn on any of the Need...MJ flags below. The flags and this
    ''' value are only consistent if the caller keeps them so.
    ''' </summary>
    Public Property _TrustProvince() As String
        Get
            Return m_TrustProvince
        End Get
        Set(ByVal Value As String)
            m_TrustProvince = Value

        End Set
    End Property
    Private m_TrustProvince As String

    ''' <summary>
    ''' _NeedMJ plus twelve two-letter-coded Need...MJ flags make thirteen independent Booleans.
    ''' None of them is worked out from another, so several can be True together.
    ''' </summary>
    Public Property _NeedMJ() As Boolean
        Get
            Return m_NeedMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedMJ = Value

        End Set
    End Property
    Private m_NeedMJ As Boolean

    Public Property _NeedABMJ() As Boolean
        Get
            Return m_NeedABMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedABMJ = Value

        End Set
    End Property
    Private m_NeedABMJ As Boolean

    Public Property _NeedBCMJ() As Boolean
        Get
            Return m_NeedBCMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedBCMJ = Value

        End Set
    End Property
    Private m_NeedBCMJ As Boolean

    Public Property _NeedMBMJ() As Boolean
        Get
            Return m_NeedMBMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedMBMJ = Value

        End Set
    End Property
    Private m_NeedMBMJ As Boolean

    Public Property _NeedNBMJ() As Boolean
        Get
            Return m_NeedNBMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedNBMJ = Value

        End Set
    End Property
    Private m_NeedNBMJ As Boolean

    Public Property _NeedNLMJ() As Boolean
        Get
            Return m_NeedNLMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedNLMJ = Value

        End Set
    End Property
    Private m_NeedNLMJ As Boolean

    Public Property _NeedNSMJ() As Boolean
        Get
            Return m_NeedNSMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedNSMJ = Value

        End Set
    End Property
    Private m_NeedNSMJ As Boolean

    Public Property _NeedNTMJ() As Boolean
        Get
            Return m_NeedNTMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedNTMJ = Value

        End Set
    End Property
    Private m_NeedNTMJ As Boolean

    Public Property _NeedNUMJ() As Boolean
        Get
            Return m_NeedNUMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedNUMJ = Value

        End Set
    End Property
    Private m_NeedNUMJ As Boolean

    Public Property _NeedONMJ() As Boolean
        Get
            Return m_NeedONMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedONMJ = Value

        End Set
    End Property
    Private m_NeedONMJ As Boolean

    Public Property _NeedPEMJ() As Boolean
        Get
            Return m_NeedPEMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedPEMJ = Value

        End Set
    End Property
    Private m_NeedPEMJ As Boolean

    Public Property _NeedSKMJ() As Boolean
        Get
            Return m_NeedSKMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedSKMJ = Value

        End Set
    End Property
    Private m_NeedSKMJ As Boolean

    Public Property _NeedYTMJ() As Boolean
        Get
            Return m_NeedYTMJ
        End Get
        Set(ByVal Value As Boolean)
            m_NeedYTMJ = Value

        End Set
    End Property
    Private m_NeedYTMJ As Boolean

    ''' <summary>
    ''' The schedule flags S1, S1A, S2 to S12 and S12A are fourteen separate Booleans. Setting
    ''' _NeedS1A does not set _NeedS1, and the reverse is also true.
    ''' </summary>
    Public Property _NeedS1() As Boolean
        Get
            Return m_NeedS1
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS1 = Value

        End Set
    End Property
    Private m_NeedS1 As Boolean

    Public Property _NeedS1A() As Boolean
        Get
            Return m_NeedS1A
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS1A = Value

        End Set
    End Property
    Private m_NeedS1A As Boolean

    Public Property _NeedS2() As Boolean
        Get
            Return m_NeedS2
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS2 = Value

        End Set
    End Property
    Private m_NeedS2 As Boolean

    Public Property _NeedS3() As Boolean
        Get
            Return m_NeedS3
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS3 = Value

        End Set
    End Property
    Private m_NeedS3 As Boolean

    Public Property _NeedS4() As Boolean
        Get
            Return m_NeedS4
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS4 = Value

        End Set
    End Property
    Private m_NeedS4 As Boolean

    Public Property _NeedS5() As Boolean
        Get
            Return m_NeedS5
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS5 = Value

        End Set
    End Property
    Private m_NeedS5 As Boolean

    Public Property _NeedS6() As Boolean
        Get
            Return m_NeedS6
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS6 = Value

        End Set
    End Property
    Private m_NeedS6 As Boolean

    Public Property _NeedS7() As Boolean
        Get
            Return m_NeedS7
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS7 = Value

        End Set
    End Property
    Private m_NeedS7 As Boolean

    Public Property _NeedS8() As Boolean
        Get
            Return m_NeedS8
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS8 = Value

        End Set
    End Property
    Private m_NeedS8 As Boolean

    Public Property _NeedS9() As Boolean
        Get
            Return m_NeedS9
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS9 = Value

        End Set
    End Property
    Private m_NeedS9 As Boolean

    Public Property _NeedS10() As Boolean
        Get
            Return m_NeedS10
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS10 = Value

        End Set
    End Property
    Private m_NeedS10 As Boolean

    Public Property _NeedS11() As Boolean
        Get
            Return m_NeedS11
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS11 = Value

        End Set
    End Property
    Private m_NeedS11 As Boolean

    Public Property _NeedS12() As Boolean
        Get
            Return m_NeedS12
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS12 = Value

        End Set
    End Property
    Private m_NeedS12 As Boolean

    ''' <summary>
    ''' S12A is the last of the schedule flags. Like the rest, InitFields resets it to False.
    ''' </summary>
    Public Property _NeedS12A() As Boolean
        Get
            Return m_NeedS12A
        End Get
        Set(ByVal Value As Boolean)
            m_NeedS12A = Value

        End Set
    End Property
    Private m_NeedS12A As Boolean

    ''' <summary>
    ''' _LineD is declared well after _LineA to _LineC. It is still a plain stored Decimal with no
    ''' link to them.
    ''' </summary>
    Public Property _LineD() As Decimal
        Get
            Return m_LineD
        End Get
        Set(ByVal Value As Decimal)
            m_LineD = Value

        End Set
    End Property
    Private m_LineD As Decimal

    ''' <summary>
    ''' _NeedRET, _NeedSlips and _NeedSum are three unrelated flags here. None of them changes
    ''' _NeedTotals or any Need...MJ or NeedS flag.
    ''' </summary>
    Public Property _NeedRET() As Boolean
        Get
            Return m_NeedRET
        End Get
        Set(ByVal Value As Boolean)
            m_NeedRET = Value

        End Set
    End Property
    Private m_NeedRET As Boolean

    Public Property _NeedSlips() As Boolean
        Get
            Return m_NeedSlips
        End Get
        Set(ByVal Value As Boolean)
            m_NeedSlips = Value

        End Set
    End Property
    Private m_NeedSlips As Boolean

    Public Property _NeedSum() As Boolean
        Get
            Return m_NeedSum
        End Get
        Set(ByVal Value As Boolean)
            m_NeedSum = Value

        End Set
    End Property
    Private m_NeedSum As Boolean

    ''' <summary>
    ''' _DistributeEqually and _DistributeByPercentage are separate fields. Both may be True or both
    ''' False, and the class does not choose between them.
    ''' </summary>
    Public Property _DistributeEqually() As Boolean
        Get
            Return m_DistributeEqually
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeEqually = Value

        End Set
    End Property
    Private m_DistributeEqually As Boolean

    Public Property _DistributeByPercentage() As Boolean
        Get
            Return m_DistributeByPercentage
        End Get
        Set(ByVal Value As Boolean)
            m_DistributeByPercentage = Value

        End Set
    End Property
    Private m_DistributeByPercentage As Boolean

    Public Property _IVLifeAndHealth() As Boolean
        Get
            Return m_IVLifeAndHealth
        End Get
        Set(ByVal Value As Boolean)
            m_IVLifeAndHealth = Value
        End Set
    End Property
    Private m_IVLifeAndHealth As Boolean

    ''' <summary>
    ''' Though declared far from the other IV flags, this flag follows the same pattern: an
    ''' independent Boolean reset to False.
    ''' </summary>
    Public Property _IVTFSA() As Boolean
        Get
            Return m_IVTFSA
        End Get
        Set(ByVal Value As Boolean)
            m_IVTFSA = Value
        End Set
    End Property
    Private m_IVTFSA As Boolean

    ''' <summary>
    ''' _ForeignIncome and _ForeignIncomeNo are a stored pair. Neither setter clears the other.
    ''' </summary>
    Public Property _ForeignIncome() As Boolean
        Get
            Return m_ForeignIncome
        End Get
        Set(ByVal Value As Boolean)
            m_ForeignIncome = Value

        End Set
    End Property
    Private m_ForeignIncome As Boolean

    Public Property _ForeignIncomeNo() As Boolean
        Get
            Return m_ForeignIncomeNo
        End Get
        Set(ByVal Value As Boolean)
            m_ForeignIncomeNo = Value

        End Set
    End Property
    Private m_ForeignIncomeNo As Boolean

    Public Property _Prepared2() As String
        Get
            Return m_Prepared2
        End Get
        Set(ByVal Value As String)
            m_Prepared2 = Value

        End Set
    End Property
    Private m_Prepared2 As String

    ''' <summary>
    ''' Like the other dates, this reads Date.MinValue before InitFields and 1 January 1900 after
    ''' it.
    ''' </summary>
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value

        End Set
    End Property
    Private m_CertDate As Date

    Public Property _PositionOrTitle() As String
        Get
            Return m_PositionOrTitle
        End Get
        Set(ByVal Value As String)
            m_PositionOrTitle = Value

        End Set
    End Property
    Private m_PositionOrTitle As String

    Public Property _SettlementName() As String
        Get
            Return m_SettlementName
        End Get
        Set(ByVal Value As String)
            m_SettlementName = Value
        End Set
    End Property
    Private m_SettlementName As String

    ''' <summary>
    ''' _TrustName, _NameOFTrust and _SettlementName are three separate strings. Assigning one
    ''' leaves the other two as they were.
    ''' </summary>
    Public Property _TrustName() As String
        Get
            Return m_TrustName
        End Get
        Set(ByVal Value As String)
            m_TrustName = Value
        End Set
    End Property
    Private m_TrustName As String

    Public Property _TrusteeAddress2() As String
        Get
            Return m_TrusteeAddress2
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress2 = Value
        End Set
    End Property
    Private m_TrusteeAddress2 As String

    Public Property _TrusteeAddress3() As String
        Get
            Return m_TrusteeAddress3
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress3 = Value
        End Set
    End Property
    Private m_TrusteeAddress3 As String

    Public Property _TrusteeAddress1() As String
        Get
            Return m_TrusteeAddress1
        End Get
        Set(ByVal Value As String)
            m_TrusteeAddress1 = Value
        End Set
    End Property
    Private m_TrusteeAddress1 As String

    Public Property _TrusteePostal() As String
        Get
            Return m_TrusteePostal
        End Get
        Set(ByVal Value As String)
            m_TrusteePostal = Value
        End Set
    End Property
    Private m_TrusteePostal As String

    ''' <summary>
    ''' The capital F makes no difference in Visual Basic, so _NameOfTrust reaches this same
    ''' property. It remains distinct from _NameOfTrustee.
    ''' </summary>
    Public Property _NameOFTrust() As String
        Get
            Return m_NameOFTrust
        End Get
        Set(ByVal Value As String)
            m_NameOFTrust = Value
        End Set
    End Property
    Private m_NameOFTrust As String

    ''' <summary>
    ''' These three lines are only ever set through their own setters or reset by InitFields.
    ''' _LastAddressSame never fills them.
    ''' </summary>
    Public Property _LastAddress1() As String
        Get
            Return m_LastAddress1
        End Get
        Set(ByVal Value As String)
            m_LastAddress1 = Value
        End Set
    End Property
    Private m_LastAddress1 As String

    Public Property _LastAddress2() As String
        Get
            Return m_LastAddress2
        End Get
        Set(ByVal Value As String)
            m_LastAddress2 = Value
        End Set
    End Property
    Private m_LastAddress2 As String

    Public Property _LastAddress3() As String
        Get
            Return m_LastAddress3
        End Get
        Set(ByVal Value As String)
            m_LastAddress3 = Value
        End Set
    End Property
    Private m_LastAddress3 As String

    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    Private m_CertName As String

    ''' <summary>
    ''' This is free text, stored separately from the _IVOtherType flag and the _OtherInterVivos
    ''' string.
    ''' </summary>
    Public Property _OtherIVCode() As String
        Get
            Return m_OtherIVCode
        End Get
        Set(ByVal Value As String)
            m_OtherIVCode = Value
        End Set
    End Property
    Private m_OtherIVCode As String

    ''' <summary>
    ''' This is a plain flag. Nothing in this class reads it before any printing.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal Value As Boolean)
            m_ToBePrinted = Value
        End Set
    End Property
    Private m_ToBePrinted As Boolean

    ''' <summary>
    ''' The underscore and second number in _Line13_1 and _Line13_2 are part of the names only. They
    ''' are two independent Decimals and neither is a part of the other.
    ''' </summary>
    Public Property _Line13_1() As Decimal
        Get
            Return m_Line13_1
        End Get
        Set(ByVal Value As Decimal)
            m_Line13_1 = Value
        End Set
    End Property
    Private m_Line13_1 As Decimal

    Public Property _Line13_2() As Decimal
        Get
            Return m_Line13_2
        End Get
        Set(ByVal Value As Decimal)
            m_Line13_2 = Value
        End Set
    End Property
    Private m_Line13_2 As Decimal
#End Region

#Region "Methods"
    ''' <summary>
    ''' This is Friend, so only code in the same assembly can call it. It writes the m_ fields
    ''' directly instead of going through the setters, so any logic later added to a setter will not
    ''' run here. It resets every field except m_T3RET_ID, and running it twice leaves the same
    ''' state as running it once.
    ''' </summary>
    Friend Sub InitFields()
        'used to initialize fields that do not allow nulls
        m_CompanyNumber = ""
        ' Strings are set to "" rather than left as Nothing. After this, methods such as .Length
        ' or .Trim on the properties work until a caller assigns Nothing again.
        m_Overrides = ""
        ' This write only matters on an instance that has already been used, because a new
        ' instance already holds False.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        ' DateSerial(1900, 1, 1) gives midnight on 1 January 1900. The same value is repeated for
        ' every Date field, so after this call all of them compare equal to each other.
        m_TestDate = DateSerial(1900, 1, 1)
        m_AboriginalNo = False
        m_Amended = False
        m_AmendedNo = False
        m_FirstYear = False
        m_DocumentAttachedT1 = False
        ' All the IV flags are cleared here and in the later lines for _IVLifeAndHealth and
        ' _IVTFSA. After InitFields no IV flag is True.
        m_IVSpousal = False
        m_IVNonRegistered = False
        m_IVOtherType = False
        m_FirstYearNo = False
        m_TSpousal = False
        m_TOther = False
        m_DocumentAttachedT3 = False
        m_IVUnit = False
        m_IVMutualFund = False
        m_French = False
        m_English = False
        m_FinalReturnNo = False
        m_FinalReturn = False
        m_DeemedResident = False
        m_IVJointTrust = False
        m_IVEmployeeBenefitPlan = False
        m_IVCommunalOrganization = False
        m_IVAlterEgo = False
        m_IVPersonalTrust = False
        m_IVEmployeeTrust = False
        m_IVNonProfit = False
        m_IVFullOrPartRegistered = False
        m_IVSift = False
        m_LastAddressSame = False
        m_Aboriginal = False
        ' The contact, trustee and residence strings are cleared one by one. Any field omitted
        ' from this list would keep its earlier value across a reset.
        m_ContactPhone = ""
        m_NameOfTrustee = ""
        m_ContactAddress1 = ""
        m_ProvinceOfTrust = ""
        m_ResidenceOfTrust = ""
        m_ContactPhoneAreaCode = ""
        m_TrusteePhoneAreaCode = ""
        m_TrusteePhone = ""
        ' This gets the same 1 January 1900 value as _TestDate, so code cannot tell which dates
        ' were reset and which were deliberately set to that day.
        m_DateTrustCreated = DateSerial(1900, 1, 1)
        m_OtherInterVivos = ""
        m_ContactAddress2 = ""
        m_SIN = ""
        m_DateCeasedToBeResident = DateSerial(1900, 1, 1)
        m_DateBecameResident = DateSerial(1900, 1, 1)
        m_DateOfDeath = DateSerial(1900, 1, 1)
        m_FromDate = DateSerial(1900, 1, 1)
        m_ToDate = DateSerial(1900, 1, 1)
        m_SettlementNumber = ""
        m_TrustAccountNumber = ""
        m_DateWindUp = DateSerial(1900, 1, 1)
        m_OtherResidentCountries = ""
        m_NonProfitBN = ""
        m_ContactPostalCode = ""
        ' Zero is also the Integer default. The assignment matters only when a used instance is
        ' being reset.
        m_LastYearFiled = 0
        ' The 24 check flags are reset in declaration order. The set ends at Check9 because that
        ' is the last one declared.
        m_Check1 = False
        m_Check1No = False
        m_Check2No = False
        m_Check2 = False
        m_Check4 = False
        m_Check4No = False
        m_Check3No = False
        m_Check3 = False
        m_Check8 = False
        m_Check8No = False
        m_Check7No = False
        m_Check7 = False
        m_Check6 = False
        m_Check6No = False
        m_Check5No = False
        m_Check5 = False
        m_Check12 = False
        m_Check12No = False
        m_Check11No = False
        m_Check11 = False
        m_Check10 = False
        m_Check10No = False
        m_Check9No = False
        m_Check9 = False
        ' Only the year fields that exist are reset. _year2 is handled later, after _LineNISA,
        ' matching where it is declared.
        m_year3 = 0
        m_year5 = 0
        m_year6 = 0
        m_year8 = 0
        m_year10 = 0
        m_OtherIncome1Desc = ""
        m_OtherIncome2Desc = ""
        m_OtherIncome3Desc = ""
        ' The literal 0 is widened to Decimal 0D, so the amount reads as exactly zero with no
        ' fractional part.
        m_Line3A = 0
        m_Line99 = 0
        m_Line96 = 0
        m_Line98 = 0
        m_Line97 = 0
        m_Line19 = 0
        m_OtherIncome3 = 0
        m_OtherIncome2 = 0
        m_OtherIncome1 = 0
        ' The numbered amounts are cleared in the same scattered order they are declared.
        ' Reordering these lines would not change the result, since each line is independent.
        m_Line1 = 0
        m_Line2 = 0
        m_Line3 = 0
        ' This assigns the field spelled with a capital I, the same one the _LIne4 property
        ' returns.
        m_LIne4 = 0
        m_Line7 = 0
        m_Line6 = 0
        m_Line5 = 0
        m_Line9 = 0
        m_Line11 = 0
        m_Line10 = 0
        m_Line8 = 0
        m_Line20 = 0
        m_LineNISA = 0
        m_year2 = 0
        m_Line46 = 0
        m_Line21 = 0
        ' Each deduction amount and its description are reset together, so afterwards an amount of
        ' 0 pairs with an empty description.
        m_OtherDeductions1 = 0
        m_OtherDeductions2 = 0
        m_OtherDeductions3Desc = ""
        m_OtherDeductions2Desc = ""
        m_Line43 = 0
        m_Line44 = 0
        m_Line45 = 0
        m_LineA = 0
        m_LineB = 0
        m_Line47 = 0
        m_Line48 = 0
        m_Line49 = 0
        m_Line50 = 0
        m_Line56 = 0
        m_Line53 = 0
        m_Line52 = 0
        m_Line51 = 0
        m_Line41 = 0
        m_Line42 = 0
        m_Line40 = 0
        m_OtherDeductions3 = 0
        m_Line25 = 0
        m_Line24 = 0
        m_Line55 = 0
        m_Line54 = 0
        m_OtherDeductions1Desc = ""
        m_Line23 = 0
        m_Line22 = 0
        m_line94 = 0
        m_LineC = 0
        m_line84 = 0
        m_line83 = 0
        m_line82 = 0
        m_Line81 = 0
        ' _Line100 is the one Line field reset to "" rather than 0, because it is declared as a
        ' String.
        m_Line100 = ""
        m_PreparedAreaCode = ""
        m_PreparedPhone = ""
        m_PreparedPostal = ""
        ' The Prepared strings 1, 3 and 4 are cleared here. Prepared2 is cleared further down,
        ' near _CertDate.
        m_Prepared1 = ""
        m_Prepared3 = ""
        m_Prepared4 = ""
        m_line95 = 0
        m_line93 = 0
        m_line91 = 0
        m_line90 = 0
        m_line89 = 0
        m_line88 = 0
        m_line87 = 0
        m_line86 = 0
        m_line85 = 0
        m_TrustProvince = ""
        ' Every Need...MJ flag is cleared whatever _TrustProvince holds, since _TrustProvince
        ' itself is reset to "" just above.
        m_NeedMJ = False
        m_NeedABMJ = False
        m_NeedBCMJ = False
        m_NeedMBMJ = False
        m_NeedNBMJ = False
        m_NeedNLMJ = False
        m_NeedNSMJ = False
        m_NeedNTMJ = False
        m_NeedNUMJ = False
        m_NeedONMJ = False
        m_NeedPEMJ = False
        m_NeedSKMJ = False
        m_NeedYTMJ = False
        ' All fourteen schedule flags are reset here, so after InitFields no schedule is marked as
        ' needed until a caller sets one.
        m_NeedS1 = False
        m_NeedS1A = False
        m_NeedS2 = False
        m_NeedS3 = False
        m_NeedS4 = False
        m_NeedS5 = False
        m_NeedS6 = False
        m_NeedS7 = False
        m_NeedS8 = False
        m_NeedS9 = False
        m_NeedS10 = False
        m_NeedS11 = False
        m_NeedS12 = False
        m_NeedS12A = False
        m_LineD = 0
        ' The three remaining Need flags are cleared along with the two distribution flags below,
        ' leaving both distribution options False.
        m_NeedRET = False
        m_NeedSlips = False
        m_NeedSum = False
        m_DistributeEqually = False
        m_DistributeByPercentage = False
        m_IVLifeAndHealth = False
        m_IVTFSA = False
        m_ForeignIncome = False
        m_ForeignIncomeNo = False
        m_Prepared2 = ""
        ' After this line every Date field in the class holds 1 January 1900.
        m_CertDate = DateSerial(1900, 1, 1)
        m_PositionOrTitle = ""
        m_SettlementName = ""
        m_TrustName = ""
        m_TrusteeAddress2 = ""
        m_TrusteeAddress3 = ""
        m_TrusteeAddress1 = ""
        m_TrusteePostal = ""
        ' The trust-name and last-address strings are reset here, in the same order they are
        ' declared.
        m_NameOFTrust = ""
        m_LastAddress1 = ""
        m_LastAddress2 = ""
        m_LastAddress3 = ""
        m_CertName = ""
        m_OtherIVCode = ""
        ' This is the last Boolean reset. After it no Boolean field in the class is True.
        m_ToBePrinted = False
        ' These two Decimals are the last fields reset. After this line m_T3RET_ID is the only
        ' field that still keeps a value from before the call.
        m_Line13_1 = 0
        m_Line13_2 = 0
    End Sub


#End Region

End Class
