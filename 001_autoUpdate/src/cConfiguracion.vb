''' <summary>
''' Application settings kept in SQLite through cConfiguracionBase, which reads and writes these
''' public fields by name. Each field maps to a column of the same name with its default. Id is the
''' only key, so Guardar inserts a row with the next Id while Id is 0, and updates that row
''' otherwise.
''' </summary>
Public Class cConfiguracion
    Inherits cConfiguracionBase(Of cConfiguracion)

#Region "Atributos"
    Public Id As Integer

    Public EnvioErrores As Boolean
    Public BBDDServidor As String
    Public BBDDUsuario As String
    Public BBDDPassword As String
    Public BBDDPuerto As Integer
    Public BBDDNombre As String
#End Region

    Public Overrides Function ObtenerDiccionario() As List(Of Mapeado)
        Dim Diccionario As New List(Of Mapeado)

        Diccionario.Add(New Mapeado("EnvioErrores", "EnvioErrores", True, False))
        Diccionario.Add(New Mapeado("BBDDServidor", "BBDDServidor", "127.0.0.1", False))
        Diccionario.Add(New Mapeado("BBDDUsuario", "BBDDUsuario", "usuario", False))
        Diccionario.Add(New Mapeado("BBDDPassword", "BBDDPassword", "", False))
        Diccionario.Add(New Mapeado("BBDDNombre", "BBDDNombre", "qclinicas", False))
        Diccionario.Add(New Mapeado("BBDDPuerto", "BBDDPuerto", 3336, False))
        Diccionario.Add(New Mapeado("Id", "Id", 0, True))


        Return Diccionario
    End Function
End Class
