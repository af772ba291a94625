Imports MySql.Data.MySqlClient
Imports autoUpdate.Sytaza.Funciones.modSytaza_Funciones

Namespace Sytaza.ADO.MySQL
''' <summary>
''' MySQL side of IComandoSQL. Each operation has one overload that uses DatosConexion and one that
''' takes an explicit configuration.
''' </summary>
Public Class cComandoSQL_MySQL
    Inherits ComandoSQL
    Implements IComandoSQL

    ''' <summary>
    ''' Hands the configuration to the base constructor. Every overload here that takes no
    ''' configuration argument uses DatosConexion instead.
    ''' </summary>
    Sub New(ByVal eDatosConexion As strConfiguracionBBDD)
        MyBase.New(eDatosConexion)
    End Sub

#Region "Métodos para obtener la cadena de conexión."

    ''' <summary>
    ''' Database is left out when empty, so the connection goes to the server only. Values are
    ''' joined as given, so none may contain ';'. Example: ("db","host","3306","u",…,30) gives
    ''' "Database=db;Data Source=host;Port=3306;User Id=u;…;Connection Timeout=30; ".
    ''' </summary>
    Public Function obtenerCadenaConexion(ByVal eBBDD As String, ByVal eServidor As String, ByVal ePuerto As String, ByVal eUsuario As String, ByVal eClave As String, ByVal eTimeOut As Integer) As String Implements IComandoSQL.obtenerCadenaConexion
        ' Starting from an empty string lets the Database part be skipped, so with no database the
        ' result begins with Data Source.
        Dim cadena As String = ""
        If Not String.IsNullOrEmpty(eBBDD) Then
            cadena = cadena & "Database=" & eBBDD & ";"
        End If
        cadena = cadena & "Data Source=" & eServidor & ";"
        cadena = cadena & "Port=" & ePuerto & ";"
        cadena = cadena & "User Id=" & eUsuario & ";"
        cadena = cadena & "Password=" & eClave & ";"
        ' The Integer timeout becomes text through the concatenation, and the string ends with a
        ' semicolon and a space.
        cadena = cadena & "Connection Timeout=" & eTimeOut & "; "
        Return cadena
    End Function

    Public Function obtenerCadenaConexion(eConfiguracionConexion As strConfiguracionBBDD) As String Implements IComandoSQL.obtenerCadenaConexion
        ' Fields are passed in the order the six-argument overload expects: database, server,
        ' port, user, password, timeout.
        Return obtenerCadenaConexion(eConfiguracionConexion.BBDD, eConfiguracionConexion.Servidor, eConfiguracionConexion.Puerto, eConfiguracionConexion.Usuario, eConfiguracionConexion.Clave, eConfiguracionConexion.TimeOut)
    End Function

    Public Function obtenerCadenaConexion() As String Implements IComandoSQL.obtenerCadenaConexion
        ' Gives the same text that ConectarEX builds from DatosConexion.
        Return obtenerCadenaConexion(DatosConexion)
    End Function

#End Region

    Public Function Conectar() As System.Data.IDbConnection Implements IComandoSQL.Conectar
        ' Ends in the string overload, so a failed open gives Nothing rather than an exception.
        Return Conectar(DatosConexion)
    End Function

    ''' <summary>
    ''' Unlike Conectar, an open failure reaches the caller instead of becoming Nothing. The caller
    ''' owns and closes the connection.
    ''' </summary>
    Public Function ConectarEX() As System.Data.IDbConnection Implements IComandoSQL.ConectarEX
        ' Builds the same string that Conectar uses for DatosConexion, so both reach the same
        ' server.
        Dim cadena As String = obtenerCadenaConexion(DatosConexion)
        Try
            Dim conn As New MySqlConnection(cadena)
            ' When the open fails, the Catch throws the exception again, so no connection object
            ' is handed back.
            conn.Open()
            Return conn
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Métodos de conexión."

    Public Function Conectar(eConfiguracionConexion As strConfiguracionBBDD) As System.Data.IDbConnection Implements IComandoSQL.Conectar
        ' Only the string is built here. Opening, and turning failures into Nothing, happen in the
        ' string overload.
        Dim cadena As String = obtenerCadenaConexion(eConfiguracionConexion)
        Return Conectar(cadena)
    End Function

    ''' <summary>
    ''' Returns Nothing on any failure, so callers test for Nothing before use. The caller closes
    ''' the open connection.
    ''' </summary>
    Public Function Conectar(eCadenaConexion As String) As System.Data.IDbConnection Implements IComandoSQL.Conectar
        Dim conn As MySqlConnection
        Try
            ' A malformed string in the constructor and an unreachable server in Open both land in
            ' the Catch.
            conn = New MySqlConnection(eCadenaConexion)
            conn.Open()
        Catch ex As Exception
            ' Drops the object whose open failed, so callers never get an unopened connection.
            conn = Nothing
        End Try
        Return conn
    End Function

#End Region

    Public Function compruebaConexion(ByVal eTabla As String) As Boolean Implements IComandoSQL.compruebaConexion
        ' Uses DatosConexion for both the connection and the check.
        Return compruebaConexion(DatosConexion, eTabla)
    End Function

    ''' <summary>
    ''' The table counts as reachable if COUNT(*) runs on it. Only MySqlException maps to False.
    ''' Other exceptions propagate.
    ''' </summary>
    Public Function compruebaConexion(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eTabla As String) As Boolean Implements IComandoSQL.compruebaConexion
        Dim connection As MySqlConnection = Nothing
        Try
            ' Conectar reports failure as Nothing, not as an exception, so the Else branch turns
            ' an unreachable server into False.
            connection = Conectar(eConfiguracionConexion)
            If connection IsNot Nothing Then
                Dim strConsulta As String
                Dim sqlCommand As MySqlCommand
                ' Estrutura básica da sentenza SQL
                strConsulta = "SELECT COUNT(*) AS Total FROM " & eTabla
                ' eTabla is joined into the text as given, so it must be a table name the server
                ' accepts.
                sqlCommand = New MySqlCommand(strConsulta, connection)
                ' The count is discarded. Only whether the statement ran without error matters.
                sqlCommand.ExecuteScalar()
                Return True
            Else
                Return False
            End If
        Catch ex As MySqlException
            Return False
        Finally
            ' Finally also runs after each Return, so the connection is closed on the True, False
            ' and exception paths alike.
            If connection IsNot Nothing Then connection.Close()
        End Try
    End Function

#Region "Métodos para introducir datos en la BBDD."

    Public Function Insert(ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", Optional ByVal edevolverAuto As Boolean = False) As Long Implements IComandoSQL.Insert
        ' Uses DatosConexion. eNombreTabla defaults to "", so callers must pass a table.
        Return Insert(DatosConexion, eArrayNombres, eArrayValores, eNombreTabla, edevolverAuto)
    End Function

    ''' <summary>
    ''' Pairs names and values by position. Both lists must have the same count and at least one
    ''' item, since the last item is read at Count - 1 outside the loops.
    ''' </summary>
    Public Function Insert(eConfiguracionConexion As strConfiguracionBBDD, ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", Optional ByVal edevolverAuto As Boolean = False) As Long Implements IComandoSQL.Insert
        Dim i As Integer
        Dim retorno As Integer
        Dim conn As MySqlConnection
        Dim parametros As New List(Of MySqlParameter)
        Dim strConsulta As String = "INSERT INTO " & eNombreTabla & " ("
        ' Stops one short so the last name can be closed with ")" instead of ",". Example: names
        ' A, B, C and table t give "INSERT INTO t (A,B,C)".
        For i = 0 To eArrayNombres.Count - 2
            strConsulta = strConsulta & eArrayNombres(i) & ","
        Next
        strConsulta = strConsulta & eArrayNombres(eArrayNombres.Count - 1) & ")"
        strConsulta = strConsulta & " VALUES ("

        ' Each value becomes a parameter named @p plus its index, except the text NULL, which goes
        ' into the SQL literally. The numbering keeps gaps: values 5, NULL, x give "VALUES
        ' (@p0,NULL,@p2)" with parameters @p0 and @p2 only.
        For i = 0 To eArrayValores.Count - 2
            If IsNumeric(eArrayValores(i)) Then
                ' A decimal comma becomes a point, so "3,5" turns into "3.5". The changed value is
                ' stored back into eArrayValores, which is the caller's list object, so the caller
                ' sees it too.
                eArrayValores(i) = Replace(eArrayValores(i), ",", ".")
                strConsulta = strConsulta & "@p" & i & ","
                ' Numeric values are still sent as String parameters, and the server converts them
                ' to the column type.
                parametros.Add(New MySqlParameter("@p" & i, CStr(eArrayValores(i))))
            ElseIf CStr(eArrayValores(i)) = "NULL" Then
                strConsulta = strConsulta & "NULL,"
            Else
                strConsulta = strConsulta & "@p" & i & ","
                parametros.Add(New MySqlParameter("@p" & i, CStr(eArrayValores(i))))
            End If
        Next
        ' The last value follows the same three cases as the loop and closes the list with ")".
        If IsNumeric(eArrayValores(eArrayValores.Count - 1)) Then
            eArrayValores(eArrayValores.Count - 1) = Replace(eArrayValores(eArrayValores.Count - 1), ",", ".")
            strConsulta = strConsulta & "@p" & (eArrayValores.Count - 1) & ")"
            parametros.Add(New MySqlParameter("@p" & (eArrayValores.Count - 1), CStr(eArrayValores(eArrayValores.Count - 1))))
        ElseIf CStr(eArrayValores(eArrayValores.Count - 1)) = "NULL" Then
            strConsulta = strConsulta & "NULL)"
        Else
            strConsulta = strConsulta & "@p" & (eArrayValores.Count - 1) & ")"
            parametros.Add(New MySqlParameter("@p" & (eArrayValores.Count - 1), CStr(eArrayValores(eArrayValores.Count - 1))))
        End If
        ' Set before Try so the Finally test works even when nothing was opened.
        conn = Nothing
        Try
            conn = Conectar(eConfiguracionConexion)
            If conn IsNot Nothing Then
                Dim sqlCommand As MySqlCommand = New MySqlCommand(strConsulta, conn)
                sqlCommand.Parameters.AddRange(parametros.ToArray())
                ' retorno holds the rows affected unless the identity is requested below.
                retorno = sqlCommand.ExecuteNonQuery()
                If edevolverAuto = True Then
                    ' @@IDENTITY is per session, so it must run on this same connection before it
                    ' closes. Parameters are cleared because this statement has none.
                    sqlCommand.CommandText = "SELECT @@IDENTITY"
                    sqlCommand.Parameters.Clear()
                    ' The generated key replaces the row count as the value returned.
                    retorno = sqlCommand.ExecuteScalar()
                End If
            End If
        Catch ex As Exception
        Finally
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try
        ' Returns the rows affected or the generated key. When there was no connection or the
        ' insert failed, it returns 0, because the empty Catch leaves retorno at its default. If
        ' the insert ran but the identity query failed, the row count remains.
        Return retorno
    End Function

#End Region

#Region "Métodos para actualizar datos en la BBDD."

    Public Function Update(ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", Optional ByVal eNombreCampo As String = "", Optional ByVal eValorCampo As String = "") As Boolean Implements IComandoSQL.Update
        ' Uses DatosConexion.
        Return Update(DatosConexion, eArrayNombres, eArrayValores, eNombreTabla, eNombreCampo, eValorCampo)
    End Function

    ''' <summary>
    ''' Builds one UPDATE that sets every listed column and filters on a single column equal to
    ''' eValorCampo. The lists pair by position and need at least one item.
    ''' </summary>
    Public Function Update(eConfiguracionConexion As strConfiguracionBBDD, ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", Optional ByVal eNombreCampo As String = "", Optional ByVal eValorCampo As String = "") As Boolean Implements IComandoSQL.Update
        Dim retorno As Integer = 0
        Dim i As Integer
        ' The connection opens before the SQL is built. If it failed, the method returns False
        ' only after building, at the check further down.
        Dim conn As MySqlConnection = Conectar(eConfiguracionConexion)
        Dim sqlCommand As MySqlCommand
        Dim parametros As New List(Of MySqlParameter)
        Dim SQL As String = "UPDATE " & eNombreTabla & " SET "

        ' Pairs before the last end with ", ". Example: names A and B, values 1 and x, table t and
        ' campo Id give "UPDATE t SET A = @p0, B=@p1 WHERE Id = @pCondicion".
        For i = 0 To eArrayNombres.Count - 2
            SQL = SQL & eArrayNombres(i) & " = "
            If IsNumeric(eArrayValores(i)) Then
                SQL = SQL & "@p" & i & ", "
                ' Here the decimal comma is replaced only in the parameter value, so the caller's
                ' list stays unchanged, unlike for the last pair below.
                parametros.Add(New MySqlParameter("@p" & i, Replace(CStr(eArrayValores(i)), ",", ".")))
            ElseIf CStr(eArrayValores(i)) = "NULL" Then
                ' The text NULL is written as the SQL keyword and gets no parameter, which leaves
                ' a gap in the @p numbering.
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@p" & i & ", "
                parametros.Add(New MySqlParameter("@p" & i, CStr(eArrayValores(i))))
            End If
        Next

        SQL = SQL & eArrayNombres(eArrayNombres.Count - 1) & "="
        If IsNumeric(eArrayValores(eArrayValores.Count - 1)) Then
            ' For the last value, the replaced text is written back into eArrayValores, so the
            ' caller's list changes.
            eArrayValores(eArrayValores.Count - 1) = Replace(eArrayValores(eArrayValores.Count - 1), ",", ".")
            SQL = SQL & "@p" & (eArrayValores.Count - 1) & " "
            parametros.Add(New MySqlParameter("@p" & (eArrayValores.Count - 1), CStr(eArrayValores(eArrayValores.Count - 1))))
        ElseIf CStr(eArrayValores(eArrayValores.Count - 1)) = "NULL" Then
            SQL = SQL & "NULL"
        Else
            SQL = SQL & "@p" & (eArrayValores.Count - 1)
            parametros.Add(New MySqlParameter("@p" & (eArrayValores.Count - 1), CStr(eArrayValores(eArrayValores.Count - 1))))
        End If

        ' The condition value is always a parameter, so the text NULL here is compared as a
        ' string, not as SQL NULL.
        SQL = SQL & " WHERE " & eNombreCampo & " = @pCondicion"
        ' Follows the same decimal-comma rule as the SET values, so "7,5" is sent as "7.5".
        If IsNumeric(eValorCampo) Then
            parametros.Add(New MySqlParameter("@pCondicion", Replace(CStr(eValorCampo), ",", ".")))
        Else
            parametros.Add(New MySqlParameter("@pCondicion", CStr(eValorCampo)))
        End If
        ' Without a connection nothing runs, but the last value may already have been rewritten in
        ' the caller's list.
        If conn Is Nothing Then Return False
        sqlCommand = New MySqlCommand(SQL, conn)
        sqlCommand.Parameters.AddRange(parametros.ToArray())
        Try
            ' There is no Catch, so a failing statement reaches the caller after Finally closes
            ' the connection and disposes the command.
            retorno = sqlCommand.ExecuteNonQuery()
        Finally
            conn.Close()
            sqlCommand.Dispose()
        End Try
        ' True only when the server reports more than zero rows for the statement.
        Return retorno > 0

    End Function

#End Region

#Region "Métodos para lanzar consultas y acciones."

    Public Function ejecutarCONSULTA(ByVal eConsulta As String) As Long Implements IComandoSQL.ejecutarCONSULTA
        ' Uses DatosConexion.
        Return ejecutarCONSULTA(DatosConexion, eConsulta)
    End Function

    ''' <summary>
    ''' Returns rows affected, or -1 when no open connection is obtained or the statement fails.
    ''' </summary>
    Public Function ejecutarCONSULTA(eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As Long Implements IComandoSQL.ejecutarCONSULTA
        Dim conn As MySqlConnection
        ' Stays -1 unless ExecuteNonQuery returns a count.
        Dim retorno As Long = -1

        conn = Conectar(eConfiguracionConexion)
        If conn IsNot Nothing Then
            If conn.State = ConnectionState.Open Then
                Try
                    Dim sqlCommand As MySqlCommand = New MySqlCommand(eConsulta, conn)
                    ' A failing statement is caught and dropped, so retorno keeps -1.
                    retorno = sqlCommand.ExecuteNonQuery()
                    conn.Close()
                Catch ex As Exception
                Finally
                    ' Closes the connection on the failure path as well, in addition to the Close
                    ' inside Try.
                    conn.Close()
                End Try
            End If
        End If
        Return retorno
    End Function

    Public Function obtenerValor_1_1(ByVal eConsulta As String) As Long Implements IComandoSQL.obtenerValor_1_1
        ' Uses DatosConexion.
        Return obtenerValor_1_1(DatosConexion, eConsulta)
    End Function

    ''' <summary>
    ''' Reads the first column of the first row as Long. DBNull, as from MAX on an empty table, and
    ''' no rows both give 0. No connection, a failing query or a non-numeric value leave -1.
    ''' </summary>
    Public Function obtenerValor_1_1(eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As Long Implements IComandoSQL.obtenerValor_1_1
        Dim conn As MySqlConnection
        Dim valor As Object
        Dim retorno As Long = -1

        conn = Conectar(eConfiguracionConexion)
        If conn IsNot Nothing Then
            If conn.State = ConnectionState.Open Then
                Try
                    Dim sqlCommand As MySqlCommand = New MySqlCommand(eConsulta, conn)
                    valor = sqlCommand.ExecuteScalar()
                    If Not IsDBNull(valor) Then
                        ' The scalar is converted to Long implicitly, so a count of 12 comes back
                        ' as 12. ExecuteScalar gives Nothing when there are no rows, and since
                        ' Nothing is not DBNull it takes this branch and converts to 0.
                        retorno = valor
                    Else
                        retorno = 0
                    End If
                    sqlCommand.Dispose()
                Catch ex As Exception
                Finally
                    ' Runs after success and after a caught failure, so the connection does not
                    ' stay open.
                    conn.Close()
                End Try
            End If
        End If
        Return retorno
    End Function

    Public Function obtenerValor_1_a(ByVal eConsulta As String, ByVal eColumna As String) As String Implements IComandoSQL.obtenerValor_1_a
        ' Uses DatosConexion.
        Return obtenerValor_1_a(DatosConexion, eConsulta, eColumna)
    End Function

    ''' <summary>
    ''' Returns the named column of the first row as text. No row, DBNull or any error gives "".
    ''' Closing the reader also closes its connection.
    ''' </summary>
    Public Function obtenerValor_1_a(eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String, ByVal eColumna As String) As String Implements IComandoSQL.obtenerValor_1_a
        Dim retorno As String = ""
        Dim reader As MySqlDataReader = Nothing
        Try
            ' obtenerReader returns Nothing when the connection or the query fails, which leaves
            ' "".
            reader = obtenerReader(eConfiguracionConexion, eConsulta)
            If reader IsNot Nothing Then
                If reader.Read() Then
                    ' Appending "" turns the column value into text. An unknown column name throws
                    ' here, and the Catch leaves "".
                    retorno = reader(eColumna) & ""
                End If
                reader.Close()
            End If
        Catch ex As Exception
        Finally
            ' Covers the path where Read or the column lookup threw before the Close inside Try.
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return retorno
    End Function

#End Region

#Region "Métodos para obtener datos de la BBDD."

    Public Function obtenerReader(ByVal eConsulta As String) As System.Data.IDataReader Implements IComandoSQL.obtenerReader
        ' Uses DatosConexion. The caller must close the returned reader.
        Return obtenerReader(DatosConexion, eConsulta)
    End Function

    ''' <summary>
    ''' CloseConnection ties the connection to the reader, so the caller must close the reader to
    ''' release it. Returns Nothing when no open reader could be made.
    ''' </summary>
    Public Function obtenerReader(eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As System.Data.IDataReader Implements IComandoSQL.obtenerReader
        ' Nothing here means the open failed, and the method falls through to return Nothing.
        Dim conn As MySqlConnection = Conectar(eConfiguracionConexion)
        Dim reader As MySqlDataReader = Nothing
        If conn IsNot Nothing Then
            Try
                If conn.State = ConnectionState.Open Then
                    Dim sqlCommand As MySqlCommand = New MySqlCommand(eConsulta, conn)
                    ' A failing query throws here before reader is set, so reader stays Nothing.
                    reader = sqlCommand.ExecuteReader(CommandBehavior.CloseConnection)
                End If
            Catch ex As Exception
                ' No reader owns the connection on this path, so it is closed here.
                conn.Close()
            End Try
        End If

        If reader IsNot Nothing Then
            ' A reader that is already closed is reported as Nothing rather than handed back.
            If reader.IsClosed Then
                Return Nothing
            Else
                Return reader
            End If
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Métodos para comprobar la existencia de datos en la BBDD."

    Public Function yaExiste(ByVal eNombreTabla As String, ByVal eNombreColumna As String, ByVal eValorColumna As String, Optional ByVal eCondicion As String = "") As Boolean Implements IComandoSQL.yaExiste
        ' Uses DatosConexion.
        Return yaExiste(DatosConexion, eNombreTabla, eNombreColumna, eValorColumna, eCondicion)
    End Function

    Public Function yaExiste(eConfiguracionConexion As strConfiguracionBBDD, ByVal eNombreTabla As String, ByVal eNombreColumna As String, ByVal eValorColumna As String, Optional ByVal eCondicion As String = "") As Boolean Implements IComandoSQL.yaExiste

        Dim SQL As String
        ' Only the value is escaped and quoted. Table, column and eCondicion go in as given, and
        ' eCondicion is joined with AND. A failed lookup returns -1, which reads as not existing.
        SQL = "SELECT COUNT(*) AS Total FROM " & eNombreTabla & " WHERE " & eNombreColumna & " = '" & MySqlHelper.EscapeString(If(eValorColumna, "")) & "' "
        If eCondicion <> "" Then
            ComandoSQL.anhadirCondicion(SQL, eCondicion)
        End If
        ' Turns the count into a Boolean, so a count of 1 or more means the value is present.
        Return obtenerValor_1_1(eConfiguracionConexion, SQL) > 0

    End Function

    Public Function obtenerSiguienteID(ByVal enombreTabla As String, ByVal eNombreColumna As String) As Integer Implements IComandoSQL.obtenerSiguienteID
        ' Uses DatosConexion.
        Return obtenerSiguienteID(DatosConexion, enombreTabla, eNombreColumna)
    End Function

    Public Function obtenerSiguienteID(eConfiguracionConexion As strConfiguracionBBDD, ByVal enombreTabla As String, ByVal eNombreColumna As String) As Integer Implements IComandoSQL.obtenerSiguienteID
        ' MAX plus one. An empty table gives MAX NULL, read as 0, so the first ID is 1. The ID is
        ' only read, not reserved, so the insert must follow before another caller reads it.
        Dim SQL As String = "SELECT MAX(" & eNombreColumna & ") FROM " & enombreTabla
        ' Example: a MAX of 41 gives 42. eNombreColumna and enombreTabla go into the text as
        ' given.
        Return NZL(obtenerValor_1_1(eConfiguracionConexion, SQL)) + 1
    End Function

    Public Function obtenerSiguienteID(ByVal enombreTabla As String) As Integer Implements IComandoSQL.obtenerSiguienteID
        ' Uses DatosConexion.
        Return obtenerSiguienteID(DatosConexion, enombreTabla)
    End Function

    Public Function obtenerSiguienteID(eConfiguracionConexion As strConfiguracionBBDD, ByVal enombreTabla As String) As Integer Implements IComandoSQL.obtenerSiguienteID
        ' Expects the key column to be named Id.
        Dim SQL As String = "SELECT MAX(Id) FROM " & enombreTabla
        ' Example: a MAX(Id) of 9 gives 10. The read-then-insert order of the named-column
        ' overload applies here too.
        Return NZL(obtenerValor_1_1(eConfiguracionConexion, SQL)) + 1
    End Function

#End Region

#Region "Métodos para obtener información de la BBDD."

    ''' <summary>
    ''' SHOW TABLES needs a Database in the connection string. The first column holds each name, and
    ''' repeats are skipped. With no reader the list comes back empty.
    ''' </summary>
    Public Function obtenerTablas() As System.Collections.Generic.List(Of String) Implements IComandoSQL.obtenerTablas
        Dim listadoTablas As New System.Collections.Generic.List(Of String)
        Dim consulta As String = "SHOW TABLES;"
        ' Uses DatosConexion through the one-argument overload. Closing the reader below also
        ' closes its connection.
        Dim reader As MySqlDataReader = obtenerReader(consulta)
        If reader IsNot Nothing Then
            While reader.Read()
                ' Reads column 0 of each row.
                If Not listadoTablas.Contains(reader.Item(0)) Then
                    listadoTablas.Add(reader.Item(0))
                End If
            End While
            reader.Close()
        End If
        Return listadoTablas
    End Function

#End Region

End Class
End Namespace
