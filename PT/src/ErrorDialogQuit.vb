' Shows a retry-or-quit dialog for a fatal error, reading its texts from the shared
' SpecialErrorMessages state, so the caller must set that state plus da and ex before showing it.
' Loading fills the labels, writes ex to the error log and starts a timer that keeps calling
' SetDLU on da. Retry stores "RETRY" and returns DialogResult.Retry; Quit stores "QUIT", saves
' settings, closes every connection and ends the whole process.
Imports Common.Utilities
Imports Common
Imports DT
Imports PT.Utilities
Imports System.Windows.Forms

Public Class ErrorDialogQuit

    Public da As DataAccess
    ''' <summary>
    ''' Late-bound, so Message, StackTrace and ErrorCode are looked up at run time and ex must
    ''' expose them.
    ''' </summary>
    Public ex As Object

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' Win32 class styles CS_NOCLOSE (&H200) and CS_DBLCLKS (&H8); the first disables the
            ' title-bar close button, leaving Retry or Quit as the only exits.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property

    Private Sub ErrorDialogRetry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetContextHelp(Me, Me.HelpProvider1, "")
        Call SetControlsAppearance(Me)
        Me.Timer1.Enabled = True
        Dim strError1 As String = ""
        ' Only ConnectionError sets a title and explanation; any other code leaves lblError1
        ' empty.
        Select Case SpecialErrorMessages.ELMErrorCode
            Case SpecialErrorMessages.eELMErrorCodes.ConnectionError
                Me.Text = EF(1779, "Connection Error", "Erreur de connexion")
                Dim strDataFilePath As String = ""
                If da IsNot Nothing Then
                    ' {0} becomes e.g. " 'C:\data.db'" with its leading space, or nothing when da
                    ' is Nothing or its path is empty.
                    If da.CurrentDatabasePath <> "" Then strDataFilePath = " '" & da.CurrentDatabasePath & "'"
                End If
                strError1 = String.Format(EF("GarneDex eForms cannot connect to the database{0}. The error message (if any) is shown below. This is likely due to a network error. GarneDex eForms will now exit.", "GarneDex eForms ne parvient pas à se connecter à la base de données{0}. Le message d'erreur, s'il y a lieu, apparaît ci-dessous. Une quelconque erreur de réseau est probablement à l'origine du problème. GarneDex eForms va maintenant fermer."), strDataFilePath)
        End Select
        lblError1.Text = strError1

        If SpecialErrorMessages.ErrorMessage <> "" Then
            lblError2.Text = EF(973, "Error Message: ", "Message d'erreur : ") & SpecialErrorMessages.ErrorMessage
        Else
            lblError2.Text = EF(974, "Error Message: None", "Message d'erreur : Aucun")
        End If

        WriteToErrorLog(ex.Message, ex.StackTrace, "Error (Q)")

    End Sub

    Private Sub cmdRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetry.Click
        SpecialErrorMessages.Response = "RETRY"
        DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        cmdQuit.Enabled = False
        ' For this one error code the remembered data file is cleared and saved, so it is not
        ' reopened at next start.
        If ex.ErrorCode = -2147467259 Then
            CurrentDataFile = ""
            SaveUserIniSetting("Settings", "CurrentDataFile", CurrentDataFile)
        End If
        SpecialErrorMessages.Response = "QUIT"
        QuickExit = True
        ' Failures while sending the log are swallowed so shutdown still proceeds.
        Try
            If System.IO.File.Exists(ErrorLogPathName) Then
                lblMessage.Text = EF(975, "Processing Error Log ...", "Traitement du journal des erreurs...")
                My.Forms.MDIParent.HelpMenuSendErrorLog_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
        End Try
        ' Every failure here is swallowed too, so the End that follows always runs.
        Try
            lblMessage.Text = EF(976, "Closing GarneDex eForms ...", "Fermeture de GarneDex eForms ...")
            ' Keeps the remembered file only when its extension matches RatesConstants.DBExt,
            ' compared case-insensitively.
            If CurrentDataFile.ToUpper.EndsWith(RatesConstants.DBExt.ToUpper) = False Then CurrentDataFile = ""
            SaveUserIniSetting("Settings", "CurrentDataFile", CurrentDataFile)
            SaveUserIniSetting("Settings", "CurrentCompany", CurrentCompanyNumber)
            DataAccessInterface.CloseAllConnections(False)
            DataAccessInterface.DisposeMetadataDConnection()
            DataAccessInterface.DisposeMetadataRConnection()
            DataAccessInterface.DisposeUserSettingsConnection()
        Catch ex As Exception
        End Try
        End
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If da IsNot Nothing Then
            da.SetDLU()
        End If
    End Sub

End Class
