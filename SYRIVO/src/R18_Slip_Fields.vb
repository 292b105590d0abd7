' Keeps one database row of slip data in typed fields exposed as read/write properties, and fills
' those fields from a data reader positioned on that row. Loading uses two Friend methods, and
' InitFields should run before LoadFromDataReader2. InitFields blanks every field.
' LoadFromDataReader2 then copies each column in and appends a value/name snapshot of it to a list
' the caller supplies. The loader empties that list first, so afterwards it holds only the current
' row's values, one per field, in field declaration order. Option Strict Off lets the loader
' assign the Object returned by the reader's indexer directly to String, Integer, Decimal, Boolean
' and Date fields, with the conversion done at run time.
Option Strict Off
Imports System.Data
Imports System.Data.SqlClient
Imports Common

''' <summary>
''' Each instance mirrors a single slip row. The setters only assign their backing field and keep no
''' record of changes, so comparing against loaded values depends on the origValues list that
''' LoadFromDataReader2 fills. Reusing one instance for several rows relies on InitFields being run
''' between loads.
''' </summary>
Public Class R18_Slip_Fields
    Inherits Crud

#Region "Property Fields"

    ''' <summary>
    ''' CompanyNumber and R18_ID are the only properties without a leading underscore. The loader
    ''' records their snapshots under these bare names, while every other snapshot uses the
    ''' underscore form, for example "_SlipNum" for the SlipNum column.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' InitFields resets this field to 0. LoadFromDataReader2 overwrites it only when the column is
    ''' not null.
    ''' </summary>
    Private m_R18_ID As Integer
    Public Property R18_ID() As Integer
        Get
            Return m_R18_ID
        End Get
        Set(ByVal Value As Integer)
            m_R18_ID = Value
        End Set
    End Property

    Private m_SlipNum As Integer
    ''' <summary>
    ''' Loaded without a null check, unlike the text fields. Converting DBNull to Integer throws
    ''' InvalidCastException, so the SlipNum column must be non-null and a stale value from an
    ''' earlier row can never survive here.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            m_SlipNum = Value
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


    Private m_EmailAddress As String
    Public Property _EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal Value As String)
            m_EmailAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' _OkToEmailSlip and _IsActive are Booleans read straight from their columns with no null
    ''' branch, so both columns must be non-null. InitFields sets both to False.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            m_OkToEmailSlip = Value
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

    Private m_EmailStatus As String
    Public Property _EmailStatus() As String
        Get
            Return m_EmailStatus
        End Get
        Set(ByVal Value As String)
            m_EmailStatus = Value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    Private m_IsActive As Boolean
    Public Property _IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            m_IsActive = Value
        End Set
    End Property

    Private m_SlipStatus As String
    Public Property _SlipStatus() As String
        Get
            Return m_SlipStatus
        End Get
        Set(ByVal Value As String)
            m_SlipStatus = Value
        End Set
    End Property

    Private m_RecType As String
    Public Property _RecType() As String
        Get
            Return m_RecType
        End Get
        Set(ByVal Value As String)
            m_RecType = Value
        End Set
    End Property

    Private m_FirstName1 As String
    Public Property _FirstName1() As String
        Get
            Return m_FirstName1
        End Get
        Set(ByVal Value As String)
            m_FirstName1 = Value
        End Set
    End Property

    Private m_LastName1 As String
    Public Property _LastName1() As String
        Get
            Return m_LastName1
        End Get
        Set(ByVal Value As String)
            m_LastName1 = Value
        End Set
    End Property

    Private m_Initial1 As String
    Public Property _Initial1() As String
        Get
            Return m_Initial1
        End Get
        Set(ByVal Value As String)
            m_Initial1 = Value
        End Set
    End Property

    Private m_FirstName2 As String
    Public Property _FirstName2() As String
        Get
            Return m_FirstName2
        End Get
        Set(ByVal Value As String)
            m_FirstName2 = Value
        End Set
    End Property

    Private m_LastName2 As String
    Public Property _LastName2() As String
        Get
            Return m_LastName2
        End Get
        Set(ByVal Value As String)
            m_LastName2 = Value
        End Set
    End Property

    Private m_Initial2 As String
    Public Property _Initial2() As String
        Get
            Return m_Initial2
        End Get
        Set(ByVal Value As String)
            m_Initial2 = Value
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

    Private m_Postal As String
    Public Property _Postal() As String
        Get
            Return m_Postal
        End Get
        Set(ByVal Value As String)
            m_Postal = Value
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

    Private m_Country As String
    Public Property _Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal Value As String)
            m_Country = Value
        End Set
    End Property

    Private m_SIN As String
    Public Property _SIN() As String
        Get
            Return m_SIN
        End Get
        Set(ByVal Value As String)
            m_SIN = Value
        End Set
    End Property

    Private m_SIN2 As String
    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal Value As String)
            m_SIN2 = Value
        End Set
    End Property

    Private m_Name1 As String
    Public Property _Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property

    Private m_Name2 As String
    Public Property _Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property

    ''' <summary>
    ''' _TaxYear is always replaced on load because the loader has no null branch for it. The 0 set
    ''' by InitFields is only seen if no row has been loaded yet.
    ''' </summary>
    Private m_TaxYear As Integer
    Public Property _TaxYear() As Integer
        Get
            Return m_TaxYear
        End Get
        Set(ByVal Value As Integer)
            m_TaxYear = Value
        End Set
    End Property

    Private m_Currency As String
    Public Property _Currency() As String
        Get
            Return m_Currency
        End Get
        Set(ByVal Value As String)
            m_Currency = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the only Date field. 1900-01-01 is the blank value both in InitFields and in the
    ''' loader's null branch, so a missing date reads as that day here, not as Date.MinValue.
    ''' </summary>
    Private m_DateTransaction As Date
    Public Property _DateTransaction() As Date
        Get
            Return m_DateTransaction
        End Get
        Set(ByVal Value As Date)
            m_DateTransaction = Value
        End Set
    End Property

    Private m_CodeOfSecurity As String
    Public Property _CodeOfSecurity() As String
        Get
            Return m_CodeOfSecurity
        End Get
        Set(ByVal Value As String)
            m_CodeOfSecurity = Value
        End Set
    End Property

    ''' <summary>
    ''' _NumberOfSecurities, _FaceValue, _CostOrBookValue, _ProceedsOfDisposition and
    ''' _NumberOfSecuritiesReceived are Decimal. A value such as 1234.56 is therefore held exactly
    ''' rather than as binary floating point. All five are loaded without a null check.
    ''' </summary>
    Private m_NumberOfSecurities As Decimal
    Public Property _NumberOfSecurities() As Decimal
        Get
            Return m_NumberOfSecurities
        End Get
        Set(ByVal Value As Decimal)
            m_NumberOfSecurities = Value
        End Set
    End Property

    Private m_DescriptionOfSecurities As String
    Public Property _DescriptionOfSecurities() As String
        Get
            Return m_DescriptionOfSecurities
        End Get
        Set(ByVal Value As String)
            m_DescriptionOfSecurities = Value
        End Set
    End Property

    Private m_IDNumber As String
    Public Property _IDNumber() As String
        Get
            Return m_IDNumber
        End Get
        Set(ByVal Value As String)
            m_IDNumber = Value
        End Set
    End Property

    Private m_FaceValue As Decimal
    Public Property _FaceValue() As Decimal
        Get
            Return m_FaceValue
        End Get
        Set(ByVal Value As Decimal)
            m_FaceValue = Value
        End Set
    End Property

    Private m_CostOrBookValue As Decimal
    Public Property _CostOrBookValue() As Decimal
        Get
            Return m_CostOrBookValue
        End Get
        Set(ByVal Value As Decimal)
            m_CostOrBookValue = Value
        End Set
    End Property

    Private m_ProceedsOfDisposition As Decimal
    Public Property _ProceedsOfDisposition() As Decimal
        Get
            Return m_ProceedsOfDisposition
        End Get
        Set(ByVal Value As Decimal)
            m_ProceedsOfDisposition = Value
        End Set
    End Property

    Private m_CodeOfSecurityReceived As String
    Public Property _CodeOfSecurityReceived() As String
        Get
            Return m_CodeOfSecurityReceived
        End Get
        Set(ByVal Value As String)
            m_CodeOfSecurityReceived = Value
        End Set
    End Property

    Private m_NumberOfSecuritiesReceived As Decimal
    Public Property _NumberOfSecuritiesReceived() As Decimal
        Get
            Return m_NumberOfSecuritiesReceived
        End Get
        Set(ByVal Value As Decimal)
            m_NumberOfSecuritiesReceived = Value
        End Set
    End Property

    Private m_DescriptionOfSecuritiesReceived As String
    Public Property _DescriptionOfSecuritiesReceived() As String
        Get
            Return m_DescriptionOfSecuritiesReceived
        End Get
        Set(ByVal Value As String)
            m_DescriptionOfSecuritiesReceived = Value
        End Set
    End Property

    ''' <summary>
    ''' The four serial fields and _SerialOriginalToPrint further down are Integers that the loader
    ''' reads unconditionally. A null in any of these columns stops the load with an exception.
    ''' </summary>
    Private m_Serial As Integer
    Public Property _Serial() As Integer
        Get
            Return m_Serial
        End Get
        Set(ByVal Value As Integer)
            m_Serial = Value
        End Set
    End Property

    Private m_SerialOriginal As Integer
    Public Property _SerialOriginal() As Integer
        Get
            Return m_SerialOriginal
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginal = Value
        End Set
    End Property

    Private m_SerialMM As Integer
    Public Property _SerialMM() As Integer
        Get
            Return m_SerialMM
        End Get
        Set(ByVal Value As Integer)
            m_SerialMM = Value
        End Set
    End Property

    Private m_SerialMMPrevious As Integer
    Public Property _SerialMMPrevious() As Integer
        Get
            Return m_SerialMMPrevious
        End Get
        Set(ByVal Value As Integer)
            m_SerialMMPrevious = Value
        End Set
    End Property

    Private m_TextAtTop As String
    Public Property _TextAtTop() As String
        Get
            Return m_TextAtTop
        End Get
        Set(ByVal Value As String)
            m_TextAtTop = Value
        End Set
    End Property

    Private m_ReportCode As String
    Public Property _ReportCode() As String
        Get
            Return m_ReportCode
        End Get
        Set(ByVal Value As String)
            m_ReportCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Because _IsSelected is loaded from its own column, setting it afterwards makes the field
    ''' differ from the snapshot entry recorded for "_IsSelected" at load time.
    ''' </summary>
    Private m_IsSelected As Boolean
    Public Property _IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

    Private m_Name1ToPrint As String
    Public Property _Name1ToPrint() As String
        Get
            Return m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name1ToPrint = Value
        End Set
    End Property


    Private m_Name2ToPrint As String
    Public Property _Name2ToPrint() As String
        Get
            Return m_Name2ToPrint
        End Get
        Set(ByVal Value As String)
            m_Name2ToPrint = Value
        End Set
    End Property


    Private m_SlipStatusText As String
    Public Property _SlipStatusText() As String
        Get
            Return m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            m_SlipStatusText = Value
        End Set
    End Property


    Private m_SerialOriginalToPrint As Integer
    Public Property _SerialOriginalToPrint() As Integer
        Get
            Return m_SerialOriginalToPrint
        End Get
        Set(ByVal Value As Integer)
            m_SerialOriginalToPrint = Value
        End Set
    End Property


    Private m_RecipientNumber As String
    Public Property _RecipientNumber() As String
        Get
            Return m_RecipientNumber
        End Get
        Set(ByVal Value As String)
            m_RecipientNumber = Value
        End Set
    End Property


    ''' <summary>
    ''' The four XBox and four XTxt text fields keep their previous value when their column is null.
    ''' The four XAmt Decimal fields below are read unconditionally instead.
    ''' </summary>
    Private m_XBox01 As String
    Public Property _XBox01() As String
        Get
            Return m_XBox01
        End Get
        Set(ByVal Value As String)
            m_XBox01 = Value
        End Set
    End Property

    Private m_XBox02 As String
    Public Property _XBox02() As String
        Get
            Return m_XBox02
        End Get
        Set(ByVal Value As String)
            m_XBox02 = Value
        End Set
    End Property

    Private m_XBox03 As String
    Public Property _XBox03() As String
        Get
            Return m_XBox03
        End Get
        Set(ByVal Value As String)
            m_XBox03 = Value
        End Set
    End Property

    Private m_XBox04 As String
    Public Property _XBox04() As String
        Get
            Return m_XBox04
        End Get
        Set(ByVal Value As String)
            m_XBox04 = Value
        End Set
    End Property

    ''' <summary>
    ''' XAmt01 to XAmt04 are Decimal and have no null branch in the loader. InitFields sets each to
    ''' 0.
    ''' </summary>
    Private m_XAmt01 As Decimal
    Public Property _XAmt01() As Decimal
        Get
            Return m_XAmt01
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt01 = Value
        End Set
    End Property

    Private m_XAmt02 As Decimal
    Public Property _XAmt02() As Decimal
        Get
            Return m_XAmt02
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt02 = Value
        End Set
    End Property

    Private m_XAmt03 As Decimal
    Public Property _XAmt03() As Decimal
        Get
            Return m_XAmt03
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt03 = Value
        End Set
    End Property

    Private m_XAmt04 As Decimal
    Public Property _XAmt04() As Decimal
        Get
            Return m_XAmt04
        End Get
        Set(ByVal Value As Decimal)
            m_XAmt04 = Value
        End Set
    End Property

    Private m_XTxt01 As String
    Public Property _XTxt01() As String
        Get
            Return m_XTxt01
        End Get
        Set(ByVal Value As String)
            m_XTxt01 = Value
        End Set
    End Property

    Private m_XTxt02 As String
    Public Property _XTxt02() As String
        Get
            Return m_XTxt02
        End Get
        Set(ByVal Value As String)
            m_XTxt02 = Value
        End Set
    End Property

    Private m_XTxt03 As String
    Public Property _XTxt03() As String
        Get
            Return m_XTxt03
        End Get
        Set(ByVal Value As String)
            m_XTxt03 = Value
        End Set
    End Property

    Private m_XTxt04 As String
    Public Property _XTxt04() As String
        Get
            Return m_XTxt04
        End Get
        Set(ByVal Value As String)
            m_XTxt04 = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sets every field to a blank default: "" for text, 0 for numbers, False for
    ''' flags and 1900-01-01 for the date. LoadFromDataReader2 leaves a field unchanged when its
    ''' column is null, so call this first. Otherwise a null column keeps the value from the
    ''' previously loaded row, and that stale value is also recorded as the original.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_R18_ID = 0
        m_SlipNum = 0
        m_SlipGuid = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_PdfFilename = ""
        m_EmailStatus = ""
        m_Overrides = ""
        m_IsActive = False
        m_SlipStatus = ""
        m_RecType = ""
        m_FirstName1 = ""
        m_LastName1 = ""
        m_Initial1 = ""
        m_FirstName2 = ""
        m_LastName2 = ""
        m_Initial2 = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Postal = ""
        m_Prov = ""
        m_Country = ""
        m_SIN = ""
        m_SIN2 = ""
        m_Name1 = ""
        m_Name2 = ""
        m_TaxYear = 0
        m_Currency = ""
        ' DateSerial gives midnight on 1 January 1900. The loader writes the same value for a null
        ' DateTransaction, so both paths produce an identical blank date.
        m_DateTransaction = DateSerial(1900, 1, 1)
        m_CodeOfSecurity = ""
        m_NumberOfSecurities = 0
        m_DescriptionOfSecurities = ""
        m_IDNumber = ""
        m_FaceValue = 0
        m_CostOrBookValue = 0
        m_ProceedsOfDisposition = 0
        m_CodeOfSecurityReceived = ""
        m_NumberOfSecuritiesReceived = 0
        m_DescriptionOfSecuritiesReceived = ""
        m_Serial = 0
        m_SerialOriginal = 0
        m_SerialMM = 0
        m_SerialMMPrevious = 0
        m_TextAtTop = ""
        m_ReportCode = ""
        m_IsSelected = False
        m_Name1ToPrint = ""
        m_Name2ToPrint = ""
        m_SlipStatusText = ""
        m_SerialOriginalToPrint = 0
        m_RecipientNumber = ""
        m_XBox01 = ""
        m_XBox02 = ""
        m_XBox03 = ""
        m_XBox04 = ""
        m_XAmt01 = 0
        m_XAmt02 = 0
        m_XAmt03 = 0
        m_XAmt04 = 0
        m_XTxt01 = ""
        m_XTxt02 = ""
        m_XTxt03 = ""
        m_XTxt04 = ""
    End Sub

    ''' <summary>
    ''' Copies the current row of dr into the fields and rebuilds origValues as a snapshot of what
    ''' was loaded. For each column the field is set first and the snapshot taken after, so the
    ''' snapshot holds the post-load value. For a null text column that is whatever the field
    ''' already held, usually "" from InitFields. Columns are looked up by name, so the query's
    ''' column order does not matter, but every column named here must be present. dr must already
    ''' be on a row, with Read having returned True. An exception part-way through leaves earlier
    ''' fields updated and origValues only partly filled.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Emptying the list first keeps a reused list from mixing in entries from a previous row.
        ' The caller's list object itself is kept, so any holder of that reference sees the new
        ' entries.
        origValues.Clear()

        '*******************************************************
        'This VB.NET code is used to load all the properties
        'which correspond to the fields from the database.
        'It is put into all the objects you create using this
        'template.  It makes sure you keep track of original
        'values so that "Write If Changed" functionality works.
        '******************************************************

        Dim ai As CommonSpace.ArrayInfoElement

        ' Text columns follow this pattern. Only a non-null value overwrites the field, and the
        ' snapshot is added either way, so origValues gets one entry per field even when the
        ' column is null. Example: after InitFields, a null CompanyNumber leaves "" in the field
        ' and records "" under "CompanyNumber".
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
        ' Each element pairs the value with the property name. Value-type fields are boxed, which
        ' copies them, and strings are immutable, so changing a property later does not alter the
        ' recorded original.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        ' Under Option Strict Off the column value is converted to Integer at run time. A value
        ' outside the Integer range raises OverflowException instead of being truncated.
        If Not IsDBNull(dr("R18_ID")) Then m_R18_ID = dr("R18_ID")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_R18_ID, "R18_ID"))

        ' Numeric and Boolean columns such as this one have no null check. Converting DBNull to
        ' Integer throws InvalidCastException, so the load fails here rather than silently keeping
        ' an old value.
        m_SlipNum = dr("SlipNum")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))

        If Not IsDBNull(dr("SlipGuid")) Then m_SlipGuid = dr("SlipGuid")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))

        If Not IsDBNull(dr("EmailAddress")) Then m_EmailAddress = dr("EmailAddress")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))

        ' This Boolean column is read the same way as SlipNum, so a null fails with
        ' InvalidCastException. A non-null bit value arrives as a boxed Boolean.
        m_OkToEmailSlip = dr("OkToEmailSlip")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))

        If Not IsDBNull(dr("PdfFilename")) Then m_PdfFilename = dr("PdfFilename")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))

        If Not IsDBNull(dr("EmailStatus")) Then m_EmailStatus = dr("EmailStatus")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))

        If Not IsDBNull(dr("Overrides")) Then m_Overrides = dr("Overrides")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))

        m_IsActive = dr("IsActive")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))

        If Not IsDBNull(dr("SlipStatus")) Then m_SlipStatus = dr("SlipStatus")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))

        If Not IsDBNull(dr("RecType")) Then m_RecType = dr("RecType")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))

        If Not IsDBNull(dr("FirstName1")) Then m_FirstName1 = dr("FirstName1")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName1, "_FirstName1"))

        If Not IsDBNull(dr("LastName1")) Then m_LastName1 = dr("LastName1")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName1, "_LastName1"))

        If Not IsDBNull(dr("Initial1")) Then m_Initial1 = dr("Initial1")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial1, "_Initial1"))

        If Not IsDBNull(dr("FirstName2")) Then m_FirstName2 = dr("FirstName2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FirstName2, "_FirstName2"))

        If Not IsDBNull(dr("LastName2")) Then m_LastName2 = dr("LastName2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_LastName2, "_LastName2"))

        If Not IsDBNull(dr("Initial2")) Then m_Initial2 = dr("Initial2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Initial2, "_Initial2"))

        If Not IsDBNull(dr("Address1")) Then m_Address1 = dr("Address1")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))

        If Not IsDBNull(dr("Address2")) Then m_Address2 = dr("Address2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))

        If Not IsDBNull(dr("City")) Then m_City = dr("City")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_City, "_City"))

        If Not IsDBNull(dr("Postal")) Then m_Postal = dr("Postal")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))

        If Not IsDBNull(dr("Prov")) Then m_Prov = dr("Prov")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))

        If Not IsDBNull(dr("Country")) Then m_Country = dr("Country")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Country, "_Country"))

        If Not IsDBNull(dr("SIN")) Then m_SIN = dr("SIN")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))

        If Not IsDBNull(dr("SIN2")) Then m_SIN2 = dr("SIN2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SIN2, "_SIN2"))

        If Not IsDBNull(dr("Name1")) Then m_Name1 = dr("Name1")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1, "_Name1"))

        If Not IsDBNull(dr("Name2")) Then m_Name2 = dr("Name2")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2, "_Name2"))

        ' TaxYear is unchecked. A null year stops the load here, after the earlier fields and
        ' their snapshots have already been written.
        m_TaxYear = dr("TaxYear")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxYear, "_TaxYear"))

        If Not IsDBNull(dr("Currency")) Then m_Currency = dr("Currency")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Currency, "_Currency"))

        ' This is the only column with an explicit Else. A null writes 1900-01-01 rather than
        ' keeping the field's prior value, so DateTransaction never carries a date from an earlier
        ' row even if InitFields was skipped. Example: a null column gives 1900-01-01, and that
        ' date is what gets recorded as the original.
        If IsDBNull(dr("DateTransaction")) Then m_DateTransaction = DateSerial(1900, 1, 1) Else m_DateTransaction = dr("DateTransaction")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DateTransaction, "_DateTransaction"))

        If Not IsDBNull(dr("CodeOfSecurity")) Then m_CodeOfSecurity = dr("CodeOfSecurity")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CodeOfSecurity, "_CodeOfSecurity"))

        ' Decimal columns are assigned directly. A stored value such as 10.25 arrives as a boxed
        ' Decimal and is unboxed without loss of precision.
        m_NumberOfSecurities = dr("NumberOfSecurities")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NumberOfSecurities, "_NumberOfSecurities"))

        If Not IsDBNull(dr("DescriptionOfSecurities")) Then m_DescriptionOfSecurities = dr("DescriptionOfSecurities")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DescriptionOfSecurities, "_DescriptionOfSecurities"))

        If Not IsDBNull(dr("IDNumber")) Then m_IDNumber = dr("IDNumber")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IDNumber, "_IDNumber"))

        m_FaceValue = dr("FaceValue")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_FaceValue, "_FaceValue"))

        m_CostOrBookValue = dr("CostOrBookValue")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CostOrBookValue, "_CostOrBookValue"))

        m_ProceedsOfDisposition = dr("ProceedsOfDisposition")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ProceedsOfDisposition, "_ProceedsOfDisposition"))

        If Not IsDBNull(dr("CodeOfSecurityReceived")) Then m_CodeOfSecurityReceived = dr("CodeOfSecurityReceived")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CodeOfSecurityReceived, "_CodeOfSecurityReceived"))

        m_NumberOfSecuritiesReceived = dr("NumberOfSecuritiesReceived")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NumberOfSecuritiesReceived, "_NumberOfSecuritiesReceived"))

        If Not IsDBNull(dr("DescriptionOfSecuritiesReceived")) Then m_DescriptionOfSecuritiesReceived = dr("DescriptionOfSecuritiesReceived")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DescriptionOfSecuritiesReceived, "_DescriptionOfSecuritiesReceived"))

        ' Serial, SerialOriginal, SerialMM and SerialMMPrevious are read unconditionally in this
        ' order. Each snapshot is added right after its own assignment, which keeps origValues in
        ' field order.
        m_Serial = dr("Serial")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Serial, "_Serial"))

        m_SerialOriginal = dr("SerialOriginal")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialOriginal, "_SerialOriginal"))

        m_SerialMM = dr("SerialMM")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialMM, "_SerialMM"))

        m_SerialMMPrevious = dr("SerialMMPrevious")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialMMPrevious, "_SerialMMPrevious"))

        If Not IsDBNull(dr("TextAtTop")) Then m_TextAtTop = dr("TextAtTop")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))

        If Not IsDBNull(dr("ReportCode")) Then m_ReportCode = dr("ReportCode")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ReportCode, "_ReportCode"))

        ' Read without a null check, like the other Boolean columns, so IsSelected must be
        ' non-null in the row.
        m_IsSelected = dr("IsSelected")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))

        If Not IsDBNull(dr("Name1ToPrint")) Then m_Name1ToPrint = dr("Name1ToPrint")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))

        If Not IsDBNull(dr("Name2ToPrint")) Then m_Name2ToPrint = dr("Name2ToPrint")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Name2ToPrint, "_Name2ToPrint"))

        If Not IsDBNull(dr("SlipStatusText")) Then m_SlipStatusText = dr("SlipStatusText")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))

        ' This Integer is unchecked, unlike the Name1ToPrint, Name2ToPrint and SlipStatusText text
        ' columns read just before it.
        m_SerialOriginalToPrint = dr("SerialOriginalToPrint")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SerialOriginalToPrint, "_SerialOriginalToPrint"))

        If Not IsDBNull(dr("RecipientNumber")) Then m_RecipientNumber = dr("RecipientNumber")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_RecipientNumber, "_RecipientNumber"))

        If Not IsDBNull(dr("XBox01")) Then m_XBox01 = dr("XBox01")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox01, "_XBox01"))

        If Not IsDBNull(dr("XBox02")) Then m_XBox02 = dr("XBox02")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox02, "_XBox02"))

        If Not IsDBNull(dr("XBox03")) Then m_XBox03 = dr("XBox03")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox03, "_XBox03"))

        If Not IsDBNull(dr("XBox04")) Then m_XBox04 = dr("XBox04")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XBox04, "_XBox04"))

        ' The XAmt columns are Decimal and unchecked, unlike the XBox and XTxt text columns on
        ' either side. A null here fails the load with InitFields' 0 still in the field.
        m_XAmt01 = dr("XAmt01")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt01, "_XAmt01"))

        m_XAmt02 = dr("XAmt02")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt02, "_XAmt02"))

        m_XAmt03 = dr("XAmt03")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt03, "_XAmt03"))

        m_XAmt04 = dr("XAmt04")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XAmt04, "_XAmt04"))

        If Not IsDBNull(dr("XTxt01")) Then m_XTxt01 = dr("XTxt01")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt01, "_XTxt01"))

        If Not IsDBNull(dr("XTxt02")) Then m_XTxt02 = dr("XTxt02")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt02, "_XTxt02"))

        If Not IsDBNull(dr("XTxt03")) Then m_XTxt03 = dr("XTxt03")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt03, "_XTxt03"))

        ' This is the last snapshot added. Because the list was cleared at the start, origValues
        ' now holds exactly one entry for every field, ending with "_XTxt04".
        If Not IsDBNull(dr("XTxt04")) Then m_XTxt04 = dr("XTxt04")
        origValues.Add(New CommonSpace.ArrayInfoElement(m_XTxt04, "_XTxt04"))

    End Sub

End Class
