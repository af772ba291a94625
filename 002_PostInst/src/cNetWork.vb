' Scans the local IPv4 /24 subnet for hosts that answer a ping and records each one as a cEquipo
' in the shared ListaEquipos, keyed by its last octet. Each responding host is then probed on a
' background thread for a MySQL server, using the configured database credentials. obtenerMiIP
' supplies the base address, filtered by esIPValida, and localizarEquipos runs the sweep on the UI
' thread. The shared iPararBusqueda flag links them: either the caller's flag or the first worker
' that connects sets it, and the sweep stops on its next pass.
Imports PostInst.Sytaza.ADO

Public Class cNetWork
    ''' <summary>
    ''' Shared stop flag, written by localizarEquipos and by worker threads and read at the top of
    ''' each sweep pass.
    ''' </summary>
    Private Shared iPararBusqueda As Boolean = False

    Public Shared Function esIPValida(ByVal laIP As String) As Boolean
        laIP = laIP.Trim
        If laIP = "" Then Return False
        If laIP.Contains(":") Then Return False   ' no sirve IP v6
        Dim ipElementos() As String = laIP.Split(".")   ' separo los valores por puntos
        If ipElementos.Length < 4 Then Return False   ' minimo tienen que tener 4 elementos [ej: 127.0.0.1]
        For i As Integer = 0 To ipElementos.Length - 1
            If Not IsNumeric(ipElementos(i)) Then Return False  ' tienen que ser numeros los valores de los elementos
            If CInt(ipElementos(i)) < 0 Or CInt(ipElementos(i)) > 255 Then Return False
        Next

        Return True
    End Function

    Public Shared Function obtenerMiIP() As String
        ' Loopback is returned when no host address passes esIPValida, for example when the
        ' machine lists only IPv6 addresses.
        Dim laIP As String = "127.0.0.1"
        Dim Equipo As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(My.Computer.Name)
        For Each IPaddress As System.Net.IPAddress In Equipo.AddressList
            If esIPValida(IPaddress.ToString.Trim) Then
                laIP = IPaddress.ToString.Trim
                Exit For
            End If
        Next

        Return laIP
    End Function

    Public Shared Function localizarEquipos(ByRef _laBarra As ProgressBar, ByRef _lblInfo As Global.ComponentFactory.Krypton.Toolkit.KryptonLabel, ByRef _pararBusqueda As Boolean) As Boolean
        iPararBusqueda = _pararBusqueda
        Dim miRed As String = obtenerMiIP()
        If Not esIPValida(miRed) Then Return False

        Dim AddressParts() As String = miRed.Split(".")
        If AddressParts.Length <> 4 Then Return False

        ' Starting at a minimum of 1 and adding one step per address .1–.254 leaves the bar
        ' exactly at 255 after a full sweep.
        _laBarra.Maximum = 255
        _laBarra.Minimum = 1
        _laBarra.Value = _laBarra.Minimum

        For intI As Integer = 1 To 254
            ' The caller's flag is read on every pass, so setting it during the scan stops it.
            If _pararBusqueda Then iPararBusqueda = True
            If iPararBusqueda Then Exit For

            Dim laIP As String = AddressParts(0) & "." & AddressParts(1) & "." & AddressParts(2) & "." & intI
            If My.Computer.Network.Ping(laIP, 150) Then
                Dim eEquipo As New cEquipo
                With eEquipo
                    .Ip = laIP
                    .Servidor = False
                    .Busy = True
                End With
                ' The last octet is also the argument the worker thread receives, so it finds this
                ' same entry.
                ListaEquipos.Add(intI, eEquipo)

                Dim miThread As New System.Threading.Thread(AddressOf actualizarEquipoBusqueda)
                miThread.IsBackground = True
                miThread.Start(intI)
            End If
            _laBarra.Value += 1 : _laBarra.Refresh()
            _lblInfo.Text = "Tratando de comunicarse con " & laIP & "..."
            Application.DoEvents()
        Next

        ' After an early stop, every entry is forced to not busy, including those whose probe
        ' threads may still be running.
        If iPararBusqueda AndAlso ListaEquipos.Count > 0 Then
            For Each Equipo As KeyValuePair(Of Integer, cEquipo) In ListaEquipos
                Equipo.Value.Busy = False
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' sender is the boxed last-octet key passed by localizarEquipos. A successful connection marks
    ''' the entry as a server and sets the shared stop flag, which ends the sweep at its next pass;
    ''' a failed one only clears Servidor and Busy.
    ''' </summary>
    Public Shared Sub actualizarEquipoBusqueda(ByVal sender As Object)
        Dim cnx As MySql.Data.MySqlClient.MySqlConnection = Nothing

        Dim strConfiguracionMySQL As strConfiguracionBBDD = Nothing
        With strConfiguracionMySQL
            .Servidor = ListaEquipos(CInt(sender)).Ip
            .Puerto = Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO
            .BBDD = Sistema.Configuracion.modSistema._BASE_DATOS_NOMBRE
            .Usuario = Sistema.Configuracion.modSistema._BASE_DATOS_USER_USER
            .Clave = Sistema.Configuracion.modSistema._BASE_DATOS_USER_PASS
            .TimeOut = CStr(30)
        End With
        Dim BBDD As New autoUpdate.Sytaza.ADO.MySQL.cComandoSQL_MySQL(strConfiguracionMySQL)
        cnx = BBDD.Conectar(strConfiguracionMySQL)

        If Not cnx Is Nothing Then
            cnx.Close()
            ListaEquipos(CInt(sender)).Servidor = True
            ListaEquipos(CInt(sender)).Busy = False
            iPararBusqueda = True
            Exit Sub
        Else
            ListaEquipos(CInt(sender)).Servidor = False
            ListaEquipos(CInt(sender)).Busy = False
            Exit Sub
        End If
    End Sub

End Class
