' STAND-IN, not the real servers: a small HTTP server on 127.0.0.1 that answers the five SOAP
' services the library's generated clients call (licences, updates, prepaid account, company
' register, log upload) as SOAP 1.1 document/literal, at the paths of the settings' default URLs.
' Start:  mono WebServices.exe <port> [<work folder>]
' It reads its published data (versions, companies, price lists) from dati.xml beside the program
' and keeps what it is sent (statistics, requests, uploaded logs) in the work folder.
' The operations are the public methods of the classes in Servizi.vb: the request's parameters
' are read by name and the result and ByRef parameters are written with XmlSerializer, as the
' clients expect them.
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Module Program
    Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Friend Dati As New DataSet
    Friend Lavoro As String
    Private ReadOnly Servizi As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
        {"/WSLicenze/Licenze.asmx", New Licenze}, {"/WSLiveUpdate/LiveUpdate.asmx", New LiveUpdate},
        {"/WebService/Prepagato.asmx", New Prepagato}, {"/WebService/ASSI.asmx", New ASSI},
        {"/WSUpload/Upload.asmx", New Upload}}
    Private ReadOnly Serializers As New Dictionary(Of String, XmlSerializer)

    Sub Main(args() As String)
        Lavoro = Path.GetFullPath(If(args.Length > 1, args(1), "."))
        Directory.CreateDirectory(Lavoro)
        Dati.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dati.xml"))
        Dim ascolto As New HttpListener
        ascolto.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        ascolto.Start()
        Console.WriteLine("Stand-in web services on http://127.0.0.1:" & args(0) & "/, work folder " & Lavoro)
        Do
            Dim ctx = ascolto.GetContext()
            Try
                Rispondi(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
                ctx.Response.Abort()
            End Try
        Loop
    End Sub

    Private Sub Rispondi(ctx As HttpListenerContext)
        Dim servizio As Object = Nothing
        If ctx.Request.HttpMethod <> "POST" OrElse Not Servizi.TryGetValue(ctx.Request.Url.AbsolutePath, servizio) Then
            ctx.Response.StatusCode = 404
            ctx.Response.Close()
            Return
        End If
        Dim richiesta As New XmlDocument
        richiesta.Load(ctx.Request.InputStream)
        Dim op = richiesta.GetElementsByTagName("Body", SoapNs)(0).ChildNodes.OfType(Of XmlElement).First()
        Dim ns = op.NamespaceURI
        Dim metodo = servizio.GetType().GetMethod(op.LocalName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        Dim parametri = If(metodo Is Nothing, New ParameterInfo() {}, metodo.GetParameters())
        Dim valori(parametri.Length - 1) As Object
        Dim risultato As Object = Nothing, errore As Exception = Nothing
        Try
            If metodo Is Nothing Then Throw New MissingMethodException("Operazione sconosciuta: " & op.LocalName)
            For i = 0 To parametri.Length - 1
                Dim t = Tipo(parametri(i)), nome = parametri(i).Name
                Dim el = op.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) String.Equals(e.LocalName, nome, StringComparison.OrdinalIgnoreCase))
                If el IsNot Nothing Then
                    valori(i) = Serializer(t, el.LocalName, ns).Deserialize(New XmlNodeReader(el))
                ElseIf t.IsValueType Then
                    valori(i) = Activator.CreateInstance(t)
                End If
            Next
            risultato = metodo.Invoke(servizio, valori)
        Catch ex As Exception
            errore = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
        End Try
        Dim corpo As New MemoryStream
        Using w = XmlWriter.Create(corpo, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("Body", SoapNs)
            If errore IsNot Nothing Then
                Console.Error.WriteLine(op.LocalName & ": " & errore.ToString())
                w.WriteStartElement("Fault", SoapNs)
                w.WriteElementString("faultcode", "", "soap:Server")
                w.WriteElementString("faultstring", "", errore.Message)
                w.WriteEndElement()
                ctx.Response.StatusCode = 500
            Else
                w.WriteStartElement(op.LocalName & "Response", ns)
                If risultato IsNot Nothing Then Serializer(metodo.ReturnType, op.LocalName & "Result", ns).Serialize(w, risultato)
                For i = 0 To parametri.Length - 1
                    If parametri(i).ParameterType.IsByRef AndAlso valori(i) IsNot Nothing Then Serializer(Tipo(parametri(i)), parametri(i).Name, ns).Serialize(w, valori(i))
                Next
            End If
        End Using
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = corpo.Length
        ctx.Response.OutputStream.Write(corpo.GetBuffer(), 0, CInt(corpo.Length))
        ctx.Response.Close()
    End Sub

    Private Function Tipo(p As ParameterInfo) As Type
        Return If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType)
    End Function

    Private Function Serializer(t As Type, nome As String, ns As String) As XmlSerializer
        Dim chiave = t.FullName & "|" & nome & "|" & ns
        If Not Serializers.ContainsKey(chiave) Then Serializers(chiave) = New XmlSerializer(t, New XmlRootAttribute(nome) With {.Namespace = ns})
        Return Serializers(chiave)
    End Function
End Module
