' Copies the rows of one database table into a text file, as fixed-width columns, delimited
' columns or SQL INSERT statements. The constructor checks the output type and opens the file,
' CopyFlatFile is called for each table and writes into that one open writer, and CloseFlatFile
' flushes and closes it. For each table, CopyFlatFile works out column widths, writes any header
' or script prologue, counts the rows, streams them through a data reader while updating the list
' view and progress bar, and returns the table info with its row count, widths and messages filled
' in. The shared Cancel flag is cleared by each constructor and checked before each row is
' written.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Data.SqlClient
Imports SQLdbCopy.Gbl
Public Class CreateFlatFile
#Region "Declarations"


    

    ''' <summary>
    ''' Path of the output file, used both to open it and, in append mode, to add to a file left by
    ''' an earlier instance.
    ''' </summary>
    Private m_FFName As String
    Private m_sDatabaseName As String
    Private m_sServerName As String

    ''' <summary>
    ''' The stream and writer belong to this instance and stay open across every CopyFlatFile call
    ''' until CloseFlatFile closes the writer, which also closes the stream beneath it.
    ''' </summary>
    Private m_fs As FileStream
    Private m_sw As StreamWriter

    ''' <summary>
    ''' Holds one of the two eBackupType values accepted by the constructor, and every later branch
    ''' on output format tests it.
    ''' </summary>
    Private m_buType As Integer


    ''' <summary>
    ''' A formatted date ending in this suffix has a midnight time, so only the part before the
    ''' first space is written.
    ''' </summary>
    Const c_NoTime As String = " 00:00:00"

    Const c_Spaces As String = "  "
    Const c_MakePretty As String = ": "
    Const c_Apostrophe As String = "'"
    Const c_Comma As String = ","
    Const c_LeftBracket As String = "["
    Const c_RightBracket As String = "]"

    ''' <summary>
    ''' Shared by all instances, so setting Cancel stops whichever copy is running, and creating a
    ''' new instance clears a stale request.
    ''' </summary>
    Private Shared m_bCancel As Boolean = False

#End Region
    Public Shared Property Cancel() As Boolean
        Get
            Return m_bCancel
        End Get
        Set(ByVal value As Boolean)
            m_bCancel = value
        End Set
    End Property
#Region "Methods"
    ''' <summary>
    ''' The type is checked before the file is opened, so a bad type leaves no file behind. Any open
    ''' failure is rethrown with the prefix "Creating Flat File: ".
    ''' </summary>
    Public Sub New(ByVal _FFName As String, ByVal _buType As Integer, ByVal _OutputToIndividual As Boolean, ByVal _DatabaseName As String, ByVal _ServerName As String)
        Cancel = False
        m_FFName = _FFName
        m_sDatabaseName = _DatabaseName
        m_sServerName = _ServerName

        If (_buType <> eBackupType.CSVFlatFile) And (_buType <> eBackupType.SQLInsertFlatFile) Then
            Throw New Exception("Unknown FlatFile Type")
        End If
        m_buType = _buType

        Try
            ' Individual output truncates or creates the file; otherwise output is appended after
            ' a blank line that separates it from what is already there.
            If _OutputToIndividual Then
                m_fs = File.Open(m_FFName, FileMode.Create)
            Else
                m_fs = File.Open(m_FFName, FileMode.Append)
            End If
            m_sw = New StreamWriter(m_fs)
            If Not _OutputToIndividual Then
                m_sw.WriteLine()
            End If
        Catch ex As Exception
            Throw New Exception("Creating Flat File: " & ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Must run after the last CopyFlatFile call, since rows are written only through the buffered
    ''' writer; Flush pushes them to disk before Close.
    ''' </summary>
    Public Sub CloseFlatFile()
        Try
            If m_sw IsNot Nothing Then
                m_sw.Flush()
                m_sw.Close()
            End If
        Catch ex As Exception
            Throw New System.Exception("Closing Flat File: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes its table info from the script command when UseScriptFile is set, or else from the
    ''' list view item's Tag. The connection must be open, and the progress bar is needed whenever
    ''' the table has rows. The same SQLTableInfo object is updated and returned.
    ''' </summary>
    Public Function CopyFlatFile(ByVal _connSQL As SqlConnection, ByVal _lvi As ListViewItem, ByVal _pbItem As ProgressBar, ByVal _ffos() As FlatFileOverride, ByVal _rsc As RecordScriptCmd, ByVal _rsh As RecordScriptHdr) As SQLTableInfo
        ' Lets the form repaint before the schema and count queries block the UI thread.
        Application.DoEvents()
        Dim bEscaped As Boolean
        Dim sbldInsertColumns As New Text.StringBuilder
        Dim sqlc As SqlCommand
        Dim iCntr As Integer
        Dim sSQL As String
        Dim sInsertColumns As String
        Dim sti As New SQLTableInfo
        Dim bForceText As Boolean

        If UseScriptFile Then
            If _rsc Is Nothing OrElse _rsc.sti.DisplayName Is Nothing OrElse _rsc.sci.Column Is Nothing Then
                Throw New Exception("Copy Bad cmd-sti-sci")
            End If
            sti = _rsc.sti
        Else
            If (_lvi Is Nothing) Then Throw New Exception("Copy Bad lvi")
            sti = CType(_lvi.Tag, SQLTableInfo)
        End If
        sSQL = ""
        sqlc = New SqlCommand
        sqlc.CommandType = CommandType.Text
        sqlc.Connection = _connSQL

        If UseScriptFile = False Then
            _lvi.SubItems(eLVColumns.Columns).Text = sti.NumOfColumns.ToString
        End If
        ' Widths are worked out only for fixed-width output; delimited output never reads
        ' FlatFileFieldWidth.
        If FFDelimited(_rsh) = False Then
            For iCntr = 0 To sti.NumOfColumns - 1

                Dim iFFWidth As Integer = sti.scis(iCntr).MaxLength
                Dim iFFPrec As Integer = sti.scis(iCntr).ColumnPrec
                Dim iFFScale As Integer = sti.scis(iCntr).ColumnScale
                Dim sFFColumn As String = sti.scis(iCntr).Column
                Dim iHeaderLen As Integer = sFFColumn.Length
                Dim sInputDataType As String = sti.scis(iCntr).DataType
                Dim bFoundMatch As Boolean = False
                ' The loop does not stop at the first hit, so when several overrides match, the
                ' last one sets the width.
                For Each ffo As FlatFileOverride In _ffos
                    If ffo.TableName = sti.DisplayName And ffo.ColumnName = sFFColumn Then
                        bFoundMatch = True
                        iFFWidth = ffo.MaxLength
                    End If
                Next
                ' Precision raises the width even when an override set it. A sign takes one more
                ' place, and a scale a decimal point, with a zero before it when all digits follow it.
                If (iFFPrec > 0) Then
                    ' For precision 10 and scale 2 this gives 11, and 12 after the next line; for
                    ' precision 5 and scale 5 it gives 7, then 8.
                    If iFFScale > 0 Then iFFPrec += If(iFFScale < iFFPrec, 1, 2)
                    iFFPrec += 1
                    If iFFPrec > iFFWidth Then
                        iFFWidth = iFFPrec
                    End If
                End If
                ' A matching override keeps its width, which precision may have raised. Otherwise
                ' fixed widths apply to date, bit and unique identifier types.
                If bFoundMatch Then  'might not need to set these so leave them alone
                ElseIf sInputDataType.Contains(My.Resources.ConstDate) Then        'Date
                    iFFWidth = 19
                ElseIf sInputDataType = My.Resources.ConstBit Then
                    iFFWidth = 1
                ElseIf sInputDataType = My.Resources.ConstUniqueidentifier Then
                    iFFWidth = 36
                ElseIf IsColumnText(sti.scis(iCntr)) And iFFWidth < 1 Then
                    ' For a text column with no usable declared length, the width comes from a
                    ' query on the table's data. The result is halved for types starting with "n",
                    ' taking it as two bytes for each character.
                    sSQL = String.Format(My.Resources.SQLSelectDataLength, sFFColumn, sti.Schema, sti.Table)

                    sqlc.CommandText = sSQL
                    iFFWidth = CInt(sqlc.ExecuteScalar)
                    If sInputDataType.StartsWith("n") Then
                        iFFWidth \= 2
                    End If
                End If
                ' The field is never narrower than its column name, so the header fits. A bit
                ' column named "ID" gets width 2, not 1.
                If iFFWidth > iHeaderLen Then
                    iHeaderLen = iFFWidth
                End If
                sti.scis(iCntr).FlatFileFieldWidth = iHeaderLen
            Next
        End If
        ' The column detail block, one line per column plus a blank line, is written only for the
        ' CSV type.
        If m_buType = eBackupType.CSVFlatFile Then
            If FFColumnDetail(_rsh) Then
                For iCntr = 0 To sti.NumOfColumns - 1
                    m_sw.Write(My.Resources.ConstColumnID & c_MakePretty & sti.scis(iCntr).ID.ToString)
                    m_sw.Write(c_Spaces & My.Resources.ConstColumnName & c_MakePretty & sti.scis(iCntr).Column)
                    m_sw.Write(c_Spaces & My.Resources.ConstDataType & c_MakePretty & sti.scis(iCntr).DataType)
                    m_sw.Write(c_Spaces & My.Resources.ConstMaxLength & c_MakePretty & sti.scis(iCntr).MaxLength.ToString)
                    m_sw.Write(c_Spaces & My.Resources.ConstColumnPrec & c_MakePretty & sti.scis(iCntr).ColumnPrec.ToString)
                    m_sw.Write(c_Spaces & My.Resources.ConstColumnScale & c_MakePretty & sti.scis(iCntr).ColumnScale.ToString)
                    m_sw.Write(c_Spaces & My.Resources.ConstFlatFileFieldWidth & c_MakePretty & sti.scis(iCntr).FlatFileFieldWidth.ToString)
                    m_sw.WriteLine()
                Next
                m_sw.WriteLine()
            End If
        End If
        ' The SQL prologue is a comment naming the table and source, then optional USE and
        ' TRUNCATE lines. Identity insert is switched on only for tables flagged SetIdentity.
        If m_buType = eBackupType.SQLInsertFlatFile Then
            m_sw.WriteLine(String.Format(My.Resources.MsgCommentTable, sti.Schema, sti.Table, m_sDatabaseName, m_sServerName))
            If FFSQLInsertUse(_rsh) Then
                m_sw.WriteLine(String.Format(My.Resources.MsgUse, m_sDatabaseName))
            End If
            If FFSQLInsertTruncate(_rsh) Then
                m_sw.WriteLine(String.Format(My.Resources.MsgTruncate, sti.Schema, sti.Table))
            End If
            If sti.SetIdentity Then
                If FFSQLInsertSetIdentityInsert(_rsh) Then
                    m_sw.WriteLine(String.Format(My.Resources.MsgSetIdentityInsert, sti.Schema, sti.Table, "On"))
                End If
            End If
        End If

        'Insert column names if CSV or SQL
        sInsertColumns = String.Empty
        ' SQL output always builds the bracketed column list, such as [A],[B], for each INSERT.
        ' CSV output writes a header line only when the header option is set.
        If (m_buType = eBackupType.SQLInsertFlatFile) OrElse FFWriteHeaders(_rsh) Then
            For iCntr = 0 To sti.NumOfColumns - 1
                Dim sColName As String = sti.scis(iCntr).Column
                If m_buType = eBackupType.SQLInsertFlatFile Then
                    If sInsertColumns.Length > 0 Then
                        sInsertColumns &= c_Comma
                    End If
                    sInsertColumns = sInsertColumns & c_LeftBracket & sColName & c_RightBracket
                Else
                    If FFDelimited(_rsh) Then
                        m_sw.Write(FFQualifier(_rsh) & sColName & FFQualifier(_rsh))
                        If iCntr < sti.NumOfColumns - 1 Then
                            m_sw.Write(FFDelimiter(_rsh))
                        End If
                    Else
                        Dim iHeaderLen As Integer = sti.scis(iCntr).FlatFileFieldWidth
                        If sColName.Length < iHeaderLen Then
                            sColName = sColName.PadRight(iHeaderLen)
                        End If
                        If sColName.Length > iHeaderLen Then
                            sColName = sColName.Substring(0, iHeaderLen)
                        End If
                        m_sw.Write(sColName)
                    End If
                End If
            Next
            If m_buType <> eBackupType.SQLInsertFlatFile Then
                m_sw.WriteLine()
            End If
        End If

        ' The count sets the progress bar's range and lets an empty table skip the select
        ' entirely.
        sqlc.CommandText = String.Format(My.Resources.SQLSelectCount, sti.Schema, sti.Table)

        sti.NumOfRows = CInt(sqlc.ExecuteScalar())
        If UseScriptFile = False Then
            _lvi.SubItems(eLVColumns.RowCount).Text = String.Format(My.Resources.FormatNumbers, sti.NumOfRows)
        End If

        bEscaped = False

        iCntr = 0

        If sti.NumOfRows = 0 Then
            If UseScriptFile = False Then
                _lvi.SubItems(eLVColumns.Copied).Text = My.Resources.ConstZero
            End If
        Else
            _pbItem.Minimum = 1
            _pbItem.Maximum = sti.NumOfRows
            _pbItem.Value = 1

            If UseScriptFile Then
                sqlc.CommandText = dbScript.FormatSQLSelect(_rsc, sti, _rsc.sci)
            Else
                sqlc.CommandText = String.Format(My.Resources.SQLSelectAll, sti.Schema, sti.Table)
            End If

            If m_buType = eBackupType.SQLInsertFlatFile Then
                ' Puts the select that produced the rows into the script as a comment.
                m_sw.WriteLine("-- " & sqlc.CommandText)
            End If

            Dim sqlreader As SqlDataReader = Nothing
            Try
                sqlreader = sqlc.ExecuteReader()

                While sqlreader.Read
                    ' Exit Try leaves the read loop, and Finally closes the reader. The footer is
                    ' still written, and the returned row count covers only the rows written.
                    If m_bCancel Then
                        Exit Try
                    End If

                    Dim sColumns As String = String.Empty

                    For iColumnCntr As Integer = 0 To sqlreader.FieldCount - 1
                        ' Text columns are always quoted. In SQL output, date columns are quoted
                        ' as well, so their formatted text is a literal.
                        bForceText = IsColumnText(sti.scis(iColumnCntr))
                        If bForceText = False Then
                            If m_buType = eBackupType.SQLInsertFlatFile AndAlso sti.scis(iColumnCntr).DataType.Contains(My.Resources.ConstDate) Then
                                bForceText = True
                            End If
                        End If

                        Dim sOutputInfo As String = ""
                        ' DBNull becomes an empty string, so a null and an empty text value come
                        ' out the same: NULL in SQL, nothing in delimited, blanks in fixed width.
                        If sqlreader.Item(iColumnCntr) IsNot DBNull.Value Then
                            sOutputInfo = sqlreader.Item(iColumnCntr).ToString()
                        End If

                        If sti.scis(iColumnCntr).DataType.Contains(My.Resources.ConstDate) Then
                            If sOutputInfo.Length > 0 Then
                                sOutputInfo = String.Format(My.Resources.FormatDateTimeDB, CDate(sOutputInfo))
                                If sOutputInfo.EndsWith(c_NoTime) Then
                                    sOutputInfo = sOutputInfo.Substring(0, sOutputInfo.IndexOf(" "c)).Trim
                                End If
                            End If
                        ElseIf sti.scis(iColumnCntr).DataType = My.Resources.ConstBit Then
                            ' The reader's boolean text is matched against the true and false
                            ' resource strings and written as 1 or 0.
                            If sOutputInfo = My.Resources.ConstTrue Then
                                sOutputInfo = "1"
                            ElseIf sOutputInfo = My.Resources.ConstFalse Then
                                sOutputInfo = "0"
                            End If
                        End If

                        If m_buType = eBackupType.SQLInsertFlatFile Then
                            If sColumns.Length > 0 Then
                                sColumns = sColumns & c_Comma
                            End If
                            ' Empty values get no quotes and become NULL. Other text is quoted
                            ' with apostrophes doubled, so it's becomes 'it''s'.
                            If bForceText AndAlso sOutputInfo.Length > 0 Then
                                sColumns = sColumns & c_Apostrophe
                            End If
                            If sOutputInfo.Length = 0 Then
                                sColumns = sColumns & My.Resources.ConstNull
                            Else
                                sColumns = sColumns & sOutputInfo.Replace(c_Apostrophe, c_Apostrophe & c_Apostrophe)
                            End If
                            If bForceText AndAlso sOutputInfo.Length > 0 Then
                                sColumns = sColumns & c_Apostrophe
                            End If
                        Else 'Flat File
                            If FFDelimited(_rsh) Then
                                'Remove trailing blanks
                                sOutputInfo = sOutputInfo.TrimEnd()

                                If sOutputInfo.Length > 0 Then
                                    If bForceText Then
                                        m_sw.Write(FFQualifier(_rsh))
                                    End If
                                    m_sw.Write(sOutputInfo)
                                    If bForceText Then
                                        m_sw.Write(FFQualifier(_rsh))
                                    End If
                                    If (bForceText AndAlso sOutputInfo.Contains(FFQualifier(_rsh))) Then
                                        bEscaped = True
                                    End If
                                End If
                                ' No delimiter follows the last column, so each line has one fewer
                                ' delimiter than it has columns.
                                If iColumnCntr < sti.NumOfColumns - 1 Then
                                    m_sw.Write(FFDelimiter(_rsh))
                                End If
                            Else
                                'Flat File not Delimited
                                Dim iLength As Integer = sti.scis(iColumnCntr).FlatFileFieldWidth
                                ' Each value is padded or cut to its computed width, so a value
                                ' longer than the field loses its tail.
                                If sOutputInfo.Length < iLength Then
                                    sOutputInfo = sOutputInfo.PadRight(iLength)
                                ElseIf sOutputInfo.Length > iLength Then
                                    sOutputInfo = sOutputInfo.Substring(0, iLength)
                                End If
                                m_sw.Write(sOutputInfo)
                            End If
                        End If
                    Next

                    If m_buType = eBackupType.SQLInsertFlatFile Then
                        ' Each row becomes one INSERT statement, with the column list built once
                        ' in the header pass.
                        m_sw.Write(String.Format(My.Resources.msgSQLInsert, sti.Schema, sti.Table, sInsertColumns, sColumns))
                    End If

                    m_sw.WriteLine()

                    iCntr += 1

                    ' Every 100 rows, the progress bar and the copied count are updated. DoEvents
                    ' then lets queued UI messages run before reading goes on.
                    If iCntr Mod 100 = 0 Then
                        If iCntr <= _pbItem.Maximum Then
                            _pbItem.Value = iCntr
                        End If
                        If UseScriptFile = False Then
                            _lvi.SubItems(eLVColumns.Copied).Text = String.Format(My.Resources.FormatNumbers, iCntr)
                        End If
                        Application.DoEvents()
                    End If
                End While
            Catch ex As Exception
                ' The error is rethrown with the prefix "Copy to Flat File: "; the Finally still
                ' closes the reader first.
                Throw New Exception("Copy to Flat File: " & ex.Message)

            Finally
                If sqlreader IsNot Nothing Then
                    sqlreader.Close()
                End If
            End Try
        End If

        ' The SQL footer mirrors the prologue, turning identity insert off only if it was turned
        ' on. GO ends each table's batch.
        If m_buType = eBackupType.SQLInsertFlatFile Then
            If sti.SetIdentity Then
                If FFSQLInsertSetIdentityInsert(_rsh) Then
                    m_sw.WriteLine(String.Format(My.Resources.MsgSetIdentityInsert, sti.Schema, sti.Table, "Off"))
                End If
            End If
            m_sw.WriteLine("GO")
        End If

        sqlc.Dispose()

        If UseScriptFile = False Then
            _lvi.SubItems(eLVColumns.Copied).Text = String.Format(My.Resources.FormatNumbers, iCntr)
        End If

        Application.DoEvents()

        ' The table's InfoMsg gets a line naming the qualifier when a quoted value contained it.
        If bEscaped Then
            sti.InfoMsg = sti.InfoMsg & vbCrLf & String.Format(My.Resources.MsgQualifier, sti.DisplayName, FFQualifier(_rsh))
        End If

        Return sti
    End Function


#End Region

End Class
