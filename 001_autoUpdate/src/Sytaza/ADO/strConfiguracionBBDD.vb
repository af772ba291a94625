' Carries the parameters of one database connection, which the IComandoSQL overloads accept in
' place of separate values.
Namespace Sytaza.ADO

    Public Structure strConfiguracionBBDD
        Public BBDD As String
        Public Servidor As String
        Public Puerto As String
        Public Usuario As String
        Public Clave As String
        Public TimeOut As String
    End Structure

End Namespace
