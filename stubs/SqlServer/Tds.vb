' Stand-in for Microsoft SQL Server: TDS token writing and RPC parameter reading.

Friend Enum SqlType
    Int
    BigInt
    Bit
    Float
    [Decimal]
    DateTime
    NVarChar
    VarBinary
End Enum

Friend Class ResultColumn
    Public Name As String
    Public Type As SqlType
    Public Scale As Integer
    Public Max As Boolean ' (max) types, sent as PLP

    Public Sub New(ByVal name As String, ByVal type As SqlType, ByVal scale As Integer)
        Me.Name = name
        Me.Type = type
        Me.Scale = scale
    End Sub
End Class

Friend Class TdsWriter
    Private ReadOnly _ms As New MemoryStream
    Private Shared ReadOnly BaseDate As New Date(1900, 1, 1)

    Public ReadOnly Property Length As Integer
        Get
            Return CInt(_ms.Length)
        End Get
    End Property

    Public Function ToArray() As Byte()
        Return _ms.ToArray()
    End Function

    Public Sub [Byte](ByVal b As Integer)
        _ms.WriteByte(CByte(b And &HFF))
    End Sub

    Public Sub Bytes(ByVal b As Byte())
        _ms.Write(b, 0, b.Length)
    End Sub

    Public Sub U16(ByVal v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub

    Public Sub U16BE(ByVal v As Integer)
        [Byte](v >> 8)
        [Byte](v)
    End Sub

    Public Sub Int(ByVal v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub [Long](ByVal v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub BVarChar(ByVal s As String)
        [Byte](s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(ByVal s As String)
        U16(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub EnvChange(ByVal type As Integer, ByVal newValue As String, ByVal oldValue As String)
        [Byte](&HE3)
        U16(3 + 2 * (newValue.Length + oldValue.Length))
        [Byte](type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    Public Sub EnvChangeBytes(ByVal type As Integer, ByVal newValue As Byte())
        [Byte](&HE3)
        U16(3 + newValue.Length)
        [Byte](type)
        [Byte](newValue.Length)
        Bytes(newValue)
        [Byte](0)
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal severity As Integer, ByVal message As String)
        Dim server As String = "127.0.0.1"
        [Byte](&HAA)
        U16(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4)
        Int(number)
        [Byte](1)
        [Byte](severity)
        UsVarChar(message)
        BVarChar(server)
        BVarChar("")
        Int(1)
    End Sub

    Public Sub Done(ByVal token As Integer, ByVal status As Integer, ByVal curCmd As Integer, ByVal count As Long)
        [Byte](token)
        U16(status)
        U16(curCmd)
        [Long](count)
    End Sub

    ''' <summary>
    ''' Every column is announced as nullable, decimals always with precision 38, and text and
    ''' binary columns only as 8000 or (max) with one fixed collation; SQL Server sends each
    ''' column's real nullability, precision, length and collation.
    ''' </summary>
    Public Sub ColMetadata(ByVal cols As List(Of ResultColumn), ByVal collation As Byte())
        [Byte](&H81)
        U16(cols.Count)
        For Each c As ResultColumn In cols
            Int(0)      ' user type
            U16(&H1) ' nullable
            Select Case c.Type
                Case SqlType.Int : [Byte](&H26) : [Byte](4)
                Case SqlType.BigInt : [Byte](&H26) : [Byte](8)
                Case SqlType.Bit : [Byte](&H68) : [Byte](1)
                Case SqlType.Float : [Byte](&H6D) : [Byte](8)
                Case SqlType.Decimal : [Byte](&H6A) : [Byte](17) : [Byte](38) : [Byte](c.Scale)
                Case SqlType.DateTime : [Byte](&H6F) : [Byte](8)
                Case SqlType.NVarChar : [Byte](&HE7) : U16(If(c.Max, &HFFFF, 8000)) : Bytes(collation)
                Case SqlType.VarBinary : [Byte](&HA5) : U16(If(c.Max, &HFFFF, 8000))
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(ByVal cols As List(Of ResultColumn), ByVal values As Object())
        [Byte](&HD1)
        For i As Integer = 0 To cols.Count - 1
            Dim v As Object = values(i)
            Dim c As ResultColumn = cols(i)
            If v Is Nothing OrElse IsDBNull(v) Then
                Select Case c.Type
                    Case SqlType.NVarChar, SqlType.VarBinary
                        If c.Max Then [Long](-1) Else U16(&HFFFF)
                    Case Else : [Byte](0)
                End Select
                Continue For
            End If
            Select Case c.Type
                Case SqlType.Int : [Byte](4) : Int(CInt(v))
                Case SqlType.BigInt : [Byte](8) : [Long](CLng(v))
                Case SqlType.Bit : [Byte](1) : [Byte](If(CBool(v), 1, 0))
                Case SqlType.Float : [Byte](8) : Bytes(BitConverter.GetBytes(CDbl(v)))
                Case SqlType.Decimal
                    Dim d As Decimal = Math.Round(CDec(v), c.Scale, MidpointRounding.AwayFromZero)
                    Dim bits As Integer() = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(10 ^ c.Scale)))
                    [Byte](17) : [Byte](If(d < 0, 0, 1))
                    Int(bits(0)) : Int(bits(1)) : Int(bits(2)) : Int(0)
                Case SqlType.DateTime
                    Dim dt As Date = CDate(v)
                    Dim days As Integer = CInt((dt.Date - BaseDate).TotalDays)
                    Dim ticks As Long = CLng(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                    If ticks >= 25920000 Then days += 1 : ticks = 0
                    [Byte](8) : Int(days) : Int(CInt(ticks))
                Case SqlType.NVarChar, SqlType.VarBinary
                    Dim b As Byte() = If(c.Type = SqlType.NVarChar, Encoding.Unicode.GetBytes(CStr(v)), CType(v, Byte()))
                    If c.Max Then
                        [Long](b.Length)
                        If b.Length > 0 Then Int(b.Length) : Bytes(b)
                        Int(0)
                    Else
                        U16(b.Length) : Bytes(b)
                    End If
            End Select
        Next
    End Sub
End Class

''' <summary>Reads RPC parameters: name, flags, TYPE_INFO and value.</summary>
Friend Class TdsReader
    Private ReadOnly _b As Byte()
    Private _p As Integer

    Public Sub New(ByVal b As Byte())
        _b = b
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return _p >= _b.Length
        End Get
    End Property

    Public Sub Skip(ByVal n As Integer)
        _p += n
    End Sub

    Public Function [Byte]() As Integer
        _p += 1
        Return _b(_p - 1)
    End Function

    Public Function U16() As Integer
        _p += 2
        Return BitConverter.ToUInt16(_b, _p - 2)
    End Function

    Public Function Take(ByVal n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Buffer.BlockCopy(_b, _p, r, 0, n)
        _p += n
        Return r
    End Function

    Public Function Chars(ByVal n As Integer) As String
        Return Encoding.Unicode.GetString(Take(2 * n))
    End Function

    Public Function TypedValue() As Object
        Dim type As Integer = [Byte]()
        Select Case type
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24 ' INTN, BITN, FLTN, DATETIMN, MONEYN, GUID
                [Byte]()
                Dim len As Integer = [Byte]()
                If len = 0 Then Return DBNull.Value
                Return Fixed(type, Take(len))
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                [Byte]()
                [Byte]()
                Dim scale As Integer = [Byte]()
                Dim len As Integer = [Byte]()
                If len = 0 Then Return DBNull.Value
                Dim b As Byte() = Take(len)
                Dim m(15) As Byte
                Buffer.BlockCopy(b, 1, m, 0, len - 1)
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, CByte(scale))
            Case &H28 ' DATEN
                Dim len As Integer = [Byte]()
                If len = 0 Then Return DBNull.Value
                Dim b As Byte() = Take(3)
                Return New Date(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
            Case &H2A ' DATETIME2N
                Dim scale As Integer = [Byte]()
                Dim len As Integer = [Byte]()
                If len = 0 Then Return DBNull.Value
                Dim b As Byte() = Take(len)
                Dim t As Long = 0
                For i As Integer = len - 4 To 0 Step -1
                    t = (t << 8) Or b(i)
                Next
                Dim d As Integer = b(len - 3) Or (CInt(b(len - 2)) << 8) Or (CInt(b(len - 1)) << 16)
                Return New Date(1, 1, 1).AddDays(d).AddTicks(CLng(t * 10 ^ (7 - scale)))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR, NCHAR, VARCHAR, CHAR, VARBINARY, BINARY
                Dim maxLen As Integer = U16()
                If type <> &HA5 AndAlso type <> &HAD Then Skip(5)
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    Dim total As Long = BitConverter.ToInt64(_b, _p)
                    _p += 8
                    If total = -1 Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim chunk As Integer = BitConverter.ToInt32(_b, _p)
                        _p += 4
                        If chunk = 0 Then Exit Do
                        ms.Write(Take(chunk), 0, chunk)
                    Loop
                    data = ms.ToArray()
                Else
                    Dim len As Integer = U16()
                    If len = &HFFFF Then Return DBNull.Value
                    data = Take(len)
                End If
                Select Case type
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(data)
                    ' VARCHAR and CHAR values are decoded with code page 1252 whatever collation
                    ' their TYPE_INFO carries (skipped above), where SQL Server honours the sent
                    ' collation.
                    Case &HA7, &HAF : Return Encoding.GetEncoding(1252).GetString(data)
                    Case Else : Return data
                End Select
            Case &H30 : Return Fixed(&H26, Take(1))
            Case &H34 : Return Fixed(&H26, Take(2))
            Case &H38 : Return Fixed(&H26, Take(4))
            Case &H7F : Return Fixed(&H26, Take(8))
            Case &H32 : Return Fixed(&H68, Take(1))
            Case &H3E : Return Fixed(&H6D, Take(8))
            Case &H3D : Return Fixed(&H6F, Take(8))
            Case &H1F : Return DBNull.Value
            Case Else
                ' Types not listed here, such as TIME, DATETIMEOFFSET, XML or table-valued
                ' parameters, make the whole request fail, though SQL Server accepts them.
                Throw New NotSupportedException("TDS type 0x" & Hex(type))
        End Select
    End Function

    Private Shared Function Fixed(ByVal type As Integer, ByVal b As Byte()) As Object
        Select Case type
            Case &H26
                Select Case b.Length
                    Case 1 : Return CInt(b(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H68 : Return b(0) <> 0
            Case &H6D : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H6E
                Dim money As Long = If(b.Length = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4))
                Return money / 10000D
            ' A uniqueidentifier parameter becomes its string form rather than a Guid, so SQLite
            ' stores it as text.
            Case &H24 : Return New Guid(b).ToString()
            Case Else ' DATETIMN
                If b.Length = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
        End Select
    End Function
End Class
