Imports SYRIVO
Imports ControlLibrary
Imports System.Data.SqlClient

Partial Public Class DataEntryScreen
#Region " Windows Form Designer generated code "

    Private DEClass As Object

    Private Sub LaunchIt1(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.codeblock1(sender, e)
    End Sub
    Private Sub LaunchIt2(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.codeblock2(sender, e)
    End Sub
    Private Sub LaunchIt3(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock3(sender, e)
    End Sub

    Private Sub LaunchIt4(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock4(sender, e)
    End Sub
    Private Sub LaunchIt5(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock5(sender, e)
    End Sub
    Private Sub LaunchIt6(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock6(sender, e)
    End Sub
    Private Sub LaunchIt7(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock7(sender, e)
    End Sub
    Private Sub LaunchIt8(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock8(sender, e)
    End Sub
    Private Sub LaunchIt9(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock9(sender, e)
    End Sub
    Private Sub LaunchIt10(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock10(sender, e)
    End Sub
    Private Sub LaunchIt11(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock11(sender, e)
    End Sub
    Private Sub LaunchIt12(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock12(sender, e)
    End Sub
    Private Sub LaunchIt13(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock13(sender, e)
    End Sub
    Private Sub LaunchIt14(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock14(sender, e)
    End Sub
    Private Sub LaunchIt15(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock15(sender, e)
    End Sub
    Private Sub LaunchIt16(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock16(sender, e)
    End Sub

    Private Sub LaunchIt17(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock17(sender, e)
    End Sub
    Private Sub LaunchIt18(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock18(sender, e)
    End Sub
    Private Sub LaunchIt19(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock19(sender, e)
    End Sub
    Private Sub LaunchIt20(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEClass.programmersmode Then Exit Sub
        DEClass.Codeblock20(sender, e)
    End Sub
    Public Shared Function RightStretch() As Integer
    End Function
    'dropdowns, etc
    Private Sub SortSlips_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If sender.DroppedDown = False Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                sender.DroppedDown = True
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub SortSlips_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        SortSlips(sender, e)

    End Sub

#End Region
End Class
