Imports autoUpdate
Imports autoUpdate.Sytaza.ADO
Imports autoUpdate.Sytaza.ADO.MySQL

''' <summary>AU8 (the settings store) and AU9 (the MySQL helper).</summary>
Public Class Datos

    ''' <summary>
    ''' The test works on its own copy of the shipped config.sqlite, so the saves and the delete
    ''' below change only that copy and never the file in the build folder that other tests copy.
    ''' </summary>
    <Fact>
    Public Sub LaConfiguracionSeCargaGuardaYElimina()
        Dim fichero As String = Path.Combine(Nueva(), "config.sqlite")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos", "config.sqlite"), fichero)
        Global.autoUpdate.Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE = fichero
        ' Conexion is shared by every cConfiguracion user; clearing it after changing the path
        ' makes the next load connect to the copy rather than reuse a connection opened earlier.
        cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        Dim conf As cConfiguracion = cConfiguracionBase(Of cConfiguracion).Instancia

        conf.Cargar(1)
        Assert.Equal({"127.0.0.1", "usuario", "QFISIO"}, {conf.BBDDServidor, conf.BBDDUsuario, conf.BBDDNombre})
        Assert.Equal(3336, conf.BBDDPuerto)

        conf.BBDDPuerto = 3400
        conf.Guardar()
        ' Loading row 2 in between replaces the loaded fields, so reading 3400 after reloading row
        ' 1 proves Guardar stored the port and did not merely keep it in memory.
        conf.Cargar(2)
        Assert.Equal("qclinicas", conf.BBDDNombre)
        conf.Cargar(1)
        Assert.Equal(3400, conf.BBDDPuerto)

        ' A new row takes the next key, so saving it again updates that row.
        conf.Id = 0
        conf.BBDDServidor = "otro"
        conf.Guardar()
        ' With Id set to 0, Guardar inserts and writes the new key back into conf.Id, which is why
        ' the next Guardar updates that same row instead of inserting again.
        Assert.Equal(2, conf.Id)
        conf.BBDDPuerto = 3500
        conf.Guardar()
        ' Cargar also takes a whole SELECT; filtering on the server 'otro' finds the inserted row
        ' and shows that the second save reached it.
        conf.Cargar("SELECT * FROM tConfiguracion WHERE BBDDServidor = 'otro'")
        Assert.Equal(3500, conf.BBDDPuerto)
        conf.Eliminar(New Dictionary(Of String, Object) From {{"Id", 2}})
        conf.Cargar("SELECT * FROM tConfiguracion WHERE BBDDServidor = 'otro'")
        Assert.Equal("127.0.0.1", conf.BBDDServidor)
    End Sub

    ''' <summary>A connection string to a file without a password: the file is keyed and keeps being read.</summary>
    <Fact>
    Public Sub UnaCadenaDeConexionSinClaveSigueSirviendo()
        Dim fichero As String = Path.Combine(Nueva(), "plano.sqlite")
        Using c As New Data.SQLite.SQLiteConnection("Data Source=" & fichero)
            c.Open()
            ' The file is built directly with System.Data.SQLite and no password; its one row sets
            ' only Id and BBDDServidor, leaving the other columns NULL.
            Using cmd As New Data.SQLite.SQLiteCommand("CREATE TABLE tConfiguracion (Id INTEGER PRIMARY KEY, EnvioErrores BOOLEAN, BBDDServidor TEXT, BBDDUsuario TEXT, BBDDPassword TEXT, BBDDNombre TEXT, BBDDPuerto INTEGER); INSERT INTO tConfiguracion (Id, BBDDServidor) VALUES (1, 'plano')", c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim conf As cConfiguracion = cConfiguracionBase(Of cConfiguracion).Instancia
        Try
            ' CadenaConexion and Conexion are shared members of the base type, so both are reset
            ' in Finally; otherwise later tests using Instancia would keep reading this file.
            cConfiguracionBase(Of cConfiguracion).CadenaConexion = "Data Source=" & fichero & ";"
            cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
            conf.Cargar(1)
            Assert.Equal("plano", conf.BBDDServidor)
            conf.BBDDPuerto = 3401
            conf.Guardar()
            conf.Cargar(1)
            ' The port is compared as text so that both values fit one string array; 3401 shows
            ' that the save reached the plain file.
            Assert.Equal({"plano", "3401"}, {conf.BBDDServidor, CStr(conf.BBDDPuerto)})
        Finally
            cConfiguracionBase(Of cConfiguracion).CadenaConexion = ""
            cConfiguracionBase(Of cConfiguracion).Conexion = Nothing
        End Try
    End Sub

    Private Shared ReadOnly Conf As New strConfiguracionBBDD With {.BBDD = "QFISIO", .Servidor = "127.0.0.1", .Puerto = "3336", .Usuario = "root",
        .Clave = Global.autoUpdate.Sistema.BaseDatos.modSistema_BaseDatos._BASE_DATOS_ROOT_PASS, .TimeOut = "30"}

    <Fact>
    Public Sub ConexionesYComprobaciones()
        Dim cmd As New cComandoSQL_MySQL(Conf)
        ' The string names Database, Data Source, Port, User Id, Password and Connection Timeout
        ' in that order, each ending in ';', with a trailing space; an empty database name drops
        ' the Database part, as the next assertion shows.
        Assert.Equal("Database=QFISIO;Data Source=127.0.0.1;Port=3336;User Id=root;Password=" & Conf.Clave & ";Connection Timeout=30; ", cmd.obtenerCadenaConexion())
        Assert.Equal("Data Source=h;Port=1;User Id=u;Password=c;Connection Timeout=5; ", cmd.obtenerCadenaConexion("", "h", "1", "u", "c", 5))
        ' Conectar hands back an open connection that the caller owns and disposes.
        Using conn As IDbConnection = cmd.Conectar()
            Assert.Equal(ConnectionState.Open, conn.State)
        End Using
        Dim mala As strConfiguracionBBDD = Conf
        mala.Clave = "no es la clave"
        ' A wrong password makes Conectar return Nothing instead of throwing.
        Assert.Null(cmd.Conectar(mala))
        ' A table check is True only when the connection works and the table exists, so a missing
        ' table or a bad password both give False.
        Assert.True(cmd.compruebaConexion("Usuarios"))
        Assert.False(cmd.compruebaConexion("NoExiste"))
        Assert.False(cmd.compruebaConexion(mala, "Usuarios"))
        ' A failing statement is reported as -1 rather than raised.
        Assert.Equal(-1L, cmd.ejecutarCONSULTA("UPDATE NoExiste SET a = 1"))
        Assert.Contains("usuarios", cmd.obtenerTablas())

        ' Each check and each list of tables gives its connection back.
        Dim antes As Long = cmd.obtenerValor_1_1("SELECT COUNT(*) FROM information_schema.PROCESSLIST")
        ' Three rounds of checks and table lists: if any of them leaked a connection, PROCESSLIST
        ' would count more sessions afterwards than before.
        For i As Integer = 1 To 3
            cmd.compruebaConexion("Usuarios")
            cmd.compruebaConexion("NoExiste")
            cmd.obtenerTablas()
        Next
        ' obtenerValor_1_1 must release its own connection too, or the two counts would differ.
        Assert.Equal(antes, cmd.obtenerValor_1_1("SELECT COUNT(*) FROM information_schema.PROCESSLIST"))
    End Sub

    <Fact>
    Public Sub InsertarActualizarYLeer()
        Dim cmd As New cComandoSQL_MySQL(Conf)
        ' The table is dropped and recreated so the auto-increment counter starts at 1 on every
        ' run.
        cmd.ejecutarCONSULTA("DROP TABLE IF EXISTS pruebas_ado")
        cmd.ejecutarCONSULTA("CREATE TABLE pruebas_ado (Id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(40), importe DECIMAL(6,2), nota VARCHAR(10))")
        Assert.Equal(1, cmd.obtenerSiguienteID("pruebas_ado"))

        ' Values are passed as text: the quote in O'Brien survives, '2,5' is stored as 2.50, and
        ' the word NULL becomes SQL NULL, as the CONCAT_WS check shows.
        Dim id As Long = cmd.Insert(New ArrayList From {"nombre", "importe", "nota"}, New ArrayList From {"O'Brien", "2,5", "NULL"}, "pruebas_ado", True)
        Assert.Equal(1L, id)
        Assert.Equal(2, cmd.obtenerSiguienteID("pruebas_ado", "Id"))
        ' IFNULL turns the NULL note into empty text, which is why the result ends in '|'.
        Assert.Equal("O'Brien|2.50|", cmd.obtenerValor_1_a("SELECT CONCAT_WS('|', nombre, importe, IFNULL(nota, '')) AS f FROM pruebas_ado", "f"))

        Assert.True(cmd.Update(New ArrayList From {"nombre", "importe"}, New ArrayList From {"Ana", "7"}, "pruebas_ado", "Id", "1"))
        ' obtenerValor_1_1 gives a Long: the DECIMAL 7.00 reads as 7, and MAX over a column
        ' holding only NULL reads as 0.
        Assert.Equal(7L, cmd.obtenerValor_1_1("SELECT importe FROM pruebas_ado WHERE Id = 1"))
        Assert.Equal(0L, cmd.obtenerValor_1_1("SELECT MAX(nota) FROM pruebas_ado"))
        Assert.True(cmd.yaExiste("pruebas_ado", "nombre", "Ana"))
        ' The extra condition must hold as well, so 'importe > 10' turns the match into False;
        ' O'Brien is gone because the row was renamed to Ana.
        Assert.False(cmd.yaExiste("pruebas_ado", "nombre", "Ana", "importe > 10"))
        Assert.False(cmd.yaExiste("pruebas_ado", "nombre", "O'Brien"))
        Using r As IDataReader = cmd.obtenerReader("SELECT nombre FROM pruebas_ado")
            Assert.True(r.Read())
            Assert.Equal("Ana", r.GetString(0))
        End Using
        ' A query that returns no row gives an empty string.
        Assert.Equal("", cmd.obtenerValor_1_a("SELECT nombre FROM pruebas_ado WHERE Id = 99", "nombre"))
        ' Update tells whether rows changed, whatever the key's type.
        Assert.True(cmd.Update(New ArrayList From {"nota", "importe"}, New ArrayList From {"x", "0"}, "pruebas_ado", "nombre", "Ana"))
        ' The key here is a numeric column, and the match on 0 still counts as a changed row.
        Assert.True(cmd.Update(New ArrayList From {"nota"}, New ArrayList From {"y"}, "pruebas_ado", "importe", "0"))
        Assert.Equal("y", cmd.obtenerValor_1_a("SELECT nota FROM pruebas_ado WHERE Id = 1", "nota"))
        Assert.False(cmd.Update(New ArrayList From {"nota"}, New ArrayList From {"z"}, "pruebas_ado", "nombre", "nadie"))
        Dim mala As strConfiguracionBBDD = Conf
        mala.Clave = "no es la clave"
        ' A configuration that cannot connect makes Update return False rather than throw.
        Assert.False(cmd.Update(mala, New ArrayList From {"nota"}, New ArrayList From {"z"}, "pruebas_ado", "nombre", "Ana"))
        ' Both single and double quotes are stripped, so 'Id' "1" becomes Id 1.
        Assert.Equal("Id 1", ComandoSQL.QuitarComillas("'Id' ""1"""))
    End Sub

End Class
