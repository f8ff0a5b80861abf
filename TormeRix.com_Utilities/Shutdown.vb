Imports System.Runtime.InteropServices

''' <summary>
''' Shuts down, restarts or logs off Windows through user32's ExitWindowsEx.
''' </summary>
Public Class Shutdown
    Implements IDisposable

    ''' <summary>
    ''' ExitWindowsEx's flags, under the names the callers use.
    ''' </summary>
    <Flags()> _
    Public Enum EWX As Integer
        EWX_LOGOFF = 0
        EWX_SHUTDOWN = 1
        EWX_REBOOT = 2
        EWX_FORCE = 4
        LOG_OFF = EWX_LOGOFF
        SHUTDOWN = EWX_SHUTDOWN
        RESTART = EWX_REBOOT
        Logoff = EWX_LOGOFF
        ShutdownForced = EWX_SHUTDOWN Or EWX_FORCE
        RebootForced = EWX_REBOOT Or EWX_FORCE
    End Enum

    <DllImport("user32.dll")> _
    Private Shared Function ExitWindowsEx(ByVal uFlags As Integer, ByVal dwReason As Integer) As Boolean
    End Function

    Public Function ShutdownWindows(ByVal flags As EWX) As Boolean
        Return ExitWindowsEx(flags, 0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
