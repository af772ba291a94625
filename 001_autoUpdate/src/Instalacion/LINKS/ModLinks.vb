Imports System.IO
Imports autoUpdate.Sistema.Configuracion

Namespace Instalacion.LINKS
Public Module modLinks
    ''' <summary>
    ''' Creates the Start menu folder, the program and uninstall shortcuts in it, and a desktop
    ''' shortcut. Each step catches its own errors, so one failure does not stop the rest.
    ''' </summary>
    Public Sub crearLinks()
        Dim enlaceInicio As String = Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaMenuInicio & "\" & _CARPETA_MENU_INICIO

        ' If the folder cannot be created, the Start menu shortcut calls below still run, and
        ' their failures are ignored too.
        If Not Directory.Exists(enlaceInicio) Then
            Try
                Directory.CreateDirectory(enlaceInicio)
            Catch ex As Exception
                'No es el fin del Mundo
            End Try
        End If

        Try
            Sytaza.Windows.MenuInicio.utilidadesMenuInicio.crearAccesoDirecto(enlaceInicio, _NOMBRE_APLICACION, _RUTA_INSTALACION & "\Qclinicas.exe")
        Catch ex As Exception
            'No es el fin del mundo
        End Try


        Try
            Sytaza.Windows.MenuInicio.utilidadesMenuInicio.crearAccesoDirecto(Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaCarpetaDesktop, _NOMBRE_APLICACION, _RUTA_INSTALACION & "\Qclinicas.exe")
        Catch ex As Exception
            'No es el fin del mundo
        End Try

        Try
            ' The uninstall shortcut is named "Desinstalar " plus the application name.
            ' eliminarLinks deletes the .lnk by this exact name, so keep the two in step.
            Sytaza.Windows.MenuInicio.utilidadesMenuInicio.crearAccesoDirecto(enlaceInicio, "Desinstalar " & _NOMBRE_APLICACION, _RUTA_INSTALACION & "\unins000.exe")
        Catch ex As Exception
            'No es el fin del mundo
        End Try

    End Sub

    ''' <summary>
    ''' Deletes each shortcut by its expected .lnk name and then the Start menu folder. Missing
    ''' files are skipped and every failure is ignored.
    ''' </summary>
    Public Sub eliminarLinks()
        Dim enlaceInicio As String = Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaMenuInicio & "\" & _CARPETA_MENU_INICIO
        Dim strFichero As String = enlaceInicio & "\" & _NOMBRE_APLICACION & ".lnk"

        If File.Exists(strFichero) Then
            Try
                File.Delete(strFichero)
            Catch ex As Exception
                'No es el fin del mundo
            End Try
        End If

        strFichero = enlaceInicio & "\Desinstalar " & _NOMBRE_APLICACION & ".lnk"
        If File.Exists(strFichero) Then
            Try
                File.Delete(strFichero)
            Catch ex As Exception
                'No es el fin del mundo
            End Try
        End If

        strFichero = Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaCarpetaDesktop & "\" & _NOMBRE_APLICACION & ".lnk"
        If File.Exists(strFichero) Then
            Try
                File.Delete(strFichero)
            Catch ex As Exception
                'No es el fin del mundo
            End Try
        End If

        ' The recursive delete also removes anything else placed in this folder.
        If Directory.Exists(enlaceInicio) Then
            Try
                Directory.Delete(enlaceInicio, True)
            Catch ex As Exception
                'No es el fin del mundo
            End Try
        End If
    End Sub
End Module
End Namespace
