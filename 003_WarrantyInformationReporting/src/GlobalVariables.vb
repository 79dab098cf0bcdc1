Imports System.Configuration

''' <summary>
''' Process-wide state shared by all modules: switch flags set by GetCommandLines, the log path and
''' user used by logging, license and company values, web service client objects and the result
''' record. Module initialisers run once on first use: goConfig opens the exe configuration that
''' ReadFromConfig and SaveToConfig use, and gsVersion takes the assembly version. Fields without
''' initialisers start as Nothing or False until some routine assigns them.
''' </summary>
Module GlobalVariables

    Public gbVerbose As Boolean = False
    ''' <summary>
    ''' Starts as True; /DONTREADWMICLASS or /AUTO clears it in GetCommandLines.
    ''' </summary>
    Public gbReadWMI As Boolean = True
    Public gbWhereisLog As Boolean = False
    Public gsSN As String
    Public gsBBSN As String
    Public gsESN As String
    Public gsBIOSSN As String
    Public gsMSInfo_Model As String
    ''' <summary>
    ''' Set by GetLogFilePath or FindTempDirectory; AddLine and CheckLogfile both use this exact
    ''' path.
    ''' </summary>
    Public gsLogFileName As String
    Public gsCurrentUser As String
    Public gsCommandLine As String
    Public gbLaunchedWithAuto As Boolean
    Public gbDeleteWMIClass As Boolean
    Public gbWriteToXML As Boolean
    Public gbForceOverwrite As Boolean
    Public gbOutputReturnedInfo As Boolean
    Public gsClient As String
    Public gsWebPageSource As String
    Public gsURL As String
    Public gbOnline As Boolean = True
    Public gsRemotePC As String
    Public gsBiosDate As String
    Public giInputtedCompanyName As Integer
    Public gsProxyURL As String
    Public gsProxyUsername As String
    Public gsProxyPassword As String
    Public gbResetData As Boolean = False

    ''' <summary>
    ''' Opened once at startup; SaveToConfig writes through this same object, so later reads from it
    ''' see the saved values.
    ''' </summary>
    Public goConfig As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)

    ''' <summary>
    ''' Four groups of web service objects are created at startup: a plain and an _HTTPS variant for
    ''' each of two namespaces, each with input, output and service objects.
    ''' </summary>
    Public goWIREInput As New com.obvabex.WIREInputData
    Public goWIREOutput As New com.obvabex.WIREOutputData
    Public goWIREWeb As New com.obvabex.WIRE_Service

    Public goWIREInput_HTTPS As New com.obvabex_https.WIREInputData
    Public goWIREOutput_HTTPS As New com.obvabex_https.WIREOutputData
    Public goWIREWeb_HTTPS As New com.obvabex_https.WIRE_Service

    Public goWIROInput As New com.pritabex.WIREInputData
    Public goWIROOutput As New com.pritabex.WIREOutputData
    Public goWIROWeb As New com.pritabex.WIRE_Service

    Public goWIROInput_HTTPS As New com.pritabex_https.WIREInputData
    Public goWIROOutput_HTTPS As New com.pritabex_https.WIREOutputData
    Public goWIROWeb_HTTPS As New com.pritabex_https.WIRE_Service


    Public gsVersion As String = My.Application.Info.Version.ToString
    ''' <summary>
    ''' Defaults to 100; RunThruEvaluation sets it to 121 when no license key is supplied.
    ''' </summary>
    Public giReliability As Integer = 100
    Public gsWebService As String
    Public gsSecurity As String
    Public gsLicenseKey As String
    Public gsCompanyName As String
    ''' <summary>
    ''' Numeric error codes with distinct values 1 to 7, so a code identifies a single failure kind.
    ''' </summary>
    Public Const CompanyNameInputError As Integer = 1
    Public Const ProductCodeError As Integer = 2
    Public Const IncorrectDate As Integer = 3
    Public Const InvalidKey As Integer = 4
    Public Const InvalidCompanyFilter As Integer = 5
    Public Const InvalidVersion As Integer = 6
    Public Const WebServiceError As Integer = 7
    Public goWIRData As WIRData
    Public gbParsed As Boolean = False
    Public gsLicFile As String

    Public Structure ModelData
        Dim sModel As String
        Dim sType As String
    End Structure

    ''' <summary>
    ''' A value type, so assigning a WIRData copies every field. It groups hardware and software
    ''' start dates, end dates and status, model and serial details, and ten numbered headings and
    ''' fields.
    ''' </summary>
    Public Structure WIRData
        Dim sDescription As String
        Dim sHWEndDate As String
        Dim sHWStartDate As String
        Dim sHWDeliverables As String
        Dim sHWService As String
        Dim sHWServiceLevel As String
        Dim sHWStatus As String
        Dim sSWEndDate As String
        Dim sSWStartDate As String
        Dim sSWDeliverables As String
        Dim sSWService As String
        Dim sSWServiceLevel As String
        Dim sSWStatus As String
        Dim sModel As String
        Dim sSecondModel As String
        Dim sManufacturer As String
        Dim sSerialNumber As String
        Dim sLine As String
        Dim bVPC As Boolean
        Dim sHeading1 As String
        Dim sHeading2 As String
        Dim sHeading3 As String
        Dim sHeading4 As String
        Dim sHeading5 As String
        Dim sHeading6 As String
        Dim sHeading7 As String
        Dim sHeading8 As String
        Dim sHeading9 As String
        Dim sHeading10 As String
        Dim sField1 As String
        Dim sField2 As String
        Dim sField3 As String
        Dim sField4 As String
        Dim sField5 As String
        Dim sField6 As String
        Dim sField7 As String
        Dim sField8 As String
        Dim sField9 As String
        Dim sField10 As String
    End Structure

End Module
