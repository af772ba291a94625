Imports Microsoft.Win32
Imports PostInst.Sytaza.Ficheros
Imports PostInst.Sytaza.ProcesadoaresYSO

Namespace Instalacion.VC
Public Module modVD
    Public URI_32_2005 As String = "http://componentes.example/descargas/componentes/vcredist_x86.exe"
    Public URI_64_2005 As String = "http://componentes.example/descargas/componentes/vcredist_x64.exe"
    Public URI_32_2010 As String = "http://componentes.example/descargas/componentes/vcredist_x86_2011.exe"
    Public URI_64_2010 As String = "http://componentes.example/descargas/componentes/vcredist_x64_2011.exe"

    ''' <summary>
    ''' Each installer name is taken from its URI after the slashes are turned into backslashes.
    ''' </summary>
    Public _INSTALL_32_2005 As String = modSytazaFicheros.extraerNombreFichero(URI_32_2005.Replace("/", "\"))
    Public _INSTALL_64_2005 As String = modSytazaFicheros.extraerNombreFichero(URI_64_2005.Replace("/", "\"))
    Public _INSTALL_ARG_2005 As String = "/q"

    Public _INSTALL_32_2010 As String = modSytazaFicheros.extraerNombreFichero(URI_32_2010.Replace("/", "\"))
    Public _INSTALL_64_2010 As String = modSytazaFicheros.extraerNombreFichero(URI_64_2010.Replace("/", "\"))
    ''' <summary>
    ''' The 2010 packages get the same quiet switch as 2005, plus /norestart.
    ''' </summary>
    Public _INSTALL_ARG_2010 As String = "/q /norestart"

    Public _FORZAR_VC As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' Returns True only when the 2005 Install value under the 1033 servicing key is "1" and the
    ''' 2010 one is also "1".
    ''' </summary>
    Public Function EstaInstalado() As Boolean
        'Si esta a True el programa se da por desinstalado
        If _FORZAR_VC = True Then Return False

        ' On 64-bit Windows the check reports the runtimes as absent without reading the registry.
        If SO.esWin64() = True Then Return False

        Dim regkey As RegistryKey = Nothing

        ' The component is both runtimes: without 2005 it is missing, whatever 2010 says.
        Try
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\DevDiv\VC\Servicing\8.0\RED\1033")

            ' A missing key leaves regkey as Nothing, and a missing Install value makes GetValue
            ' return Nothing. Either way a NullReferenceException is thrown, which the Catch turns
            ' into False.
            If regkey.GetValue("Install").ToString <> "1" Then
                Return False
            End If
        Catch ex1 As ArgumentException
            Return False
        Catch ex As System.NullReferenceException
            Return False
        Finally
            ' Finally closes the key on every path, including the Return statements.
            If regkey IsNot Nothing Then regkey.Close()
        End Try

        Try
            ' regkey is reused here; the key from the first lookup was already closed by the
            ' Finally above.
            regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\DevDiv\VC\Servicing\10.0\RED\1033")

            ' Any Install value other than "1" falls through to the final False.
            If regkey.GetValue("Install").ToString = "1" Then
                Return True
            End If
        Catch ex2 As ArgumentException
            Return False
        Catch ex As System.NullReferenceException
            Return False
        Finally
            If regkey IsNot Nothing Then regkey.Close()
        End Try

        Return False
    End Function
#End Region

End Module
End Namespace
