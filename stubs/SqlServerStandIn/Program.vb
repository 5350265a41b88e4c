' Stand-in for SQL Server: listens on 127.0.0.1 at the port given on the command line and serves
' each client connection with a TdsSession, which hands the SQL to SQLite databases kept in the data
' folder.
'   SqlServerStandIn.exe PORT DATAFOLDER USER PASSWORD

Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module Program

    Public Function Main(ByVal args() As String) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: SqlServerStandIn.exe PORT DATAFOLDER USER PASSWORD")
            Return 2
        End If
        Dim port As Integer = Integer.Parse(args(0))
        Dim dataFolder As String = Path.GetFullPath(args(1))
        Directory.CreateDirectory(dataFolder)
        Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(DataLengthFunction))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1," & port.ToString)
        Dim spid As Integer = 50
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            spid += 1
            Dim session As New TdsSession(client, dataFolder, args(2), args(3), spid)
            Dim t As New Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function

End Module
