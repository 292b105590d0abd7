''' <summary>
''' Shared Boolean switches, each True by default, that any code can read or reset.
''' </summary>
Public Class CompanyFlags

    Public Shared CheckT5013GBTable As Boolean = True
    Public Shared CheckReturnStatusTable As Boolean = True

    Public Shared CheckFieldsCode As Boolean = True
    Public Shared InitSummaryDefaults As Boolean = True

End Class
