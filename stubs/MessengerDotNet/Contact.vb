''' <summary>
''' Stand-in for the messenger protocol library's contact: one account as this client sees it.
''' Its operations go to the server stand-in; the answers update the object.
''' </summary>
Public Class Contact

    Public Sub New(ByVal contactList As UserContactList)
        Me.ContactList = contactList
    End Sub

    Public ReadOnly Property ContactList As UserContactList
    Public Property PassportName As String
    Public Property DisplayName As String
    Public Property Status As OnlineStatus = OnlineStatus.Offline
    Public Property IsMessengerUser As Boolean = True
    Public ReadOnly Property Groups As New List(Of Group)
    Friend Property Lists As ListFlag

    Public Function GetViewableName() As String
        Return If(String.IsNullOrEmpty(DisplayName), PassportName, DisplayName)
    End Function

    Public Function ExistsIn(ByVal list As ListFlag) As Boolean
        Return (Lists And list) = list
    End Function

    Public Sub AddToAddressBook()
        Dim contact As Contact = ContactList.Register(Me)
        Send("ADC", contact.PassportName, If(contact.IsMessengerUser, "1", "0"))
    End Sub

    Public Sub Update()
        Send("UPC", PassportName, If(IsMessengerUser, "1", "0"))
    End Sub

    Public Sub AddToGroup(ByVal group As Group)
        Send("ADCG", PassportName, group.Id)
    End Sub

    Public Sub AddToGroups(ByVal groups As Group())
        For Each group As Group In groups
            AddToGroup(group)
        Next
    End Sub

    Public Sub DeleteFromAddressBook()
        Send("RMC", PassportName)
    End Sub

    Public Sub AddToMembershipList(ByVal list As ListFlag)
        Send("ADL", PassportName, CInt(list).ToString())
    End Sub

    Public Sub Block()
        AddToMembershipList(ListFlag.Block)
    End Sub

    Public Sub Unblock()
        Send("RML", PassportName, CInt(ListFlag.Block).ToString())
    End Sub

    Public Shared Function FindByPassportName(ByVal contacts As IEnumerable(Of Contact), ByVal passportName As String) As Contact
        Return contacts.FirstOrDefault(Function(c) String.Equals(c.PassportName, passportName, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Sub Send(ByVal ParamArray fields As String())
        ContactList.MessengerClient.Send(fields)
    End Sub
End Class
