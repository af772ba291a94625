' Reports every unhandled exception through the debug module, then sets ExitApplication to False
' so the application does not terminate.
Namespace My
	Partial Friend Class MyApplication

		Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
			autoUpdate.DEBUG.modDebug.InformarError(e.Exception, True, False)
			e.ExitApplication = False
		End Sub
	End Class
End Namespace
