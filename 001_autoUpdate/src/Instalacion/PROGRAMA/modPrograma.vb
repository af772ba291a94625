' Holds the download address of the program archive and the local paths under _RUTA_COMPONENTES
' where it is saved and unpacked.
Namespace Instalacion.PROGRAMA
Public Module modPrograma
    Public URI As String = "http://descargas.example/descargas/componentes/qclinicas.zip"
    Public _RUTA_PROGRAMA_ZIP As String = _RUTA_COMPONENTES & "\" & _
        Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    Public _RUTA_PROGRAMA_UNZIP As String = _RUTA_COMPONENTES & "\" & "u_qclinicas"
    Public _FORZAR_PROGRAMA As Boolean = False
End Module
End Namespace
