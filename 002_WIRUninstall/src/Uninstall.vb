' Removes a previously installed reporting add-on from a site server. It deletes a Reporting
' Services folder on each report server URI, a named package, and a custom inventory class,
' writing every step to a trace-style log. Main must set the log path first, because every other
' routine logs through AddLine, which appends to gsLogFileName. It then checks the site server
' role and connects to WMI. The site code and connection it stores in module fields are what the
' deletion routines later use to build their queries and object paths. The uninstall runs either
' silently from the command line or through the dialog form, which calls Uninstall.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

Module Uninstall
    Private gsComputerName As String
    Private gsLogFileName As String
    Private gbSiteServer As Boolean
    ''' <summary>
    ''' Late-bound SWbemServices connection returned by ConnectToWMI, or an empty string when the
    ''' connection failed; every ExecQuery in the module goes through it.
    ''' </summary>
    Private goWQLConnection
    ''' <summary>
    ''' Filled by ConnectToWMI from the provider for the local site; GetBaseFolder, DeleteMOF and
    ''' WMIClassExists all build site-specific queries or paths from it.
    ''' </summary>
    Private gsSiteCode As String
    Private gsSCCMVer As String
    Private gbSilent As Boolean
    Private gsXMLFile As String
    Public gbUninstallInventory As Boolean
    Public gbUninstallReports As Boolean
    Public gbUninstallPkg As Boolean

    Private gsSRSFolder As String
    Private gsSRSConnect As String
    Private gsParentFolder As String
    ''' <summary>
    ''' Filled from index 1 upward by GetBaseFolder, so element 0 stays empty and DeleteReports
    ''' loops from 1 to Count-1.
    ''' </summary>
    Private gsReportServerURI() As String
    Private gsSRSServerName As String

    ''' <summary>
    ''' Shared XML document and cursor fields; ReadVersion and ReadReports reuse m_nodelist and
    ''' m_node, so each one overwrites what the other left there.
    ''' </summary>
    Dim m_xmld As New XmlDocument
    Dim m_nodelist As XmlNodeList
    Dim m_node As XmlNode
    Const wbemFlagReturnImmediately = 16
    Public Declare Function GetUserName Lib "advapi32.dll" Alias _
     "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Private oRS2010 As New ReportService2010.ReportingService2010
    Public gbConnectedToRP As Boolean = False


    ''' <summary>
    ''' The order is required: AddLine fails until GetLogFilePath has set gsLogFileName, and the
    ''' site code comes only from ConnectToWMI.
    ''' </summary>
    Sub Main()
        Call GetLogFilePath()
        Call AddIntroToLogFile()
        Call VerifySiteServer()
        goWQLConnection = ConnectToWMI("", "", "")
        If gbSiteServer = True Then
            ' The definition file is expected next to the executable; it is only read for logging
            ' before deletion.
            gsXMLFile = Application.StartupPath & "\WIRv3.xml"
            Call DetermineSCCMVersion()

            ' Silent mode turns on only the inventory and report flags and leaves gbUninstallPkg
            ' untouched, so the package step runs only if that flag is already True.
            If ReadCommandLine("/SILENT") = True Then  'look for "/SILENT" in command line, return true if found
                gbSilent = True
                gbUninstallInventory = True
                gbUninstallReports = True
                Uninstall()
            Else
                frmMain.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: reports, then package, then inventory class. Each step catches and
    ''' logs its own errors, so one failure does not stop the later steps. The application exits
    ''' when it finishes.
    ''' </summary>
    Public Sub Uninstall()
        AddLine("Uninstalling: " & gsXMLFile, 1)
        Call ReadXMLFile()
        If gbUninstallReports = True Then
            Call DeleteReports()
        End If
        If gbUninstallPkg = True Then
            Call DeletePkg()
        End If
        If gbUninstallInventory = True Then
            Call DeleteMOF()
        End If
        If gbSilent = False Then
            MsgBox("Uninstall Completed.")
        End If
        AddLine("Uninstall completed.", 1)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Each report server URI gets its own connection probe and delete attempt. The inner Try keeps
    ''' a failed delete on one server from skipping the others. If GetBaseFolder found no URI, the
    ''' array is Nothing, and reading Count throws into the outer Catch. Example: two URIs give
    ''' indices 1 and 2, an array length of 3, and a loop from 1 to 2.
    ''' </summary>
    Private Sub DeleteReports()
        Dim i As Integer
        Dim sReportFolder As String
        Call GetBaseFolder()
        Try
            For i = 1 To ((gsReportServerURI.Count) - 1)
                ' Turns the stored report server base URI into the web service endpoint that
                ' oRS2010 calls.
                gsSRSConnect = gsReportServerURI(i) & "/ReportService2010.asmx"
                AddLine("Uninstalling: " & gsReportServerURI(i), 1)
                AddLine("gsSRSConnect: " & gsSRSConnect, 1)
                Call SetSRSCredentials()
                If gbConnectedToRP = True Then
                    If gbSilent = False Then
                        frmMain.prgUninstall.Increment(1)
                    End If
                    AddLine("Deleteing reports", 1)
                    ' The folder path sits under the site's configured report root. For example, a
                    ' root of "ConfigMgr_ABC" gives "/ConfigMgr_ABC/Warranty Information Reporting
                    ' v3".
                    sReportFolder = "/" & gsSRSFolder & "/" & "Warranty Information Reporting v3"
                    Try
                        oRS2010.DeleteItem(sReportFolder)
                    Catch ex As Exception
                        AddLine("Error in DeleteReports: " & ex.Message, 3)
                    End Try
                End If
            Next
        Catch ex As Exception
            AddLine("Error in Uninstall reports: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every package instance whose name matches exactly. The success line is logged even
    ''' when the query returns no rows.
    ''' </summary>
    Private Sub DeletePkg()
        Dim sSQuery As String
        Dim collection As Object
        Try
            sSQuery = "Select * from sms_package where Name = 'Warranty Information Reporting'"
            collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
            For Each objItem In collection
                ' delete_ is the SWbemObject method that removes the instance from the provider.
                objItem.delete_
            Next
            AddLine("Package deleted successfully", 1)
        Catch ex As Exception
            AddLine("Error in DeletePkg: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Binds directly to the inventory class instance by its key path in the site namespace. If
    ''' gsSiteCode is empty, the path names "site_" with no code, so the bind or Delete throws and
    ''' the error is logged.
    ''' </summary>
    Private Sub DeleteMOF()
        Dim sSQuery As String
        Try
            sSQuery = "\root\sms\site_" & gsSiteCode & ":" & "SMS_InventoryClass.SMSClassID='Ralrato|Warranty3|1.0'"
            AddLine("Squery: " & sSQuery, 1)
            Dim objCIS As System.Management.ManagementObject
            objCIS = New System.Management.ManagementObject(sSQuery)
            objCIS.Delete()
            AddLine("MOF Deleted successfully.", 1)
        Catch ex As Exception
            AddLine("Error in DeleteMOF: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Uses GetSystemPermissions only as a probe to find out whether the endpoint answers with the
    ''' current user's credentials. The result always ends up in gbConnectedToRP, either True or
    ''' False, which DeleteReports checks for each URI.
    ''' </summary>
    Private Sub SetSRSCredentials()
        Dim bConnected As Boolean = False
        Dim sURL As String
        AddLine("Setting up SRS Credentials for: " & gsSRSConnect, 1)
        ' Only the Catch sets bConnected to False.
        bConnected = True
        Try
            oRS2010.Url = gsSRSConnect
            oRS2010.Credentials = System.Net.CredentialCache.DefaultCredentials
            oRS2010.GetSystemPermissions()
        Catch ex As Exception
            AddLine("Error when connecting to SRS URL: " & gsSRSConnect & " " & ex.Message, 3)
            bConnected = False
        End Try

        'Try http if the first connection failed
        If bConnected = True Then
            gbConnectedToRP = True
        Else
            Try
                sURL = gsSRSConnect
                ' Replace matches only the lowercase "https:". An endpoint that is already http is
                ' therefore probed a second time unchanged.
                sURL = sURL.Replace("https:", "http:")
                AddLine("Trying http: " & sURL, 1)
                oRS2010.Url = sURL
                oRS2010.Credentials = System.Net.CredentialCache.DefaultCredentials
                oRS2010.GetSystemPermissions()
                ' Set only after the second probe returns, so a second failure leaves bConnected
                ' False.
                bConnected = True
                gbConnectedToRP = True
            Catch ex As Exception
                AddLine("Error when connecting to SRS URL: " & sURL & " " & ex.Message, 3)
            End Try
        End If
        If bConnected = False Then
            AddLine("Unable to connect to SSRS. REPORTS WILL NOT BE CREATED.", 2)
            AddLine("If Unable to connect to SSRS Error message is displayed the error is likely to be related to Name resolution, Firewall issue or access rights. Please confirm that all items are working correctly from the site server. A quick test to confirm access is to use internet explorer and browse to http://<Your FQDN of you SSRS server>/ReportServer for example http://ssrs.ralrato.com/Reportserver", 2)
            If gbSilent = False Then MsgBox("Unable to connect to SSRS. REPORTS WILL NOT BE CREATED. Please see log file.")
            gbConnectedToRP = False
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test on the raw command line; callers must pass the switch in
    ''' upper case because only the command line is upper-cased. Any argument that contains the
    ''' switch text, such as "/SILENTX", also matches.
    ''' </summary>
    Public Function ReadCommandLine(sStringToBeSearched As String)
        Dim sCommand As String = Command()   'inports the Command$ from vb....
        If sCommand.ToUpper.Contains(sStringToBeSearched) = True Then
            ReadCommandLine = True
        Else : ReadCommandLine = False
        End If
    End Function


    ''' <summary>
    ''' A failure in Load or in either reader goes to the same Catch, and the completion line is
    ''' logged either way.
    ''' </summary>
    Public Sub ReadXMLFile()
        Try
            m_xmld.Load(gsXMLFile)
            Call ReadVersion()
            Call ReadReports()
        Catch ex As Exception
            AddLine("Error in ReadNewXMLFileFormat: " & ex.Message, 3)
        End Try
        AddLine("Completed reading XML file", 1)
    End Sub

    ''' <summary>
    ''' Reads the Major, Minor, Date and Editor child elements of each Version node; a missing child
    ''' makes Item return Nothing, and the resulting exception skips ReadReports.
    ''' </summary>
    Private Sub ReadVersion()
        Dim sVersion As String
        m_nodelist = m_xmld.SelectNodes("/WIR/Info/Version")
        For Each m_node In m_nodelist
            sVersion = m_node.Item("Major").InnerText
            sVersion = sVersion & "." & m_node.Item("Minor").InnerText
            AddLine("XML File Version: " & sVersion, 1)
            sVersion = m_node.Item("Date").InnerText
            AddLine("XML File Last Date Edited: " & sVersion, 1)
            sVersion = m_node.Item("Editor").InnerText
            AddLine("XML File Last Editor: " & sVersion, 1)
        Next
    End Sub


    ''' <summary>
    ''' Logs each Report node's Name, Folder and SRS children; nothing here affects what is deleted.
    ''' </summary>
    Private Sub ReadReports()
        m_nodelist = m_xmld.SelectNodes("/WIR/Reports/Report")
        For Each m_node In m_nodelist
            AddLine("XML File Report: " & m_node.Item("Name").InnerText & " (Folder: " & m_node.Item("Folder").InnerText & ", SRS: " & m_node.Item("SRS").InnerText & ")", 1)
        Next
    End Sub

    Public Sub AddIntroToLogFile()
        Dim sCurrentUser As String = GetCurrentUser()
        AddLine("::::::::::::::::::::::::::::::::::", 1)
        AddLine("Uninstall Program", 1)
        AddLine("Writen by Ralrato Inc.", 1)
        AddLine("Version: " & My.Application.Info.Version.ToString, 1)
        AddLine(" ", 1)
        AddLine("Date: " & Now, 1)
        AddLine("Current User: " & sCurrentUser, 1)
        gsComputerName = My.Computer.Name
        AddLine("Computer Name: " & gsComputerName, 1)
        AddLine("OS (Enviroment): " & System.Environment.Version.ToString, 1)
    End Sub

    ''' <summary>
    ''' GetUserNameA fills the 50-character buffer and ends the name with a null character;
    ''' everything from that character on is cut away.
    ''' </summary>
    Private Function GetCurrentUser() As String
        Dim sLogin As String
        sLogin = New String(" "c, 50)
        Dim dwLen As Integer
        dwLen = 50
        GetUserName(sLogin, dwLen)
        GetCurrentUser = sLogin.Substring(0, sLogin.IndexOf(Chr(0)))
    End Function

    ''' <summary>
    ''' Probes write access by opening the chosen log path; on failure the log moves to the temp
    ''' directory before the next AddLine.
    ''' </summary>
    Private Sub CheckForDirectoryAccess()
        Try
            Dim fs As New FileStream(gsLogFileName, FileMode.OpenOrCreate, FileAccess.Write)
            fs.Close()
        Catch ex As Exception
            Call FindTempDirectory()
            AddLine(" ", 1)
            AddLine("Current User does not have permissions to Local SMS Path.", 1)
        End Try
    End Sub

    Private Sub FindTempDirectory()
        Dim sCurrentChar As String = ""
        Dim sTempFileName As String
        ' GetTempFileName creates an empty file, so it is deleted once its directory has been
        ' taken.
        sTempFileName = My.Computer.FileSystem.GetTempFileName
        Dim iCharCount As Integer
        Dim CharPos As Integer = sTempFileName.Length
        ' Walks back to the last separator. For "C:\Temp\tmp1A.tmp", which has 17 characters, it
        ' stops at index 7 with iCharCount 10, and Remove leaves "C:\Temp".
        While Not (sCurrentChar = Path.DirectorySeparatorChar Or CharPos = 1)
            CharPos -= 1
            sCurrentChar = sTempFileName.Substring(CharPos, 1)
            iCharCount += 1
        End While
        gsLogFileName = sTempFileName.Remove(CharPos, iCharCount) & "\WIR_Uninstall.log"
        My.Computer.FileSystem.DeleteFile(sTempFileName)
    End Sub

    ''' <summary>
    ''' Prefers the client's logs folder from the registry. The stored path is joined straight onto
    ''' "logs\", so it is expected to end with a separator. A missing value yields the relative path
    ''' "logs\WIR_Uninstall.log", which the access probe then tests.
    ''' </summary>
    Public Sub GetLogFilePath()
        Dim rKey As Microsoft.Win32.RegistryKey
        Dim sSubKey = "Software\\Microsoft\\SMS\\Client\\Configuration\\Client Properties"
        rKey = Registry.LocalMachine.OpenSubKey(sSubKey)
        If Not rKey Is Nothing Then
            gsLogFileName = rKey.GetValue("Local SMS Path", "") & "logs\WIR_Uninstall.log"
            Call CheckForDirectoryAccess()
            rKey.Close()
        Else
            Call FindTempDirectory()
        End If
    End Sub

    ''' <summary>
    ''' Builds month-day-year without leading zeros. For example, month 3 and day 7 give "3-7-"
    ''' followed by the year.
    ''' </summary>
    Public Function LogDate(ByVal sDate As String) As String
        Dim sDay As String
        Dim sMonth As String, sYear As String
        sDay = Microsoft.VisualBasic.DateAndTime.Day(CDate(sDate))
        sMonth = Microsoft.VisualBasic.DateAndTime.Month(CDate(sDate))
        sYear = Microsoft.VisualBasic.DateAndTime.Year(CDate(sDate))
        LogDate = sMonth & "-" & sDay & "-" & sYear
    End Function

    ''' <summary>
    ''' Rotation keeps one old copy by replacing the last character of the name with an underscore:
    ''' "WIR_Uninstall.log" becomes "WIR_Uninstall.lo_". Any earlier copy is deleted first so MoveTo
    ''' does not collide.
    ''' </summary>
    Public Sub CheckLogfile(ByVal logsize As Long)
        Dim sLogRotateName As String = gsLogFileName
        Dim oLogFile As New System.IO.FileInfo(gsLogFileName)
        If oLogFile.Length > logsize Then
            sLogRotateName = sLogRotateName.Remove(sLogRotateName.Length - 1) & "_"
            Dim oOldLog As New System.IO.FileInfo(sLogRotateName)
            oOldLog.Delete()
            Dim NewFile As New System.IO.FileInfo(gsLogFileName)
            NewFile.MoveTo(sLogRotateName)
        End If
    End Sub

    ''' <summary>
    ''' Opens, appends and closes on every call so no handle stays open. Callers pass 1 for
    ''' progress, 2 for warnings and 3 for errors. Size rotation is checked after each write.
    ''' </summary>
    Public Sub AddLine(ByVal Line As String, ByVal Type As Integer)
        Dim objFS As New System.IO.FileStream(gsLogFileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        Dim objWriter As New System.IO.StreamWriter(objFS)
        objWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        Dim sComponent As String
        sComponent = Application.ProductName
        Dim sThread As String
        sThread = "0"
        Dim sFile As String
        sFile = Application.ExecutablePath
        Dim LogSize As Integer
        LogSize = 2000000
        ' Hours, minutes and seconds are zero-padded with Right("0" & n, 2), so 9 becomes "09".
        ' The milliseconds and offset are fixed text.
        objWriter.WriteLine("<![LOG[" & Line & "]LOG]!><time=""" & Right("0" & (Hour(Now)), 2) & ":" & Right("0" & (Minute(Now)), 2) & ":" & Right("0" & (Second(Now)), 2) & ".000+240"" date=""" & LogDate(Date.Today) & """ component=""" & sComponent & """ context="""" type=""" & Type & """ thread=""" & sThread & """ file=""" & sFile & """>")  'Date doesnt have leading zeros
        objWriter.Close()
        CheckLogfile(LogSize)
    End Sub

    ''' <summary>
    ''' Reads the setup Type value from the 32-bit registry view, then from the 64-bit view if the
    ''' key is absent. Any exception, such as a key missing in both views, leaves gbSiteServer
    ''' False, so Main skips the uninstall.
    ''' </summary>
    Public Sub VerifySiteServer()
        Try
            Dim RegType As RegistryKey
            RegType = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
            Dim regSiteServer As RegistryKey
            regSiteServer = RegType.OpenSubKey("SOFTWARE\Microsoft\SMS\Setup")
            Dim RegString As Integer
            If Not regSiteServer Is Nothing Then
                RegString = regSiteServer.GetValue("Type")
            Else
                regSiteServer = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                regSiteServer = regSiteServer.OpenSubKey("SOFTWARE\Microsoft\SMS\Setup")
                RegString = regSiteServer.GetValue("Type")
            End If
            ' The integer is compared with string literals, so VB converts them. Per the log text,
            ' 1 marks a site server and 8 a central administration site.
            If RegString = "1" Then
                AddLine("This is a SMS Server", 1)
                gbSiteServer = True
            ElseIf RegString = "8" Then
                AddLine("This is a CAS", 1)
                gbSiteServer = True
            Else
                AddLine("Not a SMS site Server", 3)
                gbSiteServer = False
                Application.Exit()
            End If
        Catch ex As Exception
            AddLine("Error in VerifySiteServer: " & ex.Message, 3)
            AddLine("Not a SMS site Server", 3)
            gbSiteServer = False
        End Try
    End Sub

    ''' <summary>
    ''' Errors are tracked through Err instead of exceptions because of On Error Resume Next. Each
    ''' failure point checks Err.Number and returns an empty string, which later ExecQuery calls
    ''' fail on.
    ''' </summary>
    Function ConnectToWMI(ByVal server, ByVal userName, ByVal userPassword)
        On Error Resume Next
        Dim localConnection
        Dim providers
        Dim provider
        Dim connector : connector = CreateObject("WbemScripting.SWbemLocator")
        connector.Security_.AuthenticationLevel = 6
        Dim net : net = CreateObject("WScript.NetWork")
        If UCase(net.ComputerName) = UCase(server) Then
            localConnection = True
            userName = "smsdomain\administrator"
            userPassword = "password"
            server = "\\sgsServer"
        End If
        Dim connection : connection = connector.ConnectServer(server, "root\sms", userName, userPassword)
        Select Case Err.Number
            Case 0
            ' -2147024891 is the HRESULT for access denied.
            Case -2147024891
                Err.Description = "Access denied."
            Case Else
                Err.Description = "Unknown error."
        End Select
        If Err.Number Then
            AddLine("Couldn't connect: " & Err.Description, 1)
            ConnectToWMI = ""
            Exit Function
        End If
        ' The first connection goes to root\sms. Enumerating SMS_ProviderLocation finds the
        ' provider for the local site. The code then reconnects to that site's namespace and
        ' records the site code.
        providers = connection.InstancesOf("SMS_ProviderLocation")
        For Each provider In providers
            If provider.ProviderForLocalSite = True Then
                connection = connector.ConnectServer( _
                provider.Machine, _
                "root\sms\site_" + provider.SiteCode, userName, userPassword)
                gsSiteCode = provider.sitecode
                Exit For
            End If
        Next
        If Err.Number Then
            AddLine("Couldn't connect:" & Err.Description, 1)
            ConnectToWMI = ""
            Exit Function
        End If
        ConnectToWMI = connection
    End Function


    ''' <summary>
    ''' Classifies the site by the first digit of the version: "4" gives CM07, and "5" is refined by
    ''' build number. An empty version makes Substring throw, so the Catch logs it and gsSCCMVer is
    ''' left unset.
    ''' </summary>
    Private Sub DetermineSCCMVersion()
        Dim iCurrentVersion As Integer
        Dim sSQuery As String = ""
        Dim collection = Nothing
        Dim sVersion As String = ""

        Try
            sSQuery = "Select Version from sms_site"
            collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
            For Each objItem In collection
                sVersion = objItem.version
            Next
            If sVersion = "" Then
                sSQuery = "Select version from sms_siteandsubsites"
                collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                For Each objItem In collection
                    sVersion = objItem.version
                Next
            End If
            AddLine("Version of CM: " & sVersion, 1)
            Select Case sVersion.Substring(0, 1)
                Case "4"
                    gsSCCMVer = "CM07"
                Case "5"
                    gsSCCMVer = "CM12"
                    sSQuery = "Select BuildNumber from sms_site"
                    collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                    For Each objItem In collection
                        sVersion = objItem.buildnumber
                    Next
                    If IsNumeric(sVersion) Then
                        iCurrentVersion = CInt(sVersion)
                    End If
                    ' When the feature extension class exists, only an exposed row with that
                    ' FeatureId changes the label. Example: build 8355 with a matching row is
                    ' above 8324, so it gives CM16. If there is no row, the label stays CM12, and
                    ' Exit Select skips the build check below.
                    If WMIClassExists("SMS_FeatureExtension") Then
                        sSQuery = "SELECT * FROM SMS_FeatureExtension WHERE FeatureId='1D4E9459-1A0C-4A8F-8F47-4010AAA8F9FC' AND IsExposed='1'"
                        collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                        For Each objItem In collection
                            If iCurrentVersion > 8324 Then '8540 was released in end of October 2016 8326 was CR4.. so  8324 is the correct check
                                gsSCCMVer = "CM16"
                            Else
                                gsSCCMVer = "CM12R2"
                            End If
                        Next
                        Exit Select
                    End If
                    sSQuery = "Select BuildNumber from sms_site"
                    collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                    For Each objItem In collection
                        sVersion = objItem.buildnumber
                    Next
                    If IsNumeric(sVersion) Then
                        iCurrentVersion = CInt(sVersion)
                        ' Used only when the feature extension class is absent. For example, build
                        ' 7958 is above 7804, so it gives CM12R2, and build 7711 gives CM12.
                        If iCurrentVersion > 7804 Then
                            gsSCCMVer = "CM12R2"
                        Else
                            gsSCCMVer = "CM12"
                        End If
                    End If
            End Select
            AddLine("This is:" & gsSCCMVer, 1)
            ' CM16 is logged on its own but then kept as CM12R2, so the two share one label after
            ' this point.
            If gsSCCMVer = "CM16" Then gsSCCMVer = "CM12R2"
        Catch ex As Exception
            AddLine("Error in DetermineSCCMVersion: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the classes of the site namespace on the local computer. The match is a substring test
    ''' on each class path, so any class whose path contains sName counts as found.
    ''' </summary>
    Private Function WMIClassExists(ByVal sName As String) As Boolean
        Dim bFound As Boolean = False
        Dim objCollResults = GetObject("winmgmts:\\" & My.Computer.Name & "\root\sms\site_" & gsSiteCode).subclassesof()
        For Each oResult In objCollResults
            If InStr(oResult.path_.Path, sName) <> 0 Then
                bFound = True
                Exit For
            End If
        Next
        objCollResults = Nothing
        WMIClassExists = bFound
    End Function

    ''' <summary>
    ''' Reads the reporting point role's property list for the current site. Folder and server name
    ''' keep the last value seen. Each REPORTSERVERURI is appended by growing the array one slot at
    ''' a time.
    ''' </summary>
    Public Sub GetBaseFolder()
        Dim sSQuery As String
        Dim collection = Nothing
        Dim numIter As Integer

        Try
            gsSRSFolder = ""
            ' Backslashes and single quotes in the site code are escaped so that the value stays
            ' inside the WQL string literal.
            sSQuery = "Select Props from SMS_SCI_SysResUse where sitecode='" & Replace(Replace(gsSiteCode, "\", "\\"), "'", "\'") & "' and rolename='SMS SRS Reporting Point'"
            collection = goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
            For Each objItem In collection
                For Each prop In objItem.props
                    If UCase(prop.propertyname) = "REPORT FOLDER" Or UCase(prop.propertyname) = "ROOTFOLDER" Then
                        gsSRSFolder = prop.value2.ToString
                    End If
                    If UCase(prop.propertyname) = "SERVER REMOTE NAME" Then
                        gsSRSServerName = prop.value1.ToString
                    End If
                    If UCase(prop.propertyname) = "REPORTSERVERURI" Then
                        numIter = numIter + 1
                        ReDim Preserve gsReportServerURI(numIter)
                        gsReportServerURI(numIter) = prop.value2.ToString
                        AddLine("Report Server URI: " & gsReportServerURI(numIter), 1)
                    End If
                Next
            Next
            AddLine("Base folder: " & gsSRSFolder, 1)
            AddLine("SRS Report Server: " & gsSRSServerName, 1)
        Catch ex As Exception
            AddLine("Error handler triggered in GetBaseFolder: " & ex.Message, 3)

        End Try
    End Sub

End Module
