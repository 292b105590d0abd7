''' <summary>
''' Empty class with only a parameterless constructor and no state.
''' </summary>
Public Class R17_Code
    Public Sub New()
    End Sub
End Class
