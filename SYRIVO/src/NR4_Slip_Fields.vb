' Holds one record's column values in private fields, each exposed through a read/write property,
' with the class inheriting from Crud. InitFields resets every field to an empty string, zero or
' False. LoadFromDataReader2 copies the current row of an IDataReader into the fields and fills a
' caller-supplied list with one entry per field, pairing the loaded value with the property's
' name. Most string columns and the two keys are read only when not DBNull, so a null column
' leaves the field's previous value in place. Calling InitFields before loading a reused instance
' therefore gives defaults instead of values carried over from an earlier row.
Imports Common

''' <summary>
''' Every property below is a plain get/set over its private field with no validation, so a caller
''' can store any value, including Nothing for the strings. InitFields and LoadFromDataReader2 in
''' the partial declaration further down are the only code here that sets many fields at once.
''' </summary>
Public Class NR4_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' Read by LoadFromDataReader2 only when the column is not DBNull. Its origValues key is
    ''' "CompanyNumber" with no leading underscore, which matches this property's name, unlike most
    ''' other keys.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Although an Integer, this field is loaded behind a DBNull test, so a null column keeps the
    ''' prior value, which is 0 right after InitFields. Its origValues key "NR4_ID" also has no
    ''' underscore, matching the property name.
    ''' </summary>
    Private m_NR4_ID As Integer
    Public Property NR4_ID() As Integer
        Get
            Return m_NR4_ID
        End Get
        Set(ByVal Value As Integer)
            m_NR4_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadFromDataReader2 casts the SlipNum column straight into this field with no DBNull test. A
    ''' null in that column therefore raises an InvalidCastException instead of leaving the default.
    ''' </summary>
    Private m_SlipNum As Integer
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property

    ''' <summary>
    ''' String loaded behind a DBNull test and recorded under the key "_Overrides". No code here
    ''' reads or interprets its contents.
    ''' </summary>
    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    ''' <summary>
    ''' FirstName1, LastName1 and Initial1, and the matching trio ending in 2, are each read from
    ''' their own column and reset on their own. Nothing in this class combines them into Name1,
    ''' Name2 or the ToPrint fields, so those must be kept consistent wherever they are written.
    ''' </summary>
    Private m_FirstName1 As String
    Public Property _FirstName1() As String
        Get
            Return m_FirstName1
        End Get
        Set(ByVal Value As String)
            m_FirstName1 = Value
        End Set
    End Property

    Private m_LastName1 As String
    Public Property _LastName1() As String
        Get
            Return m_LastName1
        End Get
        Set(ByVal Value As String)
            m_LastName1 = Value
        End Set
    End Property

    Private m_Initial1 As String
    Public Property _Initial1() As String
        Get
            Return m_Initial1
        End Get
        Set(ByVal Value As String)
            m_Initial1 = Value
        End Set
    End Property

    Private m_FirstName2 As String
    Public Property _FirstName2() As String
        Get
            Return m_FirstName2
        End Get
        Set(ByVal Value As String)
            m_FirstName2 = Value
        End Set
    End Property

    Private m_LastName2 As String
    Public Property _LastName2() As String
        Get
            Return m_LastName2
        End Get
        Set(ByVal Value As String)
            m_LastName2 = Value
        End Set
    End Property

    Private m_Initial2 As String
    Public Property _Initial2() As String
        Get
            Return m_Initial2
        End Get
        Set(ByVal Value As String)
            m_Initial2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Cast with no DBNull test, so the IsActive column must hold a value. CType from Object also
    ''' accepts a numeric column, turning 0 into False and any nonzero value, for example 1, into
    ''' True.
    ''' </summary>
    Private m_IsActive As Boolean
    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property

    ''' <summary>
    ''' SlipStatus and SlipStatusText are separate fields loaded from separate columns. Neither is
    ''' derived from the other in this class.
    ''' </summary>
    Private m_SlipStatus As String
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Private m_Name1 As String
    Public Property _Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property

    Private m_Name2 As String
    Public Property _Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Address1 through Country are all strings loaded behind DBNull tests. No format is checked,
    ''' so Postal and Prov hold whatever text the row contains.
    ''' </summary>
    Private m_Address1 As String
    Public Property _Address1() As String
        Get
            Return m_Address1
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property

    Private m_Address2 As String
    Public Property _Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property

    Private m_City As String
    Public Property _City() As String
        Get
            Return m_City
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property

    Private m_Postal As String
    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property

    Private m_Prov As String
    Public Property _Prov() As String
        Get
            Return m_Prov
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property

    Private m_Country As String
    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded without a DBNull test, like SlipNum. A null TaxYear column raises an exception during
    ''' the load rather than defaulting to 0.
    ''' </summary>
    Private m_TaxYear As Integer
    Public Property _TaxYear() As Integer
        Get
            Return m_TaxYear
        End Get
        Set(ByVal Value As Integer)
            m_TaxYear = Value
        End Set
    End Property

    Private m_RecType As String
    Public Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property

    Private m_CountryCode As String
    Public Property _CountryCode() As String
        Get
            Return m_CountryCode
        End Get
        Set(ByVal Value As String)
            m_CountryCode = Value
        End Set
    End Property

    Private m_PayerID As String
    Public Property _PayerID() As String
        Get
            Return m_PayerID
        End Get
        Set(ByVal Value As String)
            m_PayerID = Value
        End Set
    End Property

    Private m_SIN As String
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    ''' <summary>
    ''' IncomeCode1, CurrencyCode1, Income1, Tax1 and ExemptionCode1 form one group. The fields
    ''' ending in 2 repeat the same layout. The codes are guarded strings, while the amounts are
    ''' unguarded Decimals.
    ''' </summary>
    Private m_IncomeCode1 As String
    Public Property _IncomeCode1() As String
        Get
            Return m_IncomeCode1
        End Get
        Set(ByVal Value As String)
            m_IncomeCode1 = Value
        End Set
    End Property

    Private m_CurrencyCode1 As String
    Public Property _CurrencyCode1() As String
        Get
            Return m_CurrencyCode1
        End Get
        Set(ByVal Value As String)
            m_CurrencyCode1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Cast from the column with CType and no DBNull test. A numeric column holding 125.5 as a
    ''' Double arrives here as 125.5D, and a null column throws during the load.
    ''' </summary>
    Private m_Income1 As Decimal
    Public Property _Income1() As Decimal
        Get
            Return m_Income1
        End Get
        Set(ByVal Value As Decimal)
            m_Income1 = Value
        End Set
    End Property

    Private m_Tax1 As Decimal
    Public Property _Tax1() As Decimal
        Get
            Return m_Tax1
        End Get
        Set(ByVal Value As Decimal)
            m_Tax1 = Value
        End Set
    End Property

    Private m_ExemptionCode1 As String
    Public Property _ExemptionCode1() As String
        Get
            Return m_ExemptionCode1
        End Get
        Set(ByVal Value As String)
            m_ExemptionCode1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Second group of the same shape. Its Income2 and Tax2 amounts are likewise cast without a
    ''' DBNull test.
    ''' </summary>
    Private m_IncomeCode2 As String
    Public Property _IncomeCode2() As String
        Get
            Return m_IncomeCode2
        End Get
        Set(ByVal Value As String)
            m_IncomeCode2 = Value
        End Set
    End Property

    Private m_CurrencyCode2 As String
    Public Property _CurrencyCode2() As String
        Get
            Return m_CurrencyCode2
        End Get
        Set(ByVal Value As String)
            m_CurrencyCode2 = Value
        End Set
    End Property

    Private m_Income2 As Decimal
    Public Property _Income2() As Decimal
        Get
            Return m_Income2
        End Get
        Set(ByVal Value As Decimal)
            m_Income2 = Value
        End Set
    End Property

    Private m_Tax2 As Decimal
    Public Property _Tax2() As Decimal
        Get
            Return m_Tax2
        End Get
        Set(ByVal Value As Decimal)
            m_Tax2 = Value
        End Set
    End Property

    Private m_ExemptionCode2 As String
    Public Property _ExemptionCode2() As String
        Get
            Return m_ExemptionCode2
        End Get
        Set(ByVal Value As String)
            m_ExemptionCode2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Name1ToPrint and Name2ToPrint are loaded from their own columns, not built from the name
    ''' parts above. Changing a name part does not update them.
    ''' </summary>
    Private m_Name1ToPrint As String
    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property

    Private m_Name2ToPrint As String
    Public Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property

    Private m_SlipStatusText As String
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property

    Private m_TextAtTop As String
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a String, not a Guid, and read through a String cast. No check is made that the
    ''' text has GUID form.
    ''' </summary>
    Private m_SlipGuid As String
    Public Property _SlipGuid() As String
        Get
            Return m_SlipGuid
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property

    ''' <summary>
    ''' PdfFilename and EmailAddress are guarded strings holding whatever text the row contains.
    ''' Nothing here checks that a path or address is well formed.
    ''' </summary>
    Private m_PdfFilename As String
    Public Property _PdfFilename() As String
        Get
            Return m_PdfFilename
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
    End Property

    Private m_EmailAddress As String
    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Boolean cast with no DBNull test, so the column must be non-null. A numeric column follows
    ''' the same rule: 0 gives False and any other value gives True.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property

    Private m_EmailStatus As String
    Public Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Booleans, it is loaded from its own column with no DBNull test. That makes it
    ''' the last entry LoadFromDataReader2 adds to origValues.
    ''' </summary>
    Private m_IsSelected As Boolean
    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

End Class
''' <summary>
''' A record in the NR4_Slip_Fields table.
''' </summary>
Partial Public Class NR4_Slip_Fields


    ''' <summary>
    ''' Puts every field back to an empty string, zero or False, covering the same fields that
    ''' LoadFromDataReader2 reads. Because the loader skips null string columns, calling this first
    ''' is what makes a null column read back as an empty string rather than as the last row's
    ''' value.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_NR4_ID = 0
        m_SlipNum = 0
        m_Overrides = ""
        m_FirstName1 = ""
        m_LastName1 = ""
        m_Initial1 = ""
        m_FirstName2 = ""
        m_LastName2 = ""
        m_Initial2 = ""
        ' CBool(0) evaluates to False. The same form is used for the other two Boolean fields.
        m_IsActive = CBool(0)
        m_SlipStatus = ""
        m_Name1 = ""
        m_Name2 = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""
        m_TaxYear = 0
        m_RecType = ""
        m_CountryCode = ""
        m_PayerID = ""
        m_SIN = ""
        m_IncomeCode1 = ""
        m_CurrencyCode1 = ""
        ' A literal 0 assigned to a Decimal field becomes 0D. All four amount fields start at zero
        ' after this call.
        m_Income1 = 0
        m_Tax1 = 0
        m_ExemptionCode1 = ""
        m_IncomeCode2 = ""
        m_CurrencyCode2 = ""
        m_Income2 = 0
        m_Tax2 = 0
        m_ExemptionCode2 = ""
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = CBool(0)
        m_EmailStatus = ""
        m_IsSelected = CBool(0)
    End Sub

    ''' <summary>
    ''' Fills the fields from the reader's current row, so the caller must already have advanced the
    ''' reader onto a row. It also rebuilds origValues as a record of what was loaded. Columns are
    ''' looked up by name, so the reader must expose every column named here. The list gets one
    ''' entry per field, in declaration order, with keys that are the property names exactly.
    ''' Renaming a property therefore also requires changing its key string.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first keeps entries from an earlier load out of the list. Without it, a reused
        ' list would grow by one full set per call.
        origValues.Clear()
        Dim ai As CommonSpace.ArrayInfoElement
        ' Guarded pattern: the column is indexed twice, once for the null test and once for the
        ' cast. The Add after it records the field's value after the assignment. When the column
        ' is DBNull, that recorded value is whatever the field held before.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' Each entry captures the value at this moment. Later property sets replace the field's
        ' string reference or value-type copy, so they do not change what was recorded. A later
        ' comparison against origValues therefore sees the loaded state.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("NR4_ID")) Then m_NR4_ID = CType(dr("NR4_ID"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NR4_ID, "NR4_ID"))
        ' Unguarded pattern, used for the Integer, Decimal and Boolean columns except NR4_ID. The
        ' cast runs directly, so a DBNull here stops the load with an exception. The fields
        ' assigned before that point keep their new values, and origValues keeps the entries
        ' already added.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        If Not IsDBNull(dr("FirstName1")) Then m_FirstName1 = CType(dr("FirstName1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))
        If Not IsDBNull(dr("LastName1")) Then m_LastName1 = CType(dr("LastName1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))
        If Not IsDBNull(dr("Initial1")) Then m_Initial1 = CType(dr("Initial1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))
        If Not IsDBNull(dr("FirstName2")) Then m_FirstName2 = CType(dr("FirstName2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))
        If Not IsDBNull(dr("LastName2")) Then m_LastName2 = CType(dr("LastName2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))
        If Not IsDBNull(dr("Initial2")) Then m_Initial2 = CType(dr("Initial2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))
        ' IsActive follows the unguarded pattern. Its entry is added only after the cast succeeds.
        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CType(dr("SlipStatus"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr("Name1")) Then m_Name1 = CType(dr("Name1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))
        If Not IsDBNull(dr("Name2")) Then m_Name2 = CType(dr("Name2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))
        If Not IsDBNull(dr("Address1")) Then m_Address1 = CType(dr("Address1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then m_Address2 = CType(dr("Address2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then m_City = CType(dr("City"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr("Postal")) Then m_Postal = CType(dr("Postal"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr("Prov")) Then m_Prov = CType(dr("Prov"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr("Country")) Then m_Country = CType(dr("Country"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        ' TaxYear is cast directly. A string column such as "2" would also pass through CType's
        ' runtime conversion and become the Integer 2.
        m_TaxYear = CType(dr("TaxYear"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear"))
        If Not IsDBNull(dr("RecType")) Then m_RecType = CType(dr("RecType"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
        If Not IsDBNull(dr("CountryCode")) Then m_CountryCode = CType(dr("CountryCode"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CountryCode, "_CountryCode"))
        If Not IsDBNull(dr("PayerID")) Then m_PayerID = CType(dr("PayerID"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PayerID, "_PayerID"))
        If Not IsDBNull(dr("SIN")) Then m_SIN = CType(dr("SIN"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr("IncomeCode1")) Then m_IncomeCode1 = CType(dr("IncomeCode1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IncomeCode1, "_IncomeCode1"))
        If Not IsDBNull(dr("CurrencyCode1")) Then m_CurrencyCode1 = CType(dr("CurrencyCode1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CurrencyCode1, "_CurrencyCode1"))
        ' Income1 and Tax1 are read in sequence without guards. If Tax1 is null, Income1 has
        ' already been updated and recorded when the exception is raised.
        m_Income1 = CType(dr("Income1"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Income1, "_Income1"))
        m_Tax1 = CType(dr("Tax1"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Tax1, "_Tax1"))
        If Not IsDBNull(dr("ExemptionCode1")) Then m_ExemptionCode1 = CType(dr("ExemptionCode1"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ExemptionCode1, "_ExemptionCode1"))
        If Not IsDBNull(dr("IncomeCode2")) Then m_IncomeCode2 = CType(dr("IncomeCode2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IncomeCode2, "_IncomeCode2"))
        If Not IsDBNull(dr("CurrencyCode2")) Then m_CurrencyCode2 = CType(dr("CurrencyCode2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CurrencyCode2, "_CurrencyCode2"))
        m_Income2 = CType(dr("Income2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Income2, "_Income2"))
        m_Tax2 = CType(dr("Tax2"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Tax2, "_Tax2"))
        If Not IsDBNull(dr("ExemptionCode2")) Then m_ExemptionCode2 = CType(dr("ExemptionCode2"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ExemptionCode2, "_ExemptionCode2"))
        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr("Name2ToPrint")) Then m_Name2ToPrint = CType(dr("Name2ToPrint"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))
        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CType(dr("SlipStatusText"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = CType(dr("TextAtTop"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CType(dr("SlipGuid"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CType(dr("PdfFilename"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CType(dr("EmailAddress"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' OkToEmailSlip uses the unguarded Boolean cast, the same as IsActive and IsSelected.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CType(dr("EmailStatus"), String)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        ' Last field loaded and last entry added. After a successful call, origValues holds 45
        ' entries, one for each field reset by InitFields.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
    End Sub

End Class
