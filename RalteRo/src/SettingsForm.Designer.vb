<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.OKAction = New System.Windows.Forms.Button()
        Me.CancelAction = New System.Windows.Forms.Button()
        Me.LogValueEntry = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.LogFolderEntry = New System.Windows.Forms.TextBox()
        Me.LogFolderSelectAction = New System.Windows.Forms.Button()
        Me.SourceGroup = New System.Windows.Forms.GroupBox()
        Me.ExcludeExtentionsLabel = New System.Windows.Forms.Label()
        Me.ExcludeExtentionsEntry = New System.Windows.Forms.TextBox()
        Me.RescanTimeoutLabel = New System.Windows.Forms.Label()
        Me.RescanTimeoutEntry = New System.Windows.Forms.NumericUpDown()
        Me.PortNumberEntry = New System.Windows.Forms.NumericUpDown()
        Me.DeleteFileEntry = New System.Windows.Forms.CheckBox()
        Me.PortTypeSelection = New System.Windows.Forms.ComboBox()
        Me.SourceFolderSelectAction = New System.Windows.Forms.Button()
        Me.SourceFolderEntry = New System.Windows.Forms.TextBox()
        Me.FolderSource = New System.Windows.Forms.RadioButton()
        Me.PortSource = New System.Windows.Forms.RadioButton()
        Me.NotSentFolderSelectAction = New System.Windows.Forms.Button()
        Me.NotSentFileFolderEntry = New System.Windows.Forms.TextBox()
        Me.NotSentFileLabel = New System.Windows.Forms.Label()
        Me.Connection = New System.Windows.Forms.TabControl()
        Me.Database = New System.Windows.Forms.TabPage()
        Me.TestDBConnection = New System.Windows.Forms.Button()
        Me.PasswordDBEntry = New System.Windows.Forms.TextBox()
        Me.PasswordDBLabel = New System.Windows.Forms.Label()
        Me.UserDBEntry = New System.Windows.Forms.TextBox()
        Me.UserDBLabel = New System.Windows.Forms.Label()
        Me.DatabaseEntry = New System.Windows.Forms.TextBox()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.ServerDBEntry = New System.Windows.Forms.TextBox()
        Me.ServerDBLabel = New System.Windows.Forms.Label()
        Me.WebService = New System.Windows.Forms.TabPage()
        Me.DefaultData = New System.Windows.Forms.TabPage()
        Me.DefaultTypeEntry = New System.Windows.Forms.TextBox()
        Me.DefaultTypeLabel = New System.Windows.Forms.Label()
        Me.DefaultGroupEntry = New System.Windows.Forms.TextBox()
        Me.DefultGroupLabel = New System.Windows.Forms.Label()
        Me.PCLGroup = New System.Windows.Forms.GroupBox()
        Me.TemporaryTifFolderLabel = New System.Windows.Forms.Label()
        Me.TemporaryTifFolderSelectAction = New System.Windows.Forms.Button()
        Me.TemporaryTifFolderEntry = New System.Windows.Forms.TextBox()
        Me.TemporaryPCLFolderLabel = New System.Windows.Forms.Label()
        Me.TemporaryPCLFolderSelectAction = New System.Windows.Forms.Button()
        Me.TemporaryPCLFolderEntry = New System.Windows.Forms.TextBox()
        Me.SourceGroup.SuspendLayout()
        CType(Me.RescanTimeoutEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PortNumberEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Connection.SuspendLayout()
        Me.Database.SuspendLayout()
        Me.DefaultData.SuspendLayout()
        Me.PCLGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'OKAction
        '
        Me.OKAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKAction.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKAction.Location = New System.Drawing.Point(399, 553)
        Me.OKAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.OKAction.Name = "OKAction"
        Me.OKAction.Size = New System.Drawing.Size(88, 27)
        Me.OKAction.TabIndex = 0
        Me.OKAction.Text = "&OK"
        Me.OKAction.UseVisualStyleBackColor = True
        '
        'CancelAction
        '
        Me.CancelAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelAction.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelAction.Location = New System.Drawing.Point(495, 553)
        Me.CancelAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CancelAction.Name = "CancelAction"
        Me.CancelAction.Size = New System.Drawing.Size(88, 27)
        Me.CancelAction.TabIndex = 1
        Me.CancelAction.Text = "&Cancel"
        Me.CancelAction.UseVisualStyleBackColor = True
        '
        'LogValueEntry
        '
        Me.LogValueEntry.AutoSize = True
        Me.LogValueEntry.Location = New System.Drawing.Point(24, 14)
        Me.LogValueEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LogValueEntry.Name = "LogValueEntry"
        Me.LogValueEntry.Size = New System.Drawing.Size(161, 34)
        Me.LogValueEntry.TabIndex = 3
        Me.LogValueEntry.Text = "Log to Folder"
        Me.LogValueEntry.UseVisualStyleBackColor = True
        '
        'LogFolderEntry
        '
        Me.LogFolderEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogFolderEntry.Location = New System.Drawing.Point(128, 12)
        Me.LogFolderEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LogFolderEntry.Name = "LogFolderEntry"
        Me.LogFolderEntry.Size = New System.Drawing.Size(399, 35)
        Me.LogFolderEntry.TabIndex = 6
        '
        'LogFolderSelectAction
        '
        Me.LogFolderSelectAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogFolderSelectAction.Location = New System.Drawing.Point(535, 12)
        Me.LogFolderSelectAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LogFolderSelectAction.Name = "LogFolderSelectAction"
        Me.LogFolderSelectAction.Size = New System.Drawing.Size(40, 25)
        Me.LogFolderSelectAction.TabIndex = 7
        Me.LogFolderSelectAction.Text = "..."
        Me.LogFolderSelectAction.UseVisualStyleBackColor = True
        '
        'SourceGroup
        '
        Me.SourceGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceGroup.Controls.Add(Me.ExcludeExtentionsLabel)
        Me.SourceGroup.Controls.Add(Me.ExcludeExtentionsEntry)
        Me.SourceGroup.Controls.Add(Me.RescanTimeoutLabel)
        Me.SourceGroup.Controls.Add(Me.RescanTimeoutEntry)
        Me.SourceGroup.Controls.Add(Me.PortNumberEntry)
        Me.SourceGroup.Controls.Add(Me.DeleteFileEntry)
        Me.SourceGroup.Controls.Add(Me.PortTypeSelection)
        Me.SourceGroup.Controls.Add(Me.SourceFolderSelectAction)
        Me.SourceGroup.Controls.Add(Me.SourceFolderEntry)
        Me.SourceGroup.Controls.Add(Me.FolderSource)
        Me.SourceGroup.Controls.Add(Me.PortSource)
        Me.SourceGroup.Location = New System.Drawing.Point(13, 41)
        Me.SourceGroup.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SourceGroup.Name = "SourceGroup"
        Me.SourceGroup.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SourceGroup.Size = New System.Drawing.Size(570, 167)
        Me.SourceGroup.TabIndex = 8
        Me.SourceGroup.TabStop = False
        Me.SourceGroup.Text = "Source"
        '
        'ExcludeExtentionsLabel
        '
        Me.ExcludeExtentionsLabel.Location = New System.Drawing.Point(75, 108)
        Me.ExcludeExtentionsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ExcludeExtentionsLabel.Name = "ExcludeExtentionsLabel"
        Me.ExcludeExtentionsLabel.Size = New System.Drawing.Size(175, 34)
        Me.ExcludeExtentionsLabel.TabIndex = 17
        Me.ExcludeExtentionsLabel.Text = "Exclude Extentions (comma delimited)"
        '
        'ExcludeExtentionsEntry
        '
        Me.ExcludeExtentionsEntry.Location = New System.Drawing.Point(258, 110)
        Me.ExcludeExtentionsEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ExcludeExtentionsEntry.Multiline = True
        Me.ExcludeExtentionsEntry.Name = "ExcludeExtentionsEntry"
        Me.ExcludeExtentionsEntry.Size = New System.Drawing.Size(256, 51)
        Me.ExcludeExtentionsEntry.TabIndex = 16
        '
        'RescanTimeoutLabel
        '
        Me.RescanTimeoutLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RescanTimeoutLabel.AutoSize = True
        Me.RescanTimeoutLabel.Enabled = False
        Me.RescanTimeoutLabel.Location = New System.Drawing.Point(271, 84)
        Me.RescanTimeoutLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RescanTimeoutLabel.Name = "RescanTimeoutLabel"
        Me.RescanTimeoutLabel.Size = New System.Drawing.Size(246, 30)
        Me.RescanTimeoutLabel.TabIndex = 15
        Me.RescanTimeoutLabel.Text = "Rescan Timeout (millisec)"
        '
        'RescanTimeoutEntry
        '
        Me.RescanTimeoutEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RescanTimeoutEntry.Enabled = False
        Me.RescanTimeoutEntry.Location = New System.Drawing.Point(421, 82)
        Me.RescanTimeoutEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.RescanTimeoutEntry.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.RescanTimeoutEntry.Name = "RescanTimeoutEntry"
        Me.RescanTimeoutEntry.Size = New System.Drawing.Size(93, 35)
        Me.RescanTimeoutEntry.TabIndex = 14
        '
        'PortNumberEntry
        '
        Me.PortNumberEntry.Enabled = False
        Me.PortNumberEntry.Location = New System.Drawing.Point(179, 22)
        Me.PortNumberEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PortNumberEntry.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.PortNumberEntry.Name = "PortNumberEntry"
        Me.PortNumberEntry.Size = New System.Drawing.Size(93, 35)
        Me.PortNumberEntry.TabIndex = 12
        '
        'DeleteFileEntry
        '
        Me.DeleteFileEntry.AutoSize = True
        Me.DeleteFileEntry.Enabled = False
        Me.DeleteFileEntry.Location = New System.Drawing.Point(78, 82)
        Me.DeleteFileEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DeleteFileEntry.Name = "DeleteFileEntry"
        Me.DeleteFileEntry.Size = New System.Drawing.Size(136, 34)
        Me.DeleteFileEntry.TabIndex = 12
        Me.DeleteFileEntry.Text = "Delete File"
        Me.DeleteFileEntry.UseVisualStyleBackColor = True
        '
        'PortTypeSelection
        '
        Me.PortTypeSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PortTypeSelection.Enabled = False
        Me.PortTypeSelection.FormattingEnabled = True
        Me.PortTypeSelection.Location = New System.Drawing.Point(78, 22)
        Me.PortTypeSelection.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PortTypeSelection.MaxDropDownItems = 2
        Me.PortTypeSelection.Name = "PortTypeSelection"
        Me.PortTypeSelection.Size = New System.Drawing.Size(93, 38)
        Me.PortTypeSelection.TabIndex = 11
        '
        'SourceFolderSelectAction
        '
        Me.SourceFolderSelectAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceFolderSelectAction.Enabled = False
        Me.SourceFolderSelectAction.Location = New System.Drawing.Point(522, 50)
        Me.SourceFolderSelectAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SourceFolderSelectAction.Name = "SourceFolderSelectAction"
        Me.SourceFolderSelectAction.Size = New System.Drawing.Size(40, 25)
        Me.SourceFolderSelectAction.TabIndex = 9
        Me.SourceFolderSelectAction.Text = "..."
        Me.SourceFolderSelectAction.UseVisualStyleBackColor = True
        '
        'SourceFolderEntry
        '
        Me.SourceFolderEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceFolderEntry.Enabled = False
        Me.SourceFolderEntry.Location = New System.Drawing.Point(78, 51)
        Me.SourceFolderEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SourceFolderEntry.Name = "SourceFolderEntry"
        Me.SourceFolderEntry.Size = New System.Drawing.Size(436, 35)
        Me.SourceFolderEntry.TabIndex = 8
        '
        'FolderSource
        '
        Me.FolderSource.AutoSize = True
        Me.FolderSource.Location = New System.Drawing.Point(8, 52)
        Me.FolderSource.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FolderSource.Name = "FolderSource"
        Me.FolderSource.Size = New System.Drawing.Size(95, 34)
        Me.FolderSource.TabIndex = 1
        Me.FolderSource.Text = "Folder"
        Me.FolderSource.UseVisualStyleBackColor = True
        '
        'PortSource
        '
        Me.PortSource.AutoSize = True
        Me.PortSource.Checked = True
        Me.PortSource.Location = New System.Drawing.Point(8, 22)
        Me.PortSource.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PortSource.Name = "PortSource"
        Me.PortSource.Size = New System.Drawing.Size(75, 34)
        Me.PortSource.TabIndex = 0
        Me.PortSource.TabStop = True
        Me.PortSource.Text = "Port"
        Me.PortSource.UseVisualStyleBackColor = True
        '
        'NotSentFolderSelectAction
        '
        Me.NotSentFolderSelectAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NotSentFolderSelectAction.Location = New System.Drawing.Point(535, 214)
        Me.NotSentFolderSelectAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NotSentFolderSelectAction.Name = "NotSentFolderSelectAction"
        Me.NotSentFolderSelectAction.Size = New System.Drawing.Size(40, 25)
        Me.NotSentFolderSelectAction.TabIndex = 11
        Me.NotSentFolderSelectAction.Text = "..."
        Me.NotSentFolderSelectAction.UseVisualStyleBackColor = True
        '
        'NotSentFileFolderEntry
        '
        Me.NotSentFileFolderEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NotSentFileFolderEntry.Location = New System.Drawing.Point(148, 215)
        Me.NotSentFileFolderEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NotSentFileFolderEntry.Name = "NotSentFileFolderEntry"
        Me.NotSentFileFolderEntry.Size = New System.Drawing.Size(379, 35)
        Me.NotSentFileFolderEntry.TabIndex = 10
        '
        'NotSentFileLabel
        '
        Me.NotSentFileLabel.AutoSize = True
        Me.NotSentFileLabel.Location = New System.Drawing.Point(20, 219)
        Me.NotSentFileLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NotSentFileLabel.Name = "NotSentFileLabel"
        Me.NotSentFileLabel.Size = New System.Drawing.Size(195, 30)
        Me.NotSentFileLabel.TabIndex = 9
        Me.NotSentFileLabel.Text = "Not Sent File Folder"
        '
        'Connection
        '
        Me.Connection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Connection.Controls.Add(Me.Database)
        Me.Connection.Controls.Add(Me.WebService)
        Me.Connection.Controls.Add(Me.DefaultData)
        Me.Connection.Location = New System.Drawing.Point(13, 350)
        Me.Connection.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Connection.Name = "Connection"
        Me.Connection.SelectedIndex = 0
        Me.Connection.Size = New System.Drawing.Size(570, 186)
        Me.Connection.TabIndex = 14
        '
        'Database
        '
        Me.Database.BackColor = System.Drawing.SystemColors.Control
        Me.Database.Controls.Add(Me.TestDBConnection)
        Me.Database.Controls.Add(Me.PasswordDBEntry)
        Me.Database.Controls.Add(Me.PasswordDBLabel)
        Me.Database.Controls.Add(Me.UserDBEntry)
        Me.Database.Controls.Add(Me.UserDBLabel)
        Me.Database.Controls.Add(Me.DatabaseEntry)
        Me.Database.Controls.Add(Me.DatabaseLabel)
        Me.Database.Controls.Add(Me.ServerDBEntry)
        Me.Database.Controls.Add(Me.ServerDBLabel)
        Me.Database.Location = New System.Drawing.Point(4, 39)
        Me.Database.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Database.Name = "Database"
        Me.Database.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Database.Size = New System.Drawing.Size(562, 143)
        Me.Database.TabIndex = 0
        Me.Database.Text = "Database"
        '
        'TestDBConnection
        '
        Me.TestDBConnection.Location = New System.Drawing.Point(74, 122)
        Me.TestDBConnection.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TestDBConnection.Name = "TestDBConnection"
        Me.TestDBConnection.Size = New System.Drawing.Size(120, 27)
        Me.TestDBConnection.TabIndex = 8
        Me.TestDBConnection.Text = "Test Connection"
        Me.TestDBConnection.UseVisualStyleBackColor = True
        '
        'PasswordDBEntry
        '
        Me.PasswordDBEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordDBEntry.Location = New System.Drawing.Point(74, 93)
        Me.PasswordDBEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PasswordDBEntry.Name = "PasswordDBEntry"
        Me.PasswordDBEntry.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordDBEntry.Size = New System.Drawing.Size(436, 35)
        Me.PasswordDBEntry.TabIndex = 7
        '
        'PasswordDBLabel
        '
        Me.PasswordDBLabel.AutoSize = True
        Me.PasswordDBLabel.Location = New System.Drawing.Point(8, 96)
        Me.PasswordDBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PasswordDBLabel.Name = "PasswordDBLabel"
        Me.PasswordDBLabel.Size = New System.Drawing.Size(99, 30)
        Me.PasswordDBLabel.TabIndex = 6
        Me.PasswordDBLabel.Text = "Password"
        '
        'UserDBEntry
        '
        Me.UserDBEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDBEntry.Location = New System.Drawing.Point(74, 64)
        Me.UserDBEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.UserDBEntry.Name = "UserDBEntry"
        Me.UserDBEntry.Size = New System.Drawing.Size(436, 35)
        Me.UserDBEntry.TabIndex = 5
        '
        'UserDBLabel
        '
        Me.UserDBLabel.AutoSize = True
        Me.UserDBLabel.Location = New System.Drawing.Point(8, 67)
        Me.UserDBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.UserDBLabel.Name = "UserDBLabel"
        Me.UserDBLabel.Size = New System.Drawing.Size(54, 30)
        Me.UserDBLabel.TabIndex = 4
        Me.UserDBLabel.Text = "User"
        '
        'DatabaseEntry
        '
        Me.DatabaseEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseEntry.Location = New System.Drawing.Point(74, 35)
        Me.DatabaseEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DatabaseEntry.Name = "DatabaseEntry"
        Me.DatabaseEntry.Size = New System.Drawing.Size(436, 35)
        Me.DatabaseEntry.TabIndex = 3
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.Location = New System.Drawing.Point(8, 38)
        Me.DatabaseLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.Size = New System.Drawing.Size(100, 30)
        Me.DatabaseLabel.TabIndex = 2
        Me.DatabaseLabel.Text = "Database"
        '
        'ServerDBEntry
        '
        Me.ServerDBEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ServerDBEntry.Location = New System.Drawing.Point(74, 6)
        Me.ServerDBEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ServerDBEntry.Name = "ServerDBEntry"
        Me.ServerDBEntry.Size = New System.Drawing.Size(436, 35)
        Me.ServerDBEntry.TabIndex = 1
        '
        'ServerDBLabel
        '
        Me.ServerDBLabel.AutoSize = True
        Me.ServerDBLabel.Location = New System.Drawing.Point(8, 9)
        Me.ServerDBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ServerDBLabel.Name = "ServerDBLabel"
        Me.ServerDBLabel.Size = New System.Drawing.Size(70, 30)
        Me.ServerDBLabel.TabIndex = 0
        Me.ServerDBLabel.Text = "Server"
        '
        'WebService
        '
        Me.WebService.BackColor = System.Drawing.SystemColors.Control
        Me.WebService.Location = New System.Drawing.Point(4, 39)
        Me.WebService.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WebService.Name = "WebService"
        Me.WebService.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WebService.Size = New System.Drawing.Size(562, 143)
        Me.WebService.TabIndex = 1
        Me.WebService.Text = "Web Service"
        '
        'DefaultData
        '
        Me.DefaultData.BackColor = System.Drawing.SystemColors.Control
        Me.DefaultData.Controls.Add(Me.DefaultTypeEntry)
        Me.DefaultData.Controls.Add(Me.DefaultTypeLabel)
        Me.DefaultData.Controls.Add(Me.DefaultGroupEntry)
        Me.DefaultData.Controls.Add(Me.DefultGroupLabel)
        Me.DefaultData.Location = New System.Drawing.Point(4, 39)
        Me.DefaultData.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DefaultData.Name = "DefaultData"
        Me.DefaultData.Size = New System.Drawing.Size(562, 143)
        Me.DefaultData.TabIndex = 2
        Me.DefaultData.Text = "Default Data"
        '
        'DefaultTypeEntry
        '
        Me.DefaultTypeEntry.Location = New System.Drawing.Point(74, 35)
        Me.DefaultTypeEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DefaultTypeEntry.Name = "DefaultTypeEntry"
        Me.DefaultTypeEntry.Size = New System.Drawing.Size(436, 35)
        Me.DefaultTypeEntry.TabIndex = 7
        '
        'DefaultTypeLabel
        '
        Me.DefaultTypeLabel.AutoSize = True
        Me.DefaultTypeLabel.Location = New System.Drawing.Point(8, 38)
        Me.DefaultTypeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DefaultTypeLabel.Name = "DefaultTypeLabel"
        Me.DefaultTypeLabel.Size = New System.Drawing.Size(56, 30)
        Me.DefaultTypeLabel.TabIndex = 6
        Me.DefaultTypeLabel.Text = "Type"
        '
        'DefaultGroupEntry
        '
        Me.DefaultGroupEntry.Location = New System.Drawing.Point(74, 6)
        Me.DefaultGroupEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DefaultGroupEntry.Name = "DefaultGroupEntry"
        Me.DefaultGroupEntry.Size = New System.Drawing.Size(436, 35)
        Me.DefaultGroupEntry.TabIndex = 5
        '
        'DefultGroupLabel
        '
        Me.DefultGroupLabel.AutoSize = True
        Me.DefultGroupLabel.Location = New System.Drawing.Point(8, 9)
        Me.DefultGroupLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DefultGroupLabel.Name = "DefultGroupLabel"
        Me.DefultGroupLabel.Size = New System.Drawing.Size(70, 30)
        Me.DefultGroupLabel.TabIndex = 4
        Me.DefultGroupLabel.Text = "Group"
        '
        'PCLGroup
        '
        Me.PCLGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PCLGroup.Controls.Add(Me.TemporaryTifFolderLabel)
        Me.PCLGroup.Controls.Add(Me.TemporaryTifFolderSelectAction)
        Me.PCLGroup.Controls.Add(Me.TemporaryTifFolderEntry)
        Me.PCLGroup.Controls.Add(Me.TemporaryPCLFolderLabel)
        Me.PCLGroup.Controls.Add(Me.TemporaryPCLFolderSelectAction)
        Me.PCLGroup.Controls.Add(Me.TemporaryPCLFolderEntry)
        Me.PCLGroup.Location = New System.Drawing.Point(13, 248)
        Me.PCLGroup.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PCLGroup.Name = "PCLGroup"
        Me.PCLGroup.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PCLGroup.Size = New System.Drawing.Size(570, 92)
        Me.PCLGroup.TabIndex = 15
        Me.PCLGroup.TabStop = False
        Me.PCLGroup.Text = "Convertion Temporary Folders"
        '
        'TemporaryTifFolderLabel
        '
        Me.TemporaryTifFolderLabel.AutoSize = True
        Me.TemporaryTifFolderLabel.Location = New System.Drawing.Point(8, 59)
        Me.TemporaryTifFolderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TemporaryTifFolderLabel.Name = "TemporaryTifFolderLabel"
        Me.TemporaryTifFolderLabel.Size = New System.Drawing.Size(93, 30)
        Me.TemporaryTifFolderLabel.TabIndex = 13
        Me.TemporaryTifFolderLabel.Text = "TIFF files"
        '
        'TemporaryTifFolderSelectAction
        '
        Me.TemporaryTifFolderSelectAction.Location = New System.Drawing.Point(522, 54)
        Me.TemporaryTifFolderSelectAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TemporaryTifFolderSelectAction.Name = "TemporaryTifFolderSelectAction"
        Me.TemporaryTifFolderSelectAction.Size = New System.Drawing.Size(40, 25)
        Me.TemporaryTifFolderSelectAction.TabIndex = 12
        Me.TemporaryTifFolderSelectAction.Text = "..."
        Me.TemporaryTifFolderSelectAction.UseVisualStyleBackColor = True
        '
        'TemporaryTifFolderEntry
        '
        Me.TemporaryTifFolderEntry.Location = New System.Drawing.Point(78, 55)
        Me.TemporaryTifFolderEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TemporaryTifFolderEntry.Name = "TemporaryTifFolderEntry"
        Me.TemporaryTifFolderEntry.Size = New System.Drawing.Size(436, 35)
        Me.TemporaryTifFolderEntry.TabIndex = 11
        '
        'TemporaryPCLFolderLabel
        '
        Me.TemporaryPCLFolderLabel.AutoSize = True
        Me.TemporaryPCLFolderLabel.Location = New System.Drawing.Point(8, 29)
        Me.TemporaryPCLFolderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TemporaryPCLFolderLabel.Name = "TemporaryPCLFolderLabel"
        Me.TemporaryPCLFolderLabel.Size = New System.Drawing.Size(91, 30)
        Me.TemporaryPCLFolderLabel.TabIndex = 10
        Me.TemporaryPCLFolderLabel.Text = "PCL files"
        '
        'TemporaryPCLFolderSelectAction
        '
        Me.TemporaryPCLFolderSelectAction.Location = New System.Drawing.Point(522, 24)
        Me.TemporaryPCLFolderSelectAction.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TemporaryPCLFolderSelectAction.Name = "TemporaryPCLFolderSelectAction"
        Me.TemporaryPCLFolderSelectAction.Size = New System.Drawing.Size(40, 25)
        Me.TemporaryPCLFolderSelectAction.TabIndex = 9
        Me.TemporaryPCLFolderSelectAction.Text = "..."
        Me.TemporaryPCLFolderSelectAction.UseVisualStyleBackColor = True
        '
        'TemporaryPCLFolderEntry
        '
        Me.TemporaryPCLFolderEntry.Location = New System.Drawing.Point(78, 25)
        Me.TemporaryPCLFolderEntry.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TemporaryPCLFolderEntry.Name = "TemporaryPCLFolderEntry"
        Me.TemporaryPCLFolderEntry.Size = New System.Drawing.Size(436, 35)
        Me.TemporaryPCLFolderEntry.TabIndex = 8
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.OKAction
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelAction
        Me.ClientSize = New System.Drawing.Size(596, 592)
        Me.Controls.Add(Me.PCLGroup)
        Me.Controls.Add(Me.Connection)
        Me.Controls.Add(Me.NotSentFolderSelectAction)
        Me.Controls.Add(Me.NotSentFileFolderEntry)
        Me.Controls.Add(Me.NotSentFileLabel)
        Me.Controls.Add(Me.SourceGroup)
        Me.Controls.Add(Me.LogFolderSelectAction)
        Me.Controls.Add(Me.LogFolderEntry)
        Me.Controls.Add(Me.LogValueEntry)
        Me.Controls.Add(Me.CancelAction)
        Me.Controls.Add(Me.OKAction)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.SourceGroup.ResumeLayout(False)
        Me.SourceGroup.PerformLayout()
        CType(Me.RescanTimeoutEntry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PortNumberEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Connection.ResumeLayout(False)
        Me.Database.ResumeLayout(False)
        Me.Database.PerformLayout()
        Me.DefaultData.ResumeLayout(False)
        Me.DefaultData.PerformLayout()
        Me.PCLGroup.ResumeLayout(False)
        Me.PCLGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OKAction As System.Windows.Forms.Button
    Friend WithEvents CancelAction As System.Windows.Forms.Button
    Friend WithEvents LogValueEntry As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LogFolderEntry As System.Windows.Forms.TextBox
    Friend WithEvents LogFolderSelectAction As System.Windows.Forms.Button
    Friend WithEvents SourceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SourceFolderSelectAction As System.Windows.Forms.Button
    Friend WithEvents SourceFolderEntry As System.Windows.Forms.TextBox
    Friend WithEvents FolderSource As System.Windows.Forms.RadioButton
    Friend WithEvents PortSource As System.Windows.Forms.RadioButton
    Friend WithEvents PortNumberEntry As System.Windows.Forms.NumericUpDown
    Friend WithEvents PortTypeSelection As System.Windows.Forms.ComboBox
    Friend WithEvents NotSentFolderSelectAction As System.Windows.Forms.Button
    Friend WithEvents NotSentFileFolderEntry As System.Windows.Forms.TextBox
    Friend WithEvents NotSentFileLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteFileEntry As System.Windows.Forms.CheckBox
    Friend WithEvents Connection As System.Windows.Forms.TabControl
    Friend WithEvents Database As System.Windows.Forms.TabPage
    Friend WithEvents TestDBConnection As System.Windows.Forms.Button
    Friend WithEvents PasswordDBEntry As System.Windows.Forms.TextBox
    Friend WithEvents PasswordDBLabel As System.Windows.Forms.Label
    Friend WithEvents UserDBEntry As System.Windows.Forms.TextBox
    Friend WithEvents UserDBLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseEntry As System.Windows.Forms.TextBox
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents ServerDBEntry As System.Windows.Forms.TextBox
    Friend WithEvents ServerDBLabel As System.Windows.Forms.Label
    Friend WithEvents WebService As System.Windows.Forms.TabPage
    Friend WithEvents DefaultData As System.Windows.Forms.TabPage
    Friend WithEvents DefaultTypeEntry As System.Windows.Forms.TextBox
    Friend WithEvents DefaultTypeLabel As System.Windows.Forms.Label
    Friend WithEvents DefaultGroupEntry As System.Windows.Forms.TextBox
    Friend WithEvents DefultGroupLabel As System.Windows.Forms.Label
    Friend WithEvents PCLGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TemporaryPCLFolderLabel As System.Windows.Forms.Label
    Friend WithEvents TemporaryPCLFolderSelectAction As System.Windows.Forms.Button
    Friend WithEvents TemporaryPCLFolderEntry As System.Windows.Forms.TextBox
    Friend WithEvents TemporaryTifFolderLabel As System.Windows.Forms.Label
    Friend WithEvents TemporaryTifFolderSelectAction As System.Windows.Forms.Button
    Friend WithEvents TemporaryTifFolderEntry As System.Windows.Forms.TextBox
    Friend WithEvents RescanTimeoutLabel As Windows.Forms.Label
    Friend WithEvents RescanTimeoutEntry As Windows.Forms.NumericUpDown
    Friend WithEvents ExcludeExtentionsLabel As Windows.Forms.Label
    Friend WithEvents ExcludeExtentionsEntry As Windows.Forms.TextBox
End Class
