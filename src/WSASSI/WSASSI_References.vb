' Declares the callback delegate types that the WSASSI SOAP client's asynchronous operations use
' to report completion. Each one takes the raising object as sender and an args object whose type
' is named after the same operation. Option Strict Off allows late binding and implicit narrowing
' conversions in this file, and Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On

Namespace WSASSI
    
    ''' <summary>
    ''' Only the signature is fixed here. Any Sub that takes an Object and a
    ''' RichiestaAnagraficaCompletedEventArgs can be subscribed, and every delegate in this file
    ''' follows the same sender-first shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RichiestaAnagraficaCompletedEventHandler(ByVal sender As Object, ByVal e As RichiestaAnagraficaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RequestStatusCompletedEventHandler(ByVal sender As Object, ByVal e As RequestStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadCompletedEventArgs)
    
    ''' <summary>
    ''' Each RicercaAnagrafica search variant has its own delegate and args type. A handler written
    ''' for one search's args therefore cannot be attached where another search's handler is
    ''' expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RicercaAnagrafica_NumeroREACompletedEventHandler(ByVal sender As Object, ByVal e As RicercaAnagrafica_NumeroREACompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RicercaAnagrafica_CodiceFiscaleCompletedEventHandler(ByVal sender As Object, ByVal e As RicercaAnagrafica_CodiceFiscaleCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RicercaAnagrafica_PartitaIVACompletedEventHandler(ByVal sender As Object, ByVal e As RicercaAnagrafica_PartitaIVACompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub RicercaAnagrafica_DenominazioneCompletedEventHandler(ByVal sender As Object, ByVal e As RicercaAnagrafica_DenominazioneCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub AddebitaCostoRicercaCompletedEventHandler(ByVal sender As Object, ByVal e As AddebitaCostoRicercaCompletedEventArgs)
    
    ''' <summary>
    ''' These three names also exist in SyveRen.WSPrepagato. VB names ignore case, so importing both
    ''' namespaces makes unqualified uses ambiguous; qualify them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub getTimeStampCompletedEventHandler(ByVal sender As Object, ByVal e As getTimeStampCompletedEventArgs)
    
    ''' <summary>
    ''' Although this name matches WSPrepagato.checkVersionCompletedEventHandler, the two are
    ''' distinct delegate types with distinct args types. A handler written against one namespace's
    ''' args class will not bind to the other's event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub checkVersionCompletedEventHandler(ByVal sender As Object, ByVal e As checkVersionCompletedEventArgs)
    
    ''' <summary>
    ''' Because VB names ignore case, this also clashes with
    ''' WSLiveUpdate.CheckConnectionCompletedEventHandler. Code importing WSASSI together with
    ''' either of the other two namespaces must qualify the name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub checkConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As checkConnectionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetListinoPrepagatoCompletedEventHandler(ByVal sender As Object, ByVal e As GetListinoPrepagatoCompletedEventArgs)
    
End Namespace
