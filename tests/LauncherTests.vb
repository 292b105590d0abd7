' Runs the T4Launcher executable under mono against a network installation built on the fly. The
' tests check what the launcher copies into the local folder and how it starts T4N.exe.
' MakeNetwork builds the network folder, where T4N.exe is a shell script that appends its
' arguments to started.txt. RunLauncher then starts the launcher from a separate node folder,
' waits for it and returns the local folder it copies into. Every file lives under root, a fresh
' temporary folder per test instance that Dispose deletes, and the update and ini tests call the
' launcher's types in process instead.
Imports System.IO
Imports Xunit
Imports T4Launcher

' The launcher T4NetNode.exe (T4Launcher). The runs start it as a user would, from a folder
' that holds NetworkPath.ini, with LocalApplicationData moved into a temporary folder. Only the
' cases that ask no question are run: a message box would wait for a person.
Public Class LauncherTests
    Implements IDisposable

    ' The files that Startup.AllSystemFilesHere looks for beside T4N.exe
    Private Shared ReadOnly SystemFiles() As String = {"DT.dll", "BT.dll", "Common.dll", "ControlLibrary.dll",
        "WeifenLuo.WinFormsUI.Docking.dll", "Interop.ADODB.dll", "Interop.JRO.dll", "My.Excel8.Interop.dll",
        "O2S.Components.PDF4NET.dll", "O2S.Components.PDFRender4NET.dll", "DevExpress.XtraReports.v7.3.dll",
        "Xceed.Zip.dll", "fr-CA/ControlLibrary.resources.dll"}

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own root.
    ''' </summary>
    Private root As String = Path.Combine(Path.GetTempPath(), "launcher" & Guid.NewGuid().ToString("N"))

    ' A network installation of version ver (the system files, or a copy of the folder from), whose
    ' T4N.exe writes its arguments into started.txt.
    Private Function MakeNetwork(ver As String, Optional from As String = Nothing) As String
        Dim net As String = Path.Combine(root, "net")
        ' fr-CA is made first so that the satellite file under it can be written.
        Directory.CreateDirectory(Path.Combine(net, "fr-CA"))
        If from IsNot Nothing Then
            Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(from, net)
        Else
            ' Each file's only content is the version, so a test can read a local copy to see
            ' which version it came from.
            For Each f In SystemFiles
                File.WriteAllText(Path.Combine(net, f), ver)
            Next
        End If
        File.WriteAllText(Path.Combine(net, "sysversion.ini"), "[Version]" & vbCrLf & "Ver=" & ver & vbCrLf)
        ' The script appends one line per start, so the number of lines in started.txt counts the
        ' starts.
        File.WriteAllText(Path.Combine(net, "T4N.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & Path.Combine(root, "started.txt") & "'" & vbLf)
        ' chmod makes the script runnable, and WaitForExit makes sure it has done so before the
        ' launcher runs.
        Process.Start("chmod", "+x """ & Path.Combine(net, "T4N.exe") & """").WaitForExit()
        Return net
    End Function

    ' Runs T4NetNode.exe from its own folder beside a NetworkPath.ini naming the network folder.
    Private Function RunLauncher(args As String) As String
        Dim node As String = Path.Combine(root, "node")
        Directory.CreateDirectory(node)
        File.Copy(GetType(UserInterface).Assembly.Location, Path.Combine(node, "T4NetNode.exe"), True)
        ' PATH is written in Windows form with a trailing backslash; MONO_IOMAP below lets mono
        ' resolve such paths.
        File.WriteAllText(Path.Combine(node, "NetworkPath.ini"), "[NETWORK]" & vbCrLf & "PATH=" & Path.Combine(root, "net") & "\" & vbCrLf)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(node, "T4NetNode.exe") & """ " & args)
        psi.UseShellExecute = False
        ' mono places LocalApplicationData under XDG_DATA_HOME, so pointing that variable inside
        ' root keeps the local copy out of the user's own folders.
        psi.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(root, "local")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        ' A launcher still running after 60000 ms is killed, and the assertion then fails.
        If Not p.WaitForExit(60000) Then p.Kill()
        Assert.True(p.HasExited AndAlso p.ExitCode = 0, "the launcher did not end by itself")
        Threading.Thread.Sleep(500)   ' T4N.exe runs on its own
        ' The folder the launcher copies into, under the moved LocalApplicationData.
        Return Path.Combine(root, "local", "Northwind Labs", UserInterface.InformalAppName & " 2012")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub FirstRunCopiesWithoutAskingAndStartsT4NWithTheDocument()
        MakeNetwork("2012.1")
        ' The document path holds a space and is quoted, so it must arrive at T4N.exe as one
        ' argument, one line in started.txt.
        Dim local As String = RunLauncher("""/home/me/My data.t12n""")
        ' The second line of the local sysversion.ini is its version line.
        Assert.Equal("Ver=2012.1", File.ReadAllLines(Path.Combine(local, "sysversion.ini"))(1))
        Assert.True(File.Exists(Path.Combine(local, "fr-CA", "ControlLibrary.resources.dll")))
        Assert.Equal({"/home/me/My data.t12n"}, File.ReadAllLines(Path.Combine(root, "started.txt")))
    End Sub

    <Fact>
    Public Sub NetworkFolderCopiedFromBinPassesTheFileCheck()
        ' The real build output serves as the network folder, so every name in SystemFiles must
        ' exist there.
        MakeNetwork("2012.1", Path.GetDirectoryName(GetType(UserInterface).Assembly.Location))
        RunLauncher("")
        Assert.True(File.Exists(Path.Combine(root, "started.txt")), "T4N.exe was not started")
    End Sub

    <Fact>
    Public Sub SameVersionStartsTheLocalCopyWithoutCopying()
        Dim net As String = MakeNetwork("2012.1")
        RunLauncher("")
        ' A file added after the first run must not reach the local copy while the version is
        ' unchanged, and started.txt must show one line per run.
        File.WriteAllText(Path.Combine(net, "New.dll"), "")
        Dim local As String = RunLauncher("")
        Assert.False(File.Exists(Path.Combine(local, "New.dll")))
        Assert.Equal(2, File.ReadAllLines(Path.Combine(root, "started.txt")).Length)
    End Sub

    <Fact>
    Public Sub UpdateReplacesTheProgramFilesAndKeepsTheData()
        Dim net As String = MakeNetwork("2012.2")
        ' The launcher's directory settings are set directly, and the update runs in process
        ' through its window.
        LocalT4ApplicationDirectory = Path.Combine(root, "local")
        NetworkT4ApplicationDirectory = net
        Directory.CreateDirectory(LocalT4ApplicationDirectory)
        File.WriteAllText(Path.Combine(LocalT4ApplicationDirectory, "DT.dll"), "2012.1")
        ' The old DT.dll is read-only and must still be replaced.
        File.SetAttributes(Path.Combine(LocalT4ApplicationDirectory, "DT.dll"), FileAttributes.ReadOnly)
        ' Old.dll is not in the network set and must be removed, while the data file Company.T12N
        ' must stay.
        File.WriteAllText(Path.Combine(LocalT4ApplicationDirectory, "Old.dll"), "2012.1")
        File.WriteAllText(Path.Combine(LocalT4ApplicationDirectory, "Company.T12N"), "data")
        Using ui As New UserInterface
            ui.go("UPDATE")
            ui.ShowDialog()
        End Using
        Assert.Equal("2012.2", File.ReadAllText(Path.Combine(LocalT4ApplicationDirectory, "DT.dll")))
        Assert.Equal("2012.2", File.ReadAllText(Path.Combine(LocalT4ApplicationDirectory, "fr-CA", "ControlLibrary.resources.dll")))
        Assert.False(File.Exists(Path.Combine(LocalT4ApplicationDirectory, "Old.dll")))
        Assert.Equal("data", File.ReadAllText(Path.Combine(LocalT4ApplicationDirectory, "Company.T12N")))
    End Sub

    <Fact>
    Public Sub IniSettingsMatchSectionAndKeyWithTheirCase()
        Directory.CreateDirectory(root)
        ' The spaces around the key and the value are trimmed, and the value's trailing backslash
        ' is kept.
        File.WriteAllText(Path.Combine(root, "NetworkPath.ini"), "[NETWORK]" & vbCrLf & " PATH = \\Server\T4Net\ " & vbCrLf)
        Dim ini As New PreLauncherIniFile(Path.Combine(root, "NetworkPath.ini"), True)
        Assert.Equal("\\Server\T4Net\", ini.GetSetting("NETWORK", "PATH"))
        ' A section and key that differ only in case find nothing and give an empty string.
        Assert.Equal("", ini.GetSetting("Network", "Path"))
    End Sub

End Class
