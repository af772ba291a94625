' Extends the Windows Forms ErrorProvider so that it also tracks which controls are currently
' showing an error. It exposes how many there are and raises CountChanged whenever that set
' changes. SetError adds or removes a control depending on whether the message is empty. Clear
' empties both the tracked list and the base provider. These members shadow rather than override,
' so the tracking works only when calls go through a GestorErrores reference.
#Region "Imports"
Imports System.ComponentModel
#End Region

Namespace Sytaza.Controles.Validacion
    Public Class GestorErrores : Inherits ErrorProvider
        Private ControlesConErrores As New List(Of Control)

        <Browsable(True)> Public Event CountChanged()

        Public ReadOnly Property Count() As Integer
            Get
                Return ControlesConErrores.Count
            End Get
        End Property

        Public ReadOnly Property Controles() As List(Of Control)
            Get
                If ControlesConErrores Is Nothing Then
                    Return New List(Of Control)
                Else
                    Return ControlesConErrores
                End If
            End Get
        End Property

        Public ReadOnly Property HasErrors() As Boolean
            Get
                Return (ControlesConErrores.Count > 0)
            End Get
        End Property

#Region " Alineación de errores."

        ''' <summary>
        ''' Applied only when a control first enters the list, so changing it later leaves existing
        ''' icons where they are.
        ''' </summary>
        Private _Alineacion As ErrorIconAlignment
        ''' <summary>
        ''' Propiedad que devuelve o establece la alineación de la señal de error en la pagina.
        ''' </summary>
        Public Property Alineacion() As ErrorIconAlignment
            Get
                Return _Alineacion
            End Get
            Set(ByVal value As ErrorIconAlignment)
                _Alineacion = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Repeated non-empty messages for an already listed control only update the text, without
        ''' raising CountChanged. An empty message for an unlisted control does nothing beyond the
        ''' base call.
        ''' </summary>
        Public Shadows Sub SetError(ByVal control As Control, ByVal value As String)
            'Si existe un error en mi lista de control con errores
            Dim i As Integer = ControlesConErrores.IndexOf(control)
            MyBase.SetError(control, value)
            If String.IsNullOrEmpty(value) Then
                If Not i < 0 Then
                    ControlesConErrores.RemoveAt(i)
                    RaiseEvent CountChanged()
                End If
            ElseIf i = -1 Then
                SetIconAlignment(control, Alineacion)
                ControlesConErrores.Add(control)
                RaiseEvent CountChanged()
            End If

        End Sub

        Public Shadows Sub Clear()
            ControlesConErrores.Clear()
            MyBase.Clear()
            ' Raised unconditionally, even when the list was already empty.
            RaiseEvent CountChanged()
        End Sub

    End Class
End Namespace
