Imports ComponentFactory
Imports PostInst.Sistema
Imports PostInst.Sytaza.Imagenes
Imports PostInst.Sytaza.KryptonForms

Imports PostInst.Sytaza.Extensiones

Public Class frmPostInst

    '########################################################################################
    '#    VARIABLES GLOBALES CON LAS QUE TRABAJAREMOS DURANTE LA GESTION DEL WIZARD
    '#    ***** tiene una historia asociada, lógicamente no deberíamos dejar entrar *****
    '#    *****      a ningún usuario no autorizado a este apartado !!!!           *****
    '########################################################################################
    'CONTROLAR AVANCE DEL WIZARD
    Private Const _TOTAL_PASOS As Integer = 8               'REFERENCIA LI TOTAL DE PASOS DEFINIDOS
    ''' <summary>
    ''' Paso is 1-based and runs from 1 to _TOTAL_PASOS. It must stay in step with the Select cases
    ''' in MostrarPaso and the labels lbl1 to lbl8.
    ''' </summary>
    Private Paso As Integer = 1                                 'PASO ACTUAL QUE SE MUESTRA

    'CONTROLAR RESULTADO DEL WIZARD
    Private ResultadoWizard As DialogResult = DialogResult.Cancel   'POR DEFECTO, SI PULSA CANCELAR, NO HA OCURRIDO NADA

    'CONTROLAR COSAS ESPECÍFICAS DE CADA OPCION SELECCIONADA DEL WIZARD
    Public listaComponentesDescargas As New List(Of ctrComponentes.enmComponente)
    Public listaComponentesInstalar As New List(Of ctrComponentes.enmComponente)       'Listado de los componentes que se deberían instalar en el equipo, obtenida durante el proceso de instalación
    Public tipoInstalacion As TipoInstalacion = TipoInstalacion.Servidor


    '########################################################################################
    '#    METODOS DE USO GENERAL QUE NECESITARÁ INDISTINTAMENTE LAS 2 OPCIONES
    '########################################################################################
    'BUSCA UN CONTROL PASADO POR PARAMETRO POR SU NOMBRE, SUMAMENTE UTIL TENIENDO EN CUENTA 
    'COMO ESTA PENSADO EL DISEÑO. HEMOS INCLUIDO ESTE CODIGO AL CORE PARA AGILIZAR Y SIMPLIFICAR
    'LA CODIFICACION. ADEMÁS, DEVUELVE UN WINDOWS CONTROL PARA QUE NO TENGAMOS QUE CONOCER LA
    'LIBRERIA KRYPTON Y EL TIPO DE CONTROL CUANDO PASEMOS EL CONTROL RECIBIDO.
    Private Enum TipoControl
        enmKryptonLabel = 1
        enmControlWizard = 2
    End Enum

    ''' <summary>
    ''' This searches only the direct children of eDonde. With an empty name it returns the first
    ''' control of the requested kind, and Nothing when none matches. Callers rely on pControl
    ''' holding a single step control.
    ''' </summary>
    Private Function ObtenerControl(ByVal eDonde As Windows.Forms.Control, ByVal eTipo As TipoControl, Optional ByVal eNombre As String = "") As Object

        Dim Resultado As Object = Nothing
        Dim elControl As Windows.Forms.Control

        For Each elControl In eDonde.Controls
            If eTipo = TipoControl.enmKryptonLabel Then
                If TypeOf (elControl) Is ComponentFactory.Krypton.Toolkit.KryptonLabel Then
                    If eNombre <> "" Then
                        If elControl.Name = eNombre Then
                            Resultado = elControl
                            Exit For
                        End If
                    Else
                        Resultado = elControl
                        Exit For
                    End If
                End If
            ElseIf eTipo = TipoControl.enmControlWizard Then
                If TypeOf (elControl) Is Sistema.IControlWizard Then
                    If eNombre <> "" Then
                        If elControl.Name = eNombre Then
                            Resultado = elControl
                            Exit For
                        End If
                    Else
                        Resultado = elControl
                        Exit For
                    End If
                End If
            End If
        Next elControl

        Return Resultado

    End Function


    'CONFIGURA LAS POSICIONES E IMAGENES DEL LISTADO
    Private Sub ConfigurarPosiciones()

        Dim laEtiqueta As Krypton.Toolkit.KryptonLabel
        ' Every child of pEstado is taken as a KryptonLabel here, so any other control type placed
        ' in that panel makes this loop throw.
        For Each laEtiqueta In pEstado.Controls
            laEtiqueta.Values.Image = Nothing
            laEtiqueta.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Next

    End Sub

    'MARCA UNA ETIQUETA CON UNA IMAGEN Y UN FORMATO
    Private Sub MarcarEtiqueta(ByRef eEtiqueta As Krypton.Toolkit.KryptonLabel, ByVal eMarca As Image, ByVal eNegrita As Boolean, ByVal eTachado As Boolean)

        If eMarca IsNot Nothing Then
            eEtiqueta.Values.Image = eMarca
        Else
            eEtiqueta.Values.Image = Nothing
        End If

        If eNegrita Then
            eEtiqueta.LabelStyle = Krypton.Toolkit.LabelStyle.BoldControl
        Else
            eEtiqueta.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        End If

        With eEtiqueta.StateCommon.ShortText
            If eTachado Then
                .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Strikeout)
            Else
                .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            End If
        End With

    End Sub

    'BUSCAR LA ETIQUETA CORRESPONDIENTE EN EL ESTADO
    Private Function BuscarEtiqueta(ByVal eId As Long) As Krypton.Toolkit.KryptonLabel

        Dim Resultado As Krypton.Toolkit.KryptonLabel
        Dim eNombre As String

        ' Label names follow the designer labels lbl1 to lbl8 and are built from the current Paso,
        ' so on step 3 this looks up lbl3 whatever step number is passed in.
        eNombre = "lbl" & Paso.ToString

        Resultado = CType(ObtenerControl(pEstado, TipoControl.enmKryptonLabel, eNombre), Krypton.Toolkit.KryptonLabel)

        Return Resultado

    End Function

    'MUESTRA EL PASO DEL WIZARD
    Private Sub MostrarPaso(ByVal eGuardar As Boolean)

        Dim Control As Sistema.IControlWizard
        Dim ControlInstalacion As Sistema.IControlWizard
        Dim Lbl As Krypton.Toolkit.KryptonLabel
        Dim Cls As String

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.SuspendPaint()
        Me.SuspendLayout()

        ' pControl fills pCentro except for a 40 px strip for the buttons. With the designer size
        ' 489x465 this gives 489x425, and the buttons sit at y 431 with a height of 25.
        Me.pControl.Width = pCentro.Width
        Me.pControl.Height = pCentro.Height - 40

        ' There is no Back on the first step, and Next reads Finalizar only on the last one.
        btnAnterior.Visible = Not (Paso = 1)
        If Paso = _TOTAL_PASOS Then
            btnSiguiente.Text = "&Finalizar"
        Else
            btnSiguiente.Text = "&Siguiente >"
        End If

        ' The outgoing step control must save before pControl is cleared below, because after
        ' Clear it is no longer found there. Going back passes False, so edits on the page being
        ' left are not saved.
        If eGuardar Then    'Guardamos los datos del control actual
            ControlInstalacion = ObtenerControl(pControl, TipoControl.enmControlWizard)
            If ControlInstalacion IsNot Nothing Then
                ControlInstalacion.Guardar(Nothing)
            End If
        End If

        Control = Nothing
        Cls = ""
        Select Case Paso
            Case 1      'Bienvenida
                Control = New ctrWizard_1_Bienvenida
                Cls = My.Resources.Ins_1
                btnSiguiente.Enabled = True

            Case 2      'Licencia
                Control = New ctrWizard_2_Licencia
                Cls = My.Resources.Ins_2

            Case 3      'Tipo de Instalacion
                Control = New ctrWizard_3_Tipo
                Cls = My.Resources.Ins_3

            Case 4      'Componentes Necesarios
                Control = New ctrWizard_4_Componentes
                Cls = My.Resources.Ins_4

            Case 5      'Descarga de componentes
                Control = New ctrWizard_5_Descarga
                Cls = My.Resources.Ins_5

            Case 6      'Instalación de componentes
                Control = New ctrWizard_6_Instalacion
                Cls = My.Resources.Ins_6

            Case 7      'Configuración de base de datos
                ' The database page depends on the installation type chosen earlier, which
                ' defaults to Servidor.
                If tipoInstalacion = TipoInstalacion.Servidor Then
                    Control = New ctrWizard_7_BaseDatos_Servidor
                Else
                    Control = New ctrWizard_7_BaseDatos_Cliente
                End If
                Cls = My.Resources.Ins_7

            Case 8      'Resultado final
                Control = New ctrWizard_8_Finalizacion
                Cls = My.Resources.Ins_8
        End Select
        If Control IsNot Nothing Then
            CType(Control, Windows.Forms.UserControl).BackgroundImage = My.Resources.fondo_agenda_488
            CType(Control, Windows.Forms.UserControl).BackgroundImageLayout = ImageLayout.Stretch
            ' A new control instance is built on every visit, so a page reached with Back starts
            ' fresh and depends on Cargar to show its earlier values.
            pControl.Controls.Clear()
            pControl.Controls.Add(CType(Control, Windows.Forms.Control))
            CType(Control, Windows.Forms.Control).Dock = DockStyle.Fill
            ' The control is added and docked before its data is loaded, and DarFoco runs last
            ' because focus can only go to a control already on the form.
            Control.CargarDatosMaestros()
            Control.LimpiarCampos()

            Dim Salida As System.IO.StreamWriter
            Dim NomFichero As String
            ' The step's help HTML from the resources is written to a new temporary file each
            ' time, and the browser is pointed at that file. If the file is missing, the help
            ' panel is hidden.
            NomFichero = autoUpdate.Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal()
            Salida = New System.IO.StreamWriter(NomFichero)
            Salida.Write(Cls)
            Salida.Close()
            If System.IO.File.Exists(NomFichero) Then
                visorAyuda.Navigate(NomFichero)
                visorAyuda.Visible = True
            Else
                visorAyuda.Visible = False
            End If
            Control.Cargar(Nothing)
            Control.DarFoco()
        End If

        'MARCAMOS LA ETIQUETA ACTUAL EN EL ESTADO
        Lbl = BuscarEtiqueta(Paso)
        If Lbl IsNot Nothing Then
            MarcarEtiqueta(Lbl, My.Resources.a_flecha_derecha_22, True, False)
        End If

        Me.ResumeLayout()
        Me.ResumePaint()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    '########################################################################################
    '#    PUNTOS DE ENTRADA AL FORMULARIO
    '########################################################################################

    'METODO DEL OBJETO PRINCIPAL PARA INICIAR EL WIZARD
    Public Function Mostrar() As DialogResult

        Me.ShowDialog()

        Return ResultadoWizard

    End Function

    '########################################################################################
    '#    EVENTOS AL CARGAR EL FORMULARIO
    '########################################################################################
    Private Sub frmWizardInicial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim AnchoMonitor As Integer
        Dim AltoMonitor As Integer
        Dim Resolucion As Size

        ' TopMost keeps the wizard above other windows while setup runs.
        Me.TopMost = True
        Me.BringToFront()

        '²²²²²² COMPROBAMOS LA RESOLUCIÓN MÍNIMA DE PANTALLA PARA PODER TRABAJAR CON QClinicas²²²²²²²
        '²²²²²²      QClinicas NO FUNCIONA CORRECTAMENTE CON RESOLUCIONES INFERIORES A 1024x768  ²²²²²²
        Resolucion = System.Windows.Forms.SystemInformation.PrimaryMonitorSize
        AltoMonitor = Resolucion.Height
        AnchoMonitor = Resolucion.Width
        ' Either dimension below the minimum fails the check. For example, 1280x720 is rejected
        ' because 720 is less than 768.
        If AnchoMonitor < 1024 Or AltoMonitor < 768 Then
            modSytazaKryptonForms.MostrarMensaje("La resolución de la pantalla no es la adecuada." & vbNewLine & "Para poder ejecutar " & sistema.Configuracion.modSistema._NOMBRE_APLICACION & " es necesario una resolución mínima de 1024x768, cambié la resolución y velva a intentarlo.", "Resolución incorrecta", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        '²²²²²² FIN COMPROBACIÓN RESOLUCIÓN MÍNIMA DE PANTALLA ²²²²²²
        pControl.Location = New Point(0, 0)
        ' MostrarPaso resizes pControl again from pCentro, so this size holds only until the first
        ' step is shown.
        pControl.Size = New Point(456, 329)
        Me.Text = "Instalación de " & sistema.Configuracion.modSistema._NOMBRE_APLICACION
        lblBienvenida.Text = Me.Text
        ConfigurarPosiciones()
        ' This passes False because there is no previous step control to save yet.
        MostrarPaso(False)

    End Sub

    '########################################################################################
    '#    LOGICA PARA MOVERNOS A SIGUIENTE PAGINA
    '########################################################################################
    Private Sub btnSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSiguiente.Click

        Dim Lbl As Krypton.Toolkit.KryptonLabel
        Dim ControlInstalacion As Sistema.IControlWizard

        Dim huboError As Boolean
        Dim ejecutarAccionesFinales As Boolean
        Dim Respuesta = MsgBoxResult.Yes

        If btnSiguiente.Text = "&Salir" Then    'Estamos preguntando por salir
            Respuesta = modSytazaKryptonForms.MostrarMensaje("¿Está seguro de querer salir sin terminar la instalación?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If Respuesta = MsgBoxResult.Yes Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
            End If
        End If

        ' Only steps 1 to 7 advance. On step 8 the Else branch finishes the wizard.
        If Paso + 1 <= _TOTAL_PASOS Then
            huboError = False

            'COMPROBAMOS SI EXISTEN ERRORES PENDIENTES EN EL PASO
            ControlInstalacion = ObtenerControl(pControl, TipoControl.enmControlWizard)
            If ControlInstalacion IsNot Nothing Then
                ' The step control can veto moving on by reporting pending errors.
                huboError = ControlInstalacion.ExistenErrores
            End If

            If huboError = False Then
                'RESOLVEMOS ACCIONES A REALIZAR EN PASOS CONCRETOS
                ejecutarAccionesFinales = True

                'Guardamos el paso actual
                If ejecutarAccionesFinales = True Then
                    'Quitamos la fecha de siguiente
                    Lbl = BuscarEtiqueta(Paso)
                    If Lbl IsNot Nothing Then
                        ' A completed step gets the tick image in normal, unstruck text.
                        MarcarEtiqueta(Lbl, My.Resources.a_ok_16, False, False)
                    End If

                    Paso = Paso + 1
                    MostrarPaso(True)
                End If
            Else
                modSytazaKryptonForms.MostrarMensaje("Existen errores pendientes de solucionar en esta página. Para poder avanzar en el asistente es necesario que se corrijan.", "Errores detectados", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End If
        Else
            ' Finishing ends the whole application with End rather than closing the form.
            If Paso = _TOTAL_PASOS Then
                ' This is the only place the result becomes OK. Any other exit leaves the Cancel
                ' set at declaration.
                ResultadoWizard = Windows.Forms.DialogResult.OK

                If Instalacion.modInstalacionGeneral._NECESITA_REINICIAR Then
                    modSytazaKryptonForms.MostrarMensaje("Es necesario reiniciar el equipo para poder continuar con la instalación." & vbNewLine & vbNewLine &
                                 "Cierre todas las aplicaciones que pudiera estar utilizando y guarde los documentos abiertos, cuando esté preparado, pulse el botón 'Aceptar' para reiniciar el equipo y continuar con la instalación de forma automática." & vbNewLine &
                                 "Si el equipo no se reinicia de forma automática, reinícielo usted de forma manual antes de iniciar " & sistema.Configuracion.modSistema._NOMBRE_APLICACION & ".", "Reiniciar equipo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    If IO.File.Exists(Instalacion.modInstalacionGeneral._RUTA_EJECUTABLE) Then
                        Try
                            Dim reg As Microsoft.Win32.RegistryKey
                            'Vamos a la subclave en la que se puede guardar el valor
                            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", True)
                            'Guardamos el valor en el registro
                            reg.SetValue("Qclinicas", Instalacion.modInstalacionGeneral._RUTA_EJECUTABLE)
                            reg.Close()
                        Catch ex As System.Exception
                        End Try
                    End If
                    ' The -t 00 argument asks for a restart with no delay.
                    Process.Start("shutdown", "-r -t 00")                       'Reiniciamos el equipo, cerramos todo lo abierto previamente
                    Instalacion.modInstalacionGeneral.ExitWindows(Instalacion.modInstalacionGeneral.EWX_REBOOT, -1)        'Salimos del sistema
                    autoUpdate.Sytaza.Sistema.Procesos.cProceso.matarProceso(autoUpdate.Sytaza.Sistema.Procesos.cProceso.buscarProcesoPorNombre("QclinicasInstalador.exe"))
                End If
                End
            End If
        End If
    End Sub

    '########################################################################################
    '#    LOGICA PARA MOVERNOS A LA PAGINA ANTERIOR
    '########################################################################################
    Private Sub btnAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnterior.Click
        Dim Lbl As Krypton.Toolkit.KryptonLabel
        ' Back never goes below step 1. It clears the mark on the current label, and MostrarPaso
        ' then puts the arrow back on the previous one, replacing its tick.
        If Paso - 1 >= 1 Then
            Lbl = BuscarEtiqueta(Paso)
            If Lbl IsNot Nothing Then
                MarcarEtiqueta(Lbl, Nothing, False, False)
            End If

            Paso = Paso - 1
            MostrarPaso(False)
        End If

    End Sub

    ''' <summary>
    ''' Two handlers run on Load, and this one creates the installation globals.
    ''' </summary>
    Private Sub frmPostInst_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Instalacion.modInstalacionGeneral.CrearVariablesGlobales()

    End Sub
End Class
