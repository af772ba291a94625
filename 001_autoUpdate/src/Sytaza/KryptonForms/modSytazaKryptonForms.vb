Namespace Sytaza.KryptonForms
Public Module modSytazaKryptonForms

    ''' <summary>
    ''' Muestra el mensaje y devuelve el botón pulsado como MsgBoxResult.
    ''' </summary>
    Public Function MostrarMensaje(ByVal elTexto As String, ByVal elTitulo As String, ByVal losBotones As MessageBoxButtons, ByVal elIcono As MessageBoxIcon, ByVal elBotonDefecto As MessageBoxDefaultButton) As MsgBoxResult
        Return CType(MessageBox.Show(elTexto, elTitulo, losBotones, elIcono, elBotonDefecto), MsgBoxResult)
    End Function

End Module
End Namespace
