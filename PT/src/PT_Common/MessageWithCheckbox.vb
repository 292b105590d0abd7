' Shows a fixed-size dialog with a message label, one check box and an OK button, and lets callers
' read back the check box's state. Callers set Message, CheckboxQuestion, CheckboxAnswer and
' Caption before showing it, then read CheckboxAnswer afterwards. AddYesNo changes the single OK
' button into a Yes and No pair, so its result becomes Yes or No instead of OK.
Imports Common.Globals

Namespace Global.PT_Common

    ''' <summary>
    ''' A message with one check box under it, such as "Do not show this again". CheckboxAnswer
    ''' holds the box's state before and after the dialog.
    ''' </summary>
    Public Class MessageWithCheckbox
        Inherits System.Windows.Forms.Form

        Private ReadOnly lblMessage As New Label
        Private ReadOnly chkAnswer As New CheckBox
        Private ReadOnly btnOK As New Button

        Public Sub New()
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.ClientSize = New Size(420, 170)
            lblMessage.SetBounds(12, 12, 396, 90)
            chkAnswer.SetBounds(12, 108, 300, 24)
            btnOK.SetBounds(333, 136, 75, 25)
            btnOK.Text = "OK"
            ' Setting DialogResult on the button closes a modal dialog with OK when it is clicked,
            ' and AcceptButton lets Enter do the same.
            btnOK.DialogResult = DialogResult.OK
            Me.AcceptButton = btnOK
            Me.Controls.AddRange(New Control() {lblMessage, chkAnswer, btnOK})
        End Sub

        ''' <summary>
        ''' Turns the dialog into a question: Yes and No buttons in place of OK.
        ''' </summary>
        Public Sub AddYesNo()
            Dim btnNo As New Button
            ' The No button takes OK's old place at x 333. OK moves left to x 252, so it ends at
            ' 327 and leaves a 6-pixel gap.
            btnNo.SetBounds(333, 136, 75, 25)
            btnNo.Text = EF("No", "Non")
            btnNo.DialogResult = DialogResult.No
            btnOK.SetBounds(252, 136, 75, 25)
            btnOK.Text = EF("Yes", "Oui")
            ' The same button now returns Yes and is still the AcceptButton, so Enter answers Yes.
            ' CancelButton makes Escape answer No.
            btnOK.DialogResult = DialogResult.Yes
            Me.CancelButton = btnNo
            Me.Controls.Add(btnNo)
        End Sub

        Public Property Message As String
            Get
                Return lblMessage.Text
            End Get
            Set(ByVal value As String)
                lblMessage.Text = value
            End Set
        End Property

        Public Property CheckboxQuestion As String
            Get
                Return chkAnswer.Text
            End Get
            Set(ByVal value As String)
                chkAnswer.Text = value
            End Set
        End Property

        ''' <summary>
        ''' The property reads and writes the check box directly, so a value set before showing
        ''' becomes the initial state, and reading it after closing gives the user's choice.
        ''' </summary>
        Public Property CheckboxAnswer As Boolean
            Get
                Return chkAnswer.Checked
            End Get
            Set(ByVal value As Boolean)
                chkAnswer.Checked = value
            End Set
        End Property

        ''' <summary>
        ''' Caption is the form's title-bar text.
        ''' </summary>
        Public Property Caption As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property
    End Class

End Namespace
