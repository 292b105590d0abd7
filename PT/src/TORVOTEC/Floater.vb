' Declares Floater, whose handler for the base class's Load event runs no code.
Imports PT
Namespace Global.TORVOTEC
Public Class Floater

    Private Sub Floater_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
