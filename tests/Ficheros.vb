Imports autoUpdate.Sytaza.ADO
Imports autoUpdate.Sytaza.Compresores
Imports autoUpdate.Sytaza.Redes.Internet.HTTP

Public Class Ficheros

    <Fact>
    Public Sub ZipIdaYVuelta_SaltaLasEntradasQueSalenDelDestino()
        Dim base As String = Nueva()
        Directory.CreateDirectory(Path.Combine(base, "sub"))
        File.WriteAllText(Path.Combine(base, "a.txt"), "uno")
        File.WriteAllText(Path.Combine(base, "sub", "b.txt"), "dos")
        Dim zip As String = Path.Combine(Nueva(), "x.zip")
        cZIP.ZipFiles({Path.Combine(base, "a.txt"), Path.Combine(base, "sub", "b.txt")}, base, zip)
        Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
            z.BeginUpdate()
            z.Add(Path.Combine(base, "a.txt"), "../fuera.txt")
            z.CommitUpdate()
        End Using

        Dim destino As String = Path.Combine(Nueva(), "destino")
        cZIP.UnZipFiles(zip, destino, "", True)

        Assert.Equal("uno", File.ReadAllText(Path.Combine(destino, "a.txt")))
        Assert.Equal("dos", File.ReadAllText(Path.Combine(destino, "sub", "b.txt")))
        Assert.False(File.Exists(Path.Combine(destino, "..", "fuera.txt")))
        Assert.False(File.Exists(zip))
    End Sub

    <Fact>
    Public Sub AnhadirCondicion_UsaWhereOElNexo()
        Dim sinWhere As String = "SELECT * FROM t"
        ComandoSQL.anhadirCondicion(sinWhere, "a=1")
        Assert.Equal("SELECT * FROM t WHERE a=1 ", sinWhere)

        Dim conWhere As String = "SELECT * FROM (SELECT * FROM u WHERE b=2) x WHERE a=1"
        ComandoSQL.anhadirCondicion(conWhere, "c=3", "OR")
        Assert.Equal("SELECT * FROM (SELECT * FROM u WHERE b=2) x WHERE a=1 OR c=3 ", conWhere)
    End Sub

    <Fact>
    Public Sub LaDescargaDeUnFicheroQueNoExisteTermina()
        Dim destino As String = Path.Combine(Nueva(), "no.txt")
        Dim descarga As New DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.UsandoWEBClient)
        descarga.IniciarDescarga("http://descargas.example/no/existe.txt", destino)
        Dim limite As Date = Now.AddSeconds(30)
        While descarga.Descargando AndAlso Now < limite
            Application.DoEvents()
        End While
        Assert.False(descarga.Descargando)
        Assert.True(Not File.Exists(destino) OrElse New FileInfo(destino).Length = 0)
    End Sub

    <Fact>
    Public Sub LaDescargaSincronaTerminaAlVolver()
        Servir("descargas.example", "docs/sincrona.txt", "hola")
        Dim destino As String = Path.Combine(Nueva(), "si.txt")
        Dim descarga As New DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Sync)
        descarga.IniciarDescarga("http://descargas.example/docs/sincrona.txt", destino)
        Assert.False(descarga.Descargando)
        Assert.Equal("hola", File.ReadAllText(destino))
        Assert.ThrowsAny(Of Exception)(Sub() descarga.IniciarDescarga("http://descargas.example/no/existe.txt", destino))
        Assert.False(descarga.Descargando)
    End Sub

End Class
