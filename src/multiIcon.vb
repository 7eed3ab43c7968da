' Reads an icon container holding several images from an Icon, a stream, a file or a bitmap, lets
' callers pick, add and remove images, and writes the set back as one icon. Every input becomes a
' MemoryStream that Initialize passes first to iconHeader, which reads the six-byte header, and
' then to one iconEntry per image, which reads its 16-byte directory record and copies that
' image's bytes. AddIcon and RemoveIcon keep the header count and the image list in step, and both
' drive the lookups and SalvaOnMemory. When built from a file, that file is remembered so that
' Salva with no arguments writes back to it.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Drawing2D

Public Class multiIcon
	Private _header As iconHeader
	Private _icons As New ArrayList
	''' <summary>
	''' Set only by the file constructors; while it is Nothing, Salva without arguments returns an
	''' in-memory Icon instead of writing a file.
	''' </summary>
	Private _file As FileInfo = Nothing
	Public Enum typeFind
		Equals
		LessThanOrEqualsTo
		GreaterThanOrEqualsTo
	End Enum
	Public Sub New()
		_header = New iconHeader
	End Sub

	Public Sub New(ByVal ico As Icon)
		Dim ms As New MemoryStream

		' Icon.Save leaves the stream positioned at its end, which is why Initialize seeks back to
		' the start before parsing.
		ico.Save(ms)
		Initialize(ms)
	End Sub

	Public Sub New(ByVal mem As MemoryStream)
		Initialize(mem)
	End Sub

	Public Sub New(ByVal filename As String)
		If filename.Length = 0 Then
			' A blank name raises NullReferenceException and a missing file raises
			' FileNotFoundException, both before any reading.
			Throw New NullReferenceException
		Else
			If Not File.Exists(filename) Then
				Throw New FileNotFoundException
			End If
		End If
		_file = New FileInfo(filename)

		Dim ms As MemoryStream = ReadIcoFile(filename)

		Initialize(ms)
	End Sub

	Public Sub New(ByVal file As FileInfo)
		If IsNothing(file) Then
			Throw New NullReferenceException
		Else
			If Not file.Exists Then
				Throw New FileNotFoundException
			End If
		End If
		_file = file
		Dim ms As MemoryStream = ReadIcoFile(_file.FullName)

		Initialize(ms)
	End Sub

	Public Sub New(ByVal bmp As Bitmap)
		Me.New(Icon.FromHandle(bmp.GetHicon))
	End Sub

	''' <summary>
	''' Parses a whole icon file held in memory: a 6-byte header, then one 16-byte directory entry
	''' per image. A stored width or height of zero means 256, so every entry, 256x256 included,
	''' is kept and Count keeps matching the image list.
	''' </summary>
	Private Sub Initialize(ByVal icoStream As MemoryStream)
		icoStream.Seek(0, SeekOrigin.Begin)

		_header = New iconHeader(icoStream)
		For i As Int32 = 0 To _header.Count - 1
			_icons.Add(New iconEntry(_header, icoStream))
		Next
	End Sub
	Private Function ReadIcoFile(ByVal filename As String) As MemoryStream
		Dim fs As New FileStream(filename, FileMode.Open, FileAccess.Read)

		Dim ico(fs.Length) As Byte
		fs.Read(ico, 0, fs.Length)
		fs.Close()

		Dim ms As New MemoryStream(ico)

		Return ms
	End Function

	Public ReadOnly Property Header() As iconHeader
		Get
			Return _header
		End Get
	End Property
	Default Public ReadOnly Property Image(ByVal index As Integer) As iconEntry
		Get
			Return _icons(index)
		End Get
	End Property
	Default Public ReadOnly Property Image(ByVal size As Size, Optional ByVal tipo As typeFind = typeFind.Equals) As iconEntry
		Get
			Dim fnd As iconEntry = Nothing
			' An exact size ends the search; otherwise the last entry in list order that meets the
			' bound wins, not the nearest. Example: entries 16, 32, 48 and a request for 40 with
			' LessThanOrEqualsTo return 32, but with the list ordered 32, 16, 48 they return 16.
			' Nothing is returned when no entry fits.
			For i As Int32 = 0 To _header.Count - 1
				Dim iconSize As Size = _icons(i).Size
				' Sizes are compared through their text form, so only an identical width and
				' height count as an exact match.
				If iconSize.ToString = size.ToString OrElse ((tipo = typeFind.LessThanOrEqualsTo AndAlso (iconSize.Width <= size.Width AndAlso iconSize.Height <= size.Height)) OrElse (tipo = typeFind.GreaterThanOrEqualsTo AndAlso (iconSize.Width >= size.Width AndAlso iconSize.Height >= size.Height))) Then
					fnd = _icons(i)
				End If
				If iconSize.ToString = size.ToString Then
					Exit For
				End If
			Next
			Return fnd
		End Get
	End Property
	Public Sub AddIcon(ByVal ico As iconEntry)
		_header.Add()
		_icons.Add(ico)
	End Sub

	Public Sub AddIcon(ByVal ico As Icon)
		_header.Add()
		' Only the first image of the given Icon is added, even when it holds several.
		_icons.Add(New multiIcon(ico).Image(0))
	End Sub
	Public Sub AddIcon(ByVal bmp As Bitmap)
		AddIcon(Icon.FromHandle(bmp.GetHicon))
	End Sub

	Public Sub RemoveIcon(ByVal index As Integer)
		If index < 0 OrElse index >= _icons.Count Then
			Throw New Exception("Index out of range")
		End If

		_header.Remove()
		_icons.RemoveAt(index)
	End Sub

	Public Function Salva(ByVal file As FileInfo) As Icon
		Return Salva(file.FullName)
	End Function
	Public Function Salva(ByVal filename As String) As Icon
		Dim _icon As Icon
		' Passing True forces the in-memory branch, so this call cannot loop back into saving to
		' the remembered file.
		_icon = Salva(True)

		Dim fs As New FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.Write)
		Dim bw As New BinaryWriter(fs)
		_icon.Save(bw.BaseStream)
		bw.Flush()
		fs.Flush()
		bw.Close()
		fs.Close()

		Return _icon
	End Function

	Public Function Salva(Optional ByVal NoFile As Boolean = False) As Icon
		If Not NoFile AndAlso Not IsNothing(_file) Then
			Return Salva(_file.FullName)
		Else
			Dim mem As New MemoryStream(SalvaOnMemory)
			Return New Icon(mem)
		End If
	End Function

	Private Function SalvaOnMemory() As Byte()
		Dim mem As New MemoryStream
		Dim bw As New BinaryWriter(mem)
		With bw
			.Write(_header.Reserved)
			.Write(Int16.Parse(_header.Type))
			.Write(_header.Count)

			' Images follow the 6-byte header and one 16-byte record per image, so the first
			' starts at 6 + 16 x Count; with three images that is 54, the same as 22 + 16 x 2.
			Dim offset As Int32 = 22
			offset += (16 * (_header.Count - 1))
			' Each record is four single bytes, two Int16 fields and two Int32 fields, 16 bytes in
			' all, which keeps the computed offsets correct.
			For Each item As iconEntry In _icons
				' 256 is stored as 0.
				.Write(CByte(item.Size.Width Mod 256))
				.Write(CByte(item.Size.Height Mod 256))
				.Write(item.ColorCount)
				.Write(item.Reserved)
				.Write(Int16.Parse(item.Planes))
				.Write(item.BitCount)
				.Write(item.BytesInRes)
				.Write(offset)
				offset += item.BytesInRes
			Next
			' Image bytes are written in the same order as the records, so each stored offset
			' points at its own image.
			For Each item As iconEntry In _icons
				.Write(item.arrayByte)
				.Flush()
			Next
		End With
		mem.Flush()
		bw.Close()
		Return mem.ToArray
	End Function
	Public Class iconHeader
		Public Enum typeICO
			Bitmap = 0
			Icon = 1
		End Enum
		Private _reserved As Int16 = 0 '/* Reserved - must be 0 */
		Private _type As typeICO = typeICO.Icon '/* Type: 1=ICO */
		Private _count As Int16 = 0 '/* Number of images */
		Public ReadOnly Property Count() As Int16
			Get
				Return _count
			End Get
		End Property
		Public Property Type() As typeICO
			Get
				Return _type
			End Get
			Set(ByVal value As typeICO)
				_type = value
			End Set
		End Property
		Public Property Reserved() As Int16
			Get
				Return _reserved
			End Get
			Set(ByVal value As Int16)
				_reserved = value
			End Set
		End Property
		Public Sub New(ByVal icoStream As MemoryStream)
			Dim br As New BinaryReader(icoStream)
			_reserved = br.ReadInt16
			_type = br.ReadInt16
			_count = br.ReadInt16
		End Sub
		Public Sub New()
			_reserved = 0
			_type = iconHeader.typeICO.Icon
			_count = 0
		End Sub
		''' <summary>
		''' Friend, so that only the outer class changes the count, and it does so together with its
		''' image list.
		''' </summary>
		Friend Sub Add()
			_count += 1
		End Sub
		Friend Sub Remove()
			_count -= 1
		End Sub
	End Class
	Public Class iconEntry
		Private _header As iconHeader = Nothing
		Private _width As Byte = 0 '/* Width, in pixels, of the image */
		Private _height As Byte = 0 '/* Height, in pixels, of the image */
		Private _colorCount As Byte = 0 '/* Number of colors in image (0 if >=8bpp) */
		Private _reserved As Byte = 0 '/* Reserved ( must be 0) */
		Private _planes As Int16 = 0 '/* Color a Planes */
		Private _bitCount As Int16 = 0 '/* Bits per pixel */
		Private _bytesInRes As Int32 = 0 '/* How many bytes in this resource? */
		Private _imageOffset As Int32 = 0 '/* Where in the file is this image? */
		Private _byteArray() As Byte = {}

		Public Sub New(ByRef header As iconHeader, ByVal icoStream As MemoryStream)
			_header = header
			Dim br As New BinaryReader(icoStream)
			_width = br.ReadByte
			_height = br.ReadByte
			_colorCount = br.ReadByte
			_reserved = br.ReadByte
			_planes = br.ReadInt16
			_bitCount = br.ReadInt16
			_bytesInRes = br.ReadInt32
			_imageOffset = br.ReadInt32
			' The position after the record is saved so that, once the image bytes are copied, the
			' next iconEntry reads the following directory record.
			Dim oldposition As Int32 = icoStream.Position
			' Example: a stream of 1000 bytes with offset 900 and size 200 is refused, since only
			' 100 bytes remain after the offset.
			If _bytesInRes < 0 OrElse _imageOffset < 0 OrElse _imageOffset > icoStream.Length OrElse _bytesInRes > icoStream.Length - _imageOffset Then
				Throw New InvalidDataException("Icon entry data lies outside the icon stream")
			End If
			ReDim _byteArray(_bytesInRes - 1)
			icoStream.Seek(_imageOffset, SeekOrigin.Begin)
			icoStream.Read(_byteArray, 0, _bytesInRes)
			icoStream.Seek(oldposition, SeekOrigin.Begin)
		End Sub

		Public ReadOnly Property Size() As Size
			Get
				Return New Size(If(_width = 0, 256, _width), If(_height = 0, 256, _height))
			End Get
		End Property
		Public ReadOnly Property ColorCount() As Byte
			Get
				Return _colorCount
			End Get
		End Property
		Public ReadOnly Property Reserved() As Byte
			Get
				Return _reserved
			End Get
		End Property
		Public ReadOnly Property Planes()
			Get
				Return _planes
			End Get
		End Property
		Public ReadOnly Property BitCount() As Short
			Get
				Return _bitCount
			End Get
		End Property
		Public ReadOnly Property BytesInRes() As Int32
			Get
				Return _bytesInRes
			End Get
		End Property
		Public ReadOnly Property ImageOffSet()
			Get
				Return _imageOffset
			End Get
		End Property
		Public ReadOnly Property Icon() As Icon
			Get
				' Builds a one-image icon in memory: a header with a count of 1, this entry's
				' record with its data at offset 22 (6 + 16), then the image bytes.
				Dim _msTmp As New MemoryStream
				Dim bw As New BinaryWriter(_msTmp)
				With bw
					.Write(_header.Reserved)
					.Write(Int16.Parse(_header.Type))
					.Write(Int16.Parse(1))

					.Write(_width)
					.Write(_height)
					.Write(_colorCount)
					.Write(_reserved)
					.Write(_planes)
					.Write(_bitCount)
					.Write(_bytesInRes)
					.Write(22)
					.Write(_byteArray)
					.Flush()
				End With
				' The stream is rewound so the Icon constructor reads from the header.
				_msTmp.Seek(0, SeekOrigin.Begin)
				Dim ret As New Icon(_msTmp, _width, _height)
				bw.Close()
				Return ret
			End Get
		End Property

		Friend ReadOnly Property arrayByte() As Byte()
			Get
				' Returns the stored array itself, so changes made through it alter this entry.
				Return _byteArray
			End Get
		End Property
	End Class
End Class
