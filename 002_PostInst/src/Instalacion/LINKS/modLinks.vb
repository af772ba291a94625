Imports PostInst.Sytaza.Windows.MenuInicio
Imports System.IO
Imports PostInst.Sistema.Configuracion
Namespace Instalacion.LINKS
Public Module modLinks

#Region "Funciones"
    ''' <summary>
    ''' Three shortcuts are made: the program in the Start menu folder, the program on the desktop,
    ''' and the uninstaller in the Start menu folder. Each one sits in its own Try, so one failure
    ''' does not stop the others, and every failure is silent. The targets depend on
    ''' _RUTA_INSTALACION, which CrearVariablesGlobales must have set.
    ''' </summary>
    Public Sub crearLinks()

        ' The folder name comes from _CARPETA_MENU_INICIO, which is Qclinicas unless it is
        ' changed.
        Dim carpetaBase As String = utilidadesMenuInicio.rutaMenuInicio + "\" + _CARPETA_MENU_INICIO
        If Directory.Exists(carpetaBase) = False Then
            ' A failure to create the folder is ignored, and the shortcut attempts below still
            ' run.
            Try
                Directory.CreateDirectory(carpetaBase)
            Catch ex As Exception
            End Try
        End If

        Try
            utilidadesMenuInicio.crearAccesoDirecto(carpetaBase, _NOMBRE_APLICACION, _RUTA_INSTALACION + "\Qclinicas.exe")
        Catch ex As Exception
        End Try

        Try
            utilidadesMenuInicio.crearAccesoDirecto(utilidadesMenuInicio.rutaCarpetaDesktop, _NOMBRE_APLICACION, _RUTA_INSTALACION + "\Qclinicas.exe")
        Catch ex As Exception
        End Try

        Try
            utilidadesMenuInicio.crearAccesoDirecto(carpetaBase, "Desinstalar " + _NOMBRE_APLICACION, _RUTA_INSTALACION + "\unins000.exe")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the .lnk files named after the three shortcuts crearLinks makes, then removes the
    ''' Start menu folder. Each step is guarded on its own, and errors are ignored.
    ''' </summary>
    Public Sub eliminarLinks()
        Dim carpetaBase As String = utilidadesMenuInicio.rutaMenuInicio + "\" + _CARPETA_MENU_INICIO
        Dim rutaIcono As String

        rutaIcono = carpetaBase + "\" + _NOMBRE_APLICACION + ".lnk"
        If File.Exists(rutaIcono) = True Then
            Try
                File.Delete(rutaIcono)
            Catch ex As Exception
            End Try
        End If

        rutaIcono = carpetaBase + "\" + "Desinstalar " + _NOMBRE_APLICACION + ".lnk"
        If File.Exists(rutaIcono) = True Then
            Try
                File.Delete(rutaIcono)
            Catch ex As Exception
            End Try
        End If

        rutaIcono = utilidadesMenuInicio.rutaCarpetaDesktop + "\" + _NOMBRE_APLICACION + ".lnk"
        If File.Exists(rutaIcono) = True Then
            Try
                File.Delete(rutaIcono)
            Catch ex As Exception
            End Try
        End If

        ' The recursive delete runs last, so it also removes anything still left in the folder.
        If Directory.Exists(carpetaBase) = True Then
            Try
                Directory.Delete(carpetaBase, True)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region
End Module
End Namespace
