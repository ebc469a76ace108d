' Declares two event-handler delegate types, each taking the sender and an event-args object
' specific to its completed operation.
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace pfpWebService
    
    ''' <summary>
    ''' The sender arrives typed as Object, so a handler must cast it to reach the instance that
    ''' raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub pfpBasicRequestCompletedEventHandler(ByVal sender As Object, ByVal e As pfpBasicRequestCompletedEventArgs)
    
    ''' <summary>
    ''' This follows the same pattern as the handler above and differs only in the event-args type
    ''' passed as e.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub pfpAdministrationCompletedEventHandler(ByVal sender As Object, ByVal e As pfpAdministrationCompletedEventArgs)
    
End Namespace
