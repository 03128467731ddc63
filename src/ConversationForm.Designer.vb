<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConversationForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConversationForm))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.miMainFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMainFileSaveLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssFile1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miMainFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMainEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miEditCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEditPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEditDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMainEdit1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miEditReserved1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMainEdit2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miEditFindInLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEditFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMainViewToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbLogFindTerm = New System.Windows.Forms.ToolStripTextBox()
        Me.tsMessage = New System.Windows.Forms.ToolStrip()
        Me.cbMessageFontName = New System.Windows.Forms.ToolStripComboBox()
        Me.cbMessageFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.bMessageFontColor = New System.Windows.Forms.ToolStripButton()
        Me.tssMessageSeperator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bMessageBold = New System.Windows.Forms.ToolStripButton()
        Me.bMessageItalic = New System.Windows.Forms.ToolStripButton()
        Me.bMessageUnderline = New System.Windows.Forms.ToolStripButton()
        Me.tssMessageSeperator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.bMessageSend = New System.Windows.Forms.ToolStripButton()
        Me.bMessageInsertEmoticon = New System.Windows.Forms.ToolStripButton()
        Me.bMessageSendNudge = New System.Windows.Forms.ToolStripButton()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.lMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lStatusNumLock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lStatusCapsLock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lStatusScrollLock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrKeyboardLocks = New System.Windows.Forms.Timer(Me.components)
        Me.rtbMessage = New MessengerDotNet.Client.Gui.CustomRichTextBox()
        Me.rtbLog = New MessengerDotNet.Client.Gui.CustomRichTextBox()
        Me.tmrTypingNotification = New System.Windows.Forms.Timer(Me.components)
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.plNudge = New System.Windows.Forms.Panel()
        Me.lblNudge = New System.Windows.Forms.Label()
        Me.dlgSaveLog = New System.Windows.Forms.SaveFileDialog()
        Me.tmrEditMenu = New System.Windows.Forms.Timer(Me.components)
        Me.tmrKeepAlive = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMain.SuspendLayout()
        Me.cmsEdit.SuspendLayout()
        Me.tsMessage.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        Me.plNudge.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainFile, Me.miMainEdit, Me.miView, Me.tbLogFindTerm})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuMain.Size = New System.Drawing.Size(592, 27)
        Me.mnuMain.TabIndex = 0
        '
        'miMainFile
        '
        Me.miMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainFileSaveLog, Me.tssFile1, Me.miMainFileClose})
        Me.miMainFile.Name = "miMainFile"
        Me.miMainFile.Size = New System.Drawing.Size(37, 23)
        Me.miMainFile.Text = "&File"
        '
        'miMainFileSaveLog
        '
        Me.miMainFileSaveLog.Name = "miMainFileSaveLog"
        Me.miMainFileSaveLog.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.miMainFileSaveLog.Size = New System.Drawing.Size(186, 22)
        Me.miMainFileSaveLog.Text = "&Save Log As..."
        '
        'tssFile1
        '
        Me.tssFile1.Name = "tssFile1"
        Me.tssFile1.Size = New System.Drawing.Size(183, 6)
        '
        'miMainFileClose
        '
        Me.miMainFileClose.Image = My.Resources.Resources.door
        Me.miMainFileClose.Name = "miMainFileClose"
        Me.miMainFileClose.Size = New System.Drawing.Size(186, 22)
        Me.miMainFileClose.Text = "&Close"
        '
        'miMainEdit
        '
        Me.miMainEdit.DropDown = Me.cmsEdit
        Me.miMainEdit.Name = "miMainEdit"
        Me.miMainEdit.Size = New System.Drawing.Size(39, 23)
        Me.miMainEdit.Text = "&Edit"
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEditCut, Me.miEditCopy, Me.miEditPaste, Me.miEditDelete, Me.tssMainEdit1, Me.miEditReserved1, Me.tssMainEdit2, Me.miEditFindInLog, Me.miEditFindNext})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.OwnerItem = Me.miMainEdit
        Me.cmsEdit.Size = New System.Drawing.Size(174, 170)
        '
        'miEditCut
        '
        Me.miEditCut.Image = My.Resources.Resources.cut
        Me.miEditCut.Name = "miEditCut"
        Me.miEditCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.miEditCut.Size = New System.Drawing.Size(173, 22)
        Me.miEditCut.Text = "Cu&t"
        '
        'miEditCopy
        '
        Me.miEditCopy.Name = "miEditCopy"
        Me.miEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.miEditCopy.Size = New System.Drawing.Size(173, 22)
        Me.miEditCopy.Text = "&Copy"
        '
        'miEditPaste
        '
        Me.miEditPaste.Image = My.Resources.Resources.paste
        Me.miEditPaste.Name = "miEditPaste"
        Me.miEditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.miEditPaste.Size = New System.Drawing.Size(173, 22)
        Me.miEditPaste.Text = "&Paste"
        '
        'miEditDelete
        '
        Me.miEditDelete.Image = My.Resources.Resources.delete
        Me.miEditDelete.Name = "miEditDelete"
        Me.miEditDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.miEditDelete.Size = New System.Drawing.Size(173, 22)
        Me.miEditDelete.Text = "&Delete"
        '
        'tssMainEdit1
        '
        Me.tssMainEdit1.Name = "tssMainEdit1"
        Me.tssMainEdit1.Size = New System.Drawing.Size(170, 6)
        '
        'miEditReserved1
        '
        Me.miEditReserved1.Name = "miEditReserved1"
        Me.miEditReserved1.Size = New System.Drawing.Size(173, 22)
        Me.miEditReserved1.Text = "[reserved]"
        '
        'tssMainEdit2
        '
        Me.tssMainEdit2.Name = "tssMainEdit2"
        Me.tssMainEdit2.Size = New System.Drawing.Size(170, 6)
        '
        'miEditFindInLog
        '
        Me.miEditFindInLog.Image = My.Resources.Resources.find
        Me.miEditFindInLog.Name = "miEditFindInLog"
        Me.miEditFindInLog.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.miEditFindInLog.Size = New System.Drawing.Size(173, 22)
        Me.miEditFindInLog.Text = "&Find in Log"
        '
        'miEditFindNext
        '
        Me.miEditFindNext.Name = "miEditFindNext"
        Me.miEditFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.miEditFindNext.Size = New System.Drawing.Size(173, 22)
        Me.miEditFindNext.Text = "&Find Next"
        '
        'miView
        '
        Me.miView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMainViewToolbar})
        Me.miView.Name = "miView"
        Me.miView.Size = New System.Drawing.Size(44, 23)
        Me.miView.Text = "&View"
        '
        'miMainViewToolbar
        '
        Me.miMainViewToolbar.Checked = True
        Me.miMainViewToolbar.CheckOnClick = True
        Me.miMainViewToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miMainViewToolbar.Name = "miMainViewToolbar"
        Me.miMainViewToolbar.Size = New System.Drawing.Size(115, 22)
        Me.miMainViewToolbar.Text = "&Toolbar"
        '
        'tbLogFindTerm
        '
        Me.tbLogFindTerm.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbLogFindTerm.Name = "tbLogFindTerm"
        Me.tbLogFindTerm.Size = New System.Drawing.Size(150, 23)
        Me.tbLogFindTerm.ToolTipText = "Find in Log"
        '
        'tsMessage
        '
        Me.tsMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tsMessage.AutoSize = False
        Me.tsMessage.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMessage.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMessage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbMessageFontName, Me.cbMessageFontSize, Me.bMessageFontColor, Me.tssMessageSeperator1, Me.bMessageBold, Me.bMessageItalic, Me.bMessageUnderline, Me.tssMessageSeperator2, Me.bMessageSend, Me.bMessageInsertEmoticon, Me.bMessageSendNudge})
        Me.tsMessage.Location = New System.Drawing.Point(0, 314)
        Me.tsMessage.Name = "tsMessage"
        Me.tsMessage.Padding = New System.Windows.Forms.Padding(3, 0, 1, 0)
        Me.tsMessage.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsMessage.Size = New System.Drawing.Size(592, 25)
        Me.tsMessage.TabIndex = 2
        '
        'cbMessageFontName
        '
        Me.cbMessageFontName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbMessageFontName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbMessageFontName.DropDownWidth = 200
        Me.cbMessageFontName.MaxDropDownItems = 12
        Me.cbMessageFontName.Name = "cbMessageFontName"
        Me.cbMessageFontName.Size = New System.Drawing.Size(150, 25)
        Me.cbMessageFontName.ToolTipText = "Font Name"
        '
        'cbMessageFontSize
        '
        Me.cbMessageFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbMessageFontSize.MaxDropDownItems = 12
        Me.cbMessageFontSize.Name = "cbMessageFontSize"
        Me.cbMessageFontSize.Size = New System.Drawing.Size(75, 25)
        Me.cbMessageFontSize.ToolTipText = "Font Size"
        '
        'bMessageFontColor
        '
        Me.bMessageFontColor.Image = CType(resources.GetObject("bMessageFontColor.Image"), System.Drawing.Image)
        Me.bMessageFontColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageFontColor.Name = "bMessageFontColor"
        Me.bMessageFontColor.Size = New System.Drawing.Size(83, 22)
        Me.bMessageFontColor.Text = "Font Color"
        Me.bMessageFontColor.ToolTipText = "Font Color"
        '
        'tssMessageSeperator1
        '
        Me.tssMessageSeperator1.Name = "tssMessageSeperator1"
        Me.tssMessageSeperator1.Size = New System.Drawing.Size(6, 25)
        '
        'bMessageBold
        '
        Me.bMessageBold.CheckOnClick = True
        Me.bMessageBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bMessageBold.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bMessageBold.Image = CType(resources.GetObject("bMessageBold.Image"), System.Drawing.Image)
        Me.bMessageBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageBold.Name = "bMessageBold"
        Me.bMessageBold.Size = New System.Drawing.Size(23, 22)
        Me.bMessageBold.Text = "B"
        Me.bMessageBold.ToolTipText = "Bold"
        '
        'bMessageItalic
        '
        Me.bMessageItalic.CheckOnClick = True
        Me.bMessageItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bMessageItalic.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bMessageItalic.Image = CType(resources.GetObject("bMessageItalic.Image"), System.Drawing.Image)
        Me.bMessageItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageItalic.Name = "bMessageItalic"
        Me.bMessageItalic.Size = New System.Drawing.Size(23, 22)
        Me.bMessageItalic.Text = "I"
        Me.bMessageItalic.ToolTipText = "Italic"
        '
        'bMessageUnderline
        '
        Me.bMessageUnderline.CheckOnClick = True
        Me.bMessageUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bMessageUnderline.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bMessageUnderline.Image = CType(resources.GetObject("bMessageUnderline.Image"), System.Drawing.Image)
        Me.bMessageUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageUnderline.Name = "bMessageUnderline"
        Me.bMessageUnderline.Size = New System.Drawing.Size(23, 22)
        Me.bMessageUnderline.Text = "U"
        Me.bMessageUnderline.ToolTipText = "Underline"
        '
        'tssMessageSeperator2
        '
        Me.tssMessageSeperator2.Name = "tssMessageSeperator2"
        Me.tssMessageSeperator2.Size = New System.Drawing.Size(6, 25)
        '
        'bMessageSend
        '
        Me.bMessageSend.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.bMessageSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bMessageSend.Enabled = False
        Me.bMessageSend.Image = CType(resources.GetObject("bMessageSend.Image"), System.Drawing.Image)
        Me.bMessageSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageSend.Name = "bMessageSend"
        Me.bMessageSend.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.bMessageSend.Size = New System.Drawing.Size(37, 22)
        Me.bMessageSend.Text = "&Send"
        '
        'bMessageInsertEmoticon
        '
        Me.bMessageInsertEmoticon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bMessageInsertEmoticon.Image = My.Resources.Resources.emoticon
        Me.bMessageInsertEmoticon.ImageTransparentColor = System.Drawing.Color.White
        Me.bMessageInsertEmoticon.Name = "bMessageInsertEmoticon"
        Me.bMessageInsertEmoticon.Size = New System.Drawing.Size(23, 22)
        Me.bMessageInsertEmoticon.Text = "Insert an &emoticon"
        '
        'bMessageSendNudge
        '
        Me.bMessageSendNudge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bMessageSendNudge.Image = My.Resources.Resources.nudge
        Me.bMessageSendNudge.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.bMessageSendNudge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bMessageSendNudge.Name = "bMessageSendNudge"
        Me.bMessageSendNudge.Size = New System.Drawing.Size(28, 22)
        Me.bMessageSendNudge.Text = "Send a &nudge"
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lMessageStatus, Me.lStatusNumLock, Me.lStatusCapsLock, Me.lStatusScrollLock})
        Me.ssStatus.Location = New System.Drawing.Point(0, 444)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.ShowItemToolTips = True
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 4
        '
        'lMessageStatus
        '
        Me.lMessageStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lMessageStatus.Name = "lMessageStatus"
        Me.lMessageStatus.Size = New System.Drawing.Size(481, 17)
        Me.lMessageStatus.Spring = True
        Me.lMessageStatus.Text = "Message Status"
        Me.lMessageStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lMessageStatus.ToolTipText = "Message Status"
        '
        'lStatusNumLock
        '
        Me.lStatusNumLock.AutoSize = False
        Me.lStatusNumLock.Name = "lStatusNumLock"
        Me.lStatusNumLock.Size = New System.Drawing.Size(29, 17)
        Me.lStatusNumLock.Text = "NUM"
        '
        'lStatusCapsLock
        '
        Me.lStatusCapsLock.AutoSize = False
        Me.lStatusCapsLock.Name = "lStatusCapsLock"
        Me.lStatusCapsLock.Size = New System.Drawing.Size(33, 17)
        Me.lStatusCapsLock.Text = "CAPS"
        '
        'lStatusScrollLock
        '
        Me.lStatusScrollLock.AutoSize = False
        Me.lStatusScrollLock.Name = "lStatusScrollLock"
        Me.lStatusScrollLock.Size = New System.Drawing.Size(34, 17)
        Me.lStatusScrollLock.Text = "SCRL"
        '
        'tmrKeyboardLocks
        '
        Me.tmrKeyboardLocks.Enabled = True
        '
        'rtbMessage
        '
        Me.rtbMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbMessage.BackColor = System.Drawing.SystemColors.Window
        Me.rtbMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbMessage.Location = New System.Drawing.Point(0, 339)
        Me.rtbMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.rtbMessage.Name = "rtbMessage"
        Me.rtbMessage.Size = New System.Drawing.Size(592, 105)
        Me.rtbMessage.TabIndex = 3
        Me.rtbMessage.Text = ""
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLog.BackColor = System.Drawing.SystemColors.Window
        Me.rtbLog.CausesValidation = False
        Me.rtbLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbLog.HideSelection = False
        Me.rtbLog.Location = New System.Drawing.Point(0, 27)
        Me.rtbLog.Margin = New System.Windows.Forms.Padding(0)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.ReadOnly = True
        Me.rtbLog.Size = New System.Drawing.Size(592, 287)
        Me.rtbLog.TabIndex = 1
        Me.rtbLog.Text = ""
        '
        'tmrTypingNotification
        '
        Me.tmrTypingNotification.Interval = 6000
        '
        'plNudge
        '
        Me.plNudge.BackColor = System.Drawing.Color.White
        Me.plNudge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plNudge.Controls.Add(Me.lblNudge)
        Me.plNudge.Location = New System.Drawing.Point(172, 134)
        Me.plNudge.Name = "plNudge"
        Me.plNudge.Size = New System.Drawing.Size(249, 46)
        Me.plNudge.TabIndex = 5
        Me.plNudge.Visible = False
        '
        'lblNudge
        '
        Me.lblNudge.AutoSize = True
        Me.lblNudge.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblNudge.Location = New System.Drawing.Point(12, 8)
        Me.lblNudge.Name = "lblNudge"
        Me.lblNudge.Size = New System.Drawing.Size(223, 29)
        Me.lblNudge.TabIndex = 0
        Me.lblNudge.Text = "• • • Nudge • • •"
        '
        'dlgSaveLog
        '
        Me.dlgSaveLog.Filter = "Unicode Text File (*.txt)|*.txt|Rich Text File (*.rtf)|*.rtf"
        Me.dlgSaveLog.FilterIndex = 2
        Me.dlgSaveLog.Title = "Save Log"
        '
        'tmrEditMenu
        '
        Me.tmrEditMenu.Enabled = True
        '
        'tmrKeepAlive
        '
        Me.tmrKeepAlive.Enabled = True
        Me.tmrKeepAlive.Interval = 30000
        '
        'ConversationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 466)
        Me.Controls.Add(Me.rtbLog)
        Me.Controls.Add(Me.rtbMessage)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.tsMessage)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.plNudge)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "ConversationForm"
        Me.Text = "Conversation"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.cmsEdit.ResumeLayout(False)
        Me.tsMessage.ResumeLayout(False)
        Me.tsMessage.PerformLayout()
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.plNudge.ResumeLayout(False)
        Me.plNudge.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents miMainFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMessage As System.Windows.Forms.ToolStrip
    Friend WithEvents cbMessageFontName As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tbLogFindTerm As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cbMessageFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tssMessageSeperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bMessageBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents bMessageItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents bMessageUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents bMessageSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents miMainViewToolbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMainEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lStatusScrollLock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lStatusNumLock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lStatusCapsLock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrKeyboardLocks As System.Windows.Forms.Timer
    Friend WithEvents rtbMessage As MessengerDotNet.Client.Gui.CustomRichTextBox
    Friend WithEvents rtbLog As MessengerDotNet.Client.Gui.CustomRichTextBox
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miEditCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainEdit1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miEditReserved1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMainEdit2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miEditFindInLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrTypingNotification As System.Windows.Forms.Timer
    Friend WithEvents tssFile1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMainFileSaveLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bMessageFontColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents bMessageSendNudge As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssMessageSeperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents plNudge As System.Windows.Forms.Panel
    Friend WithEvents lblNudge As System.Windows.Forms.Label
    Friend WithEvents bMessageInsertEmoticon As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgSaveLog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tmrEditMenu As System.Windows.Forms.Timer
    Friend WithEvents tmrKeepAlive As System.Windows.Forms.Timer
End Class
