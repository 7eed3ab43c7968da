' Stand-in for Microsoft SQL Server: one client connection speaking TDS 7.4 (no encryption).
' Requests: PRELOGIN, LOGIN7, SQLBatch, RPC (sp_executesql), Attention.
' Answers: LOGINACK/ENVCHANGE/DONE, COLMETADATA/ROW/DONE result sets, ERROR tokens.
Imports System.Net.Sockets

Friend Class TdsSession

    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' Latin1 General, CI_AS (code page 1252)

    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _engine As Engine
    Private _packetSize As Integer = 4096
    Private _database As String

    Public Sub New(ByVal client As TcpClient, ByVal engine As Engine)
        _client = client
        _stream = client.GetStream()
        _engine = engine
        _database = engine.DatabaseName
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim msg As Byte() = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(msg)
                    Case &H1 : Batch(msg)
                    Case &H3 : Rpc(msg)
                    ' An attention only gets its acknowledging DONE; each request has already run
                    ' to the end before the next message is read, so nothing is cancelled the way
                    ' SQL Server would.
                    Case &H6
                        Dim w As New TdsWriter
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w)
                    Case Else
                        Dim w As New TdsWriter
                        w.ErrorToken(40000, 16, "The SQL Server stand-in does not handle TDS message type " & type & ".")
                        w.Done(&HFD, &H2, 0, 0)
                        Send(w)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            _client.Close()
        End Try
    End Sub

#Region "Packets"

    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            type = header(0)
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim body(length - 9) As Byte
            If Not ReadExactly(body, length - 8) Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Function ReadExactly(ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = _stream.Read(buffer, read, count - read)
            If n <= 0 Then Return False
            read += n
        End While
        Return True
    End Function

    Private Sub Send(ByVal w As TdsWriter, Optional ByVal type As Byte = &H4)
        Dim data As Byte() = w.ToArray()
        Dim maxBody As Integer = _packetSize - 8
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim n As Integer = Math.Min(maxBody, data.Length - offset)
            Dim last As Boolean = offset + n >= data.Length
            Dim packet(n + 7) As Byte
            packet(0) = type
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(6) = packetId
            Buffer.BlockCopy(data, offset, packet, 8, n)
            _stream.Write(packet, 0, packet.Length)
            offset += n
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub

#End Region

#Region "Login"

    ''' <summary>
    ''' Encryption is always refused with ENCRYPT_NOT_SUP, so a client that requires encryption
    ''' cannot connect, whereas SQL Server can negotiate TLS.
    ''' </summary>
    Private Sub PreLogin()
        ' Options: VERSION, ENCRYPTION (not supported: no TLS at all), INSTOPT, MARS.
        Dim w As New TdsWriter
        Dim dataStart As Integer = 4 * 5 + 1
        Dim lengths As Integer() = {6, 1, 1, 1}
        Dim offset As Integer = dataStart
        For i As Integer = 0 To 3
            w.Byte(CByte(i))
            w.U16BE(offset)
            w.U16BE(lengths(i))
            offset += lengths(i)
        Next
        w.Byte(&HFF)
        w.Bytes({15, 0, 0, 0, 0, 0}) ' version 15.0
        w.Byte(2)                    ' ENCRYPT_NOT_SUP
        w.Byte(0)                    ' instance matches
        w.Byte(0)                    ' no MARS
        Send(w)
    End Sub

    ''' <summary>
    ''' Only the packet size and the database name are read from LOGIN7; user name and password are
    ''' never checked, unlike SQL Server, which authenticates every login.
    ''' </summary>
    Private Sub Login(ByVal msg As Byte())
        _packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(msg, 8)))
        Dim dbOffset As Integer = BitConverter.ToUInt16(msg, 68)
        Dim dbLength As Integer = BitConverter.ToUInt16(msg, 70)
        Dim wanted As String = Encoding.Unicode.GetString(msg, dbOffset, dbLength * 2)

        Dim w As New TdsWriter
        If wanted.Length > 0 AndAlso Not _engine.DatabaseExists(wanted) Then
            w.ErrorToken(4060, 11, "Cannot open database """ & wanted & """ requested by the login. The login failed.")
            w.Done(&HFD, &H2, 0, 0)
            Send(w)
            Return
        End If
        If wanted.Length > 0 Then _database = wanted

        w.EnvChange(1, _database, "master")
        w.EnvChangeBytes(7, Collation)
        ' LOGINACK: interface SQL, TDS 7.4, program name and version.
        Dim ack As New TdsWriter
        ack.Byte(1)
        ack.Bytes({&H74, &H0, &H0, &H4})
        ack.BVarChar("SqlServerStandIn")
        ack.Bytes({15, 0, 7, &HD0})
        w.Byte(&HAD)
        w.U16(ack.Length)
        w.Bytes(ack.ToArray())
        w.EnvChange(4, _packetSize.ToString(), "4096")
        w.Done(&HFD, 0, 0, 0)
        Send(w)
    End Sub

#End Region

#Region "Requests"

    Private Sub Batch(ByVal msg As Byte())
        Dim headers As Integer = BitConverter.ToInt32(msg, 0)
        Dim sql As String = Encoding.Unicode.GetString(msg, headers, msg.Length - headers)
        Reply(_engine.Execute(sql, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), _database), False)
    End Sub

    Private Sub Rpc(ByVal msg As Byte())
        Dim r As New TdsReader(msg)
        r.Skip(BitConverter.ToInt32(msg, 0))
        Dim nameLength As Integer = r.U16()
        Dim procName As String
        If nameLength = &HFFFF Then
            Dim procId As Integer = r.U16()
            procName = If(procId = 10, "sp_executesql", "#" & procId)
        Else
            procName = r.Chars(nameLength)
        End If
        r.U16() ' option flags

        Dim values As New List(Of KeyValuePair(Of String, Object))
        While Not r.AtEnd
            Dim name As String = r.Chars(r.Byte())
            ' The flags are ignored, so output parameters are never sent back as RETURNVALUE
            ' tokens as SQL Server would.
            r.Byte() ' status flags
            values.Add(New KeyValuePair(Of String, Object)(name, r.TypedValue()))
        End While

        If Not procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse values.Count = 0 Then
            Dim w As New TdsWriter
            w.ErrorToken(2812, 16, "Could not find stored procedure '" & procName & "'.")
            w.Done(&HFE, &H2, 0, 0)
            Send(w)
            Return
        End If

        ' sp_executesql: @stmt, @params (declarations), then the named values.
        Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' The @params declarations in the second value are skipped and types come only from the
        ' values sent, whereas SQL Server converts each value to its declared type.
        For i As Integer = 2 To values.Count - 1
            params(values(i).Key) = values(i).Value
        Next
        Reply(_engine.Execute(CStr(values(0).Value), params, _database), True)
    End Sub

    Private Sub Reply(ByVal results As List(Of StatementResult), ByVal inProc As Boolean)
        Dim w As New TdsWriter
        Dim failed As Boolean = False
        Dim doneToken As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        For i As Integer = 0 To results.Count - 1
            Dim res As StatementResult = results(i)
            Dim more As Integer = If(inProc OrElse i < results.Count - 1, &H1, 0)
            If res.ErrorMessage IsNot Nothing Then
                w.ErrorToken(res.ErrorNumber, 16, res.ErrorMessage)
                w.Done(doneToken, &H2 Or more, 0, 0)
                failed = True
                Exit For
            End If
            If res.NewDatabase IsNot Nothing Then
                w.EnvChange(1, res.NewDatabase, _database)
                _database = res.NewDatabase
                w.Done(doneToken, more, 0, 0)
            ElseIf res.Columns IsNot Nothing Then
                w.ColMetadata(res.Columns, Collation)
                For Each row As Object() In res.Rows
                    w.Row(res.Columns, row)
                Next
                w.Done(doneToken, &H10 Or more, &HC1, res.Rows.Count)
            ElseIf res.Count >= 0 Then
                w.Done(doneToken, &H10 Or more, 0, res.Count)
            Else
                w.Done(doneToken, more, 0, 0)
            End If
        Next
        If results.Count = 0 AndAlso Not inProc Then w.Done(&HFD, 0, 0, 0)
        If inProc Then
            w.Byte(&H79)
            w.Int(If(failed, -6, 0))
            w.Done(&HFE, If(failed, &H2, 0), 0, 0)
        End If
        Send(w)
    End Sub

#End Region

End Class
