' When the application starts, sets up the logging library's default listeners and then its
' default error dialogs.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Global.QuameVik.Logging.Logging.SetUpDefaultListeners()
            Global.QuameVik.Logging.LoggingForms.SetUpDefaultErrorDialogs()
        End Sub

    End Class

End Namespace
