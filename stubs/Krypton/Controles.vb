' Stand-in for the Krypton toolkit's controls (not served by NuGet): each is the plain Windows
' Forms control it is drawn like, with the members the code uses. Values.Text is the text shown and
' Values.Image the image beside it; StateCommon's fonts are the font shown; LabelStyle Bold shows
' it bold.
Imports System.ComponentModel

Public Enum LabelStyle
    NormalControl
    BoldControl
    NormalPanel
End Enum

''' <summary>Values: the text of its control and the image shown beside it.</summary>
Public Class Values
    Private ReadOnly Dueño As Control
    Private _imagen As Image

    Friend Sub New(ByVal dueño As Control)
        Me.Dueño = dueño
    End Sub

    Public Property Text As String
        Get
            Return Dueño.Text
        End Get
        Set(ByVal value As String)
            Dueño.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only KryptonLabel paints this image; KryptonButton, KryptonCheckBox and KryptonRadioButton
    ''' store it without drawing it, while the toolkit draws it beside the text on each of them.
    ''' </summary>
    Public Property Image As Image
        Get
            Return _imagen
        End Get
        Set(ByVal value As Image)
            _imagen = value
            If Dueño.AutoSize Then Dueño.Size = Dueño.GetPreferredSize(Size.Empty)
            Dueño.Invalidate()
        End Set
    End Property
End Class

''' <summary>A palette's text: setting its Font sets the font its control shows.</summary>
Public Class PaletteText
    Private ReadOnly Cambio As Action(Of Font)
    Private _fuente As Font

    Friend Sub New(ByVal cambio As Action(Of Font))
        Me.Cambio = cambio
    End Sub

    Public Property Font As Font
        Get
            Return _fuente
        End Get
        Set(ByVal value As Font)
            _fuente = value
            Cambio(value)
        End Set
    End Property
End Class

''' <summary>StateCommon: ShortText.Font (labels, radio buttons) or Font (wrap labels).</summary>
Public Class PaletteState
    Inherits PaletteText
    Public ReadOnly Property ShortText As PaletteText

    Friend Sub New(ByVal cambio As Action(Of Font))
        MyBase.New(cambio)
        ShortText = New PaletteText(cambio)
    End Sub
End Class

Public Class KryptonForm
    Inherits Form
End Class

Public Class KryptonPanel
    Inherits Panel
    Implements ISupportInitialize

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>A bordered group whose contents go in its inner Panel.</summary>
Public Class KryptonGroup
    Inherits KryptonPanel
    Public ReadOnly Property Panel As New KryptonPanel With {.Dock = DockStyle.Fill}

    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(Panel)
    End Sub
End Class

Public Class KryptonLabel
    Inherits Label
    Private _estilo As LabelStyle
    Private _fuente As Font

    Public ReadOnly Property Values As Values
    Public ReadOnly Property StateCommon As PaletteState

    Public Sub New()
        Values = New Values(Me)
        StateCommon = New PaletteState(Sub(f)
                                           _fuente = f
                                           AplicarFuente()
                                       End Sub)
        AutoSize = True
    End Sub

    Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
        Dim tamaño As Size = MyBase.GetPreferredSize(proposedSize)
        If Values.Image IsNot Nothing Then tamaño.Width += Values.Image.Width + 3
        Return tamaño
    End Function

    Public Property LabelStyle As LabelStyle
        Get
            Return _estilo
        End Get
        Set(ByVal value As LabelStyle)
            _estilo = value
            AplicarFuente()
        End Set
    End Property

    Private Sub AplicarFuente()
        If _fuente Is Nothing Then _fuente = Font
        Dim estilo As FontStyle = _fuente.Style And Not FontStyle.Bold
        If _estilo = LabelStyle.BoldControl Then estilo = estilo Or FontStyle.Bold
        Font = New Font(_fuente, estilo)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim x As Integer = 0
        If Values.Image IsNot Nothing Then
            e.Graphics.DrawImage(Values.Image, 0, (Height - Values.Image.Height) \ 2)
            x = Values.Image.Width + 3
        End If
        TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(x, 0, Width - x, Height), ForeColor,
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
    End Sub
End Class

Public Class KryptonWrapLabel
    Inherits Label
    Public ReadOnly Property StateCommon As New PaletteState(Sub(f) Font = f)
End Class

Public Class KryptonButton
    Inherits Button
    Public ReadOnly Property Values As Values

    Public Sub New()
        Values = New Values(Me)
    End Sub
End Class

Public Class KryptonCheckBox
    Inherits CheckBox
    Public ReadOnly Property Values As Values
    ''' <summary>
    ''' The style is only stored and never changes the font, unlike KryptonLabel here and unlike the
    ''' toolkit, where it picks the palette style that draws the check box text.
    ''' </summary>
    Public Property LabelStyle As LabelStyle

    Public Sub New()
        Values = New Values(Me)
    End Sub
End Class

Public Class KryptonRadioButton
    Inherits RadioButton
    Public ReadOnly Property Values As Values
    Public ReadOnly Property StateCommon As PaletteState

    Public Sub New()
        Values = New Values(Me)
        StateCommon = New PaletteState(Sub(f) Font = f)
    End Sub
End Class

''' <summary>Holds the texts the toolkit's own dialogs would show.</summary>
Public Class KryptonManager
    Inherits Component
    Public ReadOnly Property GlobalStrings As New GlobalStrings

    Public Sub New(ByVal contenedor As IContainer)
        contenedor.Add(Me)
    End Sub
End Class

Public Class GlobalStrings
    Public Property OK As String = "OK"
    Public Property Cancel As String = "Cancel"
    Public Property Yes As String = "Yes"
    Public Property Abort As String = "Abort"
    Public Property Retry As String = "Retry"
    Public Property Ignore As String = "Ignore"
    Public Property Close As String = "Close"
    Public Property Today As String = "Today"
End Class
