' Stand-in for Microsoft SQL Server, which cannot be had on this machine.
' It listens on 127.0.0.1, speaks the part of TDS that System.Data.SqlClient uses (pre-login, login,
' SQL batches, RPC calls such as sp_executesql) and does the real work in a SQLite file through
' Mono.Data.Sqlite. The tables come from the shipped T-SQL script; the database name is the SQLite
' file's name without extension.
'
' Usage: mono SqlServerStandIn.exe <port> [<SQLite file>] [<schema script> [<data script> ...]]
'   defaults: SqlServerStandIn.db in the current folder, Schema.sql next to this program.
Imports System.Net
Imports System.Net.Sockets

Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: SqlServerStandIn <port> [<SQLite file>] [<schema script> [<data script> ...]]")
            Return 2
        End If
        Dim port As Integer = CInt(args(0))
        Dim dbFile As String = If(args.Length > 1, args(1), "SqlServerStandIn.db")
        Dim scripts As String() = If(args.Length > 2, args.Skip(2).ToArray, {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")})

        Dim engine As New Engine(dbFile, scripts)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in: database [" & engine.DatabaseName & "] on 127.0.0.1," & port)

        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, engine)
            Dim t As New Threading.Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function

End Module
