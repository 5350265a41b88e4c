Imports System.Data.SqlClient

''' <summary>
''' The rules under the backups: script commands and the SQL built from them, display names,
''' settings read from the registry, and the Access table and procedure built for a table.
''' </summary>
<Collection("Server")>
Public Class RuleTests
    Private ReadOnly m_Sql As SqlServerFixture
    Private ReadOnly m_Script As New DBBUScript
    ''' <summary>
    ''' This table exists only in memory and is never created on the server. Its six columns cover
    ''' text, integer, date, bit, binary and unique-identifier types, so each validation branch has
    ''' a column to hit. Commands name it as dbo_T, while Schema and Table give the [dbo].[T] in the
    ''' built SQL.
    ''' </summary>
    Private ReadOnly m_Table As New SQLTableInfo With {.DisplayName = "dbo_T", .Schema = "dbo", .Table = "T", .scis = {
        New SQLColumnInfo With {.Column = "Name", .DataType = "nvarchar"},
        New SQLColumnInfo With {.Column = "Qty", .DataType = "int"},
        New SQLColumnInfo With {.Column = "Born", .DataType = "datetime"},
        New SQLColumnInfo With {.Column = "Active", .DataType = "bit"},
        New SQLColumnInfo With {.Column = "Hash", .DataType = "varbinary"},
        New SQLColumnInfo With {.Column = "Key", .DataType = "uniqueidentifier"}}}

    ''' <summary>
    ''' xUnit makes a new instance for each test. Each one therefore points the registry at the
    ''' Sales database and a fresh backup folder, then rereads the settings through Gbl.Initialize.
    ''' The script gets m_Table as its only table, so table and column lookups resolve against it.
    ''' </summary>
    Public Sub New(ByVal sql As SqlServerFixture)
        m_Sql = sql
        m_Sql.UseServer("Sales", NewFolder())
        Gbl.Initialize()
        m_Script.stis = {m_Table}
    End Sub

    ''' <summary>
    ''' The command is built from the script's blank template with sequence 1. It is never added to
    ''' the script, only passed to the methods under test.
    ''' </summary>
    Private Function Command(ByVal table As String, ByVal column As String, ByVal condition As String, ByVal filter As String) As RecordScriptCmd
        Dim rsc As RecordScriptCmd = m_Script.GetBlankCmdRecord
        rsc.Sequence = 1
        rsc.Table = table : rsc.Column = column : rsc.Condition = condition : rsc.Filter = filter
        Return rsc
    End Function

    ''' <summary>
    ''' Each row gives a command and the exact CommandError text that ValidCommand must leave on the
    ''' record when it returns False. For example, Qty BETWEEN "1 OR 5" fails because AND is
    ''' missing, while "1 AND x" passes that check and fails the number check.
    ''' </summary>
    <Theory>
    <InlineData("dbo_X", "Qty", "=", "1", "Invalid Table.")>
    <InlineData("dbo_T", "Size", "=", "1", "Invalid Column.")>
    <InlineData("dbo_T", "Qty", "~", "1", "Invalid Condition.")>
    <InlineData("dbo_T", "Qty", "IS NULL", "1", "No Filter Allowed.")>
    <InlineData("dbo_T", "Qty", "BETWEEN", "1 OR 5", "BETWEEN requires AND.")>
    <InlineData("dbo_T", "Qty", "BETWEEN", "'1' AND 5", "Non Quotable Data Type.")>
    <InlineData("dbo_T", "Qty", "BETWEEN", "1 AND x", "A Number is Required.")>
    <InlineData("dbo_T", "Name", "=", "", "A Filter is Required.")>
    <InlineData("dbo_T", "Born", "<", "someday", "Bad Date Filter.")>
    <InlineData("dbo_T", "Active", "=", "maybe", "Bad Bit Filter.")>
    <InlineData("dbo_T", "Hash", "=", "0xZZ", "A Binary Value is Required.")>
    <InlineData("dbo_T", "Key", "=", "1", "Special Column Fields Not Allowed Yet.")>
    <InlineData("dbo_T", "Qty", ">", "ten", "A Number is Required.")>
    Public Sub InvalidCommandsAreRefusedWithTheirReason(ByVal table As String, ByVal column As String, ByVal condition As String, ByVal filter As String, ByVal reason As String)
        Dim rsc As RecordScriptCmd = Command(table, column, condition, filter)
        ' ValidCommand's return value only says pass or fail; the reason is read back from the
        ' record it was handed.
        Assert.False(m_Script.ValidCommand(rsc))
        Assert.Equal(reason, rsc.CommandError)
    End Sub

    ''' <summary>
    ''' The expected texts show the builder's rules. "*" gives no WHERE and no semicolon, and
    ''' conditions are upper-cased ("like" becomes LIKE, "and" becomes AND). A quote in a text
    ''' filter is doubled, so O'Brien% becomes 'O''Brien%', and "off" on a bit column becomes 0.
    ''' Numbers and 0x binary literals go in unquoted.
    ''' </summary>
    <Theory>
    <InlineData("*", "", "", "SELECT * FROM [dbo].[T]")>
    <InlineData("Name", "like", "O'Brien%", "SELECT * FROM [dbo].[T] WHERE [Name] LIKE 'O''Brien%';")>
    <InlineData("Active", "=", "off", "SELECT * FROM [dbo].[T] WHERE [Active] = 0;")>
    <InlineData("Qty", "between", "1 and 5", "SELECT * FROM [dbo].[T] WHERE [Qty] BETWEEN 1 AND 5;")>
    <InlineData("Name", "IS NOT NULL", "", "SELECT * FROM [dbo].[T] WHERE [Name] IS NOT NULL;")>
    <InlineData("Hash", "=", "0x0A", "SELECT * FROM [dbo].[T] WHERE [Hash] = 0x0A;")>
    Public Sub ValidCommandsBuildTheirSelect(ByVal column As String, ByVal condition As String, ByVal filter As String, ByVal sql As String)
        Dim rsc As RecordScriptCmd = Command("dbo_T", column, condition, filter)
        ' FindTable and FindColumn resolve the display name and column name against the script's
        ' tables, so the lookups and the formatting are checked together.
        Assert.Equal(sql, m_Script.FormatSQLSelect(rsc, m_Script.FindTable(rsc), m_Script.FindColumn(rsc, m_Table)))
    End Sub

    <Fact>
    Public Sub DateKeywordsBecomeTodaysDateAndCompareAsDatesOnTheServer()
        Dim rsc As RecordScriptCmd = Command("dbo_T", "Born", "<", "today")
        ' The keyword "today" is expected to become the current date as yyyyMMdd, a form that
        ' reads the same in every culture.
        Dim today As String = Date.Now.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB puts the day before the month, which shows the date text ignores the thread
        ' culture. The Finally restores the old culture so later tests are unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            ' scis(2) is the Born column, passed directly rather than found by name.
            Assert.Equal("SELECT * FROM [dbo].[T] WHERE [Born] < '" & today & "';", m_Script.FormatSQLSelect(rsc, m_Table, m_Table.scis(2)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Using conn As SqlConnection = GetSQLConnection("Sales")
            ' The same comparison is run on the server against Customers.Joined. Rows 1 and 2 hold
            ' 2024 dates and row 3 holds NULL, which a < comparison never matches, so with today's
            ' date the reader yields IDs 1 and 2. String.Format fills the resource with schema,
            ' table and column.
            Dim select9 As String = Global.SQLdbCopy.My.Resources.Resources.SQLSelectAllWhere & "< '" & today & "';"
            Using cmd As New SqlCommand(String.Format(select9, "dbo", "Customers", "Joined"), conn), r As SqlDataReader = cmd.ExecuteReader
                Dim ids As New List(Of Integer)
                While r.Read : ids.Add(r.GetInt32(0)) : End While
                Assert.Equal({1, 2}, ids)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LongDisplayNamesAreCutToTheAccessLimitWithASequence()
        ' A short name is simply the schema and table joined by an underscore.
        Assert.Equal("dbo_Orders", GetDisplayTablename("dbo", "Orders"))
        ' Two calls with the same 70-character table name must give different 60-character
        ' results. The cut name therefore carries a sequence that changes between calls, while the
        ' start of the name is kept.
        Dim first As String = GetDisplayTablename("dbo", New String("a"c, 70))
        Dim second As String = GetDisplayTablename("dbo", New String("a"c, 70))
        Assert.Equal(60, first.Length)
        Assert.NotEqual(first, second)
        Assert.StartsWith("dbo_aaaa", second)
    End Sub

    <Fact>
    Public Sub SettingsFallBackWhenTheRegistryHoldsNoneOrBadValues()
        ' Authentication 7 and a folder that does not exist are bad values, while Servers and
        ' MRUSeparator are good ones. The asserts show which settings are kept and which fall
        ' back.
        SetRegistry("Authentication", 7, "BackupFolder", "/no/such/folder", "Servers", "one,two", "MRUSeparator", "#")
        Gbl.Initialize()
        ' The out-of-range authentication number falls back to Windows authentication.
        Assert.Equal(eAuthentication.WindowsAuthentication, CType(Authentication, eAuthentication))
        ' The missing folder is replaced by a default path ending in the program's Backups folder
        ' plus a separator.
        Assert.EndsWith(Path.Combine("SolraTro", "SQLdbCopy", "Backups") & Path.DirectorySeparatorChar, BackupFolder)
        ' The comma-separated server list is split into its names.
        Assert.Equal({"one", "two"}, Servers)
        Assert.Equal("#"c, MRUSeparator)
        ' This test does not set FFCSVExtension, and it reads as txt.
        Assert.Equal("txt", FFCSVExtension)
    End Sub

    <Fact>
    Public Sub AccessTableGetsTypesKeyRowCountAndInsertProcedure()
        Dim folder As String = NewFolder()
        Using conn As SqlConnection = GetSQLConnection("Sales")
            ' The test takes index 1 of the returned list as Orders and index 0 as Customers.
            Dim tables As SQLTableInfo() = GetSQLTableList(conn)
            ' The item stands for a row of the table list. Its Tag carries the table, and its
            ' subitems receive the results of CreateAccessTable.
            Dim lvi As New ListViewItem({"dbo_Orders", "", "", "", ""}) With {.Tag = tables(1)}
            Dim cadb As New CreateAccessDB(folder & "a.mdb", conn, Nothing)
            Dim sti As SQLTableInfo = cadb.CreateAccessTable(lvi, Nothing, Nothing)
            ' Types map as int to LONG, smallint to INTEGER and varchar(20) to TEXT(20). There is
            ' one parameter per column, named with a p prefix, in column order, feeding an INSERT
            ' into the same columns.
            Assert.Equal("CREATE PROC [procdbo_Orders] ([pOrderID] LONG,[pLine] INTEGER,[pProduct] TEXT(20),[pQty] LONG) AS INSERT INTO [dbo_Orders] ([OrderID],[Line],[Product],[Qty]) VALUES ([pOrderID],[pLine],[pProduct],[pQty]);",
                         sti.api.ProcedureText)
            ' Orders holds two rows on the server.
            Assert.Equal(2, sti.NumOfRows)
            ' Subitems 1, 2 and 4 receive the column count 4, the row count 2 and the primary key
            ' name.
            Assert.Equal({"4", "2", "PK_Orders"}, {lvi.SubItems(1).Text, lvi.SubItems(2).Text, lvi.SubItems(4).Text})

            ' The Customers entry is reused with its columns replaced by a single sql_variant
            ' column, a type with no Access mapping. CreateAccessTable then throws a plain
            ' Exception naming the type.
            Dim odd As SQLTableInfo = tables(0)
            odd.scis = {New SQLColumnInfo With {.Column = "V", .DataType = "sql_variant"}}
            odd.NumOfColumns = 1
            Dim ex As Exception = Assert.Throws(Of Exception)(Sub() cadb.CreateAccessTable(New ListViewItem({"x", "", "", "", ""}) With {.Tag = odd}, Nothing, Nothing))
            Assert.Equal("Unknown DataType: sql_variant", ex.Message)
            ' The catalog is closed before the file is read back below.
            cadb.CloseAccessCatalog()
        End Using
        ' Read as XML, the file holds exactly one Table element, so the failed sql_variant table
        ' added nothing.
        Assert.Single(XDocument.Load(folder & "a.mdb").Root.Elements("Table"))
    End Sub

End Class
