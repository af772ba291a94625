Imports MySql.Data.MySqlClient
Imports System.Collections.Generic
Imports System.Data

Namespace Sytaza.ADO

    Public Interface IComandoSQL

        '	//////////////////////////////////////////////////////////////////////////
        '////////////////////OBTENER INFORMACIÓN DE LA CLASE///////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '	/// <summary>
        '	/// Obtener cadena de conexión a partir de los atributos de la clase
        '	/// </summary>
        '	/// <param name="eBBDD">Base de datos</param>
        '	/// <param name="eServidor">Servidor</param>
        '	/// <param name="ePuerto">Puerto</param>
        '	/// <param name="eUsuario">Usuario</param>
        '	/// <param name="eClave">Clave</param>
        '	/// <returns>Cadena de conexión</returns>
        Function obtenerCadenaConexion(ByVal eBBDD As String, ByVal eServidor As String, _
                                         ByVal ePuerto As String, ByVal eUsuario As String, _
                                         ByVal eClave As String, ByVal eTimeOut As Integer) As String


        '	/// <summary>
        '	/// Obtener cadena de conexión a partir de los atributos pasados
        '	/// </summary>
        '	/// <param name="eConfiguracionConexion">Parámetros de Conexión a la BBDD</param>
        '	/// <returns>Cadena de conexión</returns>
        Function obtenerCadenaConexion(ByVal eConfiguracionConexion As strConfiguracionBBDD) As String

        '	/// <summary>
        '	/// Obtener cadena de conexión a partir de los atributos de la clase
        '	/// </summary>
        '	/// <returns>Cadena de conexión</returns>
        Function obtenerCadenaConexion() As String


        '	//////////////////////////////////////////////////////////////////////////
        '////////////////////////////CONECTAR - CONECTAR EX//////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '	/// <summary>
        '	/// Obtener conexión a partir de la cadena de conexión de la clase
        '	/// </summary>
        '	/// <returns>IDbConnection abierto</returns>
        Function Conectar() As IDbConnection

        '	/// <summary>
        '	/// Obtener conexión a partir de la cadena de conexión de la clase, la cadena de conexión se crea desbordando los parametros
        '	/// </summary>
        '	/// <returns></returns>
        '	/// <remarks></remarks>
        Function ConectarEX() As IDbConnection

        '	/// <summary>
        '	/// Obtener conexión a partir del objeto de configuración
        '	/// </summary>
        '	/// <param name="eConfiguracionConexion">Configuración de la conexión</param>
        '	/// <returns>IDbConnection abierto</returns>
        Function Conectar(ByVal eConfiguracionConexion As strConfiguracionBBDD) As IDbConnection

        '	/// <summary>
        '	/// Obtener conexión a partir de una cadena de conexión pasada como parámetro
        '	/// </summary>
        '	/// <param name="eCadenaConexion">Cadena de conexión</param>
        '	/// <returns>IDbConnection abierto</returns>
        Function Conectar(ByVal eCadenaConexion As String) As IDbConnection

        '	//////////////////////////////////////////////////////////////////////////
        '////////////////////COMPROBAR QUE EXISTE UNA TABLA////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '	''' <summary>
        '	''' Comprobar que existe la tabla
        '	''' </summary>
        '	''' <param name="eConfiguracionConexion">Configuración de la conexión</param>
        '	''' <param name="eTabla">Configuración de la conexión</param>
        '	''' <returns>Boolean</returns>
        Function compruebaConexion(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eTabla As String) As Boolean

        '	''' <summary>
        '	''' Comprobar que existe la tabla a partir de la configuración que tiene la clase
        '	''' </summary>
        '	''' <param name="eTabla">Configuración de la conexión</param>
        '	''' <returns>Boolean</returns>
        Function compruebaConexion(ByVal eTabla As String) As Boolean

        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////////////////INSERT - UPDATE///////////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '/// <summary>
        '/// Crear un nuevo registro
        '/// </summary>
        '/// <param name="eConfiguracionConexion">Configuración de la conexión</param>
        '/// <param name="eArrayNombres">Nombres de los campos a insertar</param>
        '/// <param name="eArrayValores">Valores de los campos</param>
        '/// <param name="eNombreTabla">Nombre de la tabla sobre la que se va a efectuar la inserción</param>
        '/// <param name="edevolverAuto">Indica si se desea devolver el Id de la última fila insertada</param>
        '/// <returns>Id del registro creado</returns>
        Function Insert(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eArrayNombres As ArrayList, _
                        ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", Optional ByVal edevolverAuto As Boolean = False) As Long


        '/// <summary>
        '/// Crear un nuevo registro
        '/// </summary>
        '/// <param name="eArrayNombres">Nombres de los campos a insertar</param>
        '/// <param name="eArrayValores">Valores de los campos</param>
        '/// <param name="eNombreTabla">Nombre de la tabla sobre la que se va a efectuar la inserción</param>
        '/// <param name="edevolverAuto">Indica si se desea devolver el Id de la última fila insertada</param>
        '/// <returns>Id del registro creado</returns>
        Function Insert(ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, _
                        Optional ByVal eNombreTabla As String = "", Optional ByVal edevolverAuto As Boolean = False) As Long


        '/// <summary>
        '/// Actualizar un registro
        '/// </summary>
        '/// <param name="eConfiguracionConexion">Configuración de la conexión</param>
        '/// <param name="eArrayNombres">Nombres de los campos a actualizar</param>
        '/// <param name="eArrayValores">Valores de los campos a modificar</param>
        '/// <param name="eNombreTabla">Nombre de la tabla en la que se va a actualizar</param>
        '/// <param name="eNombreCampo">Condicción</param>
        '/// <param name="eValorCampo">Id del campo a actualizar</param>
        '/// <returns>Boolean</returns>
        Function Update(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eArrayNombres As ArrayList, _
                ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", _
                Optional ByVal eNombreCampo As String = "", Optional ByVal eValorCampo As String = "") As Boolean


        '/// <summary>
        '/// Actualizar un registro
        '/// </summary>
        '/// <param name="eArrayNombres">Nombres de los campos a actualizar</param>
        '/// <param name="eArrayValores">Valores de los campos a modificar</param>
        '/// <param name="eNombreTabla">Nombre de la tabla en la que se va a actualizar</param>
        '/// <param name="eNombreCampo">Condicción</param>
        '/// <param name="eValorCampo">Id del campo a actualizar</param>
        '/// <returns>Boolean</returns>
        Function Update(ByVal eArrayNombres As ArrayList, ByVal eArrayValores As ArrayList, Optional ByVal eNombreTabla As String = "", _
                        Optional ByVal eNombreCampo As String = "", Optional ByVal eValorCampo As String = "") As Boolean

        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////EJECUTAR CONSULTA////////////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '	/// <summary>
        '	/// Ejecutar sentencia que no retorne datos
        '	/// </summary>
        '	/// <param name="eConfiguracionConexion">Conjunto de parámetros de conexión</param>
        '	/// <param name="eConsulta">Cadena con la consulta</param>
        '	/// <returns></returns>
        Function ejecutarCONSULTA(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As Long

        '	/// <summary>
        '	/// Ejecutar sentencia que no retorne datos, hace uso de la configuración que tiene la clase
        '	/// </summary>
        '	/// <param name="eConsulta">Cadena con la consulta</param>
        '	/// <returns></returns>
        Function ejecutarCONSULTA(ByVal eConsulta As String) As Long

        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////OBTENER VALOR_1_1: FILA_COLUMNA///////////////////////
        '/////////////////////////////////////////////////////////////////////////

        '	/// <summary>
        '	/// Ejecutar una sentencia que retorne un dato
        '	/// </summary>
        '	/// <param name="eConfiguracionConexion">Conjunto de parámetros de conexión</param>
        '	/// <param name="eConsulta">Consulta a ejecutar</param>
        '	/// <returns>Valor de retorno</returns>
        Function obtenerValor_1_1(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As Long

        '	/// <summary>
        '	/// Ejecutar una sentencia que retorne un dato, emplea la configuración que tiene la clase
        '	/// </summary>
        '	/// <param name="eConsulta">Consulta a ejecutar</param>
        '	/// <returns>Valor de retorno</returns>
        Function obtenerValor_1_1(ByVal eConsulta As String) As Long


        '	//////////////////////////////////////////////////////////////////////////
        '////////////////OBTENER VALOR_1_a: FILA_COLUMNA//////////////////////
        '/////////////////////////////////////////////////////////////////////////


        '	/// <summary>
        '	/// Ejecutar una sentencia que retorne un dato
        '	/// </summary>
        '	/// <param name="eConfiguracionConexion">Conjunto de parámetros de conexión</param>
        '	/// <param name="eConsulta">Consulta a ejecutar</param>
        '	/// <param name="eColumna">Columnna de la fila que se va a obtener</param>
        '	/// <returns>Valor de retorno</returns>
        Function obtenerValor_1_a(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String, ByVal eColumna As String) As String

        '	/// <summary>
        '	/// Ejecutar una sentencia que retorne un dato
        '	/// </summary>
        '	/// <param name="eConsulta">Consulta a ejecutar</param>
        '	/// <param name="eColumna">Columnna de la fila que se va a obtener</param>
        '	/// <returns>Valor de retorno</returns>
        Function obtenerValor_1_a(ByVal eConsulta As String, ByVal eColumna As String) As String


        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////////OBTENER READER/////////////////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        Function obtenerReader(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eConsulta As String) As IDataReader

        ''' <summary>
        ''' Same pairing as the other members: this overload takes no strConfiguracionBBDD and
        ''' relies on the implementing class's own configuration.
        ''' </summary>
        Function obtenerReader(ByVal eConsulta As String) As IDataReader

        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////////COMPRUEBA QUE UN VALOR EXISTE O NO YA EN LA BBDD////////
        '///////////////////////////////////////////////////////////////////////////

        Function yaExiste(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal eNombreTabla As String, ByVal eNombreColumna As String, ByVal eValorColumna As String, Optional ByVal eCondicion As String = "") As Boolean

        ''' <summary>
        ''' eCondicion is optional and defaults to an empty string. As with the other pairs, this
        ''' overload uses the implementing class's own configuration.
        ''' </summary>
        Function yaExiste(ByVal eNombreTabla As String, ByVal eNombreColumna As String, ByVal eValorColumna As String, Optional ByVal eCondicion As String = "") As Boolean

        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////////////ID SIGUIENTE/////////////////////////////////
        '///////////////////////////////////////////////////////////////////////////
        '/// <summary>
        '/// Obtener el id que podría tener el siguiente reigstro
        '/// </summary>
        '/// <param name="eConfiguracionConexion">Parámetros de conexión</param>
        '/// <param name="enombreTabla">Tabla</param>
        '/// <param name="eNombreColumna">Nombre de la columna que tiene la PK</param>
        '/// <returns>Id de la siguiente fila</returns>
        Function obtenerSiguienteID(ByVal eConfiguracionConexion As strConfiguracionBBDD, ByVal enombreTabla As String, ByVal eNombreColumna As String) As Integer

        '/// <summary>
        '/// Obtener el id que podría tener el siguiente reigstro
        '/// </summary>
        '/// <param name="enombreTabla">Tabla</param>
        '/// <param name="eNombreColumna">Nombre de la columna que tiene la PK</param>
        '/// <returns>Id de la siguiente fila</returns>
        Function obtenerSiguienteID(ByVal enombreTabla As String, ByVal eNombreColumna As String) As Integer

        '/// <summary>
        '/// Obtener el id que podría tener el siguiente reigstro
        '/// </summary>
        '/// <param name="eConfiguracionConexion">Parámetros de conexión</param>
        '/// <param name="enombreTabla">Tabla</param>
        '/// <returns>Id de la siguiente fila</returns>
        Function obtenerSiguienteID(ByVal eConfiguracionConexion As strConfiguracionBBDD, _
                                    ByVal enombreTabla As String) As Integer


        '/// <summary>
        '/// Obtener el id que podría tener el siguiente reigstro
        '/// </summary>
        '/// <param name="enombreTabla">Tabla</param>
        '/// <returns>Id de la siguiente fila</returns>
        Function obtenerSiguienteID(ByVal enombreTabla As String) As Integer



        '	//////////////////////////////////////////////////////////////////////////
        '/////////////////////OBTENER TABLAS BBDD////////////////////////
        '/////////////////////////////////////////////////////////////////////////
        Function obtenerTablas() As List(Of String)

    End Interface
End Namespace
