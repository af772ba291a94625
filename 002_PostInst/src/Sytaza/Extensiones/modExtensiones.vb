Imports System.Runtime.CompilerServices
Imports autoUpdate.Sytaza.UAC.AutoElevacion

Namespace Sytaza.Extensiones
    Public Module modExtensiones
        Private Const WM_SETREDRAW As Integer = &HB

        ''' <summary>
        ''' Deja de repintar el control hasta ResumePaint.
        ''' </summary>
        <Extension()>
        Public Sub SuspendPaint(ByVal eControl As Control)
            NativeMethods.SendMessage(eControl.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        End Sub

        ''' <summary>
        ''' Vuelve a repintar el control y lo repinta entero.
        ''' </summary>
        <Extension()>
        Public Sub ResumePaint(ByVal eControl As Control)
            NativeMethods.SendMessage(eControl.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
            eControl.Refresh()
        End Sub
    End Module
End Namespace
