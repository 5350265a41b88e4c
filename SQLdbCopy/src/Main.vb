Imports System.IO
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports NorriRix
Imports NorriRix.SoftwareRegisterEntry

Public Class Main

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' While this is True, cbBackupType_SelectedIndexChanged does not write back to BackupType.
    ''' Filling the combo during load therefore cannot overwrite the saved setting.
    ''' </summary>
    Private m_bInLoadMode As Boolean = True
    Private m_bCancel As Boolean = False
    Private m_dteBackupStart As DateTime

    ' FileSeparator - used to break down the file into single parts
    ' don't use too many special characters as spaces are converted to underscores
    Private Const c_FileSeparator = "_"

    ' Default Script File Extension
    Public Const g_ScriptExtension = ".sdbscript"
    Public Const g_ScriptFilter = "SQLDBCopy Scripts (*.sdbscript)|*.sdbscript|XML Files (*.xml)|*.xml|All Files (*.*)|*.* "
    Public Const g_ScriptFilterIndex = 1

    ' the Maximum number of Tables when Expired
    Private Const c_MaxTablesWhenExpired = 5
    ''' <summary>
    ''' This is passed to both SoftwareRegister and ProductInfo, and it must stay identical in the
    ''' two places.
    ''' </summary>
    Private Const c_RegSeed = 13579

    Private m_bSoftwareRegistered As Boolean = False

    Private m_MruDBs As MruMenu
    Private m_MruScripts As MruMenu

    Private m_bExpiredProgram As Boolean = False

    ''' <summary>
    ''' These four arrays are parallel, and index i describes column i. The last width of -2 makes
    ''' the last column fill the remaining width.
    ''' </summary>
    Private m_lvTablesColumnNames As String() = New String() {"      Table Name", "Columns", "Rows", "Copied", "Primary Key"}
    Private m_lvTablesColumnTypes As Char() = New Char() {"S"c, "I"c, "I"c, "I"c, "S"c}
    Private m_lvTablesColumnWidth As Integer() = New Integer() {175, 60, 60, 60, -2}
    Private m_lvTablesColumnAlign As HorizontalAlignment() = New HorizontalAlignment() {HorizontalAlignment.Left, HorizontalAlignment.Right, HorizontalAlignment.Right, HorizontalAlignment.Right, HorizontalAlignment.Left}

    ''' <summary>
    ''' The member order is the field order of a recent-database entry. It must match the array
    ''' joined in DBSelectToolStripMenuItem_Click (Server, Database, Username, Password,
    ''' Authentication). Length is the field count, not a field, so it must stay last.
    ''' </summary>
    Private Enum eMRUDB
        ServerName
        DatabaseName
        UserName
        Password
        Authentication
        Length
    End Enum

    Private Sub Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        LoggingClose()
    End Sub

    Private Sub Main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim CmdLineValue As String
        Dim sName As String
        Dim sParts As String()
        Dim sMessage As String
        Dim alExpirationDate As DateTime

        m_bExpiredProgram = False
        m_bSoftwareRegistered = False

        alExpirationDate = #12/31/2013 23:59:59#

        m_bInLoadMode = True

        My.User.InitializeWithWindowsUser()
        Initialize()
        Me.Icon = My.Resources.dbs

        AboutToolStripMenuItem.Text = "&About " + My.Application.Info.Title.ToString

        ssStatus.Items(0).Text = String.Format(My.Resources.MsgWelcome, ProgramName, String.Format(My.Resources.Version, My.Application.Info.Version.Major, My.Application.Info.Version.Minor))
        GetPanelTime()

        ' This local timer refreshes the date and time panel every 500 ms for the life of the
        ' form.
        Dim timer_main As New Timer
        AddHandler timer_main.Tick, AddressOf TimerMain_Tick
        timer_main.Interval = 500
        timer_main.Start()

        ' Setup the MRU Menu
        RecentDatabasesToolStripMenuItem.DropDownItems.Clear()
        ' Database entries are several fields joined with MRUSeparator, and mi.Items() later
        ' splits them back apart. The script list below holds plain file paths.
        m_MruDBs = New MruMenu(RecentDatabasesToolStripMenuItem, AddressOf RecentDatabaseMRUToolStripMenuItem_Click, myReg.RegistryKey & "\DBs", True, MRUSeparator, 2)

        ' Setup the MRU Menu
        RecentScriptsToolStripMenuItem.DropDownItems.Clear()
        m_MruScripts = New MruMenu(RecentScriptsToolStripMenuItem, AddressOf RecentScriptMRUToolStripMenuItem_Click, myReg.RegistryKey & "\Scripts", True)

        RegisterSoftwareToolStripMenuItem.Enabled = True

        ' The registration check uses the same registry key, name, major version and c_RegSeed as
        ' the entry dialog, so both look at one registration. The expiry date is checked only when
        ' the registration is not valid.
        With New SoftwareRegister(myReg.RegistryKey, ProgramName, My.Application.Info.Version.Major.ToString, c_RegSeed.ToString)
            If .IsRegistrationValid Then
                RegisterSoftwareToolStripMenuItem.Enabled = False
                m_bSoftwareRegistered = True

            Else
                If Now > alExpirationDate Then
                    m_bExpiredProgram = True

                    With ssStatus.Items(0)
                        .Text = .Text & " Program has Expired, some Options are Disabled."
                    End With

                    ' Let the user Know the Good News
                    MessageBox.Show(My.Resources.MsgExpiredProgram, ProgramName)
                Else
                    ssStatus.Items(0).Text = ssStatus.Items(0).Text + " Program Expires after " + alExpirationDate.ToShortDateString

                End If
            End If
        End With

        EnableRegisteredFunctions()

        FillInConnectionInfo()

        ' setup the backup types
        cbBackupType.Items.Clear()
        cbBackupType.Items.Add(My.Resources.ConstAccessDBLong)
        cbBackupType.Items.Add(My.Resources.ConstFlatFileLong)
        cbBackupType.Items.Add(My.Resources.ConstSQLInsertLong)

        FillInBackupInfo()

        lvTables_Create()

        btnCancel.Enabled = False
        ' The select-all box is laid over the header of the list view's first column. The leading
        ' spaces in "Table Name" leave room for it, and BringToFront keeps it drawn above the
        ' list.
        Dim ptLoc As Point = lvTables.Location()
        ptLoc.X = ptLoc.X + 6
        ptLoc.Y = ptLoc.Y + 5
        chkSelectAll.Location = ptLoc
        chkSelectAll.BringToFront()

        ' This is cleared before the command line is read. After that, a -t value that goes
        ' through FillInBackupInfo also writes the same index back to BackupType.
        m_bInLoadMode = False

        All = False
        LogMessages = False
        Quiet = False
        StopAfterBackup = False

        ' Look for command line arguments
        For Each CmdLineValue In My.Application.CommandLineArgs
            ' Command line switches
            If CmdLineValue = cCmdAll Then All = True
            If CmdLineValue = cCmdLogMessages Then LogMessages = True
            If CmdLineValue = cCmdQuiet Then Quiet = True
            If CmdLineValue = cCmdStopAfterBackup Then StopAfterBackup = True

            ' Command line arguments
            sParts = CmdLineValue.Split("="c)
            ' Only arguments with exactly one "=" are read as name=value pairs. "-db=Sales" works,
            ' but a value that itself contains "=" is ignored. Names and switches are matched
            ' case-sensitively, so "-A" is not "-a". Only the -t value is lowered before
            ' comparing.
            If sParts.Length = 2 Then
                sName = sParts(0)
                If sName = cCmdServer Then
                    Server = sParts(1)
                    FillInConnectionInfo()
                ElseIf sName = cCmdDB Then
                    Database = sParts(1)
                    FillInConnectionInfo()
                ElseIf sName = cCmdType Then
                    ' Back Up Type
                    If sParts(1).ToLower = My.Resources.ConstAccessDBShort Then
                        ' These indexes must match the order of the items added to cbBackupType
                        ' and the cases in DoBackup: 0 is Access, 1 is CSV flat file, 2 is SQL
                        ' insert file. An unknown type is reported and BackupType keeps its
                        ' earlier value.
                        BackupType = eBackupType.AccessDatabase
                    ElseIf sParts(1).ToLower = My.Resources.ConstFlatFileShort Then
                        BackupType = eBackupType.CSVFlatFile
                    ElseIf sParts(1).ToLower = My.Resources.ConstSQLInsertShort Then
                        BackupType = eBackupType.SQLInsertFlatFile
                    Else
                        sMessage = String.Format(My.Resources.MsgUnknownBUType, sParts(1))
                        DisplayMsg(sMessage)
                    End If
                    FillInBackupInfo()
                ElseIf sName = cCmdTbl Then
                    Table = sParts(1)
                ElseIf sName = cCmdScriptFile Then
                    ScriptFile = sParts(1)
                End If
            End If

        Next

        ' Batch mode starts when a script was given, -a was set, or Tables has entries. A script
        ' run ignores the list view and takes its tables from the script.
        If UseScriptFile OrElse All OrElse Tables.Length > 0 Then
            ' Load runs before the form is first displayed, so the form is shown here. Without it,
            ' the batch backup would run with no visible window.
            Me.Show()   ' force the form to show up
            If Not UseScriptFile Then
                DoListAvailableTables()

                ' check marks for the tables to backup
                If All Then
                    chkSelectAll.Checked = True
                Else
                    Dim avail As ListViewItem

                    For Each tbl In Tables
                        ' FindItemWithText(text) searches by prefix and also looks in subitems. A
                        ' name given with -tbl therefore checks the first row that starts with
                        ' that text, and a name with no match is skipped silently.
                        avail = lvTables.FindItemWithText(tbl)

                        If avail IsNot Nothing Then
                            avail.Checked = True
                        End If
                    Next
                End If
            End If

            DoBackup()

            ' End terminates the process at once, so nothing after this point in Load runs.
            If StopAfterBackup Then
                Me.Close()
                End
            End If   ' we are all done!
        End If   ' a script file, All = True or we have tables to backup

        If Server.Length > 0 AndAlso Database.Length > 0 AndAlso DisplayTablesOnLoad Then
            DoListAvailableTables()
        End If

        ' This is cleared after any batch run, so later backups started from the form use the
        ' checked list items.
        UseScriptFile = False

    End Sub

    Private Sub GetPanelTime()
        With ssStatus.Items(1)
            .Text = Today.ToShortDateString & "  " & TimeOfDay.ToLongTimeString
        End With
    End Sub

    Private Sub TimerMain_Tick(ByVal sender As Object, ByVal e As EventArgs)
        GetPanelTime()
    End Sub

    ''' <summary>
    ''' Only the hour, minute and second parts are shown. A run of 1 day 2 h 3 min 4 s shows
    ''' 02:03:04.
    ''' </summary>
    Private Sub TimerBackup_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim time_str As String
        Dim dteNow As DateTime = Date.Now

        ' get the time span since we started the transaction
        Dim ts As TimeSpan = dteNow.Subtract(m_dteBackupStart)

        ' format the timespan as 00:00:00
        time_str = Format(ts.Hours, My.Resources.ConstZeroDouble) & ":" & _
            Format(ts.Minutes, My.Resources.ConstZeroDouble) & ":" & _
            Format(ts.Seconds, My.Resources.ConstZeroDouble)

        lblTimer.Text = time_str
    End Sub

    Private Sub lvTables_Create()
        NorriRix.General.ListView_Create(lvTables, m_lvTablesColumnNames, m_lvTablesColumnTypes, m_lvTablesColumnWidth, m_lvTablesColumnAlign, 0, Windows.Forms.SortOrder.Ascending)
        lvTables.CheckBoxes = True
    End Sub

    Private Sub lvTables_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvTables.ColumnClick
        Dim lv As ListView = CType(sender, ListView)
        NorriRix.General.ListView_ColumnClick(lv, e.Column)
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Dim edit_script As New EditScript()

        edit_script.Setup(EditScript.eMode.Create, "")

        ' show that dialog box
        edit_script.ShowDialog(Me)
        edit_script.Dispose()
        edit_script = Nothing
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' get a script file to open and edit
        ' can we open a script file
        Dim dlgFile As New OpenFileDialog()

        dlgFile.InitialDirectory = ScriptFolder
        dlgFile.Filter = g_ScriptFilter
        dlgFile.FilterIndex = g_ScriptFilterIndex         ' specifies the Filter 1 = SQLDBCopyScript, 2 = XML, 3 = *.*
        dlgFile.CheckFileExists = True         ' the file must exist
        dlgFile.RestoreDirectory = True        ' restore to the current directory
        dlgFile.Title = "Open Backup Script File"

        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            m_MruScripts.AddMRU(dlgFile.FileName)
            m_MruScripts.SaveToRegistry()

            Dim edit_script As New EditScript()

            edit_script.Setup(EditScript.eMode.Edit, dlgFile.FileName)

            ' show that dialog box
            edit_script.ShowDialog(Me)
            edit_script.Dispose()
            edit_script = Nothing

        End If

    End Sub

    Private Sub RecentScriptMRUToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RecentScriptMRUToolStripMenuItem.Click
        Dim mi As NorriRix.MruMenu.MruMenuItem
        Dim sFilename As String

        mi = CType(sender, NorriRix.MruMenu.MruMenuItem)
        sFilename = mi.Value

        ' does the file exist
        If IO.File.Exists(sFilename) = False Then
            ' A missing file is dropped from the menu and the registry before the message is
            ' shown.
            m_MruScripts.RemoveMRU(mi.Index)
            m_MruScripts.SaveToRegistry()

            MessageBox.Show("File does not exist." & vbNewLine & sFilename, ProgramName)
            Exit Sub
        End If

        m_MruScripts.AddMRU(sFilename)
        m_MruScripts.SaveToRegistry()

        ScriptFile = sFilename
        DoBackup()
        ScriptFile = Nothing

    End Sub

    Private Sub RunScriptToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RunScriptToolStripMenuItem.Click
        ' get a script file to open and edit
        ' can we open a script file
        Dim dlgFile As New OpenFileDialog()

        dlgFile.InitialDirectory = ScriptFolder
        dlgFile.Filter = g_ScriptFilter
        dlgFile.FilterIndex = g_ScriptFilterIndex         ' specifies the Filter 1 = SQLDBCopyScript, 2 = XML, 3 = *.*
        dlgFile.CheckFileExists = True         ' the file must exist
        dlgFile.RestoreDirectory = True        ' restore to the current directory
        dlgFile.Title = "Run Backup Script File"

        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            m_MruScripts.AddMRU(dlgFile.FileName)
            m_MruScripts.SaveToRegistry()

            ScriptFile = dlgFile.FileName
            DoBackup()
            ScriptFile = Nothing
        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' End exits the process after the form has closed, and FormClosing has already closed the
        ' log.
        Me.Close()
        End
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim about_form As New About

        about_form.ShowDialog(Me)
        about_form.Dispose()
        about_form = Nothing

    End Sub

    Private Sub FillInConnectionInfo()
        lvTables.Items.Clear()

        txtServerName.Text = Server
        txtDatabase.Text = Database
        txtUserName.Text = Username
        txtPassword.Text = DecryptText(Password)
    End Sub

    Private Sub FillInBackupInfo()
        ' The range 0 to 2 matches the three items in cbBackupType. A larger value would make
        ' SelectedIndex throw, so this method throws its own message first.
        If BackupType < eBackupType.MinimumBackupType OrElse BackupType > eBackupType.MaximumBackupType Then
            Throw New Exception(String.Format(My.Resources.MsgUnknownBUType, BackupType))
        End If

        cbBackupType.SelectedIndex = BackupType
        txtBackupFolder.Text = BackupFolder
    End Sub

    Private Sub cbBackupType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbBackupType.SelectedIndexChanged
        If m_bInLoadMode = False Then
            BackupType = cbBackupType.SelectedIndex()
        End If
    End Sub

    Private Sub SQLSelectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SQLSelectToolStripMenuItem.Click
        Dim sel_srv As New ServerSelect()

        ' show that dialog box
        sel_srv.ShowDialog(Me)

        If sel_srv.DialogResult = Windows.Forms.DialogResult.OK Then
            ' A new server invalidates the old database name, so it is cleared before the fields
            ' are refreshed.
            Database = String.Empty
            FillInConnectionInfo()
        End If

        sel_srv.Close()
        sel_srv.Dispose()
        sel_srv = Nothing
    End Sub

    Private Sub DBSelectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DBSelectToolStripMenuItem.Click
        Try
            ' No database is named here, because this connection only lists the server's
            ' databases.
            Dim sqlConn As SqlConnection = GetSQLConnection("", False)
            If sqlConn Is Nothing Then
                Throw New Exception(My.Resources.MsgNoDBConnection)
            End If

            Dim sDBs As String() = GetSQLDataBaseList(sqlConn)

            Dim sel_database As New InputSelect()
            sel_database.Setup(sDBs, My.Resources.MsgSelDB, My.Resources.MsgAvailDB)

            ' show that dialog box
            sel_database.ShowDialog(Me)

            If sel_database.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim sName As String
                Dim sMru As String
                Dim sValues As String()

                sName = sel_database.GetSelectedItem()

                ' An empty selection keeps the previous database, but the table list is still
                ' refreshed.
                If sName.Length > 0 Then
                    Database = sName
                    txtDatabase.Text = Database

                    FillInConnectionInfo()

                    ' An expired program does not record databases, because its recent-database
                    ' menu is disabled.
                    If m_bExpiredProgram = False Then
                        ' The order of these values must match eMRUDB, because
                        ' RecentDatabaseMRUToolStripMenuItem_Click reads them back by those
                        ' indexes. Password is stored in the form the property holds, and
                        ' FillInConnectionInfo runs DecryptText on it for display.
                        sValues = New String() {Server, Database, Username, Password, Authentication.ToString}
                        sMru = Join(sValues, MRUSeparator)

                        m_MruDBs.AddMRU(sMru)
                        m_MruDBs.SaveToRegistry()
                    End If

                End If

                ' now populate the list with the tables that are available for backup
                DoListAvailableTables()
            End If

            sel_database.Close()
            sel_database.Dispose()
            sel_database = Nothing

        Catch excp As Exception
            DisplayMsg(excp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This runs the backup synchronously. It disables the controls, dispatches on the backup type,
    ''' restores the controls, logs the results, and clears ScriptFile.
    ''' </summary>
    Private Sub DoBackup()

        ' how many items are to be backed up
        Dim iBackupTotal As Integer = 0
        For Each itm As ListViewItem In lvTables.Items
            If itm.Checked Then iBackupTotal += 1
        Next

        ' In script mode the number of script command rows replaces the count of checked items.
        ' Zero in either mode returns before any control is disabled.
        If UseScriptFile Then
            iBackupTotal = dbScript.CmdTable.Rows.Count
        End If

        If iBackupTotal = 0 Then
            DisplayMsg(My.Resources.MsgNoTblSel)
            Exit Sub
        End If

        ' disable the controls while the backup runs
        Me.UseWaitCursor = True
        btnCancel.Enabled = True
        btnCancel.Focus()
        btnBackup.Enabled = False
        cbBackupType.Enabled = False
        msMenu.Enabled = False
        llDatabase.Enabled = False
        llRefreshTableList.Enabled = False
        llSQLServer.Enabled = False
        ' The backup runs on the UI thread. DoEvents here lets the disabled state paint, and the
        ' copy loops call DoEvents so that btnCancel_Click can run between tables.
        Application.DoEvents()

        ' initialize logging
        LoggingInit()

        Dim tbl As SQLTableInfo
        If Not UseScriptFile Then
            For Each itm As ListViewItem In lvTables.Items
                tbl = itm.Tag
                tbl.InfoMsg = String.Empty
                itm.Tag = tbl

                For i As Integer = 1 To itm.SubItems.Count - 1
                    itm.SubItems(i).Text = String.Empty
                Next
            Next
        Else
            ' Script tables have no list items, because their TableToBackup.lvi is Nothing, so the
            ' stale rows are removed rather than reset.
            lvTables.Items.Clear()
        End If


        ' create the start time
        m_dteBackupStart = DateTime.Now

        ' setup and launch the timer
        Dim timer_backup As New Timer
        AddHandler timer_backup.Tick, AddressOf TimerBackup_Tick
        timer_backup.Interval = 500
        timer_backup.Start()

        lblTimer.Text = My.Resources.ConstZeroTimer
        lblTimer.Visible = True

        ' Now run the backup
        pbOverall.Minimum = 0
        ' Maximum stays at 1 until the create functions know how many tables there are.
        pbOverall.Maximum = 1
        pbOverall.Value = 0

        Dim sMessage As String = String.Empty
        Dim nBackupType As Integer = cbBackupType.SelectedIndex

        ' A script without a header keeps the chosen type; the backup then reports the missing header.
        If UseScriptFile AndAlso dbScript.HdrRecord IsNot Nothing Then nBackupType = dbScript.HdrRecord.BackupType

        Select Case nBackupType
            Case eBackupType.AccessDatabase
                sMessage = CreateTheAccessDatabase()

            Case eBackupType.CSVFlatFile
                sMessage = CreateTheFlatFile(eBackupType.CSVFlatFile)

            Case eBackupType.SQLInsertFlatFile
                sMessage = CreateTheFlatFile(eBackupType.SQLInsertFlatFile)

            Case Else
                sMessage = String.Format(My.Resources.MsgUnknownBUType, nBackupType.ToString)
        End Select

        ' stop the timer
        timer_backup.Stop()
        timer_backup.Dispose()

        ' reset the buttons, etc back to the original state
        ' enable the button that shows the available tables
        llDatabase.Enabled = True
        llRefreshTableList.Enabled = True
        llSQLServer.Enabled = True
        msMenu.Enabled = True
        cbBackupType.Enabled = True
        btnBackup.Enabled = True
        btnBackup.Focus()
        btnCancel.Enabled = False
        Me.UseWaitCursor = False
        Application.DoEvents()

        ' log the results
        LoggingTables(lvTables)

        ' display the final message
        DisplayMsg(sMessage)

        ' store the info
        LoggingClose()

        ScriptFile = Nothing
    End Sub

    Private Sub DoListAvailableTables()
        Dim sqlConn As SqlConnection = Nothing
        Dim sqlData As SQLTableInfo()
        Dim tblInfo As SQLTableInfo

        Try
            If Database.Length = 0 Then
                Throw New Exception(My.Resources.MsgNoDBSel)
            End If

            Me.UseWaitCursor = True
            Application.DoEvents()

            lvTables.Items.Clear()

            sqlConn = GetSQLConnection(Database, True)
            If sqlConn Is Nothing Then
                Throw New Exception(My.Resources.MsgNoDBConnection)
            End If
            sqlData = GetSQLTableList(sqlConn)

            For Each tblInfo In sqlData
                ' Four empty subitems are added, one for each column after the table name.
                ' DoBackup clears subitems from index 1 on, so the name in column 0 stays.
                Dim itm As ListViewItem = lvTables.Items.Add(tblInfo.DisplayName)
                itm.Tag = tblInfo

                'Columns, Rows, Copied, Primary Key
                itm.SubItems.Add(String.Empty)
                itm.SubItems.Add(String.Empty)
                itm.SubItems.Add(String.Empty)
                itm.SubItems.Add(String.Empty)

            Next

            ' New rows take the current select-all state.
            DoTableCheckboxes()

            If lvTables.Items.Count = 0 Then
                DisplayMsg(My.Resources.MsgNoAvailTbl)
            End If

            ' The column is set to -2 again because adding rows does not resize the last column to
            ' fill the view.
            lvTables.Columns(lvTables.Columns.Count - 1).Width = -2

        Catch excp As Exception
            DisplayMsg(excp.Message)
        Finally
            If sqlConn IsNot Nothing Then sqlConn.Close()
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub DoTableCheckboxes()
        ' check all the boxes that are checked
        For Each itm As ListViewItem In lvTables.Items
            itm.Checked = chkSelectAll.Checked
        Next
    End Sub

    Private Sub chkSelectAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        DoTableCheckboxes()
    End Sub

    Private Sub btnBackup_Click(sender As System.Object, e As System.EventArgs) Handles btnBackup.Click
        DoBackup()
    End Sub

    ''' <summary>
    ''' Tables are created first, then filled. The returned message names the file even when a table
    ''' failed or the run was cancelled.
    ''' </summary>
    Private Function CreateTheAccessDatabase() As String
        Dim sResult As String = String.Empty
        Dim sDBName As String = String.Empty
        Dim nTableCount As Integer = 0
        Dim sqlConn As SqlConnection = Nothing
        Dim connectInfo As SQLConnectInfo = Nothing
        Dim cadb As CreateAccessDB = Nothing
        Dim tbl As SQLTableInfo
        Dim scr_hdr As RecordScriptHdr = Nothing
        Dim sFullFileName As String = String.Empty

        Dim tablesToBackup As List(Of TableToBackup) = Nothing

        If UseScriptFile Then
            scr_hdr = dbScript.HdrRecord
        End If

        Try
            ' The folder must already exist; it is not created for Access output.
            If System.IO.Directory.Exists(BackupFolder(scr_hdr)) = False Then
                Throw New Exception(My.Resources.MsgOFNT)
            End If

            ' get tthe connection info
            connectInfo = GetSQLConnectInfo()

            ' need to figure out to create a filename base on the server name and database name passed to it
            sDBName = connectInfo.Database

            If IncludeServerName(scr_hdr) Then
                sDBName = connectInfo.Server & c_FileSeparator & sDBName
            End If
            ' Spaces and backslashes are replaced after the whole name is built. For example, server
            ' "SRV\SQL" and database "My Db" give "SRV_SQL_My_Db.mdb".
            If IncludeDateTime(scr_hdr) Then sDBName = sDBName & c_FileSeparator & String.Format(My.Resources.FormatDateTimeFilename, Now)
            sDBName = sDBName & ".mdb"
            sDBName = sDBName.Replace(" ", "_").Replace("\", "_")

            ' BackupFolder is joined without a separator, so it must end with one.
            sFullFileName = BackupFolder(scr_hdr) & sDBName

            m_bCancel = False
            tablesToBackup = New List(Of TableToBackup)

            sqlConn = GetSQLConnection(connectInfo, True)
            If sqlConn Is Nothing Then
                Throw New Exception(My.Resources.MsgNoDBConnection)
            End If

            ' name the database into the message line
            ssStatus.Items(0).Text = String.Format(My.Resources.MsgCreatingAccess, sDBName)

            ' create the Access Database
            cadb = New CreateAccessDB(sFullFileName, sqlConn, scr_hdr)


            ' are we using a script file
            If UseScriptFile Then
                dbScript.stis = GetSQLTableList(sqlConn)
                Dim sMsgs As String = String.Empty
                Dim cmds As DataView = dbScript.GetCmds
                Dim rowCmd As DataRowView
                Dim rsc As RecordScriptCmd
                For Each rowCmd In cmds
                    rsc = New RecordScriptCmd(rowCmd)
                    dbScript.ValidCommand(rsc)

                    If rsc.ValidCommand Then
                        rsc.sti = dbScript.FindTable(rsc)
                        ' CreateAccessTable returns the table info for the created table, and that
                        ' replaces rsc.sti for the copy step.
                        rsc.sci = dbScript.FindColumn(rsc, rsc.sti)

                        ' create the table in the other database
                        rsc.sti = cadb.CreateAccessTable(Nothing, rsc, scr_hdr)

                        Dim tb As New TableToBackup
                        tb.lvi = Nothing   ' set to nothing so it is skipped
                        tb.rsc = rsc
                        tablesToBackup.Add(tb)
                    Else
                        sMsgs = AppendMessage(sMsgs, "Error: " & rsc.Table & vbNewLine & rsc.CommandError)
                    End If

                    Application.DoEvents()
                Next

                If sMsgs.Length > 0 Then DisplayMsg(sMsgs)

            Else
                ' loop through the checked items to see what tables to Backup
                Dim tb As TableToBackup
                For Each itm As ListViewItem In lvTables.CheckedItems
                    itm.EnsureVisible()
                    tbl = cadb.CreateAccessTable(itm, Nothing, scr_hdr)
                    itm.Tag = tbl

                    tb = New TableToBackup
                    tb.lvi = itm
                    tb.rsc = Nothing
                    tablesToBackup.Add(tb)
                    Application.DoEvents()
                Next
            End If

            If tablesToBackup.Count > 0 Then
                pbOverall.Maximum = tablesToBackup.Count
            End If

            ' All tables are created through the catalog first. The catalog is then closed, and
            ' rows are copied only after the database is reopened, so the two steps never overlap.
            cadb.CloseAccessCatalog()
            cadb.OpenAccessDatabase()

            For Each tb As TableToBackup In tablesToBackup
                If m_bCancel Then Exit For

                ' make sure each item is visible
                If tb.lvi IsNot Nothing Then tb.lvi.EnsureVisible()

                cadb.CopyAccessTable(tb.lvi, pbItem, tb.rsc, scr_hdr)

                ' The limit for an expired program is checked after each copy. With 8 tables
                ' selected, 5 are copied and the loop stops. The remaining 3 were already created,
                ' empty, in the loop above.
                nTableCount += 1

                ' Setting a ProgressBar Value above its Maximum throws, so this guard keeps it in
                ' range. When the list is empty, Maximum stays at 1.
                If nTableCount <= pbOverall.Maximum Then
                    pbOverall.Value = nTableCount
                End If

                ' if we are expired, then only allow so many items
                If m_bExpiredProgram AndAlso nTableCount >= c_MaxTablesWhenExpired Then
                    DisplayMsg(My.Resources.MsgMaxTablesReached)
                    Exit For
                End If

                Application.DoEvents()

            Next

        Catch excp As Exception
            DisplayMsg(excp.Message)

        Finally
            ' This block runs on success, error and cancel alike, so the status line is always
            ' reset.
            If cadb IsNot Nothing Then
                cadb.CloseAccessDatabase()
            End If

            If Not sqlConn Is Nothing Then
                If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
                sqlConn.Dispose()
                sqlConn = Nothing
            End If

            ' reset the message
            sResult = "Created Access Database: " & sDBName
            ssStatus.Items(0).Text = sResult
            sResult = sResult & " In " & sFullFileName
        End Try

        Return sResult
    End Function

    ''' <summary>
    ''' This writes one file per table or a single file for the database, optionally inside a
    ''' subfolder named after the server, the database and the date.
    ''' </summary>
    Private Function CreateTheFlatFile(_BackupType As eBackupType) As String

        Dim sResult As String = String.Empty
        Dim sDBName As String = String.Empty
        Dim sError As String = String.Empty
        Dim nTableCount As Integer = 0
        Dim nFlatFileCount As Integer = 0
        Dim sqlConn As SqlConnection = Nothing
        Dim connectInfo As SQLConnectInfo = Nothing
        Dim cff As CreateFlatFile = Nothing
        Dim sFolder As String = String.Empty
        Dim sFilename As String = String.Empty
        Dim sFullFileName As String
        Dim sDBServerName As String
        Dim sDTPrefix As String = String.Empty
        Dim tbl As SQLTableInfo
        Dim scr_hdr As RecordScriptHdr = Nothing

        Dim tablesToBackup As List(Of TableToBackup) = Nothing

        If UseScriptFile Then
            scr_hdr = dbScript.HdrRecord
        End If


        Try
            m_bCancel = False
            tablesToBackup = New List(Of TableToBackup)

            ssStatus.Items(0).Text = My.Resources.MsgCreatingFFs

            ' get tthe connection info
            connectInfo = GetSQLConnectInfo()

            ' need to figure out to create a filename base on the server name and database name passed to it
            sDBName = connectInfo.Database

            sqlConn = GetSQLConnection(connectInfo, True)
            If sqlConn Is Nothing Then
                Throw New Exception(My.Resources.MsgNoDBConnection)
            End If

            ' create a server prefix
            sDBServerName = String.Empty
            If IncludeServerName(scr_hdr) Then
                ' With server "SRV\SQL" the prefix is "SRV_SQL_", because a backslash cannot
                ' appear in a file name.
                sDBServerName = connectInfo.Server.Replace("\", "_") & "_"
            End If

            ' set up the file date/time prefix
            sDTPrefix = String.Empty
            If IncludeDateTime(scr_hdr) Then
                sDTPrefix = "_" & String.Format(My.Resources.FormatDateTimeFilename, Now)
            End If

            ' if they want, create a subfolder to hold the files we create
            ' The foldername should be the database name we are working with
            sFilename = String.Empty

            ' test our backup directory
            sFolder = BackupFolder(scr_hdr)  ' add that directory separator we tossed out
            ' The folder is joined to file names without a separator, so it must already end in
            ' one. It is not created here.
            If System.IO.Directory.Exists(sFolder) = False Then
                ' oops, we have a problem with the main folder
                '   throw an error and leave
                Throw New Exception(My.Resources.MsgOFNT)
            End If

            '    - create a subfolder to hold the files that we create
            '    - use the database name for the folder
            '    - tack on the DateTime since the database name is not in the file name
            '          embedded in a FileName Area
            '    - Add the Directory Separator to the end of the folder name
            If FFCreateSubFolder(scr_hdr) Then
                ' Dir to hold all of the individual tables for the database
                sFolder = sFolder & sDBServerName & sDBName & sDTPrefix & IO.Path.DirectorySeparatorChar.ToString

                ' check to see if the subfolder exists
                If Not System.IO.Directory.Exists(sFolder) Then
                    ' the folder does not exist
                    ' Dir to hold all of the individual tables for the database
                    System.IO.Directory.CreateDirectory(sFolder)
                End If
            End If

            ' set up so that we will use a file with the database name since we will only
            '    create a single flat file for the database
            If FFOutputIndividual(scr_hdr) = False Then
                ' In single-file mode every table uses this one name. With server SRV, database
                ' Sales and no date, the file is SRV_Sales plus the extension.
                sFilename = sDBServerName & connectInfo.Database & sDTPrefix
            End If

            '###############################################################################################
            ' FlatFileOverride - read in any flatfile overrides that will effect the Table Column Length
            '###############################################################################################
            'this was precreated using SQL Script SelectTablesAndColumns 

            ' Determine the number of records that we have to ensure that we grab every row
            Dim nFFOverrideRecCnt As Integer = 0

            ' Create an array of FlatFileOveride Records
            Dim FFOverride(-1) As FlatFileOverride

            ' open the FFoverride file
            If IO.Directory.Exists(FFOverrideFolder(scr_hdr)) Then
                ' The override file is FFOverrideFolder followed by "Fmt", the database name and
                ' ".txt", for example FmtSales.txt. FFOverride starts as an empty array, not
                ' Nothing, so CopyFlatFile always gets an array even when there is no file.
                Dim sFFOverrideFile As String = FFOverrideFolder(scr_hdr) & "Fmt" & sDBName & ".txt"
                If IO.File.Exists(sFFOverrideFile) = True Then

                    ' Open a file
                    Dim FFOverrideStream As IO.FileStream
                    FFOverrideStream = IO.File.Open(sFFOverrideFile, FileMode.Open, FileAccess.Read)

                    Dim ffr As New IO.StreamReader(FFOverrideStream)
                    Dim sReadLine As String
                    Dim sParts() As String

                    Do While ffr.EndOfStream = False
                        sReadLine = ffr.ReadLine()

                        If sReadLine.Length > 0 Then
                            ' Each accepted line reads "Table,Column,MaxLength", and other lines
                            ' are skipped without a message. IsNumeric accepts "12.5" and "1e3".
                            ' CInt rounds half to even, so 12.5 gives 12, and "1e3" gives 1000. A
                            ' value too large for Integer throws OverflowException into the outer
                            ' Catch.
                            sParts = sReadLine.Split(","c)

                            ' do we need to validate all the file formats
                            ' 1) three parts to the file
                            ' 2) third part is numeric

                            If sParts.Length = 3 AndAlso IsNumeric(sParts(2)) Then
                                ' The array grows one slot for each accepted line, so its length
                                ' always equals nFFOverrideRecCnt.
                                ReDim Preserve FFOverride(nFFOverrideRecCnt)

                                FFOverride(nFFOverrideRecCnt).TableName = sParts(0).Trim
                                FFOverride(nFFOverrideRecCnt).ColumnName = sParts(1).Trim
                                FFOverride(nFFOverrideRecCnt).MaxLength = CInt(sParts(2))

                                nFFOverrideRecCnt += 1
                            End If
                        End If

                    Loop

                    ffr.Close()

                End If
            End If

            ' are we using a script file
            If UseScriptFile Then
                dbScript.stis = GetSQLTableList(sqlConn)
                Dim sMsgs As String = String.Empty
                Dim cmds As DataView = dbScript.GetCmds
                Dim row As DataRowView
                Dim rsc As RecordScriptCmd
                For Each row In cmds
                    rsc = New RecordScriptCmd(row)
                    dbScript.ValidCommand(rsc)

                    If rsc.ValidCommand Then
                        rsc.sti = dbScript.FindTable(rsc)
                        rsc.sci = dbScript.FindColumn(rsc, rsc.sti)

                        Dim tb As New TableToBackup
                        tb.lvi = Nothing   ' set to nothing so it is skipped
                        tb.rsc = rsc
                        tablesToBackup.Add(tb)
                    Else
                        sMsgs = AppendMessage(sMsgs, "Error: " & rsc.Table & vbNewLine & rsc.CommandError)
                    End If
                Next

                If sMsgs.Length > 0 Then DisplayMsg(sMsgs)

            Else
                ' loop through the checked items to see what tables to Backup
                Dim tb As TableToBackup
                For Each itm As ListViewItem In lvTables.CheckedItems
                    tb = New TableToBackup
                    tb.lvi = itm
                    tb.rsc = Nothing
                    tablesToBackup.Add(tb)

                Next
            End If

            If tablesToBackup.Count > 0 Then
                pbOverall.Maximum = tablesToBackup.Count
            End If

            For Each tb As TableToBackup In tablesToBackup
                If m_bCancel Then Exit For
                ' The limit for an expired program is tested after the copy at the bottom of this
                ' loop. With 8 tables selected, 5 files or sections are written.
                nTableCount += 1

                If nTableCount <= pbOverall.Maximum Then
                    pbOverall.Value = nTableCount
                End If

                ' make sure each item is visible
                tbl = New SQLTableInfo

                If UseScriptFile Then
                    tbl = tb.rsc.sti
                Else
                    tb.lvi.EnsureVisible()
                    tbl = tb.lvi.Tag
                End If

                If FFOutputIndividual(scr_hdr) Then
                    ' create individual flat files for each table
                    nFlatFileCount += 1

                    ' if subfolder, use the tablename by itself, no need for date/time or server name
                    ' if not subfolder, we prefix the tablename with the server/database/datetime, etc
                    If FFCreateSubFolder(scr_hdr) Then
                        ' Inside a subfolder the file is named by the table alone, so table Orders
                        ' gives Orders.csv. Without a subfolder it becomes SRV_Sales_Orders.csv.
                        sFilename = tbl.DisplayName       ' right now - filename will not include the DateTime flags
                    Else
                        ' The filename contains the databasename too
                        sFilename = sDBServerName & connectInfo.Database & sDTPrefix & "_" & tbl.DisplayName
                    End If
                Else
                    ' create a single flat file for the entire database

                    ' this will be done once - the first time - and then sFilename will not changed
                    If nFlatFileCount = 0 Then
                        ' nFlatFileCount counts files, not tables. Ten tables give 10 in
                        ' individual mode and 1 in single-file mode.
                        nFlatFileCount = 1
                    End If
                End If

                sFullFileName = sFolder & sFilename

                ' add the file extension
                If _BackupType = eBackupType.CSVFlatFile Then
                    sFullFileName = sFullFileName & "." & FFCSVExtension(scr_hdr)

                ElseIf _BackupType = eBackupType.SQLInsertFlatFile Then
                    sFullFileName = sFullFileName & "." & FFSQLInsertExtension(scr_hdr)
                End If

                ' report our current processing
                ssStatus.Items(0).Text = String.Format(My.Resources.MsgCreatingFF, sFullFileName)
                ' A new CreateFlatFile is opened for every table, even in single-file mode, where
                ' the path repeats.
                Application.DoEvents()

                ' initialize the Flat File Logic
                cff = New CreateFlatFile(sFullFileName, _BackupType, FFOutputIndividual(scr_hdr), sDBName, connectInfo.Server)

                ' copy the info from the sql database table to the flat file
                tbl = cff.CopyFlatFile(sqlConn, tb.lvi, pbItem, FFOverride, tb.rsc, scr_hdr)

                ' save the error info if any
                sError = sError & tbl.InfoMsg

                ' Script tables have no list item, so the copied results are kept only for
                ' list-view rows.
                If UseScriptFile = False Then
                    ' set the table info back in the listview items
                    tb.lvi.Tag = tbl
                End If

                ' close the flat file when we are done
                cff.CloseFlatFile()
                cff = Nothing

                ' if we are expired, then only allow so many items
                If m_bExpiredProgram AndAlso nTableCount >= c_MaxTablesWhenExpired Then
                    DisplayMsg(My.Resources.MsgMaxTablesReached)
                    Exit For
                End If

                Application.DoEvents()

            Next

        Catch excp As Exception
            DisplayMsg(excp.Message)

        Finally
            If Not sqlConn Is Nothing Then
                If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
                sqlConn.Dispose()
                sqlConn = Nothing
            End If

            ' cff is set to Nothing after each normal close, so this only closes a file left open
            ' when an exception ended the loop.
            If cff IsNot Nothing Then cff.CloseFlatFile()

            ' reset the message
            sResult = "Created " & nFlatFileCount.ToString & " Flat Files"
            ' sError collects each table's InfoMsg and is appended after the folder in the
            ' returned message.
            ssStatus.Items(0).Text = sResult
            sResult = sResult & " In " & sFolder & sError
        End Try

        Return sResult

    End Function

    ''' <summary>
    ''' m_bCancel is tested only between tables. Stopping inside a table depends on the Cancel flags
    ''' set on the copy classes.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        m_bCancel = True
        CreateAccessDB.Cancel = True
        CreateFlatFile.Cancel = True

        DisplayMsg(My.Resources.MsgCancelled)
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim opt_form As New Options

        opt_form.Setup(Nothing)

        ' show that dialog box
        opt_form.ShowDialog(Me)
        opt_form.Close()
        opt_form.Dispose()
        opt_form = Nothing

        ' Only the folder text is refreshed, because the backup type shown in the combo is not
        ' reloaded here.
        txtBackupFolder.Text = BackupFolder

    End Sub

    Private Sub llSQLServer_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSQLServer.LinkClicked
        SQLSelectToolStripMenuItem.PerformClick()
    End Sub

    Private Sub llDatabase_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llDatabase.LinkClicked
        DBSelectToolStripMenuItem.PerformClick()
    End Sub

    Private Sub llRefreshTableList_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRefreshTableList.LinkClicked
        DoListAvailableTables()
    End Sub

    ''' <summary>
    ''' The entry is checked by connecting before the fields are refreshed. It is saved again only
    ''' after that connection succeeds.
    ''' </summary>
    Private Sub RecentDatabaseMRUToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RecentDatabaseMRUToolStripMenuItem.Click
        Try
            Dim sFile As String
            Dim mi As NorriRix.MruMenu.MruMenuItem
            Dim itms() As String
            Dim sqlConn As SqlConnection

            Me.UseWaitCursor = True
            Application.DoEvents()

            mi = CType(sender, NorriRix.MruMenu.MruMenuItem)
            sFile = mi.Value
            itms = mi.Items()

            ' An entry is accepted only when it splits into exactly eMRUDB.Length fields, which is
            ' 5. Anything else, such as an entry saved with a different field count, is removed
            ' from the menu and the registry before the error is shown.
            If itms.Length = eMRUDB.Length Then
                Server = itms(eMRUDB.ServerName).Trim()
                Database = itms(eMRUDB.DatabaseName).Trim
                Username = itms(eMRUDB.UserName).Trim
                Password = itms(eMRUDB.Password).Trim
                ' A non-numeric authentication field throws here, and the Catch below reports it.
                Authentication = CInt(itms(eMRUDB.Authentication))

                sqlConn = GetSQLConnection(Database, True)

                If sqlConn Is Nothing Then
                    ' remove this entry if we cannot get it again
                    m_MruDBs.RemoveMRU(mi.Index)
                    m_MruDBs.SaveToRegistry()
                    Throw New Exception(String.Format(My.Resources.MsgBadDBConnection, Database, Server))
                End If

                sqlConn.Close()
                FillInConnectionInfo()
                m_MruDBs.AddMRU(sFile)
                m_MruDBs.SaveToRegistry()

                DoListAvailableTables()

            Else
                ' remove this entry - it does not have the correct format
                m_MruDBs.RemoveMRU(mi.Index)
                m_MruDBs.SaveToRegistry()
                Throw New Exception(My.Resources.MsgBadDBMRU)

            End If
        Catch excp As Exception
            MessageBox.Show(excp.Message, ProgramName)

        Finally
            Me.UseWaitCursor = False
        End Try


    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        Dim sMessage As String

        Try
            Me.UseWaitCursor = True
            Application.DoEvents()
            sMessage = String.Empty

            If NetworkInterface.GetIsNetworkAvailable() Then
                Dim ws As New GALRIVANServices.SoftwareVersionsSoapClient()
                ws.Open()
                Dim sLatestVersion As String = ws.LatestSQLdbCopyVersion()
                ws.Close()

                Dim verCurrent As Version
                ' A malformed version string throws here and is reported by the Catch.
                ' GetIsNetworkAvailable only shows that some interface is up, so the service call
                ' can still fail.
                Dim verLatest As New Version(sLatestVersion)
                verCurrent = My.Application.Info.Version

                If verLatest <= verCurrent Then
                    sMessage = "You are running the most current Version of this Program."
                Else
                    sMessage = "There is a more current Version of the Program." & vbNewLine & vbNewLine &
                        "Version  " & verLatest.ToString & "  is available at" & vbNewLine & vbNewLine &
                        "www.SolraTro.com"
                End If
            Else
                sMessage = "Network Connection is not available."
            End If

            MessageBox.Show(sMessage, ProgramName)

        Catch excp As Exception
            MessageBox.Show(excp.Message, ProgramName)
        Finally
            Me.UseWaitCursor = False
        End Try

    End Sub

    Private Sub RegisterSoftwareToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RegisterSoftwareToolStripMenuItem.Click
        With New SoftwareRegisterEntry
            Dim pi As New ProductInfo(My.Application.Info.CompanyName,
                                      "www.SolraTro.com",
                                      My.Application.Info.Description,
                                      "www.SolraTro.com" & "/SQLdbCopy.htm",
                                      myReg.RegistryKey,
                                      ProgramName,
                                      My.Application.Info.Version.Major.ToString,
                                      c_RegSeed.ToString)
            .Setup(pi, False)

            ' Registering enables the locked menus at once, without a restart.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If .IsRegistrationValid Then
                    m_bSoftwareRegistered = True
                    Me.RegisterSoftwareToolStripMenuItem.Enabled = False
                    MessageBox.Show("Thank you for registering your Software Program.", ProgramName)
                    EnableRegisteredFunctions()
                Else
                    MessageBox.Show("Invalid Registration Information Entered.", ProgramName)
                End If

            End If

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Registered turns everything on. Unregistered always turns printing off, and it disables
    ''' scripts and the recent menus only once expired. Otherwise the designer's states are left as
    ''' they are.
    ''' </summary>
    Private Sub EnableRegisteredFunctions()
        ' enable/disable functionality based on the Expiration/Registration state
        ' if the program has expired, disabled registered only functions
        ' if we have not registered the software, disable registered only functions
        ' *** disable the print/preview menu options
        If m_bSoftwareRegistered Then
            NewToolStripMenuItem.Enabled = True
            OpenToolStripMenuItem.Enabled = True
            RunScriptToolStripMenuItem.Enabled = True
            PrintToolStripMenuItem.Enabled = True
            PrintPreviewToolStripMenuItem.Enabled = True
            RecentDatabasesToolStripMenuItem.Enabled = True
            RecentScriptsToolStripMenuItem.Enabled = True
        Else
            PrintToolStripMenuItem.Enabled = False
            PrintPreviewToolStripMenuItem.Enabled = False

            If m_bExpiredProgram Then
                NewToolStripMenuItem.Enabled = False
                OpenToolStripMenuItem.Enabled = False
                RunScriptToolStripMenuItem.Enabled = False
                RecentDatabasesToolStripMenuItem.Enabled = False
                RecentScriptsToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub

End Class
