Imports autoUpdate.Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales
Imports System.IO


Namespace Sytaza.Windows.MenuInicio
Friend Module utilidadesMenuInicio
	''' <summary>
	''' Resolved once, on first use of the module; these are the all-users folders, not the current
	''' user's.
	''' </summary>
	Public rutaMenuInicio As String = ObtenerRutaCarpetaEspecial(mceIDLPaths.CSIDL_COMMON_PROGRAMS)
	Public rutaCarpetaStartUP As String = ObtenerRutaCarpetaEspecial(mceIDLPaths.CSIDL_COMMON_STARTUP)
	Public rutaCarpetaDesktop As String = ObtenerRutaCarpetaEspecial(mceIDLPaths.CSIDL_COMMON_DESKTOPDIRECTORY)

	''' <summary>
	''' Crea un acceso directo en la ruta especificada
	''' </summary>
	''' <param name="rutaAccesoDirecto"></param>
	''' <param name="nombreAccesoDirecto"></param>
	''' <param name="rutaEjecutable"></param>
	''' <remarks></remarks>
	Public Sub crearAccesoDirecto(ByVal rutaAccesoDirecto As String, ByVal nombreAccesoDirecto As String, ByVal rutaEjecutable As String)        
        'Creamos nuestro acceso directo
        Const WshShortcutExtension As String = ".lnk"

        ' Callers pass the name without extension, e.g. "App" in "C:\X" gives "C:\X\App.lnk".
        Dim shortcutName As String = rutaAccesoDirecto & "\" & nombreAccesoDirecto & WshShortcutExtension

        'Only create the shortcut if it doesn't Exist
        If Not File.Exists(shortcutName) Then
            ' get access to COM objects
            ' WSH is accessed via late binding; declaring it as Object
            ' avoids the need for explicit reference to the COM library.
            Dim wsh As Object = CreateObject("WScript.Shell")
            ' Late-bound calls need Option Strict Off. Nothing is written until Save.
            Dim shortcut As Object = wsh.CreateShortcut(shortcutName)

            shortcut.Targetpath = rutaEjecutable
            ' An existing shortcut is never overwritten, even if it targets another program.
            shortcut.Save()
        End If

    End Sub

End Module
End Namespace
