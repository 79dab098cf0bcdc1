''' <summary>
''' The client's own jobs of starting: Proxy Details, the licence file, dates and the log.
''' </summary>
Public Class ClientStartTests

    <Fact>
    Public Sub ProxyDetails_SavesToConfig_AndSetProxyReadsThemBack()
        UseClientConfig()
        Dim f As New frmProxy
        f.Show()
        f.txtURL.Text = "http://proxy.test:3128"
        f.txtUser.Text = "bob"
        f.txtPassword.Text = "s3cret"
        f.btnOK.PerformClick()

        Dim oSettings = GlobalVariables.goConfig.AppSettings.Settings
        Assert.Equal("http://proxy.test:3128", oSettings("ProxyURL").Value)
        Assert.Equal("bob", oSettings("ProxyUser").Value)
        ' The config keeps the password in another form than the typed text, while the global
        ' holds it in plain text for use.
        Assert.NotEqual("s3cret", oSettings("ProxyPassword").Value)
        Assert.Equal("s3cret", GlobalVariables.gsProxyPassword)
        Assert.Contains("Proxy information detected.", File.ReadAllText(GlobalVariables.gsLogFileName))
    End Sub

    <Fact>
    Public Sub LicenseFile_ImportedThroughTheForm_ReachesTheConfig()
        Dim sDir As String = UseClientConfig()
        Dim sLic As String = Path.Combine(sDir, "Warranty.lic")
        File.WriteAllText(sLic, "CompanyName: Acme Corp" & vbCrLf & "LicenseKey: ABCD-1234" & vbCrLf)
        Dim f As New frmAddLicenseKey
        f.Show()
        f.txtLK.Text = sLic
        f.btnOK.PerformClick()

        Dim oSettings = GlobalVariables.goConfig.AppSettings.Settings
        Assert.Equal("ABCD-1234", oSettings("LicenseKey").Value)
        Assert.Equal("Acme Corp", oSettings("CompanyName").Value)
    End Sub

    <Fact>
    Public Sub SortDate_Branches()
        ' An empty date and "n/a" become the sentinels 1980-01-04 and 1980-01-02, which
        ' SetExitCode turns into exit codes 4 and 2.
        Assert.Equal("1980-01-04", WorkingCode.SortDate(""))
        Assert.Equal("1980-01-02", WorkingCode.SortDate("n/a"))
        ' A date in parentheses is read day first: 25.12.2020 gives 2020-12-25. A bare date
        ' followed by a time is read month first and written unpadded: 3/5/2021 gives 2021-3-5.
        ' Text that is not a date comes back unchanged.
        Assert.Equal("2020-12-25", WorkingCode.SortDate("Ends (25.12.2020 00:00:00) here"))
        Assert.Equal("2021-3-5", WorkingCode.SortDate("3/5/2021 10:00:00 AM<OFFSET>"))
        Assert.Equal("unknown", WorkingCode.SortDate("unknown"))
    End Sub

    <Fact>
    Public Sub CheckLogfile_RotatesPastTheLimit()
        Dim sDir As String = NewTempDir()
        GlobalVariables.gsLogFileName = Path.Combine(sDir, "WIRv3.log")
        File.WriteAllText(GlobalVariables.gsLogFileName, New String("x"c, 100))
        File.WriteAllText(Path.Combine(sDir, "WIRv3.lo_"), "old backup")

        ' A 100-character log under a 200 limit stays in place. Under a 50 limit it moves to .lo_,
        ' replacing the old backup, whose length becomes the log's 100 instead of the 10 of "old
        ' backup".
        GeneralModule.CheckLogfile(200)
        Assert.True(File.Exists(GlobalVariables.gsLogFileName))

        GeneralModule.CheckLogfile(50)
        Assert.False(File.Exists(GlobalVariables.gsLogFileName))
        Assert.Equal(100, New FileInfo(Path.Combine(sDir, "WIRv3.lo_")).Length)
    End Sub

End Class
