<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbFlatFile = New System.Windows.Forms.GroupBox
        Me.chkSQLUSE = New System.Windows.Forms.CheckBox
        Me.chkSQLSetIdentityInsert = New System.Windows.Forms.CheckBox
        Me.chkSQLTruncate = New System.Windows.Forms.CheckBox
        Me.txtSQLExtension = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnOverrideFolder = New System.Windows.Forms.Button
        Me.txtOverrideFolder = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCSVExtension = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFFColumnDelimiter = New System.Windows.Forms.TextBox
        Me.txtFFTextQualifier = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbFFFixedWidth = New System.Windows.Forms.RadioButton
        Me.rbFFDelimited = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkFFColumnDetails = New System.Windows.Forms.CheckBox
        Me.chkFFWriteHeaders = New System.Windows.Forms.CheckBox
        Me.chkFFIndividualFiles = New System.Windows.Forms.CheckBox
        Me.chkFFCreateSubFolder = New System.Windows.Forms.CheckBox
        Me.gbGeneral = New System.Windows.Forms.GroupBox
        Me.chkDisplayOnLoad = New System.Windows.Forms.CheckBox
        Me.btnScriptFolder = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtScriptFolder = New System.Windows.Forms.TextBox
        Me.txtMRUSeparator = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cbIncludeDate = New System.Windows.Forms.CheckBox
        Me.btnBackupFolder = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtBackupFolder = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rbAccessDT = New System.Windows.Forms.RadioButton
        Me.rbAccessSP = New System.Windows.Forms.RadioButton
        Me.gbAccess = New System.Windows.Forms.GroupBox
        Me.chkAccessSPClean = New System.Windows.Forms.CheckBox
        Me.chkAccessPK = New System.Windows.Forms.CheckBox
        Me.hlpPopUp = New System.Windows.Forms.HelpProvider
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbIncludeServerName = New System.Windows.Forms.CheckBox
        Me.gbFlatFile.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gbGeneral.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gbAccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.hlpPopUp.SetHelpString(Me.btnOK, "Save the current option selections")
        Me.btnOK.Location = New System.Drawing.Point(235, 487)
        Me.btnOK.Name = "btnOK"
        Me.hlpPopUp.SetShowHelp(Me.btnOK, True)
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Save the Options, and Exit")
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.hlpPopUp.SetHelpString(Me.btnCancel, "Cancel all changes to options")
        Me.btnCancel.Location = New System.Drawing.Point(316, 487)
        Me.btnCancel.Name = "btnCancel"
        Me.hlpPopUp.SetShowHelp(Me.btnCancel, True)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Do not save options, and exit")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gbFlatFile
        '
        Me.gbFlatFile.Controls.Add(Me.chkSQLUSE)
        Me.gbFlatFile.Controls.Add(Me.chkSQLSetIdentityInsert)
        Me.gbFlatFile.Controls.Add(Me.chkSQLTruncate)
        Me.gbFlatFile.Controls.Add(Me.txtSQLExtension)
        Me.gbFlatFile.Controls.Add(Me.Label8)
        Me.gbFlatFile.Controls.Add(Me.btnOverrideFolder)
        Me.gbFlatFile.Controls.Add(Me.txtOverrideFolder)
        Me.gbFlatFile.Controls.Add(Me.Label4)
        Me.gbFlatFile.Controls.Add(Me.txtCSVExtension)
        Me.gbFlatFile.Controls.Add(Me.Label3)
        Me.gbFlatFile.Controls.Add(Me.txtFFColumnDelimiter)
        Me.gbFlatFile.Controls.Add(Me.txtFFTextQualifier)
        Me.gbFlatFile.Controls.Add(Me.Panel1)
        Me.gbFlatFile.Controls.Add(Me.Label2)
        Me.gbFlatFile.Controls.Add(Me.Label1)
        Me.gbFlatFile.Controls.Add(Me.chkFFColumnDetails)
        Me.gbFlatFile.Controls.Add(Me.chkFFWriteHeaders)
        Me.gbFlatFile.Controls.Add(Me.chkFFIndividualFiles)
        Me.gbFlatFile.Controls.Add(Me.chkFFCreateSubFolder)
        Me.gbFlatFile.Location = New System.Drawing.Point(12, 267)
        Me.gbFlatFile.Name = "gbFlatFile"
        Me.gbFlatFile.Size = New System.Drawing.Size(598, 214)
        Me.gbFlatFile.TabIndex = 300
        Me.gbFlatFile.TabStop = False
        Me.gbFlatFile.Text = "Flat File Options"
        '
        'chkSQLUSE
        '
        Me.chkSQLUSE.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkSQLUSE, "If selected, one line will be written to the output file that describes each colu" & _
                "mn.")
        Me.chkSQLUSE.Location = New System.Drawing.Point(6, 141)
        Me.chkSQLUSE.Name = "chkSQLUSE"
        Me.hlpPopUp.SetShowHelp(Me.chkSQLUSE, True)
        Me.chkSQLUSE.Size = New System.Drawing.Size(174, 17)
        Me.chkSQLUSE.TabIndex = 315
        Me.chkSQLUSE.Text = "SQL Insert Add USE Statement"
        Me.ToolTip1.SetToolTip(Me.chkSQLUSE, "If selected, a 'USE' statement will be included in the output file")
        Me.chkSQLUSE.UseVisualStyleBackColor = True
        '
        'chkSQLSetIdentityInsert
        '
        Me.chkSQLSetIdentityInsert.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkSQLSetIdentityInsert, "If selected, one line will be written to the output file that describes each colu" & _
                "mn.")
        Me.chkSQLSetIdentityInsert.Location = New System.Drawing.Point(6, 118)
        Me.chkSQLSetIdentityInsert.Name = "chkSQLSetIdentityInsert"
        Me.hlpPopUp.SetShowHelp(Me.chkSQLSetIdentityInsert, True)
        Me.chkSQLSetIdentityInsert.Size = New System.Drawing.Size(272, 17)
        Me.chkSQLSetIdentityInsert.TabIndex = 314
        Me.chkSQLSetIdentityInsert.Text = "SQL Insert Add SET IDENTITY_INSERT Statement"
        Me.ToolTip1.SetToolTip(Me.chkSQLSetIdentityInsert, "If selected, a 'SET IDENTITY_INSERT On/Off' statement will be included in the out" & _
                "put file")
        Me.chkSQLSetIdentityInsert.UseVisualStyleBackColor = True
        '
        'chkSQLTruncate
        '
        Me.chkSQLTruncate.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkSQLTruncate, "If selected, one line will be written to the output file that describes each colu" & _
                "mn.")
        Me.chkSQLTruncate.Location = New System.Drawing.Point(6, 95)
        Me.chkSQLTruncate.Name = "chkSQLTruncate"
        Me.hlpPopUp.SetShowHelp(Me.chkSQLTruncate, True)
        Me.chkSQLTruncate.Size = New System.Drawing.Size(211, 17)
        Me.chkSQLTruncate.TabIndex = 313
        Me.chkSQLTruncate.Text = "SQL Insert Add TRUNCATE Statement"
        Me.ToolTip1.SetToolTip(Me.chkSQLTruncate, "If selected, a 'TRUNCATE TABLE' statement will be included in the output file")
        Me.chkSQLTruncate.UseVisualStyleBackColor = True
        '
        'txtSQLExtension
        '
        Me.hlpPopUp.SetHelpString(Me.txtSQLExtension, "Extension to be appended to the filename. Normally 'txt'.")
        Me.txtSQLExtension.Location = New System.Drawing.Point(163, 69)
        Me.txtSQLExtension.Name = "txtSQLExtension"
        Me.hlpPopUp.SetShowHelp(Me.txtSQLExtension, True)
        Me.txtSQLExtension.Size = New System.Drawing.Size(25, 20)
        Me.txtSQLExtension.TabIndex = 310
        Me.ToolTip1.SetToolTip(Me.txtSQLExtension, "File Extension to use for SQL Insert Flat output file")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 72)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(154, 13)
        Me.Label8.TabIndex = 309
        Me.Label8.Text = "SQL Insert Filename Extension:"
        '
        'btnOverrideFolder
        '
        Me.hlpPopUp.SetHelpString(Me.btnOverrideFolder, "Define the folder that contains the flat file Exclusion definition files")
        Me.btnOverrideFolder.Location = New System.Drawing.Point(493, 181)
        Me.btnOverrideFolder.Name = "btnOverrideFolder"
        Me.hlpPopUp.SetShowHelp(Me.btnOverrideFolder, True)
        Me.btnOverrideFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnOverrideFolder.TabIndex = 333
        Me.btnOverrideFolder.Text = "Overrides"
        Me.ToolTip1.SetToolTip(Me.btnOverrideFolder, "Location of the Table/Field Override files")
        Me.btnOverrideFolder.UseVisualStyleBackColor = True
        '
        'txtOverrideFolder
        '
        Me.txtOverrideFolder.Enabled = False
        Me.txtOverrideFolder.Location = New System.Drawing.Point(6, 183)
        Me.txtOverrideFolder.Name = "txtOverrideFolder"
        Me.txtOverrideFolder.Size = New System.Drawing.Size(466, 20)
        Me.txtOverrideFolder.TabIndex = 332
        Me.ToolTip1.SetToolTip(Me.txtOverrideFolder, "Default Folder location of SQLdbCopy Flat File Override Folder")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 164)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 331
        Me.Label4.Text = "Override File Folder:"
        '
        'txtCSVExtension
        '
        Me.hlpPopUp.SetHelpString(Me.txtCSVExtension, "Extension to be appended to the filename. Normally 'txt'.")
        Me.txtCSVExtension.Location = New System.Drawing.Point(447, 69)
        Me.txtCSVExtension.Name = "txtCSVExtension"
        Me.hlpPopUp.SetShowHelp(Me.txtCSVExtension, True)
        Me.txtCSVExtension.Size = New System.Drawing.Size(25, 20)
        Me.txtCSVExtension.TabIndex = 312
        Me.ToolTip1.SetToolTip(Me.txtCSVExtension, "File Extension to use for Comma Separated Value Flat output file")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(316, 72)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 311
        Me.Label3.Text = "CSV Filename Extension:"
        '
        'txtFFColumnDelimiter
        '
        Me.hlpPopUp.SetHelpString(Me.txtFFColumnDelimiter, "Single character to be used to seperate columns. Normally a comma character.")
        Me.txtFFColumnDelimiter.Location = New System.Drawing.Point(447, 17)
        Me.txtFFColumnDelimiter.Name = "txtFFColumnDelimiter"
        Me.hlpPopUp.SetShowHelp(Me.txtFFColumnDelimiter, True)
        Me.txtFFColumnDelimiter.Size = New System.Drawing.Size(25, 20)
        Me.txtFFColumnDelimiter.TabIndex = 306
        Me.ToolTip1.SetToolTip(Me.txtFFColumnDelimiter, "Character to be used between each field")
        '
        'txtFFTextQualifier
        '
        Me.hlpPopUp.SetHelpString(Me.txtFFTextQualifier, "Single character to be used to enclose string columns. Normally a quote character" & _
                ".")
        Me.txtFFTextQualifier.Location = New System.Drawing.Point(447, 43)
        Me.txtFFTextQualifier.Name = "txtFFTextQualifier"
        Me.hlpPopUp.SetShowHelp(Me.txtFFTextQualifier, True)
        Me.txtFFTextQualifier.Size = New System.Drawing.Size(25, 20)
        Me.txtFFTextQualifier.TabIndex = 308
        Me.ToolTip1.SetToolTip(Me.txtFFTextQualifier, "Character to use to surround Text fields")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.rbFFFixedWidth)
        Me.Panel1.Controls.Add(Me.rbFFDelimited)
        Me.Panel1.Location = New System.Drawing.Point(493, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(93, 50)
        Me.Panel1.TabIndex = 350
        '
        'rbFFFixedWidth
        '
        Me.rbFFFixedWidth.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.rbFFFixedWidth, "Flat file should be written as fixed width columns")
        Me.rbFFFixedWidth.Location = New System.Drawing.Point(3, 26)
        Me.rbFFFixedWidth.Name = "rbFFFixedWidth"
        Me.hlpPopUp.SetShowHelp(Me.rbFFFixedWidth, True)
        Me.rbFFFixedWidth.Size = New System.Drawing.Size(81, 17)
        Me.rbFFFixedWidth.TabIndex = 352
        Me.rbFFFixedWidth.TabStop = True
        Me.rbFFFixedWidth.Text = "Fixed Width"
        Me.ToolTip1.SetToolTip(Me.rbFFFixedWidth, "Output file will have fixed length records")
        Me.rbFFFixedWidth.UseVisualStyleBackColor = True
        '
        'rbFFDelimited
        '
        Me.rbFFDelimited.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.rbFFDelimited, "Flat file should be written as text/column delimited.")
        Me.rbFFDelimited.Location = New System.Drawing.Point(3, 3)
        Me.rbFFDelimited.Name = "rbFFDelimited"
        Me.hlpPopUp.SetShowHelp(Me.rbFFDelimited, True)
        Me.rbFFDelimited.Size = New System.Drawing.Size(68, 17)
        Me.rbFFDelimited.TabIndex = 351
        Me.rbFFDelimited.TabStop = True
        Me.rbFFDelimited.Text = "Delimited"
        Me.ToolTip1.SetToolTip(Me.rbFFDelimited, "Output file will use Column Delimiter between fields")
        Me.rbFFDelimited.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(369, 46)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 307
        Me.Label2.Text = "Text Qualifier:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(353, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 305
        Me.Label1.Text = "Column Delimiter:"
        '
        'chkFFColumnDetails
        '
        Me.chkFFColumnDetails.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkFFColumnDetails, "If selected, one line will be written to the output file that describes each colu" & _
                "mn.")
        Me.chkFFColumnDetails.Location = New System.Drawing.Point(173, 42)
        Me.chkFFColumnDetails.Name = "chkFFColumnDetails"
        Me.hlpPopUp.SetShowHelp(Me.chkFFColumnDetails, True)
        Me.chkFFColumnDetails.Size = New System.Drawing.Size(159, 17)
        Me.chkFFColumnDetails.TabIndex = 304
        Me.chkFFColumnDetails.Text = "Write Column Details in Files"
        Me.ToolTip1.SetToolTip(Me.chkFFColumnDetails, "If selected, each data field will be detailed in the output file")
        Me.chkFFColumnDetails.UseVisualStyleBackColor = True
        '
        'chkFFWriteHeaders
        '
        Me.chkFFWriteHeaders.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkFFWriteHeaders, "If selected, the first record in the output file will be the list of columns.")
        Me.chkFFWriteHeaders.Location = New System.Drawing.Point(173, 19)
        Me.chkFFWriteHeaders.Name = "chkFFWriteHeaders"
        Me.hlpPopUp.SetShowHelp(Me.chkFFWriteHeaders, True)
        Me.chkFFWriteHeaders.Size = New System.Drawing.Size(130, 17)
        Me.chkFFWriteHeaders.TabIndex = 303
        Me.chkFFWriteHeaders.Text = "Write Headers In Files"
        Me.ToolTip1.SetToolTip(Me.chkFFWriteHeaders, "If selected, the first line of the output file will contain field names")
        Me.chkFFWriteHeaders.UseVisualStyleBackColor = True
        '
        'chkFFIndividualFiles
        '
        Me.chkFFIndividualFiles.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkFFIndividualFiles, "If selected, each table will be in it's own output file. If not selected, all inf" & _
                "ormation will be written to a single file.")
        Me.chkFFIndividualFiles.Location = New System.Drawing.Point(6, 42)
        Me.chkFFIndividualFiles.Name = "chkFFIndividualFiles"
        Me.hlpPopUp.SetShowHelp(Me.chkFFIndividualFiles, True)
        Me.chkFFIndividualFiles.Size = New System.Drawing.Size(142, 17)
        Me.chkFFIndividualFiles.TabIndex = 302
        Me.chkFFIndividualFiles.Text = "Output to Individual Files"
        Me.ToolTip1.SetToolTip(Me.chkFFIndividualFiles, "If selected, tables will be copied to individual files")
        Me.chkFFIndividualFiles.UseVisualStyleBackColor = True
        '
        'chkFFCreateSubFolder
        '
        Me.chkFFCreateSubFolder.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkFFCreateSubFolder, "If selected, a folder will be created to contain the output files.")
        Me.chkFFCreateSubFolder.Location = New System.Drawing.Point(6, 19)
        Me.chkFFCreateSubFolder.Name = "chkFFCreateSubFolder"
        Me.hlpPopUp.SetShowHelp(Me.chkFFCreateSubFolder, True)
        Me.chkFFCreateSubFolder.Size = New System.Drawing.Size(161, 17)
        Me.chkFFCreateSubFolder.TabIndex = 301
        Me.chkFFCreateSubFolder.Text = "Create Sub Folder for Output"
        Me.ToolTip1.SetToolTip(Me.chkFFCreateSubFolder, "If selected, a subfolder will be created for output")
        Me.chkFFCreateSubFolder.UseVisualStyleBackColor = True
        '
        'gbGeneral
        '
        Me.gbGeneral.Controls.Add(Me.cbIncludeServerName)
        Me.gbGeneral.Controls.Add(Me.chkDisplayOnLoad)
        Me.gbGeneral.Controls.Add(Me.btnScriptFolder)
        Me.gbGeneral.Controls.Add(Me.Label5)
        Me.gbGeneral.Controls.Add(Me.txtScriptFolder)
        Me.gbGeneral.Controls.Add(Me.txtMRUSeparator)
        Me.gbGeneral.Controls.Add(Me.Label7)
        Me.gbGeneral.Controls.Add(Me.cbIncludeDate)
        Me.gbGeneral.Controls.Add(Me.btnBackupFolder)
        Me.gbGeneral.Controls.Add(Me.Label6)
        Me.gbGeneral.Controls.Add(Me.txtBackupFolder)
        Me.gbGeneral.Location = New System.Drawing.Point(12, 12)
        Me.gbGeneral.Name = "gbGeneral"
        Me.gbGeneral.Size = New System.Drawing.Size(598, 160)
        Me.gbGeneral.TabIndex = 100
        Me.gbGeneral.TabStop = False
        Me.gbGeneral.Text = "General Options"
        '
        'chkDisplayOnLoad
        '
        Me.chkDisplayOnLoad.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkDisplayOnLoad, "Include the Date and Time the backup file was created in the Filename of the back" & _
                "up file.")
        Me.chkDisplayOnLoad.Location = New System.Drawing.Point(214, 19)
        Me.chkDisplayOnLoad.Name = "chkDisplayOnLoad"
        Me.hlpPopUp.SetShowHelp(Me.chkDisplayOnLoad, True)
        Me.chkDisplayOnLoad.Size = New System.Drawing.Size(130, 17)
        Me.chkDisplayOnLoad.TabIndex = 102
        Me.chkDisplayOnLoad.Text = "Show Tables on Load"
        Me.ToolTip1.SetToolTip(Me.chkDisplayOnLoad, "Show the individual Tables of Selected Database on Initial Program Load")
        Me.chkDisplayOnLoad.UseVisualStyleBackColor = True
        '
        'btnScriptFolder
        '
        Me.hlpPopUp.SetHelpString(Me.btnScriptFolder, "Define the folder that contains the flat file Exclusion definition files")
        Me.btnScriptFolder.Location = New System.Drawing.Point(493, 127)
        Me.btnScriptFolder.Name = "btnScriptFolder"
        Me.hlpPopUp.SetShowHelp(Me.btnScriptFolder, True)
        Me.btnScriptFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnScriptFolder.TabIndex = 115
        Me.btnScriptFolder.Text = "Scripts"
        Me.ToolTip1.SetToolTip(Me.btnScriptFolder, "Location of the Script files")
        Me.btnScriptFolder.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(359, 20)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "MRU Separator:"
        '
        'txtScriptFolder
        '
        Me.txtScriptFolder.Enabled = False
        Me.txtScriptFolder.Location = New System.Drawing.Point(6, 129)
        Me.txtScriptFolder.Name = "txtScriptFolder"
        Me.txtScriptFolder.Size = New System.Drawing.Size(466, 20)
        Me.txtScriptFolder.TabIndex = 114
        Me.ToolTip1.SetToolTip(Me.txtScriptFolder, "Default Folder location of SQLdbCopy Script Folder")
        '
        'txtMRUSeparator
        '
        Me.hlpPopUp.SetHelpString(Me.txtMRUSeparator, "Single character to be used to seperate columns. Normally a comma character.")
        Me.txtMRUSeparator.Location = New System.Drawing.Point(449, 17)
        Me.txtMRUSeparator.Name = "txtMRUSeparator"
        Me.hlpPopUp.SetShowHelp(Me.txtMRUSeparator, True)
        Me.txtMRUSeparator.Size = New System.Drawing.Size(25, 20)
        Me.txtMRUSeparator.TabIndex = 104
        Me.ToolTip1.SetToolTip(Me.txtMRUSeparator, "Character to be used between each field")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 110)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 113
        Me.Label7.Text = "Script Folder:"
        '
        'cbIncludeDate
        '
        Me.cbIncludeDate.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.cbIncludeDate, "Include the Date and Time the backup file was created in the Filename of the back" & _
                "up file.")
        Me.cbIncludeDate.Location = New System.Drawing.Point(6, 19)
        Me.cbIncludeDate.Name = "cbIncludeDate"
        Me.hlpPopUp.SetShowHelp(Me.cbIncludeDate, True)
        Me.cbIncludeDate.Size = New System.Drawing.Size(171, 17)
        Me.cbIncludeDate.TabIndex = 101
        Me.cbIncludeDate.Text = "Include Date/Time in Filename"
        Me.ToolTip1.SetToolTip(Me.cbIncludeDate, "Include the Current Date and Time in the Backup Output Filename")
        Me.cbIncludeDate.UseVisualStyleBackColor = True
        '
        'btnBackupFolder
        '
        Me.hlpPopUp.SetHelpString(Me.btnBackupFolder, "Define the folder that contains the flat file Exclusion definition files")
        Me.btnBackupFolder.Location = New System.Drawing.Point(493, 82)
        Me.btnBackupFolder.Name = "btnBackupFolder"
        Me.hlpPopUp.SetShowHelp(Me.btnBackupFolder, True)
        Me.btnBackupFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnBackupFolder.TabIndex = 112
        Me.btnBackupFolder.Text = "Backups"
        Me.ToolTip1.SetToolTip(Me.btnBackupFolder, "Location of the Backup files")
        Me.btnBackupFolder.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 65)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 110
        Me.Label6.Text = "Backup Folder:"
        '
        'txtBackupFolder
        '
        Me.txtBackupFolder.Enabled = False
        Me.txtBackupFolder.Location = New System.Drawing.Point(6, 84)
        Me.txtBackupFolder.Name = "txtBackupFolder"
        Me.txtBackupFolder.Size = New System.Drawing.Size(466, 20)
        Me.txtBackupFolder.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.txtBackupFolder, "Default Folder location of SQLdbCopy Backup Folder")
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.rbAccessDT)
        Me.Panel2.Controls.Add(Me.rbAccessSP)
        Me.Panel2.Location = New System.Drawing.Point(188, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(196, 50)
        Me.Panel2.TabIndex = 250
        '
        'rbAccessDT
        '
        Me.rbAccessDT.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.rbAccessDT, "Select this option if you want to use Record Sets to add records.")
        Me.rbAccessDT.Location = New System.Drawing.Point(3, 26)
        Me.rbAccessDT.Name = "rbAccessDT"
        Me.hlpPopUp.SetShowHelp(Me.rbAccessDT, True)
        Me.rbAccessDT.Size = New System.Drawing.Size(142, 17)
        Me.rbAccessDT.TabIndex = 252
        Me.rbAccessDT.TabStop = True
        Me.rbAccessDT.Text = "Use Data Table for Copy"
        Me.ToolTip1.SetToolTip(Me.rbAccessDT, "Use Data Tables to Copy the Table")
        Me.rbAccessDT.UseVisualStyleBackColor = True
        '
        'rbAccessSP
        '
        Me.rbAccessSP.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.rbAccessSP, "Select this option if you want to use Access Stored Procedures to add records.")
        Me.rbAccessSP.Location = New System.Drawing.Point(3, 3)
        Me.rbAccessSP.Name = "rbAccessSP"
        Me.hlpPopUp.SetShowHelp(Me.rbAccessSP, True)
        Me.rbAccessSP.Size = New System.Drawing.Size(172, 17)
        Me.rbAccessSP.TabIndex = 251
        Me.rbAccessSP.TabStop = True
        Me.rbAccessSP.Text = "Use Stored Procedure for Copy"
        Me.ToolTip1.SetToolTip(Me.rbAccessSP, "Use Stored Procedures/Queries to Copy the Table")
        Me.rbAccessSP.UseVisualStyleBackColor = True
        '
        'gbAccess
        '
        Me.gbAccess.Controls.Add(Me.chkAccessSPClean)
        Me.gbAccess.Controls.Add(Me.chkAccessPK)
        Me.gbAccess.Controls.Add(Me.Panel2)
        Me.gbAccess.Location = New System.Drawing.Point(12, 178)
        Me.gbAccess.Name = "gbAccess"
        Me.gbAccess.Size = New System.Drawing.Size(598, 83)
        Me.gbAccess.TabIndex = 200
        Me.gbAccess.TabStop = False
        Me.gbAccess.Text = "Access Options"
        '
        'chkAccessSPClean
        '
        Me.chkAccessSPClean.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkAccessSPClean, "Delete the Stored Procedure from Access when completed with a table.")
        Me.chkAccessSPClean.Location = New System.Drawing.Point(6, 42)
        Me.chkAccessSPClean.Name = "chkAccessSPClean"
        Me.hlpPopUp.SetShowHelp(Me.chkAccessSPClean, True)
        Me.chkAccessSPClean.Size = New System.Drawing.Size(139, 17)
        Me.chkAccessSPClean.TabIndex = 202
        Me.chkAccessSPClean.Text = "Remove SP when done"
        Me.ToolTip1.SetToolTip(Me.chkAccessSPClean, "If selected, the Stored Procedure/Query will be removed after the Table is copied" & _
                "")
        Me.chkAccessSPClean.UseVisualStyleBackColor = True
        '
        'chkAccessPK
        '
        Me.chkAccessPK.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.chkAccessPK, "Create the Primary Key for a Table")
        Me.chkAccessPK.Location = New System.Drawing.Point(6, 19)
        Me.chkAccessPK.Name = "chkAccessPK"
        Me.hlpPopUp.SetShowHelp(Me.chkAccessPK, True)
        Me.chkAccessPK.Size = New System.Drawing.Size(115, 17)
        Me.chkAccessPK.TabIndex = 201
        Me.chkAccessPK.Text = "Create Primary Key"
        Me.ToolTip1.SetToolTip(Me.chkAccessPK, "If Selected, the Primary Key will be created for each Table")
        Me.chkAccessPK.UseVisualStyleBackColor = True
        '
        'cbIncludeServerName
        '
        Me.cbIncludeServerName.AutoSize = True
        Me.hlpPopUp.SetHelpString(Me.cbIncludeServerName, "Include the Date and Time the backup file was created in the Filename of the back" & _
                "up file.")
        Me.cbIncludeServerName.Location = New System.Drawing.Point(6, 42)
        Me.cbIncludeServerName.Name = "cbIncludeServerName"
        Me.hlpPopUp.SetShowHelp(Me.cbIncludeServerName, True)
        Me.cbIncludeServerName.Size = New System.Drawing.Size(182, 17)
        Me.cbIncludeServerName.TabIndex = 105
        Me.cbIncludeServerName.Text = "Include Server Name in Filename"
        Me.ToolTip1.SetToolTip(Me.cbIncludeServerName, "Include the SQL Server Name in the Backup Output Filename")
        Me.cbIncludeServerName.UseVisualStyleBackColor = True
        '
        'Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 521)
        Me.Controls.Add(Me.gbAccess)
        Me.Controls.Add(Me.gbGeneral)
        Me.Controls.Add(Me.gbFlatFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.gbFlatFile.ResumeLayout(False)
        Me.gbFlatFile.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gbGeneral.ResumeLayout(False)
        Me.gbGeneral.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbAccess.ResumeLayout(False)
        Me.gbAccess.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbFlatFile As System.Windows.Forms.GroupBox
    Friend WithEvents chkFFColumnDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFWriteHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFIndividualFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFCreateSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents cbIncludeDate As System.Windows.Forms.CheckBox
    Friend WithEvents txtFFColumnDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFFTextQualifier As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbFFFixedWidth As System.Windows.Forms.RadioButton
    Friend WithEvents rbFFDelimited As System.Windows.Forms.RadioButton
    Friend WithEvents txtCSVExtension As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOverrideFolder As System.Windows.Forms.Button
    Friend WithEvents txtOverrideFolder As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rbAccessDT As System.Windows.Forms.RadioButton
    Friend WithEvents rbAccessSP As System.Windows.Forms.RadioButton
    Friend WithEvents gbAccess As System.Windows.Forms.GroupBox
    Friend WithEvents chkAccessPK As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccessSPClean As System.Windows.Forms.CheckBox
    Friend WithEvents hlpPopUp As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMRUSeparator As System.Windows.Forms.TextBox
    Friend WithEvents btnScriptFolder As System.Windows.Forms.Button
    Friend WithEvents txtScriptFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnBackupFolder As System.Windows.Forms.Button
    Friend WithEvents txtBackupFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSQLExtension As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkSQLTruncate As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisplayOnLoad As System.Windows.Forms.CheckBox
    Friend WithEvents chkSQLSetIdentityInsert As System.Windows.Forms.CheckBox
    Friend WithEvents chkSQLUSE As System.Windows.Forms.CheckBox
    Friend WithEvents cbIncludeServerName As System.Windows.Forms.CheckBox
End Class
