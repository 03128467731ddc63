Imports System.ComponentModel

Public Class ConsoleManager

    Public Shared WriteOnly Property WindowLocation() As Point
        Set(ByVal Value As Point)
            ' Targets this process's console window, so set this only after Create.
            Dim hwnd As IntPtr = WinApi.GetConsoleWindow()
            WinApi.SetWindowPos(hwnd, IntPtr.Zero, Value.X, Value.Y, 0, 0, WinApi.SWP_NOSIZE Or WinApi.SWP_NOZORDER Or WinApi.SWP_NOACTIVATE)
        End Set
    End Property

    ''' <summary>
    ''' Create the console window, allows debug output easy
    ''' </summary>
    Public Shared Sub Create()
        ' Zero means the call failed, for example because a console is already attached.
        If WinApi.AllocConsole() = 0 Then
            Throw New Win32Exception()
        End If
    End Sub

    ''' <summary>
    ''' Destroy the console window
    ''' </summary>
    Public Shared Sub Destroy()
        ' Zero means failure, such as no console being attached.
        If WinApi.FreeConsole() = 0 Then
            Throw New Win32Exception()
        End If
    End Sub
End Class
