Namespace Gui

    ''' <summary>
    ''' The main window's contact list: the address book's groups with their contacts, the contacts
    ''' in no group and, under NonMessengerGroup, the contacts that aren't messenger users. It
    ''' follows the client's events and rebuilds itself on the UI thread.
    ''' </summary>
    Public Class ContactView
        Inherits TreeView

        ''' <summary>
        ''' Events from this field are handled through the Handles clause on _client_Changed, so
        ''' assigning it through Client moves those handlers to the new client.
        ''' </summary>
        Private WithEvents _client As MsnClient
        ''' <summary>
        ''' This is kept apart from _client so that its AddressBookChanged event can be handled too.
        ''' The Client setter always replaces it together with _client.
        ''' </summary>
        Private WithEvents _contactList As UserContactList
        ''' <summary>
        ''' This group belongs to the view and never appears in AddressBookGroups, so
        ''' OnAfterLabelEdit never sends a rename for it. RefreshContacts adds its node last on
        ''' every rebuild, even when the group is empty.
        ''' </summary>
        Private ReadOnly _nonMessengerGroup As New Group("Non-Messenger Contacts")
        ''' <summary>
        ''' These are the tags of group nodes the user has collapsed. The list outlives
        ''' RefreshContacts, which recreates every node, and each rebuilt group node is expanded
        ''' unless its tag is in here.
        ''' </summary>
        Private ReadOnly _collapsedGroups As New List(Of Group)
        ''' <summary>
        ''' While this is set, collapse events are not recorded as the user's choice.
        ''' </summary>
        Private _isRefreshing As Boolean

        Public Property Client() As MsnClient
            Get
                Return _client
            End Get
            Set(ByVal value As MsnClient)
                _client = value
                ' Setting Nothing clears both fields, so the next refresh leaves the tree empty.
                _contactList = If(value Is Nothing, Nothing, value.ContactList)
                Me.RefreshContacts()
            End Set
        End Property

        ''' <summary>
        ''' A right-click on a contact node shows this menu; Nothing shows no menu.
        ''' </summary>
        Public Property ContactContextMenuStrip() As ContextMenuStrip
        Public Property GroupContextMenuStrip() As ContextMenuStrip
        ''' <summary>Draws status images and names itself; DrawMode must be OwnerDrawAll.</summary>
        Public Property UseCustomDrawing() As Boolean

        Public ReadOnly Property NonMessengerGroup() As Group
            Get
                Return _nonMessengerGroup
            End Get
        End Property

        Public ReadOnly Property SelectedGroup() As Group
            Get
                If Me.SelectedNode Is Nothing Then Return Nothing
                ' This gives Nothing when the selected node is a contact.
                Return TryCast(Me.SelectedNode.Tag, Group)
            End Get
        End Property

        Public ReadOnly Property SelectedContact() As Contact
            Get
                If Me.SelectedNode Is Nothing Then Return Nothing
                Return TryCast(Me.SelectedNode.Tag, Contact)
            End Get
        End Property

        ''' <summary>The group the selected contact stands under; Nothing for a contact in no group.</summary>
        Public ReadOnly Property SelectedContactGroup() As Group
            Get
                ' A contact at the root has no parent node. A contact under the non-messenger node
                ' gives NonMessengerGroup.
                If Me.SelectedContact Is Nothing OrElse Me.SelectedNode.Parent Is Nothing Then Return Nothing
                Return TryCast(Me.SelectedNode.Parent.Tag, Group)
            End Get
        End Property

        Public Sub BeginNodeEdit(ByVal node As TreeNode)
            ' LabelEdit is turned on only for this edit, and OnAfterLabelEdit turns it off again,
            ' so a click alone never starts an edit.
            Me.LabelEdit = True
            node.BeginEdit()
        End Sub

        ''' <summary>A group's new name goes to the library; the node follows when the address book changes.</summary>
        Protected Overrides Sub OnAfterLabelEdit(ByVal e As NodeLabelEditEventArgs)
            Me.LabelEdit = False
            ' The typed label is always thrown away, and the node keeps its old text until a
            ' refresh rebuilds it from the new name. The rename is sent only for a group still in
            ' the address book, with a non-empty label that differs from the current name.
            e.CancelEdit = True
            Dim group As Group = TryCast(e.Node.Tag, Group)
            If group IsNot Nothing AndAlso _contactList.AddressBookGroups.Contains(group) _
                AndAlso Not String.IsNullOrEmpty(e.Label) AndAlso e.Label <> group.Name Then
                _contactList.GroupRename(group, e.Label)
            End If
            MyBase.OnAfterLabelEdit(e)
        End Sub

        ''' <summary>A right-click selects the node under the mouse and shows its menu.</summary>
        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            If e.Button <> MouseButtons.Right Then Return
            Me.SelectedNode = e.Node
            ' The menu is chosen by the node's tag: a Group tag gets the group menu and any other
            ' tag gets the contact menu.
            Dim menu As ContextMenuStrip = If(TypeOf e.Node.Tag Is Group, Me.GroupContextMenuStrip, Me.ContactContextMenuStrip)
            If menu IsNot Nothing Then menu.Show(Me, e.Location)
        End Sub

        Protected Overrides Sub OnAfterCollapse(ByVal e As TreeViewEventArgs)
            ' Only group nodes have children, so only group tags land here. The Contains check
            ' keeps duplicates out.
            If Not _isRefreshing AndAlso Not _collapsedGroups.Contains(e.Node.Tag) Then _collapsedGroups.Add(e.Node.Tag)
            MyBase.OnAfterCollapse(e)
            ' Custom drawing uses IsExpanded to choose the group image, so the node must be
            ' repainted.
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnAfterExpand(ByVal e As TreeViewEventArgs)
            ' Remove does nothing when the tag isn't in the list.
            _collapsedGroups.Remove(e.Node.Tag)
            MyBase.OnAfterExpand(e)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ' RefreshContacts does nothing without a handle, so a Client set before the control is
            ' shown is drawn here.
            Me.RefreshContacts()
        End Sub

        ''' <summary>
        ''' These events may be raised off the UI thread. RefreshContacts moves itself to the UI
        ''' thread before touching the nodes.
        ''' </summary>
        Private Sub _client_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _client.SignInCompleted, _client.ContactStatusChanged, _contactList.AddressBookChanged
            Me.RefreshContacts()
        End Sub

        Private Sub RefreshContacts()
            If Not Me.IsHandleCreated Then Return
            If Me.InvokeRequired Then
                ' Invoke is synchronous, so the thread that raised the event waits until the
                ' rebuild is done.
                Me.Invoke(New MethodInvoker(AddressOf Me.RefreshContacts))
                Return
            End If

            ' The selection is remembered by its tag and its parent's tag, because a contact in
            ' two groups has one node under each of them.
            Dim selectedTag As Object = Nothing
            Dim selectedParentTag As Object = Nothing
            If Me.SelectedNode IsNot Nothing Then
                selectedTag = Me.SelectedNode.Tag
                If Me.SelectedNode.Parent IsNot Nothing Then selectedParentTag = Me.SelectedNode.Parent.Tag
            End If

            ' BeginUpdate holds back repainting while nodes are cleared and re-added. Clearing the
            ' nodes loses their expansion state, which the loop below restores.
            _isRefreshing = True
            Me.BeginUpdate()
            Me.Nodes.Clear()
            If _contactList IsNot Nothing Then
                ' A single snapshot feeds all three passes below.
                Dim contacts As Contact() = _contactList.AddressBookContacts.ToArray()
                For Each group As Group In _contactList.AddressBookGroups.ToArray()
                    ' Every address-book group gets a node, even an empty one. A messenger user in
                    ' several groups is listed under each of those groups.
                    Me.AddGroupNode(group, contacts.Where(Function(c) c.IsMessengerUser AndAlso c.Groups.Contains(group)))
                Next
                ' Messenger users in no group go at the root, after all the group nodes.
                For Each contact As Contact In contacts.Where(Function(c) c.IsMessengerUser AndAlso c.Groups.Count = 0)
                    Me.Nodes.Add(New TreeNode(contact.GetViewableName()) With {.Tag = contact})
                Next
                ' Contacts that are not messenger users are listed only here, whatever groups they
                ' are in.
                Me.AddGroupNode(_nonMessengerGroup, contacts.Where(Function(c) Not c.IsMessengerUser))
            End If

            For Each node As TreeNode In Me.AllNodes()
                If TypeOf node.Tag Is Group AndAlso Not _collapsedGroups.Contains(node.Tag) Then node.Expand()
                ' A root node matches on its tag alone, and a child must also sit under the same
                ' parent. For example, a contact selected under group A stays selected under A
                ' even if it also appears under B. If nothing was selected, selectedTag is Nothing
                ' and no node matches.
                If node.Tag Is selectedTag AndAlso (node.Parent Is Nothing OrElse node.Parent.Tag Is selectedParentTag) Then
                    Me.SelectedNode = node
                End If
            Next
            Me.EndUpdate()
            _isRefreshing = False
        End Sub

        Private Sub AddGroupNode(ByVal group As Group, ByVal contacts As IEnumerable(Of Contact))
            ' The contacts query runs here, when this loop enumerates it.
            Dim groupNode As New TreeNode(group.Name) With {.Tag = group}
            For Each contact As Contact In contacts
                groupNode.Nodes.Add(New TreeNode(contact.GetViewableName()) With {.Tag = contact})
            Next
            Me.Nodes.Add(groupNode)
        End Sub

        ''' <summary>
        ''' This walks only two levels, which is all the tree ever holds: groups with their
        ''' contacts, plus root contacts.
        ''' </summary>
        Private Iterator Function AllNodes() As IEnumerable(Of TreeNode)
            For Each node As TreeNode In Me.Nodes
                Yield node
                For Each child As TreeNode In node.Nodes
                    Yield child
                Next
            Next
        End Function

        Private Function GetStatusImage(ByVal contact As Contact) As Image
            ' A blocked contact shows the blocked image whatever its status. Statuses not named
            ' below, such as away-type statuses, fall to the away image.
            If _contactList.BlockList.Contains(contact) Then Return My.Resources.blocked
            Select Case contact.Status
                Case OnlineStatus.Online
                    Return My.Resources.status_online
                Case OnlineStatus.Busy, OnlineStatus.OnThePhone
                    Return My.Resources.status_busy
                Case OnlineStatus.Offline, OnlineStatus.Hidden
                    Return My.Resources.status_offline
                Case Else
                    Return My.Resources.status_away
            End Select
        End Function

        Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
            If Not Me.UseCustomDrawing Then
                ' Without custom drawing, the system draws the node.
                e.DrawDefault = True
                MyBase.OnDrawNode(e)
                Return
            End If

            Dim isSelected As Boolean = (e.State And TreeNodeStates.Selected) <> 0
            e.Graphics.FillRectangle(If(isSelected, SystemBrushes.Highlight, SystemBrushes.Window), e.Bounds)

            Dim image As Image
            Dim text As String
            Dim font As Font = Me.Font
            Dim group As Group = TryCast(e.Node.Tag, Group)
            If group IsNot Nothing Then
                image = If(e.Node.IsExpanded, My.Resources.group_expanded, My.Resources.group_collapsed)
                ' Every child of a group node is a contact node, so the cast holds. A child counts
                ' as online when its status is anything but Offline; for example, 2 such contacts
                ' out of 5 give "Friends (2/5)".
                Dim online As Integer = e.Node.Nodes.Cast(Of TreeNode)().Count(Function(n) DirectCast(n.Tag, Contact).Status <> OnlineStatus.Offline)
                text = String.Format("{0} ({1}/{2})", group.Name, online, e.Node.Nodes.Count)
                ' A new bold font is made for each group node drawn. It is disposed at the end of
                ' this method, and only in the group case, because Me.Font must stay alive.
                font = New Font(Me.Font, FontStyle.Bold)
            Else
                Dim contact As Contact = DirectCast(e.Node.Tag, Contact)
                image = Me.GetStatusImage(contact)
                text = contact.GetViewableName()
                ' Statuses other than Online and Offline add their name in parentheses after the
                ' contact's name.
                If contact.Status <> OnlineStatus.Online AndAlso contact.Status <> OnlineStatus.Offline Then
                    text &= " (" & MsnHelper.GetNameFromStatus(contact.Status) & ")"
                End If
            End If

            ' The image starts 2 pixels into the node's indent and the text starts 20 pixels after
            ' that. For example, with Indent 19 a contact at level 1 gets its image at x 21 and
            ' its text at x 41. In a row 20 pixels high, the 16-pixel image sits 2 pixels down. A
            ' negative text width is clamped to 0.
            Dim x As Integer = e.Node.Level * Me.Indent + 2
            e.Graphics.DrawImage(image, x, e.Bounds.Y + (e.Bounds.Height - 16) \ 2, 16, 16)
            Dim textBounds As New Rectangle(x + 20, e.Bounds.Y, Math.Max(e.Bounds.Width - x - 20, 0), e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, text, font, textBounds, If(isSelected, SystemColors.HighlightText, Me.ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            If group IsNot Nothing Then font.Dispose()
        End Sub
    End Class

End Namespace
