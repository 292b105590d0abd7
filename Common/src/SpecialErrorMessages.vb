''' <summary>
''' Details of the last special error, shared by the whole process: DataAccess sets them when a
''' connection cannot be opened, ErrorDialogQuit shows them and records the user's answer
''' (RETRY or QUIT), and the error log writes them out.
''' </summary>
Public Class SpecialErrorMessages
    Public Enum eELMErrorCodes
        None = 0
        ConnectionError = 1
    End Enum

    Public Shared ELMErrorCode As eELMErrorCodes = eELMErrorCodes.None
    Public Shared SourceProcedureName As String = ""
    Public Shared ErrorMessage As String = ""
    Public Shared SpecialMessage As String = ""
    Public Shared Response As String = ""
End Class
