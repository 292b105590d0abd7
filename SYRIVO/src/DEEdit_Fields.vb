''' <summary>
''' Holds page number, panel number, DERow, form name, form version and DEEdit_Id as public
''' properties over private fields on a Crud subclass, and InitFields resets all of them except the
''' id.
''' </summary>
Public Class DEEdit_Fields
    Inherits Crud

    

#Region "SELECTABLE FIELDS" ' ================================================== SELECTABLE FIELDS


    Private m_PageNumber As Int32
    Private m_PanelNumber As Int32
    Private m_DEEdit_Id As Int32
    ''' <summary>
    ''' The three string fields stay Nothing until a setter or InitFields assigns them.
    ''' </summary>
    Private m_DERow As String
    Private m_FormNamex As String
    Private m_FormVersion As String

    ''' <summary>
    ''' Each setter stores its value as given, with no check or conversion.
    ''' </summary>
    Public Property _FormVersion() As String
        Get
            Return m_FormVersion
        End Get
        Set(ByVal Value As String)
            m_FormVersion = Value

        End Set
    End Property

    Public Property _PageNumber() As Int32
        Get
            Return m_PageNumber
        End Get
        Set(ByVal Value As Int32)
            m_PageNumber = Value

        End Set
    End Property

    Public Property _PanelNumber() As Int32
        Get
            Return m_PanelNumber
        End Get
        Set(ByVal Value As Int32)
            m_PanelNumber = Value

        End Set
    End Property

    Public Property DEEdit_Id() As Int32
        Get
            Return m_DEEdit_Id
        End Get
        Set(ByVal Value As Int32)
            m_DEEdit_Id = Value

        End Set
    End Property

    Public Property DERow() As String
        Get
            Return m_DERow
        End Get
        Set(ByVal Value As String)
            m_DERow = Value

        End Set
    End Property

    Public Property _FormNamex() As String
        Get
            Return m_FormNamex
        End Get
        Set(ByVal Value As String)
            m_FormNamex = Value

        End Set
    End Property


    ''' <summary>
    ''' Sets the numbers to 0 and the strings to empty text rather than Nothing, but leaves
    ''' m_DEEdit_Id as it was, so the id survives a reset.
    ''' </summary>
    Friend Sub InitFields()


        m_PageNumber = 0
        m_PanelNumber = 0
        m_DERow = ""
        m_FormNamex = ""
        m_FormVersion = ""

    End Sub


#End Region ' ================================================== SELECTABLE FIELDS        

End Class
