' Keeps a database connection configuration and provides shared helpers for SQL text: appending
' conditions to a query in place, writing a query to a temporary file opened in an external
' editor, and removing quote characters.
Namespace Sytaza.ADO
    Public Class ComandoSQL

        Private iDatosConexion As New strConfiguracionBBDD
        Public Property DatosConexion() As strConfiguracionBBDD
            Get
                Return iDatosConexion
            End Get
            Set(ByVal value As strConfiguracionBBDD)
                iDatosConexion = value
            End Set
        End Property

        Public Sub New(ByVal eDatosConexion As strConfiguracionBBDD)
            iDatosConexion = eDatosConexion
        End Sub

        Public Shared Sub anhadirCondicion(ByRef laConsulta As String, Optional ByVal laCondicion As String = "", Optional ByVal elNexo As String = "AND")
            ' The query must contain an uppercase FROM; otherwise posicion is -1 and Substring
            ' throws.
            Dim posicion As Long = laConsulta.LastIndexOf("FROM")
            Dim final As String = laConsulta.Substring(posicion)
            ' Only text after the last FROM is checked, so "SELECT * FROM t" plus "a=1" gives "...
            ' WHERE a=1 ", and then "b=2" adds " AND b=2 ".
            If InStr(final, "WHERE") > 0 Then
                laConsulta = laConsulta & " " & elNexo & " "
            Else
                laConsulta = laConsulta & " WHERE "
            End If
            If laCondicion <> "" Then
                laConsulta = laConsulta & laCondicion & " "
            End If
        End Sub

        Public Shared Sub escribirConsulta(ByVal laConsulta As String)
            Dim archivoTemporal As String = My.Computer.FileSystem.GetTempFileName()
            Dim escritura As New IO.StreamWriter(archivoTemporal, False)
            escritura.Write(laConsulta)
            escritura.Close()
            ' Shell returns immediately without waiting for the editor to close.
            Shell("C:\Program Files (x86)\Notepad++\notepad++.exe """ & archivoTemporal & """", AppWinStyle.NormalFocus, False)
        End Sub

        Public Shared Function QuitarComillas(ByVal cadena As String) As String
            Return cadena.Replace("""", "").Replace("'", "")
        End Function
    End Class
End Namespace
