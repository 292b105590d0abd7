Imports System.IO
Imports Xceed.Compression
Imports Xceed.FileSystem
Imports Xceed.Zip
Imports Common.Translation
Imports Common

Public Class ZIP

    ''' <summary>
    ''' This class creates compressed backup copy. The application based on the "Xceed" Zip library
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum RestoreCodes
        Normal
        WrongPassword
        OtherError
    End Enum

    Private WithEvents m_events As New Xceed.Zip.ZipEvents
    Private m_RetryCounter As Integer

    ''' <summary>
    ''' Kept between calls, so a direct AddFilesToZip call uses whichever method the last
    ''' CreateBackup chose.
    ''' </summary>
    Private m_method As CompressionMethod = CompressionMethod.Deflated

    Public zipFile_GetZippedDataFileName As DiskFile
    Public zip_GetZippedDataFileName As ZipArchive
    Dim T4Files As ArrayList
    Public RestoreCode As New RestoreCodes
    Sub New()
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
    End Sub


    Public Function CreateBackup(ByVal zipFileName As String, ByVal sourceFolder As String, ByVal fileMask As String, ByVal maximumCompression As Boolean, Optional password As String = "") As Boolean
        'creates backup copy in compressed format
        '<param name="sourceFolder">Folder to backup</param>
        '<param name="zipFilename">Zip file to create</param>
        Try
            If maximumCompression Then
                m_method = Xceed.Compression.CompressionMethod.Deflated64
            Else
                m_method = Xceed.Compression.CompressionMethod.Deflated
            End If
            ' Not recursive, so only files directly in sourceFolder go into the backup.
            AddFilesToZip(zipFileName, sourceFolder, fileMask, False, password)
        Catch ex As Exception
            ' Errors are shown here and reported only through the False result.
            RemoteClass.ShowErrorMessage(ex, "")
            Return False
        End Try
        Return True
    End Function

    Public Sub ListZip(ByVal zipFilename As String, ByVal fileMask As String)
        Dim zipFile As New DiskFile(zipFilename)

        If zipFile.Exists = False Then
            Return
        End If

        Dim zip As New ZipArchive(zipFile)

        Dim zippedFiles() As AbstractFile


        zippedFiles = zip.GetFiles(True, fileMask)

    End Sub

    Public Function GetZippedDataFileName(ByVal zipfilename, ByVal filemask) As ArrayList

        zipFile_GetZippedDataFileName = New DiskFile(zipfilename)

        ' A missing file returns Nothing and leaves RestoreCode as it was. An archive that cannot
        ' be opened also returns Nothing, but with RestoreCode set to OtherError. No matching
        ' entries gives an empty list.
        If (zipFile_GetZippedDataFileName).Exists = False Then
            Return Nothing
        End If

        RestoreCode = RestoreCodes.Normal

        Try
            zip_GetZippedDataFileName = New ZipArchive(zipFile_GetZippedDataFileName)
        Catch ex As Exception
            ' Cleared so callers never see a half-opened archive in the public fields.
            zipFile_GetZippedDataFileName = Nothing
            zip_GetZippedDataFileName = Nothing
            RestoreCode = RestoreCodes.OtherError
            ZipErrorHandler(ex)
            Return Nothing

        End Try


        ' ListFolder2 adds to this list, so it must exist before the call. Only entries at the
        ' archive root are added. Matches in subfolders go through ListFolder, which writes them
        ' to the console instead.
        T4Files = New ArrayList
        ' List the files of the archive that match the mask.
        ListFolder2(zip_GetZippedDataFileName, filemask)

        Return T4Files
    End Function


    Public Sub ListFolder2(ByVal folder As AbstractFolder, ByVal fileMask As String)
        ' List matching files in this directory.
        Dim zippedFile As AbstractFile

        For Each zippedFile In folder.GetFiles(False, New Object() {fileMask})
            T4Files.Add(zippedFile.Name)
        Next

        ' Now recurse into subfolders.
        Dim zippedSubFolder As AbstractFolder
        For Each zippedSubFolder In folder.GetFolders(False)
            ListFolder(zippedSubFolder, fileMask)
        Next
    End Sub 'ListFolder2

    Public Sub ListFolder(ByVal folder As AbstractFolder, ByVal fileMask As String)
        ' List matching files in this directory.
        Dim zippedFile As AbstractFile
        For Each zippedFile In folder.GetFiles(False, New Object() {fileMask})
            Console.WriteLine( _
            "{0} " + ControlChars.Tab + "{1} " + ControlChars.Tab + "{2} " + ControlChars.Tab + "{3}", _
            zippedFile.LastWriteDateTime.ToShortDateString(), _
            zippedFile.LastWriteDateTime.ToShortTimeString(), _
            zippedFile.Size, _
            zippedFile.Name)
        Next

        ' Now recurse into subfolders.
        Dim zippedSubFolder As AbstractFolder
        For Each zippedSubFolder In folder.GetFolders(False)
            ListFolder(zippedSubFolder, fileMask)
        Next
    End Sub 'ListFolder

    Public Sub ExtractZip(ByVal zipFilename As String, ByVal destFolder As String, ByVal fileMask As String, ByVal password As String)
        Dim zipFile As New DiskFile(zipFilename)

        If zipFile.Exists = False Then
            Return
        End If


        Dim zip As ZipArchive
        Try
            zip = New ZipArchive(zipFile)
        Catch ex As Exception
            ZipErrorHandler(ex)
            Return
        End Try

        zip.DefaultDecryptionPassword = password

        Dim destinationFolder As New DiskFolder(destFolder)


        ' Reset before the copy so the event handlers and ZipErrorHandler can lower it to
        ' WrongPassword or OtherError during this call.
        RestoreCode = RestoreCodes.Normal

        Try
            ' Passing m_events routes per-item failures to m_events_ItemException. The two True
            ' arguments recurse into subfolders and replace existing files at the destination.
            zip.CopyFilesTo(m_events, "Extracting", destinationFolder, True, True, fileMask)
        Catch ex As Exception

            ZipErrorHandler(ex)
        End Try

    End Sub 'ExtractZip

    ''' <summary>
    ''' Catch error that might occur
    ''' </summary>
    ''' <param name="ex">Exception</param>
    ''' <remarks></remarks>
    Private Sub ZipErrorHandler(ByVal ex As Exception)
        Try
            MsgBox(Globals.EF(133, "An error has occured while restoring the backup. Perhaps the backup file is corrupt. You may be able to restore the file by opening it in a zip utility such as WinZip or through Windows Explorer.", _
                                    "Une erreur s'est produite pendant la restauration du fichier de sauvegarde. Celui-ci était peut-être corrompu. Il se peut que vous puissiez restaurer le fichier manuellement si vous l'ouvrez dans un utilitaire comme WinZip ou à l'aide de Windows Explorer.") + ControlChars.NewLine + ControlChars.NewLine + ex.Message, MsgBoxStyle.Critical, RatesConstants.TextError)
        Catch ex2 As Exception

        End Try
        ' Set even if showing the message failed, so callers can always rely on the code.
        RestoreCode = RestoreCodes.OtherError
    End Sub

    '''
    ''' <remarks>
    ''' This code adds all files that match the criteria FROM the
    ''' source_folder INTO the specified zip file. If the zip file doesn't
    ''' exist, it will be created. Otherwise, it will be updated. 
    ''' </remarks>
    Public Sub AddFilesToZip(ByVal zipFilename As String, ByVal sourceFolder As String, ByVal fileMask As String, ByVal recursive As Boolean, ByVal password As String)
        If sourceFolder.Length = 0 Then
            Throw New ArgumentException _
            ("You must specify a source folder from which files will be added to the zip file.", "fileSource")
        End If

        Dim zipFile As New DiskFile(zipFilename)
        ' A new archive starts from an empty file. An existing one is updated in place and keeps
        ' entries that the mask does not match.
        If zipFile.Exists = False Then
            Console.WriteLine("Creating a new zip file {0}...", zipFilename)

            zipFile.Create()
        Else
            Console.WriteLine("Updating existing zip file {0}...", zipFilename)
        End If
        Console.WriteLine()

        Dim zip As New ZipArchive(zipFile)
        zip.DefaultCompressionMethod = m_method
        zip.DefaultEncryptionPassword = password
        ' This lets the archive span several disks. m_events_DiskRequired answers each request for
        ' the next disk.
        zip.AllowSpanning = True
        Dim sourceDiskFolder As New DiskFolder(sourceFolder)
        ' Files already in the archive under the same name are replaced.
        sourceDiskFolder.CopyFilesTo(m_events, "Zipping", zip, recursive, True, fileMask)

    End Sub 'AddFilesToZip

    '''
    ''' <remarks>
    ''' This code removes all files that match the criteria FROM
    ''' specified Zip file. 
    ''' </remarks>
    Public Sub RemoveFilesFromZip(ByVal zipFilename As String, ByVal fileMask As String, ByVal recursive As Boolean)
        ' A Nothing mask throws here too, because Length is read on it.
        If fileMask.Length = 0 Then
            Throw New ArgumentException _
            ("You must specify file to remove from the zip file.", "fileMask")
        End If

        Dim zipFile As New DiskFile(zipFilename)
        If zipFile.Exists = False Then
            Console.WriteLine("The specified zip file does not exist.")

            Return
        End If

        Console.WriteLine("Removing files matching the mask {0} from {1}...", fileMask, zipFilename)
        Console.WriteLine()

        Dim zip As New ZipArchive(zipFile)
        ' The matching entries are collected before the update starts.
        Dim zippedFiles() As AbstractFile = zip.GetFiles(recursive, fileMask)

        ' The deletes are batched and written once by EndUpdate.
        zip.BeginUpdate()

        Try
            Dim zippedFile As AbstractFile
            For Each zippedFile In zippedFiles
                Console.WriteLine("Removing {0}...", zippedFile.FullName)

                zippedFile.Delete()
            Next
        Finally
            ' In Finally so the update is closed even when a delete throws.
            zip.EndUpdate()
        End Try
    End Sub 'RemoveFilesFromZip


    Public Sub m_events_ItemProgression(ByVal sender As Object, ByVal e As Xceed.FileSystem.ItemProgressionEventArgs) Handles m_events.ItemProgression
        'Only reset the retry counter if an item has been successfully Zipped
        If e.CurrentItem Is Nothing = False And e.AllItems.Percent < 100 Then
            m_RetryCounter = 0
        End If
    End Sub
    Public Sub test(ByVal sender As Object, ByVal e As Xceed.FileSystem.ScanningFolderEventArgs) Handles m_events.ScanningFolder

    End Sub

    Public Sub m_events_ItemException(ByVal sender As Object, ByVal e As Xceed.FileSystem.ItemExceptionEventArgs) Handles m_events.ItemException
        'Ignore exception messages if they are not Zipping-related (e.CurrentItem Nothing)

        If TypeOf e.CurrentItem Is ZippedFile Then

            'If the file is being unZipped and an invalid password is used to decrypt the file,
            'skip the file


            If TypeOf e.Exception Is Xceed.Zip.InvalidDecryptionPasswordException Then
                ' A wrong password sets RestoreCode to WrongPassword so the caller can prompt again;
                ' after three, the skipped entry is also logged. Either way the entry is skipped and
                ' the copy goes on.
                If m_RetryCounter < 3 Then
                    'Report the wrong password
                    RestoreCode = RestoreCodes.WrongPassword
                    m_RetryCounter += 1
                    e.Action = Xceed.FileSystem.ItemExceptionAction.Ignore
                Else
                    RestoreCode = RestoreCodes.WrongPassword
                    Console.WriteLine(Globals.EF(143, "{0} has been skipped due to an invalid password", "{0} a sautée parce que le mot de passe est non valide."), e.CurrentItem.Name)
                    e.Action = Xceed.FileSystem.ItemExceptionAction.Ignore
                End If
            End If
        End If

    End Sub

    Public Sub m_events_DiskRequired(ByVal sender As Object, ByVal e As DiskRequiredEventArgs) Handles m_events.DiskRequired


        'When backing up to removable media such as CDs, prompts the user to insert
        'the next disk each time the backup needs more than one.
        If e.Action = DiskRequiredAction.Fail Then


            Console.WriteLine("Please insert a disk and press <Enter>.")


            Console.WriteLine("Press <Ctrl-C> to cancel the operation.")


            Console.ReadLine()


            ' Blocks until Enter is pressed, then retries the disk operation.
            e.Action = DiskRequiredAction.Continue

        End If


    End Sub

End Class
