' Records a table's primary key: the table, its constraint name, and an ArrayList of key field
' names. Copies of the structure share the same list object, and the list is Nothing until set, so
' one must be assigned before names are added.
Namespace CommonSpace
Public Structure PrimaryKeyDefinition

    Private m_TableName As String
    Public Property TableName() As String
        Get
            Return m_TableName
        End Get
        Set(ByVal value As String)
            m_TableName = value
        End Set
    End Property

    Private m_KeyFieldNames As ArrayList
    Public Property KeyFieldNames() As ArrayList
        Get
            Return m_KeyFieldNames
        End Get
        Set(ByVal value As ArrayList)
            m_KeyFieldNames = value
        End Set
    End Property

    Private m_ConstraintName As String
    Public Property ConstraintName() As String
        Get
            Return m_ConstraintName
        End Get
        Set(ByVal value As String)
            m_ConstraintName = value
        End Set
    End Property

End Structure
End Namespace
