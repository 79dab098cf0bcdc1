Imports System.Windows.Forms
Imports WarrantyInformationReporting.My

''' <summary>
''' The client's window jobs (Connect, Update, Save, an unknown host, evaluation), run in this
''' process on a seeded WMI repository against the stand-in server.
''' </summary>
Public Class ClientLookupTests
    Implements IClassFixture(Of StandInServerFixture), IDisposable

    Private ReadOnly moServer As StandInServerFixture
    Private ReadOnly msRepository As String

    ''' <summary>
    ''' Runs before each test, because xUnit builds a new instance of the class per test, while the
    ''' server fixture stays the same.
    ''' </summary>
    Public Sub New(ByVal oServer As StandInServerFixture)
        moServer = oServer
        UseClientConfig()
        For Each oSetting As System.Configuration.KeyValueConfigurationElement In GlobalVariables.goConfig.AppSettings.Settings
            oSetting.Value = oSetting.Value.Replace(":8731/", ":" & oServer.Port & "/")
        Next
        msRepository = NewTempDir()
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", msRepository)
        ' Connecting to "localhost" resolves to this machine's folder through IsLocal, so
        ' "localhost" finds the HP record, while DELLPC is a remote name that has a folder of its
        ' own.
        SeedComputer(msRepository, Environment.MachineName, "HP", HPSerial)
        SeedComputer(msRepository, "DELLPC", "Dell Inc.", DellSerial)
        GlobalVariables.gsLicenseKey = "TEST-KEY"
        GlobalVariables.gsCompanyName = "Acme Corp"
        GlobalVariables.gsWebService = "WIRE"
        GlobalVariables.gsSecurity = "https"
        GlobalVariables.gbReadWMI = True
        GlobalVariables.gbLaunchedWithAuto = False
        GlobalVariables.giReliability = 100
        GlobalVariables.gsCommandLine = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the My.Forms default instance lets the next test's MyProject.Forms.frmMain build
        ' a new form instead of reusing this one.
        MyProject.Forms.frmMain.Close()
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Nothing)
    End Sub

    ''' <summary>
    ''' Shows the form first so that its Load runs before the client name is set and Connect is
    ''' clicked. It returns the default instance, so every call gives the same form.
    ''' </summary>
    Private Function Connect(ByVal sClient As String) As frmMain
        Dim f As frmMain = MyProject.Forms.frmMain
        f.Show()
        f.cboClient.Text = sClient
        f.btnConnect.PerformClick()
        Return f
    End Function

    Private Function RequestCount() As Integer
        Return moServer.Requests.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    <Fact>
    Public Sub Connect_ShowsTheAnswer_WithTheSoftwareBlockOnlyForHP()
        ' A day-first culture checks that the dates shown come out as yyyy-MM-dd whatever the
        ' culture. Finally restores the thread's culture so that later tests don't inherit it.
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB") ' day first
        Dim f As frmMain
        Try
            f = Connect("localhost")
            ' Checks that Connect itself left the thread's culture as it was.
            Assert.Equal("en-GB", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
        Assert.Equal("HP Model 800 SFF", f.tb_Model.Text)
        Assert.Equal(HPSerial, f.tb_SerialNumber.Text)
        Assert.Equal("EliteDesk", f.tb_Line.Text)
        Assert.Equal("2027-02-01", f.tb_HW_EndDate.Text)
        Assert.Equal("Onsite", f.tb_HW_Service.Text)
        Assert.Equal("2023-02-01", f.tb_SW_EndDate.Text)
        Assert.True(f.lblSoftware.Visible)
        Dim sLog As String = File.ReadAllText(GlobalVariables.gsLogFileName)
        Assert.Contains("Bios_SN: " & HPSerial, sLog)
        Assert.Contains("BBSN: BB-" & HPSerial, sLog)
        ' The BIOS date goes to the log without zero padding: month 1, not 01.
        Assert.Contains("BiosDate: 2020-1-15", sLog)

        ' f still refers to this form, because Connect returns the same default instance.
        Connect("DELLPC") ' its record has an empty hardware start date
        Assert.Equal("Dell Inc.", f.tb_Manufacture.Text)
        Assert.Equal("", f.tb_HW_StartDate.Text)
        Assert.Equal("2026-03-01", f.tb_HW_EndDate.Text)
        Assert.False(f.lblSoftware.Visible)
    End Sub

    <Fact>
    Public Sub Update_AsksTheServiceAgain()
        Dim f As frmMain = Connect("localhost")
        Dim iBefore As Integer = RequestCount()
        ' Update must send a fresh request even though the answer is already shown, exactly one
        ' more than before.
        f.btnUpdate.PerformClick()
        Assert.Equal("Updated", f.lblMessage.Text)
        Assert.Equal(iBefore + 1, RequestCount())
    End Sub

    <Fact>
    Public Sub Save_StoresTheAnswerAndExtraFields_AndTheNextConnectReadsThemBack()
        Dim f As frmMain = Connect("localhost")
        f.txtHeading1.Text = "Asset"
        f.txtField1.Text = "A-42"
        f.btnSave.PerformClick()

        Dim oStored As XElement = StoredWarranty(msRepository, Environment.MachineName)
        Assert.Equal(HPSerial, oStored.@Serial_Number)
        Assert.Equal("HP desktop", oStored.@Description)
        Assert.StartsWith("20270201", oStored.@HWEndDateTime)
        Assert.Equal("Asset", oStored.@Heading1)
        Assert.Equal("A-42", oStored.@Field1)
        Assert.Equal("Acme Corp", oStored.@Lic_to)

        Dim iBefore As Integer = RequestCount()
        ' With gbReadWMI set again, the next Connect finds the saved answer, so the request count
        ' stays the same and the extra field comes back.
        GlobalVariables.gbReadWMI = True ' as a new start has it
        Connect("localhost")
        Assert.Equal(iBefore, RequestCount())
        Assert.Equal("A-42", f.txtField1.Text)
        Assert.Equal("2027-02-01", f.tb_HW_EndDate.Text)
    End Sub

    <Fact>
    Public Sub Connect_ToAnUnknownHost_SaysItIsOffline()
        Dim iBefore As Integer = RequestCount()
        Dim oTexts = WithMessageBoxes(DialogResult.OK, Sub() Connect("NOSUCHPC"))
        Assert.Contains(oTexts, Function(s) s.Contains("The host you are looking for is off-line or does not exist"))
        Assert.Equal(iBefore, RequestCount())
    End Sub

    <Fact>
    Public Sub NoLicenseKey_NoOnThePrompt_RunsTheWindowInEvaluation_AndWritesNothing()
        GlobalVariables.gsLicenseKey = ""
        Dim f As frmMain = MyProject.Forms.frmMain
        ' RunThruEvaluation runs first and gets No on the licence prompt, then Connect, Save and
        ' Close run in evaluation. The lookup still reaches the server as "No License", but Save
        ' stores no warranty record.
        Dim oTexts = WithMessageBoxes(DialogResult.No, AddressOf GeneralModule.RunThruEvaluation,
                                      Sub() f.btnConnect.PerformClick(),
                                      Sub() f.btnSave.PerformClick(),
                                      Sub() f.Close())
        Assert.Contains(oTexts, Function(s) s.Contains("A License Key does not exist"))
        Assert.Equal("No License", GlobalVariables.gsCompanyName)
        Assert.Contains("Company=No License", moServer.Requests)
        Assert.Null(StoredWarranty(msRepository, Environment.MachineName))
    End Sub

End Class
