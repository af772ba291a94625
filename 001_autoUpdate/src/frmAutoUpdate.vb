Imports System.IO
Imports autoUpdate.DEBUG
Imports autoUpdate.Sytaza.Presentacion
Imports autoUpdate.Sytaza.Sistema
Imports autoUpdate.Sytaza.ADO.MySQL
Imports autoUpdate.Sistema.BaseDatos

''' <summary>
''' Runs the update sequence behind a borderless progress window that the user drags by its pBarra
''' panel. Load sets up the window and, unless mostrar asked for display only, starts tInicio. The
''' tick then does the work in order, showing progress through mostrarMensaje: dependency checks,
''' the ZIP update, a pending SQL script run through a generated batch file, flagging users as
''' updated, and launching the suite executable. Everything runs on the UI thread, so
''' Application.DoEvents keeps the window repainting, and the process ends once the suite is
''' started.
''' </summary>
Public Class frmAutoUpdate

    ' ==========================================================================================================
    '    DEFINICIONES DE CONSTANTES DEL PROGRAMA
    ' ==========================================================================================================
    ' Constantes generales de la aplicación
    Private QuienSoy As String = "AUTOUPDATE"


    ' Variables Generales
    Private arrastrando As Boolean = False
    ''' <summary>
    ''' puntoAgarre is the grab point in pBarra coordinates; each move shifts the form by the
    ''' cursor's offset from it, and posicionInicial is only recorded.
    ''' </summary>
    Private posicionInicial As Point, puntoAgarre As Point

    ''' <summary>
    ''' When True, Load skips creating the global variables and starting tInicio, so the window is
    ''' only displayed.
    ''' </summary>
    Private soloPresentacion As Boolean = False


#Region "Front-End"


    ' ==========================================================================================================
    ' MOSTRAR | Ejecuta la presentación del propio programa
    ' ==========================================================================================================
    Public Sub mostrar()
        ' Set before Show, because Show raises Load, which reads this flag.
        Me.soloPresentacion = True
        Me.Show()
    End Sub


    ' ==========================================================================================================
    ' RATON-PULSADO | Evento que se activa cuando el ratón se presiona sobre el programa vista pantalla
    ' ==========================================================================================================
    Private Sub RatonPulsado(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBarra.MouseDown
        arrastrando = True
        posicionInicial = Me.Location
        puntoAgarre = e.Location
    End Sub


    ' ==========================================================================================================
    ' RATON-MOVIDO | Evento que se activa cuando el ratón se está moviendo sobre el programa vista pantalla
    ' ==========================================================================================================
    Private Sub RatonMovido(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBarra.MouseMove
        ' Grabbed at (10,5) with the cursor now at (14,8), the form moves by (4,3); the cursor is
        ' then back at the grab point relative to pBarra, so offsets never accumulate.
        If arrastrando = True Then Me.Location += (e.Location - puntoAgarre)
    End Sub


    ' ==========================================================================================================
    ' RATON-LIBERADO | Evento que se activa cuando el ratón se libera
    ' ==========================================================================================================
    Private Sub RatonLiberado(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBarra.MouseUp
        arrastrando = False
    End Sub


    ' ==========================================================================================================
    ' FORM-AUTOUPDATE-LOAD | Carga la ventana principal del proceso
    ' ==========================================================================================================
    Private Sub frmAutoUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        seActivaDebug()

        ' IMPORTANTE: Inicializamos la presentación del programa
        SytazaPresentacion.mostrarBordes(Me, Color.FromArgb(83, 83, 83))
        Me.ControlBox = False

        '   Adicional
        Me.barraCarga.Minimum = 0
        ' Every value passed to mostrarMensaje must stay within 0 to 100, or the ProgressBar
        ' throws ArgumentOutOfRangeException.
        Me.barraCarga.Maximum = 100
        Me.barraCarga.Value = Me.barraCarga.Minimum

        mostrarMensaje("Realizando operaciones previas...", Me.barraCarga.Minimum)

        If (Me.soloPresentacion = False) Then
            Instalacion.modInstalacionGeneral.CrearVariablesGlobales()
            ' The work runs from the timer rather than from Load, so the form gets shown and
            ' painted before the blocking steps begin.
            Me.tInicio.Start()
        End If

    End Sub


    ''' <summary>
    ''' Refreshes both controls immediately, because the calling code blocks the UI thread and
    ''' normal painting would not happen until it returns.
    ''' </summary>
    Public Sub mostrarMensaje(ByVal elMensaje As String, ByVal elValor As Integer)

        Me.lblInformacion.Text = elMensaje
        Me.barraCarga.Value = elValor

        Me.lblInformacion.Refresh()
        Me.barraCarga.Refresh()

        ' Processes pending window messages so the form stays responsive between the long
        ' synchronous steps.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Changes only the text; the bar keeps its current value.
    ''' </summary>
    Public Sub mostrarMensaje(ByVal elMensaje As String)

        Me.lblInformacion.Text = elMensaje

        Me.lblInformacion.Refresh()
        Me.barraCarga.Refresh()

        Application.DoEvents()

    End Sub


    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tInicio.Tick

        Dim oCmd As cComandoSQL_MySQL
        Dim sSql As String

        ' Stopped first so the update sequence runs once, not on every interval.
        Me.tInicio.Stop()

        Me.mostrarMensaje("Comprobando dependencias necesarias...", Me.barraCarga.Value)

        System.Threading.Thread.Sleep(250)
        ' The dependency step and the ZIP step both receive this form and must finish before the
        ' database script is handled.
        Call cActualizador.functionDependencias(Me)

        System.Threading.Thread.Sleep(250)
        Me.mostrarMensaje("Realizando actualización...", Me.barraCarga.Value)

        ' REALIZAMOS LA ACTUALIZACIÓN
        System.Threading.Thread.Sleep(250)
        Call cActualizador.functionActualizarZIP(Me)

        System.Threading.Thread.Sleep(250)


        Dim rutaProgramasActualizadores As String = ""
        Dim rutaExternaProgramasActualizadores As String = ""
        Dim rutaArchivoBAT As String
        Dim extrictoAutoUpdate As String = ""

        Dim rutaBBDD As String
        Dim rutaBBDD_DEF As String
        Dim rutaMysql As String

        Try

            ' Running as AUTOUPDATE (case-insensitive) means this executable sits in a subfolder,
            ' so the outer folder is its parent.
            If (Application.ProductName.ToUpper.Trim = "AUTOUPDATE") Then
                extrictoAutoUpdate = Application.StartupPath
                Dim PosUltimaBarra As Integer = Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' For a startup path "C:\App\AutoUpdate" the last separator is at index 6, giving
                ' "C:\App"; with no separator past index 0 the startup path itself is used.
                If (PosUltimaBarra > 0) Then

                    ' La quitamos
                    rutaExternaProgramasActualizadores = Application.StartupPath.Substring(0, PosUltimaBarra)

                Else
                    rutaExternaProgramasActualizadores = extrictoAutoUpdate
                End If

            Else
                rutaExternaProgramasActualizadores = Application.StartupPath
                rutaProgramasActualizadores = rutaExternaProgramasActualizadores & "\" & "AutoUpdate"
            End If

        Catch ex As Exception
            escribirLog("EAN00.E Error al obtener las rutas de los actualizadores...", ex)
        End Try


        ' If the path lookup failed, rutaExternaProgramasActualizadores is still empty and these
        ' become rooted paths such as "\bbdd.sql".
        rutaBBDD = rutaExternaProgramasActualizadores & "\" & "bbdd.sql"
        rutaBBDD_DEF = rutaExternaProgramasActualizadores & "\" & "MYSQL\bin\bbdd.sql"
        rutaMysql = rutaExternaProgramasActualizadores & "\" & "MYSQL\bin"
        rutaArchivoBAT = rutaExternaProgramasActualizadores & "\" & "MYSQL\bin\ejecuta.bat"

        ' The script step runs only when a pending bbdd.sql has been dropped in the outer folder.
        If (System.IO.File.Exists(rutaBBDD) = True) Then

            Try
                ' Any old copy is removed first because File.Move throws when the destination
                ' already exists.
                If (System.IO.File.Exists(rutaBBDD_DEF)) Then
                    System.IO.File.Delete(rutaBBDD_DEF)
                End If
            Catch ex As Exception
            End Try

            Try
                System.IO.File.Move(rutaBBDD, rutaBBDD_DEF)
            Catch ex As Exception
                escribirLog("Error al mover " & rutaBBDD & " a " & rutaBBDD_DEF, ex)
            End Try

            Try
                If (System.IO.File.Exists(rutaArchivoBAT)) Then
                    System.IO.File.Delete(rutaArchivoBAT)
                End If
            Catch ex As Exception
            End Try

            If (System.IO.File.Exists(rutaBBDD_DEF)) Then

                ' GENERAMOS EL ARCHIVO
                Dim miargumento As String
                ' The batch refers to mysql.exe and bbdd.sql by relative name, so it depends on
                ' ShellandWait starting it with rutaMysql as the working folder.
                Dim objSW As StreamWriter = New StreamWriter(rutaArchivoBAT)
                Dim cad As String

                ' Escribimos en memoria tantos buffers como necesitemos

                cad = "mysql.exe -u root qfisio < bbdd.sql" 'line 1
                objSW.WriteLine(cad)

                ' El commit de escritura
                objSW.Close()

                ' Realizamos lo mismo para el archivo de actualización
                miargumento = ""
                Dim resultadoBBDD As ResultadoShell = Nothing
                ' mysql takes the password from its environment, so it is neither in the file nor on its command line.
                Environment.SetEnvironmentVariable("MYSQL_PWD", _BASE_DATOS_ROOT_PASS)
                Try
                    resultadoBBDD = ShellandWait(rutaArchivoBAT, miargumento, rutaMysql, True, False, Nothing)
                Catch ex As Exception

                End Try
                ' Cleared again right after the run, so the suite started below does not inherit
                ' the value through this process's environment.
                Environment.SetEnvironmentVariable("MYSQL_PWD", Nothing)

                ' A script that did not run goes back where the next run looks for it.
                Try
                    ' The script is discarded only when the shell call returned a result, reported
                    ' success and exited with code 0; an exception in the call leaves
                    ' resultadoBBDD as Nothing and counts as failure.
                    If resultadoBBDD IsNot Nothing AndAlso resultadoBBDD.EjecutadoCorrectamente AndAlso resultadoBBDD.ExitCode = 0 Then
                        System.IO.File.Delete(rutaBBDD_DEF)
                    Else
                        escribirLog("Error al actualizar la base de datos con " & rutaBBDD)
                        System.IO.File.Move(rutaBBDD_DEF, rutaBBDD)
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' The batch file is removed whatever the outcome, and a fresh one is written
                    ' on each run.
                    System.IO.File.Delete(rutaArchivoBAT)
                Catch ex As Exception
                End Try


            End If

        End If

        ' Establecemos una actualización de la base de datos para que los usuarios conecte las estaciones
        Try
            ' Flags every user row with Id of 1 or more; a negative result from ejecutarCONSULTA
            ' is treated as failure and only logged.
            sSql = "UPDATE Usuarios SET seActualizo = 1 WHERE Id >= 1"
            ' creamos el comando de trabajo
            oCmd = New cComandoSQL_MySQL(_BASE_DATOS)
            If oCmd.ejecutarCONSULTA(sSql) < 0 Then escribirLog("Error al marcar los usuarios como actualizados")
        Catch ex As Exception

        End Try

        ' The suite is looked for in the outer folder, the same base used for the database paths.
        Dim rutaSuite As String = rutaExternaProgramasActualizadores & "\Qclinicas.exe"
        If (System.IO.File.Exists(rutaSuite)) Then
            System.Diagnostics.Process.Start(rutaSuite)
            ' A short pause lets the launch get under way before the End statement that follows
            ' terminates this process.
            System.Threading.Thread.Sleep(250)
        End If

        End

    End Sub


#End Region


End Class
