<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.msMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunScriptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SQLSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentDatabaseMRUToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentScriptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentScriptMRUToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterSoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbSQLServerOptions = New System.Windows.Forms.GroupBox()
        Me.llRefreshTableList = New System.Windows.Forms.LinkLabel()
        Me.llDatabase = New System.Windows.Forms.LinkLabel()
        Me.llSQLServer = New System.Windows.Forms.LinkLabel()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.gbBackupOptions = New System.Windows.Forms.GroupBox()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pbItem = New System.Windows.Forms.ProgressBar()
        Me.pbOverall = New System.Windows.Forms.ProgressBar()
        Me.txtBackupFolder = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbBackupType = New System.Windows.Forms.ComboBox()
        Me.lvTables = New System.Windows.Forms.ListView()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ssStatus.SuspendLayout()
        Me.msMenu.SuspendLayout()
        Me.gbSQLServerOptions.SuspendLayout()
        Me.gbBackupOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.ssStatus.Location = New System.Drawing.Point(0, 514)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(585, 22)
        Me.ssStatus.TabIndex = 0
        Me.ssStatus.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(455, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(115, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'msMenu
        '
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(585, 24)
        Me.msMenu.TabIndex = 1
        Me.msMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.RunScriptToolStripMenuItem, Me.ToolStripMenuItem2, Me.SQLSelectToolStripMenuItem, Me.DBSelectToolStripMenuItem, Me.toolStripSeparator1, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.toolStripSeparator2, Me.RecentDatabasesToolStripMenuItem, Me.RecentScriptsToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.NewToolStripMenuItem.Text = "&New Script"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.OpenToolStripMenuItem.Text = "&Open Script"
        '
        'RunScriptToolStripMenuItem
        '
        Me.RunScriptToolStripMenuItem.Name = "RunScriptToolStripMenuItem"
        Me.RunScriptToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RunScriptToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.RunScriptToolStripMenuItem.Text = "&Run Script"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(197, 6)
        '
        'SQLSelectToolStripMenuItem
        '
        Me.SQLSelectToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SQLSelectToolStripMenuItem.Name = "SQLSelectToolStripMenuItem"
        Me.SQLSelectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.SQLSelectToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SQLSelectToolStripMenuItem.Text = "&SQL Server Select"
        Me.SQLSelectToolStripMenuItem.ToolTipText = "Select the SQL Server"
        '
        'DBSelectToolStripMenuItem
        '
        Me.DBSelectToolStripMenuItem.Name = "DBSelectToolStripMenuItem"
        Me.DBSelectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DBSelectToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.DBSelectToolStripMenuItem.Text = "&Database Select"
        Me.DBSelectToolStripMenuItem.ToolTipText = "Select the Database"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Enabled = False
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'RecentDatabasesToolStripMenuItem
        '
        Me.RecentDatabasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecentDatabaseMRUToolStripMenuItem})
        Me.RecentDatabasesToolStripMenuItem.Name = "RecentDatabasesToolStripMenuItem"
        Me.RecentDatabasesToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.RecentDatabasesToolStripMenuItem.Text = "Recent Databases"
        '
        'RecentDatabaseMRUToolStripMenuItem
        '
        Me.RecentDatabaseMRUToolStripMenuItem.Name = "RecentDatabaseMRUToolStripMenuItem"
        Me.RecentDatabaseMRUToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.RecentDatabaseMRUToolStripMenuItem.Text = "Recent Database MRU"
        '
        'RecentScriptsToolStripMenuItem
        '
        Me.RecentScriptsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecentScriptMRUToolStripMenuItem})
        Me.RecentScriptsToolStripMenuItem.Name = "RecentScriptsToolStripMenuItem"
        Me.RecentScriptsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.RecentScriptsToolStripMenuItem.Text = "Recent Scripts"
        '
        'RecentScriptMRUToolStripMenuItem
        '
        Me.RecentScriptMRUToolStripMenuItem.Name = "RecentScriptMRUToolStripMenuItem"
        Me.RecentScriptMRUToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.RecentScriptMRUToolStripMenuItem.Text = "Recent Script MRU"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(197, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.ExitToolStripMenuItem.ToolTipText = "Exit the program"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        Me.OptionsToolStripMenuItem.ToolTipText = "Modify the current options"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.ToolStripMenuItem3, Me.CheckForUpdatesToolStripMenuItem, Me.RegisterSoftwareToolStripMenuItem, Me.toolStripSeparator5, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Enabled = False
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Enabled = False
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Enabled = False
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(160, 6)
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        '
        'RegisterSoftwareToolStripMenuItem
        '
        Me.RegisterSoftwareToolStripMenuItem.Name = "RegisterSoftwareToolStripMenuItem"
        Me.RegisterSoftwareToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.RegisterSoftwareToolStripMenuItem.Text = "Register Software"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(160, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        Me.AboutToolStripMenuItem.ToolTipText = "Tell You about Me"
        '
        'gbSQLServerOptions
        '
        Me.gbSQLServerOptions.Controls.Add(Me.llRefreshTableList)
        Me.gbSQLServerOptions.Controls.Add(Me.llDatabase)
        Me.gbSQLServerOptions.Controls.Add(Me.llSQLServer)
        Me.gbSQLServerOptions.Controls.Add(Me.txtPassword)
        Me.gbSQLServerOptions.Controls.Add(Me.txtUserName)
        Me.gbSQLServerOptions.Controls.Add(Me.Label4)
        Me.gbSQLServerOptions.Controls.Add(Me.Label3)
        Me.gbSQLServerOptions.Controls.Add(Me.txtDatabase)
        Me.gbSQLServerOptions.Controls.Add(Me.txtServerName)
        Me.gbSQLServerOptions.Location = New System.Drawing.Point(12, 32)
        Me.gbSQLServerOptions.Name = "gbSQLServerOptions"
        Me.gbSQLServerOptions.Size = New System.Drawing.Size(191, 161)
        Me.gbSQLServerOptions.TabIndex = 4
        Me.gbSQLServerOptions.TabStop = False
        Me.gbSQLServerOptions.Text = "SQL Server Options"
        '
        'llRefreshTableList
        '
        Me.llRefreshTableList.AutoSize = True
        Me.llRefreshTableList.Location = New System.Drawing.Point(74, 132)
        Me.llRefreshTableList.Name = "llRefreshTableList"
        Me.llRefreshTableList.Size = New System.Drawing.Size(93, 13)
        Me.llRefreshTableList.TabIndex = 21
        Me.llRefreshTableList.TabStop = True
        Me.llRefreshTableList.Text = "Refresh Table List"
        '
        'llDatabase
        '
        Me.llDatabase.AutoSize = True
        Me.llDatabase.Location = New System.Drawing.Point(15, 105)
        Me.llDatabase.Name = "llDatabase"
        Me.llDatabase.Size = New System.Drawing.Size(56, 13)
        Me.llDatabase.TabIndex = 20
        Me.llDatabase.TabStop = True
        Me.llDatabase.Text = "Database:"
        Me.ToolTip1.SetToolTip(Me.llDatabase, "Select the Database")
        '
        'llSQLServer
        '
        Me.llSQLServer.AutoSize = True
        Me.llSQLServer.Location = New System.Drawing.Point(6, 27)
        Me.llSQLServer.Name = "llSQLServer"
        Me.llSQLServer.Size = New System.Drawing.Size(65, 13)
        Me.llSQLServer.TabIndex = 19
        Me.llSQLServer.TabStop = True
        Me.llSQLServer.Text = "SQL Server:"
        Me.ToolTip1.SetToolTip(Me.llSQLServer, "Select the SQL Server")
        '
        'txtPassword
        '
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(77, 76)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(100, 20)
        Me.txtPassword.TabIndex = 17
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtUserName
        '
        Me.txtUserName.Enabled = False
        Me.txtUserName.Location = New System.Drawing.Point(77, 50)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(100, 20)
        Me.txtUserName.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "User Name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDatabase
        '
        Me.txtDatabase.Enabled = False
        Me.txtDatabase.Location = New System.Drawing.Point(77, 102)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(100, 20)
        Me.txtDatabase.TabIndex = 13
        '
        'txtServerName
        '
        Me.txtServerName.Enabled = False
        Me.txtServerName.Location = New System.Drawing.Point(77, 24)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(100, 20)
        Me.txtServerName.TabIndex = 12
        '
        'gbBackupOptions
        '
        Me.gbBackupOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBackupOptions.Controls.Add(Me.lblTimer)
        Me.gbBackupOptions.Controls.Add(Me.btnCancel)
        Me.gbBackupOptions.Controls.Add(Me.btnBackup)
        Me.gbBackupOptions.Controls.Add(Me.Label8)
        Me.gbBackupOptions.Controls.Add(Me.Label7)
        Me.gbBackupOptions.Controls.Add(Me.pbItem)
        Me.gbBackupOptions.Controls.Add(Me.pbOverall)
        Me.gbBackupOptions.Controls.Add(Me.txtBackupFolder)
        Me.gbBackupOptions.Controls.Add(Me.Label6)
        Me.gbBackupOptions.Controls.Add(Me.Label5)
        Me.gbBackupOptions.Controls.Add(Me.cbBackupType)
        Me.gbBackupOptions.Location = New System.Drawing.Point(209, 32)
        Me.gbBackupOptions.Name = "gbBackupOptions"
        Me.gbBackupOptions.Size = New System.Drawing.Size(364, 161)
        Me.gbBackupOptions.TabIndex = 5
        Me.gbBackupOptions.TabStop = False
        Me.gbBackupOptions.Text = "Backup Options"
        '
        'lblTimer
        '
        Me.lblTimer.AutoSize = True
        Me.lblTimer.Location = New System.Drawing.Point(102, 113)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(49, 13)
        Me.lblTimer.TabIndex = 12
        Me.lblTimer.Text = "00:00:00"
        Me.lblTimer.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(90, 132)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancel the current Backup Process")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(9, 132)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(75, 23)
        Me.btnBackup.TabIndex = 10
        Me.btnBackup.Text = "Backup"
        Me.ToolTip1.SetToolTip(Me.btnBackup, "Start the Backup Process")
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(170, 138)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Item Progress:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(157, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Overall Progress:"
        '
        'pbItem
        '
        Me.pbItem.Location = New System.Drawing.Point(250, 138)
        Me.pbItem.Name = "pbItem"
        Me.pbItem.Size = New System.Drawing.Size(100, 18)
        Me.pbItem.TabIndex = 7
        '
        'pbOverall
        '
        Me.pbOverall.Location = New System.Drawing.Point(250, 113)
        Me.pbOverall.Name = "pbOverall"
        Me.pbOverall.Size = New System.Drawing.Size(100, 18)
        Me.pbOverall.TabIndex = 6
        '
        'txtBackupFolder
        '
        Me.txtBackupFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupFolder.Enabled = False
        Me.txtBackupFolder.Location = New System.Drawing.Point(6, 69)
        Me.txtBackupFolder.Multiline = True
        Me.txtBackupFolder.Name = "txtBackupFolder"
        Me.txtBackupFolder.Size = New System.Drawing.Size(344, 32)
        Me.txtBackupFolder.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Backup Folder:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Backup Type:"
        '
        'cbBackupType
        '
        Me.cbBackupType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBackupType.FormattingEnabled = True
        Me.cbBackupType.Location = New System.Drawing.Point(86, 24)
        Me.cbBackupType.Name = "cbBackupType"
        Me.cbBackupType.Size = New System.Drawing.Size(126, 21)
        Me.cbBackupType.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cbBackupType, "Select the Backup Output Type")
        '
        'lvTables
        '
        Me.lvTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvTables.GridLines = True
        Me.lvTables.Location = New System.Drawing.Point(12, 199)
        Me.lvTables.Name = "lvTables"
        Me.lvTables.Size = New System.Drawing.Size(561, 312)
        Me.lvTables.TabIndex = 6
        Me.lvTables.UseCompatibleStateImageBehavior = False
        Me.lvTables.View = System.Windows.Forms.View.Details
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Location = New System.Drawing.Point(55, 199)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.chkSelectAll.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.chkSelectAll, "Select or UnSelect All Tables")
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 536)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.lvTables)
        Me.Controls.Add(Me.gbBackupOptions)
        Me.Controls.Add(Me.gbSQLServerOptions)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.msMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMenu
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Database Copy"
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.msMenu.ResumeLayout(False)
        Me.msMenu.PerformLayout()
        Me.gbSQLServerOptions.ResumeLayout(False)
        Me.gbSQLServerOptions.PerformLayout()
        Me.gbBackupOptions.ResumeLayout(False)
        Me.gbBackupOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents msMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gbSQLServerOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents gbBackupOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbBackupType As System.Windows.Forms.ComboBox
    Friend WithEvents txtBackupFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pbItem As System.Windows.Forms.ProgressBar
    Friend WithEvents pbOverall As System.Windows.Forms.ProgressBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lvTables As System.Windows.Forms.ListView
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTimer As System.Windows.Forms.Label
    Friend WithEvents llSQLServer As System.Windows.Forms.LinkLabel
    Friend WithEvents llDatabase As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RecentDatabasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentDatabaseMRUToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RecentScriptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentScriptMRUToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RunScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents llRefreshTableList As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterSoftwareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
