' Turns an object into a binary stream and back with BinaryFormatter, either from a stream or from
' a file on disk.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Namespace Utilidades.Serializacion
Module modSerializacion
    Public Function SerializarClase(ByVal Clase As Object) As Stream
        Dim ms As MemoryStream = New MemoryStream
        Dim bf As BinaryFormatter = New BinaryFormatter()

        bf.Serialize(ms, Clase)

        ' The stream is returned positioned after the written data, so a reader must rewind it
        ' before deserializing.
        Return ms
    End Function

    Public Function DesSerializarClase(ByVal Datos As Stream) As Object
        ' A null or empty stream yields Nothing instead of an exception.
        If Datos Is Nothing OrElse Datos.Length = 0 Then Return Nothing
        Dim bf As BinaryFormatter = New BinaryFormatter()

        Return bf.Deserialize(Datos)
    End Function

    Public Function DesSerializarClase(ByVal RutaArchivo As String) As Object
        If String.IsNullOrEmpty(RutaArchivo) Then Return Nothing
        ' An empty path or a missing file yields Nothing without opening anything.
        If Not My.Computer.FileSystem.FileExists(RutaArchivo) Then Return Nothing

        Dim fs As FileStream = New FileStream(RutaArchivo, FileMode.Open, FileAccess.Read)

        ' Any deserialization error also yields Nothing, and the Finally block closes the file in
        ' every case.
        Try
            Return DesSerializarClase(fs)
        Catch ex As Exception
            Return Nothing
        Finally
            fs.Close()
        End Try

    End Function
End Module
End Namespace
