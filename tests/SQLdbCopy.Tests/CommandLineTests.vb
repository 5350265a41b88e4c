''' <summary>
''' Backups run the way users run them: SQLdbCopy.exe with its switches, against the SQL Server
''' stand-in, with the connection stored in the registry by an earlier session.
''' </summary>
<Collection("Server")>
Public Class CommandLineTests
    ''' <summary>
    ''' Server fixture shared through the "Server" collection; the constructor points it at the
    ''' Sales database and at this test's output folder before any switch is parsed.
    ''' </summary>
    Private ReadOnly m_Sql As SqlServerFixture
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test writes into a folder of its own and
    ''' the log and file lookups below never see another test's output.
    ''' </summary>
    Private ReadOnly m_Folder As String = NewFolder()

    ''' <summary>
    ''' Sets the options every test here starts from; a test that needs other settings passes just
    ''' those name/value pairs to SetRegistry before calling RunProgram.
    ''' </summary>
    Public Sub New(ByVal sql As SqlServerFixture)
        m_Sql = sql
        m_Sql.UseServer("Sales", m_Folder)
        ' Arguments alternate name, value; FFOverrideFolder sends all output to m_Folder, and
        ' FFCreateSubFolder with FFOutputIndividual gives one file per table under a folder named
        ' after the database.
        SetRegistry("FFDelimited", True, "FFWriteHeaders", True, "FFCreateSubFolder", True, "FFOutputIndividual", True,
                    "FFColumnDetail", False, "FFSQLTruncate", False, "FFSQLInsertSetIdentityInsert", True, "FFSQLInsertUse", True,
                    "FFOverrideFolder", m_Folder, "AccessPK", True, "AccessSP", True)
    End Sub

    ''' <summary>
    ''' Paths such as "Sales/dbo_Customers.txt" are relative to the test folder, the database
    ''' subfolder coming from FFCreateSubFolder.
    ''' </summary>
    Private Function Lines(ByVal relativePath As String) As String()
        Return File.ReadAllLines(Path.Combine(m_Folder, relativePath))
    End Function

    <Fact>
    Public Sub CsvBackupOfAllTablesFromTheCommandLine()
        ' Only this test passes -srv; the others take the server from the stored settings. Exit
        ' code 0 is the success case.
        Assert.Equal(0, RunProgram("-srv=" & m_Sql.ServerName, "-db=Sales", "-t=csv", "-a", "-q", "-s", "-l"))

        ' Header names and text values are quoted, and an embedded quote is doubled, so Says "hi"
        ' is written as "Says ""hi""". A NULL gives an empty field (",,"). Balance keeps two
        ' decimals (-3.00, 0.00), the bit column becomes 1/0, and a midnight date is written
        ' without its time (2024-03-01).
        Assert.Equal({"""CustomerID"",""Name"",""Notes"",""Balance"",""Joined"",""Active""",
                      "1,""Ann O'Neil"",""Says ""hi"""",12.50,2024-01-15 10:30:00,1",
                      "2,""Bob"",,-3.00,2024-03-01,0",
                      "3,""Cy"",""Longest note here"",0.00,,1"}, Lines("Sales/dbo_Customers.txt"))
        Assert.Equal({"""OrderID"",""Line"",""Product"",""Qty""", "10,1,""Widget"",5", "10,2,""Gadget"",1"}, Lines("Sales/dbo_Orders.txt"))
        ' Single() requires exactly one log file; the qualifier warning comes from customer 1's
        ' Notes value containing a double quote.
        Assert.Contains("Table dbo_Customers: a value contains the Text Qualifier "".", File.ReadAllText(Directory.GetFiles(m_Folder, "Sales_*.log").Single))
    End Sub

    <Fact>
    Public Sub SqlInsertScriptOfOneTableWithItsLog()
        ' No -srv here, so the server comes from the registry; -tbl limits the run to
        ' dbo_Customers.
        Assert.Equal(0, RunProgram("-db=Sales", "-t=sql", "-tbl=dbo_Customers", "-q", "-s", "-l"))

        ' With FFSQLInsertSetIdentityInsert on, the inserts are wrapped in IDENTITY_INSERT On/Off.
        ' In SQL literals a single quote is doubled ('Ann O''Neil') while double quotes pass
        ' through unchanged. NULL values become the NULL keyword, and the batch ends with GO.
        Assert.Equal({"-- Table [dbo].[Customers] of Database Sales on Server " & m_Sql.ServerName,
                      "USE [Sales];",
                      "SET IDENTITY_INSERT [dbo].[Customers] On;",
                      "-- SELECT * FROM [dbo].[Customers]",
                      "INSERT INTO [dbo].[Customers] ([CustomerID],[Name],[Notes],[Balance],[Joined],[Active]) VALUES (1,'Ann O''Neil','Says ""hi""',12.50,'2024-01-15 10:30:00',1);",
                      "INSERT INTO [dbo].[Customers] ([CustomerID],[Name],[Notes],[Balance],[Joined],[Active]) VALUES (2,'Bob',NULL,-3.00,'2024-03-01',0);",
                      "INSERT INTO [dbo].[Customers] ([CustomerID],[Name],[Notes],[Balance],[Joined],[Active]) VALUES (3,'Cy','Longest note here',0.00,NULL,1);",
                      "SET IDENTITY_INSERT [dbo].[Customers] Off;",
                      "GO"}, Lines("Sales/dbo_Customers.sql"))
        ' The other table of the database gets no script because of -tbl.
        Assert.False(File.Exists(Path.Combine(m_Folder, "Sales/dbo_Orders.sql")))
        Dim log As String = File.ReadAllText(Directory.GetFiles(m_Folder, "Sales_*.log").Single)
        Assert.Contains("Backup started for " & m_Sql.ServerName & " | Sales", log)
        ' The Key part of the table line is matched only up to its label; what follows it is not
        ' checked.
        Assert.Contains("dbo_Customers | Columns: 6 | Rows: 3 | Copied: 3 | Key: ", log)
        ' The summary counts SQL scripts under the same "Flat Files" wording.
        Assert.Contains("Created 1 Flat Files", log)
    End Sub

    <Fact>
    Public Sub FixedWidthFileForTheDatabaseWithOverrideAndColumnDetails()
        ' The override file is named Fmt plus the database name; its first line sets Name's width
        ' to 4, and the two malformed lines must not stop the run, which still exits 0.
        File.WriteAllLines(Path.Combine(m_Folder, "FmtSales.txt"), {"dbo_Customers,Name,4", "not,a,number", "short line"})
        ' Fixed width, one file for the whole database, no subfolder, a column-detail block, and
        ' the server name in the file name.
        SetRegistry("FFDelimited", False, "FFOutputIndividual", False, "FFCreateSubFolder", False, "FFColumnDetail", True, "IncludeServerName", True)
        Assert.Equal(0, RunProgram("-db=Sales", "-t=csv", "-a", "-q", "-s"))

        ' The file name is the server name, an underscore and the database name; the server name
        ' here contains the port after a comma.
        Dim text() As String = File.ReadAllLines(Path.Combine(m_Folder, "127.0.0.1," & m_Sql.Port & "_Sales.txt"))
        ' CustomerID: precision 10 and a sign; Name: override 4, so its header is cut; Notes: longest
        ' value 17; Balance: precision 10, a sign and a point; Joined: date 19; Active: header 6.
        Assert.Contains("ColumnID: 3  ColumnName: Notes  DataType: nvarchar  MaxLength: -1  ColumnPrec: 0  ColumnScale: 0  FlatFileFieldWidth: 17", text)
        ' Each header is padded to its column width with no delimiter. CustomerID is 10 characters
        ' plus 1 space = 11. Name is cut to exactly 4 characters, so "Notes" follows it directly.
        ' Joined's 19-character timestamp fills its width, which is why Active's "1" touches it on
        ' the data line.
        Assert.Contains("CustomerID NameNotes            Balance     Joined             Active", text)
        Assert.Contains("1          Ann Says ""hi""        12.50       2024-01-15 10:30:001     ", text)
        ' Rows are padded to their full width, including trailing spaces after the last column.
        Assert.Contains("OrderID    Line  Product             Qty        ", text)
        Assert.Contains("10         2     Gadget              1          ", text)

        ' Negative numbers at full precision keep every digit.
        Assert.Equal(0, RunProgram("-db=Ledger", "-t=csv", "-a", "-q", "-s"))
        ' Two negative values run together without a separator because each fills its width
        ' exactly.
        Assert.Contains("-12345678.90-0.500", File.ReadAllLines(Path.Combine(m_Folder, "127.0.0.1," & m_Sql.Port & "_Ledger.txt")))
    End Sub

    <Fact>
    Public Sub AccessBackupCreatesTheCatalogThenStopsAtOleDb()
        ' Only -1 counts as failure here, since the run is expected to stop after the catalog is
        ' written.
        Assert.NotEqual(-1, RunProgram("-db=Sales", "-t=access", "-a", "-q", "-s", "-l"))

        ' The .mdb is loaded with XDocument, so the catalog it holds is XML.
        Dim catalog As XDocument = XDocument.Load(Path.Combine(m_Folder, "Sales.mdb"))
        Dim customers As XElement = catalog.Root.Elements("Table").Single(Function(t) t.@Name = "dbo_Customers")
        Assert.Equal({"CustomerID", "Name", "Notes", "Balance", "Joined", "Active"}, customers.Elements("Column").Select(Function(c) c.@Name))
        ' One ADO type name per column, in column order; Notes, shown with MaxLength -1 in the
        ' fixed-width test, maps to adLongVarWChar.
        Assert.Equal({"adInteger", "adVarWChar", "adLongVarWChar", "adNumeric", "adDate", "adBoolean"}, customers.Elements("Column").Select(Function(c) c.@Type))
        Dim orders As XElement = catalog.Root.Elements("Table").Single(Function(t) t.@Name = "dbo_Orders")
        ' The index lists both key columns of Orders in order, which AccessPK being on is meant to
        ' produce.
        Assert.Equal({"OrderID", "Line"}, orders.Element("Index").Elements("Column").Select(Function(c) c.Value))
        Dim log As String = File.ReadAllText(Directory.GetFiles(m_Folder, "Sales_*.log").Single)
        Assert.Contains("Open Access DB: OleDb is not implemented", log)
        ' The expected path appends "Sales.mdb" straight to m_Folder, so it relies on m_Folder
        ' ending with a directory separator.
        Assert.Contains("Created Access Database: Sales.mdb In " & m_Folder & "Sales.mdb", log)
    End Sub

    <Fact>
    Public Sub ExpiredProgramStopsAfterFiveTables()
        ' IncludeDateTime adds a timestamp to the output folder's name; Many holds more tables
        ' than the five copied.
        SetRegistry("Database", "Many", "IncludeDateTime", True)
        Assert.Equal(0, RunProgram("-db=Many", "-t=csv", "-a", "-q", "-s", "-l"))

        Dim folder As String = Directory.GetDirectories(m_Folder, "Many_*").Single
        ' The suffix is 8 digits, an underscore and 6 digits at the end of the folder name.
        Assert.Matches("Many_\d{8}_\d{6}$", folder)
        ' Exactly five table files are written; the sixth table, dbo_T6, is absent.
        Assert.Equal(5, Directory.GetFiles(folder).Length)
        Assert.False(File.Exists(Path.Combine(folder, "dbo_T6.txt")))
        Assert.Contains("only 5 Tables are Backed Up", File.ReadAllText(Directory.GetFiles(m_Folder, "Many_*.log").Single))
    End Sub

    <Fact>
    Public Sub UnknownBackupTypeIsReported()
        ' Switch order does not matter (-l comes first), and an unknown -t value is logged rather
        ' than failing the exit code.
        Assert.Equal(0, RunProgram("-l", "-db=Sales", "-t=zip", "-q", "-s", "-tbl=dbo_Orders"))

        Dim log As String = File.ReadAllText(Directory.GetFiles(m_Folder, "Sales_*.log").Single)
        Assert.Contains("Unknown Backup Type: zip", log)
    End Sub

End Class
