' Part of the SQL Server stand-in: one client's SQLite connection. The login's database (a SQLite
' file in the data folder) is attached as schema dbo; the sys catalog views that the program reads
' are real tables in an attached schema sys, filled from each table's SQLite definition before
' every batch.

Imports System.Data
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class SqlDatabase
    Implements IDisposable

    Public Const FileExtension As String = ".db"

    Private ReadOnly m_Conn As SqliteConnection
    Private ReadOnly m_DataFolder As String
    Private ReadOnly m_Database As String

    Private Shared ReadOnly QuotedText As New Regex("'((?:[^']|'')*)'")
    Private Shared ReadOnly ShortDate As New Regex("^\s*\d{1,4}[/.-]\d{1,2}[/.-]\d{1,4}(\s.*)?$")
    Private Shared ReadOnly IsoDate As New Regex("^\s*\d{4}-\d{2}-\d{2}")
    Private Shared ReadOnly MaxLength As New Regex("('(?:[^']|'')*')|\(\s*max\s*\)", RegexOptions.IgnoreCase)

    ''' <summary>SQL Server's system types, by name: system type id.</summary>
    Friend Shared ReadOnly SystemTypes As New Dictionary(Of String, Integer) From {
        {"image", 34}, {"text", 35}, {"uniqueidentifier", 36}, {"date", 40}, {"tinyint", 48}, {"smallint", 52},
        {"int", 56}, {"real", 59}, {"money", 60}, {"datetime", 61}, {"float", 62}, {"ntext", 99}, {"bit", 104},
        {"decimal", 106}, {"numeric", 108}, {"smallmoney", 122}, {"bigint", 127}, {"varbinary", 165},
        {"varchar", 167}, {"binary", 173}, {"char", 175}, {"nvarchar", 231}, {"nchar", 239}, {"xml", 241}}

    Private Const c_SysSchema As String =
        "CREATE TABLE sys.schemas (schema_id int, name nvarchar(128));" &
        "CREATE TABLE sys.tables (object_id int, name nvarchar(128), schema_id int, is_ms_shipped bit);" &
        "CREATE TABLE sys.types (user_type_id int, system_type_id tinyint, name nvarchar(128));" &
        "CREATE TABLE sys.columns (object_id int, column_id int, name nvarchar(128), system_type_id tinyint, user_type_id int, max_length smallint, [precision] tinyint, [scale] tinyint, is_nullable bit, is_identity bit);" &
        "CREATE TABLE sys.identity_columns (object_id int, column_id int, name nvarchar(128));" &
        "CREATE TABLE sys.indexes (object_id int, index_id int, name nvarchar(128), is_primary_key bit);" &
        "CREATE TABLE sys.index_columns (object_id int, index_id int, index_column_id int, column_id int, key_ordinal tinyint);" &
        "CREATE TABLE sys.sysdatabases (name nvarchar(128), dbid smallint);"

    ''' <summary>
    ''' Opens the connection; _Database is empty for the master context, or a file in the folder.
    ''' </summary>
    Public Sub New(ByVal _DataFolder As String, ByVal _Database As String)
        m_DataFolder = _DataFolder
        m_Database = _Database
        m_Conn = New SqliteConnection("Data Source=:memory:")
        m_Conn.Open()
        Execute("ATTACH DATABASE ':memory:' AS sys")
        Execute(c_SysSchema)
        For Each kv As KeyValuePair(Of String, Integer) In SystemTypes
            Execute("INSERT INTO sys.types VALUES (@id, @id, @name)", "@id", kv.Value, "@name", kv.Key)
        Next
        If _Database.Length > 0 Then
            Execute("ATTACH DATABASE @file AS dbo", "@file", DatabaseFile(_DataFolder, _Database))
        End If
    End Sub

    Public Shared Function DatabaseFile(ByVal _DataFolder As String, ByVal _Database As String) As String
        Return Path.Combine(_DataFolder, _Database & FileExtension)
    End Function

    Public Shared Function DatabaseNames(ByVal _DataFolder As String) As List(Of String)
        Dim names As New List(Of String)
        For Each f As String In Directory.GetFiles(_DataFolder, "*" & FileExtension)
            names.Add(Path.GetFileNameWithoutExtension(f))
        Next
        names.Sort(StringComparer.OrdinalIgnoreCase)
        Return names
    End Function

    ''' <summary>A command with its parameters given as name, value, name, value ...</summary>
    Private Function NewCommand(ByVal sql As String, ByVal nameValues() As Object) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, m_Conn)
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            cmd.Parameters.AddWithValue(CStr(nameValues(i)), nameValues(i + 1))
        Next
        Return cmd
    End Function

    Private Sub Execute(ByVal sql As String, ParamArray nameValues() As Object)
        Using cmd As SqliteCommand = NewCommand(sql, nameValues)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Query(ByVal sql As String, ParamArray nameValues() As Object) As List(Of Object())
        Dim rows As New List(Of Object())
        Using cmd As SqliteCommand = NewCommand(sql, nameValues)
            Using r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Fills the sys tables from the data folder and the attached database's table definitions.
    ''' </summary>
    Private Sub RefreshCatalog()
        For Each t As String In {"schemas", "tables", "columns", "identity_columns", "indexes", "index_columns", "sysdatabases"}
            Execute("DELETE FROM sys." & t)
        Next
        ' Only the .db files in the data folder are listed, numbered from 5 in name order. Unlike
        ' SQL Server, there are no master, tempdb, model or msdb rows, and a database's dbid moves
        ' when a file that sorts before it is added.
        Dim dbid As Integer = 4
        For Each name As String In DatabaseNames(m_DataFolder)
            dbid += 1
            Execute("INSERT INTO sys.sysdatabases VALUES (@name, @id)", "@name", name, "@id", dbid)
        Next
        If m_Database.Length = 0 Then Return

        Execute("INSERT INTO sys.schemas VALUES (1, 'dbo')")
        ' The object_id counts from 1 in table-name order and is rebuilt for each batch. Unlike
        ' SQL Server, where an object keeps its id, adding a table can change the ids of the
        ' tables after it.
        Dim objectId As Integer = 0
        For Each t As Object() In Query("SELECT name FROM dbo.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' ORDER BY name")
            objectId += 1
            Dim table As String = CStr(t(0))
            Execute("INSERT INTO sys.tables VALUES (@id, @name, 1, 0)", "@id", objectId, "@name", table)
            Dim hasKey As Boolean = False
            For Each c As Object() In Query("SELECT cid, name, type, [notnull], pk FROM pragma_table_info(@t, 'dbo') ORDER BY cid", "@t", table)
                Dim columnId As Integer = CInt(c(0)) + 1
                Dim declared As String = Convert.ToString(c(2))
                Dim typeName As String = Nothing, length, precision, scale As Integer
                TdsColumn.ParseType(declared, typeName, length, precision, scale)
                ' A declared type that SQL Server doesn't have is reported as nvarchar(max)
                ' instead of being refused.
                If Not SystemTypes.ContainsKey(typeName) Then typeName = "nvarchar" : length = -1
                Dim maxLength As Integer = MaxLengthOf(typeName, length, precision)
                DefaultPrecision(typeName, precision, scale)
                Dim isIdentity As Boolean = declared.IndexOf("IDENTITY", StringComparison.OrdinalIgnoreCase) >= 0
                Execute("INSERT INTO sys.columns VALUES (@o, @c, @n, @t, @t, @m, @p, @s, @nullable, @ident)",
                        "@o", objectId, "@c", columnId, "@n", c(1), "@t", SystemTypes(typeName), "@m", maxLength,
                        "@p", precision, "@s", scale, "@nullable", If(CLng(c(3)) = 0, 1, 0), "@ident", If(isIdentity, 1, 0))
                If isIdentity Then
                    Execute("INSERT INTO sys.identity_columns VALUES (@o, @c, @n)", "@o", objectId, "@c", columnId, "@n", c(1))
                End If
                If CLng(c(4)) > 0 Then
                    hasKey = True
                    Execute("INSERT INTO sys.index_columns VALUES (@o, 1, @k, @c, @k)", "@o", objectId, "@k", CInt(c(4)), "@c", columnId)
                End If
            Next
            If hasKey Then
                ' Only a primary key is listed, always as index_id 1 and named PK_ plus the table
                ' name, whatever the key was called. Other indexes never appear, unlike in SQL
                ' Server.
                Execute("INSERT INTO sys.indexes VALUES (@o, 1, @n, 1)", "@o", objectId, "@n", "PK_" & table)
            End If
        Next
    End Sub

    ''' <summary>max_length as SQL Server reports it: bytes, -1 for (max).</summary>
    Private Shared Function MaxLengthOf(ByVal typeName As String, ByVal length As Integer, ByVal precision As Integer) As Integer
        Select Case typeName
            Case "char", "varchar", "binary", "varbinary" : Return length
            Case "nchar", "nvarchar" : Return If(length < 0, -1, length * 2)
            Case "text", "ntext", "image", "uniqueidentifier" : Return 16
            Case "xml" : Return -1
            Case "bit", "tinyint" : Return 1
            Case "smallint" : Return 2
            Case "date" : Return 3
            Case "int", "real", "smallmoney" : Return 4
            Case "bigint", "float", "money", "datetime" : Return 8
            Case "decimal", "numeric" : Return If(precision <= 9, 5, If(precision <= 19, 9, If(precision <= 28, 13, 17)))
        End Select
        Return 0
    End Function

    Private Shared Sub DefaultPrecision(ByVal typeName As String, ByRef precision As Integer, ByRef scale As Integer)
        Select Case typeName
            Case "bit" : precision = 1
            Case "tinyint" : precision = 3
            Case "smallint" : precision = 5
            Case "int" : precision = 10
            Case "bigint", "money" : precision = 19 : scale = If(typeName = "money", 4, 0)
            Case "smallmoney" : precision = 10 : scale = 4
            Case "real" : precision = 24
            Case "float" : precision = 53
            Case "datetime" : precision = 23 : scale = 3
            Case "date" : precision = 10
            Case "decimal", "numeric"
            Case Else : precision = 0 : scale = 0
        End Select
    End Sub

    ''' <summary>
    ''' A quoted date in a form other than ISO (such as 12/31/2024 or 20241231) becomes ISO text, so
    ''' that it compares with the stored ISO dates as a date, as in SQL Server.
    ''' </summary>
    Public Shared Function IsoDateLiterals(ByVal sql As String) As String
        ' Every quoted text that parses as a date is rewritten, even one that is never compared
        ' with a date. SELECT '20241231' returns '2024-12-31', where SQL Server returns the text
        ' unchanged.
        Return QuotedText.Replace(sql, Function(m As Match) As String
                                           Dim s As String = m.Groups(1).Value
                                           Dim d As DateTime
                                           If (ShortDate.IsMatch(s) AndAlso Not IsoDate.IsMatch(s) AndAlso
                                              (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, d) OrElse
                                               DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d))) OrElse
                                              DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                                               Return "'" & d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture) & "'"
                                           End If
                                           Return m.Value
                                       End Function)
    End Function

    ''' <summary>
    ''' SQLite takes only numbers as a type's length, so a declared (max) becomes (-1), which the
    ''' catalog reads back as max. Quoted texts are left as they are.
    ''' </summary>
    Public Shared Function MaxAsMinusOne(ByVal sql As String) As String
        Return MaxLength.Replace(sql, Function(m As Match) If(m.Groups(1).Success, m.Value, "(-1)"))
    End Function

    ''' <summary>
    ''' Runs a batch and writes its results, or SQLite's error, as TDS tokens.
    ''' </summary>
    Public Sub ExecuteBatch(ByVal sql As String, ByVal output As TdsBuffer)
        Try
            RefreshCatalog()
            Using cmd As New SqliteCommand(MaxAsMinusOne(IsoDateLiterals(sql)), m_Conn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If r.FieldCount > 0 Then WriteResult(r, output)
                    Loop While r.NextResult()
                    output.WriteDone(If(r.RecordsAffected > 0, TdsBuffer.DONE_COUNT, TdsBuffer.DONE_FINAL), 0, Math.Max(r.RecordsAffected, 0))
                End Using
            End Using
        Catch ex As Exception
            ' Every failure is reported as error 50000 at severity 16 with SQLite's message, not
            ' with SQL Server's own error number and text.
            output.WriteError(50000, 16, ex.Message)
            output.WriteDone(TdsBuffer.DONE_ERROR, 0, 0)
        End Try
    End Sub

    Private Shared Sub WriteResult(ByVal r As SqliteDataReader, ByVal output As TdsBuffer)
        Dim n As Integer = r.FieldCount
        Dim declared(n - 1) As String
        For i As Integer = 0 To n - 1
            declared(i) = r.GetDataTypeName(i)
        Next
        Dim rows As New List(Of Object())
        While r.Read()
            Dim row(n - 1) As Object
            For i As Integer = 0 To n - 1
                row(i) = r.GetValue(i)
            Next
            rows.Add(row)
        End While
        Dim columns(n - 1) As TdsColumn
        For i As Integer = 0 To n - 1
            columns(i) = If(TdsColumn.FromDeclared(r.GetName(i), declared(i)), TdsColumn.FromValues(r.GetName(i), rows, i))
        Next

        output.WriteByteValue(&H81)
        output.WriteUInt16(n)
        For Each c As TdsColumn In columns
            c.WriteMetadata(output)
        Next
        For Each row As Object() In rows
            output.WriteByteValue(&HD1)
            For i As Integer = 0 To n - 1
                columns(i).WriteValue(output, row(i))
            Next
        Next
        output.WriteDone(TdsBuffer.DONE_MORE Or TdsBuffer.DONE_COUNT, TdsBuffer.CMD_SELECT, rows.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Conn.Dispose()
    End Sub

End Class

''' <summary>
''' DATALENGTH for the stand-in: bytes of a value, counting two bytes a character for text.
''' </summary>
<SqliteFunction(Name:="DATALENGTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class DataLengthFunction
    Inherits SqliteFunction

    ''' <summary>
    ''' Any value that is not binary is turned into text and counted at two bytes a character. An
    ''' int 12345 gives 10 here, where SQL Server gives 4, and a varchar gives twice its SQL Server
    ''' length.
    ''' </summary>
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim v As Object = args(0)
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TypeOf v Is Byte() Then Return CLng(DirectCast(v, Byte()).Length)
        Return CLng(Encoding.Unicode.GetByteCount(Convert.ToString(v, CultureInfo.InvariantCulture)))
    End Function
End Class
