' Lets the user set the maximum page count for a report's PDF output and stores it per user under
' the section "<ReportName> PDF Options". ReportName must be set before the form loads, because
' both the read and the write build their section name from it. Load fills the box from the stored
' setting, passing 1000 to IfZLS, and OK saves the text back.
Imports Common.Globals
Imports Common.Globals2

Partial Public Class PrintFormsDialogAdvanced

    Private m_ReportName As String
    Private m_ReportTitle As String

    Public Property ReportName() As String
        Get
            Return m_ReportName
        End Get
        Set(ByVal value As String)
            m_ReportName = value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            Return m_ReportTitle
        End Get
        Set(ByVal value As String)
            m_ReportTitle = value
        End Set
    End Property

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        ' The section and key here must match the ones read in the Load handler, or a saved value
        ' would never be read back.
        SaveUserIniSetting(ReportName & " PDF Options", "MaxPages", txtMaxPages.Text)
    End Sub

    Private Sub PrintFormsDialogAdvanced_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SetControlsAppearance(Me)
        Text = EF(1456, "Advanced Settings for ", "Paramètres avancés pour ") & ReportTitle
        txtMaxPages.Text = IfZLS(GetUserIniSetting(ReportName & " PDF Options", "MaxPages"), 1000)
    End Sub

    Private Sub txtMaxPages_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtMaxPages.TextChanged
        ' Empty text is left as it is, so the user can clear the box while typing a new number.
        If txtMaxPages.Text = "" Then Exit Sub
        Dim l_Value As Integer = CIntX(txtMaxPages.Text)
        ' Clamps the number to the range 0 to 99999. For example, 123456 becomes 99999 and -4
        ' becomes 0.
        If l_Value > 99999 Then l_Value = 99999
        If l_Value < 0 Then l_Value = 0
        txtMaxPages.Text = l_Value.ToString
    End Sub

    Private Sub lblMaxPages_Click(sender As System.Object, e As System.EventArgs) Handles lblMaxPages.Click

    End Sub
End Class
