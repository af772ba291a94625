' Builds random integers and random strings from one shared Random instance seeded once when the
' module is first used; CadenaAleatoria draws each character through NumeroAleatorio.
Namespace Sytaza.Aleatorios
Module modSytazaAleatorios


    ''' <summary>
    ''' The seed is the current millisecond, so it is a value from 0 to 999.
    ''' </summary>
    Private Semilla As Integer = Date.Now.Millisecond
    Private rnd As New Random(Semilla)

    Public Function NumeroAleatorio(Inicio As Integer, Fin As Integer) As Integer

        Randomize(System.DateTime.Now.Ticks)
        ' Next excludes its upper bound, so the result lies in Inicio to Fin - 1;
        ' NumeroAleatorio(5, 5) returns 5.
        Return rnd.Next(Inicio, Fin)

    End Function

    ''' <summary>
    ''' Obtiene una cadena aleatoria
    ''' </summary>
    ''' <param name="NumeroCaracteres">Numero de caracteres a obtener</param>
    ''' <param name="SoloAlfanumericos">Si su valor es TRUE, la cadena estara formada solo por caracteres alfanuméricos</param>
    Public Function CadenaAleatoria(NumeroCaracteres As Integer, Optional SoloAlfanumericos As Boolean = False) As String
        ' Alphanumeric mode draws from '0' (&H30) to 'z' (&H7A); otherwise it draws from all
        ' printable ASCII, '!' (&H21) to '~' (&H7E).
        Dim CaracterIni As Integer = IIf(SoloAlfanumericos, &H30, &H21)
        Dim CaracterFin As Integer = IIf(SoloAlfanumericos, &H7A, &H7E)
        Dim Cadena As String = ""
        Dim Caracter As Integer = 0
        Dim Contacaracteres As Integer

        For Contacaracteres = 0 To NumeroCaracteres - 1
Repetir:
            ' Adding 1 to CaracterFin makes the last character reachable despite the exclusive
            ' upper bound.
            Caracter = NumeroAleatorio(CaracterIni, CaracterFin + 1)
            If SoloAlfanumericos Then
                ' Rejects the punctuation between '9' and 'A' and between 'Z' and 'a'. The jump
                ' draws again without advancing the counter, so the result still has exactly
                ' NumeroCaracteres characters, or is empty when that count is 0 or less.
                If ((Caracter > &H39) And (Caracter < &H41)) Or ((Caracter > &H5A) And (Caracter < &H61)) Then
                    GoTo Repetir
                End If
            End If
            Cadena = Cadena & Chr(Caracter)
        Next

        Return Cadena

    End Function

End Module
End Namespace
