' Holds one schedule record as typed values in a class derived from Crud. Each public property
' reads and writes its own private backing field directly, with no validation or conversion.
' InitFields puts the non-identity values back to blank defaults, so one instance can be reused
' for another record.
#Region " Imports "

Option Explicit On

Imports DT.DataAccess
Imports Common.Globals

Imports Common.DBFieldInfo, Common.Globals3

#End Region

#Region " Main Class "
Public Class OURSPARESCH008_Schedule_Fields
    Inherits Crud
#Region " Autocode fields private variable definitions. "


    ''' <summary>
    ''' Backing fields for the record's columns; InitFields resets all of them except the identity.
    ''' </summary>
    Private m_CompanyNumber As String
    ''' <summary>
    ''' Until InitFields runs, the String fields hold Nothing rather than empty strings.
    ''' </summary>
    Private m_Overrides As String
    ''' <summary>
    ''' Holds 0 on a new instance until a caller assigns an identity.
    ''' </summary>
    Private m_OURSPARESCH008_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal

#End Region
#Region " Autocode Public Property Definitions "


    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal Value As String)
            m_CompanyNumber = Value
        End Set
    End Property


    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property


    ''' <summary>
    ''' This setter is the only place in the class that writes the identity.
    ''' </summary>
    Public Property OURSPARESCH008_ID() As Integer
        Get
            Return m_OURSPARESCH008_ID
        End Get
        Set(ByVal Value As Integer)
            m_OURSPARESCH008_ID = Value
        End Set
    End Property


    Public Property _NeedTotals() As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(ByVal Value As Boolean)
            m_NeedTotals = Value
        End Set
    End Property


    Public Property _InitRecordMethod() As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(ByVal Value As String)
            m_InitRecordMethod = Value
        End Set
    End Property


    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal Value As Decimal)
            m_Payments = Value
        End Set
    End Property


#End Region

#Region " AutoCode InitFields"

    ''' <summary>
    ''' Leaves OURSPARESCH008_ID untouched, so the loaded row's identity survives a reset; New
    ''' Decimal() sets _Payments to zero.
    ''' </summary>
    Friend Sub InitFields()

        ' Strings are reset to "" rather than Nothing, so right after this call these properties
        ' can be compared or concatenated without a Nothing check.
        CompanyNumber = ""
        _Overrides = ""
        ' False is also the value a new instance starts with.
        _NeedTotals = False
        _InitRecordMethod = ""
        _Payments = New Decimal()

    End Sub

#End Region

End Class
#End Region
