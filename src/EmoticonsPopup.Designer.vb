<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmoticonsPopup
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
        Me.flpEmoticons = New System.Windows.Forms.FlowLayoutPanel
        Me.SuspendLayout()
        '
        'flpEmoticons
        '
        Me.flpEmoticons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpEmoticons.Location = New System.Drawing.Point(0, 0)
        Me.flpEmoticons.Name = "flpEmoticons"
        Me.flpEmoticons.Size = New System.Drawing.Size(284, 264)
        Me.flpEmoticons.TabIndex = 0
        '
        'EmoticonsPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Controls.Add(Me.flpEmoticons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "EmoticonsPopup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emoticons"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpEmoticons As System.Windows.Forms.FlowLayoutPanel

End Class
