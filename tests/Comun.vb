Imports autoUpdate.Sytaza.ADO.MySQL

' The tests share the registry, the database, the stand-in server and the modules' state.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Comun

    Function Nueva() As String
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "pruebas", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>The stand-in server's folder of a host (scripts/entorno sets CARPETA_SERVIDOR).</summary>
    Function Servidor(ByVal elHost As String) As String
        Dim ruta As String = Path.Combine(Environment.GetEnvironmentVariable("CARPETA_SERVIDOR"), elHost)
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    Sub Servir(ByVal elHost As String, ByVal laRuta As String, ByVal elContenido As String)
        Dim fichero As String = Path.Combine(Servidor(elHost), laRuta)
        Directory.CreateDirectory(Path.GetDirectoryName(fichero))
        File.WriteAllText(fichero, elContenido)
    End Sub

    Function Root() As cComandoSQL_MySQL
        Return New cComandoSQL_MySQL(autoUpdate.Sistema.BaseDatos.modSistema_BaseDatos._BASE_DATOS_ROOT)
    End Function

    ''' <summary>Once a form that cumple is open, runs accion on it (from a timer of this thread).</summary>
    Sub AlAbrirse(ByVal cumple As Func(Of Form, Boolean), ByVal accion As Action(Of Form))
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If cumple(f) Then
                                           reloj.Stop()
                                           accion(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        reloj.Start()
    End Sub

    Function Control(Of T As Control)(ByVal padre As Control) As T
        For Each c As Control In padre.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim dentro As T = Control(Of T)(c)
            If dentro IsNot Nothing Then Return dentro
        Next
        Return Nothing
    End Function

End Module
