''' <summary>
''' Holds one record's values as simple properties over private fields and inherits from Crud.
''' InitFields resets the text fields and flag but leaves T5013S50_ID untouched.
''' </summary>
Public Class T5013S50_Schedule_Fields
    Inherits Crud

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
    ''' InitFields does not reset this, so it keeps whatever ID was set before.
    ''' </summary>
    Private m_T5013S50_ID As Integer
    Public Property T5013S50_ID() As Integer
        Get
            Return m_T5013S50_ID
        End Get
        Set(ByVal Value As Integer)
            m_T5013S50_ID = Value
        End Set
    End Property

    Private m_Overrides As String
    Public Property _Overrides() As String
        Get
            Return m_Overrides
        End Get
        Set(ByVal Value As String)
            m_Overrides = Value
        End Set
    End Property

    Private m_Amended As Boolean
    Public Property _Amended() As Boolean
        Get
            Return m_Amended
        End Get
        Set(ByVal Value As Boolean)
            m_Amended = Value
        End Set
    End Property

    ' Initialize fields
    Friend Sub InitFields()
        ' After this call, the text fields hold empty strings rather than Nothing.
        m_CompanyNumber = ""
        m_Overrides = ""
        m_Amended = False
    End Sub

End Class
