Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Paths, the program's registry key, and runs of SQLdbCopy.exe as its users start it.
''' </summary>
Public Module TestEnv

    ''' <summary>
    ''' This key under HKEY_CURRENT_USER holds the program's settings; SetRegistry writes to it and
    ''' GetRegistry reads from it.
    ''' </summary>
    Public Const RegKey As String = "Software\SolraTro\SQLdbCopy"

    Public ReadOnly Property BinFolder As String
        Get
            ' The test assembly's folder is where RunProgram also expects SQLdbCopy.exe.
            Return Path.GetDirectoryName(GetType(TestEnv).Assembly.Location)
        End Get
    End Property

    ''' <summary>The built stand-in next to the tests, in the same configuration.</summary>
    Public Function StubExe(ByVal name As String) As String
        ' The search walks up parent folders until it reaches the one holding the solution file.
        Dim root As String = BinFolder
        While Not File.Exists(Path.Combine(root, "SQLdbCopy.slnx"))
            root = Path.GetDirectoryName(root)
        End While
        ' The configuration folder is the last part of the test bin path. A bin path ending in
        ' Debug gives stubs, then the name, then bin\Debug\name.exe.
        Return Path.Combine(root, "stubs", name, "bin", Path.GetFileName(BinFolder), name & ".exe")
    End Function

    Public Function NewFolder() As String
        ' Eight hex characters of a new GUID form the name. The returned path ends with a
        ' separator, so callers append file names directly, as in folder & "a.mdb".
        Dim d As String = Path.Combine(Path.GetTempPath(), "sdbc-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(d)
        Return d & Path.DirectorySeparatorChar
    End Function

    Public Function FreePort() As Integer
        ' Port 0 lets the system pick an unused port. The listener is stopped again so the number
        ' can be handed to another process.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>Starts a stand-in with mono and waits for its "Listening" line.</summary>
    Public Function StartStub(ByVal name As String, ByVal args As String) As Process
        ' The exe path is quoted for mono, and standard output is redirected so the first line can
        ' be read.
        Dim psi As New ProcessStartInfo("mono", """" & StubExe(name) & """ " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim p As Process = Process.Start(psi)
        ' ReadLine blocks until the process writes a line or closes its output; Nothing means it
        ' ended first.
        Dim line As String = p.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("Listening") Then Throw New Exception(name & " did not start")
        Return p
    End Function

    ''' <summary>Sets values of the program's registry key, as earlier runs would have stored them.</summary>
    Public Sub SetRegistry(ParamArray nameValues() As Object)
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(RegKey)
            ' Arguments come as name, value pairs, so the count must be even.
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                ' SetValue picks the registry kind from the value's type: integers are stored as
                ' DWORD and other values, such as True or a string, as text.
                k.SetValue(CStr(nameValues(i)), nameValues(i + 1))
            Next
        End Using
    End Sub

    Public Function GetRegistry(ByVal name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKey)
            ' The result is Nothing both when the key is absent and when the value is missing.
            Return If(k Is Nothing, Nothing, k.GetValue(name))
        End Using
    End Function

    ''' <summary>
    ''' Runs SQLdbCopy.exe with the switches given, dismissing its message boxes (the expiry notice
    ''' at every start) with the Return key, as a user would; returns the exit code.
    ''' </summary>
    Public Function RunProgram(ParamArray args() As String) As Integer
        ' Each argument is wrapped in quotes so one containing spaces stays whole.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, "SQLdbCopy.exe") & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False}
        Using p As Process = Process.Start(psi)
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' Every 700 ms while the program runs, Return is sent to any visible window titled
            ' exactly SQLdbCopy, which dismisses message boxes. After 120 seconds the process is
            ' killed and a TimeoutException is thrown.
            While Not p.WaitForExit(700)
                If sw.Elapsed.TotalSeconds > 120 Then p.Kill() : Throw New TimeoutException("SQLdbCopy did not finish")
                ' The tool's output is redirected so it stays out of the test output, and its exit
                ' code is not checked.
                Using x As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ^SQLdbCopy$ key --window %1 Return") With {
                                                   .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
                    x.WaitForExit()
                End Using
            End While
            Return p.ExitCode
        End Using
    End Function

    Public Function Field(Of T)(ByVal obj As Object, ByVal name As String) As T
        ' Reads a non-public instance field by name; Ui.Tick uses it to read message box
        ' internals.
        Return CType(obj.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    Public Sub Invoke(ByVal obj As Object, ByVal name As String, ParamArray args() As Object)
        ' Calls a non-public instance method by name, as the editor test does to raise a link
        ' click.
        obj.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Sub

End Module

''' <summary>
''' The SQL Server stand-in, started once for all the tests on a free port with its own data folder,
''' holding the databases Sales, Many (six small tables), Big (3000 rows) and Ledger (negative amounts).
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    ''' <summary>
    ''' These credentials are passed to the server process on its command line and used in every
    ''' connection.
    ''' </summary>
    Public Const User As String = "tester"
    Public Const Password As String = "s3cret"
    ''' <summary>
    ''' The port is picked once, when the fixture is constructed, and ServerName is built from it.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly DataFolder As String = NewFolder()
    Private ReadOnly m_Server As Process

    Public ReadOnly Property ServerName As String
        Get
            ' "host,port" is the SqlClient form for giving a port in Data Source.
            Return "127.0.0.1," & Port.ToString
        End Get
    End Property

    Public Sub New()
        ' The arguments are the port, the quoted data folder, the user and the password.
        m_Server = StartStub("SqlServerStandIn", Port.ToString & " """ & DataFolder & """ " & User & " " & Password)
        ' Sales holds Customers and Orders, which the other tests rely on exactly. Customers has
        ' an identity key and mixed rows: a quote in a name, NULL notes, a negative balance and a
        ' NULL date. Orders has a two-column key.
        Execute("Sales",
            "CREATE TABLE [dbo].[Customers] ([CustomerID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(30) NOT NULL, " &
            "[Notes] nvarchar(max), [Balance] decimal(10,2), [Joined] datetime, [Active] bit);" &
            "INSERT INTO [dbo].[Customers] VALUES (1, 'Ann O''Neil', 'Says ""hi""', 12.5, '2024-01-15 10:30:00', 1);" &
            "INSERT INTO [dbo].[Customers] VALUES (2, 'Bob', NULL, -3, '2024-03-01 00:00:00', 0);" &
            "INSERT INTO [dbo].[Customers] VALUES (3, 'Cy', 'Longest note here', 0, NULL, 1);" &
            "CREATE TABLE [dbo].[Orders] ([OrderID] int NOT NULL, [Line] smallint NOT NULL, [Product] varchar(20), [Qty] int, " &
            "PRIMARY KEY ([OrderID], [Line]));" &
            "INSERT INTO [dbo].[Orders] VALUES (10, 1, 'Widget', 5);" &
            "INSERT INTO [dbo].[Orders] VALUES (10, 2, 'Gadget', 1);")
        Dim many As String = String.Empty
        ' This builds tables T1 to T6, each holding one row with its own number.
        For i As Integer = 1 To 6
            many &= String.Format("CREATE TABLE [dbo].[T{0}] ([ID] int); INSERT INTO [dbo].[T{0}] VALUES ({0});", i)
        Next
        Execute("Many", many)
        ' The recursive CTE counts from 1 to 3000, and || joins text, giving values such as 'value
        ' 42'.
        Execute("Big", "CREATE TABLE [dbo].[Numbers] ([ID] int, [Val] nvarchar(20));" &
                "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 3000) " &
                "INSERT INTO [dbo].[Numbers] SELECT i, 'value ' || i FROM n;")
        ' The amount uses all eight integer digits of decimal(10,2), and the rate is a negative
        ' fraction in decimal(3,3).
        Execute("Ledger", "CREATE TABLE [dbo].[Entries] ([Amount] decimal(10,2), [Rate] decimal(3,3));" &
                "INSERT INTO [dbo].[Entries] VALUES (-12345678.90, -0.5);")
    End Sub

    ''' <summary>Creates the database (an empty file in the data folder) and runs the SQL in it.</summary>
    Public Sub Execute(ByVal database As String, ByVal sql As String)
        Dim file As String = Path.Combine(DataFolder, database & ".db")
        ' An empty .db file is created only if none exists, so later calls for the same database
        ' add to it.
        If Not IO.File.Exists(file) Then IO.File.WriteAllBytes(file, New Byte() {})
        ' Pooling is off, so each connection is closed for real when disposed.
        Using c As New SqlConnection(String.Format("Data Source={0};Initial Catalog={1};User ID={2};Password={3};Pooling=false", ServerName, database, User, Password))
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Stores the stand-in's connection in the registry, as File > SQL Server does.</summary>
    Public Sub UseServer(ByVal database As String, ByVal backupFolder As String)
        ' The password is stored encrypted, as the program keeps it. Date, time and server name
        ' are left out of output names, so files land at fixed paths such as
        ' Sales\dbo_Customers.sql.
        SetRegistry("Server", ServerName, "Authentication", 1, "UserName", User,
                    "Password", NorriRix.Utilities.EncryptText(Password), "Database", database,
                    "BackupFolder", backupFolder, "IncludeDateTime", False, "IncludeServerName", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Connection pools are cleared before the server process is killed.
        SqlConnection.ClearAllPools()
        If Not m_Server.HasExited Then m_Server.Kill()
    End Sub
End Class

''' <summary>
''' Every class marked Collection("Server") shares one fixture instance, created before the first
''' such test and disposed after the last.
''' </summary>
<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class

''' <summary>
''' Runs form code on its own UI thread. Message boxes are answered (OK, or Ui.Answer) and their
''' texts kept in Messages; other dialogs go to the handlers that a test registers.
''' </summary>
Public Class Ui
    ''' <summary>
    ''' Shared between the test thread and the UI thread, and cleared at the start of each Run.
    ''' </summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Reset to OK on each Run; it is used only for boxes that have more than an OK button.
    ''' </summary>
    Public Shared Answer As DialogResult = DialogResult.OK
    Private Shared ReadOnly Handlers As New List(Of Func(Of Form, Boolean))

    ''' <summary>A handler gets each open dialog and returns True once it has dealt with it.</summary>
    Public Shared Sub Handle(ByVal handler As Func(Of Form, Boolean))
        SyncLock Handlers
            Handlers.Add(handler)
        End SyncLock
    End Sub

    Public Shared Sub Run(ByVal body As Action)
        Messages.Clear()
        Answer = DialogResult.OK
        ' An exception thrown on the UI thread is captured here and rethrown on the caller's
        ' thread with its original stack.
        Dim err As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                ' A WinForms timer ticks on the thread that created it, so Tick
                                ' runs on the UI thread whenever messages are pumped, such as
                                ' inside a modal dialog's loop.
                                Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                                AddHandler timer.Tick, AddressOf Tick
                                timer.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    err = ExceptionDispatchInfo.Capture(ex)
                                Finally
                                    timer.Stop()
                                    ' Every form left open is disposed, so the next Run starts
                                    ' with none.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        ' WinForms dialogs need an STA thread.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' The wait lasts up to three minutes before giving up.
        If Not t.Join(180000) Then Throw New TimeoutException("UI thread did not finish")
        ' Handlers that were registered but never used are dropped, so they cannot answer a later
        ' test's dialogs.
        SyncLock Handlers
            Handlers.Clear()
        End SyncLock
        If err IsNot Nothing Then err.Throw()
    End Sub

    ''' <summary>
    ''' This guards against reentry, since closing a dialog or running a handler can pump messages
    ''' and fire Tick again before the first call returns.
    ''' </summary>
    Private Shared m_InTick As Boolean

    Private Shared Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If m_InTick Then Return
        m_InTick = True
        Try
            ' Open forms are walked newest first, so the topmost dialog is found. At most one
            ' modal, visible form is dealt with per tick.
            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                If Not f.Modal OrElse Not f.Visible Then Continue For
                ' The message box form is recognised by its type name, and its text and buttons
                ' are read from its private fields.
                If f.GetType.Name = "MessageBoxForm" Then
                    Messages.Add(Field(Of String)(f, "msgbox_text"))
                    ' A box with only OK gets OK; any other box gets Answer, such as Yes for a
                    ' confirmation.
                    f.DialogResult = If(Field(Of MessageBoxButtons)(f, "msgbox_buttons") = MessageBoxButtons.OK, DialogResult.OK, Answer)
                    Exit For
                End If
                SyncLock Handlers
                    ' A copy of the list is walked because the winning handler is removed during
                    ' the loop. Handlers are tried in registration order, and each one is used
                    ' once.
                    For Each h As Func(Of Form, Boolean) In Handlers.ToList
                        If h(f) Then Handlers.Remove(h) : Exit For
                    Next
                End SyncLock
                ' If no handler takes the dialog, this tick still stops here, and the next tick
                ' retries 100 ms later.
                Exit For
            Next
        Finally
            m_InTick = False
        End Try
    End Sub

    ''' <summary>Lets the form's pending work run for a while.</summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < milliseconds
            ' DoEvents handles queued messages, and the short sleep keeps the loop from spinning.
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub
End Class
