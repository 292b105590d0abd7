''' <summary>
''' Holds one summary record as typed fields behind public properties and fills them from a database
''' row. InitFields puts every field except the ID back to a fixed default: empty strings, False,
''' zero, or 1 January 1900 for dates. LoadFromDataReader2 copies the reader's current row into the
''' fields and fills a caller-supplied ArrayList with one name/value entry per field, in field
''' order. Most columns are skipped when they hold DBNull, so those fields keep their old values;
''' calling InitFields before loading makes them start from the defaults instead of from a previous
''' row.
''' </summary>
Public Class Template_Summary_Fields
    Inherits Crud
    ''' <summary>
    ''' InitFields never resets this ID, so it keeps its value through a reset, and the loader only
    ''' overwrites it when the column is not DBNull.
    ''' </summary>
    Private m_TemplateSum_ID As Integer
    Public Property TemplateSum_ID() As Integer
        Get
            Return m_TemplateSum_ID
        End Get
        Set(ByVal Value As Integer)
            m_TemplateSum_ID = Value
        End Set
    End Property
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
    ''' The loader reads NeedTotals with no DBNull check, so the row must hold a value here or the
    ''' Boolean conversion throws.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property
    Private m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal Value As String)
            m_OverRides = Value
        End Set
    End Property
    ''' <summary>
    ''' DateSerial(1900, 1, 1) is used both by InitFields and by the loader for a DBNull column, so
    ''' a reset date and a missing database date end up the same value.
    ''' </summary>
    Private m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal Value As Date)
            m_CertDate = Value
        End Set
    End Property
    Private m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal Value As String)
            m_ContactFirst = Value
        End Set
    End Property
    Private m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal Value As String)
            m_ContactLast = Value
        End Set
    End Property
    Private m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneAreaCode = Value
        End Set
    End Property
    Private m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal Value As String)
            m_ContactPhone = Value
        End Set
    End Property
    Private m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal Value As String)
            m_ContactPhoneExt = Value
        End Set
    End Property
    Private m_CertPosn As String
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal Value As String)
            m_CertPosn = Value
        End Set
    End Property
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property
    Private m_TradeName As String
    Public Property _TradeName() As String
        Get
            Return m_TradeName
        End Get
        Set(ByVal Value As String)
            m_TradeName = Value
        End Set
    End Property
    Private m_PeriodEndDate As Date
    Public Property _PeriodEndDate() As Date
        Get
            Return m_PeriodEndDate
        End Get
        Set(ByVal Value As Date)
            m_PeriodEndDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Slips, Payments and Year are read with no DBNull check, so the row must supply them; after
    ''' InitFields each is 0.
    ''' </summary>
    Private m_Slips As Integer
    Public Property _Slips() As Integer
        Get
            Return m_Slips
        End Get
        Set(ByVal Value As Integer)
            m_Slips = Value
        End Set
    End Property
    Private m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property
    ''' <summary>
    ''' English and French are two separate flags with no rule tying them, so both, one or neither
    ''' may be True.
    ''' </summary>
    Private m_LanguageEnglish As Boolean
    Public Property _LanguageEnglish() As Boolean
        Get
            Return m_LanguageEnglish
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageEnglish = Value
        End Set
    End Property
    Private m_LanguageFrench As Boolean
    Public Property _LanguageFrench() As Boolean
        Get
            Return m_LanguageFrench
        End Get
        Set(ByVal Value As Boolean)
            m_LanguageFrench = Value
        End Set
    End Property
    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal Value As String)
            m_ContactNameToPrint = Value
        End Set
    End Property
    Private m_CertName As String
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal Value As String)
            m_CertName = Value
        End Set
    End Property
    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property
    ''' <summary>
    ''' Resets the fields to the same defaults the loader uses for null dates, but leaves strings at
    ''' "" where the loader would leave an old value, which is why calling this before loading
    ''' matters.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_OverRides = ""
        m_CertDate = DateSerial(1900, 1, 1)
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhone = ""
        m_ContactPhoneExt = ""
        m_CertPosn = ""
        m_InitRecordMethod = ""
        m_TradeName = ""
        m_PeriodEndDate = DateSerial(1900, 1, 1)
        m_Slips = 0
        m_Payments = 0
        m_LanguageEnglish = False
        m_LanguageFrench = False
        m_ContactNameToPrint = ""
        m_CertName = ""
        m_Year = 0
    End Sub
    ''' <summary>
    ''' Reads the reader's current row, so the caller must already have positioned it with Read. It
    ''' does not use the reader's column order; each value is looked up by column name, and a
    ''' missing column name throws.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        ' Clearing first means the list describes only this row: 21 entries, one per field, rather
        ' than growing with every load.
        origValues.Clear()
        ' When the ID column is DBNull the previous ID is kept, and that kept value is what gets
        ' recorded in the next entry.
        If Not IsDBNull(dr("TemplateSum_ID")) Then m_TemplateSum_ID = CType(dr("TemplateSum_ID"), Integer)
        ' Each entry stores the field's value just after loading, paired with the property name
        ' (for example "TemplateSum_ID" or "_NeedTotals") rather than the column name.
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TemplateSum_ID, "TemplateSum_ID"))
        ' String columns that hold DBNull leave the field unchanged: after InitFields it stays "",
        ' but without a reset it keeps the previous row's text, and that text is what gets
        ' recorded.
        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = CType(dr("CompanyNumber"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))
        ' This has no IsDBNull guard, unlike the string columns around it.
        m_NeedTotals = CType(dr("NeedTotals"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))
        If Not IsDBNull(dr("OverRides")) Then m_OverRides = CType(dr("OverRides"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides"))
        ' Dates use an explicit If/Else so a DBNull always becomes 1900-01-01 instead of keeping
        ' an older date. For example, a row with no CertDate records 1900-01-01 even if the
        ' previous row had a real date.
        If IsDBNull(dr("CertDate")) Then
            m_CertDate = DateSerial(1900, 1, 1)
        Else
            m_CertDate = CType(dr("CertDate"), Date)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CertDate, "_CertDate"))
        If Not IsDBNull(dr("ContactFirst")) Then m_ContactFirst = CType(dr("ContactFirst"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactFirst, "_ContactFirst"))
        If Not IsDBNull(dr("ContactLast")) Then m_ContactLast = CType(dr("ContactLast"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactLast, "_ContactLast"))
        If Not IsDBNull(dr("ContactPhoneAreaCode")) Then m_ContactPhoneAreaCode = CType(dr("ContactPhoneAreaCode"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactPhoneAreaCode, "_ContactPhoneAreaCode"))
        If Not IsDBNull(dr("ContactPhone")) Then m_ContactPhone = CType(dr("ContactPhone"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactPhone, "_ContactPhone"))
        If Not IsDBNull(dr("ContactPhoneExt")) Then m_ContactPhoneExt = CType(dr("ContactPhoneExt"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactPhoneExt, "_ContactPhoneExt"))
        If Not IsDBNull(dr("CertPosn")) Then m_CertPosn = CType(dr("CertPosn"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CertPosn, "_CertPosn"))
        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = CType(dr("InitRecordMethod"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))
        If Not IsDBNull(dr("TradeName")) Then m_TradeName = CType(dr("TradeName"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TradeName, "_TradeName"))
        ' Same null rule as CertDate: a DBNull period end date loads as 1 January 1900.
        If IsDBNull(dr("PeriodEndDate")) Then
            m_PeriodEndDate = DateSerial(1900, 1, 1)
        Else
            m_PeriodEndDate = CType(dr("PeriodEndDate"), Date)
        End If
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_PeriodEndDate, "_PeriodEndDate"))
        ' A DBNull here makes the conversion to Integer throw; the column must be filled.
        m_Slips = CType(dr("Slips"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Slips, "_Slips"))
        ' Payments is converted to Decimal, so a fractional amount such as 12.50 keeps its cents.
        m_Payments = CType(dr("Payments"), Decimal)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))
        ' Both language columns are read without null checks and are recorded as two separate
        ' entries.
        m_LanguageEnglish = CType(dr("LanguageEnglish"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LanguageEnglish, "_LanguageEnglish"))
        m_LanguageFrench = CType(dr("LanguageFrench"), Boolean)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_LanguageFrench, "_LanguageFrench"))
        ' The name to print is loaded on its own and is not built here from ContactFirst and
        ' ContactLast.
        If Not IsDBNull(dr("ContactNameToPrint")) Then m_ContactNameToPrint = CType(dr("ContactNameToPrint"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_ContactNameToPrint, "_ContactNameToPrint"))
        If Not IsDBNull(dr("CertName")) Then m_CertName = CType(dr("CertName"), String)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CertName, "_CertName"))
        ' Year is the last field read and recorded; it has no null check, so a DBNull throws.
        m_Year = CType(dr("Year"), Integer)
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Year, "_Year"))
    End Sub
End Class
