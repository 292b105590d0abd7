' Holds the values of one slip record in private fields, each exposed through a plain read/write
' property, in a class that inherits Crud. InitFields puts every field back to an empty string,
' zero or False. LoadFromDataReader2 copies the current row of a data reader into the fields and
' fills a caller-supplied list with one labelled entry per field. Null columns are skipped and
' leave their field unchanged, so call InitFields before a load when null columns should read as
' blank. With Option Strict Off, the Object values returned by the reader indexer can be assigned
' straight to String, Integer, Decimal and Boolean fields, with conversion at run time.
Option Strict Off
Option Explicit On
Imports DT
Public Class T4ANR_Slip_Fields
	Inherits Crud

    ''' <summary>
    ''' First of 41 backing fields. Each field has one property, one reset in InitFields and one
    ''' read-and-record step in LoadFromDataReader2, so a new field needs all three, and its
    ''' origValues entry goes at the matching position.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Loaded only when the column is not null, so a null T4ANR_ID leaves whatever value was here
    ''' before, which is 0 after InitFields.
    ''' </summary>
    Private m_T4ANR_ID As Integer
    ''' <summary>
    ''' Read without a null check in LoadFromDataReader2, so the row must always carry a value for
    ''' this column.
    ''' </summary>
    Private m_SlipNum As Integer
    Private m_Overrides As String
    Private m_FirstName As String
    Private m_LastName As String
    Private m_Initial As String
    Private m_IsActive As Boolean
    Private m_SlipStatus As String
    Private m_Name As String
    Private m_Address1 As String
    Private m_Address2 As String
    Private m_City As String
    Private m_Prov As String
    Private m_Postal As String
    Private m_Country As String
    Private m_Year As Integer
    ''' <summary>
    ''' Income, Travel and Tax are Decimal, so amounts stay exact in base ten: 0.1 + 0.2 gives
    ''' exactly 0.3, with no binary rounding drift.
    ''' </summary>
    Private m_Income As Decimal
    Private m_Travel As Decimal
    Private m_Tax As Decimal
    Private m_Reduction As String
    Private m_CityProv As String
    Private m_ServicesCity As String
    Private m_ServicesProv As String
    ''' <summary>
    ''' Integer read without a null check, like SlipNum, Year, IsActive, Income, Travel, Tax,
    ''' OkToEmailSlip and IsSelected.
    ''' </summary>
    Private m_DaysInCanada As Integer
    Private m_ForeignSIN As String
    Private m_SIN As String
    Private m_ProfName As String
    Private m_IndustryClassCode As String
    Private m_CountryRes As String
    Private m_RecType As String
    Private m_BN As String
    Private m_Name1ToPrint As String
    Private m_SlipStatusText As String
    Private m_TextAtTop As String
    Private m_SlipGuid As String
    Private m_PdfFilename As String
    Private m_EmailAddress As String
    ''' <summary>
    ''' Boolean read directly from the reader, so the column must hold a value that converts to True
    ''' or False.
    ''' </summary>
    Private m_OkToEmailSlip As Boolean
    Private m_EmailStatus As String
    ''' <summary>
    ''' Last field; its entry is the final one appended to origValues.
    ''' </summary>
    Private m_IsSelected As Boolean

    ''' <summary>
    ''' CompanyNumber and T4ANR_ID are the only properties without a leading underscore, and
    ''' LoadFromDataReader2 labels their entries the same way, as "CompanyNumber" and "T4ANR_ID".
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return Me.m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            Me.m_CompanyNumber = Value
        End Set
    End Property
    Public Property T4ANR_ID() As Integer
        Get
            Return Me.m_T4ANR_ID
        End Get
        Set(ByVal Value As Integer)
            Me.m_T4ANR_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' The remaining properties carry a leading underscore, and the label given to each origValues
    ''' entry is the same text, for example "_SlipNum". A property rename should also change its
    ''' label string so the two keep matching.
    ''' </summary>
    Public Property _SlipNum() As Integer
        Get
            Return Me.m_SlipNum
        End Get
        Set(ByVal Value As Integer)
            Me.m_SlipNum = Value
        End Set
    End Property
    Public Property _Overrides() As String
        Get
            Return Me.m_Overrides
        End Get
        Set(ByVal Value As String)
            Me.m_Overrides = Value
        End Set
    End Property
    Public Property _FirstName() As String
        Get
            Return Me.m_FirstName
        End Get
        Set(ByVal Value As String)
            Me.m_FirstName = Value
        End Set
    End Property
    Public Property _LastName() As String
        Get
            Return Me.m_LastName
        End Get
        Set(ByVal Value As String)
            Me.m_LastName = Value
        End Set
    End Property
    Public Property _Initial() As String
        Get
            Return Me.m_Initial
        End Get
        Set(ByVal Value As String)
            Me.m_Initial = Value
        End Set
    End Property
    Public Property _IsActive() As Boolean
        Get
            Return Me.m_IsActive
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsActive = Value
        End Set
    End Property
    Public Property _SlipStatus() As String
        Get
            Return Me.m_SlipStatus
        End Get
        Set(ByVal Value As String)
            Me.m_SlipStatus = Value
        End Set
    End Property
    Public Property _Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            Me.m_Name = Value
        End Set
    End Property
    Public Property _Address1() As String
        Get
            Return Me.m_Address1
        End Get
        Set(ByVal Value As String)
            Me.m_Address1 = Value
        End Set
    End Property
    Public Property _Address2() As String
        Get
            Return Me.m_Address2
        End Get
        Set(ByVal Value As String)
            Me.m_Address2 = Value
        End Set
    End Property
    Public Property _City() As String
        Get
            Return Me.m_City
        End Get
        Set(ByVal Value As String)
            Me.m_City = Value
        End Set
    End Property
    Public Property _Prov() As String
        Get
            Return Me.m_Prov
        End Get
        Set(ByVal Value As String)
            Me.m_Prov = Value
        End Set
    End Property
    Public Property _Postal() As String
        Get
            Return Me.m_Postal
        End Get
        Set(ByVal Value As String)
            Me.m_Postal = Value
        End Set
    End Property
    Public Property _Country() As String
        Get
            Return Me.m_Country
        End Get
        Set(ByVal Value As String)
            Me.m_Country = Value
        End Set
    End Property
    Public Property _Year() As Integer
        Get
            Return Me.m_Year
        End Get
        Set(ByVal Value As Integer)
            Me.m_Year = Value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the given Decimal; no rounding or range check is applied here or in the loader.
    ''' </summary>
    Public Property _Income() As Decimal
        Get
            Return Me.m_Income
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Income = Value
        End Set
    End Property
    Public Property _Travel() As Decimal
        Get
            Return Me.m_Travel
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Travel = Value
        End Set
    End Property
    Public Property _Tax() As Decimal
        Get
            Return Me.m_Tax
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Tax = Value
        End Set
    End Property
    Public Property _Reduction() As String
        Get
            Return Me.m_Reduction
        End Get
        Set(ByVal Value As String)
            Me.m_Reduction = Value
        End Set
    End Property
    Public Property _CityProv() As String
        Get
            Return Me.m_CityProv
        End Get
        Set(ByVal Value As String)
            Me.m_CityProv = Value
        End Set
    End Property
    Public Property _ServicesCity() As String
        Get
            Return Me.m_ServicesCity
        End Get
        Set(ByVal Value As String)
            Me.m_ServicesCity = Value
        End Set
    End Property
    Public Property _ServicesProv() As String
        Get
            Return Me.m_ServicesProv
        End Get
        Set(ByVal Value As String)
            Me.m_ServicesProv = Value
        End Set
    End Property
    Public Property _DaysInCanada() As Integer
        Get
            Return Me.m_DaysInCanada
        End Get
        Set(ByVal Value As Integer)
            Me.m_DaysInCanada = Value
        End Set
    End Property
    Public Property _ForeignSIN() As String
        Get
            Return Me.m_ForeignSIN
        End Get
        Set(ByVal Value As String)
            Me.m_ForeignSIN = Value
        End Set
    End Property
    Public Property _SIN() As String
        Get
            Return Me.m_SIN
        End Get
        Set(ByVal Value As String)
            Me.m_SIN = Value
        End Set
    End Property
    Public Property _ProfName() As String
        Get
            Return Me.m_ProfName
        End Get
        Set(ByVal Value As String)
            Me.m_ProfName = Value
        End Set
    End Property
    Public Property _IndustryClassCode() As String
        Get
            Return Me.m_IndustryClassCode
        End Get
        Set(ByVal Value As String)
            Me.m_IndustryClassCode = Value
        End Set
    End Property
    Public Property _CountryRes() As String
        Get
            Return Me.m_CountryRes
        End Get
        Set(ByVal Value As String)
            Me.m_CountryRes = Value
        End Set
    End Property
    Public Property _RecType() As String
        Get
            Return Me.m_RecType
        End Get
        Set(ByVal Value As String)
            Me.m_RecType = Value
        End Set
    End Property
    Public Property _BN() As String
        Get
            Return Me.m_BN
        End Get
        Set(ByVal Value As String)
            Me.m_BN = Value
        End Set
    End Property
    Public Property _Name1ToPrint() As String
        Get
            Return Me.m_Name1ToPrint
        End Get
        Set(ByVal Value As String)
            Me.m_Name1ToPrint = Value
        End Set
    End Property
    Public Property _SlipStatusText() As String
        Get
            Return Me.m_SlipStatusText
        End Get
        Set(ByVal Value As String)
            Me.m_SlipStatusText = Value
        End Set
    End Property
    Public Property _TextAtTop() As String
        Get
            Return Me.m_TextAtTop
        End Get
        Set(ByVal Value As String)
            Me.m_TextAtTop = Value
        End Set
    End Property
    Public Property _SlipGuid() As String
        Get
            Return Me.m_SlipGuid
        End Get
        Set(ByVal Value As String)
            Me.m_SlipGuid = Value
        End Set
    End Property
    Public Property _PdfFilename() As String
        Get
            Return Me.m_PdfFilename
        End Get
        Set(ByVal Value As String)
            Me.m_PdfFilename = Value
        End Set
    End Property
    Public Property _EmailAddress() As String
        Get
            Return Me.m_EmailAddress
        End Get
        Set(ByVal Value As String)
            Me.m_EmailAddress = Value
        End Set
    End Property
    ''' <summary>
    ''' A plain flag with no link in this class to _EmailAddress: setting it does not check that an
    ''' address is present.
    ''' </summary>
    Public Property _OkToEmailSlip() As Boolean
        Get
            Return Me.m_OkToEmailSlip
        End Get
        Set(ByVal Value As Boolean)
            Me.m_OkToEmailSlip = Value
        End Set
    End Property
    Public Property _EmailStatus() As String
        Get
            Return Me.m_EmailStatus
        End Get
        Set(ByVal Value As String)
            Me.m_EmailStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored and loaded like every other field, so a selection made in memory is replaced by the
    ''' IsSelected column on the next load.
    ''' </summary>
    Public Property _IsSelected() As Boolean
        Get
            Return Me.m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsSelected = Value
        End Set
    End Property

    '******************************************************************
    '* InitFields
    '******************************************************************
    Friend Sub InitFields()
        ' Strings are reset to the empty string rather than Nothing, numbers to 0 and flags to
        ' False. Callers can then use any string property without a null check and get a blank
        ' slip.
        m_CompanyNumber = ""
        m_T4ANR_ID = 0
        m_SlipNum = 0
        ' These resets matter for loading: a nullable column that is NULL is never assigned, so
        ' after InitFields it reads as "". Without InitFields it keeps the previous row's text.
        m_Overrides = ""
        m_FirstName = ""
        m_LastName = ""
        m_Initial = ""
        ' Fields the loader reads without a null check, such as this one, are overwritten on every
        ' load anyway. Resetting them matters only for objects filled through the properties.
        m_IsActive = False
        m_SlipStatus = ""
        m_Name = ""
        m_Address1 = ""
        m_Address2 = ""
        m_City = ""
        m_Prov = ""
        m_Postal = ""
        m_Country = ""
        ' A year of 0 is the marker for not yet set; no other value is reserved here.
        m_Year = 0
        ' The literal 0 widens to Decimal 0, so Income, Travel and Tax start at exactly zero.
        m_Income = 0
        m_Travel = 0
        m_Tax = 0
        m_Reduction = ""
        m_CityProv = ""
        m_ServicesCity = ""
        m_ServicesProv = ""
        m_DaysInCanada = 0
        m_ForeignSIN = ""
        m_SIN = ""
        m_ProfName = ""
        m_IndustryClassCode = ""
        m_CountryRes = ""
        m_RecType = ""
        m_BN = ""
        m_Name1ToPrint = ""
        m_SlipStatusText = ""
        m_TextAtTop = ""
        m_SlipGuid = ""
        m_PdfFilename = ""
        m_EmailAddress = ""
        m_OkToEmailSlip = False
        m_EmailStatus = ""
        ' Completes the reset of all 41 fields.
        m_IsSelected = False
    End Sub

    '******************************************************************
    '* LoadFromDataReader
    '******************************************************************
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As System.Collections.ArrayList)
        ' The list is cleared first so it holds only this row's entries, 41 in field order, and
        ' the caller's own ArrayList is changed in place. The reader must already be positioned on
        ' a row, that is Read returned True. A column name missing from the reader makes the
        ' indexer throw before any later field is read.
        origValues.Clear()
        ' The guarded pattern: when the column is DBNull the assignment is skipped and the field
        ' keeps its current value.
        If (Not IsDBNull(dr("CompanyNumber"))) Then
            m_CompanyNumber = dr("CompanyNumber")
        End If
        ' The entry is added after the assignment, so it records the field as it now stands, not
        ' the raw column. For example, with CompanyNumber NULL after InitFields, the entry holds
        ' "" labelled "CompanyNumber", never DBNull.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        If (Not IsDBNull(dr("T4ANR_ID"))) Then
            ' The reader returns Object, and Option Strict Off turns it into Integer at run time.
            ' A value that cannot convert, such as non-numeric text, throws here.
            m_T4ANR_ID = dr("T4ANR_ID")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_T4ANR_ID, "T4ANR_ID"))
        ' No DBNull check: a NULL SlipNum cannot convert to Integer and throws, so the load stops
        ' partway with some fields already overwritten.
        m_SlipNum = dr("SlipNum")
        ' From here on the labels carry the leading underscore, matching the property names.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipNum, "_SlipNum"))
        If (Not IsDBNull(dr("Overrides"))) Then
            m_Overrides = dr("Overrides")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Overrides, "_Overrides"))
        If (Not IsDBNull(dr("FirstName"))) Then
            m_FirstName = dr("FirstName")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_FirstName, "_FirstName"))
        If (Not IsDBNull(dr("LastName"))) Then
            m_LastName = dr("LastName")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LastName, "_LastName"))
        If (Not IsDBNull(dr("Initial"))) Then
            m_Initial = dr("Initial")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Initial, "_Initial"))
        ' Boolean read with no null check. Any value that converts to Boolean is accepted, for
        ' example a numeric 1 becomes True.
        m_IsActive = dr("IsActive")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsActive, "_IsActive"))
        If (Not IsDBNull(dr("SlipStatus"))) Then
            m_SlipStatus = dr("SlipStatus")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatus, "_SlipStatus"))
        If (Not IsDBNull(dr("Name"))) Then
            m_Name = dr("Name")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name, "_Name"))
        If (Not IsDBNull(dr("Address1"))) Then
            m_Address1 = dr("Address1")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address1, "_Address1"))
        If (Not IsDBNull(dr("Address2"))) Then
            m_Address2 = dr("Address2")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Address2, "_Address2"))
        If (Not IsDBNull(dr("City"))) Then
            m_City = dr("City")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_City, "_City"))
        If (Not IsDBNull(dr("Prov"))) Then
            m_Prov = dr("Prov")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Prov, "_Prov"))
        If (Not IsDBNull(dr("Postal"))) Then
            m_Postal = dr("Postal")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Postal, "_Postal"))
        If (Not IsDBNull(dr("Country"))) Then
            m_Country = dr("Country")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Country, "_Country"))
        ' Year, Income, Travel and Tax are all read without null checks, so each must hold a value
        ' in every row.
        m_Year = dr("Year")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))
        ' The Object-to-Decimal conversion keeps the column's decimal digits, so a stored 1234.56
        ' arrives as exactly 1234.56.
        m_Income = dr("Income")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Income, "_Income"))
        m_Travel = dr("Travel")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Travel, "_Travel"))
        m_Tax = dr("Tax")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Tax, "_Tax"))
        If (Not IsDBNull(dr("Reduction"))) Then
            m_Reduction = dr("Reduction")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Reduction, "_Reduction"))
        If (Not IsDBNull(dr("CityProv"))) Then
            m_CityProv = dr("CityProv")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CityProv, "_CityProv"))
        If (Not IsDBNull(dr("ServicesCity"))) Then
            m_ServicesCity = dr("ServicesCity")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ServicesCity, "_ServicesCity"))
        If (Not IsDBNull(dr("ServicesProv"))) Then
            m_ServicesProv = dr("ServicesProv")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ServicesProv, "_ServicesProv"))
        ' Another unguarded Integer. A NULL count of days throws instead of defaulting to 0.
        m_DaysInCanada = dr("DaysInCanada")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_DaysInCanada, "_DaysInCanada"))
        If (Not IsDBNull(dr("ForeignSIN"))) Then
            m_ForeignSIN = dr("ForeignSIN")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ForeignSIN, "_ForeignSIN"))
        ' Text columns such as SIN and ForeignSIN are copied as given, with no trimming or format
        ' check.
        If (Not IsDBNull(dr("SIN"))) Then
            m_SIN = dr("SIN")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SIN, "_SIN"))
        If (Not IsDBNull(dr("ProfName"))) Then
            m_ProfName = dr("ProfName")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ProfName, "_ProfName"))
        If (Not IsDBNull(dr("IndustryClassCode"))) Then
            m_IndustryClassCode = dr("IndustryClassCode")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IndustryClassCode, "_IndustryClassCode"))
        If (Not IsDBNull(dr("CountryRes"))) Then
            m_CountryRes = dr("CountryRes")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CountryRes, "_CountryRes"))
        If (Not IsDBNull(dr("RecType"))) Then
            m_RecType = dr("RecType")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_RecType, "_RecType"))
        If (Not IsDBNull(dr("BN"))) Then
            m_BN = dr("BN")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_BN, "_BN"))
        If (Not IsDBNull(dr("Name1ToPrint"))) Then
            m_Name1ToPrint = dr("Name1ToPrint")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Name1ToPrint, "_Name1ToPrint"))
        If (Not IsDBNull(dr("SlipStatusText"))) Then
            m_SlipStatusText = dr("SlipStatusText")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipStatusText, "_SlipStatusText"))
        If (Not IsDBNull(dr("TextAtTop"))) Then
            m_TextAtTop = dr("TextAtTop")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TextAtTop, "_TextAtTop"))
        ' Stored as a String like the other text columns, through the same run-time conversion
        ' from the reader's Object value.
        If (Not IsDBNull(dr("SlipGuid"))) Then
            m_SlipGuid = dr("SlipGuid")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_SlipGuid, "_SlipGuid"))
        If (Not IsDBNull(dr("PdfFilename"))) Then
            m_PdfFilename = dr("PdfFilename")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PdfFilename, "_PdfFilename"))
        If (Not IsDBNull(dr("EmailAddress"))) Then
            m_EmailAddress = dr("EmailAddress")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailAddress, "_EmailAddress"))
        ' Unguarded Boolean. The row must supply a value for OkToEmailSlip.
        m_OkToEmailSlip = dr("OkToEmailSlip")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OkToEmailSlip, "_OkToEmailSlip"))
        If (Not IsDBNull(dr("EmailStatus"))) Then
            m_EmailStatus = dr("EmailStatus")
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_EmailStatus, "_EmailStatus"))
        ' IsSelected is also taken from the row, so any selection made earlier on this object is
        ' replaced.
        m_IsSelected = dr("IsSelected")
        ' Last entry: the list now holds 41 elements whose positions follow the order of these
        ' statements. Reordering the steps changes which field sits at each index.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_IsSelected, "_IsSelected"))
    End Sub

End Class
