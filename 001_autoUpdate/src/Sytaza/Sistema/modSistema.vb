' Holds two system helpers. SegundosInactividad measures user idle time through user32's
' GetLastInputInfo. ShellandWait runs an executable or batch file, blocks until it exits and
' returns a ResultadoShell with exit code, times and a success flag. For the run it switches the
' process-wide current directory to the working directory and restores it afterwards, and it can
' show an optional ProgressBar as a marquee while waiting.
Imports System.Runtime.InteropServices

Namespace Sytaza.Sistema
    Module modSistema

        <DllImport("user32.dll")> _
        Private Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean

        End Function

        Structure LASTINPUTINFO
            <MarshalAs(UnmanagedType.U4)> _
            Public cbSize As Integer

            <MarshalAs(UnmanagedType.U4)> _
            Public dwTime As Integer
        End Structure

        Private idletime As Integer
        Private lastInputInf As New LASTINPUTINFO()

        Public Function SegundosInactividad() As Integer
            idletime = Nothing

            ' GetLastInputInfo requires cbSize to hold the structure size before the call, and it
            ' fills dwTime with the tick count of the last input event.
            lastInputInf.cbSize = Marshal.SizeOf(lastInputInf)
            lastInputInf.dwTime = Nothing

            If (GetLastInputInfo(lastInputInf)) Then
                idletime = (Environment.TickCount - lastInputInf.dwTime)

            End If

            ' CInt rounds ties to even, so 2500 ms gives 2 and 3500 ms gives 4; Nothing in an
            ' Integer function is 0, so a failed call also reads as zero seconds.
            If idletime > 0 Then
                Return CInt(idletime / 1000)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Outcome of a ShellandWait run; both times default to the construction moment, so an
        ''' unfilled result has a near-zero duration.
        ''' </summary>
        Public Class ResultadoShell
            'asignacion de valores por defecto
            Public Property ExitCode As Integer = 0
            Public Property HoraInicio As Date = Date.Now
            Public Property HoraFin As Date = Date.Now
            Public Property EjecutadoCorrectamente As Boolean = False

            Public ReadOnly Property TiempoEjecucion As TimeSpan
                Get
                    Return HoraFin.Subtract(HoraInicio)
                End Get
            End Property

            Public ReadOnly Property MilisegundosEjecucion As Double
                Get
                    Return TiempoEjecucion.TotalMilliseconds
                End Get
            End Property

            Public ReadOnly Property SegundosEjecucion As Double
                Get
                    Return TiempoEjecucion.TotalSeconds
                End Get
            End Property

            ''' <summary>
            ''' Crea una nueva instancia de resultado shell
            ''' sin ejecutable asociado
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
                'REALMENTE NO HACE NADA AQUÍ, SOLO ÍNIT RELLENAR CON
                ' LOS VALORES POR DEFECTO
            End Sub

            ''' <summary>
            ''' crea una nueva instancia de resultado de shell
            ''' ligada a un proceso
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New(ByVal ps As Process)
                'NO HACE NADA REAL, SOLO ÍNIT LAS PROPIEDADES
                If Not ps Is Nothing Then
                    ' The exit values are read here, so the process must have exited and not yet
                    ' been closed; ShellandWait passes Nothing when the run failed.
                    ExitCode = ps.ExitCode
                    HoraFin = ps.ExitTime
                End If
            End Sub

        End Class

        Public Function ShellandWait(ByVal eEjecutable As String, ByVal eArgumentos As String, ByVal eWorkingDirectory As String, _
                                    ByVal eOculto As Boolean, Optional ByVal eComprobarExistencia As Boolean = True, _
                                     Optional ByVal ePB2 As ProgressBar = Nothing) As ResultadoShell
            Dim ihora As DateTime
            Dim CurrentWorkingDirectory As String = My.Computer.FileSystem.CurrentDirectory
            Dim cValPB As Integer = 0

            Dim resultado As Boolean = False


            Dim eProc As Process = Nothing

            Dim rsTmp As ResultadoShell = Nothing 'devolver resultado con estructura

            If Not ePB2 Is Nothing Then
                cValPB = ePB2.Value
                ePB2.Style = ProgressBarStyle.Marquee
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(ePB2, 1)
            End If

            Try
                ' The directory changes first so that File.Exists below resolves a relative
                ' eEjecutable against eWorkingDirectory.
                My.Computer.FileSystem.CurrentDirectory = eWorkingDirectory

                If eComprobarExistencia Then
                    If Not IO.File.Exists(eEjecutable) Then
                        My.Computer.FileSystem.CurrentDirectory = CurrentWorkingDirectory
                        If Not ePB2 Is Nothing Then
                            ePB2.Style = ProgressBarStyle.Continuous
                            Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(ePB2, cValPB)
                        End If
                        ' The Finally block still runs, but the caller gets Nothing instead of a
                        ' ResultadoShell when the executable is missing.
                        Return Nothing
                    End If
                End If


                eProc = New Process
                eProc.StartInfo.FileName = eEjecutable
                If eArgumentos <> "" Then eProc.StartInfo.Arguments = eArgumentos
                ' A batch file goes to the command interpreter, as Windows' shell hands it.
                If eEjecutable.ToLower.EndsWith(".bat") Then
                    eProc.StartInfo.FileName = "cmd"
                    ' For C:\Tools\run.bat with arguments -q this becomes cmd /c
                    ' "C:\Tools\run.bat" -q, replacing the arguments set above.
                    eProc.StartInfo.Arguments = "/c """ & eEjecutable & """ " & eArgumentos
                End If

                If eOculto Then
                    eProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                Else
                    eProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                End If

                ihora = Date.Now
                eProc.Start()

                Dim ihoraAux As Date = Date.Now
                ' Polls HasExited without sleeping, so this thread stays busy until exit; the bar
                ' is repainted about once a second because no message loop runs meanwhile.
                Do
                    If Math.Abs(DateDiff(DateInterval.Second, ihoraAux, Date.Now)) >= 1 Then
                        ihoraAux = Date.Now
                        If Not ePB2 Is Nothing Then ePB2.Refresh()
                    End If
                Loop Until eProc.HasExited

                resultado = True

            Catch ex As Exception
                If Not ePB2 Is Nothing Then
                    ePB2.Style = ProgressBarStyle.Continuous
                    Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(ePB2, cValPB)
                End If
                resultado = False

            Finally
                My.Computer.FileSystem.CurrentDirectory = CurrentWorkingDirectory
                ' The process is passed only on success, so the exit values come from an exited
                ' process; on failure ExitCode stays 0 and HoraFin is the construction time.
                rsTmp = New ResultadoShell(If(resultado, eProc, Nothing))
                rsTmp.HoraInicio = ihora
                rsTmp.EjecutadoCorrectamente = resultado
                ' Close comes after the result is built because the exit values cannot be read
                ' once the process is closed.
                If Not eProc Is Nothing Then eProc.Close()

            End Try

            'si alguien quiere limpiar la barra, que lo haga desde fuera :D
            If Not ePB2 Is Nothing Then
                ePB2.Style = ProgressBarStyle.Continuous
                Sytaza.WinForms.ProgressBar.modSytazaWinformsProgressBar.FijarBarra(ePB2, cValPB)
            End If

            Return rsTmp
        End Function

    End Module
End Namespace
