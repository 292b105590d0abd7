' Holds one slip row as private fields behind read/write properties. It fills them from an
' IDataReader while recording a named snapshot of each loaded value in a list the caller supplies.
' InitFields resets every field to an empty default. LoadFromDataReader2 then overwrites fields
' from the current reader row. Nullable columns that come back as DBNull leave their field
' untouched, so calling InitFields first keeps a previous row's values from surviving into the
' next.
Imports Common

Public Class OURSPARE004_Slip_Fields
Inherits Crud

''' <summary>
''' Twenty-nine backing fields, declared in the same order that LoadFromDataReader2 reads the
''' columns and appends snapshot entries. Any field added here needs a matching reset in InitFields
''' and a matching read-and-record step in LoadFromDataReader2.
''' </summary>
Dim m_CompanyNumber As String
Dim m_OURSPARE004_ID As Integer
Dim m_SlipNum As Integer
Dim m_SlipGuid As String
Dim m_EmailAddress As String
Dim m_OkToEmailSlip As Boolean
Dim m_PdfFilename As String
Dim m_EmailStatus As String
Dim m_Overrides As String
Dim m_IsActive As Boolean
Dim m_SlipStatus As String
Dim m_Year As Integer
Dim m_FirstName As String
Dim m_LastName As String
Dim m_Initial As String
Dim m_Name As String
Dim m_Address1 As String
Dim m_Address2 As String
Dim m_City As String
Dim m_Prov As String
Dim m_Postal As String
Dim m_Country As String
Dim m_Payments As Decimal
Dim m_SIN As String
Dim m_RecType As String
Dim m_PartnershipID As String
Dim m_TextAtTop As String
Dim m_Name1ToPrint As String
Dim m_SlipStatusText As String

''' <summary>
''' CompanyNumber and OURSPARE004_ID are the only properties without a leading underscore, and their
''' snapshot entries use these same unprefixed names.
''' </summary>
Public Property CompanyNumber() As String
  Get
    Return m_CompanyNumber
  End Get
  Set(ByVal value As String)
    m_CompanyNumber = value
  End Set
End Property

Public Property OURSPARE004_ID() As Integer
  Get
    Return m_OURSPARE004_ID
  End Get
  Set(ByVal value As Integer)
    m_OURSPARE004_ID = value
  End Set
End Property

''' <summary>
''' This and every later property carry a leading underscore, and LoadFromDataReader2 records each
''' value under exactly that underscored property name rather than the column name. For example, the
''' SlipNum column is recorded as "_SlipNum".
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
''' Decimal keeps payment amounts exact. InitFields sets it to 0, and LoadFromDataReader2 reads it
''' without a DBNull check.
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

  ''' <summary>
  ''' Strings become "", numbers 0 and flags False, so after this call no string property returns
  ''' Nothing. This reset is what a DBNull column falls back to in LoadFromDataReader2, since that
  ''' method leaves such fields unchanged.
  ''' </summary>
  Friend Overloads Sub InitFields()
    m_CompanyNumber = ""
    m_OURSPARE004_ID = 0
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
''' Reads the reader's current row by column name, so the reader must already be positioned on a row
''' and must expose every column named below. The caller's origValues list is rebuilt as 29
''' name/value entries, one per field, in field order.
''' </summary>
Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues as ArrayList)
    ' Clearing first means the list describes only this row. Reusing one list across rows does not
    ' mix their values.
    origValues.Clear()
    ' For nullable columns the field is assigned only when the value is not DBNull; otherwise it
    ' keeps whatever it held before.
    If Not IsDBNull(dr("CompanyNumber")) Then
      m_CompanyNumber = CType(dr("CompanyNumber"), String)
    End If
    ' The snapshot takes the field after the null check, not the raw column. A null CompanyNumber
    ' following InitFields is therefore recorded as "" rather than DBNull.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    If Not IsDBNull(dr("OURSPARE004_ID")) Then
      m_OURSPARE004_ID = CInt(dr("OURSPARE004_ID"))
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_OURSPARE004_ID, "OURSPARE004_ID"))
    ' SlipNum has no DBNull guard, so a null in this column makes the CType conversion throw and
    ' the load stops partway. The earlier fields and snapshot entries stay as they were written.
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
   ' OkToEmailSlip, IsActive, Year and Payments are also read unguarded like SlipNum, so each must
   ' be non-null in every row loaded here.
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
   m_Year = CType(dr("Year"), Integer)
   origValues.Add(New CommonSpace.ArrayInfoElement(m_Year, "_Year"))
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
    ' Name is read as a column separate from FirstName, LastName and Initial. The loader does not
    ' derive it from those parts.
    If Not IsDBNull(dr("Name")) Then
      m_Name = CType(dr("Name"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_Name, "_Name"))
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
   ' Payments is converted straight to Decimal. A non-null column value that cannot convert raises
   ' an exception here, after the first 22 snapshot entries have already been added.
   m_Payments = CType(dr("Payments"), Decimal)
   origValues.Add(New CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))
    If Not IsDBNull(dr("SIN")) Then
      m_SIN = CType(dr("SIN"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
    If Not IsDBNull(dr("RecType")) Then
      m_RecType = CType(dr("RecType"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
    If Not IsDBNull(dr("PartnershipID")) Then
      m_PartnershipID = CType(dr("PartnershipID"), String)
    End If
    origValues.Add(New CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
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
    ' This is the last of the 29 entries. A completed call leaves origValues holding exactly one
    ' entry per field, each paired with its property name.
    origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))


  End Sub

End Class
