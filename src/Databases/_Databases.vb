Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient

Namespace Databases
Public Module _Databases

#Region "Variabili"

    ''' <summary>
    ''' CreateStringConnection fills in the $ placeholders. Connect Timeout is in seconds.
    ''' </summary>
    Public Const CONNECTION_STRING_TEMPLATE As String = "Data Source=$Server;Initial Catalog=$DataBase;User Id=$saUTE;Password=$saPSW;Connect Timeout=$Timeout;pooling=$Pooling"
    Private _StringaConnessione_DLookup As String = String.Empty
    Public Property StringaConnessione_DLookup As String
        Get
            Return _StringaConnessione_DLookup
        End Get
        Set(value As String)
            ' Trimmed on assignment. Assigning Nothing fails, because Trim is called on it.
            _StringaConnessione_DLookup = value.Trim
        End Set
    End Property

    Private _StringaConnessione_Comuni As String = String.Empty
    Public Property StringaConnessione_Comuni As String
        Get
            Return _StringaConnessione_Comuni
        End Get
        Set(value As String)
            _StringaConnessione_Comuni = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Picks the provider in Dlookup: Access goes through OleDb, SQLServer through SqlClient.
    ''' </summary>
    Public Enum tipoDlookup
        Access
        SQLServer
    End Enum

#End Region

#Region "Metodi"

#Region "Connessione al database"
    Public Function CreateStringConnection(ByVal server As String, ByVal database As String, ByVal user As String, _
                                           ByVal password As String, Optional ByVal timeout As Integer = 300, _
                                           Optional ByVal pooling As Boolean = False) As String
        ' Each placeholder is replaced in turn with the argument text as given. The defaults are a
        ' 300-second timeout and pooling off.
        CreateStringConnection = CONNECTION_STRING_TEMPLATE.Replace("$Server", server)
        CreateStringConnection = CreateStringConnection.Replace("$DataBase", database)
        CreateStringConnection = CreateStringConnection.Replace("$saUTE", user)
        CreateStringConnection = CreateStringConnection.Replace("$saPSW", password)
        CreateStringConnection = CreateStringConnection.Replace("$Timeout", timeout)
        CreateStringConnection = CreateStringConnection.Replace("$Pooling", IIf(pooling, "true", "false"))
    End Function
#End Region

#Region "SQL Injection"

    ''' <summary>
    ''' Cerchiamo di rendere innocuo l'input. 
    ''' </summary>
    ''' <param name="value">Value da controllare</param>
    ''' <returns>Value innocuo, ottenuto sostituendo ' con ''</returns>
    Public Function SqlInjection(ByVal value As String) As String
        ' Doubles single quotes so the text can sit inside a quoted SQL literal: O'Neil becomes
        ' O''Neil. Surrounding spaces are trimmed too.
        Return value.Replace("'", "''").Trim
    End Function

    Public Function SqlInjection_Inverse(ByVal value As String) As String
        ' Collapses doubled quotes and trims. Text that already held '' before SqlInjection does
        ' not come back unchanged.
        Return value.Replace("''", "'").Trim
    End Function
#End Region

#Region "Dlookup"

    ' stringa di connessione anche dà come parametro
    Public Function Dlookup(ByVal campo As String, ByVal tabella As String, ByVal condizione As String, Optional ByVal StringaConnessione As String = "", Optional ByVal tipo As tipoDlookup = tipoDlookup.SQLServer) As Object

        Dim mRet As Object
        Dim OleDBConn As System.Data.OleDb.OleDbConnection
        Dim sqlConn As System.Data.SqlClient.SqlConnection
        Dim mStringaConnessione As String = String.Empty
        Dim mSQLText As String = String.Empty
        OleDBConn = Nothing
        sqlConn = Nothing
        ' An explicit connection string always wins. Access requires one and throws before any
        ' connection is opened. SQLServer falls back to StringaConnessione_DLookup.
        If Len(Trim(StringaConnessione)) > 0 Then
            mStringaConnessione = StringaConnessione
        ElseIf tipo = tipoDlookup.Access Then
            Throw New Exception("Specificare la stringa di connessione")
        ElseIf tipo = tipoDlookup.SQLServer Then
            mStringaConnessione = _StringaConnessione_DLookup
        End If
        ' The field, table and condition are joined as given. A blank or whitespace condition
        ' leaves out WHERE. ExecuteScalar returns the first column of the first row, so extra rows
        ' are ignored and no rows gives Nothing.
        mSQLText = "SELECT " & campo & " FROM " & tabella
        If Len(Trim(condizione)) > 0 Then
            mSQLText = mSQLText & " WHERE " & condizione
        End If
        Try

            mRet = Nothing
            If tipo = tipoDlookup.Access Then
                OleDBConn = New System.Data.OleDb.OleDbConnection(mStringaConnessione)
                OleDBConn.Open()
                Dim dbCommand As OleDbCommand = OleDBConn.CreateCommand()
                dbCommand.CommandText = mSQLText
                mRet = dbCommand.ExecuteScalar
                dbCommand = Nothing

            ElseIf tipo = tipoDlookup.SQLServer Then
                sqlConn = New System.Data.SqlClient.SqlConnection(mStringaConnessione)
                sqlConn.Open()
                Dim dbCommand As SqlCommand = sqlConn.CreateCommand()
                dbCommand.CommandText = mSQLText

                mRet = dbCommand.ExecuteScalar()
                dbCommand = Nothing

            End If
            ' Both Nothing and DBNull become Nothing, so callers make a single check.
            If Not mRet Is Nothing Then
                If Not IsDBNull(mRet) Then
                    Return mRet
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Any error is shown in a message box and Nothing is returned. A failure therefore
            ' looks the same to the caller as an empty result.
            MsgBox(ex.Message)
            Return Nothing
        Finally
            ' Closes whichever connection was opened, including after an exception.
            If Not IsNothing(OleDBConn) Then
                If OleDBConn.State = ConnectionState.Open Then
                    OleDBConn.Close()
                End If
            End If
            If Not IsNothing(sqlConn) Then
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End If

        End Try

    End Function
#End Region


#End Region

    ''' <summary>
    ''' Controlliamo se una tabella è stata aggiornata da una certa data!
    ''' </summary>
    ''' <remarks>
    ''' ATTENZIONE: ad ogni riavvio del server vengono cancellati i relativi dati!
    ''' Gli ultimi dati presenti, quindi, possono non essere reali
    ''' </remarks>
    Public Function CheckTableUpdate(ByVal LastSeek As Date, ByVal ConnString As String, ByVal DbName As String, ByVal ParamArray TableName() As String) As Boolean
        Dim _LastUpdate As Date = Nothing

        'Creazione della where secca
        Dim sWhereSecca As String = ""
        Dim sql As String = ""
        ' Builds "TB.name = @TB0 OR TB.name = @TB1 …", one parameter per table name, numbered in
        ' the same order as the binding loop below.
        For i As Integer = 0 To TableName.Length - 1
            sWhereSecca &= IIf(sWhereSecca <> "", " OR ", "") _
                         & "TB.name = @TB" & i
        Next

        ' USE cannot take a parameter, so the name is bracket-quoted, with "]" doubled to keep it
        ' a single identifier.
        sql = "USE [" & Replace(DbName, "]", "]]") & "]"
        ' Reads the latest last_user_update across the named tables from the index usage
        ' statistics. If there are no rows, ISNULL substitutes 1900-01-01.
        sql &= "; " _
            & "SELECT" & vbTab & "    ISNULL(MAX(US.last_user_update), '1900-01-01') " _
            & "FROM" & vbTab & "        sys.dm_db_index_usage_stats US " _
            & "INNER JOIN " _
            & "  sys.tables TB ON " _
            & "          US.object_id = TB.object_id " _
            & "WHERE " _
            & "       US.database_id = db_id(@DbName) AND " _
            & "         (" & sWhereSecca & "); "
        Using conn As New SqlClient.SqlConnection(ConnString)
            conn.Open()
            Dim cmd As SqlClient.SqlCommand = conn.CreateCommand
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text

            ' Parameter names must match those generated in sWhereSecca: @TB0 binds TableName(0),
            ' and so on.
            cmd.Parameters.AddWithValue("@DbName", DbName)
            For i As Integer = 0 To TableName.Length - 1
                cmd.Parameters.AddWithValue("@TB" & i, TableName(i))
            Next

            'Esecuziamo
            _LastUpdate = cmd.ExecuteScalar
            ' The result is compared strictly with LastSeek. An equal timestamp returns False, and
            ' the 1900-01-01 fallback returns False for any later LastSeek.
            conn.Close()
        End Using
        'Infine facciamo il confronto
        Return _LastUpdate.CompareTo(LastSeek) > 0
    End Function

#Region "Data Table Statiche"

    ''' <summary>
    ''' Lazy cache. The table is loaded on first read of DataTable_Comuni and then reused for as
    ''' long as the module lives, with no refresh.
    ''' </summary>
    Dim _dtComuni As System.Data.DataTable = Nothing
    Friend ReadOnly Property DataTable_Comuni As System.Data.DataTable
        Get
            If IsNothing(_dtComuni) Then

                ' Loads only while the cache is still Nothing. Later reads return the same
                ' DataTable instance.
                _dtComuni = SyveRen.Databases.TbComuni._TbComuni.CaricaDataTable
            End If
            Return _dtComuni
        End Get
    End Property

#End Region

End Module
End Namespace
