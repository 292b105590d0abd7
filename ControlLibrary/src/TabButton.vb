''' <summary>
''' A page tab on a data-entry screen: one flat button, thebutton, filling the control. TabText and
''' TabColour are the button's text and colour, and Tag holds the page number. ViewPage is raised
''' with that page number when the button takes focus.
''' </summary>
Public Class TabButton

    Public Event ViewPage(ByVal sender As Object, ByVal pagenumber As Integer)

    Public Property TabText() As String
        Get
            Return thebutton.Text
        End Get
        Set(ByVal value As String)
            thebutton.Text = value
        End Set
    End Property

    Public Property TabColour() As Color
        Get
            Return thebutton.BackColor
        End Get
        Set(ByVal value As Color)
            thebutton.BackColor = value
        End Set
    End Property

    Private Sub thebutton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles thebutton.Enter
        RaiseEvent ViewPage(Me, CInt(Me.Tag))
    End Sub

End Class
