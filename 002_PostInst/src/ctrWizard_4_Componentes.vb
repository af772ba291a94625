''' <summary>
''' Wizard step that checks which prerequisite components are already on the machine, shows each
''' result in the embedded component list and queues every missing one on the parent form's install
''' list. Cargar shows the eight labels and starts the tInicio timer, and CargarDatosMaestros
''' disables Back and Next. The timer tick then runs the checks in a fixed order, turns the buttons
''' back on and presses Next by itself, so the step moves on with no user input. Guardar rebuilds
''' the parent's download list from the marked entries. Every parent-form access casts ParentForm to
''' frmPostInst, so the control must be hosted in that form.
''' </summary>
Public Class ctrWizard_4_Componentes
    Implements IControlWizard

    Private Cargando As Boolean = False

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer draws the control off-screen in one
        ' pass, which cuts flicker while the status labels change.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub

    ''' <summary>
    ''' eObjeto is ignored. The checks are not run here: starting the timer defers them to
    ''' tInicio_Tick, after this call returns and the step can be drawn. The result is always True.
    ''' </summary>
    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar

        CtrComponentes1.lbl1.Visible = True
        CtrComponentes1.lbl2.Visible = True
        CtrComponentes1.lbl3.Visible = True
        CtrComponentes1.lbl4.Visible = True
        CtrComponentes1.lbl5.Visible = True
        CtrComponentes1.lbl6.Visible = True
        CtrComponentes1.lbl7.Visible = True
        CtrComponentes1.lbl8.Visible = True
        tInicio.Start()
        Return True

    End Function

    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Cargando = True
        ' The user cannot leave the step while the checks are pending. Both buttons are enabled
        ' again only at the end of tInicio_Tick.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = False
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = False
        Cargando = False
    End Sub

    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar
        ' Clearing first means a repeated Guardar does not append the same entries twice.
        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Clear()
        CtrComponentes1.GuardarMarcados(CType(Me.ParentForm, frmPostInst).listaComponentesDescargas, False)

        Return True


    End Function

    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores
        ' ValidateChildren raises the Validating handlers of the child controls, so epErrores
        ' reflects their current values before HasErrors is read.
        Me.ValidateChildren()
        Return epErrores.HasErrors
    End Function

    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos

    End Sub

    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos

    End Sub

    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tInicio.Tick
        ' Stopping the timer first makes the checks run once for each Start call in Cargar instead
        ' of on every interval.
        tInicio.Stop()

        ' Each component follows the same steps: show the arrow, run its check, then show V, or
        ' show X and add the component to listaComponentesInstalar. For example, a client install
        ' where only .NET Framework 4 is missing ends with the list holding NETFramework40 and
        ' Programa, in that order.
        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.VC, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        If Instalacion.VC.modVD.EstaInstalado() Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.VC, PostInst.ctrComponentes.enmEstado.V, False, False, True)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.VC, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.VC)
        End If

        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.WIC, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        If Instalacion.WIC.modWIC.EstaInstalado() Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.WIC, PostInst.ctrComponentes.enmEstado.V, False, False, True)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.WIC, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.WIC)
        End If

        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.NETFramework40, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        If Instalacion.NET_FRAMEWORK_4.moNET4.EstaInstalado() Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.NETFramework40, PostInst.ctrComponentes.enmEstado.V, False, False, True)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.NETFramework40, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.NETFramework40)
        End If

        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.CrystarReports, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        If Instalacion.CRYSTAL_REPORTS.modCrystal.EstaInstalado() Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.CrystarReports, PostInst.ctrComponentes.enmEstado.V, False, False, True)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.CrystarReports, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.CrystarReports)
        End If

        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.Access, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        If Instalacion.ACCESS.modAccess.EstaInstalado() Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.Access, PostInst.ctrComponentes.enmEstado.V, False, False, True)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.Access, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.Access)
        End If

        ' MySQL is checked only for a server install. Any other install type shows it as Nada with
        ' different flag values and never queues it.
        If CType(Me.ParentForm, frmPostInst).tipoInstalacion = TipoInstalacion.Servidor Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.MySQL, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
            If Instalacion.MYSQL.modMySQL.EstaInstalado() Then
                CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.MySQL, PostInst.ctrComponentes.enmEstado.V, False, False, True)
            Else
                CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.MySQL, PostInst.ctrComponentes.enmEstado.X, False, False, False)
                CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.MySQL)
            End If
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.MySQL, PostInst.ctrComponentes.enmEstado.Nada, False, True, True)
        End If


        ' The database is not checked. A server install always shows it as X and queues it after a
        ' 100 ms pause, which blocks the UI thread. Other install types show it as Nada.
        If CType(Me.ParentForm, frmPostInst).tipoInstalacion = TipoInstalacion.Servidor Then
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.BaseDatos, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
            System.Threading.Thread.Sleep(100)
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.BaseDatos, PostInst.ctrComponentes.enmEstado.X, False, False, False)
            CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.BaseDatos)
        Else
            CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.BaseDatos, PostInst.ctrComponentes.enmEstado.Nada, False, True, True)
        End If

        ' The program itself is queued for every install type. No check is run, and it is always
        ' queued last.
        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.Programa, PostInst.ctrComponentes.enmEstado.Flecha, True, False, False)
        System.Threading.Thread.Sleep(100)
        CtrComponentes1.MarcarEtiqueta(PostInst.ctrComponentes.enmComponente.Programa, PostInst.ctrComponentes.enmEstado.X, False, False, False)
        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Add(PostInst.ctrComponentes.enmComponente.Programa)


        ' The buttons must be enabled before PerformClick, because Button.PerformClick does
        ' nothing while the button cannot be selected.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = True
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = True

        ' Pressing Next here moves the wizard forward automatically once every check has finished.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.PerformClick()

    End Sub
End Class
