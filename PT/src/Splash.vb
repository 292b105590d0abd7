''' <summary>
''' A splash form that starts at 80% opacity, fades to opaque on a timer and closes when clicked.
''' </summary>
Public Class Splash

    Private Sub Splash_Click(sender As System.Object, e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 0.8
        Timer1.Enabled = True
        Timer1.Interval = 5
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' About twenty 0.01 steps lift 0.8 to 1.0, and the timer keeps ticking after that.
        If Me.Opacity < 1.0 Then
            Me.Opacity = Me.Opacity + 0.01
        End If
    End Sub


End Class
