Namespace WIRv3Setup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnl0 = New System.Windows.Forms.Panel()
        Me.pic0 = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.chkNoRBAC = New System.Windows.Forms.CheckBox()
        Me.chkProxy = New System.Windows.Forms.CheckBox()
        Me.chkCreatePkg = New System.Windows.Forms.CheckBox()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.chkReports = New System.Windows.Forms.CheckBox()
        Me.chkEditMof = New System.Windows.Forms.CheckBox()
        Me.cmdBrowse1 = New System.Windows.Forms.Button()
        Me.txtMOF = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdCancel1 = New System.Windows.Forms.Button()
        Me.cmdNext1 = New System.Windows.Forms.Button()
        Me.cmdBack1 = New System.Windows.Forms.Button()
        Me.pnl2 = New System.Windows.Forms.Panel()
        Me.lstSRSConnect = New System.Windows.Forms.CheckedListBox()
        Me.txtSRSFolder = New System.Windows.Forms.TextBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pic2 = New System.Windows.Forms.PictureBox()
        Me.cmdCancel2 = New System.Windows.Forms.Button()
        Me.cmdNext2 = New System.Windows.Forms.Button()
        Me.cmdBack2 = New System.Windows.Forms.Button()
        Me.pnl3 = New System.Windows.Forms.Panel()
        Me.txtProxyUser = New System.Windows.Forms.TextBox()
        Me.txtProxyPassword = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.lblProxyUserName = New System.Windows.Forms.Label()
        Me.lblProxyURL = New System.Windows.Forms.Label()
        Me.txtProxyURL = New System.Windows.Forms.TextBox()
        Me.cmdCancel3 = New System.Windows.Forms.Button()
        Me.cmdNext3 = New System.Windows.Forms.Button()
        Me.cmdBack3 = New System.Windows.Forms.Button()
        Me.pic3 = New System.Windows.Forms.PictureBox()
        Me.pnl4 = New System.Windows.Forms.Panel()
        Me.pic4 = New System.Windows.Forms.PictureBox()
        Me.cmdCancel4 = New System.Windows.Forms.Button()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.pnl5 = New System.Windows.Forms.Panel()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.pic5 = New System.Windows.Forms.PictureBox()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdFinish = New System.Windows.Forms.Button()
        Me.pnl6 = New System.Windows.Forms.Panel()
        Me.chkTrack = New System.Windows.Forms.CheckBox()
        Me.btnCancel6 = New System.Windows.Forms.Button()
        Me.btnNext6 = New System.Windows.Forms.Button()
        Me.btnBack6 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rtbText = New System.Windows.Forms.RichTextBox()
        Me.pnl0.SuspendLayout()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl2.SuspendLayout()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3.SuspendLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl4.SuspendLayout()
        CType(Me.pic4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl5.SuspendLayout()
        CType(Me.pic5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl6.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl0
        '
        Me.pnl0.Controls.Add(Me.pic0)
        Me.pnl0.Controls.Add(Me.cmdCancel)
        Me.pnl0.Controls.Add(Me.cmdBrowse)
        Me.pnl0.Controls.Add(Me.txtKey)
        Me.pnl0.Controls.Add(Me.lblCompany)
        Me.pnl0.Controls.Add(Me.cmdNext)
        Me.pnl0.Location = New System.Drawing.Point(12, 425)
        Me.pnl0.Name = "pnl0"
        Me.pnl0.Size = New System.Drawing.Size(50, 50)
        Me.pnl0.TabIndex = 0
        '
        'pic0
        '
        Me.pic0.Image = My.Resources.Resources.e
        Me.pic0.Location = New System.Drawing.Point(498, 3)
        Me.pic0.Name = "pic0"
        Me.pic0.Size = New System.Drawing.Size(58, 49)
        Me.pic0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic0.TabIndex = 91
        Me.pic0.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.White
        Me.cmdCancel.Location = New System.Drawing.Point(532, 305)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(57, 22)
        Me.cmdCancel.TabIndex = 90
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.Color.White
        Me.cmdBrowse.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.Location = New System.Drawing.Point(243, 214)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(83, 21)
        Me.cmdBrowse.TabIndex = 89
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'txtKey
        '
        Me.txtKey.Enabled = False
        Me.txtKey.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKey.Location = New System.Drawing.Point(69, 126)
        Me.txtKey.Multiline = True
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(421, 50)
        Me.txtKey.TabIndex = 88
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(202, 76)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(174, 17)
        Me.lblCompany.TabIndex = 87
        Me.lblCompany.Text = "Import License Key File:"
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.Color.White
        Me.cmdNext.Enabled = False
        Me.cmdNext.Location = New System.Drawing.Point(469, 305)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(57, 22)
        Me.cmdNext.TabIndex = 86
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.chkNoRBAC)
        Me.pnl1.Controls.Add(Me.chkProxy)
        Me.pnl1.Controls.Add(Me.chkCreatePkg)
        Me.pnl1.Controls.Add(Me.pic1)
        Me.pnl1.Controls.Add(Me.chkReports)
        Me.pnl1.Controls.Add(Me.chkEditMof)
        Me.pnl1.Controls.Add(Me.cmdBrowse1)
        Me.pnl1.Controls.Add(Me.txtMOF)
        Me.pnl1.Controls.Add(Me.Label2)
        Me.pnl1.Controls.Add(Me.cmdCancel1)
        Me.pnl1.Controls.Add(Me.cmdNext1)
        Me.pnl1.Controls.Add(Me.cmdBack1)
        Me.pnl1.Location = New System.Drawing.Point(153, 425)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(50, 50)
        Me.pnl1.TabIndex = 1
        '
        'chkNoRBAC
        '
        Me.chkNoRBAC.AutoSize = True
        Me.chkNoRBAC.Checked = True
        Me.chkNoRBAC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoRBAC.Enabled = False
        Me.chkNoRBAC.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoRBAC.Location = New System.Drawing.Point(43, 236)
        Me.chkNoRBAC.Name = "chkNoRBAC"
        Me.chkNoRBAC.Size = New System.Drawing.Size(264, 18)
        Me.chkNoRBAC.TabIndex = 126
        Me.chkNoRBAC.Text = "Do not create RBA Reports (CM12R2/CMCB only)"
        Me.chkNoRBAC.UseVisualStyleBackColor = True
        '
        'chkProxy
        '
        Me.chkProxy.AutoSize = True
        Me.chkProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProxy.Location = New System.Drawing.Point(21, 293)
        Me.chkProxy.Name = "chkProxy"
        Me.chkProxy.Size = New System.Drawing.Size(134, 20)
        Me.chkProxy.TabIndex = 125
        Me.chkProxy.Text = "Proxy Required"
        Me.chkProxy.UseVisualStyleBackColor = True
        '
        'chkCreatePkg
        '
        Me.chkCreatePkg.AutoSize = True
        Me.chkCreatePkg.BackColor = System.Drawing.Color.Transparent
        Me.chkCreatePkg.Checked = True
        Me.chkCreatePkg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreatePkg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreatePkg.Location = New System.Drawing.Point(21, 142)
        Me.chkCreatePkg.Name = "chkCreatePkg"
        Me.chkCreatePkg.Size = New System.Drawing.Size(240, 20)
        Me.chkCreatePkg.TabIndex = 123
        Me.chkCreatePkg.Text = "Create Package and Programs"
        Me.chkCreatePkg.UseVisualStyleBackColor = False
        '
        'pic1
        '
        Me.pic1.Image = My.Resources.Resources.e
        Me.pic1.Location = New System.Drawing.Point(498, 3)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(58, 49)
        Me.pic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic1.TabIndex = 122
        Me.pic1.TabStop = False
        '
        'chkReports
        '
        Me.chkReports.AutoSize = True
        Me.chkReports.BackColor = System.Drawing.Color.Transparent
        Me.chkReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReports.Location = New System.Drawing.Point(21, 210)
        Me.chkReports.Name = "chkReports"
        Me.chkReports.Size = New System.Drawing.Size(416, 20)
        Me.chkReports.TabIndex = 121
        Me.chkReports.Text = "Create Reports (SQL Server Reporting Services - SSRS)"
        Me.chkReports.UseVisualStyleBackColor = False
        '
        'chkEditMof
        '
        Me.chkEditMof.AutoSize = True
        Me.chkEditMof.Checked = True
        Me.chkEditMof.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEditMof.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEditMof.Location = New System.Drawing.Point(21, 15)
        Me.chkEditMof.Name = "chkEditMof"
        Me.chkEditMof.Size = New System.Drawing.Size(178, 23)
        Me.chkEditMof.TabIndex = 120
        Me.chkEditMof.Text = "Update Client Settings"
        Me.chkEditMof.UseVisualStyleBackColor = True
        '
        'cmdBrowse1
        '
        Me.cmdBrowse1.BackColor = System.Drawing.Color.White
        Me.cmdBrowse1.Location = New System.Drawing.Point(485, 79)
        Me.cmdBrowse1.Name = "cmdBrowse1"
        Me.cmdBrowse1.Size = New System.Drawing.Size(79, 26)
        Me.cmdBrowse1.TabIndex = 119
        Me.cmdBrowse1.Text = "Browse"
        Me.cmdBrowse1.UseVisualStyleBackColor = False
        '
        'txtMOF
        '
        Me.txtMOF.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMOF.Location = New System.Drawing.Point(43, 63)
        Me.txtMOF.Multiline = True
        Me.txtMOF.Name = "txtMOF"
        Me.txtMOF.ReadOnly = True
        Me.txtMOF.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMOF.Size = New System.Drawing.Size(436, 56)
        Me.txtMOF.TabIndex = 118
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(39, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 19)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "Select the sms_def.mof file that is to be edited:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cmdCancel1
        '
        Me.cmdCancel1.BackColor = System.Drawing.Color.White
        Me.cmdCancel1.Location = New System.Drawing.Point(532, 305)
        Me.cmdCancel1.Name = "cmdCancel1"
        Me.cmdCancel1.Size = New System.Drawing.Size(57, 22)
        Me.cmdCancel1.TabIndex = 116
        Me.cmdCancel1.Text = "Cancel"
        Me.cmdCancel1.UseVisualStyleBackColor = False
        '
        'cmdNext1
        '
        Me.cmdNext1.BackColor = System.Drawing.Color.White
        Me.cmdNext1.Location = New System.Drawing.Point(469, 305)
        Me.cmdNext1.Name = "cmdNext1"
        Me.cmdNext1.Size = New System.Drawing.Size(57, 22)
        Me.cmdNext1.TabIndex = 115
        Me.cmdNext1.Text = "Next"
        Me.cmdNext1.UseVisualStyleBackColor = False
        '
        'cmdBack1
        '
        Me.cmdBack1.BackColor = System.Drawing.Color.White
        Me.cmdBack1.Location = New System.Drawing.Point(406, 305)
        Me.cmdBack1.Name = "cmdBack1"
        Me.cmdBack1.Size = New System.Drawing.Size(57, 22)
        Me.cmdBack1.TabIndex = 114
        Me.cmdBack1.Text = "Back"
        Me.cmdBack1.UseVisualStyleBackColor = False
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.lstSRSConnect)
        Me.pnl2.Controls.Add(Me.txtSRSFolder)
        Me.pnl2.Controls.Add(Me.txtPort)
        Me.pnl2.Controls.Add(Me.Label3)
        Me.pnl2.Controls.Add(Me.Label1)
        Me.pnl2.Controls.Add(Me.Label4)
        Me.pnl2.Controls.Add(Me.pic2)
        Me.pnl2.Controls.Add(Me.cmdCancel2)
        Me.pnl2.Controls.Add(Me.cmdNext2)
        Me.pnl2.Controls.Add(Me.cmdBack2)
        Me.pnl2.Location = New System.Drawing.Point(228, 428)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(50, 50)
        Me.pnl2.TabIndex = 2
        '
        'lstSRSConnect
        '
        Me.lstSRSConnect.FormattingEnabled = True
        Me.lstSRSConnect.Location = New System.Drawing.Point(8, 69)
        Me.lstSRSConnect.Name = "lstSRSConnect"
        Me.lstSRSConnect.Size = New System.Drawing.Size(492, 79)
        Me.lstSRSConnect.TabIndex = 150
        '
        'txtSRSFolder
        '
        Me.txtSRSFolder.Location = New System.Drawing.Point(8, 208)
        Me.txtSRSFolder.Name = "txtSRSFolder"
        Me.txtSRSFolder.Size = New System.Drawing.Size(496, 20)
        Me.txtSRSFolder.TabIndex = 149
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(9, 274)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(95, 20)
        Me.txtPort.TabIndex = 148
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 15)
        Me.Label3.TabIndex = 147
        Me.Label3.Text = "SQL Port:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 15)
        Me.Label1.TabIndex = 146
        Me.Label1.Text = "Report Folder:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 15)
        Me.Label4.TabIndex = 144
        Me.Label4.Text = "Reporting Services Connection String:"
        '
        'pic2
        '
        Me.pic2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pic2.Image = CType(resources.GetObject("pic2.Image"), System.Drawing.Image)
        Me.pic2.Location = New System.Drawing.Point(498, 3)
        Me.pic2.Name = "pic2"
        Me.pic2.Size = New System.Drawing.Size(58, 49)
        Me.pic2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic2.TabIndex = 143
        Me.pic2.TabStop = False
        '
        'cmdCancel2
        '
        Me.cmdCancel2.BackColor = System.Drawing.Color.White
        Me.cmdCancel2.Location = New System.Drawing.Point(532, 305)
        Me.cmdCancel2.Name = "cmdCancel2"
        Me.cmdCancel2.Size = New System.Drawing.Size(57, 22)
        Me.cmdCancel2.TabIndex = 142
        Me.cmdCancel2.Text = "Cancel"
        Me.cmdCancel2.UseVisualStyleBackColor = False
        '
        'cmdNext2
        '
        Me.cmdNext2.BackColor = System.Drawing.Color.White
        Me.cmdNext2.Location = New System.Drawing.Point(469, 305)
        Me.cmdNext2.Name = "cmdNext2"
        Me.cmdNext2.Size = New System.Drawing.Size(57, 22)
        Me.cmdNext2.TabIndex = 141
        Me.cmdNext2.Text = "Next"
        Me.cmdNext2.UseVisualStyleBackColor = False
        '
        'cmdBack2
        '
        Me.cmdBack2.BackColor = System.Drawing.Color.White
        Me.cmdBack2.Location = New System.Drawing.Point(406, 305)
        Me.cmdBack2.Name = "cmdBack2"
        Me.cmdBack2.Size = New System.Drawing.Size(57, 22)
        Me.cmdBack2.TabIndex = 140
        Me.cmdBack2.Text = "Back"
        Me.cmdBack2.UseVisualStyleBackColor = False
        '
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.txtProxyUser)
        Me.pnl3.Controls.Add(Me.txtProxyPassword)
        Me.pnl3.Controls.Add(Me.Label7)
        Me.pnl3.Controls.Add(Me.lblProxyPassword)
        Me.pnl3.Controls.Add(Me.lblProxyUserName)
        Me.pnl3.Controls.Add(Me.lblProxyURL)
        Me.pnl3.Controls.Add(Me.txtProxyURL)
        Me.pnl3.Controls.Add(Me.cmdCancel3)
        Me.pnl3.Controls.Add(Me.cmdNext3)
        Me.pnl3.Controls.Add(Me.cmdBack3)
        Me.pnl3.Controls.Add(Me.pic3)
        Me.pnl3.Location = New System.Drawing.Point(302, 428)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(50, 50)
        Me.pnl3.TabIndex = 3
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Location = New System.Drawing.Point(158, 151)
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(420, 20)
        Me.txtProxyUser.TabIndex = 150
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Location = New System.Drawing.Point(158, 222)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(420, 20)
        Me.txtProxyPassword.TabIndex = 151
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(202, 20)
        Me.Label7.TabIndex = 149
        Me.Label7.Text = "PROXY INFORMATION:"
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.AutoSize = True
        Me.lblProxyPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyPassword.Location = New System.Drawing.Point(15, 222)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(123, 16)
        Me.lblProxyPassword.TabIndex = 148
        Me.lblProxyPassword.Text = "Proxy Password:"
        '
        'lblProxyUserName
        '
        Me.lblProxyUserName.AutoSize = True
        Me.lblProxyUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyUserName.Location = New System.Drawing.Point(15, 151)
        Me.lblProxyUserName.Name = "lblProxyUserName"
        Me.lblProxyUserName.Size = New System.Drawing.Size(126, 16)
        Me.lblProxyUserName.TabIndex = 147
        Me.lblProxyUserName.Text = "Proxy Username:"
        '
        'lblProxyURL
        '
        Me.lblProxyURL.AutoSize = True
        Me.lblProxyURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyURL.Location = New System.Drawing.Point(15, 67)
        Me.lblProxyURL.Name = "lblProxyURL"
        Me.lblProxyURL.Size = New System.Drawing.Size(89, 16)
        Me.lblProxyURL.TabIndex = 146
        Me.lblProxyURL.Text = "Proxy URL: "
        '
        'txtProxyURL
        '
        Me.txtProxyURL.Location = New System.Drawing.Point(18, 97)
        Me.txtProxyURL.Name = "txtProxyURL"
        Me.txtProxyURL.Size = New System.Drawing.Size(560, 20)
        Me.txtProxyURL.TabIndex = 145
        '
        'cmdCancel3
        '
        Me.cmdCancel3.BackColor = System.Drawing.Color.White
        Me.cmdCancel3.Location = New System.Drawing.Point(532, 305)
        Me.cmdCancel3.Name = "cmdCancel3"
        Me.cmdCancel3.Size = New System.Drawing.Size(57, 22)
        Me.cmdCancel3.TabIndex = 144
        Me.cmdCancel3.Text = "Cancel"
        Me.cmdCancel3.UseVisualStyleBackColor = False
        '
        'cmdNext3
        '
        Me.cmdNext3.BackColor = System.Drawing.Color.White
        Me.cmdNext3.Location = New System.Drawing.Point(469, 305)
        Me.cmdNext3.Name = "cmdNext3"
        Me.cmdNext3.Size = New System.Drawing.Size(57, 22)
        Me.cmdNext3.TabIndex = 143
        Me.cmdNext3.Text = "Next"
        Me.cmdNext3.UseVisualStyleBackColor = False
        '
        'cmdBack3
        '
        Me.cmdBack3.BackColor = System.Drawing.Color.White
        Me.cmdBack3.Location = New System.Drawing.Point(406, 305)
        Me.cmdBack3.Name = "cmdBack3"
        Me.cmdBack3.Size = New System.Drawing.Size(57, 22)
        Me.cmdBack3.TabIndex = 142
        Me.cmdBack3.Text = "Back"
        Me.cmdBack3.UseVisualStyleBackColor = False
        '
        'pic3
        '
        Me.pic3.Image = My.Resources.Resources.e
        Me.pic3.Location = New System.Drawing.Point(498, 3)
        Me.pic3.Name = "pic3"
        Me.pic3.Size = New System.Drawing.Size(58, 49)
        Me.pic3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic3.TabIndex = 141
        Me.pic3.TabStop = False
        '
        'pnl4
        '
        Me.pnl4.Controls.Add(Me.pic4)
        Me.pnl4.Controls.Add(Me.cmdCancel4)
        Me.pnl4.Controls.Add(Me.prgBar)
        Me.pnl4.Controls.Add(Me.lblDescription)
        Me.pnl4.Location = New System.Drawing.Point(379, 430)
        Me.pnl4.Name = "pnl4"
        Me.pnl4.Size = New System.Drawing.Size(50, 50)
        Me.pnl4.TabIndex = 4
        '
        'pic4
        '
        Me.pic4.Image = My.Resources.Resources.e
        Me.pic4.Location = New System.Drawing.Point(498, 3)
        Me.pic4.Name = "pic4"
        Me.pic4.Size = New System.Drawing.Size(58, 49)
        Me.pic4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic4.TabIndex = 62
        Me.pic4.TabStop = False
        '
        'cmdCancel4
        '
        Me.cmdCancel4.BackColor = System.Drawing.Color.White
        Me.cmdCancel4.Location = New System.Drawing.Point(532, 305)
        Me.cmdCancel4.Name = "cmdCancel4"
        Me.cmdCancel4.Size = New System.Drawing.Size(57, 22)
        Me.cmdCancel4.TabIndex = 61
        Me.cmdCancel4.Text = "Cancel"
        Me.cmdCancel4.UseVisualStyleBackColor = False
        '
        'prgBar
        '
        Me.prgBar.Location = New System.Drawing.Point(87, 153)
        Me.prgBar.Maximum = 20
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(415, 31)
        Me.prgBar.Step = 1
        Me.prgBar.TabIndex = 60
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(32, 59)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(294, 16)
        Me.lblDescription.TabIndex = 59
        Me.lblDescription.Text = "Please wait. This may take a few minutes."
        '
        'pnl5
        '
        Me.pnl5.Controls.Add(Me.lblLog)
        Me.pnl5.Controls.Add(Me.pic5)
        Me.pnl5.Controls.Add(Me.cmdOpen)
        Me.pnl5.Controls.Add(Me.Label5)
        Me.pnl5.Controls.Add(Me.Label6)
        Me.pnl5.Controls.Add(Me.cmdFinish)
        Me.pnl5.Location = New System.Drawing.Point(22, 12)
        Me.pnl5.Name = "pnl5"
        Me.pnl5.Size = New System.Drawing.Size(600, 400)
        Me.pnl5.TabIndex = 5
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.Location = New System.Drawing.Point(37, 129)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(0, 13)
        Me.lblLog.TabIndex = 64
        '
        'pic5
        '
        Me.pic5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pic5.Image = CType(resources.GetObject("pic5.Image"), System.Drawing.Image)
        Me.pic5.Location = New System.Drawing.Point(498, 3)
        Me.pic5.Name = "pic5"
        Me.pic5.Size = New System.Drawing.Size(58, 49)
        Me.pic5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic5.TabIndex = 63
        Me.pic5.TabStop = False
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.Color.White
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.Location = New System.Drawing.Point(46, 181)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(171, 21)
        Me.cmdOpen.TabIndex = 62
        Me.cmdOpen.Tag = "Open Log File"
        Me.cmdOpen.Text = "Open Log File"
        Me.cmdOpen.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(37, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(229, 15)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Setup has finished updating your system."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(36, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 19)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "Setup Complete."
        '
        'cmdFinish
        '
        Me.cmdFinish.BackColor = System.Drawing.Color.White
        Me.cmdFinish.Location = New System.Drawing.Point(532, 305)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.Size = New System.Drawing.Size(57, 22)
        Me.cmdFinish.TabIndex = 59
        Me.cmdFinish.Text = "Finish"
        Me.cmdFinish.UseVisualStyleBackColor = False
        '
        'pnl6
        '
        Me.pnl6.Controls.Add(Me.chkTrack)
        Me.pnl6.Controls.Add(Me.btnCancel6)
        Me.pnl6.Controls.Add(Me.btnNext6)
        Me.pnl6.Controls.Add(Me.btnBack6)
        Me.pnl6.Controls.Add(Me.Label8)
        Me.pnl6.Controls.Add(Me.rtbText)
        Me.pnl6.Location = New System.Drawing.Point(81, 425)
        Me.pnl6.Name = "pnl6"
        Me.pnl6.Size = New System.Drawing.Size(50, 50)
        Me.pnl6.TabIndex = 6
        '
        'chkTrack
        '
        Me.chkTrack.AutoSize = True
        Me.chkTrack.Checked = True
        Me.chkTrack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTrack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrack.Location = New System.Drawing.Point(18, 291)
        Me.chkTrack.Name = "chkTrack"
        Me.chkTrack.Size = New System.Drawing.Size(124, 17)
        Me.chkTrack.TabIndex = 146
        Me.chkTrack.Text = "Allow Telemetry data"
        Me.chkTrack.UseVisualStyleBackColor = True
        '
        'btnCancel6
        '
        Me.btnCancel6.BackColor = System.Drawing.Color.White
        Me.btnCancel6.Location = New System.Drawing.Point(520, 291)
        Me.btnCancel6.Name = "btnCancel6"
        Me.btnCancel6.Size = New System.Drawing.Size(57, 22)
        Me.btnCancel6.TabIndex = 145
        Me.btnCancel6.Text = "Cancel"
        Me.btnCancel6.UseVisualStyleBackColor = False
        '
        'btnNext6
        '
        Me.btnNext6.BackColor = System.Drawing.Color.White
        Me.btnNext6.Location = New System.Drawing.Point(457, 291)
        Me.btnNext6.Name = "btnNext6"
        Me.btnNext6.Size = New System.Drawing.Size(57, 22)
        Me.btnNext6.TabIndex = 144
        Me.btnNext6.Text = "Next"
        Me.btnNext6.UseVisualStyleBackColor = False
        '
        'btnBack6
        '
        Me.btnBack6.BackColor = System.Drawing.Color.White
        Me.btnBack6.Location = New System.Drawing.Point(394, 291)
        Me.btnBack6.Name = "btnBack6"
        Me.btnBack6.Size = New System.Drawing.Size(57, 22)
        Me.btnBack6.TabIndex = 143
        Me.btnBack6.Text = "Back"
        Me.btnBack6.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Diagnostic and Usage Data"
        '
        'rtbText
        '
        Me.rtbText.Location = New System.Drawing.Point(18, 38)
        Me.rtbText.Name = "rtbText"
        Me.rtbText.Size = New System.Drawing.Size(564, 247)
        Me.rtbText.TabIndex = 0
        Me.rtbText.Text = ""
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 489)
        Me.Controls.Add(Me.pnl6)
        Me.Controls.Add(Me.pnl5)
        Me.Controls.Add(Me.pnl4)
        Me.Controls.Add(Me.pnl3)
        Me.Controls.Add(Me.pnl2)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnl0)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warranty Information Reporting Setup v3.5"
        Me.pnl0.ResumeLayout(False)
        Me.pnl0.PerformLayout()
        CType(Me.pic0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3.ResumeLayout(False)
        Me.pnl3.PerformLayout()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl4.ResumeLayout(False)
        Me.pnl4.PerformLayout()
        CType(Me.pic4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl5.ResumeLayout(False)
        Me.pnl5.PerformLayout()
        CType(Me.pic5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl6.ResumeLayout(False)
        Me.pnl6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnl0 As System.Windows.Forms.Panel
    Friend WithEvents pic0 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreatePkg As System.Windows.Forms.CheckBox
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkReports As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditMof As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowse1 As System.Windows.Forms.Button
    Friend WithEvents txtMOF As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel1 As System.Windows.Forms.Button
    Friend WithEvents cmdNext1 As System.Windows.Forms.Button
    Friend WithEvents cmdBack1 As System.Windows.Forms.Button
    Friend WithEvents pnl2 As System.Windows.Forms.Panel
    Friend WithEvents txtSRSFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel2 As System.Windows.Forms.Button
    Friend WithEvents cmdNext2 As System.Windows.Forms.Button
    Friend WithEvents cmdBack2 As System.Windows.Forms.Button
    Friend WithEvents pnl3 As System.Windows.Forms.Panel
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents lblProxyUserName As System.Windows.Forms.Label
    Friend WithEvents lblProxyURL As System.Windows.Forms.Label
    Friend WithEvents txtProxyURL As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel3 As System.Windows.Forms.Button
    Friend WithEvents cmdNext3 As System.Windows.Forms.Button
    Friend WithEvents cmdBack3 As System.Windows.Forms.Button
    Friend WithEvents pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents pnl4 As System.Windows.Forms.Panel
    Friend WithEvents pic4 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel4 As System.Windows.Forms.Button
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents pnl5 As System.Windows.Forms.Panel
    Friend WithEvents pic5 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdFinish As System.Windows.Forms.Button
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents chkNoRBAC As System.Windows.Forms.CheckBox
    Friend WithEvents lstSRSConnect As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnl6 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rtbText As System.Windows.Forms.RichTextBox
    Friend WithEvents chkTrack As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel6 As System.Windows.Forms.Button
    Friend WithEvents btnNext6 As System.Windows.Forms.Button
    Friend WithEvents btnBack6 As System.Windows.Forms.Button

End Class
End Namespace
