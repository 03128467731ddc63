''' <summary>
''' Sends trace text to this process's console, so it shows in the window opened by
''' ConsoleManager.Create.
''' </summary>
Public Class ConsoleListener
    Inherits TraceListener

    ''' <summary>
    ''' Default Class Constructor
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Custom Class Constructor
    ''' </summary>
    Public Sub New(ByVal name As String)
        Me.New()
        Me.Name = name
    End Sub

    Public Overrides Sub Write(ByVal message As String)
        Console.Write(message)
    End Sub

    Public Overrides Sub WriteLine(ByVal message As String)
        Console.WriteLine(message)
    End Sub
End Class
