' Wraps a SOAP web service in a client class that offers eleven remote operations, each in a
' blocking form and an event-based asynchronous form. The blocking form passes the operation name
' and an argument array to the base Invoke and casts the first result. The asynchronous form hands
' the same array to InvokeAsync with a delegate created on first use, and that delegate later
' raises the matching Completed event. The endpoint comes from application settings at
' construction. The shadowed Url and UseDefaultCredentials properties share a flag, so default
' credentials switched on for a local endpoint are switched off when the URL moves elsewhere,
' unless a caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSLiveUpdate
    
    ''' <summary>
    ''' The binding name ties every operation below to the service's SOAP binding.
    ''' DebuggerStepThrough makes the debugger step over these members, and the designer category
    ''' makes the class open as code rather than on a design surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LiveUpdateSoap", [Namespace]:="http://webservice.vendor.example/WSLiveUpdate")>  _
    Public Class LiveUpdate
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each OperationCompleted field caches the delegate handed to InvokeAsync for one
        ''' operation. It starts as Nothing and is filled on the first asynchronous call, so later
        ''' calls reuse one delegate instead of creating a new one each time.
        ''' </summary>
        Private CheckConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendStatsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckUpdateTestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckInstallOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckInstallTestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckGlobalVersionOSAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckGlobalVersionTestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckGlobalInstallOSAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckGlobalInstallTestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckGlobalVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or when the starting URL is not a
        ''' local endpoint. False only while default credentials were turned on automatically for a
        ''' local endpoint. The Url setter reads it to decide whether it may undo that automatic
        ''' choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowing setter below. Its first test looks at
            ' the previous base URL, so the setter changes credentials here only if that URL
            ' already pointed at a local endpoint.
            Me.Url = My.MySettings.Default.SyveRen_WSLiveUpdate_LiveUpdate
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning the shadowed property also sets the flag to True, so the next line
                ' must come after it to mark the choice as automatic. Swapping the two lines would
                ' leave the flag True, and the Url setter could then never revert the credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A starting URL that is not local keeps the base credential setting and marks it
                ' as fixed, so later URL changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving off a local endpoint can drop credentials that were
        ''' enabled only because of that endpoint.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. Example: the old URL is localhost on port 8080,
                ' the flag is False, and the new URL names another host, so default credentials
                ' are switched off. If the new URL is localhost on port 9000, it is still local
                ' and nothing changes. If a caller had assigned UseDefaultCredentials, nothing
                ' changes either.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly rather than through
                    ' Me.UseDefaultCredentials, so the flag stays False and this change is still
                    ' not counted as a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the test, because the test must see the old
                ' value in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that a caller chose the value. After that, the
        ''' Url setter leaves credentials as they are.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from its operation's completion callback, and only when
        ''' at least one handler is attached. The callback runs on the synchronization context
        ''' captured when the asynchronous call began, so in a forms application the handlers run on
        ''' the thread that started the call.
        ''' </summary>
        Public Event CheckConnectionCompleted As CheckConnectionCompletedEventHandler
        
        Public Event SendStatsCompleted As SendStatsCompletedEventHandler
        
        Public Event CheckUpdateCompleted As CheckUpdateCompletedEventHandler
        
        Public Event CheckUpdateTestCompleted As CheckUpdateTestCompletedEventHandler
        
        Public Event CheckInstallCompleted As CheckInstallCompletedEventHandler
        
        Public Event CheckInstallTestCompleted As CheckInstallTestCompletedEventHandler
        
        Public Event CheckGlobalVersionOSACompleted As CheckGlobalVersionOSACompletedEventHandler
        
        Public Event CheckGlobalVersionTestCompleted As CheckGlobalVersionTestCompletedEventHandler
        
        Public Event CheckGlobalInstallOSACompleted As CheckGlobalInstallOSACompletedEventHandler
        
        Public Event CheckGlobalInstallTestCompleted As CheckGlobalInstallTestCompletedEventHandler
        
        Public Event CheckGlobalVersionCompleted As CheckGlobalVersionCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the SOAP action header names the operation, and
        ''' arguments and the result travel as child elements of a wrapper element in the stated
        ''' request and response namespaces.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckConnection", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckConnection() As Boolean
            ' The string passed to Invoke must match the name of the method carrying the
            ' attribute, because the base class looks up that method's SOAP metadata by name. New
            ' Object(-1) {} is a zero-length array for an operation with no inputs. Invoke blocks
            ' until the response arrives and throws on a SOAP fault or a transport error.
            Dim results() As Object = Me.Invoke("CheckConnection", New Object(-1) {})
            ' The first element of the result array holds the operation's return value, which is
            ' unboxed here to Boolean.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckConnectionAsync()
            ' Forwards with no user state, so handlers receive Nothing in UserState.
            Me.CheckConnectionAsync(Nothing)
        End Sub
        
        Public Overloads Sub CheckConnectionAsync(ByVal userState As Object)
            If (Me.CheckConnectionOperationCompleted Is Nothing) Then
                Me.CheckConnectionOperationCompleted = AddressOf Me.OnCheckConnectionOperationCompleted
            End If
            ' The userState comes back to the handler in the event arguments and is the value
            ' CancelAsync matches on. Callers running several calls at once should therefore pass
            ' distinct values.
            Me.InvokeAsync("CheckConnection", New Object(-1) {}, Me.CheckConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckConnectionOperationCompleted(ByVal arg As Object)
            ' CheckConnectionCompletedEvent is the hidden delegate field that Visual Basic creates
            ' for the event. Testing it for Nothing skips building event arguments when nobody is
            ' listening.
            If (Not (Me.CheckConnectionCompletedEvent) Is Nothing) Then
                ' arg is typed Object because of the SendOrPostCallback signature. The cast
                ' recovers the completion data the base class passes in.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the operation's own
                ' event-args type. Handlers should check Error and Cancelled before using the
                ' result.
                RaiseEvent CheckConnectionCompleted(Me, New CheckConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/SendStats", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendStats(ByVal guid As String, ByVal stats As String)
            ' The array order must match the parameter order, guid then stats, because values are
            ' paired with the method's parameters by position. The result array is ignored because
            ' this operation returns nothing.
            Me.Invoke("SendStats", New Object() {guid, stats})
        End Sub
        
        Public Overloads Sub SendStatsAsync(ByVal guid As String, ByVal stats As String)
            Me.SendStatsAsync(guid, stats, Nothing)
        End Sub
        
        Public Overloads Sub SendStatsAsync(ByVal guid As String, ByVal stats As String, ByVal userState As Object)
            If (Me.SendStatsOperationCompleted Is Nothing) Then
                Me.SendStatsOperationCompleted = AddressOf Me.OnSendStatsOperationCompleted
            End If
            Me.InvokeAsync("SendStats", New Object() {guid, stats}, Me.SendStatsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendStatsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendStatsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value, the plain AsyncCompletedEventArgs carries only Error,
                ' Cancelled and UserState, and invokeArgs.Results is not passed on.
                RaiseEvent SendStatsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckUpdate", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUpdate(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer) As System.Data.DataSet
            ' Arguments must stay in the same order as the method's parameters (ConsolleVersion,
            ' AppList, OsArchitecture), since the serializer pairs them by position.
            Dim results() As Object = Me.Invoke("CheckUpdate", New Object() {ConsolleVersion, AppList, OsArchitecture})
            ' The response is deserialized into a DataSet, schema and rows together. The cast
            ' throws InvalidCastException if the first result is of another type, and a Nothing
            ' result passes through as Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckUpdateAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer)
            Me.CheckUpdateAsync(ConsolleVersion, AppList, OsArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckUpdateAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckUpdateOperationCompleted Is Nothing) Then
                Me.CheckUpdateOperationCompleted = AddressOf Me.OnCheckUpdateOperationCompleted
            End If
            ' Builds the same argument array as the blocking call, so both forms send identical
            ' requests and differ only in how the result comes back.
            Me.InvokeAsync("CheckUpdate", New Object() {ConsolleVersion, AppList, OsArchitecture}, Me.CheckUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckUpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the DataSet from the event arguments rather than from a return
                ' value, and only after confirming that Error is Nothing.
                RaiseEvent CheckUpdateCompleted(Me, New CheckUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckUpdateTest", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUpdateTest(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer) As System.Data.DataSet
            ' Sends the same three arguments as CheckUpdate. Only the operation name, and so the
            ' SOAP action, differs, so callers choose between the two by which method they call.
            Dim results() As Object = Me.Invoke("CheckUpdateTest", New Object() {ConsolleVersion, AppList, OsArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckUpdateTestAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer)
            Me.CheckUpdateTestAsync(ConsolleVersion, AppList, OsArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckUpdateTestAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckUpdateTestOperationCompleted Is Nothing) Then
                Me.CheckUpdateTestOperationCompleted = AddressOf Me.OnCheckUpdateTestOperationCompleted
            End If
            ' The operation name string here must stay in step with the method name
            ' CheckUpdateTest, or the base class will not find the matching SOAP metadata.
            Me.InvokeAsync("CheckUpdateTest", New Object() {ConsolleVersion, AppList, OsArchitecture}, Me.CheckUpdateTestOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckUpdateTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckUpdateTestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckUpdateTestCompleted(Me, New CheckUpdateTestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckInstall", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckInstall(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer) As System.Data.DataSet
            ' Shares the input shape and DataSet result of CheckUpdate but calls a separate remote
            ' operation. The rows returned are whatever that operation puts in its DataSet.
            Dim results() As Object = Me.Invoke("CheckInstall", New Object() {ConsolleVersion, AppList, OsArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckInstallAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer)
            Me.CheckInstallAsync(ConsolleVersion, AppList, OsArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckInstallAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckInstallOperationCompleted Is Nothing) Then
                Me.CheckInstallOperationCompleted = AddressOf Me.OnCheckInstallOperationCompleted
            End If
            ' Reuses the cached CheckInstall delegate, so completion always routes to
            ' OnCheckInstallOperationCompleted whichever overload started the call.
            Me.InvokeAsync("CheckInstall", New Object() {ConsolleVersion, AppList, OsArchitecture}, Me.CheckInstallOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckInstallOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckInstallCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckInstallCompleted(Me, New CheckInstallCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckInstallTest", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckInstallTest(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer) As System.Data.DataSet
            ' Paired with CheckInstall the same way CheckUpdateTest is paired with CheckUpdate:
            ' identical arguments, different operation name.
            Dim results() As Object = Me.Invoke("CheckInstallTest", New Object() {ConsolleVersion, AppList, OsArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckInstallTestAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer)
            Me.CheckInstallTestAsync(ConsolleVersion, AppList, OsArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckInstallTestAsync(ByVal ConsolleVersion As String, ByVal AppList As String, ByVal OsArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckInstallTestOperationCompleted Is Nothing) Then
                Me.CheckInstallTestOperationCompleted = AddressOf Me.OnCheckInstallTestOperationCompleted
            End If
            ' As with every asynchronous form here, this returns at once. Any fault surfaces later
            ' through the event's Error property, not as an exception from this call.
            Me.InvokeAsync("CheckInstallTest", New Object() {ConsolleVersion, AppList, OsArchitecture}, Me.CheckInstallTestOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckInstallTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckInstallTestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckInstallTestCompleted(Me, New CheckInstallTestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckGlobalVersionOSA", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckGlobalVersionOSA(ByVal osArchitecture As Integer) As System.Data.DataSet
            ' Takes only the architecture integer, wrapped in a one-element array. The version and
            ' application-list inputs of the update operations play no part in this request.
            Dim results() As Object = Me.Invoke("CheckGlobalVersionOSA", New Object() {osArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckGlobalVersionOSAAsync(ByVal osArchitecture As Integer)
            Me.CheckGlobalVersionOSAAsync(osArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckGlobalVersionOSAAsync(ByVal osArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckGlobalVersionOSAOperationCompleted Is Nothing) Then
                Me.CheckGlobalVersionOSAOperationCompleted = AddressOf Me.OnCheckGlobalVersionOSAOperationCompleted
            End If
            ' The integer is boxed into the Object array and serialized as an XML integer element
            ' in the request wrapper.
            Me.InvokeAsync("CheckGlobalVersionOSA", New Object() {osArchitecture}, Me.CheckGlobalVersionOSAOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckGlobalVersionOSAOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckGlobalVersionOSACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckGlobalVersionOSACompleted(Me, New CheckGlobalVersionOSACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckGlobalVersionTest", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckGlobalVersionTest(ByVal osArchitecture As Integer) As System.Data.DataSet
            ' Same single-integer input as CheckGlobalVersionOSA, sent under its own operation
            ' name.
            Dim results() As Object = Me.Invoke("CheckGlobalVersionTest", New Object() {osArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckGlobalVersionTestAsync(ByVal osArchitecture As Integer)
            Me.CheckGlobalVersionTestAsync(osArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckGlobalVersionTestAsync(ByVal osArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckGlobalVersionTestOperationCompleted Is Nothing) Then
                Me.CheckGlobalVersionTestOperationCompleted = AddressOf Me.OnCheckGlobalVersionTestOperationCompleted
            End If
            ' If no handler is attached when the call completes, the result is simply dropped.
            ' Attach the handler before starting the call.
            Me.InvokeAsync("CheckGlobalVersionTest", New Object() {osArchitecture}, Me.CheckGlobalVersionTestOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckGlobalVersionTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckGlobalVersionTestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckGlobalVersionTestCompleted(Me, New CheckGlobalVersionTestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckGlobalInstallOSA", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckGlobalInstallOSA(ByVal osArchitecture As Integer) As System.Data.DataSet
            ' Takes the same single architecture integer as the version checks and returns a
            ' DataSet, under a separate operation name.
            Dim results() As Object = Me.Invoke("CheckGlobalInstallOSA", New Object() {osArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckGlobalInstallOSAAsync(ByVal osArchitecture As Integer)
            Me.CheckGlobalInstallOSAAsync(osArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckGlobalInstallOSAAsync(ByVal osArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckGlobalInstallOSAOperationCompleted Is Nothing) Then
                Me.CheckGlobalInstallOSAOperationCompleted = AddressOf Me.OnCheckGlobalInstallOSAOperationCompleted
            End If
            ' Passing a userState through the longer overload lets one handler tell apart several
            ' pending calls of this operation.
            Me.InvokeAsync("CheckGlobalInstallOSA", New Object() {osArchitecture}, Me.CheckGlobalInstallOSAOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckGlobalInstallOSAOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckGlobalInstallOSACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckGlobalInstallOSACompleted(Me, New CheckGlobalInstallOSACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckGlobalInstallTest", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckGlobalInstallTest(ByVal osArchitecture As Integer) As System.Data.DataSet
            ' Blocking form with the same input and result shape as CheckGlobalInstallOSA.
            Dim results() As Object = Me.Invoke("CheckGlobalInstallTest", New Object() {osArchitecture})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckGlobalInstallTestAsync(ByVal osArchitecture As Integer)
            Me.CheckGlobalInstallTestAsync(osArchitecture, Nothing)
        End Sub
        
        Public Overloads Sub CheckGlobalInstallTestAsync(ByVal osArchitecture As Integer, ByVal userState As Object)
            If (Me.CheckGlobalInstallTestOperationCompleted Is Nothing) Then
                Me.CheckGlobalInstallTestOperationCompleted = AddressOf Me.OnCheckGlobalInstallTestOperationCompleted
            End If
            ' The cached delegate is built once per client instance, so each LiveUpdate object
            ' keeps its own callbacks and events.
            Me.InvokeAsync("CheckGlobalInstallTest", New Object() {osArchitecture}, Me.CheckGlobalInstallTestOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckGlobalInstallTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckGlobalInstallTestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckGlobalInstallTestCompleted(Me, New CheckGlobalInstallTestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservice.vendor.example/WSLiveUpdate/CheckGlobalVersion", RequestNamespace:="http://webservice.vendor.example/WSLiveUpdate", ResponseNamespace:="http://webservice.vendor.example/WSLiveUpdate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckGlobalVersion() As System.Data.DataSet
            ' Takes no inputs, like CheckConnection, so the zero-length array is sent and the
            ' request body holds only the empty wrapper element.
            Dim results() As Object = Me.Invoke("CheckGlobalVersion", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CheckGlobalVersionAsync()
            Me.CheckGlobalVersionAsync(Nothing)
        End Sub
        
        Public Overloads Sub CheckGlobalVersionAsync(ByVal userState As Object)
            If (Me.CheckGlobalVersionOperationCompleted Is Nothing) Then
                Me.CheckGlobalVersionOperationCompleted = AddressOf Me.OnCheckGlobalVersionOperationCompleted
            End If
            ' The same zero-length array is used here, keeping the asynchronous request identical
            ' to the blocking one.
            Me.InvokeAsync("CheckGlobalVersion", New Object(-1) {}, Me.CheckGlobalVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckGlobalVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckGlobalVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The last of the eleven completion callbacks. Like the others, it forwards the
                ' base completion data unchanged into the event.
                RaiseEvent CheckGlobalVersionCompleted(Me, New CheckGlobalVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base CancelAsync and forwards userState so the base can find the pending
        ''' call started with that same state. A cancelled call's Completed event, if handled,
        ''' reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared without regard to case,
        ''' and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or the String.Empty instance returns False before parsing, so an unset URL
            ' never counts as local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a string that is not an absolute URI, so a
            ' relative or malformed URL makes the constructor or the Url setter throw here.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
