Option Explicit On
Namespace Instalacion.WIC
Public Module modWIC

    Public URI_32 As String = "http://descargas.example/descargas/componentes/wic_x86_esn.exe"
    Public URI_64 As String = "http://descargas.example/descargas/componentes/wic_x64_esn.exe"

    ''' <summary>
    ''' Names of the two installers, derived from the URIs above during field initialization.
    ''' </summary>
    Public _INSTALL_32 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_64 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_64.Replace("/", "\"))

    Public _INSTALL_ARG As String = "/q"
    Public _FORZAR_WIC As Boolean = false

    ''' <summary>
    ''' The component counts as present when its codec library exists in the Windows system folder.
    ''' This is only a file-existence test with no version check, and _FORZAR_WIC overrides it to
    ''' False.
    ''' </summary>
    Public Function EstaInstalado() As Boolean

        If _FORZAR_WIC = true Then Return False
        Dim CarpetaWin As String = Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales.ObtenerRutaCarpetaEspecial(Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales.mceIDLPaths.CSIDL_SYSTEM)
        CarpetaWin &= "\WindowsCodecs.dll"
        Return IO.File.Exists(CarpetaWin)

    End Function
End Module
End Namespace
