Option Explicit On

Imports ComponentFactory.Krypton.Toolkit
Imports System.Windows.Forms
Imports PostInst.Sytaza.ADO
Imports PostInst.Sytaza.KryptonForms
Imports PostInst.Instalacion
Imports PostInst.Sistema.Configuracion
Imports PostInst.Instalacion.Configuracion

''' <summary>
''' Control de la configuración de la base de datos en el servidor.
''' </summary>
Public Class ctrWizard_7_BaseDatos_Servidor
    Implements IControlWizard

#Region "VARIABLES"

    Private Cargando As Boolean = False

#End Region

#Region "CONSTANTES"

#End Region

#Region "PROPIEDADES"

#End Region

#Region "METODOS"

    ''' <summary>
    ''' Crea e inicializa un <see cref="ctrWizard_7_BaseDatos_Servidor"/>.
    ''' </summary>
    Public Sub New()
        ' Llamada necesaria para el Diseñador.
        InitializeComponent()
        ' Double buffering cuts flicker while the progress bar and labels repaint on the UI
        ' thread.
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

        ' Work begins on the first tick of tInicio, about one second later, so the step is
        ' displayed before saving blocks the UI thread.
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

        ' Settings are written in tInicio_Tick, so this always returns True.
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

#End Region

#Region "EVENTOS"

    ''' <summary>
    ''' Inicia la configuración de la conexión con la base de datos.
    ''' </summary>
    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tInicio.Tick

        Dim continuar As Boolean = True
        Dim eInstalacionCorrecta As Boolean = False
        Dim eMensaje As String

        'Para el timer.
        tInicio.Stop()

        'Muestra las etiquetas informativas.
        pb2.Visible = True
        ' Paints the controls now, since the rest of this handler blocks the UI thread until it
        ' returns.
        pb2.Refresh()
        lblInfo.Visible = True
        lblInfo.Refresh()
        btnRepetir.Visible = False
        btnRepetir.Refresh()

        Application.DoEvents()

        Do

            'Inicializa el resultado de la configuración.
            eInstalacionCorrecta = False

            'Configura la conexion del servidor.
            eInstalacionCorrecta = modInstalacionGeneral.GuardarConfiguracion(New strConfiguracionBBDD With {.Servidor = "127.0.0.1", _
                                                                                                             .Puerto = _BASE_DATOS_PUERTO, _
                                                                                                             .BBDD = _BASE_DATOS_NOMBRE, _
                                                                                                             .Usuario = _BASE_DATOS_USER_USER, _
                                                                                                             .Clave = _BASE_DATOS_USER_PASS, _
                                                                                                             .TimeOut = 30})

            If Not eInstalacionCorrecta Then

                eMensaje = "No se ha podido localizar el servidor o guardar la configuración de conexión con este, ¿quiere volver a intentarlo?"
                ' Answering No ends the loop with eInstalacionCorrecta False. Any other answer
                ' retries the save.
                If MostrarMensaje(eMensaje, "Error de búsqueda", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = MsgBoxResult.No Then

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
        ' A visible btnRepetir is the error flag that ExistenErrores returns.
        btnRepetir.Visible = Not eInstalacionCorrecta
        lblOK.Visible = eInstalacionCorrecta
        Application.DoEvents()

        'Activa el botón siguiente.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = True
        ' Advances on its own whether or not the save succeeded. After a failure btnRepetir stays
        ' visible and ExistenErrores reports it.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.PerformClick()

    End Sub

    ''' <summary>
    ''' Reruns the whole sequence directly rather than through the timer, which is already stopped.
    ''' </summary>
    Private Sub btnRepetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepetir.Click

        'Repite la ejecución de comprobación.
        tInicio_Tick(Nothing, Nothing)

    End Sub

#End Region
 
End Class
