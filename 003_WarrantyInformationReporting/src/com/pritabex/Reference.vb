Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.pritabex
    
    ''' <summary>
    ''' Each namespace declares its own delegate type, so a handler typed for another endpoint's
    ''' delegate will not convert to this one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetWarrantyDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetWarrantyDataCompletedEventArgs)
    
End Namespace
