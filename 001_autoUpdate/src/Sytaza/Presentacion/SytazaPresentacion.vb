Option Explicit On
Imports System.Windows.Forms
Namespace Sytaza.Presentacion
Module SytazaPresentacion
#Region "Colores"
    ''' <summary>
    ''' Entries must stay in the same order as enmColores, because the enum overload of
    ''' mostrarBordes indexes this array by the enum's numeric value, from enmGrisTitulo = 0 to
    ''' enmAzulOscuro = 4.
    ''' </summary>
    Private losColores() As Color = {Color.FromArgb(83, 83, 83), _
                                     Color.FromArgb(228, 136, 53), _
                                     Color.FromArgb(252, 207, 154), _
                                     Color.FromArgb(30, 90, 121), _
                                     Color.FromArgb(2, 70, 105)}

    Public colorResalte As Color = Color.FromArgb(252, 207, 154)

    Public Enum enmColores
        enmGrisTitulo
        enmNaranja
        enmNaranjaClaro
        enmAzul
        enmAzulOscuro
    End Enum
    ''' <summary>
    ''' Maps each enum value to its color using literal components that repeat those in losColores.
    ''' A value outside the five cases reaches End Function and returns the default Color.
    ''' </summary>
    Public Function obtenerColor(elColor As enmColores) As Color
        Select Case elColor
            Case enmColores.enmAzul : Return Color.FromArgb(30, 90, 121)
            Case enmColores.enmAzulOscuro : Return Color.FromArgb(2, 70, 105)
            Case enmColores.enmGrisTitulo : Return Color.FromArgb(83, 83, 83)
            Case enmColores.enmNaranja : Return Color.FromArgb(228, 136, 53)
            Case enmColores.enmNaranjaClaro : Return Color.FromArgb(252, 207, 154)
        End Select

    End Function

    ''' <summary>
    ''' Resolves the enum to a color through losColores and delegates to the Color overload, so both
    ''' overloads build the same border.
    ''' </summary>
    Public Sub mostrarBordes(ByVal laVentana As Form, ByVal elColor As enmColores)
        mostrarBordes(laVentana, losColores(elColor))
    End Sub

    ''' <summary>
    ''' Frames the left, right and bottom edges of the form with 3-pixel panels and adds a version
    ''' label near the bottom-left corner. Positions come from the form's Width and Height at the
    ''' moment of the call. For a 400x300 form, the right panel sits at Left 397, the bottom panel
    ''' at Top 297 and the label at Top 285.
    ''' </summary>
    Public Sub mostrarBordes(ByVal laVentana As Form, ByVal elColor As Color)
        Dim panelDerecho As New Panel
        Dim panelInferior As New Panel
        Dim panelIzquierdo As New Panel
        panelDerecho.BackColor = elColor
        panelInferior.BackColor = elColor
        panelIzquierdo.BackColor = elColor
        panelDerecho.BorderStyle = BorderStyle.None
        panelInferior.BorderStyle = BorderStyle.None
        panelIzquierdo.BorderStyle = BorderStyle.None

        panelDerecho.Left = laVentana.Width - 3
        panelDerecho.Width = 3
        panelDerecho.Top = 0
        panelDerecho.Height = laVentana.Height
        panelDerecho.BringToFront()

        panelIzquierdo.Left = 0
        panelIzquierdo.Width = 3
        panelIzquierdo.Top = 0
        panelIzquierdo.Height = laVentana.Height
        panelIzquierdo.BringToFront()

        panelInferior.Left = 0
        panelInferior.Width = laVentana.Width
        panelInferior.Top = laVentana.Height - 3
        panelInferior.Height = 3
        panelInferior.BringToFront()

        ' The fixed names let a later call find and replace the panels added by an earlier call.
        panelIzquierdo.Name = "elIzquierdo"
        panelDerecho.Name = "elDerecho"
        panelInferior.Name = "elInferior"

        ' Removing the old panels by key before adding the new ones keeps repeated calls from
        ' stacking duplicate borders.
        If laVentana.Controls.ContainsKey("elInferior") Then laVentana.Controls.RemoveByKey("elInferior")
        If laVentana.Controls.ContainsKey("elDerecho") Then laVentana.Controls.RemoveByKey("elDerecho")
        If laVentana.Controls.ContainsKey("elIzquierdo") Then laVentana.Controls.RemoveByKey("elIzquierdo")

        laVentana.Controls.Add(panelDerecho)
        laVentana.Controls.Add(panelInferior)
        laVentana.Controls.Add(panelIzquierdo)

        Dim etiquetaVersion As New Label
        etiquetaVersion.Visible = True
        etiquetaVersion.Font = New Font("Microsoft Sans Serif", 6.75, FontStyle.Regular)
        ' The form named frmConfiguracion gets text in the enmNaranjaClaro color. Every other form
        ' gets text in the enmAzulOscuro color.
        If laVentana.Name = "frmConfiguracion" Then
            etiquetaVersion.ForeColor = Color.FromArgb(252, 207, 154)
        Else
            etiquetaVersion.ForeColor = Color.FromArgb(2, 70, 105)
        End If

        etiquetaVersion.BackColor = Color.Transparent
        etiquetaVersion.AutoSize = True
        etiquetaVersion.Left = 4
        ' Height - 15 puts the label's top 12 pixels above the point where the bottom panel
        ' starts, at Height - 3.
        etiquetaVersion.Top = laVentana.Height - 15

        ' Version.ToString gives all four parts, so the label reads "V. " followed by
        ' major.minor.build.revision.
        etiquetaVersion.Text = "V. " + My.Application.Info.Version.ToString
        laVentana.Controls.Add(etiquetaVersion)
    End Sub


#End Region

#Region "InteraccionControles"
    ''' <summary>
    ''' Late-bound: sender is an Object, and its properties are set by name at run time, which this
    ''' file allows because Option Strict is not turned on. Any control that has BackColor and
    ''' ForeColor works here.
    ''' </summary>
    Public Sub darResalte(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = Color.Yellow
        sender.forecolor = Color.Black
    End Sub
    ''' <summary>
    ''' On losing focus, sets a white background and dark gray text, whatever colors the control had
    ''' before it was highlighted.
    ''' </summary>
    Public Sub quitarResalte(ByVal sender As Object, ByVal e As EventArgs)
        sender.backcolor = Color.White
        sender.forecolor = Color.DarkGray
    End Sub


    ''' <summary>
    ''' Walks the whole control tree depth-first, so inputs nested inside panels or group boxes are
    ''' wired too. Each call adds another pair of handlers, and nothing here removes them.
    ''' </summary>
    Public Sub aplicarResaltes(ByRef laVentana As Object)
        For Each elControl As Control In laVentana.Controls
            If TypeOf elControl Is TextBox Then
                ' Read-only text boxes are skipped, so they never get the yellow focus highlight.
                If Not (CType(elControl, TextBox).ReadOnly) Then
                    AddHandler elControl.GotFocus, AddressOf darResalte
                    AddHandler elControl.LostFocus, AddressOf quitarResalte
                End If
            End If
            If TypeOf elControl Is ComboBox Then
                AddHandler elControl.GotFocus, AddressOf darResalte
                AddHandler elControl.LostFocus, AddressOf quitarResalte

            End If

            If TypeOf elControl Is ListBox Then
                AddHandler elControl.GotFocus, AddressOf darResalte
                AddHandler elControl.LostFocus, AddressOf quitarResalte

            End If

            If TypeOf elControl Is NumericUpDown Then
                AddHandler elControl.GotFocus, AddressOf darResalte
                AddHandler elControl.LostFocus, AddressOf quitarResalte

            End If

            ' Recursion runs for every control, not only for containers; a control with no
            ' children just iterates an empty collection.
            aplicarResaltes(elControl)
        Next

    End Sub

#End Region
End Module
End Namespace
