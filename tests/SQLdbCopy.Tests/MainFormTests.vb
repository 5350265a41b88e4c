Imports NorriRix
Imports Microsoft.Win32

''' <summary>
''' The main window and the dialogs it opens, driven in this process as a user would.
''' </summary>
<Collection("Server")>
Public Class MainFormTests
    ''' <summary>
    ''' Server fixture shared through the "Server" collection; set to the Sales database and this
    ''' test's folder before any form opens.
    ''' </summary>
    Private ReadOnly m_Sql As SqlServerFixture
    ''' <summary>
    ''' A new folder for each test instance, so the backup output of one test cannot satisfy
    ''' another's assertions.
    ''' </summary>
    Private ReadOnly m_Folder As String = NewFolder()

    ''' <summary>
    ''' BackupType 1 selects the Flat File entry of the type list, and "~" is the field separator
    ''' the recent-database entries below are built with.
    ''' </summary>
    Public Sub New(ByVal sql As SqlServerFixture)
        m_Sql = sql
        m_Sql.UseServer("Sales", m_Folder)
        SetRegistry("BackupType", 1, "DisplayTablesOnLoad", False, "FFDelimited", True, "FFCreateSubFolder", True,
                    "FFOutputIndividual", True, "FFWriteHeaders", True, "MRUSeparator", "~")
        ' Passing False makes DeleteSubKeyTree skip missing keys instead of throwing; clearing DBs
        ' and Scripts makes both recent lists start empty.
        Registry.CurrentUser.DeleteSubKeyTree(RegKey & "\DBs", False)
        Registry.CurrentUser.DeleteSubKeyTree(RegKey & "\Scripts", False)
    End Sub

    ''' <summary>
    ''' Show raises Load, and DoEvents runs the messages queued by it, so settings and status text
    ''' are in place before the caller asserts.
    ''' </summary>
    Private Shared Function OpenMain() As Main
        Dim f As New Main
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Handles the next dialog of type T once.</summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal action As Action(Of T))
        ' The predicate answers False for a form of another type, leaving it alone, and True once
        ' action has run on a T. It must be registered before the click that opens the dialog.
        Ui.Handle(Function(d)
                      If Not TypeOf d Is T Then Return False
                      action(DirectCast(d, T))
                      Return True
                  End Function)
    End Sub

    ''' <summary>
    ''' Passes the list view, the name OnColumnClick and the column's event args to Invoke, so the
    ''' form's own column-click handling runs.
    ''' </summary>
    Private Shared Sub ClickColumn(ByVal lv As ListView, ByVal column As Integer)
        Invoke(lv, "OnColumnClick", New ColumnClickEventArgs(column))
    End Sub

    <Fact>
    Public Sub MainWindowOpensExpiredWithSettingsFromTheRegistry()
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Assert.Equal("Welcome to SQLdbCopy Version 1.0. Program has Expired, some Options are Disabled.", f.ssStatus.Items(0).Text)
                   ' The second status panel is some non-space text, two spaces, then a digit.
                   Assert.Matches("^\S+  \d", f.ssStatus.Items(1).Text)
                   ' Index 0 is Access, 1 Flat File and 2 SQL Insert Script; the stored BackupType
                   ' of 1 therefore selects Flat File.
                   Assert.Equal({"Access Database (.mdb)", "Flat File (Delimited or Fixed Width)", "SQL Insert Script"}, f.cbBackupType.Items.Cast(Of String))
                   Assert.Equal(1, f.cbBackupType.SelectedIndex)
                   Assert.Equal(m_Sql.ServerName, f.txtServerName.Text)
                   Assert.Equal(SqlServerFixture.Password, f.txtPassword.Text)
                   Assert.Equal(m_Folder, f.txtBackupFolder.Text)
                   ' Or-ing the three flags is False only when all three items are disabled.
                   Assert.False(f.NewToolStripMenuItem.Enabled Or f.RunScriptToolStripMenuItem.Enabled Or f.RecentDatabasesToolStripMenuItem.Enabled)
                   Assert.Contains(Global.SQLdbCopy.My.Resources.Resources.MsgExpiredProgram, Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub ServerIsChosenWithAnEncodedPasswordAndKeptForNextTime()
        ' Clears every stored server setting, so the server must come from the dialog opened by
        ' the link.
        SetRegistry("Server", "", "Servers", "", "Authentication", 0, "UserName", "", "Password", "")
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   OnDialog(Of ServerSelect)(Sub(d)
                                                 ' With Authentication stored as 0, the user name box
                                                 ' starts disabled.
                                                 Assert.False(d.txtUserName.Enabled)
                                                 d.cbServer.Text = m_Sql.ServerName
                                                 d.cbAuthentication.SelectedIndex = eAuthentication.SQLServerAuthentication
                                                 d.txtUserName.Text = SqlServerFixture.User
                                                 d.txtPassword.Text = SqlServerFixture.Password
                                                 d.btnOK.PerformClick()
                                             End Sub)
                   ' Enables the link before its click is raised through Invoke.
                   f.llSQLServer.Links(0).Enabled = True
                   Invoke(f.llSQLServer, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.llSQLServer.Links(0)))

                   Assert.Equal(m_Sql.ServerName, f.txtServerName.Text)
                   ' Picking a server leaves the database empty.
                   Assert.Equal("", f.txtDatabase.Text)
                   ' The stored password differs from what was typed, yet DecryptText gives it
                   ' back, so it is kept encoded, not as plain text.
                   Dim stored As String = CStr(GetRegistry("Password"))
                   Assert.NotEqual(SqlServerFixture.Password, stored)
                   Assert.Equal(SqlServerFixture.Password, Utilities.DecryptText(stored))
                   ' A connection to Sales can be obtained from the settings just stored; it is
                   ' closed so it is not left open.
                   Dim conn As Data.SqlClient.SqlConnection = GetSQLConnection("Sales")
                   Assert.NotNull(conn)
                   conn.Close()

                   ' Reopening the dialog from the menu captures the servers it offers and cancels
                   ' without changing anything.
                   Dim offered As String() = Nothing
                   OnDialog(Of ServerSelect)(Sub(d)
                                                 offered = d.cbServer.Items.Cast(Of String).ToArray
                                                 d.btnCancel.PerformClick()
                                             End Sub)
                   f.SQLSelectToolStripMenuItem.PerformClick()
                   Assert.Equal({m_Sql.ServerName}, offered)
                   ' The Servers value holds the one chosen server name.
                   Assert.Equal(m_Sql.ServerName, CStr(GetRegistry("Servers")))
               End Sub)
    End Sub

    <Fact>
    Public Sub DatabaseIsChosenFromTheServerListAndItsTablesSortByColumn()
        ' With no stored database, choosing one from the list is the only way to fill the table
        ' list.
        SetRegistry("Database", "")
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Dim offered As String() = Nothing
                   OnDialog(Of InputSelect)(Sub(d)
                                                offered = d.lbItems.Items.Cast(Of String).ToArray
                                                d.lbItems.SelectedItem = "Sales"
                                                d.btnOK.PerformClick()
                                            End Sub)
                   f.DBSelectToolStripMenuItem.PerformClick()

                   ' The dialog offers every database on the server, in this order.
                   Assert.Equal({"Big", "Ledger", "Many", "Sales"}, offered)
                   Assert.Equal("Sales", f.txtDatabase.Text)
                   ' Choosing a database through this dialog adds nothing to the recent-databases
                   ' list.
                   Assert.Equal(0, Field(Of MruMenu)(f, "m_MruDBs").NumEntries)
                   Assert.Equal({"dbo_Customers", "dbo_Orders"}, f.lvTables.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                   ' Column 0 is already sorted ascending, so the first click flips it to
                   ' descending and appends the down arrow (U+25BC); the header keeps its leading
                   ' spaces.
                   ClickColumn(f.lvTables, 0)
                   Assert.Equal({"dbo_Orders", "dbo_Customers"}, f.lvTables.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal("      Table Name " & ChrW(&H25BC), f.lvTables.Columns(0).Text)
                   ' Moving to another column removes the old column's arrow and keeps the current
                   ' order, so Columns shows the down arrow, and it stays right-aligned.
                   ClickColumn(f.lvTables, 1)
                   Assert.Equal("      Table Name", f.lvTables.Columns(0).Text)
                   Assert.Equal("Columns " & ChrW(&H25BC), f.lvTables.Columns(1).Text)
                   Assert.Equal(HorizontalAlignment.Right, f.lvTables.Columns(1).TextAlign)
               End Sub)
    End Sub

    <Fact>
    Public Sub TablesListOnStartAndBackupFillsTheirCounts()
        ' BackupType 2 selects SQL Insert Script, so .sql files are written; DisplayTablesOnLoad
        ' fills the table list while the form opens.
        SetRegistry("DisplayTablesOnLoad", True, "BackupType", 2)
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Assert.Equal(2, f.lvTables.Items.Count)
                   f.chkSelectAll.Checked = True
                   f.btnBackup.PerformClick()

                   Dim customers As ListViewItem = f.lvTables.Items(0)
                   ' After the backup each row holds name, column count, row count and copied
                   ' count, here 6, 3 and 3, with the last sub-item empty.
                   Assert.Equal({"dbo_Customers", "6", "3", "3", ""}, customers.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                   ' The SQL scripts are reported as Flat Files, and the folder in the message
                   ' ends with a separator.
                   Assert.Contains("Created 2 Flat Files In " & m_Folder & "Sales" & Path.DirectorySeparatorChar, Ui.Messages)
                   Assert.True(File.Exists(Path.Combine(m_Folder, "Sales", "dbo_Orders.sql")))
                   ClickColumn(f.lvTables, 2)
                   ' Sorting by Rows ascending puts Orders (2 rows) before Customers (3 rows), and
                   ' the up arrow (U+25B2) marks the column.
                   Assert.Equal({"dbo_Orders", "dbo_Customers"}, f.lvTables.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal("Rows " & ChrW(&H25B2), f.lvTables.Columns(2).Text)

                   ' An Access backup into a folder removed since is reported, and the form is usable again.
                   Gbl.BackupFolder = m_Folder & "removed" & Path.DirectorySeparatorChar
                   ' Index 0 is the Access backup type.
                   f.cbBackupType.SelectedIndex = 0
                   f.btnBackup.PerformClick()
                   Assert.Contains(Global.SQLdbCopy.My.Resources.Resources.MsgOFNT, Ui.Messages)
                   ' And-ing the two flags checks that both the button and the menu are enabled
                   ' again after the failure.
                   Assert.True(f.btnBackup.Enabled And f.msMenu.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersLoginFailedMessage()
        ' Stores a wrong password, encoded as the program keeps it, so the next connection attempt
        ' is refused by the server.
        SetRegistry("Password", Utilities.EncryptText("wrong"))
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Invoke(f.llRefreshTableList, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.llRefreshTableList.Links(0)))
                   ' The server's own login-failure text, prefixed with "Error: ", is the second
                   ' message shown, and the program's no-connection message the third.
                   Assert.StartsWith("Error: Login failed for user '" & SqlServerFixture.User & "'.", Ui.Messages(1))
                   Assert.Equal(Global.SQLdbCopy.My.Resources.Resources.MsgNoDBConnection, Ui.Messages(2))
                   Assert.Equal(0, f.lvTables.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelStopsARunningBackup()
        ' Big holds a table of 3000 rows, long enough for a cancel to land while it is being
        ' copied.
        SetRegistry("Database", "Big", "DisplayTablesOnLoad", True)
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   f.chkSelectAll.Checked = True
                   ' A one-millisecond Forms timer ticks only while this thread processes
                   ' messages, so the cancel relies on the backup processing them while it copies.
                   Dim canceller As New Windows.Forms.Timer With {.Interval = 1}
                   AddHandler canceller.Tick, Sub()
                                                  ' Waits until Cancel is enabled and the item
                                                  ' progress bar is set for the 3000-row table;
                                                  ' stopping the timer first makes the click happen
                                                  ' once.
                                                  If f.btnCancel.Enabled AndAlso f.pbItem.Maximum = 3000 Then
                                                      canceller.Stop()
                                                      f.btnCancel.PerformClick()
                                                  End If
                                              End Sub
                   canceller.Start()
                   f.btnBackup.PerformClick()

                   Assert.Contains(Global.SQLdbCopy.My.Resources.Resources.MsgCancelled, Ui.Messages)
                   ' One line is the header, so the count left is the number of data rows written;
                   ' a value from 0 to 2999 shows the copy stopped before the end.
                   Dim copied As Integer = File.ReadAllLines(Path.Combine(m_Folder, "Big", "dbo_Numbers.txt")).Length - 1
                   Assert.InRange(copied, 0, 2999)
                   Assert.True(f.btnBackup.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub OptionsAreCheckedThenSavedToTheRegistry()
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   ' The delimiter is emptied, and the rest is queued with BeginInvoke so it runs
                   ' once the dialog is showing. The first OK must fail validation; valid values
                   ' are then set and the second OK saves them.
                   OnDialog(Of Options)(Sub(d)
                                            d.txtFFColumnDelimiter.Text = ""
                                            d.BeginInvoke(New Action(Sub()
                                                                         d.btnOK.PerformClick()
                                                                         d.txtFFColumnDelimiter.Text = "|"
                                                                         d.txtMRUSeparator.Text = "#"
                                                                         d.chkFFWriteHeaders.Checked = False
                                                                         d.rbFFFixedWidth.Checked = True
                                                                         d.btnOK.PerformClick()
                                                                     End Sub))
                                        End Sub)
                   f.OptionsToolStripMenuItem.PerformClick()

                   ' After the first message, only the validation message appears, so the second
                   ' OK passed.
                   Assert.Equal({"A Column Delimiter must be entered."}, Ui.Messages.Skip(1))
                   Assert.Equal("|", GetRegistry("FFDelimiter"))
                   Assert.Equal("#", GetRegistry("MRUSeparator"))
                   Assert.False(CBool(GetRegistry("FFWriteHeaders")))
                   ' Choosing the fixed-width radio button stores FFDelimited as False.
                   Assert.False(CBool(GetRegistry("FFDelimited")))
               End Sub)
    End Sub

    <Fact>
    Public Sub RecentEntriesAreUsedOrDroppedWhenBad()
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Dim dbs As MruMenu = Field(Of MruMenu)(f, "m_MruDBs")
                   ' A recent-database entry is five fields joined with the "~" separator: server,
                   ' database, user, encoded password and "1".
                   dbs.AddMRU(String.Join("~", {m_Sql.ServerName, "Many", SqlServerFixture.User, Utilities.EncryptText(SqlServerFixture.Password), "1"}))
                   ' An entry with only three fields is added last, so it is newest and sits at
                   ' position 0.
                   dbs.AddMRU("only~three~fields")
                   ' Clicking the bad entry reports it and removes it, leaving the one good entry.
                   f.RecentDatabasesToolStripMenuItem.DropDownItems(0).PerformClick()
                   Assert.Contains(Global.SQLdbCopy.My.Resources.Resources.MsgBadDBMRU, Ui.Messages)
                   Assert.Equal(1, dbs.NumEntries)

                   ' The good entry is now at position 0; opening it loads Many with its 6 tables.
                   f.RecentDatabasesToolStripMenuItem.DropDownItems(0).PerformClick()
                   Assert.Equal("Many", f.txtDatabase.Text)
                   Assert.Equal(6, f.lvTables.Items.Count)

                   Dim scripts As MruMenu = Field(Of MruMenu)(f, "m_MruScripts")
                   ' A script path that does not exist is dropped both from the menu and from the
                   ' registry's Mru1 value when clicked.
                   scripts.AddMRU(Path.Combine(m_Folder, "gone.sdbscript"))
                   f.RecentScriptsToolStripMenuItem.DropDownItems(0).PerformClick()
                   Assert.Equal(0, scripts.NumEntries)
                   Assert.Null(Registry.CurrentUser.OpenSubKey(RegKey & "\Scripts").GetValue("Mru1"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckForUpdatesAsksTheUpdateService()
        Dim answers As New List(Of String)
        ' Three rounds: a service answering 1.0, the version running; one answering 2.5, a newer
        ' version; and no service at all. Each round records the last message shown.
        For Each version As String In {"1.0", "2.5", Nothing}
            Dim service As Process = If(version Is Nothing, Nothing, StartStub("UpdateServiceStandIn", "18723 " & version))
            Try
                Ui.Run(Sub()
                           Dim f As Main = OpenMain()
                           f.CheckForUpdatesToolStripMenuItem.PerformClick()
                           answers.Add(Ui.Messages.Last)
                       End Sub)
            Finally
                ' Kill runs in Finally so a failed assertion does not leave the process running;
                ' WaitForExit lets it end before the next round starts its own.
                If service IsNot Nothing Then service.Kill() : service.WaitForExit()
            End Try
        Next
        Assert.Equal("You are running the most current Version of this Program.", answers(0))
        Assert.Contains("Version  2.5  is available", answers(1))
        ' With no service answering, the message names no version.
        Assert.DoesNotContain("Version", answers(2))
    End Sub

    <Fact>
    Public Sub InventedRegistrationIsRefusedAndNothingIsUnlocked()
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   OnDialog(Of SoftwareRegisterEntry)(Sub(d)
                                                          d.txtName.Text = "Invented Name"
                                                          d.txtKey.Text = Convert.ToBase64String(New Byte(127) {})
                                                          d.btnOK.PerformClick()
                                                      End Sub)
                   f.RegisterSoftwareToolStripMenuItem.PerformClick()

                   Assert.Equal("Invalid Registration Information Entered.", Ui.Messages.Last)
                   Assert.True(f.RegisterSoftwareToolStripMenuItem.Enabled)
                   Assert.False(f.NewToolStripMenuItem.Enabled)
                   ' A new SoftwareRegister over the same key still reports invalid, so nothing
                   ' valid was stored.
                   Assert.False(New SoftwareRegister(RegKey, "SQLdbCopy", "1", "13579").IsRegistrationValid)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTitleVersionAndCompany()
        Ui.Run(Sub()
                   Dim f As Main = OpenMain()
                   Dim shown As String() = Nothing
                   OnDialog(Of About)(Sub(d)
                                          shown = {d.Text, d.lblVersion.Text, d.lblCompany.Text}
                                          d.btnOK.PerformClick()
                                      End Sub)
                   f.AboutToolStripMenuItem.PerformClick()
                   ' The dialog's caption, version label and company label, in that order.
                   Assert.Equal({"About SQLdbCopy", "Version 1.0", "SolraTro"}, shown)
               End Sub)
    End Sub

End Class
