' Holds one slip row as a set of private fields exposed through read/write properties, and fills
' those fields from a data reader. InitFields sets every field to an empty string, zero or False.
' LoadFromDataReader2 then copies each column of the current reader row into its field and records
' a name/value snapshot of what it loaded in the caller's list. Nullable columns are skipped
' rather than assigned, so the two methods share field state: running InitFields before a load is
' what makes a null column read as its default instead of a leftover value. Option Strict Off lets
' each Object from the reader go straight into a String, Integer, Boolean or Decimal field through
' implicit conversion.
Option Strict Off
Imports Common.CommonSpace

Public Class OURSPARE001_Slip_Fields
    Inherits Crud

    ''' <summary>
    ''' Each field backs one property and matches the reader column of the same name without the m_
    ''' prefix, so the fields, the InitFields list and the LoadFromDataReader2 sequence must change
    ''' together when a column is added or removed.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_OURSPARE001_ID As Integer
    Private m_SlipNum As Integer
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_Year As Integer
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_Name As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    Private m_Payments As Decimal
    Private m_SIN As String
    Private m_RecType As String
    Private m_PartnershipID As String
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String

#Region "Properties"
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    Public Property OURSPARE001_ID() As Integer
        Get
            Return m_OURSPARE001_ID
        End Get
        Set(ByVal value As Integer)
            m_OURSPARE001_ID = value
        End Set
    End Property

    ''' <summary>
    ''' From here on each property name carries a leading underscore, unlike CompanyNumber and
    ''' OURSPARE001_ID; LoadFromDataReader2 labels its snapshot entries with these exact spellings,
    ''' so renaming a property means changing the matching string too.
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

    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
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

    Public Property _Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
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

    ''' <summary>
    ''' Decimal holds amounts such as 1234.56 exactly in base 10, unlike Double.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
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

    Public Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal value As String)
            m_RecType = value
        End Set
    End Property

    Public Property _PartnershipID() As String
        Get
            Return m_PartnershipID
        End Get
        Set(ByVal value As String)
            m_PartnershipID = value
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
#End Region

#Region "InitFields"
    ''' <summary>
    ''' Resets all 29 fields, giving strings an empty value rather than Nothing, so after this call
    ''' a string property returns Nothing only if a setter or a load stores it.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_OURSPARE001_ID = 0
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
        ' The literal 0.0 is a Double and is converted implicitly to a Decimal zero, which Option
        ' Strict Off allows without a cast.
        m_Payments = 0.0
        m_SIN = ""
        m_RecType = ""
        m_PartnershipID = ""
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
    End Sub
#End Region

#Region "LoadFromDataReader"
    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have positioned it with Read, and
    ''' a column name missing from the result set makes the indexer throw. Fields and snapshot
    ''' entries are handled in pairs, with each entry taken right after its field is set. The entry
    ''' therefore holds the loaded value or, for a null column, whatever the field held before.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list holds only this row's values even when the same list is
        ' reused across loads, and any earlier snapshot in it is discarded.
        origValues.Clear()
        ' The null check leaves the field unchanged for a DBNull column; for example, after
        ' InitFields a null CompanyNumber stays "" and the snapshot records "" under
        ' CompanyNumber.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
        origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If Not IsDBNull(dr("OURSPARE001_ID")) Then m_OURSPARE001_ID = dr("OURSPARE001_ID")
        origValues.Add(New ArrayInfoElement(m_OURSPARE001_ID, "OURSPARE001_ID"))
        ' SlipNum has no IsDBNull check, and neither do OkToEmailSlip, IsActive, Year and Payments
        ' below, so the row must carry a value in each of them. Converting DBNull to Integer
        ' throws an InvalidCastException and stops the load part way, leaving the list with only
        ' the entries added so far.
        m_SlipNum = dr("SlipNum")
        origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = dr("SlipGuid")
        origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = dr("EmailAddress")
        origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' A non-null value is converted implicitly to Boolean; a numeric value becomes True when
        ' nonzero and False when zero.
        m_OkToEmailSlip = dr("OkToEmailSlip")
        origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = dr("PdfFilename")
        origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = dr("EmailStatus")
        origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
        origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
        m_IsActive = dr("IsActive")
        origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = dr("SlipStatus")
        origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        ' Year is stored as Integer, so a non-integral numeric value is rounded by the implicit
        ' conversion, halves going to the even neighbour (2.5 becomes 2, 3.5 becomes 4).
        m_Year = dr("Year")
        origValues.Add(New ArrayInfoElement(m_Year, "_Year"))
        If Not IsDBNull(dr("FirstName")) Then m_FirstName = dr("FirstName")
        origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr("LastName")) Then m_LastName = dr("LastName")
        origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr("Initial")) Then m_Initial = dr("Initial")
        origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
        If Not IsDBNull(dr("Name")) Then m_Name = dr("Name")
        origValues.Add(New ArrayInfoElement(m_Name, "_Name"))
        If Not IsDBNull(dr("Address1")) Then m_Address1 = dr("Address1")
        origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr("Address2")) Then m_Address2 = dr("Address2")
        origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr("City")) Then m_City = dr("City")
        origValues.Add(New ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr("Prov")) Then m_Prov = dr("Prov")
        origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr("Postal")) Then m_Postal = dr("Postal")
        origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr("Country")) Then m_Country = dr("Country")
        origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
        ' Payments goes straight into the Decimal field; a Double from the reader also converts
        ' under Option Strict Off, so 10.5 is stored as 10.5D.
        m_Payments = dr("Payments")
        origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))
        If Not IsDBNull(dr("SIN")) Then m_SIN = dr("SIN")
        origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr("RecType")) Then m_RecType = dr("RecType")
        origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))
        If Not IsDBNull(dr("PartnershipID")) Then m_PartnershipID = dr("PartnershipID")
        origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = dr("TextAtTop")
        origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = dr("Name1ToPrint")
        origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = dr("SlipStatusText")
        ' This is the 29th and last entry, one for each field in load order, so positions in the
        ' list follow the sequence of this method rather than the column order of the query.
        origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
    End Sub


#End Region

End Class
