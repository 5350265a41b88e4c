' Provides a dialog that creates or edits a database backup script: a header (server, database,
' credentials, backup type, description) and an ordered list of command lines, each naming a
' table, a column, a condition and a filter. Setup must be called before the form is shown,
' because the Load handler uses the chosen mode to build a new script from the global connection
' values or read one from a file. Load then connects to the database to list its tables and fills
' the list view with the stored commands. The table, column and condition pickers feed the
' Add/Update button, which validates and writes into the shared dbScript and the list view. The
' context menu edits, deletes, reorders or previews lines, and Save writes the script back to
' disk. m_lvSelectedCmd decides between adding and updating, and m_bUpdatePending, set only
' through FormatTitle, drives the title marker and the exit prompt.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel
Imports NorriRix
Imports NorriRix.General

Public Class EditScript

  ''' <summary>
  ''' Load throws "Invalid Edit Mode" for NotDefined, so Setup must pass Create or Edit.
  ''' </summary>
  Public Enum eMode
    NotDefined
    Create
    Edit
  End Enum

  ''' <summary>
  ''' Left at NotDefined when Setup is never called, which makes Load show an error and close the
  ''' form.
  ''' </summary>
  Private m_emode As eMode = eMode.NotDefined
  ''' <summary>
  ''' Empty means no file yet: Edit mode refuses to load, and Save asks for a file name.
  ''' </summary>
  Private m_sFilename As String = String.Empty
  ''' <summary>
  ''' A blank instance (DisplayName Is Nothing) means no table is selected; the handlers test for
  ''' that rather than for Nothing.
  ''' </summary>
  Private m_stiEdit As New SQLTableInfo
  ''' <summary>
  ''' A blank instance (Column Is Nothing) means no column is selected.
  ''' </summary>
  Private m_sciEdit As New SQLColumnInfo
  ''' <summary>
  ''' Filled in Load in the same order as the cbTables items.
  ''' </summary>
  Private m_sTableNames() As String = {}
  Private m_sColumnNames() As String = {}
  Private m_bUpdatingCellValue As Boolean = False
  ''' <summary>
  ''' Highest sequence number in use; a new command gets this plus one, and ResequenceCommands
  ''' resets it to the row count.
  ''' </summary>
  Private m_nMaxSequence As Integer = 0
  ''' <summary>
  ''' Nothing means the Add button creates a new line; when set by the Edit menu, the button updates
  ''' this row and its record instead.
  ''' </summary>
  Private m_lvSelectedCmd As ListViewItem = Nothing
  ''' <summary>
  ''' Changed only through FormatTitle; FormClosing reads it to decide whether to ask before
  ''' closing.
  ''' </summary>
  Private m_bUpdatePending As Boolean = False

  ''' <summary>
  ''' These four arrays run in parallel, one entry per list view column, and their order matches the
  ''' SubItems indexes used in PopulateListView.
  ''' </summary>
  Private m_lvScriptColumnNames() As String = {"Seq", "Table", "Column", _
                                               "Condition", "Filter"}
  Private m_lvScriptColumnTypes() As Char = {"I"c, "S"c, "S"c, "S"c, "S"c}
  Private m_lvScriptColumnWidth() As Integer = {50, 175, 150, 75, -2}
  Private m_lvScriptColumnAlign() As HorizontalAlignment = {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Left, _
                                                            HorizontalAlignment.Left, HorizontalAlignment.Left}

  Private Sub lvScript_Create()
    ' Column 0 (Seq) is the initial sort column, ascending, so rows display in sequence order.
    ListView_Create(lvScript, m_lvScriptColumnNames, m_lvScriptColumnTypes, _
                    m_lvScriptColumnWidth, m_lvScriptColumnAlign, 0, SortOrder.Ascending)
  End Sub

  Private Sub lvScript_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
  Handles lvScript.ColumnClick

    Dim lv As ListView = DirectCast(sender, ListView)
    ' Passes the clicked column index to the shared list view helper.
    ListView_ColumnClick(lv, e.Column)

  End Sub

  ''' <summary>
  ''' Setup the operational mode
  ''' </summary>
  ''' <param name="_emode"></param>
  ''' <param name="_Filename"></param>
  ''' <remarks></remarks>
  Public Sub Setup(ByVal _emode As eMode, Optional ByVal _Filename As String = "")

    ' Only stores the values; nothing is read or built until the Load event runs.
    m_emode = _emode
    m_sFilename = _Filename

  End Sub

  Private Sub EditScript_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ' Covers both the Exit button and closing the window; Button2 is the default, so pressing
    ' Enter keeps the form open.
    If m_bUpdatePending Then
      'Indicates that an update to the text file is required
      If MessageBox.Show("Updates are Pending, do you really want to exit?", ProgramName, _
                         MessageBoxButtons.YesNo, _
                         MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                         <> Windows.Forms.DialogResult.Yes Then
        ' Cancelling leaves the form open with its unsaved commands intact.
        e.Cancel = True
      End If
    End If

  End Sub

  Private Sub EditScript_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load

    Try

      Me.UseWaitCursor = True
      ' Lets the wait cursor appear before the slow header and database work starts.
      Application.DoEvents()

      ' Create builds the header from the program's current connection values instead of from a
      ' file.
      If m_emode = eMode.Create Then
        lblServer.Text = Server
        lblDatabase.Text = Database
        txtDescription.Text = String.Empty
        dbScript = New DBBUScript
        dbScript.HdrRecord = dbScript.GetBlankHdrRecord
        dbScript.HdrRecord.ID = DBBUScript.HdrRecordID
        dbScript.HdrRecord.Server = Server
        dbScript.HdrRecord.Database = Database
        dbScript.HdrRecord.UserName = Username
        dbScript.HdrRecord.Password = Password
        dbScript.HdrRecord.Authentication = Authentication
        dbScript.HdrRecord.BackupType = BackupType

        ' The header is also registered in the script, so it is written out by Save.
        dbScript.AddHdrRecord(dbScript.HdrRecord)
        ' Computing IsHdrValid here lets the check after the branches apply to both modes.
        dbScript.IsHdrValid = dbScript.ValidHeader(dbScript.HdrRecord)

      ElseIf m_emode = eMode.Edit Then
        'Load the Script file into the Data element
        If m_sFilename.Length = 0 Then
          Throw New Exception("Backup Script Filename not provided.")
        End If

        ' The filename constructor reads the script file; a file with no header record leaves
        ' HdrRecord as Nothing.
        dbScript = New DBBUScript(m_sFilename)
        If dbScript.HdrRecord Is Nothing Then
          Throw New Exception(My.Resources.MsgHdrNotFound)
        End If

        lblServer.Text = dbScript.HdrRecord.Server
        lblDatabase.Text = dbScript.HdrRecord.Database
        txtDescription.Text = dbScript.HdrRecord.Description

      Else
        Throw New Exception("Invalid Edit Mode")
      End If

      ' Both modes stop here on a bad header, and the Catch closes the form.
      If Not dbScript.IsHdrValid Then
        Throw New Exception(My.Resources.MsgHdrNotValid)
      End If

      lvScript_Create()

      ' The BETWEEN controls start hidden and are laid out over the filter box: txtBetween1 at
      ' txtFilter's spot, lblAND after it, then txtBetween2. For example, with txtFilter at X=100,
      ' txtBetween1 80 wide and lblAND margins of 3, lblAND goes to 183, and with lblAND 30 wide,
      ' txtBetween2 goes to 216.
      txtBetween1.Visible = False
      txtBetween2.Visible = False
      lblAND.Visible = False
      txtBetween1.Location = txtFilter.Location
      lblAND.Location = txtFilter.Location
      lblAND.Left = lblAND.Left + txtBetween1.Width + lblAND.Margin.Left
      txtBetween2.Location = lblAND.Location
      txtBetween2.Left = txtBetween2.Left + lblAND.Width + lblAND.Margin.Right
      ' Keeps lblAND on the same row as lblColumn.
      lblAND.Top = lblColumn.Top

      'Setup the options
      cbBackupType.Items.Clear()
      ' The order of these three items matters: the stored BackupType is used directly as the
      ' selected index, and Save writes the index back.
      cbBackupType.Items.Add(My.Resources.ConstAccessDBLong)
      cbBackupType.Items.Add(My.Resources.ConstFlatFileLong)
      cbBackupType.Items.Add(My.Resources.ConstSQLInsertLong)
      cbBackupType.SelectedIndex = dbScript.HdrRecord.BackupType

      'Populate the COnditions
      Dim st As String
      cbConditions.Items.Clear()
      ' The condition list comes from the script object, not from fixed text here.
      For Each st In dbScript.Conditions
        cbConditions.Items.Add(st)
      Next

      ' Built from the header rather than the globals, so Edit mode connects to the server and
      ' database named in the file.
      Dim connectInfo As New SQLConnectInfo
      connectInfo.Server = dbScript.HdrRecord.Server
      connectInfo.Database = dbScript.HdrRecord.Database
      connectInfo.UserName = dbScript.HdrRecord.UserName
      connectInfo.Password = dbScript.HdrRecord.Password
      connectInfo.Authentication = dbScript.HdrRecord.Authentication

      'Get a list of Tables
      m_stiEdit = New SQLTableInfo
      ' Selection state and the pickers are reset before the table list is rebuilt.
      cbTables.Items.Clear()
      m_sciEdit = New SQLColumnInfo
      cbColumns.Items.Clear()
      ClearLabels()

      'And Get a list of Columns
      Dim sqlcn As Data.SqlClient.SqlConnection = GetSQLConnection(connectInfo, True)
      ' With no connection there are no tables to pick, so loading stops and the form closes.
      If sqlcn Is Nothing Then Throw New Exception(My.Resources.MsgNoDBConnection)
      ' The Finally closes the connection even when listing the tables fails.
      Try
        dbScript.stis = GetSQLTableList(sqlcn)
      Finally
        sqlcn.Close()
      End Try

      Dim n As Integer = 0
      ' Sized from the table array's upper bound so that it has one slot per table.
      ReDim m_sTableNames(dbScript.stis.GetUpperBound(0))

      'Add items to the combo indexes
      Dim sti As SQLTableInfo
      For Each sti In dbScript.stis
        cbTables.Items.Add(sti.DisplayName)
        m_sTableNames(n) = sti.DisplayName
        n += 1
      Next

      m_nMaxSequence = 0
      ' Attached here so the menu only appears once the list view is built.
      lvScript.ContextMenuStrip = cmsEdit

      ' Each stored command is wrapped, validated (which decides its row colour), checked against
      ' the running maximum sequence and added as a row.
      Dim dvCmds As DataView = dbScript.GetCmds()
      For Each drv As Data.DataRowView In dvCmds

        Dim rsc As New RecordScriptCmd(drv)
        dbScript.ValidCommand(rsc)
        If rsc.Sequence > m_nMaxSequence Then m_nMaxSequence = rsc.Sequence
        PopulateListView(rsc)
        
      Next

      ' Renumbers from 1 in list view order, closing gaps in stored numbers: rows showing 2, 5 and
      ' 9 become 1, 2 and 3.
      ResequenceCommands()
      ' The title starts without the updated marker.
      FormatTitle(False)

    Catch ex As Exception
      ' Any failure during loading closes the form; m_bUpdatePending is still False, so
      ' FormClosing does not ask first.
      MessageBox.Show(ex.Message, ProgramName)
      Me.Close()

    Finally
      ' Runs even after Me.Close, so the wait cursor is always removed.
      Me.UseWaitCursor = False
      Application.DoEvents()
    End Try

  End Sub

  ''' <summary>
  ''' The table selected from the list, populate the SQLTableInfo Structure and column list
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub cbTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTables.SelectedIndexChanged

    Try
      Me.UseWaitCursor = True
      Application.DoEvents()

      ' The column picker and selection state are cleared before the new table is looked up, so a
      ' column from the old table never stays paired with the new one.
      cbColumns.SelectedIndex = -1
      cbColumns.Text = String.Empty
      cbColumns.Items.Clear()

      m_stiEdit = New SQLTableInfo
      m_sciEdit = New SQLColumnInfo
      ClearLabels()

      ' Exit Sub inside the Try still runs the Finally, so the cursor is restored.
      If cbTables.SelectedIndex < 0 Then Exit Sub

      'Locate the table in the STI Array
      Dim sti As SQLTableInfo
      ' Linear search by display name; the first match wins, and if none matches m_stiEdit stays
      ' blank, which the next check reports.
      For Each sti In dbScript.stis
        If sti.DisplayName = cbTables.Text Then
          m_stiEdit = sti
          Exit For
        End If
      Next
      If m_stiEdit.DisplayName Is Nothing Then Throw New Exception("Table not found")

      ' The asterisk entry always comes first, ahead of the table's real columns.
      cbColumns.Items.Add(DBBUScript.cAsterisk)
      Dim sci As SQLColumnInfo
      For Each sci In m_stiEdit.scis
        cbColumns.Items.Add(sci.Column)
      Next

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    Finally
      Me.UseWaitCursor = False
      Application.DoEvents()
    End Try

  End Sub

  Private Sub cbColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbColumns.SelectedIndexChanged
    'Load the value of the lblColumn with the values from the SQLColumnInfo structure

    Try

      Me.UseWaitCursor = True
      Application.DoEvents()

      ' Cleared first so a failed lookup leaves no stale column selected.
      m_sciEdit = New SQLColumnInfo
      ClearLabels()

      If cbColumns.SelectedIndex < 0 Then Exit Sub
      If m_stiEdit.DisplayName Is Nothing Then Throw New Exception("Table not Selected")

      m_sciEdit = dbScript.FindColumn(cbColumns.Text, m_stiEdit)
      If m_sciEdit.Column Is Nothing Then Throw New Exception("Column not found")

      ' The asterisk disables the condition and filter. ClearLabels enables them again, so picking
      ' a real column afterwards restores them.
      If m_sciEdit.Column = DBBUScript.cAsterisk Then
        lblColumnType.Text = "All Rows"
        cbConditions.Enabled = False
        txtFilter.Enabled = False

      Else
        lblColumnType.Text = m_sciEdit.DataType
        ' Text columns show their length, e.g. DataType "nvarchar" with MaxLength 50 gives
        ' "nvarchar (50)".
        If IsColumnText(m_sciEdit) Then
          lblColumnType.Text &= " (" & m_sciEdit.MaxLength.ToString & ")"
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    Finally
      Me.UseWaitCursor = False
      Application.DoEvents()
    End Try

  End Sub

  Private Sub cbConditions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbConditions.SelectedIndexChanged
    'Show or hide the extra controls if the condition is BETWEEN
    Try

      Me.UseWaitCursor = True
      Application.DoEvents()

      ' ClearLabels sets the index to -1, which fires this handler; exiting here keeps the layout
      ' ClearLabels just set.
      If cbConditions.SelectedIndex < 0 Then Exit Sub

      txtBetween1.Visible = False
      txtBetween2.Visible = False
      txtFilter.Visible = False
      lblAND.Visible = False
      lblFilter.Visible = False

      ' BETWEEN shows the two bound boxes with the AND label, and the filter label stays visible
      ' over them.
      If cbConditions.Text = DBBUScript.cBetween Then
        txtBetween1.Visible = True
        txtBetween2.Visible = True
        lblFilter.Visible = True
        lblAND.Visible = True
        txtFilter.Text = String.Empty
      Else
        'dbScript.Nothings - control fields can be ignored for these options
        If Array.IndexOf(dbScript.Nothings, cbConditions.Text) >= 0 Then
          'Blank the controls, as they can be ignored because of thee condition
          txtFilter.Text = String.Empty
          ' Conditions listed in Nothings take no value, so the filter label and every input box
          ' are hidden and emptied.
          txtBetween1.Text = String.Empty
          txtBetween2.Text = String.Empty
        Else
          ' Any other condition takes a single value in txtFilter.
          lblFilter.Visible = True
          txtFilter.Visible = True
          txtBetween1.Text = String.Empty
          txtBetween2.Text = String.Empty
        End If

      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    Finally
      Me.UseWaitCursor = False
      Application.DoEvents()
    End Try

  End Sub

  Private Sub btnAddCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCommand.Click

    Try

      'Ensure a table and column is provided
      If cbTables.SelectedIndex < 0 OrElse m_stiEdit.DisplayName = Nothing Then
        cbTables.Focus()
        Throw New Exception("Table Required.")
      End If
      If cbColumns.SelectedIndex < 0 OrElse m_sciEdit.Column = Nothing Then
        cbColumns.Focus()
        Throw New Exception("Column Required.")
      End If

      ' The asterisk column needs no condition; every other column does.
      If cbConditions.SelectedIndex < 0 AndAlso cbColumns.Text <> DBBUScript.cAsterisk Then
        cbConditions.Focus()
        Throw New Exception("Condition Required.")
      End If

      ' Sequence 0 is temporary; the real number is given only when the line is added.
      Dim rsc As RecordScriptCmd = dbScript.GetBlankCmdRecord
      rsc.Sequence = 0
      MoveDataToCmd(rsc)

      ' Validation against the selected table and column fills CommandError, which goes into the
      ' message.
      If Not dbScript.ValidCommand(rsc, m_stiEdit, m_sciEdit) Then
        Throw New Exception(String.Format(My.Resources.MsgBadScriptCommand, rsc.CommandError))
      End If

      'Validate that the Table or Column is unique in this script
      Dim lvi As ListViewItem
      ' Only one line per table is allowed, comparing the Table field alone; the row being edited
      ' is skipped so it does not clash with itself.
      For Each lvi In lvScript.Items
        If Not lvi.Tag Is Nothing Then
          If m_lvSelectedCmd Is Nothing OrElse Not m_lvSelectedCmd.Equals(lvi) Then
            'Will get a duplicate row, unless it is the current item being updated
            Dim rscDupl As RecordScriptCmd = DirectCast(lvi.Tag, RecordScriptCmd)
            If rscDupl.Table = rsc.Table Then Throw New Exception("Table Already used in Script.")
          End If
        End If
      Next

      'Passed testing, write the command line
      If m_lvSelectedCmd Is Nothing Then
        m_nMaxSequence += 1
        rsc.Sequence = m_nMaxSequence
        dbScript.AddCmdRecord(rsc)
        PopulateListView(rsc)

      Else
        'Update the record and listview item
        rsc = DirectCast(m_lvSelectedCmd.Tag, RecordScriptCmd)
        MoveDataToCmd(rsc)
        dbScript.ValidCommand(rsc, m_stiEdit, m_sciEdit)
        PopulateListView(rsc, m_lvSelectedCmd)

      End If

      'Reformat the SQL Server statement for the user
      Dim s As String = dbScript.FormatSQLSelect(rsc, m_stiEdit, m_sciEdit)
      ' Shows the SQL built from the command so the user can check it.
      MessageBox.Show(s, ProgramName)

      'Clear everything
      Me.btnClear.PerformClick()
      FormatTitle(True)

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)
    End Try

  End Sub

  Private Sub MoveDataToCmd(ByRef _rsc As RecordScriptCmd)

    ' The combo text is stored as shown, so the table and column names must match the picker
    ' entries.
    _rsc.Table = cbTables.Text
    _rsc.Column = cbColumns.Text
    _rsc.Condition = cbConditions.Text

    ' Both BETWEEN bounds are joined around DBBUScript.cAnd; PopulateCommandEdit splits them again
    ' on the same separator.
    If cbConditions.Text = DBBUScript.cBetween Then
      _rsc.Filter = txtBetween1.Text.Trim & DBBUScript.cAnd & txtBetween2.Text.Trim
    Else
      _rsc.Filter = txtFilter.Text.Trim
    End If

  End Sub

  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

    ' FormClosing can still cancel this close when updates are pending.
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    'Write the Script back to the text file
    Try

      ' With no file name yet, the user is asked for one; if they cancel, m_sFilename stays empty
      ' and nothing is written.
      If m_sFilename.Length = 0 Then
        'A filename is required for this to complete
        Dim sfd As New SaveFileDialog
        sfd.InitialDirectory = ScriptFolder
        sfd.Filter = Main.g_ScriptFilter
        sfd.FilterIndex = Main.g_ScriptFilterIndex
        sfd.AddExtension = True
        sfd.OverwritePrompt = True
        sfd.RestoreDirectory = True
        sfd.Title = "Save Script File"

        If sfd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
          m_sFilename = sfd.FileName
        End If

      End If

      ' The header is updated in memory even when no file name is chosen.
      dbScript.HdrRecord.BackupType = cbBackupType.SelectedIndex
      dbScript.HdrRecord.Description = txtDescription.Text.Trim
      dbScript.HdrRecord.DateLastModified = Now()

      If m_sFilename.Length > 0 Then
        ' A successful save clears the pending flag and puts the file name in the title.
        dbScript.Save(m_sFilename)
        FormatTitle(False)
        MessageBox.Show("File has been saved.", ProgramName)
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)
    End Try

  End Sub

  Private Sub ClearLabels()
    'Set the sci data labels to default

    lblColumnType.Text = String.Empty
    ' Setting the index to -1 fires cbConditions_SelectedIndexChanged, which exits early and keeps
    ' this layout.
    cbConditions.SelectedIndex = -1
    cbConditions.Text = String.Empty
    txtFilter.Text = String.Empty
    txtBetween1.Text = String.Empty
    txtBetween2.Text = String.Empty

    ' Sets the default layout: a single enabled filter box, with the BETWEEN controls hidden.
    cbConditions.Enabled = True
    lblFilter.Visible = True
    txtFilter.Enabled = True
    txtFilter.Visible = True
    txtBetween1.Visible = False
    txtBetween2.Visible = False
    lblAND.Visible = False

  End Sub

  Private Sub FormatTitle(ByVal _UpdatePending As Boolean)
    'Format the Form Title with filename

    m_bUpdatePending = _UpdatePending
    Me.Text = "SQL Database Backup Script Edit"
    If m_sFilename.Length > 0 Then
      ' Only the file name, without its folder, goes into the title through the resource format.
      Me.Text &= String.Format(My.Resources.MsgTitleAdd, System.IO.Path.GetFileName(m_sFilename))
    End If
    If m_bUpdatePending Then
      Me.Text &= " (Updated)"
    End If

  End Sub

  Private Sub cmsEdit_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening

    ' The menu opens only for exactly one tagged row.
    If lvScript.SelectedItems.Count <> 1 OrElse lvScript.SelectedItems.Item(0).Tag Is Nothing Then
      e.Cancel = True

    Else
      'Enable move up or down commands is possible
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      Dim n As Integer = lvi.Index
      Dim nTot As Integer = lvScript.Items.Count

      ' Move up is enabled unless the row is first, and move down unless it is last; e.g. with 3
      ' rows, index 0 allows only down and index 2 allows only up.
      If nTot < 2 Then
        MoveCommandUpToolStripMenuItem.Enabled = False
        MoveCommandDownToolStripMenuItem.Enabled = False

      Else
        If n > 0 Then
          MoveCommandUpToolStripMenuItem.Enabled = True
        Else
          MoveCommandUpToolStripMenuItem.Enabled = False
        End If
        If n < nTot - 1 Then
          MoveCommandDownToolStripMenuItem.Enabled = True
        Else
          MoveCommandDownToolStripMenuItem.Enabled = False
        End If

      End If

    End If

  End Sub

  Private Sub EditCommandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCommandToolStripMenuItem.Click

    Try

      If lvScript.SelectedItems.Count <> 1 Then Exit Sub
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      If lvi.Tag Is Nothing Then Exit Sub

      'Move the item to the edit area
      Dim rsc As RecordScriptCmd = DirectCast(lvi.Tag, RecordScriptCmd)
      If rsc Is Nothing Then Throw New Exception(My.Resources.MsgCmdNotFound)

      ' An invalid command still loads for editing, with a warning showing its error.
      If Not rsc.ValidCommand Then
        MessageBox.Show(String.Format(My.Resources.MsgBadScriptCommand, rsc.CommandError), ProgramName)
      End If

      'Populate the entry fields into the edit area
      m_lvSelectedCmd = lvi
      PopulateCommandEdit(rsc)

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    End Try

  End Sub

  Private Sub DeleteCommandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCommandToolStripMenuItem.Click

    Try

      If lvScript.SelectedItems.Count <> 1 Then Exit Sub
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      If lvi.Tag Is Nothing Then Exit Sub

      Dim rsc As RecordScriptCmd = DirectCast(lvi.Tag, RecordScriptCmd)
      If rsc Is Nothing Then Throw New Exception(My.Resources.MsgCmdNotFound)

      'Ask user if they really want to delete this line
      If MessageBox.Show(String.Format(My.Resources.MsgAskDelete, rsc.Sequence, rsc.Table, rsc.Column), _
                         "Delete Script Line", MessageBoxButtons.YesNo, _
                         MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
        Exit Sub
      End If

      'Actully perform the delete
      rsc.Row.Delete()
      lvi.Remove()
      Me.btnClear.PerformClick()
      FormatTitle(True)

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    End Try

  End Sub

  Private Sub MoveCommandUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCommandUpToolStripMenuItem.Click
    'Move the selected command up

    Try

      If lvScript.SelectedItems.Count <> 1 Then Exit Sub
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      If lvi.Tag Is Nothing Then Exit Sub

      'check if item can be moved up
      Dim pos As Integer = lvi.Index
      If lvi.Index > 0 Then
        'Remove the sort, move the item, resequence and resort
        Dim OriginalSorter As ListViewItemComparer = DirectCast(lvScript.ListViewItemSorter, NorriRix.ListViewItemComparer)
        ' The sorter is removed because a sorted list view would put the moved item back in Seq
        ' order; after renumbering, re-sorting keeps the new order.
        lvScript.ListViewItemSorter = Nothing
        lvScript.Items.RemoveAt(pos)
        ' E.g. rows A, B, C with C selected: RemoveAt(2) then Insert(1) gives A, C, B, and
        ' resequencing numbers them 1, 2, 3.
        lvScript.Items.Insert(pos - 1, lvi)
        ResequenceCommands()
        lvScript.ListViewItemSorter = OriginalSorter
        Me.btnClear.PerformClick()
        FormatTitle(True)
      Else
        Throw New Exception("Can Not Move Command Up")
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)
    End Try

  End Sub

  Private Sub MoveCommandDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCommandDownToolStripMenuItem.Click
    'Move the selected command down

    Try

      If lvScript.SelectedItems.Count <> 1 Then Exit Sub
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      If lvi.Tag Is Nothing Then Exit Sub

      'check if item can be moved down
      Dim pos As Integer = lvi.Index
      Dim lvTot As Integer = lvScript.Items.Count
      If lvi.Index < lvTot - 1 Then
        'Remove the sort, move the item, resequence and resort
        Dim OriginalSorter As ListViewItemComparer = DirectCast(lvScript.ListViewItemSorter, NorriRix.ListViewItemComparer)
        lvScript.ListViewItemSorter = Nothing
        ' Mirrors the move up: the item is removed and reinserted one place lower with sorting
        ' off, then renumbered.
        lvScript.Items.RemoveAt(pos)
        lvScript.Items.Insert(pos + 1, lvi)
        ResequenceCommands()
        lvScript.ListViewItemSorter = OriginalSorter
        Me.btnClear.PerformClick()
        FormatTitle(True)
      Else
        Throw New Exception("Can Not Move Command Down")
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)
    End Try

  End Sub

  Private Sub ShowGeneratedCommandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowGeneratedCommandToolStripMenuItem.Click
    'Validate and show SQL string for current listview command line

    Try

      If lvScript.SelectedItems.Count <> 1 Then Exit Sub
      Dim lvi As ListViewItem = lvScript.SelectedItems(0)
      If lvi.Tag Is Nothing Then Exit Sub

      Dim rsc As RecordScriptCmd = DirectCast(lvi.Tag, RecordScriptCmd)
      If rsc Is Nothing Then Throw New Exception(My.Resources.MsgCmdNotFound)

      ' An invalid command shows its stored error instead of SQL.
      If Not rsc.ValidCommand Then
        MessageBox.Show(rsc.CommandError, ProgramName)
        'Msgbox failure statement

      Else
        ' The table and column are looked up again from the record, because this line may not
        ' match the pickers.
        Dim sti As SQLTableInfo = dbScript.FindTable(rsc)
        Dim sci As SQLColumnInfo = dbScript.FindColumn(rsc, sti)
        Dim s As String = dbScript.FormatSQLSelect(rsc, sti, sci)

        MessageBox.Show(s, ProgramName)
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, ProgramName)

    End Try

  End Sub

  Private Sub ResequenceCommands()
    'Reevaluate the squence number based on the listview order
    m_nMaxSequence = 0
    Dim lvi As ListViewItem
    Dim rsc As RecordScriptCmd

    For Each lvi In lvScript.Items
      ' Every row must carry a record in its Tag; a row without one stops renumbering with an
      ' error.
      If lvi.Tag Is Nothing Then Throw New Exception("ListViewItem not ScriptCommand")
      rsc = DirectCast(lvi.Tag, RecordScriptCmd)
      m_nMaxSequence += 1
      ' The record and the visible Seq column are kept equal; afterwards m_nMaxSequence equals the
      ' row count, so the next Add gets count plus one.
      rsc.Sequence = m_nMaxSequence
      lvi.SubItems(0).Text = m_nMaxSequence.ToString
    Next

  End Sub

  Private Sub PopulateCommandEdit(ByVal _rsc As RecordScriptCmd)
    'Populate the Script, table, column, condition elements

    ClearLabels()

    ' A table missing from the connected database leaves both pickers blank.
    Dim sti As SQLTableInfo = dbScript.FindTable(_rsc)
    If sti.DisplayName Is Nothing Then
      cbTables.SelectedIndex = -1
      cbTables.Text = String.Empty
    Else
      cbTables.Text = sti.DisplayName
      Dim sci As SQLColumnInfo = dbScript.FindColumn(_rsc, sti)
      If sci.Column IsNot Nothing Then cbColumns.Text = sci.Column
    End If

    'Get Current Condition for this filter
    Dim st As String = dbScript.FindCondition(_rsc, dbScript.Conditions)
    ' The condition is shown in upper case, so the BETWEEN test below can compare it with the
    ' constant.
    If st IsNot Nothing Then cbConditions.Text = st.ToUpper
    If cbConditions.Text = DBBUScript.cBetween Then
      ' The separator is searched in an upper-cased copy but cut from the original text, which
      ' keeps the same length. If it is found at position 5, the first 5 characters fill
      ' txtBetween1 and the text after the separator fills txtBetween2; no match (-1) or an empty
      ' first bound (0) leaves both boxes empty.
      Dim n As Integer = _rsc.Filter.ToUpper.IndexOf(DBBUScript.cAnd)
      If n > 0 Then
        txtBetween1.Text = _rsc.Filter.Substring(0, n)
        txtBetween2.Text = _rsc.Filter.Substring(n + DBBUScript.cAnd.Length)
      End If
    Else
      txtFilter.Text = _rsc.Filter
    End If

    ' The button text shows the form is now updating an existing line.
    btnAddCommand.Text = My.Resources.ConstUpdate

  End Sub

  Private Sub PopulateListView(ByVal _rsc As RecordScriptCmd, Optional ByVal _lvi As ListViewItem = Nothing)
    'Add or update a ListViewItem with data from RecordScriopt command
    Dim lvi As ListViewItem = Nothing

    ' Without an item a new row is appended; otherwise the given row is overwritten in place.
    If _lvi Is Nothing Then
      lvi = lvScript.Items.Add(_rsc.Sequence.ToString)
      lvi.SubItems.Add(_rsc.Table)
      lvi.SubItems.Add(_rsc.Column)
      lvi.SubItems.Add(_rsc.Condition)
      lvi.SubItems.Add(_rsc.Filter)
      ' The Tag holds the record itself, which the menu handlers and ResequenceCommands cast back.
      lvi.Tag = _rsc
    Else
      lvi = _lvi
      lvi.SubItems(0).Text = _rsc.Sequence.ToString
      lvi.SubItems(1).Text = _rsc.Table
      lvi.SubItems(2).Text = _rsc.Column
      lvi.SubItems(3).Text = _rsc.Condition
      lvi.SubItems(4).Text = _rsc.Filter
      lvi.Tag = _rsc
    End If

    'Format Color of Line Correctly
    If _rsc.ValidCommand Then
      lvi.BackColor = Color.White
    Else
      lvi.BackColor = Color.Tomato
    End If

  End Sub

  Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

    ' Returns the form to Add mode and drops any row chosen for editing.
    btnAddCommand.Text = My.Resources.ConstAdd
    cbTables.SelectedIndex = -1
    cbTables.Text = String.Empty
    ClearLabels()
    m_lvSelectedCmd = Nothing

  End Sub

  Private Sub llResequence_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llResequence.LinkClicked
    'Resequence the command line
    Me.btnClear.PerformClick()
    ResequenceCommands()
    FormatTitle(True)

  End Sub

  Private Sub btnScriptOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScriptOptions.Click

    Dim f As New Options
    ' The options dialog gets the header record itself; this handler leaves the title's pending
    ' marker unchanged.
    f.Setup(dbScript.HdrRecord)
    f.ShowDialog(Me)
    f.Close()
    f.Dispose()
    f = Nothing

  End Sub

End Class
