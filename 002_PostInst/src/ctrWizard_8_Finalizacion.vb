''' <summary>
''' Final wizard step that fulfils the IControlWizard contract: loading and saving always report
''' success, the focus, enable and clear hooks do nothing, and only the error check does any work.
''' </summary>
Public Class ctrWizard_8_Finalizacion
    Implements IControlWizard

    Private Cargando As Boolean = False

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
    End Sub
    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub
    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar
        Return True
    End Function
    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Cargando = True

        Cargando = False
    End Sub
    ''' <summary>
    ''' Returns True boxed as an Object, so callers always see success.
    ''' </summary>
    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar
        Return True
    End Function
    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores
        ' Validation runs first so that epErrores reflects the current child values before
        ' HasErrors is read.
        ValidateChildren()
        Return epErrores.HasErrors
    End Function
    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos

    End Sub
    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos

    End Sub
End Class
