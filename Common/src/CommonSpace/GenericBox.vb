' Holds an amount for one box number of a company, with an optional slip id that defaults to 0.
' ToString yields just the box number for display.
Namespace CommonSpace
Public Structure GenericBox
    Public CompanyNumber As String
    Public BoxNumber As String
    Public Amount As Decimal
    Public SlipId As Long

    Public Sub New(_CompanyNumber As String, _BoxNumber As String, _Amount As Decimal, Optional _SlipId As Long = 0)
        CompanyNumber = _CompanyNumber
        BoxNumber = _BoxNumber
        Amount = _Amount
        SlipId = _SlipId
    End Sub

    Public Overrides Function ToString() As String
        Return BoxNumber
    End Function

End Structure
End Namespace
