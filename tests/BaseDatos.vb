Imports PostInst
Imports autoUpdate
Imports autoUpdate.Sytaza.ADO

''' <summary>PI6 and PI7: what step 7 rests on, saving the database settings and checking addresses (the steps run in Componentes).</summary>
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

End Class
