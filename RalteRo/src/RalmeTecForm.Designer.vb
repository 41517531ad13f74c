<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RalmeTecForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RalmeTecForm))
        Me.RalmeTecNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.NotifyIconMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.HideAction = New System.Windows.Forms.Button()
        Me.PacketsReceivedField = New System.Windows.Forms.TextBox()
        Me.PacketsReceivedLabel = New System.Windows.Forms.Label()
        Me.DataReceivedLabel = New System.Windows.Forms.Label()
        Me.DataReceivedField = New System.Windows.Forms.TextBox()
        Me.BytesLabel = New System.Windows.Forms.Label()
        Me.ReceiverDirWatcher = New System.IO.FileSystemWatcher()
        Me.NotifyIconMenu.SuspendLayout()
        CType(Me.ReceiverDirWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RalmeTecNotifyIcon
        '
        Me.RalmeTecNotifyIcon.ContextMenuStrip = Me.NotifyIconMenu
        Me.RalmeTecNotifyIcon.Icon = CType(resources.GetObject("RalmeTecNotifyIcon.Icon"), System.Drawing.Icon)
        Me.RalmeTecNotifyIcon.Text = "CDPeSignImporter"
        Me.RalmeTecNotifyIcon.Visible = True
        '
        'NotifyIconMenu
        '
        Me.NotifyIconMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.NotifyIconMenu.Name = "NotifyIconMenu"
        Me.NotifyIconMenu.Size = New System.Drawing.Size(117, 76)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(113, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(47, 87)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(0, 13)
        Me.VersionLabel.TabIndex = 1
        '
        'HideAction
        '
        Me.HideAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HideAction.Location = New System.Drawing.Point(262, 80)
        Me.HideAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HideAction.Name = "HideAction"
        Me.HideAction.Size = New System.Drawing.Size(88, 27)
        Me.HideAction.TabIndex = 2
        Me.HideAction.Text = "&Hide"
        Me.HideAction.UseVisualStyleBackColor = True
        '
        'PacketsReceivedField
        '
        Me.PacketsReceivedField.Location = New System.Drawing.Point(126, 12)
        Me.PacketsReceivedField.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PacketsReceivedField.Name = "PacketsReceivedField"
        Me.PacketsReceivedField.ReadOnly = True
        Me.PacketsReceivedField.Size = New System.Drawing.Size(116, 23)
        Me.PacketsReceivedField.TabIndex = 4
        Me.PacketsReceivedField.Text = "0"
        Me.PacketsReceivedField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PacketsReceivedLabel
        '
        Me.PacketsReceivedLabel.Location = New System.Drawing.Point(13, 15)
        Me.PacketsReceivedLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PacketsReceivedLabel.Name = "PacketsReceivedLabel"
        Me.PacketsReceivedLabel.Size = New System.Drawing.Size(105, 15)
        Me.PacketsReceivedLabel.TabIndex = 5
        Me.PacketsReceivedLabel.Text = "Connections"
        Me.PacketsReceivedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataReceivedLabel
        '
        Me.DataReceivedLabel.Location = New System.Drawing.Point(13, 44)
        Me.DataReceivedLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DataReceivedLabel.Name = "DataReceivedLabel"
        Me.DataReceivedLabel.Size = New System.Drawing.Size(105, 15)
        Me.DataReceivedLabel.TabIndex = 7
        Me.DataReceivedLabel.Text = "Data received"
        Me.DataReceivedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataReceivedField
        '
        Me.DataReceivedField.Location = New System.Drawing.Point(126, 41)
        Me.DataReceivedField.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DataReceivedField.Name = "DataReceivedField"
        Me.DataReceivedField.ReadOnly = True
        Me.DataReceivedField.Size = New System.Drawing.Size(116, 23)
        Me.DataReceivedField.TabIndex = 6
        Me.DataReceivedField.Text = "0"
        Me.DataReceivedField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BytesLabel
        '
        Me.BytesLabel.AutoSize = True
        Me.BytesLabel.Location = New System.Drawing.Point(250, 44)
        Me.BytesLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BytesLabel.Name = "BytesLabel"
        Me.BytesLabel.Size = New System.Drawing.Size(35, 15)
        Me.BytesLabel.TabIndex = 8
        Me.BytesLabel.Text = "bytes"
        '
        'ReceiverDirWatcher
        '
        Me.ReceiverDirWatcher.EnableRaisingEvents = True
        Me.ReceiverDirWatcher.SynchronizingObject = Me
        '
        'RalmeTecForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 119)
        Me.Controls.Add(Me.BytesLabel)
        Me.Controls.Add(Me.DataReceivedLabel)
        Me.Controls.Add(Me.DataReceivedField)
        Me.Controls.Add(Me.PacketsReceivedLabel)
        Me.Controls.Add(Me.PacketsReceivedField)
        Me.Controls.Add(Me.HideAction)
        Me.Controls.Add(Me.VersionLabel)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RalmeTecForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CDPeSignImporter"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.NotifyIconMenu.ResumeLayout(False)
        CType(Me.ReceiverDirWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RalmeTecNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents NotifyIconMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents HideAction As System.Windows.Forms.Button
    Friend WithEvents PacketsReceivedField As System.Windows.Forms.TextBox
    Friend WithEvents PacketsReceivedLabel As System.Windows.Forms.Label
    Friend WithEvents DataReceivedLabel As System.Windows.Forms.Label
    Friend WithEvents DataReceivedField As System.Windows.Forms.TextBox
    Friend WithEvents BytesLabel As System.Windows.Forms.Label
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReceiverDirWatcher As System.IO.FileSystemWatcher
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem


End Class
