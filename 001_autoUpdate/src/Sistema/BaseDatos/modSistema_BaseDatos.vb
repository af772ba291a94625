Namespace Sistema.BaseDatos
Module modSistema_BaseDatos

    ''' <summary>
    ''' Fields initialise in declaration order, so these passwords must stay above the
    ''' configurations that copy them, or those would get Nothing.
    ''' </summary>
    Public _BASE_DATOS_ROOT_USER As String = "root"
    Public _BASE_DATOS_ROOT_PASS As String = "<ROOT_PASSWORD>"
    '
    Public _BASE_DATOS_USER_USER As String = "usuario"
    Public _BASE_DATOS_USER_PASS As String = "<USER_PASSWORD>"
    '
    Public _NOMBRE_SERVICIO As String = "mysqlqc"
    '
    Public _BASE_DATOS As Sytaza.ADO.strConfiguracionBBDD = New Sytaza.ADO.strConfiguracionBBDD With {.BBDD = "QFISIO", .Servidor = "127.0.0.1", .Puerto = "3336", .Usuario = "usuario", .Clave = _BASE_DATOS_USER_PASS, .TimeOut = "30"}
    Public _BASE_DATOS_ROOT As Sytaza.ADO.strConfiguracionBBDD = New Sytaza.ADO.strConfiguracionBBDD With {.BBDD = "QFISIO", .Servidor = "127.0.0.1", .Puerto = "3336", .Usuario = "root", .Clave = _BASE_DATOS_ROOT_PASS, .TimeOut = "30"}

End Module
End Namespace
