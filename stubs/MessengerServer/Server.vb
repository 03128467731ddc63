' Main loads the accounts, then accepts connections forever, running each Session on its own
' background thread; those threads share the module's dictionaries and take Lock around every
' command they handle. Load builds each account's groups and address book from the XML and puts
' every listed contact on the owner's allow list. A second pass runs once all accounts exist: it
' puts the owner on each listed account's reverse list, and also on that account's pending list
' when it does not list the owner back. Account keeps the allow, block, reverse and pending lists
' as bit flags per passport, and ListFlags adds the address book as ContactList.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

''' <summary>
''' Stand-in for the messenger service: listens on loopback, starts from the accounts in
''' Accounts.xml and keeps all state in memory. It speaks the line format of Protocol with the
''' messenger library stand-in.
''' </summary>
Public Module Server

    ' The membership lists, as the library's ListFlag.
    Public Const ContactList As Integer = 1, AllowList As Integer = 2, BlockList As Integer = 4, ReverseList As Integer = 8, PendingList As Integer = 16

    Public ReadOnly Lock As New Object
    Public ReadOnly Accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Conversations As New Dictionary(Of String, List(Of Session))
    Public PostUrl, FoldersUrl, InboxUrl As String
    Private _nextGroupId As Integer

    Public Sub Main(ByVal args As String())
        Dim port As Integer = Integer.Parse(If(args.Length > 0, args(0), Protocol.ServerEndPoint()(1)))
        Load(Path.Combine(Path.GetDirectoryName(GetType(Account).Assembly.Location), "Accounts.xml"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Messenger server listening on 127.0.0.1:{0} with {1} accounts.", port, Accounts.Count)
        Do
            Dim session As New Session(listener.AcceptTcpClient())
            Dim thread As New Thread(AddressOf session.Run) With {.IsBackground = True}
            thread.Start()
        Loop
    End Sub

    Public Sub Load(ByVal dataFile As String)
        Dim doc As New XmlDocument
        doc.Load(dataFile)
        PostUrl = doc.DocumentElement.GetAttribute("PostUrl")
        FoldersUrl = doc.DocumentElement.GetAttribute("FoldersUrl")
        InboxUrl = doc.DocumentElement.GetAttribute("InboxUrl")
        For Each node As XmlElement In doc.DocumentElement.SelectNodes("Account")
            Dim account As New Account With {
                .Passport = node.GetAttribute("Passport"), .Password = node.GetAttribute("Password"),
                .DisplayName = node.GetAttribute("DisplayName"), .UnreadMail = Integer.Parse(node.GetAttribute("UnreadMail"))}
            Accounts(account.Passport) = account
            For Each contactNode As XmlElement In node.SelectNodes("Contact|Group/Contact")
                Dim contact As New AddressBookContact With {.IsMessengerUser = contactNode.GetAttribute("Messenger") <> "false"}
                If contactNode.ParentNode.Name = "Group" Then
                    Dim groupName As String = DirectCast(contactNode.ParentNode, XmlElement).GetAttribute("Name")
                    Dim group As AccountGroup = account.Groups.FirstOrDefault(Function(g) g.Name = groupName)
                    If group Is Nothing Then
                        group = New AccountGroup With {.Id = NewGroupId(), .Name = groupName}
                        account.Groups.Add(group)
                    End If
                    contact.GroupIds.Add(group.Id)
                End If
                account.Contacts(contactNode.GetAttribute("Passport")) = contact
                account.SetList(contactNode.GetAttribute("Passport"), AllowList, True)
            Next
        Next
        For Each account As Account In Accounts.Values
            For Each passport As String In account.Contacts.Keys
                Dim other As Account = Nothing
                If Accounts.TryGetValue(passport, other) Then
                    other.SetList(account.Passport, ReverseList, True)
                    If Not other.Contacts.ContainsKey(account.Passport) Then other.SetList(account.Passport, PendingList, True)
                End If
            Next
        Next
    End Sub

    Public Function NewGroupId() As String
        _nextGroupId += 1
        Return _nextGroupId.ToString()
    End Function

    Public Function FindAccount(ByVal passport As String) As Account
        Dim account As Account = Nothing
        Accounts.TryGetValue(passport, account)
        Return account
    End Function

    Public Function DisplayNameOf(ByVal passport As String) As String
        Dim account As Account = FindAccount(passport)
        Return If(account Is Nothing, passport, account.DisplayName)
    End Function

    ''' <summary>The status that watcher sees of account: Hidden, blocked and signed out look Offline.</summary>
    Public Function VisibleStatus(ByVal account As Account, ByVal watcher As String) As String
        If account Is Nothing OrElse account.Session Is Nothing OrElse account.Status = "Hidden" _
            OrElse account.HasList(watcher, BlockList) Then Return "Offline"
        Return account.Status
    End Function

    ''' <summary>Tells every online account that lists this one what it now sees of it.</summary>
    Public Sub BroadcastPresence(ByVal account As Account)
        For Each watcher As Account In Accounts.Values
            If watcher.Session IsNot Nothing AndAlso watcher IsNot account AndAlso watcher.Contacts.ContainsKey(account.Passport) Then
                watcher.Session.Send("PRS", account.Passport, VisibleStatus(account, watcher.Passport), account.DisplayName)
            End If
        Next
    End Sub
End Module

Public Class AccountGroup
    Public Id, Name As String
End Class

Public Class AddressBookContact
    Public IsMessengerUser As Boolean = True
    Public ReadOnly GroupIds As New List(Of String)
End Class

Public Class Account
    Public Passport, Password, DisplayName As String
    Public PersonalMessage As String = String.Empty
    Public UnreadMail As Integer
    Public Status As String = "Offline"
    Public Session As Session
    Public ReadOnly Groups As New List(Of AccountGroup)
    ''' <summary>The address book, by passport name.</summary>
    Public ReadOnly Contacts As New Dictionary(Of String, AddressBookContact)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>The allow, block, reverse and pending lists, by passport name.</summary>
    Public ReadOnly Lists As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Function HasList(ByVal passport As String, ByVal list As Integer) As Boolean
        Dim flags As Integer
        Return Lists.TryGetValue(passport, flags) AndAlso (flags And list) <> 0
    End Function

    Public Sub SetList(ByVal passport As String, ByVal list As Integer, ByVal isOn As Boolean)
        Dim flags As Integer
        Lists.TryGetValue(passport, flags)
        Lists(passport) = If(isOn, flags Or list, flags And Not list)
    End Sub

    ''' <summary>All the lists passport is on, the address book as ContactList.</summary>
    Public Function ListFlags(ByVal passport As String) As Integer
        Dim flags As Integer
        Lists.TryGetValue(passport, flags)
        Return flags Or If(Contacts.ContainsKey(passport), ContactList, 0)
    End Function
End Class
