Option Strict Off
Option Explicit On

Namespace WSLicenze
    
    ''' <summary>
    ''' Any handler wired to this delegate must take an Object sender and exactly
    ''' OttieniDatiLicenzaCompletedEventArgs; the attribute marks the declaration as generated by
    ''' System.Web.Services tooling.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub OttieniDatiLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As OttieniDatiLicenzaCompletedEventArgs)
    
    ''' <summary>
    ''' Same pattern as the other delegates here, but the second argument is
    ''' VerificaLicenzaCompletedEventArgs, so handlers are not interchangeable across operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub VerificaLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As VerificaLicenzaCompletedEventArgs)
    
    ''' <summary>
    ''' The second argument is AttivaLicenzaCompletedEventArgs, the one type a handler for this
    ''' delegate accepts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub AttivaLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As AttivaLicenzaCompletedEventArgs)
    
    ''' <summary>
    ''' VB ignores case, so this collides with checkConnectionCompletedEventHandler in the other
    ''' service namespaces. Qualify it when several are imported.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As CheckConnectionCompletedEventArgs)
    
End Namespace
