Imports autoUpdate.Sytaza.ADO
Imports autoUpdate.Sytaza.Compresores
Imports autoUpdate.Sytaza.Redes.Internet.HTTP

''' <summary>
''' Each test builds its files under fresh folders from Nueva, so runs do not see each other's
''' files.
''' </summary>
Public Class Ficheros

    <Fact>
    Public Sub ZipIdaYVuelta_SaltaLasEntradasQueSalenDelDestino()
        Dim base As String = Nueva()
        Directory.CreateDirectory(Path.Combine(base, "sub"))
        File.WriteAllText(Path.Combine(base, "a.txt"), "uno")
        File.WriteAllText(Path.Combine(base, "sub", "b.txt"), "dos")
        Dim zip As String = Path.Combine(Nueva(), "x.zip")
        ' Names are stored relative to base, so the archive holds a.txt and sub/b.txt.
        cZIP.ZipFiles({Path.Combine(base, "a.txt"), Path.Combine(base, "sub", "b.txt")}, base, zip)
        Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
            z.BeginUpdate()
            ' The entry ../fuera.txt is added afterwards with SharpZipLib itself; extracted as
            ' written, it would land beside destino instead of inside it.
            z.Add(Path.Combine(base, "a.txt"), "../fuera.txt")
            z.CommitUpdate()
        End Using

        Dim destino As String = Path.Combine(Nueva(), "destino")
        ' destino does not exist yet, so the extraction has to create it; after the call the
        ' archive itself is gone, as the last assertion checks.
        cZIP.UnZipFiles(zip, destino, "", True)

        Assert.Equal("uno", File.ReadAllText(Path.Combine(destino, "a.txt")))
        Assert.Equal("dos", File.ReadAllText(Path.Combine(destino, "sub", "b.txt")))
        ' The escaping entry is skipped while the other two entries still extract.
        Assert.False(File.Exists(Path.Combine(destino, "..", "fuera.txt")))
        Assert.False(File.Exists(zip))
    End Sub

    ''' <summary>PostInst's compressor: names relative to the folder however it is written; an existing archive stays unless it may be replaced.</summary>
    <Fact>
    Public Sub ComprimirCarpeta_NombresRelativosYDestinoExistente()
        Dim base As String = Nueva()
        Directory.CreateDirectory(Path.Combine(base, "datos", "sub"))
        File.WriteAllText(Path.Combine(base, "datos", "a.txt"), "uno")
        File.WriteAllText(Path.Combine(base, "datos", "sub", "b.txt"), "dos")
        Dim anterior As String = Environment.CurrentDirectory
        Dim zips As New List(Of String)
        Try
            Environment.CurrentDirectory = base
            ' One folder is relative to the current directory and the other is absolute with a
            ' trailing separator; the current directory is process-wide, so Finally restores it.
            For Each carpeta As String In {"datos", Path.Combine(base, "datos") & Path.DirectorySeparatorChar}
                ' Each call writes c.zip into a new folder, so the two archives do not collide.
                zips.Add(PostInst.Sytaza.Compresores.SytazaCompresores.ComprimirCarpeta(carpeta, FicheroSalida:=Path.Combine(Nueva(), "c.zip")))
            Next
        Finally
            Environment.CurrentDirectory = anterior
        End Try
        For Each zip As String In zips
            Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
                ' Both spellings must give the same relative entry names; they are sorted because
                ' the order of entries is not part of the check.
                Assert.Equal({"a.txt", "sub/b.txt"}, z.Cast(Of ICSharpCode.SharpZipLib.Zip.ZipEntry)().Select(Function(e) e.Name).OrderBy(Function(n) n).ToArray())
            End Using
        Next

        ' The destination already exists and SobreescribirDestino is False, so the call must
        ' throw; the count below shows the archive kept its two entries.
        Assert.ThrowsAny(Of Exception)(Function() PostInst.Sytaza.Compresores.SytazaCompresores.ComprimirFicheros(New List(Of String) From {Path.Combine(base, "datos", "a.txt")}, Path.Combine(base, "datos"), FicheroSalida:=zips(0), SobreescribirDestino:=False))
        Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zips(0))
            Assert.Equal(2L, z.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AnhadirCondicion_UsaWhereOElNexo()
        Dim sinWhere As String = "SELECT * FROM t"
        ' The SQL text is changed in place: without a WHERE, ' WHERE ' and the condition are
        ' appended, followed by a trailing space.
        ComandoSQL.anhadirCondicion(sinWhere, "a=1")
        Assert.Equal("SELECT * FROM t WHERE a=1 ", sinWhere)

        Dim conWhere As String = "SELECT * FROM (SELECT * FROM u WHERE b=2) x WHERE a=1"
        ComandoSQL.anhadirCondicion(conWhere, "c=3", "OR")
        ' A WHERE inside the subquery does not count on its own; the outer WHERE exists, so the
        ' condition is joined with the given word after it.
        Assert.Equal("SELECT * FROM (SELECT * FROM u WHERE b=2) x WHERE a=1 OR c=3 ", conWhere)
    End Sub

    <Fact>
    Public Sub LaDescargaDeUnFicheroQueNoExisteTermina()
        Dim destino As String = Path.Combine(Nueva(), "no.txt")
        Dim descarga As New DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Async)
        descarga.IniciarDescarga("http://descargas.example/no/existe.txt", destino)
        Dim limite As Date = Now.AddSeconds(30)
        ' The download runs asynchronously, so the loop pumps messages until Descargando turns
        ' False, capped at 30 seconds so that a hang fails the assertion instead of blocking the
        ' run.
        While descarga.Descargando AndAlso Now < limite
            Application.DoEvents()
        End While
        Assert.False(descarga.Descargando)
        ' A failed download may leave an empty file or no file at all, and either passes.
        Assert.True(Not File.Exists(destino) OrElse New FileInfo(destino).Length = 0)
    End Sub

    ''' <summary>The Internet check gives up after its timeout on a server that never answers.</summary>
    <Fact>
    Public Sub LaComprobacionDeInternetRespetaSuTiempo()
        Dim mudo As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        mudo.Start()
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' The listener never accepts or answers, and it is made the default proxy, so any request
        ' through that proxy waits until its own timeout.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(mudo.LocalEndpoint, Net.IPEndPoint).Port)
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        Try
            Assert.False(Global.autoUpdate.Sytaza.Redes.Internet.Utilidades.modSytazaRedesInternetUtilidades.ComprobarInternet(1000))
        Finally
            ' The default proxy is process-wide; restoring it lets later tests reach their
            ' servers.
            Net.WebRequest.DefaultWebProxy = proxy
            mudo.Stop()
        End Try
        ' The bound is far above the 1000 ms given, yet a check that ignored that timeout would
        ' exceed it.
        Assert.True(reloj.Elapsed.TotalSeconds < 20)
    End Sub

    ''' <summary>A class saved to a file reads back while another reader holds the file, as it does a read-only file.</summary>
    <Fact>
    Public Sub UnaClaseGuardadaSeLeeSinPermisoDeEscritura()
        Dim fichero As String = Path.Combine(Nueva(), "error.bin")
        ' An exception is the saved class because it serializes and carries a message to compare.
        Using ms As MemoryStream = CType(Global.autoUpdate.Utilidades.Serializacion.modSerializacion.SerializarClase(New InvalidOperationException("guardada")), MemoryStream)
            File.WriteAllBytes(fichero, ms.ToArray())
        End Using
        ' The other stream holds the file with FileShare.Read, so DesSerializarClase succeeds only
        ' if it opens the file for reading and lets others read.
        Using otro As New FileStream(fichero, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.Equal("guardada", CType(Global.autoUpdate.Utilidades.Serializacion.modSerializacion.DesSerializarClase(fichero), Exception).Message)
        End Using
    End Sub

    <Fact>
    Public Sub LaDescargaSincronaTerminaAlVolver()
        ' Servir places the file under the folder of host descargas.example, the host the download
        ' asks for.
        Servir("descargas.example", "docs/sincrona.txt", "hola")
        Dim destino As String = Path.Combine(Nueva(), "si.txt")
        Dim descarga As New DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Sync)
        descarga.IniciarDescarga("http://descargas.example/docs/sincrona.txt", destino)
        ' A synchronous IniciarDescarga returns only when the transfer is over, so Descargando is
        ' already False and the file is complete.
        Assert.False(descarga.Descargando)
        Assert.Equal("hola", File.ReadAllText(destino))
        Assert.ThrowsAny(Of Exception)(Sub() descarga.IniciarDescarga("http://descargas.example/no/existe.txt", destino))
        ' A missing file throws from the synchronous call, and Descargando is still left False
        ' afterwards.
        Assert.False(descarga.Descargando)
    End Sub

End Class
