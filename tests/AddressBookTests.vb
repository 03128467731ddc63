Imports System.ComponentModel

''' <summary>
''' Tests of the contact list window: each test signs in one account and works the main form's menus
''' and dialogs. xUnit makes a new instance for every test and calls Dispose when it ends, so
''' ClientHarness.SignOut runs after each test.
''' </summary>
Public Class AddressBookTests
    Implements IDisposable

    ''' <summary>
    ''' Both fields are read from the harness's one MainForm when xUnit constructs the instance for
    ''' a test.
    ''' </summary>
    Private ReadOnly _main As MainForm = ClientHarness.MainForm
    Private ReadOnly _view As Gui.ContactView = ClientHarness.MainForm.cvContacts

    Public Sub Dispose() Implements IDisposable.Dispose
        ClientHarness.SignOut()
    End Sub

    ''' <summary>
    ''' Searches only two levels, the root nodes and their direct children, on the UI thread, and
    ''' gives Nothing when no node has that text. Each root comes before its own children, so a root
    ''' and a child with the same text would give the root.
    ''' </summary>
    Private Function FindNode(ByVal text As String) As TreeNode
        Return ClientHarness.Ui(Function() _view.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode)())).FirstOrDefault(Function(n) n.Text = text))
    End Function

    ''' <summary>
    ''' Waits for the node to appear, then looks it up again inside the UI call rather than reusing
    ''' the node found while waiting.
    ''' </summary>
    Private Sub SelectNode(ByVal text As String)
        ClientHarness.WaitFor(Function() FindNode(text) IsNot Nothing, text)
        ClientHarness.Ui(Sub() _view.SelectedNode = FindNode(text))
    End Sub

    ''' <summary>Contacts > Create Group, answered in its dialog.</summary>
    Private Sub CreateGroup(ByVal name As String)
        ClientHarness.UiLater(Sub() _main.miMainContactsCreateGroup.PerformClick())
        Dim dialog As AddGroupDialog = ClientHarness.WaitForForm(Of AddGroupDialog)()
        ClientHarness.Ui(Sub()
                             dialog.tbName.Text = name
                             dialog.bOk.PerformClick()
                         End Sub)
    End Sub

    <Fact>
    Public Sub ContactList_ShowsGroups_ContactsInNoGroup_AndNonMessengerContacts()
        ClientHarness.SignIn("alice@example.com", "alice")
        ' Erin's node carries her passport as its text. Its appearance is taken as the sign that
        ' the list has loaded.
        ClientHarness.WaitFor(Function() FindNode("erin@example.com") IsNot Nothing)

        Dim roots As String() = ClientHarness.Ui(Function() _view.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        ' Assert.Equal on arrays also checks order, so the non-messenger group must come last
        ' among the roots.
        Assert.Equal({"Coworkers", "Dave", "Friends", "Non-Messenger Contacts"}, roots)
        Assert.Same(_view.NonMessengerGroup, ClientHarness.Ui(Function() FindNode("erin@example.com").Parent.Tag))
        SelectNode("Bob")
        Assert.Equal("Friends", ClientHarness.Ui(Function() _view.SelectedContactGroup.Name))
        SelectNode("Dave")
        Assert.Null(ClientHarness.Ui(Function() _view.SelectedContactGroup))

        ' Bob signs in from a second client. The Tag of Bob's node holds his Contact, whose Status
        ' must turn Online; the Using block disposes that client when the wait is done.
        Using bob As MsnClient = ClientHarness.Peer("bob@example.com", "bob")
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() DirectCast(FindNode("Bob").Tag, Contact).Status) = OnlineStatus.Online, "Bob online")
        End Using
    End Sub

    <Fact>
    Public Sub Groups_CreateRefusesADuplicate_RenameAndDeleteAskByName()
        ClientHarness.SignIn("bob@example.com", "bob")
        CreateGroup("Family")
        ClientHarness.WaitFor(Function() FindNode("Family") IsNot Nothing, "the new group")
        ' A second name that differs only in case is refused, and AnswerMessageBox hands back the
        ' text of the box that appeared.
        CreateGroup("family")
        Assert.StartsWith("A group with the name ""family"" already exists", ClientHarness.AnswerMessageBox())

        SelectNode("Family")
        Dim family As TreeNode = FindNode("Family")
        ClientHarness.Ui(Sub() _main.miGroupRename.PerformClick())
        ' The new label is delivered by raising the view's OnAfterLabelEdit handler directly with
        ' a NodeLabelEditEventArgs, rather than typing into an edit box. The test then waits for a
        ' node named Relatives.
        ClientHarness.RaiseHandler(_view, "OnAfterLabelEdit", New NodeLabelEditEventArgs(family, "Relatives"))
        SelectNode("Relatives")
        ' UiLater again, since this click shows a confirmation box, which is answered with Yes.
        ClientHarness.UiLater(Sub() _main.miMainContactsDeleteGroup.PerformClick())
        Assert.Equal("Are you sure you want to delete the group ""Relatives"" from your contact list?", ClientHarness.AnswerMessageBox("Yes"))
        ClientHarness.WaitFor(Function() FindNode("Relatives") Is Nothing, "the group to go")
        ' Once the node is gone, the group list of the client library must not hold the name
        ' either.
        Assert.DoesNotContain(Program.MessengerClient.ContactList.AddressBookGroups, Function(g) g.Name = "Relatives")
    End Sub

    <Fact>
    Public Sub Contacts_AddToAGroup_RemoveFromIt_BlockAndDeleteFromTheAddressBook()
        ClientHarness.SignIn("dave@example.com", "dave")
        CreateGroup("Club")
        ' Club is selected again before each add. The wait below expects both contacts to land in
        ' Club, the selected group.
        For Each passport As String In {"carol@example.com", "zed@example.com"}
            SelectNode("Club")
            ClientHarness.UiLater(Sub() _main.miMainContactsAddContact.PerformClick())
            Dim dialog As AddContactDialog = ClientHarness.WaitForForm(Of AddContactDialog)()
            ClientHarness.Ui(Sub()
                                 dialog.tbPassportName.Text = passport
                                 dialog.bOk.PerformClick()
                             End Sub)
        Next
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() FindNode("Club").Nodes.Count = 2), "two contacts in Club")

        ' Deleting with Carol's node inside Club selected shows no box here, which is why Ui is
        ' used. The waits expect Club to drop to one child while a Carol node still exists.
        ClientHarness.Ui(Sub() _view.SelectedNode = FindNode("Club").Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Carol"))
        ClientHarness.Ui(Sub() _main.miMainContactsDeleteContact.PerformClick())
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() FindNode("Club").Nodes.Count = 1), "Carol out of Club")
        Assert.NotNull(FindNode("Carol"))

        SelectNode("Carol")
        ' Raising cmsContact_Opening by name, with a fresh CancelEventArgs, sets up the context
        ' menu items for the selected contact without the menu being shown.
        ClientHarness.RaiseHandler(_main, "cmsContact_Opening", _main.cmsContact, New CancelEventArgs())
        Assert.True(ClientHarness.Ui(Function() _main.tssContact1.Available), "the separator under Send Instant Message")
        ClientHarness.Ui(Sub() _main.miContactBlock.PerformClick())
        ClientHarness.WaitFor(Function() Program.MessengerClient.ContactList.BlockList.Any(Function(c) c.PassportName = "carol@example.com"), "Carol blocked")
        ' The handler is raised again so that the Block item's text reflects that Carol is now
        ' blocked.
        ClientHarness.RaiseHandler(_main, "cmsContact_Opening", _main.cmsContact, New CancelEventArgs())
        Assert.Equal("&Unblock", ClientHarness.Ui(Function() _main.miContactBlock.Text))
        ClientHarness.Ui(Sub() _main.miContactBlock.PerformClick())
        ' The wait needs the whole block list to be empty, so Dave must have no other blocked
        ' contact.
        ClientHarness.WaitFor(Function() Not Program.MessengerClient.ContactList.BlockList.Any(), "Carol unblocked")

        ' Carol now sits outside every group. Deleting her there asks for confirmation, quoting
        ' both her display name and her passport, and removes her from the address book.
        SelectNode("Carol")
        ClientHarness.UiLater(Sub() _main.miMainContactsDeleteContact.PerformClick())
        Assert.StartsWith("Are you sure you want to delete Carol (carol@example.com)", ClientHarness.AnswerMessageBox("Yes"))
        ClientHarness.WaitFor(Function() FindNode("Carol") Is Nothing, "Carol out of the address book")
    End Sub

    <Fact>
    Public Sub PendingContact_AtSignIn_AllowAndAddToContactList()
        ClientHarness.SignIn("carol@example.com", "carol")
        ' Dave's listing of Carol makes this dialog appear during sign-in. The test answers it
        ' with Allow and with adding Dave to Carol's own list.
        Dim dialog As PendingContactDialog = ClientHarness.WaitForForm(Of PendingContactDialog)()
        Assert.Equal("Dave (dave@example.com) has added you to their contact list.", ClientHarness.Ui(Function() dialog.lbMessage.Text))
        ClientHarness.Ui(Sub()
                             dialog.rbListAllow.Checked = True
                             dialog.cbAddToContactList.Checked = True
                             dialog.bOk.PerformClick()
                         End Sub)
        ClientHarness.WaitFor(Function() FindNode("Dave") IsNot Nothing, "Dave in Carol's list")
        ' Read only after Dave's node appears, so that answering the dialog has left nothing on
        ' Carol's pending list.
        Assert.Empty(Program.MessengerClient.ContactList.PendingList)
    End Sub
End Class
