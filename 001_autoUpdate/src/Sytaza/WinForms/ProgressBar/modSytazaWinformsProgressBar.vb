Namespace Sytaza.WinForms.ProgressBar
Public Module modSytazaWinformsProgressBar

    ''' <summary>
    ''' Pone la barra en el valor dado, dentro de su mínimo y su máximo, y la repinta.
    ''' </summary>
    Public Sub FijarBarra(ByVal laBarra As System.Windows.Forms.ProgressBar, ByVal elValor As Integer)
        laBarra.Value = Math.Max(laBarra.Minimum, Math.Min(laBarra.Maximum, elValor))
        laBarra.Refresh()
    End Sub

    Public Sub fijarMaximoBarra(ByVal laBarra As System.Windows.Forms.ProgressBar, ByVal elMaximo As Integer)
        laBarra.Maximum = elMaximo
        FijarBarra(laBarra, laBarra.Value)
    End Sub

    Public Sub AumentarBarra(ByVal laBarra As System.Windows.Forms.ProgressBar, ByVal elIncremento As Integer)
        FijarBarra(laBarra, laBarra.Value + elIncremento)
    End Sub

End Module
End Namespace
