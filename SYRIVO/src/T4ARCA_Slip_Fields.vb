' Holds one slip row in memory as a Crud-derived object, with a private field behind each plain
' get/set property. InitFields sets every field to an empty string, zero or False.
' LoadFromDataReader2 then fills the fields from the reader's current row. As it goes, it appends
' each loaded value, tagged with its property's name, to a caller-supplied list of original
' values. Some columns are null-guarded and keep the field's prior value on DBNull, so InitFields
' should run before a load if values from an earlier row must not carry over.
Imports Common

Public Class T4ARCA_Slip_Fields
    Inherits Crud

#Region "Instance Fields"

    ''' <summary>
    ''' Unlike most fields here, this one and m_T4ARCA_ID are recorded in the original-values list
    ''' under names without a leading underscore, because their properties have none.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Loaded with an IsDBNull guard, so a null T4ARCA_ID leaves the prior value in place, which is
    ''' 0 after InitFields.
    ''' </summary>
    Private m_T4ARCA_ID As Integer
    ''' <summary>
    ''' Read without a null check, so the SlipNum column must never be null; CInt on DBNull throws
    ''' rather than defaulting to 0.
    ''' </summary>
    Private m_SlipNum As Integer
    Private m_Overrides As String
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_IsActive As Boolean
    ''' <summary>
    ''' Read with CBool and no null guard, so a null IsActive column makes the load throw partway
    ''' through.
    ''' </summary>
    Private m_SlipStatus As String
    ''' <summary>
    ''' Like m_SlipNum, filled by an unguarded CInt, so the Year column must hold a value on every
    ''' row.
    ''' </summary>
    Private m_Year As Integer
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    ''' <summary>
    ''' These six Decimal amounts, down through m_IncomeTax, are all loaded with unguarded CDec, so
    ''' each column needs a numeric, non-null value. A stored 12.50, for example, arrives as 12.50D.
    ''' </summary>
    Private m_RefundEmployer As Decimal
    Private m_RefundEmployee As Decimal
    Private m_Distributions As Decimal
    Private m_SellingPrice As Decimal
    Private m_Other As Decimal
    Private m_IncomeTax As Decimal
    Private m_SIN As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    Private m_TextAtTop As String
    Private m_SlipGuid As String
    Private m_PdfFilename As String
    Private m_EmailAddress As String
    ''' <summary>
    ''' One of three Booleans loaded with unguarded CBool, along with m_IsActive and m_IsSelected,
    ''' so none of their columns may be null.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_EmailStatus As String
    ''' <summary>
    ''' Read from the IsSelected column like every other field, so it is persisted data rather than
    ''' purely on-screen state.
    ''' </summary>
    Private m_IsSelected As Boolean

#End Region

#Region "Instance Properties"

    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(v As String)
            m_CompanyNumber = v
        End Set
    End Property

    Public Property T4ARCA_ID As Integer
        Get
            Return m_T4ARCA_ID
        End Get
        Set(v As Integer)
            m_T4ARCA_ID = v
        End Set
    End Property

    Public Property _SlipNum As Integer
        Get
            Return m_SlipNum
        End Get
        Set(v As Integer)
            m_SlipNum = v
        End Set
    End Property

    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(v As String)
            m_Overrides = v
        End Set
    End Property

    Public Property _FirstName As String
        Get
            Return m_FirstName
        End Get
        Set(v As String)
            m_FirstName = v
        End Set
    End Property

    Public Property _LastName As String
        Get
            Return m_LastName
        End Get
        Set(v As String)
            m_LastName = v
        End Set
    End Property

    Public Property _Initial As String
        Get
            Return m_Initial
        End Get
        Set(v As String)
            m_Initial = v
        End Set
    End Property

    Public Property _IsActive As Boolean
        Get
            Return m_IsActive
        End Get
        Set(v As Boolean)
            m_IsActive = v
        End Set
    End Property

    Public Property _SlipStatus As String
        Get
            Return m_SlipStatus
        End Get
        Set(v As String)
            m_SlipStatus = v
        End Set
    End Property

    Public Property _Year As Integer
        Get
            Return m_Year
        End Get
        Set(v As Integer)
            m_Year = v
        End Set
    End Property

    Public Property _Address1 As String
        Get
            Return m_Address1
        End Get
        Set(v As String)
            m_Address1 = v
        End Set
    End Property

    Public Property _Address2 As String
        Get
            Return m_Address2
        End Get
        Set(v As String)
            m_Address2 = v
        End Set
    End Property

    Public Property _City As String
        Get
            Return m_City
        End Get
        Set(v As String)
            m_City = v
        End Set
    End Property

    Public Property _Prov As String
        Get
            Return m_Prov
        End Get
        Set(v As String)
            m_Prov = v
        End Set
    End Property

    Public Property _Postal As String
        Get
            Return m_Postal
        End Get
        Set(v As String)
            m_Postal = v
        End Set
    End Property

    Public Property _Country As String
        Get
            Return m_Country
        End Get
        Set(v As String)
            m_Country = v
        End Set
    End Property

    Public Property _RefundEmployer As Decimal
        Get
            Return m_RefundEmployer
        End Get
        Set(v As Decimal)
            m_RefundEmployer = v
        End Set
    End Property

    Public Property _RefundEmployee As Decimal
        Get
            Return m_RefundEmployee
        End Get
        Set(v As Decimal)
            m_RefundEmployee = v
        End Set
    End Property

    Public Property _Distributions As Decimal
        Get
            Return m_Distributions
        End Get
        Set(v As Decimal)
            m_Distributions = v
        End Set
    End Property

    Public Property _SellingPrice As Decimal
        Get
            Return m_SellingPrice
        End Get
        Set(v As Decimal)
            m_SellingPrice = v
        End Set
    End Property

    Public Property _Other As Decimal
        Get
            Return m_Other
        End Get
        Set(v As Decimal)
            m_Other = v
        End Set
    End Property

    Public Property _IncomeTax As Decimal
        Get
            Return m_IncomeTax
        End Get
        Set(v As Decimal)
            m_IncomeTax = v
        End Set
    End Property

    Public Property _SIN As String
        Get
            Return m_SIN
        End Get
        Set(v As String)
            m_SIN = v
        End Set
    End Property

    Public Property _Name1ToPrint As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(v As String)
            m_Name1ToPrint = v
        End Set
    End Property

    Public Property _SlipStatusText As String
        Get
            Return m_SlipStatusText
        End Get
        Set(v As String)
            m_SlipStatusText = v
        End Set
    End Property

    Public Property _TextAtTop As String
        Get
            Return m_TextAtTop
        End Get
        Set(v As String)
            m_TextAtTop = v
        End Set
    End Property

    Public Property _SlipGuid As String
        Get
            Return m_SlipGuid
        End Get
        Set(v As String)
            m_SlipGuid = v
        End Set
    End Property

    Public Property _PdfFilename As String
        Get
            Return m_PdfFilename
        End Get
        Set(v As String)
            m_PdfFilename = v
        End Set
    End Property

    Public Property _EmailAddress As String
        Get
            Return m_EmailAddress
        End Get
        Set(v As String)
            m_EmailAddress = v
        End Set
    End Property

    Public Property _OkToEmailSlip As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(v As Boolean)
            m_OkToEmailSlip = v
        End Set
    End Property

    Public Property _EmailStatus As String
        Get
            Return m_EmailStatus
        End Get
        Set(v As String)
            m_EmailStatus = v
        End Set
    End Property

    Public Property _IsSelected As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(v As Boolean)
            m_IsSelected = v
        End Set
    End Property

#End Region

#Region "Instance Methods"

    ''' <summary>
    ''' Gives every field a defined non-Nothing value: strings become "", numbers 0 or 0D, and flags
    ''' False. Running it before LoadFromDataReader2 matters because the null-guarded columns skip
    ''' assignment on DBNull. Without it, a null FirstName would leave whatever an earlier row put
    ''' there and record that stale value as original.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_T4ARCA_ID = 0
        m_SlipNum = 0
        m_Overrides = ""
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_Year = 0
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        m_RefundEmployer = 0D
        m_RefundEmployee = 0D
        m_Distributions = 0D
        m_SellingPrice = 0D
        m_Other = 0D
        m_IncomeTax = 0D
        m_SIN = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_EmailStatus = ""
        m_IsSelected = False
    End Sub

    ''' <summary>
    ''' The reader must already be positioned on a row, and every column named below must exist in
    ''' its result set, since each lookup is by name. Fields are assigned in a fixed order, and each
    ''' list entry is added right after its field is set. A cast failure therefore leaves the object
    ''' and the list only partly filled, up to the failing column.
    ''' </summary>
    Friend Sub LoadFromDataReader2(dr As IDataReader, origValues As ArrayList)
        ' Emptying the list first means it describes only this row. Loading a second row into the
        ' same list does not append to the first row's entries.
        origValues.Clear()

        ' The guarded pattern used for nullable string columns: on DBNull the field is left
        ' untouched, and the recorded original is whatever the field already held.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CStr(dr("CompanyNumber"))
        ' Each entry pairs the field's value after loading with the public property name, not the
        ' column name. Here the two happen to match, but from _SlipNum on the names carry the
        ' property's underscore.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        If Not IsDBNull(dr("T4ARCA_ID")) Then m_T4ARCA_ID = CInt(dr("T4ARCA_ID"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ARCA_ID, "T4ARCA_ID"))

        ' The unguarded pattern used for numeric and Boolean columns. For these, a null in the
        ' database is an error rather than a default.
        m_SlipNum = CInt(dr("SlipNum"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CStr(dr("Overrides"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

        If Not IsDBNull(dr("FirstName")) Then m_FirstName = CStr(dr("FirstName"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then m_LastName = CStr(dr("LastName"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then m_Initial = CStr(dr("Initial"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))

        ' If this cast throws, the entries already added for CompanyNumber through _Initial stay
        ' in origValues.
        m_IsActive = CBool(dr("IsActive"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CStr(dr("SlipStatus"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        ' The recorded name is "_Year", matching the property, while the column read is "Year".
        m_Year = CInt(dr("Year"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))

        If Not IsDBNull(dr("Address1")) Then m_Address1 = CStr(dr("Address1"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then m_Address2 = CStr(dr("Address2"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        If Not IsDBNull(dr("City")) Then m_City = CStr(dr("City"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Prov")) Then m_Prov = CStr(dr("Prov"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Postal")) Then m_Postal = CStr(dr("Postal"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Country")) Then m_Country = CStr(dr("Country"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        ' The Decimal columns start here. With no null check, an empty amount in the database must
        ' be stored as 0, not as null, for the load to succeed.
        m_RefundEmployer = CDec(dr("RefundEmployer"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RefundEmployer, "_RefundEmployer"))

        m_RefundEmployee = CDec(dr("RefundEmployee"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RefundEmployee, "_RefundEmployee"))

        m_Distributions = CDec(dr("Distributions"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Distributions, "_Distributions"))

        m_SellingPrice = CDec(dr("SellingPrice"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SellingPrice, "_SellingPrice"))

        m_Other = CDec(dr("Other"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Other, "_Other"))

        m_IncomeTax = CDec(dr("IncomeTax"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IncomeTax, "_IncomeTax"))

        ' The remaining text columns from here through EmailAddress follow the same guarded
        ' pattern, each falling back to its previous value on null.
        If Not IsDBNull(dr("SIN")) Then m_SIN = CStr(dr("SIN"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CStr(dr("Name1ToPrint"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CStr(dr("SlipStatusText"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = CStr(dr("TextAtTop"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CStr(dr("SlipGuid"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CStr(dr("PdfFilename"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CStr(dr("EmailAddress"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' An unguarded Boolean sits among guarded strings, so this column must be non-null even
        ' when the email fields around it are empty.
        m_OkToEmailSlip = CBool(dr("OkToEmailSlip"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        ' EmailStatus is guarded like the other text columns, so a row never emailed can carry
        ' null here and still load.
        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CStr(dr("EmailStatus"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        ' This is the last field loaded, so after a successful call origValues holds one entry for
        ' each field, in the same order as the assignments above.
        m_IsSelected = CBool(dr("IsSelected"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

    End Sub

#End Region
End Class
