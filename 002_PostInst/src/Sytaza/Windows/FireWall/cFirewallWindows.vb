Namespace Sytaza.Windows.FireWall
    ''' <summary>
    ''' Excepción del cortafuegos de Windows para un puerto TCP de entrada, pedida a netsh.
    ''' </summary>
    Public Class cFirewallWindows
        Private ReadOnly iNombre As String
        Private ReadOnly iPuerto As String

        Public Sub New(ByVal eNombre As String, ByVal ePuerto As String)
            iNombre = eNombre
            iPuerto = ePuerto
        End Sub

        ''' <summary>
        ''' Añade la regla; True cuando netsh termina bien.
        ''' </summary>
        Public Function AnhadirExcepcion() As Boolean
            Dim argumentos As String = String.Format("advfirewall firewall add rule name=""{0}"" dir=in action=allow protocol=TCP localport={1}", iNombre, iPuerto)
            Using netsh As Process = Process.Start(New ProcessStartInfo("netsh", argumentos) With {.UseShellExecute = False, .CreateNoWindow = True})
                netsh.WaitForExit()
                Return netsh.ExitCode = 0
            End Using
        End Function
    End Class
End Namespace
