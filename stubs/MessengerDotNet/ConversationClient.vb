''' <summary>
''' Stand-in for the messenger protocol library's conversation: one conversation carried over the
''' client's connection to the server stand-in, named by an id.
''' </summary>
Public Class ConversationClient
    Implements IDisposable

    Public Event SessionAuthenticated As EventHandler(Of EventArgs)
    Public Event ParticipantJoined As EventHandler(Of ContactEventArgs)
    Public Event ParticipantLeft As EventHandler(Of ContactEventArgs)
    Public Event TextMessageRecieved As EventHandler(Of TextMessageReceivedEventArgs)
    Public Event ControlMessageRecieved As EventHandler(Of ControlMessageReceivedEventArgs)
    Public Event TextMessageSendFailed As EventHandler(Of TextMessageSendFailedEventArgs)

    Private ReadOnly _client As MsnClient
    Private _isConnected As Boolean

    Friend Sub New(ByVal client As MsnClient, ByVal id As String, ByVal initiator As Contact)
        _client = client
        Me.Id = id
        Me.Initiator = initiator
    End Sub

    Friend ReadOnly Property Id As String
    Public ReadOnly Property Initiator As Contact
    ''' <summary>The other contacts in the conversation.</summary>
    Public ReadOnly Property Participants As New List(Of Contact)

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return _isConnected
        End Get
    End Property

    Public Sub SendTextMessage(ByVal text As String, ByVal fontName As String, ByVal bold As Boolean, ByVal italic As Boolean, ByVal underline As Boolean, ByVal colorHex As String)
        _client.Send("MSG", Id, "T", text, fontName, CInt(bold).ToString(), CInt(italic).ToString(), CInt(underline).ToString(), colorHex)
    End Sub

    Public Sub SendActionMessage(ByVal text As String)
        _client.Send("MSG", Id, "A", text)
    End Sub

    Public Sub SendTypingUserNotification()
        _client.Send("MSG", Id, "C", String.Empty)
    End Sub

    Public Sub SendKeepAliveMessage()
        _client.Send("MSG", Id, "K", String.Empty)
    End Sub

    ''' <summary>Leaves the conversation.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _isConnected Then _client.Send("BYE", Id)
        _isConnected = False
        _client.Forget(Me)
    End Sub

    Friend Sub Answer()
        _isConnected = True
        _client.Send("ANS", Id)
    End Sub

    Friend Sub Ended()
        _isConnected = False
        Participants.Clear()
    End Sub

    Friend Sub Handle(ByVal f As String())
        Select Case f(0)
            Case "XAU"
                _isConnected = True
                RaiseEvent SessionAuthenticated(Me, EventArgs.Empty)
            Case "JOI"
                Dim contact As Contact = _client.ContactList.GetContact(f(2))
                If Not Participants.Contains(contact) Then Participants.Add(contact)
                RaiseEvent ParticipantJoined(Me, New ContactEventArgs(contact))
            Case "BYE"
                Dim contact As Contact = _client.ContactList.GetContact(f(2))
                Participants.Remove(contact)
                RaiseEvent ParticipantLeft(Me, New ContactEventArgs(contact))
            Case "NAK"
                RaiseEvent TextMessageSendFailed(Me, New TextMessageSendFailedEventArgs())
            Case "MSG" ' conversation, sender, kind, text
                Dim sender As Contact = _client.ContactList.GetContact(f(2))
                Select Case f(3)
                    Case "T", "A"
                        RaiseEvent TextMessageRecieved(Me, New TextMessageReceivedEventArgs(sender, f(4)))
                    Case "C"
                        RaiseEvent ControlMessageRecieved(Me, New ControlMessageReceivedEventArgs(sender))
                End Select
        End Select
    End Sub
End Class
