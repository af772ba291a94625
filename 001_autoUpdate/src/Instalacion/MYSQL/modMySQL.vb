Option Explicit On
Option Strict On
Namespace Instalacion.MYSQL
Public Module modMySQL

    Public URI As String = "http://descargas.example/descargas/componentes/mysql.zip"

    Public _RUTA_MYSQL_ZIP As String = modInstalacionGeneral._RUTA_COMPONENTES & "\" & Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    Public _RUTA_MYSQL_UNZIP As String = modInstalacionGeneral._RUTA_COMPONENTES & "\u_mysql"
    ''' <summary>
    ''' This path ends in a backslash, so the file names below are appended directly. With
    ''' _RUTA_INSTALACION "D:\App" the ini file is "D:\App\MYSQL\my.ini". It is fixed when the
    ''' module initializes, so _RUTA_INSTALACION must be set first.
    ''' </summary>
    Public _DIRECTORIO_MYSQL As String = modInstalacionGeneral._RUTA_INSTALACION & "\MYSQL\"
    Public _FICHERO_MY_INI As String = _DIRECTORIO_MYSQL & "my.ini"
    Public _FICHERO_SRV_INS As String = _DIRECTORIO_MYSQL & "srv_ins.bat"
    Public _FICHERO_SRV_DES As String = _DIRECTORIO_MYSQL & "srv_des.bat"
    Public _FICHERO_SRV_INI As String = _DIRECTORIO_MYSQL & "srv_ini.bat"
    Public _FORZAR_MYSQL As Boolean = False

    Public Function EstaInstalado() As Boolean

        If _FORZAR_MYSQL = True Then Return False
        Try
            ' The install is detected through the Windows service named in the configuration, and
            ' the name comparison ignores case by upper-casing both sides. Any exception, such as
            ' one for a service that cannot be found, is caught and reported as not installed.
            Using sc As New ServiceProcess.ServiceController(Sistema.Configuracion.modSistema._NOMBRE_SERVICIO)
                If sc IsNot Nothing Then
                    If sc.ServiceName.ToUpper.Contains(Sistema.Configuracion.modSistema._NOMBRE_SERVICIO.ToUpper) Then
                        Return True
                    End If
                    Return False
                End If
            End Using
            
        Catch ex As Exception
            return false
        End Try
        
        Return False
    End Function

End Module
End Namespace
