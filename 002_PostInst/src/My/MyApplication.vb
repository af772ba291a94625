Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Keeps the application running after any unhandled exception; the exception is
            ' otherwise dropped here.
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
