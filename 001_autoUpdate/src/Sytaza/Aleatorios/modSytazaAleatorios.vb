' Generates random integers and random strings of printable characters from one shared Random
' seeded with the current millisecond. The string builder draws each character through the integer
' function.
Namespace Sytaza.Aleatorios
Module modSytazaAleatorios

    Private Semilla As Int32 = DateTime.Now.Millisecond
    Private rnd As New Random(Semilla)

    Public Function NumeroAleatorio(ByVal Inicio As Integer, ByVal Fin As Integer) As Integer
        Randomize(System.DateTime.Now.Ticks)
        ' Fin is exclusive, so NumeroAleatorio(1, 5) returns 1 to 4.
        Return rnd.Next(Inicio, Fin)
    End Function

    Public Function CadenaAleatoria(NumeroCaracteres As Integer, Optional ByVal SoloAlfanumericos As Boolean = False) As String

        Dim Minimo As Integer
        Dim Maximo As Integer
        Dim NumeroAleatorio As Integer

        ' Alphanumeric mode draws codes 48 to 122 ('0' to 'z'). Otherwise it draws 33 to 126,
        ' every printable ASCII character except space.
        Minimo = IIf(SoloAlfanumericos, Asc("0"), 33)
        Maximo = IIf(SoloAlfanumericos, Asc("z"), 126)

        CadenaAleatoria = ""
        NumeroAleatorio = 0

        For i As Integer = 0 To NumeroCaracteres - 1
Generar:
            NumeroAleatorio = modSytazaAleatorios.NumeroAleatorio(Minimo, Maximo + 1)
            If SoloAlfanumericos Then
                ' Codes 58 to 64 and 91 to 96 are the symbols between digits, uppercase and
                ' lowercase. They are redrawn by jumping back to Generar without advancing i.
                If (NumeroAleatorio > 57 And NumeroAleatorio < 65) OrElse (NumeroAleatorio > 90 And NumeroAleatorio < 97) Then

                    GoTo Generar

                End If
            End If
            CadenaAleatoria = CadenaAleatoria & Chr(NumeroAleatorio)

        Next

    End Function

End Module
End Namespace
