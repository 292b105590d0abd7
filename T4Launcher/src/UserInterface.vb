''' <summary>
''' Copies the network installation into the local folder and shows how far it has got. go sets
''' the form up, ShowDialog runs the copy, and the form closes itself when the copy is done.
''' Cancel sets abort: the copy stops at the next file and Startup starts nothing.
''' </summary>
Public Class UserInterface

    Public Const InformalAppName As String = "GarneDex eForms"

    ' "FIRST" installs without asking, "UPDATE" replaces an older local copy.
    Public Sub go(ByVal mode As String)
        If mode = "FIRST" Then
            Me.Text = "Installing " & InformalAppName & " / Installation de " & InformalAppName
        Else
            Me.Text = "Updating " & InformalAppName & " / Mise à jour de " & InformalAppName
        End If
    End Sub

    Private Sub UserInterface_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' The old program files go first. RecursiveDelete keeps the data files in the local folder.
        System.IO.Directory.CreateDirectory(LocalT4ApplicationDirectory)
        BackgroundWorker1.ReportProgress(10, "Removing the old files / Suppression des anciens fichiers")
        common.RecursiveDelete(LocalT4ApplicationDirectory, True)
        BackgroundWorker1.ReportProgress(30, "Copying the files from " & NetworkT4ApplicationDirectory & " / Copie des fichiers de " & NetworkT4ApplicationDirectory)
        common.RecursiveCopyFiles(NetworkT4ApplicationDirectory, LocalT4ApplicationDirectory, True, True)
        ' Files copied from a read-only network share stay writable for the next update.
        common.RecursiveSetAttributes(LocalT4ApplicationDirectory, True)
        BackgroundWorker1.ReportProgress(100, "Done / Terminé")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        lblMessage.Text = e.UserState
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        abort = True
    End Sub

End Class
