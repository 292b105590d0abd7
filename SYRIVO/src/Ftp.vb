' Transfers files to and from an FTP server with FtpWebRequest, and sends the error log there,
' encrypted when possible. The server address, user and password start from fixed values. The
' constructor can replace them from the system settings, and ChangeFtpSite can switch them later.
' Download and Upload both build the remote address by appending a name to that site. Download
' reports its outcome only through ResultText, while Upload returns True on success and shows a
' message on failure. SendErrorLog encrypts the log with FileEncryptor, uploads the result through
' Upload, and rotates the local log copies only when the upload succeeds.
Imports System.IO
Imports System.Net

Public Class Ftp

#Region " Properties "

    Private m_FtpSite As String = "ftp://files.example/"
    Private m_Password As String = "<FTP_PASSWORD>"
    Private m_UserName As String = "uploaduser"
    ''' <summary>
    ''' Set only by Download: "OK" on success, otherwise a localized failure message. Upload and
    ''' SendErrorLog leave it untouched.
    ''' </summary>
    Private m_ResultText As String = ""

    ''' <summary>
    ''' The system settings may name the server instead ([Support] Ftp Site, Ftp User, Ftp
    ''' Password); the address must end with "/".
    ''' </summary>
    Public Sub New()
        ' Settings replace the defaults only when Ftp Site is non-empty; then user and password
        ' are both read from the settings, even if those entries are empty.
        Dim site As String = Common.Globals2.GetSystemSettingsIniSetting("Support", "Ftp Site")
        If site <> "" Then
            m_FtpSite = site
            m_UserName = Common.Globals2.GetSystemSettingsIniSetting("Support", "Ftp User")
            m_Password = Common.Globals2.GetSystemSettingsIniSetting("Support", "Ftp Password")
        End If
    End Sub

    Private Property FtpSite() As String
        Get
            Return m_FtpSite
        End Get
        Set(ByVal value As String)
            m_FtpSite = value
        End Set
    End Property

    Private Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    Private Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
        End Set
    End Property

    Public Property ResultText() As String
        Get
            Return m_ResultText
        End Get
        Set(ByVal value As String)
            m_ResultText = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Only "T4" changes the site; any other name keeps the current settings. This address has a
    ''' trailing slash, and names are joined to it by plain concatenation.
    ''' </summary>
    Public Sub ChangeFtpSite(ByVal siteName As String)
        Select Case siteName
            Case "T4"
                FtpSite = "ftp://files.example/"
                UserName = "siteuser2"
                Password = "<T4_FTP_PASSWORD>"
        End Select
    End Sub

    ''' <summary>
    ''' Downloads FtpSite &amp; remoteFile into localPath followed by localFile, or by the remote
    ''' file's own name when localFile is empty. localPath is joined by concatenation, so it needs
    ''' its trailing separator; for example, remoteFile "rates/a.dat" with localPath "C:\Data\"
    ''' writes "C:\Data\a.dat".
    ''' </summary>
    Public Sub Download(ByVal remoteFile As String, ByVal localPath As String, Optional ByVal localFile As String = "")
        Dim readStream As Stream = Nothing
        Dim writeStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim remoteFileName As String = ""
        Dim ftpDownloadRequest As FtpWebRequest = Nothing
        Dim ftpDownloadResponse As FtpWebResponse = Nothing

        ' Counts failed GetResponse calls: a failure waits one second and jumps back to
        ' TryFTPAgain, up to three attempts in all.
        Dim retries As Integer = 0

        Try
' A new request is built on each pass because a WebRequest cannot be sent a second time.
TryFTPAgain:
            'Set up the request
            ftpDownloadRequest = DirectCast(WebRequest.Create(FtpSite & remoteFile), FtpWebRequest)
            ftpDownloadRequest.Credentials = New NetworkCredential(UserName, Password)
            ftpDownloadRequest.Method = WebRequestMethods.Ftp.DownloadFile

            'Get response object
            Try
                ftpDownloadResponse = DirectCast(ftpDownloadRequest.GetResponse(), FtpWebResponse)
            Catch ex As Exception
                retries += 1
                If retries < 3 Then
                    Debug.Print("FTP ERROR: " & retries.ToString)
                    Threading.Thread.Sleep(1000)
                    GoTo TryFTPAgain
                Else
                    Debug.Print("DUD")
                    Exit Try
                End If
            End Try

            'Get response stream
            readStream = ftpDownloadResponse.GetResponseStream()

            ' The name from the URI path is empty when the remote address ends with "/", as for a
            ' directory; then the reply is drained as text and no local file is written.
            remoteFileName = Path.GetFileName(ftpDownloadRequest.RequestUri.AbsolutePath)
            If remoteFileName.Length = 0 Then
                sr = New StreamReader(readStream)
                sr.ReadToEnd()
            Else
                'Open local file
                If localFile = "" Then
                    writeStream = File.Create(localPath & remoteFileName)
                Else
                    writeStream = File.Create(localPath & localFile)
                End If

                'Setup buffer for writing to local file
                Dim buffer(1024) As Byte
                Dim bytesRead As Integer

                'Write to local file
                Do While True
                    ' buffer(1024) has upper bound 1024, so it holds 1025 bytes; each Read returns
                    ' up to that many, and 0 only at the end of the stream.
                    bytesRead = readStream.Read(buffer, 0, buffer.Length)
                    If bytesRead = 0 Then Exit Do
                    writeStream.Write(buffer, 0, bytesRead)
                Loop
            End If

            ' Reached only when nothing above threw, so any value other than "OK" means the
            ' download did not complete.
            ResultText = "OK"

        Catch ex1 As UriFormatException
            ' Each catch stores a message in ResultText instead of rethrowing, so callers must
            ' read ResultText to learn the outcome.
            ResultText = Common.RatesConstants.TextError

        Catch ex2 As WebException
            ResultText = Common.Globals.EF(34, "Unable to access web site", "Ne peut accéder au site Web")

        Catch ex3 As IOException
            ResultText = Common.Globals.EF(35, "Error retrieving information", "Erreur dans la récupération des données")

        Catch ex As Exception
            ResultText = Common.Globals.EF(36, "Cannot access web site", "Ne peut accéder au site Web")

        Finally
            ' Closing the StreamReader also closes readStream beneath it, so readStream is closed
            ' directly only when no reader was made.
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
            ElseIf Not readStream Is Nothing Then
                readStream.Close()
                readStream.Dispose()
            End If

            If Not writeStream Is Nothing Then
                writeStream.Flush()
                writeStream.Close()
                writeStream.Dispose()
                writeStream = Nothing
            End If

            ' The response or request may still be Nothing after an early failure, so this cleanup
            ' is wrapped and its errors are ignored.
            Try
                ftpDownloadResponse.Close()
                ftpDownloadRequest.Abort()
                ftpDownloadResponse = Nothing
                ftpDownloadRequest = Nothing

            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Sends sourcePathName to FtpSite &amp; destinationFileName in binary mode without a proxy. It
    ''' returns True only when the server replies; a missing source file or any caught error leaves
    ''' the Boolean default, False.
    ''' </summary>
    Public Function Upload(ByVal sourcePathName As String, ByVal destinationFileName As String) As Boolean
        If Not File.Exists(sourcePathName) Then
        Else
            Dim readStream As Stream = Nothing
            Dim writeStream As FileStream = Nothing
            Dim response As FtpWebResponse = Nothing

            Try
                'Create request
                Dim ftpUploadRequest As FtpWebRequest
                ftpUploadRequest = DirectCast(WebRequest.Create(FtpSite & destinationFileName), FtpWebRequest)
                ftpUploadRequest.Method = WebRequestMethods.Ftp.UploadFile
                ftpUploadRequest.UseBinary = True
                ftpUploadRequest.Proxy = Nothing
                ftpUploadRequest.Credentials = New NetworkCredential(UserName, Password)

                'Open stream 
                readStream = ftpUploadRequest.GetRequestStream()
                ' Here readStream is the upload stream to the server and writeStream is the local
                ' source file.
                writeStream = File.Open(sourcePathName, FileMode.Open)

                'Setup buffer for writing to remote file
                Dim buffer(1024) As Byte
                Dim bytesRead As Integer

                'Write to remote file
                Do While True
                    bytesRead = writeStream.Read(buffer, 0, buffer.Length)
                    If bytesRead = 0 Then Exit Do
                    readStream.Write(buffer, 0, bytesRead)
                Loop
                ' Closing the request stream ends the upload; GetResponse then gets the server's
                ' reply, and an error reply raises WebException.
                readStream.Close()

                'Get response object
                response = DirectCast(ftpUploadRequest.GetResponse(), FtpWebResponse)

                Return True

            Catch ex1 As UriFormatException
                ' The suffixes (1) to (4) tell which catch reported the failure.
                Common.RemoteClass.ShowErrorMessage(ex1, Common.Globals.EF(37, "Failed to upload file ", "Le fichier n'a pu être téléchargé ") & "(1)")
            Catch ex2 As IO.IOException
                Common.RemoteClass.ShowErrorMessage(ex2, Common.Globals.EF(38, "Failed to upload file ", "Le fichier n'a pu être téléchargé ") & "(2)")
            Catch ex3 As WebException
                Common.RemoteClass.ShowErrorMessage(ex3, Common.Globals.EF(39, "Failed to upload file ", "Le fichier n'a pu être téléchargé ") & "(3)")
            Catch ex As Exception
                Common.RemoteClass.ShowErrorMessage(ex, Common.Globals.EF(40, "Failed to upload file ", "Le fichier n'a pu être téléchargé ") & "(4)")
            Finally
                If Not (response Is Nothing) Then response.Close()
                If Not (writeStream Is Nothing) Then writeStream.Close()
                If Not (readStream Is Nothing) Then readStream.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns True only after both the upload and the local rotation succeed; every other path
    ''' gives False.
    ''' </summary>
    Public Function SendErrorLog() As Boolean
        Dim tempFileName As String = ""
        If Common.Globals.IsDemo Then
            tempFileName = "Error-Demo"
        Else
            ' GetAuthCode must return at least six characters, or Substring throws before any file
            ' is touched.
            tempFileName = "Error-" & Common.Globals2.GetAuthCode().Substring(0, 6)
        End If
        ' "HH" is a 24-hour clock, so the name needs no AM/PM marker.
        tempFileName &= "-" & Now.ToString("yyyyMMdd-HHmmss") & ".txt"
        Dim encryptedPathName As String = ""
        ' encryptedPathName is a bare name, used both for the local .enc file under ErrorLogDir
        ' and as the remote name.
        encryptedPathName = tempFileName.Replace(".txt", ".enc")
        If File.Exists(encryptedPathName) Then
            File.Delete(encryptedPathName)
        End If

        Dim engine As New FileEncryptor

        Try
            engine.Password = "<LOG_ENCRYPTION_PASSWORD>"
            engine.SourceFileName = Common.Globals.ErrorLogPathName
            engine.TargetFileName = Common.Globals.ErrorLogDir & "" & encryptedPathName
            engine.EncryptFile()
            ' On success the full .enc path becomes the file to upload, while encryptedPathName
            ' stays the remote name.
            tempFileName = engine.TargetFileName
            encryptedPathName = encryptedPathName
        Catch ex As Exception
            ' If encryption fails, the plain log is uploaded instead under the .txt name, so the
            ' server may receive either kind of file.
            encryptedPathName = tempFileName
            tempFileName = Common.Globals.ErrorLogPathName
        End Try

        Try
            If Upload(tempFileName, encryptedPathName) Then
                ' Rotation keeps three older copies: copy 3 is dropped, 2 moves to 3, 1 moves to
                ' 2, and the current log is copied to 1 before it is deleted. For example, a log
                ' named "Error.txt" yields "Error1.txt" through "Error3.txt".
                Dim log1 As String = Common.Globals.ErrorLogPathName.Replace(".txt", "1.txt")
                Dim log2 As String = Common.Globals.ErrorLogPathName.Replace(".txt", "2.txt")
                Dim log3 As String = Common.Globals.ErrorLogPathName.Replace(".txt", "3.txt")
                If File.Exists(log3) Then File.Delete(log3)
                If File.Exists(log2) Then File.Move(log2, log3)
                If File.Exists(log1) Then File.Move(log1, log2)
                File.Copy(Common.Globals.ErrorLogPathName, log1)
                Try
                    If File.Exists(Common.Globals.ErrorLogPathName) Then File.Delete(Common.Globals.ErrorLogPathName)
                    ' On the fallback path tempFileName is the log itself, already deleted by the
                    ' line above; on the encrypted path it is the .enc file.
                    If File.Exists(tempFileName) Then File.Delete(tempFileName)
                Catch ex As Exception

                End Try
                Return True
            End If
        Catch ex As IO.IOException
            ' Only IOException is caught here; any other exception from the upload call or the
            ' rotation reaches the caller.
            Common.RemoteClass.ShowErrorMessage(ex, "")
        End Try
    End Function
End Class

''' <summary>
''' Encrypts a file with a password before it is sent (Ftp.SendErrorLog): AES-256 in CBC mode, the
''' key derived from the password with PBKDF2 (SHA-1, 10000 rounds). The target file holds the
''' 16-byte salt, the 16-byte IV, then the cipher text.
''' </summary>
Public Class FileEncryptor
    Public Property Password As String = ""
    Public Property SourceFileName As String = ""
    Public Property TargetFileName As String = ""

    Public Sub EncryptFile()
        ' A fresh random salt on each call makes the key differ between files even with the same
        ' password. The salt is stored in clear so the key can be derived again.
        Dim salt(15) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(salt)
        End Using
        Using kdf As New System.Security.Cryptography.Rfc2898DeriveBytes(Password, salt, 10000),
              aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
            ' Taking 32 bytes from PBKDF2 gives the 256-bit AES key.
            aes.Key = kdf.GetBytes(32)
            ' GenerateIV gives a random 16-byte IV, written in clear right after the salt.
            aes.GenerateIV()
            ' FileShare.ReadWrite lets the log be read while another writer still has it open.
            Using source As FileStream = File.Open(SourceFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  target As FileStream = File.Create(TargetFileName)
                target.Write(salt, 0, salt.Length)
                target.Write(aes.IV, 0, aes.IV.Length)
                ' Disposing the CryptoStream writes the final padded block and closes target, so
                ' the file is complete only after this Using ends.
                Using crypto As New System.Security.Cryptography.CryptoStream(target, aes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
                    source.CopyTo(crypto)
                End Using
            End Using
        End Using
    End Sub
End Class
