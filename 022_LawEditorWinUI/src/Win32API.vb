''' <summary>
''' Gives managed code direct access to native Windows calls for bringing a window to the front,
''' showing it without waiting, or checking whether it is minimized, and for getting and releasing
''' local heap memory.
''' </summary>
Public Class Win32API
    Public Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    Public Declare Function ShowWindowAsync Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Public Declare Function IsIconic Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean

    Public Declare Function LocalAlloc Lib "kernel32.dll" (ByVal flag As Integer, ByVal size As Integer) As IntPtr
    Public Declare Function LocalFree Lib "kernel32.dll" (ByVal p As IntPtr) As IntPtr
End Class
