Imports PostInst.Sytaza.Ficheros
Imports PostInst.Sistema.Configuracion

Namespace Instalacion.BBDD
Public Module modBBD
    Public URI As String = "http://componentes.example/descargas/componentes/bbdd.zip"

    ''' <summary>
    ''' The path is built from _RUTA_COMPONENTES, so CrearVariablesGlobales must run before this
    ''' module is first touched. For example, an installation folder of C:\Q gives
    ''' C:\Q\componentes\bbdd.zip.
    ''' </summary>
    Public _RUTA_BBDD_ZIP As String = _RUTA_COMPONENTES + "\" + modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    ''' <summary>
    ''' _DIRECTORIO_MYSQL already ends in a backslash, so with C:\Q this path reads C:\Q\MYSQL\\bin.
    ''' </summary>
    Public _RUTA_MYSQL_BIN As String = MYSQL.modMySQL._DIRECTORIO_MYSQL + "\bin"
    Public _RUTA_SCRIPT_SQL As String = _RUTA_MYSQL_BIN + "\bbdd.sql"

    ''' <summary>
    ''' bbdd.sql is a relative name, so it matches _RUTA_SCRIPT_SQL only when the command runs with
    ''' _RUTA_MYSQL_BIN as its working directory.
    ''' </summary>
    Public _SCRIPT_GENERACION As String = "mysql.exe --default-character-set=utf8 " & _
                                                        "-u root -p" & _BASE_DATOS_ROOT_PASS & " " & _
                                                        "-P " & _BASE_DATOS_PUERTO & " " & _
                                                        "< bbdd.sql"
    Public _USE_DATABASE As String = "USE " + _BASE_DATOS_NOMBRE + ";"
    Public _CREATE_DATABASE As String = "CREATE DATABASE " + _BASE_DATOS_NOMBRE + ";"
    ''' <summary>
    ''' IF EXISTS lets the drop succeed on a server where the database is not there yet.
    ''' </summary>
    Public _DROP_DATABASE As String = "DROP DATABASE IF EXISTS " + _BASE_DATOS_NOMBRE + ";"
    Public _GRANT_DATABASE_1 As String = "GRANT ALL PRIVILEGES ON " + _BASE_DATOS_NOMBRE + " TO 'usuario'@'%';"
    Public _GRANT_DATABASE_2 As String = "GRANT ALL PRIVILEGES ON " + _BASE_DATOS_NOMBRE + ".* TO 'usuario'@'%';"

    Public _FORZAR_BBDD As Boolean = False
End Module
End Namespace
