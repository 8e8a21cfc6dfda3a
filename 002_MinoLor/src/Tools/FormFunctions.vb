Option Strict Off
Option Explicit On

Namespace Tools
''' <summary>
''' Window helpers built on the user32 declarations in Support.
''' </summary>
Public Class FormFunctions
    ' VB.NET constant declarations for Form State API

    Private Const HWND_TOPMOST As Long = -1
    Private Const SWP_NOMOVE As Long = &H2
    Private Const SWP_NOSIZE As Long = &H1

    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOWNORMAL As Integer = 1
    Private Const SW_NORMAL As Integer = 1
    Private Const SW_SHOWMINIMIZED As Integer = 2
    Private Const SW_SHOWMAXIMIZED As Integer = 3
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const SW_SHOWNOACTIVATE As Integer = 4
    Private Const SW_SHOW As Integer = 5
    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_SHOWMINNOACTIVE As Integer = 7
    Private Const SW_SHOWNA As Integer = 8
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_SHOWDEFAULT As Integer = 10
    Private Const SW_FORCEMINIMIZE As Integer = 11
    Private Const SW_MAX As Integer = 11

    ''' <summary>
    ''' Form is late-bound, so any object with a hWnd member can be passed.
    ''' </summary>
    Public Function StayOnTop(ByVal Form As Object) As Boolean
        Dim lngRetVal As Long
        Dim lngFlags As Long
        StayOnTop = False
        ' Flags determine type of operation
        lngFlags = SWP_NOMOVE Or SWP_NOSIZE
        ' The zero position and size are ignored because SWP_NOMOVE and SWP_NOSIZE are set.
        lngRetVal = SetWindowPos(Form.hWnd, HWND_TOPMOST, 0, 0, 0, 0, lngFlags)
        ' SetWindowPos returns zero when it fails.
        StayOnTop = (lngRetVal <> 0)
    End Function
    ' Returns True if hWnd is a valid window handle that is not minimized,
    ' i.e. iconic.

    Public Function GetWindowState(ByVal lngHWND As IntPtr) As Boolean
        ' IsWindow is tested first, so a stale handle reports False before IsIconic is called.
        If IsWindow(lngHWND) = 0 Then
            GetWindowState = False
        ElseIf IsIconic(lngHWND) = 1 Then
            GetWindowState = False
        Else
            GetWindowState = True
        End If
    End Function

    'alternative method to force a foreground window, without minimizing it
    Public Function ForceForegroundWindowAlt(ByVal hWnd As IntPtr) As Boolean
        If (hWnd = GetForegroundWindow()) Then Return True

        ' The thread of the foreground window, compared with and attached to the thread of hWnd.
        Dim fg As IntPtr = GetWindowThreadProcessId(GetForegroundWindow(), Nothing)
        Dim fgpid As IntPtr = GetWindowThreadProcessId(hWnd, Nothing)
        Dim success As Integer

        If (fg <> fgpid) Then
            AttachThreadInput(fg, fgpid, -1)
            success = SetForegroundWindow(hWnd)
            AttachThreadInput(fg, fgpid, 0)
        Else
            success = SetForegroundWindow(hWnd)
        End If

        'set window to appropriate style to make it active
        If IsIconic(hWnd) Then
            ShowWindowAsync(hWnd, SW_RESTORE) 'The window is minimized.
        ElseIf IsZoomed(hWnd) Then
            ShowWindowAsync(hWnd, SW_SHOW) 'The window is maximized.
        Else
            ShowWindowAsync(hWnd, SW_SHOWNORMAL) 'The window is neither minimized, nor maximized.
        End If

        ' Reports only SetForegroundWindow; ShowWindowAsync returns without waiting for the state
        ' change.
        Return (success <> 0)
    End Function

    ''' <summary>
    ''' Joins this thread's input to the foreground window's thread so BringWindowToTop can take
    ''' effect, then detaches.
    ''' </summary>
    Public Function ForceForegroundWindow(ByVal hwnd As IntPtr) As Boolean
        Dim foreThread, appThread As IntPtr
        Dim success As Integer

        ' Get thread id of foreground window
        foreThread = GetWindowThreadProcessId(GetForegroundWindow(), 0)
        ' Get thread id of our current application
        appThread = GetCurrentThreadId()

        If (foreThread <> appThread) Then
            ' Switch to other thread, bring to top and activate
            ' Restore it if iconic
            AttachThreadInput(foreThread, appThread, -1)
            success = BringWindowToTop(hwnd)
            ' SW_SHOWNORMAL restores a minimized or maximized window to normal size.
            ShowWindow(hwnd, SW_SHOWNORMAL)
            ' Detaching right away keeps the two threads' input from staying linked.
            AttachThreadInput(foreThread, appThread, 0)
        Else
            ' Bring to top and activate
            ' Restore it if iconic
            success = BringWindowToTop(hwnd)
            ShowWindow(hwnd, SW_SHOWNORMAL)
        End If

        Return (success <> 0)
    End Function

    Public Function GetForGrdWin() As IntPtr
        GetForGrdWin = GetForegroundWindow() 'Save the handle of the form that currently has focus
    End Function
End Class
End Namespace
