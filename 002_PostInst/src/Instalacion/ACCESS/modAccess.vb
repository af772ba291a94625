Imports Microsoft.Win32
Imports PostInst.Sytaza.Ficheros
Namespace Instalacion.ACCESS
Public Module modAccess
    ''' <summary>
    ''' URI_32 is the download address of the 32-bit MSI, and _INSTALL_32 below takes its file name
    ''' from it.
    ''' </summary>
    Public URI_32 As String = "http://componentes.example/descargas/componentes/AceRedist_32.msi"

    Public _RUTA_EXTRACCION As String = ""
    ''' <summary>
    ''' The slashes in the URI are turned into backslashes before extraerNombreFichero is called, so
    ''' it receives a Windows-style path.
    ''' </summary>
    Public _INSTALL_32 As String = modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_ARG As String = "/quiet /passive /norestart"

    ''' <summary>
    ''' When this flag is True, EstaInstalado returns False before any registry lookup.
    ''' </summary>
    Public _FORZAR_ACCESS As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' The engine counts as installed if the InstallRoot key is present in the native registry view
    ''' or under Wow6432Node; no value inside the key is read.
    ''' </summary>
    Public Function EstaInstalado() As Boolean
        'Si esta a True el programa se da por desinstalado
        If _FORZAR_ACCESS = True Then Return False

        Dim regkey As RegistryKey = Nothing

        Try
            ' OpenSubKey returns Nothing for a missing key, and the code then moves on to the
            ' second lookup.
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot")

            If regkey Is Nothing = False Then
                regkey.Close()
                Return True
            End If
        Catch ex1 As ArgumentException
        Catch ex As System.NullReferenceException
        End Try

        ' Unlike the first block, an exception here ends the check with False.
        Try
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot")

            If regkey Is Nothing = False Then
                regkey.Close()
                Return True
            End If
        Catch ex2 As ArgumentException
            Return False
        Catch ex As System.NullReferenceException
            Return False
        End Try


        ' This is reached only when neither key exists.
        Return False
    End Function
#End Region
End Module
End Namespace
