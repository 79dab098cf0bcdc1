Imports System.Windows.Forms

''' <summary>
''' The uninstaller's jobs on a seeded site (registry, WMI repository, the stand-in server's SSRS
''' catalogue), and the rules they rest on.
''' </summary>
Public Class UninstallTests
    Implements IClassFixture(Of StandInServerFixture)

    ''' <summary>
    ''' The report path inside the server's "ssrs" folder under DataFolder. ReportsExist checks for
    ''' this folder.
    ''' </summary>
    Private Const ReportFolder As String = "ConfigMgr_ABC/Warranty Information Reporting v3"
    Private ReadOnly moServer As StandInServerFixture
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets a fresh repository and log
    ''' folder. The server and its DataFolder are shared by the whole class.
    ''' </summary>
    Private ReadOnly msRepository As String = NewTempDir()
    Private ReadOnly msSite As String
    Private ReadOnly msDir As String = NewTempDir()

    Public Sub New(ByVal oServer As StandInServerFixture)
        moServer = oServer
        msSite = SeedSite(msRepository, "http://127.0.0.1:" & oServer.Port & "/ReportServer")
        ' These overwrite the empty SMS_Package and SMS_InventoryClass written by SeedSite, one
        ' instance each.
        WriteClass(msSite, "SMS_Package", New XElement("instance", New XAttribute("PackageID", "ABC00001"), New XAttribute("Name", "Warranty Information Reporting")))
        WriteClass(msSite, "SMS_InventoryClass", New XElement("instance", New XAttribute("SMSClassID", "Ralrato|Warranty3|1.0"), New XAttribute("ClassName", "ES_Warranty3")))
        ' The report is recreated for every test, since an earlier test may have removed the
        ' folder.
        Directory.CreateDirectory(Path.Combine(moServer.DataFolder, "ssrs", ReportFolder))
        File.WriteAllText(Path.Combine(moServer.DataFolder, "ssrs", ReportFolder, "Warranty Information"), "report")
    End Sub

    Private Function RunUninstall(ByVal sArgs As String) As String
        ' The exit code is ignored. TMPDIR points at msDir, so the uninstaller's log is read from
        ' there.
        RunProgram(Path.Combine(BinDir, "WIRUninstall.exe"), sArgs, msDir, msRepository)
        Return File.ReadAllText(Path.Combine(msDir, "WIR_Uninstall.log"))
    End Function

    Private ReadOnly Property ReportsExist As Boolean
        Get
            Return Directory.Exists(Path.Combine(moServer.DataFolder, "ssrs", ReportFolder))
        End Get
    End Property

    Private Function Stored(ByVal sClass As String) As Integer
        Return XElement.Load(Path.Combine(msSite, sClass & ".xml")).Elements("instance").Count()
    End Function

    Private Function RunWindow(ByVal bInventory As Boolean, ByVal bReports As Boolean, ByVal bPackage As Boolean) As List(Of String)
        Dim oTexts As List(Of String) = Nothing
        moWindow = RunUninstallWindow(msRepository, bInventory, bReports, bPackage, oTexts)
        ' Clears the variable that RunUninstallWindow set on this process, so later in-process
        ' runs do not inherit it.
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Nothing)
        Return oTexts
    End Function

    Private moWindow As WIR_Uninstall.frmMain

    Private Sub ReportingPointDown()
        ' This replaces the reporting point with one at a freshly freed port where nothing
        ' listens, so connecting fails. It has no SERVER REMOTE NAME property.
        WriteClass(msSite, "SMS_SCI_SysResUse", New XElement("instance", New XAttribute("SiteCode", "ABC"), New XAttribute("RoleName", "SMS SRS Reporting Point"),
            New XElement("Props", Prop("ROOTFOLDER", "Value2", "ConfigMgr_ABC"), Prop("REPORTSERVERURI", "Value2", "http://127.0.0.1:" & FreePort() & "/ReportServer"))))
    End Sub

    <Fact>
    Public Sub Window_RemovesTheCheckedItems_AndSaysCompleted()
        Dim oTexts = RunWindow(True, True, True)
        Assert.Contains(oTexts, Function(s) s.Contains("Uninstall Completed."))
        Assert.False(ReportsExist)
        Assert.Equal(0, Stored("SMS_Package"))
        Assert.Equal(0, Stored("SMS_InventoryClass"))
        Assert.True(moWindow.prgUninstall.Value > 0)
    End Sub

    <Fact>
    Public Sub Window_ReportingPointDown_SaysSo_AndStillRemovesTheRest()
        ReportingPointDown()
        Dim oTexts = RunWindow(True, True, False)
        Assert.Contains(oTexts, Function(s) s.Contains("Unable to connect to SSRS"))
        Assert.True(ReportsExist)
        Assert.Equal(0, Stored("SMS_InventoryClass"))
        ' Package was left unchecked, so its one instance remains.
        Assert.Equal(1, Stored("SMS_Package"))
    End Sub

    <Fact>
    Public Sub Silent_RemovesReportsAndInventoryClass_KeepsThePackage_AndLogsWhatItRead()
        Dim sLog As String = RunUninstall("/SILENT")
        Assert.False(ReportsExist)
        Assert.Equal(0, Stored("SMS_InventoryClass"))
        Assert.Equal(1, Stored("SMS_Package"))
        Assert.Contains("XML File Version: 3.5", sLog)
        Assert.Contains("XML File Report: Warranty Information", sLog)
        Assert.Contains("Base folder: ConfigMgr_ABC", sLog)
        Assert.Contains("SRS Report Server: RPSERVER", sLog)
        Assert.Contains("Report Server URI: http://127.0.0.1:" & moServer.Port & "/ReportServer", sLog)

        ReportingPointDown() ' logged, and the run ends with no message box to wait for
        Assert.Contains("Unable to connect to SSRS", RunUninstall("/SILENT"))
    End Sub

    <Fact>
    Public Sub NotASiteServer_LogsIt_AndRemovesNothing()
        ' The site type lives in the machine-wide registry rather than per test, so Finally
        ' restores type 1 even when an assert fails.
        SetSiteType(2)
        Try
            Dim sLog As String = RunUninstall("/SILENT")
            Assert.Contains("Not a SMS site Server", sLog)
            Assert.True(ReportsExist)
            Assert.Equal(1, Stored("SMS_InventoryClass"))
        Finally
            SetSiteType(1)
        End Try
    End Sub

    <Fact>
    Public Sub DetermineSCCMVersion_Branches()
        ' With the reporting points removed, these runs read no report server.
        File.Delete(Path.Combine(msSite, "SMS_SCI_SysResUse.xml"))
        SetSite(msSite, "4.00.6487.2000", "6487", False)
        Assert.Contains("This is:CM07", RunUninstall("/SILENT"))
        SetSite(msSite, "5.00.7711.0000", "7711", False)
        Assert.Contains("This is:CM12", RunUninstall("/SILENT"))
        SetSite(msSite, "5.00.7958.1000", "7958", False)
        Assert.Contains("This is:CM12R2", RunUninstall("/SILENT"))
        ' Build 8239 is still reported as CM12R2 even with the feature exposed. Only build 8790
        ' with the feature gives CM16.
        SetSite(msSite, "5.00.8239.1000", "8239", True)
        Assert.Contains("This is:CM12R2", RunUninstall("/SILENT"))
        SetSite(msSite, "5.00.8790.1000", "8790", True)
        Assert.Contains("This is:CM16", RunUninstall("/SILENT"))
    End Sub

End Class
