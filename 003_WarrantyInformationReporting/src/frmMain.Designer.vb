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
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtField10 = New System.Windows.Forms.TextBox()
        Me.txtHeading10 = New System.Windows.Forms.TextBox()
        Me.txtField9 = New System.Windows.Forms.TextBox()
        Me.txtHeading9 = New System.Windows.Forms.TextBox()
        Me.txtField8 = New System.Windows.Forms.TextBox()
        Me.txtHeading8 = New System.Windows.Forms.TextBox()
        Me.txtField7 = New System.Windows.Forms.TextBox()
        Me.txtHeading7 = New System.Windows.Forms.TextBox()
        Me.txtField6 = New System.Windows.Forms.TextBox()
        Me.txtHeading6 = New System.Windows.Forms.TextBox()
        Me.txtField5 = New System.Windows.Forms.TextBox()
        Me.txtHeading5 = New System.Windows.Forms.TextBox()
        Me.txtField4 = New System.Windows.Forms.TextBox()
        Me.txtHeading4 = New System.Windows.Forms.TextBox()
        Me.txtField3 = New System.Windows.Forms.TextBox()
        Me.txtHeading3 = New System.Windows.Forms.TextBox()
        Me.txtField2 = New System.Windows.Forms.TextBox()
        Me.txtHeading2 = New System.Windows.Forms.TextBox()
        Me.txtField1 = New System.Windows.Forms.TextBox()
        Me.txtHeading1 = New System.Windows.Forms.TextBox()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogFileLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.cboClient = New System.Windows.Forms.ComboBox()
        Me.ProxyDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.optVPC = New System.Windows.Forms.RadioButton()
        Me.tb_SerialNumber = New System.Windows.Forms.TextBox()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.tb_Manufacture = New System.Windows.Forms.TextBox()
        Me.lblManufacture = New System.Windows.Forms.Label()
        Me.tb_SW_EndDate = New System.Windows.Forms.TextBox()
        Me.tb_SW_StartDate = New System.Windows.Forms.TextBox()
        Me.tb_HW_StartDate = New System.Windows.Forms.TextBox()
        Me.tb_Now = New System.Windows.Forms.TextBox()
        Me.tb_HW_EndDate = New System.Windows.Forms.TextBox()
        Me.tb_sw_deliverables = New System.Windows.Forms.TextBox()
        Me.lbl_sw_deliverables = New System.Windows.Forms.Label()
        Me.tb_HW_Deliverables = New System.Windows.Forms.TextBox()
        Me.lbl_HW_Deliverables = New System.Windows.Forms.Label()
        Me.tb_SW_ServiceLevel = New System.Windows.Forms.TextBox()
        Me.lblSWServiceLevel = New System.Windows.Forms.Label()
        Me.tb_SW_Status = New System.Windows.Forms.TextBox()
        Me.lblSWStatus = New System.Windows.Forms.Label()
        Me.lblSWEndDate = New System.Windows.Forms.Label()
        Me.lblSWStartDate = New System.Windows.Forms.Label()
        Me.lblSWService = New System.Windows.Forms.Label()
        Me.tb_HW_ServiceLevel = New System.Windows.Forms.TextBox()
        Me.lblServiceLevel = New System.Windows.Forms.Label()
        Me.tb_HW_Status = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDSC = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tb_SW_Service = New System.Windows.Forms.TextBox()
        Me.lblSoftware = New System.Windows.Forms.Label()
        Me.tb_HW_Service = New System.Windows.Forms.TextBox()
        Me.lblServiceType = New System.Windows.Forms.Label()
        Me.lblHardware = New System.Windows.Forms.Label()
        Me.tb_Description = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lbTodaylDate = New System.Windows.Forms.Label()
        Me.tb_Line = New System.Windows.Forms.TextBox()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.tb_Model = New System.Windows.Forms.TextBox()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.TabPage2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.txtField10)
        Me.TabPage2.Controls.Add(Me.txtHeading10)
        Me.TabPage2.Controls.Add(Me.txtField9)
        Me.TabPage2.Controls.Add(Me.txtHeading9)
        Me.TabPage2.Controls.Add(Me.txtField8)
        Me.TabPage2.Controls.Add(Me.txtHeading8)
        Me.TabPage2.Controls.Add(Me.txtField7)
        Me.TabPage2.Controls.Add(Me.txtHeading7)
        Me.TabPage2.Controls.Add(Me.txtField6)
        Me.TabPage2.Controls.Add(Me.txtHeading6)
        Me.TabPage2.Controls.Add(Me.txtField5)
        Me.TabPage2.Controls.Add(Me.txtHeading5)
        Me.TabPage2.Controls.Add(Me.txtField4)
        Me.TabPage2.Controls.Add(Me.txtHeading4)
        Me.TabPage2.Controls.Add(Me.txtField3)
        Me.TabPage2.Controls.Add(Me.txtHeading3)
        Me.TabPage2.Controls.Add(Me.txtField2)
        Me.TabPage2.Controls.Add(Me.txtHeading2)
        Me.TabPage2.Controls.Add(Me.txtField1)
        Me.TabPage2.Controls.Add(Me.txtHeading1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(702, 440)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Extra Fields"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(577, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Value"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(414, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Heading"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(208, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Value"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(44, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Heading"
        '
        'txtField10
        '
        Me.txtField10.Location = New System.Drawing.Point(520, 149)
        Me.txtField10.Name = "txtField10"
        Me.txtField10.Size = New System.Drawing.Size(162, 20)
        Me.txtField10.TabIndex = 19
        '
        'txtHeading10
        '
        Me.txtHeading10.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading10.Location = New System.Drawing.Point(390, 149)
        Me.txtHeading10.Name = "txtHeading10"
        Me.txtHeading10.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading10.TabIndex = 18
        '
        'txtField9
        '
        Me.txtField9.Location = New System.Drawing.Point(520, 123)
        Me.txtField9.Name = "txtField9"
        Me.txtField9.Size = New System.Drawing.Size(162, 20)
        Me.txtField9.TabIndex = 17
        '
        'txtHeading9
        '
        Me.txtHeading9.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading9.Location = New System.Drawing.Point(390, 123)
        Me.txtHeading9.Name = "txtHeading9"
        Me.txtHeading9.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading9.TabIndex = 16
        '
        'txtField8
        '
        Me.txtField8.Location = New System.Drawing.Point(520, 97)
        Me.txtField8.Name = "txtField8"
        Me.txtField8.Size = New System.Drawing.Size(162, 20)
        Me.txtField8.TabIndex = 15
        '
        'txtHeading8
        '
        Me.txtHeading8.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading8.Location = New System.Drawing.Point(390, 97)
        Me.txtHeading8.Name = "txtHeading8"
        Me.txtHeading8.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading8.TabIndex = 14
        '
        'txtField7
        '
        Me.txtField7.Location = New System.Drawing.Point(520, 71)
        Me.txtField7.Name = "txtField7"
        Me.txtField7.Size = New System.Drawing.Size(162, 20)
        Me.txtField7.TabIndex = 13
        '
        'txtHeading7
        '
        Me.txtHeading7.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading7.Location = New System.Drawing.Point(390, 71)
        Me.txtHeading7.Name = "txtHeading7"
        Me.txtHeading7.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading7.TabIndex = 12
        '
        'txtField6
        '
        Me.txtField6.Location = New System.Drawing.Point(520, 45)
        Me.txtField6.Name = "txtField6"
        Me.txtField6.Size = New System.Drawing.Size(162, 20)
        Me.txtField6.TabIndex = 11
        '
        'txtHeading6
        '
        Me.txtHeading6.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading6.Location = New System.Drawing.Point(390, 45)
        Me.txtHeading6.Name = "txtHeading6"
        Me.txtHeading6.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading6.TabIndex = 10
        '
        'txtField5
        '
        Me.txtField5.Location = New System.Drawing.Point(152, 149)
        Me.txtField5.Name = "txtField5"
        Me.txtField5.Size = New System.Drawing.Size(162, 20)
        Me.txtField5.TabIndex = 9
        '
        'txtHeading5
        '
        Me.txtHeading5.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading5.Location = New System.Drawing.Point(19, 149)
        Me.txtHeading5.Name = "txtHeading5"
        Me.txtHeading5.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading5.TabIndex = 8
        '
        'txtField4
        '
        Me.txtField4.Location = New System.Drawing.Point(152, 123)
        Me.txtField4.Name = "txtField4"
        Me.txtField4.Size = New System.Drawing.Size(162, 20)
        Me.txtField4.TabIndex = 7
        '
        'txtHeading4
        '
        Me.txtHeading4.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading4.Location = New System.Drawing.Point(19, 123)
        Me.txtHeading4.Name = "txtHeading4"
        Me.txtHeading4.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading4.TabIndex = 6
        '
        'txtField3
        '
        Me.txtField3.Location = New System.Drawing.Point(152, 97)
        Me.txtField3.Name = "txtField3"
        Me.txtField3.Size = New System.Drawing.Size(162, 20)
        Me.txtField3.TabIndex = 5
        '
        'txtHeading3
        '
        Me.txtHeading3.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading3.Location = New System.Drawing.Point(19, 97)
        Me.txtHeading3.Name = "txtHeading3"
        Me.txtHeading3.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading3.TabIndex = 4
        '
        'txtField2
        '
        Me.txtField2.Location = New System.Drawing.Point(152, 71)
        Me.txtField2.Name = "txtField2"
        Me.txtField2.Size = New System.Drawing.Size(162, 20)
        Me.txtField2.TabIndex = 3
        '
        'txtHeading2
        '
        Me.txtHeading2.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading2.Location = New System.Drawing.Point(19, 71)
        Me.txtHeading2.Name = "txtHeading2"
        Me.txtHeading2.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading2.TabIndex = 2
        '
        'txtField1
        '
        Me.txtField1.Location = New System.Drawing.Point(152, 45)
        Me.txtField1.Name = "txtField1"
        Me.txtField1.Size = New System.Drawing.Size(162, 20)
        Me.txtField1.TabIndex = 1
        '
        'txtHeading1
        '
        Me.txtHeading1.BackColor = System.Drawing.Color.LightGray
        Me.txtHeading1.Location = New System.Drawing.Point(19, 45)
        Me.txtHeading1.Name = "txtHeading1"
        Me.txtHeading1.Size = New System.Drawing.Size(118, 20)
        Me.txtHeading1.TabIndex = 0
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.AboutToolStripMenuItem.Text = "About Warranty Information Reporting"
        '
        'LogFileLocationToolStripMenuItem
        '
        Me.LogFileLocationToolStripMenuItem.Name = "LogFileLocationToolStripMenuItem"
        Me.LogFileLocationToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.LogFileLocationToolStripMenuItem.Text = "Log File Location"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.LogFileLocationToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(367, 18)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(102, 21)
        Me.btnUpdate.TabIndex = 310
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        Me.btnUpdate.Visible = False
        '
        'cboClient
        '
        Me.cboClient.FormattingEnabled = True
        Me.cboClient.Location = New System.Drawing.Point(76, 18)
        Me.cboClient.Name = "cboClient"
        Me.cboClient.Size = New System.Drawing.Size(169, 21)
        Me.cboClient.Sorted = True
        Me.cboClient.TabIndex = 308
        '
        'ProxyDetailsToolStripMenuItem
        '
        Me.ProxyDetailsToolStripMenuItem.Name = "ProxyDetailsToolStripMenuItem"
        Me.ProxyDetailsToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ProxyDetailsToolStripMenuItem.Text = "Proxy Details"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProxyDetailsToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(61, 20)
        Me.ToolStripMenuItem1.Text = "Options"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Menu
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(469, 3)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(0, 16)
        Me.lblMessage.TabIndex = 313
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(709, 24)
        Me.MenuStrip1.TabIndex = 312
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(249, 18)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(102, 21)
        Me.btnConnect.TabIndex = 307
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(13, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 18)
        Me.Label9.TabIndex = 306
        Me.Label9.Text = "Client:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'optVPC
        '
        Me.optVPC.AutoSize = True
        Me.optVPC.Enabled = False
        Me.optVPC.Location = New System.Drawing.Point(14, 387)
        Me.optVPC.Name = "optVPC"
        Me.optVPC.Size = New System.Drawing.Size(98, 17)
        Me.optVPC.TabIndex = 305
        Me.optVPC.TabStop = True
        Me.optVPC.Text = "Virtual Machine"
        Me.optVPC.UseVisualStyleBackColor = True
        '
        'tb_SerialNumber
        '
        Me.tb_SerialNumber.Location = New System.Drawing.Point(440, 51)
        Me.tb_SerialNumber.Name = "tb_SerialNumber"
        Me.tb_SerialNumber.Size = New System.Drawing.Size(247, 20)
        Me.tb_SerialNumber.TabIndex = 303
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Location = New System.Drawing.Point(364, 54)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(73, 13)
        Me.lblSerialNumber.TabIndex = 302
        Me.lblSerialNumber.Text = "Serial Number"
        '
        'tb_Manufacture
        '
        Me.tb_Manufacture.Location = New System.Drawing.Point(76, 51)
        Me.tb_Manufacture.Name = "tb_Manufacture"
        Me.tb_Manufacture.Size = New System.Drawing.Size(279, 20)
        Me.tb_Manufacture.TabIndex = 301
        '
        'lblManufacture
        '
        Me.lblManufacture.AutoSize = True
        Me.lblManufacture.Location = New System.Drawing.Point(5, 54)
        Me.lblManufacture.Name = "lblManufacture"
        Me.lblManufacture.Size = New System.Drawing.Size(70, 13)
        Me.lblManufacture.TabIndex = 300
        Me.lblManufacture.Text = "Manufacturer"
        '
        'tb_SW_EndDate
        '
        Me.tb_SW_EndDate.Location = New System.Drawing.Point(505, 283)
        Me.tb_SW_EndDate.MaxLength = 14
        Me.tb_SW_EndDate.Name = "tb_SW_EndDate"
        Me.tb_SW_EndDate.Size = New System.Drawing.Size(100, 20)
        Me.tb_SW_EndDate.TabIndex = 299
        Me.tb_SW_EndDate.Text = "YYYY-MM-DD"
        '
        'tb_SW_StartDate
        '
        Me.tb_SW_StartDate.Location = New System.Drawing.Point(299, 284)
        Me.tb_SW_StartDate.MaxLength = 14
        Me.tb_SW_StartDate.Name = "tb_SW_StartDate"
        Me.tb_SW_StartDate.Size = New System.Drawing.Size(100, 20)
        Me.tb_SW_StartDate.TabIndex = 298
        Me.tb_SW_StartDate.Text = "YYYY-MM-DD"
        '
        'tb_HW_StartDate
        '
        Me.tb_HW_StartDate.Location = New System.Drawing.Point(299, 164)
        Me.tb_HW_StartDate.MaxLength = 14
        Me.tb_HW_StartDate.Name = "tb_HW_StartDate"
        Me.tb_HW_StartDate.Size = New System.Drawing.Size(100, 20)
        Me.tb_HW_StartDate.TabIndex = 297
        Me.tb_HW_StartDate.Text = "YYYY-MM-DD"
        '
        'tb_Now
        '
        Me.tb_Now.Enabled = False
        Me.tb_Now.Location = New System.Drawing.Point(440, 78)
        Me.tb_Now.MaxLength = 10
        Me.tb_Now.Name = "tb_Now"
        Me.tb_Now.Size = New System.Drawing.Size(100, 20)
        Me.tb_Now.TabIndex = 296
        '
        'tb_HW_EndDate
        '
        Me.tb_HW_EndDate.Location = New System.Drawing.Point(505, 164)
        Me.tb_HW_EndDate.MaxLength = 14
        Me.tb_HW_EndDate.Name = "tb_HW_EndDate"
        Me.tb_HW_EndDate.Size = New System.Drawing.Size(100, 20)
        Me.tb_HW_EndDate.TabIndex = 295
        Me.tb_HW_EndDate.Text = "YYYY-MM-DD"
        '
        'tb_sw_deliverables
        '
        Me.tb_sw_deliverables.Location = New System.Drawing.Point(76, 339)
        Me.tb_sw_deliverables.Name = "tb_sw_deliverables"
        Me.tb_sw_deliverables.Size = New System.Drawing.Size(279, 20)
        Me.tb_sw_deliverables.TabIndex = 294
        '
        'lbl_sw_deliverables
        '
        Me.lbl_sw_deliverables.AutoSize = True
        Me.lbl_sw_deliverables.Location = New System.Drawing.Point(7, 343)
        Me.lbl_sw_deliverables.Name = "lbl_sw_deliverables"
        Me.lbl_sw_deliverables.Size = New System.Drawing.Size(65, 13)
        Me.lbl_sw_deliverables.TabIndex = 293
        Me.lbl_sw_deliverables.Text = "Deliverables"
        '
        'tb_HW_Deliverables
        '
        Me.tb_HW_Deliverables.Location = New System.Drawing.Point(76, 221)
        Me.tb_HW_Deliverables.Name = "tb_HW_Deliverables"
        Me.tb_HW_Deliverables.Size = New System.Drawing.Size(279, 20)
        Me.tb_HW_Deliverables.TabIndex = 292
        '
        'lbl_HW_Deliverables
        '
        Me.lbl_HW_Deliverables.AutoSize = True
        Me.lbl_HW_Deliverables.Location = New System.Drawing.Point(9, 225)
        Me.lbl_HW_Deliverables.Name = "lbl_HW_Deliverables"
        Me.lbl_HW_Deliverables.Size = New System.Drawing.Size(65, 13)
        Me.lbl_HW_Deliverables.TabIndex = 291
        Me.lbl_HW_Deliverables.Text = "Deliverables"
        '
        'tb_SW_ServiceLevel
        '
        Me.tb_SW_ServiceLevel.Location = New System.Drawing.Point(299, 311)
        Me.tb_SW_ServiceLevel.Name = "tb_SW_ServiceLevel"
        Me.tb_SW_ServiceLevel.Size = New System.Drawing.Size(306, 20)
        Me.tb_SW_ServiceLevel.TabIndex = 290
        '
        'lblSWServiceLevel
        '
        Me.lblSWServiceLevel.AutoSize = True
        Me.lblSWServiceLevel.Location = New System.Drawing.Point(225, 314)
        Me.lblSWServiceLevel.Name = "lblSWServiceLevel"
        Me.lblSWServiceLevel.Size = New System.Drawing.Size(72, 13)
        Me.lblSWServiceLevel.TabIndex = 289
        Me.lblSWServiceLevel.Text = "Service Level"
        '
        'tb_SW_Status
        '
        Me.tb_SW_Status.Location = New System.Drawing.Point(76, 311)
        Me.tb_SW_Status.Name = "tb_SW_Status"
        Me.tb_SW_Status.Size = New System.Drawing.Size(139, 20)
        Me.tb_SW_Status.TabIndex = 288
        '
        'lblSWStatus
        '
        Me.lblSWStatus.AutoSize = True
        Me.lblSWStatus.Location = New System.Drawing.Point(35, 315)
        Me.lblSWStatus.Name = "lblSWStatus"
        Me.lblSWStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblSWStatus.TabIndex = 287
        Me.lblSWStatus.Text = "Status"
        '
        'lblSWEndDate
        '
        Me.lblSWEndDate.AutoSize = True
        Me.lblSWEndDate.Location = New System.Drawing.Point(449, 286)
        Me.lblSWEndDate.Name = "lblSWEndDate"
        Me.lblSWEndDate.Size = New System.Drawing.Size(52, 13)
        Me.lblSWEndDate.TabIndex = 286
        Me.lblSWEndDate.Text = "End Date"
        '
        'lblSWStartDate
        '
        Me.lblSWStartDate.AutoSize = True
        Me.lblSWStartDate.Location = New System.Drawing.Point(240, 286)
        Me.lblSWStartDate.Name = "lblSWStartDate"
        Me.lblSWStartDate.Size = New System.Drawing.Size(55, 13)
        Me.lblSWStartDate.TabIndex = 285
        Me.lblSWStartDate.Text = "Start Date"
        '
        'lblSWService
        '
        Me.lblSWService.AutoSize = True
        Me.lblSWService.Location = New System.Drawing.Point(30, 286)
        Me.lblSWService.Name = "lblSWService"
        Me.lblSWService.Size = New System.Drawing.Size(43, 13)
        Me.lblSWService.TabIndex = 283
        Me.lblSWService.Text = "Service"
        '
        'tb_HW_ServiceLevel
        '
        Me.tb_HW_ServiceLevel.Location = New System.Drawing.Point(299, 192)
        Me.tb_HW_ServiceLevel.Name = "tb_HW_ServiceLevel"
        Me.tb_HW_ServiceLevel.Size = New System.Drawing.Size(306, 20)
        Me.tb_HW_ServiceLevel.TabIndex = 281
        '
        'lblServiceLevel
        '
        Me.lblServiceLevel.AutoSize = True
        Me.lblServiceLevel.Location = New System.Drawing.Point(225, 195)
        Me.lblServiceLevel.Name = "lblServiceLevel"
        Me.lblServiceLevel.Size = New System.Drawing.Size(72, 13)
        Me.lblServiceLevel.TabIndex = 280
        Me.lblServiceLevel.Text = "Service Level"
        '
        'tb_HW_Status
        '
        Me.tb_HW_Status.Location = New System.Drawing.Point(76, 192)
        Me.tb_HW_Status.Name = "tb_HW_Status"
        Me.tb_HW_Status.Size = New System.Drawing.Size(139, 20)
        Me.tb_HW_Status.TabIndex = 279
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(35, 195)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 278
        Me.lblStatus.Text = "Status"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(450, 167)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(52, 13)
        Me.lblEndDate.TabIndex = 277
        Me.lblEndDate.Text = "End Date"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(241, 167)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(55, 13)
        Me.lblStartDate.TabIndex = 276
        Me.lblStartDate.Text = "Start Date"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(-1, 22)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(710, 466)
        Me.TabControl1.TabIndex = 311
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtDSC)
        Me.TabPage1.Controls.Add(Me.btnClose)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.btnUpdate)
        Me.TabPage1.Controls.Add(Me.cboClient)
        Me.TabPage1.Controls.Add(Me.btnConnect)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.optVPC)
        Me.TabPage1.Controls.Add(Me.tb_SerialNumber)
        Me.TabPage1.Controls.Add(Me.lblSerialNumber)
        Me.TabPage1.Controls.Add(Me.tb_Manufacture)
        Me.TabPage1.Controls.Add(Me.lblManufacture)
        Me.TabPage1.Controls.Add(Me.tb_SW_EndDate)
        Me.TabPage1.Controls.Add(Me.tb_SW_StartDate)
        Me.TabPage1.Controls.Add(Me.tb_HW_StartDate)
        Me.TabPage1.Controls.Add(Me.tb_Now)
        Me.TabPage1.Controls.Add(Me.tb_HW_EndDate)
        Me.TabPage1.Controls.Add(Me.tb_sw_deliverables)
        Me.TabPage1.Controls.Add(Me.lbl_sw_deliverables)
        Me.TabPage1.Controls.Add(Me.tb_HW_Deliverables)
        Me.TabPage1.Controls.Add(Me.lbl_HW_Deliverables)
        Me.TabPage1.Controls.Add(Me.tb_SW_ServiceLevel)
        Me.TabPage1.Controls.Add(Me.lblSWServiceLevel)
        Me.TabPage1.Controls.Add(Me.tb_SW_Status)
        Me.TabPage1.Controls.Add(Me.lblSWStatus)
        Me.TabPage1.Controls.Add(Me.lblSWEndDate)
        Me.TabPage1.Controls.Add(Me.lblSWStartDate)
        Me.TabPage1.Controls.Add(Me.tb_SW_Service)
        Me.TabPage1.Controls.Add(Me.lblSWService)
        Me.TabPage1.Controls.Add(Me.lblSoftware)
        Me.TabPage1.Controls.Add(Me.tb_HW_ServiceLevel)
        Me.TabPage1.Controls.Add(Me.lblServiceLevel)
        Me.TabPage1.Controls.Add(Me.tb_HW_Status)
        Me.TabPage1.Controls.Add(Me.lblStatus)
        Me.TabPage1.Controls.Add(Me.lblEndDate)
        Me.TabPage1.Controls.Add(Me.lblStartDate)
        Me.TabPage1.Controls.Add(Me.tb_HW_Service)
        Me.TabPage1.Controls.Add(Me.lblServiceType)
        Me.TabPage1.Controls.Add(Me.lblHardware)
        Me.TabPage1.Controls.Add(Me.tb_Description)
        Me.TabPage1.Controls.Add(Me.lblDescription)
        Me.TabPage1.Controls.Add(Me.lbTodaylDate)
        Me.TabPage1.Controls.Add(Me.tb_Line)
        Me.TabPage1.Controls.Add(Me.lblLine)
        Me.TabPage1.Controls.Add(Me.tb_Model)
        Me.TabPage1.Controls.Add(Me.lblModel)
        Me.TabPage1.Controls.Add(Me.btnSave)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(702, 440)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(129, 389)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 13)
        Me.Label5.TabIndex = 315
        Me.Label5.Text = "Data Source Check:"
        '
        'txtDSC
        '
        Me.txtDSC.Location = New System.Drawing.Point(236, 387)
        Me.txtDSC.Name = "txtDSC"
        Me.txtDSC.Size = New System.Drawing.Size(35, 20)
        Me.txtDSC.TabIndex = 314
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(610, 401)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 22)
        Me.btnClose.TabIndex = 313
        Me.btnClose.Text = "Close"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(610, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(89, 46)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 311
        Me.PictureBox1.TabStop = False
        '
        'tb_SW_Service
        '
        Me.tb_SW_Service.Location = New System.Drawing.Point(76, 284)
        Me.tb_SW_Service.Name = "tb_SW_Service"
        Me.tb_SW_Service.Size = New System.Drawing.Size(139, 20)
        Me.tb_SW_Service.TabIndex = 284
        '
        'lblSoftware
        '
        Me.lblSoftware.AutoSize = True
        Me.lblSoftware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftware.Location = New System.Drawing.Point(265, 262)
        Me.lblSoftware.Name = "lblSoftware"
        Me.lblSoftware.Size = New System.Drawing.Size(57, 13)
        Me.lblSoftware.TabIndex = 282
        Me.lblSoftware.Text = "Software"
        '
        'tb_HW_Service
        '
        Me.tb_HW_Service.Location = New System.Drawing.Point(76, 164)
        Me.tb_HW_Service.Name = "tb_HW_Service"
        Me.tb_HW_Service.Size = New System.Drawing.Size(139, 20)
        Me.tb_HW_Service.TabIndex = 275
        '
        'lblServiceType
        '
        Me.lblServiceType.AutoSize = True
        Me.lblServiceType.Location = New System.Drawing.Point(30, 166)
        Me.lblServiceType.Name = "lblServiceType"
        Me.lblServiceType.Size = New System.Drawing.Size(43, 13)
        Me.lblServiceType.TabIndex = 274
        Me.lblServiceType.Text = "Service"
        '
        'lblHardware
        '
        Me.lblHardware.AutoSize = True
        Me.lblHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardware.Location = New System.Drawing.Point(265, 142)
        Me.lblHardware.Name = "lblHardware"
        Me.lblHardware.Size = New System.Drawing.Size(61, 13)
        Me.lblHardware.TabIndex = 273
        Me.lblHardware.Text = "Hardware"
        '
        'tb_Description
        '
        Me.tb_Description.Location = New System.Drawing.Point(76, 106)
        Me.tb_Description.Name = "tb_Description"
        Me.tb_Description.Size = New System.Drawing.Size(279, 20)
        Me.tb_Description.TabIndex = 272
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(14, 109)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 271
        Me.lblDescription.Text = "Description"
        '
        'lbTodaylDate
        '
        Me.lbTodaylDate.AutoSize = True
        Me.lbTodaylDate.Location = New System.Drawing.Point(406, 80)
        Me.lbTodaylDate.Name = "lbTodaylDate"
        Me.lbTodaylDate.Size = New System.Drawing.Size(30, 13)
        Me.lbTodaylDate.TabIndex = 270
        Me.lbTodaylDate.Text = "Date"
        '
        'tb_Line
        '
        Me.tb_Line.Location = New System.Drawing.Point(255, 78)
        Me.tb_Line.Name = "tb_Line"
        Me.tb_Line.Size = New System.Drawing.Size(100, 20)
        Me.tb_Line.TabIndex = 269
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.Location = New System.Drawing.Point(224, 82)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(27, 13)
        Me.lblLine.TabIndex = 268
        Me.lblLine.Text = "Line"
        '
        'tb_Model
        '
        Me.tb_Model.Location = New System.Drawing.Point(76, 78)
        Me.tb_Model.Name = "tb_Model"
        Me.tb_Model.Size = New System.Drawing.Size(139, 20)
        Me.tb_Model.TabIndex = 267
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Location = New System.Drawing.Point(37, 82)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(36, 13)
        Me.lblModel.TabIndex = 266
        Me.lblModel.Text = "Model"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(531, 401)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 22)
        Me.btnSave.TabIndex = 265
        Me.btnSave.Text = "Save"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(709, 488)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Warranty Information Reporting v3.5"
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtField10 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading10 As System.Windows.Forms.TextBox
    Friend WithEvents txtField9 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading9 As System.Windows.Forms.TextBox
    Friend WithEvents txtField8 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading8 As System.Windows.Forms.TextBox
    Friend WithEvents txtField7 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading7 As System.Windows.Forms.TextBox
    Friend WithEvents txtField6 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading6 As System.Windows.Forms.TextBox
    Friend WithEvents txtField5 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading5 As System.Windows.Forms.TextBox
    Friend WithEvents txtField4 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading4 As System.Windows.Forms.TextBox
    Friend WithEvents txtField3 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading3 As System.Windows.Forms.TextBox
    Friend WithEvents txtField2 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading2 As System.Windows.Forms.TextBox
    Friend WithEvents txtField1 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeading1 As System.Windows.Forms.TextBox
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogFileLocationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents cboClient As System.Windows.Forms.ComboBox
    Friend WithEvents ProxyDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents optVPC As System.Windows.Forms.RadioButton
    Friend WithEvents tb_SerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents tb_Manufacture As System.Windows.Forms.TextBox
    Friend WithEvents lblManufacture As System.Windows.Forms.Label
    Friend WithEvents tb_SW_EndDate As System.Windows.Forms.TextBox
    Friend WithEvents tb_SW_StartDate As System.Windows.Forms.TextBox
    Friend WithEvents tb_HW_StartDate As System.Windows.Forms.TextBox
    Friend WithEvents tb_Now As System.Windows.Forms.TextBox
    Friend WithEvents tb_HW_EndDate As System.Windows.Forms.TextBox
    Friend WithEvents tb_sw_deliverables As System.Windows.Forms.TextBox
    Friend WithEvents lbl_sw_deliverables As System.Windows.Forms.Label
    Friend WithEvents tb_HW_Deliverables As System.Windows.Forms.TextBox
    Friend WithEvents lbl_HW_Deliverables As System.Windows.Forms.Label
    Friend WithEvents tb_SW_ServiceLevel As System.Windows.Forms.TextBox
    Friend WithEvents lblSWServiceLevel As System.Windows.Forms.Label
    Friend WithEvents tb_SW_Status As System.Windows.Forms.TextBox
    Friend WithEvents lblSWStatus As System.Windows.Forms.Label
    Friend WithEvents lblSWEndDate As System.Windows.Forms.Label
    Friend WithEvents lblSWStartDate As System.Windows.Forms.Label
    Friend WithEvents lblSWService As System.Windows.Forms.Label
    Friend WithEvents tb_HW_ServiceLevel As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceLevel As System.Windows.Forms.Label
    Friend WithEvents tb_HW_Status As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tb_SW_Service As System.Windows.Forms.TextBox
    Friend WithEvents lblSoftware As System.Windows.Forms.Label
    Friend WithEvents tb_HW_Service As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceType As System.Windows.Forms.Label
    Friend WithEvents lblHardware As System.Windows.Forms.Label
    Friend WithEvents tb_Description As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lbTodaylDate As System.Windows.Forms.Label
    Friend WithEvents tb_Line As System.Windows.Forms.TextBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents tb_Model As System.Windows.Forms.TextBox
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDSC As System.Windows.Forms.TextBox
End Class
