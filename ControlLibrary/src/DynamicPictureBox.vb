' A PictureBox subclass that only carries extra settings for other code to read: a Refreshing
' flag, a double-click selection flag, a selection list name, an associated control, a helper note
' and an override indicator. It defines no behavior of its own, and each property stores and
' returns its value unchanged.
Imports System.Drawing.Color
Public Class DynamicPictureBox
    Inherits PictureBox
    Private m_Refreshing As Boolean
    Private m_SelectOnDoubleClick As Boolean
    Private m_SelectionListName As String
    ''' <summary>
    ''' Typed Object, so any control or value can be stored and callers must cast it to use it.
    ''' </summary>
    Private m_AssociatedControl As Object
    ''' <summary>
    ''' Starts as "", so HelperNote returns an empty string rather than Nothing before it is set.
    ''' </summary>
    Private m_HelperNote As String = ""
    Private m_OverrideIndicator As Boolean

    Public Property AssociatedControl() As Object
        Get
            Return m_AssociatedControl
        End Get
        Set(ByVal value As Object)
            m_AssociatedControl = value
        End Set
    End Property
    Public Property OverrideIndicator() As Boolean
        Get
            Return m_OverrideIndicator
        End Get
        Set(ByVal value As Boolean)
            m_OverrideIndicator = value
        End Set
    End Property
    Public Property SelectOnDoubleClick() As Boolean
        Get
            Return m_SelectOnDoubleClick
        End Get
        Set(ByVal value As Boolean)
            m_SelectOnDoubleClick = value
        End Set
    End Property
    Public Property SelectionListName() As String
        Get
            Return m_SelectionListName
        End Get
        Set(ByVal value As String)
            m_SelectionListName = value
        End Set
    End Property
    Public Property HelperNote() As String
        Get
            Return m_HelperNote
        End Get
        Set(ByVal value As String)
            m_HelperNote = value
        End Set
    End Property
    Public Property Refreshing() As Boolean
        Get
            Return m_Refreshing
        End Get
        Set(ByVal value As Boolean)
            m_Refreshing = value
        End Set
    End Property
End Class
