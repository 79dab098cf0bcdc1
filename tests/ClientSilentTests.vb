''' <summary>
''' The client's silent jobs (/AUTO, /XML, /DELETEWIRCLASS) and the rules they rest on, run as the
''' program is started, on a seeded WMI repository against the stand-in server.
''' </summary>
Public Class ClientSilentTests
    Implements IClassFixture(Of StandInServerFixture)

    Private ReadOnly moServer As StandInServerFixture
    ''' <summary>
    ''' A field initializer, so each test's instance gets its own fresh repository, while the server
    ''' fixture is shared.
    ''' </summary>
    Private ReadOnly msRepository As String = NewTempDir()

    Public Sub New(ByVal oServer As StandInServerFixture)
        moServer = oServer
        SeedComputer(msRepository, Environment.MachineName, "HP", HPSerial)
        SeedComputer(msRepository, "UNKNOWNPC", "Acer", "NOSUCHSERIAL")
    End Sub

    ''' <summary>
    ''' The last non-empty line of the server's log is the request from the most recent client run.
    ''' </summary>
    Private Function LastRequest() As String
        Return moServer.Requests.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last()
    End Function

    <Fact>
    Public Sub Auto_WritesWmi_WithConfigFields_AndExitCodeFromTheEndDate()
        ' The extra config settings Heading1 and Field1 end up as attributes of the stored
        ' warranty record.
        Dim sDir As String = ClientCopy(moServer.Port, New Dictionary(Of String, String) From {{"Heading1", "AssetTag"}, {"Field1", "42"}})
        Assert.Equal(0, RunClient(sDir, "/AUTO", msRepository))
        Dim oStored As XElement = StoredWarranty(msRepository, Environment.MachineName)
        Assert.StartsWith("20270201", oStored.@HWEndDateTime)
        Assert.Equal("AssetTag", oStored.@Heading1)
        Assert.Equal("42", oStored.@Field1)
        Assert.Contains("OS (WMI)): Windows 10 Enterprise", ReadLog(sDir))
        Assert.StartsWith("/WIRE/https/", LastRequest())

        ' In VB, "" inside a string is one quote, so the client receives /REMOTEPC\"UNKNOWNPC\"
        ' with the backslashes kept.
        Assert.Equal(1, RunClient(sDir, "/AUTO /REMOTEPC\""UNKNOWNPC\""", msRepository))
        Assert.Equal("Not found", StoredWarranty(msRepository, "UNKNOWNPC").@Description)
    End Sub

    <Fact>
    Public Sub Auto_CommandLineValuesReachTheRequest_OnWiroHttp()
        Dim sDir As String = ClientCopy(moServer.Port)
        RunClient(sDir, "/AUTO /MODEL\""M1/G2\"" /2MODEL\""M2\"" /MSSYSMODEL\""SKU9\"" /MAN\""Maker\"" /BBSN\""B1\"" /BIOSSN\""S1\"" /ESN\""E1\"" /BIOSDATE\""2019-05-05\"" /WEBSERVICE\""WIRO\"" /WEBTRANSPORT\""http\"" /CO\""Acme West\"" /KEY\""K-1\""", msRepository)
        Dim sRequest As String = LastRequest()
        Assert.StartsWith("/WIRO/http/", sRequest)
        ' The trailing space after most values pins where each value ends, so a value cut short at
        ' its slash or at a space would fail.
        For Each sField As String In {"Company=Acme West ", "LKey=K-1 ", "sModel=M1/G2 ", "sSecondModel=M2 ", "sMSSysModel=SKU9", "sManufacturer=Maker ", "sBBSN=B1 ", "sBIOSSN=S1 ", "sESN=E1 ", "sBIOSDate=2019-05-05 "}
            Assert.Contains(sField, sRequest)
        Next
    End Sub

    <Fact>
    Public Sub Auto_ServiceDown_TriesEachWireFallback_ThenGivesUp()
        ' Nothing listens on a free port, so each send fails. Exit code 8 matches the 1980-01-08
        ' sentinel in SetExitCode_MapsEachSentinelEndDate.
        Dim sDir As String = ClientCopy(FreePort())
        Assert.Equal(8, RunClient(sDir, "/AUTO /WEBTRANSPORT\""http\""", msRepository))
        Dim sLog As String = ReadLog(sDir)
        ' Starting from http, the client makes two attempts on http and two on https before giving
        ' up, four in all.
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(sLog, "Sending Data to WIRE http\]").Count)
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(sLog, "Sending Data to WIRE https\]").Count)
        Assert.Contains("Unable to retrieve information from WIRE", sLog)
    End Sub

    <Fact>
    Public Sub AutoXml_WritesTheSerialsXmlFile_InsteadOfWmi()
        Dim sDir As String = ClientCopy(moServer.Port)
        Dim sRepository As String = NewTempDir()
        SeedComputer(sRepository, Environment.MachineName, "HP", HPSerial)
        RunClient(sDir, "/AUTO /XML", sRepository)
        ' With /XML the answer is written to a file named after the serial in the client's folder,
        ' and nothing goes to the WMI class.
        Dim oXml As XElement = XElement.Load(Path.Combine(sDir, HPSerial & ".xml"))
        Assert.Equal("2027-02-01", oXml.Element("HWEndDate").Value)
        Assert.Null(StoredWarranty(sRepository, Environment.MachineName))
    End Sub

    <Fact>
    Public Sub DeleteWirClass_RemovesEsWarranty3_AndEnds()
        Dim sDir As String = ClientCopy(moServer.Port)
        RunClient(sDir, "/AUTO", msRepository)
        Assert.NotNull(StoredWarranty(msRepository, Environment.MachineName))
        ' Compares the length of the whole log rather than a line count; an unchanged length means
        ' /DELETEWIRCLASS sent no request.
        Dim iRequests As Integer = moServer.Requests.Length
        RunClient(sDir, "/AUTO /DELETEWIRCLASS", msRepository)
        Assert.Null(StoredWarranty(msRepository, Environment.MachineName))
        Assert.Equal(iRequests, moServer.Requests.Length)
    End Sub

    <Fact>
    Public Sub SetExitCode_MapsEachSentinelEndDate()
        ' Each sentinel end date in January 1980 maps to its day number as the exit code; a real
        ' date such as 2027-02-01 gives 0.
        Dim oCodes As New Dictionary(Of String, Integer) From {{"1980-01-01", 1}, {"1980-01-02", 2}, {"1980-01-04", 4}, {"1980-01-06", 6}, {"1980-01-07", 7}, {"1980-01-08", 8}, {"2027-02-01", 0}}
        Try
            For Each kv In oCodes
                GlobalVariables.goWIRData.sHWEndDate = kv.Key
                WorkingCode.SetExitCode()
                Assert.Equal(kv.Value, Environment.ExitCode)
            Next
        Finally
            ' Environment.ExitCode belongs to the whole process and would become the test runner's
            ' exit code, so it is reset even when an assert fails.
            Environment.ExitCode = 0
        End Try
    End Sub

End Class
