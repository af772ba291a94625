Imports System.IO

Namespace Sytaza.Ficheros
Public Module modSytazaFicheros

    ''' <summary>
    ''' Nombre del fichero de una ruta separada por "\" o por "/": "C:\app\a.msi" da "a.msi".
    ''' </summary>
    Public Function extraerNombreFichero(ByVal laRuta As String) As String
        Return laRuta.Substring(laRuta.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    ''' <summary>
    ''' Carpeta de una ruta, sin la última barra: "C:\app\a.exe" da "C:\app".
    ''' </summary>
    Public Function extraerRutaFichero(ByVal laRuta As String) As String
        Dim pos As Integer = laRuta.LastIndexOfAny({"\"c, "/"c})
        If pos < 0 Then Return ""
        Return laRuta.Substring(0, pos)
    End Function

    ''' <summary>
    ''' Crea un fichero temporal vacío y devuelve su ruta.
    ''' </summary>
    Public Function obtenerFicheroTemporal() As String
        Return Path.GetTempFileName()
    End Function

    ''' <summary>
    ''' Devuelve la ruta de un fichero temporal que aún no existe.
    ''' </summary>
    Public Function ObtenerRutaFicheroTemporal() As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    End Function

    ''' <summary>
    ''' Copia los ficheros de origen en destino, con sus subcarpetas.
    ''' </summary>
    Public Sub copiarArchivos(ByVal origen As DirectoryInfo, ByVal destino As DirectoryInfo, ByVal sobrescribir As Boolean)
        If Not destino.Exists Then destino.Create()
        For Each fichero As FileInfo In origen.GetFiles()
            fichero.CopyTo(Path.Combine(destino.FullName, fichero.Name), sobrescribir)
        Next
        For Each carpeta As DirectoryInfo In origen.GetDirectories()
            copiarArchivos(carpeta, New DirectoryInfo(Path.Combine(destino.FullName, carpeta.Name)), sobrescribir)
        Next
    End Sub

End Module
End Namespace
