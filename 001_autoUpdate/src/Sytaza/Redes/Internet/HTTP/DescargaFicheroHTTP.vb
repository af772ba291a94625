Imports System.Net
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Convert

Namespace Sytaza.Redes.Internet.HTTP

''' <summary>
''' Wraps a WebClient to download one file, either blocking (Sync) or in the background (Async).
''' Callers poll Descargando until the download ends and read ErrorDescarga for the outcome of an
''' asynchronous download.
''' </summary>
Public Class DescargaFicheroHTTP
    Public BarraProgreso As ProgressBar
    ''' <summary>
    ''' WithEvents lets CambioEstadoDescarga and DescargaCompleta attach through their Handles
    ''' clauses whenever this field is assigned.
    ''' </summary>
    Private WithEvents ClienteWeb As WebClient

    ''' <summary>
    ''' True from the start of IniciarDescarga until the download finishes; for Async it is cleared
    ''' only in DescargaCompleta.
    ''' </summary>
    Public Descargando As Boolean
    ''' <summary>
    ''' The error an asynchronous download ended with, or Nothing.
    ''' </summary>
    Public ErrorDescarga As Exception

    Public Enum MetodosDescarga
        Sync = 1
        Async = 2
    End Enum

    Public MetodoDescarga As MetodosDescarga

    ''' <summary>
    ''' The progress bar is optional; without one, both event handlers skip every progress update.
    ''' </summary>
    Public Sub New(ByVal MetodoDescarga As MetodosDescarga, Optional ByRef BarraProgreso As ProgressBar = Nothing)
        Me.MetodoDescarga = MetodoDescarga
        If Not (BarraProgreso Is Nothing) Then
            Me.BarraProgreso = BarraProgreso
        End If
    End Sub

    Public Sub IniciarDescarga(ByVal urlRemota As String, ByVal archivoLocal As String)
        Try

            If Not (BarraProgreso Is Nothing) Then
                ' Matches the 0-100 range of ProgressPercentage in the progress event.
                BarraProgreso.Maximum = 100
            End If


            If (ClienteWeb Is Nothing) Then
                ClienteWeb = New WebClient()
            End If

            Descargando = True

            ' Async returns at once and finishes through DescargaCompleta. Sync blocks until the
            ' file is written and then clears the flag itself.
            If MetodoDescarga = MetodosDescarga.Async Then
                ClienteWeb.DownloadFileAsync(New Uri(urlRemota), archivoLocal)
            ElseIf MetodoDescarga = MetodosDescarga.Sync Then
                ClienteWeb.DownloadFile(New Uri(urlRemota), archivoLocal)
                ClienteWeb.Dispose()
                Descargando = False
            End If
        Catch ex As Exception
            ' Failures from parsing the URI or from the synchronous download land here; the flag
            ' is reset and the error is rethrown, wrapped in a message naming both paths.
            Descargando = False
            Throw New Exception("Error al descargar el archivo " + urlRemota + " a " + archivoLocal, ex)
        End Try
    End Sub

    Private Sub CambioEstadoDescarga(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles ClienteWeb.DownloadProgressChanged
        If Not (BarraProgreso Is Nothing) Then
            ' Hands the current percentage to FijarBarra.
            WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(BarraProgreso, e.ProgressPercentage)
        End If
    End Sub

    Private Sub DescargaCompleta(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles ClienteWeb.DownloadFileCompleted
        Try
            ' Errors from an asynchronous download arrive here instead of being thrown; storing
            ' them lets a polling caller rethrow them.
            ErrorDescarga = e.Error
            If Not (BarraProgreso Is Nothing) Then
                BarraProgreso.Value = 0
            End If

            If Not (ClienteWeb Is Nothing) Then
                ClienteWeb.Dispose()
            End If
        Catch ex As Exception
            Throw New Exception("Error al finalizar la descarga de un fichero.", ex)
        Finally
            ' Clearing the flag in Finally makes sure a caller's wait loop ends even if disposing
            ' fails.
            Descargando = False
        End Try
    End Sub
End Class

Public Module modSytazaInternetHTTP
    ''' <summary>
    ''' Descarga un archivo a partir de su URL remota y lo
    ''' copia en la carpeta especificada
    ''' </summary>
    ''' <param name="urlRemota"></param>
    ''' <param name="directorioDestino"></param>
    ''' <param name="nombreFichero"></param>
    ''' <returns>True en el caso de que no de error</returns>
    ''' <remarks></remarks>
    Public Function DescargarFichero(ByVal urlRemota As String, ByVal directorioDestino As String, Optional ByVal nombreFichero As String = "") As Boolean
        Try
            ' The file first lands at a temporary path and is moved into directorioDestino only
            ' after the download finishes without error.
            Dim rutaLocal As String = Ficheros.modSytazaFicheros.ObtenerRutaFicheroTemporal()

            Dim descargador As New DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Async)

            descargador.IniciarDescarga(urlRemota, rutaLocal)

            ' On a UI thread, DoEvents keeps the message loop running so WebClient can raise its
            ' completion event there. Without it, the flag would never drop and this loop would
            ' never end.
            Do While descargador.Descargando = True
                Application.DoEvents()
            Loop
            If descargador.ErrorDescarga IsNot Nothing Then Throw descargador.ErrorDescarga

            If (System.IO.File.Exists(rutaLocal)) Then
                If nombreFichero = "" Then
                    ' When no name is given, the last segment of the URL is used: a URL whose path
                    ' ends in /files/app.zip saves as app.zip.
                    nombreFichero = IO.Path.GetFileName(urlRemota)
                End If

                Dim rutaDefinitiva As String = IO.Path.Combine(directorioDestino, nombreFichero)
                ' File.Move fails if the target already exists, so any earlier copy is deleted
                ' first.
                If IO.File.Exists(rutaDefinitiva) Then IO.File.Delete(rutaDefinitiva)
                IO.File.Move(rutaLocal, rutaDefinitiva)
            End If
        Catch ex As Exception
            Dim msjError As String = "Error al descargar " + urlRemota + " a " + directorioDestino + " - " + nombreFichero
            Throw New Exception(msjError, ex)
        End Try

        ' Every path that reaches this line returns True; failures surface as exceptions rather
        ' than as False.
        Return True
    End Function
End Module
End Namespace
