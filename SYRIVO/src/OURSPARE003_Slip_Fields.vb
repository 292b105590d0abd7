' Holds one row of slip data in typed fields behind plain get/set properties, and fills those
' fields from a data reader. InitFields sets every field to a known empty value: an empty string,
' zero or False. LoadFromDataReader2 then copies each column into its field and records each
' resulting value, labeled with its property name, into a list supplied by the caller. For most
' string columns a DBNull leaves the field untouched, so InitFields should run before a reused
' object is loaded. The list ends up as a snapshot of the values exactly as they stood right after
' loading.
Imports Common.CommonSpace

''' <summary>
''' Every setter in this class only assigns its backing field, with no validation or conversion, so
''' any value a caller sets is kept as is.
''' </summary>
Public Class OURSPARE003_Slip_Fields : Inherits Crud

''' <summary>
''' CompanyNumber and OURSPARE003_ID are the only properties without a leading underscore, and their
''' snapshot entries are labeled with these same names.
''' </summary>
Private m_CompanyNumber As String
Public Property CompanyNumber() As String
    Get
        Return m_CompanyNumber
    End Get
    Set(value As String)
        m_CompanyNumber = value
    End Set
End Property

Private m_OURSPARE003_ID As Int32
Public Property OURSPARE003_ID() As Int32
    Get
        Return m_OURSPARE003_ID
    End Get
    Set(value As Int32)
        m_OURSPARE003_ID = value
    End Set
End Property

Private m_SlipNum As Int32
''' <summary>
''' From here on, each property name is its column name with a leading underscore, e.g. column
''' SlipNum feeds property _SlipNum, and snapshot entries use the underscored form.
''' </summary>
Public Property _SlipNum() As Int32
    Get
        Return m_SlipNum
    End Get
    Set(value As Int32)
        m_SlipNum = value
    End Set
End Property

Private m_SlipGuid As String
Public Property _SlipGuid() As String
    Get
        Return m_SlipGuid
    End Get
    Set(value As String)
        m_SlipGuid = value
    End Set
End Property

Private m_EmailAddress As String
Public Property _EmailAddress() As String
    Get
        Return m_EmailAddress
    End Get
    Set(value As String)
        m_EmailAddress = value
    End Set
End Property

Private m_OkToEmailSlip As Boolean
Public Property _OkToEmailSlip() As Boolean
    Get
        Return m_OkToEmailSlip
    End Get
    Set(value As Boolean)
        m_OkToEmailSlip = value
    End Set
End Property

Private m_PdfFilename As String
Public Property _PdfFilename() As String
    Get
        Return m_PdfFilename
    End Get
    Set(value As String)
        m_PdfFilename = value
    End Set
End Property

Private m_EmailStatus As String
Public Property _EmailStatus() As String
    Get
        Return m_EmailStatus
    End Get
    Set(value As String)
        m_EmailStatus = value
    End Set
End Property

Private m_Overrides As String
Public Property _Overrides() As String
    Get
        Return m_Overrides
    End Get
    Set(value As String)
        m_Overrides = value
    End Set
End Property

Private m_IsActive As Boolean
Public Property _IsActive() As Boolean
    Get
        Return m_IsActive
    End Get
    Set(value As Boolean)
        m_IsActive = value
    End Set
End Property

Private m_SlipStatus As String
Public Property _SlipStatus() As String
    Get
        Return m_SlipStatus
    End Get
    Set(value As String)
        m_SlipStatus = value
    End Set
End Property

Private m_Year As Int32
Public Property _Year() As Int32
    Get
        Return m_Year
    End Get
    Set(value As Int32)
        m_Year = value
    End Set
End Property

Private m_FirstName As String
Public Property _FirstName() As String
    Get
        Return m_FirstName
    End Get
    Set(value As String)
        m_FirstName = value
    End Set
End Property

Private m_LastName As String
Public Property _LastName() As String
    Get
        Return m_LastName
    End Get
    Set(value As String)
        m_LastName = value
    End Set
End Property

Private m_Initial As String
Public Property _Initial() As String
    Get
        Return m_Initial
    End Get
    Set(value As String)
        m_Initial = value
    End Set
End Property

Private m_Name As String
Public Property _Name() As String
    Get
        Return m_Name
    End Get
    Set(value As String)
        m_Name = value
    End Set
End Property

Private m_Address1 As String
Public Property _Address1() As String
    Get
        Return m_Address1
    End Get
    Set(value As String)
        m_Address1 = value
    End Set
End Property

Private m_Address2 As String
Public Property _Address2() As String
    Get
        Return m_Address2
    End Get
    Set(value As String)
        m_Address2 = value
    End Set
End Property

Private m_City As String
Public Property _City() As String
    Get
        Return m_City
    End Get
    Set(value As String)
        m_City = value
    End Set
End Property

Private m_Prov As String
Public Property _Prov() As String
    Get
        Return m_Prov
    End Get
    Set(value As String)
        m_Prov = value
    End Set
End Property

Private m_Postal As String
Public Property _Postal() As String
    Get
        Return m_Postal
    End Get
    Set(value As String)
        m_Postal = value
    End Set
End Property

Private m_Country As String
Public Property _Country() As String
    Get
        Return m_Country
    End Get
    Set(value As String)
        m_Country = value
    End Set
End Property

''' <summary>
''' Decimal keeps amounts exact in base ten, so a value such as 0.10 read from Payments is held
''' without binary rounding.
''' </summary>
Private m_Payments As Decimal
Public Property _Payments() As Decimal
    Get
        Return m_Payments
    End Get
    Set(value As Decimal)
        m_Payments = value
    End Set
End Property

Private m_SIN As String
Public Property _SIN() As String
    Get
        Return m_SIN
    End Get
    Set(value As String)
        m_SIN = value
    End Set
End Property

Private m_RecType As String
Public Property _RecType() As String
    Get
        Return m_RecType
    End Get
    Set(value As String)
        m_RecType = value
    End Set
End Property

Private m_PartnershipID As String
Public Property _PartnershipID() As String
    Get
        Return m_PartnershipID
    End Get
    Set(value As String)
        m_PartnershipID = value
    End Set
End Property

Private m_TextAtTop As String
Public Property _TextAtTop() As String
    Get
        Return m_TextAtTop
    End Get
    Set(value As String)
        m_TextAtTop = value
    End Set
End Property

Private m_Name1ToPrint As String
Public Property _Name1ToPrint() As String
    Get
        Return m_Name1ToPrint
    End Get
    Set(value As String)
        m_Name1ToPrint = value
    End Set
End Property

Private m_SlipStatusText As String
Public Property _SlipStatusText() As String
    Get
        Return m_SlipStatusText
    End Get
    Set(value As String)
        m_SlipStatusText = value
    End Set
End Property

    ''' <summary>
    ''' Friend, so only code in the same assembly can call this. After it runs, no string field is
    ''' Nothing, which matters because the loader leaves a field alone when its column is DBNull.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_OURSPARE003_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_Year = 0
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_Name = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        m_Payments = 0
        m_SIN = ""
        m_RecType = ""
        m_PartnershipID = ""
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
    End Sub

    ''' <summary>
    ''' Reads the current row of dr; the caller must already have positioned the reader on a row.
    ''' origValues receives 29 entries, one per field, in the same order the fields are read below.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2( _
           ByVal dr As IDataReader, _
           ByVal origValues As ArrayList)

        ' Clearing first means the list holds only this row's snapshot, even if the caller reuses
        ' the same list across rows.
        origValues.Clear()

        ' On DBNull the field keeps whatever it held before. For example, if a reused object still
        ' holds a company number from an earlier row and this row's column is null, that old
        ' number stays and is also what gets recorded in the snapshot.
        If Not IsDBNull(dr("CompanyNumber")) Then _
            m_CompanyNumber = CType(dr("CompanyNumber"), String)
        ' The snapshot is taken after the null check, so it records the field's actual value, not
        ' the raw column value.
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        If Not IsDBNull(dr("OURSPARE003_ID")) Then _
            m_OURSPARE003_ID = CType(dr("OURSPARE003_ID"), Int32)
        origValues.Add(New ArrayInfoElement(m_OURSPARE003_ID, "OURSPARE003_ID"))

        ' SlipNum has no DBNull check, so a null in this column makes CType throw an
        ' InvalidCastException and stops the load partway, with earlier fields already changed.
        m_SlipNum = CType(dr("SlipNum"), Int32)
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))

        If Not IsDBNull(dr("SlipGuid")) Then _
            m_SlipGuid = CType(dr("SlipGuid"), String)
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("EmailAddress")) Then _
            m_EmailAddress = CType(dr("EmailAddress"), String)
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' CType from Object uses Visual Basic's runtime conversion, so a numeric column also works
        ' here: 0 gives False and any other number gives True. A DBNull throws, as with SlipNum.
        m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("PdfFilename")) Then _
            m_PdfFilename = CType(dr("PdfFilename"), String)
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailStatus")) Then _
            m_EmailStatus = CType(dr("EmailStatus"), String)
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If Not IsDBNull(dr("Overrides")) Then _
            m_Overrides = CType(dr("Overrides"), String)
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))

        ' IsActive, like OkToEmailSlip, must never be null in the row.
        m_IsActive = CType(dr("IsActive"), Boolean)
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then _
            m_SlipStatus = CType(dr("SlipStatus"), String)
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        ' Year must also be non-null; an integer column of another width is converted by CType,
        ' not cast.
        m_Year = CType(dr("Year"), Int32)
        origValues.Add(New ArrayInfoElement(m_Year, "_Year"))

        If Not IsDBNull(dr("FirstName")) Then _
            m_FirstName = CType(dr("FirstName"), String)
        origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))

        If Not IsDBNull(dr("LastName")) Then _
            m_LastName = CType(dr("LastName"), String)
        origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))

        If Not IsDBNull(dr("Initial")) Then _
            m_Initial = CType(dr("Initial"), String)
        origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))

        If Not IsDBNull(dr("Name")) Then _
            m_Name = CType(dr("Name"), String)
        origValues.Add(New ArrayInfoElement(m_Name, "_Name"))

        If Not IsDBNull(dr("Address1")) Then _
            m_Address1 = CType(dr("Address1"), String)
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then _
            m_Address2 = CType(dr("Address2"), String)
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))

        If Not IsDBNull(dr("City")) Then _
            m_City = CType(dr("City"), String)
        origValues.Add(New ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Prov")) Then _
            m_Prov = CType(dr("Prov"), String)
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Postal")) Then _
            m_Postal = CType(dr("Postal"), String)
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Country")) Then _
            m_Country = CType(dr("Country"), String)
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))

        ' Payments is read without a DBNull check. CType converts other numeric types, such as
        ' Double, to Decimal at run time, so the column need not be stored as decimal.
        m_Payments = CType(dr("Payments"), Decimal)
        origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))

        ' SIN and the string columns after it follow the same pattern: the field is skipped on
        ' DBNull, and then the snapshot entry is added.
        If Not IsDBNull(dr("SIN")) Then _
            m_SIN = CType(dr("SIN"), String)
        origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("RecType")) Then _
            m_RecType = CType(dr("RecType"), String)
        origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))

        If Not IsDBNull(dr("PartnershipID")) Then _
            m_PartnershipID = CType(dr("PartnershipID"), String)
        origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))

        If Not IsDBNull(dr("TextAtTop")) Then _
            m_TextAtTop = CType(dr("TextAtTop"), String)
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        If Not IsDBNull(dr("Name1ToPrint")) Then _
            m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then _
            m_SlipStatusText = CType(dr("SlipStatusText"), String)
        ' This is the 29th and final snapshot entry, so the list's last element always corresponds
        ' to _SlipStatusText and its first to CompanyNumber.
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

    End Sub
End Class
