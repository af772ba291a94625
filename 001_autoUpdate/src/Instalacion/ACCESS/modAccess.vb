Option Explicit On
Option Strict On
Namespace Instalacion.ACCESS
Public Module modAccess

    ''' <summary>
    ''' Download location of the 32-bit installer. _INSTALL_32 is derived from it during field
    ''' initialization, so it must stay declared above that field.
    ''' </summary>
    Public URI_32 As String = "http://descargas.example/descargas/componentes/AceRedist_32.msi"

    Public _RUTA_EXTRACCION As String = ""
    ''' <summary>
    ''' Slashes become backslashes before extraerNombreFichero sees the URL, so the installer's file
    ''' name is taken from it as from a local path.
    ''' </summary>
    Public _INSTALL_32 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_ARG As String = "/quiet /passive /norestart"
    Public _FORZAR_ACCESS As Boolean = false

    Public Function EstaInstalado() As Boolean

        ' When _FORZAR_ACCESS is set, the check reports not installed without reading the
        ' registry.
        If _FORZAR_ACCESS = true Then Return False
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        
        Try
            ' The key is looked for first in the native registry view. Errors here are ignored so
            ' the Wow6432Node path below is still tried.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot")
            If key IsNot Nothing Then
                key.Close()
                Return True
            End If
                
        Catch ex As ArgumentException
            
        Catch ex1 As NullReferenceException
            
        End Try
        
        Try
            ' Second lookup, for a 32-bit install seen from a 64-bit system. If neither key opens,
            ' the result is False.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot")
            If key IsNot Nothing Then
                key.Close()
                Return True
            End If
        
        Catch ex As ArgumentException
            Return False
        Catch ex1 As NullReferenceException
            Return False
        End Try
        
        Return False
        
    End Function

End Module
End Namespace
