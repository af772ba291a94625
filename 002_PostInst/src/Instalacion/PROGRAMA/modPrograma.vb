Imports PostInst.Sytaza.Ficheros

Namespace Instalacion.PROGRAMA
Public Module modPrograma
    Public URI As String = "http://componentes.example/descargas/componentes/qclinicas.zip"

    ''' <summary>
    ''' With an installation folder of C:\Q this becomes C:\Q\componentes\qclinicas.zip.
    ''' </summary>
    Public _RUTA_PROGRAMA_ZIP As String = _RUTA_COMPONENTES + "\" + modSytazaFicheros.extraerNombreFichero(URI.Replace("/", "\"))
    ''' <summary>
    ''' Folder the program archive is unpacked into, next to the zip.
    ''' </summary>
    Public _RUTA_PROGRAMA_UNZIP As String = _RUTA_COMPONENTES + "\" + "u_qclinicas"
    Public _FORZAR_PROGRAMA As Boolean = False

End Module
End Namespace
