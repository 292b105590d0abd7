' Holds one record about a control: the control object, the name and reflection info of a
' property, its page, panel and metadata page numbers, page lists kept as strings, focus and tab
' flags, and an extra late-bound object. The parameterized constructor fills most fields and
' creates a fresh override list. Clone copies each property into a new element.
' SetBandNumberFromInside writes through the shared Deline reference, so the change reaches every
' copy. The properties are plain get/set pairs with no checks, so any value, including Nothing or
' a negative page number, is stored as given.
Imports System.Collections
Imports System.Drawing
Imports System.Reflection

Namespace CommonSpace
''' <summary>
''' This is a value type, so an element read out of a list or array is a copy. Setting its
''' properties does not change the stored element unless it is written back. Control, Deline,
''' PropertyObject and OverrideGroup are references and stay shared between copies.
''' </summary>
Public Structure ControlInfoElement
    ''' <summary>
    ''' Arguments are positional, and several share a type. pageNumber_, panelNumber_ and
    ''' metadataPageNumber_ are all Integer and sit apart in the list, so passing them in the wrong
    ''' order still compiles and stores the pages in the wrong fields.
    ''' </summary>
    Public Sub New(ByVal control_ As Object, ByVal propertyName_ As String, ByVal controlType_ As String, ByVal id_ As Double, ByVal elementCode_ As String,
                   ByVal pageNumber_ As Integer, ByVal panelNumber_ As Integer, ByVal name_ As String, ByVal formVersion_ As String,
                   ByVal floattopages_ As String, ByVal showOnPages_ As String, ByVal metadataPageNumber_ As Integer,
                   ByVal InitialFocusPage_ As Boolean, ByVal TabToNextPage_ As Boolean, ByVal deline_ As Object)
        m_PropertyName = propertyName_
        m_Control = control_
        m_ControlType = controlType_
        m_ElementCode = elementCode_
        m_Id = id_
        m_PageNumber = pageNumber_
        m_MetadataPageNumber = metadataPageNumber_
        m_PanelNumber = panelNumber_
        ' name_ is stored in ElmName. PropertyName comes from the separate propertyName_ argument.
        m_ElmName = name_
        ' The back colour is not read from the control. It starts as LawnGreen until OrigBackColor
        ' is set.
        m_OrigBackColor = Color.LawnGreen
        m_FormVersion = formVersion_
        ' Both page lists are kept as raw strings. Nothing here parses them, so any format is
        ' accepted.
        m_FloatToPages = floattopages_
        m_ShowOnPages = showOnPages_
        m_InitialFocusPage = InitialFocusPage_
        m_TabToNextPage = TabToNextPage_
        m_Deline = deline_
        ' Each new element gets its own empty list and starts as Current. InitialFocus and
        ' PropertyObject have no parameter, so they start as False and Nothing.
        m_OverrideGroup = New ArrayList
        m_Current = True
    End Sub

    ''' <summary>
    ''' Deline is typed Object, so bandnumber is looked up at run time. A Deline of Nothing, or one
    ''' without that member, raises an exception here.
    ''' </summary>
    Public Sub SetBandNumberFromInside(BandNo As Integer)
        ' Deline is a reference, so this change is seen through every copy of the element,
        ' including clones, even though the structure itself is copied by value.
        Deline.bandnumber = BandNo
    End Sub

    ''' <summary>
    ''' This is a shallow copy, so OverrideGroup, Deline, Control and PropertyObject are the same
    ''' objects as in the original. Adding to the clone's OverrideGroup also changes the original's,
    ''' because the initializer uses the default constructor and no new list is created.
    ''' </summary>
    Public Function Clone() As ControlInfoElement
        ' Every property is listed by hand. A field added to the structure must also be added
        ' here, or the clone holds that field's default value.
        Clone = New ControlInfoElement With {.PropertyName = Me.PropertyName,
                                             .Control = Me.Control,
                                             .ControlType = Me.ControlType,
                                             .ElementCode = Me.ElementCode,
                                             .Id = Me.Id,
                                             .PageNumber = Me.PageNumber,
                                             .MetadataPageNumber = Me.MetadataPageNumber,
                                             .PanelNumber = Me.PanelNumber,
                                             .FormVersion = Me.FormVersion,
                                             .OrigBackColor = Me.OrigBackColor,
                                             .ElmName = Me.ElmName,
                                             .InitialFocus = Me.InitialFocus,
                                             .PropertyObject = Me.PropertyObject,
                                             .FloatToPages = Me.FloatToPages,
                                             .ShowOnPages = Me.ShowOnPages,
                                             .InitialFocusPage = Me.InitialFocusPage,
                                             .TabToNextPage = Me.TabToNextPage,
                                             .Deline = Me.Deline,
                                             .Current = Me.Current,
                                             .OverrideGroup = Me.OverrideGroup}
    End Function

    ''' <summary>
    ''' This is Nothing on an element made without arguments, such as a new array slot, because only
    ''' the parameterized constructor creates the list.
    ''' </summary>
    Private m_OverrideGroup As ArrayList
    Public Property OverrideGroup As ArrayList
        Get
            Return m_OverrideGroup
        End Get
        Set(ByVal value As ArrayList)
            m_OverrideGroup = value
        End Set
    End Property

    ''' <summary>
    ''' An element from the parameterized constructor starts True. A default instance or array slot
    ''' starts False.
    ''' </summary>
    Private m_Current As Boolean
    Public Property Current As Boolean
        Get
            Return m_Current
        End Get
        Set(ByVal value As Boolean)
            m_Current = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so any value can be held. Only SetBandNumberFromInside needs it to have a
    ''' bandnumber member.
    ''' </summary>
    Private m_Deline As Object
    Public Property Deline As Object
        Get
            Return m_Deline
        End Get
        Set(ByVal value As Object)
            m_Deline = value
        End Set
    End Property

    Private m_PropertyObject As PropertyInfo
    Public Property PropertyObject() As PropertyInfo
        Get
            Return m_PropertyObject
        End Get
        Set(ByVal value As PropertyInfo)
            m_PropertyObject = value
        End Set
    End Property

    Private m_ShowOnPages As String
    Public Property ShowOnPages() As String
        Get
            Return m_ShowOnPages
        End Get
        Set(ByVal value As String)
            m_ShowOnPages = value
        End Set
    End Property

    Private m_FloatToPages As String
    Public Property FloatToPages() As String
        Get
            Return m_FloatToPages
        End Get
        Set(ByVal value As String)
            m_FloatToPages = value
        End Set
    End Property

    Private m_FormVersion As String
    Public Property FormVersion() As String
        Get
            Return m_FormVersion
        End Get
        Set(ByVal value As String)
            m_FormVersion = value
        End Set
    End Property

    Private m_PropertyName As String
    Public Property PropertyName() As String
        Get
            Return m_PropertyName
        End Get
        Set(ByVal value As String)
            m_PropertyName = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so no member of the control is checked at compile time. This structure only
    ''' stores and returns the reference.
    ''' </summary>
    Private m_Control As Object
    Public Property Control() As Object
        Get
            Return m_Control
        End Get
        Set(ByVal value As Object)
            m_Control = value
        End Set
    End Property

    Private m_ControlType As String
    Public Property ControlType() As String
        Get
            Return m_ControlType
        End Get
        Set(ByVal value As String)
            m_ControlType = value
        End Set
    End Property

    Private m_ElementCode As String
    Public Property ElementCode() As String
        Get
            Return m_ElementCode
        End Get
        Set(ByVal value As String)
            m_ElementCode = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as Double rather than Integer, as the constructor's id_ argument is. Clone copies the
    ''' exact value.
    ''' </summary>
    Private m_Id As Double
    Public Property Id() As Double
        Get
            Return m_Id
        End Get
        Set(ByVal value As Double)
            m_Id = value
        End Set
    End Property

    Private m_PageNumber As Integer
    Public Property PageNumber() As Integer
        Get
            Return m_PageNumber
        End Get
        Set(ByVal value As Integer)
            m_PageNumber = value
        End Set
    End Property

    Private m_MetadataPageNumber As Integer
    Public Property MetadataPageNumber() As Integer
        Get
            Return m_MetadataPageNumber
        End Get
        Set(ByVal value As Integer)
            m_MetadataPageNumber = value
        End Set
    End Property

    Private m_PanelNumber As Integer
    Public Property PanelNumber() As Integer
        Get
            Return m_PanelNumber
        End Get
        Set(ByVal value As Integer)
            m_PanelNumber = value
        End Set
    End Property

    ''' <summary>
    ''' A default element holds Color.Empty here rather than LawnGreen, because LawnGreen is only
    ''' assigned in the parameterized constructor. Clone copies whichever colour is present.
    ''' </summary>
    Private m_OrigBackColor As Color
    Public Property OrigBackColor() As Color
        Get
            Return m_OrigBackColor
        End Get
        Set(ByVal value As Color)
            m_OrigBackColor = value
        End Set
    End Property

    Private m_ElmName As String
    Public Property ElmName() As String
        Get
            Return m_ElmName
        End Get
        Set(ByVal value As String)
            m_ElmName = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from InitialFocusPage, which the constructor fills. This flag changes only through
    ''' its setter or by Clone.
    ''' </summary>
    Private m_InitialFocus As Boolean
    Public Property InitialFocus() As Boolean
        Get
            Return m_InitialFocus
        End Get
        Set(ByVal value As Boolean)
            m_InitialFocus = value
        End Set
    End Property


    Private m_InitialFocusPage As Boolean
    Public Property InitialFocusPage() As Boolean
        Get
            Return m_InitialFocusPage
        End Get
        Set(ByVal value As Boolean)
            m_InitialFocusPage = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and copied as given. No code in this structure reads it.
    ''' </summary>
    Private m_TabToNextPage As Boolean
    Public Property TabToNextPage() As Boolean
        Get
            Return m_TabToNextPage
        End Get
        Set(ByVal value As Boolean)
            m_TabToNextPage = value
        End Set
    End Property

End Structure

End Namespace
