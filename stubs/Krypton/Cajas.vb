' Stand-in for the Krypton toolkit's text and combo boxes (not served by NuGet): a Windows Forms
' TextBox or ComboBox inside a control that shows its ButtonSpecs as buttons at its right edge;
' a button's Click reaches the ButtonSpecAny's Click handlers, with the spec as sender.
Imports System.Collections.ObjectModel

Public Enum PaletteButtonSpecStyle
    Close
End Enum

Public Class ButtonSpecAny
    Public Property Type As PaletteButtonSpecStyle
    Public Property Visible As Boolean = True
    ''' <summary>The control whose ButtonSpecs hold this spec.</summary>
    Public Property Owner As Control
    Public Event Click As EventHandler

    Friend Sub PerformClick()
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class

Public Class ButtonSpecs
    Inherits Collection(Of ButtonSpecAny)
    Private ReadOnly Dueño As CajaKrypton

    Friend Sub New(ByVal dueño As CajaKrypton)
        Me.Dueño = dueño
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ButtonSpecAny)
        item.Owner = Dueño
        MyBase.InsertItem(index, item)
        ' The buttons are rebuilt only when specs are added or removed, so later changes to a spec
        ' do not reach the buttons.
        Dueño.MostrarBotones()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        Dueño.MostrarBotones()
    End Sub
End Class

''' <summary>What the text box and the combo box share: the inner control and the buttons.</summary>
Public MustInherit Class CajaKrypton
    Inherits UserControl
    Public ReadOnly Property ButtonSpecs As ButtonSpecs
    Protected ReadOnly Interior As Control
    Private ReadOnly Botones As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False, .Padding = Padding.Empty}

    Protected Sub New(ByVal interior As Control)
        Me.Interior = interior
        ButtonSpecs = New ButtonSpecs(Me)
        interior.Dock = DockStyle.Fill
        Controls.Add(interior)
        Controls.Add(Botones)
        Height = interior.PreferredSize.Height
        AddHandler interior.TextChanged, Sub(s, e) OnTextChanged(e)
        AddHandler interior.GotFocus, Sub(s, e) OnGotFocus(e)
        AddHandler interior.LostFocus, Sub(s, e) OnLostFocus(e)
    End Sub

    Public Overrides Property Text As String
        Get
            Return Interior.Text
        End Get
        Set(ByVal value As String)
            Interior.Text = value
        End Set
    End Property

    Public Overrides ReadOnly Property Focused As Boolean
        Get
            Return Interior.Focused
        End Get
    End Property

    Friend Sub MostrarBotones()
        Botones.Controls.Clear()
        For Each spec As ButtonSpecAny In ButtonSpecs
            ' Every spec in the collection gets an "x" button, whatever its Type and even when
            ' Visible is False; the toolkit hides a spec whose Visible is False and draws the
            ' glyph its Type names.
            Dim boton As New Button With {.Text = "x", .Width = 20, .Height = Interior.Height, .Margin = Padding.Empty, .TabStop = False}
            AddHandler boton.Click, Sub(s, e) spec.PerformClick()
            Botones.Controls.Add(boton)
        Next
    End Sub
End Class

Public Class KryptonTextBox
    Inherits CajaKrypton
    Public ReadOnly Property TextBox As TextBox

    Public Sub New()
        MyBase.New(New TextBox())
        TextBox = CType(Interior, TextBox)
    End Sub

    Public Property [ReadOnly] As Boolean
        Get
            Return TextBox.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            TextBox.ReadOnly = value
        End Set
    End Property

    Public Sub Clear()
        TextBox.Clear()
    End Sub
End Class

Public Class KryptonComboBox
    Inherits CajaKrypton
    Public ReadOnly Property ComboBox As ComboBox

    Public Sub New()
        MyBase.New(New ComboBox())
        ComboBox = CType(Interior, ComboBox)
        AddHandler ComboBox.SelectedIndexChanged, Sub(s, e) OnSelectedIndexChanged(e)
        AddHandler ComboBox.DropDown, Sub(s, e) OnDropDown(e)
    End Sub

    Public Property SelectedIndex As Integer
        Get
            Return ComboBox.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ComboBox.SelectedIndex = value
        End Set
    End Property

    Public Property SelectedItem As Object
        Get
            Return ComboBox.SelectedItem
        End Get
        Set(ByVal value As Object)
            ComboBox.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Empty here, so nothing outside a subclass hears of a selection change, unlike the toolkit's
    ''' combo box, which raises SelectedIndexChanged.
    ''' </summary>
    Protected Overridable Sub OnSelectedIndexChanged(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnDropDown(ByVal e As EventArgs)
    End Sub
End Class
