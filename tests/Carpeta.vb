Friend Module Carpeta
    Function Nueva() As String
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "pruebas", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function
End Module
