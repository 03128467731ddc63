''' <summary>
''' Checks that presence changes made in Alice's main window reach both her own client and Bob, a
''' second client the harness connects as a peer. The constructor signs Alice in and then connects
''' Bob, and Dispose undoes this in reverse order, so under xUnit each test starts with both online.
''' Changes travel through the server asynchronously, so results are polled with WaitFor, and
''' control reads are wrapped in ClientHarness.Ui. Bob's view of Alice comes from AliceAsBobSeesHer.
''' </summary>
Public Class PresenceTests
    Implements IDisposable

    Private ReadOnly _main As MainForm = ClientHarness.MainForm
    Private ReadOnly _bob As MsnClient

    Public Sub New()
        ClientHarness.SignIn("alice@example.com", "alice")
        _bob = ClientHarness.Peer("bob@example.com", "bob")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _bob.Dispose()
        ClientHarness.SignOut()
    End Sub

    ''' <summary>
    ''' Reads Alice's entry from Bob's contact list, so a check passes only once the server has
    ''' relayed her change to Bob.
    ''' </summary>
    Private Function AliceAsBobSeesHer() As Contact
        Return ClientHarness.FindContact(_bob, "alice@example.com")
    End Function

    <Fact>
    Public Sub OwnStatus_IsCheckedAndSeenByContacts_HiddenLooksOffline()
        ' After Busy is chosen, the test checks it at Bob's end and in the menu, where Busy must
        ' take the check mark from Online.
        ClientHarness.RaiseHandler(_main, "cmsStatus_DropDownItemClicked", _main.cmsStatus, New ToolStripItemClickedEventArgs(_main.miStatusBusy))
        ClientHarness.WaitFor(Function() AliceAsBobSeesHer().Status = OnlineStatus.Busy, "Busy at Bob's")
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _main.miStatusBusy.Checked AndAlso Not _main.miStatusOnline.Checked))

        ' Hidden differs from signing out: Bob sees Offline while Alice's own client still reports
        ' Hidden.
        ClientHarness.RaiseHandler(_main, "cmsStatus_DropDownItemClicked", _main.cmsStatus, New ToolStripItemClickedEventArgs(_main.miStatusHidden))
        ClientHarness.WaitFor(Function() AliceAsBobSeesHer().Status = OnlineStatus.Offline, "Offline at Bob's")
        ClientHarness.WaitFor(Function() Program.MessengerClient.Status = OnlineStatus.Hidden, "Hidden confirmed to Alice")
    End Sub

    <Fact>
    Public Sub DisplayName_EnterChangesIt_AndAnEmptyBoxRestoresIt()
        Dim box As TextBox = _main.tbUserDisplayName
        ' The box is made the active control and filled on the UI thread before Enter reaches its
        ' KeyDown handler.
        ClientHarness.Ui(Sub()
                             _main.ActiveControl = box
                             box.Text = "Alice in Wonderland"
                         End Sub)
        ClientHarness.RaiseHandler(_main, "tbDisplayName_KeyDown", box, New KeyEventArgs(Keys.Enter))
        ClientHarness.WaitFor(Function() AliceAsBobSeesHer().DisplayName = "Alice in Wonderland", "the new name at Bob's")
        ClientHarness.WaitFor(Function() Program.MessengerClient.DisplayName = "Alice in Wonderland", "the new name confirmed to Alice")

        ' Enter on an empty box is read back at once, without WaitFor, as the previous name, so
        ' the restore happens within the handler itself.
        ClientHarness.Ui(Sub() box.Text = "")
        ClientHarness.RaiseHandler(_main, "tbDisplayName_KeyDown", box, New KeyEventArgs(Keys.Enter))
        Assert.Equal("Alice in Wonderland", ClientHarness.Ui(Function() box.Text))
        ' Setting the name back to Alice leaves the account as SignInTests expects to find it.
        ClientHarness.Ui(Sub() box.Text = "Alice")
        ClientHarness.RaiseHandler(_main, "tbDisplayName_KeyDown", box, New KeyEventArgs(Keys.Enter))
        ClientHarness.WaitFor(Function() Program.MessengerClient.DisplayName = "Alice")
    End Sub

    <Fact>
    Public Sub PersonalMessage_DialogShowsTheCurrentOne_AndOkStoresTheNewOne()
        ' The click is queued with UiLater so the test can go on to find the dialog that the click
        ' opens.
        ClientHarness.UiLater(Sub() _main.miMainFilePersonalMessage.PerformClick())
        Dim dialog As EditPersonalMessageForm = ClientHarness.WaitForForm(Of EditPersonalMessageForm)()
        Assert.Equal("", ClientHarness.Ui(Function() dialog.tbPersonalMessage.Text))
        ClientHarness.Ui(Sub()
                             dialog.tbPersonalMessage.Text = "Out of office"
                             dialog.bOk.PerformClick()
                         End Sub)
        ClientHarness.WaitFor(Function() Program.MessengerClient.PersonalMessage = "Out of office")
    End Sub

    <Fact>
    Public Sub ContactSigningIn_RaisesAPopupThatOpensAConversation()
        ' Bob signs out and is awaited as Offline in Alice's list, so that his next sign-in is
        ' reported as a new one.
        _bob.SignOut()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Program.MessengerClient.ContactList.AddressBookContacts.First(Function(c) c.PassportName = "bob@example.com").Status = OnlineStatus.Offline))
        ' The popups of the sign-ins so far are waited out, so that the next two are the only ones and stack.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Not Application.OpenForms.OfType(Of NotificationPopup)().Any()), "the earlier popups to close")
        Using again As MsnClient = ClientHarness.Peer("bob@example.com", "bob"), carol As MsnClient = ClientHarness.Peer("carol@example.com", "carol")
            Dim popup As NotificationPopup = ClientHarness.WaitForForm(Of NotificationPopup)(Function(p) p.MessageText = "Bob has signed in.")
            Dim carolsPopup As NotificationPopup = ClientHarness.WaitForForm(Of NotificationPopup)(Function(p) p.MessageText = "Carol has signed in.")
            ' Heights above 50 mean both popups have risen, so the bounds compared next are their
            ' final places.
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() popup.Height > 50 AndAlso carolsPopup.Height > 50), "the popups to rise")
            Assert.False(ClientHarness.Ui(Function() popup.Bounds.IntersectsWith(carolsPopup.Bounds)), "popups open together overlap")
            Assert.Equal(NotificationPopup.PopupNotificationType.ContactSignedIn, popup.NotificationType)
            ' Clicking the message text of Bob's popup opens a conversation, which is closed so it
            ' does not stay open for later tests.
            ClientHarness.RaiseHandler(popup, "lbMessage_Click", popup.lbMessage, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Dim conversation As ConversationForm = ClientHarness.WaitForForm(Of ConversationForm)()
            ClientHarness.Ui(Sub() conversation.Close())
        End Using
    End Sub

    <Fact>
    Public Sub Mail_CountIsShownInAPopupAndTheMenu()
        ' The unread count of 3 shows up both in a popup's text and in the File menu item, where &
        ' marks the access key.
        ClientHarness.WaitForForm(Of NotificationPopup)(Function(p) p.MessageText = "You have 3 unread emails in your inbox.")
        Assert.Equal("Email &Inbox (3 unread)", ClientHarness.Ui(Function() _main.miMainFileGoToEmailInbox.Text))
    End Sub
End Class
