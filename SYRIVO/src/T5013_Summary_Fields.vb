''' <summary>
''' One record of the partnership summary return, held entirely as fields. Every property is a plain
''' get/set over its own private field. Setters do no checking, so negative amounts, Nothing strings
''' and out-of-range dates are all stored as given. Nothing in this class computes one field from
''' another; totals, counts and yes/no answers are each set independently. Adding a field takes
''' three matching pieces: the property, its backing field and a line in InitFields. Without the
''' last, a reset leaves the old value in place.
''' </summary>
Public Class T5013_Summary_Fields
    Inherits Crud

#Region "Property Declarations"
    '// T5013
Public Property CompanyNumber() As System.String
        Get
            ' CompanyNumber is cleared by InitFields, unlike T5013SUM_ID below.
            Return Me.m_CompanyNumber
        End Get
        Set(ByVal value As System.String)
            ' Any string is accepted here, including Nothing. Only InitFields below turns string
            ' fields into empty strings. Between resets a caller can still put Nothing back.
            Me.m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Holds Nothing until something assigns it, because a String field starts as Nothing in .NET.
    ''' </summary>
    Private m_CompanyNumber As System.String
    ''' <summary>
    ''' InitFields never assigns this field, so a reset keeps the record's ID. Whatever value it
    ''' held before InitFields is still there afterwards.
    ''' </summary>
    Public Property T5013SUM_ID() As System.Int32
        Get
            ' InitFields never touches this ID. To reuse one instance for a different record, set
            ' this property as well as calling the reset, or the new data keeps the previous
            ' record's ID.
            Return Me.m_T5013SUM_ID
        End Get
        Set(ByVal value As System.Int32)
            ' Accepts any Int32, including 0 and negative numbers. Nothing here checks that the ID
            ' is positive or unique.
            Me.m_T5013SUM_ID = value
        End Set
    End Property

    ''' <summary>
    ''' An Int32 field starts at 0 before any assignment.
    ''' </summary>
    Private m_T5013SUM_ID As System.Int32
    ''' <summary>
    ''' A reset sets this flag to False.
    ''' </summary>
    Public Property _NeedTotals() As System.Boolean
        Get
            ' Reads False both on a new object and after InitFields, so this flag alone cannot
            ' show whether a reset has happened.
            Return Me.m_NeedTotals
        End Get
        Set(ByVal value As System.Boolean)
            ' Passing Nothing here stores False, because VB turns Nothing into the Boolean default
            ' when the target is a value type.
            Me.m_NeedTotals = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at the Boolean default, False, which is also the value InitFields writes. A flag set
    ''' to True stays True until a reset or an explicit assignment.
    ''' </summary>
    Private m_NeedTotals As System.Boolean
    ''' <summary>
    ''' Free text with no fixed set of values enforced here. A reset makes it an empty string.
    ''' </summary>
    Public Property _InitRecordMethod() As System.String
        Get
            ' Returns Nothing until InitFields or the setter assigns a value, and an empty string
            ' right after a reset. In VB the = operator treats Nothing and "" as equal, so the
            ' test value = "" catches both. Calling .Length on a Nothing result raises
            ' NullReferenceException.
            Return Me.m_InitRecordMethod
        End Get
        Set(ByVal value As System.String)
            ' The value is stored without trimming or case change, so "A" and "a " stay two
            ' different values for any later comparison.
            Me.m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Holds Nothing until InitFields or the setter assigns it.
    ''' </summary>
    Private m_InitRecordMethod As System.String
    ''' <summary>
    ''' Plain text, reset to an empty string. No parsing or checking of its content happens in this
    ''' class.
    ''' </summary>
    Public Property _Overrides() As System.String
        Get
            ' Returns the text exactly as last stored. Nothing splits it into parts or checks its
            ' content, so any structure in it is for the caller to handle.
            Return Me.m_Overrides
        End Get
        Set(ByVal value As System.String)
            ' Each assignment replaces the earlier text entirely. Nothing appends to or merges
            ' with the previous value.
            Me.m_Overrides = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until first assigned, then whatever string the setter or InitFields last wrote.
    ''' </summary>
    Private m_Overrides As System.String
    ''' <summary>
    ''' Independent of _T5013ASlips and _DID_T5013ASlips. Setting this flag changes neither of them.
    ''' </summary>
    Public Property _IsT5013A() As System.Boolean
        Get
            ' Returns False after a reset and on a new object, whatever the slip counts or slip
            ' flags hold at that moment.
            Return Me.m_IsT5013A
        End Get
        Set(ByVal value As System.Boolean)
            ' Only this one Boolean is written. _T5013ASlips and _DID_T5013ASlips keep their
            ' values.
            Me.m_IsT5013A = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False by default, and InitFields writes False again.
    ''' </summary>
    Private m_IsT5013A As System.Boolean
    ''' <summary>
    ''' Stored as text with no check against a list of allowed methods.
    ''' </summary>
    Public Property _AllocationMethod() As System.String
        Get
            ' Returns the text as last set: Nothing before any reset, an empty string just after
            ' one.
            Return Me.m_AllocationMethod
        End Get
        Set(ByVal value As System.String)
            ' Any text is accepted, including spelling or case variants. A comparison against
            ' expected method names must use the same case and spacing the setter received.
            Me.m_AllocationMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string.
    ''' </summary>
    Private m_AllocationMethod As System.String
    ''' <summary>
    ''' Kept separately from _IncomeAllocated. Nothing here compares the two, so they can differ
    ''' without any error.
    ''' </summary>
    Public Property _TotalIncomeToAllocate() As System.Decimal
        Get
            ' Returns the last stored Decimal, or 0 after a reset. A negative figure comes back
            ' unchanged, because the setter does no range check.
            Return Me.m_TotalIncomeToAllocate
        End Get
        Set(ByVal value As System.Decimal)
            ' Decimal keeps the scale it was given: 1500 and 1500.00 compare equal, but they turn
            ' into the different texts "1500" and "1500.00".
            Me.m_TotalIncomeToAllocate = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, the Decimal default, and InitFields writes 0 again, so an unset total and an
    ''' entered zero look the same.
    ''' </summary>
    Private m_TotalIncomeToAllocate As System.Decimal
    ''' <summary>
    ''' Independent of _IsAdditional. Both may be True at once, because the class does not treat
    ''' them as exclusive.
    ''' </summary>
    Public Property _IsAmended() As System.Boolean
        Get
            ' Only this one flag is read. _IsAdditional plays no part in the result.
            Return Me.m_IsAmended
        End Get
        Set(ByVal value As System.Boolean)
            ' Setting True here leaves _IsAdditional as it was. A caller that wants only one of
            ' the two set must clear the other itself.
            Me.m_IsAmended = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_IsAmended As System.Boolean
    ''' <summary>
    ''' This flag is the companion of _IsAmended. Its setter never changes that property, and both
    ''' start False.
    ''' </summary>
    Public Property _IsAdditional() As System.Boolean
        Get
            ' Returns False on a new or reset object.
            Return Me.m_IsAdditional
        End Get
        Set(ByVal value As System.Boolean)
            ' Stores the Boolean as given. A Nothing argument becomes False.
            Me.m_IsAdditional = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False before any assignment.
    ''' </summary>
    Private m_IsAdditional As System.Boolean
    ''' <summary>
    ''' _YearStart and _YearEnd are not checked against each other, so an end before the start is
    ''' stored as given.
    ''' </summary>
    Public Property _YearStart() As System.DateTime
        Get
            ' Before InitFields runs, this returns DateTime.MinValue, 1 January 0001. Afterwards
            ' it returns 1 January 1900 at midnight. A blank-date test must therefore recognise
            ' two different values.
            Return Me.m_YearStart
        End Get
        Set(ByVal value As System.DateTime)
            ' The time of day is stored along with the date. A value of 31 December at 23:59 does
            ' not equal the same date at midnight in a plain equality test.
            Me.m_YearStart = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at DateTime.MinValue, the DateTime default. It changes to the DateSerial value only
    ''' when InitFields runs.
    ''' </summary>
    Private m_YearStart As System.DateTime
    ''' <summary>
    ''' Reset to the same DateSerial default as _YearStart, not to DateTime.MinValue.
    ''' </summary>
    Public Property _YearEnd() As System.DateTime
        Get
            ' After a reset this equals _YearStart exactly, since both are 1 January 1900. A
            ' start-before-end test would then see an empty range, not an inverted one.
            Return Me.m_YearEnd
        End Get
        Set(ByVal value As System.DateTime)
            ' Any DateTime is stored, including DateTime.MinValue and dates before _YearStart.
            Me.m_YearEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Holds DateTime.MinValue until InitFields or the setter assigns it.
    ''' </summary>
    Private m_YearEnd As System.DateTime
    ''' <summary>
    ''' Kept as text, so leading zeros and any punctuation stay exactly as entered.
    ''' </summary>
    Public Property _PartnershipID() As System.String
        Get
            ' Returns the identifier text unchanged, with no spaces or separators removed and no
            ' case change.
            Return Me.m_PartnershipID
        End Get
        Set(ByVal value As System.String)
            ' Assigning Nothing stores Nothing, which is distinct from the empty string InitFields
            ' writes. The difference matters to String.Equals and Is Nothing, but not to the VB =
            ' operator.
            Me.m_PartnershipID = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string.
    ''' </summary>
    Private m_PartnershipID As System.String
    ''' <summary>
    ''' A separate identifier string beside _PartnershipID. Neither is derived from or checked
    ''' against the other, and both reset to an empty string.
    ''' </summary>
    Public Property _TaxShelterID() As System.String
        Get
            ' Returns Nothing until assigned or reset.
            Return Me.m_TaxShelterID
        End Get
        Set(ByVal value As System.String)
            ' Stored as given, with no format or length check.
            Me.m_TaxShelterID = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and becomes an empty string after InitFields.
    ''' </summary>
    Private m_TaxShelterID As System.String
    ''' <summary>
    ''' _FiledBefore and _FiledBeforeNo are two separate Booleans, not one tri-state value. Both
    ''' False is the state after a reset. Setting one does not clear the other, so both True is also
    ''' possible unless callers prevent it.
    ''' </summary>
    Public Property _FiledBefore() As System.Boolean
        Get
            ' Read together with _FiledBeforeNo, four combinations are possible. After a reset
            ' both read False, meaning neither answer has been recorded.
            Return Me.m_FiledBefore
        End Get
        Set(ByVal value As System.Boolean)
            ' Writing True here does not set _FiledBeforeNo to False. For a single answer, both
            ' properties must be assigned.
            Me.m_FiledBefore = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_FiledBefore As System.Boolean
    ''' <summary>
    ''' The "no" half of the pair with _FiledBefore. It must be set and cleared together with that
    ''' field.
    ''' </summary>
    Public Property _FiledBeforeNo() As System.Boolean
        Get
            ' Returns this half of the pair only. A caller deciding the answer must read
            ' _FiledBefore as well.
            Return Me.m_FiledBeforeNo
        End Get
        Set(ByVal value As System.Boolean)
            ' Only this Boolean is written. _FiledBefore and _FiledYear keep their values.
            Me.m_FiledBeforeNo = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_FiledBeforeNo As System.Boolean
    ''' <summary>
    ''' An Int32 that a reset sets to 0. A zero year is the only "no year" marker this class
    ''' produces.
    ''' </summary>
    Public Property _FiledYear() As System.Int32
        Get
            ' Returns 0 after a reset. Any other Int32, such as 19 or -1, comes back as stored,
            ' because nothing checks for a four-digit year.
            Return Me.m_FiledYear
        End Get
        Set(ByVal value As System.Int32)
            ' The year is stored without reference to the _FiledBefore flags. A non-zero year
            ' beside two False flags is possible.
            Me.m_FiledYear = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, the Int32 default, the same value InitFields writes.
    ''' </summary>
    Private m_FiledYear As System.Int32
    ''' <summary>
    ''' _Zip1 and _Zip2 are stored as two strings, and nothing here joins or splits them.
    ''' </summary>
    Public Property _Zip1() As System.String
        Get
            ' Returns the text as set. Its length and whether it holds only digits are not
            ' checked.
            Return Me.m_Zip1
        End Get
        Set(ByVal value As System.String)
            ' Any string, including Nothing, replaces the earlier value.
            Me.m_Zip1 = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until first assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_Zip1 As System.String
    ''' <summary>
    ''' The second part of the code, held in its own string. For example, "12345" in _Zip1 and
    ''' "6789" here stay apart unless a caller joins them.
    ''' </summary>
    Public Property _Zip2() As System.String
        Get
            ' Returns Nothing on an object that has been neither reset nor assigned.
            Return Me.m_Zip2
        End Get
        Set(ByVal value As System.String)
            ' Stored as given. Leading zeros and any spaces are kept.
            Me.m_Zip2 = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields makes it an empty string.
    ''' </summary>
    Private m_Zip2 As System.String
    ''' <summary>
    ''' This state string belongs to the unprefixed address. _LastState, _GenPartnerState and
    ''' _BooksState are separate, and none is copied from another.
    ''' </summary>
    Public Property _State() As System.String
        Get
            ' Returns the text as stored. No list of valid codes is checked.
            Return Me.m_State
        End Get
        Set(ByVal value As System.String)
            ' Accepts any string, so a full name and a two-letter code are equally valid here.
            Me.m_State = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after a reset.
    ''' </summary>
    Private m_State As System.String
    ''' <summary>
    ''' The Last* fields form one address group: address, city, prov, postal, country, zip1, zip2
    ''' and state. They are not tied to the unprefixed _Zip1, _Zip2 and _State fields.
    ''' </summary>
    Public Property _LastAddress() As System.String
        Get
            ' Returns the whole address as one string. Nothing splits it into lines or parts.
            Return Me.m_LastAddress
        End Get
        Set(ByVal value As System.String)
            ' Line breaks or commas inside the value are stored unchanged.
            Me.m_LastAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string along with the other seven
    ''' Last* fields.
    ''' </summary>
    Private m_LastAddress As System.String
    ''' <summary>
    ''' Part of the Last* group. Setting it does not touch _LastAddress or the other parts of the
    ''' group.
    ''' </summary>
    Public Property _LastCity() As System.String
        Get
            Return Me.m_LastCity
        End Get
        Set(ByVal value As System.String)
            Me.m_LastCity = value
        End Set
    End Property

    Private m_LastCity As System.String
    ''' <summary>
    ''' A free-text province field with no list of codes enforced, so "ON" and "Ontario" are both
    ''' stored as given.
    ''' </summary>
    Public Property _LastProv() As System.String
        Get
            Return Me.m_LastProv
        End Get
        Set(ByVal value As System.String)
            Me.m_LastProv = value
        End Set
    End Property

    Private m_LastProv As System.String
    ''' <summary>
    ''' Kept as text, so spacing and letter case in the code are preserved as entered.
    ''' </summary>
    Public Property _LastPostal() As System.String
        Get
            Return Me.m_LastPostal
        End Get
        Set(ByVal value As System.String)
            Me.m_LastPostal = value
        End Set
    End Property

    Private m_LastPostal As System.String
    ''' <summary>
    ''' The country is free text. Nothing here decides between the provincial/postal parts and the
    ''' zip/state parts of the group based on it.
    ''' </summary>
    Public Property _LastCountry() As System.String
        Get
            Return Me.m_LastCountry
        End Get
        Set(ByVal value As System.String)
            Me.m_LastCountry = value
        End Set
    End Property

    Private m_LastCountry As System.String
    ''' <summary>
    ''' First part of a zip code for this group, held apart from _LastZip2, and never joined with it
    ''' here.
    ''' </summary>
    Public Property _LastZip1() As System.String
        Get
            Return Me.m_LastZip1
        End Get
        Set(ByVal value As System.String)
            Me.m_LastZip1 = value
        End Set
    End Property

    Private m_LastZip1 As System.String
    ''' <summary>
    ''' Second part of this group's zip code. It resets to an empty string with the rest of the
    ''' group.
    ''' </summary>
    Public Property _LastZip2() As System.String
        Get
            Return Me.m_LastZip2
        End Get
        Set(ByVal value As System.String)
            Me.m_LastZip2 = value
        End Set
    End Property

    Private m_LastZip2 As System.String
    ''' <summary>
    ''' The last of the eight Last* fields. InitFields clears all eight, each on its own line.
    ''' </summary>
    Public Property _LastState() As System.String
        Get
            Return Me.m_LastState
        End Get
        Set(ByVal value As System.String)
            Me.m_LastState = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_LastState As System.String
    ''' <summary>
    ''' Separate from _IsLimited. Both False after a reset, and the class does not keep them
    ''' exclusive.
    ''' </summary>
    Public Property _IsLimitedNo() As System.Boolean
        Get
            ' Returns only the "no" half. A caller reading the answer also needs _IsLimited.
            Return Me.m_IsLimitedNo
        End Get
        Set(ByVal value As System.Boolean)
            ' Writing True here does not clear _IsLimited. For a clean "no", a caller must also
            ' set that flag to False.
            Me.m_IsLimitedNo = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False and resets to False.
    ''' </summary>
    Private m_IsLimitedNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, paired with _IsLimitedNo. False by default and after a reset, and not
    ''' changed when _IsLimitedNo is set.
    ''' </summary>
    Public Property _IsLimited() As System.Boolean
        Get
            Return Me.m_IsLimited
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsLimited = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_IsLimited As System.Boolean
    ''' <summary>
    ''' The GenPartner* fields form their own complete address group, shaped like the Last* and
    ''' Books* groups.
    ''' </summary>
    Public Property _GenPartnerName() As System.String
        Get
            ' Returns the name as one string. It is not built from or split into first and last
            ' parts.
            Return Me.m_GenPartnerName
        End Get
        Set(ByVal value As System.String)
            ' Stored as given. No trimming or case change happens.
            Me.m_GenPartnerName = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string.
    ''' </summary>
    Private m_GenPartnerName As System.String
    ''' <summary>
    ''' The first address part of the GenPartner* group. It is independent of _LastAddress and
    ''' _BooksAddress even when they hold the same text.
    ''' </summary>
    Public Property _GenPartnerAddress() As System.String
        Get
            Return Me.m_GenPartnerAddress
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerAddress = value
        End Set
    End Property

    Private m_GenPartnerAddress As System.String
    ''' <summary>
    ''' The city for the general partner group, reset to an empty string with the other parts.
    ''' </summary>
    Public Property _GenPartnerCity() As System.String
        Get
            Return Me.m_GenPartnerCity
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerCity = value
        End Set
    End Property

    Private m_GenPartnerCity As System.String
    ''' <summary>
    ''' Province text, with no check against a list of codes.
    ''' </summary>
    Public Property _GenPartnerProv() As System.String
        Get
            Return Me.m_GenPartnerProv
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerProv = value
        End Set
    End Property

    Private m_GenPartnerProv As System.String
    ''' <summary>
    ''' Kept as text, so spacing and case in the postal code are preserved.
    ''' </summary>
    Public Property _GenPartnerPostal() As System.String
        Get
            Return Me.m_GenPartnerPostal
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerPostal = value
        End Set
    End Property

    Private m_GenPartnerPostal As System.String
    ''' <summary>
    ''' Free-text country. No other field in the group is cleared or filled from it.
    ''' </summary>
    Public Property _GenPartnerCountry() As System.String
        Get
            Return Me.m_GenPartnerCountry
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerCountry = value
        End Set
    End Property

    Private m_GenPartnerCountry As System.String
    ''' <summary>
    ''' First zip part for this group, stored apart from _GenPartnerZip2.
    ''' </summary>
    Public Property _GenPartnerZip1() As System.String
        Get
            Return Me.m_GenPartnerZip1
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerZip1 = value
        End Set
    End Property

    Private m_GenPartnerZip1 As System.String
    ''' <summary>
    ''' Second zip part for this group. Nothing here combines it with _GenPartnerZip1.
    ''' </summary>
    Public Property _GenPartnerZip2() As System.String
        Get
            Return Me.m_GenPartnerZip2
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerZip2 = value
        End Set
    End Property

    Private m_GenPartnerZip2 As System.String
    ''' <summary>
    ''' Last of the nine GenPartner* strings, the name plus eight address parts. InitFields clears
    ''' each one separately.
    ''' </summary>
    Public Property _GenPartnerState() As System.String
        Get
            Return Me.m_GenPartnerState
        End Get
        Set(ByVal value As System.String)
            Me.m_GenPartnerState = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after a reset.
    ''' </summary>
    Private m_GenPartnerState As System.String
    ''' <summary>
    ''' The Books* fields are a third address group with the same eight parts as the Last* and
    ''' GenPartner* groups.
    ''' </summary>
    Public Property _BooksAddress() As System.String
        Get
            ' Returns the books address as stored, with no link to the partnership's other
            ' addresses.
            Return Me.m_BooksAddress
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string.
    ''' </summary>
    Private m_BooksAddress As System.String
    ''' <summary>
    ''' City for the Books* group, reset to an empty string like the rest of the group.
    ''' </summary>
    Public Property _BooksCity() As System.String
        Get
            Return Me.m_BooksCity
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksCity = value
        End Set
    End Property

    Private m_BooksCity As System.String
    ''' <summary>
    ''' Free-text province, with no list of codes enforced.
    ''' </summary>
    Public Property _BooksProv() As System.String
        Get
            Return Me.m_BooksProv
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksProv = value
        End Set
    End Property

    Private m_BooksProv As System.String
    ''' <summary>
    ''' Postal text kept exactly as entered.
    ''' </summary>
    Public Property _BooksPostal() As System.String
        Get
            Return Me.m_BooksPostal
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksPostal = value
        End Set
    End Property

    Private m_BooksPostal As System.String
    ''' <summary>
    ''' Country text. No zip or postal part is cleared when it changes.
    ''' </summary>
    Public Property _BooksCountry() As System.String
        Get
            Return Me.m_BooksCountry
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksCountry = value
        End Set
    End Property

    Private m_BooksCountry As System.String
    ''' <summary>
    ''' First zip part of the Books* group, held apart from _BooksZip2.
    ''' </summary>
    Public Property _BooksZip1() As System.String
        Get
            Return Me.m_BooksZip1
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksZip1 = value
        End Set
    End Property

    Private m_BooksZip1 As System.String
    ''' <summary>
    ''' Second zip part of the Books* group.
    ''' </summary>
    Public Property _BooksZip2() As System.String
        Get
            Return Me.m_BooksZip2
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksZip2 = value
        End Set
    End Property

    Private m_BooksZip2 As System.String
    ''' <summary>
    ''' Last of the eight Books* fields. It is not copied from _State or _LastState.
    ''' </summary>
    Public Property _BooksState() As System.String
        Get
            Return Me.m_BooksState
        End Get
        Set(ByVal value As System.String)
            Me.m_BooksState = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_BooksState As System.String
    ''' <summary>
    ''' Kept as a string, so leading zeros survive. No format or check digit is checked here.
    ''' </summary>
    Public Property _DesignatedPartnerSIN() As System.String
        Get
            ' Returns the number as text exactly as stored. Spaces or dashes in it are not
            ' removed.
            Return Me.m_DesignatedPartnerSIN
        End Get
        Set(ByVal value As System.String)
            ' Any string is accepted, including one of the wrong length. Checking a SIN's digits
            ' would have to happen elsewhere.
            Me.m_DesignatedPartnerSIN = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and becomes an empty string after a reset.
    ''' </summary>
    Private m_DesignatedPartnerSIN As System.String
    ''' <summary>
    ''' Independent of _ContactNameToPrint. Changing these name parts does not rebuild that field.
    ''' </summary>
    Public Property _ContactFirstName() As System.String
        Get
            ' Returns the first name alone. Nothing here combines it with _ContactSurname.
            Return Me.m_ContactFirstName
        End Get
        Set(ByVal value As System.String)
            ' Changing this value does not update _ContactNameToPrint, so a printed name can
            ' differ from the current name parts.
            Me.m_ContactFirstName = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_ContactFirstName As System.String
    ''' <summary>
    ''' The surname part of the contact name, stored and reset independently of _ContactFirstName.
    ''' </summary>
    Public Property _ContactSurname() As System.String
        Get
            Return Me.m_ContactSurname
        End Get
        Set(ByVal value As System.String)
            Me.m_ContactSurname = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and InitFields sets it to an empty string.
    ''' </summary>
    Private m_ContactSurname As System.String
    ''' <summary>
    ''' The number and _ContactPhoneAreaCode are stored apart. Nothing here joins them or checks
    ''' their length.
    ''' </summary>
    Public Property _ContactPhone() As System.String
        Get
            ' Returns the local number only. The area code is read from _ContactPhoneAreaCode.
            Return Me.m_ContactPhone
        End Get
        Set(ByVal value As System.String)
            ' Any text is stored, including digits mixed with spaces or dashes.
            Me.m_ContactPhone = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after a reset.
    ''' </summary>
    Private m_ContactPhone As System.String
    ''' <summary>
    ''' Area code held as its own string, so leading zeros are kept and the length is not checked.
    ''' </summary>
    Public Property _ContactPhoneAreaCode() As System.String
        Get
            Return Me.m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As System.String)
            Me.m_ContactPhoneAreaCode = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and becomes an empty string after InitFields.
    ''' </summary>
    Private m_ContactPhoneAreaCode As System.String
    ''' <summary>
    ''' The _Partners* flags are independent Booleans, so any combination, including all False or
    ''' all True, can be stored.
    ''' </summary>
    Public Property _PartnersInd() As System.Boolean
        Get
            ' Returns this one flag. The other three _Partners* flags are read separately.
            Return Me.m_PartnersInd
        End Get
        Set(ByVal value As System.Boolean)
            ' Only this flag is written, so setting True does not clear _PartnersTrust,
            ' _PartnersCorp or _PartnersPartner.
            Me.m_PartnersInd = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_PartnersInd As System.Boolean
    ''' <summary>
    ''' The trust flag of the _Partners* group, stored and reset on its own.
    ''' </summary>
    Public Property _PartnersTrust() As System.Boolean
        Get
            Return Me.m_PartnersTrust
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PartnersTrust = value
        End Set
    End Property

    Private m_PartnersTrust As System.Boolean
    ''' <summary>
    ''' The corporation flag of the _Partners* group. False by default and after a reset.
    ''' </summary>
    Public Property _PartnersCorp() As System.Boolean
        Get
            Return Me.m_PartnersCorp
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PartnersCorp = value
        End Set
    End Property

    Private m_PartnersCorp As System.Boolean
    ''' <summary>
    ''' The fourth _Partners* flag, which has no counterpart in the _EndMembers* group.
    ''' </summary>
    Public Property _PartnersPartner() As System.Boolean
        Get
            Return Me.m_PartnersPartner
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PartnersPartner = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_PartnersPartner As System.Boolean
    ''' <summary>
    ''' The _EndMembers* flags have Ind, Trust and Corp but no Partner flag, unlike the _Partners*
    ''' group above. Code that handles the two groups alike must allow for the missing flag.
    ''' </summary>
    Public Property _EndMembersInd() As System.Boolean
        Get
            ' Returns only this flag. The three _EndMembers* flags are read one by one.
            Return Me.m_EndMembersInd
        End Get
        Set(ByVal value As System.Boolean)
            ' Writing this flag does not change the matching _PartnersInd flag.
            Me.m_EndMembersInd = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_EndMembersInd As System.Boolean
    ''' <summary>
    ''' Trust flag of the _EndMembers* group, independent of _PartnersTrust.
    ''' </summary>
    Public Property _EndMembersTrust() As System.Boolean
        Get
            Return Me.m_EndMembersTrust
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_EndMembersTrust = value
        End Set
    End Property

    Private m_EndMembersTrust As System.Boolean
    ''' <summary>
    ''' Corporation flag of the _EndMembers* group, the last of its three flags.
    ''' </summary>
    Public Property _EndMembersCorp() As System.Boolean
        Get
            Return Me.m_EndMembersCorp
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_EndMembersCorp = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_EndMembersCorp As System.Boolean
    ''' <summary>
    ''' Free-text description, reset to an empty string. It is not linked to _PBNAICSCode.
    ''' </summary>
    Public Property _PBDescription() As System.String
        Get
            Return Me.m_PBDescription
        End Get
        Set(ByVal value As System.String)
            Me.m_PBDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_PBDescription As System.String
    ''' <summary>
    ''' Kept as text, so a code with leading zeros is preserved. No check against the NAICS code
    ''' list happens here.
    ''' </summary>
    Public Property _PBNAICSCode() As System.String
        Get
            ' Returns the code as text. Numeric comparisons need an explicit conversion, and
            ' "0123" and "123" are different strings.
            Return Me.m_PBNAICSCode
        End Get
        Set(ByVal value As System.String)
            ' Any string is accepted, including one with letters or the wrong number of digits.
            Me.m_PBNAICSCode = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and becomes an empty string after a reset.
    ''' </summary>
    Private m_PBNAICSCode As System.String
    ''' <summary>
    ''' Separate from _IsFinalReturn. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _IsFinalReturnNo() As System.Boolean
        Get
            ' Returns the "no" half only. _IsFinalReturn must also be read to know which answer is
            ' recorded.
            Return Me.m_IsFinalReturnNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsFinalReturnNo = value
        End Set
    End Property

    Private m_IsFinalReturnNo As System.Boolean
    ''' <summary>
    ''' The "yes" half of the final-return pair. Setting it does not clear _IsFinalReturnNo.
    ''' </summary>
    Public Property _IsFinalReturn() As System.Boolean
        Get
            Return Me.m_IsFinalReturn
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsFinalReturn = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_IsFinalReturn As System.Boolean
    ''' <summary>
    ''' Separate from _IsInactive. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _IsInactiveNo() As System.Boolean
        Get
            ' Returns the "no" half only. A True here does not force _IsInactive to False.
            Return Me.m_IsInactiveNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsInactiveNo = value
        End Set
    End Property

    Private m_IsInactiveNo As System.Boolean
    ''' <summary>
    ''' The "yes" half of the inactive pair, stored apart from _IsInactiveNo.
    ''' </summary>
    Public Property _IsInactive() As System.Boolean
        Get
            Return Me.m_IsInactive
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsInactive = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_IsInactive As System.Boolean
    ''' <summary>
    ''' _English and _French are two independent flags. Both False and both True can each be stored,
    ''' because nothing here picks one language.
    ''' </summary>
    Public Property _English() As System.Boolean
        Get
            ' Returns this flag alone. A caller choosing a language must read _French as well and
            ' decide what both-True or both-False means.
            Return Me.m_English
        End Get
        Set(ByVal value As System.Boolean)
            ' Writing True here does not clear _French.
            Me.m_English = value
        End Set
    End Property

    Private m_English As System.Boolean
    ''' <summary>
    ''' The French flag, independent of _English, and False after a reset.
    ''' </summary>
    Public Property _French() As System.Boolean
        Get
            Return Me.m_French
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_French = value
        End Set
    End Property

    ''' <summary>
    ''' False by default and after a reset.
    ''' </summary>
    Private m_French As System.Boolean
    ''' <summary>
    ''' The _Limited* amounts are independent Decimals. None of them is derived from the Net* income
    ''' fields or from each other here.
    ''' </summary>
    Public Property _LimitedFarming() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset. Negative figures pass through
            ' unchanged.
            Return Me.m_LimitedFarming
        End Get
        Set(ByVal value As System.Decimal)
            ' The Decimal keeps its scale, so 250.5 and 250.50 compare equal but print
            ' differently.
            Me.m_LimitedFarming = value
        End Set
    End Property

    Private m_LimitedFarming As System.Decimal
    ''' <summary>
    ''' A separate limited-partner amount beside _LimitedFarming. Neither includes the other.
    ''' </summary>
    Public Property _LimitedCAIS() As System.Decimal
        Get
            Return Me.m_LimitedCAIS
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedCAIS = value
        End Set
    End Property

    Private m_LimitedCAIS As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0 with the other _Limited* amounts.
    ''' </summary>
    Public Property _LimitedFishing() As System.Decimal
        Get
            Return Me.m_LimitedFishing
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedFishing = value
        End Set
    End Property

    Private m_LimitedFishing As System.Decimal
    ''' <summary>
    ''' Independent Decimal. It is not copied from _NetBusiness.
    ''' </summary>
    Public Property _LimitedBusiness() As System.Decimal
        Get
            Return Me.m_LimitedBusiness
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedBusiness = value
        End Set
    End Property

    Private m_LimitedBusiness As System.Decimal
    ''' <summary>
    ''' This at-risk amount is one of several at-risk Decimals. It is not computed from
    ''' _LimitedRecourseAmounts or the adjustments.
    ''' </summary>
    Public Property _LimitedAtRisk() As System.Decimal
        Get
            Return Me.m_LimitedAtRisk
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedAtRisk = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, the Decimal default, and InitFields writes 0 again.
    ''' </summary>
    Private m_LimitedAtRisk As System.Decimal
    ''' <summary>
    ''' Not linked to _AdjustedAtRiskAmt or _AtRiskAdjustments. Three separate at-risk Decimals
    ''' exist, and none is computed from the others in this class.
    ''' </summary>
    Public Property _LimitedAdjustedAtRisk() As System.Decimal
        Get
            ' Returns the stored value, not a figure worked out from _LimitedAtRisk minus any
            ' adjustment.
            Return Me.m_LimitedAdjustedAtRisk
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedAdjustedAtRisk = value
        End Set
    End Property

    Private m_LimitedAdjustedAtRisk As System.Decimal
    ''' <summary>
    ''' Not copied from _NetRental. The two can hold different figures.
    ''' </summary>
    Public Property _LimitedRental() As System.Decimal
        Get
            Return Me.m_LimitedRental
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedRental = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, and resets to 0.
    ''' </summary>
    Private m_LimitedRental As System.Decimal
    ''' <summary>
    ''' _LossCarryFwd and _PrevLossCarryFwd are both stored as set. No amount is rolled from one to
    ''' the other here.
    ''' </summary>
    Public Property _LossCarryFwd() As System.Decimal
        Get
            ' Returns this year's stored figure only. No balance is carried over from
            ' _PrevLossCarryFwd.
            Return Me.m_LossCarryFwd
        End Get
        Set(ByVal value As System.Decimal)
            ' A negative value is stored as given. No sign convention is enforced between loss
            ' fields.
            Me.m_LossCarryFwd = value
        End Set
    End Property

    Private m_LossCarryFwd As System.Decimal
    ''' <summary>
    ''' The prior amount, held separately. Moving it into _LossCarryFwd or the reverse is left to
    ''' the caller.
    ''' </summary>
    Public Property _PrevLossCarryFwd() As System.Decimal
        Get
            Return Me.m_PrevLossCarryFwd
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_PrevLossCarryFwd = value
        End Set
    End Property

    Private m_PrevLossCarryFwd As System.Decimal
    ''' <summary>
    ''' Independent Decimal, not subtracted from any capital field here.
    ''' </summary>
    Public Property _ReturnOfCapital() As System.Decimal
        Get
            Return Me.m_ReturnOfCapital
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ReturnOfCapital = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, and resets to 0.
    ''' </summary>
    Private m_ReturnOfCapital As System.Decimal
    ''' <summary>
    ''' The Decimal amount and the string _NetBusinessX are stored apart. Nothing here keeps them in
    ''' step, and a reset sets the amount to 0 and the text to an empty string.
    ''' </summary>
    Public Property _NetBusiness() As System.Decimal
        Get
            ' Returns the Decimal only. The text in _NetBusinessX is not parsed to produce it.
            Return Me.m_NetBusiness
        End Get
        Set(ByVal value As System.Decimal)
            ' Assigning here leaves _NetBusinessX untouched. For example, 1000 here and "500"
            ' there can both be stored at once.
            Me.m_NetBusiness = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, and InitFields writes 0 again.
    ''' </summary>
    Private m_NetBusiness As System.Decimal
    ''' <summary>
    ''' The text partner of _NetBusiness. Its content is not parsed or checked.
    ''' </summary>
    Public Property _NetBusinessX() As System.String
        Get
            ' Returns Nothing before any reset, and an empty string right after one.
            Return Me.m_NetBusinessX
        End Get
        Set(ByVal value As System.String)
            ' The text is stored as given, and the Decimal partner is not updated from it.
            Me.m_NetBusinessX = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_NetBusinessX As System.String
    ''' <summary>
    ''' Paired with the string _NetProfessionalX in the same way as _NetBusiness with _NetBusinessX.
    ''' Neither one updates the other.
    ''' </summary>
    Public Property _NetProfessional() As System.Decimal
        Get
            ' Returns the Decimal alone, without reading _NetProfessionalX.
            Return Me.m_NetProfessional
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_NetProfessional = value
        End Set
    End Property

    Private m_NetProfessional As System.Decimal
    ''' <summary>
    ''' The text partner of _NetProfessional. It resets to an empty string while the amount resets
    ''' to 0.
    ''' </summary>
    Public Property _NetProfessionalX() As System.String
        Get
            Return Me.m_NetProfessionalX
        End Get
        Set(ByVal value As System.String)
            Me.m_NetProfessionalX = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until assigned, and an empty string after a reset.
    ''' </summary>
    Private m_NetProfessionalX As System.String
    ''' <summary>
    ''' Paired with the string _NetFarmingX. Neither one updates the other.
    ''' </summary>
    Public Property _NetFarming() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset.
            Return Me.m_NetFarming
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_NetFarming = value
        End Set
    End Property

    Private m_NetFarming As System.Decimal
    ''' <summary>
    ''' Text partner of _NetFarming, never parsed into that amount.
    ''' </summary>
    Public Property _NetFarmingX() As System.String
        Get
            Return Me.m_NetFarmingX
        End Get
        Set(ByVal value As System.String)
            Me.m_NetFarmingX = value
        End Set
    End Property

    Private m_NetFarmingX As System.String
    ''' <summary>
    ''' Paired with the string _NetFishingX. Neither one updates the other.
    ''' </summary>
    Public Property _NetFishing() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset.
            Return Me.m_NetFishing
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_NetFishing = value
        End Set
    End Property

    Private m_NetFishing As System.Decimal
    ''' <summary>
    ''' Text partner of _NetFishing, stored independently.
    ''' </summary>
    Public Property _NetFishingX() As System.String
        Get
            Return Me.m_NetFishingX
        End Get
        Set(ByVal value As System.String)
            Me.m_NetFishingX = value
        End Set
    End Property

    Private m_NetFishingX As System.String
    ''' <summary>
    ''' Paired with the string _NetOtherX. Neither one updates the other.
    ''' </summary>
    Public Property _NetOther() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset.
            Return Me.m_NetOther
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_NetOther = value
        End Set
    End Property

    Private m_NetOther As System.Decimal
    ''' <summary>
    ''' Text partner of _NetOther, stored and reset on its own.
    ''' </summary>
    Public Property _NetOtherX() As System.String
        Get
            Return Me.m_NetOtherX
        End Get
        Set(ByVal value As System.String)
            Me.m_NetOtherX = value
        End Set
    End Property

    Private m_NetOtherX As System.String
    ''' <summary>
    ''' Stored, not summed. Changing any Net* amount leaves this value unchanged.
    ''' </summary>
    Public Property _GrossTotalIncome() As System.Decimal
        Get
            ' Returns the stored total. For example, _NetBusiness 100 and _NetRental 50 still
            ' leave this at whatever was last assigned, not 150.
            Return Me.m_GrossTotalIncome
        End Get
        Set(ByVal value As System.Decimal)
            ' Accepts any Decimal, including a value smaller than the sum of the Net* amounts.
            Me.m_GrossTotalIncome = value
        End Set
    End Property

    Private m_GrossTotalIncome As System.Decimal
    ''' <summary>
    ''' Paired with the string _NetRentalX. Neither one updates the other.
    ''' </summary>
    Public Property _NetRental() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset.
            Return Me.m_NetRental
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_NetRental = value
        End Set
    End Property

    Private m_NetRental As System.Decimal
    ''' <summary>
    ''' Text partner of _NetRental, with no parsing or checking.
    ''' </summary>
    Public Property _NetRentalX() As System.String
        Get
            Return Me.m_NetRentalX
        End Get
        Set(ByVal value As System.String)
            Me.m_NetRentalX = value
        End Set
    End Property

    Private m_NetRentalX As System.String
    ''' <summary>
    ''' _Dividends, _Taxable and _Credit are three independent Decimals. No taxable amount or credit
    ''' is worked out from the dividend here.
    ''' </summary>
    Public Property _Dividends() As System.Decimal
        Get
            ' Returns the stored dividend amount, 0 after a reset.
            Return Me.m_Dividends
        End Get
        Set(ByVal value As System.Decimal)
            ' Changing this amount leaves _Taxable and _Credit as they were.
            Me.m_Dividends = value
        End Set
    End Property

    Private m_Dividends As System.Decimal
    ''' <summary>
    ''' An independent Decimal. It is not a multiple of _Dividends worked out here.
    ''' </summary>
    Public Property _Taxable() As System.Decimal
        Get
            Return Me.m_Taxable
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Taxable = value
        End Set
    End Property

    Private m_Taxable As System.Decimal
    ''' <summary>
    ''' An independent Decimal. It is not derived from _Taxable in this class.
    ''' </summary>
    Public Property _Credit() As System.Decimal
        Get
            Return Me.m_Credit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Credit = value
        End Set
    End Property

    Private m_Credit As System.Decimal
    ''' <summary>
    ''' The _E set (_Dividends_E, _Taxable_E, _Credit_E) is held apart from the unsuffixed set. A
    ''' reset zeroes both sets, but setting one set never touches the other.
    ''' </summary>
    Public Property _Dividends_E() As System.Decimal
        Get
            ' Returns the _E dividend amount, separate from _Dividends.
            Return Me.m_Dividends_E
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Dividends_E = value
        End Set
    End Property

    Private m_Dividends_E As System.Decimal
    ''' <summary>
    ''' An independent Decimal in the _E set, not computed from _Dividends_E.
    ''' </summary>
    Public Property _Taxable_E() As System.Decimal
        Get
            Return Me.m_Taxable_E
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Taxable_E = value
        End Set
    End Property

    Private m_Taxable_E As System.Decimal
    ''' <summary>
    ''' An independent Decimal in the _E set, reset to 0 with the rest.
    ''' </summary>
    Public Property _Credit_E() As System.Decimal
        Get
            Return Me.m_Credit_E
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Credit_E = value
        End Set
    End Property

    Private m_Credit_E As System.Decimal
    ''' <summary>
    ''' Interest amount stored as given, 0 after a reset.
    ''' </summary>
    Public Property _Interest() As System.Decimal
        Get
            Return Me.m_Interest
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Interest = value
        End Set
    End Property

    Private m_Interest As System.Decimal
    ''' <summary>
    ''' Paired with the string _FrnDividendsX. Neither one updates the other.
    ''' </summary>
    Public Property _FrnDividends() As System.Decimal
        Get
            ' Returns the Decimal only. _FrnDividendsX is not read.
            Return Me.m_FrnDividends
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_FrnDividends = value
        End Set
    End Property

    Private m_FrnDividends As System.Decimal
    ''' <summary>
    ''' Text partner of _FrnDividends. It becomes an empty string after a reset while the amount
    ''' becomes 0.
    ''' </summary>
    Public Property _FrnDividendsX() As System.String
        Get
            Return Me.m_FrnDividendsX
        End Get
        Set(ByVal value As System.String)
            Me.m_FrnDividendsX = value
        End Set
    End Property

    Private m_FrnDividendsX As System.String
    ''' <summary>
    ''' Independent Decimal. A loss can be entered as positive or negative, since no sign is
    ''' enforced.
    ''' </summary>
    Public Property _BusInvestLoss() As System.Decimal
        Get
            Return Me.m_BusInvestLoss
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_BusInvestLoss = value
        End Set
    End Property

    Private m_BusInvestLoss As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0.
    ''' </summary>
    Public Property _CarryingCharges() As System.Decimal
        Get
            Return Me.m_CarryingCharges
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CarryingCharges = value
        End Set
    End Property

    Private m_CarryingCharges As System.Decimal
    ''' <summary>
    ''' _CapGains and _CapGainsRes are separate Decimals, and neither is derived from the other.
    ''' </summary>
    Public Property _CapGains() As System.Decimal
        Get
            ' Returns the stored gain. _CapGainsRes has no effect on it.
            Return Me.m_CapGains
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CapGains = value
        End Set
    End Property

    Private m_CapGains As System.Decimal
    ''' <summary>
    ''' Separate Decimal, reset to 0 along with _CapGains.
    ''' </summary>
    Public Property _CapGainsRes() As System.Decimal
        Get
            Return Me.m_CapGainsRes
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CapGainsRes = value
        End Set
    End Property

    Private m_CapGainsRes As System.Decimal
    ''' <summary>
    ''' Stored figure only. No allowance is calculated here.
    ''' </summary>
    Public Property _CCA() As System.Decimal
        Get
            Return Me.m_CCA
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CCA = value
        End Set
    End Property

    Private m_CCA As System.Decimal
    ''' <summary>
    ''' The CEE and CDE amounts (renounced, assistance, interest-free portion) are each stored on
    ''' their own. No netting happens here.
    ''' </summary>
    Public Property _RenouncedCEE() As System.Decimal
        Get
            ' Independent Decimal, not reduced by _AssistanceCEE.
            Return Me.m_RenouncedCEE
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_RenouncedCEE = value
        End Set
    End Property

    Private m_RenouncedCEE As System.Decimal
    ''' <summary>
    ''' Independent Decimal, not reduced by _AssistanceCDE.
    ''' </summary>
    Public Property _RenouncedCDE() As System.Decimal
        Get
            Return Me.m_RenouncedCDE
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_RenouncedCDE = value
        End Set
    End Property

    Private m_RenouncedCDE As System.Decimal
    ''' <summary>
    ''' Stored assistance amount, with no effect on _RenouncedCEE.
    ''' </summary>
    Public Property _AssistanceCEE() As System.Decimal
        Get
            Return Me.m_AssistanceCEE
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AssistanceCEE = value
        End Set
    End Property

    Private m_AssistanceCEE As System.Decimal
    ''' <summary>
    ''' Stored assistance amount, with no effect on _RenouncedCDE.
    ''' </summary>
    Public Property _AssistanceCDE() As System.Decimal
        Get
            Return Me.m_AssistanceCDE
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AssistanceCDE = value
        End Set
    End Property

    Private m_AssistanceCDE As System.Decimal
    ''' <summary>
    ''' Independent Decimal. Unlike the ITC set, there is no matching CDE portion field here.
    ''' </summary>
    Public Property _PortionIntFreeCEE() As System.Decimal
        Get
            Return Me.m_PortionIntFreeCEE
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_PortionIntFreeCEE = value
        End Set
    End Property

    Private m_PortionIntFreeCEE As System.Decimal
    ''' <summary>
    ''' _ExpensesITC, _PortionIntFreeITC and _TotalITC are not linked. Changing one leaves the
    ''' others as they were.
    ''' </summary>
    Public Property _ExpensesITC() As System.Decimal
        Get
            ' Returns the stored expense amount. _TotalITC is not updated from it.
            Return Me.m_ExpensesITC
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ExpensesITC = value
        End Set
    End Property

    Private m_ExpensesITC As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0.
    ''' </summary>
    Public Property _PortionIntFreeITC() As System.Decimal
        Get
            Return Me.m_PortionIntFreeITC
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_PortionIntFreeITC = value
        End Set
    End Property

    Private m_PortionIntFreeITC As System.Decimal
    ''' <summary>
    ''' The provincial _Expenses*taxCredit amounts are independent and are not summed anywhere in
    ''' this class.
    ''' </summary>
    Public Property _ExpensesBCtaxCredit() As System.Decimal
        Get
            ' Returns the stored amount. The other provinces' amounts are not consulted.
            Return Me.m_ExpensesBCtaxCredit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ExpensesBCtaxCredit = value
        End Set
    End Property

    Private m_ExpensesBCtaxCredit As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0 with the other provincial amounts.
    ''' </summary>
    Public Property _ExpensesSKtaxCredit() As System.Decimal
        Get
            Return Me.m_ExpensesSKtaxCredit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ExpensesSKtaxCredit = value
        End Set
    End Property

    Private m_ExpensesSKtaxCredit As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0 with the other provincial amounts.
    ''' </summary>
    Public Property _ExpensesMBtaxCredit() As System.Decimal
        Get
            Return Me.m_ExpensesMBtaxCredit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ExpensesMBtaxCredit = value
        End Set
    End Property

    Private m_ExpensesMBtaxCredit As System.Decimal
    ''' <summary>
    ''' Independent Decimal. Only four provincial amounts exist in this class.
    ''' </summary>
    Public Property _ExpensesONtaxCredit() As System.Decimal
        Get
            Return Me.m_ExpensesONtaxCredit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_ExpensesONtaxCredit = value
        End Set
    End Property

    Private m_ExpensesONtaxCredit As System.Decimal
    ''' <summary>
    ''' _UnitsAcquired, _CostPerUnit and _TotalCostOfUnits are set one by one. For example, 100
    ''' units at 12.50 leaves _TotalCostOfUnits at whatever was last assigned; it does not become
    ''' 1250 by itself.
    ''' </summary>
    Public Property _UnitsAcquired() As System.Decimal
        Get
            ' A Decimal unit count, unlike _UnitsOwned, which is a Double. Assigning _UnitsOwned
            ' to a Decimal needs CDec under Option Strict On, while the reverse converts
            ' implicitly and can drop digits beyond about 15 significant figures.
            Return Me.m_UnitsAcquired
        End Get
        Set(ByVal value As System.Decimal)
            ' Fractional counts such as 0.5 are stored exactly, because the type is Decimal.
            Me.m_UnitsAcquired = value
        End Set
    End Property

    Private m_UnitsAcquired As System.Decimal
    ''' <summary>
    ''' The per-unit cost, stored as given. A caller multiplying 100 by 12.50 gets 1250.00, with the
    ''' scale of the cost kept.
    ''' </summary>
    Public Property _CostPerUnit() As System.Decimal
        Get
            Return Me.m_CostPerUnit
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CostPerUnit = value
        End Set
    End Property

    Private m_CostPerUnit As System.Decimal
    ''' <summary>
    ''' Returns the stored total, not _UnitsAcquired times _CostPerUnit.
    ''' </summary>
    Public Property _TotalCostOfUnits() As System.Decimal
        Get
            Return Me.m_TotalCostOfUnits
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_TotalCostOfUnits = value
        End Set
    End Property

    Private m_TotalCostOfUnits As System.Decimal
    ''' <summary>
    ''' _LimitedRecourseAmounts, _AtRiskAdjustments and _OtherIndirectReductions are independent
    ''' Decimals with no computed relation here.
    ''' </summary>
    Public Property _LimitedRecourseAmounts() As System.Decimal
        Get
            ' Independent Decimal, not subtracted from any at-risk amount here.
            Return Me.m_LimitedRecourseAmounts
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_LimitedRecourseAmounts = value
        End Set
    End Property

    Private m_LimitedRecourseAmounts As System.Decimal
    ''' <summary>
    ''' Independent Decimal. It does not change _AdjustedAtRiskAmt or _LimitedAdjustedAtRisk.
    ''' </summary>
    Public Property _AtRiskAdjustments() As System.Decimal
        Get
            Return Me.m_AtRiskAdjustments
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AtRiskAdjustments = value
        End Set
    End Property

    Private m_AtRiskAdjustments As System.Decimal
    ''' <summary>
    ''' Independent Decimal, reset to 0.
    ''' </summary>
    Public Property _OtherIndirectReductions() As System.Decimal
        Get
            Return Me.m_OtherIndirectReductions
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_OtherIndirectReductions = value
        End Set
    End Property

    Private m_OtherIndirectReductions As System.Decimal
    ''' <summary>
    ''' Separate from _PubliclyTraded. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _PubliclyTradedNo() As System.Boolean
        Get
            ' Returns the "no" half only. _PubliclyTraded is read separately.
            Return Me.m_PubliclyTradedNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PubliclyTradedNo = value
        End Set
    End Property

    Private m_PubliclyTradedNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, which does not clear _PubliclyTradedNo when set.
    ''' </summary>
    Public Property _PubliclyTraded() As System.Boolean
        Get
            Return Me.m_PubliclyTraded
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PubliclyTraded = value
        End Set
    End Property

    Private m_PubliclyTraded As System.Boolean
    ''' <summary>
    ''' In this pair the "yes" flag is declared before _JurisdictionsNo, which reverses the order of
    ''' the other pairs. They are still two separate Booleans that are not kept exclusive.
    ''' </summary>
    Public Property _Jurisdictions() As System.Boolean
        Get
            ' Returns the "yes" half. _JurisdictionsNo is independent, and the _Jur* strings are
            ' not checked against this flag.
            Return Me.m_Jurisdictions
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_Jurisdictions = value
        End Set
    End Property

    Private m_Jurisdictions As System.Boolean
    ''' <summary>
    ''' The "no" half. Setting it True leaves any _Jur* text in place.
    ''' </summary>
    Public Property _JurisdictionsNo() As System.Boolean
        Get
            Return Me.m_JurisdictionsNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_JurisdictionsNo = value
        End Set
    End Property

    Private m_JurisdictionsNo As System.Boolean
    ''' <summary>
    ''' _Jur01 through _Jur19 are nineteen separate strings, not an array. Adding a twentieth means
    ''' a new property, a new field and a new InitFields line, and loops over them must be written
    ''' out by name.
    ''' </summary>
    Public Property _Jur01() As System.String
        Get
            ' Returns Nothing before a reset and an empty string after one. The nineteen slots are
            ' not kept packed, so _Jur02 can be filled while _Jur01 is empty.
            Return Me.m_Jur01
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur01 = value
        End Set
    End Property

    Private m_Jur01 As System.String
    ''' <summary>
    ''' Second of nineteen jurisdiction strings, each a separate property. The same pattern runs
    ''' through _Jur19.
    ''' </summary>
    Public Property _Jur02() As System.String
        Get
            Return Me.m_Jur02
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur02 = value
        End Set
    End Property

    Private m_Jur02 As System.String
    Public Property _Jur03() As System.String
        Get
            Return Me.m_Jur03
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur03 = value
        End Set
    End Property

    Private m_Jur03 As System.String
    Public Property _Jur04() As System.String
        Get
            Return Me.m_Jur04
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur04 = value
        End Set
    End Property

    Private m_Jur04 As System.String
    Public Property _Jur05() As System.String
        Get
            Return Me.m_Jur05
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur05 = value
        End Set
    End Property

    Private m_Jur05 As System.String
    Public Property _Jur06() As System.String
        Get
            Return Me.m_Jur06
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur06 = value
        End Set
    End Property

    Private m_Jur06 As System.String
    Public Property _Jur07() As System.String
        Get
            Return Me.m_Jur07
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur07 = value
        End Set
    End Property

    Private m_Jur07 As System.String
    Public Property _Jur08() As System.String
        Get
            Return Me.m_Jur08
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur08 = value
        End Set
    End Property

    Private m_Jur08 As System.String
    Public Property _Jur09() As System.String
        Get
            Return Me.m_Jur09
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur09 = value
        End Set
    End Property

    Private m_Jur09 As System.String
    Public Property _Jur10() As System.String
        Get
            Return Me.m_Jur10
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur10 = value
        End Set
    End Property

    Private m_Jur10 As System.String
    Public Property _Jur11() As System.String
        Get
            Return Me.m_Jur11
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur11 = value
        End Set
    End Property

    Private m_Jur11 As System.String
    Public Property _Jur12() As System.String
        Get
            Return Me.m_Jur12
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur12 = value
        End Set
    End Property

    Private m_Jur12 As System.String
    Public Property _Jur13() As System.String
        Get
            Return Me.m_Jur13
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur13 = value
        End Set
    End Property

    Private m_Jur13 As System.String
    Public Property _Jur14() As System.String
        Get
            Return Me.m_Jur14
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur14 = value
        End Set
    End Property

    Private m_Jur14 As System.String
    Public Property _Jur15() As System.String
        Get
            Return Me.m_Jur15
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur15 = value
        End Set
    End Property

    Private m_Jur15 As System.String
    Public Property _Jur16() As System.String
        Get
            Return Me.m_Jur16
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur16 = value
        End Set
    End Property

    Private m_Jur16 As System.String
    Public Property _Jur17() As System.String
        Get
            Return Me.m_Jur17
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur17 = value
        End Set
    End Property

    Private m_Jur17 As System.String
    Public Property _Jur18() As System.String
        Get
            Return Me.m_Jur18
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur18 = value
        End Set
    End Property

    Private m_Jur18 As System.String
    Public Property _Jur19() As System.String
        Get
            Return Me.m_Jur19
        End Get
        Set(ByVal value As System.String)
            Me.m_Jur19 = value
        End Set
    End Property

    ''' <summary>
    ''' The last jurisdiction field. Nothing until assigned, and an empty string after InitFields.
    ''' </summary>
    Private m_Jur19 As System.String
    ''' <summary>
    ''' Separate from _IsMember. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _IsMemberNo() As System.Boolean
        Get
            ' Returns the "no" half only. _IsMember must also be read.
            Return Me.m_IsMemberNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsMemberNo = value
        End Set
    End Property

    Private m_IsMemberNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, which does not clear _IsMemberNo.
    ''' </summary>
    Public Property _IsMember() As System.Boolean
        Get
            Return Me.m_IsMember
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsMember = value
        End Set
    End Property

    Private m_IsMember As System.Boolean
    ''' <summary>
    ''' The Other* address group has only address, city, prov and postal. It has no country, zip or
    ''' state fields, unlike the Last*, GenPartner* and Books* groups.
    ''' </summary>
    Public Property _OtherName() As System.String
        Get
            ' First name field of the Other* group. It is not linked to _GenPartnerName.
            Return Me.m_OtherName
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherName = value
        End Set
    End Property

    Private m_OtherName As System.String
    ''' <summary>
    ''' Second name string for the Other* group, stored and reset independently of _OtherName.
    ''' </summary>
    Public Property _OtherName2() As System.String
        Get
            Return Me.m_OtherName2
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherName2 = value
        End Set
    End Property

    Private m_OtherName2 As System.String
    ''' <summary>
    ''' Identifier text for the other partnership. It is not compared with _PartnershipID or
    ''' _OtherPartnershipRZ.
    ''' </summary>
    Public Property _OtherPartnershipId() As System.String
        Get
            Return Me.m_OtherPartnershipId
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherPartnershipId = value
        End Set
    End Property

    Private m_OtherPartnershipId As System.String
    ''' <summary>
    ''' Address text of the Other* group. Because the group lacks country, zip and state fields,
    ''' only Canadian-style parts can be held.
    ''' </summary>
    Public Property _OtherAddress() As System.String
        Get
            Return Me.m_OtherAddress
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherAddress = value
        End Set
    End Property

    Private m_OtherAddress As System.String
    Public Property _OtherCity() As System.String
        Get
            Return Me.m_OtherCity
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherCity = value
        End Set
    End Property

    Private m_OtherCity As System.String
    Public Property _OtherProv() As System.String
        Get
            Return Me.m_OtherProv
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherProv = value
        End Set
    End Property

    Private m_OtherProv As System.String
    Public Property _OtherPostal() As System.String
        Get
            Return Me.m_OtherPostal
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherPostal = value
        End Set
    End Property

    Private m_OtherPostal As System.String
    ''' <summary>
    ''' Separate from _IsRentalPrincipalResidence. Both False after a reset, and the two are not
    ''' kept exclusive.
    ''' </summary>
    Public Property _IsRentalPrincipalResidenceNo() As System.Boolean
        Get
            ' Returns the "no" half only. _IsRentalPrincipalResidence is read separately.
            Return Me.m_IsRentalPrincipalResidenceNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsRentalPrincipalResidenceNo = value
        End Set
    End Property

    Private m_IsRentalPrincipalResidenceNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, which does not clear the "no" half or _RentalPartnerName.
    ''' </summary>
    Public Property _IsRentalPrincipalResidence() As System.Boolean
        Get
            Return Me.m_IsRentalPrincipalResidence
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsRentalPrincipalResidence = value
        End Set
    End Property

    Private m_IsRentalPrincipalResidence As System.Boolean
    ''' <summary>
    ''' Stored whatever the state of the rental flags, and not cleared when they change.
    ''' </summary>
    Public Property _RentalPartnerName() As System.String
        Get
            ' Returns the stored name, or an empty string after a reset.
            Return Me.m_RentalPartnerName
        End Get
        Set(ByVal value As System.String)
            Me.m_RentalPartnerName = value
        End Set
    End Property

    Private m_RentalPartnerName As System.String
    ''' <summary>
    ''' Separate from _PaidSomeone. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _PaidSomeoneNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_PaidSomeoneNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PaidSomeoneNo = value
        End Set
    End Property

    Private m_PaidSomeoneNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, independent of _PaidSomeoneNo.
    ''' </summary>
    Public Property _PaidSomeone() As System.Boolean
        Get
            Return Me.m_PaidSomeone
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_PaidSomeone = value
        End Set
    End Property

    Private m_PaidSomeone As System.Boolean
    ''' <summary>
    ''' Separate from _CulturalEcoGifts. Both False after a reset, and the two are not kept
    ''' exclusive.
    ''' </summary>
    Public Property _CulturalEcoGiftsNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_CulturalEcoGiftsNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_CulturalEcoGiftsNo = value
        End Set
    End Property

    Private m_CulturalEcoGiftsNo As System.Boolean
    Public Property _CulturalEcoGifts() As System.Boolean
        Get
            Return Me.m_CulturalEcoGifts
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_CulturalEcoGifts = value
        End Set
    End Property

    Private m_CulturalEcoGifts As System.Boolean
    ''' <summary>
    ''' Separate from _AllocateRenounced. Both False after a reset, and the two are not kept
    ''' exclusive.
    ''' </summary>
    Public Property _AllocateRenouncedNo() As System.Boolean
        Get
            ' Returns the "no" half only. _AllocateRenounced is read separately.
            Return Me.m_AllocateRenouncedNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_AllocateRenouncedNo = value
        End Set
    End Property

    Private m_AllocateRenouncedNo As System.Boolean
    Public Property _AllocateRenounced() As System.Boolean
        Get
            Return Me.m_AllocateRenounced
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_AllocateRenounced = value
        End Set
    End Property

    Private m_AllocateRenounced As System.Boolean
    ''' <summary>
    ''' Separate from _ScientificResearch. Both False after a reset, and the two are not kept
    ''' exclusive.
    ''' </summary>
    Public Property _ScientificResearchNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_ScientificResearchNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_ScientificResearchNo = value
        End Set
    End Property

    Private m_ScientificResearchNo As System.Boolean
    Public Property _ScientificResearch() As System.Boolean
        Get
            Return Me.m_ScientificResearch
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_ScientificResearch = value
        End Set
    End Property

    Private m_ScientificResearch As System.Boolean
    ''' <summary>
    ''' Separate from _EarnITC. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _EarnITCNo() As System.Boolean
        Get
            ' Returns the "no" half. A True here leaves _TotalITC at its stored value.
            Return Me.m_EarnITCNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_EarnITCNo = value
        End Set
    End Property

    Private m_EarnITCNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, which does not clear _EarnITCNo.
    ''' </summary>
    Public Property _EarnITC() As System.Boolean
        Get
            Return Me.m_EarnITC
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_EarnITC = value
        End Set
    End Property

    Private m_EarnITC As System.Boolean
    ''' <summary>
    ''' Not tied to _EarnITC. Clearing that flag leaves this total unchanged, and a non-zero total
    ''' can sit beside a False flag.
    ''' </summary>
    Public Property _TotalITC() As System.Decimal
        Get
            ' Returns the stored total. It is not summed from _ExpensesITC or the provincial
            ' amounts.
            Return Me.m_TotalITC
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_TotalITC = value
        End Set
    End Property

    Private m_TotalITC As System.Decimal
    ''' <summary>
    ''' Separate from _ExplorationDevelop. Both False after a reset, and the two are not kept
    ''' exclusive.
    ''' </summary>
    Public Property _ExplorationDevelopNo() As System.Boolean
        Get
            ' Returns the "no" half only. _TotalEDExpenditures is untouched.
            Return Me.m_ExplorationDevelopNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_ExplorationDevelopNo = value
        End Set
    End Property

    Private m_ExplorationDevelopNo As System.Boolean
    Public Property _ExplorationDevelop() As System.Boolean
        Get
            Return Me.m_ExplorationDevelop
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_ExplorationDevelop = value
        End Set
    End Property

    Private m_ExplorationDevelop As System.Boolean
    ''' <summary>
    ''' Not tied to _ExplorationDevelop. The amount stays as set when the flag changes.
    ''' </summary>
    Public Property _TotalEDExpenditures() As System.Decimal
        Get
            ' Returns the stored amount, 0 after a reset.
            Return Me.m_TotalEDExpenditures
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_TotalEDExpenditures = value
        End Set
    End Property

    Private m_TotalEDExpenditures As System.Decimal
    ''' <summary>
    ''' Separate from _AllocateTax. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _AllocateTaxNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_AllocateTaxNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_AllocateTaxNo = value
        End Set
    End Property

    Private m_AllocateTaxNo As System.Boolean
    Public Property _AllocateTax() As System.Boolean
        Get
            Return Me.m_AllocateTax
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_AllocateTax = value
        End Set
    End Property

    Private m_AllocateTax As System.Boolean
    ''' <summary>
    ''' Not tied to _AllocateTax. The amount stays as set when the flag changes.
    ''' </summary>
    Public Property _TotalAllocateTax() As System.Decimal
        Get
            ' Returns the stored amount. It is not zeroed when _AllocateTaxNo is True.
            Return Me.m_TotalAllocateTax
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_TotalAllocateTax = value
        End Set
    End Property

    Private m_TotalAllocateTax As System.Decimal
    ''' <summary>
    ''' Separate from _MakeElections. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _MakeElectionsNo() As System.Boolean
        Get
            ' Returns the "no" half only. _DID_Elections is a separate flag.
            Return Me.m_MakeElectionsNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_MakeElectionsNo = value
        End Set
    End Property

    Private m_MakeElectionsNo As System.Boolean
    Public Property _MakeElections() As System.Boolean
        Get
            Return Me.m_MakeElections
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_MakeElections = value
        End Set
    End Property

    Private m_MakeElections As System.Boolean
    ''' <summary>
    ''' Separate from _IsNonResident. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _IsNonResidentNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_IsNonResidentNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsNonResidentNo = value
        End Set
    End Property

    Private m_IsNonResidentNo As System.Boolean
    Public Property _IsNonResident() As System.Boolean
        Get
            Return Me.m_IsNonResident
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsNonResident = value
        End Set
    End Property

    Private m_IsNonResident As System.Boolean
    ''' <summary>
    ''' Separate from _DidNR4Tax. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _DidNR4TaxNo() As System.Boolean
        Get
            ' Returns the "no" half of the NR4 tax pair.
            Return Me.m_DidNR4TaxNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DidNR4TaxNo = value
        End Set
    End Property

    Private m_DidNR4TaxNo As System.Boolean
    Public Property _DidNR4Tax() As System.Boolean
        Get
            Return Me.m_DidNR4Tax
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DidNR4Tax = value
        End Set
    End Property

    Private m_DidNR4Tax As System.Boolean
    ''' <summary>
    ''' Kept as text whatever the NR4 flags say. It is not cleared when they are set to "no".
    ''' </summary>
    Public Property _NonResAccount() As System.String
        Get
            ' Returns the account text, or an empty string after a reset, whatever the NR4 flags
            ' hold.
            Return Me.m_NonResAccount
        End Get
        Set(ByVal value As System.String)
            Me.m_NonResAccount = value
        End Set
    End Property

    Private m_NonResAccount As System.String
    ''' <summary>
    ''' Separate from _DidNR4, and distinct from the _DidNR4Tax pair above. All four Booleans are
    ''' independent.
    ''' </summary>
    Public Property _DidNR4No() As System.Boolean
        Get
            ' Returns the "no" half of this second NR4 pair.
            Return Me.m_DidNR4No
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DidNR4No = value
        End Set
    End Property

    Private m_DidNR4No As System.Boolean
    Public Property _DidNR4() As System.Boolean
        Get
            Return Me.m_DidNR4
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DidNR4 = value
        End Set
    End Property

    Private m_DidNR4 As System.Boolean
    ''' <summary>
    ''' Separate from _IsForeignProperty. Both False after a reset, and the two are not kept
    ''' exclusive.
    ''' </summary>
    Public Property _IsForeignPropertyNo() As System.Boolean
        Get
            ' Returns the "no" half only. _DID_T1135 is not set from the foreign property flags.
            Return Me.m_IsForeignPropertyNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsForeignPropertyNo = value
        End Set
    End Property

    Private m_IsForeignPropertyNo As System.Boolean
    Public Property _IsForeignProperty() As System.Boolean
        Get
            Return Me.m_IsForeignProperty
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsForeignProperty = value
        End Set
    End Property

    Private m_IsForeignProperty As System.Boolean
    ''' <summary>
    ''' The _DID_* flags are independent Booleans, one per attachment. _DID_T5013ASlips belongs with
    ''' them by name but is declared further down, so a search by position will miss it.
    ''' </summary>
    Public Property _DID_T5013Slips() As System.Boolean
        Get
            ' Returns this flag alone. A non-zero _T5013Slips does not make it True.
            Return Me.m_DID_T5013Slips
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Slips = value
        End Set
    End Property

    Private m_DID_T5013Slips As System.Boolean
    ''' <summary>
    ''' Schedule flags are stored in declaration order, not numeric order (Sch1, Sch50, Sch100,
    ''' Sch125, Sch141, then Sch2). Code that lists them must not assume ascending schedule numbers.
    ''' </summary>
    Public Property _DID_T5013Sch1() As System.Boolean
        Get
            ' First of the schedule flags. Each is read and written on its own.
            Return Me.m_DID_T5013Sch1
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch1 = value
        End Set
    End Property

    Private m_DID_T5013Sch1 As System.Boolean
    Public Property _DID_T5013Sch50() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch50
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch50 = value
        End Set
    End Property

    Private m_DID_T5013Sch50 As System.Boolean
    Public Property _DID_T5013Sch100() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch100
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch100 = value
        End Set
    End Property

    Private m_DID_T5013Sch100 As System.Boolean
    Public Property _DID_T5013Sch125() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch125
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch125 = value
        End Set
    End Property

    Private m_DID_T5013Sch125 As System.Boolean
    Public Property _DID_T5013Sch141() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch141
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch141 = value
        End Set
    End Property

    Private m_DID_T5013Sch141 As System.Boolean
    ''' <summary>
    ''' Declared after Sch141 though its number is lower. InitFields clears it in the same
    ''' declaration order.
    ''' </summary>
    Public Property _DID_T5013Sch2() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch2
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch2 = value
        End Set
    End Property

    Private m_DID_T5013Sch2 As System.Boolean
    ''' <summary>
    ''' Independent schedule flag, False by default and after a reset.
    ''' </summary>
    Public Property _DID_T5013Sch6() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch6
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch6 = value
        End Set
    End Property

    Private m_DID_T5013Sch6 As System.Boolean
    Public Property _DID_T5013Sch8() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch8
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch8 = value
        End Set
    End Property

    Private m_DID_T5013Sch8 As System.Boolean
    Public Property _DID_T5013Sch10() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch10
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch10 = value
        End Set
    End Property

    Private m_DID_T5013Sch10 As System.Boolean
    Public Property _DID_T5013Sch12() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch12
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch12 = value
        End Set
    End Property

    Private m_DID_T5013Sch12 As System.Boolean
    Public Property _DID_T5013Sch19() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch19
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch19 = value
        End Set
    End Property

    Private m_DID_T5013Sch19 As System.Boolean
    Public Property _DID_T5013Sch25() As System.Boolean
        Get
            Return Me.m_DID_T5013Sch25
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013Sch25 = value
        End Set
    End Property

    Private m_DID_T5013Sch25 As System.Boolean
    ''' <summary>
    ''' Notes flag, independent of the schedule flags.
    ''' </summary>
    Public Property _DID_Notes() As System.Boolean
        Get
            Return Me.m_DID_Notes
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_Notes = value
        End Set
    End Property

    Private m_DID_Notes As System.Boolean
    ''' <summary>
    ''' Schedule flag without the T5013 prefix in its name, though it resets with the others.
    ''' </summary>
    Public Property _DID_Sch52() As System.Boolean
        Get
            Return Me.m_DID_Sch52
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_Sch52 = value
        End Set
    End Property

    Private m_DID_Sch52 As System.Boolean
    ''' <summary>
    ''' Independent attachment flag, False after a reset.
    ''' </summary>
    Public Property _DID_T101() As System.Boolean
        Get
            Return Me.m_DID_T101
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T101 = value
        End Set
    End Property

    Private m_DID_T101 As System.Boolean
    ''' <summary>
    ''' Independent flag. It is not linked to the _Penalty amount.
    ''' </summary>
    Public Property _DID_Cheque() As System.Boolean
        Get
            Return Me.m_DID_Cheque
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_Cheque = value
        End Set
    End Property

    Private m_DID_Cheque As System.Boolean
    ''' <summary>
    ''' A Decimal amount placed among the _DID_* Booleans. A reset sets it to 0, not False.
    ''' </summary>
    Public Property _Penalty() As System.Decimal
        Get
            ' Returns the stored Decimal, 0 after a reset. No penalty is computed here.
            Return Me.m_Penalty
        End Get
        Set(ByVal value As System.Decimal)
            ' Any Decimal, including a negative one, is stored as given.
            Me.m_Penalty = value
        End Set
    End Property

    Private m_Penalty As System.Decimal
    ''' <summary>
    ''' Independent attachment flag, False after a reset.
    ''' </summary>
    Public Property _DID_OrigCert() As System.Boolean
        Get
            Return Me.m_DID_OrigCert
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_OrigCert = value
        End Set
    End Property

    Private m_DID_OrigCert As System.Boolean
    ''' <summary>
    ''' Not tied to _EarnITC or _TotalITC.
    ''' </summary>
    Public Property _DID_ITCcalcSched() As System.Boolean
        Get
            Return Me.m_DID_ITCcalcSched
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_ITCcalcSched = value
        End Set
    End Property

    Private m_DID_ITCcalcSched As System.Boolean
    ''' <summary>
    ''' Independent attachment flag, False after a reset.
    ''' </summary>
    Public Property _DID_SlipsTaxDed() As System.Boolean
        Get
            Return Me.m_DID_SlipsTaxDed
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_SlipsTaxDed = value
        End Set
    End Property

    Private m_DID_SlipsTaxDed As System.Boolean
    ''' <summary>
    ''' Not set from _MakeElections, and setting it does not change that flag.
    ''' </summary>
    Public Property _DID_Elections() As System.Boolean
        Get
            Return Me.m_DID_Elections
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_Elections = value
        End Set
    End Property

    Private m_DID_Elections As System.Boolean
    ''' <summary>
    ''' Not set from the foreign property flags.
    ''' </summary>
    Public Property _DID_T1135() As System.Boolean
        Get
            Return Me.m_DID_T1135
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T1135 = value
        End Set
    End Property

    Private m_DID_T1135 As System.Boolean
    ''' <summary>
    ''' Not set from the scientific research flags.
    ''' </summary>
    Public Property _DID_T661() As System.Boolean
        Get
            Return Me.m_DID_T661
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T661 = value
        End Set
    End Property

    Private m_DID_T661 As System.Boolean
    ''' <summary>
    ''' Certifier name text, reset to an empty string. It is not copied from the contact or
    ''' designated partner names.
    ''' </summary>
    Public Property _CertName() As System.String
        Get
            Return Me.m_CertName
        End Get
        Set(ByVal value As System.String)
            Me.m_CertName = value
        End Set
    End Property

    Private m_CertName As System.String
    ''' <summary>
    ''' Position text for the certifier, stored as given.
    ''' </summary>
    Public Property _CertPosn() As System.String
        Get
            Return Me.m_CertPosn
        End Get
        Set(ByVal value As System.String)
            Me.m_CertPosn = value
        End Set
    End Property

    Private m_CertPosn As System.String
    ''' <summary>
    ''' A reset sets this to the same DateSerial default as the year dates, so checks for an empty
    ''' certification date must compare against that value.
    ''' </summary>
    Public Property _CertDate() As System.DateTime
        Get
            ' Returns DateTime.MinValue before InitFields and 1 January 1900 after it, so an unset
            ' date has two forms.
            Return Me.m_CertDate
        End Get
        Set(ByVal value As System.DateTime)
            ' Any DateTime is stored, including dates before _YearEnd.
            Me.m_CertDate = value
        End Set
    End Property

    Private m_CertDate As System.DateTime
    ''' <summary>
    ''' A Double, unlike the Decimal amounts, so fractional unit counts are binary approximations.
    ''' Mixing it with Decimal fields requires an explicit conversion.
    ''' </summary>
    Public Property _UnitsOwned() As System.Double
        Get
            ' Returns the Double as stored. For example, 0.1 comes back as the nearest binary
            ' value, which prints as 0.1 but is not exactly one tenth.
            Return Me.m_UnitsOwned
        End Get
        Set(ByVal value As System.Double)
            ' NaN and infinity are accepted too, since the setter does no checking.
            Me.m_UnitsOwned = value
        End Set
    End Property

    Private m_UnitsOwned As System.Double
    ''' <summary>
    ''' These counts are Int32 values kept apart from the _DID_T5013Slips and _DID_T5013ASlips
    ''' flags. A non-zero count does not set a flag, and the reverse is also true.
    ''' </summary>
    Public Property _T5013Slips() As System.Int32
        Get
            ' Returns the stored count, 0 after a reset. A negative count is returned as given.
            Return Me.m_T5013Slips
        End Get
        Set(ByVal value As System.Int32)
            ' Writing a count does not set _DID_T5013Slips.
            Me.m_T5013Slips = value
        End Set
    End Property

    Private m_T5013Slips As System.Int32
    ''' <summary>
    ''' Returns the stored count of the A slips, 0 after a reset, with no link to _IsT5013A.
    ''' </summary>
    Public Property _T5013ASlips() As System.Int32
        Get
            Return Me.m_T5013ASlips
        End Get
        Set(ByVal value As System.Int32)
            Me.m_T5013ASlips = value
        End Set
    End Property

    Private m_T5013ASlips As System.Int32
    ''' <summary>
    ''' A single string, reset to an empty string. Its format is not parsed or checked here.
    ''' </summary>
    Public Property _GenericBoxesNotAllocated() As System.String
        Get
            ' Returns the single stored string. It is not assembled from the AT_GB_* boxes.
            Return Me.m_GenericBoxesNotAllocated
        End Get
        Set(ByVal value As System.String)
            Me.m_GenericBoxesNotAllocated = value
        End Set
    End Property

    Private m_GenericBoxesNotAllocated As System.String
    ''' <summary>
    ''' Not compared with _TotalIncomeToAllocate or computed from the slips. It holds whatever was
    ''' last assigned.
    ''' </summary>
    Public Property _IncomeAllocated() As System.Decimal
        Get
            ' Returns the last stored figure. Assigning _TotalIncomeToAllocate has no effect on
            ' it.
            Return Me.m_IncomeAllocated
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_IncomeAllocated = value
        End Set
    End Property

    Private m_IncomeAllocated As System.Decimal
    ''' <summary>
    ''' The capital fields (start, contributed, other adjustments, drawings, end) are stored
    ''' separately. _CapitalEnd is not worked out from the others.
    ''' </summary>
    Public Property _CapitalStart() As System.Decimal
        Get
            ' Opening capital, stored as given and reset to 0.
            Return Me.m_CapitalStart
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CapitalStart = value
        End Set
    End Property

    Private m_CapitalStart As System.Decimal
    ''' <summary>
    ''' Contributions, stored independently and not added to _CapitalStart here.
    ''' </summary>
    Public Property _CapitalContributed() As System.Decimal
        Get
            Return Me.m_CapitalContributed
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CapitalContributed = value
        End Set
    End Property

    Private m_CapitalContributed As System.Decimal
    ''' <summary>
    ''' Independent Decimal. Its sign is not enforced.
    ''' </summary>
    Public Property _OtherAdjustments() As System.Decimal
        Get
            Return Me.m_OtherAdjustments
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_OtherAdjustments = value
        End Set
    End Property

    Private m_OtherAdjustments As System.Decimal
    ''' <summary>
    ''' Drawings, stored independently and not subtracted from any capital figure here.
    ''' </summary>
    Public Property _Drawings() As System.Decimal
        Get
            Return Me.m_Drawings
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_Drawings = value
        End Set
    End Property

    Private m_Drawings As System.Decimal
    ''' <summary>
    ''' For example, a start of 1000, contributions of 500 and drawings of 200 do not make this
    ''' 1300. It keeps whatever was last assigned.
    ''' </summary>
    Public Property _CapitalEnd() As System.Decimal
        Get
            ' Returns the stored closing figure, 0 after a reset.
            Return Me.m_CapitalEnd
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_CapitalEnd = value
        End Set
    End Property

    Private m_CapitalEnd As System.Decimal
    ''' <summary>
    ''' A Double, so shares are binary approximations. Ten shares of 0.1 add up to
    ''' 0.9999999999999999, not 1, so comparisons against a whole must allow for rounding.
    ''' </summary>
    Public Property _PartnersShare() As System.Double
        Get
            ' Returns the stored Double, 0.0 after a reset.
            Return Me.m_PartnersShare
        End Get
        Set(ByVal value As System.Double)
            ' Any Double is stored, including values above 1 or 100. The scale of the share is not
            ' checked.
            Me.m_PartnersShare = value
        End Set
    End Property

    Private m_PartnersShare As System.Double
    ''' <summary>
    ''' Code text, reset to an empty string, with no list of allowed values.
    ''' </summary>
    Public Property _PartnershipCode() As System.String
        Get
            Return Me.m_PartnershipCode
        End Get
        Set(ByVal value As System.String)
            Me.m_PartnershipCode = value
        End Set
    End Property

    Private m_PartnershipCode As System.String
    ''' <summary>
    ''' Resets with the other _DID_* flags, although it is declared after the capital fields.
    ''' </summary>
    Public Property _DID_T5013ASlips() As System.Boolean
        Get
            ' Returns this flag alone. A non-zero _T5013ASlips does not make it True.
            Return Me.m_DID_T5013ASlips
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_DID_T5013ASlips = value
        End Set
    End Property

    Private m_DID_T5013ASlips As System.Boolean
    ''' <summary>
    ''' _DesignatedPartnerFirst and _DesignatedPartnerLast are separate from _DesignatedPartnerSIN
    ''' and from the contact name fields. Nothing here copies one to another.
    ''' </summary>
    Public Property _DesignatedPartnerFirst() As System.String
        Get
            ' First name of the designated partner, stored apart from _DesignatedPartnerLast and
            ' reset to an empty string.
            Return Me.m_DesignatedPartnerFirst
        End Get
        Set(ByVal value As System.String)
            Me.m_DesignatedPartnerFirst = value
        End Set
    End Property

    Private m_DesignatedPartnerFirst As System.String
    ''' <summary>
    ''' Surname of the designated partner. It is not copied from _ContactSurname.
    ''' </summary>
    Public Property _DesignatedPartnerLast() As System.String
        Get
            Return Me.m_DesignatedPartnerLast
        End Get
        Set(ByVal value As System.String)
            Me.m_DesignatedPartnerLast = value
        End Set
    End Property

    Private m_DesignatedPartnerLast As System.String
    ''' <summary>
    ''' A string, not a Boolean like _NeedRecalcForS50. A reset sets it to an empty string, and no
    ''' fixed set of values is checked.
    ''' </summary>
    Public Property _RecalcNeeded() As System.String
        Get
            ' Returns the stored text. An empty string after a reset, and no other values are
            ' interpreted here.
            Return Me.m_RecalcNeeded
        End Get
        Set(ByVal value As System.String)
            Me.m_RecalcNeeded = value
        End Set
    End Property

    Private m_RecalcNeeded As System.String
    ''' <summary>
    ''' A third at-risk Decimal, stored as given and reset to 0.
    ''' </summary>
    Public Property _AdjustedAtRiskAmt() As System.Decimal
        Get
            Return Me.m_AdjustedAtRiskAmt
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AdjustedAtRiskAmt = value
        End Set
    End Property

    Private m_AdjustedAtRiskAmt As System.Decimal
    ''' <summary>
    ''' Stored as given and not built from _ContactFirstName and _ContactSurname.
    ''' </summary>
    Public Property _ContactNameToPrint() As System.String
        Get
            ' Returns the stored print name, which can differ from the current first and last
            ' names.
            Return Me.m_ContactNameToPrint
        End Get
        Set(ByVal value As System.String)
            Me.m_ContactNameToPrint = value
        End Set
    End Property

    Private m_ContactNameToPrint As System.String
    ''' <summary>
    ''' A reset sets this to False. It is independent of _RecalcNeeded.
    ''' </summary>
    Public Property _NeedRecalcForS50() As System.Boolean
        Get
            ' Returns the stored flag, False after a reset. _RecalcNeeded is not consulted.
            Return Me.m_NeedRecalcForS50
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_NeedRecalcForS50 = value
        End Set
    End Property

    Private m_NeedRecalcForS50 As System.Boolean
    ''' <summary>
    ''' Text beside _OtherPartnershipId. Neither is derived from the other, and both reset to an
    ''' empty string.
    ''' </summary>
    Public Property _OtherPartnershipRZ() As System.String
        Get
            Return Me.m_OtherPartnershipRZ
        End Get
        Set(ByVal value As System.String)
            Me.m_OtherPartnershipRZ = value
        End Set
    End Property

    Private m_OtherPartnershipRZ As System.String
    ''' <summary>
    ''' Separate from _IsIFRS. Both False after a reset, and the two are not kept exclusive.
    ''' </summary>
    Public Property _IsIFRSNo() As System.Boolean
        Get
            ' Returns the "no" half only.
            Return Me.m_IsIFRSNo
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsIFRSNo = value
        End Set
    End Property

    Private m_IsIFRSNo As System.Boolean
    ''' <summary>
    ''' The "yes" half, which does not clear _IsIFRSNo.
    ''' </summary>
    Public Property _IsIFRS() As System.Boolean
        Get
            Return Me.m_IsIFRS
        End Get
        Set(ByVal value As System.Boolean)
            Me.m_IsIFRS = value
        End Set
    End Property

    Private m_IsIFRS As System.Boolean
    ''' <summary>
    ''' Generic box group A runs A01 to A04. Each box has one Decimal amount and three text fields,
    ''' and each field is a separate property rather than an array element.
    ''' </summary>
    Public Property AT_GB_A01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored box amount, 0 after a reset.
            Return Me.m_AT_GB_A01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            ' Only the amount is written. The box's three text fields keep their values.
            Me.m_AT_GB_A01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_A01_AMOUNT As System.Decimal
    ''' <summary>
    ''' First text of box A01. Nothing until assigned, and an empty string after a reset.
    ''' </summary>
    Public Property AT_GB_A01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_A01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_A01_TEXT1 As System.String
    Public Property AT_GB_A01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_A01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_A01_TEXT2 As System.String
    Public Property AT_GB_A01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_A01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_A01_TEXT3 As System.String
    ''' <summary>
    ''' Box A02 repeats the A01 shape with its own four fields.
    ''' </summary>
    Public Property AT_GB_A02_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_A02_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_A02_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_A02_AMOUNT As System.Decimal
    Public Property AT_GB_A02_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_A02_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A02_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_A02_TEXT1 As System.String
    Public Property AT_GB_A02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_A02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_A02_TEXT2 As System.String
    Public Property AT_GB_A02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_A02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_A02_TEXT3 As System.String
    Public Property AT_GB_A03_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_A03_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_A03_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_A03_AMOUNT As System.Decimal
    Public Property AT_GB_A03_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_A03_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A03_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_A03_TEXT1 As System.String
    Public Property AT_GB_A03_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_A03_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A03_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_A03_TEXT2 As System.String
    Public Property AT_GB_A03_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_A03_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A03_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_A03_TEXT3 As System.String
    ''' <summary>
    ''' A04 is the last box of group A, which holds 16 fields in all.
    ''' </summary>
    Public Property AT_GB_A04_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_A04_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_A04_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_A04_AMOUNT As System.Decimal
    Public Property AT_GB_A04_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_A04_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A04_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_A04_TEXT1 As System.String
    Public Property AT_GB_A04_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_A04_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A04_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_A04_TEXT2 As System.String
    Public Property AT_GB_A04_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_A04_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_A04_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_A04_TEXT3 As System.String
    ''' <summary>
    ''' Group B runs B01 to B08 and has the same amount-plus-three-texts shape as group A.
    ''' </summary>
    Public Property AT_GB_B01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored amount of B01, 0 after a reset.
            Return Me.m_AT_GB_B01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B01_AMOUNT As System.Decimal
    Public Property AT_GB_B01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B01_TEXT1 As System.String
    Public Property AT_GB_B01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B01_TEXT2 As System.String
    Public Property AT_GB_B01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B01_TEXT3 As System.String
    Public Property AT_GB_B02_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B02_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B02_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B02_AMOUNT As System.Decimal
    Public Property AT_GB_B02_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B02_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B02_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B02_TEXT1 As System.String
    Public Property AT_GB_B02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B02_TEXT2 As System.String
    Public Property AT_GB_B02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B02_TEXT3 As System.String
    Public Property AT_GB_B03_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B03_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B03_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B03_AMOUNT As System.Decimal
    Public Property AT_GB_B03_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B03_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B03_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B03_TEXT1 As System.String
    Public Property AT_GB_B03_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B03_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B03_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B03_TEXT2 As System.String
    Public Property AT_GB_B03_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B03_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B03_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B03_TEXT3 As System.String
    Public Property AT_GB_B04_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B04_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B04_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B04_AMOUNT As System.Decimal
    Public Property AT_GB_B04_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B04_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B04_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B04_TEXT1 As System.String
    Public Property AT_GB_B04_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B04_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B04_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B04_TEXT2 As System.String
    Public Property AT_GB_B04_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B04_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B04_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B04_TEXT3 As System.String
    Public Property AT_GB_B05_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B05_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B05_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B05_AMOUNT As System.Decimal
    Public Property AT_GB_B05_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B05_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B05_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B05_TEXT1 As System.String
    Public Property AT_GB_B05_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B05_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B05_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B05_TEXT2 As System.String
    Public Property AT_GB_B05_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B05_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B05_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B05_TEXT3 As System.String
    Public Property AT_GB_B06_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B06_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B06_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B06_AMOUNT As System.Decimal
    Public Property AT_GB_B06_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B06_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B06_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B06_TEXT1 As System.String
    Public Property AT_GB_B06_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B06_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B06_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B06_TEXT2 As System.String
    Public Property AT_GB_B06_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B06_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B06_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B06_TEXT3 As System.String
    Public Property AT_GB_B07_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B07_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B07_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B07_AMOUNT As System.Decimal
    Public Property AT_GB_B07_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B07_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B07_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B07_TEXT1 As System.String
    Public Property AT_GB_B07_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B07_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B07_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B07_TEXT2 As System.String
    Public Property AT_GB_B07_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B07_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B07_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B07_TEXT3 As System.String
    ''' <summary>
    ''' B08 closes group B, whose eight boxes hold 32 fields.
    ''' </summary>
    Public Property AT_GB_B08_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_B08_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_B08_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_B08_AMOUNT As System.Decimal
    Public Property AT_GB_B08_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_B08_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B08_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_B08_TEXT1 As System.String
    Public Property AT_GB_B08_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_B08_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B08_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_B08_TEXT2 As System.String
    Public Property AT_GB_B08_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_B08_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_B08_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_B08_TEXT3 As System.String
    ''' <summary>
    ''' Group C runs C01 to C03 and has the same shape as groups A and B.
    ''' </summary>
    Public Property AT_GB_C01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored amount of C01, 0 after a reset.
            Return Me.m_AT_GB_C01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_C01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_C01_AMOUNT As System.Decimal
    Public Property AT_GB_C01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_C01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_C01_TEXT1 As System.String
    Public Property AT_GB_C01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_C01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_C01_TEXT2 As System.String
    Public Property AT_GB_C01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_C01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_C01_TEXT3 As System.String
    Public Property AT_GB_C02_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_C02_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_C02_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_C02_AMOUNT As System.Decimal
    Public Property AT_GB_C02_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_C02_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C02_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_C02_TEXT1 As System.String
    Public Property AT_GB_C02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_C02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_C02_TEXT2 As System.String
    Public Property AT_GB_C02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_C02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_C02_TEXT3 As System.String
    ''' <summary>
    ''' C03 is the last box of group C, which holds 12 fields.
    ''' </summary>
    Public Property AT_GB_C03_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_C03_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_C03_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_C03_AMOUNT As System.Decimal
    Public Property AT_GB_C03_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_C03_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C03_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_C03_TEXT1 As System.String
    Public Property AT_GB_C03_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_C03_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C03_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_C03_TEXT2 As System.String
    Public Property AT_GB_C03_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_C03_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_C03_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_C03_TEXT3 As System.String
    ''' <summary>
    ''' Group D runs D01 to D25 and adds a SOURCE string to the amount and three texts. SOURCE is
    ''' reset to an empty string with the rest of the box.
    ''' </summary>
    Public Property AT_GB_D01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored amount of D01, 0 after a reset.
            Return Me.m_AT_GB_D01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D01_AMOUNT As System.Decimal
    ''' <summary>
    ''' SOURCE is a text field only group D and group E carry. The other groups have no equivalent.
    ''' </summary>
    Public Property AT_GB_D01_SOURCE() As System.String
        Get
            ' Returns Nothing before a reset and an empty string after one.
            Return Me.m_AT_GB_D01_SOURCE
        End Get
        Set(ByVal value As System.String)
            ' Stored as given, with no check against any list of sources.
            Me.m_AT_GB_D01_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D01_SOURCE As System.String
    Public Property AT_GB_D01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D01_TEXT1 As System.String
    Public Property AT_GB_D01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D01_TEXT2 As System.String
    Public Property AT_GB_D01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D01_TEXT3 As System.String
    ''' <summary>
    ''' D02 repeats the five-field D shape.
    ''' </summary>
    Public Property AT_GB_D02_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D02_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D02_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D02_AMOUNT As System.Decimal
    Public Property AT_GB_D02_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D02_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D02_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D02_SOURCE As System.String
    Public Property AT_GB_D02_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D02_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D02_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D02_TEXT1 As System.String
    Public Property AT_GB_D02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D02_TEXT2 As System.String
    Public Property AT_GB_D02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D02_TEXT3 As System.String
    Public Property AT_GB_D03_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D03_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D03_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D03_AMOUNT As System.Decimal
    Public Property AT_GB_D03_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D03_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D03_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D03_SOURCE As System.String
    Public Property AT_GB_D03_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D03_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D03_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D03_TEXT1 As System.String
    Public Property AT_GB_D03_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D03_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D03_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D03_TEXT2 As System.String
    Public Property AT_GB_D03_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D03_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D03_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D03_TEXT3 As System.String
    Public Property AT_GB_D04_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D04_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D04_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D04_AMOUNT As System.Decimal
    Public Property AT_GB_D04_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D04_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D04_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D04_SOURCE As System.String
    Public Property AT_GB_D04_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D04_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D04_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D04_TEXT1 As System.String
    Public Property AT_GB_D04_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D04_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D04_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D04_TEXT2 As System.String
    Public Property AT_GB_D04_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D04_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D04_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D04_TEXT3 As System.String
    Public Property AT_GB_D05_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D05_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D05_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D05_AMOUNT As System.Decimal
    Public Property AT_GB_D05_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D05_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D05_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D05_SOURCE As System.String
    Public Property AT_GB_D05_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D05_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D05_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D05_TEXT1 As System.String
    Public Property AT_GB_D05_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D05_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D05_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D05_TEXT2 As System.String
    Public Property AT_GB_D05_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D05_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D05_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D05_TEXT3 As System.String
    Public Property AT_GB_D06_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D06_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D06_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D06_AMOUNT As System.Decimal
    Public Property AT_GB_D06_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D06_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D06_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D06_SOURCE As System.String
    Public Property AT_GB_D06_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D06_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D06_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D06_TEXT1 As System.String
    Public Property AT_GB_D06_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D06_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D06_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D06_TEXT2 As System.String
    Public Property AT_GB_D06_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D06_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D06_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D06_TEXT3 As System.String
    Public Property AT_GB_D07_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D07_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D07_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D07_AMOUNT As System.Decimal
    Public Property AT_GB_D07_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D07_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D07_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D07_SOURCE As System.String
    Public Property AT_GB_D07_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D07_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D07_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D07_TEXT1 As System.String
    Public Property AT_GB_D07_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D07_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D07_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D07_TEXT2 As System.String
    Public Property AT_GB_D07_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D07_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D07_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D07_TEXT3 As System.String
    Public Property AT_GB_D08_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D08_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D08_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D08_AMOUNT As System.Decimal
    Public Property AT_GB_D08_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D08_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D08_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D08_SOURCE As System.String
    Public Property AT_GB_D08_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D08_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D08_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D08_TEXT1 As System.String
    Public Property AT_GB_D08_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D08_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D08_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D08_TEXT2 As System.String
    Public Property AT_GB_D08_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D08_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D08_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D08_TEXT3 As System.String
    Public Property AT_GB_D09_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D09_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D09_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D09_AMOUNT As System.Decimal
    Public Property AT_GB_D09_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D09_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D09_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D09_SOURCE As System.String
    Public Property AT_GB_D09_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D09_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D09_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D09_TEXT1 As System.String
    Public Property AT_GB_D09_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D09_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D09_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D09_TEXT2 As System.String
    Public Property AT_GB_D09_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D09_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D09_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D09_TEXT3 As System.String
    Public Property AT_GB_D10_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D10_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D10_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D10_AMOUNT As System.Decimal
    Public Property AT_GB_D10_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D10_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D10_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D10_SOURCE As System.String
    Public Property AT_GB_D10_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D10_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D10_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D10_TEXT1 As System.String
    Public Property AT_GB_D10_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D10_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D10_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D10_TEXT2 As System.String
    Public Property AT_GB_D10_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D10_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D10_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D10_TEXT3 As System.String
    Public Property AT_GB_D11_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D11_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D11_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D11_AMOUNT As System.Decimal
    Public Property AT_GB_D11_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D11_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D11_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D11_SOURCE As System.String
    Public Property AT_GB_D11_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D11_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D11_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D11_TEXT1 As System.String
    Public Property AT_GB_D11_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D11_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D11_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D11_TEXT2 As System.String
    Public Property AT_GB_D11_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D11_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D11_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D11_TEXT3 As System.String
    Public Property AT_GB_D12_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D12_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D12_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D12_AMOUNT As System.Decimal
    Public Property AT_GB_D12_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D12_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D12_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D12_SOURCE As System.String
    Public Property AT_GB_D12_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D12_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D12_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D12_TEXT1 As System.String
    Public Property AT_GB_D12_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D12_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D12_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D12_TEXT2 As System.String
    Public Property AT_GB_D12_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D12_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D12_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D12_TEXT3 As System.String
    Public Property AT_GB_D13_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D13_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D13_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D13_AMOUNT As System.Decimal
    Public Property AT_GB_D13_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D13_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D13_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D13_SOURCE As System.String
    Public Property AT_GB_D13_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D13_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D13_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D13_TEXT1 As System.String
    Public Property AT_GB_D13_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D13_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D13_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D13_TEXT2 As System.String
    Public Property AT_GB_D13_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D13_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D13_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D13_TEXT3 As System.String
    Public Property AT_GB_D14_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D14_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D14_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D14_AMOUNT As System.Decimal
    Public Property AT_GB_D14_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D14_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D14_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D14_SOURCE As System.String
    Public Property AT_GB_D14_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D14_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D14_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D14_TEXT1 As System.String
    Public Property AT_GB_D14_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D14_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D14_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D14_TEXT2 As System.String
    Public Property AT_GB_D14_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D14_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D14_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D14_TEXT3 As System.String
    Public Property AT_GB_D15_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D15_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D15_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D15_AMOUNT As System.Decimal
    Public Property AT_GB_D15_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D15_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D15_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D15_SOURCE As System.String
    Public Property AT_GB_D15_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D15_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D15_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D15_TEXT1 As System.String
    Public Property AT_GB_D15_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D15_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D15_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D15_TEXT2 As System.String
    Public Property AT_GB_D15_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D15_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D15_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D15_TEXT3 As System.String
    Public Property AT_GB_D16_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D16_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D16_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D16_AMOUNT As System.Decimal
    Public Property AT_GB_D16_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D16_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D16_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D16_SOURCE As System.String
    Public Property AT_GB_D16_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D16_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D16_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D16_TEXT1 As System.String
    Public Property AT_GB_D16_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D16_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D16_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D16_TEXT2 As System.String
    Public Property AT_GB_D16_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D16_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D16_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D16_TEXT3 As System.String
    Public Property AT_GB_D17_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D17_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D17_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D17_AMOUNT As System.Decimal
    Public Property AT_GB_D17_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D17_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D17_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D17_SOURCE As System.String
    Public Property AT_GB_D17_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D17_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D17_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D17_TEXT1 As System.String
    Public Property AT_GB_D17_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D17_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D17_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D17_TEXT2 As System.String
    Public Property AT_GB_D17_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D17_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D17_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D17_TEXT3 As System.String
    Public Property AT_GB_D18_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D18_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D18_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D18_AMOUNT As System.Decimal
    Public Property AT_GB_D18_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D18_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D18_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D18_SOURCE As System.String
    Public Property AT_GB_D18_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D18_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D18_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D18_TEXT1 As System.String
    Public Property AT_GB_D18_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D18_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D18_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D18_TEXT2 As System.String
    Public Property AT_GB_D18_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D18_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D18_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D18_TEXT3 As System.String
    Public Property AT_GB_D19_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D19_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D19_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D19_AMOUNT As System.Decimal
    Public Property AT_GB_D19_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D19_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D19_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D19_SOURCE As System.String
    Public Property AT_GB_D19_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D19_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D19_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D19_TEXT1 As System.String
    Public Property AT_GB_D19_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D19_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D19_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D19_TEXT2 As System.String
    Public Property AT_GB_D19_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D19_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D19_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D19_TEXT3 As System.String
    Public Property AT_GB_D20_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D20_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D20_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D20_AMOUNT As System.Decimal
    Public Property AT_GB_D20_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D20_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D20_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D20_SOURCE As System.String
    Public Property AT_GB_D20_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D20_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D20_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D20_TEXT1 As System.String
    Public Property AT_GB_D20_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D20_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D20_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D20_TEXT2 As System.String
    Public Property AT_GB_D20_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D20_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D20_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D20_TEXT3 As System.String
    Public Property AT_GB_D21_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D21_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D21_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D21_AMOUNT As System.Decimal
    Public Property AT_GB_D21_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D21_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D21_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D21_SOURCE As System.String
    Public Property AT_GB_D21_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D21_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D21_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D21_TEXT1 As System.String
    Public Property AT_GB_D21_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D21_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D21_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D21_TEXT2 As System.String
    Public Property AT_GB_D21_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D21_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D21_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D21_TEXT3 As System.String
    Public Property AT_GB_D22_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D22_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D22_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D22_AMOUNT As System.Decimal
    Public Property AT_GB_D22_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D22_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D22_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D22_SOURCE As System.String
    Public Property AT_GB_D22_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D22_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D22_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D22_TEXT1 As System.String
    Public Property AT_GB_D22_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D22_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D22_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D22_TEXT2 As System.String
    Public Property AT_GB_D22_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D22_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D22_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D22_TEXT3 As System.String
    Public Property AT_GB_D23_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D23_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D23_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D23_AMOUNT As System.Decimal
    Public Property AT_GB_D23_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D23_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D23_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D23_SOURCE As System.String
    Public Property AT_GB_D23_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D23_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D23_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D23_TEXT1 As System.String
    Public Property AT_GB_D23_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D23_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D23_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D23_TEXT2 As System.String
    Public Property AT_GB_D23_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D23_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D23_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D23_TEXT3 As System.String
    Public Property AT_GB_D24_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D24_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D24_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D24_AMOUNT As System.Decimal
    Public Property AT_GB_D24_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D24_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D24_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D24_SOURCE As System.String
    Public Property AT_GB_D24_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D24_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D24_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D24_TEXT1 As System.String
    Public Property AT_GB_D24_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D24_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D24_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D24_TEXT2 As System.String
    Public Property AT_GB_D24_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D24_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D24_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D24_TEXT3 As System.String
    ''' <summary>
    ''' D25 is the last box of group D, whose 25 boxes hold 125 fields.
    ''' </summary>
    Public Property AT_GB_D25_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_D25_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_D25_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_D25_AMOUNT As System.Decimal
    Public Property AT_GB_D25_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_D25_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D25_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_D25_SOURCE As System.String
    Public Property AT_GB_D25_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_D25_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D25_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_D25_TEXT1 As System.String
    Public Property AT_GB_D25_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_D25_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D25_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_D25_TEXT2 As System.String
    Public Property AT_GB_D25_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_D25_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_D25_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_D25_TEXT3 As System.String
    ''' <summary>
    ''' Group E runs E01 to E10 and has an Int32 GBNumber in place of an amount and no TEXT1.
    ''' Handling shared with the other groups must allow for that different shape.
    ''' </summary>
    Public Property AT_GB_E01_GBNumber() As System.Int32
        Get
            ' Returns the stored Int32, 0 after a reset. A box whose number is 0 cannot be told
            ' apart from one never set.
            Return Me.m_AT_GB_E01_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            ' Any Int32, including 0 or a negative number, is stored without checking.
            Me.m_AT_GB_E01_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E01_GBNumber As System.Int32
    ''' <summary>
    ''' SOURCE text for E01, reset to an empty string.
    ''' </summary>
    Public Property AT_GB_E01_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E01_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E01_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E01_SOURCE As System.String
    ''' <summary>
    ''' TEXT2 of E01. Group E starts its text fields at TEXT2, so code indexing texts from 1 must
    ''' shift by one here.
    ''' </summary>
    Public Property AT_GB_E01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E01_TEXT2 As System.String
    Public Property AT_GB_E01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E01_TEXT3 As System.String
    Public Property AT_GB_E02_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E02_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E02_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E02_GBNumber As System.Int32
    Public Property AT_GB_E02_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E02_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E02_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E02_SOURCE As System.String
    Public Property AT_GB_E02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E02_TEXT2 As System.String
    Public Property AT_GB_E02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E02_TEXT3 As System.String
    Public Property AT_GB_E03_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E03_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E03_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E03_GBNumber As System.Int32
    Public Property AT_GB_E03_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E03_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E03_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E03_SOURCE As System.String
    Public Property AT_GB_E03_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E03_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E03_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E03_TEXT2 As System.String
    Public Property AT_GB_E03_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E03_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E03_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E03_TEXT3 As System.String
    Public Property AT_GB_E04_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E04_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E04_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E04_GBNumber As System.Int32
    Public Property AT_GB_E04_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E04_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E04_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E04_SOURCE As System.String
    Public Property AT_GB_E04_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E04_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E04_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E04_TEXT2 As System.String
    Public Property AT_GB_E04_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E04_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E04_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E04_TEXT3 As System.String
    Public Property AT_GB_E05_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E05_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E05_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E05_GBNumber As System.Int32
    Public Property AT_GB_E05_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E05_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E05_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E05_SOURCE As System.String
    Public Property AT_GB_E05_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E05_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E05_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E05_TEXT2 As System.String
    Public Property AT_GB_E05_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E05_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E05_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E05_TEXT3 As System.String
    Public Property AT_GB_E06_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E06_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E06_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E06_GBNumber As System.Int32
    Public Property AT_GB_E06_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E06_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E06_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E06_SOURCE As System.String
    Public Property AT_GB_E06_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E06_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E06_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E06_TEXT2 As System.String
    Public Property AT_GB_E06_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E06_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E06_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E06_TEXT3 As System.String
    Public Property AT_GB_E07_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E07_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E07_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E07_GBNumber As System.Int32
    Public Property AT_GB_E07_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E07_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E07_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E07_SOURCE As System.String
    Public Property AT_GB_E07_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E07_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E07_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E07_TEXT2 As System.String
    Public Property AT_GB_E07_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E07_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E07_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E07_TEXT3 As System.String
    Public Property AT_GB_E08_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E08_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E08_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E08_GBNumber As System.Int32
    Public Property AT_GB_E08_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E08_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E08_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E08_SOURCE As System.String
    Public Property AT_GB_E08_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E08_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E08_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E08_TEXT2 As System.String
    Public Property AT_GB_E08_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E08_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E08_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E08_TEXT3 As System.String
    Public Property AT_GB_E09_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E09_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E09_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E09_GBNumber As System.Int32
    Public Property AT_GB_E09_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E09_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E09_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E09_SOURCE As System.String
    Public Property AT_GB_E09_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E09_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E09_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E09_TEXT2 As System.String
    Public Property AT_GB_E09_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E09_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E09_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E09_TEXT3 As System.String
    ''' <summary>
    ''' E10 is the last box of group E, whose ten boxes hold 40 fields.
    ''' </summary>
    Public Property AT_GB_E10_GBNumber() As System.Int32
        Get
            Return Me.m_AT_GB_E10_GBNumber
        End Get
        Set(ByVal value As System.Int32)
            Me.m_AT_GB_E10_GBNumber = value
        End Set
    End Property

    Private m_AT_GB_E10_GBNumber As System.Int32
    Public Property AT_GB_E10_SOURCE() As System.String
        Get
            Return Me.m_AT_GB_E10_SOURCE
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E10_SOURCE = value
        End Set
    End Property

    Private m_AT_GB_E10_SOURCE As System.String
    Public Property AT_GB_E10_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_E10_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E10_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_E10_TEXT2 As System.String
    Public Property AT_GB_E10_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_E10_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_E10_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_E10_TEXT3 As System.String
    ''' <summary>
    ''' Group F has only F01 and F02. It returns to the amount-plus-three-texts shape, with no
    ''' SOURCE.
    ''' </summary>
    Public Property AT_GB_F01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored amount of F01, 0 after a reset.
            Return Me.m_AT_GB_F01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_F01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_F01_AMOUNT As System.Decimal
    Public Property AT_GB_F01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_F01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_F01_TEXT1 As System.String
    Public Property AT_GB_F01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_F01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_F01_TEXT2 As System.String
    Public Property AT_GB_F01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_F01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_F01_TEXT3 As System.String
    ''' <summary>
    ''' F02 is the second and last box of group F.
    ''' </summary>
    Public Property AT_GB_F02_AMOUNT() As System.Decimal
        Get
            Return Me.m_AT_GB_F02_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_F02_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_F02_AMOUNT As System.Decimal
    Public Property AT_GB_F02_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_F02_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F02_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_F02_TEXT1 As System.String
    Public Property AT_GB_F02_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_F02_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F02_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_F02_TEXT2 As System.String
    Public Property AT_GB_F02_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_F02_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_F02_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_F02_TEXT3 As System.String
    ''' <summary>
    ''' Group G is the single box G01, with the same shape as group F.
    ''' </summary>
    Public Property AT_GB_G01_AMOUNT() As System.Decimal
        Get
            ' Returns the stored amount of G01, 0 after a reset.
            Return Me.m_AT_GB_G01_AMOUNT
        End Get
        Set(ByVal value As System.Decimal)
            Me.m_AT_GB_G01_AMOUNT = value
        End Set
    End Property

    Private m_AT_GB_G01_AMOUNT As System.Decimal
    ''' <summary>
    ''' G01's text fields close the generic boxes: 53 boxes across groups A to G.
    ''' </summary>
    Public Property AT_GB_G01_TEXT1() As System.String
        Get
            Return Me.m_AT_GB_G01_TEXT1
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_G01_TEXT1 = value
        End Set
    End Property

    Private m_AT_GB_G01_TEXT1 As System.String
    Public Property AT_GB_G01_TEXT2() As System.String
        Get
            Return Me.m_AT_GB_G01_TEXT2
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_G01_TEXT2 = value
        End Set
    End Property

    Private m_AT_GB_G01_TEXT2 As System.String
    Public Property AT_GB_G01_TEXT3() As System.String
        Get
            Return Me.m_AT_GB_G01_TEXT3
        End Get
        Set(ByVal value As System.String)
            Me.m_AT_GB_G01_TEXT3 = value
        End Set
    End Property

    Private m_AT_GB_G01_TEXT3 As System.String
#End Region

#Region "Init Fields"

    ''' <summary>
    ''' Resets every field except T5013SUM_ID to blank, zero, False or the DateSerial default.
    ''' Friend limits callers to this assembly. The assignments do not depend on one another, so
    ''' their order has no effect. A field left out of this list keeps its old value across a reset.
    ''' </summary>
    Friend Sub InitFields()
        '// T5013
        Me.m_CompanyNumber = ""
        ' Assigning Nothing to a value-type field stores that type's default. Booleans become
        ' False and Decimal, Int32 and Double become 0. No field here becomes null.
        Me.m_NeedTotals = Nothing
        ' Assigning "" here, not Nothing, means every string getter returns an empty string after
        ' a reset until a caller assigns Nothing again.
        Me.m_InitRecordMethod = ""
        Me.m_Overrides = ""
        ' Resets the T5013A flag to False without touching the slip count, which is reset further
        ' down.
        Me.m_IsT5013A = Nothing
        ' The method text becomes an empty string, not any named default.
        Me.m_AllocationMethod = ""
        ' Decimal amounts reset to 0, so a reset record cannot tell a zero that was entered from
        ' one that never was.
        Me.m_TotalIncomeToAllocate = Nothing
        ' Both _IsAmended and _IsAdditional are cleared, leaving neither state marked.
        Me.m_IsAmended = Nothing
        Me.m_IsAdditional = Nothing
        ' Dates reset to this DateSerial value, not to DateTime.MinValue. A test for an empty date
        ' must compare against the same DateSerial value, or a reset record will look filled in.
        Me.m_YearStart = DateSerial(1900, 1, 1)
        ' The end date gets the same value as the start date, so the two compare equal after a
        ' reset.
        Me.m_YearEnd = DateSerial(1900, 1, 1)
        ' Identifier strings become empty strings here.
        Me.m_PartnershipID = ""
        Me.m_TaxShelterID = ""
        ' After a reset both halves of every yes/no pair are False.
        Me.m_FiledBefore = Nothing
        Me.m_FiledBeforeNo = Nothing
        ' The year becomes 0, which is the only "none" value for this Int32.
        Me.m_FiledYear = Nothing
        ' The unprefixed zip and state strings are reset apart from the three address groups
        ' below.
        Me.m_Zip1 = ""
        Me.m_Zip2 = ""
        Me.m_State = ""
        ' The eight Last* lines run consecutively. Missing one would leave that part of the old
        ' address in place.
        Me.m_LastAddress = ""
        Me.m_LastCity = ""
        Me.m_LastProv = ""
        Me.m_LastPostal = ""
        Me.m_LastCountry = ""
        Me.m_LastZip1 = ""
        Me.m_LastZip2 = ""
        Me.m_LastState = ""
        ' The limited pair is reset as two separate False values.
        Me.m_IsLimitedNo = Nothing
        Me.m_IsLimited = Nothing
        ' The nine GenPartner* lines clear the name and all eight address parts.
        Me.m_GenPartnerName = ""
        Me.m_GenPartnerAddress = ""
        Me.m_GenPartnerCity = ""
        Me.m_GenPartnerProv = ""
        Me.m_GenPartnerPostal = ""
        Me.m_GenPartnerCountry = ""
        Me.m_GenPartnerZip1 = ""
        Me.m_GenPartnerZip2 = ""
        Me.m_GenPartnerState = ""
        ' The eight Books* lines clear the books address group.
        Me.m_BooksAddress = ""
        Me.m_BooksCity = ""
        Me.m_BooksProv = ""
        Me.m_BooksPostal = ""
        Me.m_BooksCountry = ""
        Me.m_BooksZip1 = ""
        Me.m_BooksZip2 = ""
        Me.m_BooksState = ""
        ' The SIN string is reset along with the contact strings that follow.
        Me.m_DesignatedPartnerSIN = ""
        Me.m_ContactFirstName = ""
        Me.m_ContactSurname = ""
        Me.m_ContactPhone = ""
        Me.m_ContactPhoneAreaCode = ""
        ' The four _Partners* flags are cleared one by one.
        Me.m_PartnersInd = Nothing
        Me.m_PartnersTrust = Nothing
        Me.m_PartnersCorp = Nothing
        Me.m_PartnersPartner = Nothing
        ' Only three _EndMembers* lines exist, matching the three declared flags.
        Me.m_EndMembersInd = Nothing
        Me.m_EndMembersTrust = Nothing
        Me.m_EndMembersCorp = Nothing
        ' The business description and NAICS code both become empty strings.
        Me.m_PBDescription = ""
        Me.m_PBNAICSCode = ""
        Me.m_IsFinalReturnNo = Nothing
        Me.m_IsFinalReturn = Nothing
        Me.m_IsInactiveNo = Nothing
        Me.m_IsInactive = Nothing
        ' Both language flags become False, so a reset record has no language chosen.
        Me.m_English = Nothing
        Me.m_French = Nothing
        ' The seven _Limited* amounts all return to 0.
        Me.m_LimitedFarming = Nothing
        Me.m_LimitedCAIS = Nothing
        Me.m_LimitedFishing = Nothing
        Me.m_LimitedBusiness = Nothing
        Me.m_LimitedAtRisk = Nothing
        Me.m_LimitedAdjustedAtRisk = Nothing
        Me.m_LimitedRental = Nothing
        Me.m_LossCarryFwd = Nothing
        Me.m_PrevLossCarryFwd = Nothing
        Me.m_ReturnOfCapital = Nothing
        ' Each Net* amount is followed by its X text, so the pair is reset together.
        Me.m_NetBusiness = Nothing
        ' The amount above becomes 0 while this text becomes an empty string, so the two are blank
        ' in different ways.
        Me.m_NetBusinessX = ""
        Me.m_NetProfessional = Nothing
        Me.m_NetProfessionalX = ""
        Me.m_NetFarming = Nothing
        Me.m_NetFarmingX = ""
        Me.m_NetFishing = Nothing
        Me.m_NetFishingX = ""
        Me.m_NetOther = Nothing
        Me.m_NetOtherX = ""
        ' The gross total returns to 0 independently of the Net* amounts.
        Me.m_GrossTotalIncome = Nothing
        Me.m_NetRental = Nothing
        Me.m_NetRentalX = ""
        ' The unsuffixed dividend set is zeroed first, then the _E set.
        Me.m_Dividends = Nothing
        Me.m_Taxable = Nothing
        Me.m_Credit = Nothing
        ' The _E set is zeroed here, three lines after the unsuffixed set.
        Me.m_Dividends_E = Nothing
        Me.m_Taxable_E = Nothing
        Me.m_Credit_E = Nothing
        Me.m_Interest = Nothing
        Me.m_FrnDividends = Nothing
        Me.m_FrnDividendsX = ""
        ' Loss and carrying charge amounts reset to 0.
        Me.m_BusInvestLoss = Nothing
        Me.m_CarryingCharges = Nothing
        Me.m_CapGains = Nothing
        Me.m_CapGainsRes = Nothing
        ' The CCA amount and the CEE and CDE amounts that follow all reset to 0.
        Me.m_CCA = Nothing
        Me.m_RenouncedCEE = Nothing
        Me.m_RenouncedCDE = Nothing
        Me.m_AssistanceCEE = Nothing
        Me.m_AssistanceCDE = Nothing
        Me.m_PortionIntFreeCEE = Nothing
        Me.m_ExpensesITC = Nothing
        Me.m_PortionIntFreeITC = Nothing
        ' The four provincial credit amounts reset to 0.
        Me.m_ExpensesBCtaxCredit = Nothing
        Me.m_ExpensesSKtaxCredit = Nothing
        Me.m_ExpensesMBtaxCredit = Nothing
        Me.m_ExpensesONtaxCredit = Nothing
        ' Unit count, cost per unit and total cost all become 0, which is also the Decimal
        ' default.
        Me.m_UnitsAcquired = Nothing
        Me.m_CostPerUnit = Nothing
        Me.m_TotalCostOfUnits = Nothing
        Me.m_LimitedRecourseAmounts = Nothing
        Me.m_AtRiskAdjustments = Nothing
        Me.m_OtherIndirectReductions = Nothing
        ' Publicly traded and jurisdiction pairs are cleared before the nineteen _Jur* strings.
        Me.m_PubliclyTradedNo = Nothing
        Me.m_PubliclyTraded = Nothing
        Me.m_Jurisdictions = Nothing
        Me.m_JurisdictionsNo = Nothing
        ' Each of the nineteen jurisdiction strings needs its own line, with no loop.
        Me.m_Jur01 = ""
        Me.m_Jur02 = ""
        Me.m_Jur03 = ""
        Me.m_Jur04 = ""
        Me.m_Jur05 = ""
        Me.m_Jur06 = ""
        Me.m_Jur07 = ""
        Me.m_Jur08 = ""
        Me.m_Jur09 = ""
        Me.m_Jur10 = ""
        Me.m_Jur11 = ""
        Me.m_Jur12 = ""
        Me.m_Jur13 = ""
        Me.m_Jur14 = ""
        Me.m_Jur15 = ""
        Me.m_Jur16 = ""
        Me.m_Jur17 = ""
        Me.m_Jur18 = ""
        Me.m_Jur19 = ""
        ' The member pair is cleared before the Other* strings.
        Me.m_IsMemberNo = Nothing
        Me.m_IsMember = Nothing
        ' Seven Other* lines clear the two names, the identifier and the four address parts.
        Me.m_OtherName = ""
        Me.m_OtherName2 = ""
        Me.m_OtherPartnershipId = ""
        Me.m_OtherAddress = ""
        Me.m_OtherCity = ""
        Me.m_OtherProv = ""
        Me.m_OtherPostal = ""
        ' The rental pair becomes False, False, and the rental partner name follows.
        Me.m_IsRentalPrincipalResidenceNo = Nothing
        Me.m_IsRentalPrincipalResidence = Nothing
        ' The rental partner name becomes an empty string.
        Me.m_RentalPartnerName = ""
        Me.m_PaidSomeoneNo = Nothing
        Me.m_PaidSomeone = Nothing
        Me.m_CulturalEcoGiftsNo = Nothing
        Me.m_CulturalEcoGifts = Nothing
        Me.m_AllocateRenouncedNo = Nothing
        Me.m_AllocateRenounced = Nothing
        Me.m_ScientificResearchNo = Nothing
        Me.m_ScientificResearch = Nothing
        Me.m_EarnITCNo = Nothing
        Me.m_EarnITC = Nothing
        Me.m_TotalITC = Nothing
        Me.m_ExplorationDevelopNo = Nothing
        Me.m_ExplorationDevelop = Nothing
        Me.m_TotalEDExpenditures = Nothing
        Me.m_AllocateTaxNo = Nothing
        Me.m_AllocateTax = Nothing
        Me.m_TotalAllocateTax = Nothing
        Me.m_MakeElectionsNo = Nothing
        Me.m_MakeElections = Nothing
        Me.m_IsNonResidentNo = Nothing
        Me.m_IsNonResident = Nothing
        Me.m_DidNR4TaxNo = Nothing
        Me.m_DidNR4Tax = Nothing
        ' The non-resident account text is cleared between the two NR4 pairs.
        Me.m_NonResAccount = ""
        Me.m_DidNR4No = Nothing
        Me.m_DidNR4 = Nothing
        Me.m_IsForeignPropertyNo = Nothing
        Me.m_IsForeignProperty = Nothing
        ' The _DID_* lines follow declaration order, including Sch2 after Sch141.
        Me.m_DID_T5013Slips = Nothing
        Me.m_DID_T5013Sch1 = Nothing
        Me.m_DID_T5013Sch50 = Nothing
        Me.m_DID_T5013Sch100 = Nothing
        Me.m_DID_T5013Sch125 = Nothing
        Me.m_DID_T5013Sch141 = Nothing
        Me.m_DID_T5013Sch2 = Nothing
        Me.m_DID_T5013Sch6 = Nothing
        Me.m_DID_T5013Sch8 = Nothing
        Me.m_DID_T5013Sch10 = Nothing
        Me.m_DID_T5013Sch12 = Nothing
        Me.m_DID_T5013Sch19 = Nothing
        Me.m_DID_T5013Sch25 = Nothing
        Me.m_DID_Notes = Nothing
        Me.m_DID_Sch52 = Nothing
        Me.m_DID_T101 = Nothing
        Me.m_DID_Cheque = Nothing
        ' _Penalty is reset among the _DID_* flags, as a Decimal 0.
        Me.m_Penalty = Nothing
        ' The remaining _DID_* flags in this run become False.
        Me.m_DID_OrigCert = Nothing
        Me.m_DID_ITCcalcSched = Nothing
        Me.m_DID_SlipsTaxDed = Nothing
        Me.m_DID_Elections = Nothing
        Me.m_DID_T1135 = Nothing
        Me.m_DID_T661 = Nothing
        ' The certifier name and position become empty strings before the date is set.
        Me.m_CertName = ""
        Me.m_CertPosn = ""
        ' Uses the same DateSerial default as _YearStart and _YearEnd.
        Me.m_CertDate = DateSerial(1900, 1, 1)
        ' A Double, so this resets to 0.0, the Double default.
        Me.m_UnitsOwned = Nothing
        ' Both slip counts become 0 without touching their _DID_* flags, which are cleared on
        ' their own lines.
        Me.m_T5013Slips = Nothing
        Me.m_T5013ASlips = Nothing
        ' The unallocated boxes text becomes an empty string.
        Me.m_GenericBoxesNotAllocated = ""
        ' The allocated income returns to 0, separately from _TotalIncomeToAllocate.
        Me.m_IncomeAllocated = Nothing
        ' The five capital amounts reset to 0 on separate lines.
        Me.m_CapitalStart = Nothing
        Me.m_CapitalContributed = Nothing
        Me.m_OtherAdjustments = Nothing
        Me.m_Drawings = Nothing
        ' The closing capital becomes 0 like the others.
        Me.m_CapitalEnd = Nothing
        ' Also a Double, resetting to 0.0.
        Me.m_PartnersShare = Nothing
        ' The partnership code becomes an empty string.
        Me.m_PartnershipCode = ""
        ' Placed here, away from the other _DID_* lines, matching its declaration order.
        Me.m_DID_T5013ASlips = Nothing
        ' Designated partner names become empty strings. The SIN was cleared earlier.
        Me.m_DesignatedPartnerFirst = ""
        Me.m_DesignatedPartnerLast = ""
        ' Set to an empty string, while _NeedRecalcForS50 just below is set to False.
        Me.m_RecalcNeeded = ""
        ' The adjusted at-risk amount returns to 0.
        Me.m_AdjustedAtRiskAmt = Nothing
        ' The print name becomes an empty string, independent of the contact name parts cleared
        ' earlier.
        Me.m_ContactNameToPrint = ""
        Me.m_NeedRecalcForS50 = Nothing
        ' The RZ text becomes an empty string.
        Me.m_OtherPartnershipRZ = ""
        ' The IFRS pair becomes False, False, the last yes/no pair reset before the generic boxes.
        Me.m_IsIFRSNo = Nothing
        Me.m_IsIFRS = Nothing
        ' Each generic box takes four lines here (five for group D), one per field. A box added
        ' above needs all of its lines added here too.
        Me.m_AT_GB_A01_AMOUNT = Nothing
        ' Each text of a box becomes an empty string, while its amount line above becomes 0.
        Me.m_AT_GB_A01_TEXT1 = ""
        Me.m_AT_GB_A01_TEXT2 = ""
        Me.m_AT_GB_A01_TEXT3 = ""
        Me.m_AT_GB_A02_AMOUNT = Nothing
        Me.m_AT_GB_A02_TEXT1 = ""
        Me.m_AT_GB_A02_TEXT2 = ""
        Me.m_AT_GB_A02_TEXT3 = ""
        Me.m_AT_GB_A03_AMOUNT = Nothing
        Me.m_AT_GB_A03_TEXT1 = ""
        Me.m_AT_GB_A03_TEXT2 = ""
        Me.m_AT_GB_A03_TEXT3 = ""
        Me.m_AT_GB_A04_AMOUNT = Nothing
        Me.m_AT_GB_A04_TEXT1 = ""
        Me.m_AT_GB_A04_TEXT2 = ""
        Me.m_AT_GB_A04_TEXT3 = ""
        ' Group B reset lines start here, following the same four-line pattern as group A.
        Me.m_AT_GB_B01_AMOUNT = Nothing
        Me.m_AT_GB_B01_TEXT1 = ""
        Me.m_AT_GB_B01_TEXT2 = ""
        Me.m_AT_GB_B01_TEXT3 = ""
        Me.m_AT_GB_B02_AMOUNT = Nothing
        Me.m_AT_GB_B02_TEXT1 = ""
        Me.m_AT_GB_B02_TEXT2 = ""
        Me.m_AT_GB_B02_TEXT3 = ""
        Me.m_AT_GB_B03_AMOUNT = Nothing
        Me.m_AT_GB_B03_TEXT1 = ""
        Me.m_AT_GB_B03_TEXT2 = ""
        Me.m_AT_GB_B03_TEXT3 = ""
        Me.m_AT_GB_B04_AMOUNT = Nothing
        Me.m_AT_GB_B04_TEXT1 = ""
        Me.m_AT_GB_B04_TEXT2 = ""
        Me.m_AT_GB_B04_TEXT3 = ""
        Me.m_AT_GB_B05_AMOUNT = Nothing
        Me.m_AT_GB_B05_TEXT1 = ""
        Me.m_AT_GB_B05_TEXT2 = ""
        Me.m_AT_GB_B05_TEXT3 = ""
        Me.m_AT_GB_B06_AMOUNT = Nothing
        Me.m_AT_GB_B06_TEXT1 = ""
        Me.m_AT_GB_B06_TEXT2 = ""
        Me.m_AT_GB_B06_TEXT3 = ""
        Me.m_AT_GB_B07_AMOUNT = Nothing
        Me.m_AT_GB_B07_TEXT1 = ""
        Me.m_AT_GB_B07_TEXT2 = ""
        Me.m_AT_GB_B07_TEXT3 = ""
        Me.m_AT_GB_B08_AMOUNT = Nothing
        Me.m_AT_GB_B08_TEXT1 = ""
        Me.m_AT_GB_B08_TEXT2 = ""
        Me.m_AT_GB_B08_TEXT3 = ""
        ' Group C reset lines, four per box for three boxes.
        Me.m_AT_GB_C01_AMOUNT = Nothing
        Me.m_AT_GB_C01_TEXT1 = ""
        Me.m_AT_GB_C01_TEXT2 = ""
        Me.m_AT_GB_C01_TEXT3 = ""
        Me.m_AT_GB_C02_AMOUNT = Nothing
        Me.m_AT_GB_C02_TEXT1 = ""
        Me.m_AT_GB_C02_TEXT2 = ""
        Me.m_AT_GB_C02_TEXT3 = ""
        Me.m_AT_GB_C03_AMOUNT = Nothing
        Me.m_AT_GB_C03_TEXT1 = ""
        Me.m_AT_GB_C03_TEXT2 = ""
        Me.m_AT_GB_C03_TEXT3 = ""
        ' Group D lines also clear SOURCE.
        Me.m_AT_GB_D01_AMOUNT = Nothing
        Me.m_AT_GB_D01_SOURCE = ""
        Me.m_AT_GB_D01_TEXT1 = ""
        Me.m_AT_GB_D01_TEXT2 = ""
        Me.m_AT_GB_D01_TEXT3 = ""
        Me.m_AT_GB_D02_AMOUNT = Nothing
        Me.m_AT_GB_D02_SOURCE = ""
        Me.m_AT_GB_D02_TEXT1 = ""
        Me.m_AT_GB_D02_TEXT2 = ""
        Me.m_AT_GB_D02_TEXT3 = ""
        Me.m_AT_GB_D03_AMOUNT = Nothing
        Me.m_AT_GB_D03_SOURCE = ""
        Me.m_AT_GB_D03_TEXT1 = ""
        Me.m_AT_GB_D03_TEXT2 = ""
        Me.m_AT_GB_D03_TEXT3 = ""
        Me.m_AT_GB_D04_AMOUNT = Nothing
        Me.m_AT_GB_D04_SOURCE = ""
        Me.m_AT_GB_D04_TEXT1 = ""
        Me.m_AT_GB_D04_TEXT2 = ""
        Me.m_AT_GB_D04_TEXT3 = ""
        Me.m_AT_GB_D05_AMOUNT = Nothing
        Me.m_AT_GB_D05_SOURCE = ""
        Me.m_AT_GB_D05_TEXT1 = ""
        Me.m_AT_GB_D05_TEXT2 = ""
        Me.m_AT_GB_D05_TEXT3 = ""
        Me.m_AT_GB_D06_AMOUNT = Nothing
        Me.m_AT_GB_D06_SOURCE = ""
        Me.m_AT_GB_D06_TEXT1 = ""
        Me.m_AT_GB_D06_TEXT2 = ""
        Me.m_AT_GB_D06_TEXT3 = ""
        Me.m_AT_GB_D07_AMOUNT = Nothing
        Me.m_AT_GB_D07_SOURCE = ""
        Me.m_AT_GB_D07_TEXT1 = ""
        Me.m_AT_GB_D07_TEXT2 = ""
        Me.m_AT_GB_D07_TEXT3 = ""
        Me.m_AT_GB_D08_AMOUNT = Nothing
        Me.m_AT_GB_D08_SOURCE = ""
        Me.m_AT_GB_D08_TEXT1 = ""
        Me.m_AT_GB_D08_TEXT2 = ""
        Me.m_AT_GB_D08_TEXT3 = ""
        Me.m_AT_GB_D09_AMOUNT = Nothing
        Me.m_AT_GB_D09_SOURCE = ""
        Me.m_AT_GB_D09_TEXT1 = ""
        Me.m_AT_GB_D09_TEXT2 = ""
        Me.m_AT_GB_D09_TEXT3 = ""
        Me.m_AT_GB_D10_AMOUNT = Nothing
        Me.m_AT_GB_D10_SOURCE = ""
        Me.m_AT_GB_D10_TEXT1 = ""
        Me.m_AT_GB_D10_TEXT2 = ""
        Me.m_AT_GB_D10_TEXT3 = ""
        Me.m_AT_GB_D11_AMOUNT = Nothing
        Me.m_AT_GB_D11_SOURCE = ""
        Me.m_AT_GB_D11_TEXT1 = ""
        Me.m_AT_GB_D11_TEXT2 = ""
        Me.m_AT_GB_D11_TEXT3 = ""
        Me.m_AT_GB_D12_AMOUNT = Nothing
        Me.m_AT_GB_D12_SOURCE = ""
        Me.m_AT_GB_D12_TEXT1 = ""
        Me.m_AT_GB_D12_TEXT2 = ""
        Me.m_AT_GB_D12_TEXT3 = ""
        Me.m_AT_GB_D13_AMOUNT = Nothing
        Me.m_AT_GB_D13_SOURCE = ""
        Me.m_AT_GB_D13_TEXT1 = ""
        Me.m_AT_GB_D13_TEXT2 = ""
        Me.m_AT_GB_D13_TEXT3 = ""
        Me.m_AT_GB_D14_AMOUNT = Nothing
        Me.m_AT_GB_D14_SOURCE = ""
        Me.m_AT_GB_D14_TEXT1 = ""
        Me.m_AT_GB_D14_TEXT2 = ""
        Me.m_AT_GB_D14_TEXT3 = ""
        Me.m_AT_GB_D15_AMOUNT = Nothing
        Me.m_AT_GB_D15_SOURCE = ""
        Me.m_AT_GB_D15_TEXT1 = ""
        Me.m_AT_GB_D15_TEXT2 = ""
        Me.m_AT_GB_D15_TEXT3 = ""
        Me.m_AT_GB_D16_AMOUNT = Nothing
        Me.m_AT_GB_D16_SOURCE = ""
        Me.m_AT_GB_D16_TEXT1 = ""
        Me.m_AT_GB_D16_TEXT2 = ""
        Me.m_AT_GB_D16_TEXT3 = ""
        Me.m_AT_GB_D17_AMOUNT = Nothing
        Me.m_AT_GB_D17_SOURCE = ""
        Me.m_AT_GB_D17_TEXT1 = ""
        Me.m_AT_GB_D17_TEXT2 = ""
        Me.m_AT_GB_D17_TEXT3 = ""
        Me.m_AT_GB_D18_AMOUNT = Nothing
        Me.m_AT_GB_D18_SOURCE = ""
        Me.m_AT_GB_D18_TEXT1 = ""
        Me.m_AT_GB_D18_TEXT2 = ""
        Me.m_AT_GB_D18_TEXT3 = ""
        Me.m_AT_GB_D19_AMOUNT = Nothing
        Me.m_AT_GB_D19_SOURCE = ""
        Me.m_AT_GB_D19_TEXT1 = ""
        Me.m_AT_GB_D19_TEXT2 = ""
        Me.m_AT_GB_D19_TEXT3 = ""
        Me.m_AT_GB_D20_AMOUNT = Nothing
        Me.m_AT_GB_D20_SOURCE = ""
        Me.m_AT_GB_D20_TEXT1 = ""
        Me.m_AT_GB_D20_TEXT2 = ""
        Me.m_AT_GB_D20_TEXT3 = ""
        Me.m_AT_GB_D21_AMOUNT = Nothing
        Me.m_AT_GB_D21_SOURCE = ""
        Me.m_AT_GB_D21_TEXT1 = ""
        Me.m_AT_GB_D21_TEXT2 = ""
        Me.m_AT_GB_D21_TEXT3 = ""
        Me.m_AT_GB_D22_AMOUNT = Nothing
        Me.m_AT_GB_D22_SOURCE = ""
        Me.m_AT_GB_D22_TEXT1 = ""
        Me.m_AT_GB_D22_TEXT2 = ""
        Me.m_AT_GB_D22_TEXT3 = ""
        Me.m_AT_GB_D23_AMOUNT = Nothing
        Me.m_AT_GB_D23_SOURCE = ""
        Me.m_AT_GB_D23_TEXT1 = ""
        Me.m_AT_GB_D23_TEXT2 = ""
        Me.m_AT_GB_D23_TEXT3 = ""
        Me.m_AT_GB_D24_AMOUNT = Nothing
        Me.m_AT_GB_D24_SOURCE = ""
        Me.m_AT_GB_D24_TEXT1 = ""
        Me.m_AT_GB_D24_TEXT2 = ""
        Me.m_AT_GB_D24_TEXT3 = ""
        Me.m_AT_GB_D25_AMOUNT = Nothing
        Me.m_AT_GB_D25_SOURCE = ""
        Me.m_AT_GB_D25_TEXT1 = ""
        Me.m_AT_GB_D25_TEXT2 = ""
        Me.m_AT_GB_D25_TEXT3 = ""
        ' Group E resets GBNumber to 0 and clears SOURCE, TEXT2 and TEXT3. There is no amount or
        ' TEXT1 to clear.
        Me.m_AT_GB_E01_GBNumber = Nothing
        ' SOURCE of E01 is cleared right after its GBNumber becomes 0.
        Me.m_AT_GB_E01_SOURCE = ""
        Me.m_AT_GB_E01_TEXT2 = ""
        Me.m_AT_GB_E01_TEXT3 = ""
        Me.m_AT_GB_E02_GBNumber = Nothing
        Me.m_AT_GB_E02_SOURCE = ""
        Me.m_AT_GB_E02_TEXT2 = ""
        Me.m_AT_GB_E02_TEXT3 = ""
        Me.m_AT_GB_E03_GBNumber = Nothing
        Me.m_AT_GB_E03_SOURCE = ""
        Me.m_AT_GB_E03_TEXT2 = ""
        Me.m_AT_GB_E03_TEXT3 = ""
        Me.m_AT_GB_E04_GBNumber = Nothing
        Me.m_AT_GB_E04_SOURCE = ""
        Me.m_AT_GB_E04_TEXT2 = ""
        Me.m_AT_GB_E04_TEXT3 = ""
        Me.m_AT_GB_E05_GBNumber = Nothing
        Me.m_AT_GB_E05_SOURCE = ""
        Me.m_AT_GB_E05_TEXT2 = ""
        Me.m_AT_GB_E05_TEXT3 = ""
        Me.m_AT_GB_E06_GBNumber = Nothing
        Me.m_AT_GB_E06_SOURCE = ""
        Me.m_AT_GB_E06_TEXT2 = ""
        Me.m_AT_GB_E06_TEXT3 = ""
        Me.m_AT_GB_E07_GBNumber = Nothing
        Me.m_AT_GB_E07_SOURCE = ""
        Me.m_AT_GB_E07_TEXT2 = ""
        Me.m_AT_GB_E07_TEXT3 = ""
        Me.m_AT_GB_E08_GBNumber = Nothing
        Me.m_AT_GB_E08_SOURCE = ""
        Me.m_AT_GB_E08_TEXT2 = ""
        Me.m_AT_GB_E08_TEXT3 = ""
        Me.m_AT_GB_E09_GBNumber = Nothing
        Me.m_AT_GB_E09_SOURCE = ""
        Me.m_AT_GB_E09_TEXT2 = ""
        Me.m_AT_GB_E09_TEXT3 = ""
        ' E10 is the last box of group E to be reset.
        Me.m_AT_GB_E10_GBNumber = Nothing
        Me.m_AT_GB_E10_SOURCE = ""
        Me.m_AT_GB_E10_TEXT2 = ""
        Me.m_AT_GB_E10_TEXT3 = ""
        ' Groups F and G reset like groups A to C: the amount to 0 and three texts to empty
        ' strings.
        Me.m_AT_GB_F01_AMOUNT = Nothing
        Me.m_AT_GB_F01_TEXT1 = ""
        Me.m_AT_GB_F01_TEXT2 = ""
        Me.m_AT_GB_F01_TEXT3 = ""
        Me.m_AT_GB_F02_AMOUNT = Nothing
        Me.m_AT_GB_F02_TEXT1 = ""
        Me.m_AT_GB_F02_TEXT2 = ""
        Me.m_AT_GB_F02_TEXT3 = ""
        ' G01's four lines are the last assignments. After them every field listed has its reset
        ' value.
        Me.m_AT_GB_G01_AMOUNT = Nothing
        Me.m_AT_GB_G01_TEXT1 = ""
        Me.m_AT_GB_G01_TEXT2 = ""
        ' The final text field. A box added after G01 needs its reset lines placed after this one.
        Me.m_AT_GB_G01_TEXT3 = ""
    End Sub

#End Region

End Class
