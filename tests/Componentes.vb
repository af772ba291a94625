Imports PostInst
Imports PostInst.Instalacion

''' <summary>PI3-PI7: steps 4 to 7 detect, download and install the components (scripts/componentes serves them) and save the database settings.</summary>
Public Class Componentes

    ''' <summary>One folder for all: the installation modules keep the paths of their first use.</summary>
    Private Shared ReadOnly App As String = Nueva()

    ''' <summary>
    ''' Opens the wizard on its own folder, nothing installed, takes it as its user does through its
    ''' first three steps with the given type, and lets it run by itself from step 4, answering No to
    ''' the retry question, until hasta holds or four minutes pass.
    ''' </summary>
    Private Function Asistente(ByVal tipo As TipoInstalacion, ByVal hasta As Func(Of frmPostInst, Boolean)) As frmPostInst
        SinComponentes()
        Dim f As New frmPostInst()
        f.Show()
        modInstalacionGeneral._RUTA_INSTALACION = App
        modInstalacionGeneral._RUTA_COMPONENTES = App & "\componentes"
        Directory.CreateDirectory(Path.Combine(App, "componentes"))
        Directory.CreateDirectory(Path.Combine(App, "Settings"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), Path.Combine(App, "Settings", "config.sqlite"), True)
        Global.autoUpdate.Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE = App & "\Settings\config.sqlite"
        Global.autoUpdate.cConfiguracionBase(Of Global.autoUpdate.cConfiguracion).Conexion = Nothing
        modInstalacionGeneral._NECESITA_REINICIAR = False

        f.btnSiguiente.PerformClick()
        CType(f.pControl.Controls(0), ctrWizard_2_Licencia).chkAceptarLicencia.Checked = True
        f.btnSiguiente.PerformClick()
        CType(f.pControl.Controls(0), ctrWizard_3_Tipo).radREDCliente.Checked = (tipo = TipoInstalacion.Cliente)
        Using reloj As Timer = Responder("Error en componentes", "No")
            f.btnSiguiente.PerformClick()
            Dim limite As Date = Now.AddSeconds(240)
            While Not hasta(f) AndAlso Now < limite
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Using
        Return f
    End Function

    ''' <summary>
    ''' Clicks a step's Repetir, answers No again, and tells whether Next was enabled while the retry
    ''' worked, each time it showed a status in info (out of the question's modal loop).
    ''' </summary>
    Private Function SiguienteActivoAlRepetir(ByVal f As frmPostInst, ByVal repetir As Button, ByVal info As Control) As Boolean
        Dim activo As Boolean = False
        AddHandler info.TextChanged, Sub() activo = activo OrElse f.btnSiguiente.Enabled
        Using reloj As Timer = Responder("Error en componentes", "No")
            repetir.PerformClick()
        End Using
        Return activo
    End Function

    Private Function EnElPaso8(ByVal f As frmPostInst) As Boolean
        Return TypeOf f.pControl.Controls(0) Is ctrWizard_8_Finalizacion
    End Function

    ''' <summary>A client install: steps 4 to 7 run by themselves up to step 8, without MySQL and the database, and find the server on the network.</summary>
    <Fact>
    Public Sub UnaInstalacionClienteLlegaSolaAlPaso8()
        Using f As frmPostInst = Asistente(TipoInstalacion.Cliente, AddressOf EnElPaso8)
            Assert.IsType(Of ctrWizard_8_Finalizacion)(f.pControl.Controls(0))
            Assert.Empty(f.listaComponentesInstalar)
        End Using
        Assert.True(VC.modVD.EstaInstalado() OrElse Global.autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64())
        Assert.True(NET_FRAMEWORK_4.moNET4.EstaInstalado())
        Assert.True(CRYSTAL_REPORTS.modCrystal.EstaInstalado())
        Assert.True(ACCESS.modAccess.EstaInstalado())
        Assert.True(modInstalacionGeneral._NECESITA_REINICIAR)
        Assert.True(File.Exists(Path.Combine(App, "Qclinicas.exe")))
        Assert.Contains("regsvr32 Codejock.Calendar.v15.2.1.ocx /s", File.ReadAllText(Environment.GetEnvironmentVariable("REGISTRO_STUBS")))
        Assert.False(File.Exists(Path.Combine(App, "componentes", "mysql.zip")))
        Assert.False(File.Exists(Path.Combine(App, "componentes", "bbdd.zip")))
        ' The search pings the namespace's network (scripts/entorno), where MariaDB answers at 10.77.0.1.
        Assert.Equal("10.77.0.1|3336|QFISIO|usuario|" & PostInst.Sistema.Configuracion.modSistema._BASE_DATOS_USER_PASS, Guardada())
    End Sub

    ''' <summary>A server install: MySQL's scripts and the database's gen.bat run (stand-ins cmd, net, mysql.exe), QFISIO is created anew and step 7 saves this server.</summary>
    <Fact>
    Public Sub UnaInstalacionServidorCreaLaBaseDeDatosYLaGuarda()
        Root().ejecutarCONSULTA("CREATE TABLE IF NOT EXISTS QFISIO.anterior (a INT)")
        Using f As frmPostInst = Asistente(TipoInstalacion.Servidor, AddressOf EnElPaso8)
            Assert.IsType(Of ctrWizard_8_Finalizacion)(f.pControl.Controls(0))
            Assert.Empty(f.listaComponentesInstalar)
        End Using
        Assert.Contains("port=3336", File.ReadAllText(PostInst.Instalacion.MYSQL.modMySQL._FICHERO_MY_INI.Replace("\"c, "/"c)))
        Dim registro As String = File.ReadAllText(Environment.GetEnvironmentVariable("REGISTRO_STUBS"))
        Assert.Contains("net stop mysqlqc", registro)
        Assert.Contains("net start mysqlqc", registro)
        Assert.Equal(0L, Root().obtenerValor_1_1("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'QFISIO' AND TABLE_NAME = 'anterior'"))
        Assert.Equal(1L, Root().obtenerValor_1_1("SELECT COUNT(*) FROM QFISIO.Configuraciones"))
        Assert.Equal("127.0.0.1|3336|QFISIO|usuario|" & PostInst.Sistema.Configuracion.modSistema._BASE_DATOS_USER_PASS, Guardada())
    End Sub

    ''' <summary>A program archive that cannot be unpacked fails step 6; its retry keeps Next and Back disabled while it runs.</summary>
    <Fact>
    Public Sub RepetirLaInstalacionDejaLaNavegacionParada()
        Dim programa As String = Path.Combine(Comun.Servidor("componentes.example"), "descargas", "componentes", "qclinicas.zip")
        Dim original As Byte() = File.ReadAllBytes(programa)
        File.WriteAllText(programa, "no es un zip")
        Try
            Using f As frmPostInst = Asistente(TipoInstalacion.Cliente, Function(a) TypeOf a.pControl.Controls(0) Is ctrWizard_6_Instalacion AndAlso CType(a.pControl.Controls(0), ctrWizard_6_Instalacion).btnRepetir.Visible)
                Assert.IsType(Of ctrWizard_6_Instalacion)(f.pControl.Controls(0))
                Dim paso As ctrWizard_6_Instalacion = CType(f.pControl.Controls(0), ctrWizard_6_Instalacion)
                Assert.False(SiguienteActivoAlRepetir(f, paso.btnRepetir, paso.lblInfo))
                Assert.Equal({ctrComponentes.enmComponente.Programa}, f.listaComponentesInstalar.ToArray())
            End Using
        Finally
            File.WriteAllBytes(programa, original)
        End Try
    End Sub

    ''' <summary>A file already downloaded with a good MD5 stays; one whose .crc does not match gets its cross.</summary>
    <Fact>
    Public Sub UnCRCQueNoCoincideDejaElComponentePendiente()
        Dim servidor As String = Path.Combine(Comun.Servidor("componentes.example"), "descargas", "componentes")
        File.WriteAllText(Path.Combine(servidor, "AceRedist_32.msi.crc"), "00000000000000000000000000000000")
        Dim previo As String = Path.Combine(App, "componentes", "dotNetFx40_Full_x86_x64.exe")
        Directory.CreateDirectory(Path.GetDirectoryName(previo))
        File.Copy(Path.Combine(servidor, "dotNetFx40_Full_x86_x64.exe"), previo, True)
        File.SetLastWriteTime(previo, #1/1/2020#)
        Try
            Using f As frmPostInst = Asistente(TipoInstalacion.Cliente, Function(a) TypeOf a.pControl.Controls(0) Is ctrWizard_5_Descarga AndAlso CType(a.pControl.Controls(0), ctrWizard_5_Descarga).btnRepetir.Visible)
                Assert.IsType(Of ctrWizard_5_Descarga)(f.pControl.Controls(0))
                Assert.Equal("&Salir", f.btnSiguiente.Text)
                Dim paso As ctrWizard_5_Descarga = CType(f.pControl.Controls(0), ctrWizard_5_Descarga)
                Assert.False(SiguienteActivoAlRepetir(f, paso.btnRepetir, paso.lblInfo))
            End Using
            Assert.Equal(#1/1/2020#, File.GetLastWriteTime(previo))
        Finally
            File.Delete(Path.Combine(servidor, "AceRedist_32.msi.crc"))
        End Try
    End Sub

End Class
