' Keeps one slip row in memory for a caller that resets an instance, moves a data reader onto a
' row, and then loads it. InitFields, LoadFromDataReader2 and the properties all share the private
' fields. InitFields writes an empty value into the fields, the loader overwrites them from the
' current row, and the properties read and write them afterwards. The loader also fills a list
' that the caller owns, and no other code here writes to that list. So after any property change,
' the list still shows the row as it was loaded. Whether null text columns come out as "" depends
' on the reset having run first.
Imports System.Data.SqlClient
Imports system.collections.generic
Imports Common
''' <summary>
''' One beneficiary's trust-income slip held as plain fields: identity and address, income,
''' capital-gain, credit and foreign amounts, codes and footnotes, and e-mail and print state. Each
''' field has a public property that reads and writes it directly. InitFields resets the fields.
''' LoadFromDataReader2 fills them from a data row and records each loaded value with its property
''' name for change tracking.
''' </summary>
Public Class T3_Slip_Fields
    Inherits Crud


#Region "Private Member Vars"
#Region "T3_Slip"
    ''' <summary>
    ''' Every field here has one property, one line in InitFields (except m_T3_ID) and one read in
    ''' LoadFromDataReader2, all in the same order. A field added to the loader but not to
    ''' InitFields keeps its old value after a reset. A field added here but not to the loader is
    ''' missing from origValues.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' On a new instance this is 0. Only the T3_ID setter or a non-null T3_ID column changes it. So
    ''' 0 after a load means either the column really held 0 or it was null on an object that had
    ''' never been given an id.
    ''' </summary>
    Private m_T3_ID As Integer
    ''' <summary>
    ''' The slip number is an Integer read without a null guard, unlike m_SlipGuid next to it. A row
    ''' may therefore leave the GUID text empty, but it must always carry a number here.
    ''' </summary>
    Private m_SlipNum As Integer
    ''' <summary>
    ''' Kept as a String rather than a Guid, so equality on it is plain text equality. Under the
    ''' default Option Compare Binary, the same GUID written in upper and lower case does not
    ''' compare equal.
    ''' </summary>
    Private m_SlipGuid As String
    ''' <summary>
    ''' Text only, with no format check. After a reset it is "", which is also what a null
    ''' EmailAddress column leaves behind, so an empty value does not show which of the two
    ''' happened.
    ''' </summary>
    Private m_EmailAddress As String
    ''' <summary>
    ''' Independent of m_EmailAddress. The flag can be True while the address is "", and nothing in
    ''' the class ties the two together.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    ''' <summary>
    ''' Holds only the file name text. Nothing here creates, checks or opens a file of that name.
    ''' </summary>
    Private m_PdfFilename As String
    ''' <summary>
    ''' Free-text status, reset to "" and loaded as stored. This class enforces no fixed set of
    ''' values for it.
    ''' </summary>
    Private m_EmailStatus As String
    ''' <summary>
    ''' Loaded as one text value and stored whole. This class does not parse or apply what it
    ''' contains.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' A new or reset object reads False here, so an object that has never been loaded looks
    ''' inactive.
    ''' </summary>
    Private m_IsActive As Boolean
    ''' <summary>
    ''' Stored separately from m_SlipStatusText. Each comes from its own column, and neither is
    ''' derived from the other, so the two can disagree.
    ''' </summary>
    Private m_SlipStatus As String
    ''' <summary>
    ''' Separate from m_TrustYearEndYear. The two are loaded from different columns, and nothing
    ''' here requires them to match.
    ''' </summary>
    Private m_Year As Integer
    ''' <summary>
    ''' The two address lines, city, province, postal code and country are six independent text
    ''' fields. Each is loaded only when its own column is not null. After a reset, a partly filled
    ''' address row therefore loads with "" in whichever parts were null.
    ''' </summary>
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    ''' <summary>
    ''' Held as text, so leading zeros and any separators come through exactly as the column returns
    ''' them. Nothing in this class checks its length or its digits.
    ''' </summary>
    Private m_SIN As String
    ''' <summary>
    ''' Text, null-guarded like the other strings. No fixed set of values is enforced here.
    ''' </summary>
    Private m_RecType As String
    Private m_PartnershipID As String
    ''' <summary>
    ''' Text with a null guard. It is loaded and stored as given, with no trimming or line-break
    ''' handling.
    ''' </summary>
    Private m_TextAtTop As String
    ''' <summary>
    ''' Kept apart from m_Name1 and from the first, last and initial parts. The class never builds
    ''' one of these from the others, so each must be set or loaded on its own.
    ''' </summary>
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    ''' <summary>
    ''' Two sets of name parts, suffixed 1 and 2, each part with its own column. If a row's second
    ''' person is absent and all three of its columns are null, a reset object loads "" for each of
    ''' the three.
    ''' </summary>
    Private m_FirstName1 As String
    Private m_LastName1 As String
    Private m_Initial1 As String
    Private m_FirstName2 As String
    Private m_LastName2 As String
    Private m_Initial2 As String
    Private m_Name1 As String
    Private m_Name2 As String
    ''' <summary>
    ''' Money amounts from here on are Decimal, which holds base-ten fractions exactly. A cents
    ''' value such as 19.99 is kept as exactly 19.99, unlike the Double share fields further down.
    ''' </summary>
    Private m_Actual_E As Decimal
    Private m_Taxable_E As Decimal
    ''' <summary>
    ''' The P2 and P3 capital-gain fields further down are separate columns. Nothing here sums them
    ''' into this field or splits this field into them.
    ''' </summary>
    Private m_CapitalGains As Decimal
    Private m_CapitalGains_E As Decimal
    Private m_Actual As Decimal
    Private m_Taxable As Decimal
    ''' <summary>
    ''' m_TotalOtherIncome further down is its own loaded column. It is not computed from this field
    ''' or from the six OtherAmount slots.
    ''' </summary>
    Private m_OtherIncome As Decimal
    Private m_TrustYearEndYear As Integer
    Private m_TrustYearEndMonth As Integer
    ''' <summary>
    ''' Code text with a null guard. No list of valid codes is checked here.
    ''' </summary>
    Private m_BeneficiaryCode As String
    ''' <summary>
    ''' Three text footnote slots, each loaded separately. A null in one slot leaves only that slot
    ''' unchanged and does not affect the other two.
    ''' </summary>
    Private m_Footnote1 As String
    Private m_Footnote2 As String
    Private m_Footnote3 As String
    ''' <summary>
    ''' Six code-and-amount slots, numbered 1 to 6. The code is text with a null guard, but the
    ''' amount is a Decimal without one. A row can leave a code empty, yet it must give every
    ''' amount, typically 0.
    ''' </summary>
    Private m_OtherCode1 As String
    Private m_OtherAmount1 As Decimal
    Private m_OtherCode2 As String
    Private m_OtherAmount2 As Decimal
    Private m_OtherCode3 As String
    Private m_OtherAmount3 As Decimal
    Private m_OtherCode4 As String
    Private m_OtherAmount4 As Decimal
    Private m_OtherCode5 As String
    Private m_OtherAmount5 As Decimal
    Private m_OtherCode6 As String
    Private m_OtherAmount6 As Decimal
    ''' <summary>
    ''' Two separate Decimal credit fields, each with its own column. Neither is derived from the
    ''' other here.
    ''' </summary>
    Private m_Credit_E As Decimal
    Private m_Credit As Decimal
    Private m_Name2ToPrint As String
    ''' <summary>
    ''' Loaded from the IsSelected column like the other flags, so a selection state stored on the
    ''' row comes back on each load. Setting the property later changes only this field.
    ''' </summary>
    Private m_IsSelected As Boolean
    ''' <summary>
    ''' Code text with a null guard. Nothing here links it to the credit or investment tax credit
    ''' amounts.
    ''' </summary>
    Private m_ITCCode As String
    ''' <summary>
    ''' The P2 and P3 variants of capital gains, capital gains _E and insurance segregated losses
    ''' are six independent Decimal columns. Each must be non-null in every row.
    ''' </summary>
    Private m_CapitalGainsP2 As Decimal
    Private m_CapitalGainsP3 As Decimal
    Private m_CapitalGains_EP2 As Decimal
    Private m_CapitalGains_EP3 As Decimal
    Private m_InsuranceSegLossesP2 As Decimal
    Private m_InsuranceSegLossesP3 As Decimal
    ''' <summary>
    ''' Share and allocation values are Double, while money amounts are Decimal. Double is binary
    ''' floating point, so 0.1 + 0.2 gives 0.30000000000000004 rather than 0.3. An exact equality
    ''' test on a computed share can therefore fail where the same test on a Decimal would pass.
    ''' </summary>
    Private m_PercentShare As Double
    ''' <summary>
    ''' The residence status text, the two residence flags and the country of residence are four
    ''' separate columns. Nothing here keeps them consistent, so the flags and the text can
    ''' disagree.
    ''' </summary>
    Private m_T3RESIDENCESTATUS As String
    Private m_NonResident As Boolean
    Private m_QuebecResident As Boolean
    Private m_CountryofResidence As String
    ''' <summary>
    ''' Loaded from its own column and separate from m_AllocateByPreferred. Either one being True
    ''' says nothing about the other in this class.
    ''' </summary>
    Private m_Preferred As Boolean
    ''' <summary>
    ''' The two share values here and m_PercentShare are loaded independently. None of them is
    ''' derived from the numerator and denominator pairs below, so a share and its pair can
    ''' disagree. For example, a numerator of 1 and a denominator of 4 load as given, next to
    ''' whatever share the row holds.
    ''' </summary>
    Private m_PercentShareIncome As Double
    Private m_PercentShareCapitalGains As Double
    ''' <summary>
    ''' Each numerator and denominator is kept as a separate Double rather than as a finished ratio.
    ''' This class never divides them.
    ''' </summary>
    Private m_NumeratorCapitalGains As Double
    Private m_DenominatorCapitalGains As Double
    Private m_NumeratorIncome As Double
    Private m_DenominatorIncome As Double
    ''' <summary>
    ''' A money-like amount held as Double, unlike the Decimal amounts above. A stored value such as
    ''' 1234.56 is kept as the nearest binary Double, not as exactly 1234.56.
    ''' </summary>
    Private m_FixedDesiredAmount As Double
    ''' <summary>
    ''' The three AllocateBy flags are separate Booleans, set and loaded independently. Nothing in
    ''' this class stops more than one, or none, from being True at the same time.
    ''' </summary>
    Private m_AllocateByPreferred As Boolean
    Private m_AllocateByPercentage As Boolean
    Private m_AllocateByFixedAmount As Boolean
    ''' <summary>
    ''' Text with a null guard. It is stored as loaded, next to the Integer m_LineNumber, and the
    ''' class does not combine the two.
    ''' </summary>
    Private m_SectionCode As String
    ''' <summary>
    ''' Integer read without a null guard, and 0 after a reset. No range check is applied.
    ''' </summary>
    Private m_LineNumber As Integer
    ''' <summary>
    ''' Print flag loaded from the row and separate from m_OkToEmailSlip. A slip can therefore be
    ''' marked for printing, for e-mail, for both or for neither.
    ''' </summary>
    Private m_ToBePrinted As Boolean
    Private m_TotalOtherIncome As Decimal
    ''' <summary>
    ''' Foreign income and the matching tax-paid amounts are four separate Decimal columns. Nothing
    ''' here checks that tax paid stays at or below the income it goes with.
    ''' </summary>
    Private m_ForeignBusIncome As Decimal
    Private m_ForeignNonBusIncome As Decimal
    Private m_LumpSumPension As Decimal
    Private m_Pension60_e As Decimal
    Private m_ForeignBusIncomeTaxPaid As Decimal
    Private m_ForeignNonBusIncomeTaxPaid As Decimal
    ''' <summary>
    ''' Like the amounts around it, this is a Decimal loaded with no null guard and reset to zero.
    ''' It is not derived from any other field.
    ''' </summary>
    Private m_Death_e As Decimal
    Private m_Insurance As Decimal
    Private m_XII As Decimal
    Private m_investmentcosts As Decimal
    Private m_investmenttaxcredit As Decimal
    Private m_Costbaseadjustment As Decimal
    Private m_Other_Credit As Decimal
    Private m_Pension_E As Decimal
    Private m_Retiring_e As Decimal
    Private m_Donations_e As Decimal
    ''' <summary>
    ''' The FN amount fields are Decimals loaded without null guards. Each FN numeric column must be
    ''' present and non-null in every row the loader reads.
    ''' </summary>
    Private m_FN21 As Decimal
    Private m_FN26Capital As Decimal
    Private m_FN26Self As Decimal
    Private m_FN29Farm As Decimal
    Private m_FN30Farm As Decimal
    Private m_FN29Small As Decimal
    Private m_FN30Small As Decimal
    ''' <summary>
    ''' m_FN1 and m_FN2 each have a matching text field, m_FN1Text and m_FN2Text, loaded from
    ''' separate columns. The text is null-guarded and the amount is not.
    ''' </summary>
    Private m_FN1 As Decimal
    Private m_FN2 As Decimal
    Private m_FN1Text As String
    Private m_FN2Text As String
#End Region
#End Region

#Region "Public Interface"
#Region "T3_Slip"
    ''' <summary>
    ''' No property validates, trims or converts its value; a setter stores exactly what it is
    ''' given, including Nothing for a string. On a new object that has not been through InitFields,
    ''' every string field is Nothing and every number is 0.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            ' Returns the field as it stands. On an object that has been through neither
            ' InitFields nor a load, that is Nothing rather than "".
            Return Me.m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' A setter writes only the field. The list given to LoadFromDataReader2 keeps the
            ' value recorded at load time, so that list can be compared with the current value to
            ' see what changed.
            Me.m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' T3_ID and CompanyNumber are the only properties without a leading underscore. The names
    ''' recorded in origValues follow the same spelling.
    ''' </summary>
    Public Property T3_ID() As Integer
        Get
            ' Returns the stored id, which can be left over from an earlier row because resetting
            ' does not clear it.
            Return Me.m_T3_ID
        End Get
        Set(ByVal value As Integer)
            ' A value set here is still present after InitFields. A later load replaces it only
            ' when the row's T3_ID column is not null.
            Me.m_T3_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Callers use the name _SlipNum, and the loader records the same text as a literal string.
    ''' Renaming this property also requires changing that string in LoadFromDataReader2, because
    ''' nothing ties the two together at compile time.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return Me.m_SlipNum
        End Get
        Set(ByVal value As Integer)
            Me.m_SlipNum = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any string, including one that is not a well-formed GUID, and stores it unchanged.
    ''' </summary>
    Public Property _SlipGuid() As String
        Get
            Return Me.m_SlipGuid
        End Get
        Set(ByVal value As String)
            Me.m_SlipGuid = Value
        End Set
    End Property

    ''' <summary>
    ''' No format check is made. An address set here is stored exactly as given, including any
    ''' surrounding spaces.
    ''' </summary>
    Public Property _EmailAddress() As String
        Get
            Return Me.m_EmailAddress
        End Get
        Set(ByVal value As String)
            Me.m_EmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not touch _EmailAddress or _EmailStatus. Each property changes only its
    ''' own field.
    ''' </summary>
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return Me.m_OkToEmailSlip
        End Get
        Set(ByVal value As Boolean)
            Me.m_OkToEmailSlip = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a name here has no effect on the file system. It only replaces the text.
    ''' </summary>
    Public Property _PdfFilename() As String
        Get
            Return Me.m_PdfFilename
        End Get
        Set(ByVal value As String)
            Me.m_PdfFilename = Value
        End Set
    End Property

    Public Property _EmailStatus() As String
        Get
            Return Me.m_EmailStatus
        End Get
        Set(ByVal value As String)
            Me.m_EmailStatus = Value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get
        Set(ByVal value As String)
            Me.m_Overrides = Value
        End Set
    End Property

    Public Property _IsActive() As Boolean
        Get
            Return Me.m_IsActive
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsActive = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the status code leaves _SlipStatusText as it was, and setting the text leaves the
    ''' code as it was.
    ''' </summary>
    Public Property _SlipStatus() As String
        Get
            Return Me.m_SlipStatus
        End Get
        Set(ByVal value As String)
            Me.m_SlipStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted, including 0 and negative values.
    ''' </summary>
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get
        Set(ByVal value As Integer)
            Me.m_Year = Value
        End Set
    End Property

    Public Property _Address1() As String
        Get
            Return Me.m_Address1
        End Get
        Set(ByVal value As String)
            Me.m_Address1 = Value
        End Set
    End Property

    Public Property _Address2() As String
        Get
            Return Me.m_Address2
        End Get
        Set(ByVal value As String)
            Me.m_Address2 = Value
        End Set
    End Property

    Public Property _City() As String
        Get
            Return Me.m_City
        End Get
        Set(ByVal value As String)
            Me.m_City = Value
        End Set
    End Property

    Public Property _Prov() As String
        Get
            Return Me.m_Prov
        End Get
        Set(ByVal value As String)
            Me.m_Prov = Value
        End Set
    End Property

    Public Property _Postal() As String
        Get
            Return Me.m_Postal
        End Get
        Set(ByVal value As String)
            Me.m_Postal = Value
        End Set
    End Property

    Public Property _Country() As String
        Get
            Return Me.m_Country
        End Get
        Set(ByVal value As String)
            Me.m_Country = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. No digit count or checksum is applied here.
    ''' </summary>
    Public Property _SIN() As String
        Get
            Return Me.m_SIN
        End Get
        Set(ByVal value As String)
            Me.m_SIN = Value
        End Set
    End Property

    Public Property _RecType() As String
        Get
            Return Me.m_RecType
        End Get
        Set(ByVal value As String)
            Me.m_RecType = Value
        End Set
    End Property

    Public Property _PartnershipID() As String
        Get
            Return Me.m_PartnershipID
        End Get
        Set(ByVal value As String)
            Me.m_PartnershipID = Value
        End Set
    End Property

    Public Property _TextAtTop() As String
        Get
            Return Me.m_TextAtTop
        End Get
        Set(ByVal value As String)
            Me.m_TextAtTop = Value
        End Set
    End Property

    Public Property _Name1ToPrint() As String
        Get
            Return Me.m_Name1ToPrint
        End Get
        Set(ByVal value As String)
            Me.m_Name1ToPrint = Value
        End Set
    End Property

    Public Property _SlipStatusText() As String
        Get
            Return Me.m_SlipStatusText
        End Get
        Set(ByVal value As String)
            Me.m_SlipStatusText = Value
        End Set
    End Property

    Public Property _FirstName1() As String
        Get
            Return Me.m_FirstName1
        End Get
        Set(ByVal value As String)
            Me.m_FirstName1 = Value
        End Set
    End Property

    Public Property _LastName1() As String
        Get
            Return Me.m_LastName1
        End Get
        Set(ByVal value As String)
            Me.m_LastName1 = Value
        End Set
    End Property

    Public Property _Initial1() As String
        Get
            Return Me.m_Initial1
        End Get
        Set(ByVal value As String)
            Me.m_Initial1 = Value
        End Set
    End Property

    Public Property _FirstName2() As String
        Get
            Return Me.m_FirstName2
        End Get
        Set(ByVal value As String)
            Me.m_FirstName2 = Value
        End Set
    End Property

    Public Property _LastName2() As String
        Get
            Return Me.m_LastName2
        End Get
        Set(ByVal value As String)
            Me.m_LastName2 = Value
        End Set
    End Property

    Public Property _Initial2() As String
        Get
            Return Me.m_Initial2
        End Get
        Set(ByVal value As String)
            Me.m_Initial2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting _Name1 does not update _Name1ToPrint or the first, last and initial parts, and
    ''' setting those does not update _Name1.
    ''' </summary>
    Public Property _Name1() As String
        Get
            Return Me.m_Name1
        End Get
        Set(ByVal value As String)
            Me.m_Name1 = Value
        End Set
    End Property

    Public Property _Name2() As String
        Get
            Return Me.m_Name2
        End Get
        Set(ByVal value As String)
            Me.m_Name2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal properties cannot hold NaN or Infinity, so any value set here is an ordinary number,
    ''' which Double properties below do not guarantee.
    ''' </summary>
    Public Property _Actual_E() As Decimal
        Get
            Return Me.m_Actual_E
        End Get
        Set(ByVal value As Decimal)
            Me.m_Actual_E = Value
        End Set
    End Property

    Public Property _Taxable_E() As Decimal
        Get
            Return Me.m_Taxable_E
        End Get
        Set(ByVal value As Decimal)
            Me.m_Taxable_E = Value
        End Set
    End Property

    Public Property _CapitalGains() As Decimal
        Get
            Return Me.m_CapitalGains
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGains = Value
        End Set
    End Property

    Public Property _CapitalGains_E() As Decimal
        Get
            Return Me.m_CapitalGains_E
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGains_E = Value
        End Set
    End Property

    Public Property _Actual() As Decimal
        Get
            Return Me.m_Actual
        End Get
        Set(ByVal value As Decimal)
            Me.m_Actual = Value
        End Set
    End Property

    Public Property _Taxable() As Decimal
        Get
            Return Me.m_Taxable
        End Get
        Set(ByVal value As Decimal)
            Me.m_Taxable = Value
        End Set
    End Property

    Public Property _OtherIncome() As Decimal
        Get
            Return Me.m_OtherIncome
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherIncome = Value
        End Set
    End Property

    Public Property _TrustYearEndYear() As Integer
        Get
            Return Me.m_TrustYearEndYear
        End Get
        Set(ByVal value As Integer)
            Me.m_TrustYearEndYear = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, so 0 or 13 can be set. Nothing here limits the value to a calendar
    ''' month.
    ''' </summary>
    Public Property _TrustYearEndMonth() As Integer
        Get
            Return Me.m_TrustYearEndMonth
        End Get
        Set(ByVal value As Integer)
            Me.m_TrustYearEndMonth = Value
        End Set
    End Property

    Public Property _BeneficiaryCode() As String
        Get
            Return Me.m_BeneficiaryCode
        End Get
        Set(ByVal value As String)
            Me.m_BeneficiaryCode = Value
        End Set
    End Property

    Public Property _Footnote1() As String
        Get
            Return Me.m_Footnote1
        End Get
        Set(ByVal value As String)
            Me.m_Footnote1 = Value
        End Set
    End Property

    Public Property _Footnote2() As String
        Get
            Return Me.m_Footnote2
        End Get
        Set(ByVal value As String)
            Me.m_Footnote2 = Value
        End Set
    End Property

    Public Property _Footnote3() As String
        Get
            Return Me.m_Footnote3
        End Get
        Set(ByVal value As String)
            Me.m_Footnote3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a code does not change the amount in its slot. Clearing the code to "" leaves
    ''' _OtherAmount1 as it was.
    ''' </summary>
    Public Property _OtherCode1() As String
        Get
            Return Me.m_OtherCode1
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the amount does not change _OtherCode1. An amount can therefore sit in a slot whose
    ''' code is "".
    ''' </summary>
    Public Property _OtherAmount1() As Decimal
        Get
            Return Me.m_OtherAmount1
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount1 = Value
        End Set
    End Property

    Public Property _OtherCode2() As String
        Get
            Return Me.m_OtherCode2
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode2 = Value
        End Set
    End Property

    Public Property _OtherAmount2() As Decimal
        Get
            Return Me.m_OtherAmount2
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount2 = Value
        End Set
    End Property

    Public Property _OtherCode3() As String
        Get
            Return Me.m_OtherCode3
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode3 = Value
        End Set
    End Property

    Public Property _OtherAmount3() As Decimal
        Get
            Return Me.m_OtherAmount3
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount3 = Value
        End Set
    End Property

    Public Property _OtherCode4() As String
        Get
            Return Me.m_OtherCode4
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode4 = Value
        End Set
    End Property

    Public Property _OtherAmount4() As Decimal
        Get
            Return Me.m_OtherAmount4
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount4 = Value
        End Set
    End Property

    Public Property _OtherCode5() As String
        Get
            Return Me.m_OtherCode5
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode5 = Value
        End Set
    End Property

    Public Property _OtherAmount5() As Decimal
        Get
            Return Me.m_OtherAmount5
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount5 = Value
        End Set
    End Property

    Public Property _OtherCode6() As String
        Get
            Return Me.m_OtherCode6
        End Get
        Set(ByVal value As String)
            Me.m_OtherCode6 = Value
        End Set
    End Property

    Public Property _OtherAmount6() As Decimal
        Get
            Return Me.m_OtherAmount6
        End Get
        Set(ByVal value As Decimal)
            Me.m_OtherAmount6 = Value
        End Set
    End Property

    Public Property _Credit_E() As Decimal
        Get
            Return Me.m_Credit_E
        End Get
        Set(ByVal value As Decimal)
            Me.m_Credit_E = Value
        End Set
    End Property

    Public Property _Credit() As Decimal
        Get
            Return Me.m_Credit
        End Get
        Set(ByVal value As Decimal)
            Me.m_Credit = Value
        End Set
    End Property

    Public Property _Name2ToPrint() As String
        Get
            Return Me.m_Name2ToPrint
        End Get
        Set(ByVal value As String)
            Me.m_Name2ToPrint = Value
        End Set
    End Property

    Public Property _IsSelected() As Boolean
        Get
            Return Me.m_IsSelected
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsSelected = Value
        End Set
    End Property

    Public Property _ITCCode() As String
        Get
            Return Me.m_ITCCode
        End Get
        Set(ByVal value As String)
            Me.m_ITCCode = Value
        End Set
    End Property

    Public Property _CapitalGainsP2() As Decimal
        Get
            Return Me.m_CapitalGainsP2
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGainsP2 = Value
        End Set
    End Property

    Public Property _CapitalGainsP3() As Decimal
        Get
            Return Me.m_CapitalGainsP3
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGainsP3 = Value
        End Set
    End Property

    Public Property _CapitalGains_EP2() As Decimal
        Get
            Return Me.m_CapitalGains_EP2
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGains_EP2 = Value
        End Set
    End Property

    Public Property _CapitalGains_EP3() As Decimal
        Get
            Return Me.m_CapitalGains_EP3
        End Get
        Set(ByVal value As Decimal)
            Me.m_CapitalGains_EP3 = Value
        End Set
    End Property

    Public Property _InsuranceSegLossesP2() As Decimal
        Get
            Return Me.m_InsuranceSegLossesP2
        End Get
        Set(ByVal value As Decimal)
            Me.m_InsuranceSegLossesP2 = Value
        End Set
    End Property

    Public Property _InsuranceSegLossesP3() As Decimal
        Get
            Return Me.m_InsuranceSegLossesP3
        End Get
        Set(ByVal value As Decimal)
            Me.m_InsuranceSegLossesP3 = Value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made, so values such as 150, -5, NaN or Infinity are all stored as given.
    ''' </summary>
    Public Property _PercentShare() As Double
        Get
            Return Me.m_PercentShare
        End Get
        Set(ByVal value As Double)
            Me.m_PercentShare = Value
        End Set
    End Property

    Public Property _T3RESIDENCESTATUS() As String
        Get
            Return Me.m_T3RESIDENCESTATUS
        End Get
        Set(ByVal value As String)
            Me.m_T3RESIDENCESTATUS = Value
        End Set
    End Property

    Public Property _NonResident() As Boolean
        Get
            Return Me.m_NonResident
        End Get
        Set(ByVal value As Boolean)
            Me.m_NonResident = Value
        End Set
    End Property

    Public Property _QuebecResident() As Boolean
        Get
            Return Me.m_QuebecResident
        End Get
        Set(ByVal value As Boolean)
            Me.m_QuebecResident = Value
        End Set
    End Property

    Public Property _CountryofResidence() As String
        Get
            Return Me.m_CountryofResidence
        End Get
        Set(ByVal value As String)
            Me.m_CountryofResidence = Value
        End Set
    End Property

    Public Property _Preferred() As Boolean
        Get
            Return Me.m_Preferred
        End Get
        Set(ByVal value As Boolean)
            Me.m_Preferred = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of _PercentShare and _PercentShareCapitalGains. Setting one leaves the others
    ''' unchanged.
    ''' </summary>
    Public Property _PercentShareIncome() As Double
        Get
            Return Me.m_PercentShareIncome
        End Get
        Set(ByVal value As Double)
            Me.m_PercentShareIncome = Value
        End Set
    End Property

    Public Property _PercentShareCapitalGains() As Double
        Get
            Return Me.m_PercentShareCapitalGains
        End Get
        Set(ByVal value As Double)
            Me.m_PercentShareCapitalGains = Value
        End Set
    End Property

    Public Property _NumeratorCapitalGains() As Double
        Get
            Return Me.m_NumeratorCapitalGains
        End Get
        Set(ByVal value As Double)
            Me.m_NumeratorCapitalGains = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero is accepted. Nothing in this class divides by this value.
    ''' </summary>
    Public Property _DenominatorCapitalGains() As Double
        Get
            Return Me.m_DenominatorCapitalGains
        End Get
        Set(ByVal value As Double)
            Me.m_DenominatorCapitalGains = Value
        End Set
    End Property

    Public Property _NumeratorIncome() As Double
        Get
            Return Me.m_NumeratorIncome
        End Get
        Set(ByVal value As Double)
            Me.m_NumeratorIncome = Value
        End Set
    End Property

    Public Property _DenominatorIncome() As Double
        Get
            Return Me.m_DenominatorIncome
        End Get
        Set(ByVal value As Double)
            Me.m_DenominatorIncome = Value
        End Set
    End Property

    ''' <summary>
    ''' Passing a Decimal here is a widening conversion to Double in Visual Basic. A money amount
    ''' therefore loses its exact decimal form on the way in without any warning.
    ''' </summary>
    Public Property _FixedDesiredAmount() As Double
        Get
            Return Me.m_FixedDesiredAmount
        End Get
        Set(ByVal value As Double)
            Me.m_FixedDesiredAmount = Value
        End Set
    End Property

    Public Property _AllocateByPreferred() As Boolean
        Get
            Return Me.m_AllocateByPreferred
        End Get
        Set(ByVal value As Boolean)
            Me.m_AllocateByPreferred = Value
        End Set
    End Property

    Public Property _AllocateByPercentage() As Boolean
        Get
            Return Me.m_AllocateByPercentage
        End Get
        Set(ByVal value As Boolean)
            Me.m_AllocateByPercentage = Value
        End Set
    End Property

    Public Property _AllocateByFixedAmount() As Boolean
        Get
            Return Me.m_AllocateByFixedAmount
        End Get
        Set(ByVal value As Boolean)
            Me.m_AllocateByFixedAmount = Value
        End Set
    End Property

    Public Property _SectionCode() As String
        Get
            Return Me.m_SectionCode
        End Get
        Set(ByVal value As String)
            Me.m_SectionCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted. Nothing here keeps line numbers unique or in sequence across slips.
    ''' </summary>
    Public Property _LineNumber() As Integer
        Get
            Return Me.m_LineNumber
        End Get
        Set(ByVal value As Integer)
            Me.m_LineNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of _OkToEmailSlip. The two flags are set and stored separately.
    ''' </summary>
    Public Property _ToBePrinted() As Boolean
        Get
            Return Me.m_ToBePrinted
        End Get
        Set(ByVal value As Boolean)
            Me.m_ToBePrinted = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not change _OtherIncome or the six OtherAmount slots, and setting those
    ''' does not update this.
    ''' </summary>
    Public Property _TotalOtherIncome() As Decimal
        Get
            Return Me.m_TotalOtherIncome
        End Get
        Set(ByVal value As Decimal)
            Me.m_TotalOtherIncome = Value
        End Set
    End Property

    Public Property _ForeignBusIncome() As Decimal
        Get
            Return Me.m_ForeignBusIncome
        End Get
        Set(ByVal value As Decimal)
            Me.m_ForeignBusIncome = Value
        End Set
    End Property

    Public Property _ForeignNonBusIncome() As Decimal
        Get
            Return Me.m_ForeignNonBusIncome
        End Get
        Set(ByVal value As Decimal)
            Me.m_ForeignNonBusIncome = Value
        End Set
    End Property

    Public Property _LumpSumPension() As Decimal
        Get
            Return Me.m_LumpSumPension
        End Get
        Set(ByVal value As Decimal)
            Me.m_LumpSumPension = Value
        End Set
    End Property

    Public Property _Pension60_e() As Decimal
        Get
            Return Me.m_Pension60_e
        End Get
        Set(ByVal value As Decimal)
            Me.m_Pension60_e = Value
        End Set
    End Property

    Public Property _ForeignBusIncomeTaxPaid() As Decimal
        Get
            Return Me.m_ForeignBusIncomeTaxPaid
        End Get
        Set(ByVal value As Decimal)
            Me.m_ForeignBusIncomeTaxPaid = Value
        End Set
    End Property

    Public Property _ForeignNonBusIncomeTaxPaid() As Decimal
        Get
            Return Me.m_ForeignNonBusIncomeTaxPaid
        End Get
        Set(ByVal value As Decimal)
            Me.m_ForeignNonBusIncomeTaxPaid = Value
        End Set
    End Property

    Public Property _Death_e() As Decimal
        Get
            Return Me.m_Death_e
        End Get
        Set(ByVal value As Decimal)
            Me.m_Death_e = Value
        End Set
    End Property

    Public Property _Insurance() As Decimal
        Get
            Return Me.m_Insurance
        End Get
        Set(ByVal value As Decimal)
            Me.m_Insurance = Value
        End Set
    End Property

    Public Property _XII() As Decimal
        Get
            Return Me.m_XII
        End Get
        Set(ByVal value As Decimal)
            Me.m_XII = Value
        End Set
    End Property

    Public Property _investmentcosts() As Decimal
        Get
            Return Me.m_investmentcosts
        End Get
        Set(ByVal value As Decimal)
            Me.m_investmentcosts = Value
        End Set
    End Property

    Public Property _investmenttaxcredit() As Decimal
        Get
            Return Me.m_investmenttaxcredit
        End Get
        Set(ByVal value As Decimal)
            Me.m_investmenttaxcredit = Value
        End Set
    End Property

    Public Property _Costbaseadjustment() As Decimal
        Get
            Return Me.m_Costbaseadjustment
        End Get
        Set(ByVal value As Decimal)
            Me.m_Costbaseadjustment = Value
        End Set
    End Property

    Public Property _Other_Credit() As Decimal
        Get
            Return Me.m_Other_Credit
        End Get
        Set(ByVal value As Decimal)
            Me.m_Other_Credit = Value
        End Set
    End Property

    Public Property _Pension_E() As Decimal
        Get
            Return Me.m_Pension_E
        End Get
        Set(ByVal value As Decimal)
            Me.m_Pension_E = Value
        End Set
    End Property

    Public Property _Retiring_e() As Decimal
        Get
            Return Me.m_Retiring_e
        End Get
        Set(ByVal value As Decimal)
            Me.m_Retiring_e = Value
        End Set
    End Property

    Public Property _Donations_e() As Decimal
        Get
            Return Me.m_Donations_e
        End Get
        Set(ByVal value As Decimal)
            Me.m_Donations_e = Value
        End Set
    End Property

    Public Property _FN21() As Decimal
        Get
            Return Me.m_FN21
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN21 = Value
        End Set
    End Property

    Public Property _FN26Capital() As Decimal
        Get
            Return Me.m_FN26Capital
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN26Capital = Value
        End Set
    End Property

    Public Property _FN26Self() As Decimal
        Get
            Return Me.m_FN26Self
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN26Self = Value
        End Set
    End Property

    Public Property _FN29Farm() As Decimal
        Get
            Return Me.m_FN29Farm
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN29Farm = Value
        End Set
    End Property

    Public Property _FN30Farm() As Decimal
        Get
            Return Me.m_FN30Farm
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN30Farm = Value
        End Set
    End Property

    Public Property _FN29Small() As Decimal
        Get
            Return Me.m_FN29Small
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN29Small = Value
        End Set
    End Property

    Public Property _FN30Small() As Decimal
        Get
            Return Me.m_FN30Small
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN30Small = Value
        End Set
    End Property

    ''' <summary>
    ''' Linked to _FN1Text by name only. Each setter changes just its own field.
    ''' </summary>
    Public Property _FN1() As Decimal
        Get
            Return Me.m_FN1
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN1 = Value
        End Set
    End Property

    Public Property _FN2() As Decimal
        Get
            Return Me.m_FN2
        End Get
        Set(ByVal value As Decimal)
            Me.m_FN2 = Value
        End Set
    End Property

    Public Property _FN1Text() As String
        Get
            Return Me.m_FN1Text
        End Get
        Set(ByVal value As String)
            Me.m_FN1Text = Value
        End Set
    End Property

    Public Property _FN2Text() As String
        Get
            Return Me.m_FN2Text
        End Get
        Set(ByVal value As String)
            Me.m_FN2Text = Value
        End Set
    End Property

#End Region
#End Region

    ''' <summary>
    ''' Puts every field back to its empty value: "" for text, 0 for numbers and False for flags.
    ''' m_T3_ID is the one field not assigned here, so it keeps whatever it held.
    ''' LoadFromDataReader2 leaves a text field unchanged when its column is null, so running this
    ''' before a load is what makes null text come out as "". It is Friend, like the loader.
    ''' </summary>
    Friend Sub InitFields()
#Region "T3_Slip"
        ' Each text assignment replaces text left from an earlier slip. After this call, a null
        ' column in the next load cannot bring back the previous slip's value for that field.
        Me.m_CompanyNumber = ""
        ' Value fields also get their defaults here, even though a complete load overwrites every
        ' one of them. The reset still matters if the object is used between a reset and a load,
        ' or if a load stops partway.
        Me.m_SlipNum = 0
        Me.m_SlipGuid = ""
        Me.m_EmailAddress = ""
        ' Every Boolean becomes False here. After a reset, the slip is therefore not cleared for
        ' e-mail, not active, not selected and not marked for printing.
        Me.m_OkToEmailSlip = False
        Me.m_PdfFilename = ""
        Me.m_EmailStatus = ""
        Me.m_Overrides = ""
        ' The e-mail status text and the override text both go back to "".
        Me.m_IsActive = False
        Me.m_SlipStatus = ""
        ' Year 0 is the reset value, so a slip that has been reset but not loaded carries no real
        ' year.
        Me.m_Year = 0
        Me.m_Address1 = ""
        Me.m_Address2 = ""
        Me.m_City = ""
        Me.m_Prov = ""
        Me.m_Postal = ""
        Me.m_Country = ""
        Me.m_SIN = ""
        Me.m_RecType = ""
        Me.m_PartnershipID = ""
        Me.m_TextAtTop = ""
        Me.m_Name1ToPrint = ""
        Me.m_SlipStatusText = ""
        Me.m_FirstName1 = ""
        Me.m_LastName1 = ""
        Me.m_Initial1 = ""
        Me.m_FirstName2 = ""
        Me.m_LastName2 = ""
        Me.m_Initial2 = ""
        Me.m_Name1 = ""
        Me.m_Name2 = ""
        ' New Decimal() is Decimal zero, the same value as 0D. The Double fields below use a plain
        ' 0 for the same effect.
        Me.m_Actual_E = New Decimal()
        Me.m_Taxable_E = New Decimal()
        Me.m_CapitalGains = New Decimal()
        Me.m_CapitalGains_E = New Decimal()
        Me.m_Actual = New Decimal()
        Me.m_Taxable = New Decimal()
        Me.m_OtherIncome = New Decimal()
        ' After a reset the year-end year and month are both 0. Month 0 is outside 1 to 12, so a
        ' reset slip carries no usable year end.
        Me.m_TrustYearEndYear = 0
        Me.m_TrustYearEndMonth = 0
        ' The beneficiary code and the three footnotes go back to "". A null column in the next
        ' load then leaves them empty.
        Me.m_BeneficiaryCode = ""
        Me.m_Footnote1 = ""
        Me.m_Footnote2 = ""
        Me.m_Footnote3 = ""
        ' Each of the six code slots goes to "" and each amount to zero, in slot order, so no code
        ' or amount from an earlier slip survives.
        Me.m_OtherCode1 = ""
        Me.m_OtherAmount1 = New Decimal()
        Me.m_OtherCode2 = ""
        Me.m_OtherAmount2 = New Decimal()
        Me.m_OtherCode3 = ""
        Me.m_OtherAmount3 = New Decimal()
        Me.m_OtherCode4 = ""
        Me.m_OtherAmount4 = New Decimal()
        Me.m_OtherCode5 = ""
        Me.m_OtherAmount5 = New Decimal()
        Me.m_OtherCode6 = ""
        Me.m_OtherAmount6 = New Decimal()
        Me.m_Credit_E = New Decimal()
        Me.m_Credit = New Decimal()
        Me.m_Name2ToPrint = ""
        Me.m_IsSelected = False
        Me.m_ITCCode = ""
        Me.m_CapitalGainsP2 = New Decimal()
        Me.m_CapitalGainsP3 = New Decimal()
        Me.m_CapitalGains_EP2 = New Decimal()
        Me.m_CapitalGains_EP3 = New Decimal()
        Me.m_InsuranceSegLossesP2 = New Decimal()
        Me.m_InsuranceSegLossesP3 = New Decimal()
        ' Share values reset to Double zero. An equality test against 0 is exact for this value,
        ' unlike a test against a computed share.
        Me.m_PercentShare = 0
        Me.m_T3RESIDENCESTATUS = ""
        ' Both residence flags become False and the residence text becomes "" after a reset.
        Me.m_NonResident = False
        Me.m_QuebecResident = False
        Me.m_CountryofResidence = ""
        Me.m_Preferred = False
        Me.m_PercentShareIncome = 0
        Me.m_PercentShareCapitalGains = 0
        Me.m_NumeratorCapitalGains = 0
        ' Both denominators are 0 after a reset. Dividing a Double by 0 does not throw: a nonzero
        ' numerator gives Infinity, and 0 divided by 0 gives NaN.
        Me.m_DenominatorCapitalGains = 0
        Me.m_NumeratorIncome = 0
        Me.m_DenominatorIncome = 0
        Me.m_FixedDesiredAmount = 0
        ' All three AllocateBy flags become False together, which is the state where none of them
        ' is chosen.
        Me.m_AllocateByPreferred = False
        Me.m_AllocateByPercentage = False
        Me.m_AllocateByFixedAmount = False
        ' The section code goes to "" here and the line number to 0 on the next line.
        Me.m_SectionCode = ""
        Me.m_LineNumber = 0
        Me.m_ToBePrinted = False
        ' This total is reset on its own line, like the other amounts. It is not recalculated from
        ' the OtherAmount slots that were just zeroed.
        Me.m_TotalOtherIncome = New Decimal()
        Me.m_ForeignBusIncome = New Decimal()
        Me.m_ForeignNonBusIncome = New Decimal()
        Me.m_LumpSumPension = New Decimal()
        Me.m_Pension60_e = New Decimal()
        Me.m_ForeignBusIncomeTaxPaid = New Decimal()
        Me.m_ForeignNonBusIncomeTaxPaid = New Decimal()
        Me.m_Death_e = New Decimal()
        Me.m_Insurance = New Decimal()
        Me.m_XII = New Decimal()
        Me.m_investmentcosts = New Decimal()
        Me.m_investmenttaxcredit = New Decimal()
        Me.m_Costbaseadjustment = New Decimal()
        Me.m_Other_Credit = New Decimal()
        Me.m_Pension_E = New Decimal()
        Me.m_Retiring_e = New Decimal()
        Me.m_Donations_e = New Decimal()
        ' The FN amounts reset to zero here, and their two text fields further down reset to "".
        Me.m_FN21 = New Decimal()
        Me.m_FN26Capital = New Decimal()
        Me.m_FN26Self = New Decimal()
        Me.m_FN29Farm = New Decimal()
        Me.m_FN30Farm = New Decimal()
        Me.m_FN29Small = New Decimal()
        Me.m_FN30Small = New Decimal()
        Me.m_FN1 = New Decimal()
        Me.m_FN2 = New Decimal()
        ' Strings are reset to "" rather than Nothing. Once this has run, text fields can be
        ' measured or compared without a Nothing check.
        Me.m_FN1Text = ""
        Me.m_FN2Text = ""
#End Region
    End Sub

    ''' <summary>
    ''' Loads one slip from the row the reader is already on and rebuilds origValues from scratch.
    ''' It never calls Read, so the caller must have called Read first. Because it takes
    ''' IDataReader, any ADO.NET reader works, not only a SqlDataReader. It is Friend, so only code
    ''' in this assembly can call it.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As System.Collections.ArrayList)
        ' Clearing first means origValues ends up holding only this load's entries. That is one
        ' per field, 115 in all, in the same order the fields are read below. A Nothing list
        ' throws NullReferenceException here, before any field changes. If a later column read
        ' throws, the fields read so far already hold the new row's values and origValues holds
        ' only their entries, so the object is left half loaded.
        origValues.Clear()
#Region "T3_Slip"
        ' Text columns, and T3_ID, are guarded. When the column is DBNull the field is left as it
        ' was, not set to "". On a new or reset object that is the "" from InitFields. On an
        ' object reused for a second row without InitFields, the previous slip's text stays, and
        ' that stale text is also what gets recorded as the original value.
        If (Not IsDBNull(dr("CompanyNumber"))) Then
            ' CType to String on a text column returns the text unchanged, with no trimming. Any
            ' trailing spaces that a fixed-width column returns stay in the field and in the
            ' recorded entry.
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ' Each entry pairs the value just loaded with the name of the public property that exposes
        ' it, not the column name. CompanyNumber and T3_ID are recorded without an underscore
        ' because their properties have none. Every other name carries its property's leading
        ' underscore, so the column SlipNum is recorded as _SlipNum. The string and the property
        ' name are identical throughout.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' T3_ID is the only numeric column with a DBNull guard. A null T3_ID keeps the existing
        ' value. InitFields never assigns m_T3_ID, so the value from an earlier row, or 0 on a new
        ' object, is kept and recorded.
        If (Not IsDBNull(dr("T3_ID"))) Then
            ' Read only when the column is not null. A value outside Integer range, such as one
            ' from a 64-bit column, makes this conversion throw OverflowException.
            m_T3_ID = CType(dr("T3_ID"), Integer)
        End If
        ' Recorded even when the column was null, in which case the entry holds the id that was
        ' kept.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T3_ID, "T3_ID"))
        ' From here on, every Integer, Boolean, Decimal and Double column is cast without a DBNull
        ' check. CType of DBNull.Value to a value type throws InvalidCastException, so these
        ' columns must hold a value in every row. CType from Object converts by Visual Basic rules
        ' rather than requiring the exact stored type. For example, a Decimal 2.5 becomes the
        ' Integer 2, since halves round to even, and a numeric string such as "7" becomes 7.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        ' Each column is looked up by name, so its position in the query does not matter. A name
        ' missing from the result set makes the reader's lookup fail at that point.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        ' A guarded text column is indexed twice, once for the IsDBNull test and once for its
        ' value, so it costs two name lookups.
        If (Not IsDBNull(dr("SlipGuid"))) Then
            m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        ' The entry is added whether or not the column was null, so each field gets one entry
        ' regardless of which columns in the row are null.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If (Not IsDBNull(dr("EmailAddress"))) Then
            m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        ' For example, with EmailAddress null on a freshly reset object, the field stays "" and
        ' the entry records "". The list cannot tell this apart from a column that holds an empty
        ' string.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' A Boolean read accepts a bit column or a number. A numeric column gives True for any
        ' nonzero value and False for 0. DBNull throws, as for the other value types.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        ' A null OkToEmailSlip stops the load here, after the company number, id, slip number,
        ' GUID and e-mail address have already been loaded and recorded.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If (Not IsDBNull(dr("PdfFilename"))) Then
            m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If (Not IsDBNull(dr("EmailStatus"))) Then
            m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If (Not IsDBNull(dr("Overrides"))) Then
            m_Overrides = CType(dr("Overrides"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        ' A numeric IsActive of 2 loads as True, the same as 1, so the original number is not
        ' kept.
        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If (Not IsDBNull(dr("SlipStatus"))) Then
            m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        ' The year is read without a guard, even though several text columns before it were
        ' guarded. A null Year throws here.
        m_Year = CType(dr("Year"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))

        ' Each address line goes through the same guard-then-record step, so the entries are added
        ' in the order the address fields are read.
        If (Not IsDBNull(dr("Address1"))) Then
            m_Address1 = CType(dr("Address1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If (Not IsDBNull(dr("Address2"))) Then
            m_Address2 = CType(dr("Address2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        If (Not IsDBNull(dr("City"))) Then
            m_City = CType(dr("City"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))

        If (Not IsDBNull(dr("Prov"))) Then
            m_Prov = CType(dr("Prov"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If (Not IsDBNull(dr("Postal"))) Then
            m_Postal = CType(dr("Postal"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If (Not IsDBNull(dr("Country"))) Then
            m_Country = CType(dr("Country"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        ' The SIN text is recorded exactly as loaded, including any spaces or separators the
        ' column holds.
        If (Not IsDBNull(dr("SIN"))) Then
            m_SIN = CType(dr("SIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        If (Not IsDBNull(dr("RecType"))) Then
            m_RecType = CType(dr("RecType"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))

        If (Not IsDBNull(dr("PartnershipID"))) Then
            m_PartnershipID = CType(dr("PartnershipID"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))

        If (Not IsDBNull(dr("TextAtTop"))) Then
            m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        ' The print name is loaded on its own. Changing m_Name1 or the name parts later does not
        ' change the recorded print name.
        If (Not IsDBNull(dr("Name1ToPrint"))) Then
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If (Not IsDBNull(dr("SlipStatusText"))) Then
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        If (Not IsDBNull(dr("FirstName1"))) Then
            m_FirstName1 = CType(dr("FirstName1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))

        If (Not IsDBNull(dr("LastName1"))) Then
            m_LastName1 = CType(dr("LastName1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))

        If (Not IsDBNull(dr("Initial1"))) Then
            m_Initial1 = CType(dr("Initial1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))

        If (Not IsDBNull(dr("FirstName2"))) Then
            m_FirstName2 = CType(dr("FirstName2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))

        If (Not IsDBNull(dr("LastName2"))) Then
            m_LastName2 = CType(dr("LastName2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))

        If (Not IsDBNull(dr("Initial2"))) Then
            m_Initial2 = CType(dr("Initial2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))

        ' Name1 and Name2 are read after all the name parts, so their entries follow the six part
        ' entries in the list.
        If (Not IsDBNull(dr("Name1"))) Then
            m_Name1 = CType(dr("Name1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))

        If (Not IsDBNull(dr("Name2"))) Then
            m_Name2 = CType(dr("Name2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))
        ' Money amounts are read as Decimal with no null guard, so each of these columns must hold
        ' a number, such as 0, rather than null.
        m_Actual_E = CType(dr("Actual_E"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Actual_E, "_Actual_E"))
        ' A numeric column of another type, such as an integer or a float, converts to Decimal
        ' here. A float's value may be rounded to fit Decimal on the way.
        m_Taxable_E = CType(dr("Taxable_E"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Taxable_E, "_Taxable_E"))
        ' The main capital gains amount is read here. Its P2 and P3 variants come much later in
        ' the loader, after the credit and selection columns.
        m_CapitalGains = CType(dr("CapitalGains"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGains, "_CapitalGains"))
        m_CapitalGains_E = CType(dr("CapitalGains_E"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGains_E, "_CapitalGains_E"))
        m_Actual = CType(dr("Actual"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Actual, "_Actual"))
        m_Taxable = CType(dr("Taxable"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable"))
        m_OtherIncome = CType(dr("OtherIncome"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherIncome, "_OtherIncome"))
        ' The year-end year and month are taken as stored. Nothing here checks that the month lies
        ' in 1 to 12.
        m_TrustYearEndYear = CType(dr("TrustYearEndYear"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TrustYearEndYear, "_TrustYearEndYear"))
        ' A month column holding 0 or 13 loads without complaint. The conversion fails only on
        ' null or non-numeric data.
        m_TrustYearEndMonth = CType(dr("TrustYearEndMonth"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TrustYearEndMonth, "_TrustYearEndMonth"))

        ' The beneficiary code is null-guarded like the footnotes that follow it, so each of the
        ' four keeps its reset "" when its column is null.
        If (Not IsDBNull(dr("BeneficiaryCode"))) Then
            m_BeneficiaryCode = CType(dr("BeneficiaryCode"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_BeneficiaryCode, "_BeneficiaryCode"))

        If (Not IsDBNull(dr("Footnote1"))) Then
            m_Footnote1 = CType(dr("Footnote1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Footnote1, "_Footnote1"))

        If (Not IsDBNull(dr("Footnote2"))) Then
            m_Footnote2 = CType(dr("Footnote2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Footnote2, "_Footnote2"))

        If (Not IsDBNull(dr("Footnote3"))) Then
            m_Footnote3 = CType(dr("Footnote3"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Footnote3, "_Footnote3"))

        ' A code and its amount are read back to back, slot by slot. If an amount column is null,
        ' the load stops after that slot's code has already been loaded and recorded.
        If (Not IsDBNull(dr("OtherCode1"))) Then
            m_OtherCode1 = CType(dr("OtherCode1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode1, "_OtherCode1"))
        ' Each amount is recorded right after its code, so the list alternates code and amount for
        ' slots 1 to 6.
        m_OtherAmount1 = CType(dr("OtherAmount1"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount1, "_OtherAmount1"))

        If (Not IsDBNull(dr("OtherCode2"))) Then
            m_OtherCode2 = CType(dr("OtherCode2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode2, "_OtherCode2"))
        m_OtherAmount2 = CType(dr("OtherAmount2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount2, "_OtherAmount2"))

        If (Not IsDBNull(dr("OtherCode3"))) Then
            m_OtherCode3 = CType(dr("OtherCode3"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode3, "_OtherCode3"))
        m_OtherAmount3 = CType(dr("OtherAmount3"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount3, "_OtherAmount3"))

        If (Not IsDBNull(dr("OtherCode4"))) Then
            m_OtherCode4 = CType(dr("OtherCode4"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode4, "_OtherCode4"))
        m_OtherAmount4 = CType(dr("OtherAmount4"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount4, "_OtherAmount4"))

        If (Not IsDBNull(dr("OtherCode5"))) Then
            m_OtherCode5 = CType(dr("OtherCode5"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode5, "_OtherCode5"))
        m_OtherAmount5 = CType(dr("OtherAmount5"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount5, "_OtherAmount5"))

        If (Not IsDBNull(dr("OtherCode6"))) Then
            m_OtherCode6 = CType(dr("OtherCode6"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherCode6, "_OtherCode6"))
        m_OtherAmount6 = CType(dr("OtherAmount6"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherAmount6, "_OtherAmount6"))
        ' Credit_E and Credit are read one after the other, with no null guard on either.
        m_Credit_E = CType(dr("Credit_E"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Credit_E, "_Credit_E"))
        m_Credit = CType(dr("Credit"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Credit, "_Credit"))

        If (Not IsDBNull(dr("Name2ToPrint"))) Then
            m_Name2ToPrint = CType(dr("Name2ToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
        ' The selection state is taken from the row. A selection made in memory on the previous
        ' slip is replaced by the stored value.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

        If (Not IsDBNull(dr("ITCCode"))) Then
            m_ITCCode = CType(dr("ITCCode"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ITCCode, "_ITCCode"))
        ' The six P2 and P3 amounts are read in a fixed order. A null in any of them stops the
        ' load with the earlier ones already set.
        m_CapitalGainsP2 = CType(dr("CapitalGainsP2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGainsP2, "_CapitalGainsP2"))
        m_CapitalGainsP3 = CType(dr("CapitalGainsP3"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGainsP3, "_CapitalGainsP3"))
        m_CapitalGains_EP2 = CType(dr("CapitalGains_EP2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGains_EP2, "_CapitalGains_EP2"))
        m_CapitalGains_EP3 = CType(dr("CapitalGains_EP3"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CapitalGains_EP3, "_CapitalGains_EP3"))
        m_InsuranceSegLossesP2 = CType(dr("InsuranceSegLossesP2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_InsuranceSegLossesP2, "_InsuranceSegLossesP2"))
        m_InsuranceSegLossesP3 = CType(dr("InsuranceSegLossesP3"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_InsuranceSegLossesP3, "_InsuranceSegLossesP3"))
        ' PercentShare and the later share, numerator, denominator and fixed-amount columns are
        ' read as Double, unlike the Decimal money columns. A Decimal stored value is converted to
        ' the nearest Double.
        m_PercentShare = CType(dr("PercentShare"), Double)
        ' The recorded entry holds the converted Double, not the column's original Decimal.
        ' Comparing it with the database value can therefore show a small difference.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PercentShare, "_PercentShare"))

        If (Not IsDBNull(dr("T3RESIDENCESTATUS"))) Then
            m_T3RESIDENCESTATUS = CType(dr("T3RESIDENCESTATUS"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T3RESIDENCESTATUS, "_T3RESIDENCESTATUS"))
        ' The two residence flags are read one after the other, with the residence text guarded
        ' between the status and the country.
        m_NonResident = CType(dr("NonResident"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NonResident, "_NonResident"))
        m_QuebecResident = CType(dr("QuebecResident"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_QuebecResident, "_QuebecResident"))

        If (Not IsDBNull(dr("CountryofResidence"))) Then
            m_CountryofResidence = CType(dr("CountryofResidence"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CountryofResidence, "_CountryofResidence"))
        m_Preferred = CType(dr("Preferred"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Preferred, "_Preferred"))
        ' Each share column converts to the nearest Double. A stored 33.33 is held as the binary
        ' value closest to it.
        m_PercentShareIncome = CType(dr("PercentShareIncome"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PercentShareIncome, "_PercentShareIncome"))
        m_PercentShareCapitalGains = CType(dr("PercentShareCapitalGains"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PercentShareCapitalGains, "_PercentShareCapitalGains"))
        m_NumeratorCapitalGains = CType(dr("NumeratorCapitalGains"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NumeratorCapitalGains, "_NumeratorCapitalGains"))
        ' A 0 in DenominatorCapitalGains loads without complaint. Only null or non-numeric data
        ' makes this read fail.
        m_DenominatorCapitalGains = CType(dr("DenominatorCapitalGains"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DenominatorCapitalGains, "_DenominatorCapitalGains"))
        m_NumeratorIncome = CType(dr("NumeratorIncome"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NumeratorIncome, "_NumeratorIncome"))
        m_DenominatorIncome = CType(dr("DenominatorIncome"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DenominatorIncome, "_DenominatorIncome"))
        ' Even if the column holds an exact decimal amount such as 0.10, the field holds a binary
        ' approximation of it after this conversion.
        m_FixedDesiredAmount = CType(dr("FixedDesiredAmount"), Double)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FixedDesiredAmount, "_FixedDesiredAmount"))
        ' The three flags are read in the order Preferred, Percentage, FixedAmount. If the second
        ' one is null, the first is already loaded and recorded when the load stops.
        m_AllocateByPreferred = CType(dr("AllocateByPreferred"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AllocateByPreferred, "_AllocateByPreferred"))
        m_AllocateByPercentage = CType(dr("AllocateByPercentage"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AllocateByPercentage, "_AllocateByPercentage"))
        m_AllocateByFixedAmount = CType(dr("AllocateByFixedAmount"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AllocateByFixedAmount, "_AllocateByFixedAmount"))

        If (Not IsDBNull(dr("SectionCode"))) Then
            m_SectionCode = CType(dr("SectionCode"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SectionCode, "_SectionCode"))
        ' The line number is read as an Integer, right after the guarded section code.
        m_LineNumber = CType(dr("LineNumber"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LineNumber, "_LineNumber"))
        m_ToBePrinted = CType(dr("ToBePrinted"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ToBePrinted, "_ToBePrinted"))
        ' The total is loaded as stored. It is not checked against the OtherAmount slots loaded
        ' earlier.
        m_TotalOtherIncome = CType(dr("TotalOtherIncome"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TotalOtherIncome, "_TotalOtherIncome"))
        m_ForeignBusIncome = CType(dr("ForeignBusIncome"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForeignBusIncome, "_ForeignBusIncome"))
        m_ForeignNonBusIncome = CType(dr("ForeignNonBusIncome"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForeignNonBusIncome, "_ForeignNonBusIncome"))
        m_LumpSumPension = CType(dr("LumpSumPension"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LumpSumPension, "_LumpSumPension"))
        m_Pension60_e = CType(dr("Pension60_e"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Pension60_e, "_Pension60_e"))
        m_ForeignBusIncomeTaxPaid = CType(dr("ForeignBusIncomeTaxPaid"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForeignBusIncomeTaxPaid, "_ForeignBusIncomeTaxPaid"))
        m_ForeignNonBusIncomeTaxPaid = CType(dr("ForeignNonBusIncomeTaxPaid"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ForeignNonBusIncomeTaxPaid, "_ForeignNonBusIncomeTaxPaid"))
        m_Death_e = CType(dr("Death_e"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Death_e, "_Death_e"))
        m_Insurance = CType(dr("Insurance"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Insurance, "_Insurance"))
        ' Read with no null guard, like every amount in this run of Decimal columns.
        m_XII = CType(dr("XII"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XII, "_XII"))
        m_investmentcosts = CType(dr("investmentcosts"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_investmentcosts, "_investmentcosts"))
        m_investmenttaxcredit = CType(dr("investmenttaxcredit"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_investmenttaxcredit, "_investmenttaxcredit"))
        m_Costbaseadjustment = CType(dr("Costbaseadjustment"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Costbaseadjustment, "_Costbaseadjustment"))
        m_Other_Credit = CType(dr("Other_Credit"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Other_Credit, "_Other_Credit"))
        m_Pension_E = CType(dr("Pension_E"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Pension_E, "_Pension_E"))
        m_Retiring_e = CType(dr("Retiring_e"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Retiring_e, "_Retiring_e"))
        m_Donations_e = CType(dr("Donations_e"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Donations_e, "_Donations_e"))
        ' The FN amounts are read in declaration order, ending with FN1 and FN2 just before their
        ' text columns.
        m_FN21 = CType(dr("FN21"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN21, "_FN21"))
        m_FN26Capital = CType(dr("FN26Capital"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN26Capital, "_FN26Capital"))
        m_FN26Self = CType(dr("FN26Self"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN26Self, "_FN26Self"))
        m_FN29Farm = CType(dr("FN29Farm"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN29Farm, "_FN29Farm"))
        m_FN30Farm = CType(dr("FN30Farm"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN30Farm, "_FN30Farm"))
        m_FN29Small = CType(dr("FN29Small"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN29Small, "_FN29Small"))
        m_FN30Small = CType(dr("FN30Small"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN30Small, "_FN30Small"))
        ' The amount is read before its text, so a null FN1 throws before FN1Text is looked at.
        m_FN1 = CType(dr("FN1"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN1, "_FN1"))
        m_FN2 = CType(dr("FN2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN2, "_FN2"))

        ' The text is null-guarded even though its amount was not, so a row may carry an FN1
        ' amount with no text.
        If (Not IsDBNull(dr("FN1Text"))) Then
            m_FN1Text = CType(dr("FN1Text"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN1Text, "_FN1Text"))

        If (Not IsDBNull(dr("FN2Text"))) Then
            m_FN2Text = CType(dr("FN2Text"), String)
        End If
        ' This is the last entry added. After a complete load, the list ends with _FN2Text, so a
        ' list that ends on any other name means the load stopped partway.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FN2Text, "_FN2Text"))
#End Region
    End Sub


End Class
