' A Krypton combo box that adds a close-style button which clears the text and selection.
' mostrarBoton recomputes whether the button should show and runs on text change, selection
' change, drop-down, and focus gain or loss of the inner ComboBox. The button is added to
' ButtonSpecs only while it should be visible.
Imports Microsoft.VisualBasic
Imports System

Namespace Sytaza.Controles
    Public Class aComboBox
        Inherits ComponentFactory.Krypton.Toolkit.KryptonComboBox


        ''' <summary>
        ''' Only one instance is used; it is added to ButtonSpecs and removed again, never
        ''' recreated.
        ''' </summary>
        Private BotonLimpieza As New ComponentFactory.Krypton.Toolkit.ButtonSpecAny With {.Type = ComponentFactory.Krypton.Toolkit.PaletteButtonSpecStyle.Close, .Visible = False}

        ''' <summary>
        ''' When False, focus and content never show the button; only mostrarSiempreBotonBorrar can.
        ''' </summary>
        Public Property controlarBotonBorrar As Boolean = True

        Public Property mostrarSiempreBotonBorrar As Boolean = False


        Protected Overrides Sub OnTextChanged(e As EventArgs)
            Me.mostrarBoton(Me, e)
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            Me.mostrarBoton(Me, e)
            MyBase.OnSelectedIndexChanged(e)
        End Sub

        Protected Overrides Sub OnDropDown(e As EventArgs)
            mostrarBoton(Me, e)
            MyBase.OnDropDown(e)
        End Sub

        Public Sub mostrarBoton(sender As Object, e As EventArgs)


            With Me.BotonLimpieza
                ' The control must be visible and enabled; then the button shows either always, or
                ' while focused with text or a selected item.
                .Visible = (Me.Visible _
                And Me.Enabled _
                AndAlso (Me.mostrarSiempreBotonBorrar _
                Or (Me.controlarBotonBorrar AndAlso Me.Focused AndAlso (Me.Text <> "" Or Me.SelectedIndex > -1)))
                )

            End With
            ' Checking Contains before Add and Remove keeps the button in ButtonSpecs at most
            ' once.
            If Me.BotonLimpieza.Visible AndAlso Not Me.ButtonSpecs.Contains(Me.BotonLimpieza) Then
                Me.ButtonSpecs.Add(Me.BotonLimpieza)
            ElseIf Not Me.BotonLimpieza.Visible AndAlso Me.ButtonSpecs.Contains(Me.BotonLimpieza) Then
                Me.ButtonSpecs.Remove(Me.BotonLimpieza)
            End If


        End Sub

        Public Sub Clear()

            ' Resets only the selection; unlike LimpiarControlKrypton, it does not set Text to
            ' empty.
            Me.SelectedItem = Nothing
            Me.SelectedIndex = -1

        End Sub

        Public Sub New()

            MyBase.New

            AddHandler BotonLimpieza.Click, AddressOf Me.LimpiarControlKrypton
            ' Focus events come from the inner ComboBox, so the button shows and hides as the edit
            ' area gains or loses focus.
            AddHandler Me.ComboBox.GotFocus, AddressOf mostrarBoton
            AddHandler Me.ComboBox.LostFocus, AddressOf mostrarBoton

        End Sub

        Private Sub LimpiarControlKrypton(sender As Object, e As EventArgs)

            Me.Text = String.Empty
            Me.SelectedItem = Nothing
            Me.SelectedIndex = -1

        End Sub

    End Class

End Namespace
