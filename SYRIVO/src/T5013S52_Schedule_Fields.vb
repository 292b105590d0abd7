''' <summary>
''' Holds one schedule record's values as plain fields behind public properties: a company number
''' and integer ID, free-text override and promoter name and phone strings, an amended flag, a
''' calculate-penalty flag, and a set of Decimal totals, calculated values and penalties. Each
''' property getter and setter reads or writes its own backing field directly, with no validation,
''' rounding or cross-field arithmetic. Related values therefore hold only what callers assign,
''' including combined totals and the overall penalty. InitFields is the only method; calling it
''' first gives empty strings instead of Nothing, and calling it on a used instance clears it for
''' reuse.
''' </summary>
Public Class T5013S52_Schedule_Fields
    Inherits Crud

#Region "Fields"

#Region "T5013S52"

    ''' <summary>
    ''' Holds Nothing after construction until InitFields sets it to an empty string.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' InitFields never touches this field, so the ID keeps its value when the other fields are
    ''' reset; on a new instance it starts at 0.
    ''' </summary>
    Private m_T5013S52_ID As Integer
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property T5013S52_ID() As Integer
        Get
            Return m_T5013S52_ID
        End Get
        Set(ByVal value As Integer)
            m_T5013S52_ID = value
        End Set
    End Property

#End Region

#Region "Page"
    ''' <summary>
    ''' Stored as an opaque string; nothing in this class parses or checks its content.
    ''' </summary>
    Private m_Overrides As String
    Private m_Amended As Boolean
    Private m_PromotersName As String
    Private m_PromotersPhone As String
    Private m_PromotersPhoneAreaCode As String
    ''' <summary>
    ''' The combined, calculated and penalty fields below are independent of the single-line totals;
    ''' assigning m_Total_120 = 100 and m_Total_121 = 50 leaves m_Total_120_121 at whatever was last
    ''' assigned, not 150.
    ''' </summary>
    Private m_Total_120_121 As Decimal
    Private m_Total_124_125 As Decimal
    Private m_Calc_120_121 As Decimal
    Private m_Calc_124_125 As Decimal
    Private m_Penalty_120_121 As Decimal
    Private m_Penalty_124_125 As Decimal
    ''' <summary>
    ''' Not summed from the two penalty fields: setting them to 10 and 5 leaves this at 0 until a
    ''' caller assigns 15.
    ''' </summary>
    Private m_TotalPenalty As Decimal
    Private m_Total_120 As Decimal
    Private m_Total_121 As Decimal
    Private m_Total_130 As Decimal
    Private m_Total_124 As Decimal
    Private m_Total_125 As Decimal
    Private m_Total_128 As Decimal
    Private m_Total_129 As Decimal
    Private m_Total_141 As Decimal
    Private m_Total_143 As Decimal
    Private m_Total_144 As Decimal
    Private m_Total_145 As Decimal
    ''' <summary>
    ''' Only stored here; no code in this class reads it to trigger a penalty calculation.
    ''' </summary>
    Private m_CalculatePenalty As Boolean

#End Region ' Page

#End Region ' Fields

#Region "Properties"

#Region "Page"

    ''' <summary>
    ''' The page properties carry a leading underscore, unlike CompanyNumber and T5013S52_ID;
    ''' callers must use these exact names.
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


    Public Property _PromotersName() As String
        Get
            Return m_PromotersName
        End Get
        Set(ByVal Value As String)
            m_PromotersName = Value
        End Set
    End Property

    Public Property _PromotersPhone() As String
        Get
            Return m_PromotersPhone
        End Get
        Set(ByVal Value As String)
            m_PromotersPhone = Value
        End Set
    End Property
    Public Property _PromotersPhoneAreaCode() As String
        Get
            Return m_PromotersPhoneAreaCode
        End Get
        Set(ByVal Value As String)
            m_PromotersPhoneAreaCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal values pass through unchanged, so a value such as 12.345 keeps its three decimal
    ''' places.
    ''' </summary>
    Public Property _Total_120_121() As Decimal
        Get
            Return m_Total_120_121
        End Get
        Set(ByVal Value As Decimal)
            m_Total_120_121 = Value
        End Set
    End Property

    Public Property _Total_124_125() As Decimal
        Get
            Return m_Total_124_125
        End Get
        Set(ByVal Value As Decimal)
            m_Total_124_125 = Value
        End Set
    End Property

    Public Property _Calc_120_121() As Decimal
        Get
            Return m_Calc_120_121
        End Get
        Set(ByVal Value As Decimal)
            m_Calc_120_121 = Value
        End Set
    End Property

    Public Property _Calc_124_125() As Decimal
        Get
            Return m_Calc_124_125
        End Get
        Set(ByVal Value As Decimal)
            m_Calc_124_125 = Value
        End Set
    End Property

    Public Property _Penalty_120_121() As Decimal
        Get
            Return m_Penalty_120_121
        End Get
        Set(ByVal Value As Decimal)
            m_Penalty_120_121 = Value
        End Set
    End Property

    Public Property _Penalty_124_125() As Decimal
        Get
            Return m_Penalty_124_125
        End Get
        Set(ByVal Value As Decimal)
            m_Penalty_124_125 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other penalty properties, this one only stores and returns the assigned value.
    ''' </summary>
    Public Property _TotalPenalty() As Decimal
        Get
            Return m_TotalPenalty
        End Get
        Set(ByVal Value As Decimal)
            m_TotalPenalty = Value
        End Set
    End Property

    Public Property _Total_120() As Decimal
        Get
            Return m_Total_120
        End Get
        Set(ByVal Value As Decimal)
            m_Total_120 = Value
        End Set
    End Property

    Public Property _Total_121() As Decimal
        Get
            Return m_Total_121
        End Get
        Set(ByVal Value As Decimal)
            m_Total_121 = Value
        End Set
    End Property

    Public Property _Total_130() As Decimal
        Get
            Return m_Total_130
        End Get
        Set(ByVal Value As Decimal)
            m_Total_130 = Value
        End Set
    End Property

    Public Property _Total_124() As Decimal
        Get
            Return m_Total_124
        End Get
        Set(ByVal Value As Decimal)
            m_Total_124 = Value
        End Set
    End Property

    Public Property _Total_125() As Decimal
        Get
            Return m_Total_125
        End Get
        Set(ByVal Value As Decimal)
            m_Total_125 = Value
        End Set
    End Property

    Public Property _Total_128() As Decimal
        Get
            Return m_Total_128
        End Get
        Set(ByVal Value As Decimal)
            m_Total_128 = Value
        End Set
    End Property

    Public Property _Total_129() As Decimal
        Get
            Return m_Total_129
        End Get
        Set(ByVal Value As Decimal)
            m_Total_129 = Value
        End Set
    End Property

    Public Property _Total_141() As Decimal
        Get
            Return m_Total_141
        End Get
        Set(ByVal Value As Decimal)
            m_Total_141 = Value
        End Set
    End Property

    Public Property _Total_143() As Decimal
        Get
            Return m_Total_143
        End Get
        Set(ByVal Value As Decimal)
            m_Total_143 = Value
        End Set
    End Property

    Public Property _Total_144() As Decimal
        Get
            Return m_Total_144
        End Get
        Set(ByVal Value As Decimal)
            m_Total_144 = Value
        End Set
    End Property

    Public Property _Total_145() As Decimal
        Get
            Return m_Total_145
        End Get
        Set(ByVal Value As Decimal)
            m_Total_145 = Value
        End Set
    End Property

    ''' <summary>
    ''' Toggling this flag changes nothing else on the object.
    ''' </summary>
    Public Property _CalculatePenalty() As Boolean
        Get
            Return m_CalculatePenalty
        End Get
        Set(ByVal Value As Boolean)
            m_CalculatePenalty = Value
        End Set
    End Property

#End Region ' Page

#End Region ' Properties

#Region "Methods"

#Region "Init"

    ''' <summary>
    ''' Friend scope limits callers to the same assembly; it resets every field except m_T5013S52_ID
    ''' to a known empty state.
    ''' </summary>
    Friend Sub InitFields()
        ' Strings are set to "" rather than left as Nothing, so callers can read their length or
        ' concatenate them without a null check once this has run.
        Me.m_CompanyNumber = ""
        Me.m_Overrides = ""
        Me.m_Amended = False
        Me.m_PromotersName = ""
        Me.m_PromotersPhone = ""
        Me.m_PromotersPhoneAreaCode = ""
        ' Zero is already the default for Decimal fields, so these assignments only matter when an
        ' instance that held values is being reused.
        Me.m_Total_120_121 = 0
        Me.m_Total_124_125 = 0
        Me.m_Calc_120_121 = 0
        Me.m_Calc_124_125 = 0
        Me.m_Penalty_120_121 = 0
        Me.m_Penalty_124_125 = 0
        Me.m_TotalPenalty = 0
        Me.m_Total_120 = 0
        Me.m_Total_121 = 0
        Me.m_Total_130 = 0
        Me.m_Total_124 = 0
        Me.m_Total_125 = 0
        Me.m_Total_128 = 0
        Me.m_Total_129 = 0
        Me.m_Total_141 = 0
        Me.m_Total_143 = 0
        Me.m_Total_144 = 0
        Me.m_Total_145 = 0
        ' Both flags end False, which is also their default on a new instance.
        Me.m_CalculatePenalty = False

    End Sub

#End Region ' Init

#Region "Overrides"

#Region "Inherited"

#End Region ' Inherited

#End Region ' Overrides
#Region "Helpers"

#Region "Areas"

#End Region ' Areas

#End Region ' Helpers

#End Region ' Methods

End Class
