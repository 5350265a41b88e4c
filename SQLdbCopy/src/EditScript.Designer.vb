<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditScript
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditScript))
        Me.gbSQLServerOptions = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbBackupType = New System.Windows.Forms.ComboBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lvScript = New System.Windows.Forms.ListView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbEdit = New System.Windows.Forms.GroupBox()
        Me.lblAND = New System.Windows.Forms.Label()
        Me.txtBetween2 = New System.Windows.Forms.TextBox()
        Me.txtBetween1 = New System.Windows.Forms.TextBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.btnAddCommand = New System.Windows.Forms.Button()
        Me.cbConditions = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblColumnType = New System.Windows.Forms.Label()
        Me.cbColumns = New System.Windows.Forms.ComboBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbTables = New System.Windows.Forms.ComboBox()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditCommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteCommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveCommandUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveCommandDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowGeneratedCommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.llResequence = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnScriptOptions = New System.Windows.Forms.Button()
        Me.gbSQLServerOptions.SuspendLayout
        Me.gbEdit.SuspendLayout
        Me.cmsEdit.SuspendLayout
        Me.SuspendLayout
        '
        'gbSQLServerOptions
        '
        Me.gbSQLServerOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbSQLServerOptions.Controls.Add(Me.btnScriptOptions)
        Me.gbSQLServerOptions.Controls.Add(Me.Label9)
        Me.gbSQLServerOptions.Controls.Add(Me.cbBackupType)
        Me.gbSQLServerOptions.Controls.Add(Me.txtDescription)
        Me.gbSQLServerOptions.Controls.Add(Me.Label8)
        Me.gbSQLServerOptions.Controls.Add(Me.lblDatabase)
        Me.gbSQLServerOptions.Controls.Add(Me.Label2)
        Me.gbSQLServerOptions.Controls.Add(Me.Label1)
        Me.gbSQLServerOptions.Controls.Add(Me.lblServer)
        Me.gbSQLServerOptions.Location = New System.Drawing.Point(12, 12)
        Me.gbSQLServerOptions.Name = "gbSQLServerOptions"
        Me.gbSQLServerOptions.Size = New System.Drawing.Size(671, 103)
        Me.gbSQLServerOptions.TabIndex = 10
        Me.gbSQLServerOptions.TabStop = false
        Me.gbSQLServerOptions.Text = "SQL Server Options"
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(535, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Backup Type:"
        '
        'cbBackupType
        '
        Me.cbBackupType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBackupType.FormattingEnabled = true
        Me.cbBackupType.Location = New System.Drawing.Point(538, 36)
        Me.cbBackupType.Name = "cbBackupType"
        Me.cbBackupType.Size = New System.Drawing.Size(126, 21)
        Me.cbBackupType.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.cbBackupType, "Select the Type of Backup to Perform")
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(75, 63)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(589, 20)
        Me.txtDescription.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Enter a Description of this Command Script")
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(6, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Description:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = true
        Me.lblDatabase.Location = New System.Drawing.Point(75, 44)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(53, 13)
        Me.lblDatabase.TabIndex = 14
        Me.lblDatabase.Text = "Database"
        Me.lblDatabase.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(13, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Database:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(28, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Server:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblServer
        '
        Me.lblServer.AutoSize = true
        Me.lblServer.Location = New System.Drawing.Point(75, 25)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(38, 13)
        Me.lblServer.TabIndex = 12
        Me.lblServer.Text = "Server"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
                    Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(379, 483)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 302
        Me.btnExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.btnExit, "Exit the Script Edit Routine")
        Me.btnExit.UseVisualStyleBackColor = true
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
                    Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(241, 483)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 301
        Me.btnSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save the Updates to your Script File")
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'lvScript
        '
        Me.lvScript.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lvScript.FullRowSelect = true
        Me.lvScript.GridLines = true
        Me.lvScript.Location = New System.Drawing.Point(12, 140)
        Me.lvScript.Name = "lvScript"
        Me.lvScript.Size = New System.Drawing.Size(671, 225)
        Me.lvScript.TabIndex = 101
        Me.ToolTip1.SetToolTip(Me.lvScript, "Individual Script Commands. Right Click for More Commands")
        Me.lvScript.UseCompatibleStateImageBehavior = false
        Me.lvScript.View = System.Windows.Forms.View.[Details]
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(12, 121)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 13)
        Me.Label3.TabIndex = 100
        Me.Label3.Text = "Current Script Commands"
        '
        'gbEdit
        '
        Me.gbEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbEdit.Controls.Add(Me.lblAND)
        Me.gbEdit.Controls.Add(Me.txtBetween2)
        Me.gbEdit.Controls.Add(Me.txtBetween1)
        Me.gbEdit.Controls.Add(Me.lblFilter)
        Me.gbEdit.Controls.Add(Me.btnClear)
        Me.gbEdit.Controls.Add(Me.txtFilter)
        Me.gbEdit.Controls.Add(Me.btnAddCommand)
        Me.gbEdit.Controls.Add(Me.cbConditions)
        Me.gbEdit.Controls.Add(Me.Label7)
        Me.gbEdit.Controls.Add(Me.lblColumnType)
        Me.gbEdit.Controls.Add(Me.cbColumns)
        Me.gbEdit.Controls.Add(Me.lblColumn)
        Me.gbEdit.Controls.Add(Me.Label4)
        Me.gbEdit.Controls.Add(Me.cbTables)
        Me.gbEdit.Location = New System.Drawing.Point(12, 376)
        Me.gbEdit.Name = "gbEdit"
        Me.gbEdit.Size = New System.Drawing.Size(671, 101)
        Me.gbEdit.TabIndex = 200
        Me.gbEdit.TabStop = false
        Me.gbEdit.Text = "Script Command Edit"
        '
        'lblAND
        '
        Me.lblAND.AutoSize = true
        Me.lblAND.Location = New System.Drawing.Point(440, 77)
        Me.lblAND.Name = "lblAND"
        Me.lblAND.Size = New System.Drawing.Size(30, 13)
        Me.lblAND.TabIndex = 252
        Me.lblAND.Text = "AND"
        Me.lblAND.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBetween2
        '
        Me.txtBetween2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtBetween2.Location = New System.Drawing.Point(564, 15)
        Me.txtBetween2.Name = "txtBetween2"
        Me.txtBetween2.Size = New System.Drawing.Size(100, 20)
        Me.txtBetween2.TabIndex = 211
        Me.ToolTip1.SetToolTip(Me.txtBetween2, "Enter the Second Between Condition Filter")
        '
        'txtBetween1
        '
        Me.txtBetween1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtBetween1.Location = New System.Drawing.Point(458, 15)
        Me.txtBetween1.Name = "txtBetween1"
        Me.txtBetween1.Size = New System.Drawing.Size(100, 20)
        Me.txtBetween1.TabIndex = 210
        Me.ToolTip1.SetToolTip(Me.txtBetween1, "Enter the First Between Condition Filter")
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = true
        Me.lblFilter.Location = New System.Drawing.Point(411, 27)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(32, 13)
        Me.lblFilter.TabIndex = 208
        Me.lblFilter.Text = "Filter:"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(476, 72)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 250
        Me.btnClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClear, "Clear and Reset the Script Command")
        Me.btnClear.UseVisualStyleBackColor = true
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Location = New System.Drawing.Point(414, 46)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(250, 20)
        Me.txtFilter.TabIndex = 209
        Me.ToolTip1.SetToolTip(Me.txtFilter, "Enter the Condition Filter")
        '
        'btnAddCommand
        '
        Me.btnAddCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnAddCommand.Location = New System.Drawing.Point(589, 72)
        Me.btnAddCommand.Name = "btnAddCommand"
        Me.btnAddCommand.Size = New System.Drawing.Size(75, 23)
        Me.btnAddCommand.TabIndex = 251
        Me.btnAddCommand.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.btnAddCommand, "Add or Update the Script Command")
        Me.btnAddCommand.UseVisualStyleBackColor = true
        '
        'cbConditions
        '
        Me.cbConditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbConditions.FormattingEnabled = true
        Me.cbConditions.Location = New System.Drawing.Point(283, 46)
        Me.cbConditions.Name = "cbConditions"
        Me.cbConditions.Size = New System.Drawing.Size(125, 21)
        Me.cbConditions.TabIndex = 207
        Me.ToolTip1.SetToolTip(Me.cbConditions, "Select the Condition for Test")
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(283, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 206
        Me.Label7.Text = "Condition:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblColumnType
        '
        Me.lblColumnType.AutoSize = true
        Me.lblColumnType.Location = New System.Drawing.Point(66, 72)
        Me.lblColumnType.Name = "lblColumnType"
        Me.lblColumnType.Size = New System.Drawing.Size(31, 13)
        Me.lblColumnType.TabIndex = 205
        Me.lblColumnType.Text = "Type"
        Me.lblColumnType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbColumns
        '
        Me.cbColumns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbColumns.FormattingEnabled = true
        Me.cbColumns.Location = New System.Drawing.Point(69, 46)
        Me.cbColumns.Name = "cbColumns"
        Me.cbColumns.Size = New System.Drawing.Size(208, 21)
        Me.cbColumns.TabIndex = 204
        Me.ToolTip1.SetToolTip(Me.cbColumns, "Select the Column for Conditional Test")
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = true
        Me.lblColumn.Location = New System.Drawing.Point(18, 49)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(45, 13)
        Me.lblColumn.TabIndex = 203
        Me.lblColumn.Text = "Column:"
        Me.lblColumn.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(26, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 201
        Me.Label4.Text = "Table:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbTables
        '
        Me.cbTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTables.FormattingEnabled = true
        Me.cbTables.Location = New System.Drawing.Point(69, 19)
        Me.cbTables.Name = "cbTables"
        Me.cbTables.Size = New System.Drawing.Size(208, 21)
        Me.cbTables.TabIndex = 202
        Me.ToolTip1.SetToolTip(Me.cbTables, "Select the Table to Copy")
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditCommandToolStripMenuItem, Me.DeleteCommandToolStripMenuItem, Me.MoveCommandUpToolStripMenuItem, Me.MoveCommandDownToolStripMenuItem, Me.ShowGeneratedCommandToolStripMenuItem})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.ShowImageMargin = false
        Me.cmsEdit.Size = New System.Drawing.Size(180, 136)
        '
        'EditCommandToolStripMenuItem
        '
        Me.EditCommandToolStripMenuItem.Name = "EditCommandToolStripMenuItem"
        Me.EditCommandToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.EditCommandToolStripMenuItem.Text = "Edit Command"
        '
        'DeleteCommandToolStripMenuItem
        '
        Me.DeleteCommandToolStripMenuItem.Name = "DeleteCommandToolStripMenuItem"
        Me.DeleteCommandToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.DeleteCommandToolStripMenuItem.Text = "Delete Command"
        '
        'MoveCommandUpToolStripMenuItem
        '
        Me.MoveCommandUpToolStripMenuItem.Name = "MoveCommandUpToolStripMenuItem"
        Me.MoveCommandUpToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.MoveCommandUpToolStripMenuItem.Text = "Move Command Up"
        '
        'MoveCommandDownToolStripMenuItem
        '
        Me.MoveCommandDownToolStripMenuItem.Name = "MoveCommandDownToolStripMenuItem"
        Me.MoveCommandDownToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.MoveCommandDownToolStripMenuItem.Text = "Move Command Down"
        '
        'ShowGeneratedCommandToolStripMenuItem
        '
        Me.ShowGeneratedCommandToolStripMenuItem.Name = "ShowGeneratedCommandToolStripMenuItem"
        Me.ShowGeneratedCommandToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ShowGeneratedCommandToolStripMenuItem.Text = "Show Generated Command"
        '
        'llResequence
        '
        Me.llResequence.AutoSize = true
        Me.llResequence.Location = New System.Drawing.Point(295, 121)
        Me.llResequence.Name = "llResequence"
        Me.llResequence.Size = New System.Drawing.Size(153, 13)
        Me.llResequence.TabIndex = 303
        Me.llResequence.TabStop = true
        Me.llResequence.Text = "Resequence Script Commands"
        Me.ToolTip1.SetToolTip(Me.llResequence, "Resequence the Command Scripts as Shown on List")
        '
        'btnScriptOptions
        '
        Me.btnScriptOptions.Location = New System.Drawing.Point(443, 34)
        Me.btnScriptOptions.Name = "btnScriptOptions"
        Me.btnScriptOptions.Size = New System.Drawing.Size(75, 23)
        Me.btnScriptOptions.TabIndex = 19
        Me.btnScriptOptions.Text = "Options"
        Me.btnScriptOptions.UseVisualStyleBackColor = true
        '
        'EditScript
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(695, 518)
        Me.Controls.Add(Me.llResequence)
        Me.Controls.Add(Me.gbEdit)
        Me.Controls.Add(Me.lvScript)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.gbSQLServerOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "EditScript"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL Database Backup Script Edit"
        Me.gbSQLServerOptions.ResumeLayout(false)
        Me.gbSQLServerOptions.PerformLayout
        Me.gbEdit.ResumeLayout(false)
        Me.gbEdit.PerformLayout
        Me.cmsEdit.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents gbSQLServerOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lvScript As System.Windows.Forms.ListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbEdit As System.Windows.Forms.GroupBox
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditCommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbTables As System.Windows.Forms.ComboBox
    Friend WithEvents cbColumns As System.Windows.Forms.ComboBox
    Friend WithEvents lblColumn As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblColumnType As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbBackupType As System.Windows.Forms.ComboBox
    Friend WithEvents cbConditions As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents btnAddCommand As System.Windows.Forms.Button
    Friend WithEvents MoveCommandUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveCommandDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents ShowGeneratedCommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtBetween2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBetween1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAND As System.Windows.Forms.Label
    Friend WithEvents llResequence As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnScriptOptions As System.Windows.Forms.Button
End Class
