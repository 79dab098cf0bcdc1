Namespace WIRv3Setup
Module LicenseKeyModule
    Public miInputtedCompanyName As Integer
    Public Const CompanyNameInputError = 1
    Public Const ProductCodeError = 2
    Public Const IncorrectDate = 3
    Public Const InvalidKey = 4
    Public Const InvalidCompanyFilter = 5
    Public Const InvalidVersion = 6
    Public Function ParseInfoFromLicenseKey() As Boolean
        ChangeCompanyNametoNumber()
        If ReadCompanyInfoFromKey() = False Then
            ErrorInKey(CompanyNameInputError)
            Return False
        End If
        If ReadProductCodeFromKey() = False Then
            ErrorInKey(ProductCodeError)
            Return False
        End If
        AssignVariables()
        SaveToConfig("LicenseKey", gsLicenseKey)
        SaveToConfig("CompanyName", gsCompanyName)
        Return True
    End Function
    Private Sub RunPopUp()
        Try
            AddLine("Running Popup", 1)
            Dim iPos As Integer
            iPos = gsDir.LastIndexOf("\")
            Dim sLOC As String = gsDir.Substring(0, iPos)
            sLOC = sLOC & "\bin\ESPopUp.exe"
            Dim oPopup As New Process
            With oPopup.StartInfo
                .FileName = sLOC
                .UseShellExecute = True
                .Verb = "runas"
            End With
            oPopup.Start()
        Catch ex As Exception
            AddLine("Error in RunPopUp: " & ex.Message, 2)
        End Try
    End Sub
    Private Sub CheckForRenewal()
        Try
            If CStr(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Ralrato\Warranty Information Reporting", True).GetValue("Renewal")).Trim = "Expired" Then
                AddLine("Your License Key has not been renewed. Please contact www.Ralrato.com", 3)
                MsgBox("Your License Key has not been renewed. Please contact www.Ralrato.com")
                Application.Exit()
            End If
        Catch ex As Exception
            AddLine("Error in CheckForRenewal: " & ex.Message, 3)
            Exit Sub
        End Try
    End Sub
    Private Sub ChangeCompanyNametoNumber()
        Dim sCompanyName As String = gsCompanyName ' inputted company name into textbox
        Dim iNameLength As Integer ' variable to store the length of the company name
        Dim iCountName As Integer
        iNameLength = sCompanyName.Length

        Dim iChar As Integer
        Dim iInputtedCompanyName As Integer

        For iCountName = 1 To iNameLength
            iChar = Asc(GetChar(sCompanyName, iCountName))
            iInputtedCompanyName = iInputtedCompanyName + iChar
        Next
        miInputtedCompanyName = iInputtedCompanyName
    End Sub
    Private Function ReadCompanyInfoFromKey() As Boolean
        Dim sTemp As String ' variable that stores a single character from the license key
        Dim sCompanyInt As String = ""
        ' Need to read the license key, Find the first number in the license key (Company Int) & store it in CompanyInt
        sTemp = gsLicenseKey.Substring(27, 1)
        If IsNumeric(sTemp) = True Then
            sCompanyInt = sTemp
        End If

        '  This is to get the second number (Company Int) in the license key
        sTemp = gsLicenseKey.Substring(26, 1)
        If IsNumeric(sTemp) = True Then
            sCompanyInt = sCompanyInt & sTemp
        End If

        ' Get the fifth number in the license key
        sTemp = gsLicenseKey.Substring(4, 1)
        If IsNumeric(sTemp) = True Then
            sCompanyInt = sCompanyInt & sTemp
        End If

        ' Get the fourth number in the license key
        sTemp = gsLicenseKey.Substring(3, 1)
        If IsNumeric(sTemp) = True Then
            sCompanyInt = sCompanyInt & sTemp
        End If

        ' Compare the company int from the username & the username from the license key
        ' If they are the same, then continue on with the setup, if different, throw an error

        If IsNumeric(sCompanyInt) = True Then
            If CInt(sCompanyInt) = miInputtedCompanyName Then
                ' use the license key information
                ReadCompanyInfoFromKey = True
            Else
                ReadCompanyInfoFromKey = False
            End If
            AddLine("ReadCompanyInfoFromKey is valid", 1)
        Else
            ReadCompanyInfoFromKey = False ' this means that there was none of the numbers in the license key & the user name doesn't match
        End If
    End Function
    Private Function ErrorInKey(ByVal iMsg As Integer) As Boolean
        Dim msg As MsgBoxResult
        Select Case iMsg
            Case 1
                msg = MsgBox("The License Key entered does not match your inputted Company Name. Would you like to re-enter?", vbYesNo, "Warranty Information Reporting Setup")
            Case 2
                msg = MsgBox("The License Key you entered is invalid for MIR. Would you like to re-enter?", vbYesNo, "Warranty Information Reporting Setup")
            Case 3
                msg = MsgBox("The License Key entered has an incorrect date. Would you like to re-enter?", vbYesNo, "Warranty Information Reporting Setup")
            Case InvalidKey
                msg = MsgBox("The License Key you entered is invalid. Would you like to re-enter?", vbYesNo, "Warranty Information Reporting Setup")
            Case 5
                msg = MsgBox("The License Key you entered has an invalid company filter. Would you like to re-enter?", vbYesNo, "Warranty Information Reporting Setup")
        End Select
        If msg = MsgBoxResult.Yes Then
            Return True
        Else
            giLicenseKeyType = InvalidKey
            Return False
        End If
    End Function
    Private Function ReadProductCodeFromKey() As Boolean
        ' this is to get the product code (type of key) from the key
        ' 13-December-2018 Removed Anniversary product from this program
        Dim sTemp As String = gsLicenseKey.Substring(14, 1)
        If sTemp = "S" OrElse sTemp = "W" Then
            ReadProductCodeFromKey = True
            AddLine("ReadProductCodeFromKey is valid", 1)
        Else
            ReadProductCodeFromKey = False
        End If
    End Function
    Private Function ReadLicenseTypeFromKey(Optional ByVal bDate As Boolean = True) As Boolean
        ' this is to get the license type from the key
        Dim sTemp As String = gsLicenseKey.Substring(21, 1)
        AddLine("This is License Key Type: " & sTemp, 1)
        If sTemp = "F" Then
            giLicenseKeyType = 1
            ReadLicenseTypeFromKey = True
            AddLine("ReadLicenseTypeFromKey is valid", 1)
        ElseIf sTemp = "D" Or sTemp = "S" Then
            If ReadDateFromKey() = True Then
                ReadLicenseTypeFromKey = True
            Else
                ReadLicenseTypeFromKey = False
            End If
        Else
            ReadLicenseTypeFromKey = False
        End If

    End Function
    Private Function ReadDateFromKey() As Boolean
        Dim sMonth As String
        Dim sTemp As String
        Dim sDate As String

        sMonth = ""
        sDate = ""
        ' this is to get the character that is the month of the expiration date
        sTemp = gsLicenseKey.Substring(28, 1)
        ' convert month from letter to number
        ConvertLettertoNumber(sTemp, sMonth)
        'then add a "/" 
        sDate = sMonth & "/"
        AddLine("This is Month: " & sDate, 1)
        sTemp = gsLicenseKey.Substring(20, 1)
        'then the first character of the day
        sDate = sDate & sTemp
        AddLine("This is day 1: " & sTemp, 1)
        sTemp = gsLicenseKey.Substring(1, 1)
        'then the second character of the day
        AddLine("This is day 2: " & sTemp, 1)
        sDate = sDate & sTemp
        'then add a "/" 
        sDate = sDate & "/"
        ' this is to get the two characters that are the year of the expiration date
        sTemp = gsLicenseKey.Substring(12, 1)
        AddLine("This is year 1: " & sTemp, 1)
        sDate = sDate & "20"
        sDate = sDate & sTemp
        sTemp = gsLicenseKey.Substring(10, 1)
        AddLine("This is year 2: " & sTemp, 1)
        sDate = sDate & sTemp
        AddLine("This is date: " & sDate, 1)
        '
        ' Now, check if this date is a date, & if so, is it greater than today's date
        CheckDateFormatvsComputer(sDate)
        AddLine("After computer date format check the date is: " & sDate, 1)
        If IsDate(sDate) Then
            If CDate(sDate) > Now Then
                '   Set the Demo variable to true since the Demo date is greater than today
                giLicenseKeyType = 2
                Return True
            Else
                Return False 'this would be when the date in the license key is before (less than) today's date
            End If
        Else
            Return False 'this would be if the demo date isn't a date
        End If
    End Function
    Public Sub CheckDateFormatvsComputer(ByRef sDate As String)
        Dim dDate As Date = CDate("January 5, 2000")
        Dim sDay, sMonth As String
        sDay = dDate.ToShortDateString.Substring(0, 2)
        sMonth = dDate.ToShortDateString.Substring(0, 1)

        If sDay = "05" Or sMonth = "5" Then
            sDate = sDate.Substring(3, 2) & "/" & sDate.Substring(0, 2) & "/" & sDate.Substring(6)
        End If
    End Sub
    Private Sub ConvertLettertoNumber(ByVal sLetter As String, ByRef sNumber As String)

        Select Case sLetter
            Case "A"
                sNumber = "01"
            Case "B"
                sNumber = "02"
            Case "C"
                sNumber = "03"
            Case "D"
                sNumber = "04"
            Case "E"
                sNumber = "05"
            Case "F"
                sNumber = "06"
            Case "G"
                sNumber = "07"
            Case "H"
                sNumber = "08"
            Case "I"
                sNumber = "09"
            Case "J"
                sNumber = "10"
            Case "K"
                sNumber = "11"
            Case "L"
                sNumber = "12"
        End Select
    End Sub
    Private Function ReadVersionFromKey() As Boolean
        ' this is to get the version (MU, SU) from the key
        Dim sTemp As String
        Dim sCompanyInt As String = ""
        ' Need to read the license key, find the version number in the license key & store it in CompanyInt
        sTemp = gsLicenseKey.Substring(25, 1)

        If IsNumeric(sTemp) = True Then
            sCompanyInt = sTemp
        End If
        Dim sProductCode As String
        ' this is to get the product code (type of key) from the key
        sProductCode = gsLicenseKey.Substring(14, 1)
        AddLine("Product Code: " & sProductCode, 1)
        If sProductCode = "M" Then
            AddLine("Version: " & sCompanyInt, 1)
            AddLine("gsVersion: " + gsVersion, 1)
            If sCompanyInt = gsVersion.Substring(0, 1) Then
                ReadVersionFromKey = True
                AddLine("ReadVersion from key is valid", 1)
            Else
                ReadVersionFromKey = False
                AddLine("Version of License Key (" + sCompanyInt + ") doesn't match that of program (" + gsVersion, 1)
            End If
        ElseIf sCompanyInt = "3" Then
            ReadVersionFromKey = True
            AddLine("ReadVersionFromKey is valid", 1)
        Else
            ReadVersionFromKey = False
        End If


    End Function
    Function ReadLicenseFile() As Boolean
        ReadLicenseFile = False
        Try
            ' This code will take the .lic file created by this program or the one downloaded from Ralrato's web site 
            ' & extract the license (string value in Facilities\Misc\SubItem(LicenseKey) value) from it
            Dim sReadTxt = My.Computer.FileSystem.ReadAllText(gsLicenseFile)
            Dim iPos As Integer

            Dim iLoc = sReadTxt.IndexOf("LicenseKey")
            If iLoc > 0 Then
                Dim sTxt As String = sReadTxt.Substring(iLoc)
                iPos = sTxt.IndexOf(":")
                gsLicenseKey = (sTxt.Substring(iPos + 1)).Trim ' extract LicenseKey
                ' Now to parse CompanyName
                sReadTxt = sReadTxt.Substring(0, iLoc - 1)
                iPos = sReadTxt.IndexOf(":")
                sReadTxt = sReadTxt.Substring(iPos + 1)
                gsCompanyName = sReadTxt.Trim
                Dim sReturn As String = CheckLKThruWeb()
                If sReturn = "NoWebAccess" Then
                    If ParseInfoFromLicenseKey() Then
                        AddLine("License Key read from .lic file is valid", 1)
                        Return True
                    Else
                        AddLine("License Key File is incorrect", 3)
                        Return False
                    End If
                ElseIf sReturn = "Valid" Then
                    AddLine("Ralrato Webservice returned that this LK is Valid", 1)
                    AssignVariables()
                    Return True
                Else
                    AddLine("Velvofen webservice returned: " & sReturn, 2)
                    Return False
                End If
            End If
        Catch ex As Exception
            AddLine("License Key File is incorrect", 3)
            Return False
        End Try
    End Function
    Function CheckLKThruWeb() As String
        ' This function will check with the Ralrato web service to see if this license key is valid 
        ' Or if the computer don't have internet access it will check locally

        ' This line forces the program to use TLS 1.2, not 1 which won't work
        ' This will pass the LK, company Name, & the product ABV to the webservice & it will check w/ the database table which will return a value of valid or invalid and continue
        ' The URL of the webservice is entered in Web References instead of code
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Try
            Dim oClient As ES_Info.BasicHttpsBinding_IESInfo = New ES_Info.BasicHttpsBinding_IESInfo
            Dim oSearchInput As ES_Info.CompanyInput = New ES_Info.CompanyInput
            Dim oSearchReturn As String
            oClient.Timeout = 10000000
            oSearchInput.LK = gsLicenseKey
            oSearchInput.CompanyName = gsCompanyName
            oSearchInput.Product = "WIR"
            oSearchReturn = oClient.ValidLK(oSearchInput)
            AddLine("CheckLKThru: " & oSearchReturn, 1)
            Return oSearchReturn
        Catch ex As Exception
            AddLine("Error in CheckLK: " & ex.Message, 3)
            Return "NoWebAccess"
        End Try
    End Function
    Private Sub AssignVariables()
        GetDirectoryPath()
        goWQLConnection = ConnectToWMI("", "", "")
        GetDatabaseName()
        GetBaseFolder()
        DetermineSCCMVersion()
    End Sub
End Module
End Namespace
