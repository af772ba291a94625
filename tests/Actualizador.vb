Imports autoUpdate
Imports autoUpdate.Instalacion
Imports Microsoft.Win32

Public Class Actualizador

    ''' <summary>
    ''' The update runs create the InstallRoot subkey under this path in the local machine hive
    ''' before starting the program, so each run begins with that key present.
    ''' </summary>
    Private Const CLAVE_ACCESS As String = "SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine"

    ''' <summary>AU1: the update run, as the user starts autoUpdate.exe from &lt;app&gt;/AutoUpdate.</summary>
    <Fact>
    Public Sub ElProgramaAplicaLaActualizacionPreparada()
        Dim app As String = Nueva()
        Dim programa As String = Instalar(Path.Combine(app, "AutoUpdate"))
        Registry.LocalMachine.CreateSubKey(CLAVE_ACCESS & "\InstallRoot").Close()
        ' Every user starts at seActualizo = 0, so the MIN of 1 checked after the run means the
        ' run set the flag on every row, not just on some.
        Root().ejecutarCONSULTA("UPDATE Usuarios SET seActualizo = 0")

        Dim ok As String = Path.Combine(app, "update", "OK")
        CrearActualizacion(Path.Combine(ok, "update.zip"))
        ' Dropped first so that a count of 1 afterwards can only come from bbdd.sql being run
        ' during this test.
        Root().ejecutarCONSULTA("DROP TABLE IF EXISTS QFISIO.pruebas_script")
        ' The bin folder exists so that the check after the run can also show the script was not
        ' left there.
        Directory.CreateDirectory(Path.Combine(app, "MYSQL", "bin"))
        File.WriteAllText(Path.Combine(app, "bbdd.sql"), "CREATE TABLE pruebas_script (a INT);")

        Ejecutar(programa)

        ' bbdd.sql went to mysql through ejecuta.bat, whose line carries no password.
        Assert.Equal(1L, Root().obtenerValor_1_1("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'QFISIO' AND TABLE_NAME = 'pruebas_script'"))
        Assert.False(File.Exists(Path.Combine(app, "bbdd.sql")))
        Assert.False(File.Exists(Path.Combine(app, "MYSQL", "bin", "bbdd.sql")))

        Assert.True(File.Exists(Path.Combine(app, "sub", "a.txt")))
        Assert.True(File.Exists(Path.Combine(app, "sub", "b.txt")))
        Assert.True(File.Exists(Path.Combine(app, "postUpdate.exe.marca")))
        Assert.False(File.Exists(Path.Combine(app, "postUpdate.exe")))
        Assert.False(File.Exists(Path.Combine(ok, "update.zip")))
        Assert.True(File.Exists(Path.Combine(app, "Qclinicas.exe.marca")))
        Assert.Equal(1L, Root().obtenerValor_1_1("SELECT MIN(seActualizo) FROM Usuarios"))
    End Sub

    ''' <summary>A database script that fails is kept where the next run looks for it.</summary>
    <Fact>
    Public Sub UnScriptQueFallaSeQuedaParaLaSiguienteVez()
        Dim app As String = Nueva()
        Dim programa As String = Instalar(Path.Combine(app, "AutoUpdate"))
        Registry.LocalMachine.CreateSubKey(CLAVE_ACCESS & "\InstallRoot").Close()
        Directory.CreateDirectory(Path.Combine(app, "MYSQL", "bin"))
        ' The insert targets a table that nothing in this test creates, so the script fails when
        ' it runs.
        File.WriteAllText(Path.Combine(app, "bbdd.sql"), "INSERT INTO no_existe VALUES (1);")

        Ejecutar(programa)

        ' The file must still hold exactly the text written above, with nothing added or removed.
        Assert.Equal("INSERT INTO no_existe VALUES (1);", File.ReadAllText(Path.Combine(app, "bbdd.sql")))
    End Sub

    Private Sub Ejecutar(ByVal programa As String)
        ' The program path is quoted so that a folder name with spaces stays a single argument to
        ' mono.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(programa, "autoUpdate.exe") & """") With {.UseShellExecute = False})
            ' A run still going after 90 seconds fails the test, and the process is not killed
            ' here.
            Assert.True(p.WaitForExit(90000))
        End Using
        ' A fixed two-second pause separates the exit from the checks that read files and rows.
        Threading.Thread.Sleep(2000)
    End Sub

    ''' <summary>The Access engine missing: downloaded, checked against its .crc, installed.</summary>
    <Fact>
    Public Sub LasDependenciasInstalanElMotorDeAccess()
        SinComponentes()
        Dim componentes As String = Path.Combine(Servidor("descargas.example"), "descargas", "componentes")
        Directory.CreateDirectory(componentes)
        ' The installer copied under the package's name is what the served components folder
        ' offers for download.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instalador.exe"), Path.Combine(componentes, "AceRedist_32.msi"), True)
        ' A fresh folder as the components path means nothing has been downloaded there yet.
        modInstalacionGeneral._RUTA_COMPONENTES = Nueva()

        Assert.False(ACCESS.modAccess.EstaInstalado())
        Assert.True(cActualizador.functionDependencias())
        Assert.True(ACCESS.modAccess.EstaInstalado())
    End Sub

End Class
