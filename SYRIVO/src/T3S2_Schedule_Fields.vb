Public Class T3S2_Schedule_Fields
    Inherits SYRIVO.Crud
#Region "FIELDS"
    '' SIGNATURES
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Sole key of the record: the derived constructor sets KeyCount to 1 with this as Key1Name, so
    ''' each company number addresses one schedule row.
    ''' </summary>
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Private m_Overrides As String
    ''' <summary>
    ''' Read as text that counts as empty once its commas are stripped, so ",," means nothing is
    ''' overridden. The clear-overrides button only asks for confirmation when something other than
    ''' commas remains.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal value As String)
            m_Overrides = value
        End Set
    End Property
    Private m_T3S2_ID As Integer
    ''' <summary>
    ''' Identity column, named in IdentityField by the derived constructor. InitFields leaves it
    ''' unchanged, so an add keeps whatever value was last held here.
    ''' </summary>
    Public Property T3S2_ID() As Integer
        Get
            Return m_T3S2_ID
        End Get
        Set(ByVal value As Integer)
            m_T3S2_ID = value
        End Set
    End Property
    Private m_NeedTotals As Boolean
    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal value As Boolean)
            m_NeedTotals = value
        End Set
    End Property

    Private m_InitRecordMethod As String
    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    'WE DON'T WANT TO FLOW DATA OUT OF THIS SCREEN?
    Private m_Payments As Decimal
    ''' <summary>
    ''' Read under the PAYMENTS mapping, which the derived CalculationMappings sends to the
    ''' "payments" column of T3s2.
    ''' </summary>
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property
    '' end signatures

    Private m_Line1c3 As Decimal
    ''' <summary>
    ''' Third columns are outputs that InternalCalcuations overwrites on every calculation pass, so
    ''' a value stored here directly is replaced. For example, 500 in column 1 and 200 in column 2
    ''' give 300.
    ''' </summary>
    Public Property _Line1c3() As Decimal
        Get
            Return m_Line1c3
        End Get
        Set(ByVal value As Decimal)
            m_Line1c3 = value
        End Set
    End Property
    Private m_Line1c1 As Decimal
    Public Property _Line1c1() As Decimal
        Get
            Return m_Line1c1
        End Get
        Set(ByVal value As Decimal)
            m_Line1c1 = value
        End Set
    End Property
    Private m_Line1c2 As Decimal
    Public Property _Line1c2() As Decimal
        Get
            Return m_Line1c2
        End Get
        Set(ByVal value As Decimal)
            m_Line1c2 = value
        End Set
    End Property
    Private m_Line2c1 As Decimal
    Public Property _Line2c1() As Decimal
        Get
            Return m_Line2c1
        End Get
        Set(ByVal value As Decimal)
            m_Line2c1 = value
        End Set
    End Property
    Private m_Line2c2 As Decimal
    Public Property _Line2c2() As Decimal
        Get
            Return m_Line2c2
        End Get
        Set(ByVal value As Decimal)
            m_Line2c2 = value
        End Set
    End Property
    Private m_Line2c3 As Decimal
    Public Property _Line2c3() As Decimal
        Get
            Return m_Line2c3
        End Get
        Set(ByVal value As Decimal)
            m_Line2c3 = value
        End Set
    End Property
    Private m_Line3c1 As Decimal
    Public Property _Line3c1() As Decimal
        Get
            Return m_Line3c1
        End Get
        Set(ByVal value As Decimal)
            m_Line3c1 = value
        End Set
    End Property
    Private m_Line3c2 As Decimal
    Public Property _Line3c2() As Decimal
        Get
            Return m_Line3c2
        End Get
        Set(ByVal value As Decimal)
            m_Line3c2 = value
        End Set
    End Property
    Private m_Line3c3 As Decimal
    Public Property _Line3c3() As Decimal
        Get
            Return m_Line3c3
        End Get
        Set(ByVal value As Decimal)
            m_Line3c3 = value
        End Set
    End Property
    Private m_Line4c1 As Decimal
    Public Property _Line4c1() As Decimal
        Get
            Return m_Line4c1
        End Get
        Set(ByVal value As Decimal)
            m_Line4c1 = value
        End Set
    End Property
    Private m_Line4c2 As Decimal
    Public Property _Line4c2() As Decimal
        Get
            Return m_Line4c2
        End Get
        Set(ByVal value As Decimal)
            m_Line4c2 = value
        End Set
    End Property
    Private m_Line4c3 As Decimal
    Public Property _Line4c3() As Decimal
        Get
            Return m_Line4c3
        End Get
        Set(ByVal value As Decimal)
            m_Line4c3 = value
        End Set
    End Property
    Private m_Line5c1 As Decimal
    Public Property _Line5c1() As Decimal
        Get
            Return m_Line5c1
        End Get
        Set(ByVal value As Decimal)
            m_Line5c1 = value
        End Set
    End Property
    Private m_Line5c2 As Decimal
    Public Property _Line5c2() As Decimal
        Get
            Return m_Line5c2
        End Get
        Set(ByVal value As Decimal)
            m_Line5c2 = value
        End Set
    End Property
    Private m_Line6c1 As Decimal
    Public Property _Line6c1() As Decimal
        Get
            Return m_Line6c1
        End Get
        Set(ByVal value As Decimal)
            m_Line6c1 = value
        End Set
    End Property
    Private m_Line6c2 As Decimal
    Public Property _Line6c2() As Decimal
        Get
            Return m_Line6c2
        End Get
        Set(ByVal value As Decimal)
            m_Line6c2 = value
        End Set
    End Property
    Private m_Line6c3 As Decimal
    Public Property _Line6c3() As Decimal
        Get
            Return m_Line6c3
        End Get
        Set(ByVal value As Decimal)
            m_Line6c3 = value
        End Set
    End Property
    Private m_Line7c1 As Decimal
    Public Property _Line7c1() As Decimal
        Get
            Return m_Line7c1
        End Get
        Set(ByVal value As Decimal)
            m_Line7c1 = value
        End Set
    End Property
    Private m_Line7c2 As Decimal
    Public Property _Line7c2() As Decimal
        Get
            Return m_Line7c2
        End Get
        Set(ByVal value As Decimal)
            m_Line7c2 = value
        End Set
    End Property
    Private m_Line7c3 As Decimal
    Public Property _Line7c3() As Decimal
        Get
            Return m_Line7c3
        End Get
        Set(ByVal value As Decimal)
            m_Line7c3 = value
        End Set
    End Property
    Private m_Line8c1 As Decimal
    Public Property _Line8c1() As Decimal
        Get
            Return m_Line8c1
        End Get
        Set(ByVal value As Decimal)
            m_Line8c1 = value
        End Set
    End Property
    Private m_Line8c2 As Decimal
    Public Property _Line8c2() As Decimal
        Get
            Return m_Line8c2
        End Get
        Set(ByVal value As Decimal)
            m_Line8c2 = value
        End Set
    End Property
    Private m_Line8c3 As Decimal
    Public Property _Line8c3() As Decimal
        Get
            Return m_Line8c3
        End Get
        Set(ByVal value As Decimal)
            m_Line8c3 = value
        End Set
    End Property
    Private m_Line9 As Decimal
    Public Property _Line9() As Decimal
        Get
            Return m_Line9
        End Get
        Set(ByVal value As Decimal)
            m_Line9 = value
        End Set
    End Property
    Private m_Line5c3 As Decimal
    ''' <summary>
    ''' Declared out of line order but handled like the other third columns, both in the subtraction
    ''' and in the reset.
    ''' </summary>
    Public Property _Line5c3() As Decimal
        Get
            Return m_Line5c3
        End Get
        Set(ByVal value As Decimal)
            m_Line5c3 = value
        End Set
    End Property
    Private m_Year As Integer
    Public Property _Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property
    Private m_ToBePrinted As Boolean
    Public Property _ToBePrinted() As Boolean
        Get
            Return m_ToBePrinted
        End Get
        Set(ByVal value As Boolean)
            m_ToBePrinted = value
        End Set
    End Property
#End Region

#Region "INITIALIZATION"

    ''' <summary>
    ''' Resets every stored value except T3S2_ID to empty text, zero or False. Because CompanyNumber
    ''' is cleared, callers must set it again afterwards: BeforeAdd does this by calling
    ''' InitFieldsDef, and Setup assigns the current company on its own.
    ''' </summary>
    Friend Sub InitFields()
        CompanyNumber = "" ' ALWAYS in KEY!!!
        _Overrides = ""
        _NeedTotals = False
        _InitRecordMethod = ""
        _Payments = 0
        _Line1c3 = 0
        _Line1c1 = 0
        _Line1c2 = 0
        _Line2c1 = 0
        _Line2c2 = 0
        _Line2c3 = 0
        _Line3c1 = 0
        _Line3c2 = 0
        _Line3c3 = 0
        _Line4c1 = 0
        _Line4c2 = 0
        _Line4c3 = 0
        _Line5c1 = 0
        _Line5c2 = 0
        _Line6c1 = 0
        _Line6c2 = 0
        _Line6c3 = 0
        _Line7c1 = 0
        _Line7c2 = 0
        _Line7c3 = 0
        _Line8c1 = 0
        _Line8c2 = 0
        _Line8c3 = 0
        ' Zeroed along with its inputs, so a freshly reset record shows a total of 0 until the
        ' next calculation pass recomputes it.
        _Line9 = 0
        _Line5c3 = 0
        _Year = 0
        _ToBePrinted = False
    End Sub

#End Region

End Class
