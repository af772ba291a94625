Namespace Sytaza.Funciones
Public Module modSytaza_Funciones

    ''' <summary>
    ''' Nothing o DBNull dan 0; cualquier otro valor, el valor como Long.
    ''' </summary>
    Public Function NZL(ByVal elValor As Object) As Long
        If elValor Is Nothing OrElse IsDBNull(elValor) Then Return 0
        Return CLng(elValor)
    End Function

End Module
End Namespace
