''' <summary>
''' A Windows form whose single Button1 click handler runs no code.
''' </summary>
Public Class MelsatixForm

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

End Class
