Imports System.Net
Imports System.Net.Sockets

''' <summary>Tests that talk to SQL Server share one stand-in (stubs/SqlServer) through this collection.</summary>
<CollectionDefinition("SqlServer")>
Public Class SqlServerCollection
    Implements ICollectionFixture(Of SqlServerStandIn)
End Class

''' <summary>
''' Starts the SQL Server stand-in on a free 127.0.0.1 port with a fresh SQLite file (the database
''' is named after the file) and the shipped schema, points the library's connection strings at it,
''' and stops it at the end.
''' </summary>
Public Class SqlServerStandIn
    Implements IDisposable

    Public Const DatabaseName As String = "SyveRen"
    Public ReadOnly ConnectionString As String
    Private ReadOnly _process As Process
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "syveren-sql-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(_folder)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()

        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" ""{3}""", Path.Combine(bin, "SqlServerStandIn.exe"), port,
                                                              Path.Combine(_folder, DatabaseName & ".db"), Path.Combine(bin, "Databases", "Schema.sql")))
        psi.UseShellExecute = False
        _process = Process.Start(psi)
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do
            Try
                Using c As New TcpClient()
                    c.Connect(IPAddress.Loopback, port)
                End Using
                Exit Do
            Catch ex As SocketException
                If _process.HasExited OrElse Date.Now > deadline Then Throw New InvalidOperationException("The SQL Server stand-in did not start.", ex)
                Threading.Thread.Sleep(100)
            End Try
        Loop

        ConnectionString = SyveRen.Databases._Databases.CreateStringConnection("127.0.0.1," & port, DatabaseName, "sa", "standin")
        SyveRen.Databases._Databases.StringaConnessione_Comuni = ConnectionString
        SyveRen.Databases._Databases.StringaConnessione_DLookup = ConnectionString

        ' One shared data set: the library reads TbComuni once per process, so every row any test needs goes in here.
        Execute("INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES " &
                "('H501', 'ROMA', 'RM', '00118', 0, 0, 8, '058091', '1871-01-01', NULL), ('A345', 'L''AQUILA', 'AQ', '67100', 1, 0, 1, '066049', '1861-03-17', NULL), " &
                "('D620', 'FIUME', 'FU', '', 0, 1, 7, NULL, '1924-01-01', '1947-09-15'), ('Z112', 'GERMANIA', '', NULL, 0, 0, 0, NULL, '1861-01-01', NULL), " &
                "('Z313', 'COSTA D''AVORIO', '', NULL, 0, 0, 0, NULL, '1960-08-07', NULL), ('Z118', 'JUGOSLAVIA', '', NULL, 0, 1, 0, NULL, '1918-12-01', '1992-04-27')")
        Execute("INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (1, 'VIA', 1, NULL, 1), (2, 'PIAZZA', 1, NULL, 1), (12, 'VIA PRIVATA', 1, 1, 1)")
        Execute("INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('RM', 'ROMA'), ('MI', 'MILANO'), ('AQ', 'L''AQUILA')")
    End Sub

    ''' <summary>Runs one statement with values @p0, @p1 ... through SqlClient, e.g. to insert a test's rows.</summary>
    Public Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cn As New SqlClient.SqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New SqlClient.SqlCommand(sql, cn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit(5000)
        _process.Dispose()
        Try
            Directory.Delete(_folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
