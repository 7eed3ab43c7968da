' Stand-in for Microsoft SQL Server: runs T-SQL statements on a SQLite file (Mono.Data.Sqlite).
' An in-memory database attached as "sys" holds sys.databases, sys.tables and
' sys.dm_db_index_usage_stats; triggers set last_user_update whenever a table is written.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' Runs T-SQL batches against a SQLite connection: Execute splits each batch into statements and
''' runs them one by one under a lock, RunStatement translates each statement and reads its rows,
''' and SQLite errors are mapped to SQL Server error numbers. Result columns take the type the
''' statement declares, or else the type of the first non-null value, and every value is converted
''' to that type.
''' </summary>
Friend Class StatementResult
    Public Columns As List(Of ResultColumn)
    Public Rows As List(Of Object())
    Public Count As Integer = -1
    Public NewDatabase As String
    Public ErrorNumber As Integer
    Public ErrorMessage As String

    Public Shared Function Failure(ByVal number As Integer, ByVal message As String) As StatementResult
        Return New StatementResult With {.ErrorNumber = number, .ErrorMessage = message}
    End Function
End Class

Friend Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer

    Public Sub New(ByVal number As Integer, ByVal message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Friend Class Engine
    Public Const UserDatabaseId As Integer = 5
    Friend Shared DatabaseNames As String()
    <ThreadStatic> Friend Shared CurrentDatabase As String

    Private ReadOnly _cn As SqliteConnection
    Private ReadOnly _columns As New List(Of String())
    Public ReadOnly DatabaseName As String

    ''' <summary>Opens the SQLite file; an empty one gets the tables and rows of the scripts, in order.</summary>
    Public Sub New(ByVal dbFile As String, ByVal ParamArray scripts() As String)
        DatabaseName = Path.GetFileNameWithoutExtension(dbFile)
        DatabaseNames = {"master", "tempdb", "model", "msdb", DatabaseName}
        SqliteFunction.RegisterFunction(GetType(DbIdFunction))
        SqliteFunction.RegisterFunction(GetType(GetDateFunction))
        _cn = New SqliteConnection("Data Source=" & dbFile)
        _cn.Open()
        Run("ATTACH DATABASE ':memory:' AS sys")
        Run("CREATE TABLE sys.databases (database_id INT PRIMARY KEY, name NVARCHAR(128))")
        Run("CREATE TABLE sys.tables (object_id INT PRIMARY KEY, name NVARCHAR(128))")
        Run("CREATE TABLE sys.dm_db_index_usage_stats (database_id INT, object_id INT, index_id INT, last_user_update DATETIME, PRIMARY KEY (database_id, object_id, index_id))")
        For i As Integer = 0 To DatabaseNames.Length - 1
            Run("INSERT INTO sys.databases VALUES (@id, @name)", i + 1, DatabaseNames(i))
        Next
        If UserTables().Count = 0 Then
            For Each schemaPath In scripts
                For Each batch As String In Regex.Split(File.ReadAllText(schemaPath), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    For Each r As StatementResult In Execute(batch, New Dictionary(Of String, Object), DatabaseName)
                        If r.ErrorMessage IsNot Nothing Then Throw New InvalidDataException(schemaPath & ": " & r.ErrorMessage)
                    Next
                Next
            Next
        End If
        SyncTables()
    End Sub

    Public Function DatabaseExists(ByVal name As String) As Boolean
        Return DatabaseNames.Contains(name, StringComparer.OrdinalIgnoreCase)
    End Function

#Region "SQLite helpers"

    Private Sub Run(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New SqliteCommand(sql, _cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add(New SqliteParameter(Regex.Matches(sql, "@\w+")(i).Value, values(i)))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function UserTables() As List(Of String)
        Dim res As New List(Of String)
        Using cmd As New SqliteCommand("SELECT name FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'", _cn)
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                While rd.Read() : res.Add(rd.GetString(0)) : End While
            End Using
        End Using
        Return res
    End Function

    ''' <summary>Lists every table in sys.tables, gives it write triggers and refreshes the column types.</summary>
    Private Sub SyncTables()
        _columns.Clear()
        For Each t As String In UserTables()
            Dim q As String = "[" & t.Replace("]", "]]") & "]"
            Run("INSERT INTO sys.tables (object_id, name) SELECT (SELECT ifnull(MAX(object_id), 1000) + 1 FROM sys.tables), @name WHERE NOT EXISTS (SELECT 1 FROM sys.tables WHERE name = @name)", t)
            For Each op As String In {"INSERT", "UPDATE", "DELETE"}
                ' Each write is recorded with index_id 1, even on a table that has no clustered
                ' index; SQL Server records such a heap under index_id 0 and keeps a separate row
                ' for each index touched.
                Run("CREATE TEMP TRIGGER IF NOT EXISTS [standin_" & t.Replace("]", "]]") & "_" & op & "] AFTER " & op & " ON " & q &
                    " BEGIN INSERT OR REPLACE INTO dm_db_index_usage_stats VALUES (" & UserDatabaseId & ", (SELECT object_id FROM sys.tables WHERE name = '" & t.Replace("'", "''") & "'), 1, GETDATE()); END")
            Next
            AddColumns("main", t)
        Next
        For Each t As String In {"databases", "tables", "dm_db_index_usage_stats"}
            AddColumns("sys", t)
        Next
    End Sub

    Private Sub AddColumns(ByVal schema As String, ByVal table As String)
        Using cmd As New SqliteCommand("PRAGMA " & schema & ".table_info([" & table.Replace("]", "]]") & "])", _cn)
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                While rd.Read()
                    _columns.Add({table, rd.GetString(1), rd.GetString(2).ToUpperInvariant()})
                End While
            End Using
        End Using
    End Sub

#End Region

#Region "Statements"

    Public Function Execute(ByVal sql As String, ByVal params As Dictionary(Of String, Object), ByVal database As String) As List(Of StatementResult)
        Dim results As New List(Of StatementResult)
        SyncLock _cn
            CurrentDatabase = database
            For Each stmt As List(Of Token) In TSql.Statements(TSql.Tokenize(sql))
                Dim r As StatementResult
                Try
                    r = RunStatement(stmt, params)
                Catch ex As SqlError
                    r = StatementResult.Failure(ex.Number, ex.Message)
                Catch ex As SqliteException
                    r = Failure(ex)
                End Try
                results.Add(r)
                If r.NewDatabase IsNot Nothing Then CurrentDatabase = r.NewDatabase
                ' Stops the batch at the first failed statement, whereas SQL Server goes on after
                ' statement-level errors such as a duplicate key unless XACT_ABORT is on.
                If r.ErrorMessage IsNot Nothing Then Exit For
            Next
        End SyncLock
        Return results
    End Function

    Private Function RunStatement(ByVal stmt As List(Of Token), ByVal params As Dictionary(Of String, Object)) As StatementResult
        If stmt(0).Is("USE") AndAlso stmt.Count = 2 Then
            If Not DatabaseExists(stmt(1).Name) Then Throw New SqlError(911, "Database '" & stmt(1).Name & "' does not exist. Make sure that the name is entered correctly.")
            Return New StatementResult With {.NewDatabase = stmt(1).Name}
        End If
        ' Session options (SET NOCOUNT ON, SET DATEFORMAT ...) change nothing here.
        If stmt(0).Is("SET") AndAlso stmt.Count > 1 AndAlso stmt(1).Kind <> TokenKind.Param Then Return New StatementResult

        Dim tr As New Translator(_columns, params, stmt)
        Dim sql As String = tr.ToSqlite(stmt)
        Dim res As New StatementResult
        Using cmd As New SqliteCommand(sql, _cn)
            For Each p As KeyValuePair(Of String, Object) In params
                If sql.IndexOf(p.Key, StringComparison.OrdinalIgnoreCase) >= 0 Then cmd.Parameters.Add(New SqliteParameter(p.Key, ToSqlite(p.Value)))
            Next
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                If rd.FieldCount > 0 Then
                    res.Rows = New List(Of Object())
                    While rd.Read()
                        Dim row(rd.FieldCount - 1) As Object
                        For i As Integer = 0 To rd.FieldCount - 1
                            row(i) = rd.GetValue(i)
                        Next
                        res.Rows.Add(row)
                    End While
                    res.Columns = New List(Of ResultColumn)
                    Dim types As List(Of String) = tr.SelectTypes(stmt)
                    For i As Integer = 0 To rd.FieldCount - 1
                        Dim declared As String = If(types IsNot Nothing AndAlso types.Count = rd.FieldCount, types(i), Nothing)
                        If declared Is Nothing Then declared = rd.GetDataTypeName(i)
                        res.Columns.Add(MakeColumn(rd.GetName(i), declared, res.Rows, i))
                    Next
                ElseIf stmt(0).Is("INSERT") OrElse stmt(0).Is("UPDATE") OrElse stmt(0).Is("DELETE") Then
                    res.Count = rd.RecordsAffected
                End If
            End Using
        End Using
        If stmt(0).Is("CREATE") OrElse stmt(0).Is("DROP") OrElse stmt(0).Is("ALTER") Then SyncTables()
        Return res
    End Function

    Private Shared Function Failure(ByVal ex As SqliteException) As StatementResult
        Dim msg As String = ex.Message.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Last()
        Dim m As Match = Regex.Match(msg, "no such table: (?:\w+\.)?(.+)")
        If m.Success Then Return StatementResult.Failure(208, "Invalid object name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "no such column: (.+)")
        If m.Success Then Return StatementResult.Failure(207, "Invalid column name '" & m.Groups(1).Value & "'.")
        ' Every SQLite UNIQUE failure is reported as 2627 with PRIMARY KEY wording; SQL Server
        ' names a UNIQUE KEY constraint when that is what was violated, and reports a unique index
        ' violation as 2601.
        If msg.Contains("UNIQUE constraint") Then Return StatementResult.Failure(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" & msg & ").")
        If msg.Contains("NOT NULL constraint") Then Return StatementResult.Failure(515, "Cannot insert the value NULL into a column that does not allow nulls (" & msg & ").")
        If msg.Contains("syntax error") Then Return StatementResult.Failure(102, "Incorrect syntax (" & msg & ").")
        Return StatementResult.Failure(50000, msg)
    End Function

#End Region

#Region "Types"

    Private Shared Function ToSqlite(ByVal v As Object) As Object
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        ' Decimals are bound as doubles, so digits beyond double precision are lost, unlike SQL
        ' Server's exact decimal parameters.
        If TypeOf v Is Decimal Then Return CDbl(v)
        Return v
    End Function

    ''' <summary>The column's SQL Server type: declared by the statement, else the value types; values are converted to it.</summary>
    Private Shared Function MakeColumn(ByVal name As String, ByVal declared As String, ByVal rows As List(Of Object()), ByVal i As Integer) As ResultColumn
        Dim col As ResultColumn = MapType(name, declared)
        If col Is Nothing Then
            Dim sample As Object = rows.Select(Function(r) r(i)).FirstOrDefault(Function(v) Not IsDBNull(v))
            col = MapType(name, If(sample Is Nothing, "INT", Translator.ValueType(sample)))
            If col Is Nothing Then col = New ResultColumn(name, SqlType.NVarChar, 0)
            If col.Type = SqlType.BigInt AndAlso rows.All(Function(r) IsDBNull(r(i)) OrElse (CLng(r(i)) >= Integer.MinValue AndAlso CLng(r(i)) <= Integer.MaxValue)) Then col.Type = SqlType.Int
        End If
        For Each r As Object() In rows
            r(i) = Convert(r(i), col)
            If col.Type = SqlType.NVarChar AndAlso Not IsDBNull(r(i)) AndAlso CStr(r(i)).Length > 4000 Then col.Max = True
            If col.Type = SqlType.VarBinary AndAlso Not IsDBNull(r(i)) AndAlso CType(r(i), Byte()).Length > 8000 Then col.Max = True
        Next
        Return col
    End Function

    Private Shared Function MapType(ByVal name As String, ByVal declared As String) As ResultColumn
        If String.IsNullOrEmpty(declared) Then Return Nothing
        Dim m As Match = Regex.Match(declared.ToUpperInvariant(), "^\s*\[?(\w+)\]?\s*(?:\(\s*(\w+)\s*(?:,\s*(\d+)\s*)?\))?")
        Dim scale As Integer = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0)
        ' SMALLINT and TINYINT come back as int, DATE, SMALLDATETIME and DATETIME2 as datetime,
        ' CHAR and VARCHAR as nvarchar, and UNIQUEIDENTIFIER as a string, where SQL Server keeps
        ' each of these types.
        Select Case m.Groups(1).Value
            Case "INT", "INTEGER", "SMALLINT", "TINYINT" : Return New ResultColumn(name, SqlType.Int, 0)
            Case "BIGINT" : Return New ResultColumn(name, SqlType.BigInt, 0)
            Case "BIT" : Return New ResultColumn(name, SqlType.Bit, 0)
            Case "FLOAT", "REAL", "DOUBLE" : Return New ResultColumn(name, SqlType.Float, 0)
            Case "DECIMAL", "NUMERIC" : Return New ResultColumn(name, SqlType.Decimal, scale)
            Case "MONEY", "SMALLMONEY" : Return New ResultColumn(name, SqlType.Decimal, 4)
            Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2" : Return New ResultColumn(name, SqlType.DateTime, 0)
            Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "UNIQUEIDENTIFIER" : Return New ResultColumn(name, SqlType.NVarChar, 0)
            Case "BINARY", "VARBINARY", "IMAGE" : Return New ResultColumn(name, SqlType.VarBinary, 0)
        End Select
        Return Nothing
    End Function

    ''' <summary>SQL Server's implicit conversion of a stored value to the column type ('' gives 0, 1900-01-01 ...).</summary>
    Private Shared Function Convert(ByVal v As Object, ByVal col As ResultColumn) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Dim s As String = If(TypeOf v Is String, CStr(v).Trim(), Nothing)
        Try
            Select Case col.Type
                Case SqlType.Int, SqlType.BigInt
                    Dim l As Long
                    If s IsNot Nothing Then
                        l = If(s.Length = 0, 0L, Long.Parse(s, inv))
                    ElseIf TypeOf v Is Boolean Then
                        l = If(CBool(v), 1L, 0L)
                    Else
                        l = CLng(Math.Truncate(System.Convert.ToDouble(v, inv)))
                    End If
                    Return If(col.Type = SqlType.Int, CObj(CInt(l)), CObj(l))
                Case SqlType.Bit
                    If s IsNot Nothing Then
                        If s.Length = 0 Then Return False
                        If s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return Boolean.Parse(s)
                        Return Double.Parse(s, inv) <> 0
                    End If
                    Return System.Convert.ToDouble(v, inv) <> 0
                Case SqlType.Float
                    Return If(s IsNot Nothing AndAlso s.Length = 0, 0.0, System.Convert.ToDouble(v, inv))
                Case SqlType.Decimal
                    ' An empty string gives 0 here, whereas SQL Server raises a conversion error
                    ' when converting an empty string to decimal or numeric.
                    Return If(s IsNot Nothing AndAlso s.Length = 0, 0D, System.Convert.ToDecimal(v, inv))
                Case SqlType.DateTime
                    If TypeOf v Is Date Then Return v
                    If s IsNot Nothing Then Return If(s.Length = 0, New Date(1900, 1, 1), Date.Parse(s, inv))
                    Return New Date(1900, 1, 1).AddDays(System.Convert.ToDouble(v, inv))
                Case SqlType.VarBinary
                    Return If(TypeOf v Is Byte(), v, Encoding.Unicode.GetBytes(System.Convert.ToString(v, inv)))
                Case Else
                    If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", inv)
                    If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
                    If TypeOf v Is Byte() Then Return BitConverter.ToString(CType(v, Byte())).Replace("-", "")
                    Return System.Convert.ToString(v, inv)
            End Select
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
            Throw New SqlError(245, "Conversion failed when converting the value '" & System.Convert.ToString(v, inv) & "' to data type " & col.Type.ToString().ToLowerInvariant() & ".")
        End Try
    End Function

#End Region

End Class

''' <summary>DB_ID([name]): the database's id, NULL when unknown.</summary>
<SqliteFunction(Name:="DB_ID", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class DbIdFunction
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim name As String = If(args.Length = 0, Engine.CurrentDatabase, System.Convert.ToString(args(0)))
        Dim i As Integer = Array.FindIndex(Engine.DatabaseNames, Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        Return If(i < 0, CObj(DBNull.Value), CObj(CLng(i + 1)))
    End Function
End Class

''' <summary>GETDATE(): the local time, as the stand-in stores dates.</summary>
<SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class GetDateFunction
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function
End Class
