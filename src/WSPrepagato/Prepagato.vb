' Wraps a remote SOAP web service in a client class so the rest of the application can call its
' operations either synchronously or in the background. Each remote operation has three parts: a
' blocking function that calls Invoke and casts the first result, a pair of Async subs that start
' the same call through InvokeAsync with an optional caller token, and a private handler that
' turns the base class's completion data into a typed event. The endpoint address comes from
' application settings at construction. The Url and UseDefaultCredentials properties share one
' flag that decides whether moving away from a localhost endpoint clears the default credentials.
' The handler delegate for each operation is created on the first asynchronous call and kept for
' later ones.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSPrepagato
    
    ''' <summary>
    ''' The binding attribute fixes the SOAP binding name and the XML namespace that every request
    ''' and response on this proxy uses. DebuggerStepThrough makes the debugger step over these
    ''' members instead of into them, and the designer category keeps the class opening as code
    ''' rather than in a designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PrepagatoSoap", [Namespace]:="http://www.framework.opendotcom.it/WSPrepagato")>  _
    Public Class Prepagato
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each OperationCompleted field holds the delegate that InvokeAsync calls when one
        ''' operation finishes. It stays Nothing until the matching Async overload with userState
        ''' first runs and is then reused, so no delegate is allocated for operations that are only
        ''' called synchronously.
        ''' </summary>
        Private elencoContoPrepagatoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private elencoContoPrepagatoXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private elencoContoPrepagatoPswOperationCompleted As System.Threading.SendOrPostCallback
        
        Private elencoContoPrepagatoPswXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private elencoContoPrepagatoPswNEOperationCompleted As System.Threading.SendOrPostCallback
        
        Private elencoContoPrepagatoPswNEXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private richiediVisuraCatastaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ottieniCostoVisuraCatastaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ottieniStatoVisuraCatastaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getTimeStampOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by the caller rather than switched on
        ''' by the constructor for a localhost endpoint. The Url setter reads it to decide whether
        ''' it may clear the credentials again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds the proxy pointing at the address stored in application settings and turns on the
        ''' current user's credentials only when that address is a localhost endpoint on port 1024
        ''' or above.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter. At this point MyBase.Url is
            ' still unset, so IsLocalFileSystemWebService returns False for it and the setter
            ' cannot clear any credentials here.
            Me.Url = Global.SyveRen.My.MySettings.Default.SyveRen_WSPrepagato_Prepagato
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting the credentials through the shadowed property also sets the explicit
                ' flag to True, so the next line has to put it back to False to mark the choice as
                ' automatic.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address nothing is switched on, and the flag is set to True so
                ' that later Url changes never clear credentials on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a change of address can undo credentials that were turned
        ''' on only because the old address was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold. For example, if the old address is on localhost at
                ' port 8080, the flag is False and the new value is on another host, the default
                ' credentials are cleared. If the new value is also on localhost at a high port,
                ' or the caller had set the credentials itself, they are left as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes MyBase directly so the explicit flag is not set. The credentials
                    ' therefore stay marked as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored after the check, because the check has to read the
                ' previous value through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller, whether True or False, is
        ''' recorded as explicit and from then on protected from the Url setter.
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
        ''' Each Completed event fires once per finished asynchronous call of the operation with the
        ''' same name, through the private handler of that operation. It carries the results, any
        ''' error, the cancelled flag and the caller's userState.
        ''' </summary>
        Public Event elencoContoPrepagatoCompleted As elencoContoPrepagatoCompletedEventHandler
        
        Public Event elencoContoPrepagatoXmlCompleted As elencoContoPrepagatoXmlCompletedEventHandler
        
        Public Event elencoContoPrepagatoPswCompleted As elencoContoPrepagatoPswCompletedEventHandler
        
        Public Event elencoContoPrepagatoPswXmlCompleted As elencoContoPrepagatoPswXmlCompletedEventHandler
        
        Public Event elencoContoPrepagatoPswNECompleted As elencoContoPrepagatoPswNECompletedEventHandler
        
        Public Event elencoContoPrepagatoPswNEXmlCompleted As elencoContoPrepagatoPswNEXmlCompletedEventHandler
        
        Public Event richiediVisuraCatastaleCompleted As richiediVisuraCatastaleCompletedEventHandler
        
        Public Event ottieniCostoVisuraCatastaleCompleted As ottieniCostoVisuraCatastaleCompletedEventHandler
        
        Public Event ottieniStatoVisuraCatastaleCompleted As ottieniStatoVisuraCatastaleCompletedEventHandler
        
        Public Event checkConnectionCompleted As checkConnectionCompletedEventHandler
        
        Public Event checkVersionCompleted As checkVersionCompletedEventHandler
        
        Public Event getTimeStampCompleted As getTimeStampCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the SOAPAction header is the first string, and the four
        ''' arguments travel as child elements of one wrapper element in the request namespace,
        ''' named after the parameters. The reply is read as a serialized DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagato", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagato(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String) As System.Data.DataSet
            ' Invoke finds this method by name to read its SOAP attributes, so the string must
            ' match the function name. The array order must follow the parameter order, because
            ' the values are serialized in that sequence. A SOAP fault from the server comes back
            ' as an exception thrown from Invoke.
            Dim results() As Object = Me.Invoke("elencoContoPrepagato", New Object() {Auth, TimeStamp, CodiceFiscale, FlagAttivato})
            ' Invoke returns the return value at index 0, followed by any out parameters. None
            ' exist here, so only index 0 is read.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the call with no userState token. A call started this way cannot be targeted by
        ''' CancelAsync with a specific token.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoAsync(Auth, TimeStamp, CodiceFiscale, FlagAttivato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same request as the synchronous function without blocking. The result arrives
        ''' later through elencoContoPrepagatoCompleted, and userState is handed back unchanged in
        ''' the event arguments and is also the key that CancelAsync uses.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String, ByVal userState As Object)
            ' The delegate is created lazily and then cached in the field, so every later call of
            ' this operation reuses the same handler.
            If (Me.elencoContoPrepagatoOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoOperationCompleted = AddressOf Me.OnelencoContoPrepagatoOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagato", New Object() {Auth, TimeStamp, CodiceFiscale, FlagAttivato}, Me.elencoContoPrepagatoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the background call ends, whether it succeeded, failed or was cancelled. The
        ''' base class passes an InvokeCompletedEventArgs typed as Object, so the handler has to
        ''' cast it.
        ''' </summary>
        Private Sub OnelencoContoPrepagatoOperationCompleted(ByVal arg As Object)
            ' elencoContoPrepagatoCompletedEvent is the hidden field behind the event. Testing it
            ' skips building the event arguments when nobody has subscribed, in which case the
            ' result is discarded.
            If (Not (Me.elencoContoPrepagatoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on in that order. The typed
                ' arguments class works out the DataSet from Results, and any server fault travels
                ' in Error instead of being thrown here.
                RaiseEvent elencoContoPrepagatoCompleted(Me, New elencoContoPrepagatoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request as elencoContoPrepagato but under its own SOAPAction and operation name.
        ''' The response element is read as a plain string rather than as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagatoXml", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagatoXml(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String) As String
            Dim results() As Object = Me.Invoke("elencoContoPrepagatoXml", New Object() {Auth, TimeStamp, CodiceFiscale, FlagAttivato})
            ' The string comes back as the server sent it. If the response element is empty or
            ' nil, the cast yields Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub elencoContoPrepagatoXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoXmlAsync(Auth, TimeStamp, CodiceFiscale, FlagAttivato, Nothing)
        End Sub
        
        Public Overloads Sub elencoContoPrepagatoXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal FlagAttivato As String, ByVal userState As Object)
            If (Me.elencoContoPrepagatoXmlOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoXmlOperationCompleted = AddressOf Me.OnelencoContoPrepagatoXmlOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagatoXml", New Object() {Auth, TimeStamp, CodiceFiscale, FlagAttivato}, Me.elencoContoPrepagatoXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnelencoContoPrepagatoXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.elencoContoPrepagatoXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent elencoContoPrepagatoXmlCompleted(Me, New elencoContoPrepagatoXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like elencoContoPrepagato, with a Password value sent between CodiceFiscale and
        ''' FlagAttivato. That order is part of the request layout the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagatoPsw", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagatoPsw(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String) As System.Data.DataSet
            ' Five arguments, in the same order as the signature. Swapping Password and
            ' FlagAttivato here would send each value under the other element name.
            Dim results() As Object = Me.Invoke("elencoContoPrepagatoPsw", New Object() {Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub elencoContoPrepagatoPswAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoPswAsync(Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own cached delegate and its own event, so results of this operation never reach
        ''' subscribers of the variant without a password.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoPswAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String, ByVal userState As Object)
            If (Me.elencoContoPrepagatoPswOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoPswOperationCompleted = AddressOf Me.OnelencoContoPrepagatoPswOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagatoPsw", New Object() {Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato}, Me.elencoContoPrepagatoPswOperationCompleted, userState)
        End Sub
        
        Private Sub OnelencoContoPrepagatoPswOperationCompleted(ByVal arg As Object)
            If (Not (Me.elencoContoPrepagatoPswCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent elencoContoPrepagatoPswCompleted(Me, New elencoContoPrepagatoPswCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' String-returning counterpart of elencoContoPrepagatoPsw, with the same five arguments in
        ''' the same order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagatoPswXml", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagatoPswXml(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String) As String
            Dim results() As Object = Me.Invoke("elencoContoPrepagatoPswXml", New Object() {Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub elencoContoPrepagatoPswXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoPswXmlAsync(Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy delegate and userState pattern as the other Async overloads, and
        ''' reports through elencoContoPrepagatoPswXmlCompleted.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoPswXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal Password As String, ByVal FlagAttivato As String, ByVal userState As Object)
            If (Me.elencoContoPrepagatoPswXmlOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoPswXmlOperationCompleted = AddressOf Me.OnelencoContoPrepagatoPswXmlOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagatoPswXml", New Object() {Auth, TimeStamp, CodiceFiscale, Password, FlagAttivato}, Me.elencoContoPrepagatoPswXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnelencoContoPrepagatoPswXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.elencoContoPrepagatoPswXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent elencoContoPrepagatoPswXmlCompleted(Me, New elencoContoPrepagatoPswXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same layout as elencoContoPrepagatoPsw, but the fourth element is named
        ''' PasswordNotEncrypted and the SOAPAction differs, so the service treats it as a different
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagatoPswNE", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagatoPswNE(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String) As System.Data.DataSet
            ' The value goes out exactly as the caller passes it. This proxy does no
            ' transformation of any argument before serialization.
            Dim results() As Object = Me.Invoke("elencoContoPrepagatoPswNE", New Object() {Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub elencoContoPrepagatoPswNEAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoPswNEAsync(Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call in the background; completion is reported through
        ''' elencoContoPrepagatoPswNECompleted.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoPswNEAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String, ByVal userState As Object)
            If (Me.elencoContoPrepagatoPswNEOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoPswNEOperationCompleted = AddressOf Me.OnelencoContoPrepagatoPswNEOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagatoPswNE", New Object() {Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato}, Me.elencoContoPrepagatoPswNEOperationCompleted, userState)
        End Sub
        
        Private Sub OnelencoContoPrepagatoPswNEOperationCompleted(ByVal arg As Object)
            If (Not (Me.elencoContoPrepagatoPswNECompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent elencoContoPrepagatoPswNECompleted(Me, New elencoContoPrepagatoPswNECompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' String-returning counterpart of elencoContoPrepagatoPswNE, with the same argument order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/elencoContoPrepagatoPswNEXml", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function elencoContoPrepagatoPswNEXml(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String) As String
            Dim results() As Object = Me.Invoke("elencoContoPrepagatoPswNEXml", New Object() {Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub elencoContoPrepagatoPswNEXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String)
            Me.elencoContoPrepagatoPswNEXmlAsync(Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through elencoContoPrepagatoPswNEXmlCompleted with the caller's userState.
        ''' </summary>
        Public Overloads Sub elencoContoPrepagatoPswNEXmlAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceFiscale As String, ByVal PasswordNotEncrypted As String, ByVal FlagAttivato As String, ByVal userState As Object)
            If (Me.elencoContoPrepagatoPswNEXmlOperationCompleted Is Nothing) Then
                Me.elencoContoPrepagatoPswNEXmlOperationCompleted = AddressOf Me.OnelencoContoPrepagatoPswNEXmlOperationCompleted
            End If
            Me.InvokeAsync("elencoContoPrepagatoPswNEXml", New Object() {Auth, TimeStamp, CodiceFiscale, PasswordNotEncrypted, FlagAttivato}, Me.elencoContoPrepagatoPswNEXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnelencoContoPrepagatoPswNEXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.elencoContoPrepagatoPswNEXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent elencoContoPrepagatoPswNEXmlCompleted(Me, New elencoContoPrepagatoPswNEXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a caller-built DataSet as the Richiesta element, after two string identifiers, and
        ''' gets a DataSet back. The DataSet is serialized with its schema as XML in the request
        ''' body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/richiediVisuraCatastale", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function richiediVisuraCatastale(ByVal Auth As String, ByVal TimeStamp As String, ByVal IdApplicazione As String, ByVal CodiceCliente As String, ByVal Richiesta As System.Data.DataSet) As System.Data.DataSet
            ' Richiesta is serialized when Invoke runs. A DataSet that is Nothing goes out as an
            ' empty or nil element rather than raising an error in this method.
            Dim results() As Object = Me.Invoke("richiediVisuraCatastale", New Object() {Auth, TimeStamp, IdApplicazione, CodiceCliente, Richiesta})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub richiediVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal IdApplicazione As String, ByVal CodiceCliente As String, ByVal Richiesta As System.Data.DataSet)
            Me.richiediVisuraCatastaleAsync(Auth, TimeStamp, IdApplicazione, CodiceCliente, Richiesta, Nothing)
        End Sub
        
        ''' <summary>
        ''' The caller's DataSet is captured in the argument array when the call starts. Changes
        ''' made to it before the background request is written may or may not be sent, so it should
        ''' not be modified until the Completed event fires.
        ''' </summary>
        Public Overloads Sub richiediVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal IdApplicazione As String, ByVal CodiceCliente As String, ByVal Richiesta As System.Data.DataSet, ByVal userState As Object)
            If (Me.richiediVisuraCatastaleOperationCompleted Is Nothing) Then
                Me.richiediVisuraCatastaleOperationCompleted = AddressOf Me.OnrichiediVisuraCatastaleOperationCompleted
            End If
            Me.InvokeAsync("richiediVisuraCatastale", New Object() {Auth, TimeStamp, IdApplicazione, CodiceCliente, Richiesta}, Me.richiediVisuraCatastaleOperationCompleted, userState)
        End Sub
        
        Private Sub OnrichiediVisuraCatastaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.richiediVisuraCatastaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent richiediVisuraCatastaleCompleted(Me, New richiediVisuraCatastaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only a product name besides the two common arguments and returns the reply as a
        ''' DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/ottieniCostoVisuraCatastale", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ottieniCostoVisuraCatastale(ByVal Auth As String, ByVal TimeStamp As String, ByVal ProductName As String) As System.Data.DataSet
            ' Three-element argument array, matching the three parameters in order.
            Dim results() As Object = Me.Invoke("ottieniCostoVisuraCatastale", New Object() {Auth, TimeStamp, ProductName})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ottieniCostoVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal ProductName As String)
            Me.ottieniCostoVisuraCatastaleAsync(Auth, TimeStamp, ProductName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through ottieniCostoVisuraCatastaleCompleted.
        ''' </summary>
        Public Overloads Sub ottieniCostoVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal ProductName As String, ByVal userState As Object)
            If (Me.ottieniCostoVisuraCatastaleOperationCompleted Is Nothing) Then
                Me.ottieniCostoVisuraCatastaleOperationCompleted = AddressOf Me.OnottieniCostoVisuraCatastaleOperationCompleted
            End If
            Me.InvokeAsync("ottieniCostoVisuraCatastale", New Object() {Auth, TimeStamp, ProductName}, Me.ottieniCostoVisuraCatastaleOperationCompleted, userState)
        End Sub
        
        Private Sub OnottieniCostoVisuraCatastaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.ottieniCostoVisuraCatastaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ottieniCostoVisuraCatastaleCompleted(Me, New ottieniCostoVisuraCatastaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' IdRichiesta is an Integer and is sent as an XML integer element. The other arguments are
        ''' strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/ottieniStatoVisuraCatastale", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ottieniStatoVisuraCatastale(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceCliente As String, ByVal IdRichiesta As Integer) As System.Data.DataSet
            ' The Integer is boxed into the Object array, and Invoke serializes it by its runtime
            ' type.
            Dim results() As Object = Me.Invoke("ottieniStatoVisuraCatastale", New Object() {Auth, TimeStamp, CodiceCliente, IdRichiesta})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ottieniStatoVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceCliente As String, ByVal IdRichiesta As Integer)
            Me.ottieniStatoVisuraCatastaleAsync(Auth, TimeStamp, CodiceCliente, IdRichiesta, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through ottieniStatoVisuraCatastaleCompleted, with userState passed back
        ''' unchanged.
        ''' </summary>
        Public Overloads Sub ottieniStatoVisuraCatastaleAsync(ByVal Auth As String, ByVal TimeStamp As String, ByVal CodiceCliente As String, ByVal IdRichiesta As Integer, ByVal userState As Object)
            If (Me.ottieniStatoVisuraCatastaleOperationCompleted Is Nothing) Then
                Me.ottieniStatoVisuraCatastaleOperationCompleted = AddressOf Me.OnottieniStatoVisuraCatastaleOperationCompleted
            End If
            Me.InvokeAsync("ottieniStatoVisuraCatastale", New Object() {Auth, TimeStamp, CodiceCliente, IdRichiesta}, Me.ottieniStatoVisuraCatastaleOperationCompleted, userState)
        End Sub
        
        Private Sub OnottieniStatoVisuraCatastaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.ottieniStatoVisuraCatastaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ottieniStatoVisuraCatastaleCompleted(Me, New ottieniStatoVisuraCatastaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments and returns the service's Boolean answer. A failure to reach the
        ''' server surfaces as an exception from Invoke rather than as a False result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/checkConnection", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkConnection() As Boolean
            ' New Object(-1) {} declares an upper bound of -1, which in Visual Basic gives a
            ' zero-length array. The request wrapper therefore has no child elements.
            Dim results() As Object = Me.Invoke("checkConnection", New Object(-1) {})
            ' If the response element carries no value, CType of Nothing to Boolean gives False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub checkConnectionAsync()
            Me.checkConnectionAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through checkConnectionCompleted. The empty argument array is the same as in the
        ''' synchronous call.
        ''' </summary>
        Public Overloads Sub checkConnectionAsync(ByVal userState As Object)
            If (Me.checkConnectionOperationCompleted Is Nothing) Then
                Me.checkConnectionOperationCompleted = AddressOf Me.OncheckConnectionOperationCompleted
            End If
            Me.InvokeAsync("checkConnection", New Object(-1) {}, Me.checkConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckConnectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkConnectionCompleted(Me, New checkConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the caller's version string and returns the service's Boolean verdict on it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/checkVersion", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkVersion(ByVal clientVersion As String) As Boolean
            Dim results() As Object = Me.Invoke("checkVersion", New Object() {clientVersion})
            ' As with checkConnection, a missing value in the response becomes False through the
            ' cast.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub checkVersionAsync(ByVal clientVersion As String)
            Me.checkVersionAsync(clientVersion, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through checkVersionCompleted.
        ''' </summary>
        Public Overloads Sub checkVersionAsync(ByVal clientVersion As String, ByVal userState As Object)
            If (Me.checkVersionOperationCompleted Is Nothing) Then
                Me.checkVersionOperationCompleted = AddressOf Me.OncheckVersionOperationCompleted
            End If
            Me.InvokeAsync("checkVersion", New Object() {clientVersion}, Me.checkVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkVersionCompleted(Me, New checkVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a string produced by the service. Its format is whatever the server sends;
        ''' nothing here parses or checks it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.framework.opendotcom.it/WSPrepagato/getTimeStamp", RequestNamespace:="http://www.framework.opendotcom.it/WSPrepagato", ResponseNamespace:="http://www.framework.opendotcom.it/WSPrepagato", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTimeStamp() As String
            ' The request body has no arguments, only the empty wrapper element.
            Dim results() As Object = Me.Invoke("getTimeStamp", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getTimeStampAsync()
            Me.getTimeStampAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through getTimeStampCompleted.
        ''' </summary>
        Public Overloads Sub getTimeStampAsync(ByVal userState As Object)
            If (Me.getTimeStampOperationCompleted Is Nothing) Then
                Me.getTimeStampOperationCompleted = AddressOf Me.OngetTimeStampOperationCompleted
            End If
            Me.InvokeAsync("getTimeStamp", New Object(-1) {}, Me.getTimeStampOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same pattern as the other handlers: the event is raised only when it has subscribers,
        ''' and errors arrive in the arguments instead of being thrown.
        ''' </summary>
        Private Sub OngetTimeStampOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTimeStampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTimeStampCompleted(Me, New getTimeStampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with this same userState object.
        ''' Its Completed event still fires, with Cancelled set. Calls started through the overloads
        ''' without userState were given Nothing as their token.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address points at localhost on port 1024 or above. Both the
        ''' constructor and the Url setter use it to choose the credential behaviour.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or empty address counts as not local. This is also the case while the base
            ' Url is still unset during construction.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri needs an absolute address. A relative or malformed string makes this
            ' constructor throw UriFormatException, which then propagates out of the constructor
            ' or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host, or localhost on a port below 1024, is treated as remote.
            Return false
        End Function
    End Class
    
End Namespace
