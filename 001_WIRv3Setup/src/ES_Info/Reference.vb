Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace WIRv3Setup.ES_Info

    ''' <summary>
    ''' The licence service's client: ValidLK answers whether a licence key is valid for a company
    ''' and product. Its address is the config key WIRv3Setup_ES_Info_ESInfo.
    ''' </summary>
    <WebServiceBindingAttribute(Name:="BasicHttpsBinding_IESInfo", [Namespace]:="http://tempuri.org/")> _
    Public Class BasicHttpsBinding_IESInfo
        Inherits SoapHttpClientProtocol

        Public Sub New()
            Me.Url = goConfig.AppSettings.Settings("WIRv3Setup_ES_Info_ESInfo").Value
        End Sub

        <SoapDocumentMethodAttribute("http://tempuri.org/IESInfo/ValidLK", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ValidLK(ByVal input As CompanyInput) As String
            Return CType(Me.Invoke("ValidLK", New Object() {input})(0), String)
        End Function
    End Class

    Public Class CompanyInput
        Public CompanyName As String
        Public LK As String
        Public Product As String
    End Class

End Namespace
