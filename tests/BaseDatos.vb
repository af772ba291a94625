Imports PostInst
Imports autoUpdate
Imports autoUpdate.Sytaza.ADO

''' <summary>PI6 and PI7: what step 7 rests on, saving the database settings and checking addresses (the steps run in Componentes).</summary>
Public Class BaseDatos
    Implements IDisposable

    ''' <summary>
    ''' This is the path of the settings database, copied fresh for each test; xUnit builds a new
    ''' instance per test and disposes it afterwards.
    ''' </summary>
    Private ReadOnly Configuracion As String

    Public Sub New()
        PostInst.Instalacion.modInstalacionGeneral.CrearVariablesGlobales()
        ' The stored path uses backslashes, so they are turned into the platform's separator
        ' before any file call.
        Configuracion = Global.autoUpdate.Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE.Replace("\"c, Path.DirectorySeparatorChar)
        Directory.CreateDirectory(Path.GetDirectoryName(Configuracion))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), Configuracion, True)
        ' It is cleared after the copy, and again after the file is overwritten below, so the next
        ' settings call does not keep a connection set up earlier.
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Path.GetDirectoryName(Configuracion), True)
    End Sub

    <Fact>
    Public Sub GuardarConfiguracionEscribeLaFila1()
        Assert.True(PostInst.Instalacion.modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {
            .Servidor = "10.0.0.9", .Puerto = "3400", .BBDD = "OTRA", .Usuario = "ana", .Clave = "c1", .TimeOut = "30"}))
        ' Row 1 holds server, port, database, user and password joined by |, and TimeOut is not
        ' part of it.
        Assert.Equal("10.0.0.9|3400|OTRA|ana|c1", Guardada())

        File.WriteAllText(Configuracion, "no es una base de datos")
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        ' A file that is not a database makes the save return False instead of throwing.
        Assert.False(PostInst.Instalacion.modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {.Servidor = "x", .Puerto = "1"}))
    End Sub

    ''' <summary>PI7: the search of the network stops when its caller's flag is set during it.</summary>
    <Fact>
    Public Sub LaBusquedaSeParaConLaMarcaDeQuienLlama()
        ' The port is kept so it can be restored in Finally, since later tests share it.
        Dim puerto As String = PostInst.Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO
        ' No server answers on this port, so only the flag can end the search before its 254 addresses.
        PostInst.Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO = "1"
        ListaEquipos = New Dictionary(Of Integer, cEquipo)
        Dim parar As Boolean = False
        Using barra As New ProgressBar(), etiqueta As New KryptonLabel(), reloj As New Timer With {.Interval = 500}
            ' The timer sets the flag after 500 ms; the search still returns True, and the bar
            ' stops short of 100.
            AddHandler reloj.Tick, Sub() parar = True
            reloj.Start()
            Try
                Assert.True(cNetWork.localizarEquipos(barra, etiqueta, parar))
            Finally
                PostInst.Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO = puerto
            End Try
            Assert.True(barra.Value < 100)
        End Using
    End Sub

    <Fact>
    Public Sub EsIPValida()
        ' Surrounding spaces are accepted, while an empty string, an IPv6 address, three parts, a
        ' part over 255 or a letter are rejected.
        Assert.True(cNetWork.esIPValida(" 10.77.0.1 "))
        Assert.False(cNetWork.esIPValida(""))
        Assert.False(cNetWork.esIPValida("::1"))
        Assert.False(cNetWork.esIPValida("10.77.1"))
        Assert.False(cNetWork.esIPValida("10.77.0.256"))
        Assert.False(cNetWork.esIPValida("10.77.a.1"))
    End Sub

End Class
