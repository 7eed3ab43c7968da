' Calls the WSLicenze SOAP service through a client proxy and supplies typed completion arguments
' for its asynchronous calls. Each of the four operations has a blocking method that passes its
' parameters to Invoke and casts the reply array. Each also has an Async pair that passes the same
' parameters to InvokeAsync, with a callback created once per operation. That callback raises the
' matching public event, wrapping results, error, cancel flag and user state in one of the
' argument classes below. The endpoint comes from application settings, and a private flag decides
' whether a later Url change may switch off default credentials that were turned on for a local
' address.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSLicenze
    
    ''' <summary>
    ''' Proxy for the LicenzeSoap binding. HTTP transport, XML serialization and the async plumbing
    ''' come from SoapHttpClientProtocol; this class only maps each operation to Invoke or
    ''' InvokeAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LicenzeSoap", [Namespace]:="http://webservice.licensing.example/WSLicenze")>  _
    Public Class Licenze
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One callback delegate per operation. Each stays Nothing until the first async call of
        ''' that operation, which creates it; later calls reuse the same delegate.
        ''' </summary>
        Private CheckConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AttivaLicenzaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OttieniDatiLicenzaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerificaLicenzaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials, or when the constructor found a
        ''' non-local endpoint. While it is False, the Url setter may turn default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter, so its credential check runs against whatever
            ' MyBase.Url held before this assignment.
            Me.Url = My.MySettings.Default.SyveRen_WSLicenze_Licenze
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Example: a localhost endpoint on port 8080 turns default credentials on here.
                Me.UseDefaultCredentials = true
                ' Must follow the previous line, because the UseDefaultCredentials setter always
                ' marks the flag True. Swapping them would stop a later Url change from switching
                ' the credentials off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint leaves credentials at the base default and marks them settled,
                ' so Url changes never touch them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows rather than Overrides, so this logic runs only when the property is
        ''' reached through a Licenze-typed reference.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the constructor set a local endpoint, then a remote address is
                ' assigned, so default credentials are dropped. The same change after a caller set
                ' them explicitly keeps the caller's choice.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so the explicit flag is not set as a side effect,
                    ' which would block this reset in future.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as explicit, even of the current value, and disables the
                ' automatic reset in the Url setter for the rest of the object's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the operation callback, which the base class runs in the context captured
        ''' when the async call started. If no handler is attached, nothing is raised.
        ''' </summary>
        Public Event CheckConnectionCompleted As CheckConnectionCompletedEventHandler
        
        Public Event AttivaLicenzaCompleted As AttivaLicenzaCompletedEventHandler
        
        Public Event OttieniDatiLicenzaCompleted As OttieniDatiLicenzaCompletedEventHandler
        
        Public Event VerificaLicenzaCompleted As VerificaLicenzaCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.licensing.example/WSLicenze/CheckConnection", RequestNamespace:="http://webservice.licensing.example/WSLicenze", ResponseNamespace:="http://webservice.licensing.example/WSLicenze", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckConnection() As Boolean
            ' Sends an empty argument array because the operation takes no parameters. A reply
            ' element of Nothing casts to False.
            Dim results() As Object = Me.Invoke("CheckConnection", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckConnectionAsync()
            ' Starts the call with Nothing as user state.
            Me.CheckConnectionAsync(Nothing)
        End Sub
        
        Public Overloads Sub CheckConnectionAsync(ByVal userState As Object)
            ' Creates the callback delegate lazily, on the first async call only.
            If (Me.CheckConnectionOperationCompleted Is Nothing) Then
                Me.CheckConnectionOperationCompleted = AddressOf Me.OnCheckConnectionOperationCompleted
            End If
            Me.InvokeAsync("CheckConnection", New Object(-1) {}, Me.CheckConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckConnectionOperationCompleted(ByVal arg As Object)
            ' CheckConnectionCompletedEvent is the backing field that VB creates for the event.
            ' Testing it skips building the arguments when nobody listens.
            If (Not (Me.CheckConnectionCompletedEvent) Is Nothing) Then
                ' arg is the InvokeCompletedEventArgs that the base class builds, carrying the
                ' reply array and the outcome of the call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckConnectionCompleted(Me, New CheckConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.licensing.example/WSLicenze/AttivaLicenza", RequestNamespace:="http://webservice.licensing.example/WSLicenze", ResponseNamespace:="http://webservice.licensing.example/WSLicenze", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AttivaLicenza(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByRef Messaggio As String) As System.Data.DataTable
            ' Messaggio travels both ways: its current value is sent in the request, and the
            ' reply's second element then overwrites it.
            Dim results() As Object = Me.Invoke("AttivaLicenza", New Object() {LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio})
            ' results(1) holds the ByRef Messaggio and results(0) holds the returned DataTable.
            ' The output is assigned before the return so the caller sees both.
            Messaggio = CType(results(1),String)
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        ''' <summary>
        ''' This async form takes Messaggio by value. The updated text arrives later through the
        ''' Messaggio property of AttivaLicenzaCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub AttivaLicenzaAsync(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByVal Messaggio As String)
            Me.AttivaLicenzaAsync(LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio, Nothing)
        End Sub
        
        Public Overloads Sub AttivaLicenzaAsync(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByVal Messaggio As String, ByVal userState As Object)
            If (Me.AttivaLicenzaOperationCompleted Is Nothing) Then
                Me.AttivaLicenzaOperationCompleted = AddressOf Me.OnAttivaLicenzaOperationCompleted
            End If
            ' The argument order must match the synchronous call, since the base class serializes
            ' parameters by position.
            Me.InvokeAsync("AttivaLicenza", New Object() {LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio}, Me.AttivaLicenzaOperationCompleted, userState)
        End Sub
        
        Private Sub OnAttivaLicenzaOperationCompleted(ByVal arg As Object)
            ' Same listener check as for CheckConnection, using the event's backing field.
            If (Not (Me.AttivaLicenzaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AttivaLicenzaCompleted(Me, New AttivaLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.licensing.example/WSLicenze/OttieniDatiLicenza", RequestNamespace:="http://webservice.licensing.example/WSLicenze", ResponseNamespace:="http://webservice.licensing.example/WSLicenze", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OttieniDatiLicenza(ByVal CodiciLicenza() As String, ByVal NomeServer As String) As System.Data.DataTable
            ' Sends CodiciLicenza and NomeServer in that order. A reply element of Nothing returns
            ' Nothing.
            Dim results() As Object = Me.Invoke("OttieniDatiLicenza", New Object() {CodiciLicenza, NomeServer})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub OttieniDatiLicenzaAsync(ByVal CodiciLicenza() As String, ByVal NomeServer As String)
            Me.OttieniDatiLicenzaAsync(CodiciLicenza, NomeServer, Nothing)
        End Sub
        
        Public Overloads Sub OttieniDatiLicenzaAsync(ByVal CodiciLicenza() As String, ByVal NomeServer As String, ByVal userState As Object)
            If (Me.OttieniDatiLicenzaOperationCompleted Is Nothing) Then
                Me.OttieniDatiLicenzaOperationCompleted = AddressOf Me.OnOttieniDatiLicenzaOperationCompleted
            End If
            ' Reuses the lazily created callback. userState comes back unchanged in the completion
            ' arguments.
            Me.InvokeAsync("OttieniDatiLicenza", New Object() {CodiciLicenza, NomeServer}, Me.OttieniDatiLicenzaOperationCompleted, userState)
        End Sub
        
        Private Sub OnOttieniDatiLicenzaOperationCompleted(ByVal arg As Object)
            If (Not (Me.OttieniDatiLicenzaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent OttieniDatiLicenzaCompleted(Me, New OttieniDatiLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.licensing.example/WSLicenze/VerificaLicenza", RequestNamespace:="http://webservice.licensing.example/WSLicenze", ResponseNamespace:="http://webservice.licensing.example/WSLicenze", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerificaLicenza(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByRef Messaggio As String) As Boolean
            ' Uses the same parameter list and in/out Messaggio as AttivaLicenza, but the return
            ' value is a Boolean rather than a table.
            Dim results() As Object = Me.Invoke("VerificaLicenza", New Object() {LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio})
            Messaggio = CType(results(1),String)
            ' A reply element of Nothing casts to False here.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Messaggio is passed by value. The service's reply text is read from
        ''' VerificaLicenzaCompletedEventArgs.Messaggio after completion.
        ''' </summary>
        Public Overloads Sub VerificaLicenzaAsync(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByVal Messaggio As String)
            Me.VerificaLicenzaAsync(LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio, Nothing)
        End Sub
        
        Public Overloads Sub VerificaLicenzaAsync(ByVal LicenzeAttivate() As String, ByVal NuovaLicenza As String, ByVal IdFamiglia As String, ByVal NomeServer As String, ByVal Messaggio As String, ByVal userState As Object)
            If (Me.VerificaLicenzaOperationCompleted Is Nothing) Then
                Me.VerificaLicenzaOperationCompleted = AddressOf Me.OnVerificaLicenzaOperationCompleted
            End If
            Me.InvokeAsync("VerificaLicenza", New Object() {LicenzeAttivate, NuovaLicenza, IdFamiglia, NomeServer, Messaggio}, Me.VerificaLicenzaOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerificaLicenzaOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerificaLicenzaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerificaLicenzaCompleted(Me, New VerificaLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base cancellation callable on this proxy. Pass the same userState given to an
        ''' Async call to target that call, whose completion then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A url of Nothing counts as not local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string. Callers then
            ' get that exception, not False, including the constructor and the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions are needed. Localhost on port 8080 gives True, localhost on the
            ' default HTTP port 80 gives False, and any other host gives False. The host name is
            ' compared without regard to case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Boolean result for CheckConnection. The cast turns Nothing into False, after the error and
    ''' cancel check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries two values: the returned DataTable in element 0 and the out Messaggio text in
    ''' element 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AttivaLicenzaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataTable)
            End Get
        End Property
        
        ''' <summary>
        ''' Also guarded, so on a failed or cancelled call even the message text throws instead of
        ''' returning Nothing.
        ''' </summary>
        Public ReadOnly Property Messaggio() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for OttieniDatiLicenza, with the DataTable taken from element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OttieniDatiLicenzaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataTable)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for VerificaLicenza: a Boolean verdict in element 0 and the service's
    ''' message in element 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VerificaLicenzaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        ''' <summary>
        ''' Reads element 1, the Messaggio that the synchronous form writes back through its ByRef
        ''' parameter.
        ''' </summary>
        Public ReadOnly Property Messaggio() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
End Namespace
