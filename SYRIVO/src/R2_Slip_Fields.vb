' Holds the column values of one slip row in private fields behind plain get and set properties,
' and clears or fills them in two steps. InitFields puts every field back to "", 0 or False, and
' LoadFromDataReader2 then copies the reader's current row into the same fields while appending a
' value and property-name pair for each one to a list the caller passes in. The two methods share
' only the private fields, so their order matters: text columns that come back null keep whatever
' the field held before the load. Option Strict On forbids implicit narrowing, which is why every
' value taken from the reader, typed Object, goes through an explicit CType.
Option Strict On
Imports Common.CommonSpace

''' <summary>
''' Field holder for one R2 slip. The properties are plain get and set with no checks, so any
''' value is stored as given, including Nothing for text or a negative amount.
''' </summary>
Public Class R2_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' Read from a nullable column and recorded first in origValues, before the Int32 key.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' The only Int32 field loaded behind an IsDBNull guard, so a null R2_ID column does not throw;
    ''' it leaves the earlier value, which is 0 after InitFields.
    ''' </summary>
    Private m_R2_ID As Int32

    ''' <summary>
    ''' Loaded with no null guard, so a null Year makes the load throw after only CompanyNumber and
    ''' R2_ID have been recorded in origValues.
    ''' </summary>
    Private m_Year As Int32

    ''' <summary>
    ''' Address1 through Country are read and recorded in declaration order, so their origValues
    ''' entries are the fourth to the ninth.
    ''' </summary>
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Postal As String
    Private m_Prov As String
    Private m_Country As String

    ''' <summary>
    ''' ReportCode, Source1 and BeneficiaryNum come from nullable text columns and use the same
    ''' guard as the address fields.
    ''' </summary>
    Private m_ReportCode As String
    Private m_Source1 As String
    Private m_BeneficiaryNum As String
    ''' <summary>
    ''' The fourteen amount fields from m_Annuity to m_HomeBuyer are Decimal, so none can hold an
    ''' absent value, and each needs a non-null column on load.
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
    ''' <summary>
    ''' m_SIN and m_SIN2 are text and guarded on load, so either may stay "" while the amounts read
    ''' just before them must be present.
    ''' </summary>
    Private m_SIN As String

    Private m_SIN2 As String
    ''' <summary>
    ''' m_SerialMM and m_SerialMMPrevious are read unguarded as Int32, so a null in either column
    ''' throws during the load.
    ''' </summary>
    Private m_SerialMM As Int32

    Private m_SerialMMPrevious As Int32
    ''' <summary>
    ''' One of three Boolean fields, with m_OkToEmailSlip and m_IsSelected; all three start False
    ''' and none is null-guarded on load.
    ''' </summary>
    Private m_IsActive As Boolean

    'Slips
    Private m_SlipNum As Int32
    ''' <summary>
    ''' Stored as raw text; nothing in this class parses or checks its content.
    ''' </summary>
    Private m_Overrides As String

    'employees
    Private m_FirstName As String
    ''' <summary>
    ''' The name parts are kept separately, and no code here combines them; m_Name1ToPrint is loaded
    ''' from its own column rather than built from these.
    ''' </summary>
    Private m_LastName As String
    Private m_Initial As String
    ''' <summary>
    ''' Unlike the guarded name fields beside it, m_Serial is Int32 and read with no null guard.
    ''' </summary>
    Private m_Serial As Int32

    'Slips
    Private m_SlipStatus As String
    ''' <summary>
    ''' m_SlipStatus and m_SlipStatusText are loaded from separate columns and set separately, and
    ''' no code here keeps the two consistent.
    ''' </summary>
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    Private m_TextAtTop As String

    ''' <summary>
    ''' Both fields are Int32 and loaded without a null guard, the same as m_Serial.
    ''' </summary>
    Private m_SerialOriginal As Int32
    Private m_SerialOriginalToPrint As Int32
    ''' <summary>
    ''' Kept as text; no code here parses it or checks its format.
    ''' </summary>
    Private m_SlipGuid As String
    ''' <summary>
    ''' Only a file name string; nothing in this class opens, writes or checks a file.
    ''' </summary>
    Private m_PdfFilename As String
    ''' <summary>
    ''' m_EmailAddress, m_OkToEmailSlip and m_EmailStatus are stored and loaded independently, so an
    ''' address may be present while the flag is False.
    ''' </summary>
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_EmailStatus As String

    ''' <summary>
    ''' Loaded from the IsSelected column like every other field, so a stored selection comes back
    ''' with the row and is recorded among the originals.
    ''' </summary>
    Private m_IsSelected As Boolean

    ''' <summary>
    ''' Five spare slots, each made of three fields that share a two-digit suffix: XBoxNN,
    ''' XAmtNN and XTxtNN. All fifteen are reset together in InitFields and loaded together in
    ''' LoadFromDataReader2. XAmt columns need a value, while XBox and XTxt columns may be null.
    ''' </summary>
    Private m_XBox01 As String
    Private m_XBox02 As String
    Private m_XBox03 As String
    Private m_XBox04 As String
    Private m_XBox05 As String
    ''' <summary>
    ''' Spare-slot amounts behave like the main amounts: Decimal, 0 after InitFields, and no null
    ''' guard on load.
    ''' </summary>
    Private m_XAmt01 As Decimal
    Private m_XAmt02 As Decimal
    Private m_XAmt03 As Decimal
    Private m_XAmt04 As Decimal
    Private m_XAmt05 As Decimal
    ''' <summary>
    ''' Spare-slot text is guarded on load like the XBox fields, so a null XTxt keeps the value the
    ''' field held before.
    ''' </summary>
    Private m_XTxt01 As String
    Private m_XTxt02 As String
    Private m_XTxt03 As String
    Private m_XTxt04 As String
    Private m_XTxt05 As String

    '--------------------------------------------------------------------

    Public Property CompanyNumber() As String
        Get
            ' Each getter returns the field directly, so a string property read on an instance
            ' that never had InitFields or a load gives Nothing rather than "".
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            ' Setters change only the field and never touch origValues, so that list keeps the
            ' load-time value and a later comparison can see the change.
            m_CompanyNumber = value
        End Set
    End Property

    Public Property R2_ID() As Int32
        Get
            Return m_R2_ID
        End Get
        Set(ByVal value As Int32)
            m_R2_ID = value
        End Set
    End Property

    ''' <summary>
    ''' From here on, property names carry a leading underscore. LoadFromDataReader2 records
    ''' original values under these exact names.
    ''' </summary>
    Public Property _Year() As Int32
        Get
            Return m_Year
        End Get
        Set(ByVal value As Int32)
            m_Year = value
        End Set
    End Property

    ''' <summary>
    ''' Address1 through Country are separate strings; nothing here joins or formats them into an
    ''' address block.
    ''' </summary>
    Public Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal value As String)
            m_Address1 = value
        End Set
    End Property

    Public Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal value As String)
            m_Address2 = value
        End Set
    End Property

    Public Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal value As String)
            m_City = value
        End Set
    End Property

    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal value As String)
            m_Postal = value
        End Set
    End Property

    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal value As String)
            m_Prov = value
        End Set
    End Property

    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal value As String)
            m_Country = value
        End Set
    End Property

    Public Property _ReportCode() As String
        Get
            Return m_ReportCode
        End Get
        Set(ByVal value As String)
            m_ReportCode = value
        End Set
    End Property

    Public Property _Source1() As String
        Get
            Return m_Source1
        End Get
        Set(ByVal value As String)
            m_Source1 = value
        End Set
    End Property

    Public Property _BeneficiaryNum() As String
        Get
            Return m_BeneficiaryNum
        End Get
        Set(ByVal value As String)
            m_BeneficiaryNum = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the stored Decimal as is; there is no rounding, so a loaded 1234.567 comes back as
    ''' 1234.567D.
    ''' </summary>
    Public Property _Annuity() As Decimal
        Get
            Return m_Annuity
        End Get
        Set(ByVal value As Decimal)
            m_Annuity = value
        End Set
    End Property

    Public Property _Benefit() As Decimal
        Get
            Return m_Benefit
        End Get
        Set(ByVal value As Decimal)
            m_Benefit = value
        End Set
    End Property

    Public Property _OtherPayment() As Decimal
        Get
            Return m_OtherPayment
        End Get
        Set(ByVal value As Decimal)
            m_OtherPayment = value
        End Set
    End Property

    Public Property _RefundRRSPSpouse() As Decimal
        Get
            Return m_RefundRRSPSpouse
        End Get
        Set(ByVal value As Decimal)
            m_RefundRRSPSpouse = value
        End Set
    End Property

    Public Property _DeathBenefit() As Decimal
        Get
            Return m_DeathBenefit
        End Get
        Set(ByVal value As Decimal)
            m_DeathBenefit = value
        End Set
    End Property

    Public Property _RefundRRSPundeducted() As Decimal
        Get
            Return m_RefundRRSPundeducted
        End Get
        Set(ByVal value As Decimal)
            m_RefundRRSPundeducted = value
        End Set
    End Property

    Public Property _Revocation() As Decimal
        Get
            Return m_Revocation
        End Get
        Set(ByVal value As Decimal)
            m_Revocation = value
        End Set
    End Property

    Public Property _OtherIncome() As Decimal
        Get
            Return m_OtherIncome
        End Get
        Set(ByVal value As Decimal)
            m_OtherIncome = value
        End Set
    End Property

    Public Property _Deduction() As Decimal
        Get
            Return m_Deduction
        End Get
        Set(ByVal value As Decimal)
            m_Deduction = value
        End Set
    End Property

    Public Property _Tax() As Decimal
        Get
            Return m_Tax
        End Get
        Set(ByVal value As Decimal)
            m_Tax = value
        End Set
    End Property

    Public Property _IncomeAfterDeath() As Decimal
        Get
            Return m_IncomeAfterDeath
        End Get
        Set(ByVal value As Decimal)
            m_IncomeAfterDeath = value
        End Set
    End Property

    Public Property _LifelongLearning() As Decimal
        Get
            Return m_LifelongLearning
        End Get
        Set(ByVal value As Decimal)
            m_LifelongLearning = value
        End Set
    End Property

    Public Property _TaxPaidAmount() As Decimal
        Get
            Return m_TaxPaidAmount
        End Get
        Set(ByVal value As Decimal)
            m_TaxPaidAmount = value
        End Set
    End Property

    Public Property _HomeBuyer() As Decimal
        Get
            Return m_HomeBuyer
        End Get
        Set(ByVal value As Decimal)
            m_HomeBuyer = value
        End Set
    End Property

    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(value As String)
            ' This setter omits ByVal, which is the default for parameters in this language, so it
            ' behaves the same as the ByVal setters.
            m_SIN = value
        End Set
    End Property

    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(value As String)
            m_SIN2 = value
        End Set
    End Property

    Public Property _SerialMM() As Int32
        Get
            Return m_SerialMM
        End Get
        Set(value As Int32)
            ' Accepts any Int32, zero and negatives included, with no link to _SerialMMPrevious.
            m_SerialMM = value
        End Set
    End Property

    Public Property _SerialMMPrevious() As Int32
        Get
            Return m_SerialMMPrevious
        End Get
        Set(ByVal value As Int32)
            m_SerialMMPrevious = value
        End Set
    End Property

    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal value As Boolean)
            m_IsActive = value
        End Set
    End Property

    Public Property _SlipNum() As Int32
        Get
            Return m_SlipNum
        End Get
        Set(value As Int32)
            m_SlipNum = value
        End Set
    End Property

    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property

    'Employees
    Public Property _FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal value As String)
            m_FirstName = value
        End Set
    End Property

    Public Property _LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
        End Set
    End Property

    Public Property _Initial() As String
        Get
            Return m_Initial
        End Get
        Set(ByVal value As String)
            m_Initial = value
        End Set
    End Property

    Public Property _Serial() As Int32
        Get
            Return m_Serial
        End Get
        Set(ByVal value As Int32)
            ' Stored without checks; setting _Serial does not change _SerialOriginal or
            ' _SerialOriginalToPrint.
            m_Serial = value
        End Set
    End Property

    'Slip Text Fields
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal value As String)
            m_SlipStatus = value
        End Set
    End Property

    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal value As String)
            m_Name1ToPrint = value
        End Set
    End Property

    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal value As String)
            m_SlipStatusText = value
        End Set
    End Property

    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal value As String)
            m_TextAtTop = value
        End Set
    End Property

    Public Property _SerialOriginal() As Int32
        Get
            Return m_SerialOriginal
        End Get
        Set(ByVal value As Int32)
            m_SerialOriginal = value
        End Set
    End Property

    Public Property _SerialOriginalToPrint() As Int32
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal value As Int32)
            m_SerialOriginalToPrint = value
        End Set
    End Property

    Public Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal value As String)
            m_SlipGuid = value
        End Set
    End Property

    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal value As String)
            m_PdfFilename = value
        End Set
    End Property

    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal value As String)
            m_EmailAddress = value
        End Set
    End Property

    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal value As Boolean)
            ' Setting this flag changes only the field; _EmailAddress and _EmailStatus stay as
            ' they were.
            m_OkToEmailSlip = value
        End Set
    End Property

    Public Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal value As String)
            m_EmailStatus = value
        End Set
    End Property

    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal value As Boolean)
            ' A plain flag like the others, set without side effects on any other field.
            m_IsSelected = value
        End Set
    End Property

    Public Property _XBox01() As String
        Get
            Return m_XBox01
        End Get
        Set(value As String)
            ' Each spare-slot setter writes one field only; the three fields of a slot are not
            ' kept in step with each other.
            m_XBox01 = value
        End Set
    End Property

    Public Property _XBox02() As String
        Get
            Return m_XBox02
        End Get
        Set(value As String)
            m_XBox02 = value
        End Set
    End Property

    Public Property _XBox03() As String
        Get
            Return m_XBox03
        End Get
        Set(value As String)
            m_XBox03 = value
        End Set
    End Property

    Public Property _XBox04() As String
        Get
            Return m_XBox04
        End Get
        Set(value As String)
            m_XBox04 = value
        End Set
    End Property

    Public Property _XBox05() As String
        Get
            Return m_XBox05
        End Get
        Set(value As String)
            m_XBox05 = value
        End Set
    End Property

    Public Property _XAmt01() As Decimal
        Get
            Return m_XAmt01
        End Get
        Set(value As Decimal)
            m_XAmt01 = value
        End Set
    End Property

    Public Property _XAmt02() As Decimal
        Get
            Return m_XAmt02
        End Get
        Set(value As Decimal)
            m_XAmt02 = value
        End Set
    End Property

    Public Property _XAmt03() As Decimal
        Get
            Return m_XAmt03
        End Get
        Set(value As Decimal)
            m_XAmt03 = value
        End Set
    End Property

    Public Property _XAmt04() As Decimal
        Get
            Return m_XAmt04
        End Get
        Set(value As Decimal)
            m_XAmt04 = value
        End Set
    End Property

    Public Property _XAmt05() As Decimal
        Get
            Return m_XAmt05
        End Get
        Set(value As Decimal)
            m_XAmt05 = value
        End Set
    End Property

    Public Property _XTxt01() As String
        Get
            Return m_XTxt01
        End Get
        Set(value As String)
            m_XTxt01 = value
        End Set
    End Property

    Public Property _XTxt02() As String
        Get
            Return m_XTxt02
        End Get
        Set(value As String)
            m_XTxt02 = value
        End Set
    End Property

    Public Property _XTxt03() As String
        Get
            Return m_XTxt03
        End Get
        Set(value As String)
            m_XTxt03 = value
        End Set
    End Property

    Public Property _XTxt04() As String
        Get
            Return m_XTxt04
        End Get
        Set(value As String)
            m_XTxt04 = value
        End Set
    End Property

    Public Property _XTxt05() As String
        Get
            Return m_XTxt05
        End Get
        Set(value As String)
            m_XTxt05 = value
        End Set
    End Property

    ''' <summary>
    ''' Resets every field to a blank state: "" for text, 0 for counters and amounts, and False
    ''' for flags, m_R2_ID included.
    ''' </summary>
    Friend Sub InitFields()

        ' A field added to the class needs a reset line here and a read in LoadFromDataReader2, or
        ' a reused instance keeps its old value across rows.
        m_CompanyNumber = ""
        ' After this reset the object carries no row key until a load fills m_R2_ID again.
        m_R2_ID = 0
        ' Year is overwritten on every successful load, so this 0 is seen only before any load or
        ' after a failed one.
        m_Year = 0

        ' These "" values are what a null address column leaves after a load that follows this
        ' reset.
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""

        ' Set to "" so the guarded loads of these three columns start from a blank rather than the
        ' previous row.
        m_ReportCode = ""
        m_Source1 = ""
        m_BeneficiaryNum = ""
        ' Assigning Nothing to a Decimal gives its default of 0D, so every amount starts at
        ' zero rather than at an absent value. Afterwards, a zero amount cannot be told apart
        ' from one that was never set.
        m_Annuity = Nothing
        m_Benefit = Nothing
        m_OtherPayment = Nothing
        m_RefundRRSPSpouse = Nothing
        m_DeathBenefit = Nothing
        m_RefundRRSPundeducted = Nothing
        m_Revocation = Nothing
        m_OtherIncome = Nothing
        m_Deduction = Nothing  'For Post Retirement Gains or Losses then it is posted bacwards in T4A, box 18  
        m_Tax = Nothing
        m_IncomeAfterDeath = Nothing
        m_LifelongLearning = Nothing
        m_TaxPaidAmount = Nothing
        m_HomeBuyer = Nothing

        ' Both become "", which is also what a null SIN or SIN2 column leaves after a load that
        ' follows this reset.
        m_SIN = ""
        m_SIN2 = ""
        ' The load assigns these two unconditionally, so this reset matters only for code that
        ' reads them before a load or after one that failed.
        m_SerialMM = 0
        m_SerialMMPrevious = 0
        ' Like the other Booleans, this field is always overwritten on a load that gets past its
        ' column.
        m_IsActive = False

        ' SlipNum is loaded unguarded, while Overrides keeps this "" when its column is null.
        m_SlipNum = 0
        m_Overrides = ""

        ' The name parts are guarded text on load, so resetting them here keeps one employee's
        ' name from carrying into another row with null names.
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        ' Loaded unguarded later, so this 0 does not survive a successful load.
        m_Serial = 0

        ' All four text fields are guarded on load, so these "" values are what null columns leave
        ' behind.
        m_SlipStatus = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""

        ' Both serial values are loaded unguarded; 0 here is only the state before a load.
        m_SerialOriginal = 0
        m_SerialOriginalToPrint = 0
        ' These three text fields are guarded on load, so they stay "" when their columns are
        ' null.
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        ' False here, then always set from OkToEmailSlip when the load reaches that column.
        m_OkToEmailSlip = False
        m_EmailStatus = ""

        ' Reset like the other flags, and replaced by the IsSelected column on load.
        m_IsSelected = False

        ' Spare-slot text starts as "", so a null XBox column on the next load leaves "" rather
        ' than the previous row's box.
        m_XBox01 = ""
        m_XBox02 = ""
        m_XBox03 = ""
        m_XBox04 = ""
        m_XBox05 = ""
        ' Decimal default 0D, as for the main amounts; the load then overwrites each one
        ' unconditionally.
        m_XAmt01 = Nothing
        m_XAmt02 = Nothing
        m_XAmt03 = Nothing
        m_XAmt04 = Nothing
        m_XAmt05 = Nothing
        ' The guarded XTxt loads start from these blanks when their columns are null.
        m_XTxt01 = ""
        m_XTxt02 = ""
        m_XTxt03 = ""
        m_XTxt04 = ""
        m_XTxt05 = ""

    End Sub

    ''' <summary>
    ''' Copies the reader's current row into the fields and rebuilds origValues as value and
    ''' name pairs for later change detection. The reader must already be on a row and must
    ''' expose every column named below. If a column is missing, the lookup throws and the load
    ''' stops partway, with origValues holding only the fields read up to that point.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)

        ' The caller's list is emptied first, so after a full load it holds one entry per
        ' field of this row and nothing left over from an earlier row.
        origValues.Clear()

        ' Nullable text columns are guarded, so on DBNull the field is not assigned and keeps
        ' whatever it held before the call. Run InitFields first, or a null Address2 on this
        ' row would keep the previous row's value, such as "Unit 4", and that would be
        ' recorded as its original. On an instance that never had InitFields, a null column
        ' leaves the field as Nothing rather than "".
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' Each original is captured right after its field is set. The recorded value is
        ' therefore the value the object holds after the load, including a carried-over value
        ' when the column was null.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' A null R2_ID is not an error here; the field keeps its prior value and that value is
        ' what gets recorded.
        If Not IsDBNull(dr("R2_ID")) Then m_R2_ID = CType(dr("R2_ID"), Int32)
        ' Entries are recorded under property names, not column names. "CompanyNumber" and
        ' "R2_ID" have no underscore because their properties have none, while every other
        ' entry uses the underscored property name, as "_Year" for column "Year". When a
        ' property is renamed, keep its string here in step.
        origValues.Add(New ArrayInfoElement(m_R2_ID, "R2_ID"))

        ' Year, every amount, every Int32 and every Boolean column is read with no IsDBNull
        ' check. CType on a DBNull value throws InvalidCastException, so these columns must
        ' never come back null from the query that feeds this reader.
        m_Year = CType(dr("Year"), Int32)
        ' The third entry; every later field adds exactly one entry, in the order the fields are
        ' read below.
        origValues.Add(New ArrayInfoElement(m_Year, "_Year"))

        ' Guarded columns are looked up by name twice, once for the null test and once for the
        ' value, both on the same current row.
        If Not IsDBNull(dr("Address1")) Then m_Address1 = CType(dr("Address1"), String)
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then m_Address2 = CType(dr("Address2"), String)
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))

        ' The guard tests only for DBNull, so a column holding "" is assigned and recorded as "".
        If Not IsDBNull(dr("City")) Then m_City = CType(dr("City"), String)
        origValues.Add(New ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Postal")) Then m_Postal = CType(dr("Postal"), String)
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Prov")) Then m_Prov = CType(dr("Prov"), String)
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Country")) Then m_Country = CType(dr("Country"), String)
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))

        If Not IsDBNull(dr("ReportCode")) Then m_ReportCode = CType(dr("ReportCode"), String)
        origValues.Add(New ArrayInfoElement(m_ReportCode, "_ReportCode"))

        If Not IsDBNull(dr("Source1")) Then m_Source1 = CType(dr("Source1"), String)
        origValues.Add(New ArrayInfoElement(m_Source1, "_Source1"))

        If Not IsDBNull(dr("BeneficiaryNum")) Then m_BeneficiaryNum = CType(dr("BeneficiaryNum"), String)
        origValues.Add(New ArrayInfoElement(m_BeneficiaryNum, "_BeneficiaryNum"))

        ' CType converts the stored number to Decimal, so a column of another numeric type is
        ' accepted, for example a Double 1234.5 becomes 1234.5D.
        m_Annuity = CType(dr("Annuity"), Decimal)
        ' The entry gets the converted Decimal field, not the raw column object, so any later
        ' comparison works on the Decimal value.
        origValues.Add(New ArrayInfoElement(m_Annuity, "_Annuity"))

        ' A null Benefit throws here and leaves origValues with 13 entries, ending at "_Annuity".
        m_Benefit = CType(dr("Benefit"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Benefit, "_Benefit"))

        m_OtherPayment = CType(dr("OtherPayment"), Decimal)
        origValues.Add(New ArrayInfoElement(m_OtherPayment, "_OtherPayment"))

        m_RefundRRSPSpouse = CType(dr("RefundRRSPSpouse"), Decimal)
        origValues.Add(New ArrayInfoElement(m_RefundRRSPSpouse, "_RefundRRSPSpouse"))

        m_DeathBenefit = CType(dr("DeathBenefit"), Decimal)
        origValues.Add(New ArrayInfoElement(m_DeathBenefit, "_DeathBenefit"))

        m_RefundRRSPundeducted = CType(dr("RefundRRSPundeducted"), Decimal)
        origValues.Add(New ArrayInfoElement(m_RefundRRSPundeducted, "_RefundRRSPundeducted"))

        m_Revocation = CType(dr("Revocation"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Revocation, "_Revocation"))

        m_OtherIncome = CType(dr("OtherIncome"), Decimal)
        origValues.Add(New ArrayInfoElement(m_OtherIncome, "_OtherIncome"))

        m_Deduction = CType(dr("Deduction"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Deduction, "_Deduction"))

        ' Read and recorded like every amount before it: convert, then add one entry under the
        ' underscored property name.
        m_Tax = CType(dr("Tax"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Tax, "_Tax"))

        m_IncomeAfterDeath = CType(dr("IncomeAfterDeath"), Decimal)
        origValues.Add(New ArrayInfoElement(m_IncomeAfterDeath, "_IncomeAfterDeath"))

        m_LifelongLearning = CType(dr("LifelongLearning"), Decimal)
        origValues.Add(New ArrayInfoElement(m_LifelongLearning, "_LifelongLearning"))

        m_TaxPaidAmount = CType(dr("TaxPaidAmount"), Decimal)
        origValues.Add(New ArrayInfoElement(m_TaxPaidAmount, "_TaxPaidAmount"))

        ' The last of the fourteen amounts; a complete pass over them leaves 26 entries in
        ' origValues.
        m_HomeBuyer = CType(dr("HomeBuyer"), Decimal)
        origValues.Add(New ArrayInfoElement(m_HomeBuyer, "_HomeBuyer"))

        ' After the unguarded amount block, text columns are guarded again, so SIN may be null.
        If Not IsDBNull(dr("SIN")) Then m_SIN = CType(dr("SIN"), String)
        origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("SIN2")) Then m_SIN2 = CType(dr("SIN2"), String)
        origValues.Add(New ArrayInfoElement(m_SIN2, "_SIN2"))

        ' A null SerialMM throws here with 28 entries recorded, ending at "_SIN2".
        m_SerialMM = CType(dr("SerialMM"), Int32)
        origValues.Add(New ArrayInfoElement(m_SerialMM, "_SerialMM"))

        m_SerialMMPrevious = CType(dr("SerialMMPrevious"), Int32)
        origValues.Add(New ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))

        ' CType from Object to Boolean converts rather than only unboxing. A numeric column is
        ' therefore accepted, where 0 gives False and any nonzero value gives True.
        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))

        ' Read unguarded, so a null SlipNum throws, while the Overrides column next to it may be
        ' null.
        m_SlipNum = CType(dr("SlipNum"), Int32)
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))

        ' Guarded text; a null Overrides column records the value the field already held.
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))

        'Employees
        If Not IsDBNull(dr("FirstName")) Then m_FirstName = CType(dr("FirstName"), String)
        origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then m_LastName = CType(dr("LastName"), String)
        origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then m_Initial = CType(dr("Initial"), String)
        origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))

        ' Serial sits among guarded name columns but is read unguarded, so it must not be null
        ' even when the names are.
        m_Serial = CType(dr("Serial"), Int32)
        origValues.Add(New ArrayInfoElement(m_Serial, "_Serial"))

        ' The status and print text columns that follow are all guarded in the same way.
        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CType(dr("SlipStatus"), String)
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CType(dr("SlipStatusText"), String)
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = CType(dr("TextAtTop"), String)
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        ' Both serial columns are read unguarded as Int32, so a null in either throws.
        m_SerialOriginal = CType(dr("SerialOriginal"), Int32)
        origValues.Add(New ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))

        m_SerialOriginalToPrint = CType(dr("SerialOriginalToPrint"), Int32)
        origValues.Add(New ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))

        ' SlipGuid is read as text, with the same IsDBNull guard as the other strings.
        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CType(dr("SlipGuid"), String)
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CType(dr("PdfFilename"), String)
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CType(dr("EmailAddress"), String)
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' Converted with CType like IsActive, so a numeric column is accepted here too.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CType(dr("EmailStatus"), String)
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        ' The last Boolean column; reaching here means 49 entries are recorded once this Add runs.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New ArrayInfoElement(m_IsSelected, "_IsSelected"))

        ' The five XBox columns are guarded, so any of them may be null.
        If Not IsDBNull(dr("XBox01")) Then m_XBox01 = CType(dr("XBox01"), String)
        origValues.Add(New ArrayInfoElement(m_XBox01, "_XBox01"))

        If Not IsDBNull(dr("XBox02")) Then m_XBox02 = CType(dr("XBox02"), String)
        origValues.Add(New ArrayInfoElement(m_XBox02, "_XBox02"))

        If Not IsDBNull(dr("XBox03")) Then m_XBox03 = CType(dr("XBox03"), String)
        origValues.Add(New ArrayInfoElement(m_XBox03, "_XBox03"))

        If Not IsDBNull(dr("XBox04")) Then m_XBox04 = CType(dr("XBox04"), String)
        origValues.Add(New ArrayInfoElement(m_XBox04, "_XBox04"))

        If Not IsDBNull(dr("XBox05")) Then m_XBox05 = CType(dr("XBox05"), String)
        origValues.Add(New ArrayInfoElement(m_XBox05, "_XBox05"))

        ' A null XAmt01 throws here with 54 entries recorded, after all five XBox values.
        m_XAmt01 = CType(dr("XAmt01"), Decimal)
        origValues.Add(New ArrayInfoElement(m_XAmt01, "_XAmt01"))

        m_XAmt02 = CType(dr("XAmt02"), Decimal)
        origValues.Add(New ArrayInfoElement(m_XAmt02, "_XAmt02"))

        m_XAmt03 = CType(dr("XAmt03"), Decimal)
        origValues.Add(New ArrayInfoElement(m_XAmt03, "_XAmt03"))

        m_XAmt04 = CType(dr("XAmt04"), Decimal)
        origValues.Add(New ArrayInfoElement(m_XAmt04, "_XAmt04"))

        m_XAmt05 = CType(dr("XAmt05"), Decimal)
        origValues.Add(New ArrayInfoElement(m_XAmt05, "_XAmt05"))

        ' The XTxt columns are guarded like the XBox ones, so they may be null.
        If Not IsDBNull(dr("XTxt01")) Then m_XTxt01 = CType(dr("XTxt01"), String)
        origValues.Add(New ArrayInfoElement(m_XTxt01, "_XTxt01"))

        If Not IsDBNull(dr("XTxt02")) Then m_XTxt02 = CType(dr("XTxt02"), String)
        origValues.Add(New ArrayInfoElement(m_XTxt02, "_XTxt02"))

        If Not IsDBNull(dr("XTxt03")) Then m_XTxt03 = CType(dr("XTxt03"), String)
        origValues.Add(New ArrayInfoElement(m_XTxt03, "_XTxt03"))

        If Not IsDBNull(dr("XTxt04")) Then m_XTxt04 = CType(dr("XTxt04"), String)
        origValues.Add(New ArrayInfoElement(m_XTxt04, "_XTxt04"))

        If Not IsDBNull(dr("XTxt05")) Then m_XTxt05 = CType(dr("XTxt05"), String)
        ' This is the 64th entry, so a complete load always leaves origValues with 64 pairs, one
        ' per field.
        origValues.Add(New ArrayInfoElement(m_XTxt05, "_XTxt05"))

    End Sub

End Class
