' Wraps GZip and raw Deflate streams for file-to-file and in-memory use. Each file method loads
' its whole input into memory, writes the result, and records the input and output byte counts in
' m_Original and m_Compressed, which the two properties expose. The counts reflect only the last
' file call that reached its write. Decompress and Deflate decode their input twice: once to count
' the decoded bytes, and once into a buffer of exactly that size. The shared methods turn strings
' or byte arrays into GZip bytes or hex text and back.
Imports System.IO
Imports System.IO.Compression
Public Class VeldalinZip
    ''' <summary>
    ''' Both counts are Integer, while FileStream.Length is Long, so a length above Integer.MaxValue
    ''' raises an overflow error when assigned.
    ''' </summary>
    Private m_Original As Integer = 0
    Private m_Compressed As Integer = 0
    Public Sub New()
        m_Original = 0
        m_Compressed = 0
    End Sub

    Public ReadOnly Property DimensioneOriginale() As Integer
        Get
            Return m_Original
        End Get
    End Property
    Public ReadOnly Property DimensioneCompresso() As Integer
        Get
            Return m_Compressed
        End Get
    End Property
    ''' <summary>
    ''' Thrown by Compress and Inflate when one Read returns fewer bytes than the file length.
    ''' </summary>
    Public Class InputFileCorruptedException
        Inherits Exception

        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by Decompress and Deflate in place of any failure inside their Try block.
    ''' </summary>
    Public Class OutputWriteException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Reads the whole file with a single Read and GZips it to outputName. FileMode.CreateNew makes
    ''' the call fail if outputName already exists. The catch blocks rethrow every exception
    ''' unchanged.
    ''' </summary>
    Public Sub Compress(ByVal inputName As String, ByVal outputName As String)
        Try
            Dim _in As New FileStream(inputName, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The array upper bound is Length - 1, so an empty file gives a zero-length array;
            ' Read then returns 0, which passes the check.
            Dim input As Byte() = New Byte(_in.Length - 1) {}
            If _in.Read(input, 0, input.Length) <> input.Length Then
                _in.Close()
                Throw New InputFileCorruptedException
            End If
            _in.Close()

            Dim _out As New FileStream(outputName, FileMode.CreateNew, FileAccess.Write)
            ' leaveOpen True lets closing zipStream write the GZip footer while _out stays open,
            ' so its Length can still be read.
            Dim zipStream As New GZipStream(_out, CompressionMode.Compress, True)
            zipStream.Write(input, 0, input.Length)
            zipStream.Close()

            m_Original = input.Length
            ' After zipStream.Close all compressed bytes are in _out, so its Length is the
            ' compressed size.
            m_Compressed = _out.Length

            _out.Close()
        Catch ex As System.IO.FileNotFoundException
            Throw
        Catch ex As InputFileCorruptedException
            Throw

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as Compress, but writes raw Deflate data with no GZip header.
    ''' FileMode.Create overwrites an existing output. The input is read outside the Try block.
    ''' </summary>
    Public Sub Inflate(ByVal inputName As String, ByVal outputName As String)
        Dim _in As FileStream
        Dim input As Byte()
        Dim bytesRead As Integer
        _in = New FileStream(inputName, FileMode.Open, FileAccess.Read, FileShare.Read)
        input = New Byte(_in.Length - 1) {}
        bytesRead = _in.Read(input, 0, input.Length)

        If bytesRead <> input.Length Then
            _in.Close()
            Throw New InputFileCorruptedException
        End If
        _in.Close()

        Try
            Dim _out As New FileStream(outputName, FileMode.Create, FileAccess.Write)
            ' CompressionMode.Compress is used here, so the output is the compressed form of the
            ' input.
            Dim zipStream As New DeflateStream(_out, CompressionMode.Compress, True)
            zipStream.Write(input, 0, input.Length)
            zipStream.Close()

            m_Original = input.Length
            m_Compressed = _out.Length

            _out.Close()
        Catch ex As System.IO.FileNotFoundException
            Throw

        Catch ex As InputFileCorruptedException
            Throw
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Decodes a GZip file to originalName. Closing each GZipStream also closes its FileStream,
    ''' because leaveOpen defaults to False, so the second pass opens a new FileStream. Any failure
    ''' becomes an OutputWriteException whose message is the full ex.ToString.
    ''' </summary>
    Public Sub Decompress(ByVal fileName As String, ByVal originalName As String)
        Dim _in As FileStream = Nothing
        Dim zipStream As GZipStream = Nothing

        Try
            _in = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim iCompressedLength As Integer = _in.Length
            zipStream = New GZipStream(_in, CompressionMode.Decompress)

            'Discover where inflater stops
            Const cnBufferSize As Integer = 100
            Dim iOutputLen As Integer = 0
            Dim iInputLen As Integer = 0
            ' The array declared with bound cnBufferSize has 101 elements, and each Read fills at
            ' most 100 of them.
            Dim abDummy(cnBufferSize) As Byte

            Do
                Dim iBytesRead As Integer = zipStream.Read(abDummy, 0, cnBufferSize)
                ' A Read that returns 0 marks the end of the decoded data and ends the counting
                ' pass.
                If iBytesRead = 0 Then
                    Exit Do
                Else
                    iOutputLen += iBytesRead
                    iInputLen += iBytesRead
                End If
            Loop

            zipStream.Close()

            ' Output Stream with uncompressed source states
            _in = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            zipStream = New GZipStream(_in, CompressionMode.Decompress)
            Dim abDecompressed(iInputLen - 1) As Byte
            Dim iLetti As Integer = 0
            ' Read can return fewer bytes than requested, so the offset keeps advancing until the
            ' buffer holds exactly the counted length.
            Do While iLetti < iInputLen
                iLetti += zipStream.Read(abDecompressed, iLetti, iInputLen - iLetti)
            Loop
            zipStream.Close()

            ' Output Original states on the disk
            Dim _out As New FileStream(originalName, FileMode.Create, FileAccess.Write)
            _out.Write(abDecompressed, 0, abDecompressed.Length)
            ' As in Compress, m_Original holds the decoded size and m_Compressed the size of the
            ' GZip file.
            m_Original = _out.Length
            m_Compressed = iCompressedLength
            _out.Close()
        Catch ex As Exception
            Throw New OutputWriteException(ex.ToString)
        Finally

            ' Closes whichever stream objects were assigned last.
            If _in IsNot Nothing Then
                _in.Close()
            End If
            If zipStream IsNot Nothing Then
                zipStream.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The raw-Deflate counterpart of Decompress, with the same two-pass read. Its
    ''' OutputWriteException carries no message and no inner exception.
    ''' </summary>
    Public Sub Deflate(ByVal fileName As String, ByVal originalName As String)
        Dim _in As FileStream = Nothing
        Dim zipStream As DeflateStream = Nothing
        Dim iCompressedLength As Integer = 0
        Try
            _in = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            iCompressedLength = _in.Length
            zipStream = New DeflateStream(_in, CompressionMode.Decompress)

            'Discover where inflater stops
            Const cnBufferSize As Integer = 100
            Dim iOutputLen As Integer = 0
            Dim iInputLen As Integer = 0
            Dim abDummy(cnBufferSize) As Byte

            Do
                Dim iBytesRead As Integer = zipStream.Read(abDummy, 0, cnBufferSize)
                If iBytesRead = 0 Then
                    Exit Do
                Else
                    iOutputLen += iBytesRead
                    iInputLen += iBytesRead
                End If
            Loop

            zipStream.Close()
            System.GC.Collect()

            ' Output Stream with uncompressed source states
            _in = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            zipStream = New DeflateStream(_in, CompressionMode.Decompress)
            Dim abDecompressed(iInputLen - 1) As Byte
            Dim iLetti As Integer = 0
            Do While iLetti < iInputLen
                iLetti += zipStream.Read(abDecompressed, iLetti, iInputLen - iLetti)
            Loop
            zipStream.Close()

            ' Output Original states on the disk
            Dim _out As New FileStream(originalName, FileMode.Create, FileAccess.Write)
            _out.Write(abDecompressed, 0, abDecompressed.Length)
            m_Original = _out.Length
            m_Compressed = iCompressedLength
            _out.Close()
        Catch ex As Exception
            Throw New OutputWriteException()
        Finally
            If _in IsNot Nothing Then
                _in.Close()
            End If
            If zipStream IsNot Nothing Then
                zipStream.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' StreamWriter uses UTF-8 by default. Closing it also closes zipStream and the MemoryStream,
    ''' which writes the GZip footer first. MemoryStream.ToArray still works after close.
    ''' </summary>
    Public Shared Function Compress(ByVal str As String) As Byte()
        Dim ms As New MemoryStream
        Dim zipStream As New GZipStream(ms, CompressionMode.Compress)
        Dim sw As New StreamWriter(zipStream)
        sw.Write(str)
        sw.Close()
        zipStream.Close()
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' Compresses the whole array. ToArray is called after the GZip stream has closed memBuffer, so
    ''' the footer is included.
    ''' </summary>
    Public Shared Function Compress(ByVal file As Byte()) As Byte()
        Dim memBuffer As New MemoryStream
        Dim zipStream As New GZipStream(memBuffer, CompressionMode.Compress)
        zipStream.Write(file, 0, file.Length)
        zipStream.Close()
        Return memBuffer.ToArray()
    End Function
    ''' <summary>
    ''' Returns the GZip bytes of str as hex text through the shared helper; decompressString
    ''' reverses it.
    ''' </summary>
    Public Shared Function compressString(ByVal str As String) As String
        Dim sorgente() As Byte = Compress(str)
        Return SyveRen.Stringhe._Stringhe.ByteToHexString(sorgente)
    End Function
    ''' <summary>
    ''' StreamReader reads the UTF-8 text written by Compress(String) back into a string.
    ''' </summary>
    Public Shared Function Decompress(ByVal compressed() As Byte) As String
        Dim memBuffer As New MemoryStream(compressed)
        Dim zipStream As New GZipStream(memBuffer, CompressionMode.Decompress)
        Dim sr As New StreamReader(zipStream)
        Dim str = sr.ReadToEnd
        sr.Close()
        zipStream.Close()
        Return str
    End Function
    ''' <summary>
    ''' Turns the hex text back into bytes with the helper, then decodes them with Decompress.
    ''' </summary>
    Public Shared Function decompressString(ByVal str As String) As String
        Dim sorgente() As Byte = SyveRen.Stringhe._Stringhe.HexStringToBytes(str)
        Return Decompress(sorgente)
    End Function
End Class
