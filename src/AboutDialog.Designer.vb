<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutDialog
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

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lProductName As System.Windows.Forms.Label
    Friend WithEvents lVersion As System.Windows.Forms.Label
    Friend WithEvents lCompanyName As System.Windows.Forms.LinkLabel
    Friend WithEvents lCopyright As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        Me.bOk = New System.Windows.Forms.Button
        Me.bShowHideCredits = New System.Windows.Forms.Button
        Me.pbLogo = New System.Windows.Forms.PictureBox
        Me.lProductName = New System.Windows.Forms.Label
        Me.lVersion = New System.Windows.Forms.Label
        Me.lCopyright = New System.Windows.Forms.Label
        Me.lCompanyName = New System.Windows.Forms.LinkLabel
        Me.pTextBoxes = New System.Windows.Forms.Panel
        Me.rtbCredits = New System.Windows.Forms.RichTextBox
        Me.tbDescription = New System.Windows.Forms.TextBox
        Me.tlpMain.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pTextBoxes.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpButtons, 1, 5)
        Me.tlpMain.Controls.Add(Me.pbLogo, 0, 0)
        Me.tlpMain.Controls.Add(Me.lProductName, 1, 0)
        Me.tlpMain.Controls.Add(Me.lVersion, 1, 1)
        Me.tlpMain.Controls.Add(Me.lCopyright, 1, 2)
        Me.tlpMain.Controls.Add(Me.lCompanyName, 1, 3)
        Me.tlpMain.Controls.Add(Me.pTextBoxes, 1, 4)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(9, 9)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.6383!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.6383!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.6383!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.6383!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.44681!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(436, 256)
        Me.tlpMain.TabIndex = 0
        '
        'tlpButtons
        '
        Me.tlpButtons.AutoSize = True
        Me.tlpButtons.ColumnCount = 2
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.Controls.Add(Me.bOk, 0, 0)
        Me.tlpButtons.Controls.Add(Me.bShowHideCredits, 0, 0)
        Me.tlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpButtons.Location = New System.Drawing.Point(130, 226)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(306, 30)
        Me.tlpButtons.TabIndex = 5
        '
        'bOk
        '
        Me.bOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bOk.Location = New System.Drawing.Point(228, 3)
        Me.bOk.Name = "bOk"
        Me.bOk.Size = New System.Drawing.Size(75, 22)
        Me.bOk.TabIndex = 0
        Me.bOk.Text = "&OK"
        '
        'bShowHideCredits
        '
        Me.bShowHideCredits.Location = New System.Drawing.Point(3, 3)
        Me.bShowHideCredits.Name = "bShowHideCredits"
        Me.bShowHideCredits.Size = New System.Drawing.Size(100, 22)
        Me.bShowHideCredits.TabIndex = 1
        Me.bShowHideCredits.Text = "[Credits]"
        '
        'pbLogo
        '
        Me.pbLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLogo.Image = Global.MessengerDotNet.Client.My.Resources.Resources.imgAbout
        Me.pbLogo.Location = New System.Drawing.Point(3, 3)
        Me.pbLogo.Name = "pbLogo"
        Me.tlpMain.SetRowSpan(Me.pbLogo, 6)
        Me.pbLogo.Size = New System.Drawing.Size(124, 250)
        Me.pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbLogo.TabIndex = 0
        Me.pbLogo.TabStop = False
        '
        'lProductName
        '
        Me.lProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lProductName.Location = New System.Drawing.Point(136, 0)
        Me.lProductName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lProductName.MaximumSize = New System.Drawing.Size(0, 17)
        Me.lProductName.Name = "lProductName"
        Me.lProductName.Size = New System.Drawing.Size(297, 17)
        Me.lProductName.TabIndex = 0
        Me.lProductName.Text = "Product Name"
        Me.lProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lVersion
        '
        Me.lVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lVersion.Location = New System.Drawing.Point(136, 24)
        Me.lVersion.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lVersion.MaximumSize = New System.Drawing.Size(0, 17)
        Me.lVersion.Name = "lVersion"
        Me.lVersion.Size = New System.Drawing.Size(297, 17)
        Me.lVersion.TabIndex = 1
        Me.lVersion.Text = "Version"
        Me.lVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lCopyright
        '
        Me.lCopyright.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lCopyright.Location = New System.Drawing.Point(136, 48)
        Me.lCopyright.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lCopyright.MaximumSize = New System.Drawing.Size(0, 17)
        Me.lCopyright.Name = "lCopyright"
        Me.lCopyright.Size = New System.Drawing.Size(297, 17)
        Me.lCopyright.TabIndex = 2
        Me.lCopyright.TabStop = True
        Me.lCopyright.Text = "Copyright"
        Me.lCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lCompanyName
        '
        Me.lCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lCompanyName.Location = New System.Drawing.Point(136, 72)
        Me.lCompanyName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lCompanyName.MaximumSize = New System.Drawing.Size(0, 17)
        Me.lCompanyName.Name = "lCompanyName"
        Me.lCompanyName.Size = New System.Drawing.Size(297, 17)
        Me.lCompanyName.TabIndex = 3
        Me.lCompanyName.TabStop = True
        Me.lCompanyName.Text = "Company Name"
        Me.lCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pTextBoxes
        '
        Me.pTextBoxes.Controls.Add(Me.rtbCredits)
        Me.pTextBoxes.Controls.Add(Me.tbDescription)
        Me.pTextBoxes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pTextBoxes.Location = New System.Drawing.Point(133, 99)
        Me.pTextBoxes.Name = "pTextBoxes"
        Me.pTextBoxes.Size = New System.Drawing.Size(300, 124)
        Me.pTextBoxes.TabIndex = 6
        '
        'rtbCredits
        '
        Me.rtbCredits.BackColor = System.Drawing.SystemColors.Window
        Me.rtbCredits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbCredits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbCredits.Location = New System.Drawing.Point(0, 0)
        Me.rtbCredits.Name = "rtbCredits"
        Me.rtbCredits.ReadOnly = True
        Me.rtbCredits.Size = New System.Drawing.Size(300, 124)
        Me.rtbCredits.TabIndex = 6
        Me.rtbCredits.Text = ""
        Me.rtbCredits.Visible = False
        '
        'tbDescription
        '
        Me.tbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.tbDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDescription.Location = New System.Drawing.Point(0, 0)
        Me.tbDescription.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.ReadOnly = True
        Me.tbDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDescription.Size = New System.Drawing.Size(300, 124)
        Me.tbDescription.TabIndex = 5
        Me.tbDescription.TabStop = False
        Me.tbDescription.Text = "Description"
        '
        'AboutDialog
        '
        Me.AcceptButton = Me.bOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 274)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutDialog"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About ..."
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpButtons.ResumeLayout(False)
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pTextBoxes.ResumeLayout(False)
        Me.pTextBoxes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bOk As System.Windows.Forms.Button
    Friend WithEvents bShowHideCredits As System.Windows.Forms.Button
    Friend WithEvents pTextBoxes As System.Windows.Forms.Panel
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents rtbCredits As System.Windows.Forms.RichTextBox
End Class
