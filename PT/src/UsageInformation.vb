Imports System.IO
Imports System.Reflection

Namespace Global.SYRIVO

    ''' <summary>
    ''' Records which commands the user runs: one line per call, with the time, the user, the
    ''' handler's class and name and any detail, in Usage.txt beside the error log.
    ''' </summary>
    Public NotInheritable Class UsageInformation

        Private Sub New()
        End Sub

        Public Shared Sub CollectUsageInfo(ByVal method As MethodBase, Optional ByVal detail As String = "")
            Try
                Dim line As String = String.Join(vbTab, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), Common.Globals.UserName, method.DeclaringType.Name & "." & method.Name, detail)
                File.AppendAllText(Path.Combine(Path.GetDirectoryName(Common.Globals.ErrorLogPathName), "Usage.txt"), line & Environment.NewLine)
            Catch ex As Exception
                ' Usage is a by-product: a folder that cannot be written stops nothing.
            End Try
        End Sub
    End Class

End Namespace
