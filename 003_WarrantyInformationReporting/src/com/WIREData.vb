Option Strict Off
Option Explicit On

Namespace com

    ''' <summary>
    ''' The request and answer fields shared by the four web references (WIRE and WIRO, http and
    ''' https). Each reference derives its own WIREInputData and WIREOutputData from these.
    ''' </summary>
    Public Class WIREInputBase
        Public Company As String
        Public LKey As String
        Public sModel As String
        Public sManufacturer As String
        Public sSerialNumber As String
        Public sBIOSDate As String
        Public sBBSN As String
        Public sESN As String
        Public sBIOSSN As String
        Public WIR_Version As String
        Public DeviceType As String
        Public sFlags As Integer
        Public sSecondModel As String
        Public sMSSysModel As String
    End Class

    Public Class WIREOutputBase
        Public sSerialNumber As String
        Public sDescription As String
        Public sModel As String
        Public sManufacturer As String
        Public iDataSourceCheck As Integer
        Public sHWEndDate As String
        Public sHWStartDate As String
        Public sHWDeliverables As String
        Public sHWService As String
        Public sHWServiceLevel As String
        Public sHWStatus As String
        Public sSWEndDate As String
        Public sSWStartDate As String
        Public sSWDeliverables As String
        Public sSWService As String
        Public sSWServiceLevel As String
        Public sSWStatus As String
        Public sLine As String
        Public bVPC As Boolean
        Public sSecondModel As String
    End Class

    ''' <summary>
    ''' The SOAP client behind each reference's WIRE_Service, which gives it its own request and
    ''' answer classes and the config key holding its address.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="WIRE_Service", [Namespace]:="http://tempuri.org/")> _
    Public Class WIREServiceBase(Of TInput, TOutput)
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Protected Sub New(ByVal sUrlSetting As String)
            Me.Url = goConfig.AppSettings.Settings(sUrlSetting).Value
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetWarrantyData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetWarrantyData(ByVal input As TInput) As TOutput
            Return CType(Me.Invoke("GetWarrantyData", New Object() {input})(0), TOutput)
        End Function
    End Class

End Namespace
