' Holds one summary record as a flat set of private fields, each read and written through its own
' public property, plus a Friend InitFields method that puts the record back to blank values.
' Values go in and out only through the properties, and no property reads any field but its own,
' so the class does no calculation, validation or cross-field check. The only shared state is the
' field set, which InitFields rewrites one assignment at a time while leaving the record ID alone.
' Properties can be set in any order. A reset discards everything set before it except the ID. The
' class derives from Crud, but nothing here overrides or calls a Crud member.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports system
''' <summary>
''' Public and not NotInheritable, so other code may derive from it. A subclass can reach the
''' Private m_ fields only through the properties, and it inherits InitFields only if it is in the
''' same assembly.
''' </summary>
Public Class R15_Summary_Fields
    Inherits Crud
    ''' <summary>
    ''' Before InitFields runs, this field and every other String field hold Nothing. In VB, the
    ''' test m_CompanyNumber = Nothing is True for both Nothing and "", but m_CompanyNumber Is
    ''' Nothing is True only for Nothing. The two tests therefore disagree on a record that has just
    ''' been reset.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' InitFields never touches this field. A reset therefore keeps the current R15SUM_ID while
    ''' every other value goes back to its default.
    ''' </summary>
    Private m_R15SUM_ID As Integer
    ''' <summary>
    ''' A plain flag. Setting _NeedTotals to True runs no code here and recomputes none of the total
    ''' fields, so acting on it is up to the caller.
    ''' </summary>
    Private m_NeedTotals As Boolean
    ''' <summary>
    ''' Free text with no fixed list of allowed values. After a reset it reads "", which looks the
    ''' same as a caller deliberately storing an empty method name.
    ''' </summary>
    Private m_InitRecordMethod As String
    ''' <summary>
    ''' The field and property names contain the word Overrides only as text. The property starts
    ''' with an underscore, so it is an ordinary identifier. A property named Overrides on its own
    ''' would have to be written [Overrides], because the bare word is a VB keyword.
    ''' </summary>
    Private m_Overrides As String
    Private m_Amended As Boolean
    ''' <summary>
    ''' Stored as text. There is no Option Compare statement in this file, so the project setting
    ''' decides how strings compare. Under the default, Binary, "A" = "a" is False, so any test
    ''' against this value is case-sensitive.
    ''' </summary>
    Private m_AllocationMethod As String
    ''' <summary>
    ''' Kept separate from _IncomeAllocated further down. Nothing compares the two, so the amount to
    ''' allocate and the amount allocated can differ by any sum, for example after only one of them
    ''' has been updated.
    ''' </summary>
    Private m_TotalIncomeToAllocate As Decimal
    ''' <summary>
    ''' These three shares are Double, while the money fields around them are Decimal. With Option
    ''' Strict Off, a Decimal multiplied by a Double compiles without a cast and gives a Double. An
    ''' amount times a share therefore loses Decimal's exact cents unless it is converted back with
    ''' CDec. For example, 0.1 has no exact Double form and reads back as the nearest binary value.
    ''' </summary>
    Private m_PercentageQuebec As Double
    ''' <summary>
    ''' A Double with no range check, so values such as -2 or 0.5 are stored exactly as given.
    ''' </summary>
    Private m_UnitsOwned As Double
    ''' <summary>
    ''' No check fixes the scale of this share, so both 0.25 and 25 are accepted. Code that
    ''' multiplies by it must agree with the code that set it on which scale is in use.
    ''' </summary>
    Private m_PartnersShare As Double
    ''' <summary>
    ''' The capital figures are stored independently, and nothing here computes _CapitalEnd from the
    ''' other five. Changing _Drawings from 100 to 150 leaves _CapitalEnd where it was until outside
    ''' code assigns it.
    ''' </summary>
    Private m_CapitalStart As Decimal
    Private m_CapitalContributed As Decimal
    ''' <summary>
    ''' A Decimal with no sign rule. Storing 150 or -150 both succeed, and the class applies no sign
    ''' convention to contributions, adjustments, income or drawings.
    ''' </summary>
    Private m_OtherAdjustments As Decimal
    Private m_IncomeAllocated As Decimal
    Private m_Drawings As Decimal
    Private m_CapitalEnd As Decimal
    ''' <summary>
    ''' Original and amended are two independent Booleans, and m_Amended above is a third. No setter
    ''' ties any of them to the others, so all three can be True or all False. All three are False
    ''' after a reset.
    ''' </summary>
    Private m_IsOriginal As Boolean
    Private m_IsAmended As Boolean
    ''' <summary>
    ''' Stored as a String even when it holds only digits, so "0123" keeps its leading zero and is a
    ''' different value from "123". Under Option Strict Off, comparing it with a number converts the
    ''' string to a number first, and text that is not numeric then throws InvalidCastException.
    ''' </summary>
    Private m_BusinessCode As String
    ''' <summary>
    ''' The tax shelter code, description and ID are three separate strings. Changing the code
    ''' leaves the description as it was, so a description can outlive the code it was written for.
    ''' </summary>
    Private m_TaxShelterCode As String
    Private m_TaxShelterDesc As String
    ''' <summary>
    ''' VB matches names without regard to case, so _PartnershipID and _OtherPartnershipId differ
    ''' only by the word Other. A lookup by name string through reflection is case-sensitive by
    ''' default, though, so it must use ID for this property and Id for the other.
    ''' </summary>
    Private m_PartnershipID As String
    Private m_TaxShelterID As String
    ''' <summary>
    ''' A separate string from _PartnershipID. Setting one never copies anything into the other.
    ''' </summary>
    Private m_PartnershipCode As String
    ''' <summary>
    ''' Kept apart from the _IsResource answer pair and the _Resource amount declared further down.
    ''' None of the three updates the others.
    ''' </summary>
    Private m_ResourcePerson As String
    ''' <summary>
    ''' Each yes/no question is stored as a pair of Booleans, such as m_IsLimitedNo and m_IsLimited.
    ''' Both are False after InitFields. Neither setter changes its partner, so nothing here stops
    ''' both being True at once. Keeping a pair exclusive is left to the code that sets them.
    ''' </summary>
    Private m_IsLimitedNo As Boolean
    Private m_IsLimited As Boolean
    ''' <summary>
    ''' The general partner's details are split between this group and _GenPartnerIdNo, which is
    ''' declared much further down among the slip fields. Code that copies or clears the general
    ''' partner must include that field as well.
    ''' </summary>
    Private m_GenPartnerName As String
    Private m_GenPartnerAddress As String
    Private m_GenPartnerCity As String
    ''' <summary>
    ''' Province is free text with no length check and no list, so a short code and a full name are
    ''' both stored unchanged.
    ''' </summary>
    Private m_GenPartnerProv As String
    ''' <summary>
    ''' Postal codes are strings, so spacing and letter case are kept as entered. Two spellings of
    ''' the same code therefore compare as different values.
    ''' </summary>
    Private m_GenPartnerPostal As String
    ''' <summary>
    ''' Date fields reset to 1 Jan 1900, not to 1 Jan 0001, which is Date's own default. After
    ''' InitFields, a check for a date that was never assigned must compare against DateSerial(1900,
    ''' 1, 1). On an instance where InitFields has not run yet, the same check must compare against
    ''' Date.MinValue.
    ''' </summary>
    Private m_YearStart As Date
    ''' <summary>
    ''' Nothing keeps _YearEnd on or after _YearStart. A span such as _YearEnd.Subtract(_YearStart)
    ''' is zero after a reset and turns negative if a caller stores the two the wrong way round.
    ''' </summary>
    Private m_YearEnd As Date
    ''' <summary>
    ''' The books address has four parts: address, city, province and postal code. The last-address
    ''' group has the same four. The general partner group adds a name, and the other-party group
    ''' adds both a name and a partnership ID.
    ''' </summary>
    Private m_BooksAddress As String
    Private m_BooksCity As String
    Private m_BooksProv As String
    Private m_BooksPostal As String
    ''' <summary>
    ''' This count and the per-channel counts declared further down are separate Integers. Nothing
    ''' here adds the per-channel counts into this one.
    ''' </summary>
    Private m_R15Slips As Integer
    ''' <summary>
    ''' These seven flags are independent, so several can be True at once. _PBSpecify keeps its text
    ''' whatever the value of _PBOther.
    ''' </summary>
    Private m_PBProfessional As Boolean
    Private m_PBBusiness As Boolean
    Private m_PBRental As Boolean
    Private m_PBCommission As Boolean
    Private m_PBFarming As Boolean
    Private m_PBFishing As Boolean
    Private m_PBOther As Boolean
    Private m_PBSpecify As String
    ''' <summary>
    ''' These are fifteen fixed slots, not an array. A loop over them must name each property in
    ''' turn. A sixteenth slot would need a new field, a new property and a new line in InitFields.
    ''' After a reset every slot is "", not Nothing.
    ''' </summary>
    Private m_Jur01 As String
    Private m_Jur02 As String
    Private m_Jur03 As String
    Private m_Jur04 As String
    Private m_Jur05 As String
    Private m_Jur06 As String
    Private m_Jur07 As String
    Private m_Jur08 As String
    Private m_Jur09 As String
    Private m_Jur10 As String
    Private m_Jur11 As String
    Private m_Jur12 As String
    Private m_Jur13 As String
    Private m_Jur14 As String
    Private m_Jur15 As String
    ''' <summary>
    ''' A plain Integer that resets to 0 rather than to any year. Unlike the Date fields, it has no
    ''' 1900 reset value.
    ''' </summary>
    Private m_FiledYear As Integer
    ''' <summary>
    ''' An answer pair like the others. The last-address fields below keep their text whichever
    ''' member is True, so an address can stay stored after _IsAddressSame is set.
    ''' </summary>
    Private m_IsAddressSameNo As Boolean
    Private m_IsAddressSame As Boolean
    ''' <summary>
    ''' The last-address group has no name field, unlike the other-party group below, which starts
    ''' with _OtherName.
    ''' </summary>
    Private m_LastAddress As String
    Private m_LastCity As String
    Private m_LastProv As String
    Private m_LastPostal As String
    ''' <summary>
    ''' Two more answer pairs, one for inactive and one for member. Each follows the same rule as
    ''' _IsLimitedNo and _IsLimited: neither setter touches its partner.
    ''' </summary>
    Private m_IsInactiveNo As Boolean
    Private m_IsInactive As Boolean
    Private m_IsMemberNo As Boolean
    Private m_IsMember As Boolean
    ''' <summary>
    ''' Six strings describing another party: a name, four address parts and _OtherPartnershipId. No
    ''' answer pair above or below clears them, so they keep their text until set again or reset.
    ''' </summary>
    Private m_OtherName As String
    Private m_OtherAddress As String
    Private m_OtherCity As String
    Private m_OtherProv As String
    Private m_OtherPostal As String
    Private m_OtherPartnershipId As String
    Private m_IsPartnershipNo As Boolean
    Private m_IsPartnership As Boolean
    Private m_IsNonresidentNo As Boolean
    Private m_IsNonresident As Boolean
    Private m_IsRL1FiledNo As Boolean
    Private m_IsRL1Filed As Boolean
    ''' <summary>
    ''' _RL1Id keeps its text whichever member of the _IsRL1Filed pair is True. Setting
    ''' _IsRL1FiledNo does not clear the ID.
    ''' </summary>
    Private m_RL1Id As String
    Private m_IsElectionNo As Boolean
    Private m_IsElection As Boolean
    Private m_IsRentalResidenceNo As Boolean
    Private m_IsRentalResidence As Boolean
    ''' <summary>
    ''' Kept apart from the _IsRentalResidence pair above, and neither answer clears it.
    ''' </summary>
    Private m_RentalPartnerName As String
    ''' <summary>
    ''' Plain answer pairs with no amount of their own, unlike the ITC and resource pairs that
    ''' follow.
    ''' </summary>
    Private m_IsSREDNo As Boolean
    Private m_IsSRED As Boolean
    Private m_IsITCNo As Boolean
    Private m_IsITC As Boolean
    ''' <summary>
    ''' The amount is kept apart from its answer pair. Setting _IsITCNo to True does not clear _ITC,
    ''' and the same holds for _Resource and its pair.
    ''' </summary>
    Private m_ITC As Decimal
    Private m_IsResourceNo As Boolean
    Private m_IsResource As Boolean
    Private m_Resource As Decimal
    ''' <summary>
    ''' The last answer pair before the income figures. As with every pair here, both members reset
    ''' to False, which is a third state, distinct from either member being True.
    ''' </summary>
    Private m_IsListedNo As Boolean
    Private m_IsListed As Boolean
    ''' <summary>
    ''' The gross figures come in the same order as the net figures below: business, professional,
    ''' commission, farming, fishing, a business total, rental and an overall total. Each gross
    ''' field can be matched to its net field by position as well as by name.
    ''' </summary>
    Private m_GrossBusiness As Decimal
    Private m_GrossProfessional As Decimal
    Private m_GrossCommission As Decimal
    Private m_GrossFarming As Decimal
    Private m_GrossFishing As Decimal
    ''' <summary>
    ''' The totals are stored, not derived. With _GrossBusiness at 100 and _GrossFarming at 50,
    ''' _GrossTotalBusiness keeps whatever value it was last given. The same holds for
    ''' _GrossTotalIncome and for the Net totals below.
    ''' </summary>
    Private m_GrossTotalBusiness As Decimal
    ''' <summary>
    ''' Declared between the two totals. The declaration order alone does not show which figures, if
    ''' any, a caller adds into which total.
    ''' </summary>
    Private m_GrossRental As Decimal
    Private m_GrossTotalIncome As Decimal
    Private m_NetBusiness As Decimal
    Private m_NetProfessional As Decimal
    Private m_NetCommission As Decimal
    Private m_NetFarming As Decimal
    Private m_NetFishing As Decimal
    Private m_NetTotalBusiness As Decimal
    Private m_NetRental As Decimal
    Private m_NetTotalIncome As Decimal
    Private m_CCA As Decimal
    ''' <summary>
    ''' _Dividends_E and _Dividends are two separate fields, and the _E is part of the name. Nothing
    ''' in the class links their values.
    ''' </summary>
    Private m_Dividends_E As Decimal
    Private m_Dividends As Decimal
    Private m_Interest As Decimal
    Private m_FrnDividends As Decimal
    Private m_CarryingCharges As Decimal
    Private m_DividendRental As Decimal
    Private m_CapGain As Decimal
    Private m_CapGainReserve As Decimal
    ''' <summary>
    ''' Each of these amounts is an independent Decimal with no sign rule. A loss can be stored as
    ''' 500 or as -500, and the class treats both alike.
    ''' </summary>
    Private m_BusInvestLoss As Decimal
    Private m_GrossProfit As Decimal
    ''' <summary>
    ''' These expense lines have no total field of their own in this class, so any sum of them has
    ''' to be computed by the caller each time it is needed.
    ''' </summary>
    Private m_Salary As Decimal
    Private m_Subcontract As Decimal
    Private m_Management As Decimal
    Private m_InterestExpense As Decimal
    Private m_Repairs As Decimal
    Private m_Advertising As Decimal
    ''' <summary>
    ''' The certifier has a first name, a surname, a phone split in two, a position and a date. The
    ''' designated and representative contacts below have the name and phone fields but no position
    ''' or date.
    ''' </summary>
    Private m_CertFirstName As String
    Private m_CertSurname As String
    ''' <summary>
    ''' The phone is split into an area code and the rest, both free-text strings with no format
    ''' check. The Desig and Rep contacts below use the same split.
    ''' </summary>
    Private m_CertPhone As String
    Private m_CertPhoneAreaCode As String
    Private m_CertPosn As String
    ''' <summary>
    ''' A Date also carries a time of day. DateSerial sets midnight, so a stored value with a time
    ''' part compares unequal to DateSerial(1900, 1, 1) even on that same day. Compare
    ''' _CertDate.Date when only the day matters.
    ''' </summary>
    Private m_CertDate As Date
    ''' <summary>
    ''' The designated contact has the same four fields as the representative group below, so code
    ''' that copies one contact to the other must copy all four.
    ''' </summary>
    Private m_DesigFirstName As String
    Private m_DesigSurname As String
    Private m_DesigPhone As String
    Private m_DesigPhoneAreaCode As String
    Private m_RepFirstName As String
    Private m_RepSurname As String
    Private m_RepPhone As String
    Private m_RepPhoneAreaCode As String
    ''' <summary>
    ''' Box values are Decimal except for six: _Box70, _Box72 and _Box73 are String, _Box74 is
    ''' Double, and _Box75 and _Box76 are Date. Code that walks all the boxes as one numeric set
    ''' must skip or convert those six.
    ''' </summary>
    Private m_Box2 As Decimal
    ''' <summary>
    ''' The box numbers are not continuous: 2 and 4 are followed by 9, 10, 12 and then 16. Code that
    ''' builds property names such as "_Box" &amp; n in a loop will reach numbers that have no
    ''' matching property.
    ''' </summary>
    Private m_Box4 As Decimal
    Private m_Box9 As Decimal
    Private m_Box10 As Decimal
    Private m_Box12 As Decimal
    Private m_Box16 As Decimal
    Private m_Box17 As Decimal
    Private m_Box18 As Decimal
    Private m_Box19 As Decimal
    Private m_Box20 As Decimal
    ''' <summary>
    ''' Box21 and Box24 exist only with letter suffixes: _Box21A and _Box21B, then _Box24A to
    ''' _Box24C. There is no plain _Box21 or _Box24.
    ''' </summary>
    Private m_Box21A As Decimal
    Private m_Box21B As Decimal
    Private m_Box24A As Decimal
    Private m_Box24B As Decimal
    Private m_Box24C As Decimal
    Private m_Box25 As Decimal
    Private m_Box26 As Decimal
    Private m_Box27 As Decimal
    Private m_Box28 As Decimal
    Private m_Box29 As Decimal
    Private m_Box30 As Decimal
    Private m_Box31 As Decimal
    Private m_Box32 As Decimal
    Private m_Box33 As Decimal
    Private m_Box34 As Decimal
    ''' <summary>
    ''' _Box35_34 is declared further down with the later fields, not in this group. Code that
    ''' covers the whole _Box35_ set must include it as well.
    ''' </summary>
    Private m_Box35_28 As Decimal
    ''' <summary>
    ''' The _Box35_ suffixes are 28, 29, 30, 32, 33 and, further down, 34. There is no _Box35_31,
    ''' although a plain _Box31 exists.
    ''' </summary>
    Private m_Box35_29 As Decimal
    Private m_Box35_30 As Decimal
    Private m_Box35_32 As Decimal
    Private m_Box35_33 As Decimal
    Private m_Box43 As Decimal
    Private m_Box44 As Decimal
    Private m_Box45 As Decimal
    Private m_Box50 As Decimal
    Private m_Box51 As Decimal
    Private m_Box52 As Decimal
    Private m_Box53 As Decimal
    Private m_Box54 As Decimal
    Private m_Box55 As Decimal
    ''' <summary>
    ''' _Box60 to _Box65 are single Decimals. The _Box66_ group below has suffixes 60 to 64 only, so
    ''' _Box65 has no _Box66_65 partner.
    ''' </summary>
    Private m_Box60 As Decimal
    Private m_Box61 As Decimal
    Private m_Box62 As Decimal
    Private m_Box63 As Decimal
    Private m_Box64 As Decimal
    Private m_Box65 As Decimal
    Private m_Box66_60 As Decimal
    Private m_Box66_61 As Decimal
    Private m_Box66_62 As Decimal
    Private m_Box66_63 As Decimal
    Private m_Box66_64 As Decimal
    ''' <summary>
    ''' Declared here, after the boxes, rather than with the other _GenPartner fields, and its reset
    ''' line in InitFields sits in the matching place.
    ''' </summary>
    Private m_GenPartnerIdNo As String
    ''' <summary>
    ''' These counts, together with _R15SlipsMM, are independent of _R15Slips and of one another.
    ''' All of them reset to 0.
    ''' </summary>
    Private m_R15SlipsOnline As Integer
    Private m_R15SlipsElectronic As Integer
    Private m_R15SlipsPaper As Integer
    ''' <summary>
    ''' A single string, separate from the first-name and surname fields of the three contacts.
    ''' Nothing here builds it from them, so it can disagree with all of them.
    ''' </summary>
    Private m_ContactNameToPrint As String
    ''' <summary>
    ''' Like _NeedTotals, a plain flag: setting it runs nothing in this class.
    ''' </summary>
    Private m_NeedRecalcForSchA As Boolean
    ''' <summary>
    ''' Free text with no fixed set of values. The code does not tie it to the slip-count Integers
    ''' declared beside it.
    ''' </summary>
    Private m_SlipsFiledBy As String
    Private m_Box35_34 As Decimal
    ''' <summary>
    ''' _Box70 and _Box70Desc are two separate strings, and changing one leaves the other as it was.
    ''' </summary>
    Private m_Box70 As String
    Private m_Box70Desc As String
    ''' <summary>
    ''' _Box71 is the only Decimal among _Box70 to _Box76.
    ''' </summary>
    Private m_Box71 As Decimal
    Private m_Box72 As String
    Private m_Box73 As String
    Private m_Box74 As Double
    Private m_Box75 As Date
    Private m_Box76 As Date
    Private m_R15SlipsMM As Integer
    ''' <summary>
    ''' No check keeps _SerialFirst at or below _SerialLast. Both reset to 0.
    ''' </summary>
    Private m_SerialFirst As Integer
    Private m_SerialLast As Integer
    ''' <summary>
    ''' One Boolean for a two-way choice, unlike the answer pairs. It has no unanswered state: after
    ''' a reset it reads False, the same as a choice that was made and stored as False.
    ''' </summary>
    Private m_SingleMulti As Boolean
    ''' <summary>
    ''' _Individuals and _Companies are independent flags, so both can be True or both False.
    ''' </summary>
    Private m_Individuals As Boolean
    Private m_Companies As Boolean
    ''' <summary>
    ''' Free text that resets to "". No currency code is assumed.
    ''' </summary>
    Private m_FunctionalCurrency As String

    ''' <summary>
    ''' Each property reads and writes its m_ field with no check, conversion or side effect.
    ''' Setting one value never changes another, so related values such as totals, amounts and
    ''' answer pairs stay in step only if the caller keeps them so.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' In VB, assigning to the property's own name inside Get sets the value that Get
            ' returns when it reaches End Get. Every getter below uses this form.
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' The setter stores whatever it is given. Assigning Nothing stores Nothing rather than
            ' "", so a String property can hold Nothing again after InitFields has set it to "".
            m_CompanyNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Holds 0 until this setter is called, because InitFields gives it no value and 0 is the
    ''' Integer default.
    ''' </summary>
    Public Property R15SUM_ID() As Integer
        Get
            R15SUM_ID = m_R15SUM_ID
        End Get
        Set(ByVal Value As Integer)
            m_R15SUM_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' From here on every property name starts with an underscore. Only CompanyNumber and R15SUM_ID
    ''' do not, so code that names properties must match that spelling exactly.
    ''' </summary>
    Public Property _NeedTotals() As Boolean
        Get
            _NeedTotals = m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod() As String
        Get
            _InitRecordMethod = m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property _Amended() As Boolean
        Get
            _Amended = m_Amended
        End Get
        Set(ByVal value As Boolean)
            m_Amended = value
        End Set
    End Property
    Public Property _AllocationMethod() As String
        Get
            _AllocationMethod = m_AllocationMethod
        End Get
        Set(ByVal value As String)
            m_AllocationMethod = value
        End Set
    End Property
    Public Property _TotalIncomeToAllocate() As Decimal
        Get
            _TotalIncomeToAllocate = m_TotalIncomeToAllocate
        End Get
        Set(ByVal value As Decimal)
            m_TotalIncomeToAllocate = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a Decimal here needs no cast even under Option Strict On, because Decimal to
    ''' Double is a widening conversion in VB. A Decimal with more than about 15 significant digits
    ''' loses its trailing digits on the way in.
    ''' </summary>
    Public Property _PercentageQuebec() As Double
        Get
            _PercentageQuebec = m_PercentageQuebec
        End Get
        Set(ByVal value As Double)
            m_PercentageQuebec = value
        End Set
    End Property
    Public Property _UnitsOwned() As Double
        Get
            _UnitsOwned = m_UnitsOwned
        End Get
        Set(ByVal value As Double)
            m_UnitsOwned = value
        End Set
    End Property
    Public Property _PartnersShare() As Double
        Get
            _PartnersShare = m_PartnersShare
        End Get
        Set(ByVal value As Double)
            m_PartnersShare = value
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off, a String assigned here is converted using the current culture's
    ''' number format. Text that is not numeric, such as "abc", throws InvalidCastException at the
    ''' assignment, and the field keeps its old value.
    ''' </summary>
    Public Property _CapitalStart() As Decimal
        Get
            _CapitalStart = m_CapitalStart
        End Get
        Set(ByVal value As Decimal)
            m_CapitalStart = value
        End Set
    End Property
    Public Property _CapitalContributed() As Decimal
        Get
            _CapitalContributed = m_CapitalContributed
        End Get
        Set(ByVal value As Decimal)
            m_CapitalContributed = value
        End Set
    End Property
    Public Property _OtherAdjustments() As Decimal
        Get
            _OtherAdjustments = m_OtherAdjustments
        End Get
        Set(ByVal value As Decimal)
            m_OtherAdjustments = value
        End Set
    End Property
    Public Property _IncomeAllocated() As Decimal
        Get
            _IncomeAllocated = m_IncomeAllocated
        End Get
        Set(ByVal value As Decimal)
            m_IncomeAllocated = value
        End Set
    End Property
    Public Property _Drawings() As Decimal
        Get
            _Drawings = m_Drawings
        End Get
        Set(ByVal value As Decimal)
            m_Drawings = value
        End Set
    End Property
    Public Property _CapitalEnd() As Decimal
        Get
            _CapitalEnd = m_CapitalEnd
        End Get
        Set(ByVal value As Decimal)
            m_CapitalEnd = value
        End Set
    End Property
    Public Property _IsOriginal() As Boolean
        Get
            _IsOriginal = m_IsOriginal
        End Get
        Set(ByVal value As Boolean)
            m_IsOriginal = value
        End Set
    End Property
    Public Property _IsAmended() As Boolean
        Get
            _IsAmended = m_IsAmended
        End Get
        Set(ByVal value As Boolean)
            m_IsAmended = value
        End Set
    End Property
    Public Property _BusinessCode() As String
        Get
            _BusinessCode = m_BusinessCode
        End Get
        Set(ByVal value As String)
            m_BusinessCode = value
        End Set
    End Property
    Public Property _TaxShelterCode() As String
        Get
            _TaxShelterCode = m_TaxShelterCode
        End Get
        Set(ByVal value As String)
            m_TaxShelterCode = value
        End Set
    End Property
    Public Property _TaxShelterDesc() As String
        Get
            _TaxShelterDesc = m_TaxShelterDesc
        End Get
        Set(ByVal value As String)
            m_TaxShelterDesc = value
        End Set
    End Property
    Public Property _PartnershipID() As String
        Get
            _PartnershipID = m_PartnershipID
        End Get
        Set(ByVal value As String)
            m_PartnershipID = value
        End Set
    End Property
    Public Property _TaxShelterID() As String
        Get
            _TaxShelterID = m_TaxShelterID
        End Get
        Set(ByVal value As String)
            m_TaxShelterID = value
        End Set
    End Property
    Public Property _PartnershipCode() As String
        Get
            _PartnershipCode = m_PartnershipCode
        End Get
        Set(ByVal value As String)
            m_PartnershipCode = value
        End Set
    End Property
    Public Property _ResourcePerson() As String
        Get
            _ResourcePerson = m_ResourcePerson
        End Get
        Set(ByVal value As String)
            m_ResourcePerson = value
        End Set
    End Property
    Public Property _IsLimitedNo() As Boolean
        Get
            _IsLimitedNo = m_IsLimitedNo
        End Get
        Set(ByVal value As Boolean)
            m_IsLimitedNo = value
        End Set
    End Property
    Public Property _IsLimited() As Boolean
        Get
            _IsLimited = m_IsLimited
        End Get
        Set(ByVal value As Boolean)
            m_IsLimited = value
        End Set
    End Property
    ''' <summary>
    ''' Accepts Nothing, "" and text of any length. No trimming is applied, so leading or trailing
    ''' spaces are kept and " A" is a different value from "A".
    ''' </summary>
    Public Property _GenPartnerName() As String
        Get
            _GenPartnerName = m_GenPartnerName
        End Get
        Set(ByVal value As String)
            m_GenPartnerName = value
        End Set
    End Property
    Public Property _GenPartnerAddress() As String
        Get
            _GenPartnerAddress = m_GenPartnerAddress
        End Get
        Set(ByVal value As String)
            m_GenPartnerAddress = value
        End Set
    End Property
    Public Property _GenPartnerCity() As String
        Get
            _GenPartnerCity = m_GenPartnerCity
        End Get
        Set(ByVal value As String)
            m_GenPartnerCity = value
        End Set
    End Property
    Public Property _GenPartnerProv() As String
        Get
            _GenPartnerProv = m_GenPartnerProv
        End Get
        Set(ByVal value As String)
            m_GenPartnerProv = value
        End Set
    End Property
    Public Property _GenPartnerPostal() As String
        Get
            _GenPartnerPostal = m_GenPartnerPostal
        End Get
        Set(ByVal value As String)
            m_GenPartnerPostal = value
        End Set
    End Property
    ''' <summary>
    ''' Accepts any Date, including Date.MinValue and dates earlier than the 1900 reset value. No
    ''' range check is made.
    ''' </summary>
    Public Property _YearStart() As Date
        Get
            _YearStart = m_YearStart
        End Get
        Set(ByVal value As Date)
            m_YearStart = value
        End Set
    End Property
    Public Property _YearEnd() As Date
        Get
            _YearEnd = m_YearEnd
        End Get
        Set(ByVal value As Date)
            m_YearEnd = value
        End Set
    End Property
    Public Property _BooksAddress() As String
        Get
            _BooksAddress = m_BooksAddress
        End Get
        Set(ByVal value As String)
            m_BooksAddress = value
        End Set
    End Property
    Public Property _BooksCity() As String
        Get
            _BooksCity = m_BooksCity
        End Get
        Set(ByVal value As String)
            m_BooksCity = value
        End Set
    End Property
    Public Property _BooksProv() As String
        Get
            _BooksProv = m_BooksProv
        End Get
        Set(ByVal value As String)
            m_BooksProv = value
        End Set
    End Property
    Public Property _BooksPostal() As String
        Get
            _BooksPostal = m_BooksPostal
        End Get
        Set(ByVal value As String)
            m_BooksPostal = value
        End Set
    End Property
    ''' <summary>
    ''' An Integer count. Under Option Strict Off, assigning a Double or Decimal converts it with
    ''' banker's rounding: 2.5 stores 2 and 3.5 stores 4. A value beyond Integer's range, about 2.1
    ''' billion, throws OverflowException.
    ''' </summary>
    Public Property _R15Slips() As Integer
        Get
            _R15Slips = m_R15Slips
        End Get
        Set(ByVal value As Integer)
            m_R15Slips = value
        End Set
    End Property
    Public Property _PBProfessional() As Boolean
        Get
            _PBProfessional = m_PBProfessional
        End Get
        Set(ByVal value As Boolean)
            m_PBProfessional = value
        End Set
    End Property
    Public Property _PBBusiness() As Boolean
        Get
            _PBBusiness = m_PBBusiness
        End Get
        Set(ByVal value As Boolean)
            m_PBBusiness = value
        End Set
    End Property
    Public Property _PBRental() As Boolean
        Get
            _PBRental = m_PBRental
        End Get
        Set(ByVal value As Boolean)
            m_PBRental = value
        End Set
    End Property
    Public Property _PBCommission() As Boolean
        Get
            _PBCommission = m_PBCommission
        End Get
        Set(ByVal value As Boolean)
            m_PBCommission = value
        End Set
    End Property
    Public Property _PBFarming() As Boolean
        Get
            _PBFarming = m_PBFarming
        End Get
        Set(ByVal value As Boolean)
            m_PBFarming = value
        End Set
    End Property
    Public Property _PBFishing() As Boolean
        Get
            _PBFishing = m_PBFishing
        End Get
        Set(ByVal value As Boolean)
            m_PBFishing = value
        End Set
    End Property
    Public Property _PBOther() As Boolean
        Get
            _PBOther = m_PBOther
        End Get
        Set(ByVal value As Boolean)
            m_PBOther = value
        End Set
    End Property
    Public Property _PBSpecify() As String
        Get
            _PBSpecify = m_PBSpecify
        End Get
        Set(ByVal value As String)
            m_PBSpecify = value
        End Set
    End Property
    Public Property _Jur01() As String
        Get
            _Jur01 = m_Jur01
        End Get
        Set(ByVal value As String)
            m_Jur01 = value
        End Set
    End Property
    Public Property _Jur02() As String
        Get
            _Jur02 = m_Jur02
        End Get
        Set(ByVal value As String)
            m_Jur02 = value
        End Set
    End Property
    Public Property _Jur03() As String
        Get
            _Jur03 = m_Jur03
        End Get
        Set(ByVal value As String)
            m_Jur03 = value
        End Set
    End Property
    Public Property _Jur04() As String
        Get
            _Jur04 = m_Jur04
        End Get
        Set(ByVal value As String)
            m_Jur04 = value
        End Set
    End Property
    Public Property _Jur05() As String
        Get
            _Jur05 = m_Jur05
        End Get
        Set(ByVal value As String)
            m_Jur05 = value
        End Set
    End Property
    Public Property _Jur06() As String
        Get
            _Jur06 = m_Jur06
        End Get
        Set(ByVal value As String)
            m_Jur06 = value
        End Set
    End Property
    Public Property _Jur07() As String
        Get
            _Jur07 = m_Jur07
        End Get
        Set(ByVal value As String)
            m_Jur07 = value
        End Set
    End Property
    Public Property _Jur08() As String
        Get
            _Jur08 = m_Jur08
        End Get
        Set(ByVal value As String)
            m_Jur08 = value
        End Set
    End Property
    Public Property _Jur09() As String
        Get
            _Jur09 = m_Jur09
        End Get
        Set(ByVal value As String)
            m_Jur09 = value
        End Set
    End Property
    Public Property _Jur10() As String
        Get
            _Jur10 = m_Jur10
        End Get
        Set(ByVal value As String)
            m_Jur10 = value
        End Set
    End Property
    Public Property _Jur11() As String
        Get
            _Jur11 = m_Jur11
        End Get
        Set(ByVal value As String)
            m_Jur11 = value
        End Set
    End Property
    Public Property _Jur12() As String
        Get
            _Jur12 = m_Jur12
        End Get
        Set(ByVal value As String)
            m_Jur12 = value
        End Set
    End Property
    Public Property _Jur13() As String
        Get
            _Jur13 = m_Jur13
        End Get
        Set(ByVal value As String)
            m_Jur13 = value
        End Set
    End Property
    Public Property _Jur14() As String
        Get
            _Jur14 = m_Jur14
        End Get
        Set(ByVal value As String)
            m_Jur14 = value
        End Set
    End Property
    Public Property _Jur15() As String
        Get
            _Jur15 = m_Jur15
        End Get
        Set(ByVal value As String)
            m_Jur15 = value
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted, including negative values and values with fewer than four digits.
    ''' </summary>
    Public Property _FiledYear() As Integer
        Get
            _FiledYear = m_FiledYear
        End Get
        Set(ByVal value As Integer)
            m_FiledYear = value
        End Set
    End Property
    Public Property _IsAddressSameNo() As Boolean
        Get
            _IsAddressSameNo = m_IsAddressSameNo
        End Get
        Set(ByVal value As Boolean)
            m_IsAddressSameNo = value
        End Set
    End Property
    Public Property _IsAddressSame() As Boolean
        Get
            _IsAddressSame = m_IsAddressSame
        End Get
        Set(ByVal value As Boolean)
            m_IsAddressSame = value
        End Set
    End Property
    Public Property _LastAddress() As String
        Get
            _LastAddress = m_LastAddress
        End Get
        Set(ByVal value As String)
            m_LastAddress = value
        End Set
    End Property
    Public Property _LastCity() As String
        Get
            _LastCity = m_LastCity
        End Get
        Set(ByVal value As String)
            m_LastCity = value
        End Set
    End Property
    Public Property _LastProv() As String
        Get
            _LastProv = m_LastProv
        End Get
        Set(ByVal value As String)
            m_LastProv = value
        End Set
    End Property
    Public Property _LastPostal() As String
        Get
            _LastPostal = m_LastPostal
        End Get
        Set(ByVal value As String)
            m_LastPostal = value
        End Set
    End Property
    Public Property _IsInactiveNo() As Boolean
        Get
            _IsInactiveNo = m_IsInactiveNo
        End Get
        Set(ByVal value As Boolean)
            m_IsInactiveNo = value
        End Set
    End Property
    Public Property _IsInactive() As Boolean
        Get
            _IsInactive = m_IsInactive
        End Get
        Set(ByVal value As Boolean)
            m_IsInactive = value
        End Set
    End Property
    Public Property _IsMemberNo() As Boolean
        Get
            _IsMemberNo = m_IsMemberNo
        End Get
        Set(ByVal value As Boolean)
            m_IsMemberNo = value
        End Set
    End Property
    Public Property _IsMember() As Boolean
        Get
            _IsMember = m_IsMember
        End Get
        Set(ByVal value As Boolean)
            m_IsMember = value
        End Set
    End Property
    Public Property _OtherName() As String
        Get
            _OtherName = m_OtherName
        End Get
        Set(ByVal value As String)
            m_OtherName = value
        End Set
    End Property
    Public Property _OtherAddress() As String
        Get
            _OtherAddress = m_OtherAddress
        End Get
        Set(ByVal value As String)
            m_OtherAddress = value
        End Set
    End Property
    Public Property _OtherCity() As String
        Get
            _OtherCity = m_OtherCity
        End Get
        Set(ByVal value As String)
            m_OtherCity = value
        End Set
    End Property
    Public Property _OtherProv() As String
        Get
            _OtherProv = m_OtherProv
        End Get
        Set(ByVal value As String)
            m_OtherProv = value
        End Set
    End Property
    Public Property _OtherPostal() As String
        Get
            _OtherPostal = m_OtherPostal
        End Get
        Set(ByVal value As String)
            m_OtherPostal = value
        End Set
    End Property
    Public Property _OtherPartnershipId() As String
        Get
            _OtherPartnershipId = m_OtherPartnershipId
        End Get
        Set(ByVal value As String)
            m_OtherPartnershipId = value
        End Set
    End Property
    Public Property _IsPartnershipNo() As Boolean
        Get
            _IsPartnershipNo = m_IsPartnershipNo
        End Get
        Set(ByVal value As Boolean)
            m_IsPartnershipNo = value
        End Set
    End Property
    Public Property _IsPartnership() As Boolean
        Get
            _IsPartnership = m_IsPartnership
        End Get
        Set(ByVal value As Boolean)
            m_IsPartnership = value
        End Set
    End Property
    Public Property _IsNonresidentNo() As Boolean
        Get
            _IsNonresidentNo = m_IsNonresidentNo
        End Get
        Set(ByVal value As Boolean)
            m_IsNonresidentNo = value
        End Set
    End Property
    Public Property _IsNonresident() As Boolean
        Get
            _IsNonresident = m_IsNonresident
        End Get
        Set(ByVal value As Boolean)
            m_IsNonresident = value
        End Set
    End Property
    Public Property _IsRL1FiledNo() As Boolean
        Get
            _IsRL1FiledNo = m_IsRL1FiledNo
        End Get
        Set(ByVal value As Boolean)
            m_IsRL1FiledNo = value
        End Set
    End Property
    Public Property _IsRL1Filed() As Boolean
        Get
            _IsRL1Filed = m_IsRL1Filed
        End Get
        Set(ByVal value As Boolean)
            m_IsRL1Filed = value
        End Set
    End Property
    Public Property _RL1Id() As String
        Get
            _RL1Id = m_RL1Id
        End Get
        Set(ByVal value As String)
            m_RL1Id = value
        End Set
    End Property
    Public Property _IsElectionNo() As Boolean
        Get
            _IsElectionNo = m_IsElectionNo
        End Get
        Set(ByVal value As Boolean)
            m_IsElectionNo = value
        End Set
    End Property
    Public Property _IsElection() As Boolean
        Get
            _IsElection = m_IsElection
        End Get
        Set(ByVal value As Boolean)
            m_IsElection = value
        End Set
    End Property
    Public Property _IsRentalResidenceNo() As Boolean
        Get
            _IsRentalResidenceNo = m_IsRentalResidenceNo
        End Get
        Set(ByVal value As Boolean)
            m_IsRentalResidenceNo = value
        End Set
    End Property
    Public Property _IsRentalResidence() As Boolean
        Get
            _IsRentalResidence = m_IsRentalResidence
        End Get
        Set(ByVal value As Boolean)
            m_IsRentalResidence = value
        End Set
    End Property
    Public Property _RentalPartnerName() As String
        Get
            _RentalPartnerName = m_RentalPartnerName
        End Get
        Set(ByVal value As String)
            m_RentalPartnerName = value
        End Set
    End Property
    Public Property _IsSREDNo() As Boolean
        Get
            _IsSREDNo = m_IsSREDNo
        End Get
        Set(ByVal value As Boolean)
            m_IsSREDNo = value
        End Set
    End Property
    Public Property _IsSRED() As Boolean
        Get
            _IsSRED = m_IsSRED
        End Get
        Set(ByVal value As Boolean)
            m_IsSRED = value
        End Set
    End Property
    Public Property _IsITCNo() As Boolean
        Get
            _IsITCNo = m_IsITCNo
        End Get
        Set(ByVal value As Boolean)
            m_IsITCNo = value
        End Set
    End Property
    Public Property _IsITC() As Boolean
        Get
            _IsITC = m_IsITC
        End Get
        Set(ByVal value As Boolean)
            m_IsITC = value
        End Set
    End Property
    Public Property _ITC() As Decimal
        Get
            _ITC = m_ITC
        End Get
        Set(ByVal value As Decimal)
            m_ITC = value
        End Set
    End Property
    Public Property _IsResourceNo() As Boolean
        Get
            _IsResourceNo = m_IsResourceNo
        End Get
        Set(ByVal value As Boolean)
            m_IsResourceNo = value
        End Set
    End Property
    Public Property _IsResource() As Boolean
        Get
            _IsResource = m_IsResource
        End Get
        Set(ByVal value As Boolean)
            m_IsResource = value
        End Set
    End Property
    Public Property _Resource() As Decimal
        Get
            _Resource = m_Resource
        End Get
        Set(ByVal value As Decimal)
            m_Resource = value
        End Set
    End Property
    Public Property _IsListedNo() As Boolean
        Get
            _IsListedNo = m_IsListedNo
        End Get
        Set(ByVal value As Boolean)
            m_IsListedNo = value
        End Set
    End Property
    Public Property _IsListed() As Boolean
        Get
            _IsListed = m_IsListed
        End Get
        Set(ByVal value As Boolean)
            m_IsListed = value
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off a Double can be assigned here, and it is converted to Decimal at the
    ''' assignment. The Double sum 0.1 + 0.2 is 0.30000000000000004. The conversion keeps at most 15
    ''' significant digits, so the stored value becomes exactly 0.3.
    ''' </summary>
    Public Property _GrossBusiness() As Decimal
        Get
            _GrossBusiness = m_GrossBusiness
        End Get
        Set(ByVal value As Decimal)
            m_GrossBusiness = value
        End Set
    End Property
    Public Property _GrossProfessional() As Decimal
        Get
            _GrossProfessional = m_GrossProfessional
        End Get
        Set(ByVal value As Decimal)
            m_GrossProfessional = value
        End Set
    End Property
    Public Property _GrossCommission() As Decimal
        Get
            _GrossCommission = m_GrossCommission
        End Get
        Set(ByVal value As Decimal)
            m_GrossCommission = value
        End Set
    End Property
    Public Property _GrossFarming() As Decimal
        Get
            _GrossFarming = m_GrossFarming
        End Get
        Set(ByVal value As Decimal)
            m_GrossFarming = value
        End Set
    End Property
    Public Property _GrossFishing() As Decimal
        Get
            _GrossFishing = m_GrossFishing
        End Get
        Set(ByVal value As Decimal)
            m_GrossFishing = value
        End Set
    End Property
    Public Property _GrossTotalBusiness() As Decimal
        Get
            _GrossTotalBusiness = m_GrossTotalBusiness
        End Get
        Set(ByVal value As Decimal)
            m_GrossTotalBusiness = value
        End Set
    End Property
    Public Property _GrossRental() As Decimal
        Get
            _GrossRental = m_GrossRental
        End Get
        Set(ByVal value As Decimal)
            m_GrossRental = value
        End Set
    End Property
    Public Property _GrossTotalIncome() As Decimal
        Get
            _GrossTotalIncome = m_GrossTotalIncome
        End Get
        Set(ByVal value As Decimal)
            m_GrossTotalIncome = value
        End Set
    End Property
    Public Property _NetBusiness() As Decimal
        Get
            _NetBusiness = m_NetBusiness
        End Get
        Set(ByVal value As Decimal)
            m_NetBusiness = value
        End Set
    End Property
    Public Property _NetProfessional() As Decimal
        Get
            _NetProfessional = m_NetProfessional
        End Get
        Set(ByVal value As Decimal)
            m_NetProfessional = value
        End Set
    End Property
    Public Property _NetCommission() As Decimal
        Get
            _NetCommission = m_NetCommission
        End Get
        Set(ByVal value As Decimal)
            m_NetCommission = value
        End Set
    End Property
    Public Property _NetFarming() As Decimal
        Get
            _NetFarming = m_NetFarming
        End Get
        Set(ByVal value As Decimal)
            m_NetFarming = value
        End Set
    End Property
    Public Property _NetFishing() As Decimal
        Get
            _NetFishing = m_NetFishing
        End Get
        Set(ByVal value As Decimal)
            m_NetFishing = value
        End Set
    End Property
    Public Property _NetTotalBusiness() As Decimal
        Get
            _NetTotalBusiness = m_NetTotalBusiness
        End Get
        Set(ByVal value As Decimal)
            m_NetTotalBusiness = value
        End Set
    End Property
    Public Property _NetRental() As Decimal
        Get
            _NetRental = m_NetRental
        End Get
        Set(ByVal value As Decimal)
            m_NetRental = value
        End Set
    End Property
    Public Property _NetTotalIncome() As Decimal
        Get
            _NetTotalIncome = m_NetTotalIncome
        End Get
        Set(ByVal value As Decimal)
            m_NetTotalIncome = value
        End Set
    End Property
    Public Property _CCA() As Decimal
        Get
            _CCA = m_CCA
        End Get
        Set(ByVal value As Decimal)
            m_CCA = value
        End Set
    End Property
    Public Property _Dividends_E() As Decimal
        Get
            _Dividends_E = m_Dividends_E
        End Get
        Set(ByVal value As Decimal)
            m_Dividends_E = value
        End Set
    End Property
    Public Property _Dividends() As Decimal
        Get
            _Dividends = m_Dividends
        End Get
        Set(ByVal value As Decimal)
            m_Dividends = value
        End Set
    End Property
    Public Property _Interest() As Decimal
        Get
            _Interest = m_Interest
        End Get
        Set(ByVal value As Decimal)
            m_Interest = value
        End Set
    End Property
    Public Property _FrnDividends() As Decimal
        Get
            _FrnDividends = m_FrnDividends
        End Get
        Set(ByVal value As Decimal)
            m_FrnDividends = value
        End Set
    End Property
    Public Property _CarryingCharges() As Decimal
        Get
            _CarryingCharges = m_CarryingCharges
        End Get
        Set(ByVal value As Decimal)
            m_CarryingCharges = value
        End Set
    End Property
    Public Property _DividendRental() As Decimal
        Get
            _DividendRental = m_DividendRental
        End Get
        Set(ByVal value As Decimal)
            m_DividendRental = value
        End Set
    End Property
    Public Property _CapGain() As Decimal
        Get
            _CapGain = m_CapGain
        End Get
        Set(ByVal value As Decimal)
            m_CapGain = value
        End Set
    End Property
    Public Property _CapGainReserve() As Decimal
        Get
            _CapGainReserve = m_CapGainReserve
        End Get
        Set(ByVal value As Decimal)
            m_CapGainReserve = value
        End Set
    End Property
    Public Property _BusInvestLoss() As Decimal
        Get
            _BusInvestLoss = m_BusInvestLoss
        End Get
        Set(ByVal value As Decimal)
            m_BusInvestLoss = value
        End Set
    End Property
    Public Property _GrossProfit() As Decimal
        Get
            _GrossProfit = m_GrossProfit
        End Get
        Set(ByVal value As Decimal)
            m_GrossProfit = value
        End Set
    End Property
    Public Property _Salary() As Decimal
        Get
            _Salary = m_Salary
        End Get
        Set(ByVal value As Decimal)
            m_Salary = value
        End Set
    End Property
    Public Property _Subcontract() As Decimal
        Get
            _Subcontract = m_Subcontract
        End Get
        Set(ByVal value As Decimal)
            m_Subcontract = value
        End Set
    End Property
    Public Property _Management() As Decimal
        Get
            _Management = m_Management
        End Get
        Set(ByVal value As Decimal)
            m_Management = value
        End Set
    End Property
    Public Property _InterestExpense() As Decimal
        Get
            _InterestExpense = m_InterestExpense
        End Get
        Set(ByVal value As Decimal)
            m_InterestExpense = value
        End Set
    End Property
    Public Property _Repairs() As Decimal
        Get
            _Repairs = m_Repairs
        End Get
        Set(ByVal value As Decimal)
            m_Repairs = value
        End Set
    End Property
    Public Property _Advertising() As Decimal
        Get
            _Advertising = m_Advertising
        End Get
        Set(ByVal value As Decimal)
            m_Advertising = value
        End Set
    End Property
    Public Property _CertFirstName() As String
        Get
            _CertFirstName = m_CertFirstName
        End Get
        Set(ByVal value As String)
            m_CertFirstName = value
        End Set
    End Property
    Public Property _CertSurname() As String
        Get
            _CertSurname = m_CertSurname
        End Get
        Set(ByVal value As String)
            m_CertSurname = value
        End Set
    End Property
    Public Property _CertPhone() As String
        Get
            _CertPhone = m_CertPhone
        End Get
        Set(ByVal value As String)
            m_CertPhone = value
        End Set
    End Property
    Public Property _CertPhoneAreaCode() As String
        Get
            _CertPhoneAreaCode = m_CertPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_CertPhoneAreaCode = value
        End Set
    End Property
    Public Property _CertPosn() As String
        Get
            _CertPosn = m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off a String can be assigned here. It is parsed with the current
    ''' culture, so the same text can give different dates on machines with different settings. Text
    ''' that is not a date throws InvalidCastException.
    ''' </summary>
    Public Property _CertDate() As Date
        Get
            _CertDate = m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property
    Public Property _DesigFirstName() As String
        Get
            _DesigFirstName = m_DesigFirstName
        End Get
        Set(ByVal value As String)
            m_DesigFirstName = value
        End Set
    End Property
    Public Property _DesigSurname() As String
        Get
            _DesigSurname = m_DesigSurname
        End Get
        Set(ByVal value As String)
            m_DesigSurname = value
        End Set
    End Property
    Public Property _DesigPhone() As String
        Get
            _DesigPhone = m_DesigPhone
        End Get
        Set(ByVal value As String)
            m_DesigPhone = value
        End Set
    End Property
    Public Property _DesigPhoneAreaCode() As String
        Get
            _DesigPhoneAreaCode = m_DesigPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_DesigPhoneAreaCode = value
        End Set
    End Property
    Public Property _RepFirstName() As String
        Get
            _RepFirstName = m_RepFirstName
        End Get
        Set(ByVal value As String)
            m_RepFirstName = value
        End Set
    End Property
    Public Property _RepSurname() As String
        Get
            _RepSurname = m_RepSurname
        End Get
        Set(ByVal value As String)
            m_RepSurname = value
        End Set
    End Property
    Public Property _RepPhone() As String
        Get
            _RepPhone = m_RepPhone
        End Get
        Set(ByVal value As String)
            m_RepPhone = value
        End Set
    End Property
    Public Property _RepPhoneAreaCode() As String
        Get
            _RepPhoneAreaCode = m_RepPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_RepPhoneAreaCode = value
        End Set
    End Property
    ''' <summary>
    ''' Each box property stores exactly the Decimal it is given. Decimal keeps values such as 0.10
    ''' exact, so adding ten boxes that each hold 0.10 gives exactly 1.00.
    ''' </summary>
    Public Property _Box2() As Decimal
        Get
            _Box2 = m_Box2
        End Get
        Set(ByVal value As Decimal)
            m_Box2 = value
        End Set
    End Property
    Public Property _Box4() As Decimal
        Get
            _Box4 = m_Box4
        End Get
        Set(ByVal value As Decimal)
            m_Box4 = value
        End Set
    End Property
    Public Property _Box9() As Decimal
        Get
            _Box9 = m_Box9
        End Get
        Set(ByVal value As Decimal)
            m_Box9 = value
        End Set
    End Property
    Public Property _Box10() As Decimal
        Get
            _Box10 = m_Box10
        End Get
        Set(ByVal value As Decimal)
            m_Box10 = value
        End Set
    End Property
    Public Property _Box12() As Decimal
        Get
            _Box12 = m_Box12
        End Get
        Set(ByVal value As Decimal)
            m_Box12 = value
        End Set
    End Property
    Public Property _Box16() As Decimal
        Get
            _Box16 = m_Box16
        End Get
        Set(ByVal value As Decimal)
            m_Box16 = value
        End Set
    End Property
    Public Property _Box17() As Decimal
        Get
            _Box17 = m_Box17
        End Get
        Set(ByVal value As Decimal)
            m_Box17 = value
        End Set
    End Property
    Public Property _Box18() As Decimal
        Get
            _Box18 = m_Box18
        End Get
        Set(ByVal value As Decimal)
            m_Box18 = value
        End Set
    End Property
    Public Property _Box19() As Decimal
        Get
            _Box19 = m_Box19
        End Get
        Set(ByVal value As Decimal)
            m_Box19 = value
        End Set
    End Property
    Public Property _Box20() As Decimal
        Get
            _Box20 = m_Box20
        End Get
        Set(ByVal value As Decimal)
            m_Box20 = value
        End Set
    End Property
    Public Property _Box21A() As Decimal
        Get
            _Box21A = m_Box21A
        End Get
        Set(ByVal value As Decimal)
            m_Box21A = value
        End Set
    End Property
    Public Property _Box21B() As Decimal
        Get
            _Box21B = m_Box21B
        End Get
        Set(ByVal value As Decimal)
            m_Box21B = value
        End Set
    End Property
    Public Property _Box24A() As Decimal
        Get
            _Box24A = m_Box24A
        End Get
        Set(ByVal value As Decimal)
            m_Box24A = value
        End Set
    End Property
    Public Property _Box24B() As Decimal
        Get
            _Box24B = m_Box24B
        End Get
        Set(ByVal value As Decimal)
            m_Box24B = value
        End Set
    End Property
    Public Property _Box24C() As Decimal
        Get
            _Box24C = m_Box24C
        End Get
        Set(ByVal value As Decimal)
            m_Box24C = value
        End Set
    End Property
    Public Property _Box25() As Decimal
        Get
            _Box25 = m_Box25
        End Get
        Set(ByVal value As Decimal)
            m_Box25 = value
        End Set
    End Property
    Public Property _Box26() As Decimal
        Get
            _Box26 = m_Box26
        End Get
        Set(ByVal value As Decimal)
            m_Box26 = value
        End Set
    End Property
    Public Property _Box27() As Decimal
        Get
            _Box27 = m_Box27
        End Get
        Set(ByVal value As Decimal)
            m_Box27 = value
        End Set
    End Property
    Public Property _Box28() As Decimal
        Get
            _Box28 = m_Box28
        End Get
        Set(ByVal value As Decimal)
            m_Box28 = value
        End Set
    End Property
    Public Property _Box29() As Decimal
        Get
            _Box29 = m_Box29
        End Get
        Set(ByVal value As Decimal)
            m_Box29 = value
        End Set
    End Property
    Public Property _Box30() As Decimal
        Get
            _Box30 = m_Box30
        End Get
        Set(ByVal value As Decimal)
            m_Box30 = value
        End Set
    End Property
    Public Property _Box31() As Decimal
        Get
            _Box31 = m_Box31
        End Get
        Set(ByVal value As Decimal)
            m_Box31 = value
        End Set
    End Property
    Public Property _Box32() As Decimal
        Get
            _Box32 = m_Box32
        End Get
        Set(ByVal value As Decimal)
            m_Box32 = value
        End Set
    End Property
    Public Property _Box33() As Decimal
        Get
            _Box33 = m_Box33
        End Get
        Set(ByVal value As Decimal)
            m_Box33 = value
        End Set
    End Property
    Public Property _Box34() As Decimal
        Get
            _Box34 = m_Box34
        End Get
        Set(ByVal value As Decimal)
            m_Box34 = value
        End Set
    End Property
    Public Property _Box35_28() As Decimal
        Get
            _Box35_28 = m_Box35_28
        End Get
        Set(ByVal value As Decimal)
            m_Box35_28 = value
        End Set
    End Property
    Public Property _Box35_29() As Decimal
        Get
            _Box35_29 = m_Box35_29
        End Get
        Set(ByVal value As Decimal)
            m_Box35_29 = value
        End Set
    End Property
    Public Property _Box35_30() As Decimal
        Get
            _Box35_30 = m_Box35_30
        End Get
        Set(ByVal value As Decimal)
            m_Box35_30 = value
        End Set
    End Property
    Public Property _Box35_32() As Decimal
        Get
            _Box35_32 = m_Box35_32
        End Get
        Set(ByVal value As Decimal)
            m_Box35_32 = value
        End Set
    End Property
    Public Property _Box35_33() As Decimal
        Get
            _Box35_33 = m_Box35_33
        End Get
        Set(ByVal value As Decimal)
            m_Box35_33 = value
        End Set
    End Property
    Public Property _Box43() As Decimal
        Get
            _Box43 = m_Box43
        End Get
        Set(ByVal value As Decimal)
            m_Box43 = value
        End Set
    End Property
    Public Property _Box44() As Decimal
        Get
            _Box44 = m_Box44
        End Get
        Set(ByVal value As Decimal)
            m_Box44 = value
        End Set
    End Property
    Public Property _Box45() As Decimal
        Get
            _Box45 = m_Box45
        End Get
        Set(ByVal value As Decimal)
            m_Box45 = value
        End Set
    End Property
    Public Property _Box50() As Decimal
        Get
            _Box50 = m_Box50
        End Get
        Set(ByVal value As Decimal)
            m_Box50 = value
        End Set
    End Property
    Public Property _Box51() As Decimal
        Get
            _Box51 = m_Box51
        End Get
        Set(ByVal value As Decimal)
            m_Box51 = value
        End Set
    End Property
    Public Property _Box52() As Decimal
        Get
            _Box52 = m_Box52
        End Get
        Set(ByVal value As Decimal)
            m_Box52 = value
        End Set
    End Property
    Public Property _Box53() As Decimal
        Get
            _Box53 = m_Box53
        End Get
        Set(ByVal value As Decimal)
            m_Box53 = value
        End Set
    End Property
    Public Property _Box54() As Decimal
        Get
            _Box54 = m_Box54
        End Get
        Set(ByVal value As Decimal)
            m_Box54 = value
        End Set
    End Property
    Public Property _Box55() As Decimal
        Get
            _Box55 = m_Box55
        End Get
        Set(ByVal value As Decimal)
            m_Box55 = value
        End Set
    End Property
    Public Property _Box60() As Decimal
        Get
            _Box60 = m_Box60
        End Get
        Set(ByVal value As Decimal)
            m_Box60 = value
        End Set
    End Property
    Public Property _Box61() As Decimal
        Get
            _Box61 = m_Box61
        End Get
        Set(ByVal value As Decimal)
            m_Box61 = value
        End Set
    End Property
    Public Property _Box62() As Decimal
        Get
            _Box62 = m_Box62
        End Get
        Set(ByVal value As Decimal)
            m_Box62 = value
        End Set
    End Property
    Public Property _Box63() As Decimal
        Get
            _Box63 = m_Box63
        End Get
        Set(ByVal value As Decimal)
            m_Box63 = value
        End Set
    End Property
    Public Property _Box64() As Decimal
        Get
            _Box64 = m_Box64
        End Get
        Set(ByVal value As Decimal)
            m_Box64 = value
        End Set
    End Property
    Public Property _Box65() As Decimal
        Get
            _Box65 = m_Box65
        End Get
        Set(ByVal value As Decimal)
            m_Box65 = value
        End Set
    End Property
    Public Property _Box66_60() As Decimal
        Get
            _Box66_60 = m_Box66_60
        End Get
        Set(ByVal value As Decimal)
            m_Box66_60 = value
        End Set
    End Property
    Public Property _Box66_61() As Decimal
        Get
            _Box66_61 = m_Box66_61
        End Get
        Set(ByVal value As Decimal)
            m_Box66_61 = value
        End Set
    End Property
    Public Property _Box66_62() As Decimal
        Get
            _Box66_62 = m_Box66_62
        End Get
        Set(ByVal value As Decimal)
            m_Box66_62 = value
        End Set
    End Property
    Public Property _Box66_63() As Decimal
        Get
            _Box66_63 = m_Box66_63
        End Get
        Set(ByVal value As Decimal)
            m_Box66_63 = value
        End Set
    End Property
    Public Property _Box66_64() As Decimal
        Get
            _Box66_64 = m_Box66_64
        End Get
        Set(ByVal value As Decimal)
            m_Box66_64 = value
        End Set
    End Property
    Public Property _GenPartnerIdNo() As String
        Get
            _GenPartnerIdNo = m_GenPartnerIdNo
        End Get
        Set(ByVal value As String)
            m_GenPartnerIdNo = value
        End Set
    End Property
    ''' <summary>
    ''' With 3 stored here and 2 in _R15SlipsPaper, _R15Slips still reads whatever was last assigned
    ''' to it, not 5.
    ''' </summary>
    Public Property _R15SlipsOnline() As Integer
        Get
            _R15SlipsOnline = m_R15SlipsOnline
        End Get
        Set(ByVal value As Integer)
            m_R15SlipsOnline = value
        End Set
    End Property
    Public Property _R15SlipsElectronic() As Integer
        Get
            _R15SlipsElectronic = m_R15SlipsElectronic
        End Get
        Set(ByVal value As Integer)
            m_R15SlipsElectronic = value
        End Set
    End Property
    Public Property _R15SlipsPaper() As Integer
        Get
            _R15SlipsPaper = m_R15SlipsPaper
        End Get
        Set(ByVal value As Integer)
            m_R15SlipsPaper = value
        End Set
    End Property
    Public Property _ContactNameToPrint() As String
        Get
            _ContactNameToPrint = m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property
    Public Property _NeedRecalcForSchA() As Boolean
        Get
            _NeedRecalcForSchA = m_NeedRecalcForSchA
        End Get
        Set(ByVal value As Boolean)
            m_NeedRecalcForSchA = value
        End Set
    End Property
    Public Property _SlipsFiledBy() As String
        Get
            _SlipsFiledBy = m_SlipsFiledBy
        End Get
        Set(ByVal value As String)
            m_SlipsFiledBy = value
        End Set
    End Property
    Public Property _Box35_34() As Decimal
        Get
            _Box35_34 = m_Box35_34
        End Get
        Set(ByVal value As Decimal)
            m_Box35_34 = value
        End Set
    End Property
    Public Property _Box70() As String
        Get
            _Box70 = m_Box70
        End Get
        Set(ByVal value As String)
            m_Box70 = value
        End Set
    End Property
    Public Property _Box70Desc() As String
        Get
            _Box70Desc = m_Box70Desc
        End Get
        Set(ByVal value As String)
            m_Box70Desc = value
        End Set
    End Property
    Public Property _Box71() As Decimal
        Get
            _Box71 = m_Box71
        End Get
        Set(ByVal value As Decimal)
            m_Box71 = value
        End Set
    End Property
    Public Property _Box72() As String
        Get
            _Box72 = m_Box72
        End Get
        Set(ByVal value As String)
            m_Box72 = value
        End Set
    End Property
    Public Property _Box73() As String
        Get
            _Box73 = m_Box73
        End Get
        Set(ByVal value As String)
            m_Box73 = value
        End Set
    End Property
    ''' <summary>
    ''' A Double, unlike the Decimal boxes. Assigning it to a Decimal compiles only because Option
    ''' Strict is Off. A value beyond Decimal's range, about 7.9E+28, throws OverflowException at
    ''' the assignment.
    ''' </summary>
    Public Property _Box74() As Double
        Get
            _Box74 = m_Box74
        End Get
        Set(ByVal value As Double)
            m_Box74 = value
        End Set
    End Property
    Public Property _Box75() As Date
        Get
            _Box75 = m_Box75
        End Get
        Set(ByVal value As Date)
            m_Box75 = value
        End Set
    End Property
    Public Property _Box76() As Date
        Get
            _Box76 = m_Box76
        End Get
        Set(ByVal value As Date)
            m_Box76 = value
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is stored, including negative counts, and no property here rejects a count below
    ''' 0.
    ''' </summary>
    Public Property _R15SlipsMM() As Integer
        Get
            _R15SlipsMM = m_R15SlipsMM
        End Get
        Set(ByVal value As Integer)
            m_R15SlipsMM = value
        End Set
    End Property
    ''' <summary>
    ''' After a reset both serials read 0, which cannot be told apart from a range that was actually
    ''' stored as 0 to 0.
    ''' </summary>
    Public Property _SerialFirst() As Integer
        Get
            _SerialFirst = m_SerialFirst
        End Get
        Set(ByVal value As Integer)
            m_SerialFirst = value
        End Set
    End Property
    Public Property _SerialLast() As Integer
        Get
            _SerialLast = m_SerialLast
        End Get
        Set(ByVal value As Integer)
            m_SerialLast = value
        End Set
    End Property
    Public Property _SingleMulti() As Boolean
        Get
            _SingleMulti = m_SingleMulti
        End Get
        Set(ByVal value As Boolean)
            m_SingleMulti = value
        End Set
    End Property
    Public Property _Individuals() As Boolean
        Get
            _Individuals = m_Individuals
        End Get
        Set(ByVal value As Boolean)
            m_Individuals = value
        End Set
    End Property
    Public Property _Companies() As Boolean
        Get
            _Companies = m_Companies
        End Get
        Set(ByVal value As Boolean)
            m_Companies = value
        End Set
    End Property
    Public Property _FunctionalCurrency() As String
        Get
            _FunctionalCurrency = m_FunctionalCurrency
        End Get
        Set(ByVal value As String)
            m_FunctionalCurrency = value
        End Set
    End Property
    ''' <summary>
    ''' Resets every field except m_R15SUM_ID to a blank value: strings to "", numbers to zero,
    ''' flags to False and dates to 1 Jan 1900. It is Friend, so only code in this assembly can call
    ''' it. The lines follow the order of the declarations, so a missing line shows up when the two
    ''' lists are compared side by side. A new field needs a line here. Without one it keeps its
    ''' .NET default, which for a string is Nothing rather than the "" every other string holds
    ''' after a reset.
    ''' </summary>
    Friend Sub InitFields()
        ' The company number is cleared along with the return data, while R15SUM_ID is not.
        m_CompanyNumber = ""
        ' Every line below assigns a constant or a DateSerial result and reads no field. The lines
        ' could therefore run in any order, and calling the method twice leaves the same state as
        ' calling it once.
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Overrides = ""
        m_Amended = False
        m_AllocationMethod = ""
        ' The literal 0 is an Integer and widens to Decimal on assignment. The Double fields use
        ' 0.0# instead.
        m_TotalIncomeToAllocate = 0
        m_PercentageQuebec = 0.0#
        m_UnitsOwned = 0.0#
        m_PartnersShare = 0.0#
        m_CapitalStart = 0
        m_CapitalContributed = 0
        m_OtherAdjustments = 0
        m_IncomeAllocated = 0
        m_Drawings = 0
        m_CapitalEnd = 0
        m_IsOriginal = False
        m_IsAmended = False
        m_BusinessCode = ""
        m_TaxShelterCode = ""
        m_TaxShelterDesc = ""
        m_PartnershipID = ""
        m_TaxShelterID = ""
        m_PartnershipCode = ""
        m_ResourcePerson = ""
        m_IsLimitedNo = False
        m_IsLimited = False
        m_GenPartnerName = ""
        m_GenPartnerAddress = ""
        m_GenPartnerCity = ""
        m_GenPartnerProv = ""
        m_GenPartnerPostal = ""
        ' DateSerial(1900, 1, 1) is the reset value for all five Date fields: the year start and
        ' end, the certification date, and Box75 and Box76. After a reset, the year start and year
        ' end are therefore equal.
        m_YearStart = DateSerial(1900, 1, 1)
        m_YearEnd = DateSerial(1900, 1, 1)
        m_BooksAddress = ""
        m_BooksCity = ""
        m_BooksProv = ""
        m_BooksPostal = ""
        ' The main slip count resets here, while the online, electronic, paper and MM counts reset
        ' much further down, each in its declaration order.
        m_R15Slips = 0
        m_PBProfessional = False
        m_PBBusiness = False
        m_PBRental = False
        m_PBCommission = False
        m_PBFarming = False
        m_PBFishing = False
        m_PBOther = False
        m_PBSpecify = ""
        ' Each slot needs its own line because the fifteen are separate fields. Leaving any line
        ' out would keep stale text in that slot across a reset.
        m_Jur01 = ""
        m_Jur02 = ""
        m_Jur03 = ""
        m_Jur04 = ""
        m_Jur05 = ""
        m_Jur06 = ""
        m_Jur07 = ""
        m_Jur08 = ""
        m_Jur09 = ""
        m_Jur10 = ""
        m_Jur11 = ""
        m_Jur12 = ""
        m_Jur13 = ""
        m_Jur14 = ""
        m_Jur15 = ""
        ' 0 rather than a year, as noted at the declaration.
        m_FiledYear = 0
        m_IsAddressSameNo = False
        m_IsAddressSame = False
        m_LastAddress = ""
        m_LastCity = ""
        m_LastProv = ""
        m_LastPostal = ""
        m_IsInactiveNo = False
        m_IsInactive = False
        m_IsMemberNo = False
        m_IsMember = False
        m_OtherName = ""
        m_OtherAddress = ""
        m_OtherCity = ""
        m_OtherProv = ""
        m_OtherPostal = ""
        m_OtherPartnershipId = ""
        m_IsPartnershipNo = False
        m_IsPartnership = False
        m_IsNonresidentNo = False
        m_IsNonresident = False
        m_IsRL1FiledNo = False
        m_IsRL1Filed = False
        m_RL1Id = ""
        m_IsElectionNo = False
        m_IsElection = False
        m_IsRentalResidenceNo = False
        m_IsRentalResidence = False
        m_RentalPartnerName = ""
        m_IsSREDNo = False
        m_IsSRED = False
        m_IsITCNo = False
        m_IsITC = False
        ' The ITC amount is zeroed beside its answer pair, and _Resource likewise two lines down,
        ' so a reset clears amounts and answers together even though the setters keep them apart.
        m_ITC = 0
        m_IsResourceNo = False
        m_IsResource = False
        m_Resource = 0
        m_IsListedNo = False
        m_IsListed = False
        m_GrossBusiness = 0
        m_GrossProfessional = 0
        m_GrossCommission = 0
        m_GrossFarming = 0
        m_GrossFishing = 0
        ' Totals are zeroed like any other amount, not recomputed. After a reset they match their
        ' zeroed component figures only because every value is 0.
        m_GrossTotalBusiness = 0
        m_GrossRental = 0
        m_GrossTotalIncome = 0
        m_NetBusiness = 0
        m_NetProfessional = 0
        m_NetCommission = 0
        m_NetFarming = 0
        m_NetFishing = 0
        m_NetTotalBusiness = 0
        m_NetRental = 0
        m_NetTotalIncome = 0
        m_CCA = 0
        m_Dividends_E = 0
        m_Dividends = 0
        m_Interest = 0
        m_FrnDividends = 0
        m_CarryingCharges = 0
        m_DividendRental = 0
        m_CapGain = 0
        m_CapGainReserve = 0
        m_BusInvestLoss = 0
        m_GrossProfit = 0
        m_Salary = 0
        m_Subcontract = 0
        m_Management = 0
        m_InterestExpense = 0
        m_Repairs = 0
        m_Advertising = 0
        m_CertFirstName = ""
        m_CertSurname = ""
        m_CertPhone = ""
        m_CertPhoneAreaCode = ""
        m_CertPosn = ""
        m_CertDate = DateSerial(1900, 1, 1)
        m_DesigFirstName = ""
        m_DesigSurname = ""
        m_DesigPhone = ""
        m_DesigPhoneAreaCode = ""
        m_RepFirstName = ""
        m_RepSurname = ""
        m_RepPhone = ""
        m_RepPhoneAreaCode = ""
        ' The boxes reset in declaration order, so _Box35_34 and the _Box70 to _Box76 group are
        ' reset later, after the slip-count lines.
        m_Box2 = 0
        m_Box4 = 0
        m_Box9 = 0
        m_Box10 = 0
        m_Box12 = 0
        m_Box16 = 0
        m_Box17 = 0
        m_Box18 = 0
        m_Box19 = 0
        m_Box20 = 0
        m_Box21A = 0
        m_Box21B = 0
        m_Box24A = 0
        m_Box24B = 0
        m_Box24C = 0
        m_Box25 = 0
        m_Box26 = 0
        m_Box27 = 0
        m_Box28 = 0
        m_Box29 = 0
        m_Box30 = 0
        m_Box31 = 0
        m_Box32 = 0
        m_Box33 = 0
        m_Box34 = 0
        m_Box35_28 = 0
        m_Box35_29 = 0
        m_Box35_30 = 0
        m_Box35_32 = 0
        m_Box35_33 = 0
        m_Box43 = 0
        m_Box44 = 0
        m_Box45 = 0
        m_Box50 = 0
        m_Box51 = 0
        m_Box52 = 0
        m_Box53 = 0
        m_Box54 = 0
        m_Box55 = 0
        m_Box60 = 0
        m_Box61 = 0
        m_Box62 = 0
        m_Box63 = 0
        m_Box64 = 0
        m_Box65 = 0
        m_Box66_60 = 0
        m_Box66_61 = 0
        m_Box66_62 = 0
        m_Box66_63 = 0
        m_Box66_64 = 0
        m_GenPartnerIdNo = ""
        m_R15SlipsOnline = 0
        m_R15SlipsElectronic = 0
        m_R15SlipsPaper = 0
        m_ContactNameToPrint = ""
        m_NeedRecalcForSchA = False
        m_SlipsFiledBy = ""
        m_Box35_34 = 0
        ' The string boxes reset to "" and _Box71 to 0 within the same run of lines, so each box
        ' gets the blank value of its own type rather than one shared value.
        m_Box70 = ""
        m_Box70Desc = ""
        m_Box71 = 0
        m_Box72 = ""
        m_Box73 = ""
        ' The one Double box resets with a Double literal, like the share fields above.
        m_Box74 = 0.0#
        m_Box75 = DateSerial(1900, 1, 1)
        m_Box76 = DateSerial(1900, 1, 1)
        ' The final counters and flags reset below. m_FunctionalCurrency is the last line,
        ' matching the last declaration, which makes a side-by-side check against the field list
        ' end on the same name.
        m_R15SlipsMM = 0
        m_SerialFirst = 0
        m_SerialLast = 0
        m_SingleMulti = False
        m_Individuals = False
        m_Companies = False
        m_FunctionalCurrency = ""
    End Sub
End Class
