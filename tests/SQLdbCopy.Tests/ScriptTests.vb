Imports NorriRix

''' <summary>
''' Backup scripts: made and edited in the script editor (behind the expiry check, so the form is
''' opened directly), saved and reloaded through DBBUScript, and run with -scr.
''' </summary>
<Collection("Server")>
Public Class ScriptTests
    Private ReadOnly m_Sql As SqlServerFixture
    ''' <summary>
    ''' One folder per test instance serves both as the backup folder and as the place where script
    ''' files are written.
    ''' </summary>
    Private ReadOnly m_Folder As String = NewFolder()

    Public Sub New(ByVal sql As SqlServerFixture)
        m_Sql = sql
        m_Sql.UseServer("Sales", m_Folder)
        ' These settings give backup type 1 and flat-file options: delimited output, a subfolder
        ' per database, one file per table, headers, and USE and SET IDENTITY_INSERT in SQL
        ' inserts. Truncate is off. Gbl.Initialize then loads them.
        SetRegistry("BackupType", 1, "FFDelimited", True, "FFCreateSubFolder", True, "FFOutputIndividual", True,
                    "FFWriteHeaders", True, "FFSQLTruncate", False, "FFSQLInsertUse", True, "FFSQLInsertSetIdentityInsert", True)
        Gbl.Initialize()
    End Sub

    ''' <summary>A script as the editor makes one: header from the current connection, then commands.</summary>
    Private Function NewScript(ByVal backupType As Integer, ParamArray commands()() As String) As DBBUScript
        Dim s As New DBBUScript
        ' The header starts as the blank template and is filled from the connection Gbl loaded
        ' from the registry. It is added to the script before any command.
        s.HdrRecord = s.GetBlankHdrRecord
        ' HdrRecordID is the key the header row is stored under, so a loaded script can find it
        ' again.
        s.HdrRecord.ID = DBBUScript.HdrRecordID
        s.HdrRecord.Server = Gbl.Server
        s.HdrRecord.Database = Gbl.Database
        s.HdrRecord.UserName = Gbl.Username
        s.HdrRecord.Password = Gbl.Password
        s.HdrRecord.Authentication = Gbl.Authentication
        s.HdrRecord.BackupType = backupType
        s.AddHdrRecord(s.HdrRecord)
        ' Sequence numbers run 1, 2, 3 in the order the commands are passed. Each array holds
        ' table, column, condition and filter.
        Dim seq As Integer = 0
        For Each c As String() In commands
            Dim rsc As RecordScriptCmd = s.GetBlankCmdRecord
            seq += 1
            rsc.Sequence = seq
            rsc.Table = c(0) : rsc.Column = c(1) : rsc.Condition = c(2) : rsc.Filter = c(3)
            s.AddCmdRecord(rsc)
        Next
        Return s
    End Function

    <Fact>
    Public Sub ScriptRunFromTheCommandLineUsesItsHeaderAndFilters()
        Dim script As String = Path.Combine(m_Folder, "nightly.sdbscript")
        ' The three commands are a bit filter written as "yes", a BETWEEN range, and a table that
        ' is not in Sales. This shows one bad table is logged without stopping the run.
        Dim s As DBBUScript = NewScript(eBackupType.SQLInsertFlatFile,
                                        {"dbo_Customers", "Active", "=", "yes"},
                                        {"dbo_Orders", "Qty", "BETWEEN", "2 AND 9"},
                                        {"dbo_Missing", "*", "", ""})
        ' USE is turned off in the header while the registry has it on, so the output shows the
        ' header's setting wins.
        s.HdrRecord.FFSQLInsertUse = False
        s.Save(script)
        ' Backup type and server are cleared in the registry so that only the script header can
        ' supply them.
        SetRegistry("BackupType", 0, "Server", "")

        ' Exit code 0 is expected even though one table fails.
        Assert.Equal(0, RunProgram("-scr=" & script, "-q", "-s", "-l"))

        Dim customers As String() = File.ReadAllLines(Path.Combine(m_Folder, "Sales", "dbo_Customers.sql"))
        ' The third line of the output file repeats the SELECT as an SQL comment, with "yes"
        ' turned into 1.
        Assert.Equal("-- SELECT * FROM [dbo].[Customers] WHERE [Active] = 1;", customers(2))
        ' This takes the three characters after "VALUES " on each INSERT line. Customers 1 and 3
        ' are active and 2 is not, so only "(1," and "(3," remain.
        Assert.Equal({"(1,", "(3,"}, customers.Where(Function(l) l.StartsWith("INSERT")).Select(Function(l) l.Substring(l.IndexOf("VALUES ") + 7, 3)))
        Assert.DoesNotContain("USE [Sales];", customers)
        Dim orders As String() = File.ReadAllLines(Path.Combine(m_Folder, "Sales", "dbo_Orders.sql"))
        Assert.Single(orders, Function(l) l.StartsWith("INSERT") AndAlso l.EndsWith("VALUES (10,1,'Widget',5);"))
        ' The log is named after the database and sits in the backup folder; Single fails unless
        ' exactly one exists.
        Dim log As String = File.ReadAllText(Directory.GetFiles(m_Folder, "Sales_*.log").Single)
        Assert.Contains("Error: dbo_Missing", log)

        ' A script saved without its header row is reported, not run.
        Dim noHeader As New DBBUScript
        Dim rsc As RecordScriptCmd = noHeader.GetBlankCmdRecord
        rsc.Sequence = 1 : rsc.Table = "dbo_Orders" : rsc.Column = "*" : rsc.Condition = "" : rsc.Filter = ""
        noHeader.AddCmdRecord(rsc)
        noHeader.Save(script)
        ' The first run's log is deleted so the next Single finds only this run's log.
        File.Delete(Directory.GetFiles(m_Folder, "Sales_*.log").Single)
        ' A script without a header still exits 0, and the message goes to the log.
        Assert.Equal(0, RunProgram("-scr=" & script, "-q", "-s", "-l"))
        Assert.Contains(Global.SQLdbCopy.My.Resources.Resources.MsgHdrNotFound, File.ReadAllText(Directory.GetFiles(m_Folder, "*.log").Single))
    End Sub

    <Fact>
    Public Sub ScriptIsSavedAndReloadedWithItsHeaderFoundByKey()
        Dim file As String = Path.Combine(m_Folder, "saved.sdbscript")
        Dim s As DBBUScript = NewScript(eBackupType.CSVFlatFile, {"dbo_Orders", "*", "", ""}, {"dbo_Customers", "Name", "LIKE", "A%"})
        s.HdrRecord.Description = "Nightly"
        s.Save(file)

        ' The constructor given a path reads the saved file back, header and commands.
        Dim loaded As New DBBUScript(file)
        Assert.True(loaded.IsHdrValid)
        Assert.Equal("Nightly", loaded.HdrRecord.Description)
        ' The saved server is the fixture's address, which Gbl took from the registry.
        Assert.Equal(m_Sql.ServerName, loaded.HdrRecord.Server)
        ' GetCmds returns row views, which RecordScriptCmd wraps; the commands come back in saved
        ' order.
        Assert.Equal({"dbo_Orders", "dbo_Customers"}, loaded.GetCmds.Cast(Of DataRowView).Select(Function(r) New RecordScriptCmd(r).Table))
        ' A path with no file behind it gives a script whose header is Nothing, not an exception.
        Assert.Null(New DBBUScript(Path.Combine(m_Folder, "none.sdbscript")).HdrRecord)
        Dim noHeader As New DBBUScript
        ' Saving a script that never got a header overwrites the earlier file. Reloading it finds
        ' no header, so IsHdrValid is False.
        noHeader.Save(file)
        loaded = New DBBUScript(file)
        Assert.Null(loaded.HdrRecord)
        Assert.False(loaded.IsHdrValid)
    End Sub

    Private Shared Sub SelectIn(ByVal cb As ComboBox, ByVal item As String)
        ' An item not in the list gives index -1, which clears the selection.
        cb.SelectedIndex = cb.Items.IndexOf(item)
    End Sub

    <Fact>
    Public Sub EditorCreatesValidatesMovesDeletesAndSavesCommands()
        Dim file As String = Path.Combine(m_Folder, "edited.sdbscript")
        ' Ui.Run drives the form on its own STA thread. It answers message boxes and records their
        ' texts in Ui.Messages, in order.
        Ui.Run(Sub()
                   Dim f As New EditScript
                   f.Setup(EditScript.eMode.Create)
                   f.Show()
                   Assert.Equal({"dbo_Customers", "dbo_Orders"}, f.cbTables.Items.Cast(Of String))
                   Assert.Equal(m_Sql.ServerName, f.lblServer.Text)

                   SelectIn(f.cbTables, "dbo_Customers") : SelectIn(f.cbColumns, "Balance") : SelectIn(f.cbConditions, ">=")
                   ' "ten" fails on the decimal Balance column, so this click only shows the error
                   ' and adds nothing.
                   f.txtFilter.Text = "ten"
                   f.btnAddCommand.PerformClick()
                   f.txtFilter.Text = "10"
                   f.btnAddCommand.PerformClick()
                   SelectIn(f.cbTables, "dbo_Orders") : SelectIn(f.cbColumns, "*")
                   f.btnAddCommand.PerformClick()
                   ' Adding Orders a second time is refused, so only two commands are listed,
                   ' numbered 1 and 2.
                   SelectIn(f.cbTables, "dbo_Orders") : SelectIn(f.cbColumns, "*")
                   f.btnAddCommand.PerformClick()
                   ' Each successful add shows its generated SELECT, and each refusal shows its
                   ' reason.
                   Assert.Equal({"Invalid Script Command:" & vbCrLf & "A Number is Required.",
                                 "SELECT * FROM [dbo].[Customers] WHERE [Balance] >= 10;",
                                 "SELECT * FROM [dbo].[Orders]",
                                 "Table Already used in Script."}, Ui.Messages)
                   Assert.Equal({"1", "2"}, f.lvScript.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                   f.lvScript.Items(0).Selected = True
                   ' Moving down swaps the rows, while the numbers stay 1 and 2 in list order.
                   f.MoveCommandDownToolStripMenuItem.PerformClick()
                   Assert.Equal({"dbo_Orders", "dbo_Customers"}, f.lvScript.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                   Assert.Equal({"1", "2"}, f.lvScript.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                   f.lvScript.Items(0).Selected = True
                   ' Yes is given to the delete confirmation, which has more than an OK button.
                   Ui.Answer = DialogResult.Yes
                   f.DeleteCommandToolStripMenuItem.PerformClick()
                   ' Deleting leaves a gap: the remaining command keeps number 2 until
                   ' resequenced.
                   Assert.Equal({"2"}, f.lvScript.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   ' The link's protected OnLinkClicked is called by reflection to simulate a
                   ' click, which renumbers from 1.
                   Invoke(f.llResequence, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.llResequence.Links(0)))
                   Assert.Equal({"1"}, f.lvScript.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

                   f.lvScript.Items(0).Selected = True
                   f.EditCommandToolStripMenuItem.PerformClick()
                   ' Editing loads the command back into the input controls and relabels the add
                   ' button Update.
                   Assert.Equal({"dbo_Customers", "Balance", ">=", "10", "Update"}, {f.cbTables.Text, f.cbColumns.Text, f.cbConditions.Text, f.txtFilter.Text, f.btnAddCommand.Text})
                   SelectIn(f.cbConditions, "BETWEEN")
                   ' For BETWEEN the two bounds are typed into separate boxes, and the command
                   ' stores them as "10 AND 20".
                   f.txtBetween1.Text = "10" : f.txtBetween2.Text = "20"
                   f.btnAddCommand.PerformClick()
                   Assert.Equal("10 AND 20", f.lvScript.Items(0).SubItems(4).Text)

                   f.lvScript.Items(0).Selected = True
                   f.ShowGeneratedCommandToolStripMenuItem.PerformClick()
                   Assert.Equal("SELECT * FROM [dbo].[Customers] WHERE [Balance] BETWEEN 10 AND 20;", Ui.Messages.Last)

                   ' The handler takes the last control whose type is exactly ComboBox, sets its
                   ' text to the target path, and finds the button labelled Save. The click is
                   ' posted with BeginInvoke so the handler returns to Tick before the dialog
                   ' closes. Returning True removes the handler.
                   Ui.Handle(Function(d)
                                 Dim name As ComboBox = d.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox)).Last
                                 name.Text = file
                                 Dim save As Button = d.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save")
                                 d.BeginInvoke(New Action(AddressOf save.PerformClick))
                                 Return True
                             End Function)
                   f.txtDescription.Text = "Made in the editor"
                   f.btnSave.PerformClick()
                   Assert.Equal("File has been saved.", Ui.Messages.Last)
                   f.Close()
               End Sub)

        ' After the UI thread ends, the file is reloaded to check that the edited command was
        ' saved with the BETWEEN range and number 1.
        Dim saved As New DBBUScript(file)
        Assert.Equal("Made in the editor", saved.HdrRecord.Description)
        Dim cmd As New RecordScriptCmd(saved.GetCmds(0))
        Assert.Equal({"1", "dbo_Customers", "Balance", "BETWEEN", "10 AND 20"}, {cmd.Sequence.ToString, cmd.Table, cmd.Column, cmd.Condition, cmd.Filter})
    End Sub

    <Fact>
    Public Sub EditorOpensASavedScriptAndKeepsScriptOptionsInIt()
        Dim file As String = Path.Combine(m_Folder, "open.sdbscript")
        ' Filter "x" on the integer column Line is invalid, and the loaded command is expected to
        ' show in Tomato.
        NewScript(eBackupType.CSVFlatFile, {"dbo_Orders", "Line", "=", "x"}).Save(file)
        ' The registry value is read first, to prove later that script options leave it alone.
        Dim before As Object = GetRegistry("FFDelimiter")
        Ui.Run(Sub()
                   Dim f As New EditScript
                   f.Setup(EditScript.eMode.Edit, file)
                   f.Show()
                   Assert.Equal(Drawing.Color.Tomato, f.lvScript.Items(0).BackColor)
                   ' Index 1 of the backup type list matches the CSVFlatFile type saved in the
                   ' header.
                   Assert.Equal(1, f.cbBackupType.SelectedIndex)

                   Ui.Handle(Function(d)
                                 ' The options dialog opened from the script editor is expected to
                                 ' have the MRU separator disabled.
                                 Dim o As Options = DirectCast(d, Options)
                                 Assert.False(o.txtMRUSeparator.Enabled)
                                 o.txtFFColumnDelimiter.Text = ";"
                                 o.btnOK.PerformClick()
                                 Return True
                             End Function)
                   f.btnScriptOptions.PerformClick()
                   ' No save-dialog handler is registered here, so saving in Edit mode is expected
                   ' to write straight to the opened file.
                   f.btnSave.PerformClick()
                   f.Close()
               End Sub)
        ' The new delimiter lands in the script header, while the registry value stays as it was.
        Assert.Equal(";", New DBBUScript(file).HdrRecord.FFDelimiter)
        Assert.Equal(before, GetRegistry("FFDelimiter"))
    End Sub

End Class
