Imports System.Data.SQLite

''' <summary>
''' Para crear una clase que permite la lectura/escritura a una BBDD
''' </summary>
Public MustInherit Class cConfiguracionBase(Of T As {Class, New})
    ''' <summary>
    ''' ObtenerConexion tries this password first. A file that opens without a password gets it set
    ''' by EncriptarConexion.
    ''' </summary>
    Private Const CLAVE As String = "<CLAVE_CIFRADO>"

#Region "Variables"
    ''' <summary>
    ''' Shared fields in a generic class exist once per closed type, so each subclass has its own
    ''' cached connection and connection string.
    ''' </summary>
    Private Shared _Conexion As SQLiteConnection = Nothing
    Private Shared _CadenaConexion As String = String.Empty
    ''' <summary>
    ''' Conexion establecida con la BBDD
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property Conexion As SQLiteConnection
        Get
            ' If ObtenerConexion returns Nothing, the field stays Nothing and the next access
            ' tries again. Once it is set, later changes to _RUTA_SQLITE are not seen here.
            If _Conexion Is Nothing Then
                _Conexion = ObtenerConexion(Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE)
            End If

            Return _Conexion
        End Get
        Set(value As SQLiteConnection)
            _Conexion = value
        End Set
    End Property
    ''' <summary>
    ''' Cadena de conexión que se utiliza para la conexión con la BBDD
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Shared Property CadenaConexion As String
        Get
            Return _CadenaConexion
        End Get
        Set(value As String)
            _CadenaConexion = value
        End Set
    End Property


    Private _NombreTabla As String = "tConfiguracion"
    ''' <summary>
    ''' Nombre en la BBDD de la tabla donde se guarda el objeto
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NombreTabla As String
        Get
            Return _NombreTabla
        End Get
        Set(value As String)
            _NombreTabla = value
        End Set
    End Property

    ''' <summary>
    ''' Insertar, Actualizar, Guardar and Cargar all read and write this shared object through
    ''' CallByName, not Me.
    ''' </summary>
    Private Shared _Instancia As T = Activator.CreateInstance(Of T)()
    ''' <summary>
    ''' Clase con la configuracion cargada
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property Instancia As T
        Get
            If _Instancia Is Nothing Then _Instancia = Activator.CreateInstance(Of T)()
            Return _Instancia
        End Get
    End Property
#End Region

#Region "Funciones Conexiones"
    ''' <summary>
    ''' Retorna un objeto Conexion
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function ObtenerConexion(ByVal eRutaFichero As String) As SQLiteConnection
        Dim conn As SQLiteConnection = Nothing
        ' SQLite opens the file itself, so the path takes this system's separator.
        eRutaFichero = eRutaFichero.Replace("\"c, IO.Path.DirectorySeparatorChar)

        ' An explicit connection string takes precedence. If it cannot be opened, an exception is
        ' thrown and the file path is not tried.
        If Not String.IsNullOrEmpty(_CadenaConexion) Then
            If SePuedeConectar(_CadenaConexion) Then
                conn = New SQLiteConnection(_CadenaConexion)
                ' Once the file is keyed with CLAVE, the connection string carries it too.
                If EncriptarConexion(conn) Then
                    _CadenaConexion = New SQLiteConnectionStringBuilder(_CadenaConexion) With {.Password = CLAVE}.ToString()
                    conn.ConnectionString = _CadenaConexion
                End If
                Return conn
            Else
                Throw New Exception("La cadena de conexión establecida no es válida")
            End If
        End If

        ' First tries the file with CLAVE. If that fails but the file opens without a password,
        ' CLAVE is set on the file and, when that succeeds, added to the returned connection string.
        If SePuedeConectar(String.Format("Data Source={0};Password={1}", eRutaFichero, CLAVE)) Then
            Return New SQLiteConnection(String.Format("Data Source={0};Password={1}", eRutaFichero, CLAVE))
        ElseIf SePuedeConectar(String.Format("Data Source={0};", eRutaFichero)) Then
            conn = New SQLiteConnection(String.Format("Data Source={0};", eRutaFichero))
            ' The base string already ends with a semicolon, so appending gives "Data
            ' Source=...;Password=...".
            If EncriptarConexion(conn) Then conn.ConnectionString &= "Password=" & CLAVE
            Return conn
        Else
            ' Neither attempt opened the file. AbrirConexion then returns False for this Nothing.
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Abre una conexión
    ''' </summary>
    ''' <param name="conn">Conexión a abrir</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function AbrirConexion(ByVal conn As SQLiteConnection) As Boolean
        If conn IsNot Nothing Then
            ' Open is skipped when the connection is already connecting or open, so the shared
            ' connection can be passed in repeatedly. True is returned in every non-Nothing case.
            If Not conn.State = ConnectionState.Connecting AndAlso Not conn.State = ConnectionState.Open Then
                conn.Open()
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Cierra una conexión
    ''' </summary>
    ''' <param name="conn">Conexión a cerrar</param>
    ''' <remarks></remarks>
    Private Shared Sub CerrarConexion(ByVal conn As SQLiteConnection)
        If conn IsNot Nothing AndAlso conn.State <> ConnectionState.Closed Then conn.Close()
    End Sub

    ''' <summary>
    ''' Opens and closes a throwaway connection. Any exception counts as not connectable and is not
    ''' rethrown.
    ''' </summary>
    Private Shared Function SePuedeConectar(ByVal CadConexion As String) As Boolean
        Dim conn As SQLiteConnection = Nothing

        Try
            conn = New SQLiteConnection(CadConexion)
            AbrirConexion(conn)
            Return True
        Catch ex As Exception
            Return False
        Finally
            CerrarConexion(conn)
        End Try

    End Function

    ''' <summary>
    ''' Reopens the connection, sets CLAVE as the file password, and always leaves the connection
    ''' closed. Failure returns False instead of raising.
    ''' </summary>
    Private Shared Function EncriptarConexion(ByRef Conexion As SQLiteConnection) As Boolean
        If Conexion Is Nothing Then Return False

        Try
            CerrarConexion(Conexion)
            AbrirConexion(Conexion)
            Conexion.ChangePassword(CLAVE)
            Return True
        Catch ex As Exception
            Return False
        Finally
            CerrarConexion(Conexion)
        End Try


    End Function

#End Region

#Region "Funcions Accesso a Datos"
    ''' <summary>
    ''' Ejecuta la Sentencia SQL del comando recibido
    ''' </summary>
    Private Sub EjecutarComandoNonQuery(ByRef Comando As IDbCommand)
        ' Uses the shared Conexion and opens and closes it around each command. If no connection
        ' can be made, the command is not run and no error is raised.
        If AbrirConexion(Conexion) Then
            Try
                Comando.Connection = Conexion
                Comando.Prepare()
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                Throw ex
            Finally
                CerrarConexion(Conexion)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Retorna en una tabla los datos que devuelve la Sentencia SQL del comando recibido
    ''' </summary>
    Public Function ObtenerDataTable(ByVal Comando As SQLiteCommand) As DataTable
        ' Builds a new connection from _RUTA_SQLITE on every call instead of using the cached
        ' Conexion. Returns Nothing when no connection can be opened.
        Dim conn As SQLiteConnection = ObtenerConexion(Sistema.BaseDatos.modBaseDatos._RUTA_SQLITE)
        Dim da As New SQLiteDataAdapter
        Dim dt As New DataTable

        If AbrirConexion(conn) Then
            Try
                Comando.Connection = conn
                da.SelectCommand = Comando
                da.Fill(dt)
                ' Finally still runs after this Return, so the adapter is disposed and the
                ' connection closed before the caller gets dt.
                Return dt
            Catch ex As Exception
                Throw ex
            Finally
                da.Dispose()
                CerrarConexion(conn)
            End Try
        End If

        Return Nothing
    End Function

#End Region

#Region "Procedimientos Genéricos"
    ''' <summary>
    ''' Inserta el objeto a la BBDD
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Insertar() As Boolean
        ' For cConfiguracion this builds "INSERT INTO tConfiguracion(EnvioErrores, BBDDServidor,
        ' ..., Id) VALUES (@EnvioErrores, @BBDDServidor, ..., @Id)" in dictionary order.
        Dim Campos As String = String.Empty
        Dim Valores As String = String.Empty
        Dim Comando As New SQLiteCommand()

        For Each Activo As Mapeado In ObtenerDiccionario()
            ' A key still at its default takes the next free value, so the object keeps the key of
            ' its row and the next Guardar updates it.
            If Activo.EsClave AndAlso Activo.ValorPorDefecto.Equals(CallByName(Instancia, Activo.CampoClase, CallType.Get)) Then
                CallByName(Instancia, Activo.CampoClase, CallType.Set, ObtenerDataTable(New SQLiteCommand(String.Format("SELECT IFNULL(MAX({0}), 0) + 1 FROM {1}", Activo.CampoBaseDatos, _NombreTabla))).Rows(0)(0))
            End If
            If Not String.IsNullOrEmpty(Campos) Then
                Campos &= ", "
                Valores &= ", "
            End If

            Campos &= Activo.CampoBaseDatos
            Valores &= "@" & Activo.CampoBaseDatos

            Comando.Parameters.AddWithValue(Activo.CampoBaseDatos, CallByName(Instancia, Activo.CampoClase, CallType.Get))
        Next

        Comando.CommandText = String.Format("INSERT INTO {0}({1}) VALUES ({2})", _
                                            _NombreTabla, Campos, Valores)

        Try
            EjecutarComandoNonQuery(Comando)
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Actualiza el objeto en la BBDD
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Actualizar() As Boolean
        Dim Campos As String = String.Empty
        Dim Claves As String = String.Empty
        Dim Comando As New SQLiteCommand()

        For Each Activo As Mapeado In ObtenerDiccionario()

            ' Key fields are joined with AND into the WHERE and the rest go into SET, e.g. "UPDATE
            ' tConfiguracion SET EnvioErrores = @EnvioErrores, ... WHERE(Id = @Id)".
            If Activo.EsClave Then
                If Not String.IsNullOrEmpty(Claves) Then
                    Claves &= " AND "
                End If

                Claves &= String.Format("{0} = @{0}", Activo.CampoBaseDatos)
                Comando.Parameters.AddWithValue(Activo.CampoBaseDatos, CallByName(Instancia, Activo.CampoClase, CallType.Get))
            Else
                If Not String.IsNullOrEmpty(Campos) Then
                    Campos &= ", "
                End If

                Campos &= String.Format("{0} = @{0}", Activo.CampoBaseDatos)
                Comando.Parameters.AddWithValue(Activo.CampoBaseDatos, CallByName(Instancia, Activo.CampoClase, CallType.Get))
            End If

        Next
        Comando.CommandText = String.Format("UPDATE {0} SET {1} WHERE({2})", _
                                            _NombreTabla, Campos, Claves)

        Try
            EjecutarComandoNonQuery(Comando)
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Guarda los datos del objeto en la BBDD
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Guardar()
        ' Updates when any key field differs from its default, otherwise inserts. For
        ' cConfiguracion, Id 0 means insert.
        Dim EsActualizar As Boolean = False

        For Each Activo As Mapeado In ObtenerDiccionario()

            If Activo.EsClave Then
                ' Equals on boxed values compares the type as well as the value. A default of a
                ' different numeric type from the field never matches, so it always leads to an
                ' update.
                If Not Activo.ValorPorDefecto.Equals(CallByName(Instancia, Activo.CampoClase, CallType.Get)) Then
                    EsActualizar = True
                End If
            End If
        Next
        If EsActualizar Then
            Return Actualizar()
        Else
            Return Insertar()
        End If
    End Function

    ''' <summary>
    ''' Elimina el objeto de la BBDD
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Eliminar(ByVal CamposClave As Dictionary(Of String, Object)) As Boolean
        Dim Claves As String = String.Empty
        Dim Comando As New SQLiteCommand()

        ' Each entry becomes an equality condition joined with AND. An empty dictionary deletes
        ' every row in the table.
        For Each Clave As KeyValuePair(Of String, Object) In CamposClave
            If Not String.IsNullOrEmpty(Claves) Then
                Claves &= " AND "
            End If

            Claves &= String.Format("{0} = @{0}", Clave.Key)
            Comando.Parameters.AddWithValue(Clave.Key, Clave.Value)
        Next

        If CamposClave.Count > 0 Then
            Comando.CommandText = String.Format("DELETE FROM {0} WHERE({1})", _NombreTabla, Claves)
        Else
            Comando.CommandText = String.Format("DELETE FROM {0}", _NombreTabla, Claves)
        End If

        Try
            EjecutarComandoNonQuery(Comando)
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Recupera el objeto almacenado en la BBDD a partir del ID
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cargar(ByVal id As Integer)
        Cargar(Nothing, id)
    End Sub

    Public Sub Cargar(ByVal Consulta As String)
        Cargar(Consulta, 0)
    End Sub

    Public Sub Cargar()
        Cargar(Nothing, 0)
    End Sub

    ''' <summary>
    ''' Without an id the whole table is read. The row is applied only when exactly one comes back.
    ''' </summary>
    Public Sub Cargar(ByVal consulta As String, ByVal id As Integer)
        Dim Comando As SQLiteCommand

        'Establecer la consulta
        If consulta Is Nothing Then
            consulta = String.Format("SELECT * FROM {0}", _NombreTabla)
        End If

        ' " WHERE Id = @Id" is appended to whatever query was passed, so a custom query used with
        ' an id must not have its own WHERE clause.
        If id > 0 Then
            consulta &= " WHERE Id = @Id"
        End If

        Comando = New SQLiteCommand(consulta)
        If id > 0 Then
            Comando.Parameters.AddWithValue("Id", id)
        End If

        Dim dt As DataTable = ObtenerDataTable(Comando)

        ' No rows, more than one row, or no connection all reset every mapped field to its default
        ' instead of raising.
        If dt Is Nothing OrElse dt.Rows.Count <> 1 Then
            'No hay datos, asignamos los datos por defecto
            For Each Activo As Mapeado In ObtenerDiccionario()
                CallByName(Instancia, Activo.CampoClase, CallType.Set, Activo.ValorPorDefecto)
            Next
        Else
            Dim dr As DataRow = dt.Rows(0)

            For Each Activo As Mapeado In ObtenerDiccionario()

                ' A missing column or a NULL value falls back to that field's default, so a table
                ' without some column still loads.
                If dr.Table.Columns.Contains(Activo.CampoBaseDatos) AndAlso Not dr.IsNull(Activo.CampoBaseDatos) Then
                    CallByName(Instancia, Activo.CampoClase, CallType.Set, dr(Activo.CampoBaseDatos))
                Else
                    CallByName(Instancia, Activo.CampoClase, CallType.Set, Activo.ValorPorDefecto)
                End If

            Next
        End If

    End Sub
#End Region

#Region "Mapeados"
    ''' <summary>
    ''' Definir un diccioario con los campos a mapear
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function ObtenerDiccionario() As List(Of Mapeado)
#End Region


End Class
