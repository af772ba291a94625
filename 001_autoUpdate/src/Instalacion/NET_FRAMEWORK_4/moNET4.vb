Namespace Instalacion.NET_FRAMEWORK_4
Public Module moNET4

    Public URI As String = "http://descargas.example/descargas/componentes/dotNetFx40_Full_x86_x64.exe"
    Public _INSTALL As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    Public _INSTALL_ARG As String = "/passive /norestart"
    Public _FORZAR_NET4 As Boolean = false
    
    ''' <summary>
    ''' Unless _FORZAR_NET4 forces False, the answer is whatever NFCheck reports for the NF4
    ''' version.
    ''' </summary>
    Public Function EstaInstalado() As Boolean
        If _FORZAR_NET4 = true Then Return False
        Return Sytaza.Framework.cNetFramework.NFCheck(Sytaza.Framework.cNetFramework.Version.NF4)
    End Function

End Module
End Namespace
