' Holds one slip record as typed fields behind public properties, and fills them from the current
' row of a data reader. InitFields resets every field to an empty default. LoadFromDataReader2
' then copies the row's columns into the fields, so a DBNull column in a nullable field leaves the
' reset default in place. As each field is loaded, its value and its property name are appended to
' the caller's origValues list. The caller ends up with a snapshot of the row as loaded, in the
' order the fields are declared.
Imports System.Data
Imports Common
Imports DT

''' <summary>
''' Each property simply reads or writes its m_ field, with no checks. Any value, including Nothing
''' for a string, is stored and returned unchanged.
''' </summary>
Public Class Template_Slip_Fields
    Inherits Crud
    '<AUTO GENERATED>
    '09 Feb 2012 13:09:38	

    Dim m_Template_ID As Integer
    ''' <summary>
    ''' Template_ID and CompanyNumber are the only properties without a leading underscore. The
    ''' names recorded in origValues match the property names exactly, so these two keep this
    ''' spelling there as well.
    ''' </summary>
    Public Property Template_ID() As Integer
        Get
            Return (m_Template_ID)
        End Get
        Set(ByVal Value As Integer)
            m_Template_ID = Value
        End Set
    End Property

    Dim m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return (m_CompanyNumber)
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Dim m_SlipNum As Integer
    ''' <summary>
    ''' _SlipNum is one of five fields that LoadFromDataReader2 assigns without a DBNull check; the
    ''' others are _IsActive, _Payments, _OkToEmailSlip and _Year. Its column must therefore always
    ''' hold a value.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return (m_SlipNum)
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
        End Set
    End Property

    Dim m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return (m_OverRides)
        End Get
        Set(ByVal Value As String)
            m_OverRides = Value
        End Set
    End Property

    Dim m_FirstName As String
    Public Property _FirstName() As String
        Get
            Return (m_FirstName)
        End Get
        Set(ByVal Value As String)
            m_FirstName = Value
        End Set
    End Property

    Dim m_LastName As String
    Public Property _LastName() As String
        Get
            Return (m_LastName)
        End Get
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
    End Property

    Dim m_Initial As String
    Public Property _Initial() As String
        Get
            Return (m_Initial)
        End Get
        Set(ByVal Value As String)
            m_Initial = Value
        End Set
    End Property

    Dim m_Name As String
    Public Property _Name() As String
        Get
            Return (m_Name)
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Dim m_Address1 As String
    Public Property _Address1() As String
        Get
            Return (m_Address1)
        End Get
        Set(ByVal Value As String)
            m_Address1 = Value
        End Set
    End Property

    Dim m_Address2 As String
    Public Property _Address2() As String
        Get
            Return (m_Address2)
        End Get
        Set(ByVal Value As String)
            m_Address2 = Value
        End Set
    End Property

    Dim m_City As String
    Public Property _City() As String
        Get
            Return (m_City)
        End Get
        Set(ByVal Value As String)
            m_City = Value
        End Set
    End Property

    Dim m_Prov As String
    Public Property _Prov() As String
        Get
            Return (m_Prov)
        End Get
        Set(ByVal Value As String)
            m_Prov = Value
        End Set
    End Property

    Dim m_Postal As String
    Public Property _Postal() As String
        Get
            Return (m_Postal)
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
        End Set
    End Property

    Dim m_Country As String
    Public Property _Country() As String
        Get
            Return (m_Country)
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    Dim m_IsActive As Boolean
    Public Property _IsActive() As Boolean
        Get
            Return (m_IsActive)
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property

    Dim m_SIN As String
    Public Property _SIN() As String
        Get
            Return (m_SIN)
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    Dim m_SlipStatus As String
    Public Property _SlipStatus() As String
        Get
            Return (m_SlipStatus)
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Dim m_SlipStatusText As String
    Public Property _SlipStatusText() As String
        Get
            Return (m_SlipStatusText)
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property

    Dim m_Name1ToPrint As String
    Public Property _Name1ToPrint() As String
        Get
            Return (m_Name1ToPrint)
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property

    Dim m_TextAtTop As String
    Public Property _TextAtTop() As String
        Get
            Return (m_TextAtTop)
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property

    ''' <summary>
    ''' _Payments is held as a Decimal and InitFields resets it to 0.
    ''' </summary>
    Dim m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return (m_Payments)
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property

    Dim m_RecType As String
    Public Property _RecType() As String
        Get
            Return (m_RecType)
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property

    Dim m_PartnershipID As String
    Public Property _PartnershipID() As String
        Get
            Return (m_PartnershipID)
        End Get
        Set(ByVal Value As String)
            m_PartnershipID = Value
        End Set
    End Property

    Dim m_SlipGuid As String
    Public Property _SlipGuid() As String
        Get
            Return (m_SlipGuid)
        End Get
        Set(ByVal Value As String)
            m_SlipGuid = Value
        End Set
    End Property

    Dim m_PdfFilename As String
    Public Property _PdfFilename() As String
        Get
            Return (m_PdfFilename)
        End Get
        Set(ByVal Value As String)
            m_PdfFilename = Value
        End Set
    End Property

    Dim m_EmailAddress As String
    Public Property _EmailAddress() As String
        Get
            Return (m_EmailAddress)
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property

    Dim m_OkToEmailSlip As Boolean
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return (m_OkToEmailSlip)
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
        End Set
    End Property

    Dim m_EmailStatus As String
    Public Property _EmailStatus() As String
        Get
            Return (m_EmailStatus)
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' _Year is the last field loaded, so it is the final entry in the origValues snapshot, at
    ''' index 28.
    ''' </summary>
    Dim m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return (m_Year)
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    '</AUTO GENERATED>

#Region "InitFields"
    ''' <summary>
    ''' Gives every field an empty default: "" for strings, 0 for numbers and
    ''' False for flags. Call this before LoadFromDataReader2 so that null columns load as these
    ''' defaults instead of leftovers from an earlier row.
    ''' </summary>
    Friend Sub InitFields()
        '<AUTO GENERATED>
        m_CompanyNumber = ""
        m_Template_ID = 0
        ' Resetting the five unconditionally loaded fields is overwritten by any load that
        ' completes, since LoadFromDataReader2 always assigns them. The reset matters for the
        ' other fields, because their DBNull columns leave these values in place.
        m_SlipNum = 0
        m_OverRides = ""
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
        m_IsActive = False
        m_SIN = ""
        m_SlipStatus = ""
        m_SlipStatusText = ""
        m_Name1ToPrint = ""
        m_TextAtTop = ""
        m_Payments = 0
        m_RecType = ""
        m_PartnershipID = ""
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_EmailStatus = ""
        ' All 29 fields are reset here, so after this call no field keeps a value from an earlier
        ' row.
        m_Year = 0
        '</AUTO GENERATED>
    End Sub
#End Region

#Region "LoadFromDataReader2"
    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have called Read and got True.
    ''' Each column is looked up by name: dr!Template_ID is shorthand for dr("Template_ID"). The
    ''' resulting Object is converted to the field's type on assignment. origValues must not be
    ''' Nothing, because Clear is called on it first. It then receives one ArrayInfoElement per
    ''' field, in declaration order, each pairing the loaded value with the property name.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)
        '<AUTO GENERATED>
        origValues.Clear()
        ' A DBNull column is skipped rather than assigned, so the field keeps whatever it held
        ' before the call. A null Template_ID keeps its earlier value, 0 after InitFields, and the
        ' snapshot records that value.
        If Not IsDBNull(dr!Template_ID) Then
            m_Template_ID = dr!Template_ID
        End If
        ' Each snapshot entry is added after its field is set. It therefore records the field's
        ' final value, whether that came from the column or was kept from before the call.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Template_ID, "Template_ID"))
        If Not IsDBNull(dr!CompanyNumber) Then
            m_CompanyNumber = dr!CompanyNumber
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        ' SlipNum is assigned without a DBNull check. A DBNull value cannot convert to Integer, so
        ' the load stops with an exception. At that point Template_ID and CompanyNumber are
        ' already set, and origValues holds just their two entries.
        m_SlipNum = dr!SlipNum
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If Not IsDBNull(dr!OverRides) Then
            m_OverRides = dr!OverRides
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides"))
        If Not IsDBNull(dr!FirstName) Then
            m_FirstName = dr!FirstName
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If Not IsDBNull(dr!LastName) Then
            m_LastName = dr!LastName
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If Not IsDBNull(dr!Initial) Then
            m_Initial = dr!Initial
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
        ' The Name column fills _Name directly and separately from _FirstName, _LastName and
        ' _Initial. This method never combines those three into a name.
        If Not IsDBNull(dr!Name) Then
            m_Name = dr!Name
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name, "_Name"))
        If Not IsDBNull(dr!Address1) Then
            m_Address1 = dr!Address1
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If Not IsDBNull(dr!Address2) Then
            m_Address2 = dr!Address2
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If Not IsDBNull(dr!City) Then
            m_City = dr!City
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))
        If Not IsDBNull(dr!Prov) Then
            m_Prov = dr!Prov
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If Not IsDBNull(dr!Postal) Then
            m_Postal = dr!Postal
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If Not IsDBNull(dr!Country) Then
            m_Country = dr!Country
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        ' IsActive also has no DBNull check; its column value is converted to Boolean on
        ' assignment.
        m_IsActive = dr!IsActive
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If Not IsDBNull(dr!SIN) Then
            m_SIN = dr!SIN
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        If Not IsDBNull(dr!SlipStatus) Then
            m_SlipStatus = dr!SlipStatus
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If Not IsDBNull(dr!SlipStatusText) Then
            m_SlipStatusText = dr!SlipStatusText
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        If Not IsDBNull(dr!Name1ToPrint) Then
            m_Name1ToPrint = dr!Name1ToPrint
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If Not IsDBNull(dr!TextAtTop) Then
            m_TextAtTop = dr!TextAtTop
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        ' Payments has no DBNull check and is converted to Decimal. It is recorded under the label
        ' _Payments, the property name, rather than the column name Payments. The same holds for
        ' every snapshot entry after Template_ID and CompanyNumber.
        m_Payments = dr!Payments
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))
        If Not IsDBNull(dr!RecType) Then
            m_RecType = dr!RecType
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
        If Not IsDBNull(dr!PartnershipID) Then
            m_PartnershipID = dr!PartnershipID
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
        If Not IsDBNull(dr!SlipGuid) Then
            m_SlipGuid = dr!SlipGuid
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If Not IsDBNull(dr!PdfFilename) Then
            m_PdfFilename = dr!PdfFilename
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If Not IsDBNull(dr!EmailAddress) Then
            m_EmailAddress = dr!EmailAddress
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' OkToEmailSlip is assigned without a DBNull check, like IsActive, and is converted to
        ' Boolean.
        m_OkToEmailSlip = dr!OkToEmailSlip
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If Not IsDBNull(dr!EmailStatus) Then
            m_EmailStatus = dr!EmailStatus
        End If
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        ' Year is read without a DBNull check, and its entry completes origValues at 29 entries. A
        ' caller can match each snapshot entry to a property either by its position or by the
        ' stored name.
        m_Year = dr!Year
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))
        '</AUTO GENERATED>
    End Sub
#End Region

End Class
