' Pairs a company number with a return type. ToString joins them as type, tilde, number; for
' example, "A" and "7" give "A~7".
Namespace CommonSpace
Public Structure ReturnObject
    Public CompanyNumber As String
    Public ReturnType As String

    Public Sub New(_CompanyNumber As String, _ReturnType As String)
        CompanyNumber = _CompanyNumber
        ReturnType = _ReturnType
    End Sub

    Public Overrides Function ToString() As String
        Return ReturnType & "~" & CompanyNumber
    End Function

End Structure
End Namespace
