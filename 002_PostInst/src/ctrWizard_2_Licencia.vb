' Shows the license text and lets the user go on only after accepting it. Cargar writes the
' embedded licencia resource to a temporary file and opens it in visorLicencia.
' CargarDatosMaestros disables the parent form's Siguiente button, and the acceptance checkbox
' then keeps that button in step with its state. Both depend on the control sitting on an
' frmPostInst.
Imports PostInst.Sytaza.Ficheros

Public Class ctrWizard_2_Licencia
    Implements IControlWizard

    Private Cargando As Boolean = False
    Private _URL_LICENCIA As String = "http://licencias.example/descargas/documentos/licencia.html"

    Public Sub New()
        Me.InitializeComponent()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub

    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar
        'Vamos a cargar la licencia
        Dim sWriter As IO.StreamWriter
        Dim rutaFicheroLicencia As String = modSytazaFicheros.obtenerFicheroTemporal
        sWriter = New IO.StreamWriter(rutaFicheroLicencia)
        sWriter.Write(My.Resources.licencia)
        ' Closing flushes and releases the file before the viewer opens it, so the viewer does not
        ' get partial or locked content.
        sWriter.Close()
        If IO.File.Exists(rutaFicheroLicencia) = True Then
            Me.visorLicencia.Navigate(rutaFicheroLicencia)
        End If

        Return True
    End Function

    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Me.Cargando = True
        'Establecemos el botón de avanzar como deshabilitado
        Dim wizard As frmPostInst = Me.ParentForm
        ' Each load starts with Siguiente off, even if the box was ticked before.
        wizard.btnSiguiente.Enabled = False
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
        ' A ticked box that is cleared here raises CheckedChanged, which turns Siguiente off too.
        Me.chkAceptarLicencia.Checked = False
    End Sub

    Private Sub chkAceptarLicencia_CheckedChanged(sender As Object, e As EventArgs) Handles chkAceptarLicencia.CheckedChanged
        'Habilitamos el botón de siguiente
        Dim wizard As frmPostInst = Me.ParentForm
        wizard.btnSiguiente.Enabled = chkAceptarLicencia.Checked
    End Sub
End Class
