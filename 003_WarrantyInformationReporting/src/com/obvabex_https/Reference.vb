' Repeats the same empty subclasses and completion delegate for the https namespace. Types are
' scoped by namespace, so these are distinct from the plain-namespace classes of the same names
' and cannot be passed where those are expected.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.obvabex_https
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetWarrantyDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetWarrantyDataCompletedEventArgs)

    Public Class WIRE_Service
        Inherits WIREServiceBase(Of WIREInputData, WIREOutputData)

        Public Sub New()
            ' Apart from its namespace, this constructor string is the only thing that differs
            ' from the plain-namespace service.
            MyBase.New("WarrantyInformationReporting_com_obvabex_https_WIRE_Service")
        End Sub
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
