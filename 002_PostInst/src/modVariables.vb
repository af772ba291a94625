''' <summary>
''' Holds ListaEquipos, a shared integer-keyed dictionary of cEquipo entries with an Ip string and
''' Servidor and Busy flags.
''' </summary>
Module modVariables

#Region "ListaEquipos"
    Public ListaEquipos As Dictionary(Of Integer, cEquipo)
    Public Class cEquipo
        Public Property Ip As String
        Public Property Servidor As Boolean
        Public Property Busy As Boolean

        Public Sub New()
        End Sub
    End Class
#End Region

End Module
