' Holds one stored row of amount lines, keyed by company number, as plain fields behind get/set
' properties, with the row storage inherited from Crud. The setters store values exactly as given:
' they do no checking and no recalculation, and they raise no events. InitFields brings a row back
' to its blank state. Until InitFields or a setter runs, the two String fields hold Nothing rather
' than an empty string, while the Decimal and Boolean fields start at zero and False.
Imports DT
''' <summary>
''' Stored fields: the company key, row identity, override list, amended flag and the amount lines.
''' </summary>
Public Class T5013S100_Schedule_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    ''' <summary>
    ''' This Integer starts at 0 on construction and changes only through its property, since
    ''' InitFields leaves it alone.
    ''' </summary>
    Private m_T5013S100_ID As Integer
    ''' <summary>
    ''' This holds Nothing before the first InitFields call or set, so a caller that runs string
    ''' methods on _Overrides before then gets a null reference.
    ''' </summary>
    Private m_Overrides As String
    Private m_Amended As Boolean
    ''' <summary>
    ''' The amounts are Decimal, so cent values such as 0.10 are stored exactly and sums of lines do
    ''' not drift the way Double sums can.
    ''' </summary>
    Private m_Amt2599 As Decimal
    Private m_Amt3499 As Decimal
    Private m_Amt3620 As Decimal
    Private m_Amt3640 As Decimal
    Private m_Amt3849 As Decimal
    Private m_Amt3580 As Decimal
    Private m_Amt3600 As Decimal
    Private m_Amt1300 As Decimal
    Private m_Amt2180 As Decimal
    Private m_Amt2780 As Decimal
    Private m_Amt3260 As Decimal
    ''' <summary>
    ''' Assigning the company number only changes the key value in memory; nothing is reloaded or
    ''' saved until the inherited row code runs.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Public Property T5013S100_ID As Integer

        Get

            Return m_T5013S100_ID

        End Get

        Set(ByVal Value As Integer)

            m_T5013S100_ID = Value

        End Set

    End Property

    ''' <summary>
    ''' A comma-separated list of overridden field names. The calculations keep any field named here
    ''' instead of recalculating it.
    ''' </summary>
    Public Property _Overrides() As String

        Get

            Return m_Overrides

        End Get

        Set(ByVal Value As String)

            m_Overrides = Value

        End Set

    End Property

    Public Property _Amended() As Boolean

        Get

            Return m_Amended

        End Get

        Set(ByVal Value As Boolean)

            m_Amended = Value

        End Set

    End Property

    Public Property _Amt2599() As Decimal

        Get

            Return m_Amt2599

        End Get

        Set(ByVal Value As Decimal)

            m_Amt2599 = Value

        End Set

    End Property

    Public Property _Amt3499() As Decimal

        Get

            Return m_Amt3499

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3499 = Value

        End Set

    End Property

    Public Property _Amt3620() As Decimal

        Get

            Return m_Amt3620

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3620 = Value

        End Set

    End Property

    Public Property _Amt3640() As Decimal

        Get

            Return m_Amt3640

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3640 = Value

        End Set

    End Property

    Public Property _Amt3849() As Decimal

        Get

            Return m_Amt3849

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3849 = Value

        End Set

    End Property

    Public Property _Amt3580() As Decimal

        Get

            Return m_Amt3580

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3580 = Value

        End Set

    End Property

    Public Property _Amt3600() As Decimal

        Get

            Return m_Amt3600

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3600 = Value

        End Set

    End Property

    Public Property _Amt1300() As Decimal

        Get

            Return m_Amt1300

        End Get

        Set(ByVal Value As Decimal)

            m_Amt1300 = Value

        End Set

    End Property

    Public Property _Amt2180() As Decimal

        Get

            Return m_Amt2180

        End Get

        Set(ByVal Value As Decimal)

            m_Amt2180 = Value

        End Set

    End Property

    Public Property _Amt2780() As Decimal

        Get

            Return m_Amt2780

        End Get

        Set(ByVal Value As Decimal)

            m_Amt2780 = Value

        End Set

    End Property

    Public Property _Amt3260() As Decimal

        Get

            Return m_Amt3260

        End Get

        Set(ByVal Value As Decimal)

            m_Amt3260 = Value

        End Set

    End Property

    ''' <summary>
    ''' Resets every field except the row identity, which stays as last loaded.
    ''' </summary>
    Friend Sub InitFields()

        ' Left blank here; callers that add rows call InitFieldsDef afterwards to fill in the
        ' current company.
        m_CompanyNumber = ""
        ' After a reset, no field counts as overridden, so the next calculation recomputes every
        ' line.
        m_Overrides = ""
        ' A reset row is never flagged as amended; the flag has to be set again for each row after
        ' InitFields.
        m_Amended = False
        ' The literal is a Double, converted implicitly to Decimal zero.
        m_Amt2599 = 0.0
        ' Each amount goes back to zero, so a total built from these lines right after a reset
        ' comes to 0.00 until the amounts are filled in again.
        m_Amt3499 = 0.0
        m_Amt3620 = 0.0
        m_Amt3640 = 0.0
        m_Amt3849 = 0.0
        m_Amt3580 = 0.0
        m_Amt3600 = 0.0
        m_Amt1300 = 0.0
        m_Amt2180 = 0.0
        m_Amt2780 = 0.0
        m_Amt3260 = 0.0


    End Sub

End Class
