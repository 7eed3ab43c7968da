' Provides a SOAP client for the service bound as ASSIWebServiceSoap. Each remote operation gets a
' blocking function that returns the first SOAP result, and a pair of Async overloads that start
' the same call in the background and report back through a matching Completed event. Each async
' path sends its completion through a SendOrPostCallback created once per operation and cached in
' a field. The base SoapHttpClientProtocol calls that callback, which raises the event only when a
' handler is attached. The constructor reads the endpoint from application settings, and the
' shadowed Url and UseDefaultCredentials properties share one flag that decides whether leaving a
' localhost endpoint turns default credentials back off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSASSI
    
    ''' <summary>
    ''' The binding name and namespace here, together with the per-method SoapDocumentMethod
    ''' attributes, must match the service description exactly, or the server will not recognise the
    ''' requests. DebuggerStepThrough makes the debugger step over these members rather than into
    ''' them. DesignerCategory("code") makes the designer open the class as plain code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ASSIWebServiceSoap", [Namespace]:="http://www.framework.opendotcom.it/WebService/ASSI")>  _
    Public Class ASSIWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these twelve fields holds the completion callback for one operation. The field
        ''' stays Nothing until that operation's first Async call creates the delegate, and every
        ''' later async call of the same operation reuses it. Concurrent calls are told apart only
        ''' by their userState.
        ''' </summary>
        Private RicercaAnagrafica_DenominazioneOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RicercaAnagrafica_CodiceFiscaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RicercaAnagrafica_PartitaIVAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RicercaAnagrafica_NumeroREAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RichiestaAnagraficaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetListinoPrepagatoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddebitaCostoRicercaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTimeStampOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag is False only when the constructor itself turned default credentials on for a
        ''' localhost endpoint. Any assignment through the shadowed UseDefaultCredentials property
        ''' sets it to True, and from then on the Url setter stops changing credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter below rather than straight to
            ' the base property. If the setting holds a relative or malformed address, the Uri
            ' constructor in IsLocalFileSystemWebService throws UriFormatException, and the
            ' constructor fails with it.
            Me.Url = My.MySettings.Default.SyveRen_WSASSI_ASSIWebService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment uses the shadowed property, so as a side effect it sets
                ' useDefaultCredentialsSetExplicitly to True.
                Me.UseDefaultCredentials = true
                ' This line must come after the previous one. It undoes the side effect so the
                ' flag records that credentials were switched on automatically rather than by a
                ' caller. If the two lines were swapped, the flag would stay True and the Url
                ' setter would never clear credentials again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag starts as True. Later Url changes therefore
                ' never touch UseDefaultCredentials, even if the client is pointed at localhost
                ' and then away again.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because the property is Shadows and not Overrides, this logic runs only when the client
        ''' is used through an ASSIWebService reference. Code that sets Url through a
        ''' SoapHttpClientProtocol or WebClientProtocol reference reaches the base property directly
        ''' and skips the credential handling.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is set directly so the flag stays False. A later move from
                    ' local to remote is then still handled the same way.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check must read the
                ' previous URL from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this property is Shadows, so the explicit-setting flag is updated only when it
        ''' is set through this type.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as explicit, even one that writes the value already in
                ' place. After that, the Url setter leaves the caller's choice alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event RicercaAnagrafica_DenominazioneCompleted As RicercaAnagrafica_DenominazioneCompletedEventHandler
        
        '''<remarks/>
        Public Event RicercaAnagrafica_CodiceFiscaleCompleted As RicercaAnagrafica_CodiceFiscaleCompletedEventHandler
        
        '''<remarks/>
        Public Event RicercaAnagrafica_PartitaIVACompleted As RicercaAnagrafica_PartitaIVACompletedEventHandler
        
        '''<remarks/>
        Public Event RicercaAnagrafica_NumeroREACompleted As RicercaAnagrafica_NumeroREACompletedEventHandler
        
        '''<remarks/>
        Public Event RichiestaAnagraficaCompleted As RichiestaAnagraficaCompletedEventHandler
        
        '''<remarks/>
        Public Event RequestStatusCompleted As RequestStatusCompletedEventHandler
        
        '''<remarks/>
        Public Event DownloadCompleted As DownloadCompletedEventHandler
        
        '''<remarks/>
        Public Event GetListinoPrepagatoCompleted As GetListinoPrepagatoCompletedEventHandler
        
        '''<remarks/>
        Public Event AddebitaCostoRicercaCompleted As AddebitaCostoRicercaCompletedEventHandler
        
        '''<remarks/>
        Public Event checkConnectionCompleted As checkConnectionCompletedEventHandler
        
        '''<remarks/>
        Public Event checkVersionCompleted As checkVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event getTimeStampCompleted As getTimeStampCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RicercaAnagrafica_Denominazione", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RicercaAnagrafica_Denominazione(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal denominazione As String, ByVal Cciaa As String, ByVal soloSediLegali As Boolean, ByVal soloImpreseRegistrate As Boolean) As String
            ' Invoke finds the operation by this name string, so the string must equal the
            ' function's own name. The array elements are matched to the function's parameters by
            ' position, and in wrapped literal style the parameter names become the XML element
            ' names, so renaming a parameter changes the request on the wire. The call blocks
            ' until the response arrives. A SOAP fault surfaces as SoapException and a transport
            ' failure as WebException. The two Boolean arguments are sent as XML booleans.
            Dim results() As Object = Me.Invoke("RicercaAnagrafica_Denominazione", New Object() {auth, timeStamp, software, codiceCliente, denominazione, Cciaa, soloSediLegali, soloImpreseRegistrate})
            ' The response has one return part, so results(0) is the value. If the service returns
            ' no value, the conversion yields Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_DenominazioneAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal denominazione As String, ByVal Cciaa As String, ByVal soloSediLegali As Boolean, ByVal soloImpreseRegistrate As Boolean)
            ' This overload passes Nothing as userState. CancelAsync finds a pending call by its
            ' userState, so a call started this way can be cancelled only with Nothing.
            Me.RicercaAnagrafica_DenominazioneAsync(auth, timeStamp, software, codiceCliente, denominazione, Cciaa, soloSediLegali, soloImpreseRegistrate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_DenominazioneAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal denominazione As String, ByVal Cciaa As String, ByVal soloSediLegali As Boolean, ByVal soloImpreseRegistrate As Boolean, ByVal userState As Object)
            ' The delegate is created on first use only, so repeated Async calls do not allocate a
            ' new callback each time.
            If (Me.RicercaAnagrafica_DenominazioneOperationCompleted Is Nothing) Then
                Me.RicercaAnagrafica_DenominazioneOperationCompleted = AddressOf Me.OnRicercaAnagrafica_DenominazioneOperationCompleted
            End If
            ' InvokeAsync returns at once. The base class later calls the cached callback with an
            ' InvokeCompletedEventArgs and posts it through the synchronization context captured
            ' when the call started, which in a UI application is the calling thread.
            Me.InvokeAsync("RicercaAnagrafica_Denominazione", New Object() {auth, timeStamp, software, codiceCliente, denominazione, Cciaa, soloSediLegali, soloImpreseRegistrate}, Me.RicercaAnagrafica_DenominazioneOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class calls this method when a RicercaAnagrafica_Denominazione async call ends,
        ''' whether it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnRicercaAnagrafica_DenominazioneOperationCompleted(ByVal arg As Object)
            ' RicercaAnagrafica_DenominazioneCompletedEvent is the hidden delegate field that
            ' Visual Basic creates for the event. When no handler is attached, the result, any
            ' error and any cancellation are dropped silently, so handlers must be attached before
            ' the call can finish.
            If (Not (Me.RicercaAnagrafica_DenominazioneCompletedEvent) Is Nothing) Then
                ' The base class always passes an InvokeCompletedEventArgs, so this cast matches
                ' the callback contract.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array, Error, Cancelled flag and UserState are passed unchanged
                ' into the operation-specific args type. A handler should check Error and
                ' Cancelled before it reads any result.
                RaiseEvent RicercaAnagrafica_DenominazioneCompleted(Me, New RicercaAnagrafica_DenominazioneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RicercaAnagrafica_CodiceFiscale", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RicercaAnagrafica_CodiceFiscale(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal Cciaa As String) As String
            ' This operation takes six arguments, with codiceFiscale in the fifth position. The
            ' order of the array must follow the parameter list, because Invoke binds the values
            ' by position.
            Dim results() As Object = Me.Invoke("RicercaAnagrafica_CodiceFiscale", New Object() {auth, timeStamp, software, codiceCliente, codiceFiscale, Cciaa})
            ' A missing return value converts to Nothing rather than throwing, so callers should
            ' expect a Nothing string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_CodiceFiscaleAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal Cciaa As String)
            ' The default userState is Nothing. Only one such call can be told apart from others
            ' for cancellation.
            Me.RicercaAnagrafica_CodiceFiscaleAsync(auth, timeStamp, software, codiceCliente, codiceFiscale, Cciaa, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_CodiceFiscaleAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal Cciaa As String, ByVal userState As Object)
            ' This uses the same lazy caching as the other operations. Once the delegate exists,
            ' the field is never reset to Nothing.
            If (Me.RicercaAnagrafica_CodiceFiscaleOperationCompleted Is Nothing) Then
                Me.RicercaAnagrafica_CodiceFiscaleOperationCompleted = AddressOf Me.OnRicercaAnagrafica_CodiceFiscaleOperationCompleted
            End If
            ' The argument array here must list the same values in the same order as the
            ' synchronous RicercaAnagrafica_CodiceFiscale function sends them.
            Me.InvokeAsync("RicercaAnagrafica_CodiceFiscale", New Object() {auth, timeStamp, software, codiceCliente, codiceFiscale, Cciaa}, Me.RicercaAnagrafica_CodiceFiscaleOperationCompleted, userState)
        End Sub
        
        Private Sub OnRicercaAnagrafica_CodiceFiscaleOperationCompleted(ByVal arg As Object)
            ' If RicercaAnagrafica_CodiceFiscaleCompleted has no subscriber at completion time,
            ' nothing is raised and any error from the call is lost.
            If (Not (Me.RicercaAnagrafica_CodiceFiscaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This event is raised on the context that InvokeAsync captured, not on the thread
                ' that received the network response.
                RaiseEvent RicercaAnagrafica_CodiceFiscaleCompleted(Me, New RicercaAnagrafica_CodiceFiscaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RicercaAnagrafica_PartitaIVA", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RicercaAnagrafica_PartitaIVA(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal partitaIVA As String, ByVal Cciaa As String) As String
            ' The call has the same shape as the CodiceFiscale search. The fifth element is
            ' partitaIVA, and its parameter name becomes the request element name.
            Dim results() As Object = Me.Invoke("RicercaAnagrafica_PartitaIVA", New Object() {auth, timeStamp, software, codiceCliente, partitaIVA, Cciaa})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_PartitaIVAAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal partitaIVA As String, ByVal Cciaa As String)
            ' This overload forwards to the userState overload with Nothing.
            Me.RicercaAnagrafica_PartitaIVAAsync(auth, timeStamp, software, codiceCliente, partitaIVA, Cciaa, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_PartitaIVAAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal partitaIVA As String, ByVal Cciaa As String, ByVal userState As Object)
            ' The delegate is created once, on the first RicercaAnagrafica_PartitaIVAAsync call.
            If (Me.RicercaAnagrafica_PartitaIVAOperationCompleted Is Nothing) Then
                Me.RicercaAnagrafica_PartitaIVAOperationCompleted = AddressOf Me.OnRicercaAnagrafica_PartitaIVAOperationCompleted
            End If
            ' The call is started in the background, and the userState comes back unchanged in the
            ' completed event args.
            Me.InvokeAsync("RicercaAnagrafica_PartitaIVA", New Object() {auth, timeStamp, software, codiceCliente, partitaIVA, Cciaa}, Me.RicercaAnagrafica_PartitaIVAOperationCompleted, userState)
        End Sub
        
        Private Sub OnRicercaAnagrafica_PartitaIVAOperationCompleted(ByVal arg As Object)
            ' When RicercaAnagrafica_PartitaIVACompleted has no handler, the completion is
            ' ignored.
            If (Not (Me.RicercaAnagrafica_PartitaIVACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args object wraps the base class results, so its result, error, cancelled
                ' flag and user state come straight from invokeArgs.
                RaiseEvent RicercaAnagrafica_PartitaIVACompleted(Me, New RicercaAnagrafica_PartitaIVACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RicercaAnagrafica_NumeroREA", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RicercaAnagrafica_NumeroREA(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal numeroREA As String, ByVal Cciaa As String) As String
            ' Here the fifth element is numeroREA, which is sent as a string. Cciaa stays in the
            ' last position for all four search operations that take it.
            Dim results() As Object = Me.Invoke("RicercaAnagrafica_NumeroREA", New Object() {auth, timeStamp, software, codiceCliente, numeroREA, Cciaa})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_NumeroREAAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal numeroREA As String, ByVal Cciaa As String)
            ' This overload forwards with a Nothing userState.
            Me.RicercaAnagrafica_NumeroREAAsync(auth, timeStamp, software, codiceCliente, numeroREA, Cciaa, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RicercaAnagrafica_NumeroREAAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal numeroREA As String, ByVal Cciaa As String, ByVal userState As Object)
            ' The delegate is created on first use and reused afterwards.
            If (Me.RicercaAnagrafica_NumeroREAOperationCompleted Is Nothing) Then
                Me.RicercaAnagrafica_NumeroREAOperationCompleted = AddressOf Me.OnRicercaAnagrafica_NumeroREAOperationCompleted
            End If
            ' The call returns immediately. Its outcome is reported only through
            ' RicercaAnagrafica_NumeroREACompleted.
            Me.InvokeAsync("RicercaAnagrafica_NumeroREA", New Object() {auth, timeStamp, software, codiceCliente, numeroREA, Cciaa}, Me.RicercaAnagrafica_NumeroREAOperationCompleted, userState)
        End Sub
        
        Private Sub OnRicercaAnagrafica_NumeroREAOperationCompleted(ByVal arg As Object)
            ' If RicercaAnagrafica_NumeroREACompleted has no handler, the outcome is discarded.
            If (Not (Me.RicercaAnagrafica_NumeroREACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args carry invokeArgs through unchanged.
                RaiseEvent RicercaAnagrafica_NumeroREACompleted(Me, New RicercaAnagrafica_NumeroREACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RichiestaAnagrafica", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RichiestaAnagrafica(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal naturaGiuridica As String, ByVal idRicerca As Integer, ByVal idProgressivoAnagrafica As Integer) As String
            ' This is the only operation with Integer arguments: idRicerca and
            ' idProgressivoAnagrafica are in positions seven and eight. Under Option Strict Off
            ' the array still holds them boxed as Integer, so they are serialized as XML integers.
            Dim results() As Object = Me.Invoke("RichiestaAnagrafica", New Object() {auth, timeStamp, software, codiceCliente, codiceFiscale, naturaGiuridica, idRicerca, idProgressivoAnagrafica})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RichiestaAnagraficaAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal naturaGiuridica As String, ByVal idRicerca As Integer, ByVal idProgressivoAnagrafica As Integer)
            ' This overload forwards all eight values with a Nothing userState.
            Me.RichiestaAnagraficaAsync(auth, timeStamp, software, codiceCliente, codiceFiscale, naturaGiuridica, idRicerca, idProgressivoAnagrafica, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RichiestaAnagraficaAsync(ByVal auth As String, ByVal timeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal codiceFiscale As String, ByVal naturaGiuridica As String, ByVal idRicerca As Integer, ByVal idProgressivoAnagrafica As Integer, ByVal userState As Object)
            ' The delegate is created once, on the first RichiestaAnagraficaAsync call.
            If (Me.RichiestaAnagraficaOperationCompleted Is Nothing) Then
                Me.RichiestaAnagraficaOperationCompleted = AddressOf Me.OnRichiestaAnagraficaOperationCompleted
            End If
            ' The argument order must match the synchronous RichiestaAnagrafica function,
            ' including the two Integer identifiers at the end.
            Me.InvokeAsync("RichiestaAnagrafica", New Object() {auth, timeStamp, software, codiceCliente, codiceFiscale, naturaGiuridica, idRicerca, idProgressivoAnagrafica}, Me.RichiestaAnagraficaOperationCompleted, userState)
        End Sub
        
        Private Sub OnRichiestaAnagraficaOperationCompleted(ByVal arg As Object)
            ' With no RichiestaAnagraficaCompleted handler, the completion produces no visible
            ' effect.
            If (Not (Me.RichiestaAnagraficaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args are built from the base results without any extra processing.
                RaiseEvent RichiestaAnagraficaCompleted(Me, New RichiestaAnagraficaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/RequestStatus", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestStatus(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String) As String
            ' In this operation the first two parameters are named Auth and TimeStamp with capital
            ' letters. Because XML element names are case-sensitive, the request uses those exact
            ' names, unlike the lower-case auth and timeStamp in the search operations. The fourth
            ' argument is idRichiesta, passed as a String.
            Dim results() As Object = Me.Invoke("RequestStatus", New Object() {Auth, TimeStamp, software, idRichiesta})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RequestStatusAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String)
            ' This overload forwards with a Nothing userState.
            Me.RequestStatusAsync(Auth, TimeStamp, software, idRichiesta, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RequestStatusAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String, ByVal userState As Object)
            ' The delegate is created on first use and cached for all later RequestStatus async
            ' calls.
            If (Me.RequestStatusOperationCompleted Is Nothing) Then
                Me.RequestStatusOperationCompleted = AddressOf Me.OnRequestStatusOperationCompleted
            End If
            ' The four arguments are sent in the same order and under the same element names as
            ' the synchronous RequestStatus function.
            Me.InvokeAsync("RequestStatus", New Object() {Auth, TimeStamp, software, idRichiesta}, Me.RequestStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestStatusOperationCompleted(ByVal arg As Object)
            ' Without a RequestStatusCompleted subscriber, the status result is dropped.
            If (Not (Me.RequestStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args are built from the base results, error, cancelled flag and user
                ' state.
                RaiseEvent RequestStatusCompleted(Me, New RequestStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/Download", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Download(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String) As String
            ' This operation takes the same four parameters, with the same capitalisation, as
            ' RequestStatus, so both identify their target by idRichiesta. The reply comes back as
            ' a single String.
            Dim results() As Object = Me.Invoke("Download", New Object() {Auth, TimeStamp, software, idRichiesta})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DownloadAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String)
            ' This overload forwards with a Nothing userState.
            Me.DownloadAsync(Auth, TimeStamp, software, idRichiesta, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DownloadAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal idRichiesta As String, ByVal userState As Object)
            ' The delegate is created once and reused for every DownloadAsync call.
            If (Me.DownloadOperationCompleted Is Nothing) Then
                Me.DownloadOperationCompleted = AddressOf Me.OnDownloadOperationCompleted
            End If
            ' The call is started in the background, and the string result arrives through
            ' DownloadCompleted.
            Me.InvokeAsync("Download", New Object() {Auth, TimeStamp, software, idRichiesta}, Me.DownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadOperationCompleted(ByVal arg As Object)
            ' If DownloadCompleted has no handler, the downloaded string is discarded.
            If (Not (Me.DownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args pass invokeArgs through unchanged.
                RaiseEvent DownloadCompleted(Me, New DownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/GetListinoPrepagato", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetListinoPrepagato(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String) As String
            ' This operation sends only the three common values Auth, TimeStamp and software, and
            ' takes no customer or search argument.
            Dim results() As Object = Me.Invoke("GetListinoPrepagato", New Object() {Auth, TimeStamp, software})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetListinoPrepagatoAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String)
            ' This overload forwards with a Nothing userState.
            Me.GetListinoPrepagatoAsync(Auth, TimeStamp, software, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetListinoPrepagatoAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal userState As Object)
            ' The delegate is created on first use.
            If (Me.GetListinoPrepagatoOperationCompleted Is Nothing) Then
                Me.GetListinoPrepagatoOperationCompleted = AddressOf Me.OnGetListinoPrepagatoOperationCompleted
            End If
            ' The argument array has three elements, matching the synchronous GetListinoPrepagato
            ' function.
            Me.InvokeAsync("GetListinoPrepagato", New Object() {Auth, TimeStamp, software}, Me.GetListinoPrepagatoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetListinoPrepagatoOperationCompleted(ByVal arg As Object)
            ' With no GetListinoPrepagatoCompleted handler, the result is ignored.
            If (Not (Me.GetListinoPrepagatoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The base results are wrapped in GetListinoPrepagatoCompletedEventArgs.
                RaiseEvent GetListinoPrepagatoCompleted(Me, New GetListinoPrepagatoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/AddebitaCostoRicerca", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddebitaCostoRicerca(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal codiceCliente As String) As String
            ' This operation sends the three common values plus codiceCliente, and returns the
            ' service's reply as a String.
            Dim results() As Object = Me.Invoke("AddebitaCostoRicerca", New Object() {Auth, TimeStamp, software, codiceCliente})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AddebitaCostoRicercaAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal codiceCliente As String)
            ' This overload forwards with a Nothing userState.
            Me.AddebitaCostoRicercaAsync(Auth, TimeStamp, software, codiceCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddebitaCostoRicercaAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal software As String, ByVal codiceCliente As String, ByVal userState As Object)
            ' The delegate is created once and cached.
            If (Me.AddebitaCostoRicercaOperationCompleted Is Nothing) Then
                Me.AddebitaCostoRicercaOperationCompleted = AddressOf Me.OnAddebitaCostoRicercaOperationCompleted
            End If
            ' The call is started in the background. Its outcome, including any fault, appears
            ' only in AddebitaCostoRicercaCompleted.
            Me.InvokeAsync("AddebitaCostoRicerca", New Object() {Auth, TimeStamp, software, codiceCliente}, Me.AddebitaCostoRicercaOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddebitaCostoRicercaOperationCompleted(ByVal arg As Object)
            ' If no AddebitaCostoRicercaCompleted handler is attached, both the reply and any
            ' error are dropped.
            If (Not (Me.AddebitaCostoRicercaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args are built from the unchanged base results.
                RaiseEvent AddebitaCostoRicercaCompleted(Me, New AddebitaCostoRicercaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/checkConnection", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkConnection() As Boolean
            ' New Object(-1) {} is an empty array, because the upper bound -1 gives zero elements,
            ' so no arguments are sent. A transport failure throws rather than returning False.
            Dim results() As Object = Me.Invoke("checkConnection", New Object(-1) {})
            ' The single return part is converted to Boolean. If the value is missing, the
            ' conversion yields False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkConnectionAsync()
            ' This overload forwards with a Nothing userState.
            Me.checkConnectionAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkConnectionAsync(ByVal userState As Object)
            ' The delegate is created on first use.
            If (Me.checkConnectionOperationCompleted Is Nothing) Then
                Me.checkConnectionOperationCompleted = AddressOf Me.OncheckConnectionOperationCompleted
            End If
            ' The empty argument array must stay in step with the parameterless synchronous
            ' checkConnection.
            Me.InvokeAsync("checkConnection", New Object(-1) {}, Me.checkConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckConnectionOperationCompleted(ByVal arg As Object)
            ' Without a checkConnectionCompleted handler, a failed connection check started
            ' asynchronously goes unnoticed.
            If (Not (Me.checkConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers should check Error before reading the Boolean result, because a failed
                ' call carries an error instead of a value.
                RaiseEvent checkConnectionCompleted(Me, New checkConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/checkVersion", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkVersion(ByVal clientVersion As String) As Boolean
            ' The only argument is clientVersion, and the reply is converted to Boolean. A missing
            ' value reads as False.
            Dim results() As Object = Me.Invoke("checkVersion", New Object() {clientVersion})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkVersionAsync(ByVal clientVersion As String)
            ' This overload forwards with a Nothing userState.
            Me.checkVersionAsync(clientVersion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkVersionAsync(ByVal clientVersion As String, ByVal userState As Object)
            ' The delegate is created once and reused.
            If (Me.checkVersionOperationCompleted Is Nothing) Then
                Me.checkVersionOperationCompleted = AddressOf Me.OncheckVersionOperationCompleted
            End If
            ' A one-element array carries clientVersion, matching the synchronous checkVersion
            ' function.
            Me.InvokeAsync("checkVersion", New Object() {clientVersion}, Me.checkVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckVersionOperationCompleted(ByVal arg As Object)
            ' With no checkVersionCompleted handler, the version answer is dropped.
            If (Not (Me.checkVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args wrap the base results unchanged.
                RaiseEvent checkVersionCompleted(Me, New checkVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WebService/ASSI/getTimeStamp", RequestNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", ResponseNamespace:="http://www.framework.opendotcom.it/WebService/ASSI", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTimeStamp() As String
            ' No arguments are sent, and the reply is returned as a String.
            Dim results() As Object = Me.Invoke("getTimeStamp", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getTimeStampAsync()
            ' This overload forwards with a Nothing userState.
            Me.getTimeStampAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getTimeStampAsync(ByVal userState As Object)
            ' The delegate is created on first use.
            If (Me.getTimeStampOperationCompleted Is Nothing) Then
                Me.getTimeStampOperationCompleted = AddressOf Me.OngetTimeStampOperationCompleted
            End If
            ' The empty argument array matches the parameterless synchronous getTimeStamp
            ' function.
            Me.InvokeAsync("getTimeStamp", New Object(-1) {}, Me.getTimeStampOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTimeStampOperationCompleted(ByVal arg As Object)
            ' If getTimeStampCompleted has no handler, the returned string is lost.
            If (Not (Me.getTimeStampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This is the last of the twelve completion handlers, and like the others it
                ' raises its event only when a subscriber exists.
                RaiseEvent getTimeStampCompleted(Me, New getTimeStampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' This forwards to the base class, which finds the pending async call registered under
            ' the same userState object. Calls started through the overloads without userState can
            ' only be targeted with Nothing.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' The constructor and the Url setter use this check to decide when default credentials are
        ''' switched on automatically, and when they are switched back off.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty reference are treated as non-local without parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' This parse needs an absolute URI. Any other input throws UriFormatException to the
            ' caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
