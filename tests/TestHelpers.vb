Imports System.Configuration
Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives the client a config, a log and a WMI repository of its own in a temp folder, seeds the
''' repository, and starts the client or the stand-in server as processes.
''' </summary>
Module TestHelpers

    ''' <summary>
    ''' The test assembly's folder. The client and its config, the uninstaller and the server
    ''' executable are all copied or started from here, so they must be built beside the tests.
    ''' </summary>
    Public ReadOnly BinDir As String = Path.GetDirectoryName(GetType(TestHelpers).Assembly.Location)
    ''' <summary>
    ''' HPSerial and DellSerial are the serials that StandInServerFixture writes warranty records
    ''' for, so a computer seeded with one of them has a record to find.
    ''' </summary>
    Public Const HPSerial As String = "CZC1234XYZ"
    Public Const DellSerial As String = "DELL5678"

    Public Function NewTempDir() As String
        ' Format "N" gives 32 hex digits with no hyphens, so each call makes a new, empty folder
        ' under the system temp path.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "wirtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    ''' <summary>Gives the client a config copy and a log of its own; returns the folder.</summary>
    Public Function UseClientConfig() As String
        ' The config file in BinDir is copied, and GlobalVariables.goConfig is pointed at the
        ' copy, so settings saved by in-process tests change the copy rather than the shared file.
        Dim sDir As String = NewTempDir()
        Dim sConfig As String = Path.Combine(sDir, "client.config")
        File.Copy(Path.Combine(BinDir, "WarrantyInformationReporting.exe.config"), sConfig)
        Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = sConfig}
        GlobalVariables.goConfig = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        ' The log is placed in the same folder, so ReadLog(sDir) on the returned folder reads it.
        GlobalVariables.gsLogFileName = Path.Combine(sDir, "WIRv3.log")
        Return sDir
    End Function

    ''' <summary>Writes a computer's hardware into a WMI repository folder.</summary>
    Public Sub SeedComputer(ByVal sRepository As String, ByVal sComputer As String, ByVal sManufacturer As String, ByVal sSerial As String)
        ' Repository layout: computer\namespace folders, one XML file per class named after the
        ' class, with a "class" root and one "instance" child whose attributes are the property
        ' values. StoredWarranty and WriteClass use the same layout.
        Dim sCimv2 As String = Path.Combine(sRepository, sComputer, "root", "cimv2")
        Directory.CreateDirectory(sCimv2)
        ' root\wmi is created as well, because MS_SystemInformation is written there rather than
        ' under cimv2.
        Directory.CreateDirectory(Path.Combine(sRepository, sComputer, "root", "wmi"))
        ' The baseboard serial gets "BB-" and the SKU gets "SKU-", so a test can tell which class
        ' a value came from. The BIOS and enclosure carry sSerial itself. For sManufacturer "X",
        ' Model is "X Model 800" and the product Name is "X Model 800 SFF".
        Dim oClasses As New Dictionary(Of String, XElement) From {
            {"Win32_BIOS", New XElement("instance", New XAttribute("SerialNumber", sSerial), New XAttribute("ReleaseDate", "20200115000000.000000+000"))},
            {"Win32_BaseBoard", New XElement("instance", New XAttribute("SerialNumber", "BB-" & sSerial))},
            {"Win32_SystemEnclosure", New XElement("instance", New XAttribute("SerialNumber", sSerial))},
            {"Win32_ComputerSystem", New XElement("instance", New XAttribute("Model", sManufacturer & " Model 800"), New XAttribute("Manufacturer", sManufacturer))},
            {"Win32_ComputerSystemProduct", New XElement("instance", New XAttribute("Name", sManufacturer & " Model 800 SFF"))},
            {"Win32_OperatingSystem", New XElement("instance", New XAttribute("Name", "Windows 10 Enterprise"), New XAttribute("Version", "10.0.19045"))}}
        For Each kv In oClasses
            Dim oClass As New XElement("class", New XAttribute("name", kv.Key), kv.Value)
            oClass.Save(Path.Combine(sCimv2, kv.Key & ".xml"))
        Next
        Dim oSku As New XElement("class", New XAttribute("name", "MS_SystemInformation"), New XElement("instance", New XAttribute("SystemSKU", "SKU-" & sSerial)))
        oSku.Save(Path.Combine(sRepository, sComputer, "root", "wmi", "MS_SystemInformation.xml"))
    End Sub

    ''' <summary>The stored ES_Warranty3 instance of a computer, or Nothing.</summary>
    Public Function StoredWarranty(ByVal sRepository As String, ByVal sComputer As String) As XElement
        ' Only the first "instance" is returned. The result is Nothing when the class file is
        ' absent and also when the file has no instance.
        Dim sFile As String = Path.Combine(sRepository, sComputer, "root", "cimv2", "ES_Warranty3.xml")
        If Not File.Exists(sFile) Then Return Nothing
        Return XElement.Load(sFile).Element("instance")
    End Function

    ''' <summary>Copies the client and its config into a folder of its own, with these settings.</summary>
    Public Function ClientCopy(ByVal iPort As Integer, Optional ByVal oSettings As Dictionary(Of String, String) = Nothing) As String
        Dim sDir As String = NewTempDir()
        ' Contains is tested against the whole path, so the exe, its .config and any other file
        ' with that name in it are copied along with every .dll.
        For Each sFile As String In Directory.GetFiles(BinDir).Where(Function(f) f.EndsWith(".dll") OrElse f.Contains("WarrantyInformationReporting.exe"))
            File.Copy(sFile, Path.Combine(sDir, Path.GetFileName(sFile)))
        Next
        Dim sConfig As String = Path.Combine(sDir, "WarrantyInformationReporting.exe.config")
        Dim oConfig As XDocument = XDocument.Load(sConfig)
        ' LicenseKey and CompanyName are always set. An oSettings entry with the same key
        ' overrides them, and further keys are added to the list.
        Dim oAll As New Dictionary(Of String, String) From {{"LicenseKey", "TEST-KEY"}, {"CompanyName", "Acme Corp"}}
        If oSettings IsNot Nothing Then
            For Each kv In oSettings
                oAll(kv.Key) = kv.Value
            Next
        End If
        For Each oAdd As XElement In oConfig.Descendants("add")
            ' Only keys that already exist as "add" elements in the config are written. A setting
            ' with no matching element is dropped silently.
            If oAll.ContainsKey(oAdd.@key) Then oAdd.@value = oAll(oAdd.@key)
            oAdd.@value = oAdd.@value.Replace(":8731/", ":" & iPort & "/")
        Next
        oConfig.Save(sConfig)
        Return sDir
    End Function

    ''' <summary>Runs the client in sDir under Mono; its log goes to sDir (TMPDIR).</summary>
    Public Function RunClient(ByVal sDir As String, ByVal sArgs As String, Optional ByVal sRepository As String = "") As Integer
        ' The exit code is passed back unchanged. The log is then read from sDir with ReadLog.
        Return RunProgram(Path.Combine(sDir, "WarrantyInformationReporting.exe"), sArgs, sDir, sRepository)
    End Function

    ''' <summary>Runs a program under Mono in sDir, which also takes its log (TMPDIR).</summary>
    Public Function RunProgram(ByVal sExe As String, ByVal sArgs As String, ByVal sDir As String, ByVal sRepository As String) As Integer
        ' The exe path is quoted so that folders containing spaces stay one argument. sArgs is
        ' appended as it is.
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & sArgs)
        psi.UseShellExecute = False
        psi.WorkingDirectory = sDir
        psi.EnvironmentVariables("TMPDIR") = sDir
        ' With MONO_IOMAP set to all, Mono matches file names regardless of case and maps
        ' backslashes, so Windows-style paths in the program resolve.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' An empty repository is passed when the caller gives none.
        psi.EnvironmentVariables("WMI_REPOSITORY") = sRepository
        Using p As Process = Process.Start(psi)
            ' The wait is at most 120000 ms, that is two minutes.
            p.WaitForExit(120000)
            Return p.ExitCode
        End Using
    End Function

    Public Function ReadLog(ByVal sDir As String) As String
        Return File.ReadAllText(Path.Combine(sDir, "WIRv3.log"))
    End Function

    ''' <summary>
    ''' Runs oAction while a timer answers each message box with oAnswer and then runs the next
    ''' step; returns the texts of the message boxes.
    ''' </summary>
    Public Function WithMessageBoxes(ByVal oAnswer As DialogResult, ByVal oAction As Action, ParamArray oSteps() As Action) As List(Of String)
        Dim oTexts As New List(Of String)
        Dim iStep As Integer = 0
        Dim iQuiet As Integer = 0
        ' This is a Windows Forms timer, so Tick runs on this thread only while a message loop
        ' pumps, that is, while oAction shows a form or a message box. The ticks interleave with
        ' oAction on one thread.
        Dim oTimer As New Timer With {.Interval = 300}
        AddHandler oTimer.Tick,
            Sub()
                ' Only message boxes that appear in Application.OpenForms as a Form, with
                ' "MessageBox" in their type name, are found.
                Dim oBox As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name.Contains("MessageBox"))
                ' iQuiet counts consecutive ticks without a box. It falls back to 0 whenever a box
                ' is seen.
                iQuiet = If(oBox Is Nothing, iQuiet + 1, 0)
                If oBox IsNot Nothing Then
                    ' The box's text is read by reflection: all private instance String fields are
                    ' joined with "|". Caption and message therefore land in one entry, which is
                    ' why tests match with Contains.
                    oTexts.Add(String.Join("|", oBox.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(oBox)))))
                    ' Setting DialogResult on a modal form closes it, and the call that showed it
                    ' returns oAnswer.
                    oBox.DialogResult = oAnswer
                ElseIf iQuiet < 2 Then
                    ' A step waits for a second quiet tick, so a message box still opening is answered first.
                ElseIf iStep < oSteps.Length Then
                    ' iStep is advanced before the step runs, so a tick that re-enters while the
                    ' step pumps messages cannot run the same step twice. With one step, the
                    ' sequence is: quiet tick 1 waits, quiet tick 2 runs the step, quiet tick 3
                    ' stops the timer.
                    iStep += 1
                    oSteps(iStep - 1)()
                Else
                    oTimer.Stop()
                End If
            End Sub
        oTimer.Start()
        oAction()
        ' This stops the timer in case oAction returned before the timer stopped itself.
        oTimer.Stop()
        Return oTexts
    End Function

    ''' <summary>
    ''' A site server: its type in the registry, and site ABC (CM16, its database, a reporting point at
    ''' each URI) in the repository; returns the site's folder.
    ''' </summary>
    Public Function SeedSite(ByVal sRepository As String, ParamArray sReportServerURIs() As String) As String
        ' Type 1 marks the machine as a site server. The not-a-site-server test sets it to 2 and
        ' restores it afterwards.
        SetSiteType(1)
        Dim sSms As String = Path.Combine(sRepository, Environment.MachineName, "root", "sms")
        Dim sSite As String = Path.Combine(sSms, "site_abc")
        WriteClass(sSms, "SMS_ProviderLocation", New XElement("instance", New XAttribute("Machine", Environment.MachineName), New XAttribute("SiteCode", "ABC"), New XAttribute("ProviderForLocalSite", "True")))
        SetSite(sSite, "5.00.8790.1000", "8790", True)
        WriteClass(sSite, "SMS_SCI_SiteDefinition", New XElement("instance", New XAttribute("SiteCode", "ABC"), New XAttribute("SQLServerName", "SQL01.contoso.com"), New XAttribute("SQLDatabaseName", "CM_ABC")))
        ' These classes get key-property definitions but no instances. Tests that need instances
        ' overwrite the files with WriteClass.
        WriteClass(sSite, "SMS_InventoryClass", KeyProperty("SMSClassID"))
        WriteClass(sSite, "SMS_InventoryClassProperty")
        WriteClass(sSite, "SMS_Package", KeyProperty("PackageID"))
        WriteClass(sSite, "SMS_Program", KeyProperty("PackageID"), KeyProperty("ProgramName"))
        ' One reporting-point instance is written per URI. Prop decides whether each value sits in
        ' Value1 or Value2. With no URIs, the class is written with no instances.
        WriteClass(sSite, "SMS_SCI_SysResUse", sReportServerURIs.Select(Function(sURI) New XElement("instance", New XAttribute("SiteCode", "ABC"), New XAttribute("RoleName", "SMS SRS Reporting Point"),
            New XElement("Props", Prop("ROOTFOLDER", "Value2", "ConfigMgr_ABC"), Prop("SERVER REMOTE NAME", "Value1", "RPSERVER"), Prop("REPORTSERVERURI", "Value2", sURI)))).ToArray())
        Return sSite
    End Function

    Private Function KeyProperty(ByVal sName As String) As XElement
        Return New XElement("property", New XAttribute("name", sName), New XAttribute("key", "True"))
    End Function

    ''' <summary>
    ''' Runs the uninstaller's Main here on a repository, ticks its boxes, clicks Uninstall and answers
    ''' its message boxes; returns its window.
    ''' </summary>
    Public Function RunUninstallWindow(ByVal sRepository As String, ByVal bInventory As Boolean, ByVal bReports As Boolean, ByVal bPackage As Boolean, ByRef oTexts As List(Of String)) As WIR_Uninstall.frmMain
        Dim oWindow As WIR_Uninstall.frmMain = Nothing
        ' The variable is set on the test process itself, because Main runs in-process. RunWindow
        ' clears it again.
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", sRepository)
        oTexts = WithMessageBoxes(DialogResult.OK, AddressOf WIR_Uninstall.Uninstall.Main,
            Sub()
                ' The step runs once Main's window is pumping messages and no box is pending. The
                ' window is taken from the project's default form instance.
                oWindow = WIR_Uninstall.My.MyProject.Forms.frmMain
                oWindow.chkInventory.Checked = bInventory
                oWindow.chkReports.Checked = bReports
                oWindow.chkPkg.Checked = bPackage
                ' The click is queued with BeginInvoke, so this timer tick returns first. The
                ' uninstall then runs from the message loop, and its boxes are answered with OK by
                ' later ticks.
                oWindow.BeginInvoke(New Action(AddressOf oWindow.btnUninstall.PerformClick))
            End Sub)
        ' oWindow is still Nothing if Main returned before the step ran.
        Return oWindow
    End Function

    Public Function Prop(ByVal sName As String, ByVal sValueName As String, ByVal sValue As String) As XElement
        ' For example, Prop("REPORTSERVERURI", "Value2", u) gives an "object" element with
        ' PropertyName="REPORTSERVERURI" and Value2=u.
        Return New XElement("object", New XAttribute("PropertyName", sName), New XAttribute(sValueName, sValue))
    End Function

    Public Sub WriteClass(ByVal sFolder As String, ByVal sClass As String, ParamArray oInstances() As XElement)
        Directory.CreateDirectory(sFolder)
        ' The whole class file is replaced on each call. Passing no instances leaves the class
        ' empty.
        Dim oClass As New XElement("class", New XAttribute("name", sClass), oInstances)
        oClass.Save(Path.Combine(sFolder, sClass & ".xml"))
    End Sub

    Public Sub SetSiteType(ByVal iType As Integer)
        ' CreateSubKey opens the key or creates it, so repeated calls just overwrite Type. An
        ' Integer value is stored as a DWORD.
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\SMS\Setup")
            oKey.SetValue("Type", iType)
        End Using
    End Sub

    ''' <summary>The site's version and build, and whether the current-branch feature is exposed.</summary>
    Public Sub SetSite(ByVal sSite As String, ByVal sVersion As String, ByVal sBuild As String, ByVal bFeatureExtension As Boolean)
        WriteClass(sSite, "SMS_Site", New XElement("instance", New XAttribute("SiteCode", "ABC"), New XAttribute("Version", sVersion), New XAttribute("BuildNumber", sBuild)))
        ' The old file is deleted first, so passing False after True removes the extension.
        ' File.Delete does not throw when the file is absent.
        File.Delete(Path.Combine(sSite, "SMS_FeatureExtension.xml"))
        If bFeatureExtension Then WriteClass(sSite, "SMS_FeatureExtension", New XElement("instance", New XAttribute("FeatureId", "1D4E9459-1A0C-4A8F-8F47-4010AAA8F9FC"), New XAttribute("IsExposed", "1")))
    End Sub

    Public Function FreePort() As Integer
        ' Port 0 makes the system pick an unused loopback port. The listener is stopped again, so
        ' the port is free for the next process to bind.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim iPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        Return iPort
    End Function

End Module

''' <summary>
''' The stand-in server, started once for a test class, with warranty records for an HP and a Dell
''' computer.
''' </summary>
Public Class StandInServerFixture
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so Port and DataFolder are already set
    ''' when New writes the records and starts the server.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly DataFolder As String = NewTempDir()
    Private ReadOnly moProcess As Process

    Public Sub New()
        ' The DellSerial record leaves the hardware start date empty, uses "n/a" for the software
        ' dates and omits model, line, service and status, so tests meet blank and placeholder
        ' values.
        Dim oRecords As New XElement("warranty",
            New XElement("record", New XAttribute("sSerialNumber", HPSerial), New XAttribute("sManufacturer", "HP"), New XAttribute("sModel", "HP Model 800 SFF"),
                         New XAttribute("sDescription", "HP desktop"), New XAttribute("sLine", "EliteDesk"), New XAttribute("sHWStartDate", "2020-02-01"), New XAttribute("sHWEndDate", "2027-02-01"),
                         New XAttribute("sHWService", "Onsite"), New XAttribute("sHWStatus", "Active"), New XAttribute("sSWStartDate", "2020-02-01"), New XAttribute("sSWEndDate", "2023-02-01"), New XAttribute("sSWService", "Phone")),
            New XElement("record", New XAttribute("sSerialNumber", DellSerial), New XAttribute("sManufacturer", "Dell Inc."), New XAttribute("sDescription", "Dell desktop"),
                         New XAttribute("sHWStartDate", ""), New XAttribute("sHWEndDate", "2026-03-01"), New XAttribute("sSWStartDate", "n/a"), New XAttribute("sSWEndDate", "n/a")))
        oRecords.Save(Path.Combine(DataFolder, "warranty.xml"))
        ' The server's arguments are the port and then the quoted data folder.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, "StandInServer.exe") & """ " & Port & " """ & DataFolder & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        moProcess = Process.Start(psi)
        ' This blocks until the server prints its first line, so no test runs before that.
        moProcess.StandardOutput.ReadLine()
    End Sub

    Public ReadOnly Property Requests As String
        Get
            Dim sFile As String = Path.Combine(DataFolder, "requests.log")
            ' Returns an empty string until the server has written requests.log.
            Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        moProcess.Kill()
    End Sub

End Class
