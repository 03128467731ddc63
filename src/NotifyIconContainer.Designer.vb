<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotifyIconContainer
    Inherits System.Windows.Forms.Control

    'Control overrides dispose to clean up the component list.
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
        Me.niNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsNotifyIconMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miNotifyIconMenuShow = New System.Windows.Forms.ToolStripMenuItem
        Me.miNotifyIconMenuHide = New System.Windows.Forms.ToolStripMenuItem
        Me.tssNotifyIcon1 = New System.Windows.Forms.ToolStripSeparator
        Me.miNotifyIconMenuStatus = New System.Windows.Forms.ToolStripMenuItem
        Me.miNotifyIconMenuSignIn = New System.Windows.Forms.ToolStripMenuItem
        Me.miNotifyIconMenuSignOut = New System.Windows.Forms.ToolStripMenuItem
        Me.miNotifyIconMenuCancelSignIn = New System.Windows.Forms.ToolStripMenuItem
        Me.tssNotifyIcon2 = New System.Windows.Forms.ToolStripSeparator
        Me.miNotifyIconMenuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsNotifyIconMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'niNotifyIcon
        '
        Me.niNotifyIcon.ContextMenuStrip = Me.cmsNotifyIconMenu
        Me.niNotifyIcon.Visible = True
        '
        'cmsNotifyIconMenu
        '
        Me.cmsNotifyIconMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miNotifyIconMenuShow, Me.miNotifyIconMenuHide, Me.tssNotifyIcon1, Me.miNotifyIconMenuStatus, Me.miNotifyIconMenuSignIn, Me.miNotifyIconMenuSignOut, Me.miNotifyIconMenuCancelSignIn, Me.tssNotifyIcon2, Me.miNotifyIconMenuExit})
        Me.cmsNotifyIconMenu.Name = "cmsNotifyIconMenu"
        Me.cmsNotifyIconMenu.Size = New System.Drawing.Size(150, 170)
        '
        'miNotifyIconMenuShow
        '
        Me.miNotifyIconMenuShow.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.miNotifyIconMenuShow.Name = "miNotifyIconMenuShow"
        Me.miNotifyIconMenuShow.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuShow.Text = "&Show"
        '
        'miNotifyIconMenuHide
        '
        Me.miNotifyIconMenuHide.Name = "miNotifyIconMenuHide"
        Me.miNotifyIconMenuHide.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuHide.Text = "&Hide"
        '
        'tssNotifyIcon1
        '
        Me.tssNotifyIcon1.Name = "tssNotifyIcon1"
        Me.tssNotifyIcon1.Size = New System.Drawing.Size(146, 6)
        '
        'miNotifyIconMenuStatus
        '
        Me.miNotifyIconMenuStatus.Name = "miNotifyIconMenuStatus"
        Me.miNotifyIconMenuStatus.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuStatus.Text = "&Status"
        '
        'miNotifyIconMenuSignIn
        '
        Me.miNotifyIconMenuSignIn.Name = "miNotifyIconMenuSignIn"
        Me.miNotifyIconMenuSignIn.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuSignIn.Text = "Sign &In..."
        '
        'miNotifyIconMenuSignOut
        '
        Me.miNotifyIconMenuSignOut.Name = "miNotifyIconMenuSignOut"
        Me.miNotifyIconMenuSignOut.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuSignOut.Text = "Sign &Out"
        '
        'miNotifyIconMenuCancelSignIn
        '
        Me.miNotifyIconMenuCancelSignIn.Name = "miNotifyIconMenuCancelSignIn"
        Me.miNotifyIconMenuCancelSignIn.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuCancelSignIn.Text = "&Cancel Sign In"
        '
        'tssNotifyIcon2
        '
        Me.tssNotifyIcon2.Name = "tssNotifyIcon2"
        Me.tssNotifyIcon2.Size = New System.Drawing.Size(146, 6)
        '
        'miNotifyIconMenuExit
        '
        Me.miNotifyIconMenuExit.Name = "miNotifyIconMenuExit"
        Me.miNotifyIconMenuExit.Size = New System.Drawing.Size(149, 22)
        Me.miNotifyIconMenuExit.Text = "E&xit"
        '
        'NotifyIconContainer
        '
        Me.cmsNotifyIconMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents niNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmsNotifyIconMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miNotifyIconMenuShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miNotifyIconMenuHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssNotifyIcon1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miNotifyIconMenuSignIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miNotifyIconMenuSignOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssNotifyIcon2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miNotifyIconMenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miNotifyIconMenuCancelSignIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miNotifyIconMenuStatus As System.Windows.Forms.ToolStripMenuItem

End Class
