Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The year's constants are set before any form is made.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            SetupClass.SetupApp()
        End Sub

        ''' <summary>
        ''' An error that no code catches goes to the program's own error path (the error log and
        ''' ErrorDialog), and the program goes on.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = False
            RemoteClass.ShowErrorMessage(e.Exception, "")
        End Sub
    End Class

End Namespace
