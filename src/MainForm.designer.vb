<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.cmsGroup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miGroupRename = New System.Windows.Forms.ToolStripMenuItem
        Me.miGroupDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tssGroup1 = New System.Windows.Forms.ToolStripSeparator
        Me.miGroupCreate = New System.Windows.Forms.ToolStripMenuItem
        Me.tssGroup2 = New System.Windows.Forms.ToolStripSeparator
        Me.miGroupAddContact = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsContact = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miContactSendIm = New System.Windows.Forms.ToolStripMenuItem
        Me.tssContact1 = New System.Windows.Forms.ToolStripSeparator
        Me.miContactRename = New System.Windows.Forms.ToolStripMenuItem
        Me.miContactEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.miContactBlock = New System.Windows.Forms.ToolStripMenuItem
        Me.miContactDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.msMain = New System.Windows.Forms.MenuStrip
        Me.miMainFile = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainFileSignOut = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainFile1 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainFileStatus = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsStatus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miStatusOnline = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusBusy = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusIdle = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusBeRightBack = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusAway = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusOnThePhone = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusOutToLunch = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusHidden = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainFilePersonalMessage = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainFile2 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainFileGoTo = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainFileGoToMsnHome = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainFileGoToEmailInbox = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainFile3 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainContacts = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainContactsAddContact = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainContactsDeleteContact = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainContactsEditContact = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainContacts1 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainContactsCreateGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainContactsDeleteGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainActions = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainActionsSendIm = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainActionsSendEmail = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainActionsSendFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainTools = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainToolsAlwaysOnTop = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainTools1 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainToolsPlugIns = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainTools2 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainToolsOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainHelpSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainHelp1 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainHelpSupportForums = New System.Windows.Forms.ToolStripMenuItem
        Me.miMainHelpSubmitBug = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMainHelp2 = New System.Windows.Forms.ToolStripSeparator
        Me.miMainHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.bUserStatus = New System.Windows.Forms.Button
        Me.tbUserDisplayName = New System.Windows.Forms.TextBox
        Me.cvContacts = New MessengerDotNet.Client.Gui.ContactView
        Me.cmsGroup.SuspendLayout()
        Me.cmsContact.SuspendLayout()
        Me.msMain.SuspendLayout()
        Me.cmsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsGroup
        '
        Me.cmsGroup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miGroupRename, Me.miGroupDelete, Me.tssGroup1, Me.miGroupCreate, Me.tssGroup2, Me.miGroupAddContact})
        Me.cmsGroup.Name = "cmsGroup"
        Me.cmsGroup.Size = New System.Drawing.Size(191, 104)
        '
        'miGroupRename
        '
        Me.miGroupRename.Name = "miGroupRename"
        Me.miGroupRename.Size = New System.Drawing.Size(190, 22)
        Me.miGroupRename.Text = "&Rename"
        '
        'miGroupDelete
        '
        Me.miGroupDelete.Image = My.Resources.user_delete
        Me.miGroupDelete.Name = "miGroupDelete"
        Me.miGroupDelete.Size = New System.Drawing.Size(190, 22)
        Me.miGroupDelete.Text = "&Delete"
        '
        'tssGroup1
        '
        Me.tssGroup1.Name = "tssGroup1"
        Me.tssGroup1.Size = New System.Drawing.Size(187, 6)
        '
        'miGroupCreate
        '
        Me.miGroupCreate.Image = My.Resources.group_add
        Me.miGroupCreate.Name = "miGroupCreate"
        Me.miGroupCreate.Size = New System.Drawing.Size(190, 22)
        Me.miGroupCreate.Text = "&Create Group"
        '
        'tssGroup2
        '
        Me.tssGroup2.Name = "tssGroup2"
        Me.tssGroup2.Size = New System.Drawing.Size(187, 6)
        '
        'miGroupAddContact
        '
        Me.miGroupAddContact.Image = My.Resources.user_add
        Me.miGroupAddContact.Name = "miGroupAddContact"
        Me.miGroupAddContact.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.miGroupAddContact.Size = New System.Drawing.Size(190, 22)
        Me.miGroupAddContact.Text = "&Add Contact"
        '
        'cmsContact
        '
        Me.cmsContact.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miContactSendIm, Me.tssContact1, Me.miContactRename, Me.miContactEdit, Me.miContactBlock, Me.miContactDelete})
        Me.cmsContact.Name = "cmsContact"
        Me.cmsContact.Size = New System.Drawing.Size(196, 120)
        '
        'miContactSendIm
        '
        Me.miContactSendIm.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.miContactSendIm.Name = "miContactSendIm"
        Me.miContactSendIm.Size = New System.Drawing.Size(195, 22)
        Me.miContactSendIm.Text = "&Send Instant Message"
        '
        'tssContact1
        '
        Me.tssContact1.Name = "tssContact1"
        Me.tssContact1.Size = New System.Drawing.Size(192, 6)
        '
        'miContactRename
        '
        Me.miContactRename.Name = "miContactRename"
        Me.miContactRename.Size = New System.Drawing.Size(195, 22)
        Me.miContactRename.Text = "&Rename"
        '
        'miContactEdit
        '
        Me.miContactEdit.Image = My.Resources.user_edit
        Me.miContactEdit.Name = "miContactEdit"
        Me.miContactEdit.Size = New System.Drawing.Size(195, 22)
        Me.miContactEdit.Text = "&Edit"
        '
        'miContactBlock
        '
        Me.miContactBlock.Image = My.Resources.user_block
        Me.miContactBlock.Name = "miContactBlock"
        Me.miContactBlock.Size = New System.Drawing.Size(195, 22)
        Me.miContactBlock.Text = "&Block"
        '
        'miContactDelete
        '
        Me.miContactDelete.Image = My.Resources.user_delete
        Me.miContactDelete.Name = "miContactDelete"
        Me.miContactDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.miContactDelete.Size = New System.Drawing.Size(195, 22)
        Me.miContactDelete.Text = "&Delete"
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainFile, Me.miMainContacts, Me.miMainActions, Me.miMainTools, Me.miMainHelp})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Size = New System.Drawing.Size(464, 24)
        Me.msMain.TabIndex = 0
        '
        'miMainFile
        '
        Me.miMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainFileSignOut, Me.tssMainFile1, Me.miMainFileStatus, Me.miMainFilePersonalMessage, Me.tssMainFile2, Me.miMainFileGoTo, Me.tssMainFile3, Me.miMainFileExit})
        Me.miMainFile.Name = "miMainFile"
        Me.miMainFile.Size = New System.Drawing.Size(37, 20)
        Me.miMainFile.Text = "&File"
        '
        'miMainFileSignOut
        '
        Me.miMainFileSignOut.Image = My.Resources.disconnect
        Me.miMainFileSignOut.Name = "miMainFileSignOut"
        Me.miMainFileSignOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.miMainFileSignOut.Size = New System.Drawing.Size(177, 22)
        Me.miMainFileSignOut.Text = "Sign &Out"
        '
        'tssMainFile1
        '
        Me.tssMainFile1.Name = "tssMainFile1"
        Me.tssMainFile1.Size = New System.Drawing.Size(174, 6)
        '
        'miMainFileStatus
        '
        Me.miMainFileStatus.DropDown = Me.cmsStatus
        Me.miMainFileStatus.Image = My.Resources.user
        Me.miMainFileStatus.Name = "miMainFileStatus"
        Me.miMainFileStatus.Size = New System.Drawing.Size(177, 22)
        Me.miMainFileStatus.Text = "&Status"
        '
        'cmsStatus
        '
        Me.cmsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miStatusOnline, Me.miStatusBusy, Me.miStatusIdle, Me.miStatusBeRightBack, Me.miStatusAway, Me.miStatusOnThePhone, Me.miStatusOutToLunch, Me.miStatusHidden})
        Me.cmsStatus.Name = "cmsStatus"
        Me.cmsStatus.OwnerItem = Me.miMainFileStatus
        Me.cmsStatus.Size = New System.Drawing.Size(68, 180)
        '
        'miStatusOnline
        '
        Me.miStatusOnline.Image = My.Resources.status_online
        Me.miStatusOnline.Name = "miStatusOnline"
        Me.miStatusOnline.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOnline.Tag = "Online"
        '
        'miStatusBusy
        '
        Me.miStatusBusy.Image = My.Resources.status_busy
        Me.miStatusBusy.Name = "miStatusBusy"
        Me.miStatusBusy.Size = New System.Drawing.Size(67, 22)
        Me.miStatusBusy.Tag = "Busy"
        '
        'miStatusIdle
        '
        Me.miStatusIdle.Image = My.Resources.status_away
        Me.miStatusIdle.Name = "miStatusIdle"
        Me.miStatusIdle.Size = New System.Drawing.Size(67, 22)
        Me.miStatusIdle.Tag = "Idle"
        '
        'miStatusBeRightBack
        '
        Me.miStatusBeRightBack.Image = My.Resources.status_away
        Me.miStatusBeRightBack.Name = "miStatusBeRightBack"
        Me.miStatusBeRightBack.Size = New System.Drawing.Size(67, 22)
        Me.miStatusBeRightBack.Tag = "BeRightBack"
        '
        'miStatusAway
        '
        Me.miStatusAway.Image = My.Resources.status_away
        Me.miStatusAway.Name = "miStatusAway"
        Me.miStatusAway.Size = New System.Drawing.Size(67, 22)
        Me.miStatusAway.Tag = "Away"
        '
        'miStatusOnThePhone
        '
        Me.miStatusOnThePhone.Image = My.Resources.status_busy
        Me.miStatusOnThePhone.Name = "miStatusOnThePhone"
        Me.miStatusOnThePhone.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOnThePhone.Tag = "OnThePhone"
        '
        'miStatusOutToLunch
        '
        Me.miStatusOutToLunch.Image = My.Resources.status_away
        Me.miStatusOutToLunch.Name = "miStatusOutToLunch"
        Me.miStatusOutToLunch.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOutToLunch.Tag = "OutToLunch"
        '
        'miStatusHidden
        '
        Me.miStatusHidden.Image = My.Resources.status_offline
        Me.miStatusHidden.Name = "miStatusHidden"
        Me.miStatusHidden.Size = New System.Drawing.Size(67, 22)
        Me.miStatusHidden.Tag = "Hidden"
        '
        'miMainFilePersonalMessage
        '
        Me.miMainFilePersonalMessage.Name = "miMainFilePersonalMessage"
        Me.miMainFilePersonalMessage.Size = New System.Drawing.Size(177, 22)
        Me.miMainFilePersonalMessage.Text = "&Personal Message..."
        '
        'tssMainFile2
        '
        Me.tssMainFile2.Name = "tssMainFile2"
        Me.tssMainFile2.Size = New System.Drawing.Size(174, 6)
        '
        'miMainFileGoTo
        '
        Me.miMainFileGoTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainFileGoToMsnHome, Me.miMainFileGoToEmailInbox})
        Me.miMainFileGoTo.Name = "miMainFileGoTo"
        Me.miMainFileGoTo.Size = New System.Drawing.Size(177, 22)
        Me.miMainFileGoTo.Text = "&Go To"
        '
        'miMainFileGoToMsnHome
        '
        Me.miMainFileGoToMsnHome.Name = "miMainFileGoToMsnHome"
        Me.miMainFileGoToMsnHome.Size = New System.Drawing.Size(200, 22)
        Me.miMainFileGoToMsnHome.Text = "&MSN Home"
        '
        'miMainFileGoToEmailInbox
        '
        Me.miMainFileGoToEmailInbox.Image = My.Resources.email_open
        Me.miMainFileGoToEmailInbox.Name = "miMainFileGoToEmailInbox"
        Me.miMainFileGoToEmailInbox.Size = New System.Drawing.Size(200, 22)
        Me.miMainFileGoToEmailInbox.Text = "Email &Inbox ({0} unread)"
        '
        'tssMainFile3
        '
        Me.tssMainFile3.Name = "tssMainFile3"
        Me.tssMainFile3.Size = New System.Drawing.Size(174, 6)
        '
        'miMainFileExit
        '
        Me.miMainFileExit.Image = My.Resources.door
        Me.miMainFileExit.Name = "miMainFileExit"
        Me.miMainFileExit.Size = New System.Drawing.Size(177, 22)
        Me.miMainFileExit.Text = "E&xit"
        '
        'miMainContacts
        '
        Me.miMainContacts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainContactsAddContact, Me.miMainContactsDeleteContact, Me.miMainContactsEditContact, Me.tssMainContacts1, Me.miMainContactsCreateGroup, Me.miMainContactsDeleteGroup})
        Me.miMainContacts.Name = "miMainContacts"
        Me.miMainContacts.Size = New System.Drawing.Size(66, 20)
        Me.miMainContacts.Text = "&Contacts"
        '
        'miMainContactsAddContact
        '
        Me.miMainContactsAddContact.Image = My.Resources.user_add
        Me.miMainContactsAddContact.Name = "miMainContactsAddContact"
        Me.miMainContactsAddContact.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.miMainContactsAddContact.Size = New System.Drawing.Size(190, 22)
        Me.miMainContactsAddContact.Text = "&Add Contact"
        '
        'miMainContactsDeleteContact
        '
        Me.miMainContactsDeleteContact.Image = My.Resources.user_delete
        Me.miMainContactsDeleteContact.Name = "miMainContactsDeleteContact"
        Me.miMainContactsDeleteContact.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.miMainContactsDeleteContact.Size = New System.Drawing.Size(190, 22)
        Me.miMainContactsDeleteContact.Text = "&Delete Contact"
        '
        'miMainContactsEditContact
        '
        Me.miMainContactsEditContact.Image = My.Resources.user_edit
        Me.miMainContactsEditContact.Name = "miMainContactsEditContact"
        Me.miMainContactsEditContact.Size = New System.Drawing.Size(190, 22)
        Me.miMainContactsEditContact.Text = "&Edit Contact"
        '
        'tssMainContacts1
        '
        Me.tssMainContacts1.Name = "tssMainContacts1"
        Me.tssMainContacts1.Size = New System.Drawing.Size(187, 6)
        '
        'miMainContactsCreateGroup
        '
        Me.miMainContactsCreateGroup.Image = My.Resources.group_add
        Me.miMainContactsCreateGroup.Name = "miMainContactsCreateGroup"
        Me.miMainContactsCreateGroup.Size = New System.Drawing.Size(190, 22)
        Me.miMainContactsCreateGroup.Text = "&Create Group"
        '
        'miMainContactsDeleteGroup
        '
        Me.miMainContactsDeleteGroup.Image = My.Resources.group_delete
        Me.miMainContactsDeleteGroup.Name = "miMainContactsDeleteGroup"
        Me.miMainContactsDeleteGroup.Size = New System.Drawing.Size(190, 22)
        Me.miMainContactsDeleteGroup.Text = "&Delete Group"
        '
        'miMainActions
        '
        Me.miMainActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainActionsSendIm, Me.miMainActionsSendEmail, Me.miMainActionsSendFiles})
        Me.miMainActions.Name = "miMainActions"
        Me.miMainActions.Size = New System.Drawing.Size(59, 20)
        Me.miMainActions.Text = "&Actions"
        '
        'miMainActionsSendIm
        '
        Me.miMainActionsSendIm.Image = My.Resources.user_comment
        Me.miMainActionsSendIm.Name = "miMainActionsSendIm"
        Me.miMainActionsSendIm.Size = New System.Drawing.Size(197, 22)
        Me.miMainActionsSendIm.Text = "Send &Instant Message..."
        '
        'miMainActionsSendEmail
        '
        Me.miMainActionsSendEmail.Image = My.Resources.email_write
        Me.miMainActionsSendEmail.Name = "miMainActionsSendEmail"
        Me.miMainActionsSendEmail.Size = New System.Drawing.Size(197, 22)
        Me.miMainActionsSendEmail.Text = "Send &Email..."
        '
        'miMainActionsSendFiles
        '
        Me.miMainActionsSendFiles.Image = My.Resources.file_send
        Me.miMainActionsSendFiles.Name = "miMainActionsSendFiles"
        Me.miMainActionsSendFiles.Size = New System.Drawing.Size(197, 22)
        Me.miMainActionsSendFiles.Text = "Send &Files..."
        '
        'miMainTools
        '
        Me.miMainTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainToolsAlwaysOnTop, Me.tssMainTools1, Me.miMainToolsPlugIns, Me.tssMainTools2, Me.miMainToolsOptions})
        Me.miMainTools.Name = "miMainTools"
        Me.miMainTools.Size = New System.Drawing.Size(48, 20)
        Me.miMainTools.Text = "&Tools"
        '
        'miMainToolsAlwaysOnTop
        '
        Me.miMainToolsAlwaysOnTop.Checked = My.MySettings.Default.MainFormAlwaysOnTop
        Me.miMainToolsAlwaysOnTop.CheckOnClick = True
        Me.miMainToolsAlwaysOnTop.Name = "miMainToolsAlwaysOnTop"
        Me.miMainToolsAlwaysOnTop.Size = New System.Drawing.Size(152, 22)
        Me.miMainToolsAlwaysOnTop.Text = "Always on &Top"
        '
        'tssMainTools1
        '
        Me.tssMainTools1.Name = "tssMainTools1"
        Me.tssMainTools1.Size = New System.Drawing.Size(149, 6)
        '
        'miMainToolsPlugIns
        '
        Me.miMainToolsPlugIns.Image = My.Resources.plugin
        Me.miMainToolsPlugIns.Name = "miMainToolsPlugIns"
        Me.miMainToolsPlugIns.Size = New System.Drawing.Size(152, 22)
        Me.miMainToolsPlugIns.Text = "&Plug-ins..."
        '
        'tssMainTools2
        '
        Me.tssMainTools2.Name = "tssMainTools2"
        Me.tssMainTools2.Size = New System.Drawing.Size(149, 6)
        '
        'miMainToolsOptions
        '
        Me.miMainToolsOptions.Name = "miMainToolsOptions"
        Me.miMainToolsOptions.Size = New System.Drawing.Size(152, 22)
        Me.miMainToolsOptions.Text = "&Options..."
        '
        'miMainHelp
        '
        Me.miMainHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainHelpContents, Me.miMainHelpIndex, Me.miMainHelpSearch, Me.tssMainHelp1, Me.miMainHelpSupportForums, Me.miMainHelpSubmitBug, Me.tssMainHelp2, Me.miMainHelpAbout})
        Me.miMainHelp.Name = "miMainHelp"
        Me.miMainHelp.Size = New System.Drawing.Size(44, 20)
        Me.miMainHelp.Text = "&Help"
        '
        'miMainHelpContents
        '
        Me.miMainHelpContents.Image = My.Resources.contents
        Me.miMainHelpContents.Name = "miMainHelpContents"
        Me.miMainHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.miMainHelpContents.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpContents.Text = "&Contents"
        '
        'miMainHelpIndex
        '
        Me.miMainHelpIndex.Image = My.Resources.help
        Me.miMainHelpIndex.Name = "miMainHelpIndex"
        Me.miMainHelpIndex.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpIndex.Text = "&Index"
        '
        'miMainHelpSearch
        '
        Me.miMainHelpSearch.Image = My.Resources.search
        Me.miMainHelpSearch.Name = "miMainHelpSearch"
        Me.miMainHelpSearch.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpSearch.Text = "&Search"
        '
        'tssMainHelp1
        '
        Me.tssMainHelp1.Name = "tssMainHelp1"
        Me.tssMainHelp1.Size = New System.Drawing.Size(156, 6)
        '
        'miMainHelpSupportForums
        '
        Me.miMainHelpSupportForums.Name = "miMainHelpSupportForums"
        Me.miMainHelpSupportForums.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpSupportForums.Text = "Support &Forums"
        '
        'miMainHelpSubmitBug
        '
        Me.miMainHelpSubmitBug.Name = "miMainHelpSubmitBug"
        Me.miMainHelpSubmitBug.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpSubmitBug.Text = "Submit &Bug"
        '
        'tssMainHelp2
        '
        Me.tssMainHelp2.Name = "tssMainHelp2"
        Me.tssMainHelp2.Size = New System.Drawing.Size(156, 6)
        '
        'miMainHelpAbout
        '
        Me.miMainHelpAbout.Image = My.Resources.information
        Me.miMainHelpAbout.Name = "miMainHelpAbout"
        Me.miMainHelpAbout.Size = New System.Drawing.Size(159, 22)
        Me.miMainHelpAbout.Text = "&About..."
        '
        'bUserStatus
        '
        Me.bUserStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bUserStatus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bUserStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bUserStatus.Location = New System.Drawing.Point(0, 24)
        Me.bUserStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.bUserStatus.Name = "bUserStatus"
        Me.bUserStatus.Size = New System.Drawing.Size(464, 23)
        Me.bUserStatus.TabIndex = 1
        Me.bUserStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bUserStatus.UseVisualStyleBackColor = True
        '
        'tbUserDisplayName
        '
        Me.tbUserDisplayName.BackColor = System.Drawing.SystemColors.Control
        Me.tbUserDisplayName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbUserDisplayName.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbUserDisplayName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbUserDisplayName.Location = New System.Drawing.Point(22, 29)
        Me.tbUserDisplayName.Margin = New System.Windows.Forms.Padding(0)
        Me.tbUserDisplayName.Name = "tbUserDisplayName"
        Me.tbUserDisplayName.Size = New System.Drawing.Size(200, 13)
        Me.tbUserDisplayName.TabIndex = 5
        Me.tbUserDisplayName.Text = "Display Name"
        '
        'cvContacts
        '
        Me.cvContacts.AllowDrop = True
        Me.cvContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cvContacts.BackColor = System.Drawing.SystemColors.Window
        Me.cvContacts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cvContacts.Client = Nothing
        Me.cvContacts.ContactContextMenuStrip = Me.cmsContact
        Me.cvContacts.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.cvContacts.GroupContextMenuStrip = Me.cmsGroup
        Me.cvContacts.Location = New System.Drawing.Point(0, 48)
        Me.cvContacts.Margin = New System.Windows.Forms.Padding(0)
        Me.cvContacts.Name = "cvContacts"
        Me.cvContacts.ShowPlusMinus = False
        Me.cvContacts.Size = New System.Drawing.Size(464, 556)
        Me.cvContacts.Sorted = True
        Me.cvContacts.TabIndex = 4
        Me.cvContacts.UseCustomDrawing = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 604)
        Me.Controls.Add(Me.cvContacts)
        Me.Controls.Add(Me.tbUserDisplayName)
        Me.Controls.Add(Me.msMain)
        Me.Controls.Add(Me.bUserStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMain
        Me.Name = "MainForm"
        Me.Text = "Messenger.NET"
        Me.cmsGroup.ResumeLayout(False)
        Me.cmsContact.ResumeLayout(False)
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.cmsStatus.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmsGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miGroupRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miGroupDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssGroup1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miGroupCreate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssGroup2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miGroupAddContact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsContact As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miContactRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miContactDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssContact1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miContactSendIm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents miMainFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainFileSignOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainFile1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cvContacts As MessengerDotNet.Client.Gui.ContactView
    Friend WithEvents miMainFileStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainFile2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainContacts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainContactsAddContact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainContactsEditContact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainContactsDeleteContact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainContacts1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainContactsCreateGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainContactsDeleteGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainActionsSendIm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainHelp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainHelpSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bUserStatus As System.Windows.Forms.Button
    Friend WithEvents cmsStatus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miStatusOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusBusy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusBeRightBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusAway As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusOnThePhone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusOutToLunch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusHidden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbUserDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents miStatusIdle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miContactEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainFilePersonalMessage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miContactBlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainToolsOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainToolsAlwaysOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainTools1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainToolsPlugIns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainTools2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainHelpSubmitBug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainHelp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainHelpSupportForums As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainActionsSendEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainActionsSendFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainFile3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainFileGoTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainFileGoToEmailInbox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainFileGoToMsnHome As System.Windows.Forms.ToolStripMenuItem

End Class
