' Holds the values of one record as properties that read and write private backing fields
' directly, with no checks or conversions, on top of the Crud base class. InitFields returns the
' record to a blank state. The identity number is the one field it leaves untouched, so it keeps
' its last value across a reset.
Option Explicit On

Public Class OURSPARESCH005_Schedule_Fields
    Inherits Crud

    Private m_CompanyNumber As String
    Private m_Overrides As String
    Private m_OURSPARESCH005_ID As Integer
    Private m_NeedTotals As Boolean
    Private m_InitRecordMethod As String
    Private m_Payments As Decimal

    Public Property CompanyNumber As String
        Get
            Return m_CompanyNumber
        End Get
        Set(value As String)
            m_CompanyNumber = value
        End Set
    End Property
    Public Property _Overrides As String
        Get
            Return m_Overrides
        End Get
        Set(value As String)
            m_Overrides = value
        End Set
    End Property
    Public Property OURSPARESCH005_ID As Integer
        Get
            Return m_OURSPARESCH005_ID
        End Get
        Set(value As Integer)
            m_OURSPARESCH005_ID = value
        End Set
    End Property
    Public Property _NeedTotals As Boolean
        Get
            Return m_NeedTotals
        End Get
        Set(value As Boolean)
            m_NeedTotals = value
        End Set
    End Property
    Public Property _InitRecordMethod As String
        Get
            Return m_InitRecordMethod
        End Get
        Set(value As String)
            m_InitRecordMethod = value
        End Set
    End Property
    Public Property _Payments As Decimal
        Get
            Return m_Payments
        End Get
        Set(value As Decimal)
            m_Payments = value
        End Set
    End Property

    Friend Sub InitFields()

        ' Strings are set to empty rather than Nothing, so callers can compare or join them
        ' without a null check.
        m_CompanyNumber = ""
        m_Overrides = ""

        '   a blank slip (BEFORE ADD) is called
        '       initialize any variables required for a new slip
        m_NeedTotals = False

        m_InitRecordMethod = ""
        ' Payments starts at zero, so a blank record adds nothing to a payments sum.
        m_Payments = 0

    End Sub
End Class
