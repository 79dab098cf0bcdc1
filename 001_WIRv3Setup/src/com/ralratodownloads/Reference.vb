' Calls a remote SOAP web method and carries its string results back to callers. SetupDataService
' reads its endpoint URL from an application setting when it is constructed. AddSetupData then
' sends three strings as one wrapped, literal-encoded document request and returns the first reply
' value as a string. Each of the three completed-event argument classes holds a results array
' passed to its Friend constructor. Each exposes that array's first element through Result, which
' first rethrows any stored error or cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WIRv3Setup.com.ralratodownloads
    
    ''' <summary>
    ''' The telemetry service's client: AddSetupData takes what a setup knows. Its address is the
    ''' config key WIRv3Setup_com_ralratodownloads_SetupDataService.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="SetupDataServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class SetupDataService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            ' The URL is read once for each instance, so a changed setting affects only proxies
            ' created afterwards.
            Me.Url = goConfig.AppSettings.Settings("WIRv3Setup_com_ralratodownloads_SetupDataService").Value
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AddSetupData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddSetupData(ByVal sCompany As String, ByVal sVersion As String, ByVal sCMVersion As String) As String
            ' Invoke sends the three arguments as the named method's parameters in this order and
            ' blocks until the reply arrives. Element 0 of the returned array is the service's
            ' return value.
            Return CType(Me.Invoke("AddSetupData", New Object() {sCompany, sVersion, sCMVersion})(0),String)
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddSetupDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the reply values of an asynchronous call; only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored as given, even when the call failed and no reply values exist.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping the recorded error, or an
                ' InvalidOperationException if the call was cancelled, so a failed call never
                ' yields a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The same guard applies: a recorded error or cancellation surfaces here before
                ' the array is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestAgainCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Checked before indexing because a failed call may have left the results array
                ' empty or Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
