' Runs the installation step of a setup wizard: a user control that installs each pending
' component in a fixed order and shows a status mark per component and two progress bars. Cargar
' starts the tInicio timer, and its Tick handler does all the work synchronously on the UI thread,
' calling one install function per component and pumping messages through actualizarBarra so the
' form keeps repainting. The pending set is the parent frmPostInst's listaComponentesInstalar, and
' each component that installs is removed from it, so any later pass retries only what is still
' pending. The parent's Next and Back buttons are disabled during the run and re-enabled at the
' end; when ContarMarcados(False) reports zero, the handler clicks Next itself.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports PostInst.Sytaza.Windows.FireWall
Imports PostInst.Sytaza.WinForms.ProgressBar
Imports PostInst.Sytaza.Compresores
Imports PostInst.Sytaza.Sistema

''' <summary>
''' Wizard page that installs components. The parent form must be a frmPostInst, because most
''' members cast ParentForm to it to reach the pending list and the navigation buttons.
''' </summary>
Public Class ctrWizard_6_Instalacion
    Implements IControlWizard

    ''' <summary>
    ''' Set to True and back to False inside CargarDatosMaestros; nothing else in this class reads
    ''' it.
    ''' </summary>
    Private Cargando As Boolean = False

    'Parámetros de test
    Private _PRODUCCION As Boolean = True
    ''' <summary>
    ''' Each installer runs only when _PRODUCCION and its own _EJECUTAR_ flag are both True, or when
    ''' its module's _FORZAR_ flag is set. If a flag is False, that installer skips its work but
    ''' still returns True, so the tick handler marks the component as done and removes it from the
    ''' pending list.
    ''' </summary>
    Private _EJECUTAR_VC As Boolean = True
    Private _EJECUTAR_WIC As Boolean = True
    Private _EJECUTAR_NET4 As Boolean = True
    Private _EJECUTAR_CRYSTAL As Boolean = True
    Private _EJECUTAR_ACCESS As Boolean = True
    Private _EJECUTAR_MYSQL As Boolean = True
    Private _EJECUTAR_BBDD As Boolean = True
    Private _EJECUTAR_PROGRAMA As Boolean = True

    ''' <summary>
    ''' Builds the page with double-buffered user painting to reduce flicker while labels and bars
    ''' redraw during the long synchronous install.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)
        ' Kept hidden until LimpiarCampos has positioned its labels and set their marks, so a
        ' half-configured status panel is never shown.
        Me.CtrComponentes1.Visible = False

    End Sub

    ''' <summary>
    ''' Nothing on this page takes focus, because the user has no input here while the installation
    ''' runs.
    ''' </summary>
    Public Sub DarFoco() Implements IControlWizard.DarFoco
    End Sub

    ''' <summary>
    ''' Only starts tInicio and returns straight away. The installation itself begins on the timer's
    ''' first tick, after this call has returned and the page has had a chance to appear.
    ''' </summary>
    Public Function Cargar(ByVal eObjeto As Object) As Boolean Implements IControlWizard.Cargar
        Me.tInicio.Start()
        Return True
    End Function

    ''' <summary>
    ''' Locks wizard navigation so the user cannot leave the page during an install pass. The Tick
    ''' handler turns both buttons back on when it finishes.
    ''' </summary>
    Public Sub CargarDatosMaestros() Implements IControlWizard.CargarDatosMaestros
        Me.Cargando = True
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = False
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = False
        Me.Cargando = False
    End Sub

    ''' <summary>
    ''' Nothing to persist from this page; always reports success.
    ''' </summary>
    Public Function Guardar(ByVal eObjeto As Object) As Object Implements IControlWizard.Guardar
        Return True
    End Function

    ''' <summary>
    ''' Reports errors whenever ContarMarcados(False) is above zero, the same test the Tick handler
    ''' uses to decide whether to offer a retry. ValidateChildren runs first so child validation
    ''' happens before the count is read.
    ''' </summary>
    Public Function ExistenErrores() As Boolean Implements IControlWizard.ExistenErrores
        Me.ValidateChildren()
        Return Me.CtrComponentes1.ContarMarcados(False) > 0
    End Function

    ''' <summary>
    ''' Left empty: the page exposes no editable fields.
    ''' </summary>
    Public Sub ActivarCampos(ByVal eEstado As Boolean) Implements IControlWizard.ActivarCampos
    End Sub

    ''' <summary>
    ''' Resets the status panel to match the current pending list. It is called at the start of
    ''' every pass, so a component removed after a successful install no longer gets a visible label
    ''' on a retry.
    ''' </summary>
    Public Sub LimpiarCampos() Implements IControlWizard.LimpiarCampos
        ' Hidden while it is repositioned and relabelled, then shown again at the end of the
        ' method.
        Me.CtrComponentes1.Visible = False
        Me.CtrComponentes1.ConfigurarPosiciones()
        ' Label-to-component mapping: lbl1 VC, lbl2 NETFramework40, lbl3 CrystarReports, lbl4
        ' MySQL, lbl5 BaseDatos, lbl6 Programa, lbl7 WIC, lbl8 ACCESS. A label is shown only if
        ' its component is still pending.
        Me.CtrComponentes1.lbl1.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.VC))
        Me.CtrComponentes1.lbl2.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.NETFramework40))
        Me.CtrComponentes1.lbl3.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.CrystarReports))
        Me.CtrComponentes1.lbl4.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.MySQL))
        Me.CtrComponentes1.lbl5.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.BaseDatos))
        Me.CtrComponentes1.lbl6.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.Programa))
        Me.CtrComponentes1.lbl7.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.WIC))
        Me.CtrComponentes1.lbl8.Visible = (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.ACCESS))

        ' Components that are not pending get the Nada state, which clears any arrow, V or X mark
        ' left over from an earlier pass.
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.VC)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.NETFramework40)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.CrystarReports)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.MySQL)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.BaseDatos)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.Programa)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Nada, False, True, False)
        End If
        If (Not CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.ACCESS)) Then
            Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.ACCESS, ctrComponentes.enmEstado.Nada, False, True, False)
        End If

        Me.CtrComponentes1.Visible = True
    End Sub

    ''' <summary>
    ''' Moves a progress bar and optionally replaces the status text, then calls DoEvents. Every
    ''' install runs on the UI thread inside the timer tick, so without DoEvents the bars and labels
    ''' would not repaint until the whole pass ended. eLabel defaults to Nothing, in which case only
    ''' the bar is updated.
    ''' </summary>
    Private Sub actualizarBarra(ByRef eBarra As ProgressBar, ByVal eValor As Integer, Optional ByRef eLabel As KryptonLabel = Nothing, Optional ByVal eMensaje As String = "")
        FijarBarra(eBarra, eValor)
        eBarra.Refresh()
        If (Not eLabel Is Nothing) Then
            eLabel.Text = eMensaje
            eLabel.Refresh()
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub


#Region "Funciones de instalación"

    ''' <summary>
    ''' Installs two runtime generations, 2005 and then 2010. On 64-bit Windows it runs the 32-bit
    ''' package and then the 64-bit one for each generation, moving pb2 through 20, 40, 60 and 80.
    ''' On 32-bit Windows it runs only the 32-bit packages, at 40 and 60. Each step runs only if the
    ''' step before it succeeded.
    ''' </summary>
    Public Function instalarVC() As Boolean
        ' Plain Or, not OrElse, so _FORZAR_VC is read even when the first operand is already True.
        ' The result is the same either way, because reading a flag has no side effects.
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_VC) Or Instalacion.VC.modVD._FORZAR_VC) Then

            fijarMaximoBarra(Me.pb2, 100)
            Dim eResultado As ResultadoShell
            ' Example on 64-bit: if the 2005 32-bit package succeeds but the 64-bit one fails,
            ' eResultado is a failure when it reaches the check below, so the function returns
            ' False and never attempts 2010.
            If (autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64()) Then
                Me.actualizarBarra(Me.pb2, 20, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2005 32 bits...")
                eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_32_2005, Instalacion.VC.modVD._INSTALL_ARG_2005, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                If (eResultado.EjecutadoCorrectamente) Then
                    Me.actualizarBarra(Me.pb2, 40, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2005 64 bits...")
                    eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_64_2005, Instalacion.VC.modVD._INSTALL_ARG_2005, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                End If
            Else
                Me.actualizarBarra(Me.pb2, 40, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2005 32 bits...")
                eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_32_2005, Instalacion.VC.modVD._INSTALL_ARG_2005, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
            End If

            If (eResultado.EjecutadoCorrectamente) Then
                If (autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64()) Then

                    Me.actualizarBarra(Me.pb2, 60, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2010 32 bits...")
                    eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_32_2010, Instalacion.VC.modVD._INSTALL_ARG_2010, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                    If (eResultado.EjecutadoCorrectamente) Then
                        Me.actualizarBarra(Me.pb2, 80, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2010 64 bits...")
                        eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_64_2010, Instalacion.VC.modVD._INSTALL_ARG_2010, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                    End If
                Else
                    Me.actualizarBarra(Me.pb2, 60, Me.lblInfo, "Instalando Visual C++ Redistributable Packages 2010 32 bits...")
                    eResultado = ShellandWait(Instalacion.VC.modVD._INSTALL_32_2010, Instalacion.VC.modVD._INSTALL_ARG_2010, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                End If
            Else
                Return False
            End If

            ' The result of the last 2010 package decides the outcome; on 64-bit, that package
            ' runs only if the 2010 32-bit package succeeded.
            Return eResultado.EjecutadoCorrectamente
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs a single imaging-components installer chosen by architecture. pb2 is set to 50 before
    ''' launching it, and the function fails only if that one launch fails.
    ''' </summary>
    Public Function instalarWIC() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_WIC) Or Instalacion.WIC.modWIC._FORZAR_WIC) Then
            fijarMaximoBarra(Me.pb2, 100)
            Dim eResultado As ResultadoShell
            Me.actualizarBarra(Me.pb2, 50, Me.lblInfo, "Instalando Windows imaging components...")
            If (autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64()) Then
                eResultado = ShellandWait(Instalacion.WIC.modWIC._INSTALL_64, Instalacion.WIC.modWIC._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                If (Not eResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                eResultado = ShellandWait(Instalacion.WIC.modWIC._INSTALL_32, Instalacion.WIC.modWIC._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                If (Not eResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            End If
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs the framework installer and, on success, raises the shared _NECESITA_REINICIAR flag in
    ''' modInstalacionGeneral. This is the only place in this class that sets the flag, and nothing
    ''' here clears it.
    ''' </summary>
    Public Function instalarNETFramework4() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_NET4) Or Instalacion.NET_FRAMEWORK_4.moNET4._FORZAR_NET4) Then
            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 25, Me.lblInfo, "Instalando Microsoft .NET Framework 4.0...")
            Dim eResultado As ResultadoShell = ShellandWait(Instalacion.NET_FRAMEWORK_4.moNET4._INSTALL, Instalacion.NET_FRAMEWORK_4.moNET4._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
            If (Not eResultado.EjecutadoCorrectamente) Then
                Return False
            Else
                Instalacion.modInstalacionGeneral._NECESITA_REINICIAR = True
                Return True
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' On 64-bit Windows it installs the 64-bit runtime and then the 32-bit one, and the 32-bit one
    ''' runs only if the 64-bit one succeeded. On 32-bit Windows only the 32-bit runtime is
    ''' installed. Either failure makes the function return False.
    ''' </summary>
    Public Function instalarCrystalReports() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_CRYSTAL) Or Instalacion.CRYSTAL_REPORTS.modCrystal._FORZAR_CRYSTAL) Then
            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 25, Me.lblInfo, "Instalando SAP Crystal Reports...")

            Dim eResultado As ResultadoShell
            If (autoUpdate.Sytaza.ProcesadoaresYSO.SO.esWin64() = True) Then

                eResultado = ShellandWait(Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_64, Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                If (eResultado.EjecutadoCorrectamente) Then
                    eResultado = ShellandWait(Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_32, Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                End If
                If (Not eResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                eResultado = ShellandWait(Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_32, Instalacion.CRYSTAL_REPORTS.modCrystal._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
                If (Not eResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            End If
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs only the 32-bit engine package, whatever the architecture, and returns whether that
    ''' launch succeeded. The first bar update at 10 is immediately followed by one at 50, with no
    ''' work in between.
    ''' </summary>
    Public Function instalarACCESS() As Boolean
        Dim eResultado As Boolean = False

        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_ACCESS) Or Instalacion.ACCESS.modAccess._FORZAR_ACCESS) Then
            Dim eRes As ResultadoShell
            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 10, Me.lblInfo, "Realizando operaciones previas...")

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 50, Me.lblInfo, "Instalando Microsoft Access database engine 2010...")
            eRes = ShellandWait(Instalacion.ACCESS.modAccess._INSTALL_32, Instalacion.ACCESS.modAccess._INSTALL_ARG, Instalacion.modInstalacionGeneral._RUTA_COMPONENTES, False, True, Me.pb2)
            If (eRes.EjecutadoCorrectamente) Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Deploys the database server from a zip archive. It unzips into a temporary folder, copies
    ''' into _DIRECTORIO_MYSQL, fills placeholders in three files, runs the _FICHERO_SRV_DES,
    ''' _FICHERO_SRV_INS and _FICHERO_SRV_INI scripts in that order, adds a firewall exception and
    ''' removes the temporary folder. Any failure in unzipping, copying, rewriting or running a
    ''' script returns False at once. The firewall and cleanup steps never fail the install.
    ''' </summary>
    Private Function InstalarMySQL() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_MYSQL) Or Instalacion.MYSQL.modMySQL._FORZAR_MYSQL) Then

            Dim moResultadoOperacionZip As Boolean = False

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 10, Me.lblInfo, "Descomprimiendo archivos...")
            Try
                ' The helper can report failure in two ways, by throwing or by returning False,
                ' and both are handled as failure: the Catch here and the check below.
                moResultadoOperacionZip = SytazaCompresores.DescomprimirFicheros(Instalacion.MYSQL.modMySQL._RUTA_MYSQL_ZIP, Instalacion.MYSQL.modMySQL._RUTA_MYSQL_UNZIP, Me.pb2, Me.lblInfo, False)
            Catch ex As Exception
                Return False
            End Try

            If (Not moResultadoOperacionZip) Then
                Return False
            End If

            Me.actualizarBarra(Me.pb2, 50, Me.lblInfo, "Creando carpeta de destino...")
            ' Makes sure the unzip folder exists before it is used as the copy source.
            If (Not System.IO.Directory.Exists(Instalacion.MYSQL.modMySQL._RUTA_MYSQL_UNZIP)) Then
                Try
                    System.IO.Directory.CreateDirectory(Instalacion.MYSQL.modMySQL._RUTA_MYSQL_UNZIP)
                Catch ex As Exception
                    Return False
                End Try
            End If

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 60, Me.lblInfo, "Copiando archivos a destino...")
            Try
                ' Copies everything extracted into the server's target folder. Any exception from
                ' the copy fails the whole install.
                autoUpdate.Sytaza.Ficheros.modSytazaFicheros.copiarArchivos(New DirectoryInfo(Instalacion.MYSQL.modMySQL._RUTA_MYSQL_UNZIP), New DirectoryInfo(Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL), True)
            Catch ex As Exception
                Return False
            End Try

            Me.actualizarBarra(Me.pb2, 70, Me.lblInfo, "Realizando ajustes...")
            ' Fills the port and folder placeholders in the configuration file. String.Replace
            ' swaps every occurrence literally; for example, a line "port=@PUERTO@" becomes
            ' "port=" followed by _BASE_DATOS_PUERTO. If a token is missing, the file is written
            ' back unchanged. A missing file fails the install.
            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_MY_INI)) Then
                Try
                    Dim sr As System.IO.StreamReader
                    Dim sw As System.IO.StreamWriter
                    Dim moLineas As String

                    sr = New System.IO.StreamReader(Instalacion.MYSQL.modMySQL._FICHERO_MY_INI)
                    moLineas = sr.ReadToEnd()
                    sr.Close()
                    moLineas = moLineas.Replace("@PUERTO@", Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO)
                    moLineas = moLineas.Replace("@MYSQL@", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL)
                    ' The False argument truncates the file, so the substituted text replaces the
                    ' old content instead of being appended to it.
                    sw = New System.IO.StreamWriter(Instalacion.MYSQL.modMySQL._FICHERO_MY_INI, False)
                    sw.Write(moLineas)
                    sw.Close()
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

            ' The service scripts receive only the @MYSQL@ folder substitution. Both must exist,
            ' because they are run further down.
            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INS)) Then
                Try
                    Dim sr As System.IO.StreamReader
                    Dim sw As System.IO.StreamWriter
                    Dim moLineas As String

                    sr = New System.IO.StreamReader(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INS)
                    moLineas = sr.ReadToEnd()
                    sr.Close()
                    moLineas = moLineas.Replace("@MYSQL@", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL)
                    sw = New System.IO.StreamWriter(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INS, False)
                    sw.Write(moLineas)
                    sw.Close()
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_SRV_DES)) Then
                Try
                    Dim sr As System.IO.StreamReader
                    Dim sw As System.IO.StreamWriter
                    Dim moLineas As String

                    sr = New System.IO.StreamReader(Instalacion.MYSQL.modMySQL._FICHERO_SRV_DES)
                    moLineas = sr.ReadToEnd()
                    sr.Close()
                    moLineas = moLineas.Replace("@MYSQL@", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL)
                    sw = New System.IO.StreamWriter(Instalacion.MYSQL.modMySQL._FICHERO_SRV_DES, False)
                    sw.Write(moLineas)
                    sw.Close()
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

            Dim mResultado As ResultadoShell

            ' _FICHERO_SRV_DES is run before _FICHERO_SRV_INS, with _DIRECTORIO_MYSQL as the
            ' working folder.
            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_SRV_DES)) Then
                mResultado = ShellandWait(Instalacion.MYSQL.modMySQL._FICHERO_SRV_DES, "", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL, True, True, Me.pb2)
                If (Not mResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                Return False
            End If

            Me.actualizarBarra(Me.pb2, 80, Me.lblInfo, "Instalando servicios...")
            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INS)) Then
                mResultado = ShellandWait(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INS, "", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL, True, True, Me.pb2)

                If (Not mResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                Return False
            End If


            Me.actualizarBarra(Me.pb2, 85, Me.lblInfo, "Añadiendo excepción FireWall Windows...")
            ' Any exception from the firewall helper is swallowed, so a missing rule does not stop
            ' the service from being started.
            Try
                Dim moFirewallWindows As cFirewallWindows
                moFirewallWindows = New cFirewallWindows(Sistema.Configuracion.modSistema._NOMBRE_SERVICIO, Sistema.Configuracion.modSistema._BASE_DATOS_PUERTO)
                moFirewallWindows.AnhadirExcepcion()
            Catch ex As Exception

            End Try

            Me.actualizarBarra(Me.pb2, 90, Me.lblInfo, "Iniciando servicios...")
            ' Runs the start script last, after the service scripts and the firewall step.
            If (System.IO.File.Exists(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INI)) Then
                mResultado = ShellandWait(Instalacion.MYSQL.modMySQL._FICHERO_SRV_INI, "", Instalacion.MYSQL.modMySQL._DIRECTORIO_MYSQL, True, True, Me.pb2)
                If (Not mResultado.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                Return False
            End If

            Me.actualizarBarra(Me.pb2, 95, Me.lblInfo, "Eliminando archivos temporales...")
            ' Removing the temporary folder is best effort; if it fails, the install still counts
            ' as successful.
            Try
                My.Computer.FileSystem.DeleteDirectory(Instalacion.MYSQL.modMySQL._RUTA_MYSQL_UNZIP, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Unzips into the server's bin folder, wraps the SQL script with the drop, create, use and
    ''' grant statements from modBBD, and runs it through a generated batch file after starting the
    ''' service. Both temporary files are then deleted. A missing zip, a failed unzip, a missing
    ''' script or a failed batch run returns False.
    ''' </summary>
    Private Function CrearBaseDatos() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_BBDD) Or Instalacion.BBDD.modBBD._FORZAR_BBDD) Then

            Dim eResultadoOperacionZip As Boolean = False

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 10, Me.lblInfo, "Descomprimiendo archivos...")
            ' Unlike InstalarMySQL, the archive's existence is checked first, so a missing zip
            ' fails without calling the decompressor.
            If (System.IO.File.Exists(Instalacion.BBDD.modBBD._RUTA_BBDD_ZIP)) Then
                Try
                    eResultadoOperacionZip = SytazaCompresores.DescomprimirFicheros(Instalacion.BBDD.modBBD._RUTA_BBDD_ZIP, Instalacion.BBDD.modBBD._RUTA_MYSQL_BIN, Me.pb2, Me.lblInfo, False)
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If


            If (Not eResultadoOperacionZip) Then
                Return False
            End If

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 70, Me.lblInfo, "Generando instrucciones...")

            If (System.IO.File.Exists(Instalacion.BBDD.modBBD._RUTA_SCRIPT_SQL)) Then

                Dim srSql As System.IO.StreamReader
                Dim moFicheroTexto As String
                Dim swSql As System.IO.StreamWriter

                srSql = New System.IO.StreamReader(Instalacion.BBDD.modBBD._RUTA_SCRIPT_SQL)
                moFicheroTexto = srSql.ReadToEnd()
                srSql.Close()
                ' Each prepend wraps the text built so far, so the statement prepended last runs
                ' first. The final order is: _DROP_DATABASE, _CREATE_DATABASE, _USE_DATABASE, the
                ' original script, _GRANT_DATABASE_1, _GRANT_DATABASE_2. The script is rewritten
                ' in place and deleted once it has been run.
                moFicheroTexto = Instalacion.BBDD.modBBD._USE_DATABASE + ControlChars.NewLine + moFicheroTexto + ControlChars.NewLine
                moFicheroTexto = Instalacion.BBDD.modBBD._CREATE_DATABASE + ControlChars.NewLine + moFicheroTexto + ControlChars.NewLine
                moFicheroTexto = Instalacion.BBDD.modBBD._DROP_DATABASE + ControlChars.NewLine + moFicheroTexto + ControlChars.NewLine
                moFicheroTexto = moFicheroTexto + ControlChars.NewLine + Instalacion.BBDD.modBBD._GRANT_DATABASE_1 + ControlChars.NewLine
                moFicheroTexto = moFicheroTexto + ControlChars.NewLine + Instalacion.BBDD.modBBD._GRANT_DATABASE_2 + ControlChars.NewLine
                swSql = New System.IO.StreamWriter(Instalacion.BBDD.modBBD._RUTA_SCRIPT_SQL, False)
                swSql.Write(moFicheroTexto)
                swSql.Close()
            Else
                Return False
            End If

            Me.actualizarBarra(Me.pb2, 80, Me.lblInfo, "Creando base de datos...")
            Dim moRutaBat As String
            ' The batch file starts the service by name before running _SCRIPT_GENERACION, so the
            ' database server is up before the generation command runs.
            moRutaBat = Instalacion.BBDD.modBBD._RUTA_MYSQL_BIN & "\gen.bat"
            Dim mswBat As System.IO.StreamWriter
            mswBat = New System.IO.StreamWriter(moRutaBat, False)
            mswBat.WriteLine("net start " & Sistema.Configuracion.modSistema._NOMBRE_SERVICIO)
            mswBat.WriteLine(Instalacion.BBDD.modBBD._SCRIPT_GENERACION)
            mswBat.Close()

            If (System.IO.File.Exists(moRutaBat)) Then


                ' Six one-second waits, for i from 0 to 5, before the batch is launched. Each wait
                ' moves pb2 up by one, so it goes from 80 to 86 while the window stays responsive.
                For i = 0 To 5
                    System.Threading.Thread.Sleep(1000)
                    Me.actualizarBarra(Me.pb2, pb2.Value + 1)
                Next

                Dim eRes As ResultadoShell
                ' Runs with _RUTA_MYSQL_BIN as the working folder, which is where the batch and
                ' the unzipped files were placed.
                eRes = ShellandWait(moRutaBat, "", Instalacion.BBDD.modBBD._RUTA_MYSQL_BIN, True, True, Me.pb2)
                If (Not eRes.EjecutadoCorrectamente) Then
                    Return False
                End If
            Else
                Return False
            End If

            ' Deleting the batch and the script is best effort; failures are ignored.
            Try
                System.IO.File.Delete(moRutaBat)
            Catch ex As Exception

            End Try

            Me.actualizarBarra(Me.pb2, 90, Me.lblInfo, "Eliminando archivos temporales...")
            Try
                My.Computer.FileSystem.DeleteFile(Instalacion.BBDD.modBBD._RUTA_SCRIPT_SQL)
            Catch ex As Exception

            End Try

            If (Not eResultadoOperacionZip) Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Unzips the application into a temporary folder, copies it into _RUTA_INSTALACION, deletes
    ''' the temporary folder and then registers the control file the application ships with. Unzip
    ''' and copy failures return False; a failed cleanup is ignored.
    ''' </summary>
    Public Function instalarPrograma() As Boolean
        If ((Me._PRODUCCION AndAlso Me._EJECUTAR_PROGRAMA) Or Instalacion.PROGRAMA.modPrograma._FORZAR_PROGRAMA) Then
            Dim eResultadoOperacionZip As Boolean = False
            Dim eCurrentDirectory As String

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 0, Me.lblInfo, "Descomprimiendo archivos...")
            If (System.IO.File.Exists(Instalacion.PROGRAMA.modPrograma._RUTA_PROGRAMA_ZIP)) Then
                Try
                    eResultadoOperacionZip = SytazaCompresores.DescomprimirFicheros(Instalacion.PROGRAMA.modPrograma._RUTA_PROGRAMA_ZIP, Instalacion.PROGRAMA.modPrograma._RUTA_PROGRAMA_UNZIP, Me.pb2, Me.lblInfo, False)
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

            If (Not eResultadoOperacionZip) Then
                Return False
            End If

            fijarMaximoBarra(Me.pb2, 100)
            Me.actualizarBarra(Me.pb2, 70, Me.lblInfo, "Copiando archivos a destino...")
            Try
                autoUpdate.Sytaza.Ficheros.modSytazaFicheros.copiarArchivos(New DirectoryInfo(Instalacion.PROGRAMA.modPrograma._RUTA_PROGRAMA_UNZIP), New DirectoryInfo(Instalacion.modInstalacionGeneral._RUTA_INSTALACION), True)
            Catch ex As Exception
                Return False
            End Try

            Me.actualizarBarra(Me.pb2, 90, Me.lblInfo, "Eliminando archivos temporales...")
            Try
                My.Computer.FileSystem.DeleteDirectory(Instalacion.PROGRAMA.modPrograma._RUTA_PROGRAMA_UNZIP, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try

            ' Switches the process's current folder to the install folder so that regsvr32 can
            ' resolve the relative .ocx file name. The previous folder is restored once Shell
            ' returns normally.
            eCurrentDirectory = My.Computer.FileSystem.CurrentDirectory
            My.Computer.FileSystem.CurrentDirectory = Instalacion.modInstalacionGeneral._RUTA_INSTALACION
            Try
                ' /s keeps regsvr32 silent, vbHide hides its window, and Wait=True with Timeout -1
                ' blocks until it exits. Only an exception from Shell counts as failure here,
                ' because Shell's return value is not read.
                Shell("regsvr32 Codejock.Calendar.v15.2.1.ocx /s", vbHide, True, -1)
            Catch ex As Exception
                Return False
            End Try

            My.Computer.FileSystem.CurrentDirectory = eCurrentDirectory

            Return True
        Else
            Return True
        End If
    End Function

#End Region


    ''' <summary>
    ''' Runs one or more install passes over the pending components and then restores the wizard's
    ''' navigation. It is reached once from tInicio and again on each btnRepetir click.
    ''' </summary>
    Private Sub tInicio_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tInicio.Tick
        ' Stopped first, so the long synchronous pass below runs only once per Cargar call, even
        ' though DoEvents pumps timer messages.
        Me.tInicio.Stop()

        LimpiarCampos()
        Dim eResultadoInstalacion As Boolean = True
        Dim rInstalacion As MsgBoxResult
        Me.btnRepetir.Visible = False
        Me.btnRepetir.Refresh()

        ' The loop repeats while eResultadoInstalacion is True. It becomes False when nothing is
        ' left marked or when the user answers No to the retry question.
        Do
            Me.pb1.Visible = True
            Me.pb2.Visible = True
            Me.lblTotal.Visible = True
            Me.lblComponente.Visible = True

            Me.pb2.Refresh()
            Me.pb1.Refresh()
            Me.lblInfo.Visible = True
            Me.lblInfo.Refresh()
            ' Called again on each pass, so components that succeeded on the previous pass drop
            ' out of the status panel.
            LimpiarCampos()

            Application.DoEvents()

            ' pb1 jumps to fixed milestones before each component: 14, 28, 42, 50, 56, 70, 84 and
            ' 98. The milestones depend only on position in the order, not on which components are
            ' pending.
            Me.actualizarBarra(Me.pb1, 14)
            ' Each block follows the same pattern: mark the component with an arrow while it runs,
            ' then V on success or X on failure. Components that are not pending get Nada. The
            ' install order is VC, WIC, NETFramework40, CrystarReports, ACCESS, MySQL, BaseDatos,
            ' Programa.
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.VC)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarVC()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.V, True, False, True)
                    ' Removing the component after success is what keeps it out of later passes.
                    ' The Contains check means a missing entry is simply skipped.
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.VC)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.VC)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.VC, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 28)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.WIC)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarWIC()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.WIC)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.WIC)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.WIC, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 42)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.NETFramework40)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarNETFramework4()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.NETFramework40)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.NETFramework40)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.NETFramework40, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 50)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.CrystarReports)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarCrystalReports()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.CrystarReports)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.CrystarReports)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.CrystarReports, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 56)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.ACCESS)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.ACCESS, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarACCESS()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.ACCESS, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.ACCESS)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.ACCESS)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.ACCESS, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.ACCESS, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 70)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.MySQL)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Flecha, True, False, False)
                ' MySQL runs before BaseDatos, because CrearBaseDatos writes into the server's bin
                ' folder and starts its service.
                If (InstalarMySQL()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.MySQL)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.MySQL)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.MySQL, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 84)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.BaseDatos)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (CrearBaseDatos()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.BaseDatos)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.BaseDatos)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.BaseDatos, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            Me.actualizarBarra(Me.pb1, 98)
            If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.Programa)) Then

                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Flecha, True, False, False)
                If (instalarPrograma()) Then
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.V, True, False, True)
                    If (CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Contains(ctrComponentes.enmComponente.Programa)) Then
                        CType(Me.ParentForm, frmPostInst).listaComponentesInstalar.Remove(ctrComponentes.enmComponente.Programa)
                    End If
                Else
                    Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.X, True, False, False)
                End If
            Else
                Me.CtrComponentes1.MarcarEtiqueta(ctrComponentes.enmComponente.Programa, ctrComponentes.enmEstado.Nada, False, True, True)
            End If

            ' The progress bars and the info label are hidden again before the result is assessed.
            Me.pb1.Visible = False
            Me.pb2.Visible = False
            Me.lblTotal.Visible = False
            Me.lblComponente.Visible = False

            Me.pb2.Refresh()
            Me.pb1.Refresh()
            Me.lblInfo.Visible = False
            Me.lblInfo.Refresh()

            Application.DoEvents()


            ' A count above zero is the failure signal: the user is asked whether to retry. Yes
            ' leaves eResultadoInstalacion True, so the loop runs again over the still-pending
            ' components; No ends the loop.
            If (Me.CtrComponentes1.ContarMarcados(False) > 0) Then
                rInstalacion = autoUpdate.Sytaza.KryptonForms.modSytazaKryptonForms.MostrarMensaje("Algunos de los componentes no se han podido instalar, ¿quiere volver a intentarlo?", "Error en componentes", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If (rInstalacion = MsgBoxResult.No) Then
                    eResultadoInstalacion = False
                End If
            Else
                ' Nothing left to report, so the loop ends after this pass.
                eResultadoInstalacion = False
            End If
        Loop While (eResultadoInstalacion)

        ' After the user declines a retry, the page offers btnRepetir and renames Next to
        ' "&Salir". Otherwise the normal "&Siguiente >" text is restored.
        If (Me.CtrComponentes1.ContarMarcados(False) > 0) Then
            Me.btnRepetir.Visible = True
            CType(Me.ParentForm, frmPostInst).btnSiguiente.Text = "&Salir"
        Else
            CType(Me.ParentForm, frmPostInst).btnSiguiente.Text = "&Siguiente >"
        End If

        ' Re-enables the buttons that CargarDatosMaestros disabled, whatever the outcome.
        CType(Me.ParentForm, frmPostInst).btnSiguiente.Enabled = True
        CType(Me.ParentForm, frmPostInst).btnAnterior.Enabled = True

        ' On a clean pass the wizard advances by itself, so the user never has to press Next.
        If (Me.CtrComponentes1.ContarMarcados(False) = 0) Then
            CType(Me.ParentForm, frmPostInst).btnSiguiente.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Reuses the tick handler. Because successful components were removed from the pending list,
    ''' only the failed ones are attempted again, with Next and Back disabled as on the first pass.
    ''' </summary>
    Private Sub btnRepetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepetir.Click
        Me.CargarDatosMaestros()
        ' Called directly rather than by restarting tInicio, so the retry pass runs synchronously
        ' inside this click handler.
        Me.tInicio_Tick(Nothing, Nothing)
    End Sub

End Class
