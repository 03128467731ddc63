' Run reads one line at a time, splits it with Protocol and hands the fields to Handle under
' Server.Lock, so commands from all sessions are applied one after another. The first command must
' be USR. SignIn checks the password, sends OUT OTH to any earlier session of the account and
' closes it, then replays the profile, groups, contacts and lists before SYN and a presence
' broadcast. Other commands change the account's status, name, groups, address book or lists and
' report the result back, while XFR, ANS, MSG and BYE move sessions in and out of
' Server.Conversations and relay to the other participants. Send writes under a lock on the writer
' and ignores IO and disposed-object errors, so sending to a client that has gone does nothing.
' When the connection ends or a command returns False, Run closes the socket. Unless a newer
' session has taken over the account, it then marks the account signed out, broadcasts that and
' leaves every conversation.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>One client's connection to the messenger server stand-in.</summary>
Public Class Session

    Private ReadOnly _tcp As TcpClient
    Private ReadOnly _writer As StreamWriter
    Private _account As Account

    Public Sub New(ByVal tcp As TcpClient)
        _tcp = tcp
        _writer = New StreamWriter(tcp.GetStream(), New UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
    End Sub

    Public Sub Send(ByVal ParamArray fields As String())
        Dim line As String = Protocol.JoinFields(fields)
        Console.WriteLine("{0} >> {1}", Name, line)
        SyncLock _writer
            Try
                _writer.WriteLine(line)
            Catch ex As IOException
            Catch ex As ObjectDisposedException
            End Try
        End SyncLock
    End Sub

    Public Sub Close()
        _tcp.Close()
    End Sub

    Private ReadOnly Property Name As String
        Get
            Return If(_account Is Nothing, "(new)", _account.Passport)
        End Get
    End Property

    Public Sub Run()
        Try
            Dim reader As New StreamReader(_tcp.GetStream(), Encoding.UTF8)
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Console.WriteLine("{0} << {1}", Name, line)
                SyncLock Server.Lock
                    If Not Handle(Protocol.SplitFields(line)) Then Exit Do
                End SyncLock
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
        _tcp.Close()
        SyncLock Server.Lock
            If _account IsNot Nothing AndAlso _account.Session Is Me Then
                _account.Session = Nothing
                Server.BroadcastPresence(_account)
                For Each id As String In Server.Conversations.Keys.ToArray()
                    Leave(id)
                Next
            End If
        End SyncLock
        Console.WriteLine("{0} disconnected", Name)
    End Sub

    ''' <summary>Carries out one command; False ends the session.</summary>
    Private Function Handle(ByVal f As String()) As Boolean
        If _account Is Nothing Then
            If f(0) <> "USR" Then Return False
            Return SignIn(f(1), f(2), f(3))
        End If

        Select Case f(0)
            Case "OUT"
                Return False
            Case "STA"
                _account.Status = f(1)
                Send("STA", f(1))
                Server.BroadcastPresence(_account)
            Case "NAM"
                _account.DisplayName = f(1)
                Send("NAM", f(1))
                Server.BroadcastPresence(_account)
            Case "PSM"
                _account.PersonalMessage = f(1)
                Send("PSM", f(1))
                Server.BroadcastPresence(_account)
            Case "ADG"
                Dim group As New AccountGroup With {.Id = Server.NewGroupId(), .Name = f(1)}
                _account.Groups.Add(group)
                Send("ADG", group.Id, group.Name)
            Case "RMG"
                If _account.Groups.RemoveAll(Function(g) g.Id = f(1)) > 0 Then
                    For Each contact As AddressBookContact In _account.Contacts.Values
                        contact.GroupIds.Remove(f(1))
                    Next
                    Send("RMG", f(1))
                End If
            Case "REG"
                Dim group As AccountGroup = _account.Groups.FirstOrDefault(Function(g) g.Id = f(1))
                If group IsNot Nothing Then
                    group.Name = f(2)
                    Send("REG", group.Id, group.Name)
                End If
            Case "ADC"
                AddContact(f(1), f(2) = "1")
            Case "UPC"
                Dim contact As AddressBookContact = Nothing
                If _account.Contacts.TryGetValue(f(1), contact) Then
                    contact.IsMessengerUser = (f(2) = "1")
                    SendContact("UPC", f(1))
                End If
            Case "ADCG", "RMCG"
                Dim contact As AddressBookContact = Nothing
                If _account.Contacts.TryGetValue(f(1), contact) AndAlso _account.Groups.Any(Function(g) g.Id = f(2)) Then
                    contact.GroupIds.Remove(f(2))
                    If f(0) = "ADCG" Then contact.GroupIds.Add(f(2))
                    Send(f(0), f(1), f(2))
                End If
            Case "RMC"
                If _account.Contacts.Remove(f(1)) Then
                    Send("RMC", f(1))
                    Dim other As Account = Server.FindAccount(f(1))
                    If other IsNot Nothing Then
                        other.SetList(_account.Passport, ReverseList Or PendingList, False)
                        SendLists(other, _account.Passport)
                    End If
                End If
            Case "ADL", "RML"
                ChangeList(f(1), Integer.Parse(f(2)), f(0) = "ADL")
            Case "XFR"
                Dim participants As New List(Of Session) From {Me}
                Server.Conversations(f(1)) = participants
                Send("XAU", f(1))
                For Each passport As String In f(2).Split(","c)
                    Dim invited As Account = Server.FindAccount(passport)
                    If invited IsNot Nothing AndAlso invited.Session IsNot Nothing AndAlso Not invited.HasList(_account.Passport, BlockList) Then
                        invited.Session.Send("RNG", f(1), _account.Passport)
                    End If
                Next
            Case "ANS"
                Dim participants As List(Of Session) = Nothing
                If Server.Conversations.TryGetValue(f(1), participants) AndAlso Not participants.Contains(Me) Then
                    For Each participant As Session In participants
                        participant.Send("JOI", f(1), _account.Passport)
                        Send("JOI", f(1), participant._account.Passport)
                    Next
                    participants.Add(Me)
                End If
            Case "MSG" ' conversation, kind, text and the text's font
                Dim participants As List(Of Session) = Nothing
                Dim others As Session() = {}
                If Server.Conversations.TryGetValue(f(1), participants) AndAlso participants.Contains(Me) Then
                    others = participants.Where(Function(p) p IsNot Me).ToArray()
                End If
                If others.Length = 0 AndAlso f(2) = "T" Then Send("NAK", f(1))
                Dim forwarded As String() = New String() {"MSG", f(1), _account.Passport}.Concat(f.Skip(2)).ToArray()
                For Each other As Session In others
                    other.Send(forwarded)
                Next
            Case "BYE"
                Leave(f(1))
        End Select
        Return True
    End Function

    Private Function SignIn(ByVal passport As String, ByVal password As String, ByVal status As String) As Boolean
        Dim account As Account = Server.FindAccount(passport)
        If account Is Nothing OrElse account.Password <> password Then
            Send("ERR", "auth")
            Return False
        End If
        If account.Session IsNot Nothing Then
            account.Session.Send("OUT", "OTH")
            account.Session.Close()
        End If
        _account = account
        account.Session = Me
        account.Status = status

        Send("PRF", account.Passport, account.DisplayName, account.PersonalMessage, account.UnreadMail.ToString(),
             Server.PostUrl, Server.FoldersUrl, Server.InboxUrl, "1")
        For Each group As AccountGroup In account.Groups
            Send("GRP", group.Id, group.Name)
        Next
        For Each passportName As String In account.Contacts.Keys
            SendContact("CON", passportName)
        Next
        For Each passportName As String In account.Contacts.Keys.Union(account.Lists.Keys).ToArray()
            SendLists(account, passportName)
        Next
        Send("SYN")
        Server.BroadcastPresence(account)
        Return True
    End Function

    ''' <summary>An address-book entry: passport, display name, messenger user, status, group ids.</summary>
    Private Sub SendContact(ByVal command As String, ByVal passport As String)
        Dim contact As AddressBookContact = _account.Contacts(passport)
        Send(command, passport, Server.DisplayNameOf(passport), If(contact.IsMessengerUser, "1", "0"),
             Server.VisibleStatus(Server.FindAccount(passport), _account.Passport), String.Join(",", contact.GroupIds))
    End Sub

    ''' <summary>Tells account, where it is online, all the lists that passport is on.</summary>
    Private Shared Sub SendLists(ByVal account As Account, ByVal passport As String)
        If account.Session IsNot Nothing Then
            account.Session.Send("LST", passport, account.ListFlags(passport).ToString(), Server.DisplayNameOf(passport))
        End If
    End Sub

    ''' <summary>The added account gets this one on its reverse list, and on its pending list unless it lists it already.</summary>
    Private Sub AddContact(ByVal passport As String, ByVal isMessengerUser As Boolean)
        If Not _account.Contacts.ContainsKey(passport) Then
            _account.Contacts(passport) = New AddressBookContact With {.IsMessengerUser = isMessengerUser}
        End If
        _account.SetList(passport, AllowList, Not _account.HasList(passport, BlockList))
        _account.SetList(passport, PendingList, False)
        SendContact("ADC", passport)
        SendLists(_account, passport)

        Dim other As Account = Server.FindAccount(passport)
        If other IsNot Nothing AndAlso Not other.HasList(_account.Passport, ReverseList) Then
            other.SetList(_account.Passport, ReverseList, True)
            If Not other.Contacts.ContainsKey(_account.Passport) Then other.SetList(_account.Passport, PendingList, True)
            SendLists(other, _account.Passport)
        End If
    End Sub

    ''' <summary>Allow and block exclude each other; leaving the block list puts the contact on the allow list.</summary>
    Private Sub ChangeList(ByVal passport As String, ByVal list As Integer, ByVal isOn As Boolean)
        If isOn AndAlso list = AllowList Then _account.SetList(passport, BlockList, False)
        If isOn AndAlso list = BlockList Then _account.SetList(passport, AllowList, False)
        If Not isOn AndAlso list = BlockList Then _account.SetList(passport, AllowList, True)
        _account.SetList(passport, list, isOn)
        If isOn Then _account.SetList(passport, PendingList, False)
        SendLists(_account, passport)

        Dim other As Account = Server.FindAccount(passport)
        If other IsNot Nothing AndAlso other.Session IsNot Nothing AndAlso other.Contacts.ContainsKey(_account.Passport) Then
            other.Session.Send("PRS", _account.Passport, Server.VisibleStatus(_account, passport), _account.DisplayName)
        End If
    End Sub

    Private Sub Leave(ByVal id As String)
        Dim participants As List(Of Session) = Nothing
        If Server.Conversations.TryGetValue(id, participants) AndAlso participants.Remove(Me) Then
            For Each participant As Session In participants
                participant.Send("BYE", id, _account.Passport)
            Next
            If participants.Count = 0 Then Server.Conversations.Remove(id)
        End If
    End Sub
End Class
