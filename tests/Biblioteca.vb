Imports autoUpdate
Imports autoUpdate.Instalacion
Imports autoUpdate.Sytaza.Compresores
Imports autoUpdate.Sytaza.Framework
Imports autoUpdate.Sytaza.Redes.Internet.HTTP
Imports autoUpdate.Sytaza.Seguridad.Criptografia
Imports autoUpdate.Sytaza.Sistema.Procesos
Imports Microsoft.Win32

''' <summary>AU10: the public library calls of autoUpdate.</summary>
Public Class Biblioteca

    <Fact>
    Public Sub ZipConClaveYNombreAutomatico()
        Dim base As String = Nueva()
        File.WriteAllText(Path.Combine(base, "a.txt"), "secreto")
        Dim carpeta As String = Nueva()
        ' The list includes a file that does not exist, and the call still builds an archive from
        ' the one that does.
        cZIP.ZipFiles({Path.Combine(base, "a.txt"), Path.Combine(base, "no-existe.txt")}, base, carpeta, True, "clave")
        ' The archive name is generated, so it is found by its ZIP prefix and must be the only
        ' match.
        Dim zip As String = Directory.GetFiles(carpeta, "ZIP*.zip").Single()

        ' A wrong password throws, the right one extracts the original text, and the archive stays
        ' where it was.
        Assert.ThrowsAny(Of Exception)(Sub() cZIP.UnZipFiles(zip, Path.Combine(carpeta, "mal"), "otra", False))
        cZIP.UnZipFiles(zip, Path.Combine(carpeta, "bien"), "clave", False)
        Assert.Equal("secreto", File.ReadAllText(Path.Combine(carpeta, "bien", "a.txt")))
        Assert.True(File.Exists(zip))
    End Sub

    <Fact>
    Public Sub ResumenesYCifradoDeFicheros()
        ' The string MD5 is lower-case hex, and CifraClave yields its first 12 characters in upper
        ' case, so 900150983cd2 becomes 900150983CD2.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", EncriptarEnMD5("abc"))
        Assert.Equal("900150983CD2", CifraClave("abc"))
        Assert.Throws(Of ArgumentException)(Function() EncriptarEnMD5(Nothing))
        ' The SHA-256 is taken over the UTF-16 bytes of the text and returned as Base64.
        Assert.Equal(Convert.ToBase64String(Security.Cryptography.SHA256.Create().ComputeHash(Text.Encoding.Unicode.GetBytes("abc"))), EncriptarENSHA256("abc"))

        Dim carpeta As String = Nueva()
        Dim original As String = Path.Combine(carpeta, "original.bin")
        ' The file holds 5000 bytes cycling through 0 to 250, so it is neither empty nor uniform.
        File.WriteAllBytes(original, Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 251)).ToArray())
        ' The file MD5 is upper-case hex with the dashes removed, unlike the lower-case string
        ' version, and a missing file throws FileNotFoundException.
        Assert.Equal(BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(File.ReadAllBytes(original))).Replace("-", ""), CalcularMD5Fichero(original))
        Assert.Throws(Of FileNotFoundException)(Function() CalcularMD5Fichero(Path.Combine(carpeta, "no-existe")))

        ' Encrypting with two keys changes the bytes, and decrypting with the same pair restores
        ' them exactly; a wrong first key throws a CryptographicException.
        Assert.True(EncriptarFichero(original, Path.Combine(carpeta, "cifrado"), "clave", "segunda"))
        Assert.NotEqual(File.ReadAllBytes(original), File.ReadAllBytes(Path.Combine(carpeta, "cifrado")))
        Assert.True(DesencriptarFichero(Path.Combine(carpeta, "cifrado"), Path.Combine(carpeta, "vuelta"), "clave", "segunda"))
        Assert.Equal(File.ReadAllBytes(original), File.ReadAllBytes(Path.Combine(carpeta, "vuelta")))
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() DesencriptarFichero(Path.Combine(carpeta, "cifrado"), Path.Combine(carpeta, "mal"), "otra", "segunda"))
    End Sub

    <Fact>
    Public Sub DescargarFicheroEnUnaCarpeta()
        Servir("descargas.example", "docs/leeme.txt", "hola")
        Dim carpeta As String = Nueva()
        ' Without a name, the file takes the last segment of the URL, and the third argument names
        ' it instead.
        Assert.True(modSytazaInternetHTTP.DescargarFichero("http://descargas.example/docs/leeme.txt", carpeta))
        Assert.Equal("hola", File.ReadAllText(Path.Combine(carpeta, "leeme.txt")))
        Assert.True(modSytazaInternetHTTP.DescargarFichero("http://descargas.example/docs/leeme.txt", carpeta, "otro.txt"))
        Assert.Equal("hola", File.ReadAllText(Path.Combine(carpeta, "otro.txt")))

        ' A newer copy takes the place of the one already there; a missing file is an error.
        Servir("descargas.example", "docs/leeme.txt", "adiós")
        ' A second download of the same URL overwrites the file already in the folder.
        Assert.True(modSytazaInternetHTTP.DescargarFichero("http://descargas.example/docs/leeme.txt", carpeta))
        Assert.Equal("adiós", File.ReadAllText(Path.Combine(carpeta, "leeme.txt")))
        ' A URL with nothing behind it throws and leaves no file in the folder.
        Assert.ThrowsAny(Of Exception)(Function() modSytazaInternetHTTP.DescargarFichero("http://descargas.example/docs/no-existe.txt", carpeta))
        Assert.False(File.Exists(Path.Combine(carpeta, "no-existe.txt")))
    End Sub

    <Fact>
    Public Sub ProcesosPorNombreRutaYParteDeLaRuta()
        Dim programa As String = Path.Combine(Nueva(), "dormir_prueba")
        ' Copying sleep under a name of its own makes the name lookups match only the processes
        ' this test starts.
        File.Copy("/bin/sleep", programa)
        Shell("chmod +x """ & programa & """", AppWinStyle.Hide, True)
        Dim uno As Process = Process.Start(programa, "60")
        ' A short pause lets the new process appear in the process list before it is searched.
        Threading.Thread.Sleep(300)
        ' The name search ignores case, so the upper-case name finds the lower-case program.
        Assert.Equal(uno.Id, cProceso.buscarProcesoPorNombre("DORMIR_PRUEBA"))
        Assert.Equal(uno.Id, cProceso.BuscarProcesoPorRuta(programa))
        ' The partial search takes the name of the containing folder, and an empty fragment gives
        ' -1 rather than matching everything.
        Assert.Equal(uno.Id, cProceso.BuscarProcesoPorRutaParcial(Path.GetFileName(Path.GetDirectoryName(programa))))
        Assert.Equal(-1, cProceso.BuscarProcesoPorRutaParcial(""))
        cProceso.matarProceso(uno.Id)
        Assert.True(uno.WaitForExit(5000))

        Dim dos As Process = Process.Start(programa, "60")
        Dim tres As Process = Process.Start(programa, "60")
        Threading.Thread.Sleep(300)
        ' Both copies are ended by name, and a later search by that name finds none.
        cProceso.mataProcesoWhile("dormir_prueba", 3)
        Assert.True(dos.WaitForExit(5000) AndAlso tres.WaitForExit(5000))
        Assert.Equal(-1, cProceso.buscarProcesoPorNombre("dormir_prueba"))

        ' Starting a program that does not exist reports failure in the result instead of
        ' throwing.
        Dim fallo As Global.autoUpdate.Sytaza.Sistema.ResultadoShell = Global.autoUpdate.Sytaza.Sistema.ShellandWait(Path.Combine(Nueva(), "no-existe.exe"), "", Nueva(), True, False)
        Assert.False(fallo.EjecutadoCorrectamente)

        ' The uninstall path is the folder of a quoted executable and is empty without quotes; an
        ' icon path in single quotes also gives its folder.
        Assert.Equal("C:\Program Files\App", cProceso.obtenerRutaUninstall("""C:\Program Files\App\unins000.exe"" /SILENT"))
        Assert.Equal("", cProceso.obtenerRutaUninstall("unins000.exe /SILENT"))
        Assert.Equal("C:\App", cProceso.obtenerRutaIcono("'C:\App\app.exe'"))
    End Sub

    <Fact>
    Public Sub AccesosDirectosDelMenuYElEscritorio()
        Dim menu As String = Nueva(), escritorio As String = Nueva()
        ' The menu, desktop and install paths are set first, so the shortcuts land in empty
        ' folders and point at known targets.
        Global.autoUpdate.Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaMenuInicio = menu
        Global.autoUpdate.Sytaza.Windows.MenuInicio.utilidadesMenuInicio.rutaCarpetaDesktop = escritorio
        modInstalacionGeneral._RUTA_INSTALACION = "C:\Qclinicas"

        LINKS.modLinks.crearLinks()
        ' Each shortcut is read here as plain text holding its target path.
        Assert.Equal("C:\Qclinicas\Qclinicas.exe", File.ReadAllText(Path.Combine(menu, "Qclinicas", "Qclinicas.lnk")).Trim())
        Assert.Equal("C:\Qclinicas\unins000.exe", File.ReadAllText(Path.Combine(menu, "Qclinicas", "Desinstalar Qclinicas.lnk")).Trim())
        Assert.True(File.Exists(Path.Combine(escritorio, "Qclinicas.lnk")))

        LINKS.modLinks.eliminarLinks()
        ' Removing the links deletes the program's menu folder and leaves the desktop folder
        ' empty.
        Assert.False(Directory.Exists(Path.Combine(menu, "Qclinicas")))
        Assert.Empty(Directory.GetFiles(escritorio))
    End Sub

    <Fact>
    Public Sub DeteccionDeNetYDeLosComponentes()
        ' Detection starts with no component present.
        SinComponentes()
        Assert.False(cNetFramework.NFCheck(cNetFramework.Version.NF4))
        Assert.False(NET_FRAMEWORK_4.moNET4.EstaInstalado())
        Assert.False(CRYSTAL_REPORTS.modCrystal.EstaInstalado())
        Assert.False(ACCESS.modAccess.EstaInstalado())

        ' Install = 1 under v4\Full makes NF4 true, while Install = 0 under v3.5 leaves NF3c
        ' false, and NF4_b stays false too.
        Registry.LocalMachine.CreateSubKey("Software\Microsoft\NET Framework Setup\NDP\v4\Full").SetValue("Install", 1)
        Registry.LocalMachine.CreateSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.5").SetValue("Install", 0)
        Registry.LocalMachine.CreateSubKey("SOFTWARE\SAP Business Objects\Crystal Reports for .NET Framework 4.0\Crystal Reports").Close()
        ' A key under Wow6432Node is enough for the Access engine to be found.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot").Close()
        Assert.True(cNetFramework.NFCheck(cNetFramework.Version.NF4))
        Assert.False(cNetFramework.NFCheck(cNetFramework.Version.NF3c))
        Assert.False(cNetFramework.NFCheck(cNetFramework.Version.NF4_b))
        Assert.True(CRYSTAL_REPORTS.modCrystal.EstaInstalado())
        Assert.True(ACCESS.modAccess.EstaInstalado())
        ' The .NET folder ends with a forward slash here, and its version begins with v4.
        Assert.EndsWith("/", cNetFramework.dotNETPath)
        Assert.StartsWith("v4.", cNetFramework.dotNETVersion)

        Try
            ' The force flags make each check report not installed even with its keys present;
            ' they are shared, so Finally turns them off again for later tests.
            ACCESS.modAccess._FORZAR_ACCESS = True
            CRYSTAL_REPORTS.modCrystal._FORZAR_CRYSTAL = True
            NET_FRAMEWORK_4.moNET4._FORZAR_NET4 = True
            Assert.False(ACCESS.modAccess.EstaInstalado())
            Assert.False(CRYSTAL_REPORTS.modCrystal.EstaInstalado())
            Assert.False(NET_FRAMEWORK_4.moNET4.EstaInstalado())
        Finally
            ACCESS.modAccess._FORZAR_ACCESS = False
            CRYSTAL_REPORTS.modCrystal._FORZAR_CRYSTAL = False
            NET_FRAMEWORK_4.moNET4._FORZAR_NET4 = False
        End Try
        Assert.False(Global.autoUpdate.Instalacion.MYSQL.modMySQL.EstaInstalado())
        ' esWin64 agrees with the pointer size of the running process.
        Assert.Equal(IntPtr.Size = 8, Global.autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64())
    End Sub

End Class
