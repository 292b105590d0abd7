''' <summary>
''' Holds one summary record in memory as a flat set of values: an ID, a company number, a year, a
''' slip count, Decimal amounts, contact and certification text, a certification date and a few
''' flags. Each property simply wraps its own private field, with no validation, rounding or
''' cross-field calculation, so amounts such as _T4ADifference or _T4AUnderPay hold only what a
''' caller assigns. InitFields is the one reset point; before it runs, String fields are Nothing and
''' _CertDate is Date.MinValue. No member of Crud is referenced in this class.
''' </summary>
Public Class T4A_Summary_Fields
    Inherits Crud

#Region "************  Class Variables/Peoperties  ************"

    ''' <summary>
    ''' InitFields leaves only this field untouched, so the ID keeps whatever was last assigned (0
    ''' for a new instance) across resets.
    ''' </summary>
    Private m_T4ASum_ID As Int32
    Public Property T4ASum_ID() As Int32
        Get
            Return m_T4ASum_ID
        End Get
        Set(ByVal value As Int32)
            m_T4ASum_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until InitFields sets it to an empty string, so string members such as Length or
    ''' Trim called on it before a reset can fail with a null reference.
    ''' </summary>
    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is only stored; nothing in this class reads it or updates any box when it is True.
    ''' </summary>
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean 'True if some boxes need to be updated
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    ''' <summary>
    ''' Free-form text kept exactly as given; this class neither parses nor checks it, and
    ''' InitFields clears it to an empty string.
    ''' </summary>
    Private m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal value As String)
            m_OverRides = value
        End Set
    End Property

    Private m_Year As Int32
    Public Property _Year() As Int32
        Get
            Return m_Year
        End Get
        Set(ByVal value As Int32)
            m_Year = value
        End Set
    End Property

    ''' <summary>
    ''' The slip count is an Int32 kept apart from the amounts; nothing here ties it to them, so it
    ''' is not recomputed when an amount changes.
    ''' </summary>
    Private m_T4ASlips As Int32
    Public Property _T4ASlips() As Int32
        Get
            Return m_T4ASlips
        End Get
        Set(ByVal value As Int32)
            m_T4ASlips = value
        End Set
    End Property

    ''' <summary>
    ''' Amounts from here on use Decimal, which keeps base-10 cents exact: 0.10 + 0.20 compares
    ''' equal to 0.30, where Double would not.
    ''' </summary>
    Private m_T4ASuper As Decimal
    Public Property _T4ASuper() As Decimal
        Get
            Return m_T4ASuper
        End Get
        Set(ByVal value As Decimal)
            m_T4ASuper = value
        End Set
    End Property

    Private m_T4ALumpSum As Decimal
    Public Property _T4ALumpSum() As Decimal
        Get
            Return m_T4ALumpSum
        End Get
        Set(ByVal value As Decimal)
            m_T4ALumpSum = value
        End Set
    End Property

    Private m_T4ASelf As Decimal
    Public Property _T4ASelf() As Decimal
        Get
            Return m_T4ASelf
        End Get
        Set(ByVal value As Decimal)
            m_T4ASelf = value
        End Set
    End Property

    Private m_T4AAnnuities As Decimal
    Public Property _T4AAnnuities() As Decimal
        Get
            Return m_T4AAnnuities
        End Get
        Set(ByVal value As Decimal)
            m_T4AAnnuities = value
        End Set
    End Property

    Private m_T4ARetiring As Decimal
    Public Property _T4ARetiring() As Decimal
        Get
            Return m_T4ARetiring
        End Get
        Set(ByVal value As Decimal)
            m_T4ARetiring = value
        End Set
    End Property

    Private m_T4ARetiringNon As Decimal
    Public Property _T4ARetiringNon() As Decimal
        Get
            Return m_T4ARetiringNon
        End Get
        Set(ByVal value As Decimal)
            m_T4ARetiringNon = value
        End Set
    End Property

    Private m_T4AOther As Decimal
    Public Property _T4AOther() As Decimal
        Get
            Return m_T4AOther
        End Get
        Set(ByVal value As Decimal)
            m_T4AOther = value
        End Set
    End Property

    Private m_T4APatronage As Decimal
    Public Property _T4APatronage() As Decimal
        Get
            Return m_T4APatronage
        End Get
        Set(ByVal value As Decimal)
            m_T4APatronage = value
        End Set
    End Property

    Private m_T4APast As Decimal
    Public Property _T4APast() As Decimal
        Get
            Return m_T4APast
        End Get
        Set(ByVal value As Decimal)
            m_T4APast = value
        End Set
    End Property

    Private m_T4APension As Decimal
    Public Property _T4APension() As Decimal
        Get
            Return m_T4APension
        End Get
        Set(ByVal value As Decimal)
            m_T4APension = value
        End Set
    End Property

    Private m_T4ATax As Decimal
    Public Property _T4ATax() As Decimal
        Get
            Return m_T4ATax
        End Get
        Set(ByVal value As Decimal)
            m_T4ATax = value
        End Set
    End Property

    Private m_T4ARESPAccum As Decimal
    Public Property _T4ARESPAccum() As Decimal
        Get
            Return m_T4ARESPAccum
        End Get
        Set(ByVal value As Decimal)
            m_T4ARESPAccum = value
        End Set
    End Property

    Private m_T4ARESPEd As Decimal
    Public Property _T4ARESPEd() As Decimal
        Get
            Return m_T4ARESPEd
        End Get
        Set(ByVal value As Decimal)
            m_T4ARESPEd = value
        End Set
    End Property

    ''' <summary>
    ''' _T4ARemit, _T4ADifference, _T4AOverPay and _T4AUnderPay are independent fields; none is
    ''' calculated from another here, so setting one leaves the others as they were.
    ''' </summary>
    Private m_T4ARemit As Decimal
    Public Property _T4ARemit() As Decimal
        Get
            Return m_T4ARemit
        End Get
        Set(ByVal value As Decimal)
            m_T4ARemit = value
        End Set
    End Property

    Private m_T4ADifference As Decimal
    Public Property _T4ADifference() As Decimal
        Get
            Return m_T4ADifference
        End Get
        Set(ByVal value As Decimal)
            m_T4ADifference = value
        End Set
    End Property

    Private m_T4AOverPay As Decimal
    Public Property _T4AOverPay() As Decimal
        Get
            Return m_T4AOverPay
        End Get
        Set(ByVal value As Decimal)
            m_T4AOverPay = value
        End Set
    End Property

    Private m_T4AUnderPay As Decimal
    Public Property _T4AUnderPay() As Decimal
        Get
            Return m_T4AUnderPay
        End Get
        Set(ByVal value As Decimal)
            m_T4AUnderPay = value
        End Set
    End Property

    Private m_T4AEnclosed As Decimal
    Public Property _T4AEnclosed() As Decimal
        Get
            Return m_T4AEnclosed
        End Get
        Set(ByVal value As Decimal)
            m_T4AEnclosed = value
        End Set
    End Property

    ''' <summary>
    ''' The contact and certification text fields start as Nothing and become empty strings after
    ''' InitFields; no length or format check is applied to any of them.
    ''' </summary>
    Private m_ContactFirst As String
    Public Property _ContactFirst() As String
        Get
            Return m_ContactFirst
        End Get
        Set(ByVal value As String)
            m_ContactFirst = value
        End Set
    End Property

    Private m_ContactLast As String
    Public Property _ContactLast() As String
        Get
            Return m_ContactLast
        End Get
        Set(ByVal value As String)
            m_ContactLast = value
        End Set
    End Property

    Private m_ContactPhoneAreaCode As String
    Public Property _ContactPhoneAreaCode() As String
        Get
            Return m_ContactPhoneAreaCode
        End Get
        Set(ByVal value As String)
            m_ContactPhoneAreaCode = value
        End Set
    End Property

    Private m_ContactPhone As String
    Public Property _ContactPhone() As String
        Get
            Return m_ContactPhone
        End Get
        Set(ByVal value As String)
            m_ContactPhone = value
        End Set
    End Property

    Private m_ContactPhoneExt As String
    Public Property _ContactPhoneExt() As String
        Get
            Return m_ContactPhoneExt
        End Get
        Set(ByVal value As String)
            m_ContactPhoneExt = value
        End Set
    End Property

    Private m_CertName As String
    Public Property _CertName() As String
        Get
            Return m_CertName
        End Get
        Set(ByVal value As String)
            m_CertName = value
        End Set
    End Property

    Private m_CertPosn As String
    Public Property _CertPosn() As String
        Get
            Return m_CertPosn
        End Get
        Set(ByVal value As String)
            m_CertPosn = value
        End Set
    End Property

    ''' <summary>
    ''' _SIN1 and _SIN2 are plain strings with no format check; InitFields clears both to empty
    ''' strings.
    ''' </summary>
    Private m_SIN1 As String
    Public Property _SIN1() As String
        Get
            Return m_SIN1
        End Get
        Set(ByVal value As String)
            m_SIN1 = value
        End Set
    End Property

    Private m_SIN2 As String
    Public Property _SIN2() As String
        Get
            Return m_SIN2
        End Get
        Set(ByVal value As String)
            m_SIN2 = value
        End Set
    End Property

    ''' <summary>
    ''' _RegNo1 to _RegNo3 are three separate strings; nothing here joins, orders or validates them.
    ''' </summary>
    Private m_RegNo1 As String
    Public Property _RegNo1() As String
        Get
            Return m_RegNo1
        End Get
        Set(ByVal value As String)
            m_RegNo1 = value
        End Set
    End Property

    Private m_RegNo2 As String
    Public Property _RegNo2() As String
        Get
            Return m_RegNo2
        End Get
        Set(ByVal value As String)
            m_RegNo2 = value
        End Set
    End Property

    Private m_RegNo3 As String
    Public Property _RegNo3() As String
        Get
            Return m_RegNo3
        End Get
        Set(ByVal value As String)
            m_RegNo3 = value
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so this can never be Nothing; before InitFields it holds Date.MinValue
    ''' and afterwards the DateSerial value set there, so a test for an unset date sees a different
    ''' value depending on whether InitFields has run.
    ''' </summary>
    Private m_CertDate As Date
    Public Property _CertDate() As Date
        Get
            Return m_CertDate
        End Get
        Set(ByVal value As Date)
            m_CertDate = value
        End Set
    End Property

    Private m_ContactNameToPrint As String
    Public Property _ContactNameToPrint() As String
        Get
            Return m_ContactNameToPrint
        End Get
        Set(ByVal value As String)
            m_ContactNameToPrint = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text only; this class never reads it to choose how a record is set up.
    ''' </summary>
    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property

    ''' <summary>
    ''' _T4AFees and _T4AAllOther are Decimal amounts like the others, declared after the text
    ''' fields and reset to 0 by InitFields.
    ''' </summary>
    Private m_T4AFees As Decimal
    Public Property _T4AFees() As Decimal
        Get
            Return m_T4AFees
        End Get
        Set(ByVal value As Decimal)
            m_T4AFees = value
        End Set
    End Property

    Private m_T4AAllOther As Decimal
    Public Property _T4AAllOther() As Decimal
        Get
            Return m_T4AAllOther
        End Get
        Set(ByVal value As Decimal)
            m_T4AAllOther = value
        End Set
    End Property

    ''' <summary>
    ''' _SuppressBoxes and _IncludedBoxes are stored separately and never checked against each
    ''' other, so a True flag together with a non-empty box list is accepted as is.
    ''' </summary>
    Private m_SuppressBoxes As Boolean
    Public Property _SuppressBoxes() As Boolean
        Get
            Return m_SuppressBoxes
        End Get
        Set(ByVal value As Boolean)
            m_SuppressBoxes = value
        End Set
    End Property

    Private m_IncludedBoxes As String
    Public Property _IncludedBoxes() As String
        Get
            Return m_IncludedBoxes
        End Get
        Set(ByVal value As String)
            m_IncludedBoxes = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets every field except m_T4ASum_ID: strings to "", numbers to 0, flags to False and
    ''' _CertDate to a fixed DateSerial date. It writes the private fields directly rather than
    ''' going through the properties, and only this class's own fields are touched. Friend scope
    ''' limits calls to code in the same assembly.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings become "" rather than staying Nothing, so after this call string members can be
        ' used on every text field without a null reference error.
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_OverRides = ""
        ' 0 is the reset value for both _Year and _T4ASlips, so a reset record reports no year and
        ' no slips.
        m_Year = 0
        m_T4ASlips = 0
        ' The Integer literal 0 widens implicitly to Decimal, so each amount starts at exactly
        ' zero.
        m_T4ASuper = 0
        m_T4ALumpSum = 0
        m_T4ASelf = 0
        m_T4AAnnuities = 0
        m_T4ARetiring = 0
        m_T4ARetiringNon = 0
        m_T4AOther = 0
        m_T4APatronage = 0
        m_T4APast = 0
        m_T4APension = 0
        m_T4ATax = 0
        m_T4ARESPAccum = 0
        m_T4ARESPEd = 0
        m_T4ARemit = 0
        m_T4ADifference = 0
        m_T4AOverPay = 0
        m_T4AUnderPay = 0
        m_T4AEnclosed = 0
        m_ContactFirst = ""
        m_ContactLast = ""
        m_ContactPhoneAreaCode = ""
        m_ContactPhone = ""
        m_ContactPhoneExt = ""
        m_CertName = ""
        m_CertPosn = ""
        m_SIN1 = ""
        m_SIN2 = ""
        m_RegNo1 = ""
        m_RegNo2 = ""
        m_RegNo3 = ""
        ' DateSerial builds the date from year, month and day; because this differs from
        ' Date.MinValue, a reset record and one never reset hold different _CertDate values.
        m_CertDate = DateSerial(1900, 1, 1)
        m_ContactNameToPrint = ""
        m_InitRecordMethod = ""
        ' These two amounts are reset here with the text fields around them, to the same 0 as the
        ' other Decimal amounts.
        m_T4AFees = 0
        m_T4AAllOther = 0
        ' Both box settings return to their neutral state together: the flag False and the box
        ' list empty.
        m_SuppressBoxes = False
        m_IncludedBoxes = ""
    End Sub

End Class '/T4A_Summary_Fields
