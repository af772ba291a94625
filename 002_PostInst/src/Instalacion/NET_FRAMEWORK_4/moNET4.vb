Imports PostInst.Sytaza.Framework
Imports PostInst.Sytaza.Ficheros
Namespace Instalacion.NET_FRAMEWORK_4
Public Module moNET4
    Public URI As String = "http://componentes.example/descargas/componentes/dotNetFx40_Full_x86_x64.exe"

    ''' <summary>
    ''' The installer name is taken from the URI after the slashes are turned into backslashes.
    ''' </summary>
    Public _INSTALL As String = modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    Public _INSTALL_ARG As String = "/passive /norestart"

    Public _FORZAR_NET4 As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' The forced flag is checked first. Otherwise the result is whatever cNetFramework.NFCheck
    ''' reports for Version.NF4.
    ''' </summary>
    Public Function EstaInstalado() As Boolean

        'Si esta a True el programa se da por desinstalado
        If _FORZAR_NET4 = True Then Return False

        Return (cNetFramework.NFCheck(cNetFramework.Version.NF4))
    End Function
#End Region
End Module
End Namespace
