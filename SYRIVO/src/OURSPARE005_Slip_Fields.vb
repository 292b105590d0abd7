' Holds one slip row's column values in private fields, each exposed through a read/write
' property. InitFields resets every field to an empty string, zero or False. LoadFromDataReader2
' then copies the reader's current row into those fields. As it goes, it appends each loaded value
' with its property name to a caller-supplied list, so the caller keeps a snapshot of the row as
' read. Because nullable columns are skipped when they hold DBNull, InitFields should run before
' loading, so a null column yields the default rather than a value left over from an earlier row.
Imports Common.CommonSpace
Public Class OURSPARE005_Slip_Fields
  Inherits Crud

  ''' <summary>
  ''' Backing fields, one per column read in LoadFromDataReader2, which fills them in this same
  ''' order.
  ''' </summary>
  Private m_CompanyNumber As String
  Private m_OURSPARE005_ID As Integer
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
  ''' <summary>
  ''' Each property's getter and setter only read or assign its field, with no validation. Setting a
  ''' property does not change the origValues snapshot taken at load time, so that snapshot still
  ''' holds the values as read.
  ''' </summary>
  Property CompanyNumber() As String
    Get
      Return Me.m_CompanyNumber
    End Get
    Set(ByVal Value As String)
      Me.m_CompanyNumber = Value
    End Set
  End Property
  ''' <summary>
  ''' Like CompanyNumber, this property name has no leading underscore, and LoadFromDataReader2
  ''' records it under the same bare name.
  ''' </summary>
  Property OURSPARE005_ID() As Integer
    Get
      Return Me.m_OURSPARE005_ID
    End Get
    Set(ByVal Value As Integer)
      Me.m_OURSPARE005_ID = Value
    End Set
  End Property
  ''' <summary>
  ''' The underscore-prefixed property names are the exact strings LoadFromDataReader2 stores in
  ''' origValues for these fields.
  ''' </summary>
  Property _SlipNum() As Integer
    Get
      Return Me.m_SlipNum
    End Get
    Set(ByVal Value As Integer)
      Me.m_SlipNum = Value
    End Set
  End Property
  Property _SlipGuid() As String
    Get
      Return Me.m_SlipGuid
    End Get
    Set(ByVal Value As String)
      Me.m_SlipGuid = Value
    End Set
  End Property
  Property _EmailAddress() As String
    Get
      Return Me.m_EmailAddress
    End Get
    Set(ByVal Value As String)
      Me.m_EmailAddress = Value
    End Set
  End Property
  Property _OkToEmailSlip() As Boolean
    Get
      Return Me.m_OkToEmailSlip
    End Get
    Set(ByVal Value As Boolean)
      Me.m_OkToEmailSlip = Value
    End Set
  End Property
  Property _PdfFilename() As String
    Get
      Return Me.m_PdfFilename
    End Get
    Set(ByVal Value As String)
      Me.m_PdfFilename = Value
    End Set
  End Property
  Property _EmailStatus() As String
    Get
      Return Me.m_EmailStatus
    End Get
    Set(ByVal Value As String)
      Me.m_EmailStatus = Value
    End Set
  End Property
  Property _Overrides() As String
    Get
      Return Me.m_Overrides
    End Get
    Set(ByVal Value As String)
      Me.m_Overrides = Value
    End Set
  End Property
  Property _IsActive() As Boolean
    Get
      Return Me.m_IsActive
    End Get
    Set(ByVal Value As Boolean)
      Me.m_IsActive = Value
    End Set
  End Property
  Property _SlipStatus() As String
    Get
      Return Me.m_SlipStatus
    End Get
    Set(ByVal Value As String)
      Me.m_SlipStatus = Value
    End Set
  End Property
  Property _Year() As Integer
    Get
      Return Me.m_Year
    End Get
    Set(ByVal Value As Integer)
      Me.m_Year = Value
    End Set
  End Property
  Property _FirstName() As String
    Get
      Return Me.m_FirstName
    End Get
    Set(ByVal Value As String)
      Me.m_FirstName = Value
    End Set
  End Property
  Property _LastName() As String
    Get
      Return Me.m_LastName
    End Get
    Set(ByVal Value As String)
      Me.m_LastName = Value
    End Set
  End Property
  Property _Initial() As String
    Get
      Return Me.m_Initial
    End Get
    Set(ByVal Value As String)
      Me.m_Initial = Value
    End Set
  End Property
  Property _Name() As String
    Get
      Return Me.m_Name
    End Get
    Set(ByVal Value As String)
      Me.m_Name = Value
    End Set
  End Property
  Property _Address1() As String
    Get
      Return Me.m_Address1
    End Get
    Set(ByVal Value As String)
      Me.m_Address1 = Value
    End Set
  End Property
  Property _Address2() As String
    Get
      Return Me.m_Address2
    End Get
    Set(ByVal Value As String)
      Me.m_Address2 = Value
    End Set
  End Property
  Property _City() As String
    Get
      Return Me.m_City
    End Get
    Set(ByVal Value As String)
      Me.m_City = Value
    End Set
  End Property
  Property _Prov() As String
    Get
      Return Me.m_Prov
    End Get
    Set(ByVal Value As String)
      Me.m_Prov = Value
    End Set
  End Property
  Property _Postal() As String
    Get
      Return Me.m_Postal
    End Get
    Set(ByVal Value As String)
      Me.m_Postal = Value
    End Set
  End Property
  Property _Country() As String
    Get
      Return Me.m_Country
    End Get
    Set(ByVal Value As String)
      Me.m_Country = Value
    End Set
  End Property
  ''' <summary>
  ''' Decimal amount read with CDec. InitFields resets it to 0.
  ''' </summary>
  Property _Payments() As Decimal
    Get
      Return Me.m_Payments
    End Get
    Set(ByVal Value As Decimal)
      Me.m_Payments = Value
    End Set
  End Property
  Property _SIN() As String
    Get
      Return Me.m_SIN
    End Get
    Set(ByVal Value As String)
      Me.m_SIN = Value
    End Set
  End Property
  Property _RecType() As String
    Get
      Return Me.m_RecType
    End Get
    Set(ByVal Value As String)
      Me.m_RecType = Value
    End Set
  End Property
  Property _PartnershipID() As String
    Get
      Return Me.m_PartnershipID
    End Get
    Set(ByVal Value As String)
      Me.m_PartnershipID = Value
    End Set
  End Property
  Property _TextAtTop() As String
    Get
      Return Me.m_TextAtTop
    End Get
    Set(ByVal Value As String)
      Me.m_TextAtTop = Value
    End Set
  End Property
  Property _Name1ToPrint() As String
    Get
      Return Me.m_Name1ToPrint
    End Get
    Set(ByVal Value As String)
      Me.m_Name1ToPrint = Value
    End Set
  End Property
  Property _SlipStatusText() As String
   Get
    Return Me.m_SlipStatusText
   End Get
   Set(ByVal Value As String)
    Me.m_SlipStatusText = Value
   End Set
  End Property
  ''' <summary>
  ''' Gives every field a non-Nothing default: "" for strings, 0 for numbers, False for flags.
  ''' LoadFromDataReader2 leaves a field untouched when its column is DBNull, so calling this first
  ''' decides what a null column ends up as.
  ''' </summary>
  Friend Sub InitFields()
    m_CompanyNumber = ""
    m_OURSPARE005_ID = 0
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
  ''' Reads the row the reader is already positioned on, so Read must have returned True beforehand.
  ''' For each column in turn, it sets the field and then appends an ArrayInfoElement pairing that
  ''' field's value with its property name, 29 entries in all.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' Emptying the list first means it holds only this row's values. Reusing a list without this
    ' step would append a second set of 29 entries after the first.
    origValues.Clear()
    ' When the column is DBNull, the field keeps its current value, and that value is what gets
    ' recorded. For example, after InitFields a null CompanyNumber is recorded as "".
    If Not IsDBNull(dr("CompanyNumber")) Then
      m_CompanyNumber = CStr(dr("CompanyNumber"))
    End If
    ' Recorded under "CompanyNumber" with no underscore, unlike most later entries.
    origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    If Not IsDBNull(dr("OURSPARE005_ID")) Then
      m_OURSPARE005_ID = CInt(dr("OURSPARE005_ID"))
    End If
    origValues.Add(New ArrayInfoElement(m_OURSPARE005_ID, "OURSPARE005_ID"))
    ' SlipNum has no DBNull check, so a null value makes CInt throw an InvalidCastException.
    ' Loading then stops partway: the fields before it are already updated and origValues holds
    ' only the first two entries.
    m_SlipNum = CInt(dr("SlipNum"))
    origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
    If Not IsDBNull(dr("SlipGuid")) Then
      m_SlipGuid = CStr(dr("SlipGuid"))
    End If
    origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
    If Not IsDBNull(dr("EmailAddress")) Then
      m_EmailAddress = CStr(dr("EmailAddress"))
    End If
    origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
    ' OkToEmailSlip is converted directly with CBool, with no null guard, so a DBNull here throws
    ' just as with SlipNum.
    m_OkToEmailSlip = CBool(dr("OkToEmailSlip"))
    origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
    If Not IsDBNull(dr("PdfFilename")) Then
      m_PdfFilename = CStr(dr("PdfFilename"))
    End If
    origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
    If Not IsDBNull(dr("EmailStatus")) Then
      m_EmailStatus = CStr(dr("EmailStatus"))
    End If
    origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
    If Not IsDBNull(dr("Overrides")) Then
      m_Overrides = CStr(dr("Overrides"))
    End If
    origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
    ' IsActive is likewise converted with CBool with no null check.
    m_IsActive = CBool(dr("IsActive"))
    origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
    If Not IsDBNull(dr("SlipStatus")) Then
      m_SlipStatus = CStr(dr("SlipStatus"))
    End If
    origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
    ' Year is read with CInt and no null check, so a null Year throws, leaving the fields before
    ' it loaded and the list partial.
    m_Year = CInt(dr("Year"))
    origValues.Add(New ArrayInfoElement(m_Year, "_Year"))
    If Not IsDBNull(dr("FirstName")) Then
      m_FirstName = CStr(dr("FirstName"))
    End If
    origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
    If Not IsDBNull(dr("LastName")) Then
      m_LastName = CStr(dr("LastName"))
    End If
    origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
    If Not IsDBNull(dr("Initial")) Then
      m_Initial = CStr(dr("Initial"))
    End If
    origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
    If Not IsDBNull(dr("Name")) Then
      m_Name = CStr(dr("Name"))
    End If
    origValues.Add(New ArrayInfoElement(m_Name, "_Name"))
    If Not IsDBNull(dr("Address1")) Then
      m_Address1 = CStr(dr("Address1"))
    End If
    origValues.Add(New ArrayInfoElement(m_Address1, "_Address1"))
    If Not IsDBNull(dr("Address2")) Then
      m_Address2 = CStr(dr("Address2"))
    End If
    origValues.Add(New ArrayInfoElement(m_Address2, "_Address2"))
    If Not IsDBNull(dr("City")) Then
      m_City = CStr(dr("City"))
    End If
    origValues.Add(New ArrayInfoElement(m_City, "_City"))
    If Not IsDBNull(dr("Prov")) Then
      m_Prov = CStr(dr("Prov"))
    End If
    origValues.Add(New ArrayInfoElement(m_Prov, "_Prov"))
    If Not IsDBNull(dr("Postal")) Then
      m_Postal = CStr(dr("Postal"))
    End If
    origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
    If Not IsDBNull(dr("Country")) Then
      m_Country = CStr(dr("Country"))
    End If
    origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
    ' Payments is converted with CDec and no DBNull guard, so the column must hold a value for the
    ' load to finish.
    m_Payments = CDec(dr("Payments"))
    origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))
    ' From here to the end, each string column follows the same pattern: skip it if DBNull, then
    ' record whatever the field holds.
    If Not IsDBNull(dr("SIN")) Then
      m_SIN = CStr(dr("SIN"))
    End If
    origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
    If Not IsDBNull(dr("RecType")) Then
      m_RecType = CStr(dr("RecType"))
    End If
    origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))
    If Not IsDBNull(dr("PartnershipID")) Then
      m_PartnershipID = CStr(dr("PartnershipID"))
    End If
    origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
    If Not IsDBNull(dr("TextAtTop")) Then
      m_TextAtTop = CStr(dr("TextAtTop"))
    End If
    origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
    If Not IsDBNull(dr("Name1ToPrint")) Then
      m_Name1ToPrint = CStr(dr("Name1ToPrint"))
    End If
    origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
    If Not IsDBNull(dr("SlipStatusText")) Then
      m_SlipStatusText = CStr(dr("SlipStatusText"))
    End If
    ' Last entry. On success, origValues holds 29 elements in field-declaration order, starting
    ' with CompanyNumber and ending with _SlipStatusText.
    origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
  End Sub
End Class
