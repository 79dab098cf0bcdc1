Namespace WIRv3Setup
''' <summary>
''' What the setup learns from the site through WMI: the site and its provider, the site
''' database, the reporting points and the Configuration Manager version.
''' </summary>
Module SiteModule

    ''' <summary>
    ''' Connects to root\sms, then to the site namespace of the provider for the local site, whose
    ''' code goes into gsSiteCode. On failure it logs and returns "", so later queries raise inside
    ''' their callers' Try.
    ''' </summary>
    Function ConnectToWMI(ByVal server, ByVal userName, ByVal userPassword)
        On Error Resume Next
        Dim provider
        Dim connector : connector = CreateObject("WbemScripting.SWbemLocator")
        Dim connection : connection = connector.ConnectServer(server, "root\sms", userName, userPassword)
        If Err.Number Then
            AddLine("Couldn't connect to root\sms: " & Err.Description, 3)
            ConnectToWMI = ""
            Exit Function
        End If
        For Each provider In connection.InstancesOf("SMS_ProviderLocation")
            If provider.ProviderForLocalSite = True Then
                connection = connector.ConnectServer(provider.Machine, "root\sms\site_" + provider.SiteCode, userName, userPassword)
                gsSiteCode = provider.SiteCode
                Exit For
            End If
        Next
        If Err.Number Then
            AddLine("Couldn't connect to the site: " & Err.Description, 3)
            ConnectToWMI = ""
            Exit Function
        End If
        AddLine("Site Code: " & gsSiteCode, 1)
        ConnectToWMI = connection
    End Function

    ''' <summary>
    ''' The site code made safe inside a quoted WQL value: backslashes doubled, then quotes escaped.
    ''' </summary>
    Private Function WQLSiteCode() As String
        Return Replace(Replace(gsSiteCode, "\", "\\"), "'", "\'")
    End Function

    ''' <summary>
    ''' The site database's server into gsServer (without an instance name: the SQL port reaches
    ''' the instance) and its name into gsDB.
    ''' </summary>
    Sub GetDatabaseName()
        Try
            Dim sSQuery As String = "Select SQLServerName, SQLDatabaseName from SMS_SCI_SiteDefinition where SiteCode='" & WQLSiteCode() & "'"
            For Each objItem In goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                gsServer = objItem.SQLServerName
                gsDB = objItem.SQLDatabaseName
            Next
            ' A database on a named instance is written INSTANCE\DATABASE.
            gsDB = gsDB.Substring(gsDB.LastIndexOf("\") + 1)
            CleanServer()
            AddLine("Site Database: " & gsDB & " on " & gsServer, 1)
        Catch ex As Exception
            AddLine("Error in GetDatabaseName: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' The reporting points of the site: their root folder into gsSRSFolder, the server into
    ''' gsSRSServer and each REPORTSERVERURI into gsReportServerURI from index 1 on.
    ''' </summary>
    Sub GetBaseFolder()
        Dim numIter As Integer
        Try
            gsSRSFolder = ""
            gsReportServerURI = Nothing
            Dim sSQuery As String = "Select Props from SMS_SCI_SysResUse where sitecode='" & WQLSiteCode() & "' and rolename='SMS SRS Reporting Point'"
            For Each objItem In goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                For Each prop In objItem.props
                    Select Case UCase(prop.propertyname)
                        Case "REPORT FOLDER", "ROOTFOLDER"
                            gsSRSFolder = prop.value2.ToString
                        Case "SERVER REMOTE NAME"
                            gsSRSServer = prop.value1.ToString
                        Case "REPORTSERVERURI"
                            numIter = numIter + 1
                            ReDim Preserve gsReportServerURI(numIter)
                            gsReportServerURI(numIter) = prop.value2.ToString
                            AddLine("Report Server URI: " & gsReportServerURI(numIter), 1)
                    End Select
                Next
            Next
            AddLine("Base folder: " & gsSRSFolder, 1)
            AddLine("SRS Report Server: " & gsSRSServer, 1)
        Catch ex As Exception
            AddLine("Error in GetBaseFolder: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>True when GetBaseFolder found a reporting services point of the site.</summary>
    Function CheckForSRS() As Boolean
        Return gsReportServerURI IsNot Nothing
    End Function

    ''' <summary>
    ''' gsSCCMVer from the site's version: 4 is CM07; 5 is CM12, CM12R2 from build 7805 on, or
    ''' where the feature extension is exposed CM16 above build 8324 and CM12R2 below. /NORBAC,
    ''' read at the start, keeps CM12 whatever was found.
    ''' </summary>
    Sub DetermineSCCMVersion()
        Dim iCurrentVersion As Integer
        Dim sSQuery As String
        Dim sVersion As String = ""
        Try
            For Each objItem In goWQLConnection.ExecQuery("Select Version, BuildNumber from sms_site", , wbemFlagReturnImmediately)
                sVersion = objItem.Version
                If IsNumeric(objItem.BuildNumber) Then iCurrentVersion = CInt(objItem.BuildNumber)
            Next
            AddLine("Version of CM: " & sVersion, 1)
            Select Case sVersion.Substring(0, 1)
                Case "4"
                    gsSCCMVer = "CM07"
                Case "5"
                    gsSCCMVer = If(iCurrentVersion > 7804, "CM12R2", "CM12")
                    If WMIClassExists("SMS_FeatureExtension") Then
                        gsSCCMVer = "CM12"
                        sSQuery = "SELECT * FROM SMS_FeatureExtension WHERE FeatureId='1D4E9459-1A0C-4A8F-8F47-4010AAA8F9FC' AND IsExposed='1'"
                        For Each objItem In goWQLConnection.ExecQuery(sSQuery, , wbemFlagReturnImmediately)
                            ' 8324 is the last build before current branch.
                            gsSCCMVer = If(iCurrentVersion > 8324, "CM16", "CM12R2")
                        Next
                    End If
            End Select
            If ReadCommandLine("/NORBAC") Then gsSCCMVer = "CM12"
            AddLine("This is:" & gsSCCMVer, 1)
        Catch ex As Exception
            AddLine("Error in DetermineSCCMVersion: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>True when a class of the site namespace has sName in its path.</summary>
    Private Function WMIClassExists(ByVal sName As String) As Boolean
        For Each oResult In GetObject("winmgmts:\\" & My.Computer.Name & "\root\sms\site_" & gsSiteCode).subclassesof()
            If InStr(oResult.path_.Path, sName) <> 0 Then Return True
        Next
        Return False
    End Function

End Module
End Namespace
