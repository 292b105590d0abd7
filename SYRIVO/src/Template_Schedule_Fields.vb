''' <summary>
''' Holds the template schedule record's fields and loads them from a database row. The properties
''' read and write their private fields directly. InitFields resets every field except the identity,
''' and LoadFromDataReader2 fills the fields from the current row of a data reader while recording
''' each loaded value, under its property name, in a list of original values. TEMPLATESCHEDULE
''' inherits this class and runs InitFields from its constructor and from BeforeAdd.
''' </summary>
Public Class Template_Schedule_Fields
    Inherits Crud

    Private m_TemplateSchedule_ID As Integer
    Public Property TemplateSchedule_ID() As Integer
        Get
            Return m_TemplateSchedule_ID
        End Get
        Set(ByVal value As Integer)
            m_TemplateSchedule_ID = value
        End Set
    End Property

    Private m_CompanyNumber As String
    Public Property CompanyNumber() As String
        Get
            Return m_CompanyNumber
        End Get
        Set(ByVal value As String)
            m_CompanyNumber = value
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
    Private m_OverRides As String
    Public Property _OverRides() As String
        Get
            Return m_OverRides
        End Get
        Set(ByVal value As String)
            m_OverRides = value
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


    Private m_Payments As Decimal
    Public Property _Payments() As Decimal
        Get
            Return m_Payments
        End Get
        Set(ByVal value As Decimal)
            m_Payments = value
        End Set
    End Property


    ''' <summary>
    ''' Leaves m_TemplateSchedule_ID as it is, so a reset keeps the record's identity.
    ''' </summary>
    Friend Sub InitFields()
        m_CompanyNumber = ""
        m_NeedTotals = False
        m_OverRides = ""
        m_InitRecordMethod = ""
        m_Payments = 0
    End Sub

    ''' <summary>
    ''' origValues is cleared first, so it ends up holding exactly one entry per field, six in all,
    ''' in load order. A DBNull in a checked column leaves that field's earlier value, so run
    ''' InitFields first when reusing the object. NeedTotals and Payments have no DBNull check, so
    ''' those columns must hold values.
    ''' </summary>
    Friend Sub LoadFromDataReader2(ByVal dr As IDataReader, ByVal origValues As ArrayList)
        origValues.Clear()
        ' The TemplateSum_ID column feeds TemplateSchedule_ID. Each origValues entry is named
        ' after the property, including its leading underscore, not after the column.
        If Not IsDBNull(dr("TemplateSum_ID")) Then m_TemplateSchedule_ID = dr("TemplateSum_ID")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_TemplateSchedule_ID, "TemplateSchedule_ID"))

        If Not IsDBNull(dr("CompanyNumber")) Then m_CompanyNumber = dr("CompanyNumber")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_CompanyNumber, "CompanyNumber"))

        m_NeedTotals = dr("NeedTotals")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_NeedTotals, "_NeedTotals"))

        If Not IsDBNull(dr("OverRides")) Then m_OverRides = dr("OverRides")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_OverRides, "_OverRides"))

        If Not IsDBNull(dr("InitRecordMethod")) Then m_InitRecordMethod = dr("InitRecordMethod")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_InitRecordMethod, "_InitRecordMethod"))


        m_Payments = dr("Payments")
        origValues.Add(New Common.CommonSpace.ArrayInfoElement(m_Payments, "_Payments"))

    End Sub

End Class
