Option Explicit On
Option Strict On
Imports System
Imports System.IO
Imports System.Net
Imports autoUpdate.Sytaza.KryptonForms
Imports System.Windows.Forms

Namespace Sytaza.Redes.Internet.Utilidades
Module modSytazaRedesInternetUtilidades
    ''' <summary>
    ''' Timeout in milliseconds that HayInternet passes to ComprobarInternet.
    ''' </summary>
    Public _TIME_OUT As Integer = 4000
    ''' <summary>
    ''' Nothing for a DateTime is DateTime.MinValue, which HayInternet treats as never checked.
    ''' </summary>
    Private UltimaComprobacion As DateTime = Nothing
    Private HabiaInternet As Boolean = False
    Private Comprobando As Boolean = False

    ''' <summary>
    ''' Returns a cached result and probes only when the last probe is more than 60 seconds old. A
    ''' call 45 seconds after a probe reuses HabiaInternet, while a call 61 seconds after probes
    ''' again. A call that arrives while Comprobando is set returns the previous result.
    ''' </summary>
    Public Function HayInternet(Optional ByVal eConMensaje As Boolean = False) As Boolean
        If Comprobando Then
            Return HabiaInternet
        End If


        Comprobando = True
        Dim DebeComprobar As Boolean = False

        If UltimaComprobacion = DateTime.MinValue Then
            DebeComprobar = True
        Else

            ' Math.Abs makes a backwards clock change count like elapsed time.
            DebeComprobar = Math.Abs(DateDiff(DateInterval.Second, UltimaComprobacion, Now)) > 60
        End If
        If DebeComprobar Then
            HabiaInternet = ComprobarInternet(_TIME_OUT)
            UltimaComprobacion = Now
        End If
        If eConMensaje And Not HabiaInternet Then
            MostrarMensaje("Para realizar esta acción es necesario que esté conectado a Internet, y en este momento, parece que no existe conexión.", "Sin conexión a Internet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        Comprobando = False
        Return HabiaInternet
    End Function

    ''' <summary>
    ''' Returns True only when a network is available and a request to a fixed web address returns a
    ''' non-empty body within eTimeOut milliseconds. Any exception, including a timeout, gives
    ''' False.
    ''' </summary>
    Public Function ComprobarInternet(Optional ByVal eTimeOut As Integer = 5000) As Boolean
        Dim HayInternet As Boolean = False
        Try
            If My.Computer.Network.IsAvailable Then
                Dim uriString As String = "http://www.google.com"
                Dim uriAddress As New Uri(uriString)
                Dim webreq As HttpWebRequest = CType(WebRequest.Create(uriAddress), HttpWebRequest)
                webreq.Timeout = eTimeOut
                Dim webresp As HttpWebResponse = CType(webreq.GetResponse(), HttpWebResponse)
                Dim lectura As Stream = webresp.GetResponseStream()
                Dim laRespuesta As String = New StreamReader(lectura).ReadToEnd
                lectura.Close()
                Return (laRespuesta.Trim.Length > 0)
            End If
        Catch ex As Exception
            HayInternet = False
        End Try
        Return HayInternet
    End Function

End Module
End Namespace
