' Stand-in for the Krypton toolkit's task dialog (not served by NuGet): a plain Windows Forms
' dialog with the icon, the text, a check box whose state the caller reads back, and its buttons.

<Flags>
Public Enum TaskDialogButtons
    ''' <summary>
    ''' Only OK is defined here; the toolkit's enum also has Yes, No, Cancel, Retry and Close.
    ''' </summary>
    OK = 1
End Enum

Public Class KryptonTaskDialog
    Inherits System.ComponentModel.Component

    Public Property WindowTitle As String = ""
    Public Property Content As String = ""
    Public Property CheckboxText As String = ""
    Public Property CheckboxState As Boolean
    Public Property Icon As MessageBoxIcon = MessageBoxIcon.None
    Public Property CommonButtons As TaskDialogButtons = TaskDialogButtons.OK
    Public Property AllowDialogClose As Boolean

    Public Function ShowDialog() As DialogResult
        ' The window keeps a fixed 420 by 170 client size, so text longer than the 352 by 90 label
        ' is cut off, while the toolkit's dialog sizes itself to its content.
        Using laVentana As New Form With {.Text = WindowTitle, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                          .ControlBox = AllowDialogClose, .MinimizeBox = False, .MaximizeBox = False,
                                          .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(420, 170)}
            Dim elIcono As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(32, 32), .Image = IconoDe(Icon)}
            Dim elTexto As New Label With {.Location = New Point(56, 12), .Size = New Size(352, 90), .Text = Content}
            Dim laCasilla As New CheckBox With {.Location = New Point(12, 110), .Size = New Size(396, 20), .Text = CheckboxText,
                                                .Checked = CheckboxState, .Visible = CheckboxText <> ""}
            laVentana.Controls.AddRange({elIcono, elTexto, laCasilla})
            If (CommonButtons And TaskDialogButtons.OK) <> 0 Then
                Dim elBoton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(333, 136)}
                laVentana.Controls.Add(elBoton)
                laVentana.AcceptButton = elBoton
            End If
            Dim elResultado As DialogResult = laVentana.ShowDialog()
            CheckboxState = laCasilla.Checked
            Return elResultado
        End Using
    End Function

    Private Shared Function IconoDe(ByVal elIcono As MessageBoxIcon) As Image
        Select Case elIcono
            Case MessageBoxIcon.Error : Return SystemIcons.Error.ToBitmap()
            Case MessageBoxIcon.Warning : Return SystemIcons.Warning.ToBitmap()
            Case MessageBoxIcon.Question : Return SystemIcons.Question.ToBitmap()
            Case MessageBoxIcon.Information : Return SystemIcons.Information.ToBitmap()
        End Select
        Return Nothing
    End Function
End Class
