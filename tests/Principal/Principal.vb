Imports System.Windows.Forms
Imports autoUpdate

' A program for the tests: the main program (not in this repository) in its folder, with
' AutoUpdate/ and Settings/ beside it, taking a new version as the README shows. It answers the
' update message; actualizarPrograma then starts the updater and ends this process.
Module Principal
    Sub Main()
        Dim reloj As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Text = "Actualizador" Then f.Controls.OfType(Of Button)().First().PerformClick()
                                   Next
                               End Sub
        Dim act As New cActualizador(Nothing)
        If act.estaOK AndAlso act.existenActualizaciones(cActualizador.enmTipoActualizacion.enmPrograma) AndAlso act.PuedeActualizar() Then
            act.actualizarPrograma(True)
        End If
    End Sub
End Module
