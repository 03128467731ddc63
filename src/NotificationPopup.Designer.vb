<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotificationPopup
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotificationPopup))
        Me.tmrAnimate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCloseForm = New System.Windows.Forms.Timer(Me.components)
        Me.lbMessage = New System.Windows.Forms.Label()
        Me.bClose = New MessengerDotNet.Client.CustomButton()
        Me.SuspendLayout()
        '
        'tmrAnimate
        '
        Me.tmrAnimate.Enabled = True
        Me.tmrAnimate.Interval = 20
        '
        'tmrCloseForm
        '
        Me.tmrCloseForm.Interval = 8000
        '
        'lbMessage
        '
        Me.lbMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbMessage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbMessage.ForeColor = System.Drawing.Color.Navy
        Me.lbMessage.Location = New System.Drawing.Point(2, 25)
        Me.lbMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Size = New System.Drawing.Size(193, 93)
        Me.lbMessage.TabIndex = 1
        Me.lbMessage.Text = "(Message)"
        Me.lbMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbMessage.UseMnemonic = False
        '
        'bClose
        '
        Me.bClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bClose.AutoSize = True
        Me.bClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.bClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bClose.Location = New System.Drawing.Point(177, 5)
        Me.bClose.Name = "bClose"
        Me.bClose.Padding = New System.Windows.Forms.Padding(2)
        Me.bClose.Size = New System.Drawing.Size(18, 17)
        Me.bClose.TabIndex = 0
        Me.bClose.Text = "X"
        '
        'NotificationPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(200, 120)
        Me.Controls.Add(Me.lbMessage)
        Me.Controls.Add(Me.bClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1, 0)
        Me.Name = "NotificationPopup"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Notification Popup"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tmrAnimate As System.Windows.Forms.Timer
    Friend WithEvents tmrCloseForm As System.Windows.Forms.Timer
    Friend WithEvents bClose As CustomButton
    Friend WithEvents lbMessage As System.Windows.Forms.Label
End Class
