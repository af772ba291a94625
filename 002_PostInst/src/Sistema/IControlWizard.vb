Namespace Sistema
    ''' <summary>
    ''' Una página del asistente: frmPostInst la carga al mostrarla, la guarda al avanzar y no
    ''' avanza mientras ExistenErrores.
    ''' </summary>
    Public Interface IControlWizard
        Sub DarFoco()
        Function Cargar(ByVal eObjeto As Object) As Boolean
        Sub CargarDatosMaestros()
        Function Guardar(ByVal eObjeto As Object) As Object
        Function ExistenErrores() As Boolean
        Sub ActivarCampos(ByVal eEstado As Boolean)
        Sub LimpiarCampos()
    End Interface
End Namespace
