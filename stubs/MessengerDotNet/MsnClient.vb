Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Stand-in for the messenger protocol library's client. It talks to the server stand-in
''' (stubs/MessengerServer) over one TCP connection with the line format of Protocol, and raises
''' its events on its own reader thread.
''' </summary>
Public Class MsnClient
    Implements IDisposable

    Public Shared Property ClientName As String
    Public Shared Property ClientVersion As Version

    Public Event Connected As EventHandler(Of EventArgs)
    Public Event Disconnected As EventHandler(Of DisconnectedEventArgs)
    Public Event SignInCompleted As EventHandler(Of EventArgs)
    Public Event SignInCancelled As EventHandler(Of EventArgs)
    Public Event AuthenticationFailed As EventHandler(Of AuthenticationFailedEventArgs)
    Public Event SignedOut As EventHandler(Of SignedOutEventArgs)
    Public Event UserStatusChanged As EventHandler(Of OnlineStatusChangedEventArgs)
    Public Event ContactStatusChanged As EventHandler(Of OnlineStatusChangedEventArgs)
    Public Event MembershipListContactsAdded As EventHandler(Of MembershipListContactsEventArgs)
    Public Event MembershipListContactsDeleted As EventHandler(Of MembershipListContactsEventArgs)
    Public Event ConversationStarted As EventHandler(Of NewConversationStartedEventArgs)

    Private ReadOnly _sendLock As New Object
    Private ReadOnly _conversations As New Dictionary(Of String, ConversationClient)
    Private _tcp As TcpClient
    Private _writer As StreamWriter
    Private _isSignedIn, _isSigningIn, _cancelled, _disposed As Boolean
    Private _cause As SignOutCause
    Private _status As OnlineStatus = OnlineStatus.Offline
    Private _displayName, _personalMessage As String

    Public Sub New()
        ContactList = New UserContactList(Me)
    End Sub

    Public ReadOnly Property ContactList As UserContactList
    Public ReadOnly Property InitialData As New UserInitialData
    Public Property AllowUnknownUsers As Boolean

    Public ReadOnly Property IsSignedIn As Boolean
        Get
            Return _isSignedIn
        End Get
    End Property

    Public ReadOnly Property IsSigningIn As Boolean
        Get
            Return _isSigningIn
        End Get
    End Property

    Public Property Status As OnlineStatus
        Get
            Return _status
        End Get
        Set(ByVal value As OnlineStatus)
            Send("STA", value.ToString())
        End Set
    End Property

    Public Property DisplayName As String
        Get
            Return _displayName
        End Get
        Set(ByVal value As String)
            Send("NAM", value)
        End Set
    End Property

    Public Property PersonalMessage As String
        Get
            Return _personalMessage
        End Get
        Set(ByVal value As String)
            Send("PSM", value)
        End Set
    End Property

    ''' <summary>Returns at once; the connection and the sign-in run on a thread of their own.</summary>
    Public Sub SignIn(ByVal passport As String, ByVal password As String, ByVal status As OnlineStatus)
        If _isSigningIn OrElse _isSignedIn Then Return
        _isSigningIn = True
        _cancelled = False
        _cause = SignOutCause.ConnectionLost
        _status = status
        _tcp = New TcpClient
        Dim reader As New Thread(Sub() Run(_tcp, passport, password, status))
        reader.IsBackground = True
        reader.Start()
    End Sub

    ''' <summary>Signs out, or cancels a sign-in that is still running.</summary>
    Public Sub SignOut()
        If _isSignedIn Then
            _cause = SignOutCause.UserRequest
            Send("OUT")
        ElseIf _isSigningIn Then
            _cancelled = True
        End If
        If _tcp IsNot Nothing Then _tcp.Close()
    End Sub

    Public Sub StartNewConversation(ByVal contacts As Contact())
        Dim conversation As New ConversationClient(Me, Guid.NewGuid().ToString("N"), ContactList.UserContact)
        SyncLock _conversations
            _conversations(conversation.Id) = conversation
        End SyncLock
        RaiseEvent ConversationStarted(Me, New NewConversationStartedEventArgs(conversation))
        Send("XFR", conversation.Id, String.Join(",", contacts.Select(Function(c) c.PassportName)))
    End Sub

    ''' <summary>Closes the connection; no event is raised after this.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _disposed = True
        SignOut()
    End Sub

    Friend Sub Send(ByVal ParamArray fields As String())
        Dim line As String = Protocol.JoinFields(fields)
        Trace.WriteLine(">> " & line)
        SyncLock _sendLock
            Try
                If _writer IsNot Nothing Then _writer.WriteLine(line)
            Catch ex As IOException
            Catch ex As ObjectDisposedException
            End Try
        End SyncLock
    End Sub

    Friend Sub Forget(ByVal conversation As ConversationClient)
        SyncLock _conversations
            _conversations.Remove(conversation.Id)
        End SyncLock
    End Sub

    Private Sub Run(ByVal tcp As TcpClient, ByVal passport As String, ByVal password As String, ByVal status As OnlineStatus)
        Try
            Dim endPoint As String() = Protocol.ServerEndPoint()
            tcp.Connect(endPoint(0), Integer.Parse(endPoint(1)))
            ' A sign-in cancelled while connecting closes the stream; the reader then refuses it
            ' with an ArgumentException, which ends the connection like the others.
            Dim stream As NetworkStream = tcp.GetStream()
            SyncLock _sendLock
                _writer = New StreamWriter(stream, New UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
            End SyncLock
            RaiseEvent Connected(Me, EventArgs.Empty)
            Send("USR", passport, password, status.ToString())
            Dim reader As New StreamReader(stream, Encoding.UTF8)
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Trace.WriteLine("<< " & line)
                Handle(Protocol.SplitFields(line))
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ArgumentException
            Trace.WriteLine("Connection ended: " & ex.Message)
        End Try
        tcp.Close()
        SyncLock _sendLock
            _writer = Nothing
        End SyncLock

        Dim wasSignedIn As Boolean = _isSignedIn
        _isSignedIn = False
        _isSigningIn = False
        Dim conversations As ConversationClient()
        SyncLock _conversations
            conversations = _conversations.Values.ToArray()
            _conversations.Clear()
        End SyncLock
        For Each conversation As ConversationClient In conversations
            conversation.Ended()
        Next
        If _disposed Then Return
        ContactList.Clear()
        If wasSignedIn Then
            RaiseEvent SignedOut(Me, New SignedOutEventArgs(_cause))
        ElseIf _cancelled Then
            RaiseEvent SignInCancelled(Me, EventArgs.Empty)
        End If
        RaiseEvent Disconnected(Me, New DisconnectedEventArgs())
    End Sub

    Private Function FindConversation(ByVal id As String) As ConversationClient
        Dim conversation As ConversationClient = Nothing
        SyncLock _conversations
            _conversations.TryGetValue(id, conversation)
        End SyncLock
        Return conversation
    End Function

    Private Sub Handle(ByVal f As String())
        Select Case f(0)
            Case "PRF" ' passport, display name, personal message, unread mails, post, folders and inbox URLs, allow unknown users
                ContactList.SetUser(f(1), f(2))
                _displayName = f(2)
                _personalMessage = f(3)
                InitialData.MailData.InboxUnreadMessages = Integer.Parse(f(4))
                InitialData.PostUrl = f(5)
                InitialData.FoldersUrl = f(6)
                InitialData.InboxUrl = f(7)
                AllowUnknownUsers = (f(8) = "1")
            Case "SYN"
                _isSignedIn = True
                _isSigningIn = False
                RaiseEvent SignInCompleted(Me, EventArgs.Empty)
                RaiseEvent UserStatusChanged(Me, New OnlineStatusChangedEventArgs(ContactList.UserContact, OnlineStatus.Offline, True))
                For Each contact As Contact In ContactList.AddressBookContacts.ToArray()
                    If contact.Status <> OnlineStatus.Offline Then
                        RaiseEvent ContactStatusChanged(Me, New OnlineStatusChangedEventArgs(contact, OnlineStatus.Offline, True))
                    End If
                Next
            Case "ERR"
                RaiseEvent AuthenticationFailed(Me, New AuthenticationFailedEventArgs())
            Case "OUT"
                If f(1) = "OTH" Then _cause = SignOutCause.SignedInOutside
            Case "STA"
                Dim previous As OnlineStatus = _status
                _status = [Enum].Parse(GetType(OnlineStatus), f(1))
                ContactList.UserContact.Status = _status
                RaiseEvent UserStatusChanged(Me, New OnlineStatusChangedEventArgs(ContactList.UserContact, previous, False))
            Case "NAM"
                _displayName = f(1)
                ContactList.UserContact.DisplayName = f(1)
            Case "PSM"
                _personalMessage = f(1)
            Case "PRS" ' passport, status, display name
                Dim contact As Contact = ContactList.GetContact(f(1))
                Dim previous As OnlineStatus = contact.Status
                contact.Status = [Enum].Parse(GetType(OnlineStatus), f(2))
                contact.DisplayName = f(3)
                RaiseEvent ContactStatusChanged(Me, New OnlineStatusChangedEventArgs(contact, previous, False))
            Case "LST" ' passport, list flags, display name
                Dim contact As Contact = ContactList.GetContact(f(1))
                Dim previous As ListFlag = contact.Lists
                ContactList.SetLists(contact, CType(Integer.Parse(f(2)), ListFlag), f(3))
                If _isSignedIn Then
                    RaiseMembershipEvents(contact, contact.Lists And Not previous, previous And Not contact.Lists)
                End If
            Case "RNG" ' conversation, inviting passport
                Dim conversation As New ConversationClient(Me, f(1), ContactList.GetContact(f(2)))
                SyncLock _conversations
                    _conversations(conversation.Id) = conversation
                End SyncLock
                RaiseEvent ConversationStarted(Me, New NewConversationStartedEventArgs(conversation))
                conversation.Answer()
            Case "XAU", "JOI", "MSG", "NAK", "BYE"
                Dim conversation As ConversationClient = FindConversation(f(1))
                If conversation IsNot Nothing Then conversation.Handle(f)
            Case Else
                ContactList.Handle(f)
        End Select
    End Sub

    Private Sub RaiseMembershipEvents(ByVal contact As Contact, ByVal added As ListFlag, ByVal removed As ListFlag)
        If added <> ListFlag.None Then
            Dim e As New MembershipListContactsEventArgs
            e.Contacts.Add(New KeyValuePair(Of ListFlag, Contact)(added, contact))
            RaiseEvent MembershipListContactsAdded(Me, e)
        End If
        If removed <> ListFlag.None Then
            Dim e As New MembershipListContactsEventArgs
            e.Contacts.Add(New KeyValuePair(Of ListFlag, Contact)(removed, contact))
            RaiseEvent MembershipListContactsDeleted(Me, e)
        End If
    End Sub
End Class
