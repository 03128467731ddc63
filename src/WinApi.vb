' Exposes user32 and kernel32 entry points, Win32 message numbers and flag constants, along with
' shared helpers that wrap them. The scrolling, event-mask and redraw helpers each send one
' message to a control's handle through SendMessage. StartFlashing and StopFlashing fill a
' FLASHWINFO and pass it to FlashWindowEx. The console helpers register or unregister a handler
' delegate and turn a failed call into a Win32Exception. Suspend calls are meant to be paired with
' their Resume counterparts.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public NotInheritable Class WinApi

#Region "SetWindowPos"
    ''' <summary>
    ''' These flags are combined with Or into the flags argument of SetWindowPos; for example,
    ''' SWP_NOSIZE Or SWP_NOMOVE gives 3, which keeps both the window's size and its position.
    ''' </summary>
    Public Const SWP_NOSIZE As Integer = &H1
    Public Const SWP_NOMOVE As Integer = &H2
    Public Const SWP_NOREDRAW As Integer = &H8
    Public Const SWP_NOZORDER As Integer = &H4
    Public Const SWP_NOACTIVATE As Integer = &H10

    ''' <summary>
    ''' Values are Win32 message numbers; GetOleInterface is User (&amp;H400 = 1024) plus 60, which
    ''' gives 1084.
    ''' </summary>
    Public Enum WindowMessage As Integer
        Null = &H0
        SetRedraw = &HB
        EraseBackground = &H14
        VScroll = &H115
        [User] = &H400
        GetOleInterface = 1084 'WM_USER+60
        SystemCommand = &H112
    End Enum

    Public Enum SystemCommand As Integer
        Minimize = 61472
        Maximize = 61488
        Restore = 61728
    End Enum

    Public Enum ScrollPosition As Integer
        ThumbPosition = 4
        Top = 6
        Bottom = 7
    End Enum

    Public Enum EventMessage As Integer
        SetEventMask = &H445
    End Enum

#Region "FlashWindowEx"

    ''' <summary>
    ''' The field order and types define the layout that is marshaled ByRef to FlashWindowEx, so
    ''' changing them changes what the native side reads.
    ''' </summary>
    Private Structure FLASHWINFO
        Public cbSize As UInt16
        Public hwnd As IntPtr
        Public dwFlags As Int32
        Public uCount As UInt16
        Public dwTimeout As Int32
    End Structure

#Region "FlashWindowEx"
    Private Const FLASHW_STOP As UInt32 = 0
    Private Const FLASHW_CAPTION As UInt32 = 1
    Private Const FLASHW_TRAY As UInt32 = 2
    Private Const FLASHW_ALL As UInt32 = 3
    Private Const FLASHW_TIMER As UInt32 = 4
    Private Const FLASHW_TIMERNOFG As UInt32 = 12
#End Region

#End Region
#End Region

#Region "Console"
    ''' <summary>
    ''' The native side keeps only a function pointer, so a registered delegate instance must stay
    ''' referenced by the caller until it is removed, or it may be garbage collected.
    ''' </summary>
    Public Delegate Function ConsoleCtrlHandlerDelegate(ByVal ctrlEventType As ConsoleControlEventType) As Boolean

    ''' <summary>
    ''' Values follow the native control event codes; 3 and 4 are unused, so CTRL_LOGOFF_EVENT is set
    ''' to 5 and CTRL_SHUTDOWN_EVENT follows as 6.
    ''' </summary>
    Public Enum ConsoleControlEventType As Integer
        CTRL_C_EVENT
        CTRL_BREAK_EVENT
        CTRL_CLOSE_EVENT
        CTRL_LOGOFF_EVENT = 5
        CTRL_SHUTDOWN_EVENT
    End Enum

#End Region

#Region "User32"
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flags As Integer) As Boolean

    Private Declare Function FlashWindowEx Lib "user32.dll" (<MarshalAs(UnmanagedType.Struct)> ByRef pfwi As FLASHWINFO) As Boolean
#End Region

#Region "kernel32"
    Public Declare Function AllocConsole Lib "kernel32.dll" () As Integer
    Public Declare Function FreeConsole Lib "kernel32.dll" () As Integer
    'BOOL WINAPI HandlerRoutine(DWORD dwCtrlType)
    Public Declare Function GetConsoleWindow Lib "kernel32.dll" () As IntPtr
    Public Declare Function SetConsoleCtrlHandler Lib "kernel32.dll" (ByVal handler As ConsoleCtrlHandlerDelegate, ByVal add As Boolean) As Boolean
#End Region

    
    Public Shared Sub ConsoleAddCtrlHandler(ByVal handler As ConsoleCtrlHandlerDelegate)
        ' Declare statements set SetLastError by default, so the parameterless Win32Exception
        ' reports the error code from this failed call.
        If Not SetConsoleCtrlHandler(handler, True) Then Throw New Win32Exception
    End Sub

    Public Shared Sub ConsoleRemoveCtrlHandler(ByVal handler As ConsoleCtrlHandlerDelegate)
        ' Removal works only when the same delegate instance that was added is passed.
        If Not SetConsoleCtrlHandler(handler, False) Then Throw New Win32Exception
    End Sub

    Public Shared Function ScrollToEnd(ByVal control As Control) As Integer
        ' This sends WM_VSCROLL with the Bottom code in wParam, which scrolls the control's
        ' vertical bar to its end.
        Return WinApi.SendMessage(control.Handle, WinApi.WindowMessage.VScroll, CType(ScrollPosition.Bottom, System.IntPtr), New System.IntPtr(&H7FFF))
    End Function

    Public Shared Function StartFlashing(ByVal window As Form, ByVal flashUntilInForeground As Boolean) As Boolean
        Dim fwi As New FLASHWINFO
        ' The size is filled from the marshaled structure so that the native side receives the
        ' structure length it expects.
        fwi.cbSize = Runtime.InteropServices.Marshal.SizeOf(fwi)
        fwi.hwnd = window.Handle
        ' FLASHW_ALL (3) Or FLASHW_TIMERNOFG (12) gives 15, which flashes until the window comes
        ' to the foreground; Or FLASHW_TIMER (4) gives 7, which flashes until StopFlashing is
        ' called.
        fwi.dwFlags = FLASHW_ALL Or IIf(flashUntilInForeground, FLASHW_TIMERNOFG, FLASHW_TIMER)
        fwi.uCount = 0
        fwi.dwTimeout = 0

        Return FlashWindowEx(fwi) <> 0
    End Function

    Public Shared Function StopFlashing(ByVal window As Form) As Boolean
        Dim fwi As New FLASHWINFO
        fwi.cbSize = Runtime.InteropServices.Marshal.SizeOf(fwi)
        fwi.hwnd = window.Handle
        ' FLASHW_STOP (0) ends the flashing and restores the window's normal state.
        fwi.dwFlags = FLASHW_STOP
        fwi.uCount = 0
        fwi.dwTimeout = 0

        Return FlashWindowEx(fwi) <> 0
    End Function

    Public Shared Function SuspendEventHandling(ByVal control As Control) As Integer
        ' An lParam of zero clears every notification bit, and the message returns the previous
        ' mask, which the caller keeps to pass to ResumeEventHandling.
        Return WinApi.SendMessage(control.Handle, EventMessage.SetEventMask, CType(0, System.IntPtr), System.IntPtr.Zero)
    End Function

    Public Shared Function ResumeEventHandling(ByVal control As Control, ByVal eventMask As Integer) As Integer
        Return WinApi.SendMessage(control.Handle, EventMessage.SetEventMask, CType(0, System.IntPtr), CType(eventMask, System.IntPtr))
    End Function

    Public Shared Function SuspendPainting(ByVal control As Control) As Integer
        Return WinApi.SendMessage(control.Handle, WinApi.WindowMessage.SetRedraw, CType(0, System.IntPtr), System.IntPtr.Zero)
    End Function

    Public Shared Function ResumePainting(ByVal control As Control) As Integer
        ' Turning redraw back on does not repaint by itself, so the control may need to be
        ' invalidated afterwards.
        Return WinApi.SendMessage(control.Handle, WinApi.WindowMessage.SetRedraw, CType(1, System.IntPtr), System.IntPtr.Zero)
    End Function

    Public Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' Copies Length bytes from Source to Destination, so both pointers must address at least that
    ''' many bytes.
    ''' </summary>
    Public Declare Sub RtlMoveMemory Lib "kernel32.dll" (ByVal Destination As IntPtr, ByVal Source As IntPtr, ByVal Length As Integer)


End Class
