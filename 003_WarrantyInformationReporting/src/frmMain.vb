Imports WarrantyInformationReporting.GeneralModule
Imports WarrantyInformationReporting.WorkingCode
Imports System.Globalization

Public Class frmMain

    'Handle the event of the user clicking the [X].
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Clean up the application, not needed if power reset, but this is just good pratices.
        AddLine("Closing Warranty", 1)
        AddLine("---------------------------------", 1)
    End Sub

    'The Form gets loaded with defaults.
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            AddLine("Load frmMain", 1)
            'If we have launched the app with the -pc option, then use the requested computer names.
            If gsRemotePC <> "" Then
                ' gsRemotePC is cleared once it has been used, so the -pc name is only applied on
                ' the first load.
                gsClient = gsRemotePC 'Copy the requested name to where we need it.
                gsRemotePC = "" 'Clear the requested name as we don't need to do this again.
                cboClient.Items.Add(gsClient) 'Add the name to the list.
                cboClient.SelectedItem = gsClient 'Make this name displayed.
            Else 'Set the hosting computer as the default
                cboClient.Items.Add("localhost") 'Add the name to the list.
                cboClient.SelectedItem = "localhost" 'Make this name displayed.
            End If

            Me.CenterToScreen() 'Place the form in the center of the screen.
            ' The border is fixed because DisplayWarrantyInfo sets the form height itself for HP
            ' and non-HP machines.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle 'Set the formborders so user can not change the size of form.

        Catch ex As Exception
            'Handle the error
            AddLine("Error Handle Triggared in frmMain.Load", 3) 'Record that we found a problem.
            ' In auto mode no one can answer a message box, so the program sets the exit code and
            ' quits instead.
            If GlobalVariables.gbLaunchedWithAuto Then
                AddLine("Silent mode Exiting Program", 1)
                WorkingCode.SetExitCode()
                Application.Exit()
            Else
                MsgBox("An error has occured. Please see Log for more details " & Err.Description)
            End If
        End Try
        ' This is outside the Try, so the splash screen is hidden even after an error.
        frmSplash.Hide() 'Hide Splash sceen
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        'This routine scans the screen for any Warraty Number.
        Clear_vars() 'Clear all vars ready for clean results.
        ' Text is read instead of SelectedItem, so a name typed into the box is used even if it is
        ' not in the list yet.
        gsClient = cboClient.Text
        AddToList() 'Add to the dropdown list remote names.
        AddLine("", 1) 'Blank to make log readable.
        AddLine("Searching for: " & gsClient, 1)

        Cursor = Cursors.WaitCursor
        SetSNandModel() 'Using WMI, get basic client information
        Cursor = Cursors.Default

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        AddLine("Update Button clicked.", 1)
        lblMessage.Text = "Updating..."
        gbReadWMI = False
        SetSNandModel()
    End Sub

    Private Sub btnGetSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'This button will record the warranty info in WMI
        Try
            AddLine("Save button clicked.", 1)
            ' The edited boxes must be copied into goWIRData before WriteTOWMI runs, or the old
            ' values are written.
            UpdateExtraFields()
            WorkingCode.WriteTOWMI()
            WorkingCode.SetExitCode()
            lblMessage.Text = "Saved"
        Catch ex As Exception
            'Handle the error
            AddLine("Error Handle Triggared in frmMain.btnGetSource_Click", 3) 'Record that we found a problem.
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        'Cleans up everything and then ends the application.

        If (giReliability = 120) Or (giReliability = 121) Then

            WorkingCode.WriteTOWMI() 'Write to WMI before closing then.

        Else
            AddLine("Program end normally", 1) 'Log that we finished as expected and unnattended.
        End If

        WorkingCode.SetExitCode()
        Application.Exit() 'close the program
    End Sub

    Private Sub ProxyDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxyDetailsToolStripMenuItem.Click
        frmProxy.ShowDialog()
    End Sub

    Private Sub LogFileLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogFileLocationToolStripMenuItem.Click
        frmLogLocation.ShowDialog()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'Display the about form.
        frmAbout.Show()
    End Sub

    'This takes the data from WIRdata and displays it on the form.
    Public Sub DisplayWarrantyInfo()
        'In the GUI, display any data has been found on any service.
        Try

            tb_Model.Text = goWIRData.sModel
            tb_Manufacture.Text = goWIRData.sManufacturer
            tb_SerialNumber.Text = goWIRData.sSerialNumber
            tb_Line.Text = goWIRData.sLine

            tb_Description.Text = goWIRData.sDescription
            ' The date is fixed to yyyy-MM-dd with InvariantCulture, so it looks the same under
            ' any regional setting, for example 2024-03-05.
            tb_Now.Text = Now.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            optVPC.Checked = goWIRData.bVPC
            ' Shows the same giReliability value that btnClose checks before writing to WMI.
            txtDSC.Text = CStr(giReliability) 'Show work done to find data source.

            tb_HW_Service.Text = goWIRData.sHWService
            ' A date that does not parse (empty, "n/a") is shown as it came.
            tb_HW_StartDate.Text = If(IsDate(goWIRData.sHWStartDate), CDate(goWIRData.sHWStartDate).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), goWIRData.sHWStartDate)
            tb_HW_EndDate.Text = If(IsDate(goWIRData.sHWEndDate), CDate(goWIRData.sHWEndDate).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), goWIRData.sHWEndDate)
            tb_HW_ServiceLevel.Text = goWIRData.sHWServiceLevel
            tb_HW_Deliverables.Text = goWIRData.sHWDeliverables
            tb_HW_Status.Text = goWIRData.sHWStatus

            ' Contains is case-sensitive, so "hp" in lower case does not match. Or evaluates both
            ' sides, not just the first.
            If goWIRData.sManufacturer.Contains("HP") Or _
               goWIRData.sManufacturer.Contains("Hewlett") Then
                tb_SW_Service.Text = goWIRData.sSWService
                tb_SW_StartDate.Text = If(IsDate(goWIRData.sSWStartDate), CDate(goWIRData.sSWStartDate).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), goWIRData.sSWStartDate)
                tb_SW_EndDate.Text = If(IsDate(goWIRData.sSWEndDate), CDate(goWIRData.sSWEndDate).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), goWIRData.sSWEndDate)
                tb_SW_Status.Text = goWIRData.sSWStatus
                tb_SW_ServiceLevel.Text = goWIRData.sSWServiceLevel
                tb_sw_deliverables.Text = goWIRData.sSWDeliverables
                'Show the HP software part
                lblSoftware.Visible = True
                lblSWEndDate.Visible = True
                lblSWService.Visible = True
                lblSWServiceLevel.Visible = True
                lblSWStartDate.Visible = True
                lblSWStatus.Visible = True
                lbl_sw_deliverables.Visible = True

                tb_sw_deliverables.Visible = True
                tb_SW_EndDate.Visible = True
                tb_SW_Service.Visible = True
                tb_SW_ServiceLevel.Visible = True
                tb_SW_StartDate.Visible = True
                tb_SW_Status.Visible = True

                ' These positions match the designer layout. They are set again here because an
                ' earlier non-HP lookup may have moved them up to 262.
                optVPC.Top = 387  'HP Keep tis
                Label5.Top = 389
                txtDSC.Top = 387
                btnSave.Top = 401 'HP Keep this
                btnClose.Top = 401 'HP Keep this
                ' This height only works with the tops above. If the two are changed apart, the
                ' Save and Close buttons can fall outside the form.
                Me.Height = 527 'Show everything.
            Else
                'Hide software info for non-hp
                lblSoftware.Visible = False
                lblSWEndDate.Visible = False
                lblSWService.Visible = False
                lblSWServiceLevel.Visible = False
                lblSWStartDate.Visible = False
                lblSWStatus.Visible = False
                lbl_sw_deliverables.Visible = False

                tb_sw_deliverables.Visible = False
                tb_SW_EndDate.Visible = False
                tb_SW_Service.Visible = False
                tb_SW_ServiceLevel.Visible = False
                tb_SW_StartDate.Visible = False
                tb_SW_Status.Visible = False

                ' Moving these controls up to 262 and shrinking the form to 388 cuts off the
                ' hidden software area. Keep the tops and the height in step.
                optVPC.Top = 262 'NON-HP the software box of
                Label5.Top = 264
                txtDSC.Top = 262 'NON-HP the software box off.
                btnSave.Top = 262 'NON-HP
                btnClose.Top = 262 'NON-HP
                Me.Height = 388 'Hide the softwear entries.
            End If

            'Extra optional data fields.
            'Extra Heading 1
            If goWIRData.sHeading1 <> "" Then
                txtHeading1.Text = goWIRData.sHeading1
            End If

            'Extra Heading 2
            If goWIRData.sHeading2 <> "" Then
                txtHeading2.Text = goWIRData.sHeading2
            End If

            'Extra heading 3
            If goWIRData.sHeading3 <> "" Then
                txtHeading3.Text = goWIRData.sHeading3
            End If

            'Extra heading 4
            If goWIRData.sHeading4 <> "" Then
                txtHeading4.Text = goWIRData.sHeading4
            End If

            'Extra heading 5
            If goWIRData.sHeading5 <> "" Then
                txtHeading5.Text = goWIRData.sHeading5
            End If

            'Extra heading 6
            If goWIRData.sHeading6 <> "" Then
                txtHeading6.Text = goWIRData.sHeading6
            End If

            'Extra heading 7
            If goWIRData.sHeading7 <> "" Then
                txtHeading7.Text = goWIRData.sHeading7
            End If

            'Extra heading 8
            If goWIRData.sHeading8 <> "" Then
                txtHeading8.Text = goWIRData.sHeading8
            End If

            'Extra heading 9
            If goWIRData.sHeading9 <> "" Then
                txtHeading9.Text = goWIRData.sHeading9
            End If

            'Extra heading 10
            If goWIRData.sHeading10 <> "" Then
                txtHeading10.Text = goWIRData.sHeading10
            End If


            'Extra Field 1
            If goWIRData.sField1 <> "" Then
                txtField1.Text = goWIRData.sField1
            End If

            'Extra Field 2
            If goWIRData.sField2 <> "" Then
                txtField2.Text = goWIRData.sField2
            End If

            'Extra Field 3
            If goWIRData.sField3 <> "" Then
                txtField3.Text = goWIRData.sField3
            End If

            'Extra Field 4
            If goWIRData.sField4 <> "" Then
                txtField4.Text = goWIRData.sField4
            End If

            'Extra Field 5
            If goWIRData.sField5 <> "" Then
                txtField5.Text = goWIRData.sField5
            End If

            'Extra Field 6
            If goWIRData.sField6 <> "" Then
                txtField6.Text = goWIRData.sField6
            End If

            'Extra Field 7
            If goWIRData.sField7 <> "" Then
                txtField7.Text = goWIRData.sField7
            End If

            'Extra Field 8
            If goWIRData.sField8 <> "" Then
                txtField8.Text = goWIRData.sField8
            End If

            'Extra Field 9
            If goWIRData.sField9 <> "" Then
                txtField9.Text = goWIRData.sField9
            End If

            'Extra Field 10
            If goWIRData.sField10 <> "" Then
                txtField10.Text = goWIRData.sField10
            End If

            ' btnUpdate starts hidden in the designer. It appears only once a display gets this
            ' far without an error.
            btnUpdate.Visible = True



        Catch ex As Exception
            'Handle the error
            AddLine("Error in DisplayWarrantyInfo: " & ex.Message, 3) 'Record that we found a problem.
        End Try
    End Sub

    ''' <summary>
    ''' Adds gsClient to the dropdown unless an equal entry is already in it.
    ''' </summary>
    Private Sub AddToList()
        'This rotine will look to see if the item has already been added. If we have not queued it, then add it. If we have it displayed, we won's show it twice.
        Dim bFound As Boolean = False
        Dim item As Object

        For Each item In cboClient.Items
            ' item is an Object, so this is a late-bound compare. An equal name is never added
            ' twice, and because the list is sorted its position does not matter.
            If item = gsClient Then
                bFound = True
                Exit For
            End If
        Next

        If bFound = False Then
            cboClient.Items.Add(gsClient)
        End If
    End Sub


    ''' <summary>
    ''' Puts "n/a" in every result box and empties the 20 extra boxes. DisplayWarrantyInfo fills
    ''' only the extra boxes whose values are not empty.
    ''' </summary>
    Public Sub Clear_vars()
        'This will clear the scan data when different ID is selected.

        Try
            If gbVerbose Then AddLine("Cleaning out old data", 1)
            tb_Model.Text = "n/a"
            tb_Line.Text = "n/a"
            tb_Description.Text = "n/a"
            tb_Now.Text = SortDate(Now.ToString(New CultureInfo("en-US", False)))
            optVPC.Checked = False

            'Clear the serial number
            tb_SerialNumber.Text = "n/a"
            gsSN = ""
            gsBBSN = ""
            gsBIOSSN = ""
            gsESN = ""

            tb_HW_Service.Text = "n/a"
            tb_HW_StartDate.Text = "n/a"
            tb_HW_EndDate.Text = "n/a"
            tb_HW_ServiceLevel.Text = "n/a"
            tb_HW_Deliverables.Text = "n/a"
            tb_HW_Status.Text = "n/a"

            'preset extra fields
            tb_SW_Service.Text = "n/a"
            tb_SW_StartDate.Text = "n/a"
            tb_SW_EndDate.Text = "n/a"
            tb_SW_Status.Text = "n/a"
            tb_SW_ServiceLevel.Text = "n/a"
            tb_sw_deliverables.Text = "n/a"

            txtHeading1.Text = ""
            txtHeading2.Text = ""
            txtHeading3.Text = ""
            txtHeading4.Text = ""
            txtHeading5.Text = ""
            txtHeading6.Text = ""
            txtHeading7.Text = ""
            txtHeading8.Text = ""
            txtHeading9.Text = ""
            txtHeading10.Text = ""

            txtField1.Text = ""
            txtField2.Text = ""
            txtField3.Text = ""
            txtField4.Text = ""
            txtField5.Text = ""
            txtField6.Text = ""
            txtField7.Text = ""
            txtField8.Text = ""
            txtField9.Text = ""
            txtField10.Text = ""

        Catch ex As Exception
            'Handle the error
            AddLine("Error Handle Triggared in frmMain.Clear_Vars", 3) 'Record that we found a problem.
        End Try
    End Sub

    ''' <summary>
    ''' All 20 boxes are copied, empty ones too, so clearing a box clears its stored value on the
    ''' next save.
    ''' </summary>
    Private Sub UpdateExtraFields()
        'This code renames any edited extra fields.
        'Used to make the programme supporter reconise what it is being asked to write to WMI.

        goWIRData.sHeading1 = txtHeading1.Text
        goWIRData.sHeading2 = txtHeading2.Text
        goWIRData.sHeading3 = txtHeading3.Text
        goWIRData.sHeading4 = txtHeading4.Text
        goWIRData.sHeading5 = txtHeading5.Text
        goWIRData.sHeading6 = txtHeading6.Text
        goWIRData.sHeading7 = txtHeading7.Text
        goWIRData.sHeading8 = txtHeading8.Text
        goWIRData.sHeading9 = txtHeading9.Text
        goWIRData.sHeading10 = txtHeading10.Text

        goWIRData.sField1 = txtField1.Text
        goWIRData.sField2 = txtField2.Text
        goWIRData.sField3 = txtField3.Text
        goWIRData.sField4 = txtField4.Text
        goWIRData.sField5 = txtField5.Text
        goWIRData.sField6 = txtField6.Text
        goWIRData.sField7 = txtField7.Text
        goWIRData.sField8 = txtField8.Text
        goWIRData.sField9 = txtField9.Text
        goWIRData.sField10 = txtField10.Text

    End Sub


End Class
