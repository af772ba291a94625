Imports PostInst.Sytaza
Imports PostInst.Sytaza.ProcesadoaresYSO
Imports PostInst.Sytaza.Ficheros
Imports PostInst.Sytaza.KryptonForms
Imports PostInst.Instalacion
Imports System.IO

''' <summary>
''' Wizard page that downloads each component still pending in the parent frmPostInst's
''' listaComponentesDescargas, shows per-component progress on CtrComponentes1, and offers retries.
''' Cargar starts the one-shot tInicio timer, whose handler runs the whole download pass on the UI
''' thread. The handler takes successful components out of the shared list, so each retry covers
''' only those still pending. ExistenErrores and the final button setup read the same
''' ContarMarcados(False) count that drives the retry prompt.
''' </summary>
Public Class ctrWizard_5_Descarga
    Inherits System.Windows.Forms.UserControl
    Implements IControlWizard

    Dim Cargando As Boolean = False

#Region "Codigo interfaz"
    ''' <summary>
    ''' SetStyle turns on double buffering and full painting in WM_PAINT, which limits flicker while
    ''' labels and pb2 are refreshed many times during downloads.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        ' CtrComponentes1 stays hidden until LimpiarCampos has set its positions, label visibility
        ' and marks, so a half-configured panel is never shown.
        CtrComponentes1.Visible = False
    End Sub

    Public Sub DarFoco() Implements IControlWizard.DarFoco

    End Sub

    ''' <summary>
    ''' Starting tInicio instead of downloading here lets the wizard finish showing the page before
    ''' the blocking download pass begins in tInicio_Tick. The method always reports success.
    ''' </summary>
    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar
        tInicio.Start()
        Return True
    End Function

    ''' <summary>
    ''' Disabling Siguiente and Anterior keeps the user from leaving the page while downloads run;
    ''' tInicio_Tick enables them again when the retry loop ends. btnRepetir_Click calls this before
    ''' it reruns the pass.
    ''' </summary>
    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Cargando = True

        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = False
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = False

        Cargando = False
    End Sub

    ''' <summary>
    ''' Returns True, boxed as Object, whatever eObjeto holds; nothing is stored.
    ''' </summary>
    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar

        Return True
    End Function

    ''' <summary>
    ''' Uses the same test as the retry loop in tInicio_Tick: any count above zero from
    ''' ContarMarcados(False) means errors remain.
    ''' </summary>
    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores

        Return CtrComponentes1.ContarMarcados(False) > 0
    End Function

    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos
    End Sub

    ''' <summary>
    ''' Rebuilds the panel from the current listaComponentesDescargas. It is called again at the
    ''' start of every pass, so components removed after a successful download drop out of view on
    ''' the next retry.
    ''' </summary>
    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos
        CtrComponentes1.Visible = False
        CtrComponentes1.ConfigurarPosiciones()
        ' Each label lbl1..lbl8 is tied to one enmComponente value. For example, lbl4 is shown
        ' only while MySQL is still in the pending list.
        CtrComponentes1.lbl1.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.VC)
        CtrComponentes1.lbl2.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.NETFramework40)
        CtrComponentes1.lbl3.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.CrystarReports)
        CtrComponentes1.lbl4.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.MySQL)
        CtrComponentes1.lbl5.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.BaseDatos)
        CtrComponentes1.lbl6.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Programa)
        CtrComponentes1.lbl7.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.WIC)
        CtrComponentes1.lbl8.Visible = CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Access)

        ' Components that are not pending get the Nada mark here, so their state starts cleared
        ' before any download is attempted.
        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.VC) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.WIC) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.NETFramework40) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.CrystarReports) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.MySQL) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.BaseDatos) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Programa) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If Not CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Access) Then
            CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Access, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        ' Shown only after all positions, visibility and marks are set.
        CtrComponentes1.Visible = True
    End Sub
#End Region

    ''' <summary>
    ''' Runs the download pass and the retry loop. It is also called directly by btnRepetir_Click
    ''' with Nothing for both arguments, which this handler does not read.
    ''' </summary>
    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tInicio.Tick
        ' Stopping the timer first makes the handler run once per Cargar. Otherwise the timer
        ' would fire again while DoEvents in the download loops pumps messages.
        tInicio.Stop()

        LimpiarCampos()

        ' The loop repeats while Continuar is True. It becomes False when nothing is left failing,
        ' or when the user answers No to the retry prompt.
        Dim Continuar As Boolean = True

        Do
            pb2.Visible = True
            pb2.Refresh()
            lblInfo.Visible = True
            lblInfo.Refresh()

            ' The panel is rebuilt from the list as it stands after the previous pass.
            LimpiarCampos()


            ' Processes pending window messages so that the progress bar, label and panel paint
            ' before the downloads start.
            Application.DoEvents()

            ' Every component block follows the same pattern. Flecha marks it as in progress. V
            ' marks success, and the component is removed from the pending list. X marks a
            ' failure, and the component stays pending. Nada is used when it was not pending at
            ' all.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.VC) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Flecha, True, False, False)

                Dim Seguir As Boolean = True
                Dim Uri As String = ""

                Uri = PostInst.Instalacion.VC.modVD.URI_32_2005
                ' Seguir chains the downloads, and a failure skips every later file. On a 64-bit
                ' system the order is 2005 x86, 2005 x64, 2010 x86, 2010 x64. On a 32-bit system
                ' the x64 steps are skipped, so only two files are fetched.
                Seguir = Me.Descargar(Uri)

                If Seguir = True AndAlso SO.esWin64() Then
                    Uri = PostInst.Instalacion.VC.modVD.URI_64_2005
                    Seguir = Me.Descargar(Uri)
                End If

                If Seguir Then
                    Uri = PostInst.Instalacion.VC.modVD.URI_32_2010
                    Seguir = Me.Descargar(Uri)
                End If

                If Seguir = True AndAlso SO.esWin64() Then
                    Uri = PostInst.Instalacion.VC.modVD.URI_64_2010
                    Seguir = Me.Descargar(Uri)
                End If

                ' VC counts as done only if every file attempted in the chain downloaded and
                ' passed its checksum test.
                If Seguir Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.VC) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.VC)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' WIC needs a single file, picked by SO.esWin64(): the 64-bit URI on a 64-bit system,
            ' otherwise the 32-bit one.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.WIC) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.Flecha, True, False, False)

                Dim Uri As String = ""

                If SO.esWin64() Then
                    Uri = PostInst.Instalacion.WIC.modWIC.URI_64
                Else
                    Uri = PostInst.Instalacion.WIC.modWIC.URI_32
                End If


                If Me.Descargar(Uri) Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.WIC) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.WIC)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' .NET Framework 4 uses one URI whatever the system's bitness.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.NETFramework40) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Flecha, True, False, False)

                If Me.Descargar(PostInst.Instalacion.NET_FRAMEWORK_4.moNET4.URI) Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.NETFramework40) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.NETFramework40)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' The 32-bit Crystal Reports package is always fetched. The 64-bit one follows only if
            ' the first succeeded and the system is 64-bit.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.CrystarReports) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Flecha, True, False, False)

                Dim Seguir As Boolean = True
                Dim Uri As String = ""

                Uri = PostInst.Instalacion.CRYSTAL_REPORTS.modCrystal.URI_32
                Seguir = Me.Descargar(Uri)

                If Seguir = True AndAlso SO.esWin64() Then
                    Uri = PostInst.Instalacion.CRYSTAL_REPORTS.modCrystal.URI_64
                    Seguir = Me.Descargar(Uri)
                End If

                If Seguir Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.CrystarReports) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.CrystarReports)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' Access uses only its 32-bit URI, even on a 64-bit system.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Access) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Access, ctrComponentes.enmEstado.Flecha, True, False, False)

                Dim Seguir As Boolean = True
                Dim Uri As String = ""

                Uri = PostInst.Instalacion.ACCESS.modAccess.URI_32
                Seguir = Me.Descargar(Uri)

                If Seguir Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Access, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Access) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.Access)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Access, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Access, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' MySQL, the database and the program each use one URI and the same success and
            ' failure handling as .NET above.
            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.MySQL) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Flecha, True, False, False)

                If Me.Descargar(PostInst.Instalacion.MYSQL.modMySQL.URI) Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.MySQL) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.MySQL)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.BaseDatos) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Flecha, True, False, False)

                If Me.Descargar(PostInst.Instalacion.BBDD.modBBD.URI) Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.BaseDatos) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.BaseDatos)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Programa) Then
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Flecha, True, False, False)

                If Me.Descargar(PostInst.Instalacion.PROGRAMA.modPrograma.URI) Then
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.V, True, False, True)
                    If CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Contains(ctrComponentes.enmComponente.Programa) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesDescargas.Remove(ctrComponentes.enmComponente.Programa)
                    End If
                Else
                    CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' Hiding the progress bar and status label marks the end of the pass before the result
            ' is judged.
            pb2.Visible = False
            pb2.Refresh()
            lblInfo.Visible = False
            lblInfo.Refresh()


            Application.DoEvents()


            ' A count above zero starts the retry prompt, with Yes as the default button. Yes
            ' leaves Continuar True, so another pass runs over the components still pending. No
            ' ends the loop with the failures left in place.
            If CtrComponentes1.ContarMarcados(False) > 0 Then
                Dim Respuesta As MsgBoxResult


                Respuesta = modSytazaKryptonForms.MostrarMensaje("Algunos de los componentes no se han podido descargar o no son correctos, ¿quiere volver a intentarlo?", "Error en componentes", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                If Respuesta = MsgBoxResult.No Then
                    Continuar = False
                End If
            Else
                Continuar = False
            End If
        Loop While Continuar = True

        ' If failures remain, the repeat button is shown and the Next button is relabelled
        ' "&Salir". Otherwise it keeps its normal "&Siguiente >" caption.
        If CtrComponentes1.ContarMarcados(False) > 0 Then
            btnRepetir.Visible = True
            CType(Me.ParentForm, frmPostInst).btnSiguiente.Text = "&Salir"
        Else
            CType(Me.ParentForm, frmPostInst).btnSiguiente.Text = "&Siguiente >"
        End If

        ' Re-enables navigation that CargarDatosMaestros disabled, whatever the outcome.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = True
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = True

        ' When nothing failed, the wizard advances on its own by clicking Siguiente.
        If CtrComponentes1.ContarMarcados(False) = 0 Then
            CType(Me.ParentForm, frmPostInst).btnSiguiente.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Fetches one file into a temporary path, copies it to modInstalacionGeneral._RUTA_COMPONENTES
    ''' under its URI file name, and returns whether the copy matches the MD5 in the companion
    ''' ".crc" file. A copy already there that passes the check is reused without downloading.
    ''' </summary>
    Private Function Descargar(ByVal URI_DESCARGA As String) As Boolean
        Dim RUTA_DESCARGA As String = ObtenerRutaFicheroTemporal()

        'Para obtener el nombre del fichero
        Dim FICHERO_DESCARGA As String
        ' The file name is the text after the last "/". For example, "a/b/setup.exe" gives
        ' "setup.exe". If the only "/" is at position 0, or there is none, the whole URI is used
        ' as the name.
        Dim Posicion As Integer = URI_DESCARGA.LastIndexOf("/")
        If Posicion > 0 Then
            FICHERO_DESCARGA = URI_DESCARGA.Substring(Posicion + 1).Trim
        Else
            FICHERO_DESCARGA = URI_DESCARGA
        End If

        'Archivo donde se copiará el fichero descargado
        Dim RUTA_INSTALACION As String = modInstalacionGeneral._RUTA_COMPONENTES & "\" & FICHERO_DESCARGA

        'CRC de destino
        Dim URI_CRC As String = URI_DESCARGA & ".crc"

        'Si existe previamente el archivo y su integridad es correcta no se vuelve a descargar
        lblInfo.Text = "Comprobando integridad de " & FICHERO_DESCARGA & "..."
        lblInfo.Refresh()
        ' Before a fresh download, an existing copy is checked against the remote checksum. A
        ' match returns True at once. A mismatch deletes the file, and any error from the delete
        ' is ignored.
        If File.Exists(RUTA_INSTALACION) Then
            If Me.comprobarCRC(URI_CRC, RUTA_INSTALACION) = False Then
                Try
                    File.Delete(RUTA_INSTALACION)
                Catch ex As Exception

                End Try
            Else
                Return True
            End If
        End If

        lblInfo.Text = "Descargando " & FICHERO_DESCARGA & "..."
        lblInfo.Refresh()

        ' The download runs asynchronously and reports progress on pb2. Looping on DoEvents while
        ' Descargando is True keeps the window responsive and blocks this method until the
        ' transfer ends.
        With New autoUpdate.Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP(autoUpdate.Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP.MetodosDescarga.Async, pb2)
            .IniciarDescarga(URI_DESCARGA, RUTA_DESCARGA)
            While .Descargando
                Application.DoEvents()
            End While
        End With

        lblInfo.Text = "Copiando " & FICHERO_DESCARGA & " al destino..."
        lblInfo.Refresh()
        Try
            ' The copy overwrites any file at the destination. Any exception from the copy makes
            ' the method return False without running the checksum test.
            If File.Exists(RUTA_DESCARGA) Then
                File.Copy(RUTA_DESCARGA, RUTA_INSTALACION, True)
            End If
        Catch ex As Exception
            Return False
        End Try

        lblInfo.Text = "Comprobando integridad de " & FICHERO_DESCARGA & "..."
        lblInfo.Refresh()
        ' The result depends only on the checksum of the destination file, so a wrong or partial
        ' copy is reported as a failure.
        Return Me.comprobarCRC(URI_CRC, RUTA_INSTALACION)
    End Function


    ''' <summary>
    ''' Downloads the checksum file at eURI into a temporary file. It reads the first line, trimmed,
    ''' as the expected MD5 and compares it with CalcularMD5Fichero of eFichero. The comparison is
    ''' exact string equality, so the text in the ".crc" file must match the format and letter case
    ''' CalcularMD5Fichero produces.
    ''' </summary>
    Private Function comprobarCRC(ByVal eURI As String, ByVal eFichero As String) As Boolean
        Dim Ruta As String = Ficheros.obtenerFicheroTemporal

        ' This uses the same blocking DoEvents loop as Descargar, and pb2 shows the progress of
        ' the checksum file too.
        With New autoUpdate.Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP(autoUpdate.Sytaza.Redes.Internet.HTTP.DescargaFicheroHTTP.MetodosDescarga.Async, pb2)
            .IniciarDescarga(eURI, Ruta)
            While .Descargando
                Application.DoEvents()
            End While
        End With

        Dim MD5_ESPERADO As String = ""
        If System.IO.File.Exists(Ruta) Then
            Try
                ' Only the first line is read. Any exception while reading is swallowed and leaves
                ' MD5_ESPERADO as initialised.
                Using sr As New StreamReader(Ruta)
                    MD5_ESPERADO = sr.ReadLine.Trim
                    sr.Close()
                End Using
            Catch ex As Exception

            End Try
        End If

        lblInfo.Text = "Realizando comprobaciones..."
        lblInfo.Refresh()
        If autoUpdate.Sytaza.Seguridad.Criptografia.modSytazaSeguridadCriptografia.CalcularMD5Fichero(eFichero) = MD5_ESPERADO Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Hides itself, disables navigation again through CargarDatosMaestros, then reruns the full
    ''' pass over the components still pending. The order matters, because the pass re-enables the
    ''' buttons only at its end.
    ''' </summary>
    Private Sub btnRepetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepetir.Click
        btnRepetir.Visible = False
        CargarDatosMaestros()
        tInicio_Tick(Nothing, Nothing)
    End Sub
End Class
