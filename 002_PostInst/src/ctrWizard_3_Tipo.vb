''' <summary>
''' Installation type page; the choice reaches the wizard only when Guardar runs.
''' </summary>
Public Class ctrWizard_3_Tipo
    Implements IControlWizard

    Private Cargando As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
        ' The UserPaint, AllPaintingInWmPaint and DoubleBuffer styles make the control paint in
        ' one pass into an off-screen buffer, which reduces flicker when the wizard switches
        ' pages.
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


    ''' <summary>
    ''' Standalone and network server both map to TipoInstalacion.Servidor, and only network client
    ''' maps to Cliente. If no option is checked, the wizard's value stays unchanged. The method
    ''' returns True in every case, and it expects the control to sit on a frmPostInst.
    ''' </summary>
    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar

        If Me.radREDCliente.Checked = True Then
            Dim sWizard As frmPostInst = Me.ParentForm
            sWizard.tipoInstalacion = TipoInstalacion.Cliente
        ElseIf Me.radMonopuesto.Checked = True Or Me.radREDServidor.Checked = True Then
            Dim sWizard As frmPostInst = Me.ParentForm
            sWizard.tipoInstalacion = TipoInstalacion.Servidor
        End If

        Return True
    End Function

    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores
        ' ValidateChildren runs first so that any Validating handlers of the child controls can
        ' update epErrores before its error state is read.
        Me.ValidateChildren()
        Return Me.epErrores.HasErrors
    End Function

    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos

    End Sub

    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos
        ' Standalone is the designer default, so clearing returns to it.
        Me.radMonopuesto.Checked = True
    End Sub

End Class
