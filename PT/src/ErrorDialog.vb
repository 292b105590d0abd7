Imports Common
Imports Common.Utilities
Imports System.Windows.Forms

Public Class ErrorDialog

    ''' <summary>
    ''' Fills the dialog from an exception. Any failure while picking the stack trace apart lands in
    ''' the Catch, which adds one fixed bilingual message after the exception message, so the dialog
    ''' still opens.
    ''' </summary>
    Public Sub Setup(ByVal ex As Exception, Optional ByVal specialMessage As String = "")
        Call SetContextHelp(Me, Me.HelpProvider1, "")
        Call SetControlsAppearance(Me)
        Try
            Dim strMessage As String, strLine As String
            Dim astrLines() As String
            Dim strMoreDetails As String

            strMessage = InterceptError(ex.Message)
            txtMain.Text = ex.Message & vbCrLf & vbCrLf
            astrLines = Split(ex.StackTrace, vbCrLf)
            strMoreDetails = ""
            ' In a .NET stack trace the last line is the outermost recorded frame. A missing trace
            ' splits to a single empty line, which leaves too few parts below and ends in the
            ' Catch.
            strLine = astrLines(UBound(astrLines)) ' get the last line in the StracTrace

            If strLine.Contains("ThreadHelper") Then
                ' This happens when an exception is thrown on a new thread and DevExpress
                ' does ThreadHelper.ThrowIfNecessary. So let's show the first line of the
                ' StackTrace, which identifies the actual source of the error (not the 
                ' intervening generic thread code.
                strMoreDetails = astrLines(0)
            Else
                strMoreDetails = strLine
            End If

            Dim astrLine() As String = Split(strMoreDetails)
            Dim strLineNumber = astrLine(UBound(astrLine))
            Dim astrILP() As String = Split(strMoreDetails, "(") ' this is the 'Important Line Part'
            Dim strMethod As String = astrILP(0)
            ' The text before the first "(" is split on dots. "   at PT.Form1.Save" gives class
            ' "Form1" and procedure "Save". Fewer than three parts raises an index error into the
            ' Catch.
            Dim astrSubparts() As String = Split(strMethod, ".") ' Method = Class.Procedure
            Dim strClass As String = astrSubparts(1)
            Dim strProcedure As String = astrSubparts(2)
            txtMain.Text += "Class: " & strClass & ",  " & "Procedure: " & strProcedure + IIf(Val(strLineNumber) > 0, ",  Line: " & strLineNumber, "")
            If specialMessage <> "" Then txtMain.Text += vbCrLf & vbCrLf & specialMessage
            txtDetails.Text = ex.StackTrace
            ' The full trace stays hidden until Show Details is clicked.
            txtDetails.Visible = False
        Catch ex2 As System.Exception
            txtMain.Text += EF(1778, "Error in Error Handler", "Erreur du sous-programme de traitement d'erreur")
            If specialMessage <> "" Then txtMain.Text += vbCrLf & vbCrLf & specialMessage
            txtDetails.Text = ex.StackTrace
        End Try
    End Sub

    Private Function InterceptError(ByVal ExMessage As String) As String
        Dim strMessage As String = ""
        strMessage = ""
        Return strMessage
    End Function

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        ' The error log is sent only if the file exists. Quit also returns Abort so the caller can
        ' tell it apart from OK.
        If System.IO.File.Exists(ErrorLogPathName) Then My.Forms.MDIParent.HelpMenuSendErrorLog_Click(Nothing, Nothing)
        DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If System.IO.File.Exists(ErrorLogPathName) Then My.Forms.MDIParent.HelpMenuSendErrorLog_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    Private Sub btnShowDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDetails.Click
        txtDetails.Visible = True
    End Sub

    Private Sub ErrorDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        txtMain.Width = Me.Width - 40
        txtDetails.Width = Me.Width - 40
        txtDetails.Height = Me.Height - txtMain.Top - txtMain.Height - 100
    End Sub

    Private Sub btnSendErrorReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendErrorReport.Click
        My.Forms.MDIParent.HelpMenuSendErrorLog_Click(Nothing, Nothing)
        ' The button stays enabled only while the log file still exists after sending.
        btnSendErrorReport.Enabled = System.IO.File.Exists(ErrorLogPathName)
    End Sub

End Class
