Imports System.Xml
Imports SyveRen.Stringhe

Namespace XML
''' <summary>
''' Classe di base che fornisce metodi utili al parsing e alla gestione di documenti XML.
''' </summary>
Public MustInherit Class Parser

    ''' <summary>
    ''' When built from an XmlDocument this is the caller's own instance, so changes made here and
    ''' by the caller are visible to each other.
    ''' </summary>
    Protected _xmlDoc As XmlDocument = Nothing


    Public Sub New()
        _xmlDoc = New XmlDocument
    End Sub

    Public Sub New(ByVal xml As String)
        Me.New()
        ' A blank or whitespace-only string leaves an empty document with no root; Nothing is not
        ' accepted, because Trim is called on it.
        If xml.Trim.Length > 0 Then
            _xmlDoc.LoadXml(xml)
        End If
    End Sub

    Public Sub New(ByVal xml As XmlDocument)
        Me.New()
        ' Nothing keeps the empty document created by the parameterless constructor.
        If Not IsNothing(xml) Then
            _xmlDoc = xml
        End If
    End Sub

    ''' <summary>
    ''' Restituisce il valore della variabile indicata
    ''' </summary>
    ''' <param name="parentNode">Nodo XML da cui partire</param>
    ''' <param name="nodeName">Nome del nodo da cercare</param>
    Public Shared Function GetValue(ByVal parentNode As System.Xml.XmlElement, ByVal nodeName As String) As String
        ' The path must select an element or nothing; a match on an attribute or text node makes
        ' the conversion throw InvalidCastException.
        Dim oElement As System.Xml.XmlElement = CType(parentNode.SelectSingleNode(nodeName), XmlElement)
        ' A missing element and an empty one both yield an empty string.
        If IsNothing(oElement) Then Return String.Empty
        ' InnerXml, not InnerText, is returned, so child markup and escaped characters come back
        ' as written; "a &amp; b" stays "a &amp; b".
        Dim sRet As String = oElement.InnerXml

        ' Assumes the whole content is one CDATA section: the first 9 and last 3 characters are
        ' cut, so "<![CDATA[x]]>" becomes "x".
        If sRet.StartsWith("<![CDATA[") Then
            sRet = sRet.Substring("<![CDATA[".Length)
            sRet = sRet.Substring(0, sRet.Length - "]]>".Length)
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Restituisce il valore della variabile corrente
    ''' </summary>
    ''' <param name="parentNode">Nodo XML in cui è contenuta la variabile</param>    
    Public Shared Function GetValue(ByVal parentNode As System.Xml.XmlElement) As String
        Dim oElement As System.Xml.XmlElement = parentNode
        If IsNothing(oElement) Then Return String.Empty
        Dim sRet As String = oElement.InnerXml

        If sRet.StartsWith("<![CDATA[") Then
            sRet = sRet.Substring("<![CDATA[".Length)
            sRet = sRet.Substring(0, sRet.Length - "]]>".Length)
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Imposta il valore relativo al Path specificato
    ''' </summary>
    ''' <param name="parentnode">Nodo XML in cui è contenuta la variabile</param>
    ''' <param name="nodeName">Path in cui cercare o creare la variabile</param>    
    Public Shared Sub SetValue(ByVal parentNode As System.Xml.XmlElement, ByVal nodeName As String, ByVal Value As String, ByVal CData As Boolean)
        Dim oElement As System.Xml.XmlElement = CType(parentNode.SelectSingleNode(nodeName), XmlElement)
        If IsNothing(oElement) Then
            ' Only a direct child is created, with nodeName used as its element name, so a path
            ' that may be missing must be a single plain name.
            oElement = parentNode.OwnerDocument.CreateElement(nodeName)
            parentNode.AppendChild(oElement)
        End If

        ' Nothing is stored as an empty element.
        Value = CType(IIf(IsNothing(Value), String.Empty, Value), String)
        ' An empty value is never wrapped, so it gives an empty element rather than an empty CDATA
        ' section. A value containing "]]>" would end the section early.
        If CData AndAlso Value.Length > 0 Then
            oElement.InnerXml = "<![CDATA[" & Value & "]]>"
        Else
            ' Assigning InnerXml parses the value as markup. Tags become child nodes, and a bare
            ' "&" or "<" makes it throw XmlException.
            oElement.InnerXml = Value
        End If
    End Sub

    ''' <summary>
    ''' Imposta il valore relativo al Path specificato
    ''' </summary>
    ''' <param name="parentnode">Nodo XML in cui è contenuta la variabile</param>    
    Public Shared Sub SetValue(ByVal parentNode As System.Xml.XmlElement, ByVal Value As String, ByVal CData As Boolean)
        Dim oElement As System.Xml.XmlElement = parentNode

        Value = CType(IIf(IsNothing(Value), String.Empty, Value), String)
        If CData AndAlso Value.Length > 0 Then
            oElement.InnerXml = "<![CDATA[" & Value & "]]>"
        Else
            oElement.InnerXml = Value
        End If
    End Sub

    ''' <summary>
    ''' Restituisce il valore dell'attributo AttrName relativo all'elemento corrente
    ''' </summary>
    ''' <param name="parentNode">Elemento corrente</param>
    ''' <param name="AttrName">Attributo da cercare</param>
    Public Shared Function GetAttribute(ByVal parentNode As System.Xml.XmlElement, ByVal AttrName As String) As String
        Return Assegna(parentNode.GetAttribute(AttrName), "")
    End Function

    ''' <summary>
    ''' Imposta il valore di un attributo relativo all'elemento corrente
    ''' </summary>
    ''' <param name="parentNode">Elemento corrente</param>
    ''' <param name="AttrName">Attributo da impostare</param>
    ''' <param name="AttrValue">Valore dell'Attributo da impostare</param>    
    Public Shared Sub SetAttribute(ByVal parentNode As System.Xml.XmlElement, ByVal AttrName As String, ByVal AttrValue As String)
        ' Nothing leaves any existing attribute untouched, unlike the instance SetAttribute, which
        ' writes an empty value.
        If Not IsNothing(AttrValue) Then
            parentNode.SetAttribute(AttrName, AttrValue)
        End If
    End Sub


    ''' <summary>
    ''' Restituisce il valore della variabile corrispondente al path specificato
    ''' </summary>
    ''' <param name="AbsolutePath">Path assoluto della variabile da impostare</param>    
    Public Function GetValue(ByVal AbsolutePath As String) As String

        Dim oElement As System.Xml.XmlElement = CType(_xmlDoc.SelectSingleNode(AbsolutePath), XmlElement)
        If IsNothing(oElement) Then Return String.Empty
        Dim sRet As String = oElement.InnerXml

        If sRet.StartsWith("<![CDATA[") Then
            sRet = sRet.Substring("<![CDATA[".Length)
            sRet = sRet.Substring(0, sRet.Length - "]]>".Length)
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Imposta il valore relativo al Path specificato
    ''' </summary>
    ''' <param name="AbsolutePath">Path assoluto della variabile da impostare</param>
    ''' <param name="Value">Valore da impostare</param>
    ''' <param name="CData">Se Vero marca la variabile come cdata</param>    
    Public Sub SetValue(ByVal AbsolutePath As String, ByVal Value As String, Optional ByVal CData As Boolean = False)
        Dim oElement As System.Xml.XmlElement = CType(_xmlDoc.SelectSingleNode(AbsolutePath), XmlElement)

        ' Each segment is looked up as an absolute path from the root ("/a", then "/a/b") and
        ' created under the previous one when missing. For example, "/root/cfg/name" on an empty
        ' document creates all three elements. Segments must be plain element names.
        If IsNothing(oElement) Then

            Dim aPath() As String


            Dim sPath As String = String.Empty
            Dim oLastParent As System.Xml.XmlElement = Nothing
            aPath = AbsolutePath.Split(CChar("/"))
            For i As Integer = 0 To aPath.Length - 1
                ' Empty segments from leading or doubled slashes are skipped. A path with no names
                ' leaves oElement as Nothing, and the assignment below then fails.
                If aPath(i).Trim.Length > 0 Then
                    sPath &= "/" & aPath(i)
                    oElement = DirectCast(_xmlDoc.SelectSingleNode(sPath), XmlElement)
                    If IsNothing(oElement) Then
                        oElement = _xmlDoc.CreateElement(aPath(i))
                        If IsNothing(oLastParent) Then
                            ' A top-level element can only be appended while the document has no
                            ' root; if the first segment differs from an existing root,
                            ' AppendChild throws.
                            _xmlDoc.AppendChild(oElement)
                        Else
                            oLastParent.AppendChild(oElement)
                        End If
                    End If
                    oLastParent = oElement
                End If
            Next
        End If

        Value = CType(IIf(IsNothing(Value), String.Empty, Value), String)
        If CData AndAlso Value.Length > 0 Then
            oElement.InnerXml = "<![CDATA[" & Value & "]]>"
        Else
            oElement.InnerXml = Value
        End If
    End Sub

    ''' <summary>
    ''' Restituisce il valore dell'attributo indicato, facendo riferimento al path indicato
    ''' </summary>
    ''' <param name="AbsolutePath">Path assoluto della variabile da impostare</param>
    ''' <param name="AttrName">Attributo da impostare</param>
    Public Function GetAttribute(ByVal AbsolutePath As String, ByVal AttrName As String) As String
        Dim oElement As System.Xml.XmlElement = CType(_xmlDoc.SelectSingleNode(AbsolutePath), XmlElement)
        ' A missing element and a missing attribute both return an empty string.
        If IsNothing(oElement) Then Return String.Empty

        Dim Attr As System.Xml.XmlAttribute = oElement.Attributes(AttrName)
        If IsNothing(Attr) Then Return String.Empty
        Return Attr.Value
    End Function

    ''' <summary>
    ''' Imposta il valore di un attributo
    ''' </summary>
    ''' <param name="AbsolutePath">Path assoluto dell'elemento</param>
    ''' <param name="AttrName">Attributo da impostare</param>
    ''' <param name="AttrValue">Valore dell'Attributo da impostare</param>
    Public Sub SetAttribute(ByVal AbsolutePath As String, ByVal AttrName As String, ByVal AttrValue As String)
        Dim oElement As System.Xml.XmlElement = CType(_xmlDoc.SelectSingleNode(AbsolutePath), XmlElement)

        If IsNothing(oElement) Then

            Dim aPath() As String


            Dim sPath As String = String.Empty
            Dim oLastParent As System.Xml.XmlElement = Nothing
            aPath = AbsolutePath.Split(CChar("/"))
            For i As Integer = 0 To aPath.Length - 1
                ' Unlike SetValue, only truly empty segments are skipped here; whitespace-only
                ' segments are kept.
                If aPath(i).Length > 0 Then
                    sPath &= "/" & aPath(i)
                    oElement = DirectCast(_xmlDoc.SelectSingleNode(sPath), XmlElement)
                    If IsNothing(oElement) Then
                        Dim sNodeName As String = String.Empty
                        Dim aAttr() As String = Nothing
                        ' A predicate such as item[@id='3' and @type='x'] creates item with id="3"
                        ' and type="x", so the next lookup of the same path matches the new
                        ' element. Only equality tests joined by " and ", with single quotes or
                        ' none, are understood; a positional test such as [1] has no "=" and
                        ' throws IndexOutOfRangeException.
                        If aPath(i).Contains("[") Then
                            sNodeName = aPath(i).Split(CChar("["))(0).Trim
                            aAttr = aPath(i).Split(CChar("["))(1).Replace("]", "").Replace(" and ", "~").Split(CChar("~"))
                        Else
                            sNodeName = aPath(i)
                        End If
                        oElement = _xmlDoc.CreateElement(sNodeName)
                        If Not IsNothing(aAttr) Then
                            For j As Integer = 0 To aAttr.Length - 1
                                Dim sAttrName As String = aAttr(j).Split(CChar("="))(0).Replace("@", "").Trim
                                Dim sAttrValue As String = aAttr(j).Split(CChar("="))(1).Replace("'", "").Trim
                                oElement.SetAttribute(sAttrName, sAttrValue)
                            Next
                        End If

                        If IsNothing(oLastParent) Then
                            _xmlDoc.AppendChild(oElement)
                        Else
                            oLastParent.AppendChild(oElement)
                        End If
                    End If
                    oLastParent = oElement
                End If
            Next
        End If

        ' Nothing becomes an empty attribute value rather than leaving the attribute as it was.
        AttrValue = CType(IIf(IsNothing(AttrValue), String.Empty, AttrValue), String)
        oElement.SetAttribute(AttrName, AttrValue)
    End Sub

    ''' <summary>
    ''' Restituisce il documento XML
    ''' </summary>    
    Public Overrides Function ToString() As String
        ' A document with no content returns an empty string.
        Return _xmlDoc.OuterXml
    End Function

    Public Function ToXML() As XmlDocument
        ' Returns the live document, not a copy.
        Return _xmlDoc
    End Function

End Class
End Namespace
