' Declares the callback signatures that report the end of asynchronous calls made through the
' PP1WebService proxy, with one delegate for each service operation. Each delegate takes the
' sender and an event-arguments object named after the same operation, which carries that call's
' outcome. A handler must match one of these shapes exactly before it can be attached to the
' matching completion event.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PP1WebService
    
    ''' <summary>
    ''' The sender arrives typed as Object, so a handler that needs the proxy instance must cast it.
    ''' The typed second argument is the only place the operation's outcome is delivered.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PP1LicenceStatusCompletedEventHandler(ByVal sender As Object, ByVal e As PP1LicenceStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CurrentVersionCompletedEventHandler(ByVal sender As Object, ByVal e As CurrentVersionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SendACalLicenceToCompletedEventHandler(ByVal sender As Object, ByVal e As SendACalLicenceToCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PP1LicenceStatusWithVersionNumberCompletedEventHandler(ByVal sender As Object, ByVal e As PP1LicenceStatusWithVersionNumberCompletedEventArgs)
    
    ''' <summary>
    ''' This delegate and the one before it differ only in the argument type they pass. A handler
    ''' written for one therefore cannot be attached to the other without changing its signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub PP1LicenceStatusWithVersionNumberOldCompletedEventHandler(ByVal sender As Object, ByVal e As PP1LicenceStatusWithVersionNumberOldCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SubmitDetailsAndGetCompanyOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As SubmitDetailsAndGetCompanyOptionsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub RemoveUserLicenceCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveUserLicenceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SubmitPrintRecordsCompletedEventHandler(ByVal sender As Object, ByVal e As SubmitPrintRecordsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub SubmitPrintRecordsAndReturnOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As SubmitPrintRecordsAndReturnOptionsCompletedEventArgs)
    
End Namespace
