' Finds running processes by full path, path fragment, file name or a naming pattern, derives
' folders from quoted command lines and kills processes. Every search walks Process.GetProcesses
' and returns the Id of the first match. It returns -1 when nothing matches or the input is empty,
' and skips processes whose MainModule cannot be read. mataProcesoWhile pairs
' buscarProcesoPorNombre with Kill to end every process of one name.
Namespace Sytaza.Sistema.Procesos
    Public Class cProceso

        Private iNombrePrograma As String
        Private iRutaEjecutable As String
        Private iRutaPrograma As String
        Private iNombreClave As String

        Private iPID As Long

        Public ReadOnly Property nombrePrograma As String
            Get
                Return Me.iNombrePrograma
            End Get
        End Property

        Public ReadOnly Property rutaEjecutable As String
            Get
                Return Me.iRutaEjecutable
            End Get
        End Property

        Public ReadOnly Property rutaPrograma As String
            Get
                Return Me.iRutaPrograma
            End Get
        End Property

        Public ReadOnly Property nombreClave As String
            Get
                Return Me.iNombreClave
            End Get
        End Property

        Public ReadOnly Property PID As Long
            Get
                Return Me.iPID
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Matches when rutaParcial occurs anywhere in the module's full path, with case-sensitive
        ''' comparison; processes the caller cannot inspect throw on MainModule and are logged and
        ''' skipped.
        ''' </summary>
        Public Shared Function BuscarProcesoPorRutaParcial(ByVal rutaParcial As String) As Long
            Dim resultado As Long = -1

            If rutaParcial <> "" Then
                For Each MiProceso As Process In Process.GetProcesses
                    Try
                        If MiProceso.MainModule.FileName.Contains(rutaParcial) Then
                            resultado = MiProceso.Id
                            Exit For
                        End If


                    Catch ex As Exception
                        autoUpdate.DEBUG.modDebug.escribirLog("CP00 - Error al localizar proceso...", ex)
                    End Try
                Next
            End If

            Return resultado
        End Function

        Public Shared Function BuscarProcesoPorRuta(ByVal RutaEjecutable As String) As Integer
            Dim resultado As Long = -1

            If RutaEjecutable <> "" Then
                For Each MiProceso As Process In Process.GetProcesses
                    Try
                        ' Needs exact, case-sensitive equality with the full path, so a path that
                        ' differs only in letter case is not found.
                        If MiProceso.MainModule.FileName = RutaEjecutable Then
                            resultado = MiProceso.Id
                            Exit For
                        End If


                    Catch ex As Exception
                        autoUpdate.DEBUG.modDebug.escribirLog("CP01 - Error al localizar proceso...", ex)
                    End Try
                Next
            End If

            Return resultado
        End Function

        Public Shared Function buscarProcesoPorNombre(ByVal nombreProceso As String) As Integer
            Dim resultado As Long = -1

            If nombreProceso <> "" Then
                For Each MiProceso As Process In Process.GetProcesses
                    Try
                        ' Compares only the file name part and ignores case, so APP.EXE matches
                        ' app.exe; failures are skipped without logging.
                        If Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(MiProceso.MainModule.FileName).ToUpper = nombreProceso.ToUpper Then
                            resultado = MiProceso.Id
                            Exit For
                        End If


                    Catch ex As Exception

                    End Try
                Next
            End If

            Return resultado
        End Function

        Public Shared Function buscarProcesoDesinstalador() As Integer
            Dim resultado As Long = -1

            For Each MiProceso As Process In Process.GetProcesses
                Try
                    ' Matches a file name that starts with an underscore and ends with .TMP in any
                    ' case, such as _abc.tmp.
                    If (Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(MiProceso.MainModule.FileName).ToUpper.StartsWith("_") And Sytaza.Ficheros.modSytazaFicheros.extraerNombreFichero(MiProceso.MainModule.FileName).ToUpper.EndsWith(".TMP")) Then
                        resultado = MiProceso.Id
                        Exit For
                    End If


                Catch ex As Exception
                    autoUpdate.DEBUG.modDebug.escribirLog("CP03 - Error al localizar proceso desinstalador...", ex)
                End Try
            Next

            Return resultado
        End Function

        Public Shared Function obtenerRutaIcono(ByVal rutaCompleta As String) As String
            ' Double and single quotes are stripped before extraerRutaFichero, so a quoted value
            ' is treated like the bare path.
            Dim resultado As String = Sytaza.Ficheros.modSytazaFicheros.extraerRutaFichero(rutaCompleta.Replace(Chr(34), "").Replace(Chr(39), ""))

            Return resultado
        End Function

        Public Shared Function obtenerRutaUninstall(ByVal rutaCompleta As String) As String
            Dim resultado As String = rutaCompleta.Replace(Chr(34), "").Replace(Chr(39), "")


            Dim pos As Integer = resultado.IndexOf(".exe ")
            If pos > 0 Then
                resultado = resultado.Substring(0, pos)
            End If

            ' A value with no backslash, such as a bare program name, yields the empty string.
            If resultado.Contains("\") Then
                resultado = Sytaza.Ficheros.modSytazaFicheros.extraerRutaFichero(resultado)
            Else
                resultado = ""
            End If

            Return resultado
        End Function

        ''' <summary>
        ''' GetProcessById throws when no process has that Id, and Kill can fail; both failures are
        ''' only logged.
        ''' </summary>
        Public Shared Sub matarProceso(ByVal _idProceso As Long)
            Try
                Process.GetProcessById(_idProceso).Kill()

            Catch ex As Exception
                autoUpdate.DEBUG.modDebug.escribirLog("KILL.E - Error al matar proceso con PID : " & _idProceso, ex)
            End Try
        End Sub

        Public Shared Sub mataProcesoWhile(ByVal nombreProceso As String, ByVal numeroIntentos As Integer)
            ' Starting at 1 enters the loop when numeroIntentos is positive; with zero or fewer
            ' attempts nothing is searched.
            Dim idProceso As Long = 1
            Dim i As Integer = 0

            ' Successful kills are not counted. The loop keeps killing while a process of that
            ' name is found and stops once none is. Only failed kills, which reset idProceso to 1
            ' to keep looping, count toward numeroIntentos.
            Do While (idProceso > 0 And i < numeroIntentos)
                idProceso = buscarProcesoPorNombre(nombreProceso)

                Try
                    If idProceso > 0 Then
                        Process.GetProcessById(idProceso).Kill()
                    Else
                        i = numeroIntentos + 1
                    End If

                Catch ex As Exception
                    autoUpdate.DEBUG.modDebug.escribirLog("KILL.W.E - Error al matar proceso con PID (WHILE): " & idProceso & " en intento " & i, ex)
                    idProceso = 1
                    i += 1
                End Try
            Loop

        End Sub

    End Class
End Namespace
