''' <summary>
''' Stand-in wire format shared by the messenger library stand-in and the server stand-in: one
''' command a line, its fields separated by spaces, each field URI-escaped.
''' </summary>
Friend Module Protocol
    Public Function JoinFields(ByVal fields As IEnumerable(Of String)) As String
        Return String.Join(" ", fields.Select(Function(f) Uri.EscapeDataString(If(f, String.Empty))))
    End Function

    Public Function SplitFields(ByVal line As String) As String()
        Return line.Split(" "c).Select(Function(f) Uri.UnescapeDataString(f)).ToArray()
    End Function

    ''' <summary>The server's address: MESSENGER_SERVER as host:port, loopback port 1863 by default.</summary>
    Public Function ServerEndPoint() As String()
        Dim setting As String = Environment.GetEnvironmentVariable("MESSENGER_SERVER")
        If String.IsNullOrEmpty(setting) Then setting = "127.0.0.1:1863"
        If Not setting.Contains(":") Then setting = "127.0.0.1:" & setting
        Return setting.Split(":"c)
    End Function
End Module
