''' <summary>
''' Stores one form row's name, version, active flag, back color, id, page count and minimum width.
''' Each value sits behind a public property that stores and returns it unchecked, and the class
''' inherits Crud. InitFields clears the name, version, active flag, back color and minimum width,
''' but leaves the page count and id as they were.
''' </summary>
Public Class DEForms_Fields
    Inherits Crud

    Private m_FormName As String
    Private m_FormVersion As String
    Private m_Active As Boolean
    Private m_BackColor As String
    Private m_DEForms_ID As Integer
    Private m_PageCount As Integer
    Private m_MinimumWidth As Integer
#Disable Warning CA2214 ' Do not call overridable methods in constructors
    ''' <summary>
    ''' Nothing is reset here. String fields hold Nothing until InitFields runs.
    ''' </summary>
    Public Sub New()
    End Sub
#Enable Warning CA2214 ' Do not call overridable methods in constructors

    Public Property _FormVersion() As String
        Get
            Return m_FormVersion
        End Get
        Set(ByVal value As String)
            m_FormVersion = value
        End Set
    End Property


    Public Property _MinimumWidth() As Integer
        Get
            Return m_MinimumWidth
        End Get
        Set(ByVal value As Integer)
            m_MinimumWidth = value
        End Set
    End Property

    Public Property FormName() As String
        Get
            Return m_FormName
        End Get
        Set(ByVal value As String)
            m_FormName = value
        End Set
    End Property

    Public Property _Active() As Boolean
        Get
            Return m_Active
        End Get
        Set(ByVal value As Boolean)
            m_Active = value
        End Set
    End Property

    Public Property _BackColor() As String
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As String)
            m_BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' InitFields leaves the page count alone, and DEForms.InitFieldsDef sets it to 1 for new rows.
    ''' </summary>
    Public Property _PageCount() As Integer
        Get
            Return m_PageCount
        End Get
        Set(ByVal value As Integer)
            m_PageCount = value
        End Set
    End Property

    Public Property DEForms_ID() As Integer
        Get
            Return m_DEForms_ID
        End Get
        Set(ByVal value As Integer)
            m_DEForms_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Strings become "" and value fields become False or 0. m_PageCount and m_DEForms_ID are not
    ''' assigned here.
    ''' </summary>
    Friend Sub InitFields()
        m_FormName = ""
        m_FormVersion = ""
        m_Active = Nothing
        m_BackColor = ""
        m_MinimumWidth = Nothing
    End Sub
End Class
