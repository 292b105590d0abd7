''' <summary>
''' What the machine's registry says about the installed .NET Framework.
''' </summary>
Public NotInheritable Class Registry
    Private Sub New()
    End Sub

    ''' <summary>
    ''' True when .NET Framework 3.0 or later is installed: its setup key is present, or the program
    ''' already runs on a 4.x runtime, which includes it.
    ''' </summary>
    Public Shared Function IsDotNetVersion3orAbove() As Boolean
        For Each version As String In {"v3.0", "v3.5", "v4"}
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\" & version)
                If key IsNot Nothing Then Return True
            End Using
        Next
        Return Environment.Version.Major >= 4
    End Function
End Class
