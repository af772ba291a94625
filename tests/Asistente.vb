Imports PostInst
Imports PostInst.Sytaza.Controles
Imports PostInst.Sytaza.Controles.Validacion
Imports Microsoft.Win32

''' <summary>PI1, PI2, PI8 and PI9: the wizard's navigation, its end and its controls.</summary>
Public Class Asistente

    <Fact>
    Public Sub LosPasosAvanzanConLaLicenciaAceptadaYGuardanElTipo()
        Using f As New frmPostInst()
            f.Show()
            ' Lets the shown form handle its pending messages before its controls are inspected.
            Application.DoEvents()
            ' The current step is the only control in pControl, so every check reads Controls(0).
            Assert.IsType(Of ctrWizard_1_Bienvenida)(f.pControl.Controls(0))
            Assert.False(f.btnAnterior.Visible)
            Assert.Equal(LabelStyle.BoldControl, f.lbl1.LabelStyle)

            f.btnSiguiente.PerformClick()
            Dim licencia As ctrWizard_2_Licencia = CType(f.pControl.Controls(0), ctrWizard_2_Licencia)
            ' Leaving a step marks its label with an image and normal style, while the next step's
            ' label turns bold.
            Assert.NotNull(f.lbl1.Values.Image)
            Assert.Equal(LabelStyle.NormalControl, f.lbl1.LabelStyle)
            Assert.Equal(LabelStyle.BoldControl, f.lbl2.LabelStyle)
            Assert.False(f.btnSiguiente.Enabled)
            ' Next is disabled while the licence is not accepted, so this click leaves the very
            ' same step instance in place.
            f.btnSiguiente.PerformClick()
            Assert.Same(licencia, f.pControl.Controls(0))
            licencia.chkAceptarLicencia.Checked = True
            Assert.True(f.btnSiguiente.Enabled)

            f.btnSiguiente.PerformClick()
            Dim tipo As ctrWizard_3_Tipo = CType(f.pControl.Controls(0), ctrWizard_3_Tipo)
            f.btnAnterior.PerformClick()
            Assert.IsType(Of ctrWizard_2_Licencia)(f.pControl.Controls(0))
            ' Going back clears step 3's image, and the licence step asks for acceptance again, so
            ' Next is disabled once more.
            Assert.Null(f.lbl3.Values.Image)
            Assert.False(f.btnSiguiente.Enabled)

            CType(f.pControl.Controls(0), ctrWizard_2_Licencia).chkAceptarLicencia.Checked = True
            f.btnSiguiente.PerformClick()
            ' Choosing the client option does not change tipoInstalacion at once: it still reads
            ' Servidor until Next leaves step 3.
            CType(f.pControl.Controls(0), ctrWizard_3_Tipo).radREDCliente.Checked = True
            Assert.Equal(TipoInstalacion.Servidor, f.tipoInstalacion)
            f.btnSiguiente.PerformClick()
            ' Step 4's timer is stopped so that the components step does not start its work while
            ' the form is still open.
            CType(f.pControl.Controls(0), ctrWizard_4_Componentes).tInicio.Stop()
            Assert.Equal(TipoInstalacion.Cliente, f.tipoInstalacion)
        End Using
    End Sub

    ''' <summary>PI8: Finalizar with a restart pending, in a process of its own (it ends with End).</summary>
    <Fact>
    Public Sub FinalizarPideElReinicio()
        Dim app As String = Nueva()
        Dim programa As String = Instalar(Path.Combine(app, "PostInst"))
        File.WriteAllText(Path.Combine(app, "Qclinicas.exe"), "")
        Dim registro As String = Environment.GetEnvironmentVariable("REGISTRO_STUBS")
        ' The file named by REGISTRO_STUBS is emptied so that the checks below see only what this
        ' run records.
        File.WriteAllText(registro, "")

        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(programa, "Asistente.exe") & """ reiniciar") With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(60000))
        End Using

        ' The shutdown entry can be written after the process has exited, so the file is polled
        ' every 100 ms for at most 20 seconds.
        Dim limite As Date = Now.AddSeconds(20)
        While Not File.ReadAllText(registro).Contains("shutdown") AndAlso Now < limite
            Threading.Thread.Sleep(100)
        End While
        Dim pedido As String = File.ReadAllText(registro)
        Assert.Contains("shutdown -r -t 00", pedido)
        Assert.Contains("ExitWindowsEx 2 -1", pedido)
        Using runOnce As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce")
            ' The RunOnce value is expected as app joined by a backslash, which is the same text
            ' whatever the platform's separator is.
            Assert.Equal(app & "\Qclinicas.exe", runOnce.GetValue("Qclinicas"))
        End Using
    End Sub

    ''' <summary>PI1: below 1024x768 (a screen of its own) the wizard started as PostInst.exe says so and, after OK, ends.</summary>
    <Fact>
    Public Sub EnUnaPantallaPequenaAvisaYTermina()
        Dim programa As String = Instalar(Path.Combine(Nueva(), "PostInst"))
        ' With -displayfd 1 the virtual screen writes its display number on standard output, and
        ' 800x600 is below the wizard's minimum.
        Using pantalla As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 800x600x24") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim inicio As New ProcessStartInfo("mono", """" & Path.Combine(programa, "Asistente.exe") & """ inicio") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            inicio.EnvironmentVariables("DISPLAY") = ":" & pantalla.StandardOutput.ReadLine()
            Using p As Process = Process.Start(inicio)
                Dim termino As Boolean = p.WaitForExit(30000)
                ' Both processes are killed before the asserts so that a failure does not leave
                ' them running.
                If Not termino Then p.Kill()
                pantalla.Kill()
                Assert.True(termino)
                ' The helper program prints the title of each message it answered, so only the
                ' resolution warning may appear.
                Assert.Equal("Resolución incorrecta", p.StandardOutput.ReadToEnd().Trim())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LaCajaDeTextoFormateaYSeLimpia()
        Using f As New Form(), caja As New aTextBox With {.Formato = "0.00"}, otra As New TextBox()
            f.Controls.AddRange({otra, caja})
            f.Show()
            ' Focus is moved away so that the formatted text is checked while caja does not hold
            ' focus.
            otra.Focus()
            caja.Text = "3.5"
            Assert.Equal("3.50", caja.TextBox.Text)
            ' The shown text carries two decimals while Text keeps the value as it was set: 3.5 is
            ' shown as 3.50.
            Assert.Equal("3.5", caja.Text)

            caja.mostrarSiempreBotonBorrar = True
            caja.Text = "7"
            ' With the clear button always shown, caja holds exactly one Button, and clicking it
            ' empties both texts.
            Todos(Of Button)(caja).Single().PerformClick()
            Assert.Equal("", caja.Text)
            Assert.Equal("", caja.TextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LaListaSeLimpia()
        Using f As New Form(), lista As New aComboBox With {.mostrarSiempreBotonBorrar = True}
            f.Controls.Add(lista)
            f.Show()
            lista.ComboBox.Items.AddRange({"uno", "dos"})
            lista.SelectedIndex = 1
            Todos(Of Button)(lista).Single().PerformClick()
            ' Clearing drops the selection to -1 rather than selecting another item.
            Assert.Equal(-1, lista.SelectedIndex)
            Assert.Equal("", lista.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ElGestorCuentaLosControlesConError()
        Dim gestor As New GestorErrores()
        Dim avisos As Integer = 0
        ' The event fires only when the count changes: a mal gives 1, a peor still gives 1 with no
        ' event, b mal gives 2, clearing a gives 1, clearing a again gives no event, and b set to
        ' Nothing gives 0, so there are 4 events.
        AddHandler gestor.CountChanged, Sub() avisos += 1
        Dim a As New TextBox(), b As New TextBox()
        gestor.SetError(a, "mal")
        gestor.SetError(a, "peor")
        gestor.SetError(b, "mal")
        Assert.Equal(2, gestor.Count)
        Assert.True(gestor.HasErrors)
        gestor.SetError(a, "")
        gestor.SetError(a, "")
        Assert.Equal(1, gestor.Count)
        gestor.SetError(b, Nothing)
        Assert.False(gestor.HasErrors)
        Assert.Equal(4, avisos)
    End Sub

End Class
