' Keeps a backup script as a DataSet with a header table and a command table, loaded from and
' saved to an XML file, and turns each command into a SELECT statement. A command names a table, a
' column, a condition and a filter. ValidCommand resolves the table and column against the stis
' list, checks the condition and filter against the column's data type, and records any errors on
' the command. FormatSQLSelect runs that validation again before building SQL, with
' FormatByDataType normalising and quoting the filter. stis must be filled before commands are
' validated, since FindTable searches only that list.
Option Explicit On
Option Strict On

Imports System.IO
Imports NorriRix.CreateSchema

Public Class DBBUScript
#Region "Data Members"
    Private m_sFilename As String
    Private m_bIsDirty As Boolean
    Private m_ds As DataSet
    Private m_dtHeader As DataTable
    ''' <summary>
    ''' Header row wrapped after loading; stays Nothing when no file was read or no row has key
    ''' HdrRecordID.
    ''' </summary>
    Private m_recHdr As RecordScriptHdr
    Private m_bIsHdrValid As Boolean = False
    Private m_dtCommand As DataTable
    ''' <summary>
    ''' Known tables, each with its columns in scis; both constructors start it as an empty array,
    ''' so FindTable loops zero times instead of failing before stis is assigned.
    ''' </summary>
    Private m_SQLTableInfos() As SQLTableInfo = Nothing
#End Region
#Region "Properties"
    ''' <summary>
    ''' Returns the live table, so edits made through it are what Save writes.
    ''' </summary>
    Public ReadOnly Property CmdTable() As DataTable
        Get
            Return m_dtCommand
        End Get
    End Property
    Public ReadOnly Property HdrTable() As DataTable
        Get
            Return m_dtHeader
        End Get
    End Property
#Region "BU Fields"
    Public Const cToday As String = "TODAY"
    Public Const cYesterday As String = "YESTERDAY"
    Public Const cAsterisk As String = "*"
    Public Const cBetween As String = "BETWEEN"
    ''' <summary>
    ''' The surrounding spaces mean "10 AND 20" splits into two values but "10AND20" does not.
    ''' </summary>
    Public Const cAnd As String = " AND "
#End Region
    Private Const c_Ascending As String = " ASC"
    Private Const c_AscendingComma As String = " ASC,"
    Private Const c_SingleQuote As String = "'"
    Private Const c_DateLiteral As String = "yyyyMMdd"
    ''' <summary>
    ''' Entries are upper case because the condition is uppercased before every lookup in this list.
    ''' </summary>
    Private ReadOnly m_sConditions() As String = {"=", "<>", "<", "<=", ">", ">=", "LIKE", "IS NULL", "IS NOT NULL", cBetween}
    Public ReadOnly Property Conditions() As String()
        Get
            Return m_sConditions
        End Get
    End Property
    Private ReadOnly m_sNothings() As String = {"IS NULL", "IS NOT NULL"}
    Public ReadOnly Property Nothings() As String()
        Get
            Return m_sNothings
        End Get
    End Property
    ''' <summary>
    ''' The union of the on and off words; FormatByDataType writes the first entry of m_sBitOn or
    ''' m_sBitOff ("1" or "0") as the canonical value.
    ''' </summary>
    Private ReadOnly m_sBits() As String = {"1", "TRUE", "YES", "ON", "0", "FALSE", "NO", "OFF"}
    Private ReadOnly m_sBitOn() As String = {"1", "TRUE", "YES", "ON"}
    Private ReadOnly m_sBitOff() As String = {"0", "FALSE", "NO", "OFF"}
#Region "Header"
    ''' <summary>
    ''' Key value of the single header row that the file constructor loads and validates.
    ''' </summary>
    Public Shared ReadOnly Property HdrRecordID() As Integer
        Get
            Return 1
        End Get
    End Property
    Public Property HdrRecord() As RecordScriptHdr
        Set(ByVal _recHdr As RecordScriptHdr)
            m_recHdr = _recHdr
        End Set
        Get
            Return m_recHdr
        End Get
    End Property
    Public Property IsHdrValid() As Boolean
        Get
            Return m_bIsHdrValid
        End Get
        Set(ByVal value As Boolean)
            m_bIsHdrValid = value
        End Set
    End Property
    Public Property stis() As SQLTableInfo()
        Get
            Return m_SQLTableInfos
        End Get
        Set(ByVal value As SQLTableInfo())
            m_SQLTableInfos = value
        End Set
    End Property
    ''' <summary>
    ''' NewRow gives a row with the header schema but detached from the table; it is stored only
    ''' when passed to AddHdrRecord.
    ''' </summary>
    Public Function GetBlankHdrRecord() As RecordScriptHdr
        Return New RecordScriptHdr(m_dtHeader.NewRow)
    End Function
    Public Sub AddHdrRecord(ByVal _recHdr As RecordScriptHdr)
        m_dtHeader.Rows.Add(_recHdr.Row)
    End Sub
    Public Function GetHdrs() As DataView
        Return m_dtHeader.DefaultView
    End Function
    ''' <summary>
    ''' Returns Nothing for a missing table, an empty table or no row with that key; Rows.Find needs
    ''' the Hdr table to have a primary key. Each call wraps the row in a new RecordScriptHdr.
    ''' </summary>
    Public Function GetHdr(ByVal _ID As Integer) As RecordScriptHdr
        If m_dtHeader Is Nothing Then Return Nothing
        If m_dtHeader.Rows.Count = 0 Then Return Nothing
        Dim dr As DataRow = m_dtHeader.Rows.Find(_ID)
        If dr Is Nothing Then Return Nothing
        Return New RecordScriptHdr(dr)
    End Function
#End Region
#Region "Commands"
    Public Function GetBlankCmdRecord() As RecordScriptCmd
        Return New RecordScriptCmd(m_dtCommand.NewRow)
    End Function
    Public Sub AddCmdRecord(ByVal _rsc As RecordScriptCmd)
        m_dtCommand.Rows.Add(_rsc.Row)
    End Sub
    ''' <summary>
    ''' The sort string builds as "Seq ASC, Schema_Table ASC", so commands run by sequence, then by
    ''' table name within equal sequences.
    ''' </summary>
    Public Function GetCmds() As DataView
        Dim dvCmds As DataView = m_dtCommand.DefaultView
        dvCmds.Sort = RecordScriptCmd.cSequence & c_AscendingComma & " " & _
            RecordScriptCmd.cTable & c_Ascending
        Return dvCmds
    End Function
#End Region
    ''' <summary>
    ''' Runs every check and returns False if any fails; unlike commands, no error text is recorded.
    ''' </summary>
    Public Function ValidHeader(ByVal _recHdr As RecordScriptHdr) As Boolean
        Dim bIsValid As Boolean = True
        If _recHdr.Server.Length = 0 Then bIsValid = False
        If _recHdr.Database.Length = 0 Then bIsValid = False
        ' SQL Server authentication needs a user name. Windows authentication does not.
        If _recHdr.Authentication = eAuthentication.SQLServerAuthentication AndAlso _recHdr.UserName.Length = 0 Then bIsValid = False
        ' BackupType must be one of the backup types.
        If _recHdr.BackupType < eBackupType.MinimumBackupType OrElse eBackupType.MaximumBackupType < _recHdr.BackupType Then bIsValid = False
        Return bIsValid
    End Function
#Region "Command Validators"
    ''' <summary>
    ''' Resolves table and column first, then delegates to the full check. A missing table or column
    ''' gives a single error and returns at once.
    ''' </summary>
    Public Function ValidCommand(ByRef _rsc As RecordScriptCmd) As Boolean
        _rsc.ValidCommand = False
        Dim sti As SQLTableInfo = FindTable(_rsc)
        ' A failed FindTable is detected here by DisplayName being Nothing.
        If sti.DisplayName Is Nothing Then
            _rsc.CommandError = String.Format(My.Resources.MsgInvalid, My.Resources.ConstTable)
            Return False
        End If
        Dim sci As SQLColumnInfo = FindColumn(_rsc, sti)
        ' "*" means select whole rows, so it passes without a column match.
        If _rsc.Column <> cAsterisk AndAlso sci.Column Is Nothing Then
            _rsc.CommandError = String.Format(My.Resources.MsgInvalid, My.Resources.ConstColumn)
            Return False
        End If
        Return ValidCommand(_rsc, sti, sci)
    End Function
    ''' <summary>
    ''' Clears and rebuilds CommandError each call, appending every failed check so one call can
    ''' report several problems; ValidCommand becomes False at the end if any text was appended.
    ''' </summary>
    Public Function ValidCommand(ByRef _rsc As RecordScriptCmd, ByVal _sti As SQLTableInfo, ByVal _sci As SQLColumnInfo) As Boolean
        _rsc.ValidCommand = True
        _rsc.CommandError = String.Empty
        ' Sequence reads -1 when the row's value is DBNull.
        If _rsc.Sequence < 0 Then _rsc.CommandError = AppendMessage(_rsc.CommandError, "No Sequence ID.")
        If _sti.DisplayName Is Nothing OrElse _rsc.Table Is Nothing OrElse _rsc.Table.Length = 0 OrElse
           _rsc.Table <> _sti.DisplayName Then
            _rsc.CommandError = AppendMessage(_rsc.CommandError, String.Format(My.Resources.MsgInvalid, My.Resources.ConstTable))
        End If
        ' With "*" the condition and filter are not checked at all.
        If _rsc.Column <> cAsterisk Then
            If _sci.Column Is Nothing OrElse _rsc.Column Is Nothing OrElse _rsc.Column.Length = 0 OrElse
               _rsc.Column <> _sci.Column Then
                _rsc.CommandError = AppendMessage(_rsc.CommandError, String.Format(My.Resources.MsgInvalid, My.Resources.ConstColumn))
            End If
            ' Uppercasing lets "like" or "is null" match the list.
            Dim sCondition As String = _rsc.Condition.ToUpper
            If sCondition.Length = 0 OrElse Array.IndexOf(Conditions, sCondition) < 0 Then
                _rsc.CommandError = AppendMessage(_rsc.CommandError, String.Format(My.Resources.MsgInvalid, My.Resources.ConstCondition))
            End If
            Dim sFilter As String = _rsc.Filter.ToUpper
            ' IS NULL and IS NOT NULL take no operand, so any filter text is an error.
            If Array.IndexOf(m_sNothings, sCondition) >= 0 Then
                If sFilter.Length > 0 Then
                    _rsc.CommandError = AppendMessage(_rsc.CommandError, "No Filter Allowed.")
                End If
            ElseIf sCondition = cBetween Then
                ' Example: "10 AND 20" gives index 2, so the operands are "10" and "20". An index
                ' of 0 would leave nothing before AND, so index below 1 fails.
                Dim iIndex As Integer = sFilter.IndexOf(cAnd)
                If iIndex < 1 Then
                    _rsc.CommandError = AppendMessage(_rsc.CommandError, "BETWEEN requires AND.")
                ElseIf Not IsColumnText(_sci) AndAlso Not _sci.DataType.Contains(My.Resources.ConstDate) Then
                    ' Bit columns skip the literal test below, so any unquoted pair passes for
                    ' them.
                    If sFilter.Contains(c_SingleQuote) Then
                        _rsc.CommandError = AppendMessage(_rsc.CommandError, "Non Quotable Data Type.")
                    ElseIf Not _sci.DataType.Contains("bit") AndAlso
                      (Not IsLiteralValue(sFilter.Substring(0, iIndex), _sci) OrElse
                       Not IsLiteralValue(sFilter.Substring(iIndex + cAnd.Length), _sci)) Then
                        _rsc.CommandError = AppendMessage(_rsc.CommandError, "A Number is Required.")
                    End If
                End If
            Else
                ' Every other condition needs one operand, checked by the column's data type
                ' unless IsColumnText accepts the column.
                If sFilter.Length = 0 Then
                    _rsc.CommandError = AppendMessage(_rsc.CommandError, "A Filter is Required.")
                ElseIf Not IsColumnText(_sci) Then
                    If _sci.DataType.Contains(My.Resources.ConstDate) Then
                        ' Dates accept the TODAY and YESTERDAY keywords or anything IsDate parses
                        ' once single quotes are removed.
                        If sFilter <> cYesterday AndAlso sFilter <> cToday AndAlso
                          Not IsDate(sFilter.Replace(c_SingleQuote, String.Empty)) Then
                            _rsc.CommandError = AppendMessage(_rsc.CommandError, "Bad Date Filter.")
                        End If
                    ElseIf _sci.DataType.Contains("bit") Then
                        ' Only the eight words in m_sBits are accepted, case-insensitively since
                        ' sFilter is upper case.
                        If Array.IndexOf(m_sBits, sFilter) < 0 Then
                            _rsc.CommandError = AppendMessage(_rsc.CommandError, "Bad Bit Filter.")
                        End If
                    ElseIf _sci.DataType.Contains("binary") Then
                        If Not IsLiteralValue(sFilter, _sci) Then
                            _rsc.CommandError = AppendMessage(_rsc.CommandError, "A Binary Value is Required.")
                        End If
                    ElseIf _sci.DataType.Contains("image") OrElse _sci.DataType.Contains("stamp") OrElse _sci.DataType.Contains("unique") Then
                        ' These type names are rejected whatever the filter holds.
                        _rsc.CommandError = AppendMessage(_rsc.CommandError, "Special Column Fields Not Allowed Yet.")
                    ElseIf Not IsNumeric(sFilter) Then
                        _rsc.CommandError = AppendMessage(_rsc.CommandError, "A Number is Required.")
                    End If
                End If
            End If
        End If
        If _rsc.CommandError.Length <> 0 Then
            _rsc.ValidCommand = False
        End If
        Return _rsc.ValidCommand
    End Function
    ''' <summary>
    ''' Accepts "0x" followed by hex digits for binary and stamp types, otherwise any non-empty
    ''' numeric text. Example: "0x1F" passes, "0xZZ" fails, "12.5" passes. A bare "0x" passes
    ''' because the loop has nothing to check.
    ''' </summary>
    Private Function IsLiteralValue(ByVal _Value As String, ByVal _sci As SQLColumnInfo) As Boolean
        Dim sValue As String = _Value.Trim.ToUpper
        If (_sci.DataType.Contains("binary") OrElse _sci.DataType.Contains("stamp")) AndAlso sValue.StartsWith("0X") Then
            For Each c As Char In sValue.Substring(2)
                If Not Uri.IsHexDigit(c) Then Return False
            Next
            Return True
        End If
        Return sValue.Length > 0 AndAlso IsNumeric(sValue)
    End Function
#End Region
    ''' <summary>
    ''' Returns Nothing when validation fails, leaving the reasons in the command's CommandError,
    ''' since the record object itself is updated.
    ''' </summary>
    Public Function FormatSQLSelect(ByVal _rsc As RecordScriptCmd, ByVal _sti As SQLTableInfo, ByVal _sci As SQLColumnInfo) As String
        If Not ValidCommand(_rsc, _sti, _sci) Then Return Nothing
        Dim sTemp As String = String.Empty
        If _rsc.Column = cAsterisk Then
            sTemp = String.Format(My.Resources.SQLSelectAll, _sti.Schema, _sti.Table)
        Else
            'Note in the case of empty conditions the filter can be cleared.
            Dim sCondition As String = _rsc.Condition.ToUpper
            Dim sFilter As String = String.Empty
            If sCondition = cBetween Then
                ' AND is found in an uppercased copy, but the operands are cut from the original
                ' filter so their text keeps its case.
                Dim iIndex As Integer = _rsc.Filter.ToUpper.IndexOf(cAnd)
                If iIndex > 0 Then
                    Dim sIn1 As String = _rsc.Filter.Substring(0, iIndex)
                    Dim sIn2 As String = _rsc.Filter.Substring(iIndex + cAnd.Length)
                    sFilter = FormatByDataType(sIn1, _sci) & cAnd &
                        FormatByDataType(sIn2, _sci)
                End If
            Else
                sFilter = FormatByDataType(_rsc.Filter, _sci)
            End If
            ' The condition is appended directly after the formatted text, then the filter after a
            ' space.
            sTemp = String.Format(My.Resources.SQLSelectAllWhere, _sti.Schema, _sti.Table, _rsc.Column)
            sTemp &= sCondition
            ' IS NULL and IS NOT NULL get no operand, so any stored filter is dropped here.
            If Array.IndexOf(m_sNothings, sCondition) < 0 Then sTemp &= " " & sFilter
            sTemp &= ";"
        End If
        Return sTemp
    End Function
    ''' <summary>
    ''' Resolves date keywords, maps bit words to "1" or "0", then quotes text and date values.
    ''' Numbers and binary literals are returned trimmed and unquoted.
    ''' </summary>
    Public Function FormatByDataType(ByVal _Filter As String, ByVal _sci As SQLColumnInfo) As String
        Dim sTemp As String = _Filter.Trim
        If _sci.DataType.Contains(My.Resources.ConstDate) Then
            If sTemp.ToUpper = cYesterday Then
                ' TODAY and YESTERDAY resolve when the SQL is built, using the local clock, as
                ' yyyyMMdd, which the server reads the same way in every language.
                sTemp = Date.Now.AddDays(-1).ToString(c_DateLiteral, Globalization.CultureInfo.InvariantCulture)
            ElseIf sTemp.ToUpper = cToday Then
                sTemp = Date.Now.ToString(c_DateLiteral, Globalization.CultureInfo.InvariantCulture)
            End If
        ElseIf _sci.DataType.Contains(My.Resources.ConstBit) Then
            ' Any word not in m_sBitOn becomes "0", so "yes" gives "1" and "off" gives "0".
            If Array.IndexOf(m_sBitOn, sTemp.ToUpper) >= 0 Then
                sTemp = m_sBitOn(0)
            Else
                sTemp = m_sBitOff(0)
            End If
        End If
        ' Strips one outer quote at each end, then doubles inner quotes and wraps the result.
        ' Example: "O'Brien" becomes "'O''Brien'", and "'abc'" becomes "'abc'" rather than being
        ' quoted twice.
        If IsColumnText(_sci) OrElse _sci.DataType.Contains(My.Resources.ConstDate) Then
            If sTemp.StartsWith(c_SingleQuote) Then sTemp = sTemp.Substring(1)
            If sTemp.EndsWith(c_SingleQuote) Then sTemp = sTemp.Substring(0, sTemp.Length - 1)
            sTemp = c_SingleQuote & sTemp.Replace(c_SingleQuote, c_SingleQuote & c_SingleQuote) & c_SingleQuote
        End If
        Return sTemp
    End Function
#End Region
#Region "Find Methods"
    ''' <summary>
    ''' Case-insensitive match on DisplayName against the trimmed table name; the first match wins,
    ''' and a miss returns Nothing.
    ''' </summary>
    Public Function FindTable(ByVal _rsc As RecordScriptCmd) As SQLTableInfo
        For Each sti As SQLTableInfo In stis
            If sti.DisplayName.ToLower = _rsc.Table.Trim.ToLower Then Return sti
        Next
        Return Nothing
    End Function
    Public Function FindColumn(ByVal _rsc As RecordScriptCmd, ByVal _sti As SQLTableInfo) As SQLColumnInfo
        Return FindColumn(_rsc.Column, _sti)
    End Function
    Public Function FindColumn(ByVal _Column As String, ByVal _sti As SQLTableInfo) As SQLColumnInfo
        ' "*" gets a synthetic column with ID Int32.MaxValue and an empty DataType, since it
        ' matches no real column.
        If _Column.Trim = cAsterisk Then Return New SQLColumnInfo With {.ID = Int32.MaxValue, .Column = cAsterisk, .DataType = String.Empty}
        For Each sci As SQLColumnInfo In _sti.scis
            If sci.Column.ToLower = _Column.Trim.ToLower Then Return sci
        Next
        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' Returns the list's own spelling of the matching entry, so "like" gives "LIKE"; Nothing when
    ''' no entry matches.
    ''' </summary>
    Public Function FindCondition(ByVal _rsc As RecordScriptCmd, ByVal _Conditions() As String) As String
        For Each Condition As String In _Conditions
            If Condition.ToLower = _rsc.Condition.Trim.ToLower Then Return Condition
        Next
        Return Nothing
    End Function
#Region "Constructors"
    Public Sub New()
        ' A new script has nothing on disk yet, so it starts marked as changed.
        m_bIsDirty = True
        HdrRecord = Nothing
        IsHdrValid = False
        stis = New SQLTableInfo() {}
        NewCommon()
    End Sub
    Public Sub New(ByVal _FileName As String)
        m_bIsDirty = False
        HdrRecord = Nothing
        IsHdrValid = False
        stis = New SQLTableInfo() {}
        NewCommon()
        ' Set after NewCommon, which resets the filename to empty.
        m_sFilename = _FileName
        If File.Exists(_FileName) Then
            ' Reads into the tables NewCommon already built, so the file's columns fill that
            ' schema.
            m_ds.ReadXml(m_sFilename)
            ' The header is valid only when the key-1 row exists and passes ValidHeader.
            HdrRecord = GetHdr(HdrRecordID)
            IsHdrValid = m_recHdr IsNot Nothing AndAlso ValidHeader(m_recHdr)
        End If
    End Sub
    ''' <summary>
    ''' Builds a fresh DataSet named after the product with the Hdr and Cmd tables, so each
    ''' constructor starts from empty tables.
    ''' </summary>
    Private Sub NewCommon()
        m_sFilename = String.Empty
        m_ds = New DataSet(My.Application.Info.ProductName)
        Try
            m_dtHeader = SetSchema(m_ds, "Hdr", RecordScriptHdr.TableFields, RecordScriptHdr.TableTypes, RecordScriptHdr.TableKeys)
            m_dtCommand = SetSchema(m_ds, "Cmd", RecordScriptCmd.TableFields, RecordScriptCmd.TableTypes, RecordScriptCmd.TableKeys)
        Catch ex As Exception
            ' Errors are shown and swallowed, so the tables can be left Nothing and later calls
            ' that use them would fail.
            MessageBox.Show(ex.Message, ProgramName)
        End Try
    End Sub
#End Region
#Region "Save Methods"
    Public Sub Save(ByVal _FileName As String)
        ' Marks all rows unchanged before writing; this does not update m_sFilename for the
        ' parameterless Save.
        m_ds.AcceptChanges()
        m_ds.WriteXml(_FileName)
        m_bIsDirty = False
    End Sub
    Public Sub Save()
        ' Only the file constructor sets a filename, so a script built with New() must be saved
        ' with an explicit name.
        If m_sFilename.Length = 0 Then Throw New Exception("DBReg Save - No Filename given")
        Save(m_sFilename)
    End Sub
#End Region
End Class
#Region "Record Classes"
''' <summary>
''' Wraps one command row: getters turn DBNull into -1 or an empty string and trim text, and setters
''' trim before storing.
''' </summary>
Public Class RecordScriptCmd
    Public Const cSequence As String = "Seq"
    Public Const cTable As String = "Schema_Table"
    Public Const cColumn As String = "Column"
    Public Const cCondition As String = "Condition"
    Public Const cFilter As String = "Filter"
    Public Const TableName As String = "Cmd"
    Private Const c_CommandNotValidated As String = "Command Not Validated."
    Private m_dr As DataRow = Nothing
    Private ReadOnly m_sEmpty() As String = {}
    Public Shared TableFields() As String = {cSequence, cTable, cColumn, cCondition, cFilter}
    Public Shared TableTypes() As Type = {GetType(Integer), GetType(String), GetType(String), GetType(String), GetType(String)}
    ''' <summary>
    ''' No key fields are passed for commands, so several rows may share a sequence and table.
    ''' </summary>
    Public Shared TableKeys() As String = {}
    Public ReadOnly Property Row() As DataRow
        Get
            Return m_dr
        End Get
    End Property
    Public Property Sequence() As Integer
        Get
            If IsDBNull(m_dr(cSequence)) Then
                Return -1
            Else
                Return CInt(m_dr(cSequence))
            End If
        End Get
        Set(ByVal value As Integer)
            m_dr(cSequence) = value
        End Set
    End Property
    Public Property Table() As String
        Get
            If IsDBNull(m_dr(cTable)) Then
                Return String.Empty
            Else
                Return m_dr(cTable).ToString.Trim
            End If
        End Get
        Set(ByVal value As String)
            m_dr(cTable) = value.Trim
        End Set
    End Property
    Public Property Column() As String
        Get
            If IsDBNull(m_dr(cColumn)) Then
                Return String.Empty
            Else
                Return m_dr(cColumn).ToString.Trim
            End If
        End Get
        Set(ByVal value As String)
            m_dr(cColumn) = value.Trim
        End Set
    End Property
    Public Property Condition() As String
        Get
            If IsDBNull(m_dr(cCondition)) Then
                Return String.Empty
            Else
                Return m_dr(cCondition).ToString.Trim
            End If
        End Get
        Set(ByVal value As String)
            m_dr(cCondition) = value.Trim
        End Set
    End Property
    Public Property Filter() As String
        Get
            If IsDBNull(m_dr(cFilter)) Then
                Return String.Empty
            Else
                Return m_dr(cFilter).ToString.Trim
            End If
        End Get
        Set(ByVal value As String)
            m_dr(cFilter) = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Validation state and the resolved table and column live on this object, not in the row, so
    ''' they are neither saved nor shared between wrappers of the same row.
    ''' </summary>
    Private m_bValidCommand As Boolean = False
    Public Property ValidCommand() As Boolean
        Get
            Return m_bValidCommand
        End Get
        Set(ByVal bIsValid As Boolean)
            m_bValidCommand = bIsValid
        End Set
    End Property
    Private m_sCommandError As String = String.Empty
    Public Property CommandError() As String
        Get
            Return m_sCommandError
        End Get
        Set(ByVal value As String)
            m_sCommandError = value.Trim
        End Set
    End Property
    Private m_sti As SQLTableInfo = Nothing
    Public Property sti() As SQLTableInfo
        Get
            Return m_sti
        End Get
        Set(ByVal value As SQLTableInfo)
            m_sti = value
        End Set
    End Property
    Private m_sci As SQLColumnInfo = Nothing
    Public Property sci() As SQLColumnInfo
        Get
            Return m_sci
        End Get
        Set(ByVal value As SQLColumnInfo)
            m_sci = value
        End Set
    End Property
    ''' <summary>
    ''' Each new wrapper starts unvalidated with a standing error message until ValidCommand runs.
    ''' </summary>
    Public Sub New(ByVal _dr As DataRow)
        m_dr = _dr
        ValidCommand = False
        CommandError = c_CommandNotValidated
        Me.sti = Nothing
        Me.sci = Nothing
    End Sub
    ''' <summary>
    ''' Takes the underlying row, so a view from GetCmds edits the same table data.
    ''' </summary>
    Public Sub New(ByVal _drv As DataRowView)
        m_dr = _drv.Row
        ValidCommand = False
        CommandError = c_CommandNotValidated
        Me.sti = Nothing
        Me.sci = Nothing
    End Sub
End Class
#End Region
