''' <summary>
''' Holds one diagnostic entry: the table, field and record ID it concerns, its message, its
''' DiagnosticErrorClass and its error link. ToString renders it as the field name, a dash, then the
''' message.
''' </summary>
Public Structure DiagnosticElement
    Public TableName As String, Message As String, ID As Long
    Public FieldName As String
    Public WarningType As DiagnosticErrorClass
    Public ErrorLink As String

    Public Sub New(ByVal tablename_ As String, ByVal Message_ As String, ByVal ID_ As Long, ByVal FieldName_ As String, ByVal Warningtype_ As DiagnosticErrorClass, ByVal errorLink_ As String)
        TableName = tablename_
        Message = Message_
        ID = ID_
        FieldName = FieldName_
        WarningType = Warningtype_
        ErrorLink = errorLink_
    End Sub

    Public Overrides Function ToString() As String
        Return FieldName & " - " & Message
    End Function
End Structure
