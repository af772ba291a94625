Imports PostInst.Sytaza.Windows.SO
Imports PostInst.Sytaza.Ficheros.CarpetasEspeciales
Imports PostInst.Sytaza.ADO

Namespace Sistema.Configuracion
Module modSistema

#Region "Configuración del Proyecto"
    'En esta región se definen las propiedades básicas del proyecto.

    Public _NOMBRE_APLICACION As String = "Qclinicas"

    'Aquí declaramos si se van a enviar o no a Sytaza las excepciones del proyecto.
    Public _EXCEPCIONES_SUBIR_SYTAZA As Boolean = True
    Public _EXCEPCIONES_CREAR_LOG As Boolean = False

    Public _BASE_DATOS_NOMBRE As String = "QFISIO"
    Public _BASE_DATOS_PUERTO As String = "3336"
    Public _BASE_DATOS_ROOT_USER As String = "root"
    Public _BASE_DATOS_ROOT_PASS As String = "ROOT_PASSWORD_PLACEHOLDER"

    Public _BASE_DATOS_USER_USER As String = "usuario"
    Public _BASE_DATOS_USER_PASS As String = "USER_PASSWORD_PLACEHOLDER"

    Public _NOMBRE_SERVICIO As String = "mysqlqc"
#End Region

End Module
End Namespace
