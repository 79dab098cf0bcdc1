' STAND-IN: the System.Management members this project calls, over the file-backed repository of
' WmiRepository.vb (Mono's System.Management throws NotImplementedException). Not Windows' WMI.
Imports System.Globalization
Imports WbemScripting

Namespace System.Management

    Public Class ManagementObject
        Friend Inner As SWbemObject
        Private ReadOnly msPath As String

        Public Sub New()
        End Sub

        ''' <summary>An instance's path: "\\host\root\ns:Class.Key='value'".</summary>
        Public Sub New(ByVal path As String)
            msPath = path
        End Sub

        Friend Sub New(ByVal oInner As SWbemObject)
            Inner = oInner
        End Sub

        Protected Function Services(ByRef sClassAndKeys As String) As SWbemServices
            Dim sHost As String = "", sNamespace As String = ""
            SplitPath(msPath, sHost, sNamespace, sClassAndKeys)
            Return New SWbemLocator().ConnectServer(sHost, sNamespace)
        End Function

        Private Function Resolved() As SWbemObject
            If Inner Is Nothing Then
                Dim sClassAndKeys As String = ""
                Inner = Services(sClassAndKeys).Get(sClassAndKeys)
            End If
            Return Inner
        End Function

        Default Public Property Item(ByVal propertyName As String) As Object
            Get
                ' Gives the stored text, or an array of embedded objects, unlike
                ' System.Management, which gives each property in its CIM type, such as a UInt32
                ' or a string array.
                Return Resolved().GetValue(propertyName)
            End Get
            Set(ByVal value As Object)
                Resolved().SetValue(propertyName, value)
            End Set
        End Property

        ''' <summary>
        ''' Returns nothing here, unlike System.Management, whose Put returns the ManagementPath of
        ''' the object written.
        ''' </summary>
        Public Sub Put()
            Resolved().Put_()
        End Sub

        Public Sub Delete()
            Resolved().Delete_()
        End Sub
    End Class

    Public Class ManagementClass
        Inherits ManagementObject

        ''' <summary>A class's path: "\\host\root\ns:Class".</summary>
        Public Sub New(ByVal path As String)
            MyBase.New(path)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim sClass As String = ""
            Return New ManagementObjectCollection(Services(sClass).InstancesOf(sClass))
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly moItems As List(Of ManagementObject)

        Friend Sub New(ByVal oItems As IEnumerable(Of Object))
            moItems = oItems.Select(Function(o) New ManagementObject(CType(o, SWbemObject))).ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moItems.GetEnumerator()
        End Function
    End Class

    Public Class ObjectQuery
        Public Property QueryString As String
    End Class

    ''' <summary>Runs its query on this computer's root\cimv2.</summary>
    Public Class ManagementObjectSearcher
        Public Property Query As New ObjectQuery

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiRepository.Query(".", "root\cimv2", Query.QueryString))
        End Function
    End Class

    Public NotInheritable Class ManagementDateTimeConverter
        ''' <summary>DMTF text (yyyymmddHHMMSS.mmmmmm+UUU) to local time.</summary>
        Public Shared Function ToDateTime(ByVal dmtfDate As String) As DateTime
            Dim dWhen As DateTime = DateTime.ParseExact(dmtfDate.Substring(0, 21), "yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture)
            Dim iOffset As Integer = Integer.Parse(dmtfDate.Substring(21), CultureInfo.InvariantCulture)
            Return New DateTimeOffset(dWhen, TimeSpan.FromMinutes(iOffset)).LocalDateTime
        End Function
    End Class

End Namespace
