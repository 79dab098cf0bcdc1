Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace ReportService2010

    ''' <summary>
    ''' Proxy of SQL Server Reporting Services' ReportService2010 endpoint, with the members the
    ''' uninstaller and the setup call. Url is set by the caller.
    ''' </summary>
    <WebServiceBinding(Name:="ReportingService2010Soap", [Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2010/03/01/ReportServer")>
    Public Class ReportingService2010
        Inherits SoapHttpClientProtocol

        Private Const ReportServerNs As String = "http://schemas.microsoft.com/sqlserver/reporting/2010/03/01/ReportServer"

        <SoapDocumentMethod(ReportServerNs & "/GetSystemPermissions", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetSystemPermissions() As <System.Xml.Serialization.XmlArray("Permissions"), System.Xml.Serialization.XmlArrayItem("Operation", IsNullable:=False)> String()
            Return CType(Me.Invoke("GetSystemPermissions", New Object() {})(0), String())
        End Function

        <SoapDocumentMethod(ReportServerNs & "/DeleteItem", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteItem(ByVal ItemPath As String)
            Me.Invoke("DeleteItem", New Object() {ItemPath})
        End Sub

    End Class

End Namespace
