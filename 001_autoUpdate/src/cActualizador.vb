Imports System.IO
Imports autoUpdate.Sistema.Configuracion
Imports autoUpdate.Sytaza.Redes.Internet.HTTP
Imports autoUpdate.DEBUG.modDebug
Imports autoUpdate.Sistema.BaseDatos.modBaseDatos
Imports autoUpdate.Sistema.BaseDatos.modSistema_BaseDatos
Imports autoUpdate.Sytaza.Redes.Internet.Utilidades.modSytazaRedesInternetUtilidades
Imports autoUpdate.Sytaza.KryptonForms.modSytazaKryptonForms
Imports autoUpdate.Instalacion.modInstalacionGeneral
Imports autoUpdate.Instalacion.ACCESS.modAccess

''' <summary>
''' Keeps an installation up to date in two ways. Database updates come as dated packages listed by
''' the update server; their SQL scripts are merged and run, and the last applied date is stored.
''' Program updates compare four-part version numbers, refresh the updater's own files, stage the
''' new package and hand over to autoUpdate.exe. The shared functions at the end do not use instance
''' state, so the updater process can call them to verify downloads, install a dependency and unpack
''' the staged package into the application folder.
''' </summary>
Public Class cActualizador
#Region "Estructuras / Enumerados"
    ''' <summary>
    ''' Chooses which check existenActualizaciones(_tipoActualizacion) runs: pending dated database
    ''' packages, or a newer program version on the server.
    ''' </summary>
    Public Enum enmTipoActualizacion
        enmBBDD = 1
        enmPrograma = 2
    End Enum
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Date of the last database package applied, read from row Id = 1 of Configuraciones. Only
    ''' server dates strictly later than this day are queued in ilasFechas.
    ''' </summary>
    Private iFechaBBDD As Date
    ''' <summary>
    ''' Version of the running assembly in its four-part dotted form. Both version comparisons split
    ''' it on "." and compare it part by part with the server's version.txt.
    ''' </summary>
    Private iVersionPrograma As String

    ''' <summary>
    ''' Set only by obtenerServidor, and only after the connectivity check succeeds. While it is
    ''' empty, obtenerServidor reports failure.
    ''' </summary>
    Private iDominio As String
    Private iURLBase As String
    ''' <summary>
    ''' Pending package dates, in the order they appear in the server listing. The field stays
    ''' Nothing until obtenerServidor reaches its parsing step, which is why readers test for
    ''' Nothing before Count.
    ''' </summary>
    Private ilasFechas As List(Of Date)

    ''' <summary>
    ''' Result of obtenerServidor, captured once in the constructor and not refreshed afterwards.
    ''' </summary>
    Private iEstaOK As Boolean
    ''' <summary>
    ''' True when the constructor receives a window. actualizarPrograma forces it to True, so from
    ''' then on the progress helpers and cursor changes are always active.
    ''' </summary>
    Private iMostrarProgreso As Boolean

    ''' <summary>
    ''' Folder holding the main application. The update, update\OK and Settings paths are all built
    ''' from it.
    ''' </summary>
    Private iLaRutaAplicacion As String
    Private iLaRutaAutoUpdate As String

    ''' <summary>
    ''' Typed as Object so members such as mostrar and Visible are resolved late, at run time. A
    ''' form that lacks them raises when those lines run.
    ''' </summary>
    Private iVentanaEstado As Object ' Form
    Private iValorBarra1 As Integer
    ''' <summary>
    ''' May stay Nothing. Every progress helper wraps its call in a Try that swallows errors, so a
    ''' missing bar never stops an update.
    ''' </summary>
    Private iBarraCarga As System.Windows.Forms.ProgressBar = Nothing
    ''' <summary>
    ''' Declared WithEvents so the two handlers below receive progress and completion events from
    ''' whichever WebClient instance is assigned here.
    ''' </summary>
    Private WithEvents fileDownloader As Net.WebClient
    ''' <summary>
    ''' Busy flag for the single shared downloader. Every caller of InitiateDownload spins on it
    ''' with Application.DoEvents, which turns the asynchronous download into a blocking one while
    ''' the UI keeps repainting. As a result, only one download runs at a time.
    ''' </summary>
    Private iDescargando As Boolean
#End Region

#Region "Exposición Propiedades"
    ReadOnly Property fechaBBDD() As Date
        Get
            Return iFechaBBDD
        End Get
    End Property
    ReadOnly Property versionPrograma() As String
        Get
            Return iVersionPrograma
        End Get
    End Property
    ReadOnly Property Dominio() As String
        Get
            Return iDominio
        End Get
    End Property
    ReadOnly Property URLBase() As String
        Get
            Return iURLBase
        End Get
    End Property
    ReadOnly Property estaOK() As Boolean
        Get
            Return iEstaOK
        End Get
    End Property
    ReadOnly Property mostrarProgreso() As Boolean
        Get
            Return iMostrarProgreso
        End Get
    End Property

    ''' <summary>
    ''' Returns the same list instance the class fills, so changes a caller makes are seen by
    ''' existenActualizaciones and actualizarBBDD.
    ''' </summary>
    ReadOnly Property lasFechas() As List(Of Date)
        Get
            Return ilasFechas
        End Get
    End Property

    ReadOnly Property LaRutaAplicacion() As String
        Get
            Return iLaRutaAplicacion
        End Get
    End Property
    ReadOnly Property LaRutaAutoUpdate() As String
        Get
            Return iLaRutaAutoUpdate
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The constructor works in a fixed order: resolve paths, point the SQLite settings path, load
    ''' configuration into both database connection descriptors, create working folders, and read
    ''' the stored database date and the program version. Last it calls obtenerServidor, which needs
    ''' iFechaBBDD already set to filter the server's dates. It performs network and database I/O
    ''' synchronously.
    ''' </summary>
    Public Sub New(ByVal _laVentana As Form, Optional ByVal _barraCarga As System.Windows.Forms.ProgressBar = Nothing)
        iMostrarProgreso = Not (_laVentana Is Nothing)
        iVentanaEstado = _laVentana
        iBarraCarga = _barraCarga
        Try
            ' When the running product is the updater itself, it lives in a subfolder of the
            ' application. For example, StartupPath "C:\App\AutoUpdate" has its last separator at
            ' index 6, which gives the application path "C:\App".
            If (Application.ProductName.ToUpper.Trim = "AUTOUPDATE") Then
                iLaRutaAutoUpdate = Application.StartupPath
                Dim _pos As Integer = Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' A separator at index 0, or no separator at all (-1), leaves no parent folder to
                ' take, so both paths fall back to the same folder.
                If _pos > 0 Then
                    iLaRutaAplicacion = Application.StartupPath.Substring(0, _pos)
                Else
                    iLaRutaAplicacion = iLaRutaAutoUpdate
                End If
            Else
                iLaRutaAplicacion = Application.StartupPath
                iLaRutaAutoUpdate = iLaRutaAplicacion & "\AutoUpdate"
            End If
        Catch ex As Exception
            escribirLog("EAN00.E Error al obtener las rutas de los actualizadores...", ex)
        End Try
        ' Assigned after the path step even if that step failed. In that case iLaRutaAplicacion is
        ' Nothing, which & treats as an empty string, giving a rooted "\Settings\config.sqlite".
        _RUTA_SQLITE = iLaRutaAplicacion & "\Settings\config.sqlite"

        Try
            ' A loading failure is only logged, so the assignments below copy whatever values the
            ' configuration instance already holds.
            cConfiguracionBase(Of cConfiguracion).Instancia.Cargar(1)
        Catch ex As Exception
            escribirLog("EAN00.E2 Error al obtener información de conexión con la BBDD principal...", ex)
        End Try

        _BASE_DATOS.BBDD = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDNombre
        _BASE_DATOS.Clave = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDPassword
        _BASE_DATOS.Puerto = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDPuerto
        _BASE_DATOS.Servidor = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDServidor
        _BASE_DATOS.TimeOut = 30
        _BASE_DATOS.Usuario = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDUsuario

        ' The second descriptor reaches the same server, port and database but takes its user and
        ' password from the _BASE_DATOS_ROOT_USER and _BASE_DATOS_ROOT_PASS values. actualizarBBDD
        ' uses it to run the downloaded scripts, while the date update goes through _BASE_DATOS.
        _BASE_DATOS_ROOT.BBDD = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDNombre
        _BASE_DATOS_ROOT.Clave = _BASE_DATOS_ROOT_PASS
        _BASE_DATOS_ROOT.Puerto = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDPuerto
        _BASE_DATOS_ROOT.Servidor = cConfiguracionBase(Of cConfiguracion).Instancia.BBDDServidor
        _BASE_DATOS_ROOT.TimeOut = 30
        _BASE_DATOS_ROOT.Usuario = _BASE_DATOS_ROOT_USER

        escribirLog("EAN00.1 - iLaRutaAplicacion : " & iLaRutaAplicacion)
        escribirLog("EAN00.2 - iLaRutaAutoUpdate : " & iLaRutaAutoUpdate)
        If Not Directory.Exists(iLaRutaAutoUpdate) Then
            Try
                Directory.CreateDirectory(iLaRutaAutoUpdate)
            Catch ex As Exception
                escribirLog("EAN01.E Error al crear el directorio : " & iLaRutaAutoUpdate, ex)
            End Try
        End If

        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        ' These are the same two folders PuedeActualizar and functionActualizarZIP prepare. Errors
        ' are logged only, and construction continues.
        Dim _rutaUpdate As String = iLaRutaAplicacion & "\update"
        Try
            If Not Directory.Exists(_rutaUpdate) Then Directory.CreateDirectory(_rutaUpdate)
            If Not Directory.Exists(_rutaUpdate & "\OK") Then Directory.CreateDirectory(_rutaUpdate & "\OK")
        Catch ex As Exception
            escribirLog("EAN02.E - Error al crear / limpiar las rutas temporales para los directorios de actualizacion. ¿Sin permisos?", ex)
        End Try

        Dim laSQL As String = "SELECT fechaBBDD FROM Configuraciones WHERE Id = 1"
        iFechaBBDD = Nothing
        Dim elCMD As New Sytaza.ADO.MySQL.cComandoSQL_MySQL(_BASE_DATOS)
        Dim _fecha As String = elCMD.obtenerValor_1_a(laSQL, "fechaBBDD")
        ' A stored value that does not parse as a date falls back to a fixed early date. The
        ' filter in obtenerServidor then still queues every later listed date.
        If IsDate(_fecha) Then
            iFechaBBDD = _fecha
        Else
            iFechaBBDD = CDate("01/01/2009")
        End If
        escribirLog("EAN03 - Fecha de la base de datos :" & iFechaBBDD)
        iVersionPrograma = My.Application.Info.Version.ToString
        escribirLog("EAN04 - Versión del programa :" & iVersionPrograma)

        ' Late-bound call, only for a window of that exact name. Other windows just receive bar
        ' updates.
        If iMostrarProgreso AndAlso _laVentana.Name = "frmInfoActualizando" Then
            iVentanaEstado.mostrar()
        End If

        ' Also fills ilasFechas as a side effect. existenActualizaciones(enmBBDD) and
        ' actualizarBBDD read that list later without contacting the server again.
        iEstaOK = obtenerServidor()
        escribirLog("EAN05 - Estado actualizador OK? :" & iEstaOK.ToString)

        If mostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts an asynchronous download and returns at once. The caller must then loop while
    ''' iDescargando is True. Callers judge success only by whether the local file exists
    ''' afterwards; the completion handler does not inspect the event's error.
    ''' </summary>
    Private Sub InitiateDownload(ByVal remoteUrl As String, ByVal localFilePath As String)
        Try
            If iMostrarProgreso Then
                ' The bar's maximum is set to 100 so the handler below can feed ProgressPercentage
                ' (0 to 100) straight into it.
                establecerMaximo(100)
            End If
            If fileDownloader Is Nothing Then
                fileDownloader = New Net.WebClient()
            End If
            ' The flag is raised before the transfer starts so the caller's wait loop cannot see a
            ' stale False and fall through before the completion handler runs.
            iDescargando = True
            fileDownloader.DownloadFileAsync(New Uri(remoteUrl), localFilePath)
        Catch ex As Exception
            escribirLog("ID000.E - Error descargando fichero remoto :" & remoteUrl & " a " & localFilePath, ex)
        End Try
    End Sub

    Private Sub fileDownloader_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles fileDownloader.DownloadProgressChanged
        If iMostrarProgreso Then
            fijarBarra(e.ProgressPercentage)
        End If
    End Sub

    ''' <summary>
    ''' Runs once per download. It resets the bar and disposes the client. Clearing iDescargando in
    ''' Finally releases the waiting loop even when disposal or the bar update throws.
    ''' </summary>
    Private Sub fileDownloader_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles fileDownloader.DownloadFileCompleted
        Try
            If iMostrarProgreso Then
                fijarBarra(0)
            End If
            If fileDownloader IsNot Nothing Then
                fileDownloader.Dispose()
            End If
        Catch ex As Exception
            escribirLog("FDFC0.E - Error al finalizar la descarga de un fichero...", ex)
        Finally
            iDescargando = False
        End Try
    End Sub

    ''' <summary>
    ''' The enmBBDD case needs no network, because it only inspects the list filled during
    ''' construction. The enmPrograma case downloads version.txt again on every call. Any other
    ''' value returns False.
    ''' </summary>
    Public Function existenActualizaciones(ByVal _tipoActualizacion As enmTipoActualizacion) As Boolean
        existenActualizaciones = False
        Select Case _tipoActualizacion
            Case cActualizador.enmTipoActualizacion.enmBBDD
                existenActualizaciones = (Not (ilasFechas Is Nothing) AndAlso ilasFechas.Count > 0)
            Case enmTipoActualizacion.enmPrograma
                Dim versionPrg As String = obtenerVersionServidor()
                versionPrg = versionPrg.Trim
                iVersionPrograma = iVersionPrograma.Trim
                ' A reply that is empty or has no dot, such as a failed download, means no update.
                If ((Not versionPrg = "") AndAlso (versionPrg.Contains("."))) Then
                    Dim laVerPrg As String() = versionPrg.Split(CChar("."))
                    Dim _miVersionPrg As String() = iVersionPrograma.Split(CChar("."))
                    ' A server version with anything other than four parts is treated as not
                    ' newer. The local side comes from Version.ToString, which here yields four
                    ' parts.
                    If laVerPrg.Length = 4 Then
                        If CInt(laVerPrg(0)) > CInt(_miVersionPrg(0)) OrElse
                            (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) > CInt(_miVersionPrg(1))) OrElse
                            (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) = CInt(_miVersionPrg(1)) And CInt(laVerPrg(2)) > CInt(_miVersionPrg(2))) OrElse
                            (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) = CInt(_miVersionPrg(1)) And CInt(laVerPrg(2)) = CInt(_miVersionPrg(2)) And CInt(laVerPrg(3)) > CInt(_miVersionPrg(3))) Then
                            existenActualizaciones = True
                        Else
                            existenActualizaciones = False
                        End If
                    Else
                        existenActualizaciones = False
                    End If
                Else
                    existenActualizaciones = False
                End If
        End Select
    End Function
    ''' <summary>
    ''' Checks the database first. Because the ElseIf is skipped when pending dates exist, the
    ''' version download happens only when no database packages are queued. The cursor is restored
    ''' on each of the three exits.
    ''' </summary>
    Public Function existenActualizaciones() As Boolean
        If mostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        If existenActualizaciones(enmTipoActualizacion.enmBBDD) Then
            If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
            Return True
        ElseIf existenActualizaciones(enmTipoActualizacion.enmPrograma) Then
            If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
            Return True
        End If
        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
        Return False
    End Function
    ''' <summary>
    ''' Prepares the update folders and rewrites the marker file qc.upd with _NOMBRE_APLICACION. Any
    ''' failure (creating the folders, deleting the old marker or writing the new one) makes it
    ''' return False. Later steps run only while every earlier step succeeded.
    ''' </summary>
    Public Function PuedeActualizar() As Boolean
        Dim _Ok As Boolean = True
        Dim _rutaUpdate As String = iLaRutaAplicacion & "\update"
        Try
            If Not Directory.Exists(_rutaUpdate) Then Directory.CreateDirectory(_rutaUpdate)
            If Not Directory.Exists(_rutaUpdate & "\OK") Then Directory.CreateDirectory(_rutaUpdate & "\OK")
        Catch
            _Ok = False
        End Try
        If _Ok Then
            Dim _ficheroActualizando As String = _rutaUpdate & "\qc.upd"

            If File.Exists(_ficheroActualizando) Then
                Try
                    File.Delete(_ficheroActualizando)
                Catch
                    _Ok = False
                End Try
            End If
            If _Ok Then
                Try
                    Dim _SW As New StreamWriter(_ficheroActualizando)
                    _SW.WriteLine(_NOMBRE_APLICACION)
                    _SW.Close()
                Catch
                    _Ok = False
                End Try
            End If
        End If
        PuedeActualizar = _Ok
    End Function
    ''' <summary>
    ''' Checks connectivity, downloads the server's listing of package dates, keeps those later than
    ''' iFechaBBDD, and finally sets the domain and base URL. It returns True when both of those are
    ''' non-empty.
    ''' </summary>
    Private Function obtenerServidor() As Boolean
        If iMostrarProgreso Then
            iValorBarra1 = 10
            mostrarEstado(0, "Localizando un servidor de actualizaciones disponible...")
        End If

        Dim existeComunicacionServidor As Boolean = False
        If iMostrarProgreso Then
            iValorBarra1 = 20
            mostrarEstado(0, "Intentando comunicarse con el servidor de actualizaciones (A)...")
        End If
        ' Without connectivity the whole block is skipped. iDominio and iURLBase stay unset, and
        ' ilasFechas stays Nothing.
        existeComunicacionServidor = HayInternet(False)

        If (existeComunicacionServidor) Then
            Dim laPaginaUpdate As String = "http://servidor-actualizaciones.example/descargas/actualizaciones/dir"
            ' A stale file at this path is deleted first so that a failed download is not mistaken
            ' for a fresh listing.
            Dim rutaTemp As String = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal

            Try
                If IO.File.Exists(rutaTemp) Then IO.File.Delete(rutaTemp)
            Catch
            End Try

            If iMostrarProgreso Then
                iValorBarra1 = 40
                mostrarEstado(0, "Obteniendo información sobre actualizaciones...")
            End If

            Try
                Try
                    InitiateDownload(laPaginaUpdate, rutaTemp)
                    ' Blocks here, pumping window messages, until the completion handler clears
                    ' the flag.
                    While iDescargando
                        Application.DoEvents()
                    End While
                Catch
                End Try

                If IO.File.Exists(rutaTemp) Then
                    Dim contenido As String = ""
                    Try
                        Dim _sr As New StreamReader(rutaTemp)
                        contenido = _sr.ReadToEnd
                        contenido = contenido.Trim
                        _sr.Close()
                    Catch
                    End Try
                    ' The list is created even if reading the listing failed. From here on
                    ' ilasFechas is an empty, non-Nothing list when nothing qualifies.
                    ilasFechas = New List(Of Date)
                    If iMostrarProgreso Then
                        iValorBarra1 = 60
                        mostrarEstado(0, "Localizando actualizaciones por fechas...")
                    End If

                    ' Splits the trimmed listing into lines. Blank entries produced by CR/LF pairs
                    ' are dropped by the check below.
                    Dim lasLineas() As String = contenido.Trim.Split(CChar(vbCrLf), CChar(vbCrLf), CChar(vbLf))
                    Try
                        If lasLineas.Length > 0 Then
                            Dim _cad As String
                            For Each _cad In lasLineas
                                ' Lines that do not parse as dates, such as headers or HTML, are
                                ' ignored.
                                If Not _cad = "" AndAlso IsDate(_cad) Then
                                    If Not (iFechaBBDD = Nothing) Then
                                        If (Format(iFechaBBDD, "yyyy/MM/dd") < Format(CDate(_cad), "yyyy/MM/dd")) Then
                                            ilasFechas.Add(CDate(_cad))
                                        End If
                                    Else
                                        ilasFechas.Add(CDate(_cad))
                                    End If
                                End If
                            Next
                        End If
                    Catch
                    End Try
                    ' Buscando la de hoy y las anteriores...

                End If
            Catch
            End Try

            ' Set whenever the connectivity check passed, even if the listing could not be fetched
            ' or parsed. iEstaOK then reports True with an empty date list.
            iDominio = "servidor-actualizaciones.example"
            iURLBase = "servidor-actualizaciones.example/descargas/actualizaciones/"
        End If
        If iMostrarProgreso Then iValorBarra1 = 0 : mostrarEstado(0, "Finalizada la búsqueda de servidores...")
        ' In VB, Nothing = "" is True, so an unset field also counts as empty here.
        Return Not iDominio = "" And Not iURLBase = ""
    End Function
    ''' <summary>
    ''' Recursively deletes the folder (by default the update folder, including update\OK) and
    ''' recreates it empty. Failures to delete are logged, and failures to recreate are ignored.
    ''' </summary>
    Private Sub limpiarDirTEMP(Optional ByVal laRuta As String = "")
        If laRuta = "" Then laRuta = iLaRutaAplicacion & "\update"
        If Directory.Exists(laRuta) Then
            Try
                Directory.Delete(laRuta, True)
            Catch Ex As Exception
                escribirLog("LT00 - Error al limpiar el directorioi temporal")
                escribirLog(Ex.Message)
                escribirLog(Ex.StackTrace)
            End Try
        End If
        If Not Directory.Exists(laRuta) Then
            Try
                Directory.CreateDirectory(laRuta)
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends a package's script to the combined script. The source file is deleted after reading,
    ''' so the next package's update_BD.sql cannot be mistaken for it. Lines are trimmed, and lines
    ''' of one character or less are dropped. The bar's maximum is set to the line count during the
    ''' copy and restored to 100 afterwards.
    ''' </summary>
    Private Sub concatenarFicheros(ByVal ficheroOrigen As String, ByVal ficheroDestino As String)

        Dim contenido As String = ""
        Try
            Dim SR As New StreamReader(ficheroOrigen)
            contenido = SR.ReadToEnd
            SR.Close()
        Catch ex As Exception
            escribirLog("CF00 - Error al concatenar fichero " & ficheroOrigen & " en " & ficheroDestino)
            escribirLog(ex.Message)
            escribirLog(ex.StackTrace)
        End Try
        Try
            File.Delete(ficheroOrigen)
        Catch ex As Exception
            escribirLog("CF01 - Error al borrar el fichero de origen de concatenacion : " & ficheroOrigen)
            escribirLog(ex.Message)
            escribirLog(ex.StackTrace)
        End Try

        ' Reading failures leave contenido empty. An empty string still splits into one element,
        ' so an empty destination may be opened and closed with nothing appended.
        Dim lineas() As String = contenido.Trim.Split(CChar(vbCr), CChar(vbLf), CChar(vbCrLf))
        Try
            If lineas.Length > 0 Then
                Dim SW As New StreamWriter(ficheroDestino, True)
                establecerMaximo(lineas.Length)
                Dim _linea As String
                For Each _linea In lineas
                    If _linea.Trim.Length > 1 Then SW.WriteLine(_linea.Trim(CChar(vbCr), CChar(vbLf), CChar(vbCrLf)))
                    aumentarBarra(1)
                Next
                establecerMaximo(100)
                SW.Close()
            End If
        Catch ex As Exception
            escribirLog("CF02 - Error al concatenar...")
            escribirLog(ex.Message)
            escribirLog(ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the work folders, then downloads each pending dated package in list order and
    ''' extracts it. Each package's update_BD.sql is merged into update\OK\BD.sql, and every
    ''' non-blank line of that file is run as a separate statement on the elevated connection.
    ''' Afterwards the stored date is advanced to the last package that downloaded and extracted. It
    ''' always returns True.
    ''' </summary>
    Public Function actualizarBBDD() As Boolean
        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        If iMostrarProgreso Then
            iValorBarra1 = 10
            mostrarEstado(0, "Comprobando estructura de directorios..")
        End If

        Dim cntAplicadas As Integer
        Dim ficheroInstrucciones As String
        Dim _rutaUpdate As String = iLaRutaAplicacion & "\update"
        ' The first call deletes the update folder, including OK, and recreates only update. The
        ' second call then recreates update\OK, where the combined script is built.
        limpiarDirTEMP()
        limpiarDirTEMP(_rutaUpdate & "\OK")

        ficheroInstrucciones = _rutaUpdate & "\OK\BD.sql"
        Try
            If File.Exists(ficheroInstrucciones) Then File.Delete(ficheroInstrucciones)
        Catch ex As Exception
            escribirLog("AB02 - Error al borrar fidchero temporal : " & ficheroInstrucciones, ex)
        End Try

        ' Stays Nothing unless at least one package is fully processed. The stored date is written
        ' only in that case.
        Dim _fechaUltimo As Date = Nothing
        If Not ilasFechas Is Nothing AndAlso ilasFechas.Count > 0 Then
            If iMostrarProgreso Then
                iValorBarra1 = 20
                mostrarEstado(0, "Descargando actualizaciones parciales...")
                establecerMaximo(ilasFechas.Count)
            End If

            For Each _fecha As Date In ilasFechas
                ' For a date of 8 March 2015 this produces base + "2015/03/08/update.zip", because
                ' month and day are zero-padded to match the server's folder layout.
                Dim _urlUpdate As String = "http://" & iURLBase & _fecha.Year & "/" & Format(_fecha.Month, "00") & "/" & Format(_fecha.Day, "00") & "/update.zip"
                Dim _rutaUpdateZIP As String = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal
                escribirLog("AB03 - Remoto : " & _urlUpdate & " -> Local : " & _rutaUpdateZIP)

                Try
                    If File.Exists(_rutaUpdateZIP) Then File.Delete(_rutaUpdateZIP)
                Catch ex As Exception
                    escribirLog("AB04 - Error al borrar el fichero local : " & _rutaUpdateZIP, ex)
                End Try
                Try
                    InitiateDownload(_urlUpdate, _rutaUpdateZIP)
                    While iDescargando
                        Application.DoEvents()
                    End While
                Catch ex As Exception
                    escribirLog("AB05 - Error al descargar el fichero : " & _urlUpdate, ex)
                End Try
                If File.Exists(_rutaUpdateZIP) Then
                    Try
                        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                        Sytaza.Compresores.cZIP.UnZipFiles(_rutaUpdateZIP, _rutaUpdate, "", True)
                        ' Only update_BD.sql is taken from the extracted package.
                        ' concatenarFicheros deletes it once merged, so each package contributes
                        ' its own script once.
                        If File.Exists(_rutaUpdate & "\update_BD.sql") Then
                            concatenarFicheros(_rutaUpdate & "\update_BD.sql", ficheroInstrucciones)
                        End If
                        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
                    Catch ex As Exception
                        escribirLog("AB06 - Descomprimiendo fichero " & _rutaUpdateZIP & " en " & _rutaUpdate, ex)
                        ' The date stays at the last update applied, so this one is fetched again next time.
                        Exit For
                    End Try
                Else
                    ' A package that did not download stops the loop. Later dates are not marked
                    ' as applied and stay pending for the next run.
                    Exit For
                End If
                ' Reached only after a successful download and extraction. It records the newest
                ' date processed so far, in list order.
                _fechaUltimo = _fecha
                If iMostrarProgreso Then aumentarBarra(1)
            Next
        End If
        If iMostrarProgreso Then establecerMaximo(100)
        If iMostrarProgreso Then
            iValorBarra1 = 40
            mostrarEstado(0, "Realizando ajustes...")
        End If

        ' Ahora buscar los fichero SQL de actualizacion
        cntAplicadas = 0
        If File.Exists(ficheroInstrucciones) Then
            Dim contenidoBBDD As String = ""
            Try
                Dim _SR As New StreamReader(ficheroInstrucciones)
                contenidoBBDD = _SR.ReadToEnd
                _SR.Close()
            Catch ex As Exception
                escribirLog("AB09 - Error al leer instrucciones de : " & ficheroInstrucciones, ex)
            End Try
            ' Each line is one statement. A statement spread over several lines would be run as
            ' fragments.
            Dim laConsultaRaw As String() = contenidoBBDD.Split(CChar(vbCr), CChar(vbLf), CChar(vbCrLf))
            If iMostrarProgreso Then
                iValorBarra1 = 56
                mostrarEstado(0, "Realizando cambios en la base de datos de páginas...")
                establecerMaximo(laConsultaRaw.Length)
            End If

            For Each _consulta As String In laConsultaRaw
                If _consulta.Trim <> "" Then
                    Try
                        escribirLog("AB09.01 - Ejecutando la consuta: " & _consulta)
                        ' A fresh command is created per statement on the elevated connection. A
                        ' failing statement is logged and counted, and the loop moves on to the
                        ' next line.
                        Dim comando As New Sytaza.ADO.MySQL.cComandoSQL_MySQL(_BASE_DATOS_ROOT)
                        comando.ejecutarCONSULTA(_consulta)
                    Catch ex As Exception
                        cntAplicadas += 1
                        escribirLog("AB10 - Error al ejecutar : " & _consulta, ex)
                    End Try
                End If
                If iMostrarProgreso Then aumentarBarra(1)
            Next
            If iMostrarProgreso Then establecerMaximo(100)
        End If
        If iMostrarProgreso Then
            iValorBarra1 = 70
            mostrarEstado(0, "Limpiando archivos temporales...")
        End If

        Try
            File.Delete(ficheroInstrucciones)
        Catch ex As Exception
            escribirLog("AB11 - Error al limpiar : " & ficheroInstrucciones, ex)
        End Try
        ' The date advances even when some statements failed. For example, with packages for 03/08
        ' and 03/09 both extracted, fechaBBDD becomes 2015-03-09, and those two dates are filtered
        ' out on the next run.
        If Not (_fechaUltimo = Nothing) AndAlso IsDate(_fechaUltimo) Then
            Dim laSQL As String = "UPDATE Configuraciones SET fechaBBDD = '" & Format(_fechaUltimo, "yyyy-MM-dd") & "' WHERE Id = 1"
            Dim elCMD As New Sytaza.ADO.MySQL.cComandoSQL_MySQL(_BASE_DATOS)
            elCMD.ejecutarCONSULTA(laSQL)
        End If
        If iMostrarProgreso Then iValorBarra1 = 0 : mostrarEstado(0, "Actualización de bases de datos completa...")
        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.Default
        Return True
    End Function
    Public Function actualizarPrograma(ByVal iniciarUpdate As Boolean, Optional ByRef _barraCarga1 As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef _barraCarga2 As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        iMostrarProgreso = True
        If iMostrarProgreso Then Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        If iMostrarProgreso Then
            iValorBarra1 = 10
            mostrarEstado(0, "Realizando operaciones previas...")
        End If

        Dim _rutaFicheroRemoto As String
        Dim _rutaFicheroLocal As String
        Dim _rutaUpdate As String = iLaRutaAplicacion & "\update"
        ' Emptying update\OK here means the File.Copy further down, which does not overwrite,
        ' finds no earlier update.zip in the way.
        limpiarDirTEMP()
        limpiarDirTEMP(_rutaUpdate & "\OK")

        If iMostrarProgreso Then
            iValorBarra1 = 20
            mostrarEstado(0, "Obteniendo versión disponible en servidor...")
        End If

        Dim versionRemota As String = obtenerVersionServidor()

        If iMostrarProgreso Then
            iValorBarra1 = 30
            mostrarEstado(0, "Actualizando actualizador...")
        End If

        ' Comprobamos la version del actualizador y, si hay una actualización, la bajamos...
        Dim laVerPrg As String() = versionRemota.Split(CChar("."))
        Dim _miVersionPrg As String() = iVersionPrograma.Split(CChar("."))
        ' Without a four-part remote version (its download failed) there is nothing to compare.
        If laVerPrg.Length = 4 AndAlso (CInt(laVerPrg(0)) > CInt(_miVersionPrg(0)) OrElse
           (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) > CInt(_miVersionPrg(1))) OrElse
           (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) = CInt(_miVersionPrg(1)) And CInt(laVerPrg(2)) > CInt(_miVersionPrg(2))) OrElse
           (CInt(laVerPrg(0)) = CInt(_miVersionPrg(0)) And CInt(laVerPrg(1)) = CInt(_miVersionPrg(1)) And CInt(laVerPrg(2)) = CInt(_miVersionPrg(2)) And CInt(laVerPrg(3)) > CInt(_miVersionPrg(3)))) Then
            ' Hay actualización disponible.
            If (Not Application.ProductName.ToUpper.Trim = "AUTOUPDATE") Then
                ' Actualizamos el actualizador...
                _rutaFicheroRemoto = "http://" & iURLBase & "autoupdate/lista.txt"
                ' The listing names the updater files one per line, relative to the autoupdate
                ' folder on the server.
                _rutaFicheroLocal = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal
                Try
                    If File.Exists(_rutaFicheroLocal) Then File.Delete(_rutaFicheroLocal)
                Catch
                End Try
                Try
                    InitiateDownload(_rutaFicheroRemoto, _rutaFicheroLocal)
                    While iDescargando
                        Application.DoEvents()
                    End While
                Catch
                End Try
                Dim _listaActualizador As String = iLaRutaAutoUpdate & "\lista.txt"
                If File.Exists(_rutaFicheroLocal) Then
                    Try
                        ' The listing is copied into the updater folder and read from there. If
                        ' the download failed, an older copy already in that folder is used
                        ' instead.
                        File.Copy(_rutaFicheroLocal, _listaActualizador, True)
                    Catch
                    End Try
                End If
                If File.Exists(_listaActualizador) Then
                    Dim _sr As New StreamReader(_listaActualizador)
                    Dim laRutaFichero As String
                    While Not _sr.EndOfStream
                        laRutaFichero = _sr.ReadLine.Trim
                        If laRutaFichero <> "" Then
                            _rutaFicheroRemoto = "http://" & iURLBase & "autoupdate/" & laRutaFichero
                            ' Path.GetFullPath resolves ".." segments, and the folder prefix is
                            ' compared with a trailing separator. A line such as "..\x.exe", or
                            ' one resolving into a sibling folder like "AutoUpdateX", therefore
                            ' fails the check on the next line and is skipped.
                            _rutaFicheroLocal = iLaRutaAutoUpdate & "\" & laRutaFichero
                            ' A name that leads out of the updater's folder is not downloaded.
                            If Not Path.GetFullPath(_rutaFicheroLocal.Replace("\"c, Path.DirectorySeparatorChar)).StartsWith(Path.GetFullPath(iLaRutaAutoUpdate.Replace("\"c, Path.DirectorySeparatorChar)) & Path.DirectorySeparatorChar) Then Continue While
                            ' The old copy is removed first, so a failed download leaves the file
                            ' missing rather than stale.
                            If File.Exists(_rutaFicheroLocal) Then
                                Try
                                    File.Delete(_rutaFicheroLocal)
                                Catch ex As Exception
                                End Try
                            End If
                            Try
                                InitiateDownload(_rutaFicheroRemoto, _rutaFicheroLocal)
                                While iDescargando
                                    Application.DoEvents()
                                End While
                            Catch
                            End Try
                        End If
                    End While
                    _sr.Close()
                End If
            End If

            If iMostrarProgreso Then
                iValorBarra1 = 40
                mostrarEstado(0, "Descargando la versión " & versionRemota & "...")
            End If

            ' Buscamos la última actualización
            _rutaFicheroRemoto = "http://" & iURLBase & "update/update.zip"
            ' The full program package is fetched into a temporary file before being staged.
            _rutaFicheroLocal = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal
            Try
                If File.Exists(_rutaFicheroLocal) Then File.Delete(_rutaFicheroLocal)
            Catch
            End Try
            Try
                InitiateDownload(_rutaFicheroRemoto, _rutaFicheroLocal)
                While iDescargando
                    Application.DoEvents()
                End While
            Catch
            End Try

            If iMostrarProgreso Then
                iValorBarra1 = 90
                mostrarEstado(0, "Realizando operaciones...")
            End If

            ' Una vez descargado el fichero, vemos si realmente hay actualizacion disponible...
            If File.Exists(_rutaFicheroLocal) Then
                File.Copy(_rutaFicheroLocal, iLaRutaAplicacion & "\update\OK\update.zip")
                ' Lanzamos el aplicación actualizadora...
                If iniciarUpdate Then
                    ' Late-bound; this only works for a window that exposes Visible.
                    If Not iVentanaEstado Is Nothing Then iVentanaEstado.Visible = False
                    MostrarMensaje("Se va a realizar una actualización del programa." & vbCrLf & "Durante el proceso de actualización se cerrará esta ventana y se mostrará el proceso de actualización. Una vez finalizado este proceso, puedá volver a iniciar el programa con total normalidad." & vbCrLf & " ", _
                                    "Actualizador", MessageBoxButtons.OK, MessageBoxIcon.Information, Windows.Forms.MessageBoxDefaultButton.Button1)

                    Dim _laEjecucionActualizador As String = iLaRutaAutoUpdate & "\autoUpdate.exe"
                    If File.Exists(_laEjecucionActualizador) Then
                        ' After the launch, a one-second pause precedes End, which terminates this
                        ' process without returning to the caller. This frees the application's
                        ' files for the updater to replace.
                        Process.Start(_laEjecucionActualizador.Replace("\"c, IO.Path.DirectorySeparatorChar))
                        Threading.Thread.Sleep(1000)
                        End
                    Else
                        MostrarMensaje("No se puede actualizar el programa ya que no es posible localizar el programa de actualizaciones." & vbCrLf & "Una reinstalación del programa podría solucionar el problema." & vbCrLf & " ", _
                                        "Actualizador", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, Windows.Forms.MessageBoxDefaultButton.Button1)
                    End If
                End If
            End If
        End If
        If iMostrarProgreso Then
            iValorBarra1 = 0
            mostrarEstado(0, "Operaciones finalizadas...")
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fetches version.txt and returns its first line trimmed. The result is empty when the file is
    ''' missing or unreadable; an empty file makes ReadLine return Nothing, so the Trim raises and
    ''' the result stays empty.
    ''' </summary>
    Private Function obtenerVersionServidor() As String
        Dim paginaVersionremota As String
        paginaVersionremota = "http://" & iURLBase & "version.txt"
        Dim rutaTemp As String = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal
        If File.Exists(rutaTemp) Then File.Delete(rutaTemp)
        Try
            InitiateDownload(paginaVersionremota, rutaTemp)
            While iDescargando
                Application.DoEvents()
            End While
        Catch
        End Try
        Dim contenidoRemoto As String = ""
        If File.Exists(rutaTemp) Then
            Try
                Dim _SR As New StreamReader(rutaTemp)
                contenidoRemoto = _SR.ReadLine.Trim
                _SR.Close()
                File.Delete(rutaTemp)
            Catch
            End Try
        End If
        Return contenidoRemoto
    End Function

    ''' <summary>
    ''' Sends only _valor to the bar. Errors from the progress library are swallowed so that display
    ''' problems never interrupt an update.
    ''' </summary>
    Private Sub mostrarEstado(ByVal _valor As Integer, _
                                    ByVal _mensaje As String)
        If mostrarProgreso Or (Not iBarraCarga Is Nothing) Then
            Try
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(iBarraCarga, _valor)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Changes the bar's maximum. Downloads reset it to 100, while concatenarFicheros and the
    ''' script loop set it to their own item counts.
    ''' </summary>
    Private Sub establecerMaximo(ByVal _maximo As Integer)
        If mostrarProgreso Or (Not iBarraCarga Is Nothing) Then
            Try
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.fijarMaximoBarra(iBarraCarga, _maximo)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub aumentarBarra(Optional ByVal _incremento As Integer = 1)
        If mostrarProgreso Or (Not iBarraCarga Is Nothing) Then
            Try
                ' With no bar assigned, reading iBarraCarga.Value raises, and the Catch below
                ' absorbs it.
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(iBarraCarga, iBarraCarga.Value + _incremento)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub fijarBarra(ByVal _valor As Integer)
        If mostrarProgreso Or (Not iBarraCarga Is Nothing) Then
            Try
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(iBarraCarga, _valor)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Ensures a component is present and verified in _RUTA_COMPONENTES. For ".../x/setup.exe" the
    ''' file name is "setup.exe" and the checksum is read from ".../x/setup.exe.crc". An existing
    ''' file that passes the check is kept without downloading. Otherwise the file is downloaded to
    ''' a temporary path, copied over and checked again, and that check becomes the result.
    ''' </summary>
    Public Shared Function Descargar(ByVal URI_DESCARGA As String, Optional ByVal laVentana As Object = Nothing) As Boolean
        Dim laRutaTEMP As String = Sytaza.Ficheros.modSytazaFicheros.ObtenerRutaFicheroTemporal
        Dim elNombreFichero As String
        Dim laRutaDestino As String
        Dim posUltimaBarra As Integer = URI_DESCARGA.LastIndexOf("/")
        ' A "/" at index 0, or none at all, makes the whole argument the file name.
        If posUltimaBarra > 0 Then
            elNombreFichero = URI_DESCARGA.Substring(posUltimaBarra + 1).Trim
        Else
            elNombreFichero = URI_DESCARGA
        End If
        laRutaDestino = _RUTA_COMPONENTES & "\" & elNombreFichero

        Dim URI_MD5 As String = URI_DESCARGA & ".crc"

        If Not laVentana Is Nothing Then
            laVentana.mostrarMensaje("Comprobando integridad de " & elNombreFichero & "...")
        End If
        If IO.File.Exists(laRutaDestino) Then
            ' A local copy that fails the checksum is deleted so that the fresh download replaces
            ' it.
            If comprobarCRC(URI_MD5, laRutaDestino) = False Then
                Try
                    IO.File.Delete(laRutaDestino)
                Catch ex As Exception
                End Try
            Else
                Return True
            End If
        End If

        If Not laVentana Is Nothing Then
            laVentana.mostrarMensaje("Descargando " & elNombreFichero & "...")
        End If
        Dim wc As New Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Async)
        wc.IniciarDescarga(URI_DESCARGA, laRutaTEMP)
        ' Blocks while the download runs, pumping messages so the window stays responsive.
        While wc.Descargando
            Application.DoEvents()
        End While
        wc = Nothing
        If Not laVentana Is Nothing Then
            laVentana.mostrarMensaje("Copiando " & elNombreFichero & " al destino...")
        End If
        Try
            ' Returns False only if the copy throws. A missing temporary file skips the copy and
            ' leaves the decision to the checksum below.
            If IO.File.Exists(laRutaTEMP) Then IO.File.Copy(laRutaTEMP, laRutaDestino, True)
        Catch ex As Exception
            Return False
        End Try
        If Not laVentana Is Nothing Then
            laVentana.mostrarMensaje("Comprobando integridad de " & elNombreFichero & "...")
        End If
        Return comprobarCRC(URI_MD5, laRutaDestino, laVentana)
    End Function

    ''' <summary>
    ''' Downloads the checksum text, keeps its first line trimmed and compares it with the MD5
    ''' computed for the local file. They must be equal for the result to be True. A missing or
    ''' unreadable checksum file leaves CRCWEB unfilled, and the comparison decides.
    ''' </summary>
    Public Shared Function comprobarCRC(ByVal eURI As String, ByVal eFichero As String, Optional ByRef laVentana As Object = Nothing) As Boolean
        Dim rutaTemp As String = Sytaza.Ficheros.modSytazaFicheros.obtenerFicheroTemporal
        Dim cliente As New Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP(DescargaFicheroHTTP.MetodosDescarga.Async)
        cliente.IniciarDescarga(eURI, rutaTemp)
        While cliente.Descargando
            Application.DoEvents()
        End While

        cliente = Nothing
        Dim CRCWEB As String = ""
        If File.Exists(rutaTemp) Then
            Try
                Dim sr As New StreamReader(rutaTemp)
                CRCWEB = sr.ReadLine.Trim
                sr.Close()
            Catch ex As Exception
            End Try
        End If
        If Not laVentana Is Nothing Then
            laVentana.mostrarMensaje("Realizando comprobaciones...")
        End If
        If Sytaza.Seguridad.Criptografia.modSytazaSeguridadCriptografia.CalcularMD5Fichero(eFichero) = CRCWEB Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Installs the dependency only when EstaInstalado reports it missing. It makes at most three
    ''' download attempts and then runs _INSTALL_32 with _INSTALL_ARG in _RUTA_COMPONENTES,
    ''' returning the installer's EjecutadoCorrectamente. It returns False both when the component
    ''' is already installed and when all three downloads fail.
    ''' </summary>
    Public Shared Function functionDependencias(Optional ByVal laVentana As Object = Nothing) As Boolean
        Dim resultado As Boolean = False
        Dim cntDescarga As Boolean

        ' *** Access
        If EstaInstalado() = False Then
            cntDescarga = False
            Dim cntIntentos As Short = 0
            Dim URI_DESCARGA As String = ""
            ' A Do ... Loop While always makes at least one attempt, then retries until a download
            ' verifies or cntIntentos reaches 3.
            Do
                URI_DESCARGA = URI_32
                cntDescarga = Descargar(URI_DESCARGA, laVentana)
                cntIntentos += 1
            Loop While cntDescarga = False And cntIntentos < 3
            If cntDescarga Then
                ' Ejecutamos el componente para instalarlo...
                If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Instalando Microsoft Access database engine 2010...")
                Dim resShell As Sytaza.Sistema.ResultadoShell
                resShell = Sytaza.Sistema.ShellandWait(_INSTALL_32, _INSTALL_ARG, _RUTA_COMPONENTES, False, True, Nothing)
                Return resShell.EjecutadoCorrectamente
            End If

        End If
        Return resultado
    End Function
    Public Shared Function functionActualizarZIP(Optional ByVal laVentana As Object = Nothing) As Boolean
        Dim rutaComplemento As String
        Dim rutaApp As String
        Dim cntOk As Boolean = True
        Dim pid As Long = -1

        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Deteniendo utilidades...", 50)
        Try
            ' A positive process id means a matching process was found. Errors are logged and the
            ' update continues.
            pid = Sytaza.Sistema.Procesos.cProceso.buscarProcesoPorNombre("Melnotec.exe")
            If pid > 0 Then
                Sytaza.Sistema.Procesos.cProceso.matarProceso(pid)
            End If
        Catch ex As Exception
            escribirLog("CA06.E - Error al matar procesos...", ex)
        End Try

        rutaComplemento = ""
        rutaApp = ""
        ' Uses the same folder derivation as the constructor, because this shared function has no
        ' instance paths to read.
        If Application.ProductName.ToUpper.Trim = "AUTOUPDATE" Then
            rutaComplemento = Application.StartupPath
            Dim _pos As Integer = Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
            If _pos > 0 Then
                rutaApp = Application.StartupPath.Substring(0, _pos)
            Else
                rutaApp = rutaComplemento
            End If
        Else
            rutaApp = Application.StartupPath
            rutaComplemento = rutaApp & "\AutoUpdate"
        End If
        escribirLog("CA07 - Comprobando estructura de directorios / Creando directorios...")
        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Realizando comprobaciones...", 56)
        Try
            If Not Directory.Exists(rutaApp & "\update") Then Directory.CreateDirectory(rutaApp & "\update")
        Catch ex As Exception
            escribirLog("CA07.E - Error creando directorios...")
            escribirLog(ex.Message)
            escribirLog(ex.StackTrace)
        End Try
        Try
            If Not Directory.Exists(rutaApp & "\update\OK") Then Directory.CreateDirectory(rutaApp & "\update\OK")
        Catch ex As Exception
            escribirLog("CA07.E - Error creando directorios...")
            escribirLog(ex.Message)
            escribirLog(ex.StackTrace)
        End Try

        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Descomprimiendo nuevos ficheros...", 60)
        Dim rutaDirectorio As String = rutaApp & "\update\OK"
        Dim rutaZip As String = rutaDirectorio & "\update.zip"
        escribirLog("CA08 - rutaDirectorio : " & rutaDirectorio)
        escribirLog("CA09 - rutaFicheroUpdate : " & rutaZip)
        ' Without a staged zip, unpacking and copying are skipped, and only the post-install step
        ' below runs.
        If File.Exists(rutaZip) Then
            escribirLog("CA10 - Descopmrimiendo archivos del ZIP")
            Try
                If Not laVentana Is Nothing Then
                    Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                End If
                Sytaza.Compresores.cZIP.UnZipFiles(rutaZip, rutaDirectorio, "", True)
                If Not laVentana Is Nothing Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                End If
            Catch ex As Exception
                cntOk = False
                escribirLog("CA10.E - Error descomprimiendo...")
                escribirLog(ex.Message)
                escribirLog(ex.StackTrace)
            End Try
            escribirLog("CA11 - Elimiando archivo ZIP")
            Try
                ' The zip is deleted before copying, so the package itself is not copied into the
                ' application folder along with its contents.
                If File.Exists(rutaZip) Then File.Delete(rutaZip)
            Catch ex As Exception
                escribirLog("CA11.E - Error eliminado archivo ZIP...")
                escribirLog(ex.Message)
                escribirLog(ex.StackTrace)
            End Try
            escribirLog("CA12 - Moviendo archivos a su directorio")
            Try
                Dim origen As DirectoryInfo = New DirectoryInfo(rutaDirectorio)
                Dim destino As DirectoryInfo = New DirectoryInfo(rutaApp)
                ' Copies the extracted tree onto the application folder. The True argument is
                ' passed on the assumption that it allows existing files to be overwritten.
                Sytaza.Ficheros.modSytazaFicheros.copiarArchivos(origen, destino, True)
            Catch ex As Exception
                cntOk = False
                escribirLog("CA12.E - Error moviendo archivos...")
                escribirLog(ex.Message)
                escribirLog(ex.StackTrace)
            End Try

            escribirLog("CA13 - Eliminando Directorio OK...")
            Try
                If Directory.Exists(rutaDirectorio) Then
                    ' The extracted files are removed and the folder is recreated, so the next
                    ' staged package starts from an empty update\OK.
                    My.Computer.FileSystem.DeleteDirectory(rutaDirectorio, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            Catch ex As Exception
                escribirLog("CA13.E - Error eliminando Directorio OK...")
                escribirLog(ex.Message)
                escribirLog(ex.StackTrace)
            End Try
            If Not Directory.Exists(rutaDirectorio) Then
                Try
                    Directory.CreateDirectory(rutaDirectorio)
                Catch
                End Try
            End If
        End If

        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Realizando operaciones...", 70)
        escribirLog("CA14 - Ejecutando postInstall...")
        Dim rutaPostInstall As String = rutaApp & "\postUpdate.exe"
        If File.Exists(rutaPostInstall) Then
            Try
                ' With Wait set to True, Shell blocks until postUpdate.exe exits, so the deletion
                ' below does not run while it is still running.
                Shell(rutaPostInstall, AppWinStyle.Hide, True)
            Catch ex As Exception
                cntOk = False
                escribirLog("CA14.E - Error ejecutando PostInstall...", ex)
            End Try
        End If
        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Realizando operaciones...", 74)
        escribirLog("CA15 - Eliminando PostInstall...")
        ' Deleted after running so it does not run again on a later update unless a new package
        ' ships another copy.
        If File.Exists(rutaPostInstall) Then
            Try
                File.Delete(rutaPostInstall)
            Catch ex As Exception
                escribirLog("CA15.E - Eliminando PostInstall...", ex)
            End Try
        End If
        ' This message is shown whatever cntOk holds. Only the return value reports whether a step
        ' failed.
        If Not laVentana Is Nothing Then laVentana.mostrarMensaje("Actualización realizada con éxito...", 100)
        Return cntOk
    End Function
End Class
