Namespace Sytaza.Ficheros.CarpetasEspeciales
Public Module SytazaFicherosCarpetasEspeciales

    ''' <summary>
    ''' Números CSIDL de Windows, los mismos que los de Environment.SpecialFolder.
    ''' </summary>
    Public Enum mceIDLPaths
        CSIDL_COMMON_PROGRAMS = &H17
        CSIDL_COMMON_STARTUP = &H18
        CSIDL_COMMON_DESKTOPDIRECTORY = &H19
        CSIDL_SYSTEM = &H25
    End Enum

    Public Function ObtenerRutaCarpetaEspecial(ByVal laCarpeta As mceIDLPaths) As String
        Return Environment.GetFolderPath(CType(laCarpeta, Environment.SpecialFolder))
    End Function

End Module
End Namespace
