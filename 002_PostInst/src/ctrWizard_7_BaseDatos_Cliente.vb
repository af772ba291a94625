Option Explicit On

Imports ComponentFactory.Krypton.Toolkit
Imports System.Windows.Forms
Imports PostInst.Sytaza.ADO
Imports PostInst.Sytaza.KryptonForms
Imports PostInst.Instalacion
Imports PostInst.Sistema.Configuracion
Imports PostInst.Instalacion.Configuracion

''' <summary>
''' Control de la configuración de la base de datos en un equipo cliente.
''' </summary>
Public Class ctrWizard_7_BaseDatos_Cliente
    Implements IControlWizard

#Region "VARIABLES"

    Private Cargando As Boolean = False
    Private _RUTA_INSTALACION As String = Application.StartupPath
    Private sePara As Boolean = False

#End Region

#Region "CONSTANTES"

#End Region

#Region "PROPIEDADES"

#End Region

#Region "METODOS"

    ''' <summary>
    ''' Crea e inicializa un <see cref="ctrWizard_7_BaseDatos_Cliente"/>.
    ''' </summary>
    Public Sub New()
        ' Llamada necesaria para el Diseñador.
        InitializeComponent()
        ' Double buffering cuts flicker while the progress bar and labels repaint during the
        ' search, which runs on the UI thread.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' Aplica el foco al primer control de la pantalla.
    ''' </summary>
    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub

    ''' <summary>
    ''' Carga la informacón inicial del control.
    ''' </summary>
    ''' <returns>Boolean que determina si se realizo correctamente la carga.</returns>
    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar

        'Inicia el proceso tras cargar el control.
        tInicio.Start()

        ' The search starts on the first tick of tInicio, about one second after this returns, so
        ' the wizard can show the step before the work blocks the UI thread.
        Return True

    End Function

    ''' <summary>
    ''' Rellena los controles del formulario con la información de los datos maestros necesaria.
    ''' </summary>
    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros

        'Indica que se están cargando los datos.
        Cargando = True

        'Desactiva el botón siguiente del wizard.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = False

        'Ya se han cargado los datos.
        Cargando = False

    End Sub

    ''' <summary>
    ''' Guarda los datos del control.
    ''' </summary>
    ''' <returns>Un objeto que puede ser pasado al siguiente control para acomular resultados.</returns>
    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar

        ' Nothing is saved here because the connection settings are written in tInicio_Tick, so
        ' this always returns True.
        Return True

    End Function

    ''' <summary>
    ''' Determina si existe algun error en el control.
    ''' </summary>
    ''' <returns>Boolean indicando si existe algun error.</returns>
    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores

        'Valida los controles.
        Me.ValidateChildren()

        'Si el botón de repetir es visible, hay algún error.
        Return btnRepetir.Visible

    End Function

    ''' <summary>
    ''' Activa los campos del control.
    ''' </summary>
    ''' <param name="eEstado">Estado de actividad de los campos.</param>
    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos

    End Sub

    ''' <summary>
    ''' Limpia los campos del formulario.
    ''' </summary>
    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos

    End Sub

    ''' <summary>
    ''' Actualiza el estado de una barra de proceso actualizano tambien un label con información referente al proceso.
    ''' </summary>
    ''' <param name="eBarra">Barra de proceso a actualizar.</param>
    ''' <param name="eValor">Valor nuevo de la barra de proceso.</param>
    ''' <param name="eLabel">Label a modificar.</param>
    ''' <param name="eMensaje">Mensaje nuevo del Label.</param>
    Private Sub actualizarBarra(ByRef eBarra As ProgressBar, ByVal eValor As Integer, Optional ByRef eLabel As KryptonLabel = Nothing, Optional ByVal eMensaje As String = "")

        'Establece el valor de la barra.
        eBarra.Value = eValor
        eBarra.Refresh()

        If Not eLabel Is Nothing Then

            eLabel.Text = eMensaje
            eLabel.Refresh()

        End If

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Comprueba si existe algun equipo con la variable busy a true.
    ''' </summary>
    ''' <returns>Boolean indicando si existe algún equipo busy.</returns>
    Private Function AlgunEquipoBusy() As Boolean

        'Recorre la lista de equipos.
        If Not ListaEquipos Is Nothing AndAlso ListaEquipos.Count > 0 Then

            ' Returns at the first busy entry. A Nothing or empty list counts as not busy, so the
            ' wait in LocalizarServidor ends at once.
            For Each itmEquipo In ListaEquipos

                'Si el equipo está busy.
                If itmEquipo.Value.Busy Then

                    'Algun equipo está busy.
                    Return True

                End If

            Next

        Else

            'No hay equipos.
            Return False

        End If

        'No se ha encontrado ningún equipo busy.
        Return False

    End Function

    ''' <summary>
    ''' Localiza el servidor de la red.
    ''' </summary>
    ''' <returns>Boolean indicando si se ha encontrado algún servidor.</returns>
    Private Function LocalizarServidor() As Boolean

        ' A new dictionary on each call means a retry starts from an empty list instead of reusing
        ' entries from an earlier attempt.
        ListaEquipos = New Dictionary(Of Integer, cEquipo)
        Dim eIp As String

        'Localiza los equipos de la red.
        cNetWork.localizarEquipos(Me.pb2, lblInfo, Me.sePara)

        'Espera mientras haya algún equipo busy.
        While AlgunEquipoBusy()

            ' DoEvents keeps the form painting while waiting. The loop has no timeout and ends
            ' only when no entry reports Busy.
            Application.DoEvents()

        End While

        'Recupera la ip de B.D.
        eIp = ""
        ' If several entries are marked as server, the last one enumerated wins. If none is, eIp
        ' keeps its initial value and esIPValida decides.
        For Each itmEquipo In ListaEquipos
            If itmEquipo.Value.Servidor Then

                eIp = itmEquipo.Value.Ip

            End If
        Next

        'Continua el proceso si la IP es válida.
        If cNetWork.esIPValida(eIp) Then
            ' The save result becomes the search result, so a server that is found but whose
            ' settings cannot be saved also counts as a failure.
            Return modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {.Servidor = eIp, _
                                                                                             .Puerto = _BASE_DATOS_PUERTO, _
                                                                                             .BBDD = _BASE_DATOS_NOMBRE, _
                                                                                             .Usuario = _BASE_DATOS_USER_USER, _
                                                                                             .Clave = _BASE_DATOS_USER_PASS, _
                                                                                             .TimeOut = 30})
        End If

        Return False

    End Function

#End Region

#Region "EVENTOS"

    ''' <summary>
    ''' Inicia la localización del servidor y la configuración de la conexión con la base de datos.
    ''' </summary>
    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tInicio.Tick

        Dim continuar As Boolean = True
        Dim eInstalacionCorrecta As Boolean = False
        Dim eMensaje As String

        'Para el timer.
        tInicio.Stop()

        'Muestra las etiquetas informativas.
        pb2.Visible = True
        ' Refresh and DoEvents paint the controls now, because the rest of this handler blocks the
        ' UI thread until it returns.
        pb2.Refresh()
        lblInfo.Visible = True
        lblInfo.Refresh()
        btnRepetir.Visible = False
        btnRepetir.Refresh()

        Application.DoEvents()

        Do

            'Inicializa el resultado de la configuración.
            eInstalacionCorrecta = False

            'Localiza el servidor si la instalación es de cliente.
            If CType(Me.ParentForm, frmPostInst).tipoInstalacion = TipoInstalacion.Cliente Then

                ' Only client installs search. For any other type eInstalacionCorrecta stays False
                ' and the retry prompt appears.
                eInstalacionCorrecta = LocalizarServidor()

            End If

            If Not eInstalacionCorrecta Then

                eMensaje = "No se ha podido localizar el servidor o guardar la configuración de conexión con este, ¿quiere volver a intentarlo?"
                ' Any answer other than No runs another full search.
                If MostrarMensaje(eMensaje, "Error de búsquda", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = MsgBoxResult.No Then

                    continuar = False

                End If

            Else

                'Finaliza ya que la configuración es correcta.
                continuar = False

            End If

        Loop While continuar

        'Oculta las etiquetas informativas.
        pb2.Visible = False
        lblInfo.Visible = False
        ' A visible btnRepetir is the error flag that ExistenErrores returns, so it must follow
        ' the final result before advancing.
        btnRepetir.Visible = Not eInstalacionCorrecta
        lblOK.Visible = eInstalacionCorrecta
        Application.DoEvents()

        'Activa el botón siguiente.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = True
        ' The wizard advances on its own after success and also after the user gives up. In the
        ' second case btnRepetir stays visible and ExistenErrores reports the error.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.PerformClick()

    End Sub

    ''' <summary>
    ''' Reruns the whole sequence directly. The Stop call at its start has no effect because the
    ''' timer is already stopped.
    ''' </summary>
    Private Sub btnRepetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepetir.Click

        'Repite la ejecución de comprobación.
        tInicio_Tick(Nothing, Nothing)

    End Sub

#End Region
 
End Class
