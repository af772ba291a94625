' Dialog that shows the current and available versions, can be dragged by the pBarra panel, and on
' Actualizar relaunches its own executable with elevation unless already running as administrator.
' Load sets a button message according to elevation; when elevated, or on Cancelar, a debug probe
' appends a timestamp to a file in the system folder.
Imports autoUpdate.Sytaza.UAC.AutoElevacion
Imports autoUpdate.Sytaza.Presentacion
Imports autoUpdate.DEBUG.modDebug

Public Class frmUACActualizador
#Region "Control Barra de Titulo"
    Private arrastrando As Boolean = False
    Private posicionInicial As Point
    Private puntoAgarre As Point

#End Region

#Region "Subs"

    ''' <summary>
    ''' Fills both labels before ShowDialog, which blocks the caller until the dialog closes.
    ''' </summary>
    Public Sub Mostrar(ByVal eVersionActual As String, ByVal eVersionDisponible As String)
        lblActual.Text = eVersionActual
        lblDisponible.Text = eVersionDisponible
        ShowDialog()
    End Sub
#End Region

#Region "Control Barra de Titulo"
    ''' <summary>
    ''' Records the grab point relative to pBarra; RatonMovido only moves the form while arrastrando
    ''' stays True.
    ''' </summary>
    Private Sub RatonPulsado(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pBarra.MouseDown
        arrastrando = True
        posicionInicial = Me.Location
        puntoAgarre = e.Location
    End Sub

    Private Sub RatonMovido(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pBarra.MouseMove
        If arrastrando Then
            ' pBarra moves with the form, so the cursor's offset from the grab point is the whole
            ' step: grabbed at (10,5) with the cursor now at (14,7), the form shifts by (4,2).
            Me.Location += e.Location - puntoAgarre
        End If
    End Sub

    Private Sub RatonLiberado(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pBarra.MouseUp
        arrastrando = False
    End Sub
#End Region

#Region "Funciones Formulario"
    Private Sub frmUAC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        seActivaDebug()

        SytazaPresentacion.mostrarBordes(Me, Color.FromArgb(83, 83, 83))

        ControlBox = False
        'La api de UAC solo funciona a partir de Windows Vista
        If System.Environment.OSVersion.Version.Major >= 6 Then
            'The windows 7 code
            Try
                Dim isElevated As Boolean = modUAC.IsProcessElevated()
                btnActualizar.FlatStyle = FlatStyle.System
                btnCancelar.FlatStyle = FlatStyle.System
                ' The last argument is zero when already elevated and 1 otherwise; any failure
                ' here is swallowed so the form still loads.
                Sytaza.UAC.AutoElevacion.NativeMethods.SendMessage(btnActualizar.Handle(), 5644, 0, IIf(isElevated, IntPtr.Zero, New IntPtr(1)))
            Catch ex As Exception

            End Try
        Else
            'The older windows code
        End If

    End Sub
#End Region

#Region "Controles"
    Private Sub btnActualizar_Click(sender As System.Object, e As System.EventArgs) Handles btnActualizar.Click

        If modUAC.IsRunAsAdmin = False Then
            'La relacion con administrador debe ser por la propiedad que esta mas abajo
            Dim processStartInfo As New ProcessStartInfo()
            ' The "runas" verb is only honoured through the shell, hence UseShellExecute True; the
            ' new process is this same executable.
            processStartInfo.UseShellExecute = True
            processStartInfo.WorkingDirectory = Environment.CurrentDirectory
            processStartInfo.FileName = Application.ExecutablePath

            processStartInfo.Verb = "runas"

            ' If the user declines the prompt, Process.Start throws and both message boxes show;
            ' otherwise End stops this copy at once.
            Try
                'Indicamos al usuario que insert la contrasea del Administrador
                Process.Start(processStartInfo)
                ' The elevated copy carries on; this unelevated one ends.
                End
            Catch ex As Exception
                MsgBox(ex.Message)
                MsgBox(ex.StackTrace)
            End Try
        Else
            MessageBox.Show("The process is running as administrator", "UAC")
            PruebaEscritura()
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        PruebaEscritura()
    End Sub

    Private Sub PruebaEscritura()
        'DEBUG
        Dim escribir As System.IO.StreamWriter
        Dim strRuta As String

        Try
            ' Appends the current date-time as one line, creating the file if absent; without
            ' write rights to the system folder the exception goes to two message boxes.
            strRuta = Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales.ObtenerRutaCarpetaEspecial(Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales.mceIDLPaths.CSIDL_SYSTEM) & "\qclinicas.txt"
            escribir = New System.IO.StreamWriter(strRuta, True)
            escribir.WriteLine(Now())
            escribir.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
            MsgBox(ex.StackTrace)
        End Try

    End Sub

#End Region

End Class
