''' <summary>
''' Reads settings from an INI file such as NetworkPath.ini or sysversion.ini. The file is read
''' once, when the object is made. With caseSensitive, section and key names must match with
''' their case.
''' </summary>
Public Class PreLauncherIniFile

    Private lines() As String
    Private caseSensitive As Boolean

    Public Sub New(ByVal fileName As String, ByVal caseSensitive As Boolean)
        lines = System.IO.File.ReadAllLines(fileName, System.Text.Encoding.Default)
        Me.caseSensitive = caseSensitive
    End Sub

    ' Returns "" when the section or the key is not there.
    Public Function GetSetting(ByVal sectionName As String, ByVal keyName As String) As String
        Dim compare As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim inSection As Boolean = False
        Dim line As String
        For Each line In lines
            line = line.Trim
            If line.StartsWith("[") And line.EndsWith("]") Then
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim, sectionName, compare)
            ElseIf inSection And line.Contains("=") Then
                If String.Equals(line.Substring(0, line.IndexOf("=")).Trim, keyName, compare) Then Return line.Substring(line.IndexOf("=") + 1).Trim
            End If
        Next
        Return ""
    End Function

End Class
