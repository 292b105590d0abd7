' Stand-in for Xceed Zip for .NET (Xceed.Zip, Xceed.FileSystem, Xceed.Compression), which is
' not served. Only the types and members that the program calls (SYRIVO ZIP.vb) are here.
' The archive work is handed to SharpZipLib: create, update with a compression method and an
' optional password, list, extract and remove entries. The licence key is taken and ignored.
Imports System.IO
Imports System.Text.RegularExpressions
Imports ICSharpCode.SharpZipLib.Zip

Namespace Xceed.Compression
    Public Enum CompressionMethod
        Stored = 0
        Deflated = 8
        Deflated64 = 9
    End Enum
End Namespace

Namespace Xceed.FileSystem

    Public Enum ItemExceptionAction
        Abort
        Retry
        Ignore
    End Enum

    ''' <summary>A file or folder on disk or inside an archive.</summary>
    Public MustInherit Class FileSystemItem
        Public MustOverride ReadOnly Property Name As String
        Public MustOverride ReadOnly Property FullName As String
        Public MustOverride ReadOnly Property Exists As Boolean

        ''' <summary>True where the name matches one of the masks (* and ?), or where there are none.</summary>
        Friend Shared Function Matches(name As String, filters As Object()) As Boolean
            If filters Is Nothing OrElse filters.Length = 0 Then Return True
            For Each f As Object In filters
                Dim mask As String = CStr(f)
                If mask Is Nothing OrElse mask = "" Then Return True
                Dim pattern As String = "^" & Regex.Escape(mask).Replace("\*", ".*").Replace("\?", ".") & "$"
                If Regex.IsMatch(name, pattern, RegexOptions.IgnoreCase) Then Return True
            Next
            Return False
        End Function
    End Class

    Public MustInherit Class AbstractFile
        Inherits FileSystemItem
        Public MustOverride ReadOnly Property Size As Long
        Public MustOverride ReadOnly Property LastWriteDateTime As DateTime
        Public MustOverride Sub Delete()
        Public MustOverride Sub Create()
        Friend MustOverride Function OpenRead() As Stream
    End Class

    Public MustInherit Class AbstractFolder
        Inherits FileSystemItem

        Public MustOverride Function GetFiles(recursive As Boolean, ParamArray filters As Object()) As AbstractFile()
        Public MustOverride Function GetFolders(recursive As Boolean) As AbstractFolder()

        ''' <summary>Receives one file under the given relative path (folders joined by "\").</summary>
        Friend MustOverride Sub ReceiveFiles(files As List(Of KeyValuePair(Of String, AbstractFile)), events As FileSystemEvents, userData As Object, replaceExisting As Boolean)

        ''' <summary>Path of an item of this folder relative to it.</summary>
        Friend MustOverride Function RelativePath(item As AbstractFile) As String

        ''' <summary>Copies the matching files of this folder (and of its subfolders when recursive) into destination.</summary>
        Public Sub CopyFilesTo(events As FileSystemEvents, userData As Object, destination As AbstractFolder, recursive As Boolean, replaceExisting As Boolean, ParamArray filters As Object())
            Dim list As New List(Of KeyValuePair(Of String, AbstractFile))
            For Each f As AbstractFile In GetFiles(recursive, filters)
                list.Add(New KeyValuePair(Of String, AbstractFile)(RelativePath(f), f))
            Next
            ' This event is raised once, for the source folder only, after the files have been
            ' listed, even when recursive is set. Xceed raises ScanningFolder for each folder as
            ' it is scanned.
            If events IsNot Nothing Then events.OnScanningFolder(Me, userData)
            destination.ReceiveFiles(list, events, userData, replaceExisting)
        End Sub
    End Class

    Public Class DiskFile
        Inherits AbstractFile
        Private ReadOnly m_path As String

        Public Sub New(fullName As String)
            m_path = fullName
        End Sub
        Public Overrides ReadOnly Property Name As String
            Get
                Return Path.GetFileName(m_path)
            End Get
        End Property
        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_path
            End Get
        End Property
        Public Overrides ReadOnly Property Exists As Boolean
            Get
                Return File.Exists(m_path)
            End Get
        End Property
        Public Overrides ReadOnly Property Size As Long
            Get
                Return New FileInfo(m_path).Length
            End Get
        End Property
        Public Overrides ReadOnly Property LastWriteDateTime As DateTime
            Get
                Return File.GetLastWriteTime(m_path)
            End Get
        End Property
        Public Overrides Sub Delete()
            File.Delete(m_path)
        End Sub
        ''' <summary>Creates the file empty.</summary>
        Public Overrides Sub Create()
            Directory.CreateDirectory(Path.GetDirectoryName(m_path))
            File.WriteAllBytes(m_path, New Byte() {})
        End Sub
        Friend Overrides Function OpenRead() As Stream
            Return File.OpenRead(m_path)
        End Function
    End Class

    Public Class DiskFolder
        Inherits AbstractFolder
        Private ReadOnly m_path As String

        Public Sub New(fullName As String)
            m_path = fullName
        End Sub
        Public Overrides ReadOnly Property Name As String
            Get
                Return Path.GetFileName(m_path.TrimEnd(Path.DirectorySeparatorChar))
            End Get
        End Property
        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_path
            End Get
        End Property
        Public Overrides ReadOnly Property Exists As Boolean
            Get
                Return Directory.Exists(m_path)
            End Get
        End Property

        Public Overrides Function GetFiles(recursive As Boolean, ParamArray filters As Object()) As AbstractFile()
            Dim result As New List(Of AbstractFile)
            If Not Directory.Exists(m_path) Then Return result.ToArray
            For Each f As String In Directory.GetFiles(m_path, "*", If(recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                If Matches(Path.GetFileName(f), filters) Then result.Add(New DiskFile(f))
            Next
            Return result.ToArray
        End Function

        Public Overrides Function GetFolders(recursive As Boolean) As AbstractFolder()
            Dim result As New List(Of AbstractFolder)
            If Not Directory.Exists(m_path) Then Return result.ToArray
            For Each d As String In Directory.GetDirectories(m_path, "*", If(recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                result.Add(New DiskFolder(d))
            Next
            Return result.ToArray
        End Function

        Friend Overrides Function RelativePath(item As AbstractFile) As String
            Return item.FullName.Substring(m_path.TrimEnd(Path.DirectorySeparatorChar).Length + 1)
        End Function

        ''' <summary>Writes each file under this folder; an existing file is kept unless replaceExisting.</summary>
        Friend Overrides Sub ReceiveFiles(files As List(Of KeyValuePair(Of String, AbstractFile)), events As FileSystemEvents, userData As Object, replaceExisting As Boolean)
            Dim done As Integer
            For Each kv As KeyValuePair(Of String, AbstractFile) In files
                Dim target As String = Path.Combine(m_path, kv.Key.Replace("/"c, Path.DirectorySeparatorChar).Replace("\"c, Path.DirectorySeparatorChar))
                Dim retry As Boolean = True
                While retry
                    retry = False
                    Try
                        If Not Path.GetFullPath(target).StartsWith(Path.GetFullPath(m_path)) Then Throw New IOException("Entry outside the destination folder: " & kv.Key)
                        If File.Exists(target) And Not replaceExisting Then Exit While
                        Directory.CreateDirectory(Path.GetDirectoryName(target))
                        Using src As Stream = kv.Value.OpenRead(), dst As Stream = File.Create(target)
                            src.CopyTo(dst)
                        End Using
                    Catch ex As Exception
                        If File.Exists(target) AndAlso New FileInfo(target).Length = 0 Then File.Delete(target)
                        Dim action As ItemExceptionAction = ItemExceptionAction.Abort
                        If events IsNot Nothing Then action = events.OnItemException(kv.Value, ex, userData)
                        If action = ItemExceptionAction.Abort Then Throw
                        retry = (action = ItemExceptionAction.Retry)
                    End Try
                End While
                done += 1
                If events IsNot Nothing Then events.OnItemProgression(kv.Value, done, files.Count, userData)
            Next
        End Sub
    End Class

    Public Class ProgressionInfo
        Public Property Percent As Integer
    End Class

    Public Class ItemProgressionEventArgs
        Inherits EventArgs
        Public Property CurrentItem As FileSystemItem
        Public Property AllItems As New ProgressionInfo
        Public Property UserData As Object
    End Class

    Public Class ScanningFolderEventArgs
        Inherits EventArgs
        Public Property CurrentItem As FileSystemItem
        Public Property UserData As Object
    End Class

    Public Class ItemExceptionEventArgs
        Inherits EventArgs
        Public Property CurrentItem As FileSystemItem
        Public Property Exception As Exception
        Public Property Action As ItemExceptionAction = ItemExceptionAction.Abort
        Public Property UserData As Object
    End Class

    ''' <summary>Events raised while files are copied, for the object handed to CopyFilesTo.</summary>
    Public Class FileSystemEvents
        Public Event ItemProgression(sender As Object, e As ItemProgressionEventArgs)
        Public Event ScanningFolder(sender As Object, e As ScanningFolderEventArgs)
        Public Event ItemException(sender As Object, e As ItemExceptionEventArgs)

        Friend Sub OnItemProgression(item As FileSystemItem, done As Integer, total As Integer, userData As Object)
            Dim e As New ItemProgressionEventArgs With {.CurrentItem = item, .UserData = userData}
            e.AllItems.Percent = If(total = 0, 100, CInt(done * 100 \ total))
            RaiseEvent ItemProgression(Me, e)
        End Sub
        Friend Sub OnScanningFolder(item As FileSystemItem, userData As Object)
            RaiseEvent ScanningFolder(Me, New ScanningFolderEventArgs With {.CurrentItem = item, .UserData = userData})
        End Sub
        Friend Function OnItemException(item As FileSystemItem, ex As Exception, userData As Object) As ItemExceptionAction
            Dim e As New ItemExceptionEventArgs With {.CurrentItem = item, .Exception = ex, .UserData = userData}
            RaiseEvent ItemException(Me, e)
            Return e.Action
        End Function
    End Class
End Namespace

Namespace Xceed.Zip

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub
        ''' <summary>Taken and ignored: no key is checked.</summary>
        Public Shared Property LicenseKey As String
    End Class

    Public Enum DiskRequiredAction
        Fail
        [Continue]
    End Enum

    ''' <summary>Raised when a spanned archive needs another disk; this stand-in writes one file and never spans.</summary>
    Public Class DiskRequiredEventArgs
        Inherits EventArgs
        Public Property Action As DiskRequiredAction = DiskRequiredAction.Fail
    End Class

    Public Class ZipEvents
        Inherits Xceed.FileSystem.FileSystemEvents
        Public Event DiskRequired(sender As Object, e As DiskRequiredEventArgs)
    End Class

    Public Class InvalidDecryptionPasswordException
        Inherits Exception
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>An entry of a zip archive.</summary>
    Public Class ZippedFile
        Inherits Xceed.FileSystem.AbstractFile
        Private ReadOnly m_archive As ZipArchive
        Private ReadOnly m_entryName As String

        Friend Sub New(archive As ZipArchive, entryName As String)
            m_archive = archive
            m_entryName = entryName
        End Sub
        Friend ReadOnly Property EntryName As String
            Get
                Return m_entryName
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return m_entryName.Substring(m_entryName.LastIndexOf("/"c) + 1)
            End Get
        End Property
        Public Overrides ReadOnly Property FullName As String
            Get
                Return "\" & m_entryName.Replace("/"c, "\"c)
            End Get
        End Property
        Public Overrides ReadOnly Property Exists As Boolean
            Get
                Return m_archive.FindEntry(m_entryName) IsNot Nothing
            End Get
        End Property
        Public Overrides ReadOnly Property Size As Long
            Get
                Return m_archive.FindEntry(m_entryName).Size
            End Get
        End Property
        Public Overrides ReadOnly Property LastWriteDateTime As DateTime
            Get
                Return m_archive.FindEntry(m_entryName).DateTime
            End Get
        End Property
        Public Overrides Sub Delete()
            m_archive.DeleteEntry(m_entryName)
        End Sub
        Public Overrides Sub Create()
            ' This stub throws for ZippedFile.Create. In Xceed, Create adds an empty entry to the
            ' archive.
            Throw New NotSupportedException("An entry is created by copying a file into the archive.")
        End Sub
        ''' <summary>The entry's data, read whole with the archive's decryption password.</summary>
        Friend Overrides Function OpenRead() As Stream
            Return m_archive.ReadEntry(m_entryName)
        End Function
    End Class

    ''' <summary>A folder inside an archive (entries under a common prefix).</summary>
    Public Class ZippedFolder
        Inherits Xceed.FileSystem.AbstractFolder
        Protected ReadOnly m_archive As ZipArchive
        Protected ReadOnly m_prefix As String

        Friend Sub New(archive As ZipArchive, prefix As String)
            m_archive = If(archive, TryCast(Me, ZipArchive))
            m_prefix = prefix
        End Sub
        Public Overrides ReadOnly Property Name As String
            Get
                Dim p As String = m_prefix.TrimEnd("/"c)
                Return p.Substring(p.LastIndexOf("/"c) + 1)
            End Get
        End Property
        Public Overrides ReadOnly Property FullName As String
            Get
                Return "\" & m_prefix.Replace("/"c, "\"c)
            End Get
        End Property
        Public Overrides ReadOnly Property Exists As Boolean
            Get
                ' Any prefix reports that it exists in this stub, even one that names no entry in
                ' the archive. Xceed gives false for a folder that is not in the archive.
                Return True
            End Get
        End Property

        Public Overrides Function GetFiles(recursive As Boolean, ParamArray filters As Object()) As Xceed.FileSystem.AbstractFile()
            Dim result As New List(Of Xceed.FileSystem.AbstractFile)
            For Each n As String In m_archive.EntryNames
                If Not n.StartsWith(m_prefix) OrElse n.EndsWith("/") Then Continue For
                Dim rest As String = n.Substring(m_prefix.Length)
                If Not recursive AndAlso rest.Contains("/") Then Continue For
                If Matches(rest.Substring(rest.LastIndexOf("/"c) + 1), filters) Then result.Add(New ZippedFile(m_archive, n))
            Next
            Return result.ToArray
        End Function

        Public Overrides Function GetFolders(recursive As Boolean) As Xceed.FileSystem.AbstractFolder()
            Dim names As New List(Of String)
            For Each n As String In m_archive.EntryNames
                If Not n.StartsWith(m_prefix) Then Continue For
                Dim parts As String() = n.Substring(m_prefix.Length).Split("/"c)
                Dim depth As Integer = If(recursive, parts.Length - 1, Math.Min(1, parts.Length - 1))
                For i As Integer = 1 To depth
                    Dim folder As String = m_prefix & String.Join("/", parts, 0, i) & "/"
                    If Not names.Contains(folder) Then names.Add(folder)
                Next
            Next
            Dim result As New List(Of Xceed.FileSystem.AbstractFolder)
            For Each f As String In names
                result.Add(New ZippedFolder(m_archive, f))
            Next
            Return result.ToArray
        End Function

        Friend Overrides Function RelativePath(item As Xceed.FileSystem.AbstractFile) As String
            Return DirectCast(item, ZippedFile).EntryName.Substring(m_prefix.Length)
        End Function

        Friend Overrides Sub ReceiveFiles(files As List(Of KeyValuePair(Of String, Xceed.FileSystem.AbstractFile)), events As Xceed.FileSystem.FileSystemEvents, userData As Object, replaceExisting As Boolean)
            m_archive.AddFiles(m_prefix, files, events, userData, replaceExisting)
        End Sub
    End Class

    ''' <summary>A zip file seen as a folder. The file may be empty (a new archive).</summary>
    Public Class ZipArchive
        Inherits ZippedFolder
        Private ReadOnly m_file As Xceed.FileSystem.AbstractFile
        Private m_updating As Integer
        Private ReadOnly m_pendingDeletes As New List(Of String)

        Public Property DefaultCompressionMethod As Xceed.Compression.CompressionMethod = Xceed.Compression.CompressionMethod.Deflated
        Public Property DefaultEncryptionPassword As String = ""
        Public Property DefaultDecryptionPassword As String = ""
        ''' <summary>Taken and kept; the archive is always written as one file.</summary>
        Public Property AllowSpanning As Boolean

        ''' <summary>Opens the archive; a file that exists and is not a zip archive throws.</summary>
        Public Sub New(zipFile As Xceed.FileSystem.AbstractFile)
            MyBase.New(Nothing, "")
            m_file = zipFile
            If zipFile.Exists AndAlso zipFile.Size > 0 Then
                Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(zipFile.FullName)
                End Using
            End If
        End Sub

        Private Function HasEntries() As Boolean
            Return m_file.Exists AndAlso m_file.Size > 0
        End Function

        Friend Function EntryNames() As List(Of String)
            Dim names As New List(Of String)
            If Not HasEntries() Then Return names
            Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
                For Each e As ZipEntry In zf
                    If Not m_pendingDeletes.Contains(e.Name) Then names.Add(e.Name)
                Next
            End Using
            Return names
        End Function

        Friend Function FindEntry(name As String) As ZipEntry
            If Not HasEntries() OrElse m_pendingDeletes.Contains(name) Then Return Nothing
            Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
                Return zf.GetEntry(name)
            End Using
        End Function

        Friend Function ReadEntry(name As String) As Stream
            Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
                Dim entry As ZipEntry = zf.GetEntry(name)
                If entry Is Nothing Then Throw New FileNotFoundException("No such entry in the archive.", name)
                If entry.IsCrypted Then zf.Password = DefaultDecryptionPassword
                Dim ms As New MemoryStream
                Try
                    Using s As Stream = zf.GetInputStream(entry)
                        s.CopyTo(ms)
                    End Using
                Catch ex As ZipException When entry.IsCrypted
                    Throw New InvalidDecryptionPasswordException("The password does not decrypt " & name & ".", ex)
                End Try
                ms.Position = 0
                Return ms
            End Using
        End Function

        Friend Sub DeleteEntry(name As String)
            If m_updating > 0 Then
                If Not m_pendingDeletes.Contains(name) Then m_pendingDeletes.Add(name)
            Else
                Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
                    zf.BeginUpdate()
                    zf.Delete(name)
                    zf.CommitUpdate()
                End Using
            End If
        End Sub

        ''' <summary>Batches deletes until EndUpdate.</summary>
        Public Sub BeginUpdate()
            ' This stub holds back only deletes. Files copied into the archive during an update
            ' are written and committed at once by AddFiles. Xceed's BeginUpdate holds every
            ' change until the matching EndUpdate.
            m_updating += 1
        End Sub

        Public Sub EndUpdate()
            m_updating -= 1
            If m_updating > 0 OrElse m_pendingDeletes.Count = 0 Then Return
            Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
                zf.BeginUpdate()
                For Each n As String In m_pendingDeletes
                    If zf.GetEntry(n) IsNot Nothing Then zf.Delete(n)
                Next
                zf.CommitUpdate()
            End Using
            m_pendingDeletes.Clear()
        End Sub

        ''' <summary>Adds or replaces entries, compressed with DefaultCompressionMethod and encrypted when DefaultEncryptionPassword is set.</summary>
        Friend Sub AddFiles(prefix As String, files As List(Of KeyValuePair(Of String, Xceed.FileSystem.AbstractFile)), events As Xceed.FileSystem.FileSystemEvents, userData As Object, replaceExisting As Boolean)
            Dim existing As List(Of String) = EntryNames()
            Dim zf As ICSharpCode.SharpZipLib.Zip.ZipFile
            If HasEntries() Then
                zf = New ICSharpCode.SharpZipLib.Zip.ZipFile(m_file.FullName)
            Else
                If m_file.Exists Then m_file.Delete()
                zf = ICSharpCode.SharpZipLib.Zip.ZipFile.Create(m_file.FullName)
            End If
            Using zf
                If Not String.IsNullOrEmpty(DefaultEncryptionPassword) Then zf.Password = DefaultEncryptionPassword
                zf.BeginUpdate()
                Dim done As Integer
                For Each kv As KeyValuePair(Of String, Xceed.FileSystem.AbstractFile) In files
                    Dim entryName As String = prefix & kv.Key.Replace("\"c, "/"c)
                    If existing.Contains(entryName) Then
                        If Not replaceExisting Then Continue For
                        zf.Delete(entryName)
                    End If
                    ' Every method other than Stored is written as plain Deflated here, so
                    ' Deflated64 gives ordinary Deflate entries. Xceed writes Deflate64 entries
                    ' for Deflated64.
                    Dim method As ICSharpCode.SharpZipLib.Zip.CompressionMethod = If(DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Stored, ICSharpCode.SharpZipLib.Zip.CompressionMethod.Stored, ICSharpCode.SharpZipLib.Zip.CompressionMethod.Deflated)
                    zf.Add(New EntrySource(kv.Value), entryName, method)
                    done += 1
                    If events IsNot Nothing Then events.OnItemProgression(kv.Value, done, files.Count, userData)
                Next
                zf.CommitUpdate()
            End Using
        End Sub

        Private Class EntrySource
            Implements IStaticDataSource
            Private ReadOnly m_item As Xceed.FileSystem.AbstractFile
            Public Sub New(item As Xceed.FileSystem.AbstractFile)
                m_item = item
            End Sub
            Public Function GetSource() As Stream Implements IStaticDataSource.GetSource
                Return m_item.OpenRead()
            End Function
        End Class

        Public Overrides ReadOnly Property Name As String
            Get
                Return m_file.Name
            End Get
        End Property
        Public Overrides ReadOnly Property FullName As String
            Get
                Return m_file.FullName
            End Get
        End Property
    End Class
End Namespace
