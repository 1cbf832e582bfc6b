' Installs a low-level keyboard hook when constructed and inspects each key event the system
' passes to it. When the client's main window is active and Control alone is held, Ctrl+F and
' Ctrl+H are swallowed and replaced by an injected VK_FIND press. That injected press comes back
' through the same callback and is handed to the client's RequestHook. Every other event goes on
' to the next hook.
Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Text
Imports LawEditor.Biz.Structure.View

Public Class KeyboardHook
    Private keyClient As IKeyboardHook
    Private Const WH_KEYBOARD_LL As Integer = 13
    Private Const HC_ACTION = 0

    ' keyboard message
    Private Const WM_KEYDOWN = &H100
    Private Const WM_KEYUP = &H101
    Private Const WM_SYSKEYDOWN = &H104
    Private Const WM_SYSKEYUP = &H105


    ''' <summary>
    ''' Set on the first processed event so that DEF_ACTIVE is read from the client only once.
    ''' </summary>
    Private isHandle As Boolean = False

    ' Delegate to instance a key press notification callback
    Private Delegate Sub KeyPressResultDelegate(ByVal status As TYPE_REQUEST_FORM)

    Public Declare Auto Function GetActiveWindow Lib "user32.dll" Alias _
        "GetActiveWindow" () As Integer
    ''' <summary>
    ''' Handle that must match GetActiveWindow for shortcuts to be handled; it stays zero until the
    ''' first processed event fills it.
    ''' </summary>
    Private DEF_ACTIVE As Integer = 0

    Private Declare Auto Function GetCurrentProcessId Lib "kernel32" () As Int32
    Private Declare Auto Function GetModuleFileName _
     Lib "kernel32.dll" Alias "GetModuleFileName" _
     (ByVal hModule As IntPtr, _
     ByVal lpFilename As StringBuilder, _
     ByVal nSize As Integer) As UInt32
    Private Declare Auto Function keybd_event Lib "user32.dll" Alias "keybd_event" (ByVal bVk As UInt32, ByVal bScan As UInt32, ByVal dwFlags As UInt32, ByVal dwExtraInfo As Integer) As Boolean

    ''' <summary>
    ''' Kept in a field so the delegate given to SetWindowsHookEx stays reachable while native code
    ''' calls it through a pointer.
    ''' </summary>
    Private KBDLLHookProcDelegate As KBDLLHookProc = AddressOf KeyboardProc

    Private Declare Auto Function SetWindowsHookEx Lib "User32.dll" Alias "SetWindowsHookEx" (ByVal idHook As Int32, ByVal HookProc As KBDLLHookProc, ByVal hInstance As IntPtr, ByVal wParam As Int32) As Int32

    Private Declare Auto Function CallNextHookEx Lib "User32.dll" (ByVal idHook As Int32, ByVal nCode As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32

    Private Declare Auto Function UnhookWindowsHookEx Lib "User32.dll" (ByVal idHook As Int32) As Boolean
    Private Delegate Function KBDLLHookProc(ByVal nCode As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32

    ''' <summary>
    ''' Field order and sizes follow the native structure lParam points to, because PtrToStructure
    ''' copies it by layout.
    ''' </summary>
    Private Structure KBDLLHOOKSTRUCT
        Dim vkCode As UInt32
        Dim scanCode As UInt32
        Dim flags As KBDLLHOOKSTRUCTFlags
        Dim time As UInt32
        Dim dwExtraInfo As System.UIntPtr
    End Structure

    <Flags()> _
    Private Enum KBDLLHOOKSTRUCTFlags As UInt32
        LLKHF_EXTENDED = &H1
        LLKHF_INJECTED = &H10
        LLKHF_ALTDOWN = &H20
        LLKHF_UP = &H80
    End Enum

    ''' <summary>
    ''' Only VK_FIND is matched in KeyboardProc, as the key injected for Ctrl+F and Ctrl+H.
    ''' </summary>
    Public Enum VKeys
        VK_F5 = &H74
        VK_F6 = &H75
        VK_F7 = &H76
        VK_F8 = &H77
        VK_F9 = &H78
        VK_F10 = &H79
        VK_LMENU = &HA4
        VK_RMENU = &HA5
        VK_PLAY = &HFA
        VK_ZOOM = &HFB
        VK_FIND = &H6F

    End Enum

    Public Enum TYPE_REQUEST_FORM
        SEARCH_TEXT = 0
        SEARCH_HELP = 1

    End Enum

    Private HHookID As IntPtr = IntPtr.Zero

    Protected Friend Function KeyboardProc(ByVal nCode As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32
        Dim keyboardHookStruct As New KBDLLHOOKSTRUCT
        Dim activeWND As Integer
        ' Any code other than HC_ACTION goes straight to CallNextHookEx.
        If (nCode = HC_ACTION) Then
            activeWND = GetActiveWindow
            If DEF_ACTIVE = 0 And Me.isHandle = False Then
                Me.isHandle = 1
                ' keyClient must be a uWorkspaceMainTab here.
                DEF_ACTIVE = CType(keyClient, uWorkspaceMainTab).mainFrmHnd
            End If

            Select Case (wParam)
                Case WM_KEYDOWN, WM_SYSKEYDOWN
                    keyboardHookStruct = Marshal.PtrToStructure(lParam, keyboardHookStruct.GetType)
                    Dim vkCode As Integer = CType(keyboardHookStruct.vkCode, Integer)
                    ' ModifierKeys must equal Keys.Control exactly, so Ctrl+Shift+F passes through
                    ' untouched.
                    If Control.ModifierKeys = Keys.Control And DEF_ACTIVE = activeWND Then
                        Select Case vkCode
                            Case Keys.F, Keys.H
                                ' For Ctrl+F, vkCode 70 is sent as the scan code with virtual key
                                ' &H6F and flags 0 (key down). Returning nonzero drops the
                                ' original F.
                                keybd_event(&H6F, CType(vkCode, UInt32), 0, 0)
                                Return CType(1, IntPtr)
                        End Select
                    End If
                    ' The injected press re-enters with vkCode 111, equal to VK_FIND. While
                    ' Control is still held, the client gets RequestHook(111) and that event is
                    ' dropped too.
                    If Control.ModifierKeys = Keys.Control And DEF_ACTIVE = activeWND Then
                        Select Case vkCode
                            Case VKeys.VK_FIND
                                keyClient.RequestHook(vkCode)
                                Return 1
                        End Select
                    End If
                ' Key-up events fall through to CallNextHookEx.
                Case WM_KEYUP, WM_SYSKEYUP

            End Select
        End If

        Return CallNextHookEx(HHookID, nCode, wParam, lParam)
    End Function

    Public Sub New(ByVal client As IKeyboardHook)
        ' Thread id 0 makes the hook receive keyboard input for the whole desktop. The hook is
        ' installed before the client is stored.
        HHookID = SetWindowsHookEx(WH_KEYBOARD_LL, KBDLLHookProcDelegate, 0, 0)
        If Not IsNothing(client) Then
            keyClient = client
        End If
        If HHookID = IntPtr.Zero Then
            Throw New Exception("Could not set keyboard hook")
        End If
    End Sub

    ''' <summary>
    ''' A null module handle yields the current executable's path, cut to the 255-character buffer.
    ''' </summary>
    Private Function GetCurrentFileName() As String
        Dim sb As New StringBuilder(255)

        'sb 에 경로 + 파일명을 읽어옵니다.
        Dim count As Integer = GetModuleFileName(IntPtr.Zero, sb, sb.Capacity)

        Return sb.ToString
    End Function

End Class
