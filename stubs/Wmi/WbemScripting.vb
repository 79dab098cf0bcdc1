' STAND-IN: the WMI scripting objects (WbemScripting.SWbemLocator, SWbemDateTime, WScript.Network)
' over the file-backed repository of WmiRepository.vb. Not Windows' WMI.
Imports System.Dynamic
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace WbemScripting

    <ProgId("WbemScripting.SWbemLocator")>
    Public Class SWbemLocator
        Public ReadOnly Property Security_ As New SWbemSecurity

        ''' <summary>The namespace may also be a whole path, "\\host\root\ns".</summary>
        Public Function ConnectServer(Optional ByVal strServer As String = "", Optional ByVal strNamespace As String = "", Optional ByVal strUser As String = "", Optional ByVal strPassword As String = "") As SWbemServices
            ' strUser and strPassword are ignored here, while WMI uses them to authenticate to a
            ' remote computer.
            Dim sHost As String = strServer, sNamespace As String = strNamespace, sRest As String = ""
            If strNamespace IsNot Nothing AndAlso strNamespace.StartsWith("\\") Then SplitPath(strNamespace, sHost, sNamespace, sRest)
            ' An empty namespace always becomes root\cimv2 here; WMI uses the computer's
            ' configured default namespace.
            If String.IsNullOrEmpty(sNamespace) Then sNamespace = "root\cimv2"
            HostFolder(If(sHost, "").TrimStart("\"c))
            Return New SWbemServices(If(sHost, "").TrimStart("\"c), sNamespace)
        End Function
    End Class

    Public Class SWbemSecurity
        ''' <summary>
        ''' AuthenticationLevel is kept but has no effect here; in WMI it sets the authentication
        ''' level of the connection.
        ''' </summary>
        Public Property AuthenticationLevel As Integer
    End Class

    Public Class SWbemServices
        Friend ReadOnly Host As String
        Friend ReadOnly [Namespace] As String

        Friend Sub New(ByVal sHost As String, ByVal sNamespace As String)
            Host = sHost
            [Namespace] = sNamespace
        End Sub

        Friend ReadOnly Property Folder As String
            Get
                Return NamespaceFolder(Host, [Namespace])
            End Get
        End Property

        ''' <summary>No path: a new, empty class. "Class": that class. "Class.Key='v'": that instance.</summary>
        Public Function [Get](Optional ByVal strObjectPath As String = "") As SWbemObject
            If String.IsNullOrEmpty(strObjectPath) Then Return New SWbemObject(Host, [Namespace], "", New XElement("class"), True)
            Dim iDot As Integer = strObjectPath.IndexOf("."c)
            Dim sClass As String = If(iDot < 0, strObjectPath, strObjectPath.Substring(0, iDot))
            Dim oClass As XElement = LoadClass(Folder, sClass)
            If iDot < 0 Then Return New SWbemObject(Host, [Namespace], oClass.@name, oClass, True)
            Dim oFound = Matching(oClass, ParseConditions(strObjectPath.Substring(iDot + 1)))
            ' A missing instance raises a plain Exception here rather than WMI's not-found error
            ' code.
            If oFound.Count = 0 Then Throw New Exception("Not found: " & strObjectPath)
            Return New SWbemObject(Host, [Namespace], oClass.@name, oFound(0), False)
        End Function

        ''' <summary>
        ''' The query language and flags are ignored, and the result is a finished list rather than
        ''' WMI's SWbemObjectSet.
        ''' </summary>
        Public Function ExecQuery(ByVal strQuery As String, Optional ByVal strQueryLanguage As String = "WQL", Optional ByVal iFlags As Integer = 0) As List(Of Object)
            Return Query(Host, [Namespace], strQuery)
        End Function

        Public Function InstancesOf(ByVal strClass As String) As List(Of Object)
            Return Query(Host, [Namespace], "select * from " & strClass)
        End Function

        ''' <summary>
        ''' Takes no superclass or flags and lists every class stored for the namespace, whereas
        ''' WMI's SubclassesOf can be limited to one superclass's subclasses.
        ''' </summary>
        Public Function SubclassesOf() As List(Of Object)
            Dim oList As New List(Of Object)
            If Directory.Exists(Folder) Then
                For Each sFile As String In Directory.GetFiles(Folder, "*.xml")
                    Dim oClass As XElement = LoadClass(Folder, Path.GetFileNameWithoutExtension(sFile))
                    oList.Add(New SWbemObject(Host, [Namespace], oClass.@name, oClass, True))
                Next
            End If
            Return oList
        End Function
    End Class

    ''' <summary>
    ''' A class, an instance or an embedded object. Its properties are reached late-bound by name,
    ''' without regard to case.
    ''' </summary>
    Public Class SWbemObject
        Inherits DynamicObject

        Friend ReadOnly Host As String
        Friend ReadOnly [Namespace] As String
        Friend ClassName As String
        Friend ReadOnly E As XElement
        Friend ReadOnly IsClass As Boolean

        Friend Sub New(ByVal sHost As String, ByVal sNamespace As String, ByVal sClass As String, ByVal oElement As XElement, ByVal bIsClass As Boolean)
            Host = sHost
            [Namespace] = sNamespace
            ClassName = sClass
            E = oElement
            IsClass = bIsClass
        End Sub

        Public ReadOnly Property Path_ As New SWbemObjectPath(Me)

        Public ReadOnly Property Properties_ As New SWbemPropertySet(Me)

        Friend Function GetValue(ByVal sName As String) As Object
            Dim a As XAttribute = FindAttribute(E, sName)
            If a IsNot Nothing Then Return a.Value
            Dim c As XElement = FindElement(E, sName)
            ' An unknown property gives Nothing here, while WMI raises an error for a property the
            ' object does not have.
            If c Is Nothing Then Return Nothing
            Return c.Elements().Select(Function(o) CObj(New SWbemObject(Host, [Namespace], "", o, False))).ToArray()
        End Function

        Friend Sub SetValue(ByVal sName As String, ByVal oValue As Object)
            Dim a As XAttribute = FindAttribute(E, sName)
            If a IsNot Nothing Then sName = a.Name.LocalName
            Dim c As XElement = FindElement(E, sName)
            If c IsNot Nothing Then c.Remove()
            If oValue Is Nothing Then
                E.SetAttributeValue(sName, Nothing)
            ElseIf TypeOf oValue Is IEnumerable(Of Object) Then
                E.SetAttributeValue(sName, Nothing)
                E.Add(New XElement(sName, CType(oValue, IEnumerable(Of Object)).Select(Function(o) New XElement("object", CType(o, SWbemObject).E.Attributes().Where(Function(x) x.Name <> "__id"), CType(o, SWbemObject).E.Elements()))))
            Else
                E.SetAttributeValue(sName, Convert.ToString(oValue, CultureInfo.InvariantCulture))
            End If
        End Sub

        Private ReadOnly Property Folder As String
            Get
                Return NamespaceFolder(Host, [Namespace])
            End Get
        End Property

        ''' <summary>Writes the class definition, or the instance (replacing the one with its keys).</summary>
        Public Sub Put_()
            If IsClass Then
                E.SetAttributeValue("name", ClassName)
                If ClassFile(Folder, ClassName) Is Nothing Then
                    SaveClass(Folder, E)
                Else
                    Dim oClass As XElement = LoadClass(Folder, ClassName)
                    For Each p As XElement In E.Elements("property").Where(Function(x) Not oClass.Elements("property").Any(Function(y) String.Equals(y.@name, x.@name, StringComparison.OrdinalIgnoreCase)))
                        oClass.AddFirst(New XElement(p))
                    Next
                    SaveClass(Folder, oClass)
                End If
                Return
            End If
            Dim oStored As XElement = LoadClass(Folder, ClassName)
            Dim oOld As XElement = oStored.Elements("instance").FirstOrDefault(Function(i) CStr(i.Attribute("__id")) = CStr(E.Attribute("__id")))
            Dim oKeys As List(Of String) = KeyNames(oStored)
            ' As the SMS provider gives a new package its PackageID: a declared key left empty gets a new value.
            For Each sKey As String In oKeys.Where(Function(k) oOld Is Nothing AndAlso String.IsNullOrEmpty(CStr(GetValue(k))))
                SetValue(sKey, Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant())
            Next
            If oOld Is Nothing AndAlso oKeys.Count > 0 Then
                oOld = Matching(oStored, oKeys.Select(Function(k) New KeyValuePair(Of String, String)(k, CStr(GetValue(k)))).ToList()).FirstOrDefault()
            End If
            E.SetAttributeValue("__id", If(oOld Is Nothing, Guid.NewGuid().ToString("N"), CStr(oOld.Attribute("__id"))))
            If oOld IsNot Nothing Then oOld.Remove()
            oStored.Add(New XElement(E))
            SaveClass(Folder, oStored)
        End Sub

        Public Sub Delete_()
            If IsClass Then
                File.Delete(ClassFile(Folder, ClassName))
                Return
            End If
            Dim oStored As XElement = LoadClass(Folder, ClassName)
            oStored.Elements("instance").Where(Function(i) CStr(i.Attribute("__id")) = CStr(E.Attribute("__id"))).Remove()
            SaveClass(Folder, oStored)
            ' As the SMS provider deletes a package's programs with it: instances of the namespace's
            ' other classes that hold all of this one's key values go too.
            Dim oKeys = KeyNames(oStored).Select(Function(k) New KeyValuePair(Of String, String)(k, CStr(GetValue(k)))).ToList()
            If oKeys.Count = 0 Then Return
            For Each oOther As XElement In Directory.GetFiles(Folder, "*.xml").Select(Function(f) LoadClass(Folder, Path.GetFileNameWithoutExtension(f))).Where(Function(c) c.@name <> oStored.@name)
                Dim oGone As List(Of XElement) = Matching(oOther, oKeys)
                If oGone.Count = 0 Then Continue For
                oGone.Remove()
                SaveClass(Folder, oOther)
            Next
        End Sub

        Public Function SpawnInstance_() As SWbemObject
            Return New SWbemObject(Host, [Namespace], ClassName, New XElement("instance"), False)
        End Function

        ''' <summary>A late-bound get (o.Name, or o.Name() under Mono), a method or an indexed member.</summary>
        Private Function Member(ByVal sName As String, ByVal args() As Object) As Object
            Select Case sName.ToLowerInvariant()
                Case "path_" : Return Path_
                Case "properties_" : Return If(args.Length > 0, Properties_(CStr(args(0))), Properties_)
                Case "put_" : Put_() : Return Nothing
                Case "delete_" : Delete_() : Return Nothing
                Case "spawninstance_" : Return SpawnInstance_()
                Case Else : Return GetValue(sName)
            End Select
        End Function

        Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
            result = Member(binder.Name, New Object() {})
            Return True
        End Function

        Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            result = Member(binder.Name, args)
            Return True
        End Function

        Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
            ' Any name is accepted and stored, while WMI refuses to set a property that the
            ' instance's class does not define.
            SetValue(binder.Name, value)
            Return True
        End Function
    End Class

    ''' <summary>Late-bound, as the object itself: Mono's binder sets o.Path_.Class through TrySetMember.</summary>
    Public Class SWbemObjectPath
        Inherits DynamicObject

        Private ReadOnly moOwner As SWbemObject

        Friend Sub New(ByVal oOwner As SWbemObject)
            moOwner = oOwner
        End Sub

        Public Property [Class] As String
            Get
                Return moOwner.ClassName
            End Get
            Set(ByVal value As String)
                moOwner.ClassName = value
            End Set
        End Property

        Public ReadOnly Property Path As String
            Get
                Dim sHost As String = If(IsLocal(moOwner.Host), Environment.MachineName, moOwner.Host)
                ' Even for an instance the path ends at the class name, while WMI's path for an
                ' instance also carries its key values.
                Return "\\" & sHost & "\" & moOwner.Namespace & ":" & moOwner.ClassName
            End Get
        End Property

        Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
            ' Any member other than Class, such as Server or RelPath, gives the full path here.
            result = If(binder.Name.ToLowerInvariant() = "class", [Class], Path)
            Return True
        End Function

        Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            result = If(binder.Name.ToLowerInvariant() = "class", [Class], Path)
            Return True
        End Function

        Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
            [Class] = CStr(value)
            Return True
        End Function
    End Class

    Public Class SWbemPropertySet
        Private ReadOnly moOwner As SWbemObject

        Friend Sub New(ByVal oOwner As SWbemObject)
            moOwner = oOwner
        End Sub

        ''' <summary>Adds a property definition (name and CIM type) to a class.</summary>
        Public Function Add(ByVal strName As String, ByVal iCimType As Integer) As SWbemProperty
            moOwner.E.Add(New XElement("property", New XAttribute("name", strName), New XAttribute("cimtype", iCimType)))
            Return Item(strName)
        End Function

        Default Public ReadOnly Property Item(ByVal strName As String) As SWbemProperty
            Get
                ' A property that is not defined still gives an SWbemProperty here, while WMI's
                ' Item raises a not-found error.
                Return New SWbemProperty(moOwner, strName)
            End Get
        End Property
    End Class

    Public Class SWbemProperty
        Private ReadOnly moOwner As SWbemObject
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal oOwner As SWbemObject, ByVal sName As String)
            moOwner = oOwner
            Name = sName
        End Sub

        Public ReadOnly Property Qualifiers_ As SWbemQualifierSet
            Get
                Return New SWbemQualifierSet(Me, moOwner)
            End Get
        End Property
    End Class

    Public Class SWbemQualifierSet
        Private ReadOnly moProperty As SWbemProperty
        Private ReadOnly moOwner As SWbemObject

        Friend Sub New(ByVal oProperty As SWbemProperty, ByVal oOwner As SWbemObject)
            moProperty = oProperty
            moOwner = oOwner
        End Sub

        ''' <summary>Sets a qualifier (such as key) on the property's definition in its class.</summary>
        Public Sub Add(ByVal strName As String, ByVal vVal As Object)
            Dim oDefinition As XElement = moOwner.E.Elements("property").First(Function(p) String.Equals(p.@name, moProperty.Name, StringComparison.OrdinalIgnoreCase))
            oDefinition.SetAttributeValue(strName.ToLowerInvariant(), Convert.ToString(vVal, CultureInfo.InvariantCulture))
        End Sub
    End Class

    <ProgId("WbemScripting.SWbemDateTime")>
    Public Class SWbemDateTime
        Private mdValue As DateTime

        Public Sub SetVarDate(ByVal dVarDate As Object)
            mdValue = CDate(dVarDate)
        End Sub

        ''' <summary>DMTF text: yyyymmddHHMMSS.mmmmmm and the offset from UTC in minutes.</summary>
        Public ReadOnly Property Value As String
            Get
                Dim iOffset As Integer = CInt(TimeZoneInfo.Local.GetUtcOffset(mdValue).TotalMinutes)
                Return mdValue.ToString("yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture) & If(iOffset < 0, "-", "+") & Math.Abs(iOffset).ToString("000")
            End Get
        End Property
    End Class

End Namespace

Namespace WScript

    <ProgId("WScript.Network")>
    Public Class Network
        Public ReadOnly Property ComputerName As String = Environment.MachineName
    End Class

End Namespace

''' <summary>GetObject("winmgmts:[{...}!]\\host\namespace[:Class]") on the stand-in; other paths go to Visual Basic's.</summary>
Public Module WmiGetObject
    Public Function GetObject(ByVal PathName As String) As Object
        If Not PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
            Return Interaction.GetObject(PathName)
        End If
        Dim sPath As String = PathName.Substring(9)
        ' Any security settings before the "!" are dropped, while WMI applies them to the
        ' connection.
        If sPath.Contains("!") Then sPath = sPath.Substring(sPath.IndexOf("!"c) + 1)
        Dim sHost As String = "", sNamespace As String = "", sClass As String = ""
        WbemScripting.SplitPath(sPath, sHost, sNamespace, sClass)
        Dim oServices As WbemScripting.SWbemServices = New WbemScripting.SWbemLocator().ConnectServer(sHost, sNamespace)
        Return If(sClass = "", CObj(oServices), oServices.Get(sClass))
    End Function
End Module
