Imports System.Runtime.InteropServices

''' <summary>Windows API calls of the tool.</summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' Numbers are the Win32 nCmdShow codes, passed straight to ShowWindow.
    ''' </summary>
    Friend Enum ShowWindowCommand As Integer
        Hide = 0
        Normal = 1
        Minimized = 2
        Maximized = 3
        Restore = 9
    End Enum

    ''' <summary>
    ''' Returns whether the window was visible before the call, not whether the call succeeded.
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As ShowWindowCommand) As Boolean
    End Function
End Class
