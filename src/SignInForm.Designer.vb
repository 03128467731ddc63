<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SignInForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SignInForm))
        Me.bSignIn = New System.Windows.Forms.Button
        Me.bCancelSignIn = New System.Windows.Forms.Button
        Me.pDetails = New System.Windows.Forms.Panel
        Me.bUserStatus = New System.Windows.Forms.Button
        Me.ckbSavePassword = New System.Windows.Forms.CheckBox
        Me.lbInitialStatusLabel = New System.Windows.Forms.Label
        Me.tbPassword = New System.Windows.Forms.TextBox
        Me.lbPasswordCaption = New System.Windows.Forms.Label
        Me.cbPassportName = New System.Windows.Forms.ComboBox
        Me.lbPassportNameCaption = New System.Windows.Forms.Label
        Me.lbWaitMessage = New System.Windows.Forms.Label
        Me.pbWait = New System.Windows.Forms.ProgressBar
        Me.cmsStatus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miStatusOnline = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusBusy = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusIdle = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusBeRightBack = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusAway = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusOnThePhone = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusOutToLunch = New System.Windows.Forms.ToolStripMenuItem
        Me.miStatusHidden = New System.Windows.Forms.ToolStripMenuItem
        Me.llForgetMe = New System.Windows.Forms.LinkLabel
        Me.pDetails.SuspendLayout()
        Me.cmsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'bSignIn
        '
        Me.bSignIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bSignIn.Location = New System.Drawing.Point(119, 179)
        Me.bSignIn.Name = "bSignIn"
        Me.bSignIn.Size = New System.Drawing.Size(75, 23)
        Me.bSignIn.TabIndex = 3
        Me.bSignIn.Text = "&Sign In"
        Me.bSignIn.UseVisualStyleBackColor = True
        '
        'bCancelSignIn
        '
        Me.bCancelSignIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bCancelSignIn.Enabled = False
        Me.bCancelSignIn.Location = New System.Drawing.Point(200, 179)
        Me.bCancelSignIn.Name = "bCancelSignIn"
        Me.bCancelSignIn.Size = New System.Drawing.Size(75, 23)
        Me.bCancelSignIn.TabIndex = 4
        Me.bCancelSignIn.Text = "&Cancel"
        Me.bCancelSignIn.UseVisualStyleBackColor = True
        '
        'pDetails
        '
        Me.pDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pDetails.Controls.Add(Me.llForgetMe)
        Me.pDetails.Controls.Add(Me.bUserStatus)
        Me.pDetails.Controls.Add(Me.ckbSavePassword)
        Me.pDetails.Controls.Add(Me.lbInitialStatusLabel)
        Me.pDetails.Controls.Add(Me.tbPassword)
        Me.pDetails.Controls.Add(Me.lbPasswordCaption)
        Me.pDetails.Controls.Add(Me.cbPassportName)
        Me.pDetails.Controls.Add(Me.lbPassportNameCaption)
        Me.pDetails.Location = New System.Drawing.Point(12, 12)
        Me.pDetails.Name = "pDetails"
        Me.pDetails.Size = New System.Drawing.Size(370, 102)
        Me.pDetails.TabIndex = 0
        '
        'bUserStatus
        '
        Me.bUserStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bUserStatus.BackColor = System.Drawing.SystemColors.Window
        Me.bUserStatus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bUserStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bUserStatus.Location = New System.Drawing.Point(88, 50)
        Me.bUserStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.bUserStatus.Name = "bUserStatus"
        Me.bUserStatus.Size = New System.Drawing.Size(282, 23)
        Me.bUserStatus.TabIndex = 5
        Me.bUserStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bUserStatus.UseVisualStyleBackColor = False
        '
        'ckbSavePassword
        '
        Me.ckbSavePassword.AutoSize = True
        Me.ckbSavePassword.Checked = True
        Me.ckbSavePassword.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbSavePassword.Location = New System.Drawing.Point(88, 76)
        Me.ckbSavePassword.Name = "ckbSavePassword"
        Me.ckbSavePassword.Size = New System.Drawing.Size(100, 17)
        Me.ckbSavePassword.TabIndex = 6
        Me.ckbSavePassword.Text = "Save &Password"
        Me.ckbSavePassword.UseVisualStyleBackColor = True
        '
        'lbInitialStatusLabel
        '
        Me.lbInitialStatusLabel.AutoSize = True
        Me.lbInitialStatusLabel.Location = New System.Drawing.Point(0, 55)
        Me.lbInitialStatusLabel.Name = "lbInitialStatusLabel"
        Me.lbInitialStatusLabel.Size = New System.Drawing.Size(67, 13)
        Me.lbInitialStatusLabel.TabIndex = 4
        Me.lbInitialStatusLabel.Text = "Initial &Status:"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(88, 27)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.Size = New System.Drawing.Size(282, 20)
        Me.tbPassword.TabIndex = 3
        Me.tbPassword.UseSystemPasswordChar = True
        '
        'lbPasswordCaption
        '
        Me.lbPasswordCaption.AutoSize = True
        Me.lbPasswordCaption.Location = New System.Drawing.Point(0, 30)
        Me.lbPasswordCaption.Name = "lbPasswordCaption"
        Me.lbPasswordCaption.Size = New System.Drawing.Size(56, 13)
        Me.lbPasswordCaption.TabIndex = 2
        Me.lbPasswordCaption.Text = "&Password:"
        '
        'cbPassportName
        '
        Me.cbPassportName.FormattingEnabled = True
        Me.cbPassportName.Location = New System.Drawing.Point(88, 0)
        Me.cbPassportName.Name = "cbPassportName"
        Me.cbPassportName.Size = New System.Drawing.Size(282, 21)
        Me.cbPassportName.TabIndex = 1
        '
        'lbPassportNameCaption
        '
        Me.lbPassportNameCaption.AutoSize = True
        Me.lbPassportNameCaption.Location = New System.Drawing.Point(0, 3)
        Me.lbPassportNameCaption.Name = "lbPassportNameCaption"
        Me.lbPassportNameCaption.Size = New System.Drawing.Size(82, 13)
        Me.lbPassportNameCaption.TabIndex = 0
        Me.lbPassportNameCaption.Text = "&Passport Name:"
        '
        'lbWaitMessage
        '
        Me.lbWaitMessage.BackColor = System.Drawing.Color.Transparent
        Me.lbWaitMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lbWaitMessage.Location = New System.Drawing.Point(135, 117)
        Me.lbWaitMessage.Name = "lbWaitMessage"
        Me.lbWaitMessage.Size = New System.Drawing.Size(120, 16)
        Me.lbWaitMessage.TabIndex = 1
        Me.lbWaitMessage.Text = "Signing In..."
        Me.lbWaitMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbWaitMessage.Visible = False
        '
        'pbWait
        '
        Me.pbWait.BackColor = System.Drawing.SystemColors.Control
        Me.pbWait.Location = New System.Drawing.Point(87, 136)
        Me.pbWait.MarqueeAnimationSpeed = 40
        Me.pbWait.Name = "pbWait"
        Me.pbWait.Size = New System.Drawing.Size(220, 23)
        Me.pbWait.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbWait.TabIndex = 2
        Me.pbWait.Visible = False
        '
        'cmsStatus
        '
        Me.cmsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miStatusOnline, Me.miStatusBusy, Me.miStatusIdle, Me.miStatusBeRightBack, Me.miStatusAway, Me.miStatusOnThePhone, Me.miStatusOutToLunch, Me.miStatusHidden})
        Me.cmsStatus.Name = "cmsStatus"
        Me.cmsStatus.Size = New System.Drawing.Size(68, 180)
        '
        'miStatusOnline
        '
        Me.miStatusOnline.Image = My.Resources.Resources.status_online
        Me.miStatusOnline.Name = "miStatusOnline"
        Me.miStatusOnline.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOnline.Tag = "Online"
        '
        'miStatusBusy
        '
        Me.miStatusBusy.Image = My.Resources.Resources.status_busy
        Me.miStatusBusy.Name = "miStatusBusy"
        Me.miStatusBusy.Size = New System.Drawing.Size(67, 22)
        Me.miStatusBusy.Tag = "Busy"
        '
        'miStatusIdle
        '
        Me.miStatusIdle.Image = My.Resources.Resources.status_away
        Me.miStatusIdle.Name = "miStatusIdle"
        Me.miStatusIdle.Size = New System.Drawing.Size(67, 22)
        Me.miStatusIdle.Tag = "Idle"
        '
        'miStatusBeRightBack
        '
        Me.miStatusBeRightBack.Image = My.Resources.Resources.status_away
        Me.miStatusBeRightBack.Name = "miStatusBeRightBack"
        Me.miStatusBeRightBack.Size = New System.Drawing.Size(67, 22)
        Me.miStatusBeRightBack.Tag = "BeRightBack"
        '
        'miStatusAway
        '
        Me.miStatusAway.Image = My.Resources.Resources.status_away
        Me.miStatusAway.Name = "miStatusAway"
        Me.miStatusAway.Size = New System.Drawing.Size(67, 22)
        Me.miStatusAway.Tag = "Away"
        '
        'miStatusOnThePhone
        '
        Me.miStatusOnThePhone.Image = My.Resources.Resources.status_busy
        Me.miStatusOnThePhone.Name = "miStatusOnThePhone"
        Me.miStatusOnThePhone.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOnThePhone.Tag = "OnThePhone"
        '
        'miStatusOutToLunch
        '
        Me.miStatusOutToLunch.Image = My.Resources.Resources.status_away
        Me.miStatusOutToLunch.Name = "miStatusOutToLunch"
        Me.miStatusOutToLunch.Size = New System.Drawing.Size(67, 22)
        Me.miStatusOutToLunch.Tag = "OutToLunch"
        '
        'miStatusHidden
        '
        Me.miStatusHidden.Image = My.Resources.Resources.status_offline
        Me.miStatusHidden.Name = "miStatusHidden"
        Me.miStatusHidden.Size = New System.Drawing.Size(67, 22)
        Me.miStatusHidden.Tag = "Hidden"
        '
        'llForgetMe
        '
        Me.llForgetMe.AutoSize = True
        Me.llForgetMe.Location = New System.Drawing.Point(316, 76)
        Me.llForgetMe.Name = "llForgetMe"
        Me.llForgetMe.Size = New System.Drawing.Size(54, 13)
        Me.llForgetMe.TabIndex = 7
        Me.llForgetMe.TabStop = True
        Me.llForgetMe.Text = "&Forget me"
        Me.llForgetMe.Visible = False
        '
        'SignInForm
        '
        Me.AcceptButton = Me.bSignIn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 214)
        Me.Controls.Add(Me.bSignIn)
        Me.Controls.Add(Me.bCancelSignIn)
        Me.Controls.Add(Me.pDetails)
        Me.Controls.Add(Me.lbWaitMessage)
        Me.Controls.Add(Me.pbWait)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SignInForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sign In - Messenger.NET"
        Me.pDetails.ResumeLayout(False)
        Me.pDetails.PerformLayout()
        Me.cmsStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bSignIn As System.Windows.Forms.Button
    Friend WithEvents bCancelSignIn As System.Windows.Forms.Button
    Friend WithEvents pDetails As System.Windows.Forms.Panel
    Friend WithEvents lbInitialStatusLabel As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbPasswordCaption As System.Windows.Forms.Label
    Friend WithEvents cbPassportName As System.Windows.Forms.ComboBox
    Friend WithEvents lbPassportNameCaption As System.Windows.Forms.Label
    Friend WithEvents ckbSavePassword As System.Windows.Forms.CheckBox
    Friend WithEvents lbWaitMessage As System.Windows.Forms.Label
    Friend WithEvents pbWait As System.Windows.Forms.ProgressBar
    Friend WithEvents bUserStatus As System.Windows.Forms.Button
    Friend WithEvents cmsStatus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miStatusOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusBusy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusIdle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusBeRightBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusAway As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusOnThePhone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusOutToLunch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miStatusHidden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents llForgetMe As System.Windows.Forms.LinkLabel
End Class
