Option Explicit On
Namespace Instalacion
Module modInstalacionGeneral

    #Region "API EXTERN"
    
    Public Const EWX_LogOff As Long = 0
    Public Const EWX_SHUTDOWN As Integer = 1
    Public Const EWX_REBOOT As Integer = 2
    Public Const EWX_FORCE As Integer = 4
    ''' <summary>
    ''' Win32 call to log off, shut down or reboot. The EWX_ flags are combined with Or, for example
    ''' EWX_REBOOT Or EWX_FORCE gives 6.
    ''' </summary>
    Public Declare Function ExitWindows Lib "User32" Alias "ExitWindowsEx" (ByVal dwOptions As Integer, ByVal dwReserved As Integer) As Integer
    
    #End Region

    Public _RUTA_EJECUTABLE As String = ""
    Public _RUTA_INSTALACION As String = ""
    Public _RUTA_POST_INSTALADOR As String = ""
    Public _RUTA_COMPONENTES As String = ""
    Public _CARPETA_MENU_INICIO As String = "Qclinicas"
    Public _NECESITA_REINICIAR As Boolean = False

    ''' <summary>
    ''' Must run before any module whose fields are built from these paths is first used, since
    ''' those fields copy the values once. The install root is the parent of the start folder. For a
    ''' start path "D:\App\Post" the last separator is at index 6, so _RUTA_INSTALACION is "D:\App"
    ''' and components go to "D:\App\componentes".
    ''' </summary>
    Public Sub CrearVariablesGlobales()

        _RUTA_POST_INSTALADOR = Application.StartupPath
        Dim Pos As Integer = _RUTA_POST_INSTALADOR.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ' With no separator, or only one at index 0, the start path itself becomes the install
        ' root.
        If Pos > 0 Then
            _RUTA_INSTALACION = _RUTA_POST_INSTALADOR.Substring(0, Pos)
        Else
            _RUTA_INSTALACION = _RUTA_POST_INSTALADOR
        End If

        _RUTA_EJECUTABLE = _RUTA_INSTALACION + "\Qclinicas.exe"
        _RUTA_COMPONENTES = _RUTA_INSTALACION + "\componentes"
        Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE = _RUTA_INSTALACION + "\Settings\config.sqlite"

        CrearDirectorioDestino()

    End Sub

    ''' <summary>
    ''' A failure to create the folder is logged and swallowed, so callers can go on with a folder
    ''' that does not exist.
    ''' </summary>
    Private Sub CrearDirectorioDestino()
        If IO.Directory.Exists(_RUTA_COMPONENTES) = False Then
            Try
                IO.Directory.CreateDirectory(_RUTA_COMPONENTES)
            Catch ex As Exception
                DEBUG.modDebug.escribirLog("Error al crear el directorio : " & _RUTA_COMPONENTES, ex)

            End Try
        End If
    End Sub
    
    ''' <summary>
    ''' Copies the five connection settings into the shared configuration instance and saves it. Any
    ''' exception during load, assignment or save gives False; otherwise the result is True.
    ''' </summary>
    Public Function GuardarConfiguracion(ByVal eConfiguracion as autoUpdate.Sytaza.ADO.strConfiguracionBBDD) as Boolean

        ' Cargar(1) fills the shared instance first, so Guardar writes the new database fields
        ' together with whatever that load brought in.
        Try
            ' EN PRUEBAS
            cConfiguracionBase(Of cConfiguracion).Instancia.Cargar(1)
            With cConfiguracionBase(Of cConfiguracion).Instancia
                .BBDDServidor = eConfiguracion.Servidor
                .BBDDPuerto = eConfiguracion.Puerto
                .BBDDNombre = eConfiguracion.BBDD
                .BBDDUsuario = eConfiguracion.Usuario
                .BBDDPassword = eConfiguracion.Clave
            End With
            
            cConfiguracionBase(Of cConfiguracion).Instancia.Guardar()
            
        Catch ex As Exception
            return false
        End Try

        Return True

    End Function

End Module
End Namespace
