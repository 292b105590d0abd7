' Holds the fields of one slip record and fills them from a database row. Callers are expected to
' call InitFields to reset every member, then LoadFromDataReader2 to copy the reader's current row
' into the members. While loading, each value is also recorded under its property name in a list
' supplied by the caller, in the same order the columns are read. Option Strict Off is what lets
' the reader's Object values be assigned directly to String, Integer, Decimal and Boolean members
' through implicit conversion.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports Common.DBCommon

Imports System.Data.SqlClient
Imports Common.CommonSpace

''' <summary>
''' Each instance carries one row, and each property wraps a single private member with no
''' validation. Apart from CompanyNumber and T5018_ID, every property name starts with an
''' underscore, and LoadFromDataReader2 uses these exact property names, not the column names, as
''' the labels in the original-values list.
''' </summary>
Public Class T5018_Slip_Fields
  Inherits Crud
#Region " Properties and Member Variables "

  Private m_CompanyNumber As String
  Public Property CompanyNumber() As String
    Get
      Return m_CompanyNumber
    End Get
    Set(ByVal Value As String)
      m_CompanyNumber = Value
    End Set
  End Property

  'T5018_ID
  Private m_T5018_ID As Integer
  Public Property T5018_ID() As Integer
    Get
      Return m_T5018_ID
    End Get
    Set(ByVal Value As Integer)
      m_T5018_ID = Value
    End Set
  End Property

  Private m_SlipNum As Integer
  ''' <summary>
  ''' Unlike most columns, this one is read without a DBNull check, so the row must hold a value; a
  ''' DBNull cannot convert to Integer and the load fails.
  ''' </summary>
  Public Property _SlipNum() As Integer
    Get
      Return m_SlipNum
    End Get
    Set(ByVal Value As Integer)
      m_SlipNum = Value
    End Set
  End Property

  'Overrides
  Private m_Overrides As String
  Public Property _Overrides() As String
    Get
      Return m_Overrides
    End Get
    Set(ByVal Value As String)
      m_Overrides = Value
    End Set
  End Property

  Private m_FirstName As String
  Public Property _FirstName() As String
    Get
      Return m_FirstName
    End Get
    Set(ByVal Value As String)
      m_FirstName = Value
    End Set
  End Property

  Private m_LastName As String
  Public Property _LastName() As String
    Get
      Return m_LastName
    End Get
    Set(ByVal Value As String)
      m_LastName = Value
    End Set
  End Property

  Private m_Initial As String
  Public Property _Initial() As String
    Get
      Return m_Initial
    End Get
    Set(ByVal Value As String)
      m_Initial = Value
    End Set
  End Property

  'IsActive
  Private m_IsActive As Boolean
  Public Property _IsActive() As Boolean
    Get
      Return m_IsActive
    End Get
    Set(ByVal Value As Boolean)
      m_IsActive = Value
    End Set
  End Property

  'SlipStatus
  Private m_SlipStatus As String
  Public Property _SlipStatus() As String
    Get
      Return m_SlipStatus
    End Get
    Set(ByVal Value As String)
      m_SlipStatus = Value
    End Set
  End Property

  'Name
  Private m_Name As String
  Public Property _Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      m_Name = Value
    End Set
  End Property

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

  Private m_Prov As String
  Public Property _Prov() As String
    Get
      Return m_Prov
    End Get
    Set(ByVal Value As String)
      m_Prov = Value
    End Set
  End Property

  'Postal
  Private m_Postal As String
  Public Property _Postal() As String
    Get
      Return m_Postal
    End Get
    Set(ByVal Value As String)
      m_Postal = Value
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

  'Payments
  Private m_Payments As Decimal
  ''' <summary>
  ''' Decimal is a value type, so this is never null; after InitFields it is 0, and the load takes
  ''' the column value with no DBNull check.
  ''' </summary>
  Public Property _Payments() As Decimal
    Get
      Return m_Payments
    End Get
    Set(ByVal Value As Decimal)
      m_Payments = Value
    End Set
  End Property

  'SIN
  Private m_SIN As String
  Public Property _SIN() As String
    Get
      Return m_SIN
    End Get
    Set(ByVal Value As String)
      m_SIN = Value
    End Set
  End Property

  'RecType
  Private m_RecType As String
  Public Property _RecType() As String
    Get
      Return m_RecType
    End Get
    Set(ByVal Value As String)
      m_RecType = Value
    End Set
  End Property

  'PartnershipID
  Private m_PartnershipID As String
  Public Property _PartnershipID() As String
    Get
      Return m_PartnershipID
    End Get
    Set(ByVal Value As String)
      m_PartnershipID = Value
    End Set
  End Property

  'Name1ToPrint
  Private m_Name1ToPrint As String
  Public Property _Name1ToPrint() As String
    Get
      Return m_Name1ToPrint
    End Get
    Set(ByVal Value As String)
      m_Name1ToPrint = Value
    End Set
  End Property

  'SlipStatusText
  Private m_SlipStatusText As String
  Public Property _SlipStatusText() As String
    Get
      Return m_SlipStatusText
    End Get
    Set(ByVal Value As String)
      m_SlipStatusText = Value
    End Set
  End Property

  'TextAtTop
  Private m_TextAtTop As String
  Public Property _TextAtTop() As String
    Get
      Return m_TextAtTop
    End Get
    Set(ByVal Value As String)
      m_TextAtTop = Value
    End Set
  End Property

  Private m_SlipGuid As String
  Public Property _SlipGuid() As String
    Get
      Return m_SlipGuid
    End Get
    Set(ByVal Value As String)
      m_SlipGuid = Value
    End Set
  End Property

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

  'OkToEmailSlip
  Private m_OkToEmailSlip As Boolean
  Public Property _OkToEmailSlip() As Boolean
    Get
      Return m_OkToEmailSlip
    End Get
    Set(ByVal Value As Boolean)
      m_OkToEmailSlip = Value
    End Set
  End Property

  'EmailStatus
  Private m_EmailStatus As String
  Public Property _EmailStatus() As String
    Get
      Return m_EmailStatus
    End Get
    Set(ByVal Value As String)
      m_EmailStatus = Value
    End Set
  End Property

  'IsSelected
  Private m_IsSelected As Boolean
  Public Property _IsSelected() As Boolean
    Get
      Return m_IsSelected
    End Get
    Set(ByVal Value As Boolean)
      m_IsSelected = Value
    End Set
  End Property


#End Region

#Region " Functions "

  ''' <summary>
  ''' Resets every member to an empty string, 0 or False. Call this before LoadFromDataReader2 when
  ''' reusing an instance, because the load skips NULL string columns and leaves those members as
  ''' they were.
  ''' </summary>
  Friend Sub InitFields()
    m_CompanyNumber = ""
    m_T5018_ID = 0
    m_SlipNum = 0
    m_Overrides = ""
    m_FirstName = ""
    m_LastName = ""
    m_Initial = ""
    m_IsActive = False
    m_SlipStatus = ""
    m_Name = ""
    m_Address1 = ""
    m_Address2 = ""
    m_City = ""
    m_Prov = ""
    m_Postal = ""
    m_Country = ""
    ' Assigning Nothing to a Decimal gives 0, the same as the Integer members above.
    m_Payments = Nothing
    m_SIN = ""
    m_RecType = ""
    m_PartnershipID = ""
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
  ''' Copies the reader's current row into the members and rebuilds origValues with one entry per
  ''' member, 29 in total, each pairing the loaded value with its property name. The caller owns the
  ''' list and must have positioned the reader on a row, because every column is read by name and a
  ''' missing column raises an error.
  ''' </summary>
  Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
    ' The list is cleared first so it describes only this row. Without this, reusing the same list
    ' for a second row would leave the first row's 29 entries ahead of the new ones.
    origValues.Clear()
    ' Reads like this skip NULL columns and keep the member's current value, and the entry added
    ' next records that value. For example, if Address2 is NULL and the instance still holds "Unit
    ' 4" from an earlier row with no InitFields in between, "Unit 4" is both kept and recorded.
    If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
    ' These first two labels have no underscore because the matching properties have none; every
    ' later label adds an underscore to the column name.
    origValues.Add(New ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
    'T5018_ID
    If Not IsDBNull(dr("T5018_ID")) Then m_T5018_ID = dr("T5018_ID")
    origValues.Add(New ArrayInfoElement(m_T5018_ID, "T5018_ID"))
    ' This read and the reads of IsActive, Payments, OkToEmailSlip and IsSelected have no DBNull
    ' check. Those columns must be non-null or the conversion to the member's type fails partway
    ' through the load, leaving earlier members updated and origValues only partly filled.
    m_SlipNum = dr("SlipNum")
    origValues.Add(New ArrayInfoElement(m_SlipNum, "_SlipNum"))
    'Overrides
    If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
    origValues.Add(New ArrayInfoElement(m_Overrides, "_Overrides"))
    If Not IsDBNull(dr("FirstName")) Then m_FirstName = dr("FirstName")
    origValues.Add(New ArrayInfoElement(m_FirstName, "_FirstName"))
    If Not IsDBNull(dr("LastName")) Then m_LastName = dr("LastName")
    origValues.Add(New ArrayInfoElement(m_LastName, "_LastName"))
    If Not IsDBNull(dr("Initial")) Then m_Initial = dr("Initial")
    origValues.Add(New ArrayInfoElement(m_Initial, "_Initial"))
    'IsActive
    m_IsActive = dr("IsActive")
    origValues.Add(New ArrayInfoElement(m_IsActive, "_IsActive"))
    'SlipStatus
    If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = dr("SlipStatus")
    origValues.Add(New ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
    'Name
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
    'Postal
    If Not IsDBNull(dr("Postal")) Then m_Postal = dr("Postal")
    origValues.Add(New ArrayInfoElement(m_Postal, "_Postal"))
    If Not IsDBNull(dr("Country")) Then m_Country = dr("Country")
    origValues.Add(New ArrayInfoElement(m_Country, "_Country"))
    'Payments
    m_Payments = dr("Payments")
    origValues.Add(New ArrayInfoElement(m_Payments, "_Payments"))
    'SIN
    If Not IsDBNull(dr("SIN")) Then m_SIN = dr("SIN")
    origValues.Add(New ArrayInfoElement(m_SIN, "_SIN"))
    'RecType
    If Not IsDBNull(dr("RecType")) Then m_RecType = dr("RecType")
    origValues.Add(New ArrayInfoElement(m_RecType, "_RecType"))
    'PartnershipID
    If Not IsDBNull(dr("PartnershipID")) Then m_PartnershipID = dr("PartnershipID")
    origValues.Add(New ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
    'Name1ToPrint
    If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = dr("Name1ToPrint")
    origValues.Add(New ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
    'SlipStatusText
    If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = dr("SlipStatusText")
    origValues.Add(New ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
    'TextAtTop
    If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = dr("TextAtTop")
    origValues.Add(New ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
    ' This value is stored as text, whatever column type the reader returns, through the implicit
    ' conversion to String.
    If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = dr("SlipGuid")
    origValues.Add(New ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
    If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = dr("PdfFilename")
    origValues.Add(New ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
    If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = dr("EmailAddress")
    origValues.Add(New ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
    'OkToEmailSlip
    m_OkToEmailSlip = dr("OkToEmailSlip")
    origValues.Add(New ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
    'EmailStatus
    If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = dr("EmailStatus")
    origValues.Add(New ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
    'IsSelected
    m_IsSelected = dr("IsSelected")
    origValues.Add(New ArrayInfoElement(m_IsSelected, "_IsSelected"))

  End Sub

#End Region
End Class
