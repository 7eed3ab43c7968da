Option Strict On
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl


Namespace XML
''' <summary>
''' Stateless helpers that each apply one XSLT stylesheet to a document, returning the result as
''' text, as a reader or as a new document.
''' </summary>
Public Class XSLT


    ''' <summary>
    ''' Trasforma il documento XML in formato testo, usando un file di istruzioni XSL
    ''' </summary>
    ''' <param name="xmlDoc">Documento da trasformare</param>
    ''' <param name="xsltFile">File XSL da utilizzare per la trasformazione</param>
    ''' <remarks>Il parametro xmlDoc è passato per riferimento, pertanto il chiamante può acquisire l'output direttamente dalla variabile originale che ha passato senza ricorrere per forza al valore di ritorno.</remarks>
    Public Shared Function MergeToString(ByRef xmlDoc As XmlDocument, ByVal xsltFile As String) As String
        Dim sRet As String = String.Empty

        ' The reader is read to the end and then closed, which also releases the memory stream
        ' holding the output.
        Dim oSR As StreamReader = Merge(xmlDoc, xsltFile)

        If Not oSR Is Nothing Then
            sRet = oSR.ReadToEnd
            oSR.Close()
            oSR.Dispose()
        End If

        Return sRet

    End Function

    ''' <summary>
    ''' Trasforma il documento XML in formato testo, usando un documento di istruzioni XSL in formato XML
    ''' </summary>
    ''' <param name="xmlDoc">Documento da trasformare</param>
    ''' <param name="xsltDoc">Documento XML nell'XSL viene memorizzato</param>
    ''' <remarks>Il parametro xmlDoc è passato per riferimento, pertanto il chiamante può acquisire l'output direttamente dalla variabile originale che ha passato senza ricorrere per forza al valore di ritorno.</remarks>
    Public Shared Function MergeToString(ByRef xmlDoc As XmlDocument, ByVal xsltDoc As XmlDocument) As String
        Dim sRet As String = String.Empty

        Dim oSR As StreamReader = Merge(xmlDoc, xsltDoc)

        If Not oSR Is Nothing Then
            sRet = oSR.ReadToEnd
            oSR.Close()
            oSR.Dispose()
        End If

        Return sRet

    End Function

    ''' <summary>
    ''' Trasforma il documento XML in altro documento XML, usando un documento di istruzioni XSL in formato XML
    ''' </summary>
    ''' <param name="xmlDoc">Documento da trasformare</param>
    ''' <param name="xsltDoc">Documento XML nell'XSL viene memorizzato</param>
    ''' <returns>Documento XML trasformato</returns>
    Public Shared Function MergeToXML(ByVal xmlDoc As XmlDocument, ByVal xsltDoc As XmlDocument) As XmlDocument
        Dim oRet As XmlDocument = Nothing

        oRet = New XmlDocument
        ' The transform output must be a well-formed document with a single root element,
        ' otherwise Load throws an XmlException.
        oRet.Load(Merge(xmlDoc, xsltDoc))

        Return oRet

    End Function

    ''' <summary>
    ''' Trasforma il documento XML in altro documento XML, usando un file di istruzioni XSL
    ''' </summary>
    ''' <param name="xmlDoc">Documento da trasformare</param>
    ''' <param name="xsltFile">File XSL da utilizzare per la trasformazione</param>
    ''' <returns>Documento XML trasformato</returns>
    Public Shared Function MergeToXML(ByVal xmlDoc As XmlDocument, ByVal xsltFile As String) As XmlDocument
        Dim oRet As XmlDocument = Nothing

        oRet = New XmlDocument
        oRet.Load(Merge(xmlDoc, xsltFile))

        Return oRet

    End Function

    ''' <summary>
    ''' Converte un documento XML in un nuovo documento XML, utilizzando un XSL il cui percorso è passato come argomento
    ''' </summary>
    ''' <param name="xmlDoc">Documento XML sorgente</param>
    ''' <param name="xsltFile">Percorso del tracciato XSL da utilizzare</param>
    ''' <returns>Documento XML risultante</returns>
    Public Shared Function Merge(ByRef xmlDoc As XmlDocument, ByVal xsltFile As String) As StreamReader
        ' The source is serialised into memory and reparsed into an XPathDocument, a read-only
        ' store suited to XSLT. The transform reads only this snapshot, so the caller's
        ' XmlDocument is never changed by it.
        Dim oCloneXmlDoc As New MemoryStream()
        xmlDoc.Save(oCloneXmlDoc)
        ' Save leaves the stream at its end; without rewinding, the reader would see no content.
        oCloneXmlDoc.Position = 0

        Dim oXmlTextReader As New XmlTextReader(oCloneXmlDoc)

        Dim oXslTransform As New XslCompiledTransform()
        Dim xpd As New XPathDocument(oXmlTextReader)
        Dim outputStream As MemoryStream = New MemoryStream()
        Dim oXmlReaderXsl As XmlReader

        Dim settings As New XmlReaderSettings()
        ' A DTD inside the stylesheet may be parsed, while the Nothing resolver stops any external
        ' DTD or entity from being fetched.
        settings.ProhibitDtd = False
        settings.XmlResolver = Nothing
        oXmlReaderXsl = XmlReader.Create(xsltFile, settings)

        Try
            ' apply the stylesheet to the XML 
            oXslTransform.Load(oXmlReaderXsl)
            ' No XsltArgumentList is passed, so stylesheet parameters keep their default values
            ' and no extension objects are available.
            oXslTransform.Transform(xpd, Nothing, outputStream)
        Catch oEx As Exception
            ' A stylesheet that does not compile, or a transform that fails, reaches the caller.
            Throw
        Finally
            ' The output stream is left open here because it backs the returned reader.
            oXmlReaderXsl.Close()
            oXmlTextReader.Close()
            oCloneXmlDoc.Close()
            oCloneXmlDoc.Dispose()
        End Try

        ' Rewind so the returned reader starts at the first byte of the output.
        outputStream.Position = 0

        ' The caller owns the returned reader and must close it to release the output stream.
        Dim oRet As StreamReader = New StreamReader(outputStream)
        Return oRet
    End Function

    ''' <summary>
    ''' Converte un documento XML in un nuovo documento XML, utilizzando un XSL in formato XML
    ''' </summary>
    ''' <param name="xmlDoc">Documento XML sorgente</param>
    ''' <param name="xsltDoc">Documento XSL in formato XML</param>
    ''' <returns>Documento XML risultante</returns>
    Public Shared Function Merge(ByRef xmlDoc As XmlDocument, ByVal xsltDoc As XmlDocument) As StreamReader
        Dim oCloneXmlDoc As New MemoryStream()
        xmlDoc.Save(oCloneXmlDoc)
        oCloneXmlDoc.Position = 0

        Dim oCloneXMLxslDoc As New MemoryStream()
        ' The stylesheet document is serialised too, so it goes through the same reader settings
        ' as a stylesheet read from a file.
        xsltDoc.Save(oCloneXMLxslDoc)
        oCloneXMLxslDoc.Position = 0

        Dim oXmlTextReader As New XmlTextReader(oCloneXmlDoc)

        Dim oXslTransform As New XslCompiledTransform()
        Dim xpd As New XPathDocument(oXmlTextReader)
        Dim outputStream As MemoryStream = New MemoryStream()
        Dim oXmlReaderXsl As XmlReader

        Dim settings As New XmlReaderSettings()
        settings.ProhibitDtd = False
        settings.XmlResolver = Nothing
        oXmlReaderXsl = XmlReader.Create(oCloneXMLxslDoc, settings)

        Try
            ' apply the stylesheet to the XML 
            oXslTransform.Load(oXmlReaderXsl)
            oXslTransform.Transform(xpd, Nothing, outputStream)
        Catch oEx As Exception
            ' A stylesheet that does not compile, or a transform that fails, reaches the caller.
            Throw
        Finally
            oXmlReaderXsl.Close()
            oXmlTextReader.Close()
            oCloneXmlDoc.Close()
            oCloneXmlDoc.Dispose()
        End Try

        outputStream.Position = 0

        Dim oRet As StreamReader = New StreamReader(outputStream)
        Return oRet
    End Function


End Class
End Namespace
