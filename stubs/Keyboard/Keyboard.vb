' Stand-in for three members of the Visual Basic run-time's My.Computer.Keyboard: NumLock, CapsLock
' and ScrollLock, which Mono's Microsoft.VisualBasic always answers False. Compiled into the client,
' it shadows My.Computer.Keyboard and reads the X server's keyboard indicators (libX11's
' XkbGetIndicatorState on the core keyboard of the display the client runs on).
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly _lockKeyboard As New LockKeyboard

        Public Shadows ReadOnly Property Keyboard() As LockKeyboard
            Get
                Return _lockKeyboard
            End Get
        End Property
    End Class

    Friend Class LockKeyboard
        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal displayName As IntPtr) As IntPtr
        Private Declare Function XkbGetIndicatorState Lib "libX11.so.6" (ByVal display As IntPtr, ByVal deviceSpec As UInteger, ByRef state As UInteger) As Integer

        Private Const XkbUseCoreKbd As UInteger = &H100
        Private Shared ReadOnly _display As IntPtr = XOpenDisplay(IntPtr.Zero)

        Public ReadOnly Property CapsLock() As Boolean
            Get
                Return (IndicatorState() And 1UI) <> 0
            End Get
        End Property

        Public ReadOnly Property NumLock() As Boolean
            Get
                Return (IndicatorState() And 2UI) <> 0
            End Get
        End Property

        Public ReadOnly Property ScrollLock() As Boolean
            Get
                Return (IndicatorState() And 4UI) <> 0
            End Get
        End Property

        ''' <summary>The lit indicators as bits; none where the display can't be opened or asked.</summary>
        Private Shared Function IndicatorState() As UInteger
            Dim state As UInteger = 0
            If _display = IntPtr.Zero OrElse XkbGetIndicatorState(_display, XkbUseCoreKbd, state) <> 0 Then Return 0
            Return state
        End Function
    End Class

End Namespace
