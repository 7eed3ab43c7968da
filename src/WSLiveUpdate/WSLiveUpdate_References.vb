' Declares the callback delegate types for the WSLiveUpdate SOAP client's asynchronous calls, one
' per operation, each taking a sender and an args object. Most pair with an args type named after
' their own operation. SendStats is the exception: its handlers receive the framework's
' AsyncCompletedEventArgs, so they see an error, a cancellation flag and the caller's user state,
' but no returned value.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSLiveUpdate
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckInstallCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInstallCompletedEventArgs)
    
    ''' <summary>
    ''' CheckInstallTest has its own args type, separate from CheckInstall's. The two delegates
    ''' cannot be used in place of each other even though their shapes match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckInstallTestCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInstallTestCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckGlobalInstallTestCompletedEventHandler(ByVal sender As Object, ByVal e As CheckGlobalInstallTestCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As CheckUpdateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckUpdateTestCompletedEventHandler(ByVal sender As Object, ByVal e As CheckUpdateTestCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckGlobalVersionCompletedEventHandler(ByVal sender As Object, ByVal e As CheckGlobalVersionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckGlobalVersionTestCompletedEventHandler(ByVal sender As Object, ByVal e As CheckGlobalVersionTestCompletedEventArgs)
    
    ''' <summary>
    ''' With no Result to read, a handler learns the outcome only from e.Error and e.Cancelled. A
    ''' call that completed normally shows Error as Nothing and Cancelled as False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub SendStatsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckGlobalInstallOSACompletedEventHandler(ByVal sender As Object, ByVal e As CheckGlobalInstallOSACompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckGlobalVersionOSACompletedEventHandler(ByVal sender As Object, ByVal e As CheckGlobalVersionOSACompletedEventArgs)
    
    ''' <summary>
    ''' VB treats this name as equal to checkConnectionCompletedEventHandler in WSPrepagato and
    ''' WSASSI, so importing more than one of these namespaces makes the unqualified name ambiguous.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CheckConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As CheckConnectionCompletedEventArgs)
    
End Namespace
