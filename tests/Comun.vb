Imports autoUpdate.Sytaza.ADO.MySQL
Imports Microsoft.Win32

' The tests share the registry, the database, the stand-in server and the modules' state.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Comun

    Function Nueva() As String
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "pruebas", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>Copies the programs as built (this folder) into carpeta, as an install lays them out.</summary>
    Function Instalar(ByVal carpeta As String) As String
        Directory.CreateDirectory(carpeta)
        For Each fichero As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(fichero, Path.Combine(carpeta, Path.GetFileName(fichero)))
        Next
        Return carpeta
    End Function

    ''' <summary>An update.zip: two files in a sub-folder, postUpdate.exe and Qclinicas.exe (Marca.exe, which marks its runs).</summary>
    Sub CrearActualizacion(ByVal ruta As String)
        Dim marca As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Marca.exe")
        Directory.CreateDirectory(Path.GetDirectoryName(ruta))
        Using zip As ICSharpCode.SharpZipLib.Zip.ZipFile = ICSharpCode.SharpZipLib.Zip.ZipFile.Create(ruta)
            zip.BeginUpdate()
            zip.Add(marca, "sub/a.txt")
            zip.Add(marca, "sub/b.txt")
            zip.Add(marca, "postUpdate.exe")
            zip.Add(marca, "Qclinicas.exe")
            zip.CommitUpdate()
        End Using
    End Sub

    ''' <summary>Nothing installed: deletes the keys under SOFTWARE but Microsoft\Windows, which Windows has (scripts/entorno).</summary>
    Sub SinComponentes(Optional ByVal clave As String = "SOFTWARE")
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(clave, True)
            For Each nombre As String In If(k Is Nothing, New String() {}, k.GetSubKeyNames())
                Dim ruta As String = (clave & "\" & nombre).ToLower()
                If ruta = "software\microsoft" Then SinComponentes(ruta) Else If ruta <> "software\microsoft\windows" Then k.DeleteSubKeyTree(nombre)
            Next
        End Using
    End Sub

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

    ''' <summary>Root on the test database (cActualizador rewrites the module's own settings).</summary>
    Function Root() As cComandoSQL_MySQL
        Return New cComandoSQL_MySQL(New autoUpdate.Sytaza.ADO.strConfiguracionBBDD With {.BBDD = "QFISIO", .Servidor = "127.0.0.1", .Puerto = "3336",
            .Usuario = "root", .Clave = autoUpdate.Sistema.BaseDatos.modSistema_BaseDatos._BASE_DATOS_ROOT_PASS, .TimeOut = "30"})
    End Function

    ''' <summary>The settings saved in step 7: server, port, database, user and password.</summary>
    Function Guardada() As String
        Dim conf As Global.autoUpdate.cConfiguracion = Global.autoUpdate.cConfiguracionBase(Of Global.autoUpdate.cConfiguracion).Instancia
        conf.Cargar(1)
        Return String.Join("|", conf.BBDDServidor, conf.BBDDPuerto, conf.BBDDNombre, conf.BBDDUsuario, conf.BBDDPassword)
    End Function

    ''' <summary>
    ''' Until the returned timer is disposed, runs accion once on each open form that cumple (from a
    ''' timer of this thread, so while the code under test shows its dialogs).
    ''' </summary>
    Function AlAbrirse(ByVal cumple As Func(Of Form, Boolean), ByVal accion As Action(Of Form)) As Timer
        Dim vistos As New HashSet(Of Form)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not vistos.Contains(f) AndAlso cumple(f) Then
                                           vistos.Add(f)
                                           accion(f)
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Return reloj
    End Function

    ''' <summary>Answers each message box titled titulo with its button boton, keeping its texts.</summary>
    Function Responder(ByVal titulo As String, ByVal boton As String, Optional ByVal textos As List(Of String) = Nothing) As Timer
        Return AlAbrirse(Function(f) f.Text = titulo,
                         Sub(f)
                             If textos IsNot Nothing Then textos.Add(Texto(f))
                             Todos(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = boton).PerformClick()
                         End Sub)
    End Function

    ''' <summary>The texts a dialog shows: its controls' and those it draws itself (Mono's message box).</summary>
    Function Texto(ByVal f As Form) As String
        Dim campos = f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(c) c.FieldType Is GetType(String))
        Return String.Join(" ", Todos(Of Control)(f).Select(Function(c) c.Text).Concat(campos.Select(Function(c) CStr(c.GetValue(f)))))
    End Function

    Function Todos(Of T As Control)(ByVal padre As Control) As List(Of T)
        Dim lista As New List(Of T)
        For Each c As Control In padre.Controls
            If TypeOf c Is T Then lista.Add(CType(c, T))
            lista.AddRange(Todos(Of T)(c))
        Next
        Return lista
    End Function

    Function Control(Of T As Control)(ByVal padre As Control) As T
        Return Todos(Of T)(padre).FirstOrDefault()
    End Function

End Module
