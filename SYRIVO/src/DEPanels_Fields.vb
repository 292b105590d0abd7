''' <summary>
''' Holds one panel-layout record as plain backing fields behind get/set properties, on top of the
''' Crud base. The DEPanels subclass names FORMNAME and DEPANELS_ID as its two keys, sorts on
''' pagenumber then panelnumber, and filters on page, panel and form version. Before each add it
''' calls InitFields to blank every field and then InitFieldsDef to fill in slip-specific defaults.
''' That order must hold, or the blanking would wipe the defaults.
''' </summary>
Public Class DEPanels_Fields
    Inherits Crud


    Private m_FormName As String
    Private m_FormVersion As String
    Private m_Active As Boolean
    Private m_PageNumber As Integer
    Private m_PanelNumber As Integer
    Private m_Banded As Boolean
    Private m_BandHeight As Integer
    Private m_BackColor As String
    Private m_BandColor As String
    Private m_Height As Integer
    Private m_AutoHeight As Boolean
    Private m_BorderStyle As String
    Private m_AutoScroll As Boolean
    ''' <summary>
    ''' Identity value; InitFields leaves it untouched, so a reset keeps the current id.
    ''' </summary>
    Private m_DEPanels_ID As Integer

    ''' <summary>
    ''' InitFieldsDef sets this to "1", or to the snapshot's version when one is enabled, and it is
    ''' matched as text in the formversion filter.
    ''' </summary>
    Public Property _FormVersion() As String
        Get
            Return m_FormVersion
        End Get
        Set(ByVal Value As String)

            m_FormVersion = Value
        End Set
    End Property

    Public Property FormName() As String
        Get
            Return m_FormName
        End Get
        Set(ByVal Value As String)
            m_FormName = Value
        End Set
    End Property
    
    
    Public Property _Active() As Boolean
        Get
            Return m_Active
        End Get
        Set(ByVal Value As Boolean)
            m_Active = value
        End Set
    End Property
    
    ''' <summary>
    ''' Together with _PanelNumber and _FormVersion, this picks the row that UpdateDependentData
    ''' loads.
    ''' </summary>
    Public Property _PageNumber() As Integer
        Get
            Return m_PageNumber
        End Get
        Set(ByVal Value As Integer)
            m_PageNumber = value
        End Set
    End Property
    
    Public Property _PanelNumber() As Integer
        Get
            Return m_PanelNumber
        End Get
        Set(ByVal Value As Integer)
            m_PanelNumber = value
        End Set
    End Property
    
    Public Property _Banded() As Boolean
        Get
            Return m_Banded
        End Get
        Set(ByVal Value As Boolean)
            m_Banded = value
        End Set
    End Property
    
    Public Property _BandHeight() As Integer
        Get
            Return m_BandHeight
        End Get
        Set(ByVal Value As Integer)
            m_BandHeight = value
        End Set
    End Property
    
    ''' <summary>
    ''' Stored as the text that EncodeColor produces; the calculation step decodes it for its button
    ''' and shows gray when it is empty.
    ''' </summary>
    Public Property _BackColor() As String
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As String)
            m_BackColor = value
        End Set
    End Property
    
    ''' <summary>
    ''' Handled like _BackColor, but for the band button and its own colour dialog.
    ''' </summary>
    Public Property _BandColor() As String
        Get
            Return m_BandColor
        End Get
        Set(ByVal Value As String)
            m_BandColor = value
        End Set
    End Property
    
    Public Property _Height() As Integer
        Get
            Return m_Height
        End Get
        Set(ByVal Value As Integer)
            m_Height = value
        End Set
    End Property
    
    Public Property _AutoHeight() As Boolean
        Get
            Return m_AutoHeight
        End Get
        Set(ByVal Value As Boolean)
            m_AutoHeight = value
        End Set
    End Property
    
    Public Property _BorderStyle() As String
        Get
            Return m_BorderStyle
        End Get
        Set(ByVal Value As String)
            m_BorderStyle = value
        End Set
    End Property
    
    Public Property _AutoScroll() As Boolean
        Get
            Return m_AutoScroll
        End Get
        Set(ByVal Value As Boolean)
            m_AutoScroll = value
        End Set
    End Property
    
    
    Public Property DEPanels_ID() As Integer
        Get
            Return m_DEPanels_ID
        End Get
        Set(ByVal Value As Integer)
            m_DEPanels_ID = value
        End Set
    End Property
        

    ''' <summary>
    ''' Every string becomes "", every number 0 and every flag False, so a freshly reset record has
    ''' no colours and shows gray buttons until defaults are applied.
    ''' </summary>
    Friend Sub InitFields()
        m_FormName = ""
        m_FormVersion = ""
        m_Active = False
        m_PageNumber = 0
        m_PanelNumber = 0
        m_Banded = False
        m_BandHeight = 0
        m_BackColor = ""
        m_BandColor = ""
        m_Height = 0
        m_AutoHeight = False
        m_BorderStyle = ""
        m_AutoScroll = False
        
    End Sub
End Class
