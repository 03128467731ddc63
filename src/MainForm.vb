' The main window of a messenger client, built on MsnClient and UserContactList. It shows the
' signed-in user's editable display name and status button, a contact tree (cvContacts), and menus
' for contacts, groups and conversations. Client events can arrive off the UI thread, so each
' client handler that touches controls first re-invokes itself on the UI thread through Invoke.
' Several main-menu items forward to context-menu items with PerformClick, so the selection checks
' and actions for those items sit in one handler. A conversation started by another party opens no
' window until its first text message arrives; OpenNewConversationForm then opens one and forwards
' that message.
Imports MessengerDotNet
Imports MessengerDotNet.Client.Gui

Public Class MainForm

    ''' <summary>
    ''' Both WithEvents fields are assigned here, which attaches every Handles clause on them; the
    ''' contact list kept is the one the client exposes at construction time.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._msgrClient = Program.MessengerClient
        ' Kept as its own WithEvents field so ContactAddCompleted can be handled, and used
        ' wherever the code needs the user's contact, block list or pending list.
        Me._contactList = Me._msgrClient.ContactList
        ' The contact tree is given the same client instance this form uses for all its actions.
        Me.cvContacts.Client = Me._msgrClient
    End Sub

    ''' <summary>
    ''' Shared client from Program; its events are handled below and usually forwarded to the UI
    ''' thread before any control is touched.
    ''' </summary>
    Private WithEvents _msgrClient As MsnClient

    Private WithEvents _contactList As UserContactList

    ''' <summary>
    ''' Mono's ContainerControl.Validate is an empty stub, so the controls are validated here while
    ''' one of them is active, as Windows validates the active control.
    ''' </summary>
    Public Shadows Function Validate() As Boolean
        ' With no active control there is nothing to validate, so True is returned without raising
        ' Validating on any child.
        If Me.ActiveControl Is Nothing Then Return True
        ' ValidateChildren returns False when any child cancels its Validating event, as
        ' tbUserDisplayName does when its text is empty.
        Return Me.ValidateChildren()
    End Function

#Region " Form Event Handlers "
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' UpdateUserDetails sets Checked on the item returned by GetStatusMenuItem, so every
        ' status the client can report needs a matching Tag in cmsStatus.
        Me.UpdateUserDetails()

        ' Get status names from the MsnHelper class
        For i As Integer = 0 To Me.cmsStatus.Items.Count - 1
            ' Each item's Tag holds the name of an OnlineStatus member, such as "Offline";
            ' Enum.Parse turns it into the value, and MsnHelper supplies the label that is shown.
            ' A Tag that is not a member name makes Enum.Parse throw.
            Me.cmsStatus.Items(i).Text = MsnHelper.GetNameFromStatus(CType([Enum].Parse(GetType(OnlineStatus), CStr(Me.cmsStatus.Items(i).Tag)), OnlineStatus))
        Next

        ' The window's TopMost state starts out matching the menu item's designer state; the Click
        ' handler keeps the two in step afterwards.
        MyBase.TopMost = Me.miMainToolsAlwaysOnTop.Checked
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close by the user is turned into a hide. Application.Exit from the Exit menu and
        ' other close reasons still close the form.
        Select Case e.CloseReason
            Case Windows.Forms.CloseReason.UserClosing
                e.Cancel = True
                Me.Hide()
        End Select
    End Sub
#End Region

#Region " Main Menu Event Handlers "
    Private Sub miMainFileSignOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileSignOut.Click
        ' The client raises SignedOut afterwards, and _msgrClient_SignedOut closes the open
        ' conversation windows.
        Me._msgrClient.SignOut()
    End Sub

    Private Sub miMainFilePersonalMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFilePersonalMessage.Click
        Dim personalMessageForm As New EditPersonalMessageForm
        ' The dialog starts from the current message, and the value is written back only on OK, so
        ' Cancel leaves the client's message untouched.
        personalMessageForm.PersonalMessage = Me._msgrClient.PersonalMessage
        Dim diagRes As DialogResult = personalMessageForm.ShowDialog()
        If diagRes = Windows.Forms.DialogResult.OK Then
            Me._msgrClient.PersonalMessage = personalMessageForm.PersonalMessage
        End If
    End Sub

    Private Sub miMainFileGoToMsnHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileGoToMsnHome.Click
        ' The address is the plain concatenation of the two parts from InitialData, with no
        ' separator added between them.
        Dim url As String = Me._msgrClient.InitialData.PostUrl & Me._msgrClient.InitialData.FoldersUrl
        WebHelper.LaunchWebPage(url)
    End Sub

    Private Sub miMainFileGoToEmailInbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileGoToEmailInbox.Click
        Dim url As String = Me._msgrClient.InitialData.PostUrl & Me._msgrClient.InitialData.InboxUrl
        WebHelper.LaunchWebPage(url)
    End Sub

    Private Sub miMainFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileExit.Click
        Application.Exit()
    End Sub

    Private Sub miMainContactsAddContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainContactsAddContact.Click
        ' The group context-menu handler repeats the selection check; this check exists so the
        ' user gets a message instead of a silent no-op.
        If Not Me.cvContacts.SelectedGroup Is Nothing Then
            Me.miGroupAddContact.PerformClick()
        Else
            MessageBox.Show("Please select a group to which to add a contact.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub miMainContactsDeleteContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainContactsDeleteContact.Click
        If Not Me.cvContacts.SelectedContact Is Nothing Then
            Me.miContactDelete.PerformClick()
        Else
            MessageBox.Show("Please select a contact do delete.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub miMainContactsEditContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainContactsEditContact.Click
        ' No selection check here: miContactEdit_Click returns without showing anything when no
        ' contact is selected.
        Me.miContactEdit.PerformClick()
    End Sub

    Private Sub miMainContactsAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainContactsCreateGroup.Click
        Me.miGroupCreate.PerformClick()
    End Sub

    Private Sub miMainContactsDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainContactsDeleteGroup.Click
        If Not Me.cvContacts.SelectedGroup Is Nothing Then
            Me.miGroupDelete.PerformClick()
        Else
            MessageBox.Show("Please select a group to delete.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub miMainActions_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainActions.DropDownOpening
        ' Recomputed each time the menu drops down, so the items never need to follow selection
        ' changes. They are enabled only when a contact is selected and the group it sits under is
        ' not the tree's non-messenger group.
        Dim isEnabled As Boolean = (Not Me.cvContacts.SelectedContact Is Nothing AndAlso Not Me.cvContacts.SelectedContactGroup Is Me.cvContacts.NonMessengerGroup)
        Me.miMainActionsSendIm.Enabled = isEnabled
        Me.miMainActionsSendEmail.Enabled = isEnabled
        Me.miMainActionsSendFiles.Enabled = isEnabled
    End Sub

    Private Sub miMainActionsSendIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainActionsSendIm.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        ' A one-element participant array. The resulting ConversationStarted event has the user as
        ' initiator, so a window opens immediately.
        Me._msgrClient.StartNewConversation(New Contact() {Me.cvContacts.SelectedContact})
    End Sub

    Private Sub miMainActionsSendEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainActionsSendEmail.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        MessageBox.Show("[Not implemented.]", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub miMainActionsSendFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainActionsSendFiles.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        MessageBox.Show("[Not implemented.]", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub miMainToolsAlwaysOnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainToolsAlwaysOnTop.Click
        ' Copies the menu item's Checked state to the form, the same rule applied at Load.
        MyBase.TopMost = Me.miMainToolsAlwaysOnTop.Checked
    End Sub

    Private Sub miMainToolsPlugIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainToolsPlugIns.Click
        MessageBox.Show("[Not implemented.]", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub miMainToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainToolsOptions.Click
        Dim dlgOptions As New OptionsDialog
        dlgOptions.ShowDialog()
    End Sub

    Private Sub miMainHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpContents.Click
    End Sub

    Private Sub miMainHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpIndex.Click
    End Sub

    Private Sub miMainHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpSearch.Click
    End Sub

    Private Sub miMainHelpSupportForums_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpSupportForums.Click
        ' Open website
        WebHelper.LaunchWebPage(My.Settings.UrlSupportForums)
    End Sub

    Private Sub miMainHelpSubmitBug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpSubmitBug.Click
        ' Open website
        WebHelper.LaunchWebPage(My.Settings.UrlSubmitBug)
    End Sub

    Private Sub miMainHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainHelpAbout.Click
        Dim dlgAbout As New AboutDialog
        dlgAbout.ShowDialog()
    End Sub
#End Region

#Region " Status ContextMenuStrip Event Handlers and Properties "
    Protected Function GetStatusMenuItem(ByVal status As OnlineStatus) As ToolStripMenuItem
        ' Each item is cast to ToolStripMenuItem, so cmsStatus may contain only menu items. The
        ' Tag is compared with the enum name, and the first match is returned; Nothing is returned
        ' when no Tag matches.
        For Each item As ToolStripMenuItem In Me.cmsStatus.Items
            If item.Tag = status.ToString Then Return item
        Next

        Return Nothing
    End Function

    Private Sub cmsStatus_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsStatus.ItemClicked
        ' Only the client's status is set here. The check mark and button image change later, when
        ' UserStatusChanged calls UpdateUserDetails.
        Me._msgrClient.Status = CType([Enum].Parse(GetType(OnlineStatus), CStr(e.ClickedItem.Tag)), OnlineStatus)
    End Sub
#End Region

#Region " Group ContextMenuStrip Event Handlers "

    Private Sub miGroupRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGroupRename.Click
        If Me.cvContacts.SelectedGroup Is Nothing Then Return

        ' Starts in-place label editing of the selected tree node; this handler itself renames
        ' nothing.
        Me.cvContacts.BeginNodeEdit(Me.cvContacts.SelectedNode)
    End Sub

    Private Sub miGroupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGroupDelete.Click
        If Me.cvContacts.SelectedGroup Is Nothing Then Return

        ' Deletion runs only on Yes; No leaves the group as it is.
        Dim result As DialogResult = MessageBox.Show(String.Format("Are you sure you want to delete the group ""{0}"" from your contact list?", Me.cvContacts.SelectedGroup.Name), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result = Windows.Forms.DialogResult.Yes Then
            Me._msgrClient.ContactList.GroupDelete(Me.cvContacts.SelectedGroup)
        End If
    End Sub

    Private Sub miGroupCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGroupCreate.Click
        Dim dia As New AddGroupDialog
        If dia.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The duplicate check looks up the entered name among the address book groups;
            ' GroupAdd is called only when no existing group has that name.
            Dim existingGroup As Group = Group.FindByName(Me._msgrClient.ContactList.AddressBookGroups, dia.GroupName)
            If existingGroup Is Nothing Then
                Me._msgrClient.ContactList.GroupAdd(dia.GroupName)
            Else
                MessageBox.Show(String.Format("A group with the name ""{0}"" already exists in yourcontact list." & Environment.NewLine & "Please specify a unique name for the group.", dia.GroupName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub miGroupAddContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGroupAddContact.Click
        If Me.cvContacts.SelectedGroup Is Nothing Then Return

        ' Show Add Contact Dialog
        Dim addD As New AddContactDialog
        ' Any result other than OK from the dialog changes nothing.
        If addD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Just add the contact to the addressbook. The changed event of the address book should update the UI.
            Dim cont As Contact = Contact.FindByPassportName(Me._msgrClient.ContactList.AddressBookContacts, addD.ContactPassportName)
            If cont Is Nothing Then
                ' Contact does not exist. Create a new contact
                cont = New Contact(Me._contactList)
                cont.PassportName = addD.ContactPassportName
                ' The target group is recorded on the contact before it is added.
                ' _contactList_ContactAddCompleted later reads these groups and applies them with
                ' AddToGroups.
                cont.Groups.Add(Me.cvContacts.SelectedGroup)
                cont.AddToAddressBook()
            Else
                ' Contact already exists.
                If Not cont.IsMessengerUser Then
                    ' An existing non-messenger contact is turned into a messenger contact and
                    ' saved before being put in the group.
                    cont.IsMessengerUser = True
                    cont.Update()
                End If
                ' Runs for every existing contact, whether or not it was just converted.
                cont.AddToGroup(Me.cvContacts.SelectedGroup)
            End If
        End If
    End Sub
#End Region

#Region " Contact ContextMenuStrip Event Handlers "
    Private Sub cmsContact_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsContact.Opening
        ' With no contact selected, the menu keeps whatever visibility and block state was set the
        ' last time it opened.
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        ' contact is not a group and contact is not in non-messenger user group
        Me.miContactSendIm.Visible = Not Me.cvContacts.SelectedContactGroup Is Me.cvContacts.NonMessengerGroup
        ' The separator follows Send IM so the menu never starts with a separator.
        ' Available is the state just set; Visible reads False while the menu is still closed.
        Me.tssContact1.Visible = Me.miContactSendIm.Available
        ' The Block item's check mark mirrors block-list membership at the moment the menu opens,
        ' and miContactBlock_Click relies on this state.
        Me.miContactBlock.Checked = Me._contactList.BlockList.Contains(Me.cvContacts.SelectedContact)
        ' For example, a blocked contact gives Checked = True and the text "&Unblock".
        Me.miContactBlock.Text = CStr(IIf(Me.miContactBlock.Checked, "&Unblock", "&Block"))
    End Sub

    Private Sub miContactSendIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miContactSendIm.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        Me._msgrClient.StartNewConversation(New Contact() {Me.cvContacts.SelectedContact})
    End Sub

    Private Sub miContactRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miContactRename.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        MessageBox.Show("[Not implemented.]", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub miContactEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miContactEdit.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        MessageBox.Show("[Not implemented.]", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub miContactBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miContactBlock.Click
        ' Checked holds the block state computed when the menu opened, so a blocked contact is
        ' unblocked and any other contact is blocked.
        If Me.miContactBlock.Checked Then
            Me.cvContacts.SelectedContact.Unblock()
        Else
            Me.cvContacts.SelectedContact.Block()
        End If
    End Sub

    Private Sub miContactDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miContactDelete.Click
        If Me.cvContacts.SelectedContact Is Nothing Then Return

        ' A contact outside any group, or in the non-messenger group, is removed from the address
        ' book entirely after confirmation. A contact under a normal group is only taken out of
        ' that one group, without a prompt.
        If Me.cvContacts.SelectedContactGroup Is Nothing OrElse Me.cvContacts.SelectedContactGroup Is Me.cvContacts.NonMessengerGroup Then
            Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete " & Me.cvContacts.SelectedContact.GetViewableName & " (" & Me.cvContacts.SelectedContact.PassportName & ") from your contact list?" & Environment.NewLine & "The contact will also be deleted from your address book.", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.Yes Then
                Me.cvContacts.SelectedContact.DeleteFromAddressBook()
            End If
        Else
            ' Only the group the selected node sits under is passed, so the contact stays in any
            ' other groups it belongs to.
            Me._msgrClient.ContactList.GroupContactDelete(Me.cvContacts.SelectedContact, New Group() {Me.cvContacts.SelectedContactGroup})
        End If
    End Sub
#End Region

#Region " UI Changes for User Info "
    ''' <summary>
    ''' Called at Load and on every UserStatusChanged event. All status items are unchecked, then
    ''' the one whose Tag matches the client's status is checked and its image is copied onto the
    ''' status button.
    ''' </summary>
    Protected Sub UpdateUserDetails()
        ' Set the correct image for the status menu item
        Dim selectedStatusItem As ToolStripMenuItem = Me.GetStatusMenuItem(Me._msgrClient.Status)
        For Each item As ToolStripMenuItem In Me.cmsStatus.Items
            item.Checked = False
        Next
        selectedStatusItem.Checked = True
        Me.bUserStatus.Image = selectedStatusItem.Image
    End Sub

    Private Sub bUserStatus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUserStatus.GotFocus
        ' Focus passes straight to the contact tree, so the status button never keeps keyboard
        ' focus.
        Me.cvContacts.Select()
    End Sub

    Private Sub bUserStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUserStatus.Click
        ' The menu opens just below the button (y equals the button height). OwnerItem is cleared
        ' only for the Show call and then restored, so the menu keeps its previous owner.
        Dim oldOwner As ToolStripItem = Me.cmsStatus.OwnerItem
        Me.cmsStatus.OwnerItem = Nothing
        Me.cmsStatus.Show(Me.bUserStatus, 0, Me.bUserStatus.Height)
        Me.cmsStatus.OwnerItem = oldOwner
    End Sub

    Private Sub bUserStatus_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles bUserStatus.Paint
        Using bru As New SolidBrush(SystemColors.ControlDarkDark)
            ' The "(status)" label starts at the right edge of the display-name box and is centred
            ' vertically. For example, a client height of 30 and a font height of 14 give y = 30/2
            ' − 14/2 = 8.
            e.Graphics.DrawString("(" & MsnHelper.GetNameFromStatus(Me._msgrClient.Status) & ")", Me.bUserStatus.Font, bru, Me.tbUserDisplayName.Left + Me.tbUserDisplayName.Width, CSng(Me.bUserStatus.ClientRectangle.Height / 2 - Me.bUserStatus.Font.Height / 2))
        End Using

        ' Draw the arrow image at the right of the button
        e.Graphics.DrawImageUnscaled(My.Resources.arrow_down, Me.bUserStatus.DisplayRectangle.Right - My.Resources.arrow_down.Width, CInt(Me.bUserStatus.DisplayRectangle.Height / 2 - My.Resources.arrow_down.Height / 2))
    End Sub

    Private Sub tbUserDisplayName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbUserDisplayName.GotFocus
        ' The I-beam cursor appears only while the name box has focus, so the box looks like a
        ' label the rest of the time.
        Me.tbUserDisplayName.Cursor = Cursors.IBeam
    End Sub

    Private Sub tbUserDisplayName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbUserDisplayName.LostFocus
        Me.tbUserDisplayName.Cursor = Cursors.Default
    End Sub

    ' Resize the tbDisplayName text box to the right size
    Private Sub tbUserDisplayName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbUserDisplayName.TextChanged
        ' The box width follows the measured width of its text, so the status label drawn by
        ' bUserStatus_Paint sits right after the name.
        Dim measSize As Size = TextRenderer.MeasureText(Me.tbUserDisplayName.Text, Me.tbUserDisplayName.Font)
        Me.tbUserDisplayName.Width = measSize.Width
        ' Repainting the button moves the "(status)" label to the new right edge of the box.
        Me.bUserStatus.Invalidate()
    End Sub

    Private Sub tbDisplayName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbUserDisplayName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' The Enter key is kept from reaching the text box; it only commits the name
                ' through validation.
                e.SuppressKeyPress = True
                ' This invokes the CausesValidation which causes the tbDisplayName_Validated to be called
                Me.Validate()
        End Select
    End Sub

    Private Sub tbUserDisplayName_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbUserDisplayName.Validating
        ' Validation fails by default and passes only when the box holds at least one character.
        e.Cancel = True
        If Me.tbUserDisplayName.TextLength > 0 Then e.Cancel = False

        ' An empty name is replaced by the client's current display name. Because Cancel stays
        ' True, Validated does not run, so nothing is sent to the client.
        If e.Cancel Then Me.tbUserDisplayName.Text = Me._msgrClient.DisplayName
    End Sub

    ' Set the value to the actual user's display name
    Private Sub tbDisplayName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbUserDisplayName.Validated
        ' The client is updated only when the text really differs, so pressing Enter without an
        ' edit changes nothing.
        If Not Me.tbUserDisplayName.Text.Equals(Me._msgrClient.DisplayName) Then
            Me._msgrClient.DisplayName = Me.tbUserDisplayName.Text
        End If

        ' Remove the focus from the textbox
        Me.cvContacts.Select()
    End Sub

    Private Sub cvContacts_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles cvContacts.NodeMouseDoubleClick
        ' Double-clicking a group node does nothing, since no contact is selected.
        If Me.cvContacts.SelectedContact Is Nothing Then
            Return
        End If

        ' Reuses the main Send IM handler, which starts a conversation with the selected contact.
        Me.miMainActionsSendIm.PerformClick()
    End Sub
#End Region

#Region " Notification Popup Event Handlers "
    ''' <summary>
    ''' Attached to sign-in popups in _msgrClient_ContactStatusChanged. For those popups the Tag
    ''' holds the contact that signed in, and a click starts a conversation with it; the two e-mail
    ''' popup types have no action here.
    ''' </summary>
    Private Sub notifPopup_MessageClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim msgBalloon As NotificationPopup = DirectCast(sender, NotificationPopup)
        Select Case msgBalloon.NotificationType
            Case NotificationPopup.PopupNotificationType.ContactSignedIn
                Dim signedInContact As Contact = DirectCast(msgBalloon.Tag, Contact)
                Me._msgrClient.StartNewConversation(New Contact() {signedInContact})
            Case NotificationPopup.PopupNotificationType.InitialEmailCount
            Case NotificationPopup.PopupNotificationType.NewEmailReceived
        End Select
    End Sub
#End Region

#Region " Dialog Event Handlers "
    ''' <summary>
    ''' Attached to each PendingContactDialog after it is shown. On OK, the chosen allow or block
    ''' membership and the optional address-book add are each applied only when the contact is not
    ''' already in that list; Cancel applies nothing.
    ''' </summary>
    Private Sub pendingContactForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim dialog As PendingContactDialog = DirectCast(sender, PendingContactDialog)
        Dim pendingContact As Contact = dialog.Contact

        Select Case dialog.DialogResult
            Case Windows.Forms.DialogResult.OK
                Select Case dialog.AllowBlockList
                    Case PendingContactDialog.AllowBlockListType.Allow
                        If Not pendingContact.ExistsIn(ListFlag.Allow) Then
                            pendingContact.AddToMembershipList(ListFlag.Allow)
                        End If
                    Case PendingContactDialog.AllowBlockListType.Block
                        If Not pendingContact.ExistsIn(ListFlag.Block) Then
                            pendingContact.AddToMembershipList(ListFlag.Block)
                        End If
                End Select

                If dialog.AddToContactList Then
                    If Not pendingContact.ExistsIn(ListFlag.Contact) Then
                        pendingContact.AddToAddressBook()
                    End If
                End If
            Case Windows.Forms.DialogResult.Cancel
                ' Do nothing
        End Select
    End Sub
#End Region

#Region " Presentation Gui Events "
    Protected Function OpenNewConversationForm(ByVal convClient As ConversationClient) As ConversationForm
        ' After this first message the conversation form takes over, so the main form stops
        ' listening to this client. For a conversation the user started, the handler was never
        ' attached and this removal has no effect.
        RemoveHandler convClient.TextMessageRecieved, AddressOf Me.conversation_TextMessageReceived
        Dim confForm As ConversationForm = Nothing
        For Each oForm As Form In Application.OpenForms
            Dim topicForm As ConversationForm = TryCast(oForm, ConversationForm)
            ' An open conversation form whose participants include the new initiator is reused;
            ' with several matches, the last one found wins. A reused form keeps its own
            ' ConversationClient, and convClient is not passed to it.
            If Not topicForm Is Nothing AndAlso topicForm.ConversationClient.Participants.Contains(convClient.Initiator) Then confForm = topicForm
        Next

        If confForm Is Nothing Then
            confForm = New ConversationForm(Me._msgrClient, convClient)
        End If
        ' The window opens normally when the main form is the active form, and minimized
        ' otherwise.
        confForm.WindowState = CType(IIf(Me Is Form.ActiveForm, FormWindowState.Normal, FormWindowState.Minimized), FormWindowState)
        confForm.Show()
        Return confForm
    End Function
#End Region

#Region " Client Event Handlers "
    Private Sub conversation_TextMessageReceived(ByVal sender As Object, ByVal e As TextMessageReceivedEventArgs)
        If InvokeRequired = True Then
            ' Invoke runs this same handler again on the UI thread and waits for it, so the
            ' form-creating branch below always runs on the UI thread.
            Me.Invoke(New EventHandler(Of TextMessageReceivedEventArgs)(AddressOf Me.conversation_TextMessageReceived), New Object() {sender, e})
        Else
            Dim convForm As ConversationForm = Me.OpenNewConversationForm(DirectCast(sender, ConversationClient))
            ' The event was raised before the form existed, so the message is forwarded to the
            ' form explicitly.
            convForm.RaiseTextMessageReceived(sender, e)
        End If
    End Sub

    Private Sub _msgrClient_SignInCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _msgrClient.SignInCompleted
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of EventArgs)(AddressOf Me._msgrClient_SignInCompleted), New Object() {sender, e})
        Else
            ' Setting the text also fires TextChanged, which resizes the name box and repaints the
            ' status button.
            Me.tbUserDisplayName.Text = Me._msgrClient.DisplayName
            Dim userdata As UserInitialData = Me._msgrClient.InitialData
            Dim inboxCount As Integer = userdata.MailData.InboxUnreadMessages
            ' The designer text holds the {0} placeholder; it is kept in Tag so each sign-in shows its own count.
            If Me.miMainFileGoToEmailInbox.Tag Is Nothing Then Me.miMainFileGoToEmailInbox.Tag = Me.miMainFileGoToEmailInbox.Text
            ' For example, a stored template of "Go to Inbox ({0})" with 3 unread messages gives
            ' "Go to Inbox (3)".
            Me.miMainFileGoToEmailInbox.Text = String.Format(CStr(Me.miMainFileGoToEmailInbox.Tag), inboxCount)
            Dim emailNotif As New NotificationPopup(NotificationPopup.PopupNotificationType.InitialEmailCount, String.Format("You have {0} unread emails in your inbox.", inboxCount))
            emailNotif.Show()

            ' Initialize some pending contact forms:
            For Each pendingContact As Contact In Me._contactList.PendingList
                Dim pendingContactForm As New PendingContactDialog(pendingContact)
                pendingContactForm.Show(Me)
                AddHandler pendingContactForm.FormClosed, AddressOf pendingContactForm_FormClosed
            Next
        End If
    End Sub

    Private Sub _msgrClient_SignedOut(ByVal sender As Object, ByVal e As SignedOutEventArgs) Handles _msgrClient.SignedOut
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of SignedOutEventArgs)(AddressOf Me._msgrClient_SignedOut), New Object() {sender, e})
        Else
            ' Close all conversation forms
            Dim openedConversationForms As New List(Of ConversationForm)
            Dim topicForm As ConversationForm = Nothing
            For Each openForm As Form In Application.OpenForms
                topicForm = TryCast(openForm, ConversationForm)
                If Not topicForm Is Nothing Then
                    openedConversationForms.Add(topicForm)
                End If
            Next
            For Each openedForm As Form In openedConversationForms
                openedForm.Close()
            Next
        End If
    End Sub

    Private Sub _msgrClient_MembershipListContactsAdded(ByVal sender As Object, ByVal e As MembershipListContactsEventArgs) Handles _msgrClient.MembershipListContactsAdded
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of MembershipListContactsEventArgs)(AddressOf Me._msgrClient_MembershipListContactsAdded), New Object() {sender, e})
        Else
            ' Each entry pairs a list flag with a contact. The flag is tested bitwise, so a key
            ' such as Pending combined with another flag still opens a dialog, while entries
            ' without the Pending bit are ignored.
            For Each item As KeyValuePair(Of ListFlag, Contact) In e.Contacts
                If (item.Key And ListFlag.Pending) <> ListFlag.None Then
                    ' Show a window to allow and/or block and/or add to contact list
                    Dim pendingContactForm As New PendingContactDialog(item.Value)
                    pendingContactForm.Show(Me)

                    AddHandler pendingContactForm.FormClosed, AddressOf pendingContactForm_FormClosed
                End If
            Next
        End If
    End Sub

    Private Sub _msgrClient_MembershipListContactsDeleted(ByVal sender As Object, ByVal e As MembershipListContactsEventArgs) Handles _msgrClient.MembershipListContactsDeleted
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of MembershipListContactsEventArgs)(AddressOf Me._msgrClient_MembershipListContactsDeleted), New Object() {sender, e})
        End If
    End Sub

    Private Sub _msgrClient_UserStatusChanged(ByVal sender As Object, ByVal e As OnlineStatusChangedEventArgs) Handles _msgrClient.UserStatusChanged
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of OnlineStatusChangedEventArgs)(AddressOf Me._msgrClient_UserStatusChanged), New Object() {sender, e})
        Else
            ' This is how a status chosen in cmsStatus becomes visible: the check mark and button
            ' image follow the client's reported status, not the click itself.
            Me.UpdateUserDetails()
        End If
    End Sub

    Private Sub _msgrClient_ContactStatusChanged(ByVal sender As Object, ByVal e As OnlineStatusChangedEventArgs) Handles _msgrClient.ContactStatusChanged
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of OnlineStatusChangedEventArgs)(AddressOf Me._msgrClient_ContactStatusChanged), New Object() {sender, e})
        Else
            ' Status reports flagged as initial notifications never produce a popup.
            If e.IsInitialNotification Then Return
            ' Only a change from Offline to any other status counts as signing in. Going offline,
            ' or moving between two non-Offline statuses, shows nothing.
            If e.PreviousStatus = OnlineStatus.Offline _
            AndAlso Not e.Contact.Status = OnlineStatus.Offline Then
                Dim msgBalloon As New NotificationPopup(NotificationPopup.PopupNotificationType.ContactSignedIn, e.Contact.GetViewableName & " has signed in.")
                msgBalloon.Tag = e.Contact
                msgBalloon.Show()
                ' The click handler is attached here, and notifPopup_MessageClicked reads the
                ' contact back from Tag.
                AddHandler msgBalloon.MessageClicked, AddressOf notifPopup_MessageClicked
                Using player As New System.Media.SoundPlayer(My.Resources.signedInSound)
                    player.Play()
                End Using
            End If
        End If
    End Sub

    Private Sub _msgrClient_ConversationStarted(ByVal sender As Object, ByVal e As NewConversationStartedEventArgs) Handles _msgrClient.ConversationStarted
        If InvokeRequired = True Then
            Me.Invoke(New EventHandler(Of NewConversationStartedEventArgs)(AddressOf Me._msgrClient_ConversationStarted), New Object() {sender, e})
        Else
            ' A conversation started by the user opens its window at once. One started by someone
            ' else only gets a message handler, so its window appears with the first received
            ' message.
            If e.ConversationClient.Initiator Is Me._contactList.UserContact Then
                Me.OpenNewConversationForm(e.ConversationClient)
            Else
                AddHandler e.ConversationClient.TextMessageRecieved, AddressOf Me.conversation_TextMessageReceived
            End If
        End If
    End Sub
#End Region

#Region " Address Book Event Handlers "
    Private Sub _contactList_ContactAddCompleted(ByVal sender As Object, ByVal e As ContactEventArgs) Handles _contactList.ContactAddCompleted
        ' The groups recorded on the contact before the add (see miGroupAddContact_Click) are
        ' copied to an array before Clear, and the copy is then passed to AddToGroups. A contact
        ' with no groups is left alone.
        If e.Contact.Groups.Count > 0 Then
            Dim groups As Group() = e.Contact.Groups.ToArray
            e.Contact.Groups.Clear()
            e.Contact.AddToGroups(groups)
        End If
    End Sub
#End Region

End Class
