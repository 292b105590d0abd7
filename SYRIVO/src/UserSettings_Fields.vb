' Holds one user's settings row as private fields behind read-write properties, and copies a
' database row into them. InitFields puts every field except m_USERSETTINGS_ID back to a blank
' value: an empty string, zero, False, or 1 January 1900 for the one date. LoadFromDataReader2
' reads each column by name from the reader's current row and stores it in the matching field. It
' also appends the value, tagged with its property name, to a list the caller passes in, so the
' caller keeps a snapshot of the values as loaded. String columns that come back NULL leave their
' field as it was, so calling InitFields before loading decides what those fields end up holding.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Common
Imports Common.CommonSpace

''' <summary>
''' Inherits Crud. The properties are plain pass-throughs with no validation, so any value is stored
''' exactly as given, including Nothing for a string or a negative number for an Integer or Decimal.
''' Nothing declared in this class writes values back to the database.
''' </summary>
Public Class UserSettings_Fields
    Inherits Crud

    ''' <summary>
    ''' The row key. It is the one field InitFields leaves alone, so a reset and reused instance
    ''' keeps its old key until a row with a non-NULL USERSETTINGS_ID is loaded. A newly created
    ''' instance starts at 0.
    ''' </summary>
    Private m_USERSETTINGS_ID As Integer ' this will become handy some day...
    ''' <summary>
    ''' Exposed through UserName, which is, with USERSETTINGS_ID, one of only two properties whose
    ''' name has no leading underscore. The loader tags this field's snapshot entry with that exact
    ''' name.
    ''' </summary>
    Private m_UserName As String
    ''' <summary>
    ''' Holds the Password column's text exactly as read. Nothing in this class transforms or checks
    ''' it, and its snapshot entry carries the same value under the name _Password.
    ''' </summary>
    Private m_Password As String
    Private m_ColorScheme As String
    Private m_CustomColor_BackColor As String
    Private m_CustomColor_BandColor As String
    ''' <summary>
    ''' Read with CInt and no NULL check, unlike the string fields. A NULL in ProgramUpdateFrequency
    ''' therefore makes the load throw instead of leaving the value at 0.
    ''' </summary>
    Private m_ProgramUpdateFrequency As Integer
    ''' <summary>
    ''' DateSerial(1900, 1, 1) is the blank value on both paths: InitFields sets it, and the loader
    ''' writes it again whenever the column is NULL. Code reading this field can compare against
    ''' that date to tell a blank from a real one.
    ''' </summary>
    Private m_ProgramUpdateLastChecked As Date
    Private m_ICONSIZE As String
    ''' <summary>
    ''' The Boolean flags from here through m_AdjPPIPEarn are each loaded with CBool and no NULL
    ''' guard, so every one of those columns must hold a value or the load stops with an exception.
    ''' </summary>
    Private m_AdjEIOverMax As Boolean
    Private m_AdjEIOnEarn As Boolean
    Private m_AdjEIEarn As Boolean
    Private m_AdjCppOU As Boolean
    Private m_AdjCppWks As Boolean
    ''' <summary>
    ''' The only Integer among the Adj settings. Like its neighbours, it is overwritten on every
    ''' load regardless of what InitFields set.
    ''' </summary>
    Private m_AdjMaxPenWks As Integer
    ''' <summary>
    ''' m_AdjMin and m_AdjBdoMax are the two Decimal settings, both read with CDec and no NULL
    ''' guard. A NULL in either column throws rather than loading 0.
    ''' </summary>
    Private m_AdjMin As Decimal
    Private m_AdjBdo As Boolean
    Private m_AdjBdoMax As Decimal
    Private m_AdjXfrIncr As Boolean
    Private m_AdjPPIPOverMax As Boolean
    Private m_AdjPPIPOnEarn As Boolean
    Private m_AdjPPIPEarn As Boolean
    ''' <summary>
    ''' The five tab-stop settings are kept as the raw column text. Nothing in this class splits or
    ''' checks them, so whatever string the database holds reaches the caller unchanged.
    ''' </summary>
    Private m_T4TabStops As String
    Private m_T4ATabStops As String
    Private m_T5TabStops As String
    Private m_R1TabStops As String
    Private m_R3TabStops As String
    ''' <summary>
    ''' Contact and certification phone numbers are split across separate area-code, number and
    ''' extension strings. Each part is loaded under its own NULL check, so one part can be filled
    ''' while another keeps its previous value.
    ''' </summary>
    Private m_T4ContactFirst As String
    Private m_T4ContactLast As String
    Private m_T4ContactPhoneAreaCode As String
    Private m_T4ContactPhone As String
    Private m_T4ContactPhoneExt As String
    Private m_TaxCentre As String
    Private m_CertName As String
    Private m_CertPosn As String
    Private m_CertPhoneAreaCode As String
    Private m_CertPhone As String
    Private m_DOCode As String
    Private m_DefProvEmp As String
    ''' <summary>
    ''' The Mag fields through m_MagSourceSlipRL are all strings loaded the same way: a NULL column
    ''' leaves the field untouched, so after InitFields it stays an empty string rather than
    ''' Nothing.
    ''' </summary>
    Private m_MagDriveLetter As String
    Private m_MagDiskType As String
    Private m_MagName1 As String
    Private m_MagName2 As String
    Private m_MagAddress1 As String
    Private m_MagAddress2 As String
    Private m_MagCity As String
    Private m_MagProv As String
    Private m_MagCountry As String
    Private m_MagPostal As String
    Private m_MagXmitterNo As String
    Private m_MagXmitterNoRL As String
    Private m_MagXmitterType As String
    Private m_MagXmitterTypeRL As String
    Private m_MagTechContact As String
    Private m_MagTechPhoneAreaCode As String
    Private m_MagTechPhone As String
    Private m_MagTechExt As String
    Private m_MagTechLanguage As String
    Private m_MagAcctContact As String
    Private m_MagAcctPhoneAreaCode As String
    Private m_MagAcctPhone As String
    Private m_MagAcctExt As String
    Private m_MagAcctLanguage As String
    Private m_MagDataType As String
    Private m_MagDataTypeRL As String
    Private m_MagNEQ As String
    Private m_MagEmail As String
    Private m_MagFax As String
    Private m_MagIdNoQ As String
    Private m_MagSourceSlipRL As String
    ''' <summary>
    ''' Stored as a single string that this class treats as opaque text, with no parsing on load or
    ''' set.
    ''' </summary>
    Private m_TipsViewed As String
    ''' <summary>
    ''' m_NoMoreThisTip, m_NoMoreTips and m_NoSupportEmail are the only Booleans outside the Adj
    ''' group. Like those, they are read with CBool and no NULL guard.
    ''' </summary>
    Private m_NoMoreThisTip As Boolean
    Private m_NoMoreTips As Boolean
    Private m_SupportEmail As String
    Private m_NoSupportEmail As Boolean
    ''' <summary>
    ''' Declared last, and its snapshot entry is the last one the loader adds, because the loader's
    ''' entries follow the order of these declarations.
    ''' </summary>
    Private m_MessagesOff As String
 
    ''' <summary>
    ''' Unlike most properties, this one has no leading underscore, so its name matches its column.
    ''' InitFields never touches the field behind it, so this setter and the loader are the only
    ''' ways its value changes.
    ''' </summary>
    Public Property USERSETTINGS_ID() As Integer ' This will become handy some day....
        Get
            Return m_USERSETTINGS_ID
        End Get
        Set(ByVal value As Integer)
            m_USERSETTINGS_ID = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
        End Set
    End Property

    ''' <summary>
    ''' The loader writes property names, not column names, into the snapshot: here _Password for
    ''' the Password column. Renaming any property without changing its string in
    ''' LoadFromDataReader2 leaves the snapshot carrying a name that no longer matches a property.
    ''' </summary>
    Public Property _Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    Public Property _ColorScheme() As String
        Get
            Return m_ColorScheme
        End Get
        Set(ByVal value As String)
            m_ColorScheme = value
        End Set
    End Property

    Public Property _CustomColor_BackColor() As String
        Get
            Return m_CustomColor_BackColor
        End Get
        Set(ByVal value As String)
            m_CustomColor_BackColor = value
        End Set
    End Property

    Public Property _CustomColor_BandColor() As String
        Get
            Return m_CustomColor_BandColor
        End Get
        Set(ByVal value As String)
            m_CustomColor_BandColor = value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made: zero, which InitFields sets, and negative values are both stored as
    ''' given.
    ''' </summary>
    Public Property _ProgramUpdateFrequency() As Integer
        Get
            Return m_ProgramUpdateFrequency
        End Get
        Set(ByVal value As Integer)
            m_ProgramUpdateFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' Returns DateSerial(1900, 1, 1) after InitFields and after loading a NULL column. Otherwise
    ''' it returns the column's date or whatever was last assigned.
    ''' </summary>
    Public Property _ProgramUpdateLastChecked() As Date
        Get
            Return m_ProgramUpdateLastChecked
        End Get
        Set(ByVal value As Date)
            m_ProgramUpdateLastChecked = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as String rather than a number and loaded as raw text. This class does no size parsing
    ''' or range checking on it.
    ''' </summary>
    Public Property _ICONSIZE() As String
        Get
            Return m_ICONSIZE
        End Get
        Set(ByVal value As String)
            m_ICONSIZE = value
        End Set
    End Property

    Public Property _AdjEIOverMax() As Boolean
        Get
            Return m_AdjEIOverMax
        End Get
        Set(ByVal value As Boolean)
            m_AdjEIOverMax = value
        End Set
    End Property

    Public Property _AdjEIOnEarn() As Boolean
        Get
            Return m_AdjEIOnEarn
        End Get
        Set(ByVal value As Boolean)
            m_AdjEIOnEarn = value
        End Set
    End Property

    Public Property _AdjEIEarn() As Boolean
        Get
            Return m_AdjEIEarn
        End Get
        Set(ByVal value As Boolean)
            m_AdjEIEarn = value
        End Set
    End Property

    Public Property _AdjCppOU() As Boolean
        Get
            Return m_AdjCppOU
        End Get
        Set(ByVal value As Boolean)
            m_AdjCppOU = value
        End Set
    End Property

    Public Property _AdjCppWks() As Boolean
        Get
            Return m_AdjCppWks
        End Get
        Set(ByVal value As Boolean)
            m_AdjCppWks = value
        End Set
    End Property

    Public Property _AdjMaxPenWks() As Integer
        Get
            Return m_AdjMaxPenWks
        End Get
        Set(ByVal value As Integer)
            m_AdjMaxPenWks = value
        End Set
    End Property

    ''' <summary>
    ''' Because the type is Decimal, amounts set here keep exact decimal digits: 0.10 stays exactly
    ''' 0.10 instead of becoming a binary approximation.
    ''' </summary>
    Public Property _AdjMin() As Decimal
        Get
            Return m_AdjMin
        End Get
        Set(ByVal value As Decimal)
            m_AdjMin = value
        End Set
    End Property

    Public Property _AdjBdo() As Boolean
        Get
            Return m_AdjBdo
        End Get
        Set(ByVal value As Boolean)
            m_AdjBdo = value
        End Set
    End Property

    Public Property _AdjBdoMax() As Decimal
        Get
            Return m_AdjBdoMax
        End Get
        Set(ByVal value As Decimal)
            m_AdjBdoMax = value
        End Set
    End Property

    Public Property _AdjXfrIncr() As Boolean
        Get
            Return m_AdjXfrIncr
        End Get
        Set(ByVal value As Boolean)
            m_AdjXfrIncr = value
        End Set
    End Property

    Public Property _AdjPPIPOverMax() As Boolean
        Get
            Return m_AdjPPIPOverMax
        End Get
        Set(ByVal value As Boolean)
            m_AdjPPIPOverMax = value
        End Set
    End Property

    Public Property _AdjPPIPOnEarn() As Boolean
        Get
            Return m_AdjPPIPOnEarn
        End Get
        Set(ByVal value As Boolean)
            m_AdjPPIPOnEarn = value
        End Set
    End Property

    Public Property _AdjPPIPEarn() As Boolean
        Get
            Return m_AdjPPIPEarn
        End Get
        Set(ByVal value As Boolean)
            m_AdjPPIPEarn = value
        End Set
    End Property

    Public Property _T4TabStops() As String
        Get
            Return m_T4TabStops
        End Get
        Set(ByVal value As String)
            m_T4TabStops = value
        End Set
    End Property

    Public Property _T4ATabStops() As String
        Get
            Return m_T4ATabStops
        End Get
        Set(ByVal value As String)
            m_T4ATabStops = value
        End Set
    End Property

    Public Property _T5TabStops() As String
        Get
            Return m_T5TabStops
        End Get
        Set(ByVal value As String)
            m_T5TabStops = value
        End Set
    End Property

    Public Property _R1TabStops() As String
        Get
            Return m_R1TabStops
        End Get
        Set(ByVal value As String)
            m_R1TabStops = value
        End Set
    End Property

    Public Property _R3TabStops() As String
        Get
            Return m_R3TabStops
        End Get
        Set(ByVal value As String)
            m_R3TabStops = value
        End Set
    End Property

    Public Property _T4ContactFirst() As String
        Get
            Return m_T4ContactFirst
        End Get
        Set(ByVal value As String)
            m_T4ContactFirst = value
        End Set
    End Property

    Public Property _T4ContactLast() As String
        Get
            Return m_T4ContactLast
        End Get
        Set(ByVal value As String)
            m_T4ContactLast = value
        End Set
    End Property

    Public Property _T4ContactPhoneAreaCode() As String
        Get
            Return m_T4ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_T4ContactPhoneAreaCode = value
        End Set
    End Property

    Public Property _T4ContactPhone() As String
        Get
            Return m_T4ContactPhone
        End Get
        Set(ByVal value As String)
            m_T4ContactPhone = value
        End Set
    End Property

    Public Property _T4ContactPhoneExt() As String
        Get
            Return m_T4ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_T4ContactPhoneExt = value
        End Set
    End Property

    Public Property _TaxCentre() As String
        Get
            Return m_TaxCentre
        End Get
        Set(ByVal value As String)
            m_TaxCentre = value
        End Set
    End Property

    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property

    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property

    Public Property _CertPhoneAreaCode() As String
        Get
            Return m_CertPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_CertPhoneAreaCode = value
        End Set
    End Property

    Public Property _CertPhone() As String
        Get
            Return m_CertPhone
        End Get
        Set(ByVal value As String)
            m_CertPhone = value
        End Set
    End Property

    Public Property _DOCode() As String
        Get
            Return m_DOCode
        End Get
        Set(ByVal value As String)
            m_DOCode = value
        End Set
    End Property

    Public Property _DefProvEmp() As String
        Get
            Return m_DefProvEmp
        End Get
        Set(ByVal value As String)
            m_DefProvEmp = value
        End Set
    End Property

    Public Property _MagDriveLetter() As String
        Get
            Return m_MagDriveLetter
        End Get
        Set(ByVal value As String)
            m_MagDriveLetter = value
        End Set
    End Property

    Public Property _MagDiskType() As String
        Get
            Return m_MagDiskType
        End Get
        Set(ByVal value As String)
            m_MagDiskType = value
        End Set
    End Property

    Public Property _MagName1() As String
        Get
            Return m_MagName1
        End Get
        Set(ByVal value As String)
            m_MagName1 = value
        End Set
    End Property

    Public Property _MagName2() As String
        Get
            Return m_MagName2
        End Get
        Set(ByVal value As String)
            m_MagName2 = value
        End Set
    End Property

    Public Property _MagAddress1() As String
        Get
            Return m_MagAddress1
        End Get
        Set(ByVal value As String)
            m_MagAddress1 = value
        End Set
    End Property

    Public Property _MagAddress2() As String
        Get
            Return m_MagAddress2
        End Get
        Set(ByVal value As String)
            m_MagAddress2 = value
        End Set
    End Property

    Public Property _MagCity() As String
        Get
            Return m_MagCity
        End Get
        Set(ByVal value As String)
            m_MagCity = value
        End Set
    End Property

    Public Property _MagProv() As String
        Get
            Return m_MagProv
        End Get
        Set(ByVal value As String)
            m_MagProv = value
        End Set
    End Property

    Public Property _MagCountry() As String
        Get
            Return m_MagCountry
        End Get
        Set(ByVal value As String)
            m_MagCountry = value
        End Set
    End Property

    Public Property _MagPostal() As String
        Get
            Return m_MagPostal
        End Get
        Set(ByVal value As String)
            m_MagPostal = value
        End Set
    End Property

    Public Property _MagXmitterNo() As String
        Get
            Return m_MagXmitterNo
        End Get
        Set(ByVal value As String)
            m_MagXmitterNo = value
        End Set
    End Property

    Public Property _MagXmitterNoRL() As String
        Get
            Return m_MagXmitterNoRL
        End Get
        Set(ByVal value As String)
            m_MagXmitterNoRL = value
        End Set
    End Property

    Public Property _MagXmitterType() As String
        Get
            Return m_MagXmitterType
        End Get
        Set(ByVal value As String)
            m_MagXmitterType = value
        End Set
    End Property

    Public Property _MagXmitterTypeRL() As String
        Get
            Return m_MagXmitterTypeRL
        End Get
        Set(ByVal value As String)
            m_MagXmitterTypeRL = value
        End Set
    End Property

    Public Property _MagTechContact() As String
        Get
            Return m_MagTechContact
        End Get
        Set(ByVal value As String)
            m_MagTechContact = value
        End Set
    End Property

    Public Property _MagTechPhoneAreaCode() As String
        Get
            Return m_MagTechPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_MagTechPhoneAreaCode = value
        End Set
    End Property

    Public Property _MagTechPhone() As String
        Get
            Return m_MagTechPhone
        End Get
        Set(ByVal value As String)
            m_MagTechPhone = value
        End Set
    End Property

    Public Property _MagTechExt() As String
        Get
            Return m_MagTechExt
        End Get
        Set(ByVal value As String)
            m_MagTechExt = value
        End Set
    End Property

    Public Property _MagTechLanguage() As String
        Get
            Return m_MagTechLanguage
        End Get
        Set(ByVal value As String)
            m_MagTechLanguage = value
        End Set
    End Property

    Public Property _MagAcctContact() As String
        Get
            Return m_MagAcctContact
        End Get
        Set(ByVal value As String)
            m_MagAcctContact = value
        End Set
    End Property

    Public Property _MagAcctPhoneAreaCode() As String
        Get
            Return m_MagAcctPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_MagAcctPhoneAreaCode = value
        End Set
    End Property

    Public Property _MagAcctPhone() As String
        Get
            Return m_MagAcctPhone
        End Get
        Set(ByVal value As String)
            m_MagAcctPhone = value
        End Set
    End Property

    Public Property _MagAcctExt() As String
        Get
            Return m_MagAcctExt
        End Get
        Set(ByVal value As String)
            m_MagAcctExt = value
        End Set
    End Property

    Public Property _MagAcctLanguage() As String
        Get
            Return m_MagAcctLanguage
        End Get
        Set(ByVal value As String)
            m_MagAcctLanguage = value
        End Set
    End Property

    Public Property _MagDataType() As String
        Get
            Return m_MagDataType
        End Get
        Set(ByVal value As String)
            m_MagDataType = value
        End Set
    End Property

    Public Property _MagDataTypeRL() As String
        Get
            Return m_MagDataTypeRL
        End Get
        Set(ByVal value As String)
            m_MagDataTypeRL = value
        End Set
    End Property

    Public Property _MagNEQ() As String
        Get
            Return m_MagNEQ
        End Get
        Set(ByVal value As String)
            m_MagNEQ = value
        End Set
    End Property

    Public Property _MagEmail() As String
        Get
            Return m_MagEmail
        End Get
        Set(ByVal value As String)
            m_MagEmail = value
        End Set
    End Property

    Public Property _MagFax() As String
        Get
            Return m_MagFax
        End Get
        Set(ByVal value As String)
            m_MagFax = value
        End Set
    End Property

    Public Property _MagIdNoQ() As String
        Get
            Return m_MagIdNoQ
        End Get
        Set(ByVal value As String)
            m_MagIdNoQ = value
        End Set
    End Property

    Public Property _MagSourceSlipRL() As String
        Get
            Return m_MagSourceSlipRL
        End Get
        Set(ByVal value As String)
            m_MagSourceSlipRL = value
        End Set
    End Property

    Public Property _TipsViewed() As String
        Get
            Return m_TipsViewed
        End Get
        Set(ByVal value As String)
            m_TipsViewed = value
        End Set
    End Property

    Public Property _NoMoreThisTip() As Boolean
        Get
            Return m_NoMoreThisTip
        End Get
        Set(ByVal value As Boolean)
            m_NoMoreThisTip = value
        End Set
    End Property

    Public Property _NoMoreTips() As Boolean
        Get
            Return m_NoMoreTips
        End Get
        Set(ByVal value As Boolean)
            m_NoMoreTips = value
        End Set
    End Property

    Public Property _SupportEmail() As String
        Get
            Return m_SupportEmail
        End Get
        Set(ByVal value As String)
            m_SupportEmail = value
        End Set
    End Property

    Public Property _NoSupportEmail() As Boolean
        Get
            Return m_NoSupportEmail
        End Get
        Set(ByVal value As Boolean)
            m_NoSupportEmail = value
        End Set
    End Property

    Public Property _MessagesOff() As String
        Get
            Return m_MessagesOff
        End Get
        Set(ByVal value As String)
            m_MessagesOff = value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so it can only be called from within the same assembly. It resets every field except
    ''' m_USERSETTINGS_ID and takes no snapshot list. It must run before LoadFromDataReader2 if any
    ''' string column may be NULL. Otherwise those fields keep the previous row's text, or stay
    ''' Nothing on a new instance.
    ''' </summary>
    Friend Sub InitFields()

        ' Strings are set to empty rather than left as Nothing, so after this runs every string
        ' getter returns "" until something else is assigned.
        m_UserName = ""
        m_Password = ""
        m_ColorScheme = ""
        m_CustomColor_BackColor = ""
        m_CustomColor_BandColor = ""
        ' Numeric and Boolean fields get their type defaults here. The loader overwrites each of
        ' them unconditionally, so these values only matter if a reset instance is used without
        ' being loaded.
        m_ProgramUpdateFrequency = 0
        ' This is the same sentinel the loader writes for a NULL ProgramUpdateLastChecked, so a
        ' reset instance and a loaded NULL compare equal.
        m_ProgramUpdateLastChecked = DateSerial(1900, 1, 1)
        m_ICONSIZE = ""
        m_AdjEIOverMax = False
        m_AdjEIOnEarn = False
        m_AdjEIEarn = False
        m_AdjCppOU = False
        m_AdjCppWks = False
        m_AdjMaxPenWks = 0
        m_AdjMin = 0
        m_AdjBdo = False
        m_AdjBdoMax = 0
        m_AdjXfrIncr = False
        m_AdjPPIPOverMax = False
        m_AdjPPIPOnEarn = False
        m_AdjPPIPEarn = False
        m_T4TabStops = ""
        m_T4ATabStops = ""
        m_T5TabStops = ""
        m_R1TabStops = ""
        m_R3TabStops = ""
        m_T4ContactFirst = ""
        m_T4ContactLast = ""
        m_T4ContactPhoneAreaCode = ""
        m_T4ContactPhone = ""
        m_T4ContactPhoneExt = ""
        m_TaxCentre = ""
        m_CertName = ""
        m_CertPosn = ""
        m_CertPhoneAreaCode = ""
        m_CertPhone = ""
        m_DOCode = ""
        m_DefProvEmp = ""
        m_MagDriveLetter = ""
        m_MagDiskType = ""
        m_MagName1 = ""
        m_MagName2 = ""
        m_MagAddress1 = ""
        m_MagAddress2 = ""
        m_MagCity = ""
        m_MagProv = ""
        m_MagCountry = ""
        m_MagPostal = ""
        m_MagXmitterNo = ""
        m_MagXmitterNoRL = ""
        m_MagXmitterType = ""
        m_MagXmitterTypeRL = ""
        m_MagTechContact = ""
        m_MagTechPhoneAreaCode = ""
        m_MagTechPhone = ""
        m_MagTechExt = ""
        m_MagTechLanguage = ""
        m_MagAcctContact = ""
        m_MagAcctPhoneAreaCode = ""
        m_MagAcctPhone = ""
        m_MagAcctExt = ""
        m_MagAcctLanguage = ""
        m_MagDataType = ""
        m_MagDataTypeRL = ""
        m_MagNEQ = ""
        m_MagEmail = ""
        m_MagFax = ""
        m_MagIdNoQ = ""
        m_MagSourceSlipRL = ""
        m_TipsViewed = ""
        m_NoMoreThisTip = False
        m_NoMoreTips = False
        m_SupportEmail = ""
        m_NoSupportEmail = False
        m_MessagesOff = ""

    End Sub

    ''' <summary>
    ''' Fills the fields from the reader's current row and rebuilds origValues as a snapshot of what
    ''' was loaded. dr must already be positioned on a row and must expose every column named below.
    ''' origValues must not be Nothing, because Clear is called on it first and its old contents are
    ''' discarded. The list ends with 76 entries, one per field in declaration order, each an
    ''' ArrayInfoElement built from the field's value and its property name.
    ''' </summary>
    Friend Overloads Sub LoadFromDataReader2(ByVal dr As System.Data.IDataReader, ByVal origValues As ArrayList)

        ' Puts db values into both old and new values.

        origValues.Clear()
        ' A NULL key leaves m_USERSETTINGS_ID at whatever it held before. Because InitFields never
        ' clears it, a reused instance keeps the previous row's key. A non-NULL key is converted
        ' with CInt.
        If Not IsDBNull(dr.Item("USERSETTINGS_ID")) Then m_USERSETTINGS_ID = CInt(dr.Item("USERSETTINGS_ID"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_USERSETTINGS_ID, "USERSETTINGS_ID")) ' to use NONNEGATIVE NUMBER, cannot set a USERSETTINGS_ID of -1.
        ' The pattern for every string column: the field is assigned only when the value is not
        ' NULL. For a NULL column, the snapshot entry added next records the field's existing
        ' value, which is "" when InitFields ran first.
        If Not IsDBNull(dr.Item("UserName")) Then m_UserName = CStr(dr.Item("UserName"))
        ' Each snapshot entry is added right after its column is read, so its value is the field
        ' as it stands after that read.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_UserName, "UserName"))
        If Not IsDBNull(dr.Item("Password")) Then m_Password = CStr(dr.Item("Password"))
        ' The Password column is tagged _Password here. From this entry on, every tag is the
        ' column name with a leading underscore, matching the property names.
        origValues.Add(New CommonSpace.ArrayInfoElement(m_Password, "_Password"))
        If Not IsDBNull(dr.Item("ColorScheme")) Then m_ColorScheme = CStr(dr.Item("ColorScheme"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ColorScheme, "_ColorScheme"))
        If Not IsDBNull(dr.Item("CustomColor_BackColor")) Then m_CustomColor_BackColor = CStr(dr.Item("CustomColor_BackColor"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CustomColor_BackColor, "_CustomColor_BackColor"))
        If Not IsDBNull(dr.Item("CustomColor_BandColor")) Then m_CustomColor_BandColor = CStr(dr.Item("CustomColor_BandColor"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CustomColor_BandColor, "_CustomColor_BandColor"))
        ' No NULL guard: CInt on DBNull throws InvalidCastException. Fields are written one column
        ' at a time, so a throw here leaves the earlier fields and snapshot entries updated and
        ' every later one untouched.
        m_ProgramUpdateFrequency = CInt(dr.Item("ProgramUpdateFrequency"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ProgramUpdateFrequency, "_ProgramUpdateFrequency"))
        ' Unlike the string columns, a NULL here is replaced with the 1900 sentinel instead of
        ' keeping the old value, so this date never carries over from a previous row. For example,
        ' a NULL loads as 1 January 1900, and that date is what the snapshot receives.
        If IsDBNull(dr.Item("ProgramUpdateLastChecked")) Then m_ProgramUpdateLastChecked = DateSerial(1900, 1, 1) Else m_ProgramUpdateLastChecked = CDate(dr.Item("ProgramUpdateLastChecked"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ProgramUpdateLastChecked, "_ProgramUpdateLastChecked"))
        If Not IsDBNull(dr.Item("ICONSIZE")) Then m_ICONSIZE = CStr(dr.Item("ICONSIZE"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_ICONSIZE, "_ICONSIZE"))
        ' Each Boolean column goes through CBool. A bit column already yields True or False, a
        ' numeric column gives True for any nonzero value such as 1 or -1, and a NULL throws
        ' InvalidCastException.
        m_AdjEIOverMax = CBool(dr.Item("AdjEIOverMax"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIOverMax, "_AdjEIOverMax"))
        m_AdjEIOnEarn = CBool(dr.Item("AdjEIOnEarn"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIOnEarn, "_AdjEIOnEarn"))
        m_AdjEIEarn = CBool(dr.Item("AdjEIEarn"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjEIEarn, "_AdjEIEarn"))
        m_AdjCppOU = CBool(dr.Item("AdjCppOU"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjCppOU, "_AdjCppOU"))
        m_AdjCppWks = CBool(dr.Item("AdjCppWks"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjCppWks, "_AdjCppWks"))
        ' An Integer read with CInt and no NULL guard. If the column held a decimal type, CInt
        ' would round halves to the even neighbour, so 2.5 would load as 2 and 3.5 as 4.
        m_AdjMaxPenWks = CInt(dr.Item("AdjMaxPenWks"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjMaxPenWks, "_AdjMaxPenWks"))
        ' CDec with no NULL guard, as for m_AdjBdoMax below. A NULL in either column stops the
        ' load at that point.
        m_AdjMin = CDec(dr.Item("AdjMin"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjMin, "_AdjMin"))
        m_AdjBdo = CBool(dr.Item("AdjBdo"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjBdo, "_AdjBdo"))
        m_AdjBdoMax = CDec(dr.Item("AdjBdoMax"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjBdoMax, "_AdjBdoMax"))
        m_AdjXfrIncr = CBool(dr.Item("AdjXfrIncr"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjXfrIncr, "_AdjXfrIncr"))
        m_AdjPPIPOverMax = CBool(dr.Item("AdjPPIPOverMax"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPOverMax, "_AdjPPIPOverMax"))
        m_AdjPPIPOnEarn = CBool(dr.Item("AdjPPIPOnEarn"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPOnEarn, "_AdjPPIPOnEarn"))
        m_AdjPPIPEarn = CBool(dr.Item("AdjPPIPEarn"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_AdjPPIPEarn, "_AdjPPIPEarn"))
        ' The five tab-stop strings are copied as raw text under the usual NULL rule. Nothing here
        ' splits or validates them.
        If Not IsDBNull(dr.Item("T4TabStops")) Then m_T4TabStops = CStr(dr.Item("T4TabStops"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4TabStops, "_T4TabStops"))
        If Not IsDBNull(dr.Item("T4ATabStops")) Then m_T4ATabStops = CStr(dr.Item("T4ATabStops"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ATabStops, "_T4ATabStops"))
        If Not IsDBNull(dr.Item("T5TabStops")) Then m_T5TabStops = CStr(dr.Item("T5TabStops"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T5TabStops, "_T5TabStops"))
        If Not IsDBNull(dr.Item("R1TabStops")) Then m_R1TabStops = CStr(dr.Item("R1TabStops"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_R1TabStops, "_R1TabStops"))
        If Not IsDBNull(dr.Item("R3TabStops")) Then m_R3TabStops = CStr(dr.Item("R3TabStops"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_R3TabStops, "_R3TabStops"))
        If Not IsDBNull(dr.Item("T4ContactFirst")) Then m_T4ContactFirst = CStr(dr.Item("T4ContactFirst"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ContactFirst, "_T4ContactFirst"))
        If Not IsDBNull(dr.Item("T4ContactLast")) Then m_T4ContactLast = CStr(dr.Item("T4ContactLast"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ContactLast, "_T4ContactLast"))
        If Not IsDBNull(dr.Item("T4ContactPhoneAreaCode")) Then m_T4ContactPhoneAreaCode = CStr(dr.Item("T4ContactPhoneAreaCode"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ContactPhoneAreaCode, "_T4ContactPhoneAreaCode"))
        If Not IsDBNull(dr.Item("T4ContactPhone")) Then m_T4ContactPhone = CStr(dr.Item("T4ContactPhone"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ContactPhone, "_T4ContactPhone"))
        If Not IsDBNull(dr.Item("T4ContactPhoneExt")) Then m_T4ContactPhoneExt = CStr(dr.Item("T4ContactPhoneExt"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_T4ContactPhoneExt, "_T4ContactPhoneExt"))
        If Not IsDBNull(dr.Item("TaxCentre")) Then m_TaxCentre = CStr(dr.Item("TaxCentre"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TaxCentre, "_TaxCentre"))
        If Not IsDBNull(dr.Item("CertName")) Then m_CertName = CStr(dr.Item("CertName"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CertName, "_CertName"))
        If Not IsDBNull(dr.Item("CertPosn")) Then m_CertPosn = CStr(dr.Item("CertPosn"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CertPosn, "_CertPosn"))
        If Not IsDBNull(dr.Item("CertPhoneAreaCode")) Then m_CertPhoneAreaCode = CStr(dr.Item("CertPhoneAreaCode"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CertPhoneAreaCode, "_CertPhoneAreaCode"))
        If Not IsDBNull(dr.Item("CertPhone")) Then m_CertPhone = CStr(dr.Item("CertPhone"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_CertPhone, "_CertPhone"))
        If Not IsDBNull(dr.Item("DOCode")) Then m_DOCode = CStr(dr.Item("DOCode"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DOCode, "_DOCode"))
        If Not IsDBNull(dr.Item("DefProvEmp")) Then m_DefProvEmp = CStr(dr.Item("DefProvEmp"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_DefProvEmp, "_DefProvEmp"))
        ' The Mag block is read with the same guarded pattern. With InitFields run first, each
        ' NULL column in this block loads, and is snapshotted, as an empty string.
        If Not IsDBNull(dr.Item("MagDriveLetter")) Then m_MagDriveLetter = CStr(dr.Item("MagDriveLetter"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagDriveLetter, "_MagDriveLetter"))
        If Not IsDBNull(dr.Item("MagDiskType")) Then m_MagDiskType = CStr(dr.Item("MagDiskType"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagDiskType, "_MagDiskType"))
        If Not IsDBNull(dr.Item("MagName1")) Then m_MagName1 = CStr(dr.Item("MagName1"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagName1, "_MagName1"))
        If Not IsDBNull(dr.Item("MagName2")) Then m_MagName2 = CStr(dr.Item("MagName2"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagName2, "_MagName2"))
        If Not IsDBNull(dr.Item("MagAddress1")) Then m_MagAddress1 = CStr(dr.Item("MagAddress1"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAddress1, "_MagAddress1"))
        If Not IsDBNull(dr.Item("MagAddress2")) Then m_MagAddress2 = CStr(dr.Item("MagAddress2"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAddress2, "_MagAddress2"))
        If Not IsDBNull(dr.Item("MagCity")) Then m_MagCity = CStr(dr.Item("MagCity"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagCity, "_MagCity"))
        If Not IsDBNull(dr.Item("MagProv")) Then m_MagProv = CStr(dr.Item("MagProv"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagProv, "_MagProv"))
        If Not IsDBNull(dr.Item("MagCountry")) Then m_MagCountry = CStr(dr.Item("MagCountry"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagCountry, "_MagCountry"))
        If Not IsDBNull(dr.Item("MagPostal")) Then m_MagPostal = CStr(dr.Item("MagPostal"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagPostal, "_MagPostal"))
        ' The plain and RL variants of transmitter number, transmitter type and data type are
        ' separate columns. A NULL in one half leaves only that half at its earlier value, and
        ' nothing here keeps a pair consistent.
        If Not IsDBNull(dr.Item("MagXmitterNo")) Then m_MagXmitterNo = CStr(dr.Item("MagXmitterNo"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagXmitterNo, "_MagXmitterNo"))
        If Not IsDBNull(dr.Item("MagXmitterNoRL")) Then m_MagXmitterNoRL = CStr(dr.Item("MagXmitterNoRL"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagXmitterNoRL, "_MagXmitterNoRL"))
        If Not IsDBNull(dr.Item("MagXmitterType")) Then m_MagXmitterType = CStr(dr.Item("MagXmitterType"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagXmitterType, "_MagXmitterType"))
        If Not IsDBNull(dr.Item("MagXmitterTypeRL")) Then m_MagXmitterTypeRL = CStr(dr.Item("MagXmitterTypeRL"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagXmitterTypeRL, "_MagXmitterTypeRL"))
        If Not IsDBNull(dr.Item("MagTechContact")) Then m_MagTechContact = CStr(dr.Item("MagTechContact"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagTechContact, "_MagTechContact"))
        If Not IsDBNull(dr.Item("MagTechPhoneAreaCode")) Then m_MagTechPhoneAreaCode = CStr(dr.Item("MagTechPhoneAreaCode"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagTechPhoneAreaCode, "_MagTechPhoneAreaCode"))
        If Not IsDBNull(dr.Item("MagTechPhone")) Then m_MagTechPhone = CStr(dr.Item("MagTechPhone"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagTechPhone, "_MagTechPhone"))
        If Not IsDBNull(dr.Item("MagTechExt")) Then m_MagTechExt = CStr(dr.Item("MagTechExt"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagTechExt, "_MagTechExt"))
        If Not IsDBNull(dr.Item("MagTechLanguage")) Then m_MagTechLanguage = CStr(dr.Item("MagTechLanguage"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagTechLanguage, "_MagTechLanguage"))
        If Not IsDBNull(dr.Item("MagAcctContact")) Then m_MagAcctContact = CStr(dr.Item("MagAcctContact"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAcctContact, "_MagAcctContact"))
        If Not IsDBNull(dr.Item("MagAcctPhoneAreaCode")) Then m_MagAcctPhoneAreaCode = CStr(dr.Item("MagAcctPhoneAreaCode"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAcctPhoneAreaCode, "_MagAcctPhoneAreaCode"))
        If Not IsDBNull(dr.Item("MagAcctPhone")) Then m_MagAcctPhone = CStr(dr.Item("MagAcctPhone"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAcctPhone, "_MagAcctPhone"))
        If Not IsDBNull(dr.Item("MagAcctExt")) Then m_MagAcctExt = CStr(dr.Item("MagAcctExt"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAcctExt, "_MagAcctExt"))
        If Not IsDBNull(dr.Item("MagAcctLanguage")) Then m_MagAcctLanguage = CStr(dr.Item("MagAcctLanguage"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagAcctLanguage, "_MagAcctLanguage"))
        If Not IsDBNull(dr.Item("MagDataType")) Then m_MagDataType = CStr(dr.Item("MagDataType"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagDataType, "_MagDataType"))
        If Not IsDBNull(dr.Item("MagDataTypeRL")) Then m_MagDataTypeRL = CStr(dr.Item("MagDataTypeRL"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagDataTypeRL, "_MagDataTypeRL"))
        If Not IsDBNull(dr.Item("MagNEQ")) Then m_MagNEQ = CStr(dr.Item("MagNEQ"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagNEQ, "_MagNEQ"))
        If Not IsDBNull(dr.Item("MagEmail")) Then m_MagEmail = CStr(dr.Item("MagEmail"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagEmail, "_MagEmail"))
        If Not IsDBNull(dr.Item("MagFax")) Then m_MagFax = CStr(dr.Item("MagFax"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagFax, "_MagFax"))
        If Not IsDBNull(dr.Item("MagIdNoQ")) Then m_MagIdNoQ = CStr(dr.Item("MagIdNoQ"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagIdNoQ, "_MagIdNoQ"))
        If Not IsDBNull(dr.Item("MagSourceSlipRL")) Then m_MagSourceSlipRL = CStr(dr.Item("MagSourceSlipRL"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MagSourceSlipRL, "_MagSourceSlipRL"))
        If Not IsDBNull(dr.Item("TipsViewed")) Then m_TipsViewed = CStr(dr.Item("TipsViewed"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_TipsViewed, "_TipsViewed"))
        ' NoMoreThisTip, NoMoreTips and, below, NoSupportEmail follow the Boolean rule: CBool with
        ' no NULL guard.
        m_NoMoreThisTip = CBool(dr.Item("NoMoreThisTip"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NoMoreThisTip, "_NoMoreThisTip"))
        m_NoMoreTips = CBool(dr.Item("NoMoreTips"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NoMoreTips, "_NoMoreTips"))
        If Not IsDBNull(dr.Item("SupportEmail")) Then m_SupportEmail = CStr(dr.Item("SupportEmail"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_SupportEmail, "_SupportEmail"))
        m_NoSupportEmail = CBool(dr.Item("NoSupportEmail"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_NoSupportEmail, "_NoSupportEmail"))
        ' Read last, so its entry is the final one in origValues. Entry order matches field order
        ' only because the reads are written in that order, so a new column needs its read and its
        ' Add placed to keep the two sequences aligned.
        If Not IsDBNull(dr.Item("MessagesOff")) Then m_MessagesOff = CStr(dr.Item("MessagesOff"))
        origValues.Add(New CommonSpace.ArrayInfoElement(m_MessagesOff, "_MessagesOff"))
    End Sub
End Class
