<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PendingContactDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PendingContactDialog))
        Me.lbMessage = New System.Windows.Forms.Label()
        Me.bOk = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.cbAddToContactList = New System.Windows.Forms.CheckBox()
        Me.gbList = New System.Windows.Forms.GroupBox()
        Me.rbListDefault = New System.Windows.Forms.RadioButton()
        Me.rbListAllow = New System.Windows.Forms.RadioButton()
        Me.rbListBlock = New System.Windows.Forms.RadioButton()
        Me.gbList.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbMessage
        '
        Me.lbMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMessage.Location = New System.Drawing.Point(9, 9)
        Me.lbMessage.Margin = New System.Windows.Forms.Padding(3, 0, 3, 9)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Size = New System.Drawing.Size(373, 26)
        Me.lbMessage.TabIndex = 0
        Me.lbMessage.Text = "{0} has added you to their contact list."
        '
        'bOk
        '
        Me.bOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bOk.Location = New System.Drawing.Point(226, 179)
        Me.bOk.Name = "bOk"
        Me.bOk.Size = New System.Drawing.Size(75, 23)
        Me.bOk.TabIndex = 3
        Me.bOk.Text = "&OK"
        Me.bOk.UseVisualStyleBackColor = True
        '
        'bCancel
        '
        Me.bCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.Location = New System.Drawing.Point(307, 179)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(75, 23)
        Me.bCancel.TabIndex = 4
        Me.bCancel.Text = "&Cancel"
        Me.bCancel.UseVisualStyleBackColor = True
        '
        'cbAddToContactList
        '
        Me.cbAddToContactList.AutoSize = True
        Me.cbAddToContactList.Checked = True
        Me.cbAddToContactList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAddToContactList.Location = New System.Drawing.Point(12, 149)
        Me.cbAddToContactList.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.cbAddToContactList.Name = "cbAddToContactList"
        Me.cbAddToContactList.Size = New System.Drawing.Size(116, 17)
        Me.cbAddToContactList.TabIndex = 2
        Me.cbAddToContactList.Text = "Add to &Contact List"
        Me.cbAddToContactList.UseVisualStyleBackColor = True
        '
        'gbList
        '
        Me.gbList.Controls.Add(Me.rbListBlock)
        Me.gbList.Controls.Add(Me.rbListAllow)
        Me.gbList.Controls.Add(Me.rbListDefault)
        Me.gbList.Location = New System.Drawing.Point(12, 47)
        Me.gbList.Name = "gbList"
        Me.gbList.Size = New System.Drawing.Size(370, 90)
        Me.gbList.TabIndex = 1
        Me.gbList.TabStop = False
        Me.gbList.Text = "Add contact to this &list:"
        '
        'rbListDefault
        '
        Me.rbListDefault.AutoSize = True
        Me.rbListDefault.Location = New System.Drawing.Point(6, 67)
        Me.rbListDefault.Name = "rbListDefault"
        Me.rbListDefault.Size = New System.Drawing.Size(82, 17)
        Me.rbListDefault.TabIndex = 2
        Me.rbListDefault.Text = "&Default ({0})"
        Me.rbListDefault.UseVisualStyleBackColor = True
        '
        'rbListAllow
        '
        Me.rbListAllow.AutoSize = True
        Me.rbListAllow.Checked = True
        Me.rbListAllow.Location = New System.Drawing.Point(6, 19)
        Me.rbListAllow.Name = "rbListAllow"
        Me.rbListAllow.Size = New System.Drawing.Size(50, 17)
        Me.rbListAllow.TabIndex = 0
        Me.rbListAllow.TabStop = True
        Me.rbListAllow.Text = "&Allow"
        Me.rbListAllow.UseVisualStyleBackColor = True
        '
        'rbListBlock
        '
        Me.rbListBlock.AutoSize = True
        Me.rbListBlock.Location = New System.Drawing.Point(6, 42)
        Me.rbListBlock.Name = "rbListBlock"
        Me.rbListBlock.Size = New System.Drawing.Size(52, 17)
        Me.rbListBlock.TabIndex = 1
        Me.rbListBlock.Text = "&Block"
        Me.rbListBlock.UseVisualStyleBackColor = True
        '
        'PendingContactDialog
        '
        Me.AcceptButton = Me.bOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(394, 214)
        Me.Controls.Add(Me.gbList)
        Me.Controls.Add(Me.cbAddToContactList)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOk)
        Me.Controls.Add(Me.lbMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PendingContactForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pending Contact ({0})"
        Me.gbList.ResumeLayout(False)
        Me.gbList.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbMessage As System.Windows.Forms.Label
    Friend WithEvents bOk As System.Windows.Forms.Button
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents cbAddToContactList As System.Windows.Forms.CheckBox
    Friend WithEvents gbList As System.Windows.Forms.GroupBox
    Friend WithEvents rbListDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbListBlock As System.Windows.Forms.RadioButton
    Friend WithEvents rbListAllow As System.Windows.Forms.RadioButton
End Class
