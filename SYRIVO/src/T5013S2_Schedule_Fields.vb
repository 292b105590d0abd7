' Holds one record's values in private fields: a company number, an integer ID, an overrides
' string, an amended flag and six decimal totals. Each field is read and written through a
' property that does no checks. InitFields puts every field except the ID back to empty, False or
' zero.
Option Strict Off
Option Explicit On

Public Class T5013S2_Schedule_Fields
    Inherits Crud
    ''' <summary>
    ''' Holds Nothing until the setter or InitFields assigns it; InitFields sets it to an empty
    ''' string.
    ''' </summary>
    Dim m_CompanyNumber As String
    Dim m_T5013S2_ID As Integer
    Dim m_Overrides As String
    Dim m_Amended As Boolean
    Dim m_Total_A As Decimal
    Dim m_Total_B As Decimal
    Dim m_Total_C As Decimal
    Dim m_Total_D As Decimal
    Dim m_Total_E As Decimal
    Dim m_Total_F As Decimal

    Public Property CompanyNumber() As String
        Get
            CompanyNumber = m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property
    Public Property T5013S2_ID() As Integer
        Get
            T5013S2_ID = m_T5013S2_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5013S2_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' The leading underscore is part of the public name, so callers use _Overrides, _Amended and
    ''' the _Total_ properties exactly as spelled.
    ''' </summary>
    Public Property _Overrides() As String
        Get
            _Overrides = m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property
    Public Property _Amended() As Boolean
        Get
            _Amended = m_Amended
        End Get
        Set(ByVal Value As Boolean)
            m_Amended = Value
        End Set
    End Property
    Public Property _Total_A() As Decimal
        Get
            _Total_A = m_Total_A
        End Get
        Set(ByVal Value As Decimal)
            m_Total_A = Value
        End Set
    End Property
    Public Property _Total_B() As Decimal
        Get
            _Total_B = m_Total_B
        End Get
        Set(ByVal Value As Decimal)
            m_Total_B = Value
        End Set
    End Property
    Public Property _Total_C() As Decimal
        Get
            _Total_C = m_Total_C
        End Get
        Set(ByVal Value As Decimal)
            m_Total_C = Value
        End Set
    End Property
    Public Property _Total_D() As Decimal
        Get
            _Total_D = m_Total_D
        End Get
        Set(ByVal Value As Decimal)
            m_Total_D = Value
        End Set
    End Property
    Public Property _Total_E() As Decimal
        Get
            _Total_E = m_Total_E
        End Get
        Set(ByVal Value As Decimal)
            m_Total_E = Value
        End Set
    End Property
    Public Property _Total_F() As Decimal
        Get
            _Total_F = m_Total_F
        End Get
        Set(ByVal Value As Decimal)
            m_Total_F = Value
        End Set
    End Property
    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. m_T5013S2_ID is not touched and keeps
    ''' its value: an ID of 42 stays 42 while the six totals drop to 0.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
        m_Total_A = 0
        m_Total_B = 0
        m_Total_C = 0
        m_Total_D = 0
        m_Total_E = 0
        m_Total_F = 0
    End Sub
End Class
