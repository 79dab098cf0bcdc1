Imports System.Configuration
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
        If gbProxy Then WriteProxyToClient()
        frmMain.IncrementProgress()
        If gbTrack Then SendSetupData()
        frmMain.IncrementProgress()
        AddLine("Setup Completed.", 1)
        frmMain.LoadComplete()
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
