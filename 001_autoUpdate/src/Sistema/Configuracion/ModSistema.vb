' Shared settings for the application name, exception reporting flags and the MySQL database name,
' port, accounts and service name.
Namespace Sistema.Configuracion
Module modSistema
#Region "Paramétricas"
    ''' <summary>
    ''' modLinks builds the names of the shortcuts it creates and deletes from this value.
    ''' </summary>
    Public _NOMBRE_APLICACION As String = "Qclinicas"

    Public _EXCEPCIONES_SUBIR_SYTAZA As Boolean = True
    Public _EXCEPCIONES_CREAR_LOG As Boolean = False
#End Region

    Public _BASE_DATOS_NOMBRE As String = "QFISIO"
    Public _BASE_DATOS_PUERTO As String = "3336"
    Public _BASE_DATOS_ROOT_USER As String = "root"
    Public _BASE_DATOS_ROOT_PASS As String = "<ROOT_PASSWORD>"
    Public _BASE_DATOS_USER_USER As String = "usuario"
    Public _BASE_DATOS_USER_PASS As String = "<USER_PASSWORD>"
    Public _NOMBRE_SERVICIO As String = "mysqlqc"
End Module
End Namespace
