Namespace Sytaza.KryptonForms
Public Module modSytazaKryptonForms

    ''' <summary>
    ''' Muestra el mensaje y devuelve el botón pulsado como MsgBoxResult.
    ''' </summary>
    Public Function MostrarMensaje(ByVal elTexto As String, ByVal elTitulo As String, ByVal losBotones As MessageBoxButtons, ByVal elIcono As MessageBoxIcon, ByVal elBotonDefecto As MessageBoxDefaultButton) As MsgBoxResult
        Return CType(MessageBox.Show(elTexto, elTitulo, losBotones, elIcono, elBotonDefecto), MsgBoxResult)
    End Function

    ''' <summary>
    ''' Vacía el control; con el botón de una caja (ButtonSpecAny), la caja que lo lleva.
    ''' </summary>
    Public Sub LimpiarControl(ByVal sender As Object)
        If TypeOf sender Is ComponentFactory.Krypton.Toolkit.ButtonSpecAny Then sender = sender.Owner
        CType(sender, Control).Text = String.Empty
    End Sub

End Module
End Namespace
