Imports autoUpdate
Imports autoUpdate.DEBUG
Imports autoUpdate.Sytaza.Ficheros.CarpetasEspeciales.SytazaFicherosCarpetasEspeciales

''' <summary>
''' The calls under test block while their windows are open, so the timers from AlAbrirse, running
''' on this thread, read and answer those windows.
''' </summary>
Public Class Formularios

    ''' <summary>AU6: mostrar() shows the window and does not start the update run.</summary>
    <Fact>
    Public Sub MostrarEnseñaLaVentanaSinActualizar()
        ' Set first, so that any change afterwards would show that an update run had begun.
        Global.autoUpdate.Instalacion.modInstalacionGeneral._RUTA_COMPONENTES = "antes"
        Using f As New frmAutoUpdate()
            f.mostrar()
            ' DoEvents lets the form handle its show before the checks.
            Application.DoEvents()
            Assert.Equal("antes", Global.autoUpdate.Instalacion.modInstalacionGeneral._RUTA_COMPONENTES)
            Assert.True(f.Visible)
            Assert.False(f.tInicio.Enabled)
            Assert.Equal("Realizando operaciones previas...", f.lblInformacion.Text)
        End Using
    End Sub

    ''' <summary>AU5: both versions shown; Actualizar, run as administrator here, and Cancelar append the time to the system folder's file.</summary>
    <Fact>
    Public Sub CancelarApuntaLaHoraEnLaCarpetaDelSistema()
        Dim fichero As String = ObtenerRutaCarpetaEspecial(mceIDLPaths.CSIDL_SYSTEM) & "\qclinicas.txt"
        ' Earlier runs may already have written lines to the file, so it is counted first, with a
        ' missing file counting as zero.
        Dim antes As Integer = If(File.Exists(fichero), File.ReadAllLines(fichero).Length, 0)
        Dim actual As String = "", disponible As String = ""
        ' The timer is started before Mostrar because Mostrar does not return while the form is
        ' open; the handler reads both labels and presses the buttons from inside that wait.
        Using reloj As Timer = AlAbrirse(Function(f) TypeOf f Is frmUACActualizador,
                  Sub(f)
                      Dim uac As frmUACActualizador = CType(f, frmUACActualizador)
                      actual = uac.lblActual.Text
                      disponible = uac.lblDisponible.Text
                      ' Actualizar raises a box titled UAC, which the nested Responder answers
                      ' with OK; it is disposed once the click returns.
                      Using r As Timer = Responder("UAC", "OK")
                          uac.btnActualizar.PerformClick()
                      End Using
                      uac.btnCancelar.PerformClick()
                      uac.Close()
                  End Sub)
            Using uac As New frmUACActualizador()
                uac.Mostrar("1.0.0.0", "1.2.0.0")
            End Using
        End Using

        Assert.Equal("1.0.0.0", actual)
        Assert.Equal("1.2.0.0", disponible)
        Dim lineas As String() = File.ReadAllLines(fichero)
        ' Actualizar and Cancelar each append one line, hence two more lines than before.
        Assert.Equal(antes + 2, lineas.Length)
        ' The last line must parse as a date, the time that Cancelar wrote.
        Assert.True(IsDate(lineas(lineas.Length - 1)))
    End Sub

    ''' <summary>AU7: the error dialog with its send box ticked uploads the exception to the handler.</summary>
    <Fact>
    Public Sub ElInformeDeErrorEnviaLaExcepcion()
        Dim recibidos As String = Path.Combine(Servidor("errores.example"), "recibidos")
        Directory.CreateDirectory(recibidos)
        ' Reports arrive as files in the host's recibidos folder, and counting them first lets the
        ' test find the one this run adds.
        Dim antes As Integer = Directory.GetFiles(recibidos).Length
        Dim texto As String = ""
        Using reloj As Timer = AlAbrirse(Function(f) f.Text = "Error en la aplicación",
                  Sub(f)
                      ' The message is read before the click, from the first Label placed directly
                      ' on the form.
                      texto = f.Controls.OfType(Of Label)().First().Text
                      Control(Of CheckBox)(f).Checked = True
                      Control(Of Button)(f).PerformClick()
                  End Sub)
            modDebug.InformarError(New InvalidOperationException("fallo de prueba"), True)
        End Using

        Assert.Contains("fallo de prueba", texto)
        Dim nuevos As String() = Directory.GetFiles(recibidos)
        Assert.Equal(antes + 1, nuevos.Length)
        ' The newest file by write time is this run's report, and its UTF-8 text must carry the
        ' exception's message.
        Dim ultimo As String = nuevos.OrderBy(Function(n) File.GetLastWriteTime(n)).Last()
        Assert.Contains("fallo de prueba", Text.Encoding.UTF8.GetString(File.ReadAllBytes(ultimo)))

        ' A handler that cannot be reached leaves the report unsent, and the program goes on.
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' Pointing the default proxy at port 1 on this machine makes the upload fail, yet
        ' InformarError still has to return.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
        Try
            Using reloj As Timer = AlAbrirse(Function(f) f.Text = "Error en la aplicación",
                      Sub(f)
                          Control(Of CheckBox)(f).Checked = True
                          Control(Of Button)(f).PerformClick()
                      End Sub)
                modDebug.InformarError(New InvalidOperationException("sin servidor"), True)
            End Using
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        ' The failed send adds no file, so the count stays at one more than at the start.
        Assert.Equal(antes + 1, Directory.GetFiles(recibidos).Length)
    End Sub

    ''' <summary>AU7: escribirLog writes only when debugging is on.</summary>
    <Fact>
    Public Sub ElLogSoloSeEscribeConDepuracion()
        Dim log As String = Path.Combine(Nueva(), "AUTOUPDATE.LOG")
        ' _rutaDEBUG sends the log to a temporary file; with _conDEBUG False, not even the file is
        ' created.
        modDebug._rutaDEBUG = log
        modDebug._conDEBUG = False
        modDebug.escribirLog("sin depurar")
        Assert.False(File.Exists(log))

        modDebug._conDEBUG = True
        Try
            modDebug.escribirLog("con depuración", New Exception("detalle"))
        Finally
            ' These are module fields shared with other tests, so debugging is switched off again
            ' in Finally.
            modDebug._conDEBUG = False
        End Try
        Dim contenido As String = File.ReadAllText(log)
        Assert.Contains("con depuración", contenido)
        ' The exception passed along is logged too, so its message appears beside the text.
        Assert.Contains("detalle", contenido)
    End Sub

End Class
