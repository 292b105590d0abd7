' Holds one slip record's columns as typed properties on a Crud subclass and fills them from an
' IDataReader row. InitFields sets every backing field to an empty string, zero or False.
' LoadFromDataReader2 then copies the current row's columns into those fields and records each
' loaded value, tagged with a name, in an ArrayList supplied by the caller. Nullable columns are
' skipped when they hold DBNull, so a field keeps whatever it held before the load; calling
' InitFields first is what makes null columns come out as defaults.
Imports Common.CommonSpace

''' <summary>
''' Each public property wraps one private m_ field, and there are 29 such pairs. InitFields and
''' LoadFromDataReader2 both visit them in declaration order, so in the snapshot list index 0 is
''' CompanyNumber and index 28 is SlipStatusText.
''' </summary>
Public Class OURSPARE010_Slip_Fields

Inherits Crud

#Region "Members"

#Region "Field Declarations"

#Region "OURSPARE Fields"

  'company
  Private m_CompanyNumber As String
  ''' <summary>
  ''' Unlike the later properties, this one has no leading underscore, and its snapshot entry is
  ''' tagged "CompanyNumber" to match.
  ''' </summary>
  Public Property CompanyNumber() As String
    Get
      Return m_CompanyNumber
    End Get
    Set(ByVal value As String)
      m_CompanyNumber = value
    End Set
  End Property

    'slip identifier
  Private m_OURSPARE010_ID As Integer
  ''' <summary>
  ''' The snapshot entry is tagged "OURSPARE010_ID" with no underscore. If the column is null, the
  ''' value stays 0 provided InitFields ran first.
  ''' </summary>
  Public Property OURSPARE010_ID() As Integer
    Get
      Return m_OURSPARE010_ID
    End Get
    Set(ByVal value As Integer)
      m_OURSPARE010_ID = value
    End Set
  End Property

Private m_SlipNum As Integer
''' <summary>
''' The loader tags this value "_SlipNum", the property name, while reading column "SlipNum".
''' Renaming the property without changing that string makes the two disagree.
''' </summary>
Public Property _SlipNum() As Integer
Get
    Return m_SlipNum
End Get
Set(ByVal value As Integer)
    m_SlipNum = value
End Set
End Property

Private m_SlipGuid As String
Public Property _SlipGuid() As String
Get
    Return m_SlipGuid
End Get
Set(ByVal value As String)
    m_SlipGuid = value
End Set
End Property

Private m_EmailAddress As String
Public Property _EmailAddress() As String
Get
    Return m_EmailAddress
End Get
Set(ByVal value As String)
    m_EmailAddress = value
End Set
End Property

Private m_OkToEmailSlip As Boolean
''' <summary>
''' The loader reads this column without a DBNull check, so the row must supply a value.
''' </summary>
Public Property _OkToEmailSlip() As Boolean
Get
    Return m_OkToEmailSlip
End Get
Set(ByVal value As Boolean)
    m_OkToEmailSlip = value
End Set
End Property

Private m_PdfFilename As String
Public Property _PdfFilename() As String
Get
    Return m_PdfFilename
End Get
Set(ByVal value As String)
    m_PdfFilename = value
End Set
End Property

Private m_EmailStatus As String
Public Property _EmailStatus() As String
Get
    Return m_EmailStatus
End Get
Set(ByVal value As String)
    m_EmailStatus = value
End Set
End Property

Private m_Overrides As String
''' <summary>
''' The loader reads this as a plain string from column "Overrides"; nothing here parses its
''' contents.
''' </summary>
Public Property _Overrides() As String
Get
    Return m_Overrides
End Get
Set(ByVal value As String)
    m_Overrides = value
End Set
End Property

Private m_IsActive As Boolean
''' <summary>
''' Like _OkToEmailSlip, this is loaded without a DBNull check.
''' </summary>
Public Property _IsActive() As Boolean
Get
    Return m_IsActive
End Get
Set(ByVal value As Boolean)
    m_IsActive = value
End Set
End Property

Private m_SlipStatus As String
Public Property _SlipStatus() As String
    Get
        Return m_SlipStatus
    End Get
    Set(ByVal value As String)
        m_SlipStatus = value
    End Set
End Property

Private m_Year As Integer
''' <summary>
''' The loader reads this without a DBNull check, so a null year fails the load instead of leaving
''' 0.
''' </summary>
Public Property _Year() As Integer
Get
    Return m_Year
End Get
Set(ByVal value As Integer)
    m_Year = value
End Set
End Property

Private m_FirstName As String
Public Property _FirstName() As String
Get
    Return m_FirstName
End Get
Set(ByVal value As String)
    m_FirstName = value
End Set
End Property

Private m_LastName As String
Public Property _LastName() As String
Get
    Return m_LastName
End Get
Set(ByVal value As String)
    m_LastName = value
End Set
End Property

Private m_Initial As String
Public Property _Initial() As String
Get
    Return m_Initial
End Get
Set(ByVal value As String)
    m_Initial = value
End Set
End Property

Private m_Name As String
Public Property _Name() As String
Get
    Return m_Name
End Get
Set(ByVal value As String)
    m_Name = value
End Set
End Property

Private m_Address1 As String
Public Property _Address1() As String
Get
    Return m_Address1
End Get
Set(ByVal value As String)
    m_Address1 = value
End Set
End Property

Private m_Address2 As String
Public Property _Address2() As String
Get
    Return m_Address2
End Get
Set(ByVal value As String)
    m_Address2 = value
End Set
End Property

Private m_City As String
Public Property _City() As String
Get
    Return m_City
End Get
Set(ByVal value As String)
    m_City = value
End Set
End Property

Private m_Prov As String
Public Property _Prov() As String
Get
    Return m_Prov
End Get
Set(ByVal value As String)
    m_Prov = value
End Set
End Property

Private m_Postal As String
Public Property _Postal() As String
Get
    Return m_Postal
End Get
Set(ByVal value As String)
    m_Postal = value
End Set
End Property

Private m_Country As String
Public Property _Country() As String
Get
    Return m_Country
End Get
Set(ByVal value As String)
    m_Country = value
End Set
End Property

Private m_Payments As Decimal
''' <summary>
''' Decimal backing field, loaded without a DBNull check. A stored 125.50 arrives as 125.50D in both
''' the field and its snapshot entry.
''' </summary>
Public Property _Payments() As Decimal
Get
    Return m_Payments
End Get
Set(ByVal value As Decimal)
    m_Payments = value
End Set
End Property

Private m_SIN As String
Public Property _SIN() As String
Get
    Return m_SIN
End Get
Set(ByVal value As String)
    m_SIN = value
End Set
End Property

Private m_RecType As String
Public Property _RecType() As String
Get
    Return m_RecType
End Get
Set(ByVal value As String)
    m_RecType = value
End Set
End Property

Private m_PartnershipID As String
Public Property _PartnershipID() As String
Get
    Return m_PartnershipID
End Get
Set(ByVal value As String)
    m_PartnershipID = value
End Set
End Property

Private m_TextAtTop As String
Public Property _TextAtTop() As String
Get
    Return m_TextAtTop
End Get
Set(ByVal value As String)
    m_TextAtTop = value
End Set
End Property

Private m_Name1ToPrint As String
Public Property _Name1ToPrint() As String
Get
    Return m_Name1ToPrint
End Get
Set(ByVal value As String)
    m_Name1ToPrint = value
End Set
End Property

Private m_SlipStatusText As String
''' <summary>
''' Last field in declaration order, so its snapshot entry is the final one, at index 28.
''' </summary>
Public Property _SlipStatusText() As String
Get
    Return m_SlipStatusText
End Get
Set(ByVal value As String)
    m_SlipStatusText = value
End Set
End Property

#End Region

#End Region

#End Region

#Region "Methods"

#Region "Helper Methods"

  ''' <summary>
  ''' Friend, so only code in the same assembly can call it. It resets all 29 fields, which gives
  ''' LoadFromDataReader2 a known fallback value for every nullable column.
  ''' </summary>
  Friend Sub InitFields()

    m_CompanyNumber= ""
    m_OURSPARE010_ID = 0
    m_SlipNum = 0
    m_SlipGuid= ""
    m_EmailAddress= ""
    m_OkToEmailSlip= False
    m_PdfFilename= ""
    m_EmailStatus= ""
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
  ''' Loads the reader's current row into the fields. For each column it appends an ArrayInfoElement
  ''' holding the value and the property name, building the list the caller keeps as the row's
  ''' original values. The reader must already be positioned on a row.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)

    ' Clearing first means one list can be reused across rows without entries from an earlier row
    ' piling up; after a full load it holds exactly 29 entries.
    origValues.Clear()

    ' Guarded columns are assigned only when not DBNull. Otherwise the field keeps its previous
    ' value, for example "" after InitFields or the prior row's value if InitFields was skipped.
    If Not IsDBNull(dr("CompanyNumber")) Then
      m_CompanyNumber= CType(dr("CompanyNumber"), String)
    End If
    ' The entry is added after the guard, so even a null column gets a snapshot entry, carrying
    ' whatever the field held.
    origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

    If Not IsDBNull(dr("OURSPARE010_ID")) Then
      m_OURSPARE010_ID = CType(dr("OURSPARE010_ID"), Integer)
    End If
    origValues.Add(New ArrayInfoElement(m_OURSPARE010_ID, "OURSPARE010_ID"))

    ' There is no DBNull check here, so a null SlipNum makes CType throw InvalidCastException. At
    ' that point CompanyNumber and OURSPARE010_ID are already updated and origValues holds those 2
    ' entries.
    m_SlipNum = CType(dr("SlipNum"), Integer)
    origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))

    If Not IsDBNull(dr("SlipGuid")) Then
      m_SlipGuid= CType(dr("SlipGuid"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

    If Not IsDBNull(dr("EmailAddress")) Then
      m_EmailAddress= CType(dr("EmailAddress"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

    ' This column is unguarded like SlipNum; a DBNull cell throws here after 5 snapshot entries
    ' have been added.
    m_OkToEmailSlip = CType(dr("OkToEmailSlip"), Boolean)
    origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

    If Not IsDBNull(dr("PdfFilename")) Then
      m_PdfFilename= CType(dr("PdfFilename"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

    If Not IsDBNull(dr("EmailStatus")) Then
      m_EmailStatus= CType(dr("EmailStatus"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

    If Not IsDBNull(dr("Overrides")) Then
      m_Overrides = CType(dr("Overrides"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))

    ' This column is unguarded; a DBNull cell throws after 9 snapshot entries.
    m_IsActive = CType(dr("IsActive"), Boolean)
    origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))

    If Not IsDBNull(dr("SlipStatus")) Then
      m_SlipStatus = CType(dr("SlipStatus"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

    ' This column is unguarded; a DBNull cell throws after 11 snapshot entries, and only the
    ' fields read before it are updated.
    m_Year = CType(dr("Year"), Integer)
    origValues.Add(New ArrayInfoElement(m_Year, "_Year"))

    ' From here the name and address columns follow the guarded pattern. A null FirstName after
    ' InitFields leaves "" and adds ("", "_FirstName") to the list.
    If Not IsDBNull(dr("FirstName")) Then
      m_FirstName = CType(dr("FirstName"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))

    If Not IsDBNull(dr("LastName")) Then
      m_LastName = CType(dr("LastName"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))

    If Not IsDBNull(dr("Initial")) Then
      m_Initial = CType(dr("Initial"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))

    If Not IsDBNull(dr("Name")) Then
      m_Name = CType(dr("Name"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Name, "_Name"))

    If Not IsDBNull(dr("Address1")) Then
      m_Address1 = CType(dr("Address1"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))

    If Not IsDBNull(dr("Address2")) Then
      m_Address2 = CType(dr("Address2"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))

    If Not IsDBNull(dr("City")) Then
      m_City = CType(dr("City"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_City, "_City"))

    If Not IsDBNull(dr("Prov")) Then
      m_Prov = CType(dr("Prov"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))

    If Not IsDBNull(dr("Postal")) Then
      m_Postal = CType(dr("Postal"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))

    If Not IsDBNull(dr("Country")) Then
      m_Country = CType(dr("Country"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Country, "_Country"))

    ' The last unguarded column; a DBNull cell throws after 22 snapshot entries.
    m_Payments = CType(dr("Payments"), Decimal)
    origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))

    If Not IsDBNull(dr("SIN")) Then
      m_SIN = CType(dr("SIN"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))

    If Not IsDBNull(dr("RecType")) Then
      m_RecType = CType(dr("RecType"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))

    If Not IsDBNull(dr("PartnershipID")) Then
      m_PartnershipID = CType(dr("PartnershipID"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))

    If Not IsDBNull(dr("TextAtTop")) Then
      m_TextAtTop = CType(dr("TextAtTop"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

    If Not IsDBNull(dr("Name1ToPrint")) Then
      m_Name1ToPrint = CType(dr("Name1ToPrint"), String)
    End If
    origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

    If Not IsDBNull(dr("SlipStatusText")) Then
      m_SlipStatusText = CType(dr("SlipStatusText"), String)
    End If
    ' Final append; a complete load leaves origValues with 29 entries in declaration order.
    origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

  End Sub

#End Region

#End Region

  End Class
