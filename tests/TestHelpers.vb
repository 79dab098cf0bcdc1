Imports System.Configuration

''' <summary>
''' Points the client's config and log at copies in a fresh temp folder, and starts the client as a
''' process with a command line.
''' </summary>
Module TestHelpers

    Public ReadOnly BinDir As String = Path.GetDirectoryName(GetType(TestHelpers).Assembly.Location)

    Public Function NewTempDir() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "wirtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    ''' <summary>Gives the client a config copy and a log of its own; returns the folder.</summary>
    Public Function UseClientConfig() As String
        Dim sDir As String = NewTempDir()
        Dim sConfig As String = Path.Combine(sDir, "client.config")
        File.Copy(Path.Combine(BinDir, "WarrantyInformationReporting.exe.config"), sConfig)
        Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = sConfig}
        GlobalVariables.goConfig = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        GlobalVariables.gsLogFileName = Path.Combine(sDir, "WIRv3.log")
        Return sDir
    End Function

    ''' <summary>Runs the client exe under Mono with sArgs; TMPDIR puts its log in sTempDir.</summary>
    Public Function RunClient(ByVal sArgs As String, ByVal sTempDir As String) As Integer
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, "WarrantyInformationReporting.exe") & """ " & sArgs)
        psi.UseShellExecute = False
        psi.WorkingDirectory = sTempDir
        psi.EnvironmentVariables("TMPDIR") = sTempDir
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            p.WaitForExit(120000)
            Return p.ExitCode
        End Using
    End Function

    Public Function ReadLog(ByVal sDir As String) As String
        Return File.ReadAllText(Path.Combine(sDir, "WIRv3.log"))
    End Function

End Module
