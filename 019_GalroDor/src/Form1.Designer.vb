<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer_Chnl_Register = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_CheckDate = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_Exit = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RegistrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterADPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LiveUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProxySettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmr_LiveUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.BkGdWorkerSetActiveYear = New System.ComponentModel.BackgroundWorker()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmr_CheckDate
        '
        Me.tmr_CheckDate.Interval = 1800000
        '
        'tmr_Exit
        '
        Me.tmr_Exit.Interval = 60000
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegistrationToolStripMenuItem, Me.RegisterADPToolStripMenuItem, Me.LiveUpdateToolStripMenuItem, Me.ProxySettingToolStripMenuItem, Me.ClientListToolStripMenuItem, Me.CloseToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(145, 136)
        '
        'RegistrationToolStripMenuItem
        '
        Me.RegistrationToolStripMenuItem.Name = "RegistrationToolStripMenuItem"
        Me.RegistrationToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.RegistrationToolStripMenuItem.Text = "Registration"
        '
        'RegisterADPToolStripMenuItem
        '
        Me.RegisterADPToolStripMenuItem.Name = "RegisterADPToolStripMenuItem"
        Me.RegisterADPToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.RegisterADPToolStripMenuItem.Text = "Register ADP"
        Me.RegisterADPToolStripMenuItem.Visible = False
        '
        'LiveUpdateToolStripMenuItem
        '
        Me.LiveUpdateToolStripMenuItem.Name = "LiveUpdateToolStripMenuItem"
        Me.LiveUpdateToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.LiveUpdateToolStripMenuItem.Text = "Live Update"
        '
        'ProxySettingToolStripMenuItem
        '
        Me.ProxySettingToolStripMenuItem.Name = "ProxySettingToolStripMenuItem"
        Me.ProxySettingToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ProxySettingToolStripMenuItem.Text = "Proxy Setting"
        '
        'ClientListToolStripMenuItem
        '
        Me.ClientListToolStripMenuItem.Name = "ClientListToolStripMenuItem"
        Me.ClientListToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ClientListToolStripMenuItem.Text = "Client List"
        '
        'CloseToolStripMenuItem1
        '
        Me.CloseToolStripMenuItem1.Name = "CloseToolStripMenuItem1"
        Me.CloseToolStripMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.CloseToolStripMenuItem1.Text = "Close"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.BalloonTipText = "Brasatia TDS Server"
        Me.NotifyIcon1.BalloonTipTitle = "TDS Server"
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'tmr_LiveUpdate
        '
        Me.tmr_LiveUpdate.Tag = "60000"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 230)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.Text = "BRASATIA TDS SERVER"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer_Chnl_Register As System.Windows.Forms.Timer
    Friend WithEvents tmr_CheckDate As System.Windows.Forms.Timer
    Friend WithEvents tmr_Exit As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RegistrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterADPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LiveUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProxySettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ClientListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmr_LiveUpdate As System.Windows.Forms.Timer
    Friend WithEvents BkGdWorkerSetActiveYear As System.ComponentModel.BackgroundWorker

End Class
