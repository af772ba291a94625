Option Explicit On
Option Strict On
Namespace Instalacion.CRYSTAL_REPORTS
Public Module modCrystal

    ''' <summary>
    ''' Two installers, one per processor width. The _INSTALL_ names below are derived from these
    ''' URIs during field initialization.
    ''' </summary>
    Public URI_32 As String = "http://descargas.example/descargas/componentes/CRRuntime_32bit_13_0.msi"
    Public URI_64 As String = "http://descargas.example/descargas/componentes/CRRuntime_64bit_13_0.msi"
    
    Public _INSTALL_32 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_32.Replace("/", "\"))
    Public _INSTALL_64 As String = Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(URI_64.Replace("/", "\"))
    
    ''' <summary>
    ''' The doubled quotes produce the argument installtype="Default" with its quotes kept.
    ''' </summary>
    Public _INSTALL_ARG As String = "-q installtype=""Default"""
    Public _FORZAR_CRYSTAL As Boolean = false

    ' No controlo si está instalada la reescritura.
    Public Function EstaInstalado() As Boolean
        ' When forced, this reports not installed without touching the registry.
        If _FORZAR_CRYSTAL = True Then Return False
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        
        Try
            ' Two key names are tried, differing only in a space inside the vendor folder name. An
            ' error on this first one is ignored so the second is still checked.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SAP Business Objects\Crystal Reports for .NET Framework 4.0\Crystal Reports")
            If key IsNot Nothing Then
                key.Close()
                Return True
            End If
                
        Catch ex As ArgumentException
                
        Catch ex1 As NullReferenceException
                
        End Try
            
        Try
            ' Second spelling of the key; if it does not open either, or opening it throws, the
            ' result is False.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SAP BusinessObjects\Crystal Reports for .NET Framework 4.0\Crystal Reports")
            If key IsNot Nothing Then
                key.Close()
                Return True
            End If
            
        Catch ex As ArgumentException
            Return False
        Catch ex1 As NullReferenceException
            Return False
        End Try
        
        Return False
    End Function

End Module
End Namespace
