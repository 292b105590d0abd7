''' <summary>
''' Holds one set of R18 report fields that are not tied to any one Shareholder, including aggregate
''' slip counts, contact and certification details, and a total proceeds amount, on top of the Crud
''' base class. Every property is a plain get/set over its own private field, with no validation,
''' conversion or cross-checking, so whatever a caller assigns is stored as given. The constructor
''' runs only the base constructor, so callers must run InitFields to bring string fields to empty
''' and the certification date to its 1900-01-01 placeholder.
''' </summary>
Public Class R18_Summary_Fields
    Inherits Crud
    '/* ------------------------------------------------------------------
    '   Class:       R18_Summary_Fields.vb
    '   Description: Class file for R18_Summary_Fields Data
    '
	' This table extends the R18_Summary table with the
	'   *non-Shareholder-specific* data fields that make up
	'   an R18 report (including the aggregate data).
	'
	' Both manual and PDF R18s are managed with this table
	'   and its related classes and libraries.  While the
	'   aggregate data in this table are not as granular as
	'   the R18_Data table, there are many EXTERNAL aggregate
	'   data sources that need to be populated as part of
	'   the R18 report.  No matter how the data is entered
	'   (API, GUI, file-based import, etc.), there is *ALWAYS*
	'   a record related to the primary R18_Summary table
	'   that provides the aggregate data needed to create the R18,
	'   without respect to Shareholders.

    '   Generated: 6/29/2006 4:07:35 PM
    '/* ----------------------------------------------------------------- */

#Region "Constructors"
    ''' <summary>
    ''' InitFields is not called from here, so right after construction strings are Nothing rather
    ''' than "", CertDate is Date's minimum value, numbers are zero and flags are False; code that
    ''' tests for "" must run InitFields first.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Properties"
	Private m_CompanyNumber As String
	Public Property CompanyNumber() As String
		Get
			CompanyNumber = Me.m_CompanyNumber
		End Get
		Set(ByVal Value As String)
			Me.m_CompanyNumber = Value
		End Set
	End Property
	
	Private m_R18SUM_ID As Integer
	''' <summary>
	''' InitFields never touches this key, so resetting the other fields keeps the record's
	''' R18SUM_ID; after New alone it is 0.
	''' </summary>
	Public Property R18SUM_ID() As Integer
		Get
			R18SUM_ID = Me.m_R18SUM_ID
		End Get
		Set(ByVal Value As Integer)
			Me.m_R18SUM_ID = Value
		End Set
	End Property

	Private m_Overrides As String
	''' <summary>
	''' Kept as one opaque string; nothing in this class parses or checks it.
	''' </summary>
	Public Property _Overrides() As String
		Get
			_Overrides = Me.m_Overrides
		End Get
		Set(ByVal Value As String)
			Me.m_Overrides = Value
		End Set
	End Property

	Private m_NeedTotals As Boolean
	''' <summary>
	''' Only a stored flag; no totals are computed anywhere in this class.
	''' </summary>
	Public Property _NeedTotals() As Boolean
		Get
			_NeedTotals = Me.m_NeedTotals
		End Get
		Set(ByVal Value As Boolean)
			Me.m_NeedTotals = Value
		End Set
	End Property

	Private m_InitRecordMethod As String
	Public Property _InitRecordMethod() As String
		Get
			_InitRecordMethod = Me.m_InitRecordMethod
		End Get
		Set(ByVal Value As String)
			Me.m_InitRecordMethod = Value
		End Set
	End Property

	Private m_Year As Integer
	Public Property _Year() As Integer
		Get
			_Year = Me.m_Year
		End Get
		Set(ByVal Value As Integer)
			Me.m_Year = Value
		End Set
	End Property

	Private m_Slips As Integer
	''' <summary>
	''' Stands apart from the three per-channel counts below: setting paper 3, MM 2 and internet 5
	''' leaves this at whatever it was, not 10.
	''' </summary>
	Public Property _Slips() As Integer
		Get
			_Slips = Me.m_Slips
		End Get
		Set(ByVal Value As Integer)
			Me.m_Slips = Value
		End Set
	End Property

	Private m_ContactNameToPrint As String
	Public Property _ContactNameToPrint() As String
		Get
			_ContactNameToPrint = Me.m_ContactNameToPrint
		End Get
		Set(ByVal Value As String)
			Me.m_ContactNameToPrint = Value
		End Set
	End Property

	Private m_ContactPhone As String
	Public Property _ContactPhone() As String
		Get
			_ContactPhone = Me.m_ContactPhone
		End Get
		Set(ByVal Value As String)
			Me.m_ContactPhone = Value
		End Set
	End Property

	Private m_ContactPhoneAreaCode As String
	Public Property _ContactPhoneAreaCode() As String
		Get
			_ContactPhoneAreaCode = Me.m_ContactPhoneAreaCode
		End Get
		Set(ByVal Value As String)
			Me.m_ContactPhoneAreaCode = Value
		End Set
	End Property

	Private m_ContactPhoneExt As String
	Public Property _ContactPhoneExt() As String
		Get
			_ContactPhoneExt = Me.m_ContactPhoneExt
		End Get
		Set(ByVal Value As String)
			Me.m_ContactPhoneExt = Value
		End Set
	End Property

	''' <summary>
	''' Holds the certifier's position; the certification fields (position, date, phone) sit
	''' alongside the contact fields but are set separately from them.
	''' </summary>
	Private m_CertPosn As String
	Public Property _CertPosn() As String
		Get
			_CertPosn = Me.m_CertPosn
		End Get
		Set(ByVal Value As String)
			Me.m_CertPosn = Value
		End Set
	End Property

	Private m_CertDate As Date
	''' <summary>
	''' Date is a value type and cannot hold a missing value, so after InitFields an unset date
	''' reads 1900-01-01; an "unset" check must compare against that value, not Nothing.
	''' </summary>
	Public Property _CertDate() As Date
		Get
			_CertDate = Me.m_CertDate
		End Get
		Set(ByVal Value As Date)
			Me.m_CertDate = Value
		End Set
	End Property

    'PaperSlipsEntryMode data
	Private m_SerialFirst As Integer
	''' <summary>
	''' No check keeps the first serial at or below the last; a first of 100 and a last of 90 are
	''' both accepted.
	''' </summary>
	Public Property _SerialFirst() As Integer
		Get
			_SerialFirst = Me.m_SerialFirst
		End Get
		Set(ByVal Value As Integer)
			Me.m_SerialFirst = Value
		End Set
	End Property

	Private m_SerialLast As Integer
	Public Property _SerialLast() As Integer
		Get
			_SerialLast = Me.m_SerialLast
		End Get
		Set(ByVal Value As Integer)
			Me.m_SerialLast = Value
		End Set
	End Property

	Private m_R18SlipsPaper As Integer
	''' <summary>
	''' Paper, MM and internet counts are kept as three independent integers with no rule linking
	''' them to each other or to _Slips.
	''' </summary>
	Public Property _R18SlipsPaper() As Integer
		Get
			_R18SlipsPaper = Me.m_R18SlipsPaper
		End Get
		Set(ByVal Value As Integer)
			Me.m_R18SlipsPaper = Value
		End Set
	End Property

	Private m_R18SlipsMM As Integer
	Public Property _R18SlipsMM() As Integer
		Get
			_R18SlipsMM = Me.m_R18SlipsMM
		End Get
		Set(ByVal Value As Integer)
			Me.m_R18SlipsMM = Value
		End Set
	End Property

	Private m_R18SlipsInternet As Integer
	Public Property _R18SlipsInternet() As Integer
		Get
			_R18SlipsInternet = Me.m_R18SlipsInternet
		End Get
		Set(ByVal Value As Integer)
			Me.m_R18SlipsInternet = Value
		End Set
	End Property

	Private m_IsUnclaimedProceeds As Boolean
	''' <summary>
	''' This flag and _IsUnclaimedProceedsNo are separate fields that nothing here keeps exclusive:
	''' both start False after InitFields, and a caller could set both True.
	''' </summary>
	Public Property _IsUnclaimedProceeds() As Boolean
		Get
			_IsUnclaimedProceeds = Me.m_IsUnclaimedProceeds
		End Get
		Set(ByVal Value As Boolean)
			Me.m_IsUnclaimedProceeds = Value
		End Set
	End Property

	Private m_IsUnclaimedProceedsNo As Boolean
	Public Property _IsUnclaimedProceedsNo() As Boolean
		Get
			_IsUnclaimedProceedsNo = Me.m_IsUnclaimedProceedsNo
		End Get
		Set(ByVal Value As Boolean)
			Me.m_IsUnclaimedProceedsNo = Value
		End Set
	End Property

	Private m_R18TotalProceedsOfDisposition As Decimal
	''' <summary>
	''' Decimal keeps money amounts exact in base ten, so a sum such as 0.1 plus 0.2 stays 0.3
	''' rather than drifting as a Double would.
	''' </summary>
	Public Property _R18TotalProceedsOfDisposition() As Decimal
		Get
			_R18TotalProceedsOfDisposition = Me.m_R18TotalProceedsOfDisposition
		End Get
		Set(ByVal Value As Decimal)
			Me.m_R18TotalProceedsOfDisposition = Value
		End Set
	End Property

    Private m_SlipsFiledBy As String
    Public Property _SlipsFiledBy() As String
        Get
            ' Uses Return where the other getters assign to the property name; both forms hand
            ' back the field unchanged.
            Return Me.m_SlipsFiledBy
        End Get
        Set(ByVal Value As String)
            Me.m_SlipsFiledBy = Value
        End Set
    End Property

    Private m_ContactLanguage As String
	Public Property _ContactLanguage() As String
		Get
			_ContactLanguage = Me.m_ContactLanguage
		End Get
		Set(ByVal Value As String)
			Me.m_ContactLanguage = Value
		End Set
	End Property

	Private m_R18CERTPHONE As String
	''' <summary>
	''' The certification phone is split into number and area code like the contact phone, but has
	''' no extension field.
	''' </summary>
	Public Property _R18CERTPHONE() As String
		Get
			_R18CERTPHONE = Me.m_R18CERTPHONE
		End Get
		Set(ByVal Value As String)
			Me.m_R18CERTPHONE = Value
		End Set
	End Property

	Private m_R18CERTPHONEAREACODE As String
	Public Property _R18CERTPHONEAREACODE() As String
		Get
			_R18CERTPHONEAREACODE = Me.m_R18CERTPHONEAREACODE
		End Get
		Set(ByVal Value As String)
			Me.m_R18CERTPHONEAREACODE = Value
		End Set
	End Property   

	Private m_ContactFirst As String
	''' <summary>
	''' First and last names are stored apart from _ContactNameToPrint; nothing here builds one from
	''' the other, so the two can disagree.
	''' </summary>
	Public Property _ContactFirst() As String
		Get
			_ContactFirst = Me.m_ContactFirst
		End Get
		Set(ByVal Value As String)
			Me.m_ContactFirst = Value
		End Set
	End Property

	Private m_ContactLast As String
	Public Property _ContactLast() As String
		Get
			_ContactLast = Me.m_ContactLast
		End Get
		Set(ByVal Value As String)
			Me.m_ContactLast = Value
		End Set
	End Property
	''' <summary>
	''' Friend, so only code in this assembly can reset the record; every field except R18SUM_ID is
	''' set to an empty or zero value, which lets one instance be reused for a new record under the
	''' same key.
	''' </summary>
	Friend Sub InitFields()
		'Set initial values to match VB representations of NULL for all the database fields and properties
        m_CompanyNumber = ""

        m_Overrides = ""
        m_NeedTotals = False
        m_InitRecordMethod = ""
        m_Year = 0
        m_Slips = 0
        m_ContactNameToPrint = ""
        m_ContactPhone = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhoneExt = ""
        m_CertPosn = ""
        m_CertDate = DateSerial(1900, 01, 01) ' default for Dates
        m_SerialFirst = 0
        m_SerialLast = 0
        m_R18SlipsPaper = 0
        m_R18SlipsMM = 0
        m_R18SlipsInternet = 0
        m_IsUnclaimedProceeds = False
        m_IsUnclaimedProceedsNo = False
        m_R18TotalProceedsOfDisposition = 0.0
        m_SlipsFiledBy = ""
        m_ContactLanguage = ""
        m_R18CERTPHONE = ""
        m_R18CERTPHONEAREACODE = ""
        m_ContactFirst = ""
        m_ContactLast = ""
	End Sub
#End Region

End Class
