' Holds a tips limit constant and a shared session tips string.
Namespace DT
Public Class Tips
    Public Const MaxTips As Integer = 100
    Public Shared sessionTips As String = ""

End Class
End Namespace
