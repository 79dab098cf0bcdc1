Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace WIRv3Setup
''' <summary>
''' The setup's start, its data files and RunSetup, which does what the wizard's pages chose.
''' </summary>
Module SetupModule

    Sub Main()
        GetLogFilePath()
        AddIntroToLogFile()
        CheckForCommandLines()
        frmMain.ShowDialog()
    End Sub

    ''' <summary>
    ''' gsDIR is the setup's folder with its data files, gsMSIDir the folder of the client's files
    ''' that the package distributes, gsXMLFile the reports file.
    ''' </summary>
    Sub GetDirectoryPath()
        gsDIR = Application.StartupPath
        gsMSIDir = gsDIR & "\Client"
        gsXMLFile = gsDIR & "\WIRv3.xml"
        AddLine("Setup Directory: " & gsDIR, 1)
    End Sub

    ''' <summary>
    ''' The licence key, the company and the telemetry choice, under the key CheckForRenewal reads.
    ''' </summary>
    Sub WriteLKInfoToReg()
        Try
            Using oKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Ralrato\Warranty Information Reporting")
                oKey.SetValue("LicenseKey", gsLicenseKey)
                oKey.SetValue("CompanyName", gsCompanyName)
                oKey.SetValue("Telemetry", gbTrack.ToString)
            End Using
            AddLine("License information written to the registry. Telemetry: " & gbTrack.ToString, 1)
        Catch ex As Exception
            AddLine("Error in WriteLKInfoToReg: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' WIRv3.xml: its version into the log, its reports into gLListofReports, its SQL entries into
    ''' goSQL (giTotalSQL of them), which the reports point at by iSQLEntryPoint and iNumSQL.
    ''' </summary>
    Sub ReadNewXMLFileFormat()
        Dim oXML As New XmlDocument
        Try
            oXML.Load(gsXMLFile)
            For Each oNode As XmlNode In oXML.SelectNodes("/WIR/Info/Version")
                AddLine("XML File Version: " & oNode.Item("Major").InnerText & "." & oNode.Item("Minor").InnerText, 1)
                AddLine("XML File Last Date Edited: " & oNode.Item("Date").InnerText, 1)
            Next
            gLListofReports.Clear()
            For Each oNode As XmlNode In oXML.SelectNodes("/WIR/Reports/Report")
                Dim oReport As Reports
                oReport.sName = oNode.Item("Name").InnerText
                oReport.bSRS = CBool(oNode.Item("SRS").InnerText)
                oReport.sFolder = oNode.Item("Folder").InnerText
                oReport.bHidden = CBool(oNode.Item("Hidden").InnerText)
                oReport.iLink = CInt(oNode.Item("Link").InnerText)
                oReport.iEntryPoint = CInt(oNode.Item("EntryPoint").InnerText)
                oReport.iNumSQL = CInt(oNode.Item("NumSQL").InnerText)
                oReport.iSQLEntryPoint = CInt(oNode.Item("SQLEntryPoint").InnerText)
                gLListofReports.Add(oReport)
            Next
            Dim oSQLNodes As XmlNodeList = oXML.SelectNodes("/WIR/SQLs/SQL")
            giTotalSQL = oSQLNodes.Count
            ReDim goSQL(giTotalSQL - 1)
            For i As Integer = 0 To giTotalSQL - 1
                goSQL(i).sName = oSQLNodes(i).Item("Name").InnerText
                goSQL(i).sDeclare = oSQLNodes(i).Item("Declare").InnerText
                goSQL(i).sSQL = oSQLNodes(i).Item("SQL").InnerText
                goSQL(i).sVersion = oSQLNodes(i).Item("Version").InnerText
                goSQL(i).sType = oSQLNodes(i).Item("Type").InnerText
                goSQL(i).sSchema = oSQLNodes(i).Item("Schema").InnerText
            Next
            AddLine("XML File Reports: " & gLListofReports.Count & ", SQL entries: " & giTotalSQL, 1)
        Catch ex As Exception
            AddLine("Error in ReadNewXMLFileFormat: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Does each step the options page chose, moving the progress bar between them, then shows
    ''' the completion page.
    ''' </summary>
    Sub RunSetup()
        AddLine("Running Setup.", 1)
        frmMain.IncrementProgress()
        If gbEditMof Then
            If gsSCCMVer = "CM07" Then EditMof() Else CreateInventoryClass()
        End If
        frmMain.IncrementProgress()
        If gbCreateReports Then CreateReports()
        frmMain.IncrementProgress()
        If gbCreatePkg Then CreatePackage()
        frmMain.IncrementProgress()
        If gbProxy Then WriteProxyToClient()
        frmMain.IncrementProgress()
        If gbTrack Then SendSetupData()
        frmMain.IncrementProgress()
        AddLine("Setup Completed.", 1)
        frmMain.LoadComplete()
    End Sub

    ''' <summary>
    ''' CM07: the ES_Warranty3 reporting class of the shipped MOF, added once to the sms_def.mof chosen.
    ''' </summary>
    Private Sub EditMof()
        Try
            If File.ReadAllText(gsSMSDefMof).Contains("SMS_Class_ID(""Ralrato|Warranty3|1.0"")") Then
                AddLine("ES_Warranty3 is already in: " & gsSMSDefMof, 1)
            Else
                File.AppendAllText(gsSMSDefMof, vbCrLf & File.ReadAllText(gsDIR & "\ES_Warranty3.mof"))
                AddLine("ES_Warranty3 added to: " & gsSMSDefMof, 1)
            End If
        Catch ex As Exception
            AddLine("Error in EditMof: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' CM12 and later: the site's inventory class for ES_Warranty3, with the properties the shipped
    ''' MOF declares; then the site is given a minute to make its view.
    ''' </summary>
    Private Sub CreateInventoryClass()
        Dim oCimTypes As New Dictionary(Of String, Integer) From {{"string", 8}, {"boolean", 11}, {"uint32", 19}, {"datetime", 101}}
        Try
            Dim oProperties As New List(Of Object)
            For Each oMatch As Match In Regex.Matches(File.ReadAllText(gsDIR & "\ES_Warranty3.mof"), "^\s*\[(.*)\]\s*(\w+)\s+(\w+);", RegexOptions.Multiline)
                Dim oProperty = goWQLConnection.Get("SMS_InventoryClassProperty").SpawnInstance_()
                oProperty.PropertyName = oMatch.Groups(3).Value
                oProperty.Type = oCimTypes(oMatch.Groups(2).Value)
                oProperty.IsKey = oMatch.Groups(1).Value.Contains("key")
                oProperties.Add(oProperty)
            Next
            Dim oClass = goWQLConnection.Get("SMS_InventoryClass").SpawnInstance_()
            oClass.ClassName = "ES_Warranty3"
            oClass.[Namespace] = "root\cimv2"
            oClass.SMSClassID = "Ralrato|Warranty3|1.0"
            oClass.SMSGroupName = "ES_Warranty3"
            oClass.IsDeletable = True
            oClass.Properties = oProperties.ToArray()
            oClass.Put_()
            AddLine("Inventory class Ralrato|Warranty3|1.0 created with " & oProperties.Count & " properties.", 1)
            RunTimerForOneMinute()
        Catch ex As Exception
            AddLine("Error in CreateInventoryClass: " & ex.Message, 3)
        End Try
    End Sub

    Private moRS2010 As New ReportService2010.ReportingService2010

    ''' <summary>
    ''' On each reporting point chosen: the folder gsParentFolder under gsSRSFolder, the shared data
    ''' source WIR for the site database, and each SRS report of WIRv3.xml.
    ''' </summary>
    Private Sub CreateReports()
        Dim sRoot As String = ("/" & gsSRSFolder).TrimEnd("/"c)
        Dim sFolder As String = sRoot & "/" & gsParentFolder
        For Each sConnect As String In gsSRSConnect
            SetSRSCredentials(sConnect)
            If gbConnectedToRP Then
                CreateSRSFolder(gsParentFolder, sRoot)
                Try
                    Dim oDefinition As New ReportService2010.DataSourceDefinition With {.Extension = "SQL", .ConnectString = "Data Source=" & gsServer & "," & gsPort & ";Initial Catalog=" & gsDB,
                        .CredentialRetrieval = ReportService2010.CredentialRetrievalEnum.Integrated, .Enabled = True}
                    moRS2010.CreateDataSource("WIR", sFolder, True, oDefinition, Nothing)
                    AddLine("Data source created: " & sFolder & "/WIR", 1)
                Catch ex As Exception
                    AddLine("Error in CreateDataSource: " & ex.Message, 3)
                End Try
                For Each oReport As Reports In gLListofReports.Where(Function(r) r.bSRS)
                    CreateReport(oReport, sFolder)
                Next
            End If
        Next
    End Sub

    ''' <summary>A catalogue folder ("" is the root); one that is there already is logged and kept.</summary>
    Private Sub CreateSRSFolder(ByVal sName As String, ByVal sParent As String)
        Try
            moRS2010.CreateFolder(sName, If(sParent = "", "/", sParent), Nothing)
            AddLine("Folder created: " & sParent & "/" & sName, 1)
        Catch ex As Exception
            AddLine("CreateFolder " & sParent & "/" & sName & ": " & ex.Message, 2)
        End Try
    End Sub

    ''' <summary>
    ''' Points the proxy at a reporting point and probes it, then over http; gbConnectedToRP tells
    ''' whether it answered.
    ''' </summary>
    Private Sub SetSRSCredentials(ByVal sConnect As String)
        gbConnectedToRP = False
        For Each sURL As String In {sConnect, sConnect.Replace("https:", "http:")}.Distinct()
            Try
                AddLine("Setting up SRS Credentials for: " & sURL, 1)
                moRS2010.Url = sURL
                moRS2010.Credentials = Net.CredentialCache.DefaultCredentials
                moRS2010.GetSystemPermissions()
                gbConnectedToRP = True
                Exit Sub
            Catch ex As Exception
                AddLine("Error when connecting to SRS URL: " & sURL & " " & ex.Message, 3)
            End Try
        Next
        AddLine("Unable to connect to SSRS. REPORTS WILL NOT BE CREATED.", 2)
        MsgBox("Unable to connect to SSRS. REPORTS WILL NOT BE CREATED. Please see log file.")
    End Sub

    ''' <summary>
    ''' A report from its shipped .rdl, with the query for this site and the WIR data source, in its
    ''' own folder when it names one, hidden when the XML says so.
    ''' </summary>
    Private Sub CreateReport(ByVal oReport As Reports, ByVal sFolder As String)
        Try
            Dim sParent As String = sFolder
            If oReport.sFolder <> "" Then
                sParent = sFolder & "/" & oReport.sFolder
                CreateSRSFolder(oReport.sFolder, sFolder)
            End If
            Dim oRdl As New XmlDocument
            oRdl.Load(gsDIR & "\" & oReport.sName & ".rdl")
            oRdl.GetElementsByTagName("CommandText")(0).InnerText = ReportSQL(oReport)
            oRdl.GetElementsByTagName("DataSourceReference")(0).InnerText = sFolder & "/WIR"
            Dim oHidden As New ReportService2010.Property With {.Name = "Hidden", .Value = oReport.bHidden.ToString}
            moRS2010.CreateCatalogItem("Report", oReport.sName, sParent, True, Encoding.UTF8.GetBytes(oRdl.OuterXml), {oHidden})
            AddLine("Report created: " & sParent & "/" & oReport.sName, 1)
        Catch ex As Exception
            AddLine("Error creating report " & oReport.sName & ": " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Of a report's goSQL entries, the one for this site: RBAC (CM12R2) on CM12R2 and CM16, else
    ''' non-RBAC (CM12); the first where none is marked so.
    ''' </summary>
    Private Function ReportSQL(ByVal oReport As Reports) As String
        Dim sVersion As String = If(gsSCCMVer = "CM12R2" OrElse gsSCCMVer = "CM16", "CM12R2", "CM12")
        Dim oEntry As SQL = goSQL(oReport.iSQLEntryPoint)
        For i As Integer = oReport.iSQLEntryPoint To oReport.iSQLEntryPoint + oReport.iNumSQL - 1
            If goSQL(i).sVersion = sVersion Then oEntry = goSQL(i)
        Next
        Return oEntry.sDeclare & vbCrLf & oEntry.sSQL
    End Function

    ''' <summary>
    ''' The package Warranty Information Reporting, its source the client's files in gsMSIDir, and its
    ''' program, which runs the client silently.
    ''' </summary>
    Private Sub CreatePackage()
        Try
            Dim oPackage = goWQLConnection.Get("SMS_Package").SpawnInstance_()
            oPackage.Name = "Warranty Information Reporting"
            oPackage.Manufacturer = "Ralrato Inc."
            oPackage.Version = gsVersion
            oPackage.PkgSourceFlag = 2
            oPackage.PkgSourcePath = gsMSIDir
            oPackage.Put_()
            Dim sPackageID As String = ""
            For Each objItem In goWQLConnection.ExecQuery("Select PackageID from SMS_Package where Name = 'Warranty Information Reporting'", , wbemFlagReturnImmediately)
                sPackageID = objItem.PackageID
            Next
            Dim oProgram = goWQLConnection.Get("SMS_Program").SpawnInstance_()
            oProgram.PackageID = sPackageID
            oProgram.ProgramName = "Warranty Information Reporting"
            oProgram.CommandLine = "WarrantyInformationReporting.exe /AUTO"
            oProgram.Put_()
            AddLine("Package " & sPackageID & " and its program created, source: " & gsMSIDir, 1)
        Catch ex As Exception
            AddLine("Error in CreatePackage: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' The proxy page's values into the config of the client in gsMSIDir, under the keys its
    ''' SetProxy reads; the password encrypted with the key it decrypts with.
    ''' </summary>
    Private Sub WriteProxyToClient()
        Try
            Dim oMap As New ExeConfigurationFileMap With {.ExeConfigFilename = gsMSIDir & "\WarrantyInformationReporting.exe.config"}
            Dim oClientConfig As Configuration = ConfigurationManager.OpenMappedExeConfiguration(oMap, ConfigurationUserLevel.None)
            oClientConfig.AppSettings.Settings("ProxyURL").Value = gsProxyURL
            oClientConfig.AppSettings.Settings("ProxyUser").Value = gsProxyUser
            oClientConfig.AppSettings.Settings("ProxyPassword").Value = EncryptString128Bit(gsProxyPassword, "PROXY_PASSWORD_KEY_PLACEHOLDER")
            oClientConfig.Save(ConfigurationSaveMode.Modified)
            AddLine("Proxy settings written to: " & oMap.ExeConfigFilename, 1)
        Catch ex As Exception
            AddLine("Error in WriteProxyToClient: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>Telemetry, sent only with the user's consent (gbTrack).</summary>
    Private Sub SendSetupData()
        Try
            Dim oService As New com.ralratodownloads.SetupDataService
            AddLine("Telemetry sent: " & oService.AddSetupData(gsCompanyName, gsVersion, gsSCCMVer), 1)
        Catch ex As Exception
            AddLine("Error in SendSetupData: " & ex.Message, 3)
        End Try
    End Sub

End Module
End Namespace
