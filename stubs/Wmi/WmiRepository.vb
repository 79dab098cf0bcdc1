' STAND-IN: a file-backed WMI repository, serving this project's programs where Windows' WMI is
' missing. Not Windows' WMI.
'
' The repository is the folder named by the environment variable WMI_REPOSITORY (default: the
' temp folder's "wmi-repository"). It holds one folder per computer; inside it each namespace is a
' folder path (root\cimv2 -> root/cimv2) and each class one XML file:
'   <class name="Win32_BIOS">
'     <property name="SerialNumber" cimtype="8" key="True" />      (optional definitions)
'     <instance SerialNumber="ABC123" ReleaseDate="20200115000000.000000+000" />
'     <instance SiteCode="ABC"><Props><object PropertyName="ROOTFOLDER" Value2="CM" /></Props></instance>
'   </class>
' Scalar properties are attributes; an array of embedded objects is a child element holding
' <object> elements. Names are matched without regard to case, as WMI does.
Imports System.Text.RegularExpressions

Namespace WbemScripting

    Friend Module WmiRepository

        Public Function RootFolder() As String
            Dim sRoot As String = Environment.GetEnvironmentVariable("WMI_REPOSITORY")
            If String.IsNullOrEmpty(sRoot) Then sRoot = Path.Combine(Path.GetTempPath(), "wmi-repository")
            Return sRoot
        End Function

        Public Function IsLocal(ByVal sHost As String) As Boolean
            Return String.IsNullOrEmpty(sHost) OrElse sHost = "." OrElse
                String.Equals(sHost, "localhost", StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(sHost, Environment.MachineName, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The computer's folder; a remote name without one is an unreachable host.</summary>
        Public Function HostFolder(ByVal sHost As String) As String
            Dim sRoot As String = RootFolder()
            If IsLocal(sHost) Then sHost = Environment.MachineName
            If Directory.Exists(sRoot) Then
                For Each sDir As String In Directory.GetDirectories(sRoot)
                    If String.Equals(Path.GetFileName(sDir), sHost, StringComparison.OrdinalIgnoreCase) Then Return sDir
                Next
            End If
            If IsLocal(sHost) Then Return Path.Combine(sRoot, sHost)
            Throw New Exception("The RPC server is unavailable. (" & sHost & ")")
        End Function

        Public Function NamespaceFolder(ByVal sHost As String, ByVal sNamespace As String) As String
            Dim sDir As String = HostFolder(sHost)
            For Each sPart As String In sNamespace.Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
                sDir = Path.Combine(sDir, sPart.ToLowerInvariant())
            Next
            Return sDir
        End Function

        ''' <summary>Splits "\\host\root\ns:Class.Key='v'" (host, class and keys optional).</summary>
        Public Sub SplitPath(ByVal sPath As String, ByRef sHost As String, ByRef sNamespace As String, ByRef sClassAndKeys As String)
            sHost = "."
            sClassAndKeys = ""
            sPath = sPath.Replace("/", "\")
            If sPath.StartsWith("\\") Then
                Dim iSlash As Integer = sPath.IndexOf("\"c, 2)
                If iSlash < 0 Then iSlash = sPath.Length
                sHost = sPath.Substring(2, iSlash - 2)
                sPath = sPath.Substring(iSlash)
            End If
            Dim iColon As Integer = sPath.IndexOf(":"c)
            If iColon >= 0 Then
                sClassAndKeys = sPath.Substring(iColon + 1)
                sPath = sPath.Substring(0, iColon)
            End If
            sNamespace = sPath.Trim("\"c)
            If sNamespace = "" Then sNamespace = "root\cimv2"
        End Sub

        Public Function ClassFile(ByVal sNsFolder As String, ByVal sClass As String) As String
            If Directory.Exists(sNsFolder) Then
                For Each sFile As String In Directory.GetFiles(sNsFolder, "*.xml")
                    If String.Equals(Path.GetFileNameWithoutExtension(sFile), sClass, StringComparison.OrdinalIgnoreCase) Then Return sFile
                Next
            End If
            Return Nothing
        End Function

        Public Function LoadClass(ByVal sNsFolder As String, ByVal sClass As String) As XElement
            Dim sFile As String = ClassFile(sNsFolder, sClass)
            If sFile Is Nothing Then Throw New Exception("Not found: class " & sClass)
            Dim oClass As XElement = XElement.Load(sFile)
            Dim i As Integer = 0
            For Each oInstance As XElement In oClass.Elements("instance")
                If oInstance.Attribute("__id") Is Nothing Then oInstance.SetAttributeValue("__id", "seed" & i)
                i += 1
            Next
            Return oClass
        End Function

        Public Sub SaveClass(ByVal sNsFolder As String, ByVal oClass As XElement)
            Directory.CreateDirectory(sNsFolder)
            Dim sFile As String = ClassFile(sNsFolder, oClass.@name)
            If sFile Is Nothing Then sFile = Path.Combine(sNsFolder, oClass.@name & ".xml")
            oClass.Save(sFile)
        End Sub

        Public Function FindAttribute(ByVal e As XElement, ByVal sName As String) As XAttribute
            Return e.Attributes().FirstOrDefault(Function(a) String.Equals(a.Name.LocalName, sName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function FindElement(ByVal e As XElement, ByVal sName As String) As XElement
            Return e.Elements().FirstOrDefault(Function(c) String.Equals(c.Name.LocalName, sName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function KeyNames(ByVal oClass As XElement) As List(Of String)
            Return oClass.Elements("property").Where(Function(p) String.Equals(CStr(p.Attribute("key")), "True", StringComparison.OrdinalIgnoreCase)).Select(Function(p) p.@name).ToList()
        End Function

        ''' <summary>Instances whose named properties equal the given values (case-insensitive).</summary>
        Public Function Matching(ByVal oClass As XElement, ByVal oConditions As List(Of KeyValuePair(Of String, String))) As List(Of XElement)
            Return oClass.Elements("instance").Where(
                Function(i) oConditions.All(Function(c)
                                                 Dim a As XAttribute = FindAttribute(i, c.Key)
                                                 Return a IsNot Nothing AndAlso String.Equals(a.Value, c.Value, StringComparison.OrdinalIgnoreCase)
                                             End Function)).ToList()
        End Function

        ''' <summary>Reads "a = 'b' and c = d" (quoted values with \' and \\ escapes) into pairs.</summary>
        Public Function ParseConditions(ByVal sText As String) As List(Of KeyValuePair(Of String, String))
            Dim oList As New List(Of KeyValuePair(Of String, String))
            Dim oRule As New Regex("^\s*(?:and\s+|,\s*)?([\w.]+)\s*=\s*(?:'((?:[^'\\]|\\.)*)'|""((?:[^""\\]|\\.)*)""|([^\s']+))\s*", RegexOptions.IgnoreCase)
            Do While sText.Trim() <> ""
                Dim m As Match = oRule.Match(sText)
                ' Only name = value pairs joined by "and" or a comma are understood. Anything
                ' else, such as or, <>, like or parentheses, makes this stub throw "Invalid
                ' query", where WQL accepts those operators.
                If Not m.Success Then Throw New Exception("Invalid query: " & sText)
                Dim sValue As String = m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value
                If Not m.Groups(4).Success Then sValue = Regex.Replace(sValue, "\\(.)", "$1")
                oList.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, sValue))
                sText = sText.Substring(m.Length)
            Loop
            Return oList
        End Function

        ''' <summary>Answers "select fields from Class [where a = 'b' and c = 'd']".</summary>
        Public Function Query(ByVal sHost As String, ByVal sNamespace As String, ByVal sWql As String) As List(Of Object)
            ' The field list between select and from is matched and then dropped, so each matching
            ' instance comes back with all of its properties. WMI instead fills in only the listed
            ' properties. Only one class name made of word characters may follow from.
            Dim m As Match = Regex.Match(sWql, "^\s*select\s+.+?\s+from\s+(\w+)(?:\s+where\s+(.+))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New Exception("Invalid query: " & sWql)
            Dim sNsFolder As String = NamespaceFolder(sHost, sNamespace)
            Dim oClass As XElement = LoadClass(sNsFolder, m.Groups(1).Value)
            Dim oConditions = If(m.Groups(2).Success, ParseConditions(m.Groups(2).Value), New List(Of KeyValuePair(Of String, String)))
            Return Matching(oClass, oConditions).Select(Function(i) CObj(New SWbemObject(sHost, sNamespace, oClass.@name, i, False))).ToList()
        End Function

    End Module

End Namespace
