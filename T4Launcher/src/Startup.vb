Imports System.IO
Imports System.Environment

Module Startup

    <STAThread()>
    Public Sub main()

        Dim ini As PreLauncherIniFile
        Dim verLocalVersion As Integer
        Dim verNetworkVersion As String
        Dim verLocalPath As String
        Dim launchWF As UserInterface
        Dim msg As String
        Dim msgFR As String
        Dim msgTitle As String
        Dim msgTitleFR As String

        ' Only exactly one argument is taken as a document. With none or several, the program
        ' starts without a document.
        If My.Application.CommandLineArgs.Count = 1 Then
            ' if we were passed the name of a T4 document to open, read it from the command line
            DefaultFileName = My.Application.CommandLineArgs.Item(0)
        Else
            DefaultFileName = ""
        End If

        ' Set up variable for local application directory
        LocalT4ApplicationDirectory = GetFolderPath(SpecialFolder.LocalApplicationData)
        ' For example, "<LocalApplicationData>\Northwind Labs\<InformalAppName> 2012". The local
        ' copy lives per user.
        LocalT4ApplicationDirectory = LocalT4ApplicationDirectory & "\Northwind Labs\" & UserInterface.InformalAppName & " 2012"

        ' Find ini file in this directory which should tell us where the network version of the application is to be found.
        ' This ini file will always be in the same directory as this program, T4NetNode.exe
        PathToIniFileName = Application.StartupPath & "\NetworkPath.ini"
        ' Without NetworkPath.ini nothing is launched, not even the local copy, because the
        ' offline fallback is only reached inside this branch.
        If FileExists(PathToIniFileName) Then
            ini = New PreLauncherIniFile(PathToIniFileName, True)       ' use this class instead of IniFile for case-sensitive INI file
            NetworkT4ApplicationDirectory = ini.GetSetting("NETWORK", "PATH")
            ' get rid of a backslash if one is in the ini setting (we'll add one if we need one)
            If NetworkT4ApplicationDirectory.EndsWith("\") Then NetworkT4ApplicationDirectory = NetworkT4ApplicationDirectory.Substring(0, Len(NetworkT4ApplicationDirectory) - 1)

            ' If path to program is \\server format and not the older \alias\ format you may get
            ' a single leading backslash instead of two. Use this code to catch this error if it happens...
            If NetworkT4ApplicationDirectory.StartsWith("\") And Not NetworkT4ApplicationDirectory.StartsWith("\\") Then
                ' For example, "\server\share" becomes "\\server\share". A path starting with "\\"
                ' is left unchanged.
                NetworkT4ApplicationDirectory = "\" & NetworkT4ApplicationDirectory
            End If

            ' If the program exists in the network directory then do version check for automatic update.
            If FileExists(NetworkT4ApplicationDirectory & "\T4N.exe") Then
                verLocalVersion = 0
                verNetworkVersion = "LOCAL"
                verLocalPath = "NETWORK"
                If System.IO.File.Exists(NetworkT4ApplicationDirectory & "\sysversion.ini") Then
                    ini = New PreLauncherIniFile(NetworkT4ApplicationDirectory & "\sysversion.ini", True)
                    verLocalPath = ini.GetSetting("Version", "Ver")
                End If
                If System.IO.File.Exists(LocalT4ApplicationDirectory & "\sysversion.ini") Then
                    ini = New PreLauncherIniFile(LocalT4ApplicationDirectory & "\sysversion.ini", True)
                    verNetworkVersion = ini.GetSetting("Version", "Ver")
                End If
                ' verLocalPath holds the network version and verNetworkVersion holds the local
                ' one. This is a plain string comparison, so any difference triggers an update,
                ' including a lower network version. The defaults "NETWORK" and "LOCAL" never
                ' match, so a missing sysversion.ini on either side also forces an update.
                If verLocalPath <> verNetworkVersion Then
                    launchWF = New UserInterface
                    ' A missing local T4N.exe or local sysversion.ini counts as a fresh install,
                    ' so the user is not asked before copying.
                    If System.IO.File.Exists(LocalT4ApplicationDirectory & "\T4N.exe") = False Or verNetworkVersion = "LOCAL" Then
                        launchWF.go("FIRST")                  ' copy files from network to local
                    Else
                        msg = "The installation of " & UserInterface.InformalAppName & " on your network has been updated to a new version." & vbCrLf & _
                              "Do you wish to update your computer with the new version? " & vbCrLf & _
                              "Select Yes to update now or No to exit."
                        msgFR = "L'installation de " & UserInterface.InformalAppName & " de votre réseau a été mis à jour." & vbCrLf & _
                                "Désirez-vous installer cette nouvelle version sur votre ordinateur?" & vbCrLf & _
                                "Choisissez Oui pour faire la mise à jour maintenant ou Non pour quitter."
                        ' Any answer other than Yes exits without touching the local copy.
                        If MsgBox(msg & vbCrLf & vbCrLf & msgFR, vbYesNo) <> vbYes Then
                            msg = "Your local instance of " & UserInterface.InformalAppName & " has not been updated. Program will exit."
                            msgFR = "Votre occurrence d'identité locale de " & UserInterface.InformalAppName & " n'a pas été mise à jour. Fermeture du programme."
                            MsgBox(msg & vbCrLf & vbCrLf & msgFR)
                            Exit Sub
                        End If
                        launchWF.go("UPDATE")                  ' copy files from network to local
                    End If
                    ' ShowDialog blocks until the form closes, so the launch below waits for the
                    ' copy to finish.
                    launchWF.ShowDialog()            ' activate form
                End If
                ' This check runs whether or not the update form was shown.
                If abort Then
                    Exit Sub
                End If
                If AllSystemFilesHere() Then
                    If DefaultFileName = "" Then
                        ' No document, so T4N.exe starts with no arguments.
                        System.Diagnostics.Process.Start((LocalT4ApplicationDirectory & "\T4N.exe").Replace("\", System.IO.Path.DirectorySeparatorChar))
                    Else
                        ' if we were passed the name of a T4 document to open, pass that off to the T4N.exe now for loading upon startup
                        System.Diagnostics.Process.Start((LocalT4ApplicationDirectory & "\T4N.exe").Replace("\", System.IO.Path.DirectorySeparatorChar), Chr(34) & DefaultFileName & Chr(34))
                    End If
                Else
                    msg = "Unable to start " & UserInterface.InformalAppName & " on local workstation. Please try to start the program again to correct the problem."
                    msgFR = UserInterface.InformalAppName & " ne peut être démarré sur ce poste de travail. Essayez de redémarrer le programme et le système tentera de corriger le problème."
                    MsgBox(msg & vbCrLf & vbCrLf & msgFR)
                    ' Deleting the local sysversion.ini leaves verNetworkVersion at "LOCAL" on the
                    ' next run, so a full "FIRST" copy happens without a prompt. The read-only
                    ' attribute is cleared first because File.Delete throws on a read-only file.
                    If System.IO.File.Exists(LocalT4ApplicationDirectory & "\sysversion.ini") Then
                        System.IO.File.SetAttributes(LocalT4ApplicationDirectory & "\sysversion.ini", IO.FileAttributes.Normal)
                        System.IO.File.Delete(LocalT4ApplicationDirectory & "\sysversion.ini")
                    End If
                End If
            Else
                ' basic EXE not found in network T4 application location. Perhaps you are not connected to the network in offline mode? 
                ' Allow standalone access in offline mode
                If FileExists(LocalT4ApplicationDirectory & "\T4N.exe") Then
                    msg = UserInterface.InformalAppName & " cannot start normally because the network directory (" & NetworkT4ApplicationDirectory & _
                        ") cannot be found. Perhaps you are not currently connected to the network. You may run the program in off-line mode, which allows access " & _
                        "to local data but does not use your system settings and defaults stored on the network. Do you want to run off-line?"
                    msgFR = UserInterface.InformalAppName & " ne peut démarrer normalement parce que le répertoire du réseau (" & NetworkT4ApplicationDirectory & _
                        ") est introuvable. Vous n'êtes peut-être pas bien connecté au réseau. Vous pouvez utiliser le programme hors ligne. Le mode hors " & _
                        "ligne permet d'exécuter le programme et d'accéder aux données locales, mais pas d'utiliser les paramètres et réglages par défaut " & _
                        "susceptibles d'être stockés sur le réseau. Exécuter " & UserInterface.InformalAppName & " hors ligne?"
                    msgTitle = "Run " & UserInterface.InformalAppName & " off-line?"
                    msgTitleFR = "Exécuter " & UserInterface.InformalAppName & " hors ligne?"
                    ' vbYesNo offers only Yes and No, so anything but No continues to the launch.
                    ' The local copy is started without the version check or AllSystemFilesHere.
                    If MsgBox(msg & vbCrLf & vbCrLf & msgFR, vbYesNo, msgTitle & " / " & msgTitleFR) = vbNo Then
                        Exit Sub
                    End If
                    If DefaultFileName = "" Then
                        System.Diagnostics.Process.Start((LocalT4ApplicationDirectory & "\T4N.exe").Replace("\", System.IO.Path.DirectorySeparatorChar))
                    Else
                        ' if we were passed the name of a T4 document to open, pass that off to the T4N.exe now for loading upon startup
                        System.Diagnostics.Process.Start((LocalT4ApplicationDirectory & "\T4N.exe").Replace("\", System.IO.Path.DirectorySeparatorChar), Chr(34) & DefaultFileName & Chr(34))
                    End If
                Else
                    ' This case means there is no reachable network copy and no local T4N.exe, so
                    ' nothing can be started.
                    msg = UserInterface.InformalAppName & " cannot be started on this computer. Either you do not currently have a connection to  the network directory (" & NetworkT4ApplicationDirectory & _
                        ") or you need to re-install the program from the network by running T4NetNode.Exe."
                    msgFR = UserInterface.InformalAppName & " ne peut démarrer sur cet ordinateur. Vous n'êtes peut-être pas connecté au réseau (" & NetworkT4ApplicationDirectory & _
                        "), sinon vous devez réinstaller le programme sur le réseau à l'aide de T4NetNode.Exe."
                    MsgBox(msg & vbCrLf & vbCrLf & msgFR, MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            msg = "Cannot find ini file: " & PathToIniFileName
            MsgBox(msg)
        End If


    End Sub

    ''' <summary>
    ''' Checks only that each file exists, not its version, and stops at the first one missing. A
    ''' new dependency of T4N.exe must be added here, or a partial copy will still be launched. The
    ''' fr-CA resource file of ControlLibrary is required too.
    ''' </summary>
    Private Function AllSystemFilesHere() As Boolean

        If FileExists(LocalT4ApplicationDirectory & "\T4N.exe") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\DT.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\BT.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\Common.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\ControlLibrary.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\WeifenLuo.WinFormsUI.Docking.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\Interop.ADODB.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\Interop.JRO.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\My.Excel8.Interop.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\O2S.Components.PDF4NET.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\O2S.Components.PDFRender4NET.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\DevExpress.XtraReports.v7.3.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\Xceed.Zip.dll") = False Then Return False
        If FileExists(LocalT4ApplicationDirectory & "\fr-CA\ControlLibrary.resources.dll") = False Then Return False
        Return True

    End Function

End Module
