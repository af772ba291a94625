Namespace Instalacion.VC
Public Module modVD
        ''' <summary>
        ''' Two runtime generations in two widths each. Each _INSTALL_ name below is derived from
        ''' its URI during field initialization, and each generation has its own argument string.
        ''' </summary>
        Public URI_32_2005 As String = "http://descargas.example/descargas/componentes/vcredist_x86.exe"
        Public URI_64_2005 As String = "http://descargas.example/descargas/componentes/vcredist_x64.exe"
        Public URI_32_2010 As String = "http://descargas.example/descargas/componentes/vcredist_x86_2011.exe"
        Public URI_64_2010 As String = "http://descargas.example/descargas/componentes/vcredist_x64_2011.exe"
        
        Public _INSTALL_32_2005 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_32_2005.Replace("/", "\"))
        Public _INSTALL_64_2005 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_64_2005.Replace("/", "\"))
        Public _INSTALL_ARG_2005 As String = "/q"

        
        Public _INSTALL_32_2010 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_32_2010.Replace("/", "\"))
        Public _INSTALL_64_2010 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_64_2010.Replace("/", "\"))
        Public _INSTALL_ARG_2010 As String = "/q /norestart"
        
        Public _FORZAR_VC As Boolean = False
        
        Public Function EstaInstalado() As Boolean
            If _FORZAR_VC = True Then Return False
            ' On a 64-bit system the check stops here and always reports not installed, without
            ' reading the registry.
            If Sytaza.ProcesadoaresYSO.SO.esWin64() Then Return False
            
            Dim key As Microsoft.Win32.RegistryKey = Nothing
        
            ' The component is both runtimes: without 2005 it is missing, whatever 2010 says.
            Try
                ' A missing key leaves key as Nothing, and a missing Install value makes GetValue
                ' return Nothing. Either way the ToString call throws NullReferenceException,
                ' which becomes False. An Install value other than "1" also gives False.
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\DevDiv\VC\Servicing\8.0\RED\1033")
                If key.GetValue("Install").ToString <> "1" Then
                    Return False
                End If
                
            Catch ex As ArgumentException
                Return False
            Catch ex1 As NullReferenceException
                Return False
            Finally
                ' Finally closes the key on every path, including the early Return inside the Try.
                If key IsNot Nothing Then key.Close()
            End Try
            
            Try
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\DevDiv\VC\Servicing\10.0\RED\1033")
                ' Reached only when the first runtime checked out. True needs Install = "1" here
                ' as well; any other value falls through to the final False, so "1" on the first
                ' key with "0" on the second gives False.
                If key.GetValue("Install").ToString = "1" Then
                    Return True
                End If
                
            Catch ex As ArgumentException
                Return False
            Catch ex1 As NullReferenceException
                Return False
            Finally
                If key IsNot Nothing Then key.Close()
            End Try
            
            Return False
        End Function

End Module
End Namespace
