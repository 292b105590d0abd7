' The Shown handler runs the backup on the UI thread as soon as the dialog appears. Callers set
' FileToBackup before showing the dialog. Backup then fills BackupFileName and BackupResults, and
' the handler copies that report into the label. Backup is public and can also run without showing
' the form.
Imports Common.Globals
Imports System.IO
Imports SYRIVO

''' <summary>
''' Backs up one data file into a zip in the backup folder as soon as it is shown, and reports the
''' result. BackupResults holds that report; it contains "successful" ("réussie") only when the zip
''' was made.
''' </summary>
Public Class BackupDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before the dialog is shown; an empty or missing path makes Backup report failure
    ''' without creating anything.
    ''' </summary>
    Public FileToBackup As String = ""
    Public BackupResults As String = ""
    Public BackupFileName As String = ""
    Private ReadOnly lblResult As New Label
    Private ReadOnly btnClose As New Button

    Public Sub New()
        Me.Text = EF("Backup", "Copie de sauvegarde")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(460, 130)
        lblResult.SetBounds(12, 12, 436, 80)
        btnClose.SetBounds(373, 98, 75, 25)
        btnClose.Text = EF("Close", "Fermer")
        btnClose.DialogResult = DialogResult.OK
        ' Close stays disabled until the Shown handler has finished the backup.
        btnClose.Enabled = False
        Me.AcceptButton = btnClose
        Me.Controls.AddRange(New Control() {lblResult, btnClose})
    End Sub

    Private Sub BackupDialog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        lblResult.Text = EF("Backing up ", "Copie de sauvegarde de ") & FileToBackup & " ..."
        ' Lets the label paint the progress text before Backup blocks the UI thread.
        Application.DoEvents()
        Backup()
        lblResult.Text = BackupResults
        btnClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Zips FileToBackup into BackupDir as name_yyyyMMdd_HHmmss.zip.
    ''' </summary>
    Public Function Backup() As Boolean
        If Not File.Exists(FileToBackup) Then
            BackupResults = EF("Backup failed: the data file was not found.", "La copie de sauvegarde a échoué : fichier de données introuvable.")
            Return False
        End If
        Directory.CreateDirectory(BackupDir)
        ' For example, Rates.mdb gives Rates_yyyyMMdd_HHmmss.zip, so two backups in the same
        ' second get the same name.
        BackupFileName = Path.Combine(BackupDir, Path.GetFileNameWithoutExtension(FileToBackup) & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".zip")
        Dim zipper As New ZIP
        ' Success needs both a True result and the zip existing on disk; only then is the event
        ' written.
        If zipper.CreateBackup(BackupFileName, Path.GetDirectoryName(FileToBackup), Path.GetFileName(FileToBackup), False) AndAlso File.Exists(BackupFileName) Then
            BackupResults = EF("Backup successful: ", "Copie de sauvegarde réussie : ") & BackupFileName
            BTObjects.WriteEvent(RatesConstants.TextDatabase, "", BackupResults)
            Return True
        End If
        ' BackupFileName still holds the attempted path here.
        BackupResults = EF("Backup failed.", "La copie de sauvegarde a échoué.")
        Return False
    End Function
End Class
