' Declares the user32 and kernel32 calls that FormFunctions uses to place, query, activate and
' show windows by handle. To move focus across threads, the foreground window's thread is attached
' to another thread's input, the window is activated, and the threads are then detached.
Imports System.Runtime.InteropServices

Module Support
    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Public Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    Public Declare Auto Function SetForegroundWindow Lib "user32.DLL" (ByVal hnd As IntPtr) As Integer
    Public Declare Function IsIconic Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer  'if the window is minimized
    Public Declare Function IsZoomed Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer  'if the window is maximized
    Public Declare Function IsWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer 'if the window exists
    Public Declare Sub SwitchToThisWindow Lib "user32.dll" (ByVal hwnd As IntPtr)
    ''' <summary>
    ''' The thread id comes back as the return value; the second argument is passed by value, so no
    ''' process id is written back to the caller.
    ''' </summary>
    Public Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal lpdwProcessId As Integer) As Integer
    ''' <summary>
    ''' A nonzero fAttach attaches and zero detaches; FormFunctions pairs each attach with a detach
    ''' once activation is done.
    ''' </summary>
    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Integer) As Integer

    ''' <summary>
    ''' Posts the show command without waiting for the window's thread to carry it out.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowWindowAsync")>
    Public Function ShowWindowAsync(ByVal hWnd As IntPtr, ByVal cmdShow As Integer) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetCurrentThreadId")>
    Public Function GetCurrentThreadId() As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="BringWindowToTop")>
    Public Function BringWindowToTop(ByVal hwnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="ShowWindow")>
    Public Sub ShowWindow(ByVal hwnd As IntPtr, ByVal showcmd As Integer)
    End Sub
End Module
