' Shared helpers for the application's standard dialogs: a message the user can silence, a folder
' picker, and open-file pickers for spreadsheet imports, XML imports, backup archives and database
' files. Several pickers swap their default English title for French text when the caller left the
' default and UILanguage is "F". Each file picker starts in a folder taken from an argument, a
' user INI setting or DefaultDataDir, and returns the chosen path or an empty string on cancel.
' The two database pickers write the chosen file's folder to the LastDataDirectory setting, so the
' next one opens there. Silenced messages are kept in objUser._MessagesOff.
Imports SYRIVO.BTObjects
Imports Common
Imports Common.LanguageConstants
Imports Common.RatesConstants

Public NotInheritable Class Dialogs

    ''' <summary>
    ''' Private constructor so the class cannot be instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub


    ''' <summary>
    '''     Show Message with Do Not Show option.  Store in User Settings table.
    ''' </summary>
    ''' <param name="message">Message to Display</param>
    ''' <param name="caption">What title bar of dialog is.</param>
    ''' <param name="messageName">Short description of message for storing in table.</param>
    ''' <remarks></remarks>
    Public Shared Sub MessageWithDoNotShow(message As String, caption As String, messageName As String)
        Dim ErrMessage As PT_Common.MessageWithCheckbox

        ' get list of messages off
        Dim MessagesOff As String = objUser._MessagesOff.ToUpper()

        ' _MessagesOff is a list in which every name ends with a comma, so a comma is prefixed to
        ' match the first entry too; e.g. "SAVEWARN," with messageName "savewarn" gives
        ' ",SAVEWARN," containing ",SAVEWARN,", and the sub exits without showing anything.
        If ("," & MessagesOff).Contains("," & messageName.ToUpper() & ",") Then Exit Sub

        ErrMessage = New PT_Common.MessageWithCheckbox()

        With ErrMessage
            .StartPosition = FormStartPosition.CenterParent
            .Message = message
            .CheckboxQuestion = EF(862, "Do not show this again", "Ne plus afficher ce message")
            ' Starts unticked, so a message is silenced only when the user opts in.
            .CheckboxAnswer = False
            .Caption = caption
        End With

        ' ShowDialog blocks until the form closes, so CheckboxAnswer read below holds the user's
        ' final choice.
        ErrMessage.ShowDialog()

        If ErrMessage.CheckboxAnswer Then
            ' Appending the name plus a trailing comma keeps the list format that the Contains
            ' test above depends on; the case of the name doesn't matter because both sides are
            ' upper-cased there.
            objUser._MessagesOff &= (messageName & ",")
            objUser.UpdateRow_Commit()
        End If

    End Sub


    ''' <summary>
    ''' Chooses which database extensions SelectT4Database offers in its file filter.
    ''' </summary>
    Public Enum DialogOptions
        OpenThisYearOnly
        AllowThisYearAndLastYear
        AllowLastYearOnly
    End Enum

    ''' <summary>
    ''' Sub form of SelectFolder that hands the chosen path back through returnPath; resultOk is
    ''' passed through ByRef so the caller still learns whether the user pressed OK.
    ''' </summary>
    Public Shared Sub SelectFolderSub(ByRef returnPath As String,
                                      Optional ByVal title As String = "Select Destination Folder",
                                      Optional ByVal startPath As String = "",
                                      Optional ByVal rootFolder As Environment.SpecialFolder = Environment.SpecialFolder.Desktop,
                                      Optional ByRef resultOk As Boolean = True)

        If title = "Select Destination Folder" And UILanguage = "F" Then
            title = "Sélectionner le dossier cible"
        End If

        ' SelectFolder repeats the same title check, and the already-translated title no longer
        ' equals the default, so it is left as is.
        returnPath = SelectFolder(title, startPath, rootFolder, resultOk)

    End Sub


    Public Shared Function SelectFolder(Optional ByVal title As String = "Select Destination Folder",
                                        Optional ByVal startPath As String = "",
                                        Optional ByVal rootFolder As Environment.SpecialFolder = Environment.SpecialFolder.Desktop,
                                        Optional ByRef resultOk As Boolean = True) As String
        ' resultOk: if the user hits ok or cancel

        If title = "Select Destination Folder" And UILanguage = "F" Then
            title = "Sélectionner le dossier cible"
        End If

        Dim FolderBrowserDialog As New FolderBrowserDialog

        With FolderBrowserDialog
            .Description = title
            .SelectedPath = startPath
            .RootFolder = rootFolder
            .ShowNewFolderButton = True
            ' On cancel the caller gets startPath back unchanged, so resultOk is the only way to
            ' tell a cancel from picking the start folder.
            If .ShowDialog() = DialogResult.OK Then
                resultOk = True
                Return .SelectedPath
            Else
                resultOk = False
                Return startPath
            End If
        End With

    End Function

    ''' <summary>
    '''     Select an Xl or Csv file for importing
    ''' </summary>
    ''' <param name="title"></param>
    '''<param name="Mask"> is "(*.xls;*.csv)|*.xls;*.csv" for Excel or "(*.csv)|*.csv" for csv files,
    '''  "(*.xls)|*.xls" for Excel only</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectImportFile(Optional ByVal title As String = "Select Import File",
                                            Optional ByVal Mask As String = "(*.xls;*.csv)|*.xls;*.csv") As String

        If title = "Select Import File" And UILanguage = "F" Then
            title = "Sélectionner le fichier d'importation"
        End If

        Dim OpenFileDialog As New OpenFileDialog()
        ' Starts in the folder part of the last import file stored in the user's INI settings, or
        ' in DefaultDataDir when none is stored.
        OpenFileDialog.InitialDirectory = SplitOutFileName(GetUserIniSetting("Import", "FileName"), "P")
        If OpenFileDialog.InitialDirectory = "" Then OpenFileDialog.InitialDirectory = DefaultDataDir
        OpenFileDialog.Title = title
        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.CheckPathExists = True
        OpenFileDialog.ValidateNames = True
        OpenFileDialog.RestoreDirectory = True
        OpenFileDialog.DefaultExt = ".xls"
        Dim FileTypes As String = "*.xls"

        ' Mask holds description|pattern pairs; the loop steps by two and prefixes each
        ' description with the Excel label, and an odd trailing element is ignored; e.g.
        ' "(*.xls;*.csv)|*.xls;*.csv" runs once with i = 0 and gives "...
        ' (*.xls;*.csv)|*.xls;*.csv|".
        Dim Masks As String() = Mask.Split("|"c)
        Mask = ""
        For i As Int16 = 0 To Masks.Length - 2 Step 2
            Mask &= EF("Excel Files ", "Fichiers Excel ") & Masks(i) & "|" & Masks(i + 1) & "|"
        Next
        ' Removes the separator left after the last pair, which would otherwise make the filter
        ' string end in an empty entry.
        Mask = Mask.Trim("|"c)


        OpenFileDialog.Filter = Mask
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            Return OpenFileDialog.FileName
        End If

        Return String.Empty

    End Function


    Public Shared Function SelectT4Backup(Optional ByVal title As String = "Open GarneDex eForms Database",
                                          Optional ByVal checkFileAndPathExist As Boolean = True,
                                          Optional ByVal initialDirectory As String = "") As String

        If title = "Open GarneDex eForms Database" And UILanguage = "F" Then
            title = "Ouvrir une base de données de GarneDex eForms"
        End If

        Dim OpenDatabaseDialog As New OpenFileDialog()

        ' For strings, > "" is true for any non-empty value, so an explicit folder beats the
        ' stored LastDataDirectory, which in turn beats DefaultDataDir.
        If initialDirectory > "" Then
            OpenDatabaseDialog.InitialDirectory = initialDirectory
        Else
            OpenDatabaseDialog.InitialDirectory = GetUserIniSetting("Settings", "LastDataDirectory")
        End If


        If OpenDatabaseDialog.InitialDirectory = "" Then OpenDatabaseDialog.InitialDirectory = DefaultDataDir
        OpenDatabaseDialog.Title = title
        ' Passing False lets the user type the name of a file or folder that does not exist yet.
        OpenDatabaseDialog.CheckFileExists = checkFileAndPathExist
        OpenDatabaseDialog.CheckPathExists = checkFileAndPathExist
        OpenDatabaseDialog.ValidateNames = True
        OpenDatabaseDialog.RestoreDirectory = True
        OpenDatabaseDialog.DefaultExt = DBExt


        Dim fileTypes As String = "*.zip"

        ' The filter shows only .zip archives, even though DefaultExt is the database extension.
        OpenDatabaseDialog.Filter = String.Format(EF("GarneDex eForms databases ({0})|{0}", "Base de données de GarneDex eForms ({0})|{0}"), fileTypes)

        If OpenDatabaseDialog.ShowDialog() = DialogResult.OK Then
            Dim backupstruc As New IO.FileInfo(OpenDatabaseDialog.FileName)
            ' Stores the folder of the picked file so the next database or backup dialog opens in
            ' it.
            SaveUserIniSetting("Settings", "LastDataDirectory", backupstruc.DirectoryName)

            Return OpenDatabaseDialog.FileName
        End If

        Return String.Empty

    End Function


    Public Shared Function SelectT4Database(Optional ByVal title As String = "Open GarneDex eForms Database",
                                            Optional ByVal checkFileAndPathExist As Boolean = True,
                                            Optional ByVal initialDirectory As String = "",
                                            Optional ByVal selectionOption As DialogOptions =
                                                             DialogOptions.AllowThisYearAndLastYear) As String

        title = EF(title, "")

        Dim OpenDatabaseDialog As New OpenFileDialog()

        If initialDirectory > "" Then
            OpenDatabaseDialog.InitialDirectory = initialDirectory
        Else
            OpenDatabaseDialog.InitialDirectory = GetUserIniSetting("Settings", "LastDataDirectory")
        End If


        If OpenDatabaseDialog.InitialDirectory = "" Then OpenDatabaseDialog.InitialDirectory = DefaultDataDir
        OpenDatabaseDialog.Title = title
        OpenDatabaseDialog.CheckFileExists = checkFileAndPathExist
        OpenDatabaseDialog.CheckPathExists = checkFileAndPathExist
        OpenDatabaseDialog.ValidateNames = True
        OpenDatabaseDialog.RestoreDirectory = True
        OpenDatabaseDialog.DefaultExt = DBExt


        Dim fileTypes As String = ""

        ' Each option sets fileTypes in exactly one of these three tests; e.g. AllowLastYearOnly
        ' gives "*." & DBExtLastYear, while AllowThisYearAndLastYear lists four patterns joined by
        ' semicolons.
        If selectionOption = DialogOptions.AllowThisYearAndLastYear Then
            fileTypes = "*." & DBExt & ";*." & DBExtLastYear & ";*." & DBExtVB6 & ";*." & DBExtLastYearVB6
        End If
        If selectionOption = DialogOptions.OpenThisYearOnly Then
            fileTypes = "*." & DBExt
        End If
        If selectionOption = DialogOptions.AllowLastYearOnly Then
            fileTypes = "*." & DBExtLastYear
        End If

        If IsLite Then
            ' Every "*" becomes "Lite", so "*.x;*.y" turns into "Lite.x;Lite.y" and the filter
            ' matches only files whose base name is Lite.
            fileTypes = fileTypes.Replace("*", "Lite")
        End If

        ' {0} appears twice: once in the visible description and once as the pattern the dialog
        ' filters on.
        OpenDatabaseDialog.Filter = String.Format(EF("GarneDex eForms databases ({0})|{0}", "Base de données de GarneDex eForms ({0})|{0}"), fileTypes)

        If OpenDatabaseDialog.ShowDialog() = DialogResult.OK Then
            Dim backupstruc As New IO.FileInfo(OpenDatabaseDialog.FileName)
            SaveUserIniSetting("Settings", "LastDataDirectory", backupstruc.DirectoryName)

            Return OpenDatabaseDialog.FileName
        End If

        Return String.Empty

    End Function


    Public Shared Function SelectXmlImportFile(Optional ByVal title As String = "Select Import File") As String

        title = EF(1773, title, "Sélectionner le fichier d'importation")

        Dim OpenXmlDialog As New OpenFileDialog()

        ' Uses its own ImportXML INI key, so the XML picker remembers a different folder from the
        ' spreadsheet import picker.
        OpenXmlDialog.InitialDirectory = SplitOutFileName(GetUserIniSetting("ImportXML", "FileName"), "P")

        If OpenXmlDialog.InitialDirectory = "" Then OpenXmlDialog.InitialDirectory = DefaultDataDir
        OpenXmlDialog.Title = title
        OpenXmlDialog.CheckFileExists = True
        OpenXmlDialog.CheckPathExists = True
        OpenXmlDialog.ValidateNames = True
        OpenXmlDialog.RestoreDirectory = True
        OpenXmlDialog.DefaultExt = ".xml"

        Dim fileTypes As String = "*.xml"

        OpenXmlDialog.Filter = EF(865, "Xml Files ", "Fichiers Xml ") & "(*.xml)|*.xml"

        If OpenXmlDialog.ShowDialog() = DialogResult.OK Then
            Return OpenXmlDialog.FileName
        End If

        Return String.Empty

    End Function


End Class
