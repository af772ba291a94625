''' <summary>
''' A wizard step that does almost nothing of its own: Cargar and Guardar always return True,
''' CargarDatosMaestros only sets and then clears the Cargando flag, and the focus, enable and clear
''' hooks are empty. ExistenErrores runs ValidateChildren so that validating handlers can fill
''' epErrores, and then reports whether that provider holds any error.
''' </summary>
Public Class ctrWizard_1_Bienvenida
    Implements IControlWizard

    Private Cargando As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub

    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar
        Return True
    End Function

    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Me.Cargando = True
        Me.Cargando = False
    End Sub

    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar
        Return True
    End Function

    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores
        Me.ValidateChildren()
        Return Me.epErrores.HasErrors
    End Function

    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos

    End Sub

    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos

    End Sub
End Class
