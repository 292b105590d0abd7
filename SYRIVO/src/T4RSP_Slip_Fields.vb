' Keeps the values of one slip row in private fields behind plain read/write properties, and fills
' them from a data reader. LoadFromDataReader2 walks the row in field-declaration order. It copies
' each column into its field and appends a value-and-name pair to a caller-supplied list, so the
' list records the state as loaded alongside the live fields. InitFields returns every field to an
' empty string, zero or False. Text columns are copied only when they are not DBNull, so whatever
' the fields held before a load decides what a null text column leaves behind.
Option Strict Off
Option Explicit On

''' <summary>
''' Every member of this class only holds or loads data, and the properties store whatever they are
''' given without checks. With Option Strict Off, CType on the reader's Object values is resolved at
''' run time, so a value that cannot be converted to the field's type raises an exception during the
''' load rather than a compile error.
''' </summary>
Public Class T4RSP_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' One backing field per column, declared in the same order that LoadFromDataReader2 reads the
    ''' columns and adds list entries. A new column therefore needs a field, a property, an
    ''' InitFields reset and a load step with its own list entry to keep the list lined up with
    ''' these declarations.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_T4RSP_ID As Integer
    Private m_SlipNum As Integer
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    Private m_SIN As String
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    Private m_Year As Integer
    Private m_SpousesSIN As String
    ''' <summary>
    ''' ContributorSpouse and ContributorSpouseNO are loaded from separate columns and stored
    ''' independently. Nothing here keeps them opposite, so both can be True or both False if the
    ''' row says so.
    ''' </summary>
    Private m_ContributorSpouse As Boolean
    Private m_Contract As String
    ''' <summary>
    ''' Money amounts are Decimal, so values from the reader keep their exact decimal digits; no
    ''' rounding, summing or sign check happens in this class.
    ''' </summary>
    Private m_Annuity As Decimal
    Private m_RefundPremiums As Decimal
    Private m_RefundExcess As Decimal
    Private m_Commutation As Decimal
    Private m_LLPWithdrawal As Decimal
    Private m_Deregistration As Decimal
    Private m_OtherIncome As Decimal
    Private m_IncomeTax As Decimal
    Private m_Death As Decimal
    Private m_HBPWithdrawal As Decimal
    Private m_Transfers As Decimal
    Private m_TaxPaid As Decimal
    Private m_ContributorSpouseNO As Boolean
    Private m_IsSelected As Boolean
    ''' <summary>
    ''' CompanyNumber and T4RSP_ID are the only properties without a leading underscore, and their
    ''' names in the original-values list match. Every list entry uses the exact property spelling,
    ''' underscore included, so any lookup by those names must use that spelling.
    ''' </summary>
    Public Property CompanyNumber() As String
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
        Get
            ' Getters assign to the property name instead of using Return; in VB both set the
            ' value handed back when the Get block ends, so each getter just returns its backing
            ' field.
            CompanyNumber = m_CompanyNumber
        End Get
    End Property
    Public Property T4RSP_ID() As Integer
        Set(ByVal Value As Integer)
            m_T4RSP_ID = Value
        End Set
        Get
            T4RSP_ID = m_T4RSP_ID
        End Get
    End Property
    ''' <summary>
    ''' Each remaining property is a direct pass-through to its m_ field: the setter stores the
    ''' given value unchanged, including Nothing for strings, and the getter returns it.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
        Get
            _SlipNum = m_SlipNum
        End Get
    End Property
    Public Property _SlipGuid() As String
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
        Get
            _SlipGuid = m_SlipGuid
        End Get
    End Property
    Public Property _EmailAddress() As String
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
        Get
            _EmailAddress = m_EmailAddress
        End Get
    End Property
    Public Property _OkToEmailSlip() As Boolean
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
        Get
            _OkToEmailSlip = m_OkToEmailSlip
        End Get
    End Property
    Public Property _PdfFilename() As String
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
        Get
            _PdfFilename = m_PdfFilename
        End Get
    End Property
    Public Property _EmailStatus() As String
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
        Get
            _EmailStatus = m_EmailStatus
        End Get
    End Property
    Public Property _Overrides() As String
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
        Get
            _Overrides = m_Overrides
        End Get
    End Property
    Public Property _IsActive() As Boolean
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
        Get
            _IsActive = m_IsActive
        End Get
    End Property
    Public Property _SlipStatus() As String
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
        Get
            _SlipStatus = m_SlipStatus
        End Get
    End Property
    Public Property _FirstName() As String
        Set(ByVal Value As String)
            m_FirstName = Value
        End Set
        Get
            _FirstName = m_FirstName
        End Get
    End Property
    Public Property _LastName() As String
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
        Get
            _LastName = m_LastName
        End Get
    End Property
    Public Property _Initial() As String
        Set(ByVal Value As String)
            m_Initial = Value
        End Set
        Get
            _Initial = m_Initial
        End Get
    End Property
    Public Property _Address1() As String
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
        Get
            _Address1 = m_Address1
        End Get
    End Property
    Public Property _Address2() As String
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
        Get
            _Address2 = m_Address2
        End Get
    End Property
    Public Property _City() As String
        Set(ByVal Value As String)
            m_City = Value
        End Set
        Get
            _City = m_City
        End Get
    End Property
    Public Property _Prov() As String
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
        Get
            _Prov = m_Prov
        End Get
    End Property
    Public Property _Postal() As String
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
        Get
            _Postal = m_Postal
        End Get
    End Property
    Public Property _Country() As String
        Set(ByVal Value As String)
            m_Country = Value
        End Set
        Get
            _Country = m_Country
        End Get
    End Property
    Public Property _SIN() As String
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
        Get
            _SIN = m_SIN
        End Get
    End Property
    Public Property _TextAtTop() As String
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
        Get
            _TextAtTop = m_TextAtTop
        End Get
    End Property
    Public Property _Name1ToPrint() As String
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
        Get
            _Name1ToPrint = m_Name1ToPrint
        End Get
    End Property
    Public Property _SlipStatusText() As String
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
        Get
            _SlipStatusText = m_SlipStatusText
        End Get
    End Property
    Public Property _Year() As Integer
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
        Get
            _Year = m_Year
        End Get
    End Property
    Public Property _SpousesSIN() As String
        Set(ByVal Value As String)
            m_SpousesSIN = Value
        End Set
        Get
            _SpousesSIN = m_SpousesSIN
        End Get
    End Property
    Public Property _ContributorSpouse() As Boolean
        Set(ByVal Value As Boolean)
            m_ContributorSpouse = Value
        End Set
        Get
            _ContributorSpouse = m_ContributorSpouse
        End Get
    End Property
    Public Property _Contract() As String
        Set(ByVal Value As String)
            m_Contract = Value
        End Set
        Get
            _Contract = m_Contract
        End Get
    End Property
    Public Property _Annuity() As Decimal
        Set(ByVal Value As Decimal)
            m_Annuity = Value
        End Set
        Get
            _Annuity = m_Annuity
        End Get
    End Property
    Public Property _RefundPremiums() As Decimal
        Set(ByVal Value As Decimal)
            m_RefundPremiums = Value
        End Set
        Get
            _RefundPremiums = m_RefundPremiums
        End Get
    End Property
    Public Property _RefundExcess() As Decimal
        Set(ByVal Value As Decimal)
            m_RefundExcess = Value
        End Set
        Get
            _RefundExcess = m_RefundExcess
        End Get
    End Property
    Public Property _Commutation() As Decimal
        Set(ByVal Value As Decimal)
            m_Commutation = Value
        End Set
        Get
            _Commutation = m_Commutation
        End Get
    End Property
    Public Property _LLPWithdrawal() As Decimal
        Set(ByVal Value As Decimal)
            m_LLPWithdrawal = Value
        End Set
        Get
            _LLPWithdrawal = m_LLPWithdrawal
        End Get
    End Property
    Public Property _Deregistration() As Decimal
        Set(ByVal Value As Decimal)
            m_Deregistration = Value
        End Set
        Get
            _Deregistration = m_Deregistration
        End Get
    End Property
    Public Property _OtherIncome() As Decimal
        Set(ByVal Value As Decimal)
            m_OtherIncome = Value
        End Set
        Get
            _OtherIncome = m_OtherIncome
        End Get
    End Property
    Public Property _IncomeTax() As Decimal
        Set(ByVal Value As Decimal)
            m_IncomeTax = Value
        End Set
        Get
            _IncomeTax = m_IncomeTax
        End Get
    End Property
    Public Property _Death() As Decimal
        Set(ByVal Value As Decimal)
            m_Death = Value
        End Set
        Get
            _Death = m_Death
        End Get
    End Property
    Public Property _HBPWithdrawal() As Decimal
        Set(ByVal Value As Decimal)
            m_HBPWithdrawal = Value
        End Set
        Get
            _HBPWithdrawal = m_HBPWithdrawal
        End Get
    End Property
    Public Property _Transfers() As Decimal
        Set(ByVal Value As Decimal)
            m_Transfers = Value
        End Set
        Get
            _Transfers = m_Transfers
        End Get
    End Property
    Public Property _TaxPaid() As Decimal
        Set(ByVal Value As Decimal)
            m_TaxPaid = Value
        End Set
        Get
            _TaxPaid = m_TaxPaid
        End Get
    End Property
    Public Property _ContributorSpouseNO() As Boolean
        Set(ByVal Value As Boolean)
            m_ContributorSpouseNO = Value
        End Set
        Get
            _ContributorSpouseNO = m_ContributorSpouseNO
        End Get
    End Property
    Public Property _IsSelected() As Boolean
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
        Get
            _IsSelected = m_IsSelected
        End Get
    End Property

    ''' <summary>
    ''' Resets every field to its empty value: "" for text, 0 for integers and amounts, and False
    ''' for flags. LoadFromDataReader2 leaves a text field untouched when its column is DBNull, so
    ''' running this beforehand is what turns a null column into "" instead of a leftover value. For
    ''' example, a FirstName from an earlier row survives if the next row's FirstName is DBNull and
    ''' no reset happened in between.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_T4RSP_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        m_SIN = ""
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_Year = 0
        m_SpousesSIN = ""
        m_ContributorSpouse = False
        m_Contract = ""
        m_Annuity = 0
        m_RefundPremiums = 0
        m_RefundExcess = 0
        m_Commutation = 0
        m_LLPWithdrawal = 0
        m_Deregistration = 0
        m_OtherIncome = 0
        m_IncomeTax = 0
        m_Death = 0
        m_HBPWithdrawal = 0
        m_Transfers = 0
        m_TaxPaid = 0
        m_ContributorSpouseNO = False
        m_IsSelected = False
    End Sub

    ''' <summary>
    ''' Copies one reader row into the fields and rebuilds origValues as a record of the loaded
    ''' values. The reader must already be positioned on a row that exposes every named column.
    ''' origValues must be a non-null list owned by the caller; it is emptied, then refilled with
    ''' one entry per field, 42 in all when the load completes, each pairing the loaded value with
    ''' its property name.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means entries never pile up across loads: after a full load the list
        ' holds only this row's values, in the order of the Add calls below.
        origValues.Clear()
        ' Text columns and the two identifiers are guarded with IsDBNull. On a null, the field
        ' keeps its current value, and that value goes into origValues, so the list never holds
        ' DBNull for these columns.
        If Not IsDBNull(dr("CompanyNumber")) Then
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ' The entry is created after the field is set, so it records the value the field ends up
        ' with. A later assignment to the field, through a property or a reload, does not change
        ' an entry already in the list.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("T4RSP_ID")) Then
            m_T4RSP_ID = CType(dr("T4RSP_ID"), Integer)
        End If
        ' T4RSP_ID follows the same guard: a null leaves the current integer, which is 0 after
        ' InitFields.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T4RSP_ID, "T4RSP_ID"))
        ' SlipNum has no null guard, and neither do OkToEmailSlip, IsActive, Year,
        ' ContributorSpouse, ContributorSpouseNO, IsSelected or any amount column. A DBNull in any
        ' of them makes CType throw an InvalidCastException. That stops the load partway, with
        ' only the fields and list entries before that column updated.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        ' From here on, the recorded names carry the leading underscore of the public properties,
        ' matching them exactly.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr("SlipGuid")) Then
            m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr("EmailAddress")) Then
            m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' The Boolean conversion works on the reader's Object value at run time, so the column
        ' must hold something convertible to Boolean, such as a bit or boolean value.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr("PdfFilename")) Then
            m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr("EmailStatus")) Then
            m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr("Overrides")) Then
            m_Overrides = CType(dr("Overrides"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr("SlipStatus")) Then
            m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr("FirstName")) Then
            m_FirstName = CType(dr("FirstName"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr("LastName")) Then
            m_LastName = CType(dr("LastName"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr("Initial")) Then
            m_Initial = CType(dr("Initial"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
        If Not IsDBNull(dr("Address1")) Then
            m_Address1 = CType(dr("Address1"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then
            m_Address2 = CType(dr("Address2"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then
            m_City = CType(dr("City"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr("Prov")) Then
            m_Prov = CType(dr("Prov"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr("Postal")) Then
            m_Postal = CType(dr("Postal"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr("Country")) Then
            m_Country = CType(dr("Country"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        If Not IsDBNull(dr("SIN")) Then
            m_SIN = CType(dr("SIN"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr("TextAtTop")) Then
            m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr("Name1ToPrint")) Then
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr("SlipStatusText")) Then
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        ' Year is read as Integer without a guard. A row with a null Year fails here, after the
        ' name, address, SIN and status text fields have already been copied and recorded.
        m_Year = CType(dr("Year"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))
        If Not IsDBNull(dr("SpousesSIN")) Then
            m_SpousesSIN = CType(dr("SpousesSIN"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SpousesSIN, "_SpousesSIN"))
        m_ContributorSpouse = CType(dr("ContributorSpouse"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContributorSpouse, "_ContributorSpouse"))
        If Not IsDBNull(dr("Contract")) Then
            m_Contract = CType(dr("Contract"), String)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Contract, "_Contract"))
        ' The amounts are read in a fixed run, each converted to Decimal and recorded straight
        ' away. A value such as 1250.75 is stored and recorded as 1250.75, unchanged.
        m_Annuity = CType(dr("Annuity"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Annuity, "_Annuity"))
        m_RefundPremiums = CType(dr("RefundPremiums"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RefundPremiums, "_RefundPremiums"))
        m_RefundExcess = CType(dr("RefundExcess"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RefundExcess, "_RefundExcess"))
        m_Commutation = CType(dr("Commutation"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Commutation, "_Commutation"))
        m_LLPWithdrawal = CType(dr("LLPWithdrawal"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LLPWithdrawal, "_LLPWithdrawal"))
        m_Deregistration = CType(dr("Deregistration"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Deregistration, "_Deregistration"))
        m_OtherIncome = CType(dr("OtherIncome"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OtherIncome, "_OtherIncome"))
        m_IncomeTax = CType(dr("IncomeTax"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IncomeTax, "_IncomeTax"))
        m_Death = CType(dr("Death"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Death, "_Death"))
        m_HBPWithdrawal = CType(dr("HBPWithdrawal"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_HBPWithdrawal, "_HBPWithdrawal"))
        m_Transfers = CType(dr("Transfers"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Transfers, "_Transfers"))
        m_TaxPaid = CType(dr("TaxPaid"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TaxPaid, "_TaxPaid"))
        ' Read from its own column rather than derived from ContributorSpouse, so the recorded
        ' pair reflects the row exactly, whatever combination it holds.
        m_ContributorSpouseNO = CType(dr("ContributorSpouseNO"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContributorSpouseNO, "_ContributorSpouseNO"))
        ' Last step: origValues reaches all 42 entries only when this Add runs. A list shorter
        ' than that, seen after a caught exception, shows which column the load stopped on.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
    End Sub

End Class
