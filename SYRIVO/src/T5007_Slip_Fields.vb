' Holds one slip record as a set of typed fields, fills them from the current row of a data
' reader, and logs every loaded value, tagged with a name, into a list the caller supplies.
' InitFields sets each field to an empty string, zero or False. LoadFromDataReader2 then
' overwrites the fields from the row, except that fields whose columns are checked with IsDBNull
' are left untouched when that column is null. Calling InitFields before each load therefore keeps
' a null column from inheriting the previous row's value when one object is reused. The properties
' are plain pass-throughs with no validation.
Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports Common

Public Class T5007_Slip_Fields
    Inherits Crud

#Region "Private fields"
    ''' <summary>
    ''' Each field backs one property below, is reset in InitFields and is set in
    ''' LoadFromDataReader2. Adding a field means touching all three places, plus the name literal
    ''' logged for it.
    ''' </summary>
    Private m_CompanyNumber As String
    Private m_T5007_ID As Integer
    Private m_SlipNum As Integer
    Private m_SlipGuid As String
    Private m_EmailAddress As String
    Private m_OkToEmailSlip As Boolean
    Private m_PdfFilename As String
    Private m_EmailStatus As String
    Private m_Overrides As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    Private m_Year As Integer
    Private m_SIN As String
    Private m_WCBenefits As Decimal
    Private m_SocialAssistance As Decimal
    Private m_ManitobaFraction As Integer
    Private m_TextAtTop As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    Private m_IsSelected As Boolean
#End Region
    ''' <summary>
    ''' This property and T5007_ID have no leading underscore, and LoadFromDataReader2 logs them
    ''' without one too. As a result, every logged name matches a property name exactly.
    ''' </summary>
    Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Property T5007_ID As Integer
        Get
            Return m_T5007_ID
        End Get
        Set(value As Integer)
            m_T5007_ID = value
        End Set
    End Property
    ''' <summary>
    ''' The logged name for this value is "_SlipNum", the property name, while the column read is
    ''' "SlipNum". Renaming the property leaves the literal in LoadFromDataReader2 out of step
    ''' unless it is edited as well.
    ''' </summary>
    Property _SlipNum As Integer
        Get
            Return m_SlipNum
        End Get
        Set(value As Integer)
            m_SlipNum = value
        End Set
    End Property
    Property _SlipGuid As String
        Get
            Return m_SlipGuid
        End Get
        Set(value As String)
            m_SlipGuid = value
        End Set
    End Property
    Property _EmailAddress As String
        Get
            Return m_EmailAddress
        End Get
        Set(value As String)
            m_EmailAddress = value
        End Set
    End Property
    Property _OkToEmailSlip As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(value As Boolean)
            m_OkToEmailSlip = value
        End Set
    End Property
    Property _PdfFilename As String
        Get
            Return m_PdfFilename
        End Get
        Set(value As String)
            m_PdfFilename = value
        End Set
    End Property
    Property _EmailStatus As String
        Get
            Return m_EmailStatus
        End Get
        Set(value As String)
            m_EmailStatus = value
        End Set
    End Property
    Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    Property _IsActive As Boolean
        Get
            Return m_IsActive
        End Get
        Set(value As Boolean)
            m_IsActive = value
        End Set
    End Property
    Property _SlipStatus As String
        Get
            Return m_SlipStatus
        End Get
        Set(value As String)
            m_SlipStatus = value
        End Set
    End Property
    Property _FirstName As String
        Get
            Return m_FirstName
        End Get
        Set(value As String)
            m_FirstName = value
        End Set
    End Property
    Property _LastName As String
        Get
            Return m_LastName
        End Get
        Set(value As String)
            m_LastName = value
        End Set
    End Property
    Property _Initial As String
        Get
            Return m_Initial
        End Get
        Set(value As String)
            m_Initial = value
        End Set
    End Property
    Property _Address1 As String
        Get
            Return m_Address1
        End Get
        Set(value As String)
            m_Address1 = value
        End Set
    End Property
    Property _Address2 As String
        Get
            Return m_Address2
        End Get
        Set(value As String)
            m_Address2 = value
        End Set
    End Property
    Property _City As String
        Get
            Return m_City
        End Get
        Set(value As String)
            m_City = value
        End Set
    End Property
    Property _Prov As String
        Get
            Return m_Prov
        End Get
        Set(value As String)
            m_Prov = value
        End Set
    End Property
    Property _Postal As String
        Get
            Return m_Postal
        End Get
        Set(value As String)
            m_Postal = value
        End Set
    End Property
    Property _Country As String
        Get
            Return m_Country
        End Get
        Set(value As String)
            m_Country = value
        End Set
    End Property
    Property _Year As Integer
        Get
            Return m_Year
        End Get
        Set(value As Integer)
            m_Year = value
        End Set
    End Property
    Property _SIN As String
        Get
            Return m_SIN
        End Get
        Set(value As String)
            m_SIN = value
        End Set
    End Property
    Property _WCBenefits As Decimal
        Get
            Return m_WCBenefits
        End Get
        Set(value As Decimal)
            m_WCBenefits = value
        End Set
    End Property
    Property _SocialAssistance As Decimal
        Get
            Return m_SocialAssistance
        End Get
        Set(value As Decimal)
            m_SocialAssistance = value
        End Set
    End Property
    Property _ManitobaFraction As Integer
        Get
            Return m_ManitobaFraction
        End Get
        Set(value As Integer)
            m_ManitobaFraction = value
        End Set
    End Property
    Property _TextAtTop As String
        Get
            Return m_TextAtTop
        End Get
        Set(value As String)
            m_TextAtTop = value
        End Set
    End Property
    Property _Name1ToPrint As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(value As String)
            m_Name1ToPrint = value
        End Set
    End Property
    Property _SlipStatusText As String
        Get
            Return m_SlipStatusText
        End Get
        Set(value As String)
            m_SlipStatusText = value
        End Set
    End Property
    ''' <summary>
    ''' This is filled from an "IsSelected" column of the same row, with no null check, so the query
    ''' feeding the reader must return it.
    ''' </summary>
    Property _IsSelected As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(value As Boolean)
            m_IsSelected = value
        End Set
    End Property
    ''' <summary>
    ''' Strings get "" rather than Nothing, numbers get 0 and Booleans get False.
    ''' LoadFromDataReader2 skips the assignment for a null text or ID column, so such a field shows
    ''' whatever this method left, or a stale value from an earlier load if this method was not
    ''' called first.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_T5007_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        m_Year = 0
        m_SIN = ""
        m_WCBenefits = 0
        m_SocialAssistance = 0
        m_ManitobaFraction = 0
        m_TextAtTop = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_IsSelected = False
    End Sub

    ''' <summary>
    ''' Reads from the reader's current row, so Read must already have returned True, and the row
    ''' must contain every column named here. For each field it assigns the value and then appends
    ''' an ArrayInfoElement of that value and its property name. This gives 29 entries in the same
    ''' order as the field declarations.
    ''' </summary>
    Friend Sub LoadFromDataReader2(dr As IDataReader, origValues As ArrayList)
        ' The list is cleared first so that it describes only this load. Without this, a reused
        ' list would keep growing by 29 entries per row.
        origValues.Clear()
        Dim ai As CommonSpace.ArrayInfoElement
        ' When the column is null, the field keeps its prior value, and that prior value, not
        ' DBNull, is what gets logged on the next line.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CStr(dr("CompanyNumber"))
        ai = New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber")
        origValues.Add(ai)
        If Not IsDBNull(dr("T5007_ID")) Then m_T5007_ID = CInt(dr("T5007_ID"))
        ai = New CommonSpace.ArrayInfoElement(m_T5007_ID, "T5007_ID")
        origValues.Add(ai)
        ' There is no null check here, and CInt on DBNull throws InvalidCastException, so this
        ' column must not be null. The same holds for OkToEmailSlip, IsActive, Year, WCBenefits,
        ' SocialAssistance, ManitobaFraction and IsSelected.
        m_SlipNum = CInt(dr("SlipNum"))
        ai = New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum")
        origValues.Add(ai)
        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = CStr(dr("SlipGuid"))
        ai = New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid")
        origValues.Add(ai)
        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = CStr(dr("EmailAddress"))
        ai = New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress")
        origValues.Add(ai)
        ' For a numeric column, CBool maps 0 to False and any other value, such as 1 or -1, to
        ' True. A string column must hold "True", "False" or a numeric string.
        m_OkToEmailSlip = CBool(dr("OkToEmailSlip"))
        ai = New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip")
        origValues.Add(ai)
        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = CStr(dr("PdfFilename"))
        ai = New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename")
        origValues.Add(ai)
        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = CStr(dr("EmailStatus"))
        ai = New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus")
        origValues.Add(ai)
        If Not IsDBNull(dr("Overrides")) Then m_Overrides = CStr(dr("Overrides"))
        ai = New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides")
        origValues.Add(ai)
        m_IsActive = CBool(dr("IsActive"))
        ai = New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive")
        origValues.Add(ai)
        ' SlipStatus and SlipStatusText come from two separate columns. Nothing here derives one
        ' from the other.
        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = CStr(dr("SlipStatus"))
        ai = New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus")
        origValues.Add(ai)
        If Not IsDBNull(dr("FirstName")) Then m_FirstName = CStr(dr("FirstName"))
        ai = New CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName")
        origValues.Add(ai)
        If Not IsDBNull(dr("LastName")) Then m_LastName = CStr(dr("LastName"))
        ai = New CommonSpace.ArrayInfoElement(m_LastName, "_LastName")
        origValues.Add(ai)
        If Not IsDBNull(dr("Initial")) Then m_Initial = CStr(dr("Initial"))
        ai = New CommonSpace.ArrayInfoElement(m_Initial, "_Initial")
        origValues.Add(ai)
        If Not IsDBNull(dr("Address1")) Then m_Address1 = CStr(dr("Address1"))
        ai = New CommonSpace.ArrayInfoElement(m_Address1, "_Address1")
        origValues.Add(ai)
        If Not IsDBNull(dr("Address2")) Then m_Address2 = CStr(dr("Address2"))
        ai = New CommonSpace.ArrayInfoElement(m_Address2, "_Address2")
        origValues.Add(ai)
        If Not IsDBNull(dr("City")) Then m_City = CStr(dr("City"))
        ai = New CommonSpace.ArrayInfoElement(m_City, "_City")
        origValues.Add(ai)
        If Not IsDBNull(dr("Prov")) Then m_Prov = CStr(dr("Prov"))
        ai = New CommonSpace.ArrayInfoElement(m_Prov, "_Prov")
        origValues.Add(ai)
        If Not IsDBNull(dr("Postal")) Then m_Postal = CStr(dr("Postal"))
        ai = New CommonSpace.ArrayInfoElement(m_Postal, "_Postal")
        origValues.Add(ai)
        If Not IsDBNull(dr("Country")) Then m_Country = CStr(dr("Country"))
        ai = New CommonSpace.ArrayInfoElement(m_Country, "_Country")
        origValues.Add(ai)
        ' CInt accepts any numeric column value. A value beyond the Int32 range raises
        ' OverflowException instead of being truncated.
        m_Year = CInt(dr("Year"))
        ai = New CommonSpace.ArrayInfoElement(m_Year, "_Year")
        origValues.Add(ai)
        If Not IsDBNull(dr("SIN")) Then m_SIN = CStr(dr("SIN"))
        ai = New CommonSpace.ArrayInfoElement(m_SIN, "_SIN")
        origValues.Add(ai)
        ' CDec accepts integer, floating-point or numeric-string values. A floating value outside
        ' the Decimal range throws OverflowException.
        m_WCBenefits = CDec(dr("WCBenefits"))
        ai = New CommonSpace.ArrayInfoElement(m_WCBenefits, "_WCBenefits")
        origValues.Add(ai)
        m_SocialAssistance = CDec(dr("SocialAssistance"))
        ai = New CommonSpace.ArrayInfoElement(m_SocialAssistance, "_SocialAssistance")
        origValues.Add(ai)
        ' If the column holds a non-integer number, CInt rounds to the nearest integer with ties
        ' to even, so 2.5 loads as 2 and 3.5 loads as 4.
        m_ManitobaFraction = CInt(dr("ManitobaFraction"))
        ai = New CommonSpace.ArrayInfoElement(m_ManitobaFraction, "_ManitobaFraction")
        origValues.Add(ai)
        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = CStr(dr("TextAtTop"))
        ai = New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop")
        origValues.Add(ai)
        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = CStr(dr("Name1ToPrint"))
        ai = New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint")
        origValues.Add(ai)
        ' This is read like the other text columns, so a null leaves whatever InitFields or an
        ' earlier load set.
        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = CStr(dr("SlipStatusText"))
        ai = New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText")
        origValues.Add(ai)
        ' This is the last entry: the list now holds 29 elements, with "_IsSelected" at index 28.
        ' Anything reading the list by position sees this order.
        m_IsSelected = CBool(dr("IsSelected"))
        ai = New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected")
        origValues.Add(ai)
    End Sub
End Class
