' Names an index and its table, and keeps its field names in an ArrayList. The list is held by
' reference, so copies of the structure share one list, and a change through either copy shows in
' both. It is Nothing until assigned.
Namespace CommonSpace
Public Structure IndexDefinition

    Private m_IndexTableName As String
    Public Property IndexTableName() As String
        Get
            Return m_IndexTableName
        End Get
        Set(ByVal value As String)
            m_IndexTableName = value
        End Set
    End Property

    Private m_IndexName As String
    Public Property IndexName() As String
        Get
            Return m_IndexName
        End Get
        Set(ByVal value As String)
            m_IndexName = value
        End Set
    End Property

    Private m_IndexFieldNames As ArrayList
    Public Property IndexFieldNames() As ArrayList
        Get
            Return m_IndexFieldNames
        End Get
        Set(ByVal value As ArrayList)
            m_IndexFieldNames = value
        End Set
    End Property

End Structure
End Namespace
