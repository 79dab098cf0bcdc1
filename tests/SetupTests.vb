Imports System.Configuration
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports G = WIRv3Setup.GlobalVariables

''' <summary>
''' The setup wizard's pages, run in this process on a seeded site against the stand-in server: the
''' licence page, then, behind the licence check, the later pages and RunSetup.
''' </summary>
Public Class SetupTests
    Implements IClassFixture(Of StandInServerFixture), IDisposable

    ''' <summary>
    ''' Goes four levels up from the test build and down into the setup project's net48 output. The
    ''' setup's config, WIRv3.xml and the client's config are read from there.
    ''' </summary>
    Private Shared ReadOnly SetupDir As String = Path.GetFullPath(Path.Combine(BinDir, "..", "..", "..", "..", "001_WIRv3Setup", "src", "bin", "Debug", "net48"))
    Private ReadOnly moServer As StandInServerFixture
    Private ReadOnly msRepository As String = NewTempDir()
    Private ReadOnly msSite As String
    Private ReadOnly msDir As String = NewTempDir()
    Private ReadOnly moForm As WIRv3Setup.frmMain

    Public Sub New(ByVal oServer As StandInServerFixture)
        moServer = oServer
        msSite = SeedSite(msRepository, ReportServer(oServer.Port))
        Directory.CreateDirectory(Catalogue("ConfigMgr_ABC"))
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", msRepository)
        Dim sConfig As String = Path.Combine(msDir, "WIRv3Setup.exe.config")
        ' The setup's config is copied with its port rewritten, and opened as a mapped exe config,
        ' so that settings changes go to the copy and not to the build's file.
        File.WriteAllText(sConfig, File.ReadAllText(Path.Combine(SetupDir, "WIRv3Setup.exe.config")).Replace(":8731/", ":" & oServer.Port & "/"))
        G.goConfig = ConfigurationManager.OpenMappedExeConfiguration(New ExeConfigurationFileMap With {.ExeConfigFilename = sConfig}, ConfigurationUserLevel.None)
        G.gsLogFileName = Path.Combine(msDir, "WIRv3_Setup.log")
        G.gsCommandLine = ""
        ' G is module state shared by all tests in the process, so every field a test may change
        ' is reset here.
        G.gbTrack = True
        G.gbProxy = False
        G.gsSCCMVer = ""
        G.gsSMSDefMof = Nothing
        G.gsPort = "1433"
        ' The default form instance; Dispose closes it unless a test already did, so the next test
        ' gets a new one.
        moForm = Global.My.MyProject.Forms.frmMain
        moForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not moForm.IsDisposed Then moForm.Close()
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Nothing)
    End Sub

    Private Shared Function ReportServer(ByVal iPort As Integer) As String
        Return "http://127.0.0.1:" & iPort & "/ReportServer"
    End Function

    ''' <summary>
    ''' Calls a non-public method by name: Nothing as the target for a module's method, the form for
    ''' an instance method. An unknown name leaves GetMethod with Nothing, so Invoke throws.
    ''' </summary>
    Private Shared Sub CallPrivate(ByVal oType As Type, ByVal oTarget As Object, ByVal sMethod As String)
        oType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance).Invoke(oTarget, Nothing)
    End Sub

    ''' <summary>Picks a file on the licence page as Browse does, clicks Next and answers Yes.</summary>
    Private Function ImportLicence(ByVal sFile As String) As List(Of String)
        ' Sets the path as Browse would and enables Next, which the page otherwise keeps disabled
        ' until a file is picked. Yes answers the import question.
        moForm.txtKey.Text = sFile
        moForm.cmdNext.Enabled = True
        Return WithMessageBoxes(DialogResult.Yes, AddressOf moForm.cmdNext.PerformClick)
    End Function

    Private Function LicenceFile(ByVal sName As String) As String
        Dim sFile As String = Path.Combine(msDir, sName)
        ' Each call writes the same company and key; only the file name changes.
        File.WriteAllText(sFile, "CompanyName: Acme Corp" & vbCrLf & "LicenseKey: ABCDE-FGHIJ-KLMNO-PQRST-UVWXY-Z1234" & vbCrLf)
        Return sFile
    End Function

    ''' <summary>
    ''' Where a licence file the check accepts leads (AssignVariables, then LoadTracking and the
    ''' telemetry page): the tries of the later pages begin here, behind the licence check. The
    ''' setup's folder is the build's, not this runner's; the client's config is a copy.
    ''' </summary>
    Private Sub BehindTheLicenceCheck()
        ' The order matters. The licence globals must be set before AssignVariables. The client's
        ' config must be copied into gsMSIDir before LoadTracking. Then the panels switch to the
        ' telemetry page, as a passed licence check would.
        G.gsLicenseKey = "TEST-KEY"
        G.gsCompanyName = "Acme Corp"
        CallPrivate(GetType(WIRv3Setup.LicenseKeyModule), Nothing, "AssignVariables")
        G.gsDIR = SetupDir
        G.gsXMLFile = Path.Combine(SetupDir, "WIRv3.xml")
        G.gsMSIDir = Path.Combine(msDir, "Client")
        Directory.CreateDirectory(G.gsMSIDir)
        File.Copy(Path.Combine(SetupDir, "Client", "WarrantyInformationReporting.exe.config"), Path.Combine(G.gsMSIDir, "WarrantyInformationReporting.exe.config"))
        CallPrivate(GetType(WIRv3Setup.frmMain), moForm, "LoadTracking")
        moForm.pnl0.Visible = False
        moForm.pnl6.Visible = True
    End Sub

    ''' <summary>The options page's boxes, then its Next.</summary>
    Private Function ChooseOptions(ByVal bReports As Boolean, ByVal bProxy As Boolean, Optional ByVal bNoRBAC As Boolean = False, Optional ByVal bInventory As Boolean = False, Optional ByVal bPackage As Boolean = False) As List(Of String)
        ' btnNext6 first leaves the telemetry page for the options page, and only then are its
        ' boxes set. chkNoRBAC is left untouched while it is disabled.
        moForm.btnNext6.PerformClick()
        moForm.chkEditMof.Checked = bInventory
        moForm.chkReports.Checked = bReports
        moForm.chkCreatePkg.Checked = bPackage
        moForm.chkProxy.Checked = bProxy
        If moForm.chkNoRBAC.Enabled Then moForm.chkNoRBAC.Checked = bNoRBAC
        Return WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext1.PerformClick)
    End Function

    ''' <summary>A CM07 site: its version, and its installation folder in the registry, holding an sms_def.mof.</summary>
    Private Function SeedCM07() As String
        SetSite(msSite, "4.00.6487.2000", "6487", False)
        Dim sInstall As String = Path.Combine(msDir, "SMS")
        Directory.CreateDirectory(Path.Combine(sInstall, "inboxes", "clifiles.src", "hinv"))
        File.WriteAllText(Path.Combine(sInstall, "inboxes", "clifiles.src", "hinv", "sms_def.mof"), "// sms_def.mof" & vbCrLf)
        ' A real HKLM key that the setup reads to find the site's installation folder and, from
        ' it, the sms_def.mof path.
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\SMS\Setup")
            oKey.SetValue("Installation Directory", sInstall)
        End Using
        Return sInstall
    End Function

    Private Function Instances(ByVal sClass As String) As List(Of XElement)
        Return XElement.Load(Path.Combine(msSite, sClass & ".xml")).Elements("instance").ToList()
    End Function

    Private Function Catalogue(ByVal sItem As String) As String
        Return Path.Combine(moServer.DataFolder, "ssrs", sItem)
    End Function

    Private ReadOnly Property Log As String
        Get
            Return File.ReadAllText(G.gsLogFileName)
        End Get
    End Property

    <Fact>
    Public Sub Start_TheClientsLogsFolderCannotBeWritten_LogsToTheTempFolder()
        Const sClientKey As String = "SOFTWARE\Microsoft\SMS\Client\Configuration\Client Properties"
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(sClientKey)
            oKey.SetValue("Local SMS Path", Path.Combine(msDir, "NoSuchFolder") & Path.DirectorySeparatorChar)
        End Using
        Try
            WIRv3Setup.GeneralModule.GetLogFilePath()
            ' The fallback path joins the temp folder, with its trailing separator removed, to a
            ' backslash and the log's name.
            Assert.Equal(Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar) & "\WIRv3_Setup.log", G.gsLogFileName)
            Assert.Contains("Current User does not have permissions to Local SMS Path.", Log)
        Finally
            ' False makes the delete quiet when the key is already gone.
            Registry.LocalMachine.DeleteSubKeyTree(sClientKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub LicencePage_RefusesAFileThatIsNotLic_AndAKeyTheLicenceServiceRefuses()
        Dim oTexts = ImportLicence(Path.Combine(msDir, "licence.txt"))
        Assert.Contains(oTexts, Function(s) s.Contains("Invalid License File."))

        oTexts = ImportLicence(LicenceFile("Acme.lic"))
        Assert.Contains(oTexts, Function(s) s.Contains("Are you sure you would like to import this file?"))
        Assert.Contains(oTexts, Function(s) s.Contains("License Key in License file is invalid."))
        Assert.Contains("ValidLK CompanyName=Acme Corp LK=ABCDE-FGHIJ-KLMNO-PQRST-UVWXY-Z1234 Product=WIR", moServer.Requests)
        Assert.False(moForm.pnl6.Visible)
    End Sub

    <Fact>
    Public Sub LicencePage_LicenceServiceUnreachable_TheLocalCheckRefusesAKeyNotMadeForTheCompany()
        ' Points the licence service at a free port, so the online check fails and the local check
        ' has to decide.
        G.goConfig.AppSettings.Settings("WIRv3Setup_ES_Info_ESInfo").Value = "http://127.0.0.1:" & FreePort() & "/ES_Info/ESInfo.svc"
        Dim oTexts = ImportLicence(LicenceFile("Offline.lic"))
        Assert.Contains(oTexts, Function(s) s.Contains("The License Key entered does not match your inputted Company Name."))
        Assert.Contains(oTexts, Function(s) s.Contains("License Key in License file is invalid."))
        Assert.Contains("License Key File is incorrect", Log)
        ' The key in the config stays empty, because a refused file writes nothing there.
        Assert.Equal("", G.goConfig.AppSettings.Settings("LicenseKey").Value)
        Assert.False(moForm.pnl6.Visible)
    End Sub

    <Fact>
    Public Sub TelemetryPage_ShowsTheDisclosure_NextWritesTheChoice_AndNothingIsSentWithoutConsent()
        BehindTheLicenceCheck()
        Assert.Contains("Diagnostic and Usage Data", moForm.rtbText.Text)
        moForm.chkTrack.Checked = False
        ' Marks how much was logged so far, so that Substring(iSent) below examines only requests
        ' sent after the choice.
        Dim iSent As Integer = moServer.Requests.Length
        ChooseOptions(False, False)
        Using oKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Ralrato\Warranty Information Reporting")
            Assert.Equal("TEST-KEY", oKey.GetValue("LicenseKey"))
            Assert.Equal("Acme Corp", oKey.GetValue("CompanyName"))
            Assert.Equal("False", oKey.GetValue("Telemetry"))
        End Using
        Assert.True(moForm.pnl5.Visible)
        Assert.DoesNotContain("AddSetupData", moServer.Requests.Substring(iSent))
    End Sub

    <Fact>
    Public Sub OptionsPage_ShowsTheVersionFound_AndThatTheSiteHasAReportingPoint()
        BehindTheLicenceCheck()
        moForm.btnNext6.PerformClick()
        Assert.True(moForm.pnl1.Visible)
        Assert.Equal("Configure Hardware Inventory to Import WIR Settings", moForm.chkEditMof.Text)
        Assert.False(moForm.txtMOF.Enabled)
        ' The site seeded in the constructor has a reporting point, so reports are offered and
        ' already ticked.
        Assert.True(moForm.chkReports.Enabled AndAlso moForm.chkReports.Checked)
        Assert.True(moForm.chkNoRBAC.Enabled)
        Assert.Contains("Site Database: CM_ABC on SQL01.contoso.com", Log)
    End Sub

    <Fact>
    Public Sub OptionsPage_NoReportingPoint_ReportsCannotBeChosen()
        ' SeedSite without a report server URL reseeds the site with no reporting point.
        SeedSite(msRepository)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\SMS\Setup", False) ' nor the site's setup key
        BehindTheLicenceCheck()
        moForm.btnNext6.PerformClick()
        Assert.False(moForm.chkReports.Enabled OrElse moForm.chkReports.Checked)
        Assert.Contains("SRS Reporting Point does not exist on your system.", Log)
    End Sub

    <Fact>
    Public Sub OptionsPage_CM07_OffersTheSiteSmsDefMof_StaysOnAnotherFile_ThenRunsWithTheSmsDefMof()
        Dim sInstall As String = SeedCM07()
        BehindTheLicenceCheck()
        moForm.btnNext6.PerformClick()
        Assert.True(moForm.Label2.Visible AndAlso moForm.txtMOF.Enabled)
        ' The expected path joins the registry's installation folder to the hinv folder with
        ' backslashes.
        Dim sMof As String = sInstall & "\inboxes\clifiles.src\hinv\sms_def.mof"
        Assert.Equal(sMof, moForm.txtMOF.Text)

        moForm.txtMOF.Text = Path.Combine(msDir, "other.mof")
        moForm.chkEditMof.Checked = True
        moForm.chkReports.Checked = False
        moForm.chkCreatePkg.Checked = True
        ' A file that is not the site's sms_def.mof is refused. gsSMSDefMof stays Nothing, the
        ' options page stays visible, setup doesn't run and no package is made.
        Dim oTexts = WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext1.PerformClick)
        Assert.Contains(oTexts, Function(s) s.Contains("The file chosen as the sms_def.mof is not a sms_def.mof."))
        Assert.Null(G.gsSMSDefMof)
        Assert.True(moForm.pnl1.Visible)
        Assert.DoesNotContain("Running Setup.", Log)
        Assert.Empty(Instances("SMS_Package"))

        moForm.txtMOF.Text = sMof
        WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext1.PerformClick)
        ' Splitting on the class ID and subtracting one counts its occurrences: exactly one means
        ' the class was added once.
        Assert.Equal(1, File.ReadAllText(sMof).Split({"SMS_Class_ID(""Ralrato|Warranty3|1.0"")"}, StringSplitOptions.None).Length - 1)
        Assert.Single(Instances("SMS_Package"))
        Assert.Contains("Setup Completed.", Log)
    End Sub

    <Fact>
    Public Sub ReportingPointPage_ListsEachPointChecked_WithFolderAndPort_AndNeedsOneChecked()
        SeedSite(msRepository, ReportServer(moServer.Port), "http://rp2.contoso.com/ReportServer")
        BehindTheLicenceCheck()
        ChooseOptions(True, True)
        Assert.True(moForm.pnl2.Visible)
        ' Both seeded points appear in seed order and both start checked. The folder and port
        ' default to the site code's folder and to gsPort.
        Assert.Equal({ReportServer(moServer.Port), "http://rp2.contoso.com/ReportServer"}, moForm.lstSRSConnect.Items.Cast(Of String)())
        Assert.Equal(2, moForm.lstSRSConnect.CheckedItems.Count)
        Assert.Equal("ConfigMgr_ABC/Warranty Information Reporting v3", moForm.txtSRSFolder.Text)
        Assert.Equal("1433", moForm.txtPort.Text)

        moForm.lstSRSConnect.SetItemChecked(0, False)
        moForm.lstSRSConnect.SetItemChecked(1, False)
        Dim oTexts = WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext2.PerformClick)
        Assert.Contains(oTexts, Function(s) s.Contains("At least one reporting point must be selected to continue."))
        Assert.True(moForm.pnl2.Visible)

        ' RemoveFolder: the last part of the folder is the one the setup creates, in the rest.
        moForm.lstSRSConnect.SetItemChecked(0, True)
        moForm.txtSRSFolder.Text = "ConfigMgr_ABC/Custom/WIR v3"
        moForm.txtPort.Text = "1500"
        moForm.cmdNext2.PerformClick()
        Assert.True(moForm.pnl3.Visible)
        ' Only the checked point is kept, with /ReportService2010.asmx appended to its URL.
        Assert.Equal({ReportServer(moServer.Port) & "/ReportService2010.asmx"}, G.gsSRSConnect)
        Assert.Equal("ConfigMgr_ABC/Custom", G.gsSRSFolder)
        Assert.Equal("WIR v3", G.gsParentFolder)
        Assert.Equal("1500", G.gsPort)
    End Sub

    <Fact>
    Public Sub ProxyPage_RefusesAURLWithoutHttp_ThenRunSetupHandsTheProxyToTheClient_SendsTelemetry_AndCompletes()
        BehindTheLicenceCheck()
        moForm.chkTrack.Checked = True
        ChooseOptions(False, True)
        Assert.True(moForm.pnl3.Visible)
        ' A URL without an http prefix is refused, and the proxy page stays visible.
        moForm.txtProxyURL.Text = "proxy.contoso.com:8080"
        Dim oTexts = WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext3.PerformClick)
        Assert.Contains(oTexts, Function(s) s.Contains("Please ensure the Proxy URL has the http prefix."))
        Assert.True(moForm.pnl3.Visible)

        moForm.txtProxyURL.Text = "http://proxy.contoso.com:8080"
        moForm.txtProxyUser.Text = "CONTOSO\proxyuser"
        moForm.txtProxyPassword.Text = "Pa55word"
        moForm.cmdNext3.PerformClick()
        Assert.True(moForm.pnl5.Visible)
        Assert.True(moForm.prgBar.Value > 0)
        Assert.Equal("Your Log file is located at: " & G.gsLogFileName, moForm.lblLog.Text)
        Dim oClient As XElement = XElement.Load(Path.Combine(G.gsMSIDir, "WarrantyInformationReporting.exe.config"))
        ' Finds the single add element with the given key in the copied client config and returns
        ' its value.
        Dim Setting = Function(sKey As String) oClient.Descendants("add").Single(Function(a) a.@key = sKey).@value
        Assert.Equal("http://proxy.contoso.com:8080", Setting("ProxyURL"))
        Assert.Equal("CONTOSO\proxyuser", Setting("ProxyUser"))
        ' The password is written encrypted to the client's config and decrypts back to the typed
        ' text with the client's own Decrypt.
        Assert.Equal("Pa55word", WarrantyInformationReporting.GeneralModule.Decrypt(Setting("ProxyPassword"), "PROXY_PASSWORD_KEY_PLACEHOLDER"))
        ' Telemetry goes out because chkTrack is ticked. The CM16 version comes from the site
        ' seeded in the constructor.
        Assert.Contains("AddSetupData sCompany=Acme Corp sVersion=3.5.0.0 sCMVersion=CM16", moServer.Requests)

        ' Open Log File hands the log to Process.Start; Mono can only open it through the host's opener.
        Dim oError As Exception = Record.Exception(AddressOf moForm.cmdOpen.PerformClick)
        ' When the assert fails, its message is the exception's text.
        Assert.True(oError Is Nothing OrElse oError.StackTrace.Contains("Process.Start"), CStr(oError?.ToString()))
    End Sub

    <Fact>
    Public Sub NoRBAC_TheSwitchInAnyCase_OrTheBox_ChooseCM12()
        ' The lower-case switch has already chosen CM12 by the end of BehindTheLicenceCheck.
        G.gsCommandLine = "/norbac"
        BehindTheLicenceCheck()
        Assert.Equal("CM12", G.gsSCCMVer)

        G.gsCommandLine = "/OTHER"
        ' With another switch the seeded site gives CM16, and ticking the non-RBAC box then brings
        ' CM12 back.
        WIRv3Setup.SiteModule.DetermineSCCMVersion()
        Assert.Equal("CM16", G.gsSCCMVer)
        ChooseOptions(False, False, True)
        Assert.Equal("CM12", G.gsSCCMVer)
        Assert.Contains("Non-RBAC reports have been chosen to be installed.", Log)
    End Sub

    <Fact>
    Public Sub DetermineSCCMVersion_Branches()
        G.goWQLConnection = WIRv3Setup.SiteModule.ConnectToWMI("", "", "")
        ' Each row is version, build, feature flag and expected result. Build 7958 without the
        ' flag and 8239 with it both give CM12R2; 8790 with it gives CM16.
        For Each oCase In {({"4.00.6487.2000", "6487", "", "CM07"}), ({"5.00.7711.0000", "7711", "", "CM12"}), ({"5.00.7958.1000", "7958", "", "CM12R2"}),
                           ({"5.00.8239.1000", "8239", "feature", "CM12R2"}), ({"5.00.8790.1000", "8790", "feature", "CM16"})}
            SetSite(msSite, oCase(0), oCase(1), oCase(2) <> "")
            WIRv3Setup.SiteModule.DetermineSCCMVersion()
            Assert.Equal(oCase(3), G.gsSCCMVer)
        Next
    End Sub

    <Fact>
    Public Sub ReadNewXMLFileFormat_ReadsTheShippedFile()
        G.gsXMLFile = Path.Combine(SetupDir, "WIRv3.xml")
        WIRv3Setup.SetupModule.ReadNewXMLFileFormat()
        ' Single also asserts that the shipped file defines exactly one report.
        Dim oReport = G.gLListofReports.Single()
        Assert.Equal("Warranty Information", oReport.sName)
        Assert.True(oReport.bSRS)
        Assert.False(oReport.bHidden)
        Assert.Equal(2, oReport.iNumSQL)
        Assert.Equal(0, oReport.iSQLEntryPoint)
        Assert.Equal(2, G.giTotalSQL)
        ' The SQL entries keep the file's order: CM12 first, then CM12R2 with the RBAC function.
        Assert.Equal({"CM12", "CM12R2"}, G.goSQL.Select(Function(q) q.sVersion))
        Assert.Contains("fn_rbac_GS_ES_Warranty3(@UserSIDs)", G.goSQL(1).sSQL)
        Assert.Equal("Text", G.goSQL(0).sType)
        Assert.Contains("XML File Version: 3.5", Log)
    End Sub

    <Fact>
    Public Sub RunSetup_CM12R2_EveryOption_CreatesClassReportsAndPackage_AndTheUninstallerRemovesThemAll()
        SetSite(msSite, "5.00.8239.1000", "8239", True)
        BehindTheLicenceCheck()
        ChooseOptions(True, False, bInventory:=True, bPackage:=True)
        moForm.cmdNext2.PerformClick()
        Assert.True(moForm.pnl5.Visible)

        Dim oClass As XElement = Instances("SMS_InventoryClass").Single()
        Assert.Equal("Ralrato|Warranty3|1.0", oClass.@SMSClassID)
        Assert.Equal("ES_Warranty3", oClass.@ClassName)
        Dim oProperties = oClass.Element("Properties").Elements("object").ToList()
        Assert.Equal(44, oProperties.Count)
        Assert.Equal("True", oProperties.Single(Function(p) p.@PropertyName = "ES_Warranty3_Key").@IsKey)
        Assert.Equal("101", oProperties.Single(Function(p) p.@PropertyName = "HWEndDateTime").@Type)

        Dim sFolder As String = Catalogue("ConfigMgr_ABC/Warranty Information Reporting v3")
        ' The data source takes its server and database from the seeded site definition and its
        ' port from gsPort, set to 1433 in the constructor.
        Assert.Contains("Data Source=SQL01.contoso.com,1433;Initial Catalog=CM_ABC", File.ReadAllText(Path.Combine(sFolder, "WIR")))
        Dim sReport As String = File.ReadAllText(Path.Combine(sFolder, "Warranty Information"))
        Assert.Contains("fn_rbac_GS_ES_Warranty3(@UserSIDs)", sReport)
        Assert.Contains("<DataSourceReference>/ConfigMgr_ABC/Warranty Information Reporting v3/WIR</DataSourceReference>", sReport)

        Dim oPackage As XElement = Instances("SMS_Package").Single()
        Assert.Equal("Warranty Information Reporting", oPackage.@Name)
        Assert.Equal(G.gsMSIDir, oPackage.@PkgSourcePath)
        Dim oProgram As XElement = Instances("SMS_Program").Single()
        Assert.Equal(oPackage.@PackageID, oProgram.@PackageID)
        Assert.Equal("WarrantyInformationReporting.exe /AUTO", oProgram.@CommandLine)

        Dim oTexts As List(Of String) = Nothing
        ' The uninstaller, run with all three options, removes the report folder, the inventory
        ' class, the package and the program.
        RunUninstallWindow(msRepository, True, True, True, oTexts)
        Assert.Contains(oTexts, Function(s) s.Contains("Uninstall Completed."))
        Assert.False(Directory.Exists(sFolder))
        Assert.Empty(Instances("SMS_InventoryClass"))
        Assert.Empty(Instances("SMS_Package"))
        Assert.Empty(Instances("SMS_Program"))
    End Sub

    <Fact>
    Public Sub RunSetup_CM07_EveryOption_AddsTheClassToSmsDefMofOnce_SaysTheReportingPointIsDown_AndStillMakesThePackage()
        WriteClass(msSite, "SMS_SCI_SiteDefinition", New XElement("instance", New XAttribute("SiteCode", "ABC"), New XAttribute("SQLServerName", "127.0.0.1"), New XAttribute("SQLDatabaseName", "SMS_ABC")))
        Dim sMof As String = Path.Combine(SeedCM07(), "inboxes", "clifiles.src", "hinv", "sms_def.mof")
        BehindTheLicenceCheck()
        ChooseOptions(True, False, bInventory:=True, bPackage:=True)
        Assert.Equal({"https://127.0.0.1/reportserver"}, moForm.lstSRSConnect.Items.Cast(Of String)())
        ' Reports fail with a message, but setup goes on: the package is still made, while the
        ' inventory class, kept in sms_def.mof on CM07, gets no SMS_InventoryClass instance.
        Dim oTexts = WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext2.PerformClick)
        Assert.Contains(oTexts, Function(s) s.Contains("Unable to connect to SSRS. REPORTS WILL NOT BE CREATED. Please see log file."))
        Assert.Contains("Error when connecting to SRS URL: http://127.0.0.1/reportserver/ReportService2010.asmx", Log)
        Assert.True(moForm.pnl5.Visible)
        Assert.Single(Instances("SMS_Package"))
        Assert.Empty(Instances("SMS_InventoryClass"))

        ' Running setup again must not add the class a second time; it only logs that it is
        ' already in.
        WithMessageBoxes(DialogResult.OK, AddressOf WIRv3Setup.SetupModule.RunSetup)
        Dim sText As String = File.ReadAllText(sMof)
        Assert.Equal(1, sText.Split({"SMS_Class_ID(""Ralrato|Warranty3|1.0"")"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("[SMS_Report(TRUE), key] string ES_Warranty3_Key;", sText)
        Assert.Contains("ES_Warranty3 is already in: ", Log)
    End Sub

    <Fact>
    Public Sub RunSetup_Reports_OnEachPoint_NonRBACWhenChosen_HiddenInTheirFolder_AndWarnsOfTheRemotePoint()
        SeedSite(msRepository, ReportServer(moServer.Port), "http://127.0.0.1:" & moServer.Port & "/reportserver")
        BehindTheLicenceCheck()
        Dim sXml As String = Path.Combine(msDir, "WIRv3.xml")
        ' A copy of the shipped report list with a Details folder and Hidden set, so the report
        ' goes into a subfolder and is hidden.
        File.WriteAllText(sXml, File.ReadAllText(G.gsXMLFile).Replace("<Folder></Folder>", "<Folder>Details</Folder>").Replace("<Hidden>False</Hidden>", "<Hidden>True</Hidden>"))
        G.gsXMLFile = sXml
        ChooseOptions(True, False, bNoRBAC:=True)
        Dim oTexts = WithMessageBoxes(DialogResult.OK, AddressOf moForm.cmdNext2.PerformClick)
        Assert.Contains(oTexts, Function(s) s.Contains("A remote reporting point has been detected."))
        Dim sReport As String = File.ReadAllText(Catalogue("ConfigMgr_ABC/Warranty Information Reporting v3/Details/Warranty Information"))
        Assert.Contains("FROM v_R_System SYS INNER JOIN v_GS_ES_Warranty3 WAR", sReport)
        Assert.DoesNotContain("fn_rbac", sReport)
        Assert.Equal(2, moServer.Requests.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("CreateCatalogItem ItemType=Report Name=Warranty Information Parent=/ConfigMgr_ABC/Warranty Information Reporting v3/Details Overwrite=true Name=Hidden Value=True")))
        ' The second point finds the folder already made by the first; this is only logged, and
        ' setup goes on.
        Assert.Contains("CreateFolder /ConfigMgr_ABC/Warranty Information Reporting v3: The item 'Warranty Information Reporting v3' already exists.", Log)
    End Sub

End Class
