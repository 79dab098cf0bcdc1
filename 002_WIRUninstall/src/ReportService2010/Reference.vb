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

        ''' <summary>
        ''' Every SOAP action and request or response namespace below is built from this one value.
        ''' The XmlType attributes on Property and DataSourceDefinition repeat it as a literal, so a
        ''' change here must be made there too.
        ''' </summary>
        Private Const ReportServerNs As String = "http://schemas.microsoft.com/sqlserver/reporting/2010/03/01/ReportServer"

        <SoapDocumentMethod(ReportServerNs & "/GetSystemPermissions", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetSystemPermissions() As <System.Xml.Serialization.XmlArray("Permissions"), System.Xml.Serialization.XmlArrayItem("Operation", IsNullable:=False)> String()
            ' Invoke returns the response's values as an array, and element 0 is the Permissions
            ' list of Operation names. SetSRSCredentials throws the result away and uses the call
            ' as a probe: an exception means the reporting point didn't answer.
            Return CType(Me.Invoke("GetSystemPermissions", New Object() {})(0), String())
        End Function

        <SoapDocumentMethod(ReportServerNs & "/DeleteItem", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteItem(ByVal ItemPath As String)
            ' DeleteItem returns nothing, so a failure shows only as an exception raised by
            ' Invoke.
            Me.Invoke("DeleteItem", New Object() {ItemPath})
        End Sub

        <SoapDocumentMethod(ReportServerNs & "/CreateFolder", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateFolder(ByVal Folder As String, ByVal Parent As String, ByVal Properties() As [Property])
            ' Parent is a catalogue path, and "/" is the root. CreateSRSFolder turns an empty
            ' parent into "/" and logs an exception here as a warning, not an error.
            Me.Invoke("CreateFolder", New Object() {Folder, Parent, Properties})
        End Sub

        <SoapDocumentMethod(ReportServerNs & "/CreateDataSource", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateDataSource(ByVal DataSource As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition As DataSourceDefinition, ByVal Properties() As [Property])
            ' The setup passes Overwrite True, so an existing WIR data source is replaced, and it
            ' passes Nothing for Properties.
            Me.Invoke("CreateDataSource", New Object() {DataSource, Parent, Overwrite, Definition, Properties})
        End Sub

        <SoapDocumentMethod(ReportServerNs & "/CreateCatalogItem", RequestNamespace:=ReportServerNs, ResponseNamespace:=ReportServerNs, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateCatalogItem(ByVal ItemType As String, ByVal Name As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition() As Byte, ByVal Properties() As [Property])
            ' Definition holds the item's raw bytes. The setup sends the edited .rdl as UTF-8 with
            ' ItemType "Report" and a Hidden property.
            Me.Invoke("CreateCatalogItem", New Object() {ItemType, Name, Parent, Overwrite, Definition, Properties})
        End Sub

    End Class

    <System.Xml.Serialization.XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2010/03/01/ReportServer")>
    Public Class [Property]
        Public Name As String
        ''' <summary>
        ''' Value is a string, so a Boolean travels as the text of its ToString, for example "True".
        ''' </summary>
        Public Value As String
    End Class

    <System.Xml.Serialization.XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2010/03/01/ReportServer")>
    Public Class DataSourceDefinition
        Public Extension As String
        Public ConnectString As String
        Public CredentialRetrieval As CredentialRetrievalEnum
        Public Enabled As Boolean
    End Class

    ''' <summary>
    ''' XmlSerializer writes enum members by name, so these names must match the service's values;
    ''' their order only sets the integers behind them.
    ''' </summary>
    Public Enum CredentialRetrievalEnum
        Prompt
        Store
        Integrated
        None
    End Enum

End Namespace
