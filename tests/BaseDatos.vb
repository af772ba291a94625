Imports PostInst
Imports autoUpdate
Imports autoUpdate.Sytaza.ADO
Imports PostSistema = PostInst.Sistema.Configuracion.modSistema

''' <summary>PI6 and PI7: step 7 saves the database settings, found on the network for a client.</summary>
Public Class BaseDatos
    Implements IDisposable

    Private ReadOnly Configuracion As String

    Public Sub New()
        PostInst.Instalacion.modInstalacionGeneral.CrearVariablesGlobales()
        Configuracion = Global.autoUpdate.Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE.Replace("\"c, Path.DirectorySeparatorChar)
        Directory.CreateDirectory(Path.GetDirectoryName(Configuracion))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), Configuracion, True)
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Path.GetDirectoryName(Configuracion), True)
    End Sub

    Private Function Guardada() As String
        Dim conf As cConfiguracion = cConfiguracionBase(Of cConfiguracion).Instancia
        conf.Cargar(1)
        Return String.Join("|", conf.BBDDServidor, conf.BBDDPuerto, conf.BBDDNombre, conf.BBDDUsuario, conf.BBDDPassword)
    End Function

    <Fact>
    Public Sub GuardarConfiguracionEscribeLaFila1()
        Assert.True(PostInst.Instalacion.modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {
            .Servidor = "10.0.0.9", .Puerto = "3400", .BBDD = "OTRA", .Usuario = "ana", .Clave = "c1", .TimeOut = "30"}))
        Assert.Equal("10.0.0.9|3400|OTRA|ana|c1", Guardada())

        File.WriteAllText(Configuracion, "no es una base de datos")
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        Assert.False(PostInst.Instalacion.modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {.Servidor = "x", .Puerto = "1"}))
    End Sub

    <Fact>
    Public Sub EsIPValida()
        Assert.True(cNetWork.esIPValida(" 10.77.0.1 "))
        Assert.False(cNetWork.esIPValida(""))
        Assert.False(cNetWork.esIPValida("::1"))
        Assert.False(cNetWork.esIPValida("10.77.1"))
        Assert.False(cNetWork.esIPValida("10.77.0.256"))
        Assert.False(cNetWork.esIPValida("10.77.a.1"))
    End Sub

    ''' <summary>Runs step 7 of the wizard for the given type, until it moves on to step 8.</summary>
    Private Sub Paso7(ByVal tipo As TipoInstalacion)
        Using f As New frmPostInst()
            f.Show()
            GetType(frmPostInst).GetField("Paso", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, 6)
            f.tipoInstalacion = tipo
            f.btnSiguiente.PerformClick()
            Dim limite As Date = Now.AddSeconds(120)
            While Not TypeOf f.pControl.Controls(0) Is ctrWizard_8_Finalizacion AndAlso Now < limite
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            Assert.IsType(Of ctrWizard_8_Finalizacion)(f.pControl.Controls(0))
        End Using
    End Sub

    <Fact>
    Public Sub ElServidorGuardaSuPropiaDireccion()
        Paso7(TipoInstalacion.Servidor)
        Assert.Equal("127.0.0.1|3336|QFISIO|usuario|" & PostSistema._BASE_DATOS_USER_PASS, Guardada())
    End Sub

    ''' <summary>The search pings the namespace's network (scripts/entorno), where MariaDB answers at 10.77.0.1.</summary>
    <Fact>
    Public Sub ElClienteEncuentraElServidorEnLaRed()
        Paso7(TipoInstalacion.Cliente)
        Assert.Equal("10.77.0.1|3336|QFISIO|usuario|" & PostSistema._BASE_DATOS_USER_PASS, Guardada())
    End Sub

End Class
