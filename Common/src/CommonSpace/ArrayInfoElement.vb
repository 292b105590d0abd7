' Pairs an arbitrary data object with a property name. The constructor sets both, and both stay
' writable. Because it is a structure, each assignment makes a separate copy of the pair.
Option Explicit On

Namespace CommonSpace
Public Structure ArrayInfoElement
    Public Sub New(ByVal data As Object, ByVal propertyName As String)
        m_PropertyName = propertyName
        m_Data = data
    End Sub

    Private m_PropertyName As String
    Public Property PropertyName() As String
        Get
            Return m_PropertyName
        End Get
        Set(ByVal value As String)
            m_PropertyName = value
        End Set
    End Property

    Private m_Data As Object
    Public Property Data() As Object
        Get
            Return m_Data
        End Get
        Set(ByVal value As Object)
            m_Data = value
        End Set
    End Property

End Structure
End Namespace
