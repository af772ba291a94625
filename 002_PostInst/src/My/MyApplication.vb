Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            autoUpdate.DEBUG.modDebug.InformarError(e.Exception, True, False)
            ' Keeps the application running after reporting any unhandled exception.
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
