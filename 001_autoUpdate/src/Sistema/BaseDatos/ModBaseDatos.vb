' Holds the SQLite file path that cConfiguracionBase opens; it starts empty.
Namespace Sistema.BaseDatos
Module modBaseDatos
    Public _RUTA_SQLITE As String = ""
End Module
End Namespace
