Option Explicit On
Option Strict On
Namespace DEBUG
Module modDebug

    #Region "Declaraciones para DEBUG en la aplicación"
    
    ''' <summary>
    ''' Only the text after the first underscore of a member name is used, as the log file name
    ''' built by obtenerFicheroDebugEnsamblado, so renaming a member renames its log file.
    ''' </summary>
    Enum enmFicherosDebug
        enmDEBUG_NINGUNO = 0
        enmDEBUG_QCLINICAS = 3
        enmDEBUG_AUTOUPDATE = 4
        
    End Enum
    
    ''' <summary>
    ''' Left unassigned this holds 0, which is enmDEBUG_NINGUNO. It must be set before seActivaDebug
    ''' runs, because both the log file name and the header line are taken from it.
    ''' </summary>
    Public _queTipoEjecutable As autoUpdate.DEBUG.modDebug.enmFicherosDebug
    
    Public _versionDEBUG As Boolean = false
    
    ''' <summary>
    ''' Para la versión de DEBUG o no
    ''' </summary>
    Public _conDEBUG As Boolean = false
    ''' <summary>
    ''' Default target of escribirLog; seActivaDebug replaces it when the marker file turns logging
    ''' on.
    ''' </summary>
    Public _rutaDEBUG As String = "C:\QCLINICAS.LOG"
    
    #End Region

    ''' <summary>
    ''' Splits the enum member name on underscores and keeps the second piece, so
    ''' enmDEBUG_AUTOUPDATE gives "AUTOUPDATE.LOG".
    ''' </summary>
    Private Function obtenerFicheroDebugEnsamblado() As String
        ' Lo hago así para evitar que si cambio el enmFicherosDebug (cuando esté terminado, por ejemplo) no me esté cambiando el fichero.
        Return _queTipoEjecutable.ToString.Split("_"c)(1) & ".LOG"
        
    End Function
    
    Private Sub obtenerRutasDebug()
        ' The log goes to the root of drive C, for example C:\AUTOUPDATE.LOG for
        ' enmDEBUG_AUTOUPDATE.
        _rutaDEBUG = "C:\" & obtenerFicheroDebugEnsamblado()
        
    End Sub
    
    Public Sub seActivaDebug()
        ' Only the presence of the marker file matters; its contents are not read. The check
        ' happens once here, so creating or deleting the file later has no effect until this runs
        ' again.
        _conDEBUG = IO.File.Exists("C:\.conDebug")
        If _conDEBUG = True Then
            obtenerRutasDebug()
        End If
        
        ' These header lines are always attempted, but escribirLog drops them when the marker file
        ' was absent.
        escribirLog("DEBUG INICIADO EN " & Now())
        escribirLog(_queTipoEjecutable.ToString() & " : " & My.Application.Info.Version.ToString())
        escribirLog("-----------------------------------------------------")
        
    End Sub
    
    ''' <summary>
    ''' Appends one line stamped with the time of day. When an exception is given, it adds that
    ''' exception's message, stack trace and help link between dashed separators. The file is opened
    ''' and closed on every call.
    ''' </summary>
    Public Sub escribirLog(ByVal elTexto As String,Optional ByVal laExcepcion As Exception = Nothing)
        
        If _conDebug = False Then
            Exit Sub
        End If
        
        ' Any failure to open or write the file is swallowed, so logging never raises into the
        ' caller.
        Try
            Dim elStreamWriter As New IO.StreamWriter(_rutaDebug, True)
            elStreamWriter.WriteLine(Format(Now, "HH:mm:ss") & " -> " & elTexto)
            
            If laExcepcion IsNot nothing Then
                
                With elStreamWriter
                    .WriteLine("-----------------------------------------------------")
                    .WriteLine(laExcepcion.Message)
                    .WriteLine(laExcepcion.StackTrace)
                    .WriteLine(laExcepcion.HelpLink)
                    .WriteLine("-----------------------------------------------------")
                    
                End With
            End If
            elStreamWriter.Close()
        Catch exExec As Exception
            
        End Try
        
    End Sub
    
    ''' <summary>
    ''' Builds the default dialog text from two resource strings around the exception message and
    ''' delegates to the overload below.
    ''' </summary>
    Public Sub InformarError(ByRef Excepcion As Exception, Optional ByVal Enviar As Boolean = True, Optional ByVal EscribirEnLog As Boolean = False)
        InformarError(Excepcion, My.Resources.ErrorEnAplicacion & Environment.NewLine & Excepcion.Message & _
                                 Environment.NewLine & Environment.NewLine & My.Resources.ErrorEnAplicacion2, _
                      Enviar, EscribirEnLog)
    End Sub
    
    ''' <summary>
    ''' With Enviar set, a modal dialog is shown and the user may tick the box to send the report.
    ''' The log is then written only if EscribirEnLog is also set. With Enviar cleared no dialog
    ''' appears and the log is always written, whatever EscribirEnLog says.
    ''' </summary>
    Public Sub InformarError(ByRef Excepcion As Exception, ByVal Mensaje As String, Optional ByVal Enviar As Boolean = True, Optional ByVal EscribirEnLog As Boolean = False)
        
        If Enviar Then
            Dim blnEnviarError As Boolean = false
            Dim kTDError As New ComponentFactory.Krypton.Toolkit.KryptonTaskDialog
            kTDError.WindowTitle = My.Resources.ErrorEnAplicacion
            kTDError.Content = Mensaje
            kTDError.CheckboxText = My.Resources.EnviarError
            ' The checkbox starts unticked, so nothing is sent unless the user opts in.
            kTDError.CheckboxState = blnEnviarError
            kTDError.Icon = MessageBoxIcon.Error
            kTDError.CommonButtons = ComponentFactory.Krypton.Toolkit.TaskDialogButtons.OK
            kTDError.AllowDialogClose = True
            kTDError.ShowDialog()
           
            If kTDError.CheckboxState = true Then
                EnviarError(Excepcion)
            End If
            
            If EscribirEnLog = false Then
                Exit Sub
            End If
        End If
        
        ' Keeps only the first frame of the trace. For "at A.B()", a newline, then "at C.D()", the
        ' text up to the first newline, "at A.B()", goes into the message. With no newline the
        ' whole trace is kept. The full trace still reaches the log because the exception itself
        ' is passed to escribirLog.
        Dim Indice As Integer = Excepcion.StackTrace.IndexOf(Environment.NewLine)
        If Indice < 0 Then Indice = Excepcion.StackTrace.Length
        'Por defecto escribe el error en el LOG
        Dim Mensajes As New System.Text.StringBuilder()
        With Mensajes
            .AppendLine(String.Format("Dia: {0}   Hora: {1}", DateTime.Now.ToShortDateString(), DateTime.Now.ToShortTimeString()))
            .AppendLine(String.Format("Error devuelto por el sistema: {0}", Excepcion.Message))
            .AppendLine(String.Format("Información: {0}", Excepcion.StackTrace.Substring(0, Indice)))
            .AppendLine()
        End With
        escribirLog(Mensajes.ToString(), Excepcion)
    End Sub
    
    ''' <summary>
    ''' Does nothing when no network is available. Otherwise the serialized exception is written to
    ''' a fresh temporary file and posted as an upload, with the program version in the query. The
    ''' temporary file is deleted whether or not the upload succeeded.
    ''' </summary>
    Private Sub EnviarError(ByVal Excepcion As Exception)
        If My.Computer.Network.IsAvailable() Then
            Dim NombreFichero As String = My.Computer.FileSystem.GetTempFileName
            
            ' The serializer's result is cast to MemoryStream, so it has to return that type or
            ' the cast fails.
            Using Ms As System.IO.MemoryStream = CType(autoUpdate.Utilidades.Serializacion.modSerializacion.SerializarClase(Excepcion), System.IO.MemoryStream)
                My.Computer.FileSystem.WriteAllBytes(NombreFichero, Ms.ToArray(), False)
                Ms.Close()
                
            End Using
            
            ' A server that cannot be reached or answers an error leaves the report in the log, not a new exception.
            Try
                Using SubirFichero As New System.Net.WebClient()
                    SubirFichero.Headers.Add("Content-Type", "binary/octet-stream")
                    SubirFichero.UploadFile(New Uri("http://errores.example/xhandler/Handler.php?prg=Autoupdate_Qclinicas&Version=" & My.Application.Info.Version.ToString()), "POST", NombreFichero)
                End Using
            Catch ex As Exception
                escribirLog("Error al enviar el informe de error", ex)
            Finally
                My.Computer.FileSystem.DeleteFile(NombreFichero)
            End Try
            
        End If
    End Sub

End Module

End Namespace
