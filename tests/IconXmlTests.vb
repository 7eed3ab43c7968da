Imports System.Xml

Public Class IconXmlTests
    ' Multi-image icons and XML by path / XSLT.

    ' An .ico file with one 32-bit image per size.
    Friend Shared Function IcoBytes(ParamArray sizes() As Integer) As Byte()
        Dim ms As New MemoryStream, bw As New BinaryWriter(ms)
        ' The icon directory header is reserved 0, type 1, then the image count.
        bw.Write(CShort(0)) : bw.Write(CShort(1)) : bw.Write(CShort(sizes.Length))
        ' Directory entries take 16 bytes each, so image data begins at 6 + 16 × count, which is
        ' 54 for three sizes.
        Dim offset = 6 + 16 * sizes.Length
        For Each s In sizes
            ' Each image is a 40-byte header, 4 bytes per pixel, and an AND mask whose rows are
            ' padded to 32 bits. For 16 that is 40 + 1024 + 64 = 1128 bytes.
            Dim len = 40 + s * s * 4 + ((s + 31) \ 32) * 4 * s
            ' Width and height are single bytes, so 256 is written as 0, as the ICO format
            ' expects. The zero short covers the colour count and the reserved byte.
            bw.Write(CByte(s Mod 256)) : bw.Write(CByte(s Mod 256)) : bw.Write(CShort(0))
            bw.Write(CShort(1)) : bw.Write(CShort(32)) : bw.Write(len) : bw.Write(offset)
            offset += len
        Next
        For Each s In sizes
            ' The header height is s × 2 because an icon bitmap counts its colour and mask halves
            ' together.
            bw.Write(40) : bw.Write(s) : bw.Write(s * 2) : bw.Write(CShort(1)) : bw.Write(CShort(32))
            ' Twenty-four zero bytes fill the six remaining header fields.
            bw.Write(New Byte(23) {})
            ' Every colour byte, alpha included, is 200, and the mask below is all zeros.
            bw.Write(Enumerable.Repeat(CByte(200), s * s * 4).ToArray())
            bw.Write(New Byte(((s + 31) \ 32) * 4 * s - 1) {})
        Next
        Return ms.ToArray()
    End Function

    <Fact>
    Public Sub MultiIcon_()
        Dim dir = Path.Combine(Path.GetTempPath(), "syveren_ico_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim f = Path.Combine(dir, "a.ico")
        File.WriteAllBytes(f, IcoBytes(16, 32, 256))
        Dim mi As New multiIcon(f)
        Assert.Equal(3, mi.Header.Count)
        Assert.Equal(New Size(256, 256), mi(2).Size)
        Assert.Equal(New Size(32, 32), mi(New Size(32, 32)).Size)
        Assert.Null(mi(New Size(24, 24)))
        ' An exact lookup for 24 gives Nothing, while LessThanOrEqualsTo falls back to 16, the
        ' only smaller size.
        Assert.Equal(New Size(16, 16), mi(New Size(24, 24), multiIcon.typeFind.LessThanOrEqualsTo).Size)
        mi.AddIcon((New multiIcon(New MemoryStream(IcoBytes(48))))(0))
        ' Adding 48 and then removing index 0 leaves 32, 256 and 48, the order the saved file
        ' keeps.
        mi.RemoveIcon(0)
        Dim f2 = Path.Combine(dir, "b.ico")
        mi.Salva(f2)
        Dim back As New multiIcon(f2)
        Assert.Equal(3, back.Header.Count)
        Assert.Equal(New Size(32, 32), back(0).Size)
        Assert.Equal(New Size(256, 256), back(New Size(256, 256)).Size)
        Assert.Equal(New Size(48, 48), back(2).Icon.Size)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub XmlParserGetSet()
        Dim doc As New XmlDocument
        doc.LoadXml("<cfg><nome>Mario</nome></cfg>")
        Dim root = doc.DocumentElement
        Assert.Equal("Mario", XML.Parser.GetValue(root, "nome"))
        ' True stores the text as CDATA, so the & stays unescaped, and GetValue returns the plain
        ' text.
        XML.Parser.SetValue(root, "note", "a & b", True)
        Assert.Equal("a & b", XML.Parser.GetValue(root, "note"))
        Assert.Equal("<![CDATA[a & b]]>", root.SelectSingleNode("note").InnerXml)
        ' The existing node is overwritten as plain text.
        XML.Parser.SetValue(root, "nome", "Luigi", False)
        Assert.Equal("Luigi", XML.Parser.GetValue(CType(root.SelectSingleNode("nome"), XmlElement)))
        XML.Parser.SetAttribute(root, "ver", "2")
        Assert.Equal("2", XML.Parser.GetAttribute(root, "ver"))
        ' A missing node reads as an empty string.
        Assert.Equal("", XML.Parser.GetValue(root, "manca"))
    End Sub

    <Fact>
    Public Sub XsltMerge()
        Dim doc As New XmlDocument
        doc.LoadXml("<cfg><nome>Mario</nome><nome>Luigi</nome></cfg>")
        Dim xsl As New XmlDocument
        xsl.LoadXml("<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""xml"" omit-xml-declaration=""yes""/>" &
                    "<xsl:template match=""/""><lista><xsl:for-each select=""cfg/nome""><p><xsl:value-of select="".""/></p></xsl:for-each></lista></xsl:template></xsl:stylesheet>")
        Assert.Equal("<lista><p>Mario</p><p>Luigi</p></lista>", XML.XSLT.MergeToString(doc, xsl))
        Assert.Equal("Luigi", XML.XSLT.MergeToXML(doc, xsl).SelectSingleNode("/lista/p[2]").InnerText)
        Dim xslFile = Path.GetTempFileName()
        xsl.Save(xslFile)
        ' MergeToString accepts the stylesheet as a document or as a file path.
        Assert.Equal("<lista><p>Mario</p><p>Luigi</p></lista>", XML.XSLT.MergeToString(doc, xslFile))
        ' A stylesheet that does not compile is reported, not turned into an empty result.
        xsl.LoadXml(xsl.OuterXml.Replace("cfg/nome", "cfg/["))
        ' cfg/[ is not a valid XPath, so both overloads must throw.
        Assert.ThrowsAny(Of Xsl.XsltException)(Function() XML.XSLT.MergeToString(doc, xsl))
        xsl.Save(xslFile)
        Assert.ThrowsAny(Of Xsl.XsltException)(Function() XML.XSLT.MergeToString(doc, xslFile))
        File.Delete(xslFile)
    End Sub
End Class
