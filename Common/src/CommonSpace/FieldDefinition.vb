' Describes one column of a table as a mutable value-type record: where it sits (table, ordinal,
' field name), its type and sizing, nullability and default, key and identity flags, and two
' conversion settings. Each property is a plain get/set over its backing field with no validation.
' Callers must keep the values consistent themselves; for example, a primary key that also allows
' nulls is not rejected. Because it is a structure, a definition read back from a collection is a
' copy, and changing that copy leaves the stored one unchanged.
Option Explicit On

Namespace CommonSpace
Public Structure FieldDefinition

    Private m_TableName As String
    Public Property TableName() As String
        Get
            Return m_TableName
        End Get
        Set(ByVal value As String)
            m_TableName = value
        End Set
    End Property

    ''' <summary>
    ''' Like every Integer field here it defaults to 0, so an unset ordinal cannot be told apart
    ''' from one set to 0.
    ''' </summary>
    Private m_Ordinal As Integer
    Public Property Ordinal() As Integer
        Get
            Return m_Ordinal
        End Get
        Set(ByVal value As Integer)
            m_Ordinal = value
        End Set
    End Property

    Private m_FieldName As String
    Public Property FieldName() As String
        Get
            Return m_FieldName
        End Get
        Set(ByVal value As String)
            m_FieldName = value
        End Set
    End Property

    Private m_AllowsNull As Boolean
    Public Property AllowsNull() As Boolean
        Get
            Return m_AllowsNull
        End Get
        Set(ByVal value As Boolean)
            m_AllowsNull = value
        End Set
    End Property

    Private m_Scale As Integer
    Public Property Scale() As Integer
        Get
            Return m_Scale
        End Get
        Set(ByVal value As Integer)
            m_Scale = value
        End Set
    End Property

    Private m_Precision As Integer
    Public Property Precision() As Integer
        Get
            Return m_Precision
        End Get
        Set(ByVal value As Integer)
            m_Precision = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text whatever DataType says, and Nothing until assigned.
    ''' </summary>
    Private m_DefaultValue As String
    Public Property DefaultValue() As String
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As String)
            m_DefaultValue = value
        End Set
    End Property

    Private m_Size As Integer
    Public Property Size() As Integer
        Get
            Return m_Size
        End Get
        Set(ByVal value As Integer)
            m_Size = value
        End Set
    End Property

    Private m_DataType As EFT
    Public Property DataType() As EFT
        Get
            Return m_DataType
        End Get
        Set(ByVal value As EFT)
            m_DataType = value
        End Set
    End Property

    ''' <summary>
    ''' The boolean flags are independent; setting IsAutoNumber, for instance, does not change
    ''' IsPrimaryKey or any other flag.
    ''' </summary>
    Private m_IsRowGuid As Boolean
    Public Property IsRowGuid() As Boolean
        Get
            Return m_IsRowGuid
        End Get
        Set(ByVal value As Boolean)
            m_IsRowGuid = value
        End Set
    End Property

    Private m_IsPrimaryKey As Boolean
    Public Property IsPrimaryKey() As Boolean
        Get
            Return m_IsPrimaryKey
        End Get
        Set(ByVal value As Boolean)
            m_IsPrimaryKey = value
        End Set
    End Property

    Private m_IsMemo As Boolean
    Public Property IsMemo() As Boolean
        Get
            Return m_IsMemo
        End Get
        Set(ByVal value As Boolean)
            m_IsMemo = value
        End Set
    End Property

    Private m_IsAutoNumber As Boolean
    Public Property IsAutoNumber() As Boolean
        Get
            Return m_IsAutoNumber
        End Get
        Set(ByVal value As Boolean)
            m_IsAutoNumber = value
        End Set
    End Property

    ''' <summary>
    ''' A bare Integer with no meaning given in this structure; the code that reads it decides how
    ''' the value is interpreted.
    ''' </summary>
    Private m_ColumnProperties As Integer
    Public Property ColumnProperties() As Integer
        Get
            Return m_ColumnProperties
        End Get
        Set(ByVal value As Integer)
            m_ColumnProperties = value
        End Set
    End Property

    ''' <summary>
    ''' ConvertFieldName and ConvertKeepValue are stored beside the rest, but nothing here ties them
    ''' to FieldName.
    ''' </summary>
    Private m_ConvertFieldName As String
    Public Property ConvertFieldName() As String
        Get
            Return m_ConvertFieldName
        End Get
        Set(ByVal value As String)
            m_ConvertFieldName = value
        End Set
    End Property

    Private m_ConvertKeepValue As Boolean
    Public Property ConvertKeepValue() As Boolean
        Get
            Return m_ConvertKeepValue
        End Get
        Set(ByVal value As Boolean)
            m_ConvertKeepValue = value
        End Set
    End Property

End Structure
End Namespace
