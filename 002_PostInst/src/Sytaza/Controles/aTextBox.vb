#Region " Imports "

Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports PostInst.Sytaza.KryptonForms

#End Region

#Region " aTextBox - 17/06/2014 "

Namespace Sytaza.Controles

#Region " Ejemplos "
    'Ejemplo de formatos de formatos para FECHAS							 
    'dd/MM/yyyy
    'MM-yyyy
    'Ejemplo de formatos de formatos para NUMEROS
    '##,##0.000
    '0.00
    Public Class aTextBox : Inherits KryptonTextBox
#End Region

#Region " Declaraciones "

        'Bontón de borrado
        Private BotonLimpieza As New ButtonSpecAny With {.Type = PaletteButtonSpecStyle.Close, _
        .Visible = False}

        ''' <summary>
        ''' Unformatted value of the box. While the box is not focused the display shows it
        ''' formatted, and Text returns this value instead of the display.
        ''' </summary>
        Dim _TextoOriginal As String = MyBase.Text

        'Se utiliza para decidir si el componente va a mostrar siempre el botón
        'de borrado o no.
        Public Property controlarBotonBorrar As Boolean = True

        'Se utiliza para forzar a mostrar siempre el botón
        Public Property mostrarSiempreBotonBorrar As Boolean = False

        'Utilizado para controlar si al posicionarme en el aTextBox
        'se debe seleccionar todo o no.
        Public Property seleccionarTodo As Boolean = True

#End Region

#Region " Validar "

        Private _Formato As String = ""
        Public Property Formato() As String
            Get
                Return _Formato
            End Get
            Set(ByVal value As String)
                _Formato = value
            End Set
        End Property

        ''' <summary>
        ''' Método que limpia el control.
        ''' </summary>
        Public Shadows Sub Clear()
            'Limpiamos el control.
            _TextoOriginal = String.Empty
            MyBase.Clear()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

            MostrarBoton()

            MyBase.OnTextChanged(e)
        End Sub

#End Region

#Region " Propiedades "

        ''' <summary>
        ''' Propiedad de texto.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Dim resultado As String
                ' While editing, the live buffer is the value. Otherwise the stored raw text is
                ' returned, so callers never get the formatted display. Nothing becomes an empty
                ' string.
                If Me.Focused = True Then
                    resultado = MyBase.Text
                Else
                    resultado = _TextoOriginal
                End If
                If resultado Is Nothing Then Return String.Empty
                Return resultado
            End Get
            Set(ByVal value As String)
                _TextoOriginal = value
                ' The raw value is stored first and the display is then redrawn from it. A focused
                ' box shows it unformatted.
                AplicarFormato()
            End Set
        End Property

#End Region

#Region " Eventos "

        ''' <summary>
        ''' Evento que fuerza aplicar el formato al recibir el foco.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            ' Focused is already true here, so AplicarFormato puts the raw text back for editing
            ' before the select-all.
            AplicarFormato()
            MostrarBoton()
            If seleccionarTodo = True Then Me.TextBox.SelectAll()
            MyBase.OnGotFocus(e)
        End Sub

        ''' <summary>
        ''' Evento que fuerza aplicar el formato al perder el foco y realizar un backup del texto.
        ''' </summary>
        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            ' Keep what the user typed before AplicarFormato replaces the display. In the other
            ' order, the formatted text would be saved as the value.
            _TextoOriginal = MyBase.Text
            AplicarFormato()
            MostrarBoton()
            MyBase.OnLostFocus(e)
        End Sub

#End Region

#Region " Funciones "

        Private Sub MostrarBoton()

            With BotonLimpieza
                ' Shown only on an enabled, editable, visible box. It is forced by
                ' mostrarSiempreBotonBorrar, or with controlarBotonBorrar it appears only while
                ' focused and holding text.
                .Visible = _
                (Me.Enabled = True AndAlso Me.ReadOnly = False AndAlso Visible = True AndAlso _
                (mostrarSiempreBotonBorrar = True OrElse (controlarBotonBorrar = True AndAlso Focused = True AndAlso Text <> "")))
            End With

            ' The Contains checks keep the button in ButtonSpecs at most once.
            If BotonLimpieza.Visible = True AndAlso ButtonSpecs.Contains(BotonLimpieza) = False Then
                Me.ButtonSpecs.Add(BotonLimpieza)
            ElseIf BotonLimpieza.Visible = False AndAlso ButtonSpecs.Contains(BotonLimpieza) = True Then
                Me.ButtonSpecs.Remove(BotonLimpieza)
            End If

        End Sub

        ''' <summary>
        ''' Método que aplica el formato al control
        ''' </summary>
        Public Sub AplicarFormato()
            If String.IsNullOrEmpty(_TextoOriginal) = True Then
                MyBase.Text = String.Empty
            ElseIf Focused = True OrElse String.IsNullOrEmpty(Formato) = True Then
                MyBase.Text = _TextoOriginal
            ElseIf IsNumeric(_TextoOriginal) = True Then
                MyBase.Text = Format(CType(_TextoOriginal, Double), Formato)
            ElseIf IsDate(_TextoOriginal) = True Then
                MyBase.Text = Format(CType(_TextoOriginal, Date), Formato)
            Else
                MyBase.Text = _TextoOriginal
            End If
        End Sub

#End Region

#Region " Constructores "

        Sub New()
            MyBase.New()
            ' Clicking the clear button goes through LimpiarControlKrypton.
            AddHandler BotonLimpieza.Click, AddressOf LimpiarControlKrypton
        End Sub


#End Region


        Private Sub LimpiarControlKrypton(ByVal sender As Object, ByVal e As System.EventArgs)
            LimpiarControl(sender)
        End Sub

    End Class

#End Region

End Namespace
