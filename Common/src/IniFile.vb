Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes one ini file of [Section] headers and Key=Value lines. Section and key names
''' match whatever their case; the file keeps the spelling it was written with. A missing file or
''' key reads as "". With autoSave, each SaveSetting writes the whole file at once (creating it and
''' its folder); otherwise the change stays in this instance only.
''' </summary>
Public Class IniFile
    Private ReadOnly m_Path As String
    Private ReadOnly m_AutoSave As Boolean
    Private ReadOnly m_Lines As New List(Of String)

    Public Sub New(ByVal path As String, ByVal autoSave As Boolean)
        m_Path = path
        m_AutoSave = autoSave
        If File.Exists(path) Then m_Lines.AddRange(File.ReadAllLines(path, Encoding.Default))
    End Sub

    Public Function GetSetting(ByVal sectionName As String, ByVal keyName As String) As String
        Dim i As Integer = FindKey(sectionName, keyName)
        If i < 0 Then Return ""
        Dim line As String = m_Lines(i)
        Return line.Substring(line.IndexOf("="c) + 1).Trim
    End Function

    Public Sub SaveSetting(ByVal sectionName As String, ByVal keyName As String, ByVal keyValue As String)
        Dim newLine As String = keyName & "=" & keyValue
        Dim i As Integer = FindKey(sectionName, keyName)
        If i >= 0 Then
            m_Lines(i) = newLine
        Else
            Dim s As Integer = FindSection(sectionName)
            If s < 0 Then
                m_Lines.Add("[" & sectionName & "]")
                m_Lines.Add(newLine)
            Else
                ' After the section's last non-blank line.
                Dim last As Integer = s
                For j As Integer = s + 1 To m_Lines.Count - 1
                    If IsSection(m_Lines(j)) Then Exit For
                    If m_Lines(j).Trim <> "" Then last = j
                Next
                m_Lines.Insert(last + 1, newLine)
            End If
        End If
        If m_AutoSave Then
            Dim folder As String = Path.GetDirectoryName(m_Path)
            If folder <> "" AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            File.WriteAllLines(m_Path, m_Lines.ToArray, Encoding.Default)
        End If
    End Sub

    Private Shared Function IsSection(ByVal line As String) As Boolean
        Dim t As String = line.Trim
        Return t.StartsWith("[") AndAlso t.EndsWith("]")
    End Function

    Private Function FindSection(ByVal sectionName As String) As Integer
        For i As Integer = 0 To m_Lines.Count - 1
            If IsSection(m_Lines(i)) AndAlso String.Equals(m_Lines(i).Trim.Trim("["c, "]"c).Trim, sectionName.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal sectionName As String, ByVal keyName As String) As Integer
        Dim s As Integer = FindSection(sectionName)
        If s < 0 Then Return -1
        For i As Integer = s + 1 To m_Lines.Count - 1
            If IsSection(m_Lines(i)) Then Exit For
            Dim eq As Integer = m_Lines(i).IndexOf("="c)
            If eq > 0 AndAlso Not m_Lines(i).TrimStart.StartsWith(";") AndAlso
                String.Equals(m_Lines(i).Substring(0, eq).Trim, keyName.Trim, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function
End Class
