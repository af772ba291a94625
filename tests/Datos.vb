Imports autoUpdate
Imports autoUpdate.Sytaza.ADO
Imports autoUpdate.Sytaza.ADO.MySQL

''' <summary>AU8 (the settings store) and AU9 (the MySQL helper).</summary>
Public Class Datos

    <Fact>
    Public Sub LaConfiguracionSeCargaGuardaYElimina()
        Dim fichero As String = Path.Combine(Nueva(), "config.sqlite")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), fichero)
        Global.autoUpdate.Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE = fichero
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        Dim conf As cConfiguracion = cConfiguracionBase(Of cConfiguracion).Instancia

        conf.Cargar(1)
        Assert.Equal({"127.0.0.1", "usuario", "QFISIO"}, {conf.BBDDServidor, conf.BBDDUsuario, conf.BBDDNombre})
        Assert.Equal(3336, conf.BBDDPuerto)

        conf.BBDDPuerto = 3400
        conf.Guardar()
        conf.Cargar(2)
        Assert.Equal("qclinicas", conf.BBDDNombre)
        conf.Cargar(1)
        Assert.Equal(3400, conf.BBDDPuerto)

        conf.Id = 0
        conf.BBDDServidor = "otro"
        conf.Guardar()
        conf.Cargar("SELECT * FROM tConfiguracion WHERE BBDDServidor = 'otro'")
        Assert.Equal(3400, conf.BBDDPuerto)
        conf.Eliminar(New Dictionary(Of String, Object) From {{"Id", 0}})
        conf.Cargar("SELECT * FROM tConfiguracion WHERE BBDDServidor = 'otro'")
        Assert.Equal("127.0.0.1", conf.BBDDServidor)
    End Sub

    Private Shared ReadOnly Conf As New strConfiguracionBBDD With {.BBDD = "QFISIO", .Servidor = "127.0.0.1", .Puerto = "3336", .Usuario = "root",
        .Clave = Global.autoUpdate.Sistema.BaseDatos.modSistema_BaseDatos._BASE_DATOS_ROOT_PASS, .TimeOut = "30"}

    <Fact>
    Public Sub ConexionesYComprobaciones()
        Dim cmd As New cComandoSQL_MySQL(Conf)
        Assert.Equal("Database=QFISIO;Data Source=127.0.0.1;Port=3336;User Id=root;Password=" & Conf.Clave & ";Connection Timeout=30; ", cmd.obtenerCadenaConexion())
        Assert.Equal("Data Source=h;Port=1;User Id=u;Password=c;Connection Timeout=5; ", cmd.obtenerCadenaConexion("", "h", "1", "u", "c", 5))
        Using conn As IDbConnection = cmd.Conectar()
            Assert.Equal(ConnectionState.Open, conn.State)
        End Using
        Dim mala As strConfiguracionBBDD = Conf
        mala.Clave = "no es la clave"
        Assert.Null(cmd.Conectar(mala))
        Assert.True(cmd.compruebaConexion("Usuarios"))
        Assert.False(cmd.compruebaConexion("NoExiste"))
        Assert.False(cmd.compruebaConexion(mala, "Usuarios"))
        Assert.Equal(-1L, cmd.ejecutarCONSULTA("UPDATE NoExiste SET a = 1"))
        Assert.Contains("usuarios", cmd.obtenerTablas())
    End Sub

    <Fact>
    Public Sub InsertarActualizarYLeer()
        Dim cmd As New cComandoSQL_MySQL(Conf)
        cmd.ejecutarCONSULTA("DROP TABLE IF EXISTS pruebas_ado")
        cmd.ejecutarCONSULTA("CREATE TABLE pruebas_ado (Id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(40), importe DECIMAL(6,2), nota VARCHAR(10))")
        Assert.Equal(1, cmd.obtenerSiguienteID("pruebas_ado"))

        Dim id As Long = cmd.Insert(New ArrayList From {"nombre", "importe", "nota"}, New ArrayList From {"O'Brien", "2,5", "NULL"}, "pruebas_ado", True)
        Assert.Equal(1L, id)
        Assert.Equal(2, cmd.obtenerSiguienteID("pruebas_ado", "Id"))
        Assert.Equal("O'Brien|2.50|", cmd.obtenerValor_1_a("SELECT CONCAT_WS('|', nombre, importe, IFNULL(nota, '')) AS f FROM pruebas_ado", "f"))

        Assert.True(cmd.Update(New ArrayList From {"nombre", "importe"}, New ArrayList From {"Ana", "7"}, "pruebas_ado", "Id", "1"))
        Assert.Equal(7L, cmd.obtenerValor_1_1("SELECT importe FROM pruebas_ado WHERE Id = 1"))
        Assert.Equal(0L, cmd.obtenerValor_1_1("SELECT MAX(nota) FROM pruebas_ado"))
        Assert.True(cmd.yaExiste("pruebas_ado", "nombre", "Ana"))
        Assert.False(cmd.yaExiste("pruebas_ado", "nombre", "Ana", "importe > 10"))
        Assert.False(cmd.yaExiste("pruebas_ado", "nombre", "O'Brien"))
        Using r As IDataReader = cmd.obtenerReader("SELECT nombre FROM pruebas_ado")
            Assert.True(r.Read())
            Assert.Equal("Ana", r.GetString(0))
        End Using
        Assert.Equal("", cmd.obtenerValor_1_a("SELECT nombre FROM pruebas_ado WHERE Id = 99", "nombre"))
        ' Update tells whether rows changed, whatever the key's type.
        Assert.True(cmd.Update(New ArrayList From {"nota", "importe"}, New ArrayList From {"x", "0"}, "pruebas_ado", "nombre", "Ana"))
        Assert.True(cmd.Update(New ArrayList From {"nota"}, New ArrayList From {"y"}, "pruebas_ado", "importe", "0"))
        Assert.Equal("y", cmd.obtenerValor_1_a("SELECT nota FROM pruebas_ado WHERE Id = 1", "nota"))
        Assert.False(cmd.Update(New ArrayList From {"nota"}, New ArrayList From {"z"}, "pruebas_ado", "nombre", "nadie"))
        Assert.Equal("Id 1", ComandoSQL.QuitarComillas("'Id' ""1"""))
    End Sub

End Class
