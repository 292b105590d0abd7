' Holds one slip record as plain fields behind public properties and fills those fields from the
' current row of a data reader. InitFields first puts every field into a blank state.
' LoadFromDataReader2 then copies each column into its field and, after each one, appends an entry
' for that field to a list the caller supplies, in the same fixed order every time. Nullable
' columns are skipped rather than assigned, so InitFields should run before each load or values
' from the previous row remain.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports Statements"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Collections

#End Region

''' <summary>
''' Each property is a direct get/set over one private field with no validation. All but
''' CompanyNumber and OURSPARE002_ID carry a leading underscore, and LoadFromDataReader2 writes that
''' same underscored name into each list entry.
''' </summary>
Public Class OURSPARE002_Slip_Fields
    Inherits Crud

#Region "Instance Variables"

    ''' <summary>
    ''' Strings stay Nothing until InitFields runs. LoadFromDataReader2 leaves a field untouched
    ''' when its column is null, so only InitFields ensures these hold empty strings rather than
    ''' Nothing.
    ''' </summary>
    Private m_CompanyNumber, m_SlipGuid, m_EmailAddress, m_PdfFilename, m_EmailStatus, m_Overrides, m_SlipStatus As String
    ''' <summary>
    ''' SlipNum and Year are loaded without a null check, while OURSPARE002_ID is assigned only when
    ''' its column is not null.
    ''' </summary>
    Private m_OURSPARE002_ID, m_SlipNum, m_Year As Integer
    ''' <summary>
    ''' Both flags are read from the reader with no null check and converted with CType to Boolean.
    ''' </summary>
    Private m_OkToEmailSlip, m_IsActive As Boolean
    Private m_FirstName, m_LastName, m_Initial, m_Name As String
    Private m_Address1, m_Address2, m_City, m_Prov, m_Postal, m_Country As String
    ''' <summary>
    ''' Decimal keeps the amount exact with no binary rounding. The Payments column is converted
    ''' with CType and has no null check.
    ''' </summary>
    Private m_Payments As Decimal
    Private m_SIN, m_RecType As String
    Private m_PartnershipID As String
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Unlike the underscored properties below, this one and OURSPARE002_ID use plain names, which
    ''' match the names recorded for them in the list built by LoadFromDataReader2.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    Public Property OURSPARE002_ID() As Integer
        Get
            Return m_OURSPARE002_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARE002_ID = Value
        End Set
    End Property
	Public Property _SlipNum() As Integer 
		Get 
			Return m_SlipNum
		End Get 
		Set(ByVal Value As Integer)
			m_SlipNum = Value
		End Set
	End Property
	Public Property _SlipGuid() As String 
		Get 
			Return m_SlipGuid
		End Get 
		Set(ByVal Value As String )
			m_SlipGuid = Value
		End Set
	End Property
	Public Property _EmailAddress() As String 
		Get 
			Return m_EmailAddress
		End Get 
		Set(ByVal Value As String )
			m_EmailAddress = Value
		End Set
	End Property
	Public Property _OkToEmailSlip() As Boolean 
		Get 
			Return m_OkToEmailSlip
		End Get 
		Set(ByVal Value As Boolean)
			m_OkToEmailSlip = Value
		End Set
	End Property
	Public Property _PdfFilename() As String 
		Get 
			Return m_PdfFilename
		End Get 
		Set(ByVal Value As String )
			m_PdfFilename = Value
		End Set
	End Property
	Public Property _EmailStatus() As String 
		Get 
			Return m_EmailStatus
		End Get 
		Set(ByVal Value As String )
			m_EmailStatus = Value
		End Set
	End Property
	Public Property _Overrides() As String 
		Get 
			Return m_Overrides
		End Get 
		Set(ByVal Value As String )
			m_Overrides = Value
		End Set
	End Property
	Public Property _IsActive() As Boolean 
		Get 
			Return m_IsActive
		End Get 
		Set(ByVal Value As Boolean)
			m_IsActive = Value
		End Set
	End Property
	Public Property _SlipStatus() As String 
		Get 
			Return m_SlipStatus
		End Get 
		Set(ByVal Value As String )
			m_SlipStatus = Value
		End Set
	End Property
	Public Property _Year() As Integer 
		Get 
			Return m_Year
		End Get 
		Set(ByVal Value As Integer)
			m_Year = Value
		End Set
	End Property
	Public Property _FirstName() As String 
		Get 
			Return m_FirstName
		End Get 
		Set(ByVal Value As String )
			m_FirstName = Value
		End Set
	End Property
	Public Property _LastName() As String 
		Get 
			Return m_LastName
		End Get 
		Set(ByVal Value As String )
			m_LastName = Value
		End Set
	End Property
	Public Property _Initial() As String 
		Get 
			Return m_Initial
		End Get 
		Set(ByVal Value As String )
			m_Initial = Value
		End Set
	End Property
	Public Property _Name() As String 
		Get 
			Return m_Name
		End Get 
		Set(ByVal Value As String )
			m_Name = Value
		End Set
	End Property
	Public Property _Address1() As String 
		Get 
			Return m_Address1
		End Get 
		Set(ByVal Value As String )
			m_Address1 = Value
		End Set
	End Property
	Public Property _Address2() As String 
		Get 
			Return m_Address2
		End Get 
		Set(ByVal Value As String )
			m_Address2 = Value
		End Set
	End Property
	Public Property _City() As String 
		Get 
			Return m_City
		End Get 
		Set(ByVal Value As String )
			m_City = Value
		End Set
	End Property
	Public Property _Prov() As String 
		Get 
			Return m_Prov
		End Get 
		Set(ByVal Value As String )
			m_Prov = Value
		End Set
	End Property
	Public Property _Postal() As String 
		Get 
			Return m_Postal
		End Get 
		Set(ByVal Value As String )
			m_Postal = Value
		End Set
	End Property
	Public Property _Country() As String 
		Get 
			Return m_Country
		End Get 
		Set(ByVal Value As String )
			m_Country = Value
		End Set
	End Property
	''' <summary>
	''' Holds exactly what the Payments column supplied; no rounding or sign check is applied here.
	''' </summary>
	Public Property _Payments() As Decimal 
		Get 
			Return m_Payments
		End Get 
		Set(ByVal Value As Decimal)
			m_Payments = Value
		End Set
	End Property
	Public Property _SIN() As String 
		Get 
			Return m_SIN
		End Get 
		Set(ByVal Value As String )
			m_SIN = Value
		End Set
	End Property
	Public Property _RecType() As String 
		Get 
			Return m_RecType
		End Get 
		Set(ByVal Value As String )
			m_RecType = Value
		End Set
	End Property
	Public Property _PartnershipID() As String 
		Get 
			Return m_PartnershipID
		End Get 
		Set(ByVal Value As String )
			m_PartnershipID = Value
		End Set
	End Property
	Public Property _TextAtTop() As String 
		Get 
			Return m_TextAtTop
		End Get 
		Set(ByVal Value As String )
			m_TextAtTop = Value
		End Set
	End Property
	Public Property _Name1ToPrint() As String 
		Get 
			Return m_Name1ToPrint
		End Get 
		Set(ByVal Value As String )
			m_Name1ToPrint = Value
		End Set
	End Property
	Public Property _SlipStatusText() As String 
		Get 
			Return m_SlipStatusText
		End Get 
		Set(ByVal Value As String )
			m_SlipStatusText = Value
		End Set
	End Property

#End Region

#Region "LoadFromDataReader"


    ''' <summary>
    ''' Resets every field, m_OURSPARE002_ID to 0. Strings become
    ''' empty rather than Nothing, numbers become zero and flags become False. Call this before
    ''' reusing an instance, so that null columns in the next load do not inherit old values.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        ' These assignments follow the same field order as LoadFromDataReader2, and both methods
        ' touch the same 29 fields.
        m_OURSPARE002_ID = 0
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
    ''' Reads the row the reader is currently positioned on, so the caller must have advanced it
    ''' with Read first, and overwrites the fields column by column. After each column it appends
    ''' one ArrayInfoElement built from the field's value and a name. origValues therefore ends with
    ''' 29 entries in code order, index 0 for CompanyNumber through index 28 for SlipStatusText.
    ''' Columns are looked up by name, so the row must expose every one of them.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' The caller owns the list, and clearing it first means its contents describe only this
        ' row. Passing Nothing raises a NullReferenceException here.
        origValues.Clear()

        ' A null column leaves the field as it was, so the entry added next records the prior
        ' value. For example, after InitFields a null CompanyNumber yields an entry holding an
        ' empty string, but without InitFields it would repeat the previous row's number.
        If Not IsDBNull(dr.Item("CompanyNumber")) Then m_CompanyNumber = CType(dr.Item("CompanyNumber"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
		' The name recorded here is OURSPARE002_ID with no underscore, like CompanyNumber above;
		' every later entry uses the underscored property name.
		If Not IsDBNull(dr.Item("OURSPARE002_ID")) Then m_OURSPARE002_ID = CType(dr.Item("OURSPARE002_ID"), Integer)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OURSPARE002_ID, "OURSPARE002_ID"))
		' There is no DBNull check, so a null SlipNum makes CType throw an InvalidCastException.
		' The fields and origValues are then left updated only up to this column.
		m_SlipNum = CType(dr.Item("SlipNum"), Integer)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
		If Not IsDBNull(dr.Item("SlipGuid")) Then m_SlipGuid = CType(dr.Item("SlipGuid"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
		If Not IsDBNull(dr.Item("EmailAddress")) Then m_EmailAddress = CType(dr.Item("EmailAddress"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
		' This column is also read with no null check, as are IsActive, Year and Payments below,
		' so these columns must always hold a value.
		m_OkToEmailSlip = CType(dr.Item("OkToEmailSlip"), Boolean)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
		If Not IsDBNull(dr.Item("PdfFilename")) Then m_PdfFilename = CType(dr.Item("PdfFilename"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
		If Not IsDBNull(dr.Item("EmailStatus")) Then m_EmailStatus = CType(dr.Item("EmailStatus"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
		If Not IsDBNull(dr.Item("Overrides")) Then m_Overrides = CType(dr.Item("Overrides"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
		m_IsActive = CType(dr.Item("IsActive"), Boolean)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
		If Not IsDBNull(dr.Item("SlipStatus")) Then m_SlipStatus = CType(dr.Item("SlipStatus"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
		' Year is converted to Integer through CType, so a null or non-numeric value here stops
		' the load at this point.
		m_Year = CType(dr.Item("Year"), Integer)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))
		If Not IsDBNull(dr.Item("FirstName")) Then m_FirstName = CType(dr.Item("FirstName"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
		If Not IsDBNull(dr.Item("LastName")) Then m_LastName = CType(dr.Item("LastName"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
		If Not IsDBNull(dr.Item("Initial")) Then m_Initial = CType(dr.Item("Initial"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
		If Not IsDBNull(dr.Item("Name")) Then m_Name = CType(dr.Item("Name"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name, "_Name"))
		If Not IsDBNull(dr.Item("Address1")) Then m_Address1 = CType(dr.Item("Address1"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
		If Not IsDBNull(dr.Item("Address2")) Then m_Address2 = CType(dr.Item("Address2"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
		If Not IsDBNull(dr.Item("City")) Then m_City = CType(dr.Item("City"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
		If Not IsDBNull(dr.Item("Prov")) Then m_Prov = CType(dr.Item("Prov"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
		If Not IsDBNull(dr.Item("Postal")) Then m_Postal = CType(dr.Item("Postal"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
		If Not IsDBNull(dr.Item("Country")) Then m_Country = CType(dr.Item("Country"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
		' CType converts the boxed numeric value the reader returns into Decimal; a null value
		' throws just as it does for SlipNum.
		m_Payments = CType(dr.Item("Payments"), Decimal)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))
		' String columns go through CType as well, so a non-null value of another type is
		' converted to its string form rather than rejected.
		If Not IsDBNull(dr.Item("SIN")) Then m_SIN = CType(dr.Item("SIN"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
		If Not IsDBNull(dr.Item("RecType")) Then m_RecType = CType(dr.Item("RecType"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
		If Not IsDBNull(dr.Item("PartnershipID")) Then m_PartnershipID = CType(dr.Item("PartnershipID"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PartnershipID, "_PartnershipID"))
		If Not IsDBNull(dr.Item("TextAtTop")) Then m_TextAtTop = CType(dr.Item("TextAtTop"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
		If Not IsDBNull(dr.Item("Name1ToPrint")) Then m_Name1ToPrint = CType(dr.Item("Name1ToPrint"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
		' This is the last column read. After this line origValues holds its final entry at index
		' 28, and every field holds either this row's value or, for a null column, its value from
		' before the call.
		If Not IsDBNull(dr.Item("SlipStatusText")) Then m_SlipStatusText = CType(dr.Item("SlipStatusText"), String)
		origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

    End Sub

#End Region

End Class
