Public Class common


#Region "Set File Type Association"
    Public Shared Sub SetAssociation(ByVal mode As Boolean)
        Dim strApplicationName As String = Application.ExecutablePath
    End Sub
#End Region

#Region "Copy Files and Folders"

    ' Copies all the files of the source directory to the
    ' destination directory and, if fRecursive is true,
    ' copies all its subdirectories and the files contained
    ' in them too.
    ' ** For Advanced Users Only, ie use with Caution
    Public Shared Sub _
    RecursiveCopyFiles(ByVal sourceDir As String, _
        ByVal destDir As String, ByVal fRecursive As Boolean, _
        ByVal overWrite As Boolean)

        ' Add trailing separators to the supplied paths if they don't exist.
        If Not sourceDir.EndsWith( _
            System.IO.Path.DirectorySeparatorChar.ToString()) Then
            ' The trailing separator lets destDir & name form a child path. For example, "C:\dst"
            ' becomes "C:\dst\" and then "C:\dst\a.txt".
            sourceDir &= System.IO.Path.DirectorySeparatorChar
        End If
        If Not destDir.EndsWith( _
            System.IO.Path.DirectorySeparatorChar.ToString()) Then
            destDir &= System.IO.Path.DirectorySeparatorChar
        End If

        ' Subfolders are copied in full before this folder's own files.
        If fRecursive Then
            ' Create all subdirectories and then call this subroutine to copy their
            ' files.
            Dim dir As String
            For Each dir In System.IO.Directory.GetDirectories(sourceDir)
                ' GetDirectories returns names without a trailing separator, so "C:\src\data"
                ' yields "data".
                Dim j As Integer = dir.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
                ' Get the subdirectory portion of dir by extracting everything
                ' after the final separator in the dir string.
                Dim subdir As String = _
                    dir.Substring(j + 1, dir.Length - (j + 1))
                ' Create the destination subdirectory if it doesn't already exist.
                System.IO.Directory.CreateDirectory(destDir & subdir)
                ' Call recursively
                RecursiveCopyFiles(dir, _
                    destDir & subdir, fRecursive, overWrite)
            Next
        End If

        ' Copy the files.
        Dim file As String
        Dim i As Integer
        For Each file In System.IO.Directory.GetFiles(sourceDir)
            i = file.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
            ' The abort flag is checked only per file. Once it is set, the remaining files are
            ' skipped, but subdirectories are still created and walked.
            If Not Variables.abort Then
                Dim filename As String = file.Substring(i + 1, file.Length - (i + 1))
                Try
                    ' Copy only if 1. dest. file doesn't exist or
                    '            2. dest. file does exist but overwrite is true
                    System.IO.File.Copy(file, destDir & filename, False)
                    System.Diagnostics.Debug.Print("Copied " & filename & " to " & destDir)
                Catch ex As Exception
                    If Not overWrite Then
                        ' Skip to next file
                        System.Diagnostics.Debug.Print("Skipping..." & ex.Message)
                    Else
                        ' Reached for any failure of the first copy, not only an existing target.
                        ' If this second copy also fails, the exception leaves the method and ends
                        ' the whole copy.
                        System.IO.File.Copy(file, destDir & filename, True)
                        System.Diagnostics.Debug.Print("Overwriting old " & filename & " in " & destDir)
                    End If
                End Try
            End If
        Next

    End Sub

    ' Deletes the files of the source directory and, if fRecursive is true,
    ' deletes the files contained in all its subdirectories too.
    ' ** For Advanced Users Only, ie use with Caution
    Public Shared Sub _
    RecursiveDelete(ByVal sourceDir As String, _
            ByVal fRecursive As Boolean)

        ' Add trailing separators to the supplied paths if they don't exist.
        If Not sourceDir.EndsWith( _
            System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sourceDir &= System.IO.Path.DirectorySeparatorChar
        End If

        ' Only files are removed. The folder tree itself always remains, even when it ends up
        ' empty.
        If fRecursive Then
            ' Call this subroutine for all subdirectories to delete their
            ' files.
            Dim dir As String
            For Each dir In System.IO.Directory.GetDirectories(sourceDir)
                Dim j As Integer = dir.LastIndexOf("\")
                ' Get the subdirectory portion of dir by extracting everything
                ' after the final "\" character in the dir string.
                Dim subdir As String = _
                    dir.Substring(j + 1, dir.Length - (j + 1))
                ' Call recursively
                RecursiveDelete(dir, fRecursive)
            Next
        End If

        ' Delete the files.
        Dim file As String
        Dim i As Integer
        For Each file In System.IO.Directory.GetFiles(sourceDir)
            i = file.LastIndexOf("\")
            Dim filename As String = file.Substring(i + 1, file.Length - (i + 1))
            ' Any failure on a file is swallowed. That file stays and the loop moves on to the
            ' next one.
            Try
                ' The test runs on the upper-cased full path, so the suffixes are case-insensitive
                ' and need not follow a dot. Both "DATA.t07n" and "FILET07N" are kept.
                If (file.ToUpper.EndsWith("T07N") Or
                    file.ToUpper.EndsWith("T08N") Or
                    file.ToUpper.EndsWith("T09N") Or
                    file.ToUpper.EndsWith("T10N") Or
                    file.ToUpper.EndsWith("T11N") Or
                    file.ToUpper.EndsWith("T12N") Or
                    file.ToUpper.EndsWith("T13N") Or
                    file.ToUpper.EndsWith("T14N") Or
                    file.ToUpper.EndsWith("T15N") Or
                    file.ToUpper.EndsWith("T16N") Or
                    file.ToUpper.EndsWith("T17N") Or
                    file.ToUpper.EndsWith("T18N") Or
                    file.ToUpper.EndsWith("T19N") Or
                    file.ToUpper.EndsWith("T20N") Or
                    file.ToUpper.EndsWith("T21N") Or
                    file.ToUpper.EndsWith("T22N") Or
                    file.ToUpper.EndsWith("T23N") Or
                    file.ToUpper.EndsWith("T24N") Or
                    file.ToUpper.EndsWith("T25N") Or
                    file.ToUpper.EndsWith("T26N") Or
                    file.ToUpper.EndsWith("T27N")) Then
                    System.Diagnostics.Debug.Print("Retained: " & file)
                ElseIf (file.ToUpper.EndsWith("T91") Or
                    file.ToUpper.EndsWith("T92") Or
                    file.ToUpper.EndsWith("T93") Or
                    file.ToUpper.EndsWith("T94") Or
                    file.ToUpper.EndsWith("T95") Or
                    file.ToUpper.EndsWith("T96") Or
                    file.ToUpper.EndsWith("T97") Or
                    file.ToUpper.EndsWith("T98") Or
                    file.ToUpper.EndsWith("T99") Or
                    file.ToUpper.EndsWith("T00") Or
                    file.ToUpper.EndsWith("T01") Or
                    file.ToUpper.EndsWith("T02") Or
                    file.ToUpper.EndsWith("T03") Or
                    file.ToUpper.EndsWith("T04") Or
                    file.ToUpper.EndsWith("T05") Or
                    file.ToUpper.EndsWith("T06") Or
                    file.ToUpper.EndsWith("T07") Or
                    file.ToUpper.EndsWith("T08")) Then
                    System.Diagnostics.Debug.Print("Retained: " & file)
                ElseIf file.ToUpper.EndsWith("LDB") Then
                    System.Diagnostics.Debug.Print("Retained: " & file)
                Else
                    ' Clears read-only and other attributes first, since File.Delete fails on a
                    ' read-only file.
                    System.IO.File.SetAttributes(file, IO.FileAttributes.Normal)
                    System.IO.File.Delete(file)
                    System.Diagnostics.Debug.Print("Deleted: " & file)
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    ' Sets the attributes of the files of the source directory to Normal and,
    ' if fRecursive is true, those of the files contained in all its
    ' subdirectories too.
    ' ** For Advanced Users Only, ie use with Caution
    Public Shared Sub _
    RecursiveSetAttributes(ByVal sourceDir As String, _
            ByVal fRecursive As Boolean)

        ' Add trailing separators to the supplied paths if they don't exist.
        If Not sourceDir.EndsWith( _
            System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sourceDir &= System.IO.Path.DirectorySeparatorChar
        End If

        If fRecursive Then
            ' Call this subroutine for all subdirectories to set the attributes
            ' of their files.
            Dim dir As String
            For Each dir In System.IO.Directory.GetDirectories(sourceDir)
                Dim j As Integer = dir.LastIndexOf("\")
                ' Get the subdirectory portion of dir by extracting everything
                ' after the final "\" character in the dir string.
                Dim subdir As String = _
                    dir.Substring(j + 1, dir.Length - (j + 1))
                ' Call recursively
                RecursiveSetAttributes(dir, fRecursive)
            Next
        End If

        ' Set the attributes of the files.
        Dim file As String
        Dim i As Integer
        For Each file In System.IO.Directory.GetFiles(sourceDir)
            i = file.LastIndexOf("\")
            Dim filename As String = file.Substring(i + 1, file.Length - (i + 1))
            Try
                ' Any attribute set other than Normal alone, such as Archive, triggers the reset.
                ' Setting Normal replaces all flags at once.
                If (System.IO.File.GetAttributes(file) <> IO.FileAttributes.Normal) Then
                    System.IO.File.SetAttributes(file, IO.FileAttributes.Normal)
                    System.Diagnostics.Debug.Print("Set properties on " & file)
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

#End Region

#Region "File Existence"
    Shared Function FileExists(ByVal fileFullPath As String) As Boolean
        Dim fi As New System.IO.FileInfo(fileFullPath)
        ' Returns False for a path that names a folder.
        Return fi.Exists
    End Function

    Shared Function FolderExists(ByVal folderPath As String) As Boolean
        Dim fi As New System.IO.DirectoryInfo(folderPath)
        ' Returns False for a path that names a file.
        Return fi.Exists
    End Function
#End Region

#Region "Get File Version"
    Shared Function GetFileVersionInfo(ByVal pathName As String) As String
        Dim myFileVersionInfo As FileVersionInfo
        Dim myFilePath As String = pathName
        myFileVersionInfo = FileVersionInfo.GetVersionInfo(myFilePath)
        ' Returns Nothing when the file has no version resource. A missing file makes
        ' GetVersionInfo throw FileNotFoundException.
        Return myFileVersionInfo.FileVersion
    End Function

#End Region

End Class
