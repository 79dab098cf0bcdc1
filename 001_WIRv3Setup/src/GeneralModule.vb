Imports System.Management
Imports System.Management.Instrumentation
Imports System.Configuration
Imports Ionic.Zip
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports System.IO


Namespace WIRv3Setup
Module GeneralModule


    Dim msCurrentUser As String

    Public Declare Function GetUserName Lib "advapi32.dll" Alias _
        "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer


    Sub GetLogFilePath()

        Dim oRegKey As RegistryKey
        Dim oSMSKey As RegistryKey

        ' The 32-bit registry view is tried first; the 64-bit view is read only when the key is
        ' absent there.
        oRegKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        oSMSKey = oRegKey.OpenSubKey("SOFTWARE\Microsoft\SMS\Client\Configuration\Client Properties")
        If Not oSMSKey Is Nothing Then
            ' The registry value is joined with no separator, so it must already end with a
            ' backslash.
            gsLogFileName = oSMSKey.GetValue("Local SMS Path") & "logs\WIRv3_Setup.log"
            CheckForDirectoryAccess()
            oSMSKey.Close()
        Else
            oRegKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
            oSMSKey = oRegKey.OpenSubKey("SOFTWARE\Microsoft\SMS\Client\Configuration\Client Properties")

            If Not oSMSKey Is Nothing Then
                gsLogFileName = oSMSKey.GetValue("Local SMS Path", "") & "logs\WIRv3_Setup.log"

                'Check for access to this Directory.
                CheckForDirectoryAccess()

                oSMSKey.Close()
            Else
                ' Neither registry view holds the client key, so the log goes to the temp
                ' directory instead.
                FindTempDirectory()

            End If
        End If

    End Sub

    Sub AddIntroToLogFile()

        AddLine("::::::::::::::::::::::::::::::::::", 1)
        AddLine("Warranty Information Reporting Setup", 1)
        AddLine("Version: " + gsVersion, 1)
        AddLine("Ralrato Inc.", 1)
        AddLine(" ", 1)
        AddLine("Date: " & Date.Now(), 1)
        msCurrentUser = System.Windows.Forms.SystemInformation.UserName
        AddLine("Current User: " & msCurrentUser, 1)
        AddLine(" ", 1)
        gsComputerName = My.Computer.Name
        AddLine("Computer Name: " & gsComputerName, 1)
        AddLine("OS (Enviroment): " & System.Environment.Version.ToString, 1)

        AddLine("::::::::::::::::::::::::::::::::::", 1)
        GetWMIOS()
    End Sub

    ''' <summary>
    ''' Opening for write proves the folder is writable. OpenOrCreate leaves an empty log file
    ''' behind as a side effect.
    ''' </summary>
    Private Sub CheckForDirectoryAccess()

        Dim fstream As System.IO.FileStream

        Try
            fstream = New System.IO.FileStream(gsLogFileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fstream.Close()
        Catch ex As Exception

            'Does not have access to Local SMS_InstallFiles, get temp path
            FindTempDirectory()

            ' FindTempDirectory has already run, so this note goes into the temp log, not the
            ' unwritable one.
            AddLine(" ", 1)
            AddLine("Current User does not have permissions to Local SMS Path.", 1)

        End Try

    End Sub

    ''' <summary>
    ''' GetTempFileName creates a zero-byte file, and only its folder is kept. For
    ''' "C:\Temp\tmp1A2B.tmp" (length 19), the loop stops at index 7 with CharCount 12. Remove(7,
    ''' 12) then leaves "C:\Temp".
    ''' </summary>
    Private Sub FindTempDirectory()

        Dim Tmppath As String = ""
        Dim CurrentChar As String = ""
        Dim CharCount As Integer
        Dim FilePath As String
        Dim PathLength As Int32

        'Temp Directory
        Tmppath = My.Computer.FileSystem.GetTempFileName

        PathLength = Tmppath.Length

        'Remove the temp file name from Tmppath
        Do Until CurrentChar = Path.DirectorySeparatorChar Or PathLength = 1
            ' The PathLength = 1 bound ends the loop on a path with no separator instead of
            ' running past the start.
            PathLength -= 1
            CurrentChar = Tmppath.Substring(PathLength, 1)
            CharCount += 1
        Loop

        FilePath = Tmppath.Remove(PathLength, CharCount)
        My.Computer.FileSystem.DeleteFile(Tmppath)

        gsLogFileName = FilePath & "\WIRv3_Setup.log"

    End Sub


    ''' <summary>
    ''' gsLogFileName must be set before the first call. Each call opens, appends and closes the
    ''' file, so lines survive an abrupt exit.
    ''' </summary>
    Sub AddLine(ByVal Line As String, ByVal Type As Integer)

        Dim fstream As New System.IO.FileStream(gsLogFileName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        Dim writer As New System.IO.StreamWriter(fstream)
        Dim sComponent As String
        Dim sThread As String
        Dim sFileName As String
        Dim iSize As Integer


        ' OpenOrCreate puts the position at the start, so without this seek each line would
        ' overwrite the file's beginning.
        writer.BaseStream.Seek(0, System.IO.SeekOrigin.End)
        'Log Date, Time, Component, Message, Type
        sComponent = Application.ProductName
        ' Milliseconds, the time zone bias and the thread are written as fixed text, not read from
        ' the clock or the runtime.
        sThread = "0"
        sFileName = Application.ExecutablePath
        'Set max size of log file (2 MB), not exactly 2MB. More like 2MB + Length of last line added
        iSize = 2000000

        ' time format - hh:MM:ss.mss+ttt
        writer.WriteLine("<![LOG[" & Line & "]LOG]!><time=""" & Microsoft.VisualBasic.Right("0" & Hour(Now), 2) & ":" & Microsoft.VisualBasic.Right("0" & Minute(Now), 2) & ":" & Microsoft.VisualBasic.Right("0" & Second(Now), 2) & ".000+240"" date=""" & LogDate(Today) & """ component=""" & sComponent & """ context="""" type=""" & Type & """ thread=""" & sThread & """ file=""" & sFileName & """>")

        'clean up before we go
        'Evaluate the file size and create new file
        writer.Close()
        ' The size check runs after the writer is closed, so the length includes the new line and
        ' the file is not locked when it is moved.
        CheckLogfile(iSize)
    End Sub


    ''' <summary>
    ''' Only one older log is kept. Any earlier rotated copy is deleted before the current log is
    ''' renamed.
    ''' </summary>
    Sub CheckLogfile(ByVal logsize As Long)
        'Checks file size

        Dim sPath As String
        Dim oOldLog As System.IO.FileInfo

        sPath = gsLogFileName

        Dim oInFile As New System.IO.FileInfo(gsLogFileName)
        If oInFile.Length > logsize Then
            ' The rotated name swaps the last character for "_", so "WIRv3_Setup.log" becomes
            ' "WIRv3_Setup.lo_".
            sPath = sPath.Remove(sPath.Length - 1) & "_"
            oOldLog = New System.IO.FileInfo(sPath)
            oOldLog.Delete()
            Dim myLog As New System.IO.FileInfo(gsLogFileName)
            myLog.MoveTo(sPath)
        End If

    End Sub


    ''' <summary>
    ''' Month and day are not zero-padded. The order is month-day-year.
    ''' </summary>
    Function LogDate(ByVal sDate As String) As String
        'Set and return the date
        Dim sDay As String
        Dim sMonth As String
        Dim sYear As String

        sDay = DateAndTime.Day(CDate(sDate))
        sMonth = DateAndTime.Month(CDate(sDate))
        sYear = DateAndTime.Year(CDate(sDate))

        LogDate = sMonth & "-" & sDay & "-" & sYear

    End Function


    Sub GetWMIOS()
        Dim mc As New ManagementObjectSearcher
        Dim ob As New ManagementObject
        mc.Query.QueryString = "Select * from win32_OperatingSystem"
        For Each ob In mc.Get()
            Dim OSName As String = ob("name").ToString
            Dim OSVer As String = ob("version").ToString
            AddLine("OS (WMI)): " + OSName, 1)
            AddLine("OS version: " + OSVer, 1)
        Next
    End Sub

    ''' <summary>
    ''' The key is fixed here, so only text encrypted by EncryptString128Bit with the same key
    ''' string comes back readable.
    ''' </summary>
    Function Decrypt(vstrStringToBeDecrypted As String) As String

        'This procedure uses the Rijndael algorithm to decrypt text
        'If you use this function, you must import the following Namespaces:
        '     System.IO
        '     System.Security.Cryptography
        '     System.Text

        'Dimension necessary variables
        Dim vstrDecryptedString As String
        Dim vstrEncryptionKey As String
        Dim vstrTempKey As String = String.Empty
        Dim vbytDE() As Byte
        ' This IV must stay byte-for-byte identical to the one in EncryptString128Bit, or
        ' decryption gives wrong output.
        Dim vbytIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim vbytTemp() As Byte
        Dim vbytKey() As Byte

        Dim vintTempKeyLength As Integer
        Dim vintCount As Integer
        Dim vmsInStream As MemoryStream
        Dim csvCryptStream As CryptoStream

        'Create a new instance of the RijndaelManaged class
        'This generates a new key and initialization vector (IV)
        Dim objRijndaelAES As New RijndaelManaged

        'Set the encryption key
        vstrEncryptionKey = "ENCRYPTION_KEY_PLACEHOLDER"

        'This takes the incomming string and makes it into an array of bytes
        vbytDE = Convert.FromBase64String(vstrStringToBeDecrypted)

        'Checks to see if Key is 32 characters or more, and truncates it if necessary
        vintTempKeyLength = Len(vstrEncryptionKey)
        ' The key is forced to exactly 32 ASCII characters, which RijndaelManaged uses as a
        ' 256-bit key. A 10-character key gets 22 "X" appended. This rule must match
        ' EncryptString128Bit.
        If vintTempKeyLength >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)
        Else
            vintTempKeyLength = Len(vstrEncryptionKey)
            vintCount = 32 - vintTempKeyLength
            vstrEncryptionKey = vstrEncryptionKey & StrDup(vintCount, "X")
        End If

        'Convert the key into a byte array
        vbytKey = Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)

        'Create a new array for the decrypted characters to go in
        ReDim vbytTemp(vbytDE.Length)

        'Create a new MemoryStream using the passed array of encrypted data
        vmsInStream = New MemoryStream(vbytDE)

        'Define the CryptoStream by passing in the memory stream,
        'the decryptor generated using the key and IV and a StreamReader
        Try
            'Create a new instance of the CryptoStream class using vmsInStream
            'Then use the CreateDecryptor function to generate a new Decryptor
            'and pass in the Key and IV used to encrypt the string in the first place
            csvCryptStream = New CryptoStream(vmsInStream, objRijndaelAES.CreateDecryptor(vbytKey, vbytIV), CryptoStreamMode.Read)

            'Read in the encrypted byte array using the CryptoStream object (decrypt)
            csvCryptStream.Read(vbytTemp, 0, vbytTemp.Length)
            csvCryptStream.FlushFinalBlock()
            vmsInStream.Close()
            csvCryptStream.Close()
        Catch
            'If we are here, probably don't have the permissions to read this value, so just pass thru.
        End Try

        'Convert the byte array of decrypted characters back into a string
        'Also strip off the stuff from the end of the string to get the unencrypted text
        vstrDecryptedString = StripNullCharacters(Encoding.ASCII.GetString(vbytTemp))

        Return vstrDecryptedString

    End Function


    ''' <summary>
    ''' The output is Base64, so it can be stored as plain text in the config file and passed to
    ''' Decrypt later.
    ''' </summary>
    Function EncryptString128Bit(vstrTextToBeEncrypted As String, vstrEncryptionKey As String) As String

        'This procedure uses the Rijndael algorithm to encrypt text.

        'Passed variables:
        '    vstrTextToBeEncrypted   ' The string to be encrypted.
        '    vstrEncryptionKey       ' The key with which to encrypt.

        'Dimension variables
        Dim vbytIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim vbytKey() As Byte
        Dim vbytEncryptedArray() As Byte
        Dim vintTempKeyLength As Int32
        Dim vintCount As Int32
        Dim vbytTextArrayToBeEncrypted() As Byte
        Dim vmsMemoryStream As New MemoryStream
        Dim vcsCryptoStream As CryptoStream

        'Remove unwanted Null characters from the end of the string
        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)

        'Convert the string to be encrypted into a byte array
        vbytTextArrayToBeEncrypted = Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.ToCharArray)

        'Check variables - the key is limited here to 32 characters.
        'If it isover that length it gets chopped, if it is under length it gets padded with "X".
        vintTempKeyLength = Len(vstrEncryptionKey)
        ' Same 32-character truncate-or-pad rule as Decrypt. Changing either side alone breaks
        ' round trips.
        If vintTempKeyLength >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)
        Else
            vintTempKeyLength = Len(vstrEncryptionKey)
            vintCount = 32 - vintTempKeyLength
            vstrEncryptionKey = vstrEncryptionKey & StrDup(vintCount, "X")
        End If

        'Convert the key into a byte array
        vbytKey = Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)

        'Create a new instance of the RijndaelManaged class
        Dim objRijndaelAES As New RijndaelManaged
        Try
            'Create a new instance of the CryptoStream class using vmsMemoryStream
            'Then use the CreateEncryptor function to generate a new Encryptor
            'and pass in the Key and IV to use for encryption
            vcsCryptoStream = New CryptoStream(vmsMemoryStream, objRijndaelAES.CreateEncryptor(vbytKey, vbytIV), CryptoStreamMode.Write)

            'Encrypt the string and return it as a byte array
            vcsCryptoStream.Write(vbytTextArrayToBeEncrypted, 0, vbytTextArrayToBeEncrypted.Length)
            vcsCryptoStream.FlushFinalBlock()

            'Get the byte array of the encrypted data
            vbytEncryptedArray = vmsMemoryStream.ToArray
            vmsMemoryStream.Close()
            vcsCryptoStream.Close()

        Catch
            'If we are here, probably don't have the permissions to change this value. Just pass thru
        End Try

        'Return the string to the calling procedure
        Return Convert.ToBase64String(vbytEncryptedArray)

    End Function

    ''' <summary>
    ''' Decrypt relies on this to drop the zero bytes left in its buffer past the decrypted text.
    ''' </summary>
    Function StripNullCharacters(vstrStringWithNulls As String) As String

        'This function strips all unwanted paddding (Null) characters
        'from a string

        Dim vintPosition As Int32
        Dim vstrStringWithoutNulls As String

        'Initialise variables
        vstrStringWithoutNulls = vstrStringWithNulls
        vintPosition = 1

        'Find the Nulls and remove them
        Do While vintPosition > 0
            vintPosition = InStr(vintPosition, vstrStringWithNulls, vbNullChar)
            If vintPosition > 0 Then
                vstrStringWithoutNulls = vstrStringWithoutNulls.Substring(0, vintPosition - 1) & vstrStringWithoutNulls.Substring(vintPosition)
            End If

            If vintPosition > vstrStringWithoutNulls.Length Then
                Exit Do
            End If
        Loop

        Return vstrStringWithoutNulls

    End Function
    ''' <summary>
    ''' sValue is ByRef. If the key is missing or reading fails, the caller's existing value is left
    ''' unchanged and an error line is logged.
    ''' </summary>
    Sub ReadFromConfig(ByVal sName As Object, ByRef sValue As Object)

        Try
            sValue = goConfig.AppSettings.Settings(sName).Value
        Catch ex As Exception
            AddLine("Error Handler Triggered in ReadFromConfig", 3)
        End Try

    End Sub

    ''' <summary>
    ''' Only an existing appSettings key can be updated. A missing key raises an error that is
    ''' caught and logged, and nothing is saved.
    ''' </summary>
    Sub SaveToConfig(ByVal sName As Object, ByVal sValue As Object)

        Try

            goConfig.AppSettings.Settings(sName).Value = sValue
            goConfig.Save(System.Configuration.ConfigurationSaveMode.Full)
            ' Without the refresh, ConfigurationManager would keep returning the values cached
            ' before the save.
            System.Configuration.ConfigurationManager.RefreshSection("appSettings")

        Catch ex As Exception
            AddLine("Error Handler Triggered in SaveToConfig", 3)
        End Try

    End Sub

    Public Sub CleanServer()

        ' Check for Instance Name
        Dim iInstance As Integer
        ' "SERVER\INSTANCE" becomes "SERVER". IndexOf > 0 leaves a name that starts with a
        ' backslash untouched.
        iInstance = gsServer.IndexOf("\")
        If iInstance > 0 Then
            gsServer = gsServer.Substring(0, iInstance)
        End If

    End Sub

    Public Sub RunTimerForOneMinute()
        AddLine("Waiting for SQL view to create.", 1)
        ' This blocks the calling thread for the full 60 seconds. On the UI thread, the form stops
        ' responding meanwhile.
        Threading.Thread.Sleep(60000)
    End Sub

    Public Sub CheckForCommandLines()
        'Check for any command lines:
        gsCommandLine = Command.ToString()

        'Shipping Non-RBAC reports, instead of checking for SCCM 2007 or higher then exclude these Views. Now we can check for /NORBAC and EXCLUDE these views.
        If ReadCommandLine("/NORBAC") Then
            ' The /NORBAC switch forces the "CM12" value here regardless of any version detected
            ' elsewhere.
            gsSCCMVer = "CM12"
            AddLine("Command line in place to create Non-RBAC reports", 1)
        End If

    End Sub

    ''' <summary>
    ''' Only the command line is uppercased, so the switch passed in must be uppercase. The match is
    ''' a substring test, so a longer switch with the same prefix also matches. The result is a
    ''' boxed Boolean.
    ''' </summary>
    Public Function ReadCommandLine(ByVal sStringToBeSearched As String)

        Dim ReturnValue As Object

        'Check the command line for the switch
        If gsCommandLine.ToUpper.Contains(sStringToBeSearched) Then
            ReturnValue = True
        Else
            ReturnValue = False
        End If

        Return ReturnValue

    End Function

End Module
End Namespace
