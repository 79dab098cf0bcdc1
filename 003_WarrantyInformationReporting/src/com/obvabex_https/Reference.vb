Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.obvabex_https
    
    ''' <summary>
    ''' This has the same signature as the other three but is a separate type, so use the delegate
    ''' from the proxy's namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetWarrantyDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetWarrantyDataCompletedEventArgs)
    
End Namespace
