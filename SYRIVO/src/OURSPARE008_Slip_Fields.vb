' Holds the column values of one slip row in private fields, offers each through a read/write
' property, and fills them from a data reader. InitFields gives every field a blank value.
' LoadFromDataReader2 copies each column of the reader's current row into its field and adds the
' loaded value, paired with a name, to a caller-supplied list. Most columns are skipped when they
' hold DBNull, so those fields keep what they had before the load. Calling InitFields first makes
' such a column come out as an empty string rather than a value left from an earlier row.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Collections
Imports Common.CommonSpace

Imports System.Data.SqlClient
Imports System.Math

#End Region

''' <summary>
''' Each public property reads and writes exactly one private field of the same stem. The names
''' recorded in origValues by LoadFromDataReader2 match these property names: CompanyNumber and
''' OURSPARE008_ID without an underscore, and every other property with one.
''' </summary>
Public Class OURSPARE008_Slip_Fields
Inherits Crud

#Region "Fields"

''' <summary>
''' Until InitFields runs, the String fields hold Nothing, the numeric fields hold zero and the
''' Boolean fields hold False.
''' </summary>
Private m_CompanyNumber As String
''' <summary>
''' This value is loaded with a DBNull check, so on a null column it keeps its prior value, unlike
''' m_SlipNum and m_Year.
''' </summary>
Private m_OURSPARE008_ID as Integer
''' <summary>
''' This value is filled without a DBNull check, so its column must not be null.
''' </summary>
Private m_SlipNum as Integer
Private m_SlipGuid As String
Private m_EmailAddress As String
Private m_OkToEmailSlip as Boolean
Private m_PdfFilename As String
Private m_EmailStatus As String
Private m_Overrides As String
Private m_IsActive as Boolean
Private m_SlipStatus As String
Private m_Year as Integer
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
''' <summary>
''' This value is read with CType to Decimal and no DBNull check, so the Payments column must hold a
''' non-null value that converts to Decimal.
''' </summary>
Private m_Payments as decimal
Private m_SIN As String
Private m_RecType As String
Private m_PartnershipID As String
Private m_TextAtTop As String
Private m_Name1ToPrint As String
Private m_SlipStatusText As String

#End Region

#Region "Properties"
Public Property CompanyNumber() As String
     Get
       Return m_CompanyNumber
     End Get
     Set(Value As String)
       m_CompanyNumber = Value
    End Set
End Property

Public Property OURSPARE008_ID() As Integer
     Get
       Return m_OURSPARE008_ID
     End Get
     Set(Value As Integer)
       m_OURSPARE008_ID = Value
    End Set
End Property

''' <summary>
''' The leading underscore on this and the later property names is the same string passed as the
''' name for each entry in origValues.
''' </summary>
Public Property _SlipNum() As Integer
     Get
       Return m_SlipNum
     End Get
     Set(Value As Integer)
       m_SlipNum = Value
    End Set
End Property

Public Property _SlipGuid() As String
     Get
       Return m_SlipGuid
     End Get
     Set(Value As String)
       m_SlipGuid = Value
    End Set
End Property

Public Property _EmailAddress() As String
     Get
       Return m_EmailAddress
     End Get
     Set(Value As String)
       m_EmailAddress = Value
    End Set
End Property

Public Property _OkToEmailSlip() As Boolean
     Get
       Return m_OkToEmailSlip
     End Get
     Set(Value As Boolean)
       m_OkToEmailSlip = Value
    End Set
End Property

Public Property _PdfFilename() As String
     Get
       Return m_PdfFilename
     End Get
     Set(Value As String)
       m_PdfFilename = Value
    End Set
End Property

Public Property _EmailStatus() As String
     Get
       Return m_EmailStatus
     End Get
     Set(Value As String)
       m_EmailStatus = Value
    End Set
End Property

Public Property _Overrides() As String
     Get
       Return m_Overrides
     End Get
     Set(Value As String)
       m_Overrides = Value
    End Set
End Property

Public Property _IsActive() As Boolean
     Get
       Return m_IsActive
     End Get
     Set(Value As Boolean)
       m_IsActive = Value
    End Set
End Property

Public Property _SlipStatus() As String
     Get
       Return m_SlipStatus
     End Get
     Set(Value As String)
       m_SlipStatus = Value
    End Set
End Property

Public Property _Year() As Integer
     Get
       Return m_Year
     End Get
     Set(Value As Integer)
       m_Year = Value
    End Set
End Property

Public Property _FirstName() As String
     Get
       Return m_FirstName
     End Get
     Set(Value As String)
       m_FirstName = Value
    End Set
End Property

Public Property _LastName() As String
     Get
       Return m_LastName
     End Get
     Set(Value As String)
       m_LastName = Value
    End Set
End Property

Public Property _Initial() As String
     Get
       Return m_Initial
     End Get
     Set(Value As String)
       m_Initial = Value
    End Set
End Property

Public Property _Name() As String
     Get
       Return m_Name
     End Get
     Set(Value As String)
       m_Name = Value
    End Set
End Property

Public Property _Address1() As String
     Get
       Return m_Address1
     End Get
     Set(Value As String)
       m_Address1 = Value
    End Set
End Property

Public Property _Address2() As String
     Get
       Return m_Address2
     End Get
     Set(Value As String)
       m_Address2 = Value
    End Set
End Property

Public Property _City() As String
     Get
       Return m_City
     End Get
     Set(Value As String)
       m_City = Value
    End Set
End Property

Public Property _Prov() As String
     Get
       Return m_Prov
     End Get
     Set(Value As String)
       m_Prov = Value
    End Set
End Property

Public Property _Postal() As String
     Get
       Return m_Postal
     End Get
     Set(Value As String)
       m_Postal = Value
    End Set
End Property

Public Property _Country() As String
     Get
       Return m_Country
     End Get
     Set(Value As String)
       m_Country = Value
    End Set
End Property

Public Property _Payments() As decimal
     Get
       Return m_Payments
     End Get
     Set(Value As decimal)
       m_Payments = Value
    End Set
End Property

Public Property _SIN() As String
     Get
       Return m_SIN
     End Get
     Set(Value As String)
       m_SIN = Value
    End Set
End Property

Public Property _RecType() As String
     Get
       Return m_RecType
     End Get
     Set(Value As String)
       m_RecType = Value
    End Set
End Property

Public Property _PartnershipID() As String
     Get
       Return m_PartnershipID
     End Get
     Set(Value As String)
       m_PartnershipID = Value
    End Set
End Property

Public Property _TextAtTop() As String
     Get
       Return m_TextAtTop
     End Get
     Set(Value As String)
       m_TextAtTop = Value
    End Set
End Property

Public Property _Name1ToPrint() As String
     Get
       Return m_Name1ToPrint
     End Get
     Set(Value As String)
       m_Name1ToPrint = Value
    End Set
End Property

Public Property _SlipStatusText() As String
     Get
       Return m_SlipStatusText
     End Get
     Set(Value As String)
       m_SlipStatusText = Value
    End Set
End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Gives every field a blank value: empty strings, zero numbers and False flags.
    ''' </summary>
    Friend Sub InitFields()
     ' Text fields are set to an empty string rather than left as Nothing. When a later
     ' LoadFromDataReader2 skips a DBNull text column, "" is what stays in the field and is
     ' recorded in origValues.
     m_CompanyNumber = ""
     m_OURSPARE008_ID = 0
     m_SlipNum = 0
     m_SlipGuid = ""
     m_EmailAddress = ""
     m_OkToEmailSlip = false
     m_PdfFilename = ""
     m_EmailStatus = ""
     m_Overrides = ""
     m_IsActive = false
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
     ' This is Decimal zero. The Payments column is always overwritten on load, so this value only
     ' matters before a load.
     m_Payments = 0
     m_SIN = ""
     m_RecType = ""
     m_PartnershipID = ""
     m_TextAtTop = ""
     m_Name1ToPrint = ""
     m_SlipStatusText = ""
    End Sub

    ''' <summary>
    ''' Reads the row the reader is currently positioned on, so the caller must have advanced it
    ''' with Read first. Every named column must exist in the result, or the Item lookup fails
    ''' partway through with some fields already changed. origValues ends with one entry per field,
    ''' 29 in all, in the order the fields are declared: index 0 is CompanyNumber, index 1 is
    ''' OURSPARE008_ID, index 2 is _SlipNum and index 28 is _SlipStatusText.
    ''' </summary>
    Friend Sub LoadFromDataReader2(dr As IDataReader, origValues As ArrayList)
      ' Emptying the list first keeps entries from an earlier load from piling up ahead of this
      ' row's. It also keeps the positions of the 29 entries fixed.
      origValues.Clear()
     ' The column value is assigned to the String field without an explicit conversion. On DBNull
     ' the field keeps its earlier value, and the next line records that earlier value.
     If (NOT IsDBNull(dr.Item("CompanyNumber"))) THEN m_CompanyNumber = dr.Item("CompanyNumber")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

     If (NOT IsDBNull(dr.Item("OURSPARE008_ID"))) THEN m_OURSPARE008_ID = CType(dr.Item("OURSPARE008_ID"), Integer)
     ' Each entry is built from the field after the assignment above. So it holds what was loaded,
     ' or the untouched prior value when the column was null.
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OURSPARE008_ID, "OURSPARE008_ID"))

     ' No DBNull check is made here, so a null SlipNum makes the CType conversion throw. The
     ' fields already set by the earlier lines then stay changed.
     m_SlipNum = CType(dr.Item("SlipNum"), Integer)
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

     If (NOT IsDBNull(dr.Item("SlipGuid"))) THEN m_SlipGuid = dr.Item("SlipGuid")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

     If (NOT IsDBNull(dr.Item("EmailAddress"))) THEN m_EmailAddress = dr.Item("EmailAddress")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

     ' This is a required column like SlipNum. A non-null value is converted to Boolean, and
     ' DBNull makes the CType conversion throw.
     m_OkToEmailSlip = CType(dr.Item("OkToEmailSlip"), Boolean)
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

     If (NOT IsDBNull(dr.Item("PdfFilename"))) THEN m_PdfFilename = dr.Item("PdfFilename")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

     If (NOT IsDBNull(dr.Item("EmailStatus"))) THEN m_EmailStatus = dr.Item("EmailStatus")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

     If (NOT IsDBNull(dr.Item("Overrides"))) THEN m_Overrides = dr.Item("Overrides")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

     ' This is the second required Boolean column and is handled the same way as OkToEmailSlip.
     m_IsActive = CType(dr.Item("IsActive"), Boolean)
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

     If (NOT IsDBNull(dr.Item("SlipStatus"))) THEN m_SlipStatus = dr.Item("SlipStatus")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

     ' This is a required Integer column. A value such as 2023 stored as a number converts
     ' directly, while DBNull makes the conversion throw.
     m_Year = CType(dr.Item("Year"), Integer)
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))

     If (NOT IsDBNull(dr.Item("FirstName"))) THEN m_FirstName = dr.Item("FirstName")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))

     If (NOT IsDBNull(dr.Item("LastName"))) THEN m_LastName = dr.Item("LastName")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))

     If (NOT IsDBNull(dr.Item("Initial"))) THEN m_Initial = dr.Item("Initial")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))

     ' The single Name column is loaded on its own, separately from FirstName, LastName and
     ' Initial. No value is combined or derived from those three here.
     If (NOT IsDBNull(dr.Item("Name"))) THEN m_Name = dr.Item("Name")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name, "_Name"))

     If (NOT IsDBNull(dr.Item("Address1"))) THEN m_Address1 = dr.Item("Address1")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

     If (NOT IsDBNull(dr.Item("Address2"))) THEN m_Address2 = dr.Item("Address2")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

     If (NOT IsDBNull(dr.Item("City"))) THEN m_City = dr.Item("City")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))

     If (NOT IsDBNull(dr.Item("Prov"))) THEN m_Prov = dr.Item("Prov")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

     If (NOT IsDBNull(dr.Item("Postal"))) THEN m_Postal = dr.Item("Postal")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

     If (NOT IsDBNull(dr.Item("Country"))) THEN m_Country = dr.Item("Country")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))

     ' CType converts numeric column types to Decimal. For example, a stored 125.50 becomes
     ' 125.50D, and a stored integer 40 becomes 40D.
     m_Payments = CType(dr.Item("Payments"), Decimal)
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))

     ' As with the other optional text columns, a null SIN leaves the field as it was, which is ""
     ' if InitFields ran first.
     If (NOT IsDBNull(dr.Item("SIN"))) THEN m_SIN = dr.Item("SIN")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

     If (NOT IsDBNull(dr.Item("RecType"))) THEN m_RecType = dr.Item("RecType")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))

     If (NOT IsDBNull(dr.Item("PartnershipID"))) THEN m_PartnershipID = dr.Item("PartnershipID")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))

     If (NOT IsDBNull(dr.Item("TextAtTop"))) THEN m_TextAtTop = dr.Item("TextAtTop")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

     If (NOT IsDBNull(dr.Item("Name1ToPrint"))) THEN m_Name1ToPrint = dr.Item("Name1ToPrint")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

     ' This is the last column read and its entry is the last in origValues. After this line the
     ' list holds exactly 29 entries.
     If (NOT IsDBNull(dr.Item("SlipStatusText"))) THEN m_SlipStatusText = dr.Item("SlipStatusText")
     origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

    End Sub

#End Region
End Class
