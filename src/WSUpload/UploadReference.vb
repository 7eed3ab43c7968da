' Client proxy for the WSUpload SOAP service, which has a single operation that sends a byte-array
' log together with identifying strings and an application number. Callers either use UploadLog,
' which blocks until the service answers, or UploadLogAsync, which returns at once and later
' reports through OnUploadLogOperationCompleted and the UploadLogCompleted event. The constructor
' reads the endpoint from application settings. The Url and UseDefaultCredentials overrides share
' the useDefaultCredentialsSetExplicitly flag, so default credentials switched on automatically
' for a local endpoint are switched off again when the URL moves elsewhere, unless the caller
' chose them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSUpload
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub UploadLogCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UploadSoap", [Namespace]:="http://www.webservice.ixvivex.it/WSUpload"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Upload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Assigned on the first asynchronous call and reused afterwards, so every UploadLogAsync
        ''' shares one callback instance.
        ''' </summary>
        Private UploadLogOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' While False, the Url setter may turn default credentials off. It becomes True once the
        ''' caller sets UseDefaultCredentials, or at construction if the endpoint is not local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = Global.SyveRen.My.MySettings.Default.SyveRen_WSUpload_Upload
            ' Example: a localhost URL on port 8080 turns default credentials on and leaves the
            ' flag False. Any other endpoint keeps the base default and sets the flag True.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' This is checked against the old URL before it is replaced. Credentials are
                ' cleared only on a move from a local endpoint to a non-local one while they were
                ' never set explicitly, and moving the other way never turns them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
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
                ' Assigning any value, even the current one, marks the choice as explicit, so
                ' later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event UploadLogCompleted As UploadLogCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservice.ixvivex.it/WSUpload/UploadLog", RequestNamespace:="http://www.webservice.ixvivex.it/WSUpload", ResponseNamespace:="http://www.webservice.ixvivex.it/WSUpload", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UploadLog(ByVal authKey As String, ByVal userId As String, ByVal machineName As String, ByVal appId As Integer, ByVal appVersion As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal log() As Byte)
            ' Invoke serializes the six arguments, in this order, as the request elements and
            ' blocks until the response arrives. A SOAP fault surfaces here as an exception, and
            ' nothing is returned because the operation has no result.
            Me.Invoke("UploadLog", New Object() {authKey, userId, machineName, appId, appVersion, log})
        End Sub
        
        Public Overloads Sub UploadLogAsync(ByVal authKey As String, ByVal userId As String, ByVal machineName As String, ByVal appId As Integer, ByVal appVersion As String, ByVal log() As Byte)
            ' Passes Nothing as userState, so a call started this way cannot be targeted
            ' individually by CancelAsync.
            Me.UploadLogAsync(authKey, userId, machineName, appId, appVersion, log, Nothing)
        End Sub
        
        Public Overloads Sub UploadLogAsync(ByVal authKey As String, ByVal userId As String, ByVal machineName As String, ByVal appId As Integer, ByVal appVersion As String, ByVal log() As Byte, ByVal userState As Object)
            ' The callback is created lazily here because the field is Nothing until the first
            ' asynchronous call.
            If (Me.UploadLogOperationCompleted Is Nothing) Then
                Me.UploadLogOperationCompleted = AddressOf Me.OnUploadLogOperationCompleted
            End If
            ' InvokeAsync returns immediately. userState comes back in the completion args and is
            ' also the key CancelAsync uses, so calls that must be cancelled separately need
            ' distinct state objects.
            Me.InvokeAsync("UploadLog", New Object() {authKey, userId, machineName, appId, appVersion, log}, Me.UploadLogOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadLogOperationCompleted(ByVal arg As Object)
            ' UploadLogCompletedEvent is the backing delegate field VB generates for the event.
            ' Checking it skips building args when nobody is subscribed.
            If (Not (Me.UploadLogCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Since the operation returns no value, plain AsyncCompletedEventArgs carries only
                ' the error, the cancellation flag and the user state.
                RaiseEvent UploadLogCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call that was started with this same userState
            ' object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing URL is treated as not local, so it never causes default credentials to
                ' be switched on.
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException,
            ' which propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions are needed. A localhost URL on default port 80 returns False, as
            ' does a loopback IP address on port 8080, while a host written LOCALHOST on port 8080
            ' returns True.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
