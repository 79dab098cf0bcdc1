Imports System.IO
Imports System.Management
Imports Microsoft.Win32

Namespace WIRv3Setup
Public Class frmMain
    Private mbMOFExists As Boolean = True
    Private mivalue As Integer

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Set Form Size
        Me.Height = 400
        Me.Width = 620
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        'Hide all child panels
        pnl6.Visible = False
        pnl5.Visible = False
        pnl1.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl0.Left = 3
        pnl0.Top = 12
        pnl0.Height = 400
        pnl0.Width = 600
        pic0.Top = 4
        pic0.Left = ClientSize.Width - (pic0.Width) * 1.2
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        If InStr(txtKey.Text.ToUpper(), ".LIC") <> 0 Then
            If MsgBox("Are you sure you would like to import this file?", MsgBoxStyle.YesNo, "Warranty Information Reporting Setup") = MsgBoxResult.Yes Then
                gsLicenseFile = txtKey.Text
                Me.Cursor = Cursors.WaitCursor
                If (ReadLicenseFile()) Then
                    LoadTracking()
                    pnl1.Visible = False
                    pnl5.Visible = False
                    pnl0.Visible = False
                    pnl2.Visible = False
                    pnl3.Visible = False
                    pnl4.Visible = False

                    'Set the panels back to Load location and size
                    pnl6.Left = 3
                    pnl6.Top = 12
                    pnl6.Height = 400
                    pnl6.Width = 600
                    pnl6.Visible = True

                Else
                    MsgBox("License Key in License file is invalid.", MsgBoxStyle.Information, "Warranty Information Reporting Setup")
                End If
            End If
        Else
            MsgBox("Invalid License File.", MsgBoxStyle.Information, "Warranty Information Reporting Setup")
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Application.Exit()
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim OpenFileDialog As OpenFileDialog = New OpenFileDialog
        Dim sLicFile As String

        With OpenFileDialog
            .Title = "Select the Warranty Information Reporting.lic file the contains the License Key."
            .FileName = "Warranty Information Reporting.lic"
            .Filter = "(*.lic)|*.lic"
        End With

        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            sLicFile = OpenFileDialog.FileName
            If My.Computer.FileSystem.FileExists(sLicFile) Then
                txtKey.Text = sLicFile
                cmdNext.Enabled = True
            End If
        End If
    End Sub

    Private Sub LoadTracking()
        rtbText.LoadFile(gsDIR + "\TelemetryDisclosure.rtf")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnNext6_Click(sender As Object, e As EventArgs) Handles btnNext6.Click
        If chkTrack.Checked = True Then
            gbTrack = True
        Else
            gbTrack = False
        End If

        WriteLKInfoToReg()
        LoadOptions()

        pnl6.Visible = False
        pnl5.Visible = False
        pnl0.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl1.Left = 3
        pnl1.Top = 12
        pnl1.Height = 400
        pnl1.Width = 600
        pnl1.Visible = True
        pic1.Top = 4
        pic1.Left = ClientSize.Width - pic1.Width * 1.2
    End Sub

    Private Sub btnBack6_Click(sender As Object, e As EventArgs) Handles btnBack6.Click
        pnl6.Visible = False
        pnl5.Visible = False
        pnl1.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl0.Left = 3
        pnl0.Top = 12
        pnl0.Height = 400
        pnl0.Width = 600
        pnl0.Visible = True
        pic0.Top = 4
        pic0.Left = ClientSize.Width - pic0.Width * 1.2
    End Sub

    Private Sub btnCancel6_Click(sender As Object, e As EventArgs) Handles btnCancel6.Click
        Application.Exit()
    End Sub

    Private Sub LoadOptions()
        Try

            Dim RegKey As Microsoft.Win32.RegistryKey
            Dim sSCCMDir As String
            Dim sMOF As String

            RegKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
            RegKey = RegKey.OpenSubKey("SOFTWARE\Microsoft\SMS\Setup")
            If Not RegKey Is Nothing Then
                sSCCMDir = CStr(RegKey.GetValue("Installation Directory"))
            Else
                RegKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                RegKey = RegKey.OpenSubKey("SOFTWARE\Microsoft\SMS\Setup")
                If Not RegKey Is Nothing Then sSCCMDir = CStr(RegKey.GetValue("Installation Directory"))
            End If
            If Not RegKey Is Nothing Then RegKey.Close()

            Select Case gsSCCMVer
                Case "CM07"
                    'This version of System Center has been detected. This option is set as default.
                    Label2.Visible = True
                    txtMOF.Enabled = True
                    cmdBrowse1.Enabled = True


                    'Set textbox to sms_def.mof
                    If sSCCMDir = "" Then
                        mbMOFExists = False
                    Else
                        sMOF = sSCCMDir + "\inboxes\clifiles.src\hinv\sms_def.mof"
                        If My.Computer.FileSystem.FileExists(sMOF) Then
                            txtMOF.Text = sMOF
                        End If

                        'Set textbox to default location
                        If sSCCMDir.IndexOfAny("Program Files") > 0 Then
                            Dim iPos As Integer = sSCCMDir.IndexOf("Program Files")
                        End If
                    End If

                Case "CM12", "CM12R2", "CM16"
                    'This version of System Center has been detected. This option is set as default.
                    ' 01/29/13 - DO not edit mof file for CM12...
                    chkEditMof.Text = "Configure Hardware Inventory to Import WIR Settings"
                    Label2.Visible = False
                    txtMOF.Enabled = False
                    cmdBrowse1.Enabled = False

                    AddLine("Installation Directory: " + sSCCMDir, 1)

                    'Since CM12R2 now also includes an SSRS, I am enabling the Reports
                    chkReports.Checked = True

                    If (gsSCCMVer = "CM12R2") Or (gsSCCMVer = "CM16") Then
                        chkNoRBAC.Enabled = True
                    End If
            End Select


            'Check to see if SRS is installed
            If CheckForSRS() = False Then
                AddLine("SRS Reporting Point does not exist on your system.", 2)
                chkReports.Checked = False
                chkReports.Enabled = False
            End If

        Catch ex As Exception
            AddLine("Error triggered in frmOptions_Load: " + ex.Message, 3)
        End Try

    End Sub

    Private Sub cmdNext1_Click(sender As Object, e As EventArgs) Handles cmdNext1.Click

        gbEditMof = chkEditMof.Checked

        'If chkEditMof.Checked = True and the text box to the mof is enabled, load the value to the gsSMSDefMof string
        If (chkEditMof.Checked = True) And (txtMOF.Enabled = True) Then

            Dim sMOF As String
            sMOF = txtMOF.Text

            If InStr(sMOF.ToLower(), "sms_def.mof") <> 0 Then
                gsSMSDefMof = sMOF
                AddLine("SMS_Def.mof file to be edited is: " + sMOF, 1)
                AddLine("MOF chosen to be edited: " + chkEditMof.Checked.ToString, 1)
            Else
                If mbMOFExists Then
                    MsgBox("The file chosen as the sms_def.mof is not a sms_def.mof. Please choose another file.", MsgBoxStyle.OkOnly, "Warranty Information Reporting Setup")
                    Exit Sub
                End If
            End If
        End If

        AddLine("MOF chosen to be edited: " + chkEditMof.Checked.ToString, 1)

        gbCreateReports = chkReports.Checked
        AddLine("Reports chosen to be created: " + chkReports.Checked.ToString, 1)

        gbCreatePkg = chkCreatePkg.Checked
        AddLine("Package chosen to be edited: " + chkCreatePkg.Checked.ToString, 1)

        gbProxy = chkProxy.Checked
        AddLine("Proxy: " + chkProxy.Checked.ToString, 1)

        If chkNoRBAC.Checked = True And chkNoRBAC.Enabled = True Then
            gsSCCMVer = "CM12"
            AddLine("Non-RBAC reports have been chosen to be installed.", 1)
        End If

        ReadNewXMLFileFormat()

        If gbCreateReports = True Then

            'Load the default connection string if the global variable is empty
            LoadSRS()

            pnl6.Visible = False
            pnl5.Visible = False
            pnl1.Visible = False
            pnl0.Visible = False
            pnl3.Visible = False
            pnl4.Visible = False

            'Set the panels back to Load location and size
            pnl2.Left = 3
            pnl2.Top = 12
            pnl2.Height = 400
            pnl2.Width = 600
            pnl2.Visible = True
            pic2.Top = 4
            pic2.Left = ClientSize.Width - pic2.Width * 1.2

        Else
            If gbProxy Then
                pnl6.Visible = False
                pnl5.Visible = False
                pnl4.Visible = False
                pnl2.Visible = False
                pnl1.Visible = False
                pnl0.Visible = False

                'Set the panels back to Load location and size
                pnl3.Left = 3
                pnl3.Top = 12
                pnl3.Height = 400
                pnl3.Width = 600
                pnl3.Visible = True
                pic3.Top = 4
                pic3.Left = ClientSize.Width - pic3.Width * 1.2
            Else
                'Show Progress Bar Form
                ShowProgess()
                'Click the OK button to run the setup
                RunSetup()
            End If
        End If
    End Sub

    Private Sub cmdCancel1_Click(sender As Object, e As EventArgs) Handles cmdCancel1.Click
        Application.Exit()
    End Sub

    Private Sub cmdBack1_Click(sender As Object, e As EventArgs) Handles cmdBack1.Click

        'Set Form Size
        Me.Height = 400
        Me.Width = 620

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        'Hide all child panels
        pnl5.Visible = False
        pnl1.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl0.Left = 3
        pnl0.Top = 12
        pnl0.Height = 400
        pnl0.Width = 600
        pnl0.Visible = True

    End Sub

    Private Sub cmdBrowse1_Click(sender As Object, e As EventArgs) Handles cmdBrowse1.Click
        Dim OpenFileDialog As OpenFileDialog = New OpenFileDialog
        Dim sMOF As String

        With OpenFileDialog
            .Title = "Select the sms_def.mof file you wish to modify."
            .InitialDirectory = txtMOF.Text
        End With

        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            sMOF = OpenFileDialog.FileName
            If My.Computer.FileSystem.FileExists(sMOF) Then
                txtMOF.Text = sMOF
            End If
        End If

        OpenFileDialog.Dispose()

    End Sub

    Private Sub LoadSRS()
        Dim iIndex As Integer

        If gsSCCMVer = "CM07" Then
            lstSRSConnect.Items.Clear()
            lstSRSConnect.Items.Add("https://" + gsServer + "/reportserver")
        Else
            'Clear Listbox
            lstSRSConnect.Items.Clear()
            'We will start with Index 1, not 0
            For iIndex = 1 To gsReportServerURI.Count() - 1
                lstSRSConnect.Items.Add(gsReportServerURI(iIndex))
            Next
        End If

        'Now check all the items in the box
        For iIndex = 0 To (lstSRSConnect.Items.Count - 1) Step 1
            lstSRSConnect.SetItemChecked(iIndex, True)
        Next
        txtSRSFolder.Text = gsSRSFolder + "/Warranty Information Reporting v3"
        txtPort.Text = gsPort
    End Sub

    Private Sub cmdNext2_Click(sender As Object, e As EventArgs) Handles cmdNext2.Click
        Dim iindex As Integer
        Dim bSite As Boolean = False

        For iindex = 0 To ((lstSRSConnect.CheckedItems.Count - 1)) Step 1
            ReDim Preserve gsSRSConnect(iindex)
            gsSRSConnect(iindex) = lstSRSConnect.CheckedItems(iindex) + "/ReportService2010.asmx"
            AddLine("SRS Connect: " + gsSRSConnect(iindex), 1)
            bSite = True
        Next

        'Go to the next step only if at least one checkbox is selected
        If Not bSite Then
            MsgBox("At least one reporting point must be selected to continue.")
            Exit Sub
        End If

        gsSRSFolder = txtSRSFolder.Text
        gsPort = txtPort.Text

        'Remove the folder name from the srs folder path
        RemoveFolder()

        If gbProxy = True Then
            pnl6.Visible = False
            pnl5.Visible = False
            pnl4.Visible = False
            pnl2.Visible = False
            pnl1.Visible = False
            pnl0.Visible = False

            'Set the panels back to Load location and size
            pnl3.Left = 3
            pnl3.Top = 12
            pnl3.Height = 400
            pnl3.Width = 600
            pnl3.Visible = True
            pic3.Top = 4
            pic3.Left = ClientSize.Width - pic3.Width * 1.2
        Else
            'Show Progress Bar Form
            ShowProgess()
            'Click the OK button to run the setup
            RunSetup()
        End If
    End Sub

    Private Sub RemoveFolder()

        Dim iPos As Integer = gsSRSFolder.LastIndexOf("/")
        gsParentFolder = gsSRSFolder.Substring(iPos + 1)
        gsSRSFolder = gsSRSFolder.Substring(0, Math.Max(iPos, 0))
    End Sub

    Private Sub cmdCancel2_Click(sender As Object, e As EventArgs) Handles cmdCancel2.Click
        Application.Exit()
    End Sub

    Private Sub cmdBack2_Click(sender As Object, e As EventArgs) Handles cmdBack2.Click
        pnl5.Visible = False
        pnl0.Visible = False
        pnl2.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl1.Left = 3
        pnl1.Top = 12
        pnl1.Height = 400
        pnl1.Width = 600
        pnl1.Visible = True
        pic1.Top = 4
        pic1.Left = ClientSize.Width - pic1.Width * 1.2
    End Sub

    Private Sub cmdNext3_Click(sender As Object, e As EventArgs) Handles cmdNext3.Click
        If txtProxyURL.Text <> "" Then
            If txtProxyURL.Text.Length < 4 OrElse txtProxyURL.Text.Substring(0, 4) <> "http" Then
                MsgBox("Please ensure the Proxy URL has the http prefix.", MsgBoxStyle.Information, "Warranty Information Reporting Setup")
                Exit Sub
            End If
        End If

        'Save the proxy variables
        gsProxyURL = txtProxyURL.Text
        gsProxyUser = txtProxyUser.Text
        gsProxyPassword = txtProxyPassword.Text

        pnl6.Visible = False
        pnl5.Visible = False
        pnl3.Visible = False
        pnl2.Visible = False
        pnl1.Visible = False
        pnl0.Visible = False

        'Set the panels back to Load location and size
        pnl4.Left = 3
        pnl4.Top = 12
        pnl4.Height = 400
        pnl4.Width = 600
        pnl4.Visible = True
        pic4.Top = 4
        pic4.Left = ClientSize.Width - pic4.Width * 1.2

        'Click the OK button to run the setup
        RunSetup()
    End Sub

    Private Sub cmdCancel3_Click(sender As Object, e As EventArgs) Handles cmdCancel3.Click
        Application.Exit()
    End Sub

    Private Sub cmdBack3_Click(sender As Object, e As EventArgs) Handles cmdBack3.Click
        pnl5.Visible = False
        pnl1.Visible = False
        pnl0.Visible = False
        pnl3.Visible = False
        pnl4.Visible = False

        'Set the panels back to Load location and size
        pnl2.Left = 3
        pnl2.Top = 12
        pnl2.Height = 400
        pnl2.Width = 600
        pnl2.Visible = True
        pic2.Top = 4
        pic2.Left = ClientSize.Width - pic2.Width * 1.2
    End Sub

    Private Sub ShowProgess()

        pnl6.Visible = False
        pnl5.Visible = False
        pnl3.Visible = False
        pnl2.Visible = False
        pnl1.Visible = False
        pnl0.Visible = False

        'Set the panels back to Load location and size
        pnl4.Left = 3
        pnl4.Top = 12
        pnl4.Height = 400
        pnl4.Width = 600
        pnl4.Visible = True
        pic4.Top = 4
        pic4.Left = ClientSize.Width - pic4.Width * 1.2

    End Sub

    Private Sub cmdCancel4_Click(sender As Object, e As EventArgs) Handles cmdCancel4.Click
        Application.Exit()
    End Sub

    Public Sub IncrementProgress()
        Try
            prgBar.Value = mivalue
            mivalue = mivalue + 1
            lblDescription.Text = "Please wait. This may take a few minutes."
            Me.Refresh()
            lblDescription.Refresh()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub LoadComplete()
        'Set the panels back to Load location and size
        pnl6.Visible = False
        pnl4.Visible = False
        pnl3.Visible = False
        pnl2.Visible = False
        pnl1.Visible = False
        pnl0.Visible = False

        'Set the panels back to Load location and size
        pnl5.Left = 3
        pnl5.Top = 12
        pnl5.Height = 400
        pnl5.Width = 600
        pnl5.Visible = True
        pic5.Top = 4
        pic5.Left = ClientSize.Width - pic5.Width * 1.2

        lblLog.Text = "Your Log file is located at: " + gsLogFileName

        Try
            'Warns user if a remote reporting point has been detected
            If gsReportServerURI.Count() - 1 > 1 Then
                MsgBox("A remote reporting point has been detected. A manual step is required to ensure that the Computer Details report works correctly. Please refer to the documentation for more details.", MsgBoxStyle.SystemModal, "Warning")
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        System.Diagnostics.Process.Start(gsLogFileName)
    End Sub

    Private Sub cmdFinish_Click(sender As Object, e As EventArgs) Handles cmdFinish.Click
        Application.Exit()
    End Sub
End Class
End Namespace
