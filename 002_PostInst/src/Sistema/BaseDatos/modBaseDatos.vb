Namespace Sistema.BaseDatos
Module modBaseDatos
    ''' <summary>
    ''' Path of the SQLite configuration file, empty until it is assigned.
    ''' </summary>
    Public _RUTA_SQLITE As String = ""
End Module
End Namespace
