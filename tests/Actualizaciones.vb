Imports autoUpdate
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>AU2-AU4: cActualizador as the main program uses it, from its own folder.</summary>
Public Class Actualizaciones
    Implements IDisposable

    ''' <summary>
    ''' Files published with Servir and Servidor for the update host go under this prefix.
    ''' </summary>
    Private Const BASE As String = "descargas/actualizaciones/"
    ''' <summary>The program's folders, as cActualizador works them out in this host.</summary>
    Private ReadOnly App As String

    ''' <summary>
    ''' xUnit builds and disposes the class once per test, so removing Settings and update here lets
    ''' each test start from the freshly copied configuration.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each carpeta As String In {"Settings", "update"}
            If Directory.Exists(Path.Combine(App, carpeta)) Then Directory.Delete(Path.Combine(App, carpeta), True)
        Next
    End Sub

    Public Sub New()
        Servir("www.google.com", "index.html", "<html>hola</html>")
        ' This first cActualizador, built with no form, is used only to learn the program folder
        ' before Settings exists.
        Dim sonda As New cActualizador(Nothing)
        App = sonda.LaRutaAplicacion
        Directory.CreateDirectory(Path.Combine(App, "Settings"))
        ' Overwrite is True so a copy left by an earlier test is replaced by the original
        ' database.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), Path.Combine(App, "Settings", "config.sqlite"), True)
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        ' 2026-01-10 lies after the first date served in dir and before the other two, so only the
        ' later two count as new.
        Root().ejecutarCONSULTA("UPDATE Configuraciones SET fechaBBDD = '2026-01-10' WHERE Id = 1")
        ' The listing holds one date per line, written with dashes.
        Servir("servidor-actualizaciones.example", BASE & "dir", "2026-01-05" & vbCrLf & "2026-02-01" & vbCrLf & "2026-03-15" & vbCrLf)
    End Sub

    <Fact>
    Public Sub BuscaLasFechasNuevasYComparaVersiones()
        Dim act As New cActualizador(Nothing)
        Assert.True(act.estaOK)
        ' 2026-01-05 is older than the stored 2026-01-10 and is dropped; 2026-02-01 and 2026-03-15
        ' remain, so a database update exists.
        Assert.Equal(#1/10/2026#, act.fechaBBDD)
        Assert.Equal({#2/1/2026#, #3/15/2026#}, act.lasFechas.ToArray())
        Assert.True(act.existenActualizaciones(cActualizador.enmTipoActualizacion.enmBBDD))

        ' The version is expected to have four numeric parts, since v(3) is read below.
        Dim v As Integer() = act.versionPrograma.Split("."c).Select(Function(p) CInt(p)).ToArray()
        Servir("servidor-actualizaciones.example", BASE & "version.txt", act.versionPrograma)
        Assert.False(act.existenActualizaciones(cActualizador.enmTipoActualizacion.enmPrograma))
        Servir("servidor-actualizaciones.example", BASE & "version.txt", String.Format("{0}.{1}.{2}.{3}", v(0), v(1), v(2), v(3) + 1))
        Assert.True(act.existenActualizaciones(cActualizador.enmTipoActualizacion.enmPrograma))
        Servir("servidor-actualizaciones.example", BASE & "version.txt", String.Format("{0}.{1}.9.9", v(0) - 1, v(1)))
        Assert.False(act.existenActualizaciones(cActualizador.enmTipoActualizacion.enmPrograma))
    End Sub

    <Fact>
    Public Sub SinFechaEnLaBaseDeDatosEmpiezaEn2009()
        ' With no stored date the start is 2009-01-01, so all three served dates count as new.
        Root().ejecutarCONSULTA("UPDATE Configuraciones SET fechaBBDD = NULL WHERE Id = 1")
        ' Built with a form instead of Nothing, which must give the same dates.
        Dim act As New cActualizador(New Form())
        Assert.Equal(#1/1/2009#, act.fechaBBDD)
        Assert.Equal(3, act.lasFechas.Count)
    End Sub

    <Fact>
    Public Sub ActualizarBBDDAplicaLasActualizacionesNuevas()
        ' Dropping the table first lets February's CREATE TABLE succeed on every run.
        Root().ejecutarCONSULTA("DROP TABLE IF EXISTS QFISIO.pruebas_bd")
        ' The update for a date lives under BASE plus year/month/day, unlike the dashes in the dir
        ' listing. February's script has a failing insert between two good statements, and the
        ' later insert of 'febrero' is still expected to land.
        Dim sentencias As New Dictionary(Of String, String) From {
            {"2026/01/05", "INSERT INTO QFISIO.pruebas_bd VALUES ('antigua');"},
            {"2026/02/01", "CREATE TABLE QFISIO.pruebas_bd (dato VARCHAR(20));" & vbCrLf & "INSERT INTO QFISIO.no_existe VALUES (1);" & vbCrLf & "INSERT INTO QFISIO.pruebas_bd VALUES ('febrero');"},
            {"2026/03/15", "INSERT INTO QFISIO.pruebas_bd VALUES ('marzo');"}}
        ' Writes the day's script into a fresh folder and zips it as update_BD.sql into that day's
        ' folder on the update host.
        Dim publicar = Sub(fecha As String)
                           Dim sql As String = Path.Combine(Nueva(), "update_BD.sql")
                           File.WriteAllText(sql, sentencias(fecha))
                           Directory.CreateDirectory(Path.Combine(Servidor("servidor-actualizaciones.example"), BASE & fecha))
                           Using zip As ZipFile = ZipFile.Create(Path.Combine(Servidor("servidor-actualizaciones.example"), BASE & fecha, "update.zip"))
                               zip.BeginUpdate()
                               zip.Add(sql, "update_BD.sql")
                               zip.CommitUpdate()
                           End Using
                       End Sub
        ' January's update is published but dated before 2026-01-10, so its 'antigua' row never
        ' appears.
        publicar("2026/01/05")
        publicar("2026/02/01")
        ' File.Delete does not throw on a missing file, so this only makes sure March's zip is
        ' absent even after an earlier run.
        File.Delete(Path.Combine(Servidor("servidor-actualizaciones.example"), BASE & "2026/03/15/update.zip"))

        ' March's update cannot be downloaded: the date stays at February's, so the next run fetches March again.
        Assert.True(New cActualizador(Nothing).actualizarBBDD())
        ' March could not be fetched, yet actualizarBBDD still returned True and the stored date
        ' stopped at February's.
        Assert.Equal("2026-02-01", Root().obtenerValor_1_a("SELECT DATE_FORMAT(fechaBBDD, '%Y-%m-%d') AS f FROM QFISIO.Configuraciones WHERE Id = 1", "f"))
        publicar("2026/03/15")
        ' The second run must apply only March: had February run again, a second 'febrero' row
        ' would break the expected list.
        Assert.True(New cActualizador(Nothing).actualizarBBDD())

        Dim datos As New List(Of String)
        Using r As IDataReader = Root().obtenerReader("SELECT dato FROM QFISIO.pruebas_bd ORDER BY dato")
            While r.Read()
                datos.Add(r.GetString(0))
            End While
        End Using
        Assert.Equal({"febrero", "marzo"}, datos.ToArray())
        Assert.Equal("2026-03-15", Root().obtenerValor_1_a("SELECT DATE_FORMAT(fechaBBDD, '%Y-%m-%d') AS f FROM QFISIO.Configuraciones WHERE Id = 1", "f"))
    End Sub

    ''' <summary>Without a version on the server there is nothing to update, and nothing goes wrong.</summary>
    <Fact>
    Public Sub ActualizarProgramaSinVersionEnElServidorNoHaceNada()
        ' With no version.txt the program update must do nothing and still return True.
        File.Delete(Path.Combine(Servidor("servidor-actualizaciones.example"), BASE & "version.txt"))
        Assert.True(New cActualizador(Nothing).actualizarPrograma(False))
        ' Directory.GetFiles throws on a missing folder, so this also requires update/OK to have
        ' been created.
        Assert.Empty(Directory.GetFiles(Path.Combine(App, "update", "OK")))
    End Sub

    ''' <summary>The main program (tests/Principal) in its folder with AutoUpdate/ and Settings/ hands the new version to the updater, which applies it.</summary>
    <Fact>
    Public Sub ActualizarProgramaPasaLaVersionNuevaAlActualizador()
        ' The same installed program fills the new folder and its AutoUpdate subfolder.
        Dim app As String = Instalar(Nueva())
        Instalar(Path.Combine(app, "AutoUpdate"))
        Directory.CreateDirectory(Path.Combine(app, "Settings"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), Path.Combine(app, "Settings", "config.sqlite"))
        ' The installer stub records this key for the Access engine, so creating it here makes
        ' that component count as already installed.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot").Close()
        ' Resetting every user to 0 means the final MIN of 1 shows each row was marked by the
        ' update.
        Root().ejecutarCONSULTA("UPDATE Usuarios SET seActualizo = 0")

        Dim v As Version = GetType(cActualizador).Assembly.GetName().Version
        ' One minor version above the assembly's, so the served version is newer.
        Servir("servidor-actualizaciones.example", BASE & "version.txt", String.Format("{0}.{1}.0.0", v.Major, v.Minor + 1))
        ' The second entry points outside AutoUpdate; the test later asserts that fuera.txt never
        ' appears in the program folder.
        Servir("servidor-actualizaciones.example", BASE & "autoupdate/lista.txt", "leeme.txt" & vbCrLf & "..\fuera.txt" & vbCrLf)
        Servir("servidor-actualizaciones.example", BASE & "autoupdate/leeme.txt", "actualizador nuevo")
        CrearActualizacion(Path.Combine(Servidor("servidor-actualizaciones.example"), BASE & "update/update.zip"))

        ' Principal.exe runs under mono and must exit within 90 seconds.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(app, "Principal.exe") & """") With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(90000))
        End Using
        ' Work continues after Principal exits, so the marker file is polled every 200 ms for up
        ' to another 90 seconds.
        Dim limite As Date = Now.AddSeconds(90)
        While Not File.Exists(Path.Combine(app, "Qclinicas.exe.marca")) AndAlso Now < limite
            Threading.Thread.Sleep(200)
        End While

        Assert.Equal("actualizador nuevo", File.ReadAllText(Path.Combine(app, "AutoUpdate", "leeme.txt")))
        Assert.False(File.Exists(Path.Combine(app, "fuera.txt")))
        Assert.True(File.Exists(Path.Combine(app, "sub", "a.txt")))
        Assert.True(File.Exists(Path.Combine(app, "postUpdate.exe.marca")))
        Assert.True(File.Exists(Path.Combine(app, "Qclinicas.exe.marca")))
        ' MIN of 1 means every row in Usuarios now has seActualizo set to 1.
        Assert.Equal(1L, Root().obtenerValor_1_1("SELECT MIN(seActualizo) FROM Usuarios"))
    End Sub

End Class
