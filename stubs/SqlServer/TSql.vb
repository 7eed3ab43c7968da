' Stand-in for Microsoft SQL Server: a small T-SQL to SQLite translation.
' Tokens are rewritten, never whole statements: N'..' literals, dbo. prefixes, ISNULL/LEN/SUBSTRING, CONVERT(type, x),
' + between strings, TOP n, CLUSTERED, (MAX). sys.* names are real tables of an attached database, and
' DB_ID and GETDATE are SQLite functions (see Engine). Square brackets are SQLite identifiers already.

Friend Enum TokenKind
    Space
    Word
    Quoted   ' [name] or "name"
    Str      ' '...' (an N prefix is dropped)
    Num
    Param    ' @name
    Sym
End Enum

Friend Class Token
    Public Kind As TokenKind
    Public Text As String

    Public Sub New(ByVal kind As TokenKind, ByVal text As String)
        Me.Kind = kind
        Me.Text = text
    End Sub

    Public Function [Is](ByVal s As String) As Boolean
        Return (Kind = TokenKind.Word OrElse Kind = TokenKind.Sym) AndAlso String.Equals(Text, s, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Identifier without its brackets.</summary>
    Public ReadOnly Property Name As String
        Get
            If Kind = TokenKind.Quoted Then Return Text.Substring(1, Text.Length - 2).Replace("]]", "]").Replace("""""", """")
            Return Text
        End Get
    End Property
End Class

Friend Module TSql

    Public Function Tokenize(ByVal sql As String) As List(Of Token)
        Dim res As New List(Of Token)
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            Dim start As Integer = i
            If Char.IsWhiteSpace(c) Then
                While i < sql.Length AndAlso Char.IsWhiteSpace(sql(i)) : i += 1 : End While
                res.Add(New Token(TokenKind.Space, " "))
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf : i += 1 : End While
                res.Add(New Token(TokenKind.Space, " "))
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim e As Integer = sql.IndexOf("*/", i + 2)
                i = If(e < 0, sql.Length, e + 2)
                res.Add(New Token(TokenKind.Space, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1 : start = i
                i += 1
                Do While i < sql.Length
                    If sql(i) = "'"c Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = "'"c Then i += 2 Else Exit Do
                    Else
                        i += 1
                    End If
                Loop
                i = Math.Min(i + 1, sql.Length)
                res.Add(New Token(TokenKind.Str, sql.Substring(start, i - start)))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close As Char = If(c = "["c, "]"c, """"c)
                i += 1
                Do While i < sql.Length
                    If sql(i) = close Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = close Then i += 2 Else Exit Do
                    Else
                        i += 1
                    End If
                Loop
                i = Math.Min(i + 1, sql.Length)
                res.Add(New Token(TokenKind.Quoted, sql.Substring(start, i - start)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "@"c Then
                i += 1
                While i < sql.Length AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_#@$".IndexOf(sql(i)) >= 0) : i += 1 : End While
                res.Add(New Token(If(c = "@"c, TokenKind.Param, TokenKind.Word), sql.Substring(start, i - start)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < sql.Length AndAlso Char.IsDigit(sql(i + 1))) Then
                While i < sql.Length AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                res.Add(New Token(TokenKind.Num, sql.Substring(start, i - start)))
            Else
                Dim two As String = If(i + 1 < sql.Length, sql.Substring(i, 2), "")
                i += If(two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "||", 2, 1)
                res.Add(New Token(TokenKind.Sym, sql.Substring(start, i - start)))
            End If
        End While
        Return res
    End Function

    ''' <summary>Statements of a batch, split at ';', without spaces.</summary>
    Public Function Statements(ByVal toks As List(Of Token)) As List(Of List(Of Token))
        Dim res As New List(Of List(Of Token))
        Dim cur As New List(Of Token)
        For Each t As Token In toks
            If t.Is(";") Then
                If cur.Count > 0 Then res.Add(cur)
                cur = New List(Of Token)
            ElseIf t.Kind <> TokenKind.Space Then
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    ''' <summary>Index of the parenthesis closing the one at open.</summary>
    Public Function Closing(ByVal toks As List(Of Token), ByVal open As Integer) As Integer
        Dim depth As Integer = 0
        For i As Integer = open To toks.Count - 1
            If toks(i).Is("(") Then depth += 1
            If toks(i).Is(")") Then depth -= 1 : If depth = 0 Then Return i
        Next
        Return toks.Count - 1
    End Function

    ''' <summary>Splits toks(from..to) at commas outside parentheses.</summary>
    Public Function SplitTop(ByVal toks As List(Of Token), ByVal from As Integer, ByVal [to] As Integer, Optional ByVal sep As String = ",") As List(Of List(Of Token))
        Dim res As New List(Of List(Of Token))
        Dim cur As New List(Of Token)
        Dim depth As Integer = 0
        For i As Integer = from To [to]
            Dim t As Token = toks(i)
            If t.Is("(") Then depth += 1
            If t.Is(")") Then depth -= 1
            If depth = 0 AndAlso t.Is(sep) Then
                res.Add(cur)
                cur = New List(Of Token)
            Else
                cur.Add(t)
            End If
        Next
        res.Add(cur)
        Return res
    End Function

End Module

''' <summary>Translates one statement and types its select list, knowing the tables' columns and the parameters.</summary>
Friend Class Translator
    Private ReadOnly _columns As List(Of String()) ' table, column, declared type
    Private ReadOnly _params As Dictionary(Of String, Object)
    Private ReadOnly _tables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly Renamed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ISNULL", "ifnull"}, {"LEN", "length"}, {"SUBSTRING", "substr"}}

    Public Sub New(ByVal columns As List(Of String()), ByVal params As Dictionary(Of String, Object), ByVal stmt As List(Of Token))
        _columns = columns
        _params = params
        For Each t As Token In stmt
            If t.Kind = TokenKind.Word OrElse t.Kind = TokenKind.Quoted Then _tables.Add(t.Name)
        Next
    End Sub

    Public Function ToSqlite(ByVal stmt As List(Of Token)) As String
        Dim toks As New List(Of Token)(stmt)
        Dim limit As String = Nothing
        If toks(0).Is("SELECT") Then
            Dim k As Integer = If(toks.Count > 1 AndAlso (toks(1).Is("DISTINCT") OrElse toks(1).Is("ALL")), 2, 1)
            ' TOP is turned into a LIMIT appended after the whole statement, and TOP n PERCENT and
            ' WITH TIES are not translated, unlike SQL Server, which supports both; in a UNION the
            ' LIMIT also covers the whole compound rather than the first SELECT.
            If k < toks.Count - 1 AndAlso toks(k).Is("TOP") Then
                Dim e As Integer = If(toks(k + 1).Is("("), Closing(toks, k + 1), k + 1)
                limit = String.Join(" ", toks.GetRange(k + 1, e - k).Select(Function(t) t.Text))
                toks.RemoveRange(k, e - k + 1)
            End If
        End If
        Dim sb As New StringBuilder
        Emit(toks, sb)
        If limit IsNot Nothing Then sb.Append(" LIMIT ").Append(limit)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' CLUSTERED and NONCLUSTERED are dropped, so SQLite builds ordinary indexes where SQL Server
    ''' would make the named one clustered; LEN becomes length, which counts trailing spaces that
    ''' SQL Server's LEN leaves out.
    ''' </summary>
    Private Sub Emit(ByVal toks As List(Of Token), ByVal sb As StringBuilder)
        Dim i As Integer = 0
        While i < toks.Count
            Dim t As Token = toks(i)
            Dim nextIsOpen As Boolean = i + 1 < toks.Count AndAlso toks(i + 1).Is("(")
            If String.Equals(t.Name, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Is(".") Then
                i += 1
            ElseIf t.Is("CLUSTERED") OrElse t.Is("NONCLUSTERED") Then
            ElseIf t.Is("(") AndAlso i + 2 < toks.Count AndAlso toks(i + 1).Is("MAX") AndAlso toks(i + 2).Is(")") Then
                i += 2 ' NVARCHAR(MAX): SQLite type names take numbers only
            ElseIf t.Kind = TokenKind.Word AndAlso nextIsOpen AndAlso Renamed.ContainsKey(t.Text) Then
                sb.Append(Renamed(t.Text))
            ElseIf t.Is("CONVERT") AndAlso nextIsOpen Then
                ' Only the type and the expression of CONVERT are kept; a third style argument,
                ' which SQL Server uses to format dates and numbers, is dropped.
                Dim e As Integer = Closing(toks, i + 1)
                Dim args As List(Of List(Of Token)) = SplitTop(toks, i + 2, e - 1)
                sb.Append("CAST(")
                Emit(args(1), sb)
                sb.Append(" AS ")
                Emit(args(0), sb)
                sb.Append(")")
                i = e
            ElseIf t.Is("+") AndAlso (IsText(Operand(toks, i, -1)) OrElse IsText(Operand(toks, i, 1))) Then
                sb.Append("||")
            Else
                sb.Append(t.Text)
            End If
            sb.Append(" ")
            i += 1
        End While
    End Sub

    ''' <summary>The operand before (dir -1) or after (dir 1) the operator at index op.</summary>
    Private Function Operand(ByVal toks As List(Of Token), ByVal op As Integer, ByVal dir As Integer) As List(Of Token)
        Dim i As Integer = op + dir
        If i < 0 OrElse i >= toks.Count Then Return New List(Of Token)
        Dim a As Integer = i, b As Integer = i
        If dir < 0 AndAlso toks(i).Is(")") Then
            Dim depth As Integer = 0
            For a = i To 0 Step -1
                If toks(a).Is(")") Then depth += 1
                If toks(a).Is("(") Then depth -= 1 : If depth = 0 Then Exit For
            Next
            If a > 0 AndAlso toks(a - 1).Kind = TokenKind.Word Then a -= 1
        ElseIf dir > 0 AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Is("(") Then
            b = Closing(toks, i + 1)
        ElseIf dir > 0 AndAlso toks(i).Is("(") Then
            b = Closing(toks, i)
        End If
        Return toks.GetRange(a, b - a + 1)
    End Function

    Private Function IsText(ByVal toks As List(Of Token)) As Boolean
        Dim t As String = TypeOf_(toks)
        Return t IsNot Nothing AndAlso (t.Contains("CHAR") OrElse t.Contains("TEXT"))
    End Function

    ''' <summary>Declared T-SQL type of each select-list item (Nothing where unknown), or Nothing for other statements.</summary>
    Public Function SelectTypes(ByVal stmt As List(Of Token)) As List(Of String)
        If Not stmt(0).Is("SELECT") Then Return Nothing
        Dim k As Integer = 1
        If k < stmt.Count AndAlso (stmt(k).Is("DISTINCT") OrElse stmt(k).Is("ALL")) Then k += 1
        If k < stmt.Count AndAlso stmt(k).Is("TOP") Then k = If(stmt(k + 1).Is("("), Closing(stmt, k + 1), k + 1) + 1
        Dim e As Integer = k, depth As Integer = 0
        While e < stmt.Count
            If stmt(e).Is("(") Then depth += 1
            If stmt(e).Is(")") Then depth -= 1
            If depth = 0 AndAlso (stmt(e).Is("FROM") OrElse stmt(e).Is("WHERE") OrElse stmt(e).Is("ORDER") OrElse stmt(e).Is("GROUP") OrElse stmt(e).Is("UNION")) Then Exit While
            e += 1
        End While
        Dim res As New List(Of String)
        For Each item As List(Of Token) In SplitTop(stmt, k, e - 1)
            Dim n As Integer = item.Count
            If n > 2 AndAlso item(n - 2).Is("AS") Then
                item.RemoveRange(n - 2, 2)
            ElseIf n > 1 AndAlso (item(n - 1).Kind = TokenKind.Word OrElse item(n - 1).Kind = TokenKind.Quoted) AndAlso
                   (item(n - 2).Kind <> TokenKind.Sym OrElse item(n - 2).Is(")")) Then
                item.RemoveAt(n - 1)
            End If
            res.Add(TypeOf_(item))
        Next
        Return res
    End Function

    Private Function TypeOf_(ByVal toks As List(Of Token)) As String
        Dim n As Integer = toks.Count
        If n = 0 Then Return Nothing
        If toks(0).Is("(") AndAlso Closing(toks, 0) = n - 1 Then Return TypeOf_(toks.GetRange(1, n - 2))
        Dim parts As List(Of List(Of Token)) = SplitTop(toks, 0, n - 1, "+")
        If parts.Count > 1 Then
            Dim types As List(Of String) = parts.Select(Function(p) TypeOf_(p)).ToList()
            Dim text As String = types.FirstOrDefault(Function(t) t IsNot Nothing AndAlso (t.Contains("CHAR") OrElse t.Contains("TEXT")))
            Return If(text, types(0))
        End If
        If n = 1 Then
            Select Case toks(0).Kind
                Case TokenKind.Str : Return "NVARCHAR"
                Case TokenKind.Num : Return If(toks(0).Text.Contains("."), "FLOAT", "INT")
                Case TokenKind.Word, TokenKind.Quoted : Return ColumnType(toks(0).Name)
                Case TokenKind.Param
                    Dim v As Object = Nothing
                    If _params.TryGetValue(toks(0).Text, v) Then Return ValueType(v)
            End Select
            Return Nothing
        End If
        If n = 3 AndAlso toks(1).Is(".") Then Return ColumnType(toks(2).Name)
        If toks(0).Kind = TokenKind.Word AndAlso toks(1).Is("(") AndAlso Closing(toks, 1) = n - 1 Then
            Dim args As List(Of List(Of Token)) = SplitTop(toks, 2, n - 2)
            Select Case toks(0).Text.ToUpperInvariant()
                Case "ISNULL", "COALESCE" : Return If(TypeOf_(args(0)), TypeOf_(args(args.Count - 1)))
                Case "CONVERT" : Return String.Join("", args(0).Select(Function(t) t.Text))
                Case "CAST"
                    Dim a As Integer = args(0).FindIndex(Function(t) t.Is("AS"))
                    Return String.Join("", args(0).Skip(a + 1).Select(Function(t) t.Text))
                Case "MAX", "MIN", "SUM" : Return TypeOf_(args(0).Where(Function(t) Not t.Is("DISTINCT")).ToList())
                Case "COUNT", "DB_ID", "LEN", "DATALENGTH", "CHARINDEX", "YEAR", "MONTH", "DAY", "DATEDIFF" : Return "INT"
                Case "GETDATE", "DATEADD" : Return "DATETIME"
                Case "UPPER", "LOWER", "LTRIM", "RTRIM", "SUBSTRING", "LEFT", "RIGHT", "REPLACE" : Return "NVARCHAR"
            End Select
        End If
        Return Nothing
    End Function

    ''' <summary>Declared type of a column, looked for first in the tables the statement names.</summary>
    Public Function ColumnType(ByVal column As String) As String
        Dim found As String() = _columns.FirstOrDefault(Function(c) _tables.Contains(c(0)) AndAlso String.Equals(c(1), column, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then found = _columns.FirstOrDefault(Function(c) String.Equals(c(1), column, StringComparison.OrdinalIgnoreCase))
        Return If(found Is Nothing, Nothing, found(2))
    End Function

    Public Shared Function ValueType(ByVal v As Object) As String
        If TypeOf v Is String Then Return "NVARCHAR"
        If TypeOf v Is Integer Then Return "INT"
        If TypeOf v Is Long Then Return "BIGINT"
        If TypeOf v Is Boolean Then Return "BIT"
        If TypeOf v Is Double Then Return "FLOAT"
        If TypeOf v Is Decimal Then Return "DECIMAL(38,4)"
        If TypeOf v Is Date Then Return "DATETIME"
        If TypeOf v Is Byte() Then Return "VARBINARY"
        Return Nothing
    End Function

End Class
