Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txtMachineID = New System.Windows.Forms.TextBox()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSerialNo = New System.Windows.Forms.TextBox()
        Me.lblSetupDays = New System.Windows.Forms.Label()
        Me.txtSetupDays = New System.Windows.Forms.TextBox()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.txtSetupHourTo = New System.Windows.Forms.TextBox()
        Me.lblSetupHourTo = New System.Windows.Forms.Label()
        Me.txtSetupHourFrom = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkSend = New System.Windows.Forms.CheckBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.chkIgnoreAuth = New System.Windows.Forms.CheckBox()
        Me.lblLastV = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnLastIDV0 = New System.Windows.Forms.Button()
        Me.btnLastIDS0 = New System.Windows.Forms.Button()
        Me.btnLastIDNot0 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnLastIDNotDelete0 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Company0 = New System.Windows.Forms.TabPage()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC0 = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtLastDateC0 = New System.Windows.Forms.RichTextBox()
        Me.chkC0 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC0 = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtLastIDC0 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnCompany0 = New System.Windows.Forms.Button()
        Me.txtDatabase0 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkYear0 = New System.Windows.Forms.CheckBox()
        Me.txtYear0 = New System.Windows.Forms.RichTextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnLastSum0 = New System.Windows.Forms.Button()
        Me.txtYearID0 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS0 = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtLastDateS0 = New System.Windows.Forms.RichTextBox()
        Me.chkS0 = New System.Windows.Forms.CheckBox()
        Me.txtLastIDS0 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnLastDateV0 = New System.Windows.Forms.Button()
        Me.txtLastDateV0 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV0 = New System.Windows.Forms.RichTextBox()
        Me.chkV0 = New System.Windows.Forms.CheckBox()
        Me.txtLastIDNot0 = New System.Windows.Forms.RichTextBox()
        Me.myListBox0 = New System.Windows.Forms.ListBox()
        Me.Company1 = New System.Windows.Forms.TabPage()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC1 = New System.Windows.Forms.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtLastDateC1 = New System.Windows.Forms.RichTextBox()
        Me.chkC1 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC1 = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtLastIDC1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.chkYear1 = New System.Windows.Forms.CheckBox()
        Me.txtYear1 = New System.Windows.Forms.RichTextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.btnLastSum1 = New System.Windows.Forms.Button()
        Me.txtYearID1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.btnCompany1 = New System.Windows.Forms.Button()
        Me.txtDatabase1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS1 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtLastDateS1 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDS1 = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtLastIDS1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnLastDateV1 = New System.Windows.Forms.Button()
        Me.txtLastDateV1 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV1 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDV1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkV1 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnLastIDNot1 = New System.Windows.Forms.Button()
        Me.txtLastIDNot1 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDNotDelete1 = New System.Windows.Forms.Button()
        Me.myListBox1 = New System.Windows.Forms.ListBox()
        Me.Company2 = New System.Windows.Forms.TabPage()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC2 = New System.Windows.Forms.Button()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtLastDateC2 = New System.Windows.Forms.RichTextBox()
        Me.chkC2 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC2 = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtLastIDC2 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.chkYear2 = New System.Windows.Forms.CheckBox()
        Me.txtYear2 = New System.Windows.Forms.RichTextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btnLastSum2 = New System.Windows.Forms.Button()
        Me.txtYearID2 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.btnCompany2 = New System.Windows.Forms.Button()
        Me.txtDatabase2 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS2 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtLastDateS2 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDS2 = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtLastIDS2 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnLastDateV2 = New System.Windows.Forms.Button()
        Me.txtLastDateV2 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV2 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDV2 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkV2 = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnLastIDNot2 = New System.Windows.Forms.Button()
        Me.txtLastIDNot2 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDNotDelete2 = New System.Windows.Forms.Button()
        Me.myListBox2 = New System.Windows.Forms.ListBox()
        Me.Company3 = New System.Windows.Forms.TabPage()
        Me.GroupBox28 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC3 = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtLastDateC3 = New System.Windows.Forms.RichTextBox()
        Me.chkC3 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC3 = New System.Windows.Forms.Button()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtLastIDC3 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.chkYear3 = New System.Windows.Forms.CheckBox()
        Me.txtYear3 = New System.Windows.Forms.RichTextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.btnLastSum3 = New System.Windows.Forms.Button()
        Me.txtYearID3 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.btnCompany3 = New System.Windows.Forms.Button()
        Me.txtDatabase3 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS3 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtLastDateS3 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDS3 = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtLastIDS3 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnLastDateV3 = New System.Windows.Forms.Button()
        Me.txtLastDateV3 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV3 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDV3 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkV3 = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnLastIDNot3 = New System.Windows.Forms.Button()
        Me.txtLastIDNot3 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDNotDelete3 = New System.Windows.Forms.Button()
        Me.myListBox3 = New System.Windows.Forms.ListBox()
        Me.Company4 = New System.Windows.Forms.TabPage()
        Me.GroupBox29 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC4 = New System.Windows.Forms.Button()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtLastDateC4 = New System.Windows.Forms.RichTextBox()
        Me.chkC4 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC4 = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtLastIDC4 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.chkYear4 = New System.Windows.Forms.CheckBox()
        Me.txtYear4 = New System.Windows.Forms.RichTextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.btnLastSum4 = New System.Windows.Forms.Button()
        Me.txtYearID4 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.btnCompany4 = New System.Windows.Forms.Button()
        Me.txtDatabase4 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS4 = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtLastDateS4 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDS4 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtLastIDS4 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnLastDateV4 = New System.Windows.Forms.Button()
        Me.txtLastDateV4 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV4 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDV4 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkV4 = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnLastIDNot4 = New System.Windows.Forms.Button()
        Me.txtLastIDNot4 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDNotDelete4 = New System.Windows.Forms.Button()
        Me.myListBox4 = New System.Windows.Forms.ListBox()
        Me.Company5 = New System.Windows.Forms.TabPage()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateC5 = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtLastDateC5 = New System.Windows.Forms.RichTextBox()
        Me.chkC5 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDC5 = New System.Windows.Forms.Button()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtLastIDC5 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.chkYear5 = New System.Windows.Forms.CheckBox()
        Me.txtYear5 = New System.Windows.Forms.RichTextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.btnLastSum5 = New System.Windows.Forms.Button()
        Me.txtYearID5 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.btnCompany5 = New System.Windows.Forms.Button()
        Me.txtDatabase5 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.btnLastDateS5 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtLastDateS5 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.btnLastIDS5 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtLastIDS5 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnLastDateV5 = New System.Windows.Forms.Button()
        Me.txtLastDateV5 = New System.Windows.Forms.RichTextBox()
        Me.txtLastIDV5 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDV5 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkV5 = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnLastIDNot5 = New System.Windows.Forms.Button()
        Me.txtLastIDNot5 = New System.Windows.Forms.RichTextBox()
        Me.btnLastIDNotDelete5 = New System.Windows.Forms.Button()
        Me.myListBox5 = New System.Windows.Forms.ListBox()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.indicatorButton = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenChatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSignalR = New System.Windows.Forms.Button()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Company0.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Company1.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Company2.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Company3.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Company4.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Company5.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        'txtMachineID
        Me.txtMachineID.Location = New System.Drawing.Point(96, 35)
        Me.txtMachineID.Name = "txtMachineID"
        Me.txtMachineID.Size = New System.Drawing.Size(315, 27)
        Me.txtMachineID.TabIndex = 0
        'numInterval
        Me.numInterval.Location = New System.Drawing.Point(638, 65)
        Me.numInterval.Name = "numInterval"
        Me.numInterval.Size = New System.Drawing.Size(68, 27)
        Me.numInterval.TabIndex = 1
        'btnStart
        Me.btnStart.Location = New System.Drawing.Point(859, 36)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(94, 29)
        Me.btnStart.TabIndex = 2
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        'btnStop
        Me.btnStop.Location = New System.Drawing.Point(960, 36)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(94, 29)
        Me.btnStop.TabIndex = 3
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "MachineID"
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(534, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Interval (min)"
        'lblStatus
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(594, 40)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(49, 20)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "Status"
        'btnSaveSettings
        Me.btnSaveSettings.Location = New System.Drawing.Point(417, 34)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(117, 29)
        Me.btnSaveSettings.TabIndex = 7
        Me.btnSaveSettings.Text = "Save Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        'NotifyIcon1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Serial"
        'txtSerialNo
        Me.txtSerialNo.Enabled = False
        Me.txtSerialNo.Location = New System.Drawing.Point(96, 68)
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(315, 27)
        Me.txtSerialNo.TabIndex = 10
        'lblSetupDays
        Me.lblSetupDays.AutoSize = True
        Me.lblSetupDays.Location = New System.Drawing.Point(534, 101)
        Me.lblSetupDays.Name = "lblSetupDays"
        Me.lblSetupDays.Size = New System.Drawing.Size(99, 20)
        Me.lblSetupDays.TabIndex = 11
        Me.lblSetupDays.Text = "Running Days"
        'txtSetupDays
        Me.txtSetupDays.Location = New System.Drawing.Point(638, 98)
        Me.txtSetupDays.Name = "txtSetupDays"
        Me.txtSetupDays.Size = New System.Drawing.Size(68, 27)
        Me.txtSetupDays.TabIndex = 12
        Me.txtSetupDays.Text = "1234567"
        'chkEnable
        Me.chkEnable.AutoSize = True
        Me.chkEnable.Checked = True
        Me.chkEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnable.Location = New System.Drawing.Point(960, 85)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(76, 24)
        Me.chkEnable.TabIndex = 13
        Me.chkEnable.Text = "Enable"
        Me.chkEnable.UseVisualStyleBackColor = True
        'txtSetupHourTo
        Me.txtSetupHourTo.Location = New System.Drawing.Point(798, 98)
        Me.txtSetupHourTo.Name = "txtSetupHourTo"
        Me.txtSetupHourTo.Size = New System.Drawing.Size(42, 27)
        Me.txtSetupHourTo.TabIndex = 15
        Me.txtSetupHourTo.Text = "0"
        'lblSetupHourTo
        Me.lblSetupHourTo.AutoSize = True
        Me.lblSetupHourTo.Location = New System.Drawing.Point(730, 101)
        Me.lblSetupHourTo.Name = "lblSetupHourTo"
        Me.lblSetupHourTo.Size = New System.Drawing.Size(62, 20)
        Me.lblSetupHourTo.TabIndex = 14
        Me.lblSetupHourTo.Text = "Hour To"
        'txtSetupHourFrom
        Me.txtSetupHourFrom.Location = New System.Drawing.Point(798, 65)
        Me.txtSetupHourFrom.Name = "txtSetupHourFrom"
        Me.txtSetupHourFrom.Size = New System.Drawing.Size(42, 27)
        Me.txtSetupHourFrom.TabIndex = 17
        Me.txtSetupHourFrom.Text = "0"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(712, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Hour From"
        'chkSend
        Me.chkSend.AutoSize = True
        Me.chkSend.Checked = True
        Me.chkSend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSend.Location = New System.Drawing.Point(29, 101)
        Me.chkSend.Name = "chkSend"
        Me.chkSend.Size = New System.Drawing.Size(185, 24)
        Me.chkSend.TabIndex = 18
        Me.chkSend.Text = "Send Info to Customers"
        Me.chkSend.UseVisualStyleBackColor = True
        'btnCopy
        Me.btnCopy.Location = New System.Drawing.Point(417, 67)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(117, 29)
        Me.btnCopy.TabIndex = 19
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        'chkIgnoreAuth
        Me.chkIgnoreAuth.AutoSize = True
        Me.chkIgnoreAuth.Checked = True
        Me.chkIgnoreAuth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreAuth.Location = New System.Drawing.Point(257, 102)
        Me.chkIgnoreAuth.Name = "chkIgnoreAuth"
        Me.chkIgnoreAuth.Size = New System.Drawing.Size(255, 24)
        Me.chkIgnoreAuth.TabIndex = 20
        Me.chkIgnoreAuth.Text = "Ignore Mark Code to add Voucher"
        Me.chkIgnoreAuth.UseVisualStyleBackColor = True
        'lblLastV
        Me.lblLastV.AutoSize = True
        Me.lblLastV.Location = New System.Drawing.Point(20, 26)
        Me.lblLastV.Name = "lblLastV"
        Me.lblLastV.Size = New System.Drawing.Size(24, 20)
        Me.lblLastV.TabIndex = 21
        Me.lblLastV.Text = "ID"
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 20)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "ID"
        'btnLastIDV0
        Me.btnLastIDV0.Location = New System.Drawing.Point(187, 19)
        Me.btnLastIDV0.Name = "btnLastIDV0"
        Me.btnLastIDV0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV0.TabIndex = 25
        Me.btnLastIDV0.Text = "Update"
        Me.btnLastIDV0.UseVisualStyleBackColor = True
        'btnLastIDS0
        Me.btnLastIDS0.Location = New System.Drawing.Point(167, 20)
        Me.btnLastIDS0.Name = "btnLastIDS0"
        Me.btnLastIDS0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS0.TabIndex = 26
        Me.btnLastIDS0.Text = "Update"
        Me.btnLastIDS0.UseVisualStyleBackColor = True
        'btnLastIDNot0
        Me.btnLastIDNot0.Location = New System.Drawing.Point(113, 89)
        Me.btnLastIDNot0.Name = "btnLastIDNot0"
        Me.btnLastIDNot0.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot0.TabIndex = 29
        Me.btnLastIDNot0.Text = "Update"
        Me.btnLastIDNot0.UseVisualStyleBackColor = True
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 20)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Not"
        'btnLastIDNotDelete0
        Me.btnLastIDNotDelete0.Location = New System.Drawing.Point(187, 89)
        Me.btnLastIDNotDelete0.Name = "btnLastIDNotDelete0"
        Me.btnLastIDNotDelete0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete0.TabIndex = 30
        Me.btnLastIDNotDelete0.Text = "Delete"
        Me.btnLastIDNotDelete0.UseVisualStyleBackColor = True
        'TabControl1
        Me.TabControl1.Controls.Add(Me.Company0)
        Me.TabControl1.Controls.Add(Me.Company1)
        Me.TabControl1.Controls.Add(Me.Company2)
        Me.TabControl1.Controls.Add(Me.Company3)
        Me.TabControl1.Controls.Add(Me.Company4)
        Me.TabControl1.Controls.Add(Me.Company5)
        Me.TabControl1.Location = New System.Drawing.Point(5, 132)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1133, 517)
        Me.TabControl1.TabIndex = 31
        'Company0
        Me.Company0.Controls.Add(Me.GroupBox25)
        Me.Company0.Controls.Add(Me.GroupBox4)
        Me.Company0.Controls.Add(Me.GroupBox3)
        Me.Company0.Controls.Add(Me.GroupBox2)
        Me.Company0.Controls.Add(Me.GroupBox1)
        Me.Company0.Controls.Add(Me.myListBox0)
        Me.Company0.Location = New System.Drawing.Point(4, 29)
        Me.Company0.Name = "Company0"
        Me.Company0.Padding = New System.Windows.Forms.Padding(3)
        Me.Company0.Size = New System.Drawing.Size(1125, 484)
        Me.Company0.TabIndex = 0
        Me.Company0.Text = "Company"
        Me.Company0.UseVisualStyleBackColor = True
        'GroupBox25
        Me.GroupBox25.Controls.Add(Me.btnLastDateC0)
        Me.GroupBox25.Controls.Add(Me.Label46)
        Me.GroupBox25.Controls.Add(Me.txtLastDateC0)
        Me.GroupBox25.Controls.Add(Me.chkC0)
        Me.GroupBox25.Controls.Add(Me.btnLastIDC0)
        Me.GroupBox25.Controls.Add(Me.Label47)
        Me.GroupBox25.Controls.Add(Me.txtLastIDC0)
        Me.GroupBox25.Location = New System.Drawing.Point(512, 3)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox25.TabIndex = 49
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Companies"
        'btnLastDateC0
        Me.btnLastDateC0.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC0.Name = "btnLastDateC0"
        Me.btnLastDateC0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC0.TabIndex = 45
        Me.btnLastDateC0.Text = "Update"
        Me.btnLastDateC0.UseVisualStyleBackColor = True
        'Label46
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 88)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(41, 20)
        Me.Label46.TabIndex = 44
        Me.Label46.Text = "Date"
        'txtLastDateC0
        Me.txtLastDateC0.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC0.Location = New System.Drawing.Point(49, 87)
        Me.txtLastDateC0.Name = "txtLastDateC0"
        Me.txtLastDateC0.Size = New System.Drawing.Size(198, 33)
        Me.txtLastDateC0.TabIndex = 46
        Me.txtLastDateC0.Text = ""
        'chkC0
        Me.chkC0.AutoSize = True
        Me.chkC0.Checked = True
        Me.chkC0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC0.Location = New System.Drawing.Point(149, 4)
        Me.chkC0.Name = "chkC0"
        Me.chkC0.Size = New System.Drawing.Size(18, 17)
        Me.chkC0.TabIndex = 43
        Me.chkC0.UseVisualStyleBackColor = True
        'btnLastIDC0
        Me.btnLastIDC0.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC0.Name = "btnLastIDC0"
        Me.btnLastIDC0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC0.TabIndex = 26
        Me.btnLastIDC0.Text = "Update"
        Me.btnLastIDC0.UseVisualStyleBackColor = True
        'Label47
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(19, 27)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(24, 20)
        Me.Label47.TabIndex = 23
        Me.Label47.Text = "ID"
        'txtLastIDC0
        Me.txtLastIDC0.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC0.Name = "txtLastIDC0"
        Me.txtLastIDC0.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC0.TabIndex = 34
        Me.txtLastIDC0.Text = "0"
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.btnCompany0)
        Me.GroupBox4.Controls.Add(Me.txtDatabase0)
        Me.GroupBox4.Location = New System.Drawing.Point(771, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox4.TabIndex = 48
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Database"
        'btnCompany0
        Me.btnCompany0.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany0.Name = "btnCompany0"
        Me.btnCompany0.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany0.TabIndex = 44
        Me.btnCompany0.Text = "Transfers"
        Me.btnCompany0.UseVisualStyleBackColor = True
        'txtDatabase0
        Me.txtDatabase0.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase0.Name = "txtDatabase0"
        Me.txtDatabase0.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase0.TabIndex = 35
        Me.txtDatabase0.Text = ""
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.chkYear0)
        Me.GroupBox3.Controls.Add(Me.txtYear0)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.btnLastSum0)
        Me.GroupBox3.Controls.Add(Me.txtYearID0)
        Me.GroupBox3.Location = New System.Drawing.Point(771, 67)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Summaries"
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 23)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(37, 20)
        Me.Label36.TabIndex = 38
        Me.Label36.Text = "Year"
        'chkYear0
        Me.chkYear0.AutoSize = True
        Me.chkYear0.Location = New System.Drawing.Point(94, 3)
        Me.chkYear0.Name = "chkYear0"
        Me.chkYear0.Size = New System.Drawing.Size(18, 17)
        Me.chkYear0.TabIndex = 37
        Me.chkYear0.UseVisualStyleBackColor = True
        'txtYear0
        Me.txtYear0.Location = New System.Drawing.Point(46, 20)
        Me.txtYear0.Name = "txtYear0"
        Me.txtYear0.Size = New System.Drawing.Size(73, 33)
        Me.txtYear0.TabIndex = 38
        Me.txtYear0.Text = ""
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(120, 27)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(50, 20)
        Me.Label28.TabIndex = 39
        Me.Label28.Text = "LastID"
        'btnLastSum0
        Me.btnLastSum0.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum0.Name = "btnLastSum0"
        Me.btnLastSum0.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum0.TabIndex = 41
        Me.btnLastSum0.Text = "Update"
        Me.btnLastSum0.UseVisualStyleBackColor = True
        'txtYearID0
        Me.txtYearID0.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID0.Name = "txtYearID0"
        Me.txtYearID0.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID0.TabIndex = 40
        Me.txtYearID0.Text = "0"
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.btnLastDateS0)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.txtLastDateS0)
        Me.GroupBox2.Controls.Add(Me.chkS0)
        Me.GroupBox2.Controls.Add(Me.btnLastIDS0)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtLastIDS0)
        Me.GroupBox2.Location = New System.Drawing.Point(266, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 126)
        Me.GroupBox2.TabIndex = 46
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Subsidiary Ledgers"
        'btnLastDateS0
        Me.btnLastDateS0.Location = New System.Drawing.Point(167, 54)
        Me.btnLastDateS0.Name = "btnLastDateS0"
        Me.btnLastDateS0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS0.TabIndex = 45
        Me.btnLastDateS0.Text = "Update"
        Me.btnLastDateS0.UseVisualStyleBackColor = True
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(5, 84)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(41, 20)
        Me.Label35.TabIndex = 44
        Me.Label35.Text = "Date"
        'txtLastDateS0
        Me.txtLastDateS0.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateS0.Location = New System.Drawing.Point(48, 87)
        Me.txtLastDateS0.Name = "txtLastDateS0"
        Me.txtLastDateS0.Size = New System.Drawing.Size(187, 33)
        Me.txtLastDateS0.TabIndex = 46
        Me.txtLastDateS0.Text = ""
        'chkS0
        Me.chkS0.AutoSize = True
        Me.chkS0.Checked = True
        Me.chkS0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkS0.Location = New System.Drawing.Point(149, 4)
        Me.chkS0.Name = "chkS0"
        Me.chkS0.Size = New System.Drawing.Size(18, 17)
        Me.chkS0.TabIndex = 43
        Me.chkS0.UseVisualStyleBackColor = True
        'txtLastIDS0
        Me.txtLastIDS0.Location = New System.Drawing.Point(47, 20)
        Me.txtLastIDS0.Name = "txtLastIDS0"
        Me.txtLastIDS0.Size = New System.Drawing.Size(120, 33)
        Me.txtLastIDS0.TabIndex = 34
        Me.txtLastIDS0.Text = "0"
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.btnLastDateV0)
        Me.GroupBox1.Controls.Add(Me.txtLastDateV0)
        Me.GroupBox1.Controls.Add(Me.txtLastIDV0)
        Me.GroupBox1.Controls.Add(Me.btnLastIDV0)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.chkV0)
        Me.GroupBox1.Controls.Add(Me.lblLastV)
        Me.GroupBox1.Controls.Add(Me.btnLastIDNot0)
        Me.GroupBox1.Controls.Add(Me.txtLastIDNot0)
        Me.GroupBox1.Controls.Add(Me.btnLastIDNotDelete0)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 126)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vouchers"
        'Label34
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 58)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(41, 20)
        Me.Label34.TabIndex = 43
        Me.Label34.Text = "Date"
        'btnLastDateV0
        Me.btnLastDateV0.Location = New System.Drawing.Point(187, 58)
        Me.btnLastDateV0.Name = "btnLastDateV0"
        Me.btnLastDateV0.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV0.TabIndex = 44
        Me.btnLastDateV0.Text = "Update"
        Me.btnLastDateV0.UseVisualStyleBackColor = True
        'txtLastDateV0
        Me.txtLastDateV0.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateV0.Location = New System.Drawing.Point(50, 56)
        Me.txtLastDateV0.Name = "txtLastDateV0"
        Me.txtLastDateV0.Size = New System.Drawing.Size(131, 33)
        Me.txtLastDateV0.TabIndex = 45
        Me.txtLastDateV0.Text = ""
        'txtLastIDV0
        Me.txtLastIDV0.Location = New System.Drawing.Point(50, 19)
        Me.txtLastIDV0.Name = "txtLastIDV0"
        Me.txtLastIDV0.Size = New System.Drawing.Size(131, 33)
        Me.txtLastIDV0.TabIndex = 33
        Me.txtLastIDV0.Text = "0"
        'chkV0
        Me.chkV0.AutoSize = True
        Me.chkV0.Checked = True
        Me.chkV0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV0.Location = New System.Drawing.Point(77, 3)
        Me.chkV0.Name = "chkV0"
        Me.chkV0.Size = New System.Drawing.Size(18, 17)
        Me.chkV0.TabIndex = 42
        Me.chkV0.UseVisualStyleBackColor = True
        'txtLastIDNot0
        Me.txtLastIDNot0.Location = New System.Drawing.Point(50, 89)
        Me.txtLastIDNot0.Name = "txtLastIDNot0"
        Me.txtLastIDNot0.Size = New System.Drawing.Size(57, 33)
        Me.txtLastIDNot0.TabIndex = 36
        Me.txtLastIDNot0.Text = ""
        'myListBox0
        Me.myListBox0.FormattingEnabled = True
        Me.myListBox0.Location = New System.Drawing.Point(6, 137)
        Me.myListBox0.Name = "myListBox0"
        Me.myListBox0.Size = New System.Drawing.Size(1113, 344)
        Me.myListBox0.TabIndex = 9
        'Company1
        Me.Company1.Controls.Add(Me.GroupBox26)
        Me.Company1.Controls.Add(Me.GroupBox20)
        Me.Company1.Controls.Add(Me.GroupBox15)
        Me.Company1.Controls.Add(Me.GroupBox10)
        Me.Company1.Controls.Add(Me.GroupBox5)
        Me.Company1.Controls.Add(Me.myListBox1)
        Me.Company1.Location = New System.Drawing.Point(4, 29)
        Me.Company1.Name = "Company1"
        Me.Company1.Size = New System.Drawing.Size(1125, 484)
        Me.Company1.TabIndex = 1
        Me.Company1.Text = "Company"
        Me.Company1.UseVisualStyleBackColor = True
        'GroupBox26
        Me.GroupBox26.Controls.Add(Me.btnLastDateC1)
        Me.GroupBox26.Controls.Add(Me.Label48)
        Me.GroupBox26.Controls.Add(Me.txtLastDateC1)
        Me.GroupBox26.Controls.Add(Me.chkC1)
        Me.GroupBox26.Controls.Add(Me.btnLastIDC1)
        Me.GroupBox26.Controls.Add(Me.Label49)
        Me.GroupBox26.Controls.Add(Me.txtLastIDC1)
        Me.GroupBox26.Location = New System.Drawing.Point(516, 3)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox26.TabIndex = 51
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Companies"
        'btnLastDateC1
        Me.btnLastDateC1.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC1.Name = "btnLastDateC1"
        Me.btnLastDateC1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC1.TabIndex = 45
        Me.btnLastDateC1.Text = "Update"
        Me.btnLastDateC1.UseVisualStyleBackColor = True
        'Label48
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(6, 90)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(41, 20)
        Me.Label48.TabIndex = 44
        Me.Label48.Text = "Date"
        'txtLastDateC1
        Me.txtLastDateC1.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC1.Location = New System.Drawing.Point(49, 89)
        Me.txtLastDateC1.Name = "txtLastDateC1"
        Me.txtLastDateC1.Size = New System.Drawing.Size(198, 33)
        Me.txtLastDateC1.TabIndex = 46
        Me.txtLastDateC1.Text = ""
        'chkC1
        Me.chkC1.AutoSize = True
        Me.chkC1.Checked = True
        Me.chkC1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC1.Location = New System.Drawing.Point(149, 4)
        Me.chkC1.Name = "chkC1"
        Me.chkC1.Size = New System.Drawing.Size(18, 17)
        Me.chkC1.TabIndex = 43
        Me.chkC1.UseVisualStyleBackColor = True
        'btnLastIDC1
        Me.btnLastIDC1.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC1.Name = "btnLastIDC1"
        Me.btnLastIDC1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC1.TabIndex = 26
        Me.btnLastIDC1.Text = "Update"
        Me.btnLastIDC1.UseVisualStyleBackColor = True
        'Label49
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(19, 27)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 20)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "ID"
        'txtLastIDC1
        Me.txtLastIDC1.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC1.Name = "txtLastIDC1"
        Me.txtLastIDC1.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC1.TabIndex = 34
        Me.txtLastIDC1.Text = "0"
        'GroupBox20
        Me.GroupBox20.Controls.Add(Me.Label33)
        Me.GroupBox20.Controls.Add(Me.chkYear1)
        Me.GroupBox20.Controls.Add(Me.txtYear1)
        Me.GroupBox20.Controls.Add(Me.Label37)
        Me.GroupBox20.Controls.Add(Me.btnLastSum1)
        Me.GroupBox20.Controls.Add(Me.txtYearID1)
        Me.GroupBox20.Location = New System.Drawing.Point(771, 67)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox20.TabIndex = 50
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Summaries"
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 23)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(37, 20)
        Me.Label33.TabIndex = 38
        Me.Label33.Text = "Year"
        'chkYear1
        Me.chkYear1.AutoSize = True
        Me.chkYear1.Location = New System.Drawing.Point(94, 3)
        Me.chkYear1.Name = "chkYear1"
        Me.chkYear1.Size = New System.Drawing.Size(18, 17)
        Me.chkYear1.TabIndex = 37
        Me.chkYear1.UseVisualStyleBackColor = True
        'txtYear1
        Me.txtYear1.Location = New System.Drawing.Point(46, 20)
        Me.txtYear1.Name = "txtYear1"
        Me.txtYear1.Size = New System.Drawing.Size(73, 33)
        Me.txtYear1.TabIndex = 38
        Me.txtYear1.Text = ""
        'Label37
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(120, 27)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(50, 20)
        Me.Label37.TabIndex = 39
        Me.Label37.Text = "LastID"
        'btnLastSum1
        Me.btnLastSum1.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum1.Name = "btnLastSum1"
        Me.btnLastSum1.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum1.TabIndex = 41
        Me.btnLastSum1.Text = "Update"
        Me.btnLastSum1.UseVisualStyleBackColor = True
        'txtYearID1
        Me.txtYearID1.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID1.Name = "txtYearID1"
        Me.txtYearID1.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID1.TabIndex = 40
        Me.txtYearID1.Text = "0"
        'GroupBox15
        Me.GroupBox15.Controls.Add(Me.btnCompany1)
        Me.GroupBox15.Controls.Add(Me.txtDatabase1)
        Me.GroupBox15.Location = New System.Drawing.Point(771, 3)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox15.TabIndex = 49
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Database"
        'btnCompany1
        Me.btnCompany1.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany1.Name = "btnCompany1"
        Me.btnCompany1.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany1.TabIndex = 44
        Me.btnCompany1.Text = "Transfers"
        Me.btnCompany1.UseVisualStyleBackColor = True
        'txtDatabase1
        Me.txtDatabase1.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase1.Name = "txtDatabase1"
        Me.txtDatabase1.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase1.TabIndex = 35
        Me.txtDatabase1.Text = ""
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.btnLastDateS1)
        Me.GroupBox10.Controls.Add(Me.Label22)
        Me.GroupBox10.Controls.Add(Me.txtLastDateS1)
        Me.GroupBox10.Controls.Add(Me.CheckBox1)
        Me.GroupBox10.Controls.Add(Me.btnLastIDS1)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.txtLastIDS1)
        Me.GroupBox10.Location = New System.Drawing.Point(270, 3)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(240, 126)
        Me.GroupBox10.TabIndex = 47
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Subsidiary Ledgers"
        'btnLastDateS1
        Me.btnLastDateS1.Location = New System.Drawing.Point(162, 58)
        Me.btnLastDateS1.Name = "btnLastDateS1"
        Me.btnLastDateS1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS1.TabIndex = 45
        Me.btnLastDateS1.Text = "Update"
        Me.btnLastDateS1.UseVisualStyleBackColor = True
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(5, 90)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 20)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Date"
        'txtLastDateS1
        Me.txtLastDateS1.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateS1.Location = New System.Drawing.Point(52, 90)
        Me.txtLastDateS1.Name = "txtLastDateS1"
        Me.txtLastDateS1.Size = New System.Drawing.Size(180, 33)
        Me.txtLastDateS1.TabIndex = 46
        Me.txtLastDateS1.Text = ""
        'CheckBox1
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(149, 4)
        Me.CheckBox1.Name = "chkS1"
        Me.CheckBox1.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox1.TabIndex = 43
        Me.CheckBox1.UseVisualStyleBackColor = True
        'btnLastIDS1
        Me.btnLastIDS1.Location = New System.Drawing.Point(162, 23)
        Me.btnLastIDS1.Name = "btnLastIDS1"
        Me.btnLastIDS1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS1.TabIndex = 26
        Me.btnLastIDS1.Text = "Update"
        Me.btnLastIDS1.UseVisualStyleBackColor = True
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(22, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 20)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "ID"
        'txtLastIDS1
        Me.txtLastIDS1.Location = New System.Drawing.Point(52, 21)
        Me.txtLastIDS1.Name = "txtLastIDS1"
        Me.txtLastIDS1.Size = New System.Drawing.Size(104, 33)
        Me.txtLastIDS1.TabIndex = 34
        Me.txtLastIDS1.Text = "0"
        'GroupBox5
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.btnLastDateV1)
        Me.GroupBox5.Controls.Add(Me.txtLastDateV1)
        Me.GroupBox5.Controls.Add(Me.txtLastIDV1)
        Me.GroupBox5.Controls.Add(Me.btnLastIDV1)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.chkV1)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.btnLastIDNot1)
        Me.GroupBox5.Controls.Add(Me.txtLastIDNot1)
        Me.GroupBox5.Controls.Add(Me.btnLastIDNotDelete1)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(266, 126)
        Me.GroupBox5.TabIndex = 46
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Vouchers"
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 20)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Date"
        'btnLastDateV1
        Me.btnLastDateV1.Location = New System.Drawing.Point(191, 56)
        Me.btnLastDateV1.Name = "btnLastDateV1"
        Me.btnLastDateV1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV1.TabIndex = 44
        Me.btnLastDateV1.Text = "Update"
        Me.btnLastDateV1.UseVisualStyleBackColor = True
        'txtLastDateV1
        Me.txtLastDateV1.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateV1.Location = New System.Drawing.Point(57, 55)
        Me.txtLastDateV1.Name = "txtLastDateV1"
        Me.txtLastDateV1.Size = New System.Drawing.Size(128, 33)
        Me.txtLastDateV1.TabIndex = 45
        Me.txtLastDateV1.Text = ""
        'txtLastIDV1
        Me.txtLastIDV1.Location = New System.Drawing.Point(57, 20)
        Me.txtLastIDV1.Name = "txtLastIDV1"
        Me.txtLastIDV1.Size = New System.Drawing.Size(128, 33)
        Me.txtLastIDV1.TabIndex = 33
        Me.txtLastIDV1.Text = "0"
        'btnLastIDV1
        Me.btnLastIDV1.Location = New System.Drawing.Point(191, 21)
        Me.btnLastIDV1.Name = "btnLastIDV1"
        Me.btnLastIDV1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV1.TabIndex = 25
        Me.btnLastIDV1.Text = "Update"
        Me.btnLastIDV1.UseVisualStyleBackColor = True
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 20)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Not"
        'chkV1
        Me.chkV1.AutoSize = True
        Me.chkV1.Checked = True
        Me.chkV1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV1.Location = New System.Drawing.Point(77, 3)
        Me.chkV1.Name = "chkV1"
        Me.chkV1.Size = New System.Drawing.Size(18, 17)
        Me.chkV1.TabIndex = 42
        Me.chkV1.UseVisualStyleBackColor = True
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(17, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 20)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "ID"
        'btnLastIDNot1
        Me.btnLastIDNot1.Location = New System.Drawing.Point(117, 91)
        Me.btnLastIDNot1.Name = "btnLastIDNot1"
        Me.btnLastIDNot1.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot1.TabIndex = 29
        Me.btnLastIDNot1.Text = "Update"
        Me.btnLastIDNot1.UseVisualStyleBackColor = True
        'txtLastIDNot1
        Me.txtLastIDNot1.Location = New System.Drawing.Point(57, 90)
        Me.txtLastIDNot1.Name = "txtLastIDNot1"
        Me.txtLastIDNot1.Size = New System.Drawing.Size(54, 33)
        Me.txtLastIDNot1.TabIndex = 36
        Me.txtLastIDNot1.Text = ""
        'btnLastIDNotDelete1
        Me.btnLastIDNotDelete1.Location = New System.Drawing.Point(191, 92)
        Me.btnLastIDNotDelete1.Name = "btnLastIDNotDelete1"
        Me.btnLastIDNotDelete1.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete1.TabIndex = 30
        Me.btnLastIDNotDelete1.Text = "Delete"
        Me.btnLastIDNotDelete1.UseVisualStyleBackColor = True
        'myListBox1
        Me.myListBox1.FormattingEnabled = True
        Me.myListBox1.Location = New System.Drawing.Point(6, 137)
        Me.myListBox1.Name = "myListBox1"
        Me.myListBox1.Size = New System.Drawing.Size(1026, 344)
        Me.myListBox1.TabIndex = 33
        'Company2
        Me.Company2.Controls.Add(Me.GroupBox27)
        Me.Company2.Controls.Add(Me.GroupBox21)
        Me.Company2.Controls.Add(Me.GroupBox16)
        Me.Company2.Controls.Add(Me.GroupBox11)
        Me.Company2.Controls.Add(Me.GroupBox6)
        Me.Company2.Controls.Add(Me.myListBox2)
        Me.Company2.Location = New System.Drawing.Point(4, 29)
        Me.Company2.Name = "Company2"
        Me.Company2.Padding = New System.Windows.Forms.Padding(3)
        Me.Company2.Size = New System.Drawing.Size(1125, 484)
        Me.Company2.TabIndex = 2
        Me.Company2.Text = "Company"
        Me.Company2.UseVisualStyleBackColor = True
        'GroupBox27
        Me.GroupBox27.Controls.Add(Me.btnLastDateC2)
        Me.GroupBox27.Controls.Add(Me.Label50)
        Me.GroupBox27.Controls.Add(Me.txtLastDateC2)
        Me.GroupBox27.Controls.Add(Me.chkC2)
        Me.GroupBox27.Controls.Add(Me.btnLastIDC2)
        Me.GroupBox27.Controls.Add(Me.Label51)
        Me.GroupBox27.Controls.Add(Me.txtLastIDC2)
        Me.GroupBox27.Location = New System.Drawing.Point(861, 137)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox27.TabIndex = 51
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Companies"
        'btnLastDateC2
        Me.btnLastDateC2.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC2.Name = "btnLastDateC2"
        Me.btnLastDateC2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC2.TabIndex = 45
        Me.btnLastDateC2.Text = "Update"
        Me.btnLastDateC2.UseVisualStyleBackColor = True
        'Label50
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(5, 61)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(41, 20)
        Me.Label50.TabIndex = 44
        Me.Label50.Text = "Date"
        'txtLastDateC2
        Me.txtLastDateC2.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC2.Location = New System.Drawing.Point(49, 56)
        Me.txtLastDateC2.Name = "txtLastDateC2"
        Me.txtLastDateC2.Size = New System.Drawing.Size(122, 33)
        Me.txtLastDateC2.TabIndex = 46
        Me.txtLastDateC2.Text = ""
        'chkC2
        Me.chkC2.AutoSize = True
        Me.chkC2.Checked = True
        Me.chkC2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC2.Location = New System.Drawing.Point(149, 4)
        Me.chkC2.Name = "chkC2"
        Me.chkC2.Size = New System.Drawing.Size(18, 17)
        Me.chkC2.TabIndex = 43
        Me.chkC2.UseVisualStyleBackColor = True
        'btnLastIDC2
        Me.btnLastIDC2.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC2.Name = "btnLastIDC2"
        Me.btnLastIDC2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC2.TabIndex = 26
        Me.btnLastIDC2.Text = "Update"
        Me.btnLastIDC2.UseVisualStyleBackColor = True
        'Label51
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(19, 27)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(24, 20)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "ID"
        'txtLastIDC2
        Me.txtLastIDC2.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC2.Name = "txtLastIDC2"
        Me.txtLastIDC2.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC2.TabIndex = 34
        Me.txtLastIDC2.Text = "0"
        'GroupBox21
        Me.GroupBox21.Controls.Add(Me.Label38)
        Me.GroupBox21.Controls.Add(Me.chkYear2)
        Me.GroupBox21.Controls.Add(Me.txtYear2)
        Me.GroupBox21.Controls.Add(Me.Label39)
        Me.GroupBox21.Controls.Add(Me.btnLastSum2)
        Me.GroupBox21.Controls.Add(Me.txtYearID2)
        Me.GroupBox21.Location = New System.Drawing.Point(686, 67)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox21.TabIndex = 50
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Summaries"
        'Label38
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(37, 20)
        Me.Label38.TabIndex = 38
        Me.Label38.Text = "Year"
        'chkYear2
        Me.chkYear2.AutoSize = True
        Me.chkYear2.Location = New System.Drawing.Point(94, 3)
        Me.chkYear2.Name = "chkYear2"
        Me.chkYear2.Size = New System.Drawing.Size(18, 17)
        Me.chkYear2.TabIndex = 37
        Me.chkYear2.UseVisualStyleBackColor = True
        'txtYear2
        Me.txtYear2.Location = New System.Drawing.Point(46, 20)
        Me.txtYear2.Name = "txtYear2"
        Me.txtYear2.Size = New System.Drawing.Size(73, 33)
        Me.txtYear2.TabIndex = 38
        Me.txtYear2.Text = ""
        'Label39
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(120, 27)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(50, 20)
        Me.Label39.TabIndex = 39
        Me.Label39.Text = "LastID"
        'btnLastSum2
        Me.btnLastSum2.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum2.Name = "btnLastSum2"
        Me.btnLastSum2.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum2.TabIndex = 41
        Me.btnLastSum2.Text = "Update"
        Me.btnLastSum2.UseVisualStyleBackColor = True
        'txtYearID2
        Me.txtYearID2.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID2.Name = "txtYearID2"
        Me.txtYearID2.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID2.TabIndex = 40
        Me.txtYearID2.Text = "0"
        'GroupBox16
        Me.GroupBox16.Controls.Add(Me.btnCompany2)
        Me.GroupBox16.Controls.Add(Me.txtDatabase2)
        Me.GroupBox16.Location = New System.Drawing.Point(686, 3)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox16.TabIndex = 49
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Database"
        'btnCompany2
        Me.btnCompany2.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany2.Name = "btnCompany2"
        Me.btnCompany2.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany2.TabIndex = 44
        Me.btnCompany2.Text = "Transfers"
        Me.btnCompany2.UseVisualStyleBackColor = True
        'txtDatabase2
        Me.txtDatabase2.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase2.Name = "txtDatabase2"
        Me.txtDatabase2.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase2.TabIndex = 35
        Me.txtDatabase2.Text = ""
        'GroupBox11
        Me.GroupBox11.Controls.Add(Me.btnLastDateS2)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.txtLastDateS2)
        Me.GroupBox11.Controls.Add(Me.CheckBox2)
        Me.GroupBox11.Controls.Add(Me.btnLastIDS2)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Controls.Add(Me.txtLastIDS2)
        Me.GroupBox11.Location = New System.Drawing.Point(358, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(322, 126)
        Me.GroupBox11.TabIndex = 48
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Subsidiary Ledgers"
        'btnLastDateS2
        Me.btnLastDateS2.Location = New System.Drawing.Point(246, 57)
        Me.btnLastDateS2.Name = "btnLastDateS2"
        Me.btnLastDateS2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS2.TabIndex = 45
        Me.btnLastDateS2.Text = "Update"
        Me.btnLastDateS2.UseVisualStyleBackColor = True
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(5, 61)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(79, 20)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "LastDate S"
        'txtLastDateS2
        Me.txtLastDateS2.Location = New System.Drawing.Point(87, 55)
        Me.txtLastDateS2.Name = "txtLastDateS2"
        Me.txtLastDateS2.Size = New System.Drawing.Size(154, 33)
        Me.txtLastDateS2.TabIndex = 46
        Me.txtLastDateS2.Text = ""
        'CheckBox2
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(149, 4)
        Me.CheckBox2.Name = "chkS2"
        Me.CheckBox2.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox2.TabIndex = 43
        Me.CheckBox2.UseVisualStyleBackColor = True
        'btnLastIDS2
        Me.btnLastIDS2.Location = New System.Drawing.Point(246, 23)
        Me.btnLastIDS2.Name = "btnLastIDS2"
        Me.btnLastIDS2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS2.TabIndex = 26
        Me.btnLastIDS2.Text = "Update"
        Me.btnLastIDS2.UseVisualStyleBackColor = True
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(22, 23)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(62, 20)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "LastID S"
        'txtLastIDS2
        Me.txtLastIDS2.Location = New System.Drawing.Point(87, 21)
        Me.txtLastIDS2.Name = "txtLastIDS2"
        Me.txtLastIDS2.Size = New System.Drawing.Size(154, 33)
        Me.txtLastIDS2.TabIndex = 34
        Me.txtLastIDS2.Text = "0"
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.btnLastDateV2)
        Me.GroupBox6.Controls.Add(Me.txtLastDateV2)
        Me.GroupBox6.Controls.Add(Me.txtLastIDV2)
        Me.GroupBox6.Controls.Add(Me.btnLastIDV2)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.chkV2)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.btnLastIDNot2)
        Me.GroupBox6.Controls.Add(Me.txtLastIDNot2)
        Me.GroupBox6.Controls.Add(Me.btnLastIDNotDelete2)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(349, 126)
        Me.GroupBox6.TabIndex = 47
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Vouchers"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "LastDate V"
        'btnLastDateV2
        Me.btnLastDateV2.Location = New System.Drawing.Point(273, 55)
        Me.btnLastDateV2.Name = "btnLastDateV2"
        Me.btnLastDateV2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV2.TabIndex = 44
        Me.btnLastDateV2.Text = "Update"
        Me.btnLastDateV2.UseVisualStyleBackColor = True
        'txtLastDateV2
        Me.txtLastDateV2.Location = New System.Drawing.Point(101, 54)
        Me.txtLastDateV2.Name = "txtLastDateV2"
        Me.txtLastDateV2.Size = New System.Drawing.Size(168, 33)
        Me.txtLastDateV2.TabIndex = 45
        Me.txtLastDateV2.Text = ""
        'txtLastIDV2
        Me.txtLastIDV2.Location = New System.Drawing.Point(101, 19)
        Me.txtLastIDV2.Name = "txtLastIDV2"
        Me.txtLastIDV2.Size = New System.Drawing.Size(166, 33)
        Me.txtLastIDV2.TabIndex = 33
        Me.txtLastIDV2.Text = "0"
        'btnLastIDV2
        Me.btnLastIDV2.Location = New System.Drawing.Point(273, 20)
        Me.btnLastIDV2.Name = "btnLastIDV2"
        Me.btnLastIDV2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV2.TabIndex = 25
        Me.btnLastIDV2.Text = "Update"
        Me.btnLastIDV2.UseVisualStyleBackColor = True
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(92, 20)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "LastID V Not"
        'chkV2
        Me.chkV2.AutoSize = True
        Me.chkV2.Checked = True
        Me.chkV2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV2.Location = New System.Drawing.Point(77, 3)
        Me.chkV2.Name = "chkV2"
        Me.chkV2.Size = New System.Drawing.Size(18, 17)
        Me.chkV2.TabIndex = 42
        Me.chkV2.UseVisualStyleBackColor = True
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(32, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 20)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "LastID V"
        'btnLastIDNot2
        Me.btnLastIDNot2.Location = New System.Drawing.Point(201, 90)
        Me.btnLastIDNot2.Name = "btnLastIDNot2"
        Me.btnLastIDNot2.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot2.TabIndex = 29
        Me.btnLastIDNot2.Text = "Update"
        Me.btnLastIDNot2.UseVisualStyleBackColor = True
        'txtLastIDNot2
        Me.txtLastIDNot2.Location = New System.Drawing.Point(101, 89)
        Me.txtLastIDNot2.Name = "txtLastIDNot2"
        Me.txtLastIDNot2.Size = New System.Drawing.Size(94, 33)
        Me.txtLastIDNot2.TabIndex = 36
        Me.txtLastIDNot2.Text = ""
        'btnLastIDNotDelete2
        Me.btnLastIDNotDelete2.Location = New System.Drawing.Point(273, 90)
        Me.btnLastIDNotDelete2.Name = "btnLastIDNotDelete2"
        Me.btnLastIDNotDelete2.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete2.TabIndex = 30
        Me.btnLastIDNotDelete2.Text = "Delete"
        Me.btnLastIDNotDelete2.UseVisualStyleBackColor = True
        'myListBox2
        Me.myListBox2.FormattingEnabled = True
        Me.myListBox2.Location = New System.Drawing.Point(6, 137)
        Me.myListBox2.Name = "myListBox2"
        Me.myListBox2.Size = New System.Drawing.Size(1026, 344)
        Me.myListBox2.TabIndex = 33
        'Company3
        Me.Company3.Controls.Add(Me.GroupBox28)
        Me.Company3.Controls.Add(Me.GroupBox22)
        Me.Company3.Controls.Add(Me.GroupBox17)
        Me.Company3.Controls.Add(Me.GroupBox12)
        Me.Company3.Controls.Add(Me.GroupBox7)
        Me.Company3.Controls.Add(Me.myListBox3)
        Me.Company3.Location = New System.Drawing.Point(4, 29)
        Me.Company3.Name = "Company3"
        Me.Company3.Padding = New System.Windows.Forms.Padding(3)
        Me.Company3.Size = New System.Drawing.Size(1125, 484)
        Me.Company3.TabIndex = 3
        Me.Company3.Text = "Company"
        Me.Company3.UseVisualStyleBackColor = True
        'GroupBox28
        Me.GroupBox28.Controls.Add(Me.btnLastDateC3)
        Me.GroupBox28.Controls.Add(Me.Label52)
        Me.GroupBox28.Controls.Add(Me.txtLastDateC3)
        Me.GroupBox28.Controls.Add(Me.chkC3)
        Me.GroupBox28.Controls.Add(Me.btnLastIDC3)
        Me.GroupBox28.Controls.Add(Me.Label53)
        Me.GroupBox28.Controls.Add(Me.txtLastIDC3)
        Me.GroupBox28.Location = New System.Drawing.Point(866, 135)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox28.TabIndex = 52
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Companies"
        'btnLastDateC3
        Me.btnLastDateC3.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC3.Name = "btnLastDateC3"
        Me.btnLastDateC3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC3.TabIndex = 45
        Me.btnLastDateC3.Text = "Update"
        Me.btnLastDateC3.UseVisualStyleBackColor = True
        'Label52
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(5, 61)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(41, 20)
        Me.Label52.TabIndex = 44
        Me.Label52.Text = "Date"
        'txtLastDateC3
        Me.txtLastDateC3.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC3.Location = New System.Drawing.Point(49, 56)
        Me.txtLastDateC3.Name = "txtLastDateC3"
        Me.txtLastDateC3.Size = New System.Drawing.Size(122, 33)
        Me.txtLastDateC3.TabIndex = 46
        Me.txtLastDateC3.Text = ""
        'chkC3
        Me.chkC3.AutoSize = True
        Me.chkC3.Checked = True
        Me.chkC3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC3.Location = New System.Drawing.Point(149, 4)
        Me.chkC3.Name = "chkC3"
        Me.chkC3.Size = New System.Drawing.Size(18, 17)
        Me.chkC3.TabIndex = 43
        Me.chkC3.UseVisualStyleBackColor = True
        'btnLastIDC3
        Me.btnLastIDC3.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC3.Name = "btnLastIDC3"
        Me.btnLastIDC3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC3.TabIndex = 26
        Me.btnLastIDC3.Text = "Update"
        Me.btnLastIDC3.UseVisualStyleBackColor = True
        'Label53
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(19, 27)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(24, 20)
        Me.Label53.TabIndex = 23
        Me.Label53.Text = "ID"
        'txtLastIDC3
        Me.txtLastIDC3.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC3.Name = "txtLastIDC3"
        Me.txtLastIDC3.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC3.TabIndex = 34
        Me.txtLastIDC3.Text = "0"
        'GroupBox22
        Me.GroupBox22.Controls.Add(Me.Label40)
        Me.GroupBox22.Controls.Add(Me.chkYear3)
        Me.GroupBox22.Controls.Add(Me.txtYear3)
        Me.GroupBox22.Controls.Add(Me.Label41)
        Me.GroupBox22.Controls.Add(Me.btnLastSum3)
        Me.GroupBox22.Controls.Add(Me.txtYearID3)
        Me.GroupBox22.Location = New System.Drawing.Point(686, 67)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox22.TabIndex = 51
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Summaries"
        'Label40
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 23)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(37, 20)
        Me.Label40.TabIndex = 38
        Me.Label40.Text = "Year"
        'chkYear3
        Me.chkYear3.AutoSize = True
        Me.chkYear3.Location = New System.Drawing.Point(94, 3)
        Me.chkYear3.Name = "chkYear3"
        Me.chkYear3.Size = New System.Drawing.Size(18, 17)
        Me.chkYear3.TabIndex = 37
        Me.chkYear3.UseVisualStyleBackColor = True
        'txtYear3
        Me.txtYear3.Location = New System.Drawing.Point(46, 20)
        Me.txtYear3.Name = "txtYear3"
        Me.txtYear3.Size = New System.Drawing.Size(73, 33)
        Me.txtYear3.TabIndex = 38
        Me.txtYear3.Text = ""
        'Label41
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(120, 27)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(50, 20)
        Me.Label41.TabIndex = 39
        Me.Label41.Text = "LastID"
        'btnLastSum3
        Me.btnLastSum3.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum3.Name = "btnLastSum3"
        Me.btnLastSum3.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum3.TabIndex = 41
        Me.btnLastSum3.Text = "Update"
        Me.btnLastSum3.UseVisualStyleBackColor = True
        'txtYearID3
        Me.txtYearID3.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID3.Name = "txtYearID3"
        Me.txtYearID3.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID3.TabIndex = 40
        Me.txtYearID3.Text = "0"
        'GroupBox17
        Me.GroupBox17.Controls.Add(Me.btnCompany3)
        Me.GroupBox17.Controls.Add(Me.txtDatabase3)
        Me.GroupBox17.Location = New System.Drawing.Point(686, 3)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox17.TabIndex = 50
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Database"
        'btnCompany3
        Me.btnCompany3.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany3.Name = "btnCompany3"
        Me.btnCompany3.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany3.TabIndex = 44
        Me.btnCompany3.Text = "Transfers"
        Me.btnCompany3.UseVisualStyleBackColor = True
        'txtDatabase3
        Me.txtDatabase3.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase3.Name = "txtDatabase3"
        Me.txtDatabase3.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase3.TabIndex = 35
        Me.txtDatabase3.Text = ""
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.btnLastDateS3)
        Me.GroupBox12.Controls.Add(Me.Label26)
        Me.GroupBox12.Controls.Add(Me.txtLastDateS3)
        Me.GroupBox12.Controls.Add(Me.CheckBox3)
        Me.GroupBox12.Controls.Add(Me.btnLastIDS3)
        Me.GroupBox12.Controls.Add(Me.Label27)
        Me.GroupBox12.Controls.Add(Me.txtLastIDS3)
        Me.GroupBox12.Location = New System.Drawing.Point(358, 3)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(322, 126)
        Me.GroupBox12.TabIndex = 49
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Subsidiary Ledgers"
        'btnLastDateS3
        Me.btnLastDateS3.Location = New System.Drawing.Point(246, 57)
        Me.btnLastDateS3.Name = "btnLastDateS3"
        Me.btnLastDateS3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS3.TabIndex = 45
        Me.btnLastDateS3.Text = "Update"
        Me.btnLastDateS3.UseVisualStyleBackColor = True
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(5, 61)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(79, 20)
        Me.Label26.TabIndex = 44
        Me.Label26.Text = "LastDate S"
        'txtLastDateS3
        Me.txtLastDateS3.Location = New System.Drawing.Point(87, 55)
        Me.txtLastDateS3.Name = "txtLastDateS3"
        Me.txtLastDateS3.Size = New System.Drawing.Size(154, 33)
        Me.txtLastDateS3.TabIndex = 46
        Me.txtLastDateS3.Text = ""
        'CheckBox3
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(149, 4)
        Me.CheckBox3.Name = "chkS3"
        Me.CheckBox3.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox3.TabIndex = 43
        Me.CheckBox3.UseVisualStyleBackColor = True
        'btnLastIDS3
        Me.btnLastIDS3.Location = New System.Drawing.Point(246, 23)
        Me.btnLastIDS3.Name = "btnLastIDS3"
        Me.btnLastIDS3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS3.TabIndex = 26
        Me.btnLastIDS3.Text = "Update"
        Me.btnLastIDS3.UseVisualStyleBackColor = True
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(22, 23)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(62, 20)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "LastID S"
        'txtLastIDS3
        Me.txtLastIDS3.Location = New System.Drawing.Point(87, 21)
        Me.txtLastIDS3.Name = "txtLastIDS3"
        Me.txtLastIDS3.Size = New System.Drawing.Size(154, 33)
        Me.txtLastIDS3.TabIndex = 34
        Me.txtLastIDS3.Text = "0"
        'GroupBox7
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.btnLastDateV3)
        Me.GroupBox7.Controls.Add(Me.txtLastDateV3)
        Me.GroupBox7.Controls.Add(Me.txtLastIDV3)
        Me.GroupBox7.Controls.Add(Me.btnLastIDV3)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.chkV3)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.btnLastIDNot3)
        Me.GroupBox7.Controls.Add(Me.txtLastIDNot3)
        Me.GroupBox7.Controls.Add(Me.btnLastIDNotDelete3)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(349, 126)
        Me.GroupBox7.TabIndex = 48
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Vouchers"
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 59)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "LastDate V"
        'btnLastDateV3
        Me.btnLastDateV3.Location = New System.Drawing.Point(273, 55)
        Me.btnLastDateV3.Name = "btnLastDateV3"
        Me.btnLastDateV3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV3.TabIndex = 44
        Me.btnLastDateV3.Text = "Update"
        Me.btnLastDateV3.UseVisualStyleBackColor = True
        'txtLastDateV3
        Me.txtLastDateV3.Location = New System.Drawing.Point(101, 54)
        Me.txtLastDateV3.Name = "txtLastDateV3"
        Me.txtLastDateV3.Size = New System.Drawing.Size(168, 33)
        Me.txtLastDateV3.TabIndex = 45
        Me.txtLastDateV3.Text = ""
        'txtLastIDV3
        Me.txtLastIDV3.Location = New System.Drawing.Point(101, 19)
        Me.txtLastIDV3.Name = "txtLastIDV3"
        Me.txtLastIDV3.Size = New System.Drawing.Size(166, 33)
        Me.txtLastIDV3.TabIndex = 33
        Me.txtLastIDV3.Text = "0"
        'btnLastIDV3
        Me.btnLastIDV3.Location = New System.Drawing.Point(273, 20)
        Me.btnLastIDV3.Name = "btnLastIDV3"
        Me.btnLastIDV3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV3.TabIndex = 25
        Me.btnLastIDV3.Text = "Update"
        Me.btnLastIDV3.UseVisualStyleBackColor = True
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 94)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 20)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "LastID V Not"
        'chkV3
        Me.chkV3.AutoSize = True
        Me.chkV3.Checked = True
        Me.chkV3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV3.Location = New System.Drawing.Point(77, 3)
        Me.chkV3.Name = "chkV3"
        Me.chkV3.Size = New System.Drawing.Size(18, 17)
        Me.chkV3.TabIndex = 42
        Me.chkV3.UseVisualStyleBackColor = True
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(32, 27)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 20)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "LastID V"
        'btnLastIDNot3
        Me.btnLastIDNot3.Location = New System.Drawing.Point(201, 90)
        Me.btnLastIDNot3.Name = "btnLastIDNot3"
        Me.btnLastIDNot3.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot3.TabIndex = 29
        Me.btnLastIDNot3.Text = "Update"
        Me.btnLastIDNot3.UseVisualStyleBackColor = True
        'txtLastIDNot3
        Me.txtLastIDNot3.Location = New System.Drawing.Point(101, 89)
        Me.txtLastIDNot3.Name = "txtLastIDNot3"
        Me.txtLastIDNot3.Size = New System.Drawing.Size(94, 33)
        Me.txtLastIDNot3.TabIndex = 36
        Me.txtLastIDNot3.Text = ""
        'btnLastIDNotDelete3
        Me.btnLastIDNotDelete3.Location = New System.Drawing.Point(273, 90)
        Me.btnLastIDNotDelete3.Name = "btnLastIDNotDelete3"
        Me.btnLastIDNotDelete3.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete3.TabIndex = 30
        Me.btnLastIDNotDelete3.Text = "Delete"
        Me.btnLastIDNotDelete3.UseVisualStyleBackColor = True
        'myListBox3
        Me.myListBox3.FormattingEnabled = True
        Me.myListBox3.Location = New System.Drawing.Point(6, 137)
        Me.myListBox3.Name = "myListBox3"
        Me.myListBox3.Size = New System.Drawing.Size(1026, 344)
        Me.myListBox3.TabIndex = 33
        'Company4
        Me.Company4.Controls.Add(Me.GroupBox29)
        Me.Company4.Controls.Add(Me.GroupBox23)
        Me.Company4.Controls.Add(Me.GroupBox18)
        Me.Company4.Controls.Add(Me.GroupBox13)
        Me.Company4.Controls.Add(Me.GroupBox8)
        Me.Company4.Controls.Add(Me.myListBox4)
        Me.Company4.Location = New System.Drawing.Point(4, 29)
        Me.Company4.Name = "Company4"
        Me.Company4.Padding = New System.Windows.Forms.Padding(3)
        Me.Company4.Size = New System.Drawing.Size(1125, 484)
        Me.Company4.TabIndex = 4
        Me.Company4.Text = "Company"
        Me.Company4.UseVisualStyleBackColor = True
        'GroupBox29
        Me.GroupBox29.Controls.Add(Me.btnLastDateC4)
        Me.GroupBox29.Controls.Add(Me.Label54)
        Me.GroupBox29.Controls.Add(Me.txtLastDateC4)
        Me.GroupBox29.Controls.Add(Me.chkC4)
        Me.GroupBox29.Controls.Add(Me.btnLastIDC4)
        Me.GroupBox29.Controls.Add(Me.Label55)
        Me.GroupBox29.Controls.Add(Me.txtLastIDC4)
        Me.GroupBox29.Location = New System.Drawing.Point(861, 137)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox29.TabIndex = 52
        Me.GroupBox29.TabStop = False
        Me.GroupBox29.Text = "Companies"
        'btnLastDateC4
        Me.btnLastDateC4.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC4.Name = "btnLastDateC4"
        Me.btnLastDateC4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC4.TabIndex = 45
        Me.btnLastDateC4.Text = "Update"
        Me.btnLastDateC4.UseVisualStyleBackColor = True
        'Label54
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(5, 61)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(41, 20)
        Me.Label54.TabIndex = 44
        Me.Label54.Text = "Date"
        'txtLastDateC4
        Me.txtLastDateC4.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC4.Location = New System.Drawing.Point(49, 56)
        Me.txtLastDateC4.Name = "txtLastDateC4"
        Me.txtLastDateC4.Size = New System.Drawing.Size(122, 33)
        Me.txtLastDateC4.TabIndex = 46
        Me.txtLastDateC4.Text = ""
        'chkC4
        Me.chkC4.AutoSize = True
        Me.chkC4.Checked = True
        Me.chkC4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC4.Location = New System.Drawing.Point(149, 4)
        Me.chkC4.Name = "chkC4"
        Me.chkC4.Size = New System.Drawing.Size(18, 17)
        Me.chkC4.TabIndex = 43
        Me.chkC4.UseVisualStyleBackColor = True
        'btnLastIDC4
        Me.btnLastIDC4.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC4.Name = "btnLastIDC4"
        Me.btnLastIDC4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC4.TabIndex = 26
        Me.btnLastIDC4.Text = "Update"
        Me.btnLastIDC4.UseVisualStyleBackColor = True
        'Label55
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(19, 27)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(24, 20)
        Me.Label55.TabIndex = 23
        Me.Label55.Text = "ID"
        'txtLastIDC4
        Me.txtLastIDC4.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC4.Name = "txtLastIDC4"
        Me.txtLastIDC4.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC4.TabIndex = 34
        Me.txtLastIDC4.Text = "0"
        'GroupBox23
        Me.GroupBox23.Controls.Add(Me.Label42)
        Me.GroupBox23.Controls.Add(Me.chkYear4)
        Me.GroupBox23.Controls.Add(Me.txtYear4)
        Me.GroupBox23.Controls.Add(Me.Label43)
        Me.GroupBox23.Controls.Add(Me.btnLastSum4)
        Me.GroupBox23.Controls.Add(Me.txtYearID4)
        Me.GroupBox23.Location = New System.Drawing.Point(686, 67)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox23.TabIndex = 51
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Summaries"
        'Label42
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(6, 23)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(37, 20)
        Me.Label42.TabIndex = 38
        Me.Label42.Text = "Year"
        'chkYear4
        Me.chkYear4.AutoSize = True
        Me.chkYear4.Location = New System.Drawing.Point(94, 3)
        Me.chkYear4.Name = "chkYear4"
        Me.chkYear4.Size = New System.Drawing.Size(18, 17)
        Me.chkYear4.TabIndex = 37
        Me.chkYear4.UseVisualStyleBackColor = True
        'txtYear4
        Me.txtYear4.Location = New System.Drawing.Point(46, 20)
        Me.txtYear4.Name = "txtYear4"
        Me.txtYear4.Size = New System.Drawing.Size(73, 33)
        Me.txtYear4.TabIndex = 38
        Me.txtYear4.Text = ""
        'Label43
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(120, 27)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(50, 20)
        Me.Label43.TabIndex = 39
        Me.Label43.Text = "LastID"
        'btnLastSum4
        Me.btnLastSum4.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum4.Name = "btnLastSum4"
        Me.btnLastSum4.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum4.TabIndex = 41
        Me.btnLastSum4.Text = "Update"
        Me.btnLastSum4.UseVisualStyleBackColor = True
        'txtYearID4
        Me.txtYearID4.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID4.Name = "txtYearID4"
        Me.txtYearID4.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID4.TabIndex = 40
        Me.txtYearID4.Text = "0"
        'GroupBox18
        Me.GroupBox18.Controls.Add(Me.btnCompany4)
        Me.GroupBox18.Controls.Add(Me.txtDatabase4)
        Me.GroupBox18.Location = New System.Drawing.Point(686, 3)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox18.TabIndex = 50
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Database"
        'btnCompany4
        Me.btnCompany4.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany4.Name = "btnCompany4"
        Me.btnCompany4.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany4.TabIndex = 44
        Me.btnCompany4.Text = "Transfers"
        Me.btnCompany4.UseVisualStyleBackColor = True
        'txtDatabase4
        Me.txtDatabase4.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase4.Name = "txtDatabase4"
        Me.txtDatabase4.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase4.TabIndex = 35
        Me.txtDatabase4.Text = ""
        'GroupBox13
        Me.GroupBox13.Controls.Add(Me.btnLastDateS4)
        Me.GroupBox13.Controls.Add(Me.Label29)
        Me.GroupBox13.Controls.Add(Me.txtLastDateS4)
        Me.GroupBox13.Controls.Add(Me.CheckBox4)
        Me.GroupBox13.Controls.Add(Me.btnLastIDS4)
        Me.GroupBox13.Controls.Add(Me.Label30)
        Me.GroupBox13.Controls.Add(Me.txtLastIDS4)
        Me.GroupBox13.Location = New System.Drawing.Point(358, 3)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(322, 126)
        Me.GroupBox13.TabIndex = 49
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Subsidiary Ledgers"
        'btnLastDateS4
        Me.btnLastDateS4.Location = New System.Drawing.Point(246, 57)
        Me.btnLastDateS4.Name = "btnLastDateS4"
        Me.btnLastDateS4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS4.TabIndex = 45
        Me.btnLastDateS4.Text = "Update"
        Me.btnLastDateS4.UseVisualStyleBackColor = True
        'Label29
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(5, 61)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(79, 20)
        Me.Label29.TabIndex = 44
        Me.Label29.Text = "LastDate S"
        'txtLastDateS4
        Me.txtLastDateS4.Location = New System.Drawing.Point(87, 55)
        Me.txtLastDateS4.Name = "txtLastDateS4"
        Me.txtLastDateS4.Size = New System.Drawing.Size(154, 33)
        Me.txtLastDateS4.TabIndex = 46
        Me.txtLastDateS4.Text = ""
        'CheckBox4
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(149, 4)
        Me.CheckBox4.Name = "chkS4"
        Me.CheckBox4.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox4.TabIndex = 43
        Me.CheckBox4.UseVisualStyleBackColor = True
        'btnLastIDS4
        Me.btnLastIDS4.Location = New System.Drawing.Point(246, 23)
        Me.btnLastIDS4.Name = "btnLastIDS4"
        Me.btnLastIDS4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS4.TabIndex = 26
        Me.btnLastIDS4.Text = "Update"
        Me.btnLastIDS4.UseVisualStyleBackColor = True
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(22, 23)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(62, 20)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "LastID S"
        'txtLastIDS4
        Me.txtLastIDS4.Location = New System.Drawing.Point(87, 21)
        Me.txtLastIDS4.Name = "txtLastIDS4"
        Me.txtLastIDS4.Size = New System.Drawing.Size(154, 33)
        Me.txtLastIDS4.TabIndex = 34
        Me.txtLastIDS4.Text = "0"
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.btnLastDateV4)
        Me.GroupBox8.Controls.Add(Me.txtLastDateV4)
        Me.GroupBox8.Controls.Add(Me.txtLastIDV4)
        Me.GroupBox8.Controls.Add(Me.btnLastIDV4)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.chkV4)
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.GroupBox8.Controls.Add(Me.btnLastIDNot4)
        Me.GroupBox8.Controls.Add(Me.txtLastIDNot4)
        Me.GroupBox8.Controls.Add(Me.btnLastIDNotDelete4)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(349, 126)
        Me.GroupBox8.TabIndex = 48
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Vouchers"
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 59)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 20)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "LastDate V"
        'btnLastDateV4
        Me.btnLastDateV4.Location = New System.Drawing.Point(273, 55)
        Me.btnLastDateV4.Name = "btnLastDateV4"
        Me.btnLastDateV4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV4.TabIndex = 44
        Me.btnLastDateV4.Text = "Update"
        Me.btnLastDateV4.UseVisualStyleBackColor = True
        'txtLastDateV4
        Me.txtLastDateV4.Location = New System.Drawing.Point(101, 54)
        Me.txtLastDateV4.Name = "txtLastDateV4"
        Me.txtLastDateV4.Size = New System.Drawing.Size(168, 33)
        Me.txtLastDateV4.TabIndex = 45
        Me.txtLastDateV4.Text = ""
        'txtLastIDV4
        Me.txtLastIDV4.Location = New System.Drawing.Point(101, 19)
        Me.txtLastIDV4.Name = "txtLastIDV4"
        Me.txtLastIDV4.Size = New System.Drawing.Size(166, 33)
        Me.txtLastIDV4.TabIndex = 33
        Me.txtLastIDV4.Text = "0"
        'btnLastIDV4
        Me.btnLastIDV4.Location = New System.Drawing.Point(273, 20)
        Me.btnLastIDV4.Name = "btnLastIDV4"
        Me.btnLastIDV4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV4.TabIndex = 25
        Me.btnLastIDV4.Text = "Update"
        Me.btnLastIDV4.UseVisualStyleBackColor = True
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(92, 20)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "LastID V Not"
        'chkV4
        Me.chkV4.AutoSize = True
        Me.chkV4.Checked = True
        Me.chkV4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV4.Location = New System.Drawing.Point(77, 3)
        Me.chkV4.Name = "chkV4"
        Me.chkV4.Size = New System.Drawing.Size(18, 17)
        Me.chkV4.TabIndex = 42
        Me.chkV4.UseVisualStyleBackColor = True
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(32, 27)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 20)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "LastID V"
        'btnLastIDNot4
        Me.btnLastIDNot4.Location = New System.Drawing.Point(201, 90)
        Me.btnLastIDNot4.Name = "btnLastIDNot4"
        Me.btnLastIDNot4.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot4.TabIndex = 29
        Me.btnLastIDNot4.Text = "Update"
        Me.btnLastIDNot4.UseVisualStyleBackColor = True
        'txtLastIDNot4
        Me.txtLastIDNot4.Location = New System.Drawing.Point(101, 89)
        Me.txtLastIDNot4.Name = "txtLastIDNot4"
        Me.txtLastIDNot4.Size = New System.Drawing.Size(94, 33)
        Me.txtLastIDNot4.TabIndex = 36
        Me.txtLastIDNot4.Text = ""
        'btnLastIDNotDelete4
        Me.btnLastIDNotDelete4.Location = New System.Drawing.Point(273, 90)
        Me.btnLastIDNotDelete4.Name = "btnLastIDNotDelete4"
        Me.btnLastIDNotDelete4.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete4.TabIndex = 30
        Me.btnLastIDNotDelete4.Text = "Delete"
        Me.btnLastIDNotDelete4.UseVisualStyleBackColor = True
        'myListBox4
        Me.myListBox4.FormattingEnabled = True
        Me.myListBox4.Location = New System.Drawing.Point(6, 137)
        Me.myListBox4.Name = "myListBox4"
        Me.myListBox4.Size = New System.Drawing.Size(1026, 344)
        Me.myListBox4.TabIndex = 33
        'Company5
        Me.Company5.Controls.Add(Me.GroupBox30)
        Me.Company5.Controls.Add(Me.GroupBox24)
        Me.Company5.Controls.Add(Me.GroupBox19)
        Me.Company5.Controls.Add(Me.GroupBox14)
        Me.Company5.Controls.Add(Me.GroupBox9)
        Me.Company5.Controls.Add(Me.myListBox5)
        Me.Company5.Location = New System.Drawing.Point(4, 29)
        Me.Company5.Name = "Company5"
        Me.Company5.Padding = New System.Windows.Forms.Padding(3)
        Me.Company5.Size = New System.Drawing.Size(1125, 484)
        Me.Company5.TabIndex = 5
        Me.Company5.Text = "Company"
        Me.Company5.UseVisualStyleBackColor = True
        'GroupBox30
        Me.GroupBox30.Controls.Add(Me.btnLastDateC5)
        Me.GroupBox30.Controls.Add(Me.Label56)
        Me.GroupBox30.Controls.Add(Me.txtLastDateC5)
        Me.GroupBox30.Controls.Add(Me.chkC5)
        Me.GroupBox30.Controls.Add(Me.btnLastIDC5)
        Me.GroupBox30.Controls.Add(Me.Label57)
        Me.GroupBox30.Controls.Add(Me.txtLastIDC5)
        Me.GroupBox30.Location = New System.Drawing.Point(861, 135)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(253, 126)
        Me.GroupBox30.TabIndex = 52
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Companies"
        'btnLastDateC5
        Me.btnLastDateC5.Location = New System.Drawing.Point(177, 56)
        Me.btnLastDateC5.Name = "btnLastDateC5"
        Me.btnLastDateC5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateC5.TabIndex = 45
        Me.btnLastDateC5.Text = "Update"
        Me.btnLastDateC5.UseVisualStyleBackColor = True
        'Label56
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(5, 61)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(41, 20)
        Me.Label56.TabIndex = 44
        Me.Label56.Text = "Date"
        'txtLastDateC5
        Me.txtLastDateC5.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateC5.Location = New System.Drawing.Point(49, 56)
        Me.txtLastDateC5.Name = "txtLastDateC5"
        Me.txtLastDateC5.Size = New System.Drawing.Size(122, 33)
        Me.txtLastDateC5.TabIndex = 46
        Me.txtLastDateC5.Text = ""
        'chkC5
        Me.chkC5.AutoSize = True
        Me.chkC5.Checked = True
        Me.chkC5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkC5.Location = New System.Drawing.Point(149, 4)
        Me.chkC5.Name = "chkC5"
        Me.chkC5.Size = New System.Drawing.Size(18, 17)
        Me.chkC5.TabIndex = 43
        Me.chkC5.UseVisualStyleBackColor = True
        'btnLastIDC5
        Me.btnLastIDC5.Location = New System.Drawing.Point(177, 22)
        Me.btnLastIDC5.Name = "btnLastIDC5"
        Me.btnLastIDC5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDC5.TabIndex = 26
        Me.btnLastIDC5.Text = "Update"
        Me.btnLastIDC5.UseVisualStyleBackColor = True
        'Label57
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(19, 27)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(24, 20)
        Me.Label57.TabIndex = 23
        Me.Label57.Text = "ID"
        'txtLastIDC5
        Me.txtLastIDC5.Location = New System.Drawing.Point(49, 23)
        Me.txtLastIDC5.Name = "txtLastIDC5"
        Me.txtLastIDC5.Size = New System.Drawing.Size(122, 33)
        Me.txtLastIDC5.TabIndex = 34
        Me.txtLastIDC5.Text = "0"
        'GroupBox24
        Me.GroupBox24.Controls.Add(Me.Label44)
        Me.GroupBox24.Controls.Add(Me.chkYear5)
        Me.GroupBox24.Controls.Add(Me.txtYear5)
        Me.GroupBox24.Controls.Add(Me.Label45)
        Me.GroupBox24.Controls.Add(Me.btnLastSum5)
        Me.GroupBox24.Controls.Add(Me.txtYearID5)
        Me.GroupBox24.Location = New System.Drawing.Point(686, 67)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(346, 62)
        Me.GroupBox24.TabIndex = 51
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Summaries"
        'Label44
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(6, 23)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(37, 20)
        Me.Label44.TabIndex = 38
        Me.Label44.Text = "Year"
        'chkYear5
        Me.chkYear5.AutoSize = True
        Me.chkYear5.Location = New System.Drawing.Point(94, 3)
        Me.chkYear5.Name = "chkYear5"
        Me.chkYear5.Size = New System.Drawing.Size(18, 17)
        Me.chkYear5.TabIndex = 37
        Me.chkYear5.UseVisualStyleBackColor = True
        'txtYear5
        Me.txtYear5.Location = New System.Drawing.Point(46, 20)
        Me.txtYear5.Name = "txtYear5"
        Me.txtYear5.Size = New System.Drawing.Size(73, 33)
        Me.txtYear5.TabIndex = 38
        Me.txtYear5.Text = ""
        'Label45
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(120, 27)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(50, 20)
        Me.Label45.TabIndex = 39
        Me.Label45.Text = "LastID"
        'btnLastSum5
        Me.btnLastSum5.Location = New System.Drawing.Point(258, 21)
        Me.btnLastSum5.Name = "btnLastSum5"
        Me.btnLastSum5.Size = New System.Drawing.Size(82, 29)
        Me.btnLastSum5.TabIndex = 41
        Me.btnLastSum5.Text = "Update"
        Me.btnLastSum5.UseVisualStyleBackColor = True
        'txtYearID5
        Me.txtYearID5.Location = New System.Drawing.Point(175, 20)
        Me.txtYearID5.Name = "txtYearID5"
        Me.txtYearID5.Size = New System.Drawing.Size(77, 33)
        Me.txtYearID5.TabIndex = 40
        Me.txtYearID5.Text = "0"
        'GroupBox19
        Me.GroupBox19.Controls.Add(Me.btnCompany5)
        Me.GroupBox19.Controls.Add(Me.txtDatabase5)
        Me.GroupBox19.Location = New System.Drawing.Point(686, 3)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(346, 61)
        Me.GroupBox19.TabIndex = 50
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Database"
        'btnCompany5
        Me.btnCompany5.Location = New System.Drawing.Point(258, 18)
        Me.btnCompany5.Name = "btnCompany5"
        Me.btnCompany5.Size = New System.Drawing.Size(82, 29)
        Me.btnCompany5.TabIndex = 44
        Me.btnCompany5.Text = "Transfers"
        Me.btnCompany5.UseVisualStyleBackColor = True
        'txtDatabase5
        Me.txtDatabase5.Location = New System.Drawing.Point(36, 19)
        Me.txtDatabase5.Name = "txtDatabase5"
        Me.txtDatabase5.Size = New System.Drawing.Size(216, 33)
        Me.txtDatabase5.TabIndex = 35
        Me.txtDatabase5.Text = ""
        'GroupBox14
        Me.GroupBox14.Controls.Add(Me.btnLastDateS5)
        Me.GroupBox14.Controls.Add(Me.Label31)
        Me.GroupBox14.Controls.Add(Me.txtLastDateS5)
        Me.GroupBox14.Controls.Add(Me.CheckBox5)
        Me.GroupBox14.Controls.Add(Me.btnLastIDS5)
        Me.GroupBox14.Controls.Add(Me.Label32)
        Me.GroupBox14.Controls.Add(Me.txtLastIDS5)
        Me.GroupBox14.Location = New System.Drawing.Point(358, 3)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(322, 126)
        Me.GroupBox14.TabIndex = 49
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Subsidiary Ledgers"
        'btnLastDateS5
        Me.btnLastDateS5.Location = New System.Drawing.Point(246, 57)
        Me.btnLastDateS5.Name = "btnLastDateS5"
        Me.btnLastDateS5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateS5.TabIndex = 45
        Me.btnLastDateS5.Text = "Update"
        Me.btnLastDateS5.UseVisualStyleBackColor = True
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(5, 61)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(79, 20)
        Me.Label31.TabIndex = 44
        Me.Label31.Text = "LastDate S"
        'txtLastDateS5
        Me.txtLastDateS5.Location = New System.Drawing.Point(87, 55)
        Me.txtLastDateS5.Name = "txtLastDateS5"
        Me.txtLastDateS5.Size = New System.Drawing.Size(154, 33)
        Me.txtLastDateS5.TabIndex = 46
        Me.txtLastDateS5.Text = ""
        'CheckBox5
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Location = New System.Drawing.Point(149, 4)
        Me.CheckBox5.Name = "chkS5"
        Me.CheckBox5.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox5.TabIndex = 43
        Me.CheckBox5.UseVisualStyleBackColor = True
        'btnLastIDS5
        Me.btnLastIDS5.Location = New System.Drawing.Point(246, 23)
        Me.btnLastIDS5.Name = "btnLastIDS5"
        Me.btnLastIDS5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDS5.TabIndex = 26
        Me.btnLastIDS5.Text = "Update"
        Me.btnLastIDS5.UseVisualStyleBackColor = True
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 23)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(62, 20)
        Me.Label32.TabIndex = 23
        Me.Label32.Text = "LastID S"
        'txtLastIDS5
        Me.txtLastIDS5.Location = New System.Drawing.Point(87, 21)
        Me.txtLastIDS5.Name = "txtLastIDS5"
        Me.txtLastIDS5.Size = New System.Drawing.Size(154, 33)
        Me.txtLastIDS5.TabIndex = 34
        Me.txtLastIDS5.Text = "0"
        'GroupBox9
        Me.GroupBox9.Controls.Add(Me.Label19)
        Me.GroupBox9.Controls.Add(Me.btnLastDateV5)
        Me.GroupBox9.Controls.Add(Me.txtLastDateV5)
        Me.GroupBox9.Controls.Add(Me.txtLastIDV5)
        Me.GroupBox9.Controls.Add(Me.btnLastIDV5)
        Me.GroupBox9.Controls.Add(Me.Label20)
        Me.GroupBox9.Controls.Add(Me.chkV5)
        Me.GroupBox9.Controls.Add(Me.Label21)
        Me.GroupBox9.Controls.Add(Me.btnLastIDNot5)
        Me.GroupBox9.Controls.Add(Me.txtLastIDNot5)
        Me.GroupBox9.Controls.Add(Me.btnLastIDNotDelete5)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(349, 126)
        Me.GroupBox9.TabIndex = 48
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Vouchers"
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(15, 59)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "LastDate V"
        'btnLastDateV5
        Me.btnLastDateV5.Location = New System.Drawing.Point(273, 55)
        Me.btnLastDateV5.Name = "btnLastDateV5"
        Me.btnLastDateV5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastDateV5.TabIndex = 44
        Me.btnLastDateV5.Text = "Update"
        Me.btnLastDateV5.UseVisualStyleBackColor = True
        'txtLastDateV5
        Me.txtLastDateV5.Location = New System.Drawing.Point(101, 54)
        Me.txtLastDateV5.Name = "txtLastDateV5"
        Me.txtLastDateV5.Size = New System.Drawing.Size(168, 33)
        Me.txtLastDateV5.TabIndex = 45
        Me.txtLastDateV5.Text = ""
        'txtLastIDV5
        Me.txtLastIDV5.Location = New System.Drawing.Point(101, 19)
        Me.txtLastIDV5.Name = "txtLastIDV5"
        Me.txtLastIDV5.Size = New System.Drawing.Size(166, 33)
        Me.txtLastIDV5.TabIndex = 33
        Me.txtLastIDV5.Text = "0"
        'btnLastIDV5
        Me.btnLastIDV5.Location = New System.Drawing.Point(273, 20)
        Me.btnLastIDV5.Name = "btnLastIDV5"
        Me.btnLastIDV5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDV5.TabIndex = 25
        Me.btnLastIDV5.Text = "Update"
        Me.btnLastIDV5.UseVisualStyleBackColor = True
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 94)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(92, 20)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "LastID V Not"
        'chkV5
        Me.chkV5.AutoSize = True
        Me.chkV5.Checked = True
        Me.chkV5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkV5.Location = New System.Drawing.Point(77, 3)
        Me.chkV5.Name = "chkV5"
        Me.chkV5.Size = New System.Drawing.Size(18, 17)
        Me.chkV5.TabIndex = 42
        Me.chkV5.UseVisualStyleBackColor = True
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(32, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 20)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "LastID V"
        'btnLastIDNot5
        Me.btnLastIDNot5.Location = New System.Drawing.Point(201, 90)
        Me.btnLastIDNot5.Name = "btnLastIDNot5"
        Me.btnLastIDNot5.Size = New System.Drawing.Size(68, 29)
        Me.btnLastIDNot5.TabIndex = 29
        Me.btnLastIDNot5.Text = "Update"
        Me.btnLastIDNot5.UseVisualStyleBackColor = True
        'txtLastIDNot5
        Me.txtLastIDNot5.Location = New System.Drawing.Point(101, 89)
        Me.txtLastIDNot5.Name = "txtLastIDNot5"
        Me.txtLastIDNot5.Size = New System.Drawing.Size(94, 33)
        Me.txtLastIDNot5.TabIndex = 36
        Me.txtLastIDNot5.Text = ""
        'btnLastIDNotDelete5
        Me.btnLastIDNotDelete5.Location = New System.Drawing.Point(273, 90)
        Me.btnLastIDNotDelete5.Name = "btnLastIDNotDelete5"
        Me.btnLastIDNotDelete5.Size = New System.Drawing.Size(70, 29)
        Me.btnLastIDNotDelete5.TabIndex = 30
        Me.btnLastIDNotDelete5.Text = "Delete"
        Me.btnLastIDNotDelete5.UseVisualStyleBackColor = True
        'myListBox5
        Me.myListBox5.FormattingEnabled = True
        Me.myListBox5.Location = New System.Drawing.Point(6, 137)
        Me.myListBox5.Name = "myListBox5"
        Me.myListBox5.Size = New System.Drawing.Size(1026, 344)
        Me.myListBox5.TabIndex = 33
        'chkDemo
        Me.chkDemo.AutoSize = True
        Me.chkDemo.Location = New System.Drawing.Point(859, 85)
        Me.chkDemo.Name = "chkDemo"
        Me.chkDemo.Size = New System.Drawing.Size(72, 24)
        Me.chkDemo.TabIndex = 32
        Me.chkDemo.Text = "Demo"
        Me.chkDemo.UseVisualStyleBackColor = True
        'indicatorButton
        Me.indicatorButton.BackColor = System.Drawing.SystemColors.Control
        Me.indicatorButton.FlatAppearance.BorderSize = 0
        Me.indicatorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.indicatorButton.Location = New System.Drawing.Point(738, 31)
        Me.indicatorButton.Name = "indicatorButton"
        Me.indicatorButton.Size = New System.Drawing.Size(115, 31)
        Me.indicatorButton.TabIndex = 34
        Me.indicatorButton.UseVisualStyleBackColor = False
        'MenuStrip1
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1138, 28)
        Me.MenuStrip1.TabIndex = 36
        Me.MenuStrip1.Text = "MenuStrip1"
        'MenuToolStripMenuItem
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCompanyToolStripMenuItem, Me.OpenChatToolStripMenuItem, Me.UpdateToolStripMenuItem})
        Me.MenuToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(60, 24)
        Me.MenuToolStripMenuItem.Text = "Menu"
        'CreateCompanyToolStripMenuItem
        Me.CreateCompanyToolStripMenuItem.Enabled = False
        Me.CreateCompanyToolStripMenuItem.Name = "CreateCompanyToolStripMenuItem"
        Me.CreateCompanyToolStripMenuItem.Size = New System.Drawing.Size(202, 26)
        Me.CreateCompanyToolStripMenuItem.Text = "Create Company"
        'OpenChatToolStripMenuItem
        Me.OpenChatToolStripMenuItem.Name = "OpenChatToolStripMenuItem"
        Me.OpenChatToolStripMenuItem.Size = New System.Drawing.Size(202, 26)
        Me.OpenChatToolStripMenuItem.Text = "Open Chat"
        'UpdateToolStripMenuItem
        Me.UpdateToolStripMenuItem.Enabled = False
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(202, 26)
        Me.UpdateToolStripMenuItem.Text = "Update"
        'btnSignalR
        Me.btnSignalR.BackColor = System.Drawing.SystemColors.Control
        Me.btnSignalR.FlatAppearance.BorderSize = 0
        Me.btnSignalR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSignalR.Location = New System.Drawing.Point(943, 0)
        Me.btnSignalR.Name = "btnSignalR"
        Me.btnSignalR.Size = New System.Drawing.Size(195, 31)
        Me.btnSignalR.TabIndex = 37
        Me.btnSignalR.Text = "SignalR"
        Me.btnSignalR.UseVisualStyleBackColor = False
        'Form1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1138, 655)
        Me.Controls.Add(Me.btnSignalR)
        Me.Controls.Add(Me.indicatorButton)
        Me.Controls.Add(Me.chkDemo)
        Me.Controls.Add(Me.chkIgnoreAuth)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.chkSend)
        Me.Controls.Add(Me.txtSetupHourFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSetupHourTo)
        Me.Controls.Add(Me.lblSetupHourTo)
        Me.Controls.Add(Me.chkEnable)
        Me.Controls.Add(Me.txtSetupDays)
        Me.Controls.Add(Me.lblSetupDays)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.numInterval)
        Me.Controls.Add(Me.txtMachineID)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "2.3.0"
        Me.Text = "PeldeRo (Ver 2.3.0) (2025.05.01)"
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Company0.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Company1.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Company2.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Company3.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Company4.ResumeLayout(False)
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox29.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Company5.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
