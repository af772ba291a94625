' Stand-in for the Windows Script Host's WScript.Shell (no COM here): CreateObject("WScript.Shell")
' finds this class by its ProgId. CreateShortcut returns the shortcut, and Save writes it to its
' file as text: the target path on one line.
<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class Shell
    Public Function CreateShortcut(ByVal ruta As String) As AccesoDirecto
        Return New AccesoDirecto(ruta)
    End Function
End Class

Public Class AccesoDirecto
    Private ReadOnly Ruta As String
    Public Property Targetpath As String = ""

    Public Sub New(ByVal ruta As String)
        Me.Ruta = ruta
    End Sub

    Public Sub Save()
        System.IO.File.WriteAllText(Ruta, Targetpath & Environment.NewLine)
    End Sub
End Class
