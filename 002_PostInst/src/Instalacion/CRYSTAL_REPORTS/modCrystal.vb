Imports Microsoft.Win32
Imports PostInst.Sytaza.Ficheros

Namespace Instalacion.CRYSTAL_REPORTS
Public Module modCrystal
    Public URI_32 As String = "http://componentes.example/descargas/componentes/CRRuntime_32bit_13_0.msi"
    Public URI_64 As String = "http://componentes.example/descargas/componentes/CRRuntime_64bit_13_0.msi"

    ''' <summary>
    ''' Both installer names are taken from their URIs after the slashes are turned into
    ''' backslashes.
    ''' </summary>
    Public _INSTALL_32 As String = modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_64 As String = modSytazaFicheros.extraerNombreFichero(URI_64.Replace("/", "\"))
    ''' <summary>
    ''' The doubled quotes put a literal pair of quotes around Default in the argument string.
    ''' </summary>
    Public _INSTALL_ARG As String = "-q installtype=""Default"""

    ''' <summary>
    ''' When this flag is True, EstaInstalado returns False before any registry lookup.
    ''' </summary>
    Public _FORZAR_CRYSTAL As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' The vendor key is tried in two spellings, with and without a space in BusinessObjects. The
    ''' mere presence of either Crystal Reports key counts as installed.
    ''' </summary>
    Public Function EstaInstalado() As Boolean

        'Si esta a True el programa se da por desinstalado
        If _FORZAR_CRYSTAL = True Then Return False

        Dim regkey As RegistryKey = Nothing

        Try
            ' Exceptions from this first spelling are swallowed, so the second spelling is still
            ' tried.
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SAP Business Objects\Crystal Reports for .NET Framework 4.0\Crystal Reports")

            If regkey Is Nothing = False Then
                regkey.Close()
                Return True
            End If
        Catch ex As ArgumentException
        Catch ex2 As System.NullReferenceException
        End Try

        Try
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SAP BusinessObjects\Crystal Reports for .NET Framework 4.0\Crystal Reports")

            If regkey Is Nothing = False Then
                regkey.Close()
                Return True
            End If
        Catch ex As ArgumentException
            Return False
        Catch ex2 As System.NullReferenceException
            Return False
        End Try

        ' This is reached only when neither spelling exists.
        Return False
    End Function
#End Region
End Module
End Namespace
