Imports System.IO
Imports Common.Globals
Imports Common.RatesConstants

''' <summary>
''' A list that maintains a most-recently-used file list.
''' </summary>
''' <remarks></remarks>
Public Class MruList

    ''' <summary>
    ''' Settings are kept under a section named "MruList" plus characters 3 and 4 of ThisYear, so
    ''' each year keeps its own list.
    ''' </summary>
    Private m_ApplicationName As String
    Private m_FileMenu As ToolStripMenuItem
    Private m_NumEntries As Integer
    ''' <summary>
    ''' File names are stored with themselves as key, so a duplicate Add throws, and Collection
    ''' indexes start at 1.
    ''' </summary>
    Private m_FileNames As Collection
    ''' <summary>
    ''' The separator is item 1 when the list is non-empty, so the menu item for file N sits at
    ''' index N + 1.
    ''' </summary>
    Private m_MenuItems As Collection

    Public Event OpenFile(ByVal fileName As String)


    ''' <summary>
    ''' Creates a new recently-used file list.
    ''' </summary>
    ''' <param name="applicationName">Name of the application. Used for
    ''' storing the list in the registry.</param>
    ''' <param name="fileMenu">File menu.</param>
    ''' <param name="numEntries">Maximum number of entries to maintain in list.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal applicationName As String, _
                   ByVal fileMenu As ToolStripMenuItem, _
                   ByVal numEntries As Integer)
        m_ApplicationName = applicationName
        m_FileMenu = fileMenu
        m_NumEntries = numEntries
        m_FileNames = New Collection()
        m_MenuItems = New Collection()
        ' Load must come before display so the menu is built from the saved entries.
        LoadMruList()
        DisplayMruList()
    End Sub

    ''' <summary>
    ''' This reads the saved settings, not the in-memory list, so it returns unsaved changes
    ''' differently and ignores the Lite filter.
    ''' </summary>
    Public Function GetMruListFiles() As ArrayList
        Dim MruListFiles As ArrayList = New ArrayList
        For i As Integer = 1 To m_NumEntries
            Dim sFileName As String = GetSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), "FileName" + CStr(i), "")
            If sFileName.Length > 0 Then
                MruListFiles.Add(sFileName)
            End If
        Next
        Return MruListFiles
    End Function

    Public Sub ClearMruList(Optional ByVal LinktoRemove As String = "CLEARALL")
        'Clears MRU (most recently used) list so set to "CLEARALL"
        'To just remove selected db, set LinktoRemove to that link name, say "LINKLABELDB5"

        If LinktoRemove = "CLEARALL" AndAlso Not ConfirmNo(EF("Do you wish to clear the " & _
            "list of recently used GarneDex eForms databases from the File menu? ", "Souhaitez-vous effacer du menu Fichier la liste des bases de données de GarneDex eForms récemment utilisées? ") + _
            EF("(The data will not be deleted, just the items in the list.)", "(Seule la liste sera supprimée, et non les données.)"), "") Then
            ' Only CLEARALL asks for confirmation; removing a single entry goes ahead without
            ' asking.
            Exit Sub
        End If

        Try
            For i As Integer = 1 To m_NumEntries
                Try
                    If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\" + ApplicationNameThisYear + "\MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), _
                    "Filename" + CStr(i), "") = LinktoRemove Or LinktoRemove = "CLEARALL" Then
                        'If the link matches the LinktoRemove value or LinktoRemove = "CLEARALL"
                        DeleteSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), "FileName" + CStr(i))
                    End If
                Catch ex As Exception

                    ' ignoring errors.

                End Try
            Next

            If LinktoRemove = "CLEARALL" Then
                m_FileNames.Clear()
            Else
                ' Removal is by key; a key not in the collection throws, and the outer Catch then
                ' skips the redraw and start page refresh.
                m_FileNames.Remove(LinktoRemove)
            End If

            DisplayMruList()
            ' OpenForms gives Nothing when the start page is not open, and DirectCast passes
            ' Nothing through.
            Dim SP2 As StartPage2 = DirectCast(Application.OpenForms("StartPage2"), StartPage2)
            If SP2 IsNot Nothing Then
                SP2.StartPage_Activated(Nothing, Nothing)
            End If

        Catch ex As Exception

            ' ignore errors

        End Try

    End Sub

    Private Sub LoadMruList()
        'Load the Most Recently Used (MRU) files from the registry.
        For i As Integer = 1 To m_NumEntries
            Dim sFileName As String = GetSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), "FileName" + CStr(i), "")
            If sFileName.Length > 0 Then
                'File name is stored as Key in collection.
                Try
                    If IsLite Then
                        ' In Lite mode only the entry whose file name is LITE plus DBExt is
                        ' loaded, and loading stops at the first match.
                        If Path.GetFileName(sFileName).ToUpper = "LITE." & DBExt Then
                            m_FileNames.Add(sFileName, sFileName)
                            Exit Sub
                        End If
                    Else
                        ' A duplicate saved entry throws on Add and the empty Catch skips it.
                        m_FileNames.Add(sFileName, sFileName)
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private Sub SaveMruList()
        ' Save the Most Recently Used(MRU) file list to the registry.
        If GetSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), "FileName1", "").Length > 0 Then
            ' The whole section is deleted first so keys beyond the new count do not linger.
            ' DeleteSetting raises an error on a missing section, hence the FileName1 check.
            DeleteSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2))
        End If

        For i As Integer = 1 To m_FileNames.Count
            'File name is stored as Key in collection.
            SaveSetting(m_ApplicationName, "MruList" + Common.RatesConstants.ThisYear.Substring(2, 2), "FileName" + CStr(i), m_FileNames.Item(i).ToString)
        Next
    End Sub

    Private Sub DisplayMruList()
        ' Display the Most Recently Used (MRU) file list on the File menu.

        ' Delete the existing files in the MRU.
        For Each menuItem As ToolStripItem In m_MenuItems
            ' Only items this class added are removed; other File menu items stay.
            m_FileMenu.DropDownItems.Remove(menuItem)
        Next
        m_MenuItems = New Collection()

        ' Add each file.
        If m_FileNames.Count > 0 Then
            ' Add a separator.
            Dim separatorItem As New ToolStripSeparator()
            m_MenuItems.Add(separatorItem)
            m_FileMenu.DropDownItems.Add(separatorItem)

            For i As Integer = 1 To m_FileNames.Count
                Dim menuItem As New ToolStripMenuItem()
                menuItem.Text = New FileInfo(m_FileNames(i).ToString()).Name
                menuItem.ToolTipText = New FileInfo(m_FileNames(i).ToString()).FullName

                AddHandler menuItem.Click, AddressOf MruItem_Click

                m_MenuItems.Add(menuItem)
                m_FileMenu.DropDownItems.Add(menuItem)

            Next
        End If
    End Sub

    ' Open a recently used file.
    Private Sub MruItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Land here when it is an GarneDexHome aka StartPage2 LinkLabel

        If sender.ToString.Contains("LinkLabel") Then
            ' Name is late bound because sender is Object. LinkLabelDbN opens the Nth entry.
            Select Case sender.Name.ToUpper
                Case "LINKLABELDB1"
                    RaiseEvent OpenFile(m_FileNames(1).ToString())
                Case "LINKLABELDB2"
                    RaiseEvent OpenFile(m_FileNames(2).ToString())
                Case "LINKLABELDB3"
                    RaiseEvent OpenFile(m_FileNames(3).ToString())
                Case "LINKLABELDB4"
                    RaiseEvent OpenFile(m_FileNames(4).ToString())
                Case "LINKLABELDB5"
                    RaiseEvent OpenFile(m_FileNames(5).ToString())
                Case Else
                    MsgBox("Unable to locate code for " & sender.Name.ToUpper)
            End Select
        Else
            Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            ' Find the file name for this menu item.
            For index As Integer = 1 To m_FileNames.Count
                ' The offset of one skips the separator at index 1.
                If m_MenuItems(index + 1) Is menuItem Then
                    RaiseEvent OpenFile(m_FileNames(index).ToString())
                    Exit For
                End If
            Next index
        End If
    End Sub

    ' Add a file to the MRU.
    Public Sub Add(ByVal fileName As String)
        ' If this file is already in the MRU, remove it.
        Dim index As Integer = FileNameIndex(fileName)
        ' Removing the existing copy first avoids a duplicate-key error and moves the file to the
        ' top.
        If index > 0 Then m_FileNames.Remove(index)

        ' Add the file to the top of the list.
        If m_FileNames.Count > 0 Then
            ' Inserting before item 1 makes the new file position 1.
            m_FileNames.Add(fileName, fileName, m_FileNames(1))
        Else
            m_FileNames.Add(fileName, fileName)
        End If

        ' Remove excess files from the bottom of the MRU.
        If m_FileNames.Count > m_NumEntries Then m_FileNames.Remove(m_NumEntries + 1)

        ' Display the MRU list and save it in the registry.
        DisplayMruList()
        ' The menu is redrawn before saving so the on-screen list always reflects the in-memory
        ' list.
        SaveMruList()
    End Sub

    ' Find a file in the MRU.
    Private Function FileNameIndex(ByVal fileName As String) As Integer
        For index As Integer = 1 To m_FileNames.Count
            If m_FileNames(index).ToString().ToUpper() = fileName.ToUpper() Then _
                Return index
        Next index
        ' 0 means not found, since Collection indexes start at 1.
        Return 0
    End Function


    ' Removes the specified file's name from the MRU.
    Public Sub Remove(ByVal fileName As String)
        Dim index As Integer = FileNameIndex(fileName)
        If index > 0 Then
            m_FileNames.Remove(index)
            DisplayMruList()
            SaveMruList()
        End If
    End Sub


    Public Sub LoadMRUListOnStartPage2(ByVal SP2 As StartPage2)
        ' Load most recently used files onto StartPage2 File History (five link labels).
        For si As Integer = 1 To m_FileNames.Count
            ' The string cases compare equal to the Integer index. Entries past 5 match no case
            ' and get no link.
            Select Case si
                Case "1"
                    SP2.LinkLabelDb1.Visible = True
                    SP2.LinkLabelDb1.Text = New FileInfo(m_FileNames(si).ToString()).Name
                    SP2.ToolTip1.SetToolTip(SP2.LinkLabelDb1, New FileInfo(m_FileNames(si).ToString()).FullName)
                    ' The handler is removed before it is added so repeated calls do not attach it
                    ' twice and raise OpenFile twice per click.
                    RemoveHandler SP2.LinkLabelDb1.LinkClicked, AddressOf MruItem_Click
                    AddHandler SP2.LinkLabelDb1.LinkClicked, AddressOf MruItem_Click
                Case "2"
                    SP2.LinkLabelDb2.Visible = True
                    SP2.LinkLabelDb2.Text = New FileInfo(m_FileNames(si).ToString()).Name
                    SP2.ToolTip1.SetToolTip(SP2.LinkLabelDb2, New FileInfo(m_FileNames(si).ToString()).FullName)
                    RemoveHandler SP2.LinkLabelDb2.LinkClicked, AddressOf MruItem_Click
                    AddHandler SP2.LinkLabelDb2.LinkClicked, AddressOf MruItem_Click
                Case "3"
                    SP2.LinkLabelDb3.Visible = True
                    SP2.LinkLabelDb3.Text = New FileInfo(m_FileNames(si).ToString()).Name
                    SP2.ToolTip1.SetToolTip(SP2.LinkLabelDb3, New FileInfo(m_FileNames(si).ToString()).FullName)
                    RemoveHandler SP2.LinkLabelDb3.LinkClicked, AddressOf MruItem_Click
                    AddHandler SP2.LinkLabelDb3.LinkClicked, AddressOf MruItem_Click
                Case "4"
                    SP2.LinkLabelDb4.Visible = True
                    SP2.LinkLabelDb4.Text = New FileInfo(m_FileNames(si).ToString()).Name
                    SP2.ToolTip1.SetToolTip(SP2.LinkLabelDb4, New FileInfo(m_FileNames(si).ToString()).FullName)
                    RemoveHandler SP2.LinkLabelDb4.LinkClicked, AddressOf MruItem_Click
                    AddHandler SP2.LinkLabelDb4.LinkClicked, AddressOf MruItem_Click
                Case "5"
                    SP2.LinkLabelDb5.Visible = True
                    SP2.LinkLabelDb5.Text = New FileInfo(m_FileNames(si).ToString()).Name
                    SP2.ToolTip1.SetToolTip(SP2.LinkLabelDb5, New FileInfo(m_FileNames(si).ToString()).FullName)
                    RemoveHandler SP2.LinkLabelDb5.LinkClicked, AddressOf MruItem_Click
                    AddHandler SP2.LinkLabelDb5.LinkClicked, AddressOf MruItem_Click
            End Select
        Next si

    End Sub


End Class 'MruList
