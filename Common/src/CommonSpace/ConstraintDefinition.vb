' Holds a constraint's description as six plain string fields: its name, two table names, one
' column name, and the update and delete rules. Nothing is validated or derived, and every field
' starts as Nothing until set.
Option Explicit On

Namespace CommonSpace
Public Structure ConstraintDefinition

    Private m_ConstraintName As String
    Public Property ConstraintName() As String
        Get
            Return m_ConstraintName
        End Get
        Set(ByVal value As String)
            m_ConstraintName = value
        End Set
    End Property

    Private m_Table1Name As String
    Public Property Table1Name() As String
        Get
            Return m_Table1Name
        End Get
        Set(ByVal value As String)
            m_Table1Name = value
        End Set
    End Property

    Private m_Table2Name As String
    Public Property Table2Name() As String
        Get
            Return m_Table2Name
        End Get
        Set(ByVal value As String)
            m_Table2Name = value
        End Set
    End Property

    ''' <summary>
    ''' Only one column name is kept, so one instance cannot describe a relation over several
    ''' columns.
    ''' </summary>
    Private m_Column1Name As String
    Public Property Column1Name() As String
        Get
            Return m_Column1Name
        End Get
        Set(ByVal value As String)
            m_Column1Name = value
        End Set
    End Property

    ''' <summary>
    ''' The update and delete rules are free text; no set of allowed values is enforced here.
    ''' </summary>
    Private m_UpdateRule As String
    Public Property UpdateRule() As String
        Get
            Return m_UpdateRule
        End Get
        Set(ByVal value As String)
            m_UpdateRule = value
        End Set
    End Property

    Private m_DeleteRule As String
    Public Property DeleteRule() As String
        Get
            Return m_DeleteRule
        End Get
        Set(ByVal value As String)
            m_DeleteRule = value
        End Set
    End Property

End Structure
End Namespace
