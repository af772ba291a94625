' Stand-in for the servers the programs name (update server, component server, error handler and
' the Internet check). It listens on 127.0.0.1 only and is reached through http_proxy, so every
' request carries its host: GET http://host/path serves <folder>/host/path (index.html for a
' folder); a missing name.crc answers the MD5 of name, computed when asked; a POST is kept as a file
' in <folder>/host/recibidos; anything else is 404.
'   mono Servidor.exe <folder> <port>
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

Module Servidor

    Private Carpeta As String

    Sub Main(ByVal args As String())
        Carpeta = Path.GetFullPath(args(0))
        Dim escucha As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        escucha.Start()
        Console.WriteLine("Servidor en 127.0.0.1:" & args(1) & " sirviendo " & Carpeta)
        Do
            Dim cliente As TcpClient = escucha.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Atender(cliente))
        Loop
    End Sub

    Private Sub Atender(ByVal cliente As TcpClient)
        Try
            Using flujo As NetworkStream = cliente.GetStream()
                Dim peticion As String() = LeerLinea(flujo).Split(" "c)
                Dim largo As Integer = 0
                Do
                    Dim cabecera As String = LeerLinea(flujo)
                    If cabecera = "" Then Exit Do
                    ' Only Content-Length sizes the body; a chunked request body is left unread,
                    ' whereas an HTTP/1.1 server must accept chunked transfer coding.
                    If cabecera.ToLower().StartsWith("content-length:") Then largo = CInt(cabecera.Substring(15).Trim())
                Loop
                Dim cuerpo(largo - 1) As Byte
                Dim leidos As Integer = 0
                While leidos < largo
                    Dim n As Integer = flujo.Read(cuerpo, leidos, largo - leidos)
                    If n <= 0 Then Exit While
                    leidos += n
                End While

                Dim uri As New Uri(peticion(1))
                Dim ruta As String = Path.Combine(Carpeta, uri.Host & Uri.UnescapeDataString(uri.AbsolutePath).Replace("/"c, Path.DirectorySeparatorChar))
                Dim respuesta As Byte() = Nothing
                If Not Path.GetFullPath(ruta).StartsWith(Carpeta) Then
                ElseIf peticion(0) = "POST" Then
                    Dim recibidos As String = Path.Combine(Carpeta, uri.Host, "recibidos")
                    Directory.CreateDirectory(recibidos)
                    File.WriteAllBytes(Path.Combine(recibidos, Date.Now.Ticks & ".bin"), cuerpo)
                    respuesta = Encoding.ASCII.GetBytes("OK")
                ElseIf Directory.Exists(ruta) AndAlso File.Exists(Path.Combine(ruta, "index.html")) Then
                    respuesta = File.ReadAllBytes(Path.Combine(ruta, "index.html"))
                ElseIf File.Exists(ruta) Then
                    respuesta = File.ReadAllBytes(ruta)
                ElseIf ruta.EndsWith(".crc") AndAlso File.Exists(ruta.Substring(0, ruta.Length - 4)) Then
                    Using md5 As MD5 = MD5.Create(), fichero As FileStream = File.OpenRead(ruta.Substring(0, ruta.Length - 4))
                        respuesta = Encoding.ASCII.GetBytes(BitConverter.ToString(md5.ComputeHash(fichero)).Replace("-", ""))
                    End Using
                End If

                Dim estado As String = If(respuesta Is Nothing, "404 Not Found", "200 OK")
                If respuesta Is Nothing Then respuesta = Encoding.ASCII.GetBytes("No encontrado")
                Console.WriteLine(peticion(0) & " " & peticion(1) & " -> " & estado)
                Dim cabeceras As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & estado & vbCrLf & "Content-Length: " & respuesta.Length & vbCrLf &
                                                                  "Content-Type: application/octet-stream" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                flujo.Write(cabeceras, 0, cabeceras.Length)
                flujo.Write(respuesta, 0, respuesta.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
        Finally
            cliente.Close()
        End Try
    End Sub

    Private Function LeerLinea(ByVal flujo As Stream) As String
        Dim linea As New StringBuilder()
        Do
            Dim c As Integer = flujo.ReadByte()
            If c < 0 OrElse c = 10 Then Exit Do
            If c <> 13 Then linea.Append(ChrW(c))
        Loop
        Return linea.ToString()
    End Function

End Module
