Imports Microsoft.Win32
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Management
Imports System.Security.Cryptography
Imports System.Web
Imports System.Configuration

''' <summary>
''' Shared helpers for the program: they turn command-line switches into global flags, read and
''' write appSettings, encrypt and decrypt strings, append lines to a log file, choose where that
''' log lives, and gather the user name, OS details and a random digit string. GetCommandLines
''' should run before anything reads the switch flags, and GetLogFilePath should set gsLogFileName
''' before AddLine is relied on, because every logging call writes to that path. AddLine appends one
''' line and then calls CheckLogfile, which moves the file to a single backup once it passes the
''' size limit. EncryptString128Bit and Decrypt share the same key padding and fixed IV, so each
''' reverses the other.
''' </summary>
Module GeneralModule

    ''' <summary>
    ''' Win32 ANSI user-name call: lpBuffer is filled in place, and nSize carries the buffer size in
    ''' characters.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Int32

    '**************************************************           '
    '*  Function: ReadCommandLine                     *           '
    '*  Creation Date: June 29 2005                   *           '
    '*  Revision Date: June 30 2005                   *           '
    '*  Action: Check to see if there is a command    *           '
    '*  line is present or not.                       *           '
    '**************************************************           '
    Function ReadCommandLine(ByVal sStringToBeSearched As String)
        Try
            ' Only the command line is upper-cased, so callers must pass the switch in upper case;
            ' this is a substring test, so the switch counts as present wherever that text
            ' appears.
            If gsCommandLine.ToUpper().Contains(sStringToBeSearched) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Sub GetCommandLines()
        Try
            ' Command() returns the arguments without the executable path; every switch test below
            ' reads this stored copy.
            gsCommandLine = Command() 'Read the command line
            gbVerbose = ReadCommandLine("/VERBOSE")
            gbDeleteWMIClass = ReadCommandLine("/DELETEWIRCLASS")
            gbWriteToXML = ReadCommandLine("/XML")
            gbForceOverwrite = ReadCommandLine("/FORCEOVERWRITE")
            ' gbReadWMI starts as True, and both /DONTREADWMICLASS and /AUTO can only turn it off,
            ' never back on.
            If ReadCommandLine("/DONTREADWMICLASS") Then gbReadWMI = False
            gbLaunchedWithAuto = ReadCommandLine("/AUTO")
            If gbLaunchedWithAuto = True Then gbReadWMI = False
            gbWhereisLog = ReadCommandLine("/WHEREISMYLOGFILE")
            ' Value switches take the form /NAME"value": presence is checked first, then the
            ' quoted text is pulled out by passing the upper-case name without its slash.
            If ReadCommandLine("/WEBSERVICE") = True Then gsWebService = ReadInfofromCommandLine("WEBSERVICE")
            If ReadCommandLine("/WEBTRANSPORT") = True Then gsSecurity = ReadInfofromCommandLine("WEBTRANSPORT")
            If ReadCommandLine("/KEY") = True Then gsLicenseKey = ReadInfofromCommandLine("KEY")
            If ReadCommandLine("/CO") = True Then gsCompanyName = ReadInfofromCommandLine("CO")
            If ReadCommandLine("/REMOTEPC") = True Then gsRemotePC = ReadInfofromCommandLine("REMOTEPC")
            If ReadCommandLine("/OUTPUT") = True Then gbOutputReturnedInfo = True
            If ReadCommandLine("/RESETDATA") = True Then gbResetData = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans the raw command line one character at a time as a small state machine. A slash outside
    ''' a value starts collecting a switch name. The next double quote compares that name with
    ''' sSwitch, and on a match the text up to the following quote is returned. Example with sSwitch
    ''' "KEY" and /CO"abc" /KEY"12": "CO" does not match and is dropped, "abc" is not collected, and
    ''' "12" is returned. A space before the quote, as in /KEY "12", makes the collected name "KEY "
    ''' and no match occurs.
    ''' </summary>
    Function ReadInfofromCommandLine(ByVal sSwitch As String)
        Const cForwardSlash = "/"
        Const cDoubleQuotes = """"
        Dim sCommandLine As String = ""
        Dim i As Integer 'Use this variable to loop of the length of the command string.
        Dim sLetter As String = "" 'Use this variable to read one letter at a time from the string.
        Dim sString As String = "" 'Declare a string and initialize it to empty.
        Dim bReadSwitch As Boolean = False
        Dim bGetInfo As Boolean = False

        ' The return value stays False only if an exception ends the scan before either return is
        ' set.
        ReadInfofromCommandLine = False 'Default return
        Try
            sCommandLine = Command() 'Store the command line.
            For i = 0 To sCommandLine.Length - 1 '0 is added since i starts from zero nevertheless the length of the string starts counting from 1 - We need to subtract 1 from the length of the string so that our code makes sense
                sLetter = sCommandLine.Substring(i, 1) 'Get one letter at a time from the string.
                If sLetter = cForwardSlash And bGetInfo = False Then 'Do we have a forward slash outside the value?
                    bReadSwitch = True 'Yes, set the variable to TRUE.
                    sString = "" 'Make sure you empty the variable.
                ElseIf sLetter = cDoubleQuotes And bReadSwitch = True Then
                    ' Only the collected name is upper-cased, so sSwitch itself must already be
                    ' upper case.
                    If sSwitch = sString.ToUpper() Then
                        bReadSwitch = False
                        bGetInfo = True
                        sString = ""
                    Else
                        bReadSwitch = False
                        sString = ""
                    End If
                Else
                    ' The closing quote of the wanted value ends the scan, and the quotes
                    ' themselves are never part of the result.
                    If sLetter = cDoubleQuotes And bGetInfo = True Then
                        ReadInfofromCommandLine = sString 'Return the piece of information that was needed.
                        Exit Function
                    End If
                    If bReadSwitch = True Or bGetInfo = True Then
                        sString = sString & sLetter
                    End If
                End If
            Next i
            ' Reached when no matching switch was followed by a closing quote.
            ReadInfofromCommandLine = "" 'Nothing was found
        Catch ex As Exception
            AddLine("Error Handler Triggered in ReadInfoFromCommandLine", 3)
        End Try
    End Function

    ''' <summary>
    ''' sValue is ByRef, so the caller's variable changes only when the key exists; a missing key
    ''' makes Settings(sName) Nothing, the .Value access throws, and the error is logged with sValue
    ''' left unchanged.
    ''' </summary>
    Sub ReadFromConfig(ByVal sName, ByRef sValue)
        Try
            sValue = goConfig.AppSettings.Settings(sName).Value
        Catch ex As Exception
            AddLine("Error Handler Triggered in ReadFromConfig: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Only an existing key can be updated, because a missing one throws and is logged. Save writes
    ''' the exe config file, and RefreshSection makes later ConfigurationManager reads see the new
    ''' value.
    ''' </summary>
    Sub SaveToConfig(ByVal sName, ByVal sValue)
        Try
            goConfig.AppSettings.Settings(sName).Value = sValue
            goConfig.Save(ConfigurationSaveMode.Full)
            ConfigurationManager.RefreshSection("appSettings")
        Catch ex As Exception
            AddLine("Error Handler Triggered in SaveToConfig: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses EncryptString128Bit: it decodes from Base64, applies the same key normalisation and
    ''' IV, and reads through a decrypting CryptoStream into a buffer. A decryption error is
    ''' swallowed, and the result is then whatever the buffer holds after null stripping.
    ''' </summary>
    Function Decrypt(ByVal vstrStringToBeDecrypted As String, _
ByVal vstrDecryptionKey As String) As String

        Dim bytDataToBeDecrypted() As Byte
        Dim bytTemp() As Byte
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62}
        Dim objRijndaelManaged As New  _
        System.Security.Cryptography.RijndaelManaged()
        Dim strReturnString As String = String.Empty
        Dim bytKey() As Byte
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim objMemoryStream As IO.MemoryStream
        Dim objCryptoStream As CryptoStream

        bytDataToBeDecrypted = Convert.FromBase64String(vstrStringToBeDecrypted)
        ' The key is normalised to exactly 32 characters, as in encryption, so both sides derive
        ' the same 256-bit key.
        intLength = Len(vstrDecryptionKey)
        ' Make sure that the key is 32 bytes long. Pad with Xs if it is less than 32,
        ' or truncate it if it is greater than 32.
        If intLength >= 32 Then
            vstrDecryptionKey = Strings.Left(vstrDecryptionKey, 32)
        Else
            intLength = Len(vstrDecryptionKey)
            intRemaining = 32 - intLength
            ' Example: key "abc" has length 3, so 29 "X" characters are appended to reach 32.
            vstrDecryptionKey = vstrDecryptionKey & StrDup(intRemaining, "X")
        End If

        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrDecryptionKey.ToCharArray)
        ' The buffer is one byte longer than the ciphertext, which is never shorter than the
        ' padded plaintext; unused bytes stay zero and are removed at the end.
        ReDim bytTemp(bytDataToBeDecrypted.Length)
        objMemoryStream = New IO.MemoryStream(bytDataToBeDecrypted)

        Try
            ' Create the stream.
            objCryptoStream = New System.Security.Cryptography.CryptoStream(objMemoryStream, _
            objRijndaelManaged.CreateDecryptor(bytKey, bytIV),  _
            System.Security.Cryptography.CryptoStreamMode.Read)
            ' Read the stream.
            objCryptoStream.Read(bytTemp, 0, bytTemp.Length)
            objCryptoStream.FlushFinalBlock()
            ' Clean up.
            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch
            ' Error
        End Try

        ' The zero bytes left in the buffer decode as null characters, and StripNullCharacters
        ' drops them, leaving only the plaintext.
        Decrypt = StripNullCharacters(System.Text.Encoding.ASCII.GetString(bytTemp))

    End Function

    ''' <summary>
    ''' Takes the same key to 32 ASCII bytes (a 256-bit key) with the RijndaelManaged default
    ''' 128-bit block, which matches the 16-byte IV. The output is Base64 text, so it can be stored
    ''' in config and passed back to Decrypt.
    ''' </summary>
    Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String, _
 ByVal vstrEncryptionKey As String) As String

        Dim bytValue() As Byte
        Dim bytKey() As Byte
        Dim bytEncoded() As Byte
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62}
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim objMemoryStream As New System.IO.MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objRijndaelManaged As System.Security.Cryptography.RijndaelManaged

        ' Make sure that the key is 32 bytes long. Pad with Xs if it is less than 32,
        ' or truncate it if it is greater than 32.
        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)
        ' Nulls are stripped first, so the null stripping in Decrypt cannot remove real data;
        ' ASCII encoding turns any non-ASCII character into "?".
        bytValue = System.Text.Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.ToCharArray)
        intLength = Len(vstrEncryptionKey)

        If intLength >= 32 Then
            vstrEncryptionKey = Strings.Left(vstrEncryptionKey, 32)
        Else
            intLength = Len(vstrEncryptionKey)
            intRemaining = 32 - intLength
            vstrEncryptionKey = vstrEncryptionKey & StrDup(intRemaining, "X")
        End If

        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)
        objRijndaelManaged = New System.Security.Cryptography.RijndaelManaged

        ' Create encryptor and stream objects.
        Try
            objCryptoStream = New  _
            System.Security.Cryptography.CryptoStream(objMemoryStream,  _
            objRijndaelManaged.CreateEncryptor(bytKey, bytIV),  _
            System.Security.Cryptography.CryptoStreamMode.Write)

            objCryptoStream.Write(bytValue, 0, bytValue.Length)
            ' FlushFinalBlock writes the last padded block; ToArray must come after it, or the
            ' ciphertext would be missing its final block.
            objCryptoStream.FlushFinalBlock()

            bytEncoded = objMemoryStream.ToArray

            ' Clean up.
            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch
            ' Error
        End Try

        ' Return the encrypted byte array as a string.
        Return System.Convert.ToBase64String(bytEncoded)

    End Function

    ''' <summary>
    ''' Removes every null character in place. InStr is 1-based, and after a removal the next
    ''' character shifts into the same position, so the search resumes from there. Example: "a",
    ''' null, null, "b" finds 2, becomes "a", null, "b", finds 2 again, becomes "ab", and the next
    ''' search returns 0.
    ''' </summary>
    Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String

        Dim intPosition As Integer
        Dim strStringWithOutNulls As String
        intPosition = 1
        strStringWithOutNulls = vstrStringWithNulls
        ' Test for the null character and get its position.
        Do While intPosition > 0
            intPosition = InStr(intPosition, strStringWithOutNulls,  _
            vbNullChar)

            ' If a null is found, remove it from the string.
            If intPosition > 0 Then
                strStringWithOutNulls = strStringWithOutNulls.Substring(0, intPosition - 1) & strStringWithOutNulls.Substring(intPosition)
            End If

            ' If the length of the string is greater than the value of intposition, test again.
            If intPosition > strStringWithOutNulls.Length Then
                ' When the removed null was the last character, the position now lies past the end
                ' and nothing is left to test.
                Exit Do
            End If
        Loop

        StripNullCharacters = strStringWithOutNulls
    End Function


    ''' <summary>
    ''' Appends one line in a bracketed LOG format with time, date, component, type, thread and file
    ''' attributes. Callers here pass Type 1 for information and 3 for errors. Every failure is
    ''' swallowed, so logging never raises to callers. After each write, CheckLogfile limits the
    ''' file to 2,000,000 bytes.
    ''' </summary>
    Public Sub AddLine(ByVal Line As String, ByVal Type As Integer)
        Try
            Dim fs As New FileStream(gsLogFileName, FileMode.OpenOrCreate, FileAccess.Write) 'Add line and save file.
            Dim sw As New StreamWriter(fs)

            ' OpenOrCreate opens at offset 0, so without this seek each new line would overwrite
            ' the start of the existing log.
            sw.BaseStream.Seek(0, SeekOrigin.End)

            Dim component = Application.ProductName
            Dim context = "0"
            Dim file = Application.ExecutablePath
            Dim logsize As Integer = 2000000

            ' Each time part is padded to two digits, so 9:05:07 is written as "09:05:07",
            ' followed by a fixed ".000+240" suffix.
            sw.WriteLine("<![LOG[" & Line & "]LOG]!>" & "<time=""" & Right$("0" & Hour(DateAndTime.Now), 2) & ":" & Right$("0" & Minute(DateAndTime.Now), 2) & ":" & Right$("0" & Second(DateAndTime.Now), 2) & ".000+240"" date=""" & LogDate(DateAndTime.Today) & """ component=""" & component & """ context="""" type=""" & Type & """ thread=""" & context & """ file=""" & file & """>")
            sw.Close()
            CheckLogfile(logsize)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Once the log exceeds logsize, the last character of its name is replaced by "_" (WIRv3.log
    ''' becomes WIRv3.lo_), any older backup is deleted, and the current log is moved there. At most
    ''' one backup is kept, and the next AddLine starts a new file.
    ''' </summary>
    Public Sub CheckLogfile(ByVal logsize As Long)
        Try
            Dim logfilename As String = gsLogFileName
            Dim logfileinfo As New FileInfo(gsLogFileName)
            If logfileinfo.Length > logsize Then
                logfilename = logfilename.Remove(logfilename.Length - 1) & "_"
                Dim logbackup As New FileInfo(logfilename)
                logbackup.Delete()
                Dim logfile As New FileInfo(gsLogFileName)
                logfile.MoveTo(logfilename)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the log path from the "Local SMS Path" registry value under HKLM plus
    ''' "logs\WIRv3.log", which assumes that value ends with a separator. A missing key or any error
    ''' falls back to the temp directory.
    ''' </summary>
    Public Sub GetLogFilePath()
        Try
            Dim key As RegistryKey
            Dim reg As String = "Software\\Microsoft\\SMS\\Client\\Configuration\\Client Properties"
            key = Registry.LocalMachine.OpenSubKey(reg)
            If Not (key Is Nothing) Then
                gsLogFileName = key.GetValue("Local SMS Path", "") & "logs\WIRv3.log"
                ' Test-opens the file and switches to the temp directory if this user cannot write
                ' there.
                CheckForDirectoryAccess()
                key.Close()
            Else
                FindTempDirectory()
            End If
        Catch ex As Exception
            FindTempDirectory()
        End Try
        If gbVerbose = True Then AddLine("Log file path: " & gsLogFileName, 1)
    End Sub

    Private Sub CheckForDirectoryAccess()
        Dim fs As FileStream

        Try
            fs = New FileStream(gsLogFileName, FileMode.OpenOrCreate, FileAccess.Write)
            fs.Close()
        Catch ex As Exception
            FindTempDirectory()
            ' Runs after FindTempDirectory, so the message lands in the new temp-folder log.
            AddLine("Current User does not have permissions to Local SMS Path: " & gsLogFileName, 1)
        End Try
    End Sub

    ''' <summary>
    ''' GetTempFileName creates an empty temp file. The loop walks back from the end to the last
    ''' separator while counting removed characters in j, and Remove(i, j) strips the separator and
    ''' file name. Example: "C:\T\tmp1.tmp" stops at index 4 with j = 9, leaving "C:\T", so the log
    ''' becomes "C:\T\WIRv3.log". The temp file is then deleted.
    ''' </summary>
    Private Sub FindTempDirectory()
        Dim sString As String
        Dim sLetter As String
        Dim i, j As Integer

        Try
            sLetter = ""
            sString = My.Computer.FileSystem.GetTempFileName
            i = sString.Length
            Do Until sLetter = Path.DirectorySeparatorChar Or i = 1
                i -= 1
                sLetter = sString.Substring(i, 1)
                j += 1
            Loop
            gsLogFileName = sString.Remove(i, j) & "\WIRv3.log"
            My.Computer.FileSystem.DeleteFile(sString)
        Catch ex As Exception
            gsLogFileName = "C:\WIRv3.log"
        End Try
    End Sub

    ''' <summary>
    ''' Formats the date as month-day-year without zero padding; the value passes through a string
    ''' and CDate, so it relies on the current culture reading its own date format.
    ''' </summary>
    Function LogDate(ByVal sDate As String) As String
        Dim sDay As String = DateAndTime.Day(CDate(sDate))
        Dim sMonth As String = DateAndTime.Month(CDate(sDate))
        Dim sYear As String = DateAndTime.Year(CDate(sDate))
        Return (sMonth & "-" & sDay & "-" & sYear)
    End Function

    ''' <summary>
    ''' Writes a header block to the log; GetCurrentUser and GetCommandLines must run first, or the
    ''' user and command-line lines are blank.
    ''' </summary>
    Public Sub AddLogIntro()
        Try
            Dim sUser As String = gsCurrentUser

            AddLine("::::::::::::::::::::::::::::::::::", 1)
            AddLine("Warranty Information Reporting", 1)
            AddLine("Version: " & gsVersion, 1)
            AddLine("Ralrato Inc.", 1)
            AddLine(" ", 1)
            AddLine("Date: " & DateAndTime.Now, 1)
            AddLine("Computer Name: " & My.Computer.Name, 1)
            AddLine("Current User: " & sUser, 1)
            AddLine("Command Line: " & gsCommandLine, 1)
            If gbLaunchedWithAuto = True Then
                AddLine("Launched with Auto", 1)
            End If
            AddLine("OS (Enviroment): " & System.Environment.OSVersion.ToString, 1)
            GetWMIOS()
            AddLine(" ", 1)
            AddLine("::::::::::::::::::::::::::::::::::", 1)

        Catch ex As Exception
            AddLine("Error Handler Triggered in AddLogIntro: " & ex.Message, 3)
        End Try
    End Sub

    ''' <summary>
    ''' Queries WMI Win32_OperatingSystem and logs the name and version of each returned instance; a
    ''' failure is logged as type 3.
    ''' </summary>
    Private Sub GetWMIOS()

        Dim oSearcher As New ManagementObjectSearcher
        Dim oOS As New ManagementObject

        Dim sName As String
        Dim sVersion As String

        Try
            oSearcher.Query.QueryString = "Select * from win32_OperatingSystem"
            For Each oOS In oSearcher.Get
                sName = oOS.Item("name").ToString
                sVersion = oOS.Item("version").ToString
                AddLine("OS (WMI)): " & sName, 1)
                AddLine("OS version: " & sVersion, 1)
            Next
        Catch ex As Exception
            AddLine("Error in GetWMIOS: " & ex.Message, 3)
        End Try
    End Sub

    Sub GetCurrentUser()
        Try
            ' Fills a 50-character buffer; the API writes the name followed by a null, and
            ' everything from that null onward is cut off.
            gsCurrentUser = New String(" "c, 50)
            Call GetUserName(gsCurrentUser, 50)
            ' Remove the trailing null characters from the username returned by the API call.
            gsCurrentUser = gsCurrentUser.Substring(0, gsCurrentUser.IndexOf(Chr(0)))
        Catch ex As Exception
            AddLine("Error Handler Triggered in GetCurrentUser", 3)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a missing license key. In /AUTO mode no UI is shown: it logs the problem and sets
    ''' the reliability value 121 and company "No License". Interactively, Yes opens the key form,
    ''' and No sets the same two values and then shows the main form modally.
    ''' </summary>
    Public Sub RunThruEvaluation()
        Try
            If gbLaunchedWithAuto Then
                AddLine("Error: No License Key, run with Auto.", 1)
                giReliability = 121
                gsCompanyName = "No License"
            Else
                Dim MsgResults As MsgBoxResult = MsgBox("A License Key does not exist. Would you like to input one?", MsgBoxStyle.YesNo)
                If MsgResults = MsgBoxResult.Yes Then
                    frmAddLicenseKey.ShowDialog()
                Else
                    giReliability = 121
                    gsCompanyName = "No License"
                    frmMain.ShowDialog()
                End If
            End If
        Catch Ex As Exception
            AddLine("Error in RunThruEvaluation: " & Ex.Message, 3)
        End Try

    End Sub

    Public Function GetRandom() As String
        Dim oRand As New System.Random 'call the random class

        Dim sRandom As String
        Dim sTempRandom As String = ""
        Dim nRand As Double

        Try
            ' Rnd returns a value in [0, 1), so the result lies between 1e15 and 1e16, the
            ' 16-digit range.
            nRand = Math.Floor(9000000000000000 * Rnd) + 1000000000000000
            nRand = Fix(nRand)
            sRandom = nRand.ToString() 'convert to a string
            ' The first 17 characters of the number's string form are copied, then the character
            ' at index 1 is dropped, and the last is forced to "1"; any exception returns "".
            For i As Integer = 0 To 16
                sTempRandom = sTempRandom & (sRandom.Substring(i, 1))
            Next i
            sTempRandom = sTempRandom.Substring(0, 1) & sTempRandom.Substring(2)
            sTempRandom = sTempRandom.Substring(0, sTempRandom.Length - 1) & "1" 'Make last char a 1
            GetRandom = sTempRandom
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module
