Imports PostInst.Sytaza.Ficheros
Imports PostInst.Sytaza.Ficheros.CarpetasEspeciales
Imports System.IO
Namespace Instalacion.WIC
Public Module modWIC
    Public URI_32 As String = "http://componentes.example/descargas/componentes/wic_x86_esn.exe"
    Public URI_64 As String = "http://componentes.example/descargas/componentes/wic_x64_esn.exe"

    ''' <summary>
    ''' Both installer names are taken from their URIs after the slashes are turned into
    ''' backslashes.
    ''' </summary>
    Public _INSTALL_32 As String = modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_64 As String = modSytazaFicheros.extraerNombreFichero(URI_64.Replace("/", "\"))
    Public _INSTALL_ARG As String = "/q"

    Public _FORZAR_WIC As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' WIC counts as installed when WindowsCodecs.dll exists in the folder returned for
    ''' CSIDL_SYSTEM. Only the file's presence is checked.
    ''' </summary>
    Public Function EstaInstalado() As Boolean
        'Si esta a True el programa se da por desinstalado
        If _FORZAR_WIC = True Then Return False

        Dim rutaSystem32 As String = SytazaFicherosCarpetasEspeciales.ObtenerRutaCarpetaEspecial(SytazaFicherosCarpetasEspeciales.mceIDLPaths.CSIDL_SYSTEM)
        ' For example, C:\Windows\system32 becomes C:\Windows\system32\WindowsCodecs.dll.
        rutaSystem32 += "\WindowsCodecs.dll"

        Return File.Exists(rutaSystem32)

    End Function
#End Region
End Module
End Namespace
