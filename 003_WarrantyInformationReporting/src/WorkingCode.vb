' Runs a warranty lookup for one computer and stores the result. Main reads the command line, log
' location, config values and proxy settings, then either shows the main form or, in auto mode,
' calls SetSNandModel directly. SetSNandModel resets the shared goWIRData record, can read a
' stored ES_Warranty3 WMI record, and when needed calls GoOffToVendors, which gathers hardware
' identifiers through WMI, sends them to the WIRE or WIRO web service with retries, copies the
' reply back into goWIRData and writes registry values. WriteTOWMI then saves the record as an
' ES_Warranty3 class and instance, or as an XML file, and SetExitCode turns sentinel 1980 end
' dates into exit codes. All steps share module fields and global gs/gb/go variables, so
' ConnectToWMI must set msConnect before any WMI access and PopulateWIREInputData must fill the
' request before GoToWIRE or GoToWIRO sends it.
Imports System.Management


Module WorkingCode

    ''' <summary>
    ''' WMI namespace path of the form \\machine\root\cimv2, built by ConnectToWMI. WMI reads add
    ''' ":ClassName" to it, and WriteTOWMI passes it to ConnectServer and to a winmgmts: moniker. It
    ''' stays empty until ConnectToWMI runs.
    ''' </summary>
    Private msConnect As String
    ''' <summary>
    ''' Scratch date parts that SortDate writes at module level; each SortDate call overwrites them.
    ''' </summary>
    Private msDay As String
    Private msMonth As String
    Private msYear As String
    Private msComputerName As String
    ''' <summary>
    ''' Set by SendDataToWIRE before each attempt and read by GoToWIRE to decide whether
    ''' AddProxyInfo configures the freshly created service object.
    ''' </summary>
    Private mbProxy As Boolean
    '1.0.0.2 fix catch on manity
    '1.0.0.3 fix installshield error
    '1.0.0.4 include MSInfoModel tag
    '1.0.0.5 uncheck override warranty check if no DC
    '1.0.0.6 pick model
    '1.0.0.7 zero HWServiceLevel and HWStartDateTime noDC
    '1.0.0.8 display reg entries
    '1.0.0.9 adding in bbsn bsn to registry
    '1.0.0.10 had fig for dell
    '1.0.0.11 remove the SN and MANF being populated to the label
    '1.0.0.12 change pull of data to result_ea
    '1.0.0.13 changing web ref at wire to longer tiemout
    '1.0.0.14 added code to run thru eval if lickey is blank and if web service return data is 100
    '3.3.000.1 adding for remote function - if computer does not have WIR - can lookup the model of system
    '3.4.000.0 upon error in the web service - then combining a trim at the end of device output string values for bbsn, bios sn and esn 
    '3.4.000.1 remove the trim on bbsn, esn and bios sn that is being done from the input...moving the trim to the web string reading
    '3.4.000.2 adding in writtnig to the registry key





    <STAThread>
    Public Sub Main()
        Try
            ' Order matters: command-line values are read first, so the config lookups below only
            ' fill settings that are still empty, and SetProxy and the log path exist before
            ' anything is sent or logged.
            GetCommandLines()
            GetLogFilePath()
            GetCurrentUser()
            AddLogIntro()
            ' Proxy URL, user and password come from config here, before any web service call can
            ' need them.
            SetProxy()
            ' Interactive runs show the splash form. Auto mode forces gsClient to "localhost",
            ' which ConnectToWMI swaps for this computer's own name.
            If gbLaunchedWithAuto = False Then
                frmSplash.Show()
                frmSplash.Refresh()
                If gbWhereisLog Then MsgBox("The location of your log file is: " & gsLogFileName, , "Warranty Information Reporting v3.5")
            Else
                gsClient = "localhost"
            End If

            'set web service
            If gsWebService = "" Then
                ' A value from the command line wins. The config file is read only when it is
                ' empty, and "WIRE" is the fallback. Any value other than "WIRO" takes the WIRE
                ' path in SendDataToWIRE, PopulateWIREInputData and PopulateDataFromWIRE.
                AddLine("Retrieving WebService from config file", 1)
                ReadFromConfig("WebService", gsWebService)
                'if not in config file then make it a WIRE
                If gsWebService = "" Then gsWebService = "WIRE"
            End If

            'set security
            If gsSecurity = "" Then
                ' "https" is the fallback. In SendDataToWIRE, "http" gets up to four attempts that
                ' end on https, "https" gets two, and any other value sends no request.
                AddLine("Retrieving Security connection from config file", 1)
                ReadFromConfig("SecurityType", gsSecurity)
                'if not in config file then make it a https connection
                If gsSecurity = "" Then gsSecurity = "https"
            End If
            AddLine("WebService: " & gsWebService, 1)
            AddLine("Security: " & gsSecurity, 1)


            ' DeleteWMIClass ends the process with End, so when this flag is set nothing after
            ' this line runs.
            If gbDeleteWMIClass Then DeleteWMIClass()

            'Check for license key - if empty then pull from config file
            If gsLicenseKey = "" Then
                ' Company name is read from config only together with the key, so a key supplied
                ' some other way leaves gsCompanyName as it was set there.
                AddLine("License Key is being retrieved from Config File", 1)
                ReadFromConfig("LicenseKey", gsLicenseKey)
                ReadFromConfig("CompanyName", gsCompanyName)
            End If
            If gbVerbose Then
                ' The log shows only whether a key is present; a non-empty key is masked.
                AddLine("License Key: " & If(gsLicenseKey <> "", "********", ""), 1)
                AddLine("Company Name: " & gsCompanyName, 1)
            End If

            'check if license key exists if not runthrough evaluation period
            If gsLicenseKey = "" Then
                ' With no key, RunThruEvaluation handles the run instead of the form or the silent
                ' path.
                RunThruEvaluation()
            Else
                'check if silent or shows GUI
                If gbLaunchedWithAuto = False Then
                    ' ShowDialog blocks until the main form closes. The silent branch runs the
                    ' whole lookup inline through SetSNandModel.
                    frmMain.ShowDialog()
                Else
                    SetSNandModel()
                End If
            End If
            ' Reached after either branch returns, including auto mode where the splash was never
            ' shown.
            frmSplash.Close()
        Catch e As Exception
            ' Any exception that escapes the steps above is logged at level 3 and Main returns,
            ' which ends the program.
            AddLine("Error Handler Triggered in Main: " & e.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the main fields of goWIRData under HKLM\Software. It needs write access to HKLM; any
    ''' failure is logged, not raised. FinalizeInformation_WIRE calls it right after SendDataToWIRE,
    ''' so it stores the values after the web service reply was copied in.
    ''' </summary>
    Private Sub CreateRegistryKeyEntry()
        AddLine("Writing WIR info to Software Registry key", 1)
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            ' Software is opened writable so the nested path can be created first, because
            ' OpenSubKey returns Nothing for a path that does not exist.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)
            regKey.CreateSubKey("Ralrato\Warranty Information Reporting\WIR")
            regKey.Close()

            ' The leaf key is reopened for writing because the key returned by CreateSubKey is not
            ' kept.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Ralrato\Warranty Information Reporting\WIR", True)

            ' Dates are stored as the text goWIRData holds, such as the "1980-01-08" default or a
            ' service-supplied string, not as a typed registry value.
            regKey.SetValue("HWEndDate", goWIRData.sHWEndDate.ToString)
            regKey.SetValue("HWStartDate", goWIRData.sHWStartDate.ToString)
            regKey.SetValue("Manufacturer", goWIRData.sManufacturer)
            regKey.SetValue("SerialNumber", goWIRData.sSerialNumber)
            regKey.SetValue("Model", goWIRData.sModel)
            ' Now.ToString follows the current culture, so the LastRun format depends on the
            ' machine's regional settings.
            regKey.SetValue("LastRun", Now.ToString)
            regKey.SetValue("LogLocation", gsLogFileName)

            regKey.Close()

        Catch e As Exception
            AddLine("Error writing to registry: " & e.Message, 3)
        End Try

    End Sub
    ''' <summary>
    ''' Builds msConnect from gsClient. "localhost" is replaced by the real computer name, so the
    ''' path always names a machine. Example: gsClient "PC01" gives \\PC01\root\cimv2. A remote name
    ''' set by SetSNandModel is used as given.
    ''' </summary>
    Public Sub ConnectToWMI()
        Try
            If gsClient = "localhost" Then
                msConnect = "\\" & My.Computer.Name & "\root\cimv2"
            Else
                msConnect = "\\" & gsClient & "\root\cimv2"
            End If
            AddLine("Connection string: " & msConnect, 1)
        Catch ex As Exception
            AddLine("Error in ConnectToWMI: " & ex.Message, 3)
        End Try

    End Sub
    ''' <summary>
    ''' Loads a warranty record saved earlier by WriteTOWMI from the ES_Warranty3 class into
    ''' goWIRData. If the class does not exist, GetInstances throws and the message is logged at
    ''' level 1, leaving the SetDefaultValues defaults in place. With several instances, the last
    ''' one enumerated wins.
    ''' </summary>
    Public Sub ReadWarrantyFromWMI()
        Dim sConnect As String
        Dim managementclass As System.Management.ManagementClass
        Dim moc As System.Management.ManagementObjectCollection
        Dim moe As Object


        Try
            ' The class path has the form \\machine\root\cimv2:ES_Warranty3, which ManagementClass
            ' accepts.
            sConnect = msConnect & ":ES_Warranty3"
            managementclass = New System.Management.ManagementClass(sConnect)
            moc = managementclass.GetInstances()
            AddLine("Reading ES_WARRANTY3 wmi class.", 1)
            For Each moe In moc
                'finishing adding other information that is put into the WIRE service
                goWIRData.sSerialNumber = moe("Serial_Number").ToString
                goWIRData.sManufacturer = moe("Manufacture").ToString
                goWIRData.sModel = moe("Model").ToString
                goWIRData.sDescription = moe("Description").ToString
                goWIRData.bVPC = moe("VPC").ToString
                goWIRData.sHWService = moe("HWServiceType").ToString
                goWIRData.sHWStatus = moe("HWStatus").ToString
                goWIRData.sHWServiceLevel = moe("HWServiceLevel").ToString
                goWIRData.sHWDeliverables = moe("HWDeliverables").ToString
                goWIRData.sLine = moe("Line").ToString
                ' Stored CIM datetimes go through ConvertFromWMIDate, which turns them into
                ' SortDate's year-month-day text, for example 2024-1-5.
                goWIRData.sHWStartDate = ConvertFromWMIDate(moe("HWStartDateTime").ToString)
                goWIRData.sHWEndDate = ConvertFromWMIDate(moe("HWEndDateTime").ToString)
                goWIRData.sSWService = moe("SWServiceType").ToString
                goWIRData.sSWStatus = moe("SWStatus").ToString
                goWIRData.sSWServiceLevel = moe("SWServiceLevel").ToString
                goWIRData.sSWDeliverables = moe("SWDeliverables").ToString
                goWIRData.sSWStartDate = ConvertFromWMIDate(moe("SWStartDateTime").ToString)
                goWIRData.sSWEndDate = ConvertFromWMIDate(moe("SWEndDateTime").ToString)
                goWIRData.sHeading1 = moe("Heading1").ToString
                goWIRData.sHeading2 = moe("Heading2").ToString
                goWIRData.sHeading3 = moe("Heading3").ToString
                goWIRData.sHeading4 = moe("Heading4").ToString
                goWIRData.sHeading5 = moe("Heading5").ToString
                goWIRData.sHeading6 = moe("Heading6").ToString
                goWIRData.sHeading7 = moe("Heading7").ToString
                goWIRData.sHeading8 = moe("Heading8").ToString
                goWIRData.sHeading9 = moe("Heading9").ToString
                goWIRData.sHeading10 = moe("Heading10").ToString
                goWIRData.sField1 = moe("Field1").ToString
                goWIRData.sField2 = moe("Field2").ToString
                goWIRData.sField3 = moe("Field3").ToString
                goWIRData.sField4 = moe("Field4").ToString
                goWIRData.sField5 = moe("Field5").ToString
                goWIRData.sField6 = moe("Field6").ToString
                goWIRData.sField7 = moe("Field7").ToString
                goWIRData.sField8 = moe("Field8").ToString
                goWIRData.sField9 = moe("Field9").ToString
                goWIRData.sField10 = moe("Field10").ToString
                ' The stored DataSourceCheck is converted implicitly to the integer giReliability.
                ' SetSNandModel uses it to decide whether a new vendor lookup is needed (above
                ' 99).
                giReliability = moe("DataSourceCheck").ToString
            Next
            ' The stored serial is kept, and the three hardware serials are cleared so that
            ' GetPCInformation queries them again from WMI.
            gsSN = goWIRData.sSerialNumber
            gsESN = ""
            gsBBSN = ""
            gsBIOSSN = ""
        Catch e As Exception
            AddLine("ES_Warranty3 does not exist in WMI." & e.Message, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Gathers identifiers from standard WMI classes on the target machine into shared globals and
    ''' goWIRData. Each query has its own Try, so one class failing does not stop the others.
    ''' Failures are counted to decide gbOnline.
    ''' </summary>
    Public Sub GetPCInformation()
        Dim sConnect As String
        Dim managementclass As System.Management.ManagementClass
        Dim moc As System.Management.ManagementObjectCollection
        Dim moe As Object
        Dim iFail As Integer
        ' Counts failures of the baseboard, enclosure and BIOS serial queries, the computer-system
        ' query and the BIOS-date query. Failures of the computer-system-product and SystemSKU
        ' queries are not counted.
        iFail = 0
        'BBSN
        AddLine("Information being collected from the computer", 1)

        Try
            ' Queried only when empty, so a serial that is already set is kept and its query does
            ' not count toward iFail.
            If gsBBSN = "" Then
                Try
                    sConnect = msConnect & ":win32_baseboard"
                    managementclass = New System.Management.ManagementClass(sConnect)
                    moc = managementclass.GetInstances()
                    For Each moe In moc
                        ' If there are several instances, the last serial wins. A null
                        ' SerialNumber throws and counts as a failure.
                        gsBBSN = moe("SerialNumber").ToString
                    Next
                    AddLine("Baseboard SN: " & gsBBSN, 1)
                    moe = Nothing
                Catch se As Exception
                    AddLine("Error Handle Triggared in READWMI Baseboard SN: " & se.Message, 2)
                    iFail = iFail + 1
                End Try
            End If

            'ESN
            If gsESN = "" Then
                Try
                    sConnect = msConnect & ":win32_SYSTEMENCLOSURE"
                    managementclass = New System.Management.ManagementClass(sConnect)
                    moc = managementclass.GetInstances()
                    For Each moe In moc
                        ' Same pattern as the baseboard query: last instance wins, and a null
                        ' value counts as one failure.
                        gsESN = moe("SerialNumber").ToString
                    Next
                    AddLine("Enclosure_SN: " & gsESN, 1)
                    moe = Nothing
                Catch se As Exception
                    AddLine("Error Handle Triggared in READWMI Enclosure_SN: " & se.Message, 2)
                    iFail = iFail + 1
                End Try
            End If

            'BIOSSN
            If gsBIOSSN = "" Then
                Try
                    sConnect = msConnect & ":win32_BIOS"
                    managementclass = New System.Management.ManagementClass(sConnect)
                    moc = managementclass.GetInstances()
                    For Each moe In moc
                        ' Same pattern for the BIOS serial. Win32_BIOS is queried again below for
                        ' the release date.
                        gsBIOSSN = moe("SerialNumber").ToString
                    Next
                    AddLine("Bios_SN: " & gsBIOSSN, 1)
                    moe = Nothing
                Catch se As Exception
                    AddLine("Error Handle Triggared in READWMI Bios_SN: " & se.Message, 2)
                    iFail = iFail + 1
                End Try
            End If


            ''Manufacturer
            Try
                ' Model and manufacturer are overwritten and trimmed from Win32_ComputerSystem,
                ' replacing anything read from ES_Warranty3, but only if the class returns an
                ' instance.
                sConnect = msConnect & ":Win32_ComputerSystem"
                managementclass = New System.Management.ManagementClass(sConnect)
                moc = managementclass.GetInstances()
                For Each moe In moc
                    goWIRData.sModel = moe("Model").ToString.Trim
                    goWIRData.sManufacturer = moe("Manufacturer").ToString.Trim
                Next
                AddLine("Model: " & goWIRData.sModel, 1)
                moe = Nothing
            Catch se As Exception
                AddLine("Error Handle Triggared in frmMain.ReadWMI: " & se.Message, 2)
                iFail = iFail + 1
            End Try

            'Added in to the goWIRData
            Try
                ' The Name of Win32_ComputerSystemProduct becomes sSecondModel. If this fails, the
                ' previous value stays, nothing is logged and iFail is unchanged.
                sConnect = msConnect & ":win32_ComputerSystemProduct"
                managementclass = New System.Management.ManagementClass(sConnect)
                moc = managementclass.GetInstances()
                For Each moe In moc
                    goWIRData.sSecondModel = moe("Name").ToString.Trim
                Next
                AddLine("Computer System Product Model: " & goWIRData.sSecondModel, 1)
                moe = Nothing
            Catch se As Exception
                'no error is triggered as the error is triggered on .trim
            End Try


            'read bios data from win32_bios and convert to human readable
            Try
                ' Win32_BIOS ReleaseDate is CIM datetime text. gsBiosDate ends up as the
                ' ConvertFromWMIDate result; the raw value assigned just before it is replaced at
                ' once.
                sConnect = msConnect & ":win32_BIOS"
                managementclass = New System.Management.ManagementClass(sConnect)
                moc = managementclass.GetInstances()
                For Each moe In moc
                    AddLine("Raw Bios Date: " + moe("ReleaseDate"), 1)
                    gsBiosDate = moe("ReleaseDate")
                    gsBiosDate = ConvertFromWMIDate(moe("ReleaseDate"))
                    ' Reaching here overwrites any giReliability read from ES_Warranty3 with 100.
                    ' GoToWIRE or GoToWIRO later replace it with the service's iDataSourceCheck.
                    giReliability = 100
                Next
            Catch se As Exception
                AddLine("Error Handle Triggared in frmMain.ReadWMI: " & se.Message, 2)
                iFail = iFail + 1
            End Try
            'end of read of bios data from win32_bios "

            If iFail > 3 Then
                gbOnline = False
            Else
                gbOnline = True
            End If


            'add in SystemSKU for the addon of Dell
            Try
                ' Replacing "cimv2" with "wmi" turns the path into
                ' \\machine\root\wmi:MS_SystemInformation. A failure is silent and gsMSInfo_Model
                ' keeps its earlier value.
                sConnect = msConnect.Replace("cimv2", "wmi") & ":MS_SystemInformation"
                managementclass = New System.Management.ManagementClass(sConnect)
                moc = managementclass.GetInstances()
                For Each moe In moc
                    gsMSInfo_Model = moe("SystemSKU")
                Next
                AddLine("SystemSKU Model: " & gsMSInfo_Model, 1)
            Catch e As Exception
                'this lookup will work for all non-dell pcs - please note that maybe this did not capture at all the info coming from dell
            End Try
            
        Catch ex As Exception
            AddLine("Error occurred in ReadWMI: " & ex.Message, 3)
        End Try

    End Sub
    ''' <summary>
    ''' Removes the ES_Warranty3 class from root\cimv2 and root\cimv2\SMS on the local machine
    ''' through the WbemScripting COM locator, then ends the process. On Error Resume Next lets a
    ''' missing class or namespace pass and goes on to the next statement.
    ''' </summary>
    Public Sub DeleteWMIClass()
        Dim oloc As Object
        Dim osvc As Object
        Dim oclass As Object


        oloc = CreateObject("WbemScripting.SWbemLocator")

        On Error Resume Next

        ' ConnectServer with the server argument omitted connects to the local machine, whatever
        ' gsClient holds.
        osvc = oloc.ConnectServer(, "root\cimv2")
        oclass = osvc.Get("ES_Warranty3")
        oclass.Delete_()

        'For AUX class
        osvc = oloc.ConnectServer(, "root\cimv2\SMS")
        oclass = osvc.Get("ES_Warranty3")
        oclass.Delete_()
        oclass = Nothing

        'End of AUX class


        AddLine("WMI class ES_Warranty3 has been deleted. Exiting WIR.", 1)
        ' End stops the process at once after Application.Exit, so no code in the caller runs
        ' after this.
        Application.Exit()
        End
    End Sub
    ''' <summary>
    ''' Expects DMTF text such as yyyymmddHHMMSS.ffffff+UUU. It keeps only the date, formats it
    ''' en-US, the culture SortDate reads it in, and passes that text to SortDate, which takes the
    ''' IsDate branch. Text that fails to parse returns Nothing.
    ''' </summary>
    Public Function ConvertFromWMIDate(ByVal sDate As String) As String
        Dim ln As String
        Try
            ' ToDateTime also converts from the offset in the text to local time, so the day kept
            ' by .Date is the local calendar day. Example: 20240105000000.000000+000 on a machine
            ' west of UTC becomes the evening of 4 Jan, giving "2024-1-4".
            Dim tempDate As DateTime = ManagementDateTimeConverter.ToDateTime(sDate)
            tempDate = tempDate.Date
            ln = SortDate(tempDate.ToString(New Globalization.CultureInfo("en-US", False)))
        Catch ex As Exception
            AddLine("Error in ConvertFromWMIDate: " & ex.Message, 1)
        End Try
        Return ln
    End Function

    ''' <summary>
    ''' Turns assorted date text into year-month-day. Empty and "n/a" get sentinel dates, text in
    ''' brackets, with an angle-bracket suffix or with dots is cut apart by hand, other text is
    ''' parsed under en-US, and text that matches nothing comes back unchanged. On error it logs and
    ''' returns the result built so far, usually "".
    ''' </summary>
    Public Function SortDate(ByVal sDate As String) As String
        Dim iStart As Integer
        Dim sToFind As String
        Dim sDay As String, sMonth As String, sYear As String
        Dim ln As String = ""
        ' The thread culture is saved so it can be restored before returning, because the IsDate
        ' branch may switch the whole thread to en-US.
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

        Try
            ' These literal sentinels match SetExitCode's text cases: "" maps to code 4 and "n/a"
            ' to code 2.
            If sDate = "" Then
                ln = "1980-01-04"
                Exit Try
            End If
            If sDate = "n/a" Then
                ln = "1980-01-02"
                Exit Try
            End If

            Dim iLen As Integer
            Dim iPosition As Integer

            ' Keeps the text between the first "(" and the next ")". Example: "Ends (5.3.2024) ok"
            ' becomes "5.3.2024", and the dot branch then gives "2024-3-5".
            If sDate.Contains(")") Then
                'remove all the stuff before the "(" in the info as well as the "(" promt
                sToFind = "("
                iLen = Len(sToFind)
                iStart = InStr(sDate, sToFind, CompareMethod.Text) 'string lookup to find a sting in a string
                sDate = Mid(sDate, iStart + iLen)
                'remove all other data after the ")"
                sToFind = ")"
                iLen = Len(sToFind)
                iStart = InStr(sDate, sToFind, CompareMethod.Text)
                sDate = Mid(sDate, 1, iStart - 1)
            End If
            ' Cuts at the first "<". Example: "2024-03-05<OFFSET>": "<" is at 1-based position 11,
            ' so Substring(0, 10) keeps "2024-03-05".
            If sDate.Contains("<") Then
                '"<" offset is present i.e. the word <OFFSET>, so it needs to be removed
                sToFind = "<"
                iStart = InStr(sDate, sToFind, CompareMethod.Text)
                iLen = Len(sDate)
                sDate = sDate.Substring(0, iStart - 1) 'this should remove all the symbols after the string
            End If

            ' Reads the text as day.month.year and copies the parts without padding them. Example:
            ' "05.03.2024 10:00" gives day "05", month "03", then the four characters after the
            ' second dot, "2024", for "2024-03-05". With one dot, or fewer than four characters
            ' after the second, Substring throws, the catch runs and "" is returned.
            If sDate.Contains(".") Then
                iPosition = sDate.IndexOf(".") 'find the first era from the left
                msDay = sDate.Substring(0, iPosition).Trim 'from that get its value
                'chop out the day
                sDate = sDate.Substring(iPosition + 1)
                'find the next era
                iPosition = sDate.IndexOf(".")
                'chop out the month
                msMonth = sDate.Substring(0, iPosition)
                'chop out the year
                msYear = sDate.Substring(iPosition + 1, 4)

                ln = (msYear & "-" & msMonth & "-" & msDay) 'populate the column of findings
                Exit Try
            End If

            'use the in-built command to sort the date left - if nothign has been returned
            If Threading.Thread.CurrentThread.CurrentCulture.ToString <> "en-US" Then
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US", False)
            End If

            If IsDate(sDate) Then
                msDay = DateAndTime.Day(sDate)
                msMonth = DateAndTime.Month(sDate)
                msYear = DateAndTime.Year(sDate)
                ln = (msYear & "-" & msMonth & "-" & msDay) 'put into correct format for saving to the file - which will make sorting easier for then reading from the file
                Exit Try
            End If

            ' Unrecognised text is returned as is. "unavailable", for example, stays
            ' "unavailable", and CreateWMIDate later maps it to 2 Jan 1980.
            ln = sDate
        Catch ex As Exception
            AddLine("Error Handle Triggared in frmMain.SortDate", 3)
        End Try
        ' Restores the culture saved at entry, whether or not en-US was forced and whether or not
        ' an exception occurred.
        Threading.Thread.CurrentThread.CurrentCulture = oCulture

        Return ln

    End Function

    ''' <summary>
    ''' Stamps CheckedDate with the current time on every stored ES_Warranty3 instance and saves
    ''' each one with Put. Other stored fields are unchanged.
    ''' </summary>
    Private Sub UpdateWMIDate()
        Dim sConnect As String
        Dim managementclass As System.Management.ManagementClass
        Dim moc As System.Management.ManagementObjectCollection
        Dim moe As Object


        Try

            sConnect = msConnect & ":ES_Warranty3"
            managementclass = New System.Management.ManagementClass(sConnect)
            moc = managementclass.GetInstances()
            For Each moe In moc

                'update checkin date
                moe("CheckedDate") = CreateWMIDate("", False)

                moe.Put()
            Next

            AddLine("Updated CheckedDate.", 1)
        Catch e As Exception
            AddLine("Error in UpdateWMIDate: " & e.Message, 3)
        End Try

    End Sub
    ''' <summary>
    ''' Saves goWIRData. It skips the write when reliability is above 100, writes XML instead when
    ''' gbWriteToXML is set, and otherwise deletes the ES_Warranty3 class, redefines it with typed
    ''' properties and saves one instance. All of this uses late-bound WbemScripting objects
    ''' addressed through msConnect.
    ''' </summary>
    Public Sub WriteTOWMI()
        Dim sConnect As String
        Dim managementclass As Object
        Dim moc As Object
        Dim XML_Temp As String
        Dim iCimTypeString As Integer
        Dim iCimTypeBoolean As Integer
        Dim iCimTypeDateTime As Integer
        Dim iCimTypeUInt32 As Integer

        ' Standard WMI CIM type codes: 8 string, 11 boolean, 101 datetime, 19 uint32.
        iCimTypeString = 8
        iCimTypeBoolean = 11
        iCimTypeDateTime = 101
        iCimTypeUInt32 = 19

        'check that it should write
        If giReliability > 100 Then
            AddLine("Not writing to wmi as the reliability is greater than 100", 1)
            Exit Sub
        End If

        'write
        AddLine("Writing to WMI", 1)
        If gbWriteToXML Then
            WritetoXMLFile()
            Exit Sub
        End If

        'try deleting
        Dim osvc As Object
        Dim oclass As Object

        Try
            osvc = CreateObject("WbemScripting.SWbemLocator")


            ' Deleting first removes the old class and its instances so the class can be redefined
            ' with the current set of properties. Errors, including a class that does not exist,
            ' are ignored.
            osvc = osvc.ConnectServer(, msConnect)
            managementclass = osvc.Get("ES_Warranty3")
            managementclass.Delete_()
        Catch ex As Exception
            'dont complain if it cant be deleted
        End Try

        'firstoff try and write to the local machine WMI mgt tool
        Try

            ' In an interactive run with no client set, the user is asked. Answering No returns
            ' here, after the delete above has already run.
            If gsClient = "" Then
                If MsgBox("Do you want to save results to the local host?", MsgBoxStyle.YesNo, "Warranty Information Reporting") = MsgBoxResult.Yes Then
                    gsClient = "localhost"
                Else
                    AddLine("Results not saved as per user.", 1)
                    Exit Sub
                End If

            End If

            Dim osl As Object
            osl = CreateObject("WbemScripting.SWbemLocator")
            osvc = GetObject("winmgmts:" & msConnect)
            ' Get with no path returns an empty class object. Setting Path_.Class below makes it a
            ' new class definition to be saved with Put_.
            moc = osvc.Get()  'always must have this line. If you want to change an object in WMI, must have a blank

            moc.Path_.Class = "ES_Warranty3"
            ' The second argument of Properties_.Add is the property's CIM type. Changing one changes
            ' how WMI stores that property and what ReadWarrantyFromWMI gets back.
            moc.Properties_.add("ES_Warranty3_Key", iCimTypeString)
            ' The key qualifier makes ES_Warranty3_Key the instance key. Every write uses the same
            ' constant key value, so saving an instance replaces the one record instead of adding
            ' another.
            moc.Properties_("ES_Warranty3_Key").Qualifiers_.add("key", True)

            moc.Properties_.add("Line", iCimTypeString)
            moc.Properties_.add("Manufacture", iCimTypeString)
            moc.Properties_.add("Model", iCimTypeString)
            moc.Properties_.add("Serial_Number", iCimTypeString)
            moc.Properties_.add("Description", iCimTypeString)
            moc.Properties_.add("VPC", iCimTypeBoolean)
            moc.Properties_.add("CheckedDate", iCimTypeDateTime)
            moc.Properties_.add("HWServiceType", iCimTypeString)
            moc.Properties_.add("HWStatus", iCimTypeString)
            moc.Properties_.add("HWServiceLevel", iCimTypeString)
            moc.Properties_.add("HWDeliverables", iCimTypeString)
            moc.Properties_.add("HWStartDateTime", iCimTypeDateTime)
            moc.Properties_.add("HWEndDateTime", iCimTypeDateTime)
            moc.Properties_.add("SWServiceType", iCimTypeString)
            moc.Properties_.add("SWStatus", iCimTypeString)
            moc.Properties_.add("SWServiceLevel", iCimTypeString)
            moc.Properties_.add("SWDeliverables", iCimTypeString)
            moc.Properties_.add("SWStartDateTime", iCimTypeDateTime)
            moc.Properties_.add("SWEndDateTime", iCimTypeDateTime)
            moc.Properties_.add("Version", iCimTypeString)
            moc.Properties_.add("Lic_To", iCimTypeString)
            moc.Properties_.add("DataSourceCheck", iCimTypeUInt32)
            moc.Properties_.add("ErrorCode", iCimTypeUInt32)
            moc.Properties_.add("Heading1", iCimTypeString)
            moc.Properties_.add("Heading2", iCimTypeString)
            moc.Properties_.add("Heading3", iCimTypeString)
            moc.Properties_.add("Heading4", iCimTypeString)
            moc.Properties_.add("Heading5", iCimTypeString)
            moc.Properties_.add("Heading6", iCimTypeString)
            moc.Properties_.add("Heading7", iCimTypeString)
            moc.Properties_.add("Heading8", iCimTypeString)
            moc.Properties_.add("Heading9", iCimTypeString)
            moc.Properties_.add("Heading10", iCimTypeString)
            moc.Properties_.add("Field1", iCimTypeString)
            moc.Properties_.add("Field2", iCimTypeString)
            moc.Properties_.add("Field3", iCimTypeString)
            moc.Properties_.add("Field4", iCimTypeString)
            moc.Properties_.add("Field5", iCimTypeString)
            moc.Properties_.add("Field6", iCimTypeString)
            moc.Properties_.add("Field7", iCimTypeString)
            moc.Properties_.add("Field8", iCimTypeString)
            moc.Properties_.add("Field9", iCimTypeString)
            moc.Properties_.add("Field10", iCimTypeString)


            If gbVerbose Then AddLine("iStart of adding Data Object", 1)
            ' Saves the class definition. If this fails, the error is logged and the instance step
            ' below still runs.
            moc.Put_()
            If gbVerbose Then AddLine("Finished adding Data Object", 1)
            moc = Nothing
        Catch e As Exception
            AddLine("Error occured in writing wmi info - adding data class structure: " & e.Message, 3)
        End Try

        'setting up the instances
        Try
            If gbVerbose Then AddLine("iStart adding Instances", 1)
            Dim osl As Object
            osl = CreateObject("WbemScripting.SWbemLocator")
            osvc = GetObject("winmgmts:" & msConnect)
            'Create a new instance Of the ES_Warranty3 Class & set its
            'properties.
            If gbVerbose Then AddLine("iStart adding variables", 1)
            ' SpawnInstance_ creates an instance of the saved class. Properties are set by name
            ' through late binding, so each name must match one added above. WMI compares property
            ' names without regard to case, so Lic_to matches Lic_To.
            managementclass = osvc.Get("ES_Warranty3").SpawnInstance_
            managementclass.ES_Warranty3_Key = "ES_Warranty3_Key"
            managementclass.Line = goWIRData.sLine
            managementclass.Manufacture = goWIRData.sManufacturer
            managementclass.Model = goWIRData.sModel
            managementclass.Serial_Number = goWIRData.sSerialNumber
            managementclass.Description = goWIRData.sDescription
            If gbVerbose Then AddLine("iStart changing to WMI Date", 1)
            ' An empty string makes CreateWMIDate use the current time, so CheckedDate records
            ' when this write happened.
            managementclass.CheckedDate = CreateWMIDate("", False)
            If gbVerbose Then AddLine("Finished changing to WMI Date", 1)
            managementclass.VPC = goWIRData.bVPC
            managementclass.HWServiceType = goWIRData.sHWService
            managementclass.HWStatus = goWIRData.sHWStatus
            managementclass.HWServiceLevel = goWIRData.sHWServiceLevel
            managementclass.HWDeliverables = goWIRData.sHWDeliverables
            managementclass.HWStartDateTime = CreateWMIDate(goWIRData.sHWStartDate, False)
            ' Only the hardware end date passes True, so CreateWMIDate's messages about no
            ' internet or no website are logged once per write rather than once per date.
            managementclass.HWEndDateTime = CreateWMIDate(goWIRData.sHWEndDate, True)
            managementclass.SWServiceType = goWIRData.sSWService
            managementclass.SWStatus = goWIRData.sSWStatus
            managementclass.SWServiceLevel = goWIRData.sSWServiceLevel
            managementclass.SWDeliverables = goWIRData.sSWDeliverables
            managementclass.SWStartDateTime = CreateWMIDate(goWIRData.sSWStartDate, False)
            managementclass.SWEndDateTime = CreateWMIDate(goWIRData.sSWEndDate, False)
            managementclass.Version = gsVersion
            managementclass.Lic_to = gsCompanyName
            ' Because of the check at the top, the uint32 DataSourceCheck receives a value no
            ' higher than 100.
            managementclass.DataSourceCheck = giReliability
            managementclass.ErrorCode = "0"
            managementclass.Heading1 = goWIRData.sHeading1
            managementclass.Heading2 = goWIRData.sHeading2
            managementclass.Heading3 = goWIRData.sHeading3
            managementclass.Heading4 = goWIRData.sHeading4
            managementclass.Heading5 = goWIRData.sHeading5
            managementclass.Heading6 = goWIRData.sHeading6
            managementclass.Heading7 = goWIRData.sHeading7
            managementclass.Heading8 = goWIRData.sHeading8
            managementclass.Heading9 = goWIRData.sHeading9
            managementclass.Heading10 = goWIRData.sHeading10
            managementclass.Field1 = goWIRData.sField1
            managementclass.Field2 = goWIRData.sField2
            managementclass.Field3 = goWIRData.sField3
            managementclass.Field4 = goWIRData.sField4
            managementclass.Field5 = goWIRData.sField5
            managementclass.Field6 = goWIRData.sField6
            managementclass.Field7 = goWIRData.sField7
            managementclass.Field8 = goWIRData.sField8
            managementclass.Field9 = goWIRData.sField9
            managementclass.Field10 = goWIRData.sField10
            If gbVerbose Then AddLine("iStart putting Instance", 1)
            managementclass.Put_()
            If gbVerbose Then AddLine("Finish putting Instance", 1)
        Catch e As Exception
            AddLine("Error occured in writing wmi info - adding instances: " & e.Message, 3)
        End Try
        moc = Nothing

    End Sub

    ''' <summary>
    ''' Decides whether collected dates should replace stored ones. It returns True when forced,
    ''' when the stored Description is "Sample Data", when the collected date is later, when only
    ''' the collected date is valid, when neither is valid, or on an outer error. It returns False
    ''' when the stored date is the same or later, or when only the stored date is valid. sType
    ''' "End" compares HWEndDateTime; any other value compares HWStartDateTime.
    ''' </summary>
    Private Function CheckDateCollected(ByVal sType As String) As Boolean
        Dim sConnect As String
        Dim managementclass As System.Management.ManagementClass
        Dim moc As System.Management.ManagementObjectCollection
        Dim moe As Object
        Dim objectSearcher As New Management.ManagementObjectSearcher()
        Dim sCompareDate As String = ""
        AddLine("Checking Date in WMI.", 1)
        CheckDateCollected = False
        If gbForceOverwrite = True Then
            CheckDateCollected = True
            Exit Function
        End If
        Try

            Try
                sConnect = msConnect & ":ES_Warranty3"
                managementclass = New System.Management.ManagementClass(sConnect)
                moc = managementclass.GetInstances()
                For Each moe In moc
                    'If sample then overwrite immedately with real info
                    If moe("Description").ToString = "Sample Data" Then
                        AddLine("Overwriting sample data.", 1)
                        ' The string "True" is converted implicitly to Boolean True, and Exit
                        ' Function returns at once.
                        CheckDateCollected = "True"
                        Exit Function
                    End If
                    If sType = "End" Then
                        sCompareDate = moe("HWEndDateTime").ToString.Trim
                    Else
                        sCompareDate = moe("HWStartDateTime").ToString.Trim
                    End If
                Next

                ' With no stored instance, sCompareDate is still "" and ToDateTime throws. The
                ' inner catch leaves it empty, so it fails IsDate below.
                Dim pdate As DateTime = ManagementDateTimeConverter.ToDateTime(sCompareDate)
                sCompareDate = pdate.ToString("yyyy/MM/dd")
                If gbVerbose Then
                    AddLine(sType & " Date that exists in WMI: " & sCompareDate, 1)
                    AddLine("End Date collected: " & goWIRData.sHWEndDate, 1)
                    AddLine("Start Date Collected: " & goWIRData.sHWStartDate, 1)
                End If
                moe = Nothing

            Catch e As Exception
                If gbVerbose Then AddLine("Message returned in CheckDateCollected: " & e.Message, 2)
            End Try

            Dim sDateToBeCollected As String
            'compare the dates now
            If sType = "End" Then
                sDateToBeCollected = goWIRData.sHWEndDate
            Else
                sDateToBeCollected = goWIRData.sHWStartDate
            End If

            ' Both sides are tested with IsDate and compared as dates. Example: collected
            ' "2025-6-30" against stored "2024/06/30" is later, so the result is True.
            If IsDate(sDateToBeCollected) And IsDate(sCompareDate) Then
                'both dates are present
                If CDate(sDateToBeCollected) <= CDate(sCompareDate) Then
                    'wmi date is the most up to date
                    If gbVerbose Then AddLine("WMI Stored date (" & sCompareDate & ") is later than collected date(" & sDateToBeCollected & ")", 1)
                Else
                    'date collected is more up to date
                    CheckDateCollected = True
                End If
            ElseIf (IsDate(sDateToBeCollected)) And Not IsDate(sCompareDate) Then
                'date to be collected is present but the wmi date has not been collected
                If gbVerbose Then AddLine("Date Collected is valid and WMI date is not.", 1)
                CheckDateCollected = True
            ElseIf Not (IsDate(sDateToBeCollected)) And IsDate(sCompareDate) Then
                ' date to be collected is not present and the wmi date is present
                If gbVerbose Then AddLine("Unable to acquire date and WMI date is valid.", 1)
            Else
                'no dates are present
                If gbVerbose Then AddLine("Neither collected or WMI date is valid", 1)
                CheckDateCollected = True
            End If

        Catch e As Exception
            If gbVerbose Then AddLine("Message returned in CheckDateCollected:: " & e.Message, 2)
            CheckDateCollected = True
        End Try


    End Function
    ''' <summary>
    ''' Turns date text into a CIM datetime string through SWbemDateTime. "" becomes now, "n/a"
    ''' becomes 1 Jan 1980, "unavailable" becomes 2 Jan 1980, and anything else goes to SetVarDate.
    ''' If SetVarDate throws, the error is logged and the function returns Nothing, because its
    ''' return value is never assigned.
    ''' </summary>
    Private Function CreateWMIDate(ByVal sDate As String, ByVal bEndDate As Boolean) As String
        Try
            Dim wmidate As Object = CreateObject("WbemScripting.SWbemDateTime")

            If gbVerbose Then AddLine("Finished creating wbemscripting.swbemdatetime", 1)

            If sDate = "" Then
                wmidate.SetVarDate(Date.Now)
            ElseIf sDate = "n/a" Then
                wmidate.setvardate("1980-01-01")
                If bEndDate Then ' just write to the log once that no data exists. no need to keep on writing to it
                    AddLine("Setting Date as Jan. 1, 1980 - Unable to access the internet.", 1)
                End If
            ElseIf sDate = "unavailable" Then
                wmidate.setvardate("1980-01-02")
                If bEndDate Then
                    AddLine("Setting Date as Jan. 2, 1980 - Unable to get to the website.", 1)
                End If
            Else
                wmidate.SetVarDate(sDate)
            End If
            ' The value property gives the DMTF text, such as yyyymmddHHMMSS.ffffff+UUU, that
            ' WriteTOWMI stores and WritetoXMLFile writes.
            CreateWMIDate = wmidate.value

            wmidate = Nothing
        Catch e As Exception
            AddLine("Error Handle Triggered in frmMain.CreateWMIDate: " & e.Message, 3)

        End Try
    End Function


    ''' <summary>
    ''' Sends the collected identifiers to the chosen service, retrying with other proxy and
    ''' protocol settings while giReliability stays above 99. When the reply is 200 it backs off
    ''' through HPSleep. Afterwards it copies the reply into goWIRData unless the final value is
    ''' 101.
    ''' </summary>
    Private Sub SendDataToWIRE()
        'To have https working with the servers in New York...need to force WIR to use TLS 1.2
        AddLine("Forcing Security Protocol TLS 1.2", 1)
        ' Sets the process-wide protocol to TLS 1.2 only, for every later request made through
        ' ServicePointManager.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        ' WIRO gets one call plus HPSleep and no proxy retries; GoToWIRO sets up its own proxy.
        If gsWebService = "WIRO" Then
            PopulateWIREInputData()
            GoToWIRO()
            If giReliability = 200 Then
                HPSleep()
            End If
        Else
            Select Case gsSecurity
                ' The http sequence is: proxy on, then proxy off, then https with proxy off, then
                ' https with proxy on. Each step runs only while giReliability is above 99.
                ' Example: the first call returns 101 and the second returns 5, so the later
                ' checks are false and no more calls are made.
                Case "http"
                    'first attempt with proxy enabled
                    mbProxy = True
                    PopulateWIREInputData()
                    GoToWIRE()
                    If giReliability = 200 Then
                        HPSleep()
                    Else
                        If giReliability > 99 Then
                            'second attempt with proxy disabled
                            mbProxy = False
                            GoToWIRE()
                        End If
                        If giReliability > 99 Then
                            'third attempt with https connection and proxy disabled 
                            gsSecurity = "https"
                            PopulateWIREInputData()
                            GoToWIRE()
                        End If
                        If giReliability > 99 Then
                            'fourth attempt with https connection and proxy enabled
                            mbProxy = True
                            GoToWIRE()
                        End If
                    End If
                Case "https"
                    'first attempt with proxy disabled
                    mbProxy = False
                    PopulateWIREInputData()
                    GoToWIRE()
                    If giReliability = 200 Then
                        HPSleep()
                    Else
                        If giReliability > 99 Then
                            'second attempt with proxy enabled
                            mbProxy = True
                            GoToWIRE()
                        End If
                    End If
            End Select
        End If

        ' Only 101, which GoToWIRE and GoToWIRO set when the call throws, skips the copy. Other
        ' values above 99, such as 200 after the retries run out, are still copied.
        If giReliability = 101 Then
            AddLine("Unable to retrieve information from WIRE", 2)
        Else
            PopulateDataFromWIRE()
        End If
    End Sub


    ''' <summary>
    ''' Calls the current service again while giReliability is 200, up to five times, with longer
    ''' random waits each time.
    ''' </summary>
    Private Sub HPSleep()
        Dim iCounter As Integer = 0
        Dim sleep As Integer = 0
        Dim Rnd As Random = New Random
        Try
            ' Stops after five tries or as soon as the service reports anything other than 200. An
            ' exception ends the retries and is logged.
            Do Until iCounter = 5 Or giReliability <> 200 ' keep on retrying up to 5 times while the service reports it is busy (200)
                iCounter = iCounter + 1
                ' Each try adds 31 to 59 seconds to the running wait, because Random.Next(1, 30)
                ' returns 1 to 29. Example: draws of 10, 20 and 5 give waits of 40, 90 and 125
                ' seconds. Five tries can sleep 885 seconds at most in total.
                sleep = sleep + Rnd.Next(1, 30) + 30 ' use the sleep variable to randomly add up to the current amount of sleep time
                AddLine("Sleeping for: " & sleep.ToString & "s", 1)
                AddLine("Trial: " & iCounter.ToString, 1)
                Threading.Thread.Sleep(sleep * 1000)
                ' Any gsWebService value other than "WIRE" is retried through GoToWIRO.
                If gsWebService = "WIRE" Then
                    GoToWIRE()
                Else
                    GoToWIRO()
                End If

            Loop
        Catch e As Exception
            AddLine("Error in HPSleep: " & e.Message, 3)
        End Try
    End Sub
    ''' <summary>
    ''' Calls GetWarrantyData on the WIRO client for the current protocol, using the input that
    ''' PopulateWIREInputData built, stores the reply in the shared output object and copies its
    ''' iDataSourceCheck into giReliability. If the call throws, giReliability is set to 101.
    ''' </summary>
    Private Sub GoToWIRO()
        Dim postReq As Net.HttpWebRequest
        Dim proxy As Net.IWebProxy
        Try

            If gsSecurity = "https" Then
                goWIROOutput_HTTPS = New WarrantyInformationReporting.com.pritabex_https.WIREOutputData
                AddLine("Sending Data to WIRO https", 1)

                goWIROWeb_HTTPS = New WarrantyInformationReporting.com.pritabex_https.WIRE_Service
                ' The client Timeout is in milliseconds, so 300000 allows five minutes per call.
                goWIROWeb_HTTPS.Timeout = 300000
                'Update HP Warranties and also Dell Warranty information based on if failure has occured
                goWIROOutput_HTTPS = goWIROWeb_HTTPS.GetWarrantyData(goWIROInput_HTTPS)
                Try
                    ' If the reply is Nothing, reading iDataSourceCheck throws. The inner catch
                    ' logs it and giReliability keeps its previous value.
                    giReliability = goWIROOutput_HTTPS.iDataSourceCheck
                    AddLine("Data successfully returned from WIRO https", 1)
                    AddLine("DSC: " & giReliability.ToString, 1)
                Catch ex As Exception
                    AddLine("Data was not returned from WIRO https", 3)
                End Try

            Else
                goWIROOutput = New WarrantyInformationReporting.com.pritabex.WIREOutputData
                AddLine("Sending Data to WIRO http", 1)

                goWIROWeb = New WarrantyInformationReporting.com.pritabex.WIRE_Service

                ' This request is created only to ask the system's default proxy which proxy
                ' applies to the service address; it is never sent.
                postReq = DirectCast(Net.WebRequest.Create("http://warranty-service.example/WIRE_Service.svc"), Net.HttpWebRequest)
                proxy = postReq.Proxy
                ' Three cases: no system proxy, so nothing is set; no configured proxy URL, so the
                ' system proxy address is used with the current user's credentials; a configured
                ' URL, so Basic credentials from config are used.
                If proxy Is Nothing Then
                    AddLine("There is no proxy required.", 1)
                ElseIf gsProxyURL = "" Then
                    Dim sProxyAddress As String = proxy.GetProxy(postReq.RequestUri).ToString()
                    Try
                        goWIROWeb.UseDefaultCredentials = True
                        goWIROWeb.Proxy = New Net.WebProxy(sProxyAddress, False)
                        goWIROWeb.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                    Catch ex As Exception
                        AddLine("There is no proxy required.", 1)
                        goWIROWeb.Proxy = Nothing
                    End Try

                Else
                    Dim pAuthentication As Net.CredentialCache
                    If gbVerbose Then
                        AddLine("Using WIRE Proxy Credentials", 1)
                        AddLine("URL: " & gsProxyURL, 1)
                        AddLine("ProxyName: " & gsProxyUsername, 1)
                    End If
                    pAuthentication = New Net.CredentialCache
                    goWIROWeb.UseDefaultCredentials = False
                    goWIROWeb.Proxy = New Net.WebProxy(gsProxyURL, False)
                    ' One CredentialCache, keyed by proxy URL and the "Basic" scheme, serves as
                    ' both the service credentials and the proxy credentials. The password is the
                    ' one SetProxy decrypted.
                    pAuthentication.Add(New Uri(gsProxyURL), "Basic", New Net.NetworkCredential(gsProxyUsername, gsProxyPassword))
                    goWIROWeb.Credentials = pAuthentication
                    goWIROWeb.Proxy.Credentials = pAuthentication
                End If

                goWIROWeb.Timeout = 300000
                'Update HP Warranties and also Dell Warranty information based on if failure has occured
                goWIROOutput = goWIROWeb.GetWarrantyData(goWIROInput)
                Try
                    giReliability = goWIROOutput.iDataSourceCheck
                    AddLine("Data successfully returned from WIRO http", 1)
                Catch ex As Exception
                    AddLine("Data was not returned from WIRO http", 3)
                End Try

            End If
        Catch e As Exception
            AddLine("Error in goWIROWeb.GetWarrantyData: " & e.Message, 3)
            giReliability = 101
        End Try
    End Sub
    ''' <summary>
    ''' Same as GoToWIRO but against the WIRE client classes. Proxy settings come from AddProxyInfo
    ''' and only when mbProxy is True. A new client object is created for each call, so proxy
    ''' settings from an earlier attempt do not carry over.
    ''' </summary>
    Private Sub GoToWIRE()

        Try

            If gsSecurity = "https" Then
                goWIREOutput_HTTPS = New WarrantyInformationReporting.com.obvabex_https.WIREOutputData
                AddLine("Sending Data to WIRE https", 1)

                goWIREWeb_HTTPS = New WarrantyInformationReporting.com.obvabex_https.WIRE_Service
                ' AddProxyInfo must run after the client is created, because it sets properties on
                ' goWIREWeb_HTTPS.
                If mbProxy Then AddProxyInfo()

                goWIREWeb_HTTPS.Timeout = 300000
                'Update HP Warranties and also Dell Warranty information based on if failure has occured
                goWIREOutput_HTTPS = goWIREWeb_HTTPS.GetWarrantyData(goWIREInput_HTTPS)
                Try
                    giReliability = goWIREOutput_HTTPS.iDataSourceCheck
                    AddLine("Data successfully returned from WIRE https", 1)
                Catch ex As Exception
                    AddLine("Data was not returned from WIRE https", 3)

                End Try
            Else
                goWIREOutput = New WarrantyInformationReporting.com.obvabex.WIREOutputData
                AddLine("Sending Data to WIRE http", 1)

                goWIREWeb = New WarrantyInformationReporting.com.obvabex.WIRE_Service
                If mbProxy Then AddProxyInfo()

                goWIREWeb.Timeout = 300000
                'Update HP Warranties and also Dell Warranty information based on if failure has occured
                goWIREOutput = goWIREWeb.GetWarrantyData(goWIREInput)
                Try
                    giReliability = goWIREOutput.iDataSourceCheck
                    AddLine("Data successfully returned from WIRE http", 1)
                Catch ex As Exception
                    AddLine("Data was not returned from WIRE http", 3)
                End Try
                AddLine("No error returned from WIRE http", 1)


            End If
        Catch e As Exception
            AddLine("Error in goWIREWeb.GetWarrantyData: " & e.Message, 3)
            giReliability = 101
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the WIRE client for the protocol in gsSecurity, which must match the client GoToWIRE
    ''' just created. With no proxy URL configured it only turns on the current user's default
    ''' credentials and leaves the client's proxy as it is. With a URL it installs an explicit
    ''' WebProxy that carries the configured user name and password.
    ''' </summary>
    Private Sub AddProxyInfo()
        Dim proxy As Net.IWebProxy
        AddLine("Adding in Proxy Info", 1)
        Select Case gsSecurity
            Case "http"
                If gsProxyURL = "" Then
                    goWIREWeb.UseDefaultCredentials = True
                Else
                    goWIREWeb.UseDefaultCredentials = False
                    proxy = New Net.WebProxy(gsProxyURL)
                    proxy.Credentials = New Net.NetworkCredential(gsProxyUsername, gsProxyPassword)
                    goWIREWeb.Proxy = proxy

                End If
            Case "https"
                If gsProxyURL = "" Then
                    goWIREWeb_HTTPS.UseDefaultCredentials = True
                Else
                    goWIREWeb_HTTPS.UseDefaultCredentials = False
                    proxy = New Net.WebProxy(gsProxyURL)
                    proxy.Credentials = New Net.NetworkCredential(gsProxyUsername, gsProxyPassword)
                    goWIREWeb_HTTPS.Proxy = proxy

                End If

        End Select
    End Sub
    ''' <summary>
    ''' Like GoToWIRO's proxy block but for the WIRE clients. It reads the system proxy from the
    ''' given request and either uses that address with default credentials or, when a proxy URL is
    ''' configured, a Basic CredentialCache. With no system proxy it only logs.
    ''' </summary>
    Private Sub AddInProxyInfo(postReq As Net.HttpWebRequest)
        Dim proxy As Net.IWebProxy
        AddLine("Adding in Proxy Info", 1)
        proxy = postReq.Proxy
        Select Case gsSecurity
            Case "http"
                If proxy Is Nothing Then
                    AddLine("There is no proxy required.", 1)
                ElseIf gsProxyURL = "" Then
                    AddLine("No PROXY URL", 1)
                    Dim sProxyAddress As String = proxy.GetProxy(postReq.RequestUri).ToString()
                    Try
                        goWIREWeb.UseDefaultCredentials = True
                        goWIREWeb.Proxy = New Net.WebProxy(sProxyAddress, False)
                        goWIREWeb.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                    Catch ex As Exception
                        AddLine("There is no proxy required.", 1)
                        goWIREWeb.Proxy = Nothing
                    End Try
                Else
                    Dim pAuthentication As Net.CredentialCache
                    AddLine("Using WIRE Proxy Credentials", 1)
                    AddLine("URL: " & gsProxyURL, 1)
                    AddLine("ProxyName: " & gsProxyUsername, 1)
                    pAuthentication = New Net.CredentialCache
                    goWIREWeb.UseDefaultCredentials = False
                    goWIREWeb.Proxy = New Net.WebProxy(gsProxyURL, False)
                    pAuthentication.Add(New Uri(gsProxyURL), "Basic", New Net.NetworkCredential(gsProxyUsername, gsProxyPassword))
                    goWIREWeb.Proxy.Credentials = pAuthentication
                    postReq.Proxy = pAuthentication

                End If
            Case "https"
                If proxy Is Nothing Then
                    AddLine("There is no proxy required.", 1)
                ElseIf gsProxyURL = "" Then
                    Dim sProxyAddress As String = proxy.GetProxy(postReq.RequestUri).ToString()
                    Try
                        goWIREWeb_HTTPS.UseDefaultCredentials = True
                        goWIREWeb_HTTPS.Proxy = New Net.WebProxy(sProxyAddress, False)
                        goWIREWeb_HTTPS.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                    Catch ex As Exception
                        AddLine("There is no proxy required.", 1)
                        goWIREWeb_HTTPS.Proxy = Nothing
                    End Try
                Else
                    Dim pAuthentication As Net.CredentialCache
                    AddLine("Using WIRE Proxy Credentials", 1)
                    AddLine("URL: " & gsProxyURL, 1)
                    AddLine("ProxyName: " & gsProxyUsername, 1)
                    pAuthentication = New Net.CredentialCache
                    goWIREWeb_HTTPS.UseDefaultCredentials = False
                    goWIREWeb_HTTPS.Proxy = New Net.WebProxy(gsProxyURL, False)
                    pAuthentication.Add(New Uri(gsProxyURL), "Basic", New Net.NetworkCredential(gsProxyUsername, gsProxyPassword))
                    goWIREWeb_HTTPS.Credentials = pAuthentication
                    goWIREWeb_HTTPS.Proxy.Credentials = pAuthentication
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Builds the request object for the service and protocol chosen by gsWebService and
    ''' gsSecurity, from goWIRData and the globals. It must run again whenever gsSecurity changes,
    ''' because each service and protocol pair has its own input object.
    ''' </summary>
    Private Sub PopulateWIREInputData()
        Try
            If gsWebService = "WIRO" Then
                If gsSecurity = "https" Then
                    AddLine("Populating Data for WIRO https", 1)
                    ' The WIRO objects and the WIRE https object are new on every call. The WIRE
                    ' http branch reuses the existing goWIREInput and only overwrites its fields.
                    goWIROInput_HTTPS = New WarrantyInformationReporting.com.pritabex_https.WIREInputData
                    goWIROInput_HTTPS.Company = gsCompanyName
                    goWIROInput_HTTPS.LKey = gsLicenseKey
                    goWIROInput_HTTPS.sModel = goWIRData.sModel
                    goWIROInput_HTTPS.sManufacturer = goWIRData.sManufacturer
                    goWIROInput_HTTPS.sSerialNumber = goWIRData.sSerialNumber
                    goWIROInput_HTTPS.sBIOSDate = gsBiosDate
                    ' Serials are trimmed only here, as they are copied into the request; the
                    ' globals keep their untrimmed values.
                    goWIROInput_HTTPS.sBBSN = gsBBSN.Trim
                    goWIROInput_HTTPS.sESN = gsESN.Trim
                    goWIROInput_HTTPS.sBIOSSN = gsBIOSSN.Trim
                    goWIROInput_HTTPS.WIR_Version = gsVersion
                    goWIROInput_HTTPS.DeviceType = "Computer"
                    goWIROInput_HTTPS.sSecondModel = goWIRData.sSecondModel
                    goWIROInput_HTTPS.sMSSysModel = gsMSInfo_Model
                Else
                    AddLine("Populating Data for WIRO http", 1)
                    goWIROInput = New WarrantyInformationReporting.com.pritabex.WIREInputData
                    goWIROInput.Company = gsCompanyName
                    goWIROInput.LKey = gsLicenseKey
                    goWIROInput.sModel = goWIRData.sModel
                    goWIROInput.sManufacturer = goWIRData.sManufacturer
                    goWIROInput.sSerialNumber = goWIRData.sSerialNumber
                    goWIROInput.sBIOSDate = gsBiosDate
                    goWIROInput.sBBSN = gsBBSN.Trim
                    goWIROInput.sESN = gsESN.Trim
                    goWIROInput.sBIOSSN = gsBIOSSN.Trim
                    goWIROInput.WIR_Version = gsVersion
                    goWIROInput.DeviceType = "Computer"
                    ' sFlags carries gbResetData as 1 or 0.
                    If gbResetData Then
                        goWIROInput.sFlags = 1
                    Else
                        goWIROInput.sFlags = 0
                    End If
                    goWIROInput.sSecondModel = goWIRData.sSecondModel
                    goWIROInput.sMSSysModel = gsMSInfo_Model
                End If
            Else
                If gsSecurity = "https" Then
                    AddLine("Populating Data for WIRE https", 1)
                    goWIREInput_HTTPS = New WarrantyInformationReporting.com.obvabex_https.WIREInputData
                    goWIREInput_HTTPS.Company = gsCompanyName
                    goWIREInput_HTTPS.LKey = gsLicenseKey
                    goWIREInput_HTTPS.sModel = goWIRData.sModel
                    goWIREInput_HTTPS.sManufacturer = goWIRData.sManufacturer
                    goWIREInput_HTTPS.sSerialNumber = goWIRData.sSerialNumber
                    ' For WIRE requests an empty BIOS date becomes "1900-01-01". This also changes
                    ' the global gsBiosDate that GoOffToVendors has already logged. WIRO requests
                    ' send the value unchanged.
                    If gsBiosDate = "" Then gsBiosDate = "1900-01-01"
                    goWIREInput_HTTPS.sBIOSDate = gsBiosDate
                    goWIREInput_HTTPS.sBBSN = gsBBSN.Trim
                    goWIREInput_HTTPS.sESN = gsESN.Trim
                    goWIREInput_HTTPS.sBIOSSN = gsBIOSSN.Trim
                    goWIREInput_HTTPS.WIR_Version = gsVersion
                    goWIREInput_HTTPS.DeviceType = "Computer"
                    If gbResetData Then
                        goWIREInput_HTTPS.sFlags = 1
                    Else
                        goWIREInput_HTTPS.sFlags = 0
                    End If
                    goWIREInput_HTTPS.sSecondModel = goWIRData.sSecondModel
                    goWIREInput_HTTPS.sMSSysModel = gsMSInfo_Model
                Else
                    AddLine("Populating Data for WIRE http", 1)
                    goWIREInput.Company = gsCompanyName
                    goWIREInput.LKey = gsLicenseKey
                    goWIREInput.sModel = goWIRData.sModel
                    goWIREInput.sManufacturer = goWIRData.sManufacturer
                    goWIREInput.sSerialNumber = goWIRData.sSerialNumber
                    If gsBiosDate = "" Then gsBiosDate = "1900-01-01"
                    goWIREInput.sBIOSDate = gsBiosDate
                    goWIREInput.sBBSN = gsBBSN.Trim
                    goWIREInput.sESN = gsESN.Trim
                    goWIREInput.sBIOSSN = gsBIOSSN.Trim
                    goWIREInput.WIR_Version = gsVersion
                    goWIREInput.DeviceType = "Computer"
                    If gbResetData Then
                        goWIREInput.sFlags = 1
                    Else
                        goWIREInput.sFlags = 0
                    End If
                    goWIREInput.sSecondModel = goWIRData.sSecondModel
                    goWIREInput.sMSSysModel = gsMSInfo_Model
                End If
            End If
        Catch ex As Exception
            AddLine("Error in PopulateWIREInputData: " & ex.Message, 3)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the reply for the active service and protocol into goWIRData and giReliability. It
    ''' reads the same gsWebService and gsSecurity the call used, since SendDataToWIRE changes
    ''' gsSecurity only before a call. Reply dates are copied as the service gives them, and the
    ''' Heading and Field values are left alone.
    ''' </summary>
    Private Sub PopulateDataFromWIRE()
        Try
            If gsWebService = "WIRO" Then
                If gsSecurity = "https" Then
                    AddLine("Populating Data from WIRO https", 1)
                    goWIRData.sSerialNumber = goWIROOutput_HTTPS.sSerialNumber
                    goWIRData.sDescription = goWIROOutput_HTTPS.sDescription
                    goWIRData.sModel = goWIROOutput_HTTPS.sModel
                    goWIRData.sManufacturer = goWIROOutput_HTTPS.sManufacturer
                    ' The reply's source check replaces giReliability here too, so the value
                    ' WriteTOWMI tests is the service's answer.
                    giReliability = goWIROOutput_HTTPS.iDataSourceCheck

                    goWIRData.sHWEndDate = goWIROOutput_HTTPS.sHWEndDate
                    goWIRData.sHWStartDate = goWIROOutput_HTTPS.sHWStartDate
                    goWIRData.sHWDeliverables = goWIROOutput_HTTPS.sHWDeliverables
                    goWIRData.sHWService = goWIROOutput_HTTPS.sHWService
                    goWIRData.sHWServiceLevel = goWIROOutput_HTTPS.sHWServiceLevel
                    goWIRData.sHWStatus = goWIROOutput_HTTPS.sHWStatus

                    goWIRData.sSWDeliverables = goWIROOutput_HTTPS.sSWDeliverables
                    goWIRData.sSWEndDate = goWIROOutput_HTTPS.sSWEndDate
                    goWIRData.sSWService = goWIROOutput_HTTPS.sSWService
                    goWIRData.sSWServiceLevel = goWIROOutput_HTTPS.sSWServiceLevel
                    goWIRData.sSWStartDate = goWIROOutput_HTTPS.sSWStartDate
                    goWIRData.sSWStatus = goWIROOutput_HTTPS.sSWStatus

                    goWIRData.sLine = goWIROOutput_HTTPS.sLine
                    goWIRData.bVPC = goWIROOutput_HTTPS.bVPC
                    goWIRData.sSecondModel = goWIROOutput_HTTPS.sSecondModel
                Else
                    AddLine("Populating Data from WIRO http", 1)
                    goWIRData.sSerialNumber = goWIROOutput.sSerialNumber
                    goWIRData.sDescription = goWIROOutput.sDescription
                    goWIRData.sModel = goWIROOutput.sModel
                    goWIRData.sManufacturer = goWIROOutput.sManufacturer
                    giReliability = goWIROOutput.iDataSourceCheck
                    goWIRData.sHWEndDate = goWIROOutput.sHWEndDate
                    goWIRData.sHWStartDate = goWIROOutput.sHWStartDate
                    goWIRData.sHWDeliverables = goWIROOutput.sHWDeliverables
                    goWIRData.sHWService = goWIROOutput.sHWService
                    goWIRData.sHWServiceLevel = goWIROOutput.sHWServiceLevel
                    goWIRData.sHWStatus = goWIROOutput.sHWStatus
                    goWIRData.sSWDeliverables = goWIROOutput.sSWDeliverables
                    goWIRData.sSWEndDate = goWIROOutput.sSWEndDate
                    goWIRData.sSWService = goWIROOutput.sSWService
                    goWIRData.sSWServiceLevel = goWIROOutput.sSWServiceLevel
                    goWIRData.sSWStartDate = goWIROOutput.sSWStartDate
                    goWIRData.sSWStatus = goWIROOutput.sSWStatus
                    goWIRData.sLine = goWIROOutput.sLine
                    goWIRData.bVPC = goWIROOutput.bVPC
                    goWIRData.sSecondModel = goWIROOutput.sSecondModel
                End If
            Else
                If gsSecurity = "https" Then
                    AddLine("Populating Data from WIRE https", 1)
                    goWIRData.sSerialNumber = goWIREOutput_HTTPS.sSerialNumber
                    goWIRData.sDescription = goWIREOutput_HTTPS.sDescription
                    goWIRData.sModel = goWIREOutput_HTTPS.sModel
                    goWIRData.sManufacturer = goWIREOutput_HTTPS.sManufacturer
                    giReliability = goWIREOutput_HTTPS.iDataSourceCheck

                    goWIRData.sHWEndDate = goWIREOutput_HTTPS.sHWEndDate
                    goWIRData.sHWStartDate = goWIREOutput_HTTPS.sHWStartDate
                    goWIRData.sHWDeliverables = goWIREOutput_HTTPS.sHWDeliverables
                    goWIRData.sHWService = goWIREOutput_HTTPS.sHWService
                    goWIRData.sHWServiceLevel = goWIREOutput_HTTPS.sHWServiceLevel
                    goWIRData.sHWStatus = goWIREOutput_HTTPS.sHWStatus

                    goWIRData.sSWDeliverables = goWIREOutput_HTTPS.sSWDeliverables
                    goWIRData.sSWEndDate = goWIREOutput_HTTPS.sSWEndDate
                    goWIRData.sSWService = goWIREOutput_HTTPS.sSWService
                    goWIRData.sSWServiceLevel = goWIREOutput_HTTPS.sSWServiceLevel
                    goWIRData.sSWStartDate = goWIREOutput_HTTPS.sSWStartDate
                    goWIRData.sSWStatus = goWIREOutput_HTTPS.sSWStatus

                    goWIRData.sLine = goWIREOutput_HTTPS.sLine
                    goWIRData.bVPC = goWIREOutput_HTTPS.bVPC
                    goWIRData.sSecondModel = goWIREOutput_HTTPS.sSecondModel
                Else
                    AddLine("Populating Data from WIRE http", 1)
                    goWIRData.sSerialNumber = goWIREOutput.sSerialNumber
                    goWIRData.sDescription = goWIREOutput.sDescription
                    goWIRData.sModel = goWIREOutput.sModel
                    goWIRData.sManufacturer = goWIREOutput.sManufacturer
                    giReliability = goWIREOutput.iDataSourceCheck
                    goWIRData.sHWEndDate = goWIREOutput.sHWEndDate
                    goWIRData.sHWStartDate = goWIREOutput.sHWStartDate
                    goWIRData.sHWDeliverables = goWIREOutput.sHWDeliverables
                    goWIRData.sHWService = goWIREOutput.sHWService
                    goWIRData.sHWServiceLevel = goWIREOutput.sHWServiceLevel
                    goWIRData.sHWStatus = goWIREOutput.sHWStatus
                    goWIRData.sSWDeliverables = goWIREOutput.sSWDeliverables
                    goWIRData.sSWEndDate = goWIREOutput.sSWEndDate
                    goWIRData.sSWService = goWIREOutput.sSWService
                    goWIRData.sSWServiceLevel = goWIREOutput.sSWServiceLevel
                    goWIRData.sSWStartDate = goWIREOutput.sSWStartDate
                    goWIRData.sSWStatus = goWIREOutput.sSWStatus
                    goWIRData.sLine = goWIREOutput.sLine
                    goWIRData.bVPC = goWIREOutput.bVPC
                    goWIRData.sSecondModel = goWIREOutput.sSecondModel
                End If
            End If
        Catch ex As Exception
            AddLine("Error in PopulateDataFromWIRE: " & ex.Message, 3)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the web-service step while updating the main form's status label. It keeps
    ''' "Updating..." if another step set it, otherwise shows "Processing...". It then calls
    ''' SendDataToWIRE and CreateRegistryKeyEntry and sets the final text to "Updated" or
    ''' "Completed". It uses the frmMain default instance in silent mode as well.
    ''' </summary>
    Private Sub FinalizeInformation_WIRE()

        If frmMain.lblMessage.Text <> "Updating..." Then
            frmMain.lblMessage.Text = "Processing..."
            ' Refresh draws the label before the blocking call, which can take minutes with
            ' retries and HPSleep.
            frmMain.Refresh()
        End If

        Try
            SendDataToWIRE()
            CreateRegistryKeyEntry()
            If frmMain.lblMessage.Text = "Updating..." Then
                frmMain.lblMessage.Text = "Updated"

            Else
                frmMain.lblMessage.Text = "Completed"
            End If


        Catch ex As Exception
            AddLine("Error in FinalizeInformation_WIRE: " & ex.Message, 3)
        End Try
    End Sub
    ''' <summary>
    ''' Resets goWIRData to sentinel values before each lookup: "n/a" text, start dates "1980-01-07"
    ''' and end dates "1980-01-08". If nothing replaces them, SetExitCode returns 8, and the "1980"
    ''' test in SetSNandModel sends the run to the vendors. giReliability is not reset here.
    ''' </summary>
    Public Sub SetDefaultValues()
        goWIRData.bVPC = False
        goWIRData.sDescription = "n/a"
        goWIRData.sHWDeliverables = "n/a"
        goWIRData.sHWEndDate = "1980-01-08"
        goWIRData.sHWService = "n/a"
        goWIRData.sHWServiceLevel = "n/a"
        goWIRData.sHWStartDate = "1980-01-07"
        goWIRData.sHWStatus = "n/a"
        goWIRData.sDescription = "n/a"
        goWIRData.sLine = "n/a"
        goWIRData.sManufacturer = "n/a"
        goWIRData.sModel = "n/a"
        goWIRData.sSerialNumber = "n/a"
        goWIRData.sSWDeliverables = "n/a"
        goWIRData.sSWEndDate = "1980-01-08"
        goWIRData.sSWService = "n/a"
        goWIRData.sSWServiceLevel = "n/a"
        goWIRData.sSWStartDate = "1980-01-07"
        goWIRData.sSWStatus = "n/a"
        goWIRData.sField1 = ""
        goWIRData.sField2 = ""
        goWIRData.sField3 = ""
        goWIRData.sField4 = ""
        goWIRData.sField5 = ""
        goWIRData.sField6 = ""
        goWIRData.sField7 = ""
        goWIRData.sField8 = ""
        goWIRData.sField9 = ""
        goWIRData.sField10 = ""
        goWIRData.sHeading1 = ""
        goWIRData.sHeading2 = ""
        goWIRData.sHeading3 = ""
        goWIRData.sHeading4 = ""
        goWIRData.sHeading5 = ""
        goWIRData.sHeading6 = ""
        goWIRData.sHeading7 = ""
        goWIRData.sHeading8 = ""
        goWIRData.sHeading9 = ""
        goWIRData.sHeading10 = ""
        ' Clearing the hardware serials lets GetPCInformation query them again.
        gsBBSN = ""
        gsBIOSSN = ""
        gsESN = ""


    End Sub
    ''' <summary>
    ''' The full lookup for one machine: defaults, choice of target, WMI connection, optional stored
    ''' read, vendor lookup, then either save and exit in silent mode or show the result in
    ''' interactive mode.
    ''' </summary>
    Public Sub SetSNandModel()
        SetDefaultValues()

        ' A remote computer name is moved into gsClient and cleared, so it is used only once.
        ' ConnectToWMI then builds msConnect for that machine.
        If gsRemotePC <> "" Then
            'remote check and the remotepc has a value
            gsClient = gsRemotePC
            gsRemotePC = ""
            'rerout for remote check
        End If
        'connect to wmi
        ConnectToWMI()

        If gbReadWMI Then
            ReadWarrantyFromWMI()
            AddLine("The following information retrieved from ES_Warranty3: ", 1)
            AddLine(".....Manufacturer: " & goWIRData.sManufacturer, 1)
            AddLine(".....Model: " & goWIRData.sModel, 1)
            AddLine(".....SN: " & goWIRData.sSerialNumber, 1)
            AddLine(".....Reliability: " & giReliability.ToString, 1)
        End If

        'need to go off to the vendors if there is no DC or if gbOverride is true
        If gbForceOverwrite = True Or giReliability > 99 Or goWIRData.sHWEndDate.Contains("1980") Or gbLaunchedWithAuto = True Then
            GoOffToVendors()
        End If
        AddLine("Warranty End Date collected: " & goWIRData.sHWEndDate, 1)
        AddLine("Data Source Check: " & giReliability.ToString, 1)

        If gbLaunchedWithAuto = True Then
            ' Silent mode saves to WMI, sets the exit code from sHWEndDate, then asks the
            ' application to exit.
            WriteTOWMI()
            AddLine("Silent mode Exiting Program", 1)
            SetExitCode()
            AddLine("----------------", 1)
            AddLine(" ", 1)
            Application.Exit()
        Else
            frmMain.DisplayWarrantyInfo()
            AddLine("----------------", 1)
            AddLine(" ", 1)
        End If
    End Sub

    ''' <summary>
    ''' Reads hardware data first. If the host is online, it applies command-line overrides, logs
    ''' the values to be sent, runs the web service step, and finally loads the configured headings
    ''' and fields.
    ''' </summary>
    Public Sub GoOffToVendors()
        GetPCInformation()
        If gbOnline Then
            ' Runs after GetPCInformation so that command-line values replace what WMI returned.
            ReadSNFromCommandLine()
            AddLine("::::::::::::::::::::::::::::::::::", 1)
            AddLine("Valid Information: ", 1)
            AddLine("Manufacture: " & goWIRData.sManufacturer, 1)
            AddLine("Model: " & goWIRData.sModel, 1)
            AddLine("Serial Number: " & goWIRData.sSerialNumber, 1)
            AddLine("BBSN: " & gsBBSN, 1)
            AddLine("BIOSSN: " & gsBIOSSN, 1)
            AddLine("ESN: " & gsESN, 1)
            AddLine("BiosDate: " & gsBiosDate, 1)
            AddLine("CSP Model: " & goWIRData.sSecondModel, 1)
            AddLine("System SKU: " & gsMSInfo_Model, 1)
            AddLine("::::::::::::::::::::::::::::::::::", 1)
            FinalizeInformation_WIRE()
            ' Config headings and fields are loaded after the service call and end up in
            ' WriteTOWMI's instance and in the XML output.
            ReadConfigForExtraFields()
        Else
            ' An offline host is reported only in interactive runs. A silent run carries on with
            ' the default values.
            If gbLaunchedWithAuto = False Then MsgBox("The host you are looking for is off-line or does not exist")
        End If
    End Sub
    ''' <summary>
    ''' Reads config keys Heading1 to Heading10 and Field1 to Field10. A non-empty value replaces
    ''' the matching goWIRData member; an empty one leaves the existing value, for example one read
    ''' from ES_Warranty3. One sTemp is reused for all twenty reads.
    ''' </summary>
    Private Sub ReadConfigForExtraFields()
        Dim sTemp As String = ""
        Try
            For i As Integer = 1 To 10
                ReadFromConfig("Heading" & i.ToString, sTemp)
                If sTemp <> "" Then
                    Select Case i
                        Case 1
                            goWIRData.sHeading1 = sTemp
                        Case 2
                            goWIRData.sHeading2 = sTemp
                        Case 3
                            goWIRData.sHeading3 = sTemp
                        Case 4
                            goWIRData.sHeading4 = sTemp
                        Case 5
                            goWIRData.sHeading5 = sTemp
                        Case 6
                            goWIRData.sHeading6 = sTemp
                        Case 7
                            goWIRData.sHeading7 = sTemp
                        Case 8
                            goWIRData.sHeading8 = sTemp
                        Case 9
                            goWIRData.sHeading9 = sTemp
                        Case 10
                            goWIRData.sHeading10 = sTemp
                    End Select
                End If
                ReadFromConfig("Field" & i.ToString, sTemp)
                If sTemp <> "" Then
                    Select Case i
                        Case 1
                            goWIRData.sField1 = sTemp
                        Case 2
                            goWIRData.sField2 = sTemp
                        Case 3
                            goWIRData.sField3 = sTemp
                        Case 4
                            goWIRData.sField4 = sTemp
                        Case 5
                            goWIRData.sField5 = sTemp
                        Case 6
                            goWIRData.sField6 = sTemp
                        Case 7
                            goWIRData.sField7 = sTemp
                        Case 8
                            goWIRData.sField8 = sTemp
                        Case 9
                            goWIRData.sField9 = sTemp
                        Case 10
                            goWIRData.sField10 = sTemp
                    End Select
                End If
            Next

        Catch ex As Exception
            AddLine("Error in ReadConfigForExtraFields: " & ex.Message, 3)
        End Try
    End Sub
    ''' <summary>
    ''' Writes goWIRData to "&lt;serial&gt;.xml", a relative path in the current working directory,
    ''' as UTF-8 indented by two spaces under a WarrantyInformationReporting root. WriteTOWMI calls
    ''' it in place of the WMI write.
    ''' </summary>
    Private Sub WritetoXMLFile()
        Try
            Dim sXMLPath As String = goWIRData.sSerialNumber & ".xml"

            Dim textWriter As New Xml.XmlTextWriter(sXMLPath, System.Text.Encoding.UTF8)
            ' True writes standalone="yes" in the XML declaration.
            textWriter.WriteStartDocument(True)
            textWriter.Formatting = Xml.Formatting.Indented
            textWriter.Indentation = 2

            ' The root Element
            textWriter.WriteStartElement("WarrantyInformationReporting")

            ' Insert the Dynamic Data
            textWriter.WriteStartElement("Line")
            textWriter.WriteString(goWIRData.sLine)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("Manufacturer")
            textWriter.WriteString(goWIRData.sManufacturer)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("Model")
            textWriter.WriteString(goWIRData.sModel)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SerialNumber")
            textWriter.WriteString(goWIRData.sSerialNumber)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("Description")
            textWriter.WriteString(goWIRData.sDescription)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("DateChecked")
            ' DateChecked uses the current culture's text for Now, while the *DateTime elements
            ' below hold CIM text from CreateWMIDate next to the plain date strings.
            textWriter.WriteString(CStr(Now))
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("VPC")
            textWriter.WriteString(CStr(goWIRData.bVPC))
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWServiceType")
            textWriter.WriteString(goWIRData.sHWService)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWSiStartDate")
            textWriter.WriteString(goWIRData.sHWStartDate)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWEndDate")
            textWriter.WriteString(goWIRData.sHWEndDate)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWStatus")
            textWriter.WriteString(goWIRData.sHWStatus)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWServiceLevel")
            textWriter.WriteString(goWIRData.sHWServiceLevel)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWDeliverables")
            textWriter.WriteString(goWIRData.sHWDeliverables)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWiStartDateTime")
            textWriter.WriteString(CreateWMIDate(goWIRData.sHWStartDate, False))
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("HWENDDateTime")
            textWriter.WriteString(CreateWMIDate(goWIRData.sHWEndDate, True))
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWServiceType")
            textWriter.WriteString(goWIRData.sSWService)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWSStartDate")
            textWriter.WriteString(goWIRData.sSWStartDate)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWEndDate")
            textWriter.WriteString(goWIRData.sSWEndDate)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWStatus")
            textWriter.WriteString(goWIRData.sSWStatus)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWServiceLevel")
            textWriter.WriteString(goWIRData.sSWServiceLevel)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWDeliverables")
            textWriter.WriteString(goWIRData.sSWDeliverables)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWiStartDateTime")
            textWriter.WriteString(CreateWMIDate(goWIRData.sSWStartDate, False))
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("SWENDDateTime")
            textWriter.WriteString(CreateWMIDate(goWIRData.sSWEndDate, False))
            textWriter.WriteEndElement()
            If goWIRData.sHeading1 <> "" Then
                ' Configured headings become element names, and only headings that are not empty
                ' produce an element with their matching field value.
                textWriter.WriteStartElement(goWIRData.sHeading1)
                textWriter.WriteString(goWIRData.sField1)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading2 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading2)
                textWriter.WriteString(goWIRData.sField2)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading3 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading3)
                textWriter.WriteString(goWIRData.sField3)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading4 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading4)
                textWriter.WriteString(goWIRData.sField4)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading5 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading5)
                textWriter.WriteString(goWIRData.sField5)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading6 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading6)
                textWriter.WriteString(goWIRData.sField6)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading7 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading7)
                textWriter.WriteString(goWIRData.sField7)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading8 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading8)
                textWriter.WriteString(goWIRData.sField8)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading9 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading9)
                textWriter.WriteString(goWIRData.sField9)
                textWriter.WriteEndElement()
            End If
            If goWIRData.sHeading10 <> "" Then
                textWriter.WriteStartElement(goWIRData.sHeading10)
                textWriter.WriteString(goWIRData.sField10)
                textWriter.WriteEndElement()
            End If
            textWriter.WriteStartElement("Version")
            textWriter.WriteString(gsVersion)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("Lic_To")
            textWriter.WriteString(gsCompanyName)
            textWriter.WriteEndElement()
            textWriter.WriteStartElement("DataSourceCheck")
            textWriter.WriteString(giReliability.ToString)
            textWriter.WriteEndElement()

            ' Close the Root Element and close
            textWriter.WriteEndElement()
            textWriter.WriteEndDocument()
            ' Close flushes the writer and releases the file before the success line is logged.
            textWriter.Close()

            AddLine("Wrote info to XML file: " & sXMLPath, 1)
        Catch ex As Exception
            AddLine("Error in WritetoXMLFile: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Strips HTML fragments from text. It cuts at the first &lt;/td&gt;, &lt;br&gt;, &lt;/b&gt; or
    ''' &lt;/font&gt;, keeps what follows &lt;br/&gt;, keeps the text between the last "&gt;" and
    ''' &lt;/span&gt;, then drops everything up to each remaining "&gt;". Example:
    ''' "&lt;b&gt;Warranty&lt;/b&gt;" is cut to "&lt;b&gt;Warranty", then the loop drops "&lt;b&gt;"
    ''' and leaves "Warranty".
    ''' </summary>
    Public Function Clean_str(ByVal Str_in As String) As String
        Dim Sfind As String, iStart As Integer, Le As Integer, Sout As String

        'Cleans user entered string for greater or less than symbols
        'Used to clean up input from user

        Try
            Sout = Str_in

            Sfind = "</td>"
            Le = Len(Sfind)
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            ' InStr is 1-based, so Mid(Sout, 1, iStart - 1) keeps exactly the text before the tag.
            ' A result of 0 means the tag is absent and the text is left alone.
            If iStart > 0 Then Sout = Mid(Sout, 1, iStart - 1)

            Sfind = "<br>"
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            If iStart > 0 Then Sout = Mid(Sout, 1, iStart - 1)

            Sfind = "<br/>"
            Le = Len(Sfind)
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            ' Unlike the other tags, <br/> keeps the text after it: Mid from iStart + 5.
            If iStart > 0 Then Sout = Mid(Sout, iStart + Le)

            Sfind = "</b>"
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            If iStart > 0 Then Sout = Mid(Sout, 1, iStart - 1)

            Sfind = "</font>"
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            If iStart > 0 Then Sout = Mid(Sout, 1, iStart - 1)

            Sfind = "</span>"
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            If iStart > 0 Then
                Sout = Mid(Sout, 1, iStart - 1)

                Sfind = ">"
                ' LastIndexOf is 0-based, so Substring(iStart + 1) keeps the text after the last
                ' ">". If there is none, -1 + 1 keeps the whole string.
                iStart = Sout.LastIndexOf(Sfind)
                Sout = Sout.Substring(iStart + 1)
            End If

            Sout = Sout.Trim
            Sfind = ">"
            iStart = InStr(Sout, Sfind, CompareMethod.Text)
            Le = Len(Sfind)
            ' Repeats until no ">" remains, trimming each time. Example: "<td><i>x" becomes
            ' "<i>x", then "x".
            While iStart > 0
                Sout = Mid(Sout, iStart + Le)
                Sout = Sout.Trim
                iStart = InStr(Sout, Sfind, CompareMethod.Text)
            End While

            Clean_str = Sout

        Catch ex As Exception
            ' On error it shows the input and its working values in a message box, and the
            ' function returns Nothing.
            MsgBox("String In: " & Str_in & " sTemp: " & Sout & " iStart " & iStart & " L " & Le)
        End Try

    End Function
    ''' <summary>
    ''' Sets the process exit code by comparing sHWEndDate as exact text with the sentinel dates.
    ''' Any other value, including a real date, gives 0. Example: the default "1980-01-08" left by
    ''' SetDefaultValues gives 8, and SortDate's "1980-01-04" for empty input gives 4.
    ''' </summary>
    Public Sub SetExitCode()
        'setup errorlevel for scripting
        'possible codes
        'not found = Environment.ExitCode = 1
        'cannot access website = Environment.ExitCode = 2
        ' end of support life = Environment.ExitCode = 4
        ' non-supported = Environment.ExitCode = 6
        ' under warranty = Environment.ExitCode = 7
        ' out of warranty = Environment.ExitCode = 8

        Select Case goWIRData.sHWEndDate
            Case "1980-01-01"
                Environment.ExitCode = 1
                Exit Sub
            Case "1980-01-02"
                Environment.ExitCode = 2
                Exit Sub
            Case "1980-01-04"
                Environment.ExitCode = 4
                Exit Sub
            Case "1980-01-06"
                Environment.ExitCode = 6
                Exit Sub
            Case "1980-01-07"
                Environment.ExitCode = 7
                Exit Sub
            Case "1980-01-08"
                Environment.ExitCode = 8
                Exit Sub
            Case Else
                Environment.ExitCode = 0
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Returns text that IsDate already accepts unchanged. Otherwise it tries day-first formats in
    ''' turn with the invariant culture and returns M/d/yyyy text. Example: "25/12/2024", rejected
    ''' by IsDate under en-US, matches "d/M/yyyy" and becomes "12/25/2024". If every format fails it
    ''' logs and returns Nothing.
    ''' </summary>
    Private Function FormatDateCorrectly(ByVal sDate As String)
        AddLine("Formatting date", 1)
        If IsDate(sDate) = False Then
            Try
                FormatDateCorrectly = DateTime.ParseExact(sDate, "d/M/yyyy h:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture).ToString("M/d/yyyy")
            Catch ex As Exception
                Try
                    FormatDateCorrectly = DateTime.ParseExact(sDate, "d/M/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("M/d/yyyy")

                Catch ex2 As Exception
                    Try
                        FormatDateCorrectly = DateTime.ParseExact(sDate, "d/M/yyyy h:mm:ss", System.Globalization.CultureInfo.InvariantCulture).ToString("M/d/yyyy")

                    Catch ex3 As Exception
                        Try
                            FormatDateCorrectly = DateTime.ParseExact(sDate, "d-M-yyyy h:mm:ss", System.Globalization.CultureInfo.InvariantCulture).ToString("M/d/yyyy")

                        Catch ex4 As Exception
                            AddLine("Unable to convert Date to usable date", 2)
                        End Try
                    End Try
                End Try

            End Try
        Else
            FormatDateCorrectly = sDate
        End If
    End Function
    ''' <summary>
    ''' Applies command-line overrides: each switch that is present replaces the matching value. If
    ''' any hardware serial is then non-empty, gbReadWMI is cleared, so later SetSNandModel runs
    ''' skip reading the stored ES_Warranty3 record.
    ''' </summary>
    Private Sub ReadSNFromCommandLine()
        Try

            If ReadCommandLine("/MODEL") = True Then
                goWIRData.sModel = ReadInfofromCommandLine("MODEL")
            End If
            If ReadCommandLine("/2MODEL") = True Then
                goWIRData.sSecondModel = ReadInfofromCommandLine("2MODEL")
            End If
            If ReadCommandLine("/MSSYSMODEL") = True Then
                gsMSInfo_Model = ReadInfofromCommandLine("MSSYSMODEL")
            End If
            If ReadCommandLine("/MAN") = True Then
                goWIRData.sManufacturer = ReadInfofromCommandLine("MAN")
            End If
            If ReadCommandLine("/BBSN") = True Then
                gsBBSN = ReadInfofromCommandLine("BBSN")
            End If
            If ReadCommandLine("/BIOSSN") = True Then
                gsBIOSSN = ReadInfofromCommandLine("BIOSSN")
            End If
            If ReadCommandLine("/ESN") = True Then
                gsESN = ReadInfofromCommandLine("ESN")
            End If
            If ReadCommandLine("/BIOSDATE") = True Then
                gsBiosDate = ReadInfofromCommandLine("BIOSDATE")
            End If

            If gsESN <> "" Or gsBIOSSN <> "" Or gsBBSN <> "" Then
                gbReadWMI = False
            End If
        Catch ex As Exception
            AddLine("Error Handle Triggared in frmMain.SetSerialandManufacturer", 3)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the proxy URL, user and password from config and decrypts the password with a fixed
    ''' key before any web call uses it. The log records only whether a password is present, never
    ''' its value.
    ''' </summary>
    Public Sub SetProxy()
        'Check Proxy Information
        Try
            ReadFromConfig("ProxyURL", gsProxyURL)
            ReadFromConfig("ProxyUser", gsProxyUsername)
            ReadFromConfig("ProxyPassword", gsProxyPassword)
            gsProxyPassword = Decrypt(gsProxyPassword, "PROXY_PASSWORD_KEY_PLACEHOLDER")
            If gsProxyURL <> "" Then
                AddLine("Proxy information detected.", 1)
                AddLine("ProxyUser: " & gsProxyUsername, 1)
                AddLine("ProxyURL: " & gsProxyURL, 1)
                If gsProxyPassword <> "" Then AddLine("Proxy Password detected.", 1) Else AddLine("Proxy Password NOT detected", 1)
            Else
                AddLine("Proxy information was not detected.", 1)
            End If
        Catch ex As Exception
            AddLine("Error in SetProxy: " & ex.Message, 3)
        End Try

    End Sub

End Module
