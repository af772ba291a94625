Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Principal

Namespace Sytaza.UAC.AutoElevacion

Friend Module modUAC

    ''' <summary>
    ''' TOKEN_QUERY is the only access right asked of OpenProcessToken, and it is enough for
    ''' GetTokenInformation to read TokenElevation.
    ''' </summary>
    Private Const TOKEN_QUERY As Integer = &H8

    ''' <summary>
    ''' True cuando el usuario del proceso está en el rol de administradores.
    ''' </summary>
    Public Function IsRunAsAdmin() As Boolean
        ' Checks whether the identity's token holds the Administrators group; under UAC an
        ' administrator's filtered token has that group as deny-only, so this can be False until
        ' the process is elevated.
        Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' True cuando el testigo del proceso está elevado (TokenElevation). Un fallo del API lanza
    ''' Win32Exception.
    ''' </summary>
    Public Function IsProcessElevated() As Boolean
        Dim elTestigo As IntPtr
        ' Declare statements record the Win32 error, so the parameterless Win32Exception carries
        ' the code the failed call left.
        If Not NativeMethods.OpenProcessToken(Process.GetCurrentProcess().Handle, TOKEN_QUERY, elTestigo) Then Throw New Win32Exception()
        Try
            Dim laElevacion As New TOKEN_ELEVATION
            Dim laLongitud As Integer
            ' The structure goes ByRef with its marshalled size, so TokenElevation fills it
            ' directly; laLongitud receives the byte count and is not read afterwards.
            If Not NativeMethods.GetTokenInformation(elTestigo, TOKEN_INFORMATION_CLASS.TokenElevation, laElevacion, Marshal.SizeOf(laElevacion), laLongitud) Then Throw New Win32Exception()
            Return laElevacion.TokenIsElevated <> 0
        Finally
            ' The Return on the line above is evaluated before this Finally runs, and the handle
            ' is also closed when GetTokenInformation throws.
            NativeMethods.CloseHandle(elTestigo)
        End Try
    End Function

End Module

Friend NotInheritable Class NativeMethods
    ''' <summary>
    ''' SuspendPaint and ResumePaint in modExtensiones send WM_SETREDRAW through this declaration.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    ''' <summary>
    ''' TokenInformation is typed as TOKEN_ELEVATION, so this declaration can only receive
    ''' structures of that layout.
    ''' </summary>
    Public Declare Function GetTokenInformation Lib "advapi32.dll" (ByVal TokenHandle As IntPtr, ByVal TokenInformationClass As TOKEN_INFORMATION_CLASS, ByRef TokenInformation As TOKEN_ELEVATION, ByVal TokenInformationLength As Integer, ByRef ReturnLength As Integer) As Boolean
    Public Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
End Class

End Namespace
