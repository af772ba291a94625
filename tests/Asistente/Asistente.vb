Imports System.Windows.Forms

' A program for the tests: opens the wizard, takes it from step 7 to step 8 with Next, sets
' _NECESITA_REINICIAR when asked ("reiniciar"), answers the restart message and clicks Finalizar,
' which ends the process. With "inicio" it starts the wizard as PostInst.exe does instead. It
' answers the restart and resolution messages, and writes the titles it answered.
Module Asistente
    Sub Main(ByVal args As String())
        Dim reloj As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Text = "Reiniciar equipo" OrElse f.Text = "Resolución incorrecta" Then
                                           Console.WriteLine(f.Text)
                                           f.Controls.OfType(Of Button)().First().PerformClick()
                                       End If
                                   Next
                               End Sub
        If args.Contains("inicio") Then
            GetType(PostInst.frmPostInst).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
            Return
        End If
        Dim asistente As New PostInst.frmPostInst()
        AddHandler asistente.Shown,
            Sub()
                Dim paso = GetType(PostInst.frmPostInst).GetField("Paso", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                paso.SetValue(asistente, 7)
                asistente.btnSiguiente.PerformClick()
                PostInst.Instalacion.modInstalacionGeneral._NECESITA_REINICIAR = args.Contains("reiniciar")
                asistente.btnSiguiente.PerformClick()
            End Sub
        Application.Run(asistente)
    End Sub
End Module
