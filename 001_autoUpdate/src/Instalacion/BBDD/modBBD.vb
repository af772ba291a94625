Option Explicit On
Option Strict On
Namespace Instalacion.BBDD
Public Module modBBD

  Public URI As String = "http://descargas.example/descargas/componentes/bbdd.zip"
  ''' <summary>
  ''' Like every field here, this is computed once when the module's fields are initialized, from
  ''' values other modules hold at that moment. CrearVariablesGlobales must have filled
  ''' _RUTA_COMPONENTES and _RUTA_INSTALACION before this module is first used, and later changes
  ''' are not picked up.
  ''' </summary>
  Public _RUTA_BBDD_ZIP As String = modInstalacionGeneral._RUTA_COMPONENTES & "\" & Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
  Public _RUTA_MYSQL_BIN As String = Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL & "\bin"
  ''' <summary>
  ''' The script sits next to the client executable because _SCRIPT_GENERACION names it by a
  ''' relative path.
  ''' </summary>
  Public _RUTA_SCRIPT_SQL As String = _RUTA_MYSQL_BIN & "\bbdd.sql"
  ''' <summary>
  ''' The password follows -p with no space, as the mysql client expects. The "&lt;" redirection is
  ''' shell syntax, so the string has to run through a command interpreter whose working folder is
  ''' _RUTA_MYSQL_BIN.
  ''' </summary>
  Public _SCRIPT_GENERACION As String = "mysql.exe --default-character-set=utf8 -u root -p" & Sistema.Configuracion.modSistema._BASE_DATOS_ROOT_PASS & " -P " & Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO & " < bbdd.sql"
  Public _USE_DATABASE As String = "USE " & Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE & ";"
  Public _CREATE_DATABASE As String = "CREATE DATABASE " & Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE & ";"
  ''' <summary>
  ''' IF EXISTS keeps the drop from failing when the database was never created.
  ''' </summary>
  Public _DROP_DATABASE As String = "DROP DATABASE IF EXISTS " & Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE & ";"
  Public _GRANT_DATABASE_1 As String = "GRANT ALL PRIVILEGES ON " & Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE & " TO 'usuario'@'%';"
  ''' <summary>
  ''' Unlike _GRANT_DATABASE_1, the ".*" suffix covers every object inside the database.
  ''' </summary>
  Public _GRANT_DATABASE_2 As String = "GRANT ALL PRIVILEGES ON " & Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE & ".* TO 'usuario'@'%';"
  Public _FORZAR_BBDD As Boolean = False

End Module
End Namespace
