''' <summary>
''' Lets the user view and edit program settings kept in Gbl, most of them read and written through
''' the RecordScriptHdr that the caller hands to Setup. Setup has to run before the form is shown,
''' because the Load handler copies the settings from Gbl into the controls using that stored
''' header. The OK handler first checks the delimiter, qualifier, extension and MRU separator boxes,
''' then writes back each setting whose control value differs from Gbl, and finally sets
''' DialogResult to OK. The three folder buttons open a folder browser seeded from their text box
''' and put the chosen path, ending in a directory separator, back into that box.
''' </summary>
Public Class Options
    ''' <summary>
    ''' Header stored by Setup and passed to every header-indexed Gbl setting; if Setup is never
    ''' called or receives Nothing it stays Nothing, and Load then leaves the display-on-load, MRU
    ''' separator and script folder controls enabled.
    ''' </summary>
    Dim m_recordScriptHdr As RecordScriptHdr

    ''' <summary>
    ''' Any failed check shows a message, moves focus to the offending box and exits before
    ''' DialogResult is set, so the dialog stays open and nothing in Gbl has been changed yet.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Validate the special inputs


        If txtFFColumnDelimiter.Text.Trim.Length <> 1 Then
            MessageBox.Show("A Column Delimiter must be entered.", Gbl.ProgramName)
            txtFFColumnDelimiter.Focus()
            Exit Sub
        End If

        If txtFFTextQualifier.Text.Trim.Length <> 1 Then
            MessageBox.Show("A Text Qualifier must be entered.", Gbl.ProgramName)
            txtFFTextQualifier.Focus()
            Exit Sub
        End If

        ' The extension only needs some non-space text; the untrimmed box value is what gets
        ' compared and stored further down, so ' csv ' passes and is saved with its spaces.
        If txtCSVExtension.Text.Trim.Length = 0 Then
            MessageBox.Show("A CSV File Extension must be entered.", Gbl.ProgramName)
            txtCSVExtension.Focus()
            Exit Sub
        End If

        If txtSQLExtension.Text.Trim.Length = 0 Then
            MessageBox.Show("A SQL Insert File Extension must be entered.", Gbl.ProgramName)
            txtSQLExtension.Focus()
            Exit Sub
        End If

        If txtMRUSeparator.Text.Trim.Length <> 1 Then
            MessageBox.Show("A single MRU Separator Character must be entered.", Gbl.ProgramName)
            txtMRUSeparator.Focus()
            Exit Sub
        End If

        'Update the values if necessary
        If cbIncludeDate.Checked <> Gbl.IncludeDateTime(m_recordScriptHdr) Then
            ' This and each following block compare the control with the current Gbl value and
            ' call the setter only when they differ, so settings the user left alone are not
            ' reassigned.
            Gbl.IncludeDateTime(m_recordScriptHdr) = cbIncludeDate.Checked
        End If
        If cbIncludeServerName.Checked <> Gbl.IncludeServerName(m_recordScriptHdr) Then
            Gbl.IncludeServerName(m_recordScriptHdr) = cbIncludeServerName.Checked
        End If
        If txtBackupFolder.Text <> Gbl.BackupFolder(m_recordScriptHdr) Then
            Gbl.BackupFolder(m_recordScriptHdr) = txtBackupFolder.Text
        End If
        If chkDisplayOnLoad.Checked <> Gbl.DisplayTablesOnLoad Then
            Gbl.DisplayTablesOnLoad = chkDisplayOnLoad.Checked
        End If
        If txtMRUSeparator.Text.Trim <> Gbl.MRUSeparator Then
            ' The earlier check guarantees a single character after trimming, so CChar takes
            ' exactly that character.
            Gbl.MRUSeparator = CChar(txtMRUSeparator.Text.Trim)
        End If
        If txtScriptFolder.Text <> Gbl.ScriptFolder Then
            Gbl.ScriptFolder = txtScriptFolder.Text
        End If

        If chkFFCreateSubFolder.Checked <> Gbl.FFCreateSubFolder(m_recordScriptHdr) Then
            Gbl.FFCreateSubFolder(m_recordScriptHdr) = chkFFCreateSubFolder.Checked
        End If
        If chkFFIndividualFiles.Checked <> Gbl.FFOutputIndividual(m_recordScriptHdr) Then
            Gbl.FFOutputIndividual(m_recordScriptHdr) = chkFFIndividualFiles.Checked
        End If
        If chkFFWriteHeaders.Checked <> Gbl.FFWriteHeaders(m_recordScriptHdr) Then
            Gbl.FFWriteHeaders(m_recordScriptHdr) = chkFFWriteHeaders.Checked
        End If
        If chkFFColumnDetails.Checked <> Gbl.FFColumnDetail(m_recordScriptHdr) Then
            Gbl.FFColumnDetail(m_recordScriptHdr) = chkFFColumnDetails.Checked
        End If
        If rbFFDelimited.Checked <> Gbl.FFDelimited(m_recordScriptHdr) Then
            ' Only the Delimited radio state is stored; fixed width is recorded as False, and Load
            ' restores it by checking rbFFFixedWidth instead.
            Gbl.FFDelimited(m_recordScriptHdr) = rbFFDelimited.Checked
        End If
        If txtFFColumnDelimiter.Text.Trim <> Gbl.FFDelimiter(m_recordScriptHdr) Then
            ' Delimiter and qualifier are saved trimmed, matching the one-character form validated
            ' above, whereas the extensions and folders are saved as typed.
            Gbl.FFDelimiter(m_recordScriptHdr) = txtFFColumnDelimiter.Text.Trim
        End If
        If txtFFTextQualifier.Text.Trim <> Gbl.FFQualifier(m_recordScriptHdr) Then
            Gbl.FFQualifier(m_recordScriptHdr) = txtFFTextQualifier.Text.Trim
        End If
        If txtCSVExtension.Text <> Gbl.FFCSVExtension(m_recordScriptHdr) Then
            Gbl.FFCSVExtension(m_recordScriptHdr) = txtCSVExtension.Text
        End If
        If txtSQLExtension.Text <> Gbl.FFSQLInsertExtension(m_recordScriptHdr) Then
            Gbl.FFSQLInsertExtension(m_recordScriptHdr) = txtSQLExtension.Text
        End If
        If chkSQLTruncate.Checked <> Gbl.FFSQLInsertTruncate(m_recordScriptHdr) Then
            Gbl.FFSQLInsertTruncate(m_recordScriptHdr) = chkSQLTruncate.Checked
        End If
        If chkSQLSetIdentityInsert.Checked <> Gbl.FFSQLInsertSetIdentityInsert(m_recordScriptHdr) Then
            Gbl.FFSQLInsertSetIdentityInsert(m_recordScriptHdr) = chkSQLSetIdentityInsert.Checked
        End If
        If chkSQLUSE.Checked <> Gbl.FFSQLInsertUse(m_recordScriptHdr) Then
            Gbl.FFSQLInsertUse(m_recordScriptHdr) = chkSQLUSE.Checked
        End If

        If txtOverrideFolder.Text <> Gbl.FFOverrideFolder(m_recordScriptHdr) Then
            Gbl.FFOverrideFolder(m_recordScriptHdr) = txtOverrideFolder.Text
        End If

        If rbAccessSP.Checked <> Gbl.AccessSP(m_recordScriptHdr) Then
            ' As with the delimited choice, only rbAccessSP is saved; False stands for the other
            ' option, which Load shows by checking rbAccessDT.
            Gbl.AccessSP(m_recordScriptHdr) = rbAccessSP.Checked
        End If
        If chkAccessSPClean.Checked <> Gbl.AccessSPClean(m_recordScriptHdr) Then
            Gbl.AccessSPClean(m_recordScriptHdr) = chkAccessSPClean.Checked
        End If
        If chkAccessPK.Checked <> Gbl.AccessPK(m_recordScriptHdr) Then
            Gbl.AccessPK(m_recordScriptHdr) = chkAccessPK.Checked
        End If

        ' Reached only after every check has passed; setting DialogResult closes the modal dialog
        ' and reports OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Must be called before the form loads, since Options_Load reads the stored header to fill the
    ''' controls and btnOK_Click uses it to write them back.
    ''' </summary>
    Sub Setup(ByVal _ScriptHdr As RecordScriptHdr)
        m_recordScriptHdr = _ScriptHdr
    End Sub

    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbIncludeDate.Checked = Gbl.IncludeDateTime(m_recordScriptHdr)
        cbIncludeServerName.Checked = Gbl.IncludeServerName(m_recordScriptHdr)
        chkDisplayOnLoad.Checked = Gbl.DisplayTablesOnLoad
        txtMRUSeparator.Text = Gbl.MRUSeparator
        txtBackupFolder.Text = Gbl.BackupFolder(m_recordScriptHdr)
        txtScriptFolder.Text = Gbl.ScriptFolder

        chkFFCreateSubFolder.Checked = Gbl.FFCreateSubFolder(m_recordScriptHdr)
        chkFFIndividualFiles.Checked = Gbl.FFOutputIndividual(m_recordScriptHdr)
        chkFFWriteHeaders.Checked = Gbl.FFWriteHeaders(m_recordScriptHdr)
        chkFFColumnDetails.Checked = Gbl.FFColumnDetail(m_recordScriptHdr)
        ' The stored flag decides which of the two radio buttons is checked, so one of them is
        ' always selected when the form opens.
        If Gbl.FFDelimited(m_recordScriptHdr) Then
            rbFFDelimited.Checked = True
        Else
            rbFFFixedWidth.Checked = True
        End If
        txtFFColumnDelimiter.Text = Gbl.FFDelimiter(m_recordScriptHdr)
        txtFFTextQualifier.Text = Gbl.FFQualifier(m_recordScriptHdr)
        txtCSVExtension.Text = Gbl.FFCSVExtension(m_recordScriptHdr)
        txtSQLExtension.Text = Gbl.FFSQLInsertExtension(m_recordScriptHdr)
        chkSQLTruncate.Checked = Gbl.FFSQLInsertTruncate(m_recordScriptHdr)
        chkSQLSetIdentityInsert.Checked = Gbl.FFSQLInsertSetIdentityInsert(m_recordScriptHdr)
        chkSQLUSE.Checked = Gbl.FFSQLInsertUse(m_recordScriptHdr)

        txtOverrideFolder.Text = Gbl.FFOverrideFolder(m_recordScriptHdr)

        If Gbl.AccessSP(m_recordScriptHdr) Then
            rbAccessSP.Checked = True
        Else
            rbAccessDT.Checked = True
        End If
        chkAccessSPClean.Checked = Gbl.AccessSPClean(m_recordScriptHdr)
        chkAccessPK.Checked = Gbl.AccessPK(m_recordScriptHdr)

        'These options should only be available during a live session
        If Not m_recordScriptHdr Is Nothing Then
            ' With a header supplied, the three settings that Gbl holds without a header are
            ' locked; only the script folder's browse button is disabled here, not its text box.
            chkDisplayOnLoad.Enabled = False
            txtMRUSeparator.Enabled = False
            btnScriptFolder.Enabled = False
        End If
    End Sub

    Private Sub btnOverrideFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOverrideFolder.Click
        ' A new dialog is created on each click and seeded with the box's current path, and the
        ' box changes only if the user confirms with OK.
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        ' Set the folder to match the current folder in the text box.
        FolderBrowserDialog1.SelectedPath = txtOverrideFolder.Text
        ' Set the description.
        FolderBrowserDialog1.Description = String.Format(My.Resources.MsgSelFolder, My.Resources.ConstOverride)
        FolderBrowserDialog1.ShowNewFolderButton = True

        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewFolderName As String = FolderBrowserDialog1.SelectedPath
            ' A trailing separator is appended so the box always holds a path ending in one:
            ' 'C:\Out' becomes 'C:\Out\', while a root such as 'C:\' is left unchanged.
            If Not NewFolderName.EndsWith(IO.Path.DirectorySeparatorChar) Then
                NewFolderName &= IO.Path.DirectorySeparatorChar
            End If
            txtOverrideFolder.Text = NewFolderName
        End If
    End Sub

    Private Sub btnBackupFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupFolder.Click
        ' Same steps as the override folder browser, applied to the backup folder box.
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        ' Set the folder to match the current folder in the text box.
        FolderBrowserDialog1.SelectedPath = txtBackupFolder.Text
        ' Set the description.
        FolderBrowserDialog1.Description = String.Format(My.Resources.MsgSelFolder, My.Resources.ConstBackups)
        FolderBrowserDialog1.ShowNewFolderButton = True

        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewFolderName As String = FolderBrowserDialog1.SelectedPath
            If Not NewFolderName.EndsWith(IO.Path.DirectorySeparatorChar) Then
                NewFolderName &= IO.Path.DirectorySeparatorChar
            End If
            txtBackupFolder.Text = NewFolderName
        End If
    End Sub

    Private Sub btnScriptFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScriptFolder.Click
        ' Same steps again for the script folder; Load disables this button whenever a header has
        ' been supplied through Setup.
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        ' Set the folder to match the current folder in the text box.
        FolderBrowserDialog1.SelectedPath = txtScriptFolder.Text
        ' Set the description.
        FolderBrowserDialog1.Description = String.Format(My.Resources.MsgSelFolder, My.Resources.ConstScripts)
        FolderBrowserDialog1.ShowNewFolderButton = True

        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewFolderName As String = FolderBrowserDialog1.SelectedPath
            If Not NewFolderName.EndsWith(IO.Path.DirectorySeparatorChar) Then
                NewFolderName &= IO.Path.DirectorySeparatorChar
            End If
            txtScriptFolder.Text = NewFolderName
        End If
    End Sub
End Class
