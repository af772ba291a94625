' Detects the Windows the program runs on in two independent ways. esWin64 asks kernel32 whether
' the system has a WOW64 directory. ObtenerSistemaOperativo maps the platform and version reported
' by Environment.OSVersion onto enmVersionWindows. Neither keeps state, so they can be called in
' any order, and any combination the mapping does not recognise ends as Desconocido.
Imports System
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Sytaza.ProcesadoaresYSO
    Module SO

#Region "Código de deteccion de sistema 32/64"

        <DllImport("kernel32.dll")> _
        Private Function GetSystemWow64Directory(ByVal lpBuffer As StringBuilder, ByVal uSize As UInteger) As UInteger

        End Function

        ''' <summary>
        ''' GetSystemWow64Directory returns the length it copied into the buffer and zero when it
        ''' fails, which it does on 32-bit Windows where no WOW64 directory exists, so a positive
        ''' length means 64-bit Windows.
        ''' </summary>
        Public Function esWin64() As Boolean
            Dim sb As New StringBuilder(MAX_PATH)
            Dim result As UInteger = GetSystemWow64Directory(sb, MAX_PATH)
            Return (result > 0)
        End Function

        Private Const MAX_PATH As Integer = 260
#End Region

        Public Enum enmVersionWindows
            Windows31
            Windows95
            Windows98
            Windows98SE
            WindowsME
            WindowsNT351
            WindowsNT40
            Windows2000
            WindowsXP
            Windows2003
            Windows2008
            WindowsVista
            Windows7
            WindowsCE
            Unix
            Desconocido
        End Enum

        Public Function ObtenerSistemaOperativo() As enmVersionWindows
            Select Case System.Environment.OSVersion.Platform
                Case PlatformID.Win32S
                    Return enmVersionWindows.Windows31
                Case PlatformID.Win32Windows

                    ' Win32Windows is decided by the minor version alone; a minor other than 0, 10
                    ' or 90 leaves this Select without returning and reaches Desconocido.
                    Select Case System.Environment.OSVersion.Version.Minor
                        Case 0
                            Return enmVersionWindows.Windows95
                        Case 10
                            If System.Environment.OSVersion.Version.Revision.ToString() = "2222A" Then
                                Return enmVersionWindows.Windows98
                            Else
                                Return enmVersionWindows.Windows98SE
                            End If
                        Case 90
                            Return enmVersionWindows.WindowsME

                    End Select
                Case PlatformID.Win32NT
                    ' Majors 3 and 4 ignore the minor number, while 5.3 and above, and any major
                    ' outside 3 to 6, fall through to Desconocido.
                    Select Case System.Environment.OSVersion.Version.Major
                        Case 3
                            Return enmVersionWindows.WindowsNT351
                        Case 4
                            Return enmVersionWindows.WindowsNT40
                        Case 5

                            Select Case System.Environment.OSVersion.Version.Minor
                                Case 0
                                    Return enmVersionWindows.Windows2000
                                Case 1
                                    Return enmVersionWindows.WindowsXP
                                Case 2
                                    Return enmVersionWindows.Windows2003
                            End Select
                        Case 6

                            Select Case System.Environment.OSVersion.Version.Minor
                                Case 0
                                    Return enmVersionWindows.WindowsVista
                                Case 1
                                    ' Version 6.1 is split by build, so 6.1 build 7601 gives
                                    ' Windows7 and 6.1 build 7000 gives Windows2008.
                                    If System.Environment.OSVersion.Version.Build >= 7600 Then
                                        Return enmVersionWindows.Windows7
                                    Else
                                        Return enmVersionWindows.Windows2008
                                    End If

                                ' Minor 2 is also reported as Windows7, while 6.3 matches no case
                                ' and returns Desconocido.
                                Case 2
                                    Return enmVersionWindows.Windows7

                            End Select

                    End Select
                Case PlatformID.WinCE
                    Return enmVersionWindows.WindowsCE
                Case PlatformID.Unix
                    Return enmVersionWindows.Unix
            End Select
            Return enmVersionWindows.Desconocido


        End Function

    End Module
End Namespace
