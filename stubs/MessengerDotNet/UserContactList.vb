''' <summary>
''' Stand-in for the messenger protocol library's contact list: the signed-in account's groups,
''' address book and allow/block/reverse/pending lists, kept in step with the server stand-in.
''' One object per client; each sign-in refills it. It holds one Contact object per account.
''' </summary>
Public Class UserContactList

    Public Event ContactAddCompleted As EventHandler(Of ContactEventArgs)
    ''' <summary>Raised after any change to the groups, the address book or the lists.</summary>
    Public Event AddressBookChanged As EventHandler(Of EventArgs)

    Private ReadOnly _contacts As New Dictionary(Of String, Contact)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(ByVal client As MsnClient)
        MessengerClient = client
        UserContact = New Contact(Me)
    End Sub

    Public ReadOnly Property MessengerClient As MsnClient
    Public ReadOnly Property UserContact As Contact
    Public ReadOnly Property AddressBookGroups As New List(Of Group)
    Public ReadOnly Property AddressBookContacts As New List(Of Contact)
    Public ReadOnly Property BlockList As New List(Of Contact)
    Public ReadOnly Property PendingList As New List(Of Contact)

    Public Sub GroupAdd(ByVal name As String)
        MessengerClient.Send("ADG", name)
    End Sub

    Public Sub GroupDelete(ByVal group As Group)
        MessengerClient.Send("RMG", group.Id)
    End Sub

    Public Sub GroupRename(ByVal group As Group, ByVal name As String)
        MessengerClient.Send("REG", group.Id, name)
    End Sub

    Public Sub GroupContactDelete(ByVal contact As Contact, ByVal groups As Group())
        For Each group As Group In groups
            MessengerClient.Send("RMCG", contact.PassportName, group.Id)
        Next
    End Sub

    ''' <summary>The one object for an account, made on first use.</summary>
    Friend Function GetContact(ByVal passport As String) As Contact
        SyncLock _contacts
            Dim contact As Contact = Nothing
            If Not _contacts.TryGetValue(passport, contact) Then
                contact = New Contact(Me) With {.PassportName = passport, .DisplayName = passport}
                _contacts(passport) = contact
            End If
            Return contact
        End SyncLock
    End Function

    ''' <summary>
    ''' A Contact made by the caller joins the list of objects; where the account already has one,
    ''' that one takes over the groups chosen for the new object and stands for it.
    ''' </summary>
    Friend Function Register(ByVal contact As Contact) As Contact
        SyncLock _contacts
            Dim known As Contact = Nothing
            If _contacts.TryGetValue(contact.PassportName, known) AndAlso known IsNot contact Then
                known.Groups.AddRange(contact.Groups)
                known.IsMessengerUser = contact.IsMessengerUser
                Return known
            End If
            _contacts(contact.PassportName) = contact
            Return contact
        End SyncLock
    End Function

    Friend Sub SetUser(ByVal passport As String, ByVal displayName As String)
        UserContact.PassportName = passport
        UserContact.DisplayName = displayName
        UserContact.Status = MessengerClient.Status
        SyncLock _contacts
            _contacts(passport) = UserContact
        End SyncLock
    End Sub

    Friend Sub SetLists(ByVal contact As Contact, ByVal lists As ListFlag, ByVal displayName As String)
        contact.Lists = lists
        contact.DisplayName = displayName
        UpdateList(AddressBookContacts, contact, ListFlag.Contact)
        UpdateList(BlockList, contact, ListFlag.Block)
        UpdateList(PendingList, contact, ListFlag.Pending)
        If (lists And ListFlag.Contact) = ListFlag.None Then contact.Groups.Clear()
        OnChanged()
    End Sub

    Private Shared Sub UpdateList(ByVal list As List(Of Contact), ByVal contact As Contact, ByVal flag As ListFlag)
        If contact.ExistsIn(flag) Then
            If Not list.Contains(contact) Then list.Add(contact)
        Else
            list.Remove(contact)
        End If
    End Sub

    Friend Sub Clear()
        AddressBookGroups.Clear()
        AddressBookContacts.Clear()
        BlockList.Clear()
        PendingList.Clear()
        SyncLock _contacts
            _contacts.Clear()
        End SyncLock
        OnChanged()
    End Sub

    Private Sub OnChanged()
        RaiseEvent AddressBookChanged(Me, EventArgs.Empty)
    End Sub

    Private Function FindGroup(ByVal id As String) As Group
        Return AddressBookGroups.FirstOrDefault(Function(g) g.Id = id)
    End Function

    ''' <summary>The server's answers about the address book.</summary>
    Friend Sub Handle(ByVal f As String())
        Select Case f(0)
            Case "GRP", "ADG" ' group id, name
                AddressBookGroups.Add(New Group(f(2)) With {.Id = f(1)})
            Case "RMG"
                Dim group As Group = FindGroup(f(1))
                AddressBookGroups.Remove(group)
                For Each contact As Contact In AddressBookContacts
                    contact.Groups.Remove(group)
                Next
            Case "REG"
                FindGroup(f(1)).Name = f(2)
            Case "CON", "ADC", "UPC" ' passport, display name, messenger user, status, group ids
                Dim contact As Contact = GetContact(f(1))
                contact.DisplayName = f(2)
                contact.IsMessengerUser = (f(3) = "1")
                contact.Status = [Enum].Parse(GetType(OnlineStatus), f(4))
                If f(0) = "CON" Then
                    contact.Groups.Clear()
                    contact.Groups.AddRange(f(5).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf FindGroup))
                End If
                contact.Lists = contact.Lists Or ListFlag.Contact
                UpdateList(AddressBookContacts, contact, ListFlag.Contact)
                If f(0) = "ADC" Then
                    OnChanged()
                    RaiseEvent ContactAddCompleted(Me, New ContactEventArgs(contact))
                    Return
                End If
            Case "ADCG", "RMCG" ' passport, group id
                Dim contact As Contact = GetContact(f(1))
                Dim group As Group = FindGroup(f(2))
                contact.Groups.Remove(group)
                If f(0) = "ADCG" Then contact.Groups.Add(group)
            Case "RMC"
                Dim contact As Contact = GetContact(f(1))
                contact.Lists = contact.Lists And Not ListFlag.Contact
                contact.Groups.Clear()
                AddressBookContacts.Remove(contact)
            Case Else
                Return
        End Select
        OnChanged()
    End Sub
End Class
