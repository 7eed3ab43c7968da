''' <summary>
''' Round-trips data through the Crypto and VeldalinZip helpers and checks that the output matches
''' the input. Symmetric encryption is tested with the default algorithm and with DES, alongside a
''' reversible text encoding, an MD5 digest, and RSA through a named key container. Compression is
''' checked on a 2 MiB file in both file formats, on strings and byte arrays, and on the GZip length
''' footer. Error cases cover an existing target file and input that is not compressed. Each file
''' test works in its own uniquely named temporary folder.
''' </summary>
Public Class CryptoZipTests
    ' Symmetric/asymmetric encryption, hashes and compression.

    <Fact>
    Public Sub SimmetricaEHash()
        ' The encrypted text must differ from the input, and decrypting it with the same key must
        ' restore it exactly.
        Dim t3 = Crypto.CodificaSimmetrica("Testo segreto", "chiave")
        Assert.NotEqual("Testo segreto", t3)
        Assert.Equal("Testo segreto", Crypto.DecodificaSimmetrica(t3, "chiave"))
        ' Accented letters survive the DES round trip, so the text encoding is preserved across
        ' encryption.
        Dim d = Crypto.CodificaSimmetrica("Città già pagata", "chiave", Crypto.TypeSymmetric.DES)
        Assert.Equal("Città già pagata", Crypto.DecodificaSimmetrica(d, "chiave", Crypto.TypeSymmetric.DES))
        Assert.Equal("Perché sì", Crypto.DecodificaMELLAVO(Crypto.CodificaMELLAVO("Perché sì")))
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", Crypto.GenMD5Hash("abc", True, Crypto.TextEncoding.UTF8))
    End Sub

    <Fact>
    Public Sub AsimmetricaAndataERitorno()
        ' Both texts are encrypted before either is decrypted. Both use the same key container
        ' name.
        Dim cif = Crypto.CodificaAsimmetricaToString("Testo riservato", "SyveRenTest", False, Crypto.TypeASymmetric.RSA)
        Dim altro = Crypto.CodificaAsimmetricaToString("Altro testo", "SyveRenTest", False, Crypto.TypeASymmetric.RSA)
        Assert.Equal("Testo riservato", Crypto.DecodificaAsimmetricaToString(cif, "SyveRenTest", False, Crypto.TypeASymmetric.RSA))
        ' The key stays in its container: a second text made with it decrypts too.
        Assert.Equal("Altro testo", Crypto.DecodificaAsimmetricaToString(altro, "SyveRenTest", False, Crypto.TypeASymmetric.RSA))
    End Sub

    <Fact>
    Public Sub ZipFileGrandeEStringa()
        Dim dir = Path.Combine(Path.GetTempPath(), "syveren_zip_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' 2 MiB of byte values 0 to 15 from a fixed seed gives repeatable, compressible data.
        Dim orig(2 * 1024 * 1024 - 1) As Byte
        Dim rnd As New Random(7)
        For i = 0 To orig.Length - 1 : orig(i) = CByte(rnd.Next(16)) : Next
        Dim src = Path.Combine(dir, "a.bin")
        File.WriteAllBytes(src, orig)
        Dim z As New VeldalinZip
        z.Compress(src, Path.Combine(dir, "a.gz"))
        z.Decompress(Path.Combine(dir, "a.gz"), Path.Combine(dir, "a.out"))
        Assert.Equal(orig, File.ReadAllBytes(Path.Combine(dir, "a.out")))
        ' After decompression, DimensioneOriginale holds the length of the restored data.
        Assert.Equal(orig.Length, z.DimensioneOriginale)
        ' Inflate writes the file and Deflate reads it back, and the pair must reproduce the
        ' original bytes.
        z.Inflate(src, Path.Combine(dir, "a.def"))
        z.Deflate(Path.Combine(dir, "a.def"), Path.Combine(dir, "b.out"))
        Assert.Equal(orig, File.ReadAllBytes(Path.Combine(dir, "b.out")))
        Directory.Delete(dir, True)

        Dim s = "Città di Roma, " & New String("x"c, 300)
        Assert.Equal(s, VeldalinZip.decompressString(VeldalinZip.compressString(s)))
        ' The GZip footer ends with the input length: no padding may follow it.
        Dim gz = VeldalinZip.Compress(s)
        ' A GZip stream ends with the input length modulo 2^32 as a little-endian 32-bit value.
        ' Reading the last four bytes therefore gives the UTF-8 byte count of the string.
        Assert.Equal(Text.Encoding.UTF8.GetByteCount(s), BitConverter.ToInt32(gz, gz.Length - 4))
        gz = VeldalinZip.Compress(orig)
        Assert.Equal(orig.Length, BitConverter.ToInt32(gz, gz.Length - 4))
    End Sub

    ' Error paths

    <Fact>
    Public Sub ZipErrori()
        Dim dir = Path.Combine(Path.GetTempPath(), "syveren_zip_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "x.txt"), "ciao")
        File.WriteAllText(Path.Combine(dir, "x.gz"), "non compresso")
        Dim z As New VeldalinZip
        ' The target x.gz already exists, so compressing onto it fails with an IOException.
        Assert.Throws(Of IOException)(Sub() z.Compress(Path.Combine(dir, "x.txt"), Path.Combine(dir, "x.gz")))
        ' Plain text that is not compressed makes Decompress throw OutputWriteException.
        Assert.Throws(Of VeldalinZip.OutputWriteException)(Sub() z.Decompress(Path.Combine(dir, "x.gz"), Path.Combine(dir, "y.txt")))
        Directory.Delete(dir, True)
    End Sub
End Class
