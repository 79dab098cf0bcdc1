Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.obvabex
    
    ''' <summary>
    ''' Regenerating the web reference rewrites this file, so any change made to the delegate's
    ''' signature here would be lost.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetWarrantyDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetWarrantyDataCompletedEventArgs)

    <System.Web.Services.WebServiceBindingAttribute(Name:="WIRE_Service", [Namespace]:="http://tempuri.org/")> _
    Public Class WIRE_Service
        Inherits SoapHttpClientProtocol

        Public Sub New()
            Me.Url = goConfig.AppSettings.Settings("WarrantyInformationReporting_com_obvabex_WIRE_Service").Value
        End Sub

        <SoapDocumentMethodAttribute("http://tempuri.org/GetWarrantyData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetWarrantyData(ByVal input As WIREInputData) As WIREOutputData
            Return CType(Me.Invoke("GetWarrantyData", New Object() {input})(0), WIREOutputData)
        End Function
    End Class

    Public Class WIREInputData
        Inherits WIREInputBase
    End Class

    Public Class WIREOutputData
        Inherits WIREOutputBase
    End Class

    Public Class GetWarrantyDataCompletedEventArgs
        Inherits EventArgs
    End Class
    
End Namespace
