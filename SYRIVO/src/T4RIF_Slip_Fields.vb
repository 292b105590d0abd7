' Holds the fields of one T4RIF slip record and fills them from a database row. InitFields resets
' every field to a blank default. LoadFromDataReader2 copies the current reader row into the
' fields. As it loads each field, it also adds a value-and-name snapshot to a caller-supplied
' list. The public properties read and write the private fields directly, with no checks. Calling
' InitFields before LoadFromDataReader2 matters, because a NULL text column leaves its field
' holding whatever it held before.
Imports Common

''' <summary>
''' One in-memory slip row. Every property except CompanyNumber and T4RIF_ID carries a leading
''' underscore, and the loader uses those exact names as labels in its snapshot list.
''' </summary>
Public Class T4RIF_Slip_Fields : Inherits Crud


#Region "Instance Variables (Private)"

''' <summary>
''' These 39 fields each have one public property. InitFields resets each one, and
''' LoadFromDataReader2 loads each one and snapshots it in the same order as declared here.
''' </summary>
Private m_CompanyNumber As String
Private m_T4RIF_ID As Integer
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
Private m_Year As Integer
Private m_SIN As String
Private m_SpousesSIN As String
Private m_Contract As String
Private m_Taxable As Decimal
Private m_Deceased As Decimal
Private m_Deregistration As Decimal
Private m_OtherIncome As Decimal
Private m_Excess As Decimal
Private m_SpousalRRIF As Boolean
Private m_IncomeTax As Decimal
''' <summary>
''' Uses 1 January 1900 to mean no date, both after InitFields and when the DateDeath column is
''' NULL, because a Date cannot hold Nothing as a distinct empty value.
''' </summary>
Private m_DateDeath As Date
Private m_Transfers As Decimal
Private m_TaxPaid As Decimal
Private m_TextAtTop As String
Private m_Name1ToPrint As String
Private m_SlipStatusText As String
Private m_IsSelected As Boolean
Private m_Spousal As Decimal

#End Region

#Region "Public Properties"

''' <summary>
''' Carries no underscore prefix, and the loader labels its snapshot entry "CompanyNumber" to match.
''' </summary>
Public Property CompanyNumber() As String
    Get
        Return m_CompanyNumber
    End Get
    Set(ByVal value As String)
        m_CompanyNumber = value
    End Set
End Property

''' <summary>
''' Carries no underscore prefix, like CompanyNumber, and its snapshot label "T4RIF_ID" matches the
''' property name.
''' </summary>
Public Property T4RIF_ID() As Integer
    Get
        Return m_T4RIF_ID
    End Get
    Set(ByVal value As Integer)
        m_T4RIF_ID = value
    End Set
End Property

''' <summary>
''' The loader reads SlipNum without a NULL check, so this value always comes straight from the row.
''' </summary>
Public Property _SlipNum() As Integer
    Get
        Return m_SlipNum
    End Get
    Set(ByVal value As Integer)
        m_SlipNum = value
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
        m_OkToEmailSlip = value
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

Public Property _EmailStatus() As String
    Get
        Return m_EmailStatus
    End Get
    Set(ByVal value As String)
        m_EmailStatus = value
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

Public Property _IsActive() As Boolean
    Get
        Return m_IsActive
    End Get
    Set(ByVal value As Boolean)
        m_IsActive = value
    End Set
End Property

Public Property _SlipStatus() As String
    Get
        Return m_SlipStatus
    End Get
    Set(ByVal value As String)
        m_SlipStatus = value
    End Set
End Property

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

Public Property _Prov() As String
    Get
        Return m_Prov
    End Get
    Set(ByVal value As String)
        m_Prov = value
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

Public Property _Country() As String
    Get
        Return m_Country
    End Get
    Set(ByVal value As String)
        m_Country = value
    End Set
End Property

Public Property _Year() As Integer
    Get
        Return m_Year
    End Get
    Set(ByVal value As Integer)
        m_Year = value
    End Set
End Property

Public Property _SIN() As String
    Get
        Return m_SIN
    End Get
    Set(ByVal value As String)
        m_SIN = value
    End Set
End Property

Public Property _SpousesSIN() As String
    Get
        Return m_SpousesSIN
    End Get
    Set(ByVal value As String)
        m_SpousesSIN = value
    End Set
End Property

Public Property _Contract() As String
    Get
        Return m_Contract
    End Get
    Set(ByVal value As String)
        m_Contract = value
    End Set
End Property

Public Property _Taxable() As Decimal
    Get
        Return m_Taxable
    End Get
    Set(ByVal value As Decimal)
        m_Taxable = value
    End Set
End Property

Public Property _Deceased() As Decimal
    Get
        Return m_Deceased
    End Get
    Set(ByVal value As Decimal)
        m_Deceased = value
    End Set
End Property

Public Property _Deregistration() As Decimal
    Get
        Return m_Deregistration
    End Get
    Set(ByVal value As Decimal)
        m_Deregistration = value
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

Public Property _Excess() As Decimal
    Get
        Return m_Excess
    End Get
    Set(ByVal value As Decimal)
        m_Excess = value
    End Set
End Property

Public Property _SpousalRRIF() As Boolean
    Get
        Return m_SpousalRRIF
    End Get
    Set(ByVal value As Boolean)
        m_SpousalRRIF = value
    End Set
End Property

Public Property _IncomeTax() As Decimal
    Get
        Return m_IncomeTax
    End Get
    Set(ByVal value As Decimal)
        m_IncomeTax = value
    End Set
End Property

''' <summary>
''' Returns 1 January 1900 when no date was loaded, so callers test for that date rather than for an
''' empty value.
''' </summary>
Public Property _DateDeath() As Date
    Get
        Return m_DateDeath
    End Get
    Set(ByVal value As Date)
        m_DateDeath = value
    End Set
End Property

Public Property _Transfers() As Decimal
    Get
        Return m_Transfers
    End Get
    Set(ByVal value As Decimal)
        m_Transfers = value
    End Set
End Property

Public Property _TaxPaid() As Decimal
    Get
        Return m_TaxPaid
    End Get
    Set(ByVal value As Decimal)
        m_TaxPaid = value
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

Public Property _IsSelected() As Boolean
    Get
        Return m_IsSelected
    End Get
    Set(ByVal value As Boolean)
        m_IsSelected = value
    End Set
End Property

Public Property _Spousal() As Decimal
    Get
        Return m_Spousal
    End Get
    Set(ByVal value As Decimal)
        m_Spousal = value
    End Set
End Property


#End Region

#Region "Public Methods and Property Procedures"

    ''' <summary>
    ''' Puts the object into a known empty state. Text fields become "" rather than Nothing, numbers
    ''' and amounts become 0, flags become False, and the death date becomes 1 January 1900. Call
    ''' this before LoadFromDataReader2 when an instance is reused, so that NULL text columns in the
    ''' new row do not inherit values from the previous one.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_T4RIF_ID = 0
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
        m_Year = 0
        m_SIN = ""
        m_SpousesSIN = ""
        m_Contract = ""
        m_Taxable = 0
        m_Deceased = 0
        m_Deregistration = 0
        m_OtherIncome = 0
        m_Excess = 0
        m_SpousalRRIF = False
        m_IncomeTax = 0
        ' Matches the date the loader assigns for a NULL DateDeath, so a reset slip and a loaded
        ' slip with no date look the same.
        m_DateDeath = DateSerial(1900, 1, 1)
        m_Transfers = 0
        m_TaxPaid = 0
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_IsSelected = False
        m_Spousal = 0
    End Sub


    ''' <summary>
    ''' Copies the reader's current row into the fields, so the caller must already have advanced
    ''' the reader onto a row. It empties origValues and then appends exactly one element per field,
    ''' 39 in all, in declaration order. Each element pairs the value as stored with its property
    ''' name. A column missing from the result set, or a NULL in a column read without a guard,
    ''' makes the call fail partway, leaving some fields and snapshot entries filled and the rest
    ''' untouched.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list describes only this row, even when the same list object is
        ' passed in for many rows.
        origValues.Clear()

        ' For text columns, a NULL skips the assignment, so the field keeps its earlier value.
        ' That is "" after InitFields, or the last row's value if InitFields was not called. The
        ' snapshot then records that kept value, not a NULL.
        If Not IsDBNull(dr("CompanyNumber")) Then
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        End If
        ' The label stored with each value is the public property's name, underscore included, so
        ' each snapshot entry can be matched back to its property.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        If Not IsDBNull(dr("T4RIF_ID")) Then
            m_T4RIF_ID = CType(dr("T4RIF_ID"), Integer)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4RIF_ID, "T4RIF_ID"))

        ' There is no DBNull guard here, so a NULL SlipNum makes CType throw an
        ' InvalidCastException instead of defaulting to 0.
        m_SlipNum = CType(dr("SlipNum"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        If Not IsDBNull(dr("SlipGuid")) Then
            m_SlipGuid = CType(dr("SlipGuid"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("EmailAddress")) Then
            m_EmailAddress = CType(dr("EmailAddress"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' Flag columns such as OkToEmailSlip are converted directly, so a NULL throws rather than
        ' becoming False.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("PdfFilename")) Then
            m_PdfFilename = CType(dr("PdfFilename"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailStatus")) Then
            m_EmailStatus = CType(dr("EmailStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If Not IsDBNull(dr("Overrides")) Then
            m_Overrides = CType(dr("Overrides"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then
            m_SlipStatus = CType(dr("SlipStatus"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        If Not IsDBNull(dr("FirstName")) Then
            m_FirstName = CType(dr("FirstName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then
            m_LastName = CType(dr("LastName"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then
            m_Initial = CType(dr("Initial"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))

        If Not IsDBNull(dr("Address1")) Then
            m_Address1 = CType(dr("Address1"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then
            m_Address2 = CType(dr("Address2"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        If Not IsDBNull(dr("City")) Then
            m_City = CType(dr("City"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Prov")) Then
            m_Prov = CType(dr("Prov"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Postal")) Then
            m_Postal = CType(dr("Postal"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Country")) Then
            m_Country = CType(dr("Country"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        ' Year is also read without a guard, so the query must never return NULL for it.
        m_Year = CType(dr("Year"), Integer)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))

        If Not IsDBNull(dr("SIN")) Then
            m_SIN = CType(dr("SIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("SpousesSIN")) Then
            m_SpousesSIN = CType(dr("SpousesSIN"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SpousesSIN, "_SpousesSIN"))

        If Not IsDBNull(dr("Contract")) Then
            m_Contract = CType(dr("Contract"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Contract, "_Contract"))

        ' Every money amount from here on, including IncomeTax, Transfers, TaxPaid and Spousal, is
        ' read unguarded. A NULL amount therefore throws rather than loading as 0.
        m_Taxable = CType(dr("Taxable"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Taxable, "_Taxable"))

        m_Deceased = CType(dr("Deceased"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Deceased, "_Deceased"))

        m_Deregistration = CType(dr("Deregistration"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Deregistration, "_Deregistration"))

        m_OtherIncome = CType(dr("OtherIncome"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OtherIncome, "_OtherIncome"))

        m_Excess = CType(dr("Excess"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Excess, "_Excess"))

        ' SpousalRRIF is a flag read separately from the Spousal amount near the end. The two are
        ' not checked against each other here.
        m_SpousalRRIF = CType(dr("SpousalRRIF"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SpousalRRIF, "_SpousalRRIF"))

        m_IncomeTax = CType(dr("IncomeTax"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IncomeTax, "_IncomeTax"))

        ' Unlike the text columns, a NULL date explicitly resets the field to 1 January 1900. So
        ' this field never carries over from a previous row, whether or not InitFields was called.
        If IsDBNull(dr("DateDeath")) Then
            m_DateDeath = DateSerial(1900, 1, 1)
        Else
            m_DateDeath = CType(dr("DateDeath"), Date)
        End If
        ' The snapshot holds the 1900 date whenever the column was NULL, so comparing against it
        ' cannot tell NULL apart from a stored 1900 date.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DateDeath, "_DateDeath"))

        m_Transfers = CType(dr("Transfers"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Transfers, "_Transfers"))

        m_TaxPaid = CType(dr("TaxPaid"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxPaid, "_TaxPaid"))

        ' TextAtTop, Name1ToPrint and SlipStatusText follow the same NULL-keeps-old-value rule as
        ' the other text columns.
        If Not IsDBNull(dr("TextAtTop")) Then
            m_TextAtTop = CType(dr("TextAtTop"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        If Not IsDBNull(dr("Name1ToPrint")) Then
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        ' IsSelected is loaded from the row like a stored column, so the query feeding this reader
        ' must return an IsSelected column, and a NULL there throws.
        m_IsSelected = CType(dr("IsSelected"), Boolean)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

        ' Spousal is the last field loaded, and after this line origValues holds all 39 entries.
        m_Spousal = CType(dr("Spousal"), Decimal)
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Spousal, "_Spousal"))
    End Sub


#End Region

End Class
