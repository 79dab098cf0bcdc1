' Holds process-wide state that the setup's modules share, such as the log path, license and site
' data, report-server and proxy settings, parsed report lists and the opened application
' configuration. Routines such as GetLogFilePath, AddIntroToLogFile, CheckForCommandLines and
' CleanServer set these values, and other routines read them. AddLine opens gsLogFileName on every
' call, so GetLogFilePath must run before any logging. ReadFromConfig and SaveToConfig read and
' write goConfig.
Imports System.Configuration

Namespace WIRv3Setup
Module GlobalVariables

    'Version
    Public gsVersion = My.Application.Info.Version.ToString

    'LogFileName
    Public gsLogFileName As String

    'Computer Name
    Public gsComputerName As String

    'Activation Variables 
    Public gsLicenseFile As String
    Public gsCompanyName As String
    Public gsLicenseKey As String
    Public giLicenseKeyType As Integer

    'Global Variables
    Public gbSiteServer As Boolean
    Public gbCAS As Boolean
    Public gsSiteCode As String

    'MSI Location
    Public gsMSIDir As String
    Public gsDIR As String

    'WQL Globals
    Public goWQLConnection

    'SCCM Version
    Public gsSCCMVer As String


    'Reportmode & BIOMode XML filename
    Public gsXMLFile As String
    ''' <summary>
    ''' Both lists are created when the module initialises, so before any loading they are empty
    ''' rather than Nothing.
    ''' </summary>
    Public gLListofReports As List(Of Reports) = New List(Of Reports)
    Public gLBIReports As List(Of BIReports) = New List(Of BIReports)
    Public giTotalSQL As Integer

    Structure Reports

        Public sName As String
        Public bSRS As Boolean
        Public sFolder As String
        Public bHidden As Boolean
        Public iLink As Integer
        Public iEntryPoint As Integer
        Public iNumSQL As Integer
        Public iSQLEntryPoint As Integer

    End Structure

    Structure BIReports

        Public sName As String
        Public sFolder As String
        Public iVersion As Integer

    End Structure

    Structure SQL

        Public sName As String
        Public sDeclare As String
        Public sSQL As String
        Public sVersion As String
        Public sType As String
        Public sSchema As String

    End Structure

    ''' <summary>
    ''' No size is declared, so the array stays Nothing until something ReDims it.
    ''' </summary>
    Public goSQL() As SQL

    'Edit Mof Global
    Public gbEditMof As Boolean
    Public gsSMSDefMof As String

    'Create Reports bool
    Public gbCreateReports As Boolean

    'Create Package bool
    Public gbCreatePkg As Boolean

    'Report Server vars
    Public gsReportServerURI() As String
    ''' <summary>
    ''' CleanServer cuts this at the first backslash, so "SQL01\INST" becomes "SQL01", while a value
    ''' that starts with a backslash is left unchanged.
    ''' </summary>
    Public gsServer As String
    Public gsDB As String
    ''' <summary>
    ''' The integer 1433 is converted implicitly and stored as the string "1433".
    ''' </summary>
    Public gsPort As String = 1433
    Public gsSRSFolder As String
    Public gsSRSConnect() As String
    Public gsParentFolder As String
    Public gsSRSServer As String
    Public gbError As Boolean
    Public gbConnectedToRP As Boolean = False


    Public gbTrack As Boolean = True

    'Proxy vars
    Public gsProxyURL As String
    Public gsProxyUser As String
    Public gsProxyPassword As String

    'Proxy Bool
    Public gbProxy As Boolean
    ''' <summary>
    ''' ConfigurationUserLevel.None opens the configuration file that belongs to the executable, not
    ''' a per-user copy, and SaveToConfig saves back to that file.
    ''' </summary>
    Public goConfig As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)

    'Create View True/False Variable
    Public gbViewExists As Boolean

    'Command line variable
    Public gsCommandLine As String

    'License Key Types
    Public Const ValidLicenseKey As Integer = 1
    Public Const DateExpirerLicenseKey As Integer = 2
    Public Const EvaluationMode As Integer = 4

    'SQL Ver
    Public gsSQLVer As String

    'WMI Const
    Public Const wbemFlagReturnImmediately As Int32 = 16

End Module
End Namespace
