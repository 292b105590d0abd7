Imports System.IO

''' <summary>
''' This module contain various functions for File locking.
''' </summary>
Public Class FileLocking
    ''' <summary>
    ''' My database data lock file.
    ''' </summary>
    Public Shared DBLockFile As FileStream
    ''' <summary>
    ''' File stream for XML settings lock.
    ''' </summary>
    Public Shared DBLockFileXML As FileStream
    ''' <summary>
    ''' Merge DB 1 lock file.
    ''' </summary>
    Public Shared DBLockFileM1 As FileStream
    ''' <summary>
    ''' Merge DB 2 lock file.
    ''' </summary>
    Public Shared DBLockFileM2 As FileStream
    ''' <summary>
    ''' Merge DB 3 lock file.
    ''' </summary>
    Public Shared DBLockFileM3 As FileStream
    ''' <summary>
    ''' Transfer DB lock file.
    ''' </summary>
    Public Shared DBLockFileT As FileStream
    ''' <summary>
    ''' This is used in the lock file name to help identify the instance of data file that was locked by a process.  Also used as the lock file name.
    ''' </summary>
    Public Shared MyPID As Integer
    ''' <summary>
    ''' Holds the lock file name just in case we need to get rid of it so there are not junk lock files laying around.
    ''' </summary>
    Public Shared myLockFileName As String = ""
    ''' <summary>
    ''' The db file name associated with lock file.
    ''' </summary>
    Public Shared myFileName As String = ""
    ''' <summary>
    ''' The Lock file for XML settings.
    ''' </summary>
    Public Shared myFileNameXML As String = ""
    ''' <summary>
    ''' Holds the lock file name just in case we need to get rid of it so there are not junk lock files laying around.
    ''' </summary>
    Public Shared myLockFileNameM1 As String = ""
    ''' <summary>
    ''' The db file name associated with lock file.
    ''' </summary>
    Public Shared myFileNameM1 As String = ""
    ''' <summary>
    ''' Holds the lock file name just in case we need to get rid of it so there are not junk lock files laying around.
    ''' </summary>
    Public Shared myLockFileNameM2 As String = ""
    ''' <summary>
    ''' The db file name associated with lock file.
    ''' </summary>
    Public Shared myFileNameM2 As String = ""
    ''' <summary>
    ''' Holds the lock file name just in case we need to get rid of it so there are not junk lock files laying around.
    ''' </summary>
    Public Shared myLockFileNameM3 As String = ""
    ''' <summary>
    ''' The db file name associated with lock file.
    ''' </summary>
    Public Shared myFileNameM3 As String = ""
    ''' <summary>
    ''' Holds the lock file name just in case we need to get rid of it so there are not junk lock files laying around.
    ''' </summary>
    Public Shared myLockFileNameT As String = ""
    ''' <summary>
    ''' The db file name associated with lock file.
    ''' </summary>
    Public Shared myFileNameT As String = ""
    ''' <summary>
    ''' Holds the lock file is undefined state This is used to return the file name of the lock file so we can
    ''' extract the process id from it. -= Changed to just a link =- did this because more than one process id can
    ''' be set during a merge and can not count on PID being the same. (note: makes 8 digits based on ms in a day, so hoping uniqueness as in revolving over a day is long way off)
    ''' </summary>
    Public Shared LockPID As String = "XXXXXXXX"
    ''' <summary>
    ''' The length to pad the lock file link number to.
    ''' </summary>
    Public Shared LockPIDLength As Integer = 8

    ''' <summary>
    ''' Lock my settings XML file so it does not get overwritten by someone else.
    ''' </summary>
    ''' <returns>Return True if the lock file was created, False if it fails.</returns>
    Public Shared Function LockFileForXML() As Boolean
        Dim MyLockFileXML As String

        ' Without a current data file there is no lock path to build, and the call returns False.
        If Globals.CurrentDataFile <> "" Then
            ' For C:\Data\family.db the lock is C:\Data\family.db[X].lckx.
            MyLockFileXML = Path.GetDirectoryName(Globals.CurrentDataFile) & "\" & Path.GetFileNameWithoutExtension(Globals.CurrentDataFile) & Path.GetExtension(Globals.CurrentDataFile) & "[X].lckx"
            myFileNameXML = MyLockFileXML
            ' An existing lock file is either a leftover of ours, released by the Close below, or
            ' held by another process, in which case the delete throws and this returns False.
            If File.Exists(MyLockFileXML) = True Then
                ' DBLockFileXML is Nothing until the first lock, and the exception Close then
                ' raises is swallowed here.
                Try
                    ' Assume we have not exited cleanly and remove our lock file.
                    DBLockFileXML.Close()
                    DBLockFileXML.Dispose()
                Catch ex As Exception
                    ' ignore
                End Try
                ' try to remove the lck file.
                Try
                    File.Delete(MyLockFileXML)
                    If File.Exists(MyLockFileXML) = True Then
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
            Try
                ' CreateNew fails if another process made the file between the delete and this
                ' open, so that race ends in False rather than a shared lock.
                DBLockFileXML = File.Open(MyLockFileXML, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' UnLock my settings XML file so it can be written by someone else.
    ''' </summary>
    ''' <returns>Always returns False.</returns>
    Public Shared Function UnLockFileForXML() As Boolean


        ' If the stream was never opened, Close throws and the lock file is left in place;
        ' myFileNameXML is cleared only after a delete.
        Try
            ' Release our lock file.
            DBLockFileXML.Close()
            DBLockFileXML.Dispose()
            Try
                If File.Exists(myFileNameXML) Then
                    File.Delete(myFileNameXML)
                    myFileNameXML = ""
                End If
            Catch ex As Exception
                ' ignore
            End Try
        Catch ex As Exception
            ' ignore
        End Try

    End Function


    ''' <summary>
    ''' Lock the file so no one else can grab it.  This should be updated to actually do
    ''' what the names implies some how.  This is not perfect and we have to look at the
    ''' real way of doing this someday.
    ''' </summary>
    ''' <param name="fileName">The File Name to lock.</param>
    ''' <returns>Return a boolean with regard to the success of locking the file.</returns>
    ''' <remarks>This uses the old method of locking as described:
    ''' http://www.google.com/search?hl=en&amp;q=vb.net+file+lock
    ''' and seems to be somehow unreliable.</remarks>
    Public Shared Function LockFile(ByVal fileName As String, Optional ByVal FileNumber As FileToLock = FileToLock.Normal) As Boolean
        Dim RetVal As Boolean = False
        ' TotalMilliseconds runs from 0 to 86,399,999 in a day, so the value fits eight digits;
        ' 00:00:05 gives 5000, padded to 00005000. Two calls in the same millisecond build the
        ' same name, and the second CreateNew fails.
        MyPID = CInt(Now.TimeOfDay.TotalMilliseconds)
        Try
            Dim MyLockFileID As String = ""
            MyLockFileID = MyPID.ToString.Trim.PadLeft(LockPIDLength, CType("0", Char))
            Dim MyLockFile As String

            MyLockFile = Path.GetDirectoryName(fileName) & "\" & Path.GetFileNameWithoutExtension(fileName) & Path.GetExtension(fileName) & "[" & MyLockFileID & "]" & ".lck"
            Try
                Select Case FileNumber
                    Case FileToLock.Normal
                        DBLockFile = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge1
                        DBLockFileM1 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge2
                        DBLockFileM2 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge3
                        DBLockFileM3 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Transfer
                        DBLockFileT = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                End Select
            Catch ex As Exception
                Return False
            End Try

            Dim DBLockFileName As String

            ' Only the fixed-name lock of LockFileExclusive is checked here. Other timestamp locks
            ' on the same file are not, so two callers of this function can both succeed.
            DBLockFileName = Path.GetDirectoryName(fileName) & "\" & Path.GetFileNameWithoutExtension(fileName) & Path.GetExtension(fileName) & "[" & LockPID & "]" & ".lck"
            ' try to remove the lck file.
            If File.Exists(DBLockFileName) Then
                Try
                    File.Delete(DBLockFileName)
                Catch ex As Exception
                    ' hmm I guess we couldn't get rid of it after all.
                    Select Case FileNumber
                        Case FileToLock.Normal
                            DBLockFile.Close()
                            DBLockFile.Dispose()

                        Case FileToLock.Merge1
                            DBLockFileM1.Close()
                            DBLockFileM1.Dispose()

                        Case FileToLock.Merge2
                            DBLockFileM2.Close()
                            DBLockFileM2.Dispose()

                        Case FileToLock.Merge3
                            DBLockFileM3.Close()
                            DBLockFileM3.Dispose()

                        Case FileToLock.Transfer
                            DBLockFileT.Close()
                            DBLockFileT.Dispose()

                    End Select
                    ' Our stream must be closed above before this delete, since it was opened with
                    ' FileShare.None.
                    File.Delete(MyLockFile)
                    Return False
                End Try
            End If

            Select Case FileNumber
                Case FileToLock.Normal
                    myLockFileName = MyLockFile
                    myFileName = fileName
                Case FileToLock.Merge1
                    myLockFileNameM1 = MyLockFile
                    myFileNameM1 = fileName
                Case FileToLock.Merge2
                    myLockFileNameM2 = MyLockFile
                    myFileNameM2 = fileName
                Case FileToLock.Merge3
                    myLockFileNameM3 = MyLockFile
                    myFileNameM3 = fileName
                Case FileToLock.Transfer
                    myLockFileNameT = MyLockFile
                    myFileNameT = fileName
            End Select
            RetVal = True
        Catch exZ As IOException
            ' ignore
        Catch ex As Exception
            ' ignore
        End Try
        ' Assigning the function name sets the return value; every failure path above has either
        ' returned False or left RetVal False.
        LockFile = RetVal
    End Function


    ''' <summary>
    ''' See if the current file is locked by me.
    ''' </summary>
    Public Shared Function AlreadyLockedByMe(ByVal FileName As String) As Boolean
        ' ToUpper makes the match case-insensitive. Unused slots hold "", so an empty FileName
        ' returns True while any slot is free.
        If myFileName.ToUpper = FileName.ToUpper Then Return True
        If myFileNameM1.ToUpper = FileName.ToUpper Then Return True
        If myFileNameM2.ToUpper = FileName.ToUpper Then Return True
        If myFileNameM3.ToUpper = FileName.ToUpper Then Return True
        If myFileNameT.ToUpper = FileName.ToUpper Then Return True
        If UCase(Globals.CurrentDataFile) = FileName.ToUpper Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Releases the Lock file.
    ''' </summary>
    Public Shared Function UnLockFile(Optional ByVal FileNumber As FileToLock = FileToLock.Normal) As Boolean
        ' Close must come before Delete because the stream was opened with FileShare.None. If the
        ' slot was never locked, Close throws on Nothing, so the delete and the clearing of names
        ' are skipped, and True is still returned.
        Try
            Select Case FileNumber
                Case FileToLock.Normal
                    DBLockFile.Close()
                    DBLockFile.Dispose()
                    File.Delete(myLockFileName)
                    myLockFileName = ""
                    myFileName = ""
                Case FileToLock.Merge1
                    DBLockFileM1.Close()
                    DBLockFileM1.Dispose()
                    File.Delete(myLockFileNameM1)
                    myLockFileNameM1 = ""
                    myFileNameM1 = ""
                Case FileToLock.Merge2
                    DBLockFileM2.Close()
                    DBLockFileM2.Dispose()
                    File.Delete(myLockFileNameM2)
                    myLockFileNameM2 = ""
                    myFileNameM2 = ""
                Case FileToLock.Merge3
                    DBLockFileM3.Close()
                    DBLockFileM3.Dispose()
                    File.Delete(myLockFileNameM3)
                    myLockFileNameM3 = ""
                    myFileNameM3 = ""
                Case FileToLock.Transfer
                    DBLockFileT.Close()
                    DBLockFileT.Dispose()
                    File.Delete(myLockFileNameT)
                    myLockFileNameT = ""
                    myFileNameT = ""
            End Select
        Catch ex As Exception
            ' ignore
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Lock the file so no one else can grab it.  This should be updated to actually do
    ''' what the names implies some how.  This is not perfect and we have to look at the
    ''' real way of doing this someday.
    ''' </summary>
    ''' <param name="fileName">The File Name to lock.</param>
    ''' <returns>Return a boolean with regard to the success of locking the file.</returns>
    ''' <changes>2011.10.27 from Ver 2011.0.0.019 WE made the locking exclusive which allows only a single process to open the file.
    ''' If we have to be able to open another data file at the same time we will need to create a user definded setting automaticly set to true
    ''' only when writing to a file not just reading. This could cause problems if more than one data file was written to but reading we get 
    ''' muliple instances the application to browser one set and reprots on the other</changes>
    Public Shared Function LockFileExclusive(ByVal fileName As String, Optional ByVal FileNumber As FileToLock = FileToLock.Normal) As Boolean
        Dim RetVal As Boolean = False
        Try
            Dim dbName As String
            Dim dbPath As String
            Dim MyLockFile As String
            Dim MyLockFileID As String = LockPID

            ' IIf avoids a doubled separator when the folder is a drive root, where
            ' GetDirectoryName already ends with a backslash.
            MyLockFile = Path.GetDirectoryName(fileName) & IIf(Path.GetDirectoryName(fileName).EndsWith("\"), "", "\") & Path.GetFileNameWithoutExtension(fileName) & Path.GetExtension(fileName) & "[" & MyLockFileID & "]" & ".lck"
            ' Every exclusive lock on a data file uses the same fixed name. If the delete fails,
            ' another handle still holds the file open, whether from another process or from an
            ' earlier exclusive lock by this one that was never released. If it succeeds, it only
            ' cleared a leftover from a process that had ended.
            If File.Exists(MyLockFile) Then
                ' try to remove the lck file.
                Try
                    File.Delete(MyLockFile)
                Catch ex As Exception
                    ' hmm I guess we couldn't get rid of it after all.
                    Return False
                End Try
            End If
            Try
                Select Case FileNumber
                    Case FileToLock.Normal
                        DBLockFile = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge1
                        DBLockFileM1 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge2
                        DBLockFileM2 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Merge3
                        DBLockFileM3 = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Case FileToLock.Transfer
                        DBLockFileT = File.Open(MyLockFile, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                End Select
            Catch ex As Exception
                Return False
            End Try

            dbPath = Path.GetDirectoryName(fileName)
            ' Eight ? marks match both the eight-digit names LockFile makes and the fixed name;
            ' for C:\Data\family.db the pattern is family.db[????????].lck.
            dbName = Path.GetFileName(fileName) & "[????????]"
            Dim files() As String = System.IO.Directory.GetFiles(dbPath, dbName & ".lck")
            For Each f As String In files
                ' Our own new lock matches the pattern too and must be skipped.
                If f.ToUpper <> MyLockFile.ToUpper Then
                    ' try to remove the other lck file.
                    Try
                        ' A timestamp lock that cannot be deleted is held open by a LockFile
                        ' caller, so this backs out. Our stream is closed before our file is
                        ' deleted, because a handle opened without sharing blocks the delete.
                        File.Delete(f)
                    Catch ex As Exception
                        ' hmm I guess we couldn't get rid of it after all.
                        Select Case FileNumber
                            Case FileToLock.Normal
                                DBLockFile.Close()
                                DBLockFile.Dispose()

                            Case FileToLock.Merge1
                                DBLockFileM1.Close()
                                DBLockFileM1.Dispose()

                            Case FileToLock.Merge2
                                DBLockFileM2.Close()
                                DBLockFileM2.Dispose()

                            Case FileToLock.Merge3
                                DBLockFileM3.Close()
                                DBLockFileM3.Dispose()

                            Case FileToLock.Transfer
                                DBLockFileT.Close()
                                DBLockFileT.Dispose()

                        End Select
                        File.Delete(MyLockFile)
                        Return False
                    End Try
                End If
            Next
            RetVal = True
            ' The lock field gets the lock file path and the name field the data file name, so
            ' AlreadyLockedByMe matches this slot when given the data file name.
            Select Case FileNumber
                Case FileToLock.Normal
                    myLockFileName = MyLockFile
                    myFileName = fileName
                Case FileToLock.Merge1
                    myLockFileNameM1 = MyLockFile
                    myFileNameM1 = fileName
                Case FileToLock.Merge2
                    myLockFileNameM2 = MyLockFile
                    myFileNameM2 = fileName
                Case FileToLock.Merge3
                    myLockFileNameM3 = MyLockFile
                    myFileNameM3 = fileName
                Case FileToLock.Transfer
                    myLockFileNameT = MyLockFile
                    myFileNameT = fileName
            End Select
        Catch exZ As IOException
            ' ignore
        Catch ex As Exception
            ' ignore
        End Try
        LockFileExclusive = RetVal
    End Function

    ''' <summary>
    ''' Remove all the lck files in a given directory.
    ''' </summary>
    ''' <param name="PathName">The pathname to operate on.</param>
    Public Shared Sub cleanupLockFiles(ByVal PathName As String)
        ' Directory.GetFiles is outside the Try, so a missing folder throws out of this sub; only
        ' per-file delete errors are ignored. Lock files still held open by a process cannot be
        ' deleted, so only unheld ones are removed.
        For Each FileName As String In Directory.GetFiles(PathName, "*.lck")
            Try
                File.Delete(FileName)
            Catch ex As Exception
                ' Ignore errors.  This is a cleanup routine
            End Try
        Next
        ' On .NET Framework a three-letter extension pattern such as *.lck can also return .lckx
        ' files, so this pass removes whatever the first one left.
        For Each FileName As String In Directory.GetFiles(PathName, "*.lckx")
            Try
                File.Delete(FileName)
            Catch ex As Exception
                ' Ignore errors.  This is a cleanup routine
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Each value selects which shared stream and name pair a lock uses, so up to five data-file
    ''' locks can be held at once besides the settings lock.
    ''' </summary>
    Public Enum FileToLock
        Normal = 0
        Merge1 = 1
        Merge2 = 2
        Merge3 = 3
        Transfer = 4
    End Enum
End Class
