Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The year's constants are set before any form is made.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            SetupClass.SetupApp()
        End Sub
    End Class

End Namespace
