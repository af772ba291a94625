Imports PostInst.Sytaza.Ficheros
Imports PostInst.Sistema.Configuracion

Namespace Instalacion.MYSQL
Public Module modMySQL
    Public URI As String = "http://componentes.example/descargas/componentes/mysql.zip"

    ''' <summary>
    ''' The path depends on _RUTA_COMPONENTES, so it must be set before this module is first used.
    ''' An installation folder of C:\Q gives C:\Q\componentes\mysql.zip.
    ''' </summary>
    Public _RUTA_MYSQL_ZIP As String = _RUTA_COMPONENTES + "\" + modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    Public _RUTA_MYSQL_UNZIP As String = _RUTA_COMPONENTES + "\" + "u_mysql"

    ''' <summary>
    ''' The trailing backslash lets the file names below be appended directly, as in
    ''' C:\Q\MYSQL\my.ini.
    ''' </summary>
    Public _DIRECTORIO_MYSQL As String = _RUTA_INSTALACION + "\MYSQL\"
    Public _FICHERO_MY_INI As String = _DIRECTORIO_MYSQL + "my.ini"
    Public _FICHERO_SRV_INS As String = _DIRECTORIO_MYSQL + "srv_ins.bat"
    Public _FICHERO_SRV_DES As String = _DIRECTORIO_MYSQL + "srv_des.bat"
    Public _FICHERO_SRV_INI As String = _DIRECTORIO_MYSQL + "srv_ini.bat"

    Public _FORZAR_MYSQL As Boolean = False

#Region "Funciones"
    ''' <summary>
    ''' MySQL counts as installed when a Windows service named _NOMBRE_SERVICIO exists. Reading
    ''' ServiceName looks the service up and throws if it is absent, and the Catch turns that into
    ''' False.
    ''' </summary>
    Public Function EstaInstalado() As Boolean
        'Si esta a True el programa se da por desinstalado
        If _FORZAR_MYSQL Then Return False

        Try
            Dim miServicio As New ServiceProcess.ServiceController(_NOMBRE_SERVICIO)
            If miServicio Is Nothing = False Then
                ' The names are compared in upper case, so letter case does not matter.
                If miServicio.ServiceName.ToUpper.Contains(_NOMBRE_SERVICIO.ToUpper) Then

                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
End Module
End Namespace
