<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCompany
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompany))
        Me.btnStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTaxID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCompanyRef = New System.Windows.Forms.TextBox()
        Me.txtFromCompanyID = New System.Windows.Forms.TextBox()
        Me.chkSubs = New System.Windows.Forms.CheckBox()
        Me.chkVouchers = New System.Windows.Forms.CheckBox()
        Me.chkTotals = New System.Windows.Forms.CheckBox()
        Me.myListBox = New System.Windows.Forms.ListBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLastViD = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLastSiD = New System.Windows.Forms.TextBox()
        Me.txtCompanyNo = New System.Windows.Forms.TextBox()
        Me.txtSerialNo = New System.Windows.Forms.TextBox()
        Me.txtMachineID = New System.Windows.Forms.TextBox()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreAuth = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(592, 10)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(117, 29)
        Me.btnStart.TabIndex = 10
        Me.btnStart.Text = "Start Transfer"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(431, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Status"
        '
        'txtTaxID
        '
        Me.txtTaxID.Location = New System.Drawing.Point(129, 12)
        Me.txtTaxID.Name = "txtTaxID"
        Me.txtTaxID.Size = New System.Drawing.Size(118, 27)
        Me.txtTaxID.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Company Ref:"
        '
        'txtCompanyRef
        '
        Me.txtCompanyRef.Location = New System.Drawing.Point(129, 45)
        Me.txtCompanyRef.Name = "txtCompanyRef"
        Me.txtCompanyRef.Size = New System.Drawing.Size(118, 27)
        Me.txtCompanyRef.TabIndex = 11
        Me.txtCompanyRef.Text = "0"
        '
        'txtFromCompanyID
        '
        Me.txtFromCompanyID.Enabled = False
        Me.txtFromCompanyID.Location = New System.Drawing.Point(431, 12)
        Me.txtFromCompanyID.Name = "txtFromCompanyID"
        Me.txtFromCompanyID.Size = New System.Drawing.Size(97, 27)
        Me.txtFromCompanyID.TabIndex = 13
        Me.txtFromCompanyID.Text = "0"
        '
        'chkSubs
        '
        Me.chkSubs.AutoSize = True
        Me.chkSubs.Checked = True
        Me.chkSubs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSubs.Location = New System.Drawing.Point(209, 84)
        Me.chkSubs.Name = "chkSubs"
        Me.chkSubs.Size = New System.Drawing.Size(118, 24)
        Me.chkSubs.TabIndex = 22
        Me.chkSubs.Text = "Transfer Subs"
        Me.chkSubs.UseVisualStyleBackColor = True
        '
        'chkVouchers
        '
        Me.chkVouchers.AutoSize = True
        Me.chkVouchers.Checked = True
        Me.chkVouchers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVouchers.Location = New System.Drawing.Point(27, 84)
        Me.chkVouchers.Name = "chkVouchers"
        Me.chkVouchers.Size = New System.Drawing.Size(146, 24)
        Me.chkVouchers.TabIndex = 21
        Me.chkVouchers.Text = "Transfer Vouchers"
        Me.chkVouchers.UseVisualStyleBackColor = True
        '
        'chkTotals
        '
        Me.chkTotals.AutoSize = True
        Me.chkTotals.Checked = True
        Me.chkTotals.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTotals.Location = New System.Drawing.Point(402, 80)
        Me.chkTotals.Name = "chkTotals"
        Me.chkTotals.Size = New System.Drawing.Size(126, 24)
        Me.chkTotals.TabIndex = 23
        Me.chkTotals.Text = "Transfer Totals"
        Me.chkTotals.UseVisualStyleBackColor = True
        '
        'myListBox
        '
        Me.myListBox.FormattingEnabled = True
        Me.myListBox.Location = New System.Drawing.Point(12, 178)
        Me.myListBox.Name = "myListBox"
        Me.myListBox.Size = New System.Drawing.Size(697, 364)
        Me.myListBox.TabIndex = 24
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(592, 43)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(117, 29)
        Me.btnStop.TabIndex = 25
        Me.btnStop.Text = "Stop Transfer"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(11, 141)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(698, 29)
        Me.ProgressBar1.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 20)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Company TaxID:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(293, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 20)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "From Company ID:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(265, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(163, 20)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Company Transfer Year:"
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(431, 45)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(97, 27)
        Me.txtYear.TabIndex = 29
        Me.txtYear.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 20)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Last ViD:"
        '
        'txtLastViD
        '
        Me.txtLastViD.Location = New System.Drawing.Point(100, 108)
        Me.txtLastViD.Name = "txtLastViD"
        Me.txtLastViD.Size = New System.Drawing.Size(94, 27)
        Me.txtLastViD.TabIndex = 31
        Me.txtLastViD.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(208, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 20)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Last SiD:"
        '
        'txtLastSiD
        '
        Me.txtLastSiD.Location = New System.Drawing.Point(282, 108)
        Me.txtLastSiD.Name = "txtLastSiD"
        Me.txtLastSiD.Size = New System.Drawing.Size(100, 27)
        Me.txtLastSiD.TabIndex = 34
        Me.txtLastSiD.Text = "0"
        '
        'txtCompanyNo
        '
        Me.txtCompanyNo.Enabled = False
        Me.txtCompanyNo.Location = New System.Drawing.Point(534, 12)
        Me.txtCompanyNo.Name = "txtCompanyNo"
        Me.txtCompanyNo.Size = New System.Drawing.Size(52, 27)
        Me.txtCompanyNo.TabIndex = 36
        Me.txtCompanyNo.Text = "0"
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Enabled = False
        Me.txtSerialNo.Location = New System.Drawing.Point(627, 108)
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(82, 27)
        Me.txtSerialNo.TabIndex = 38
        Me.txtSerialNo.Visible = False
        '
        'txtMachineID
        '
        Me.txtMachineID.Location = New System.Drawing.Point(627, 78)
        Me.txtMachineID.Name = "txtMachineID"
        Me.txtMachineID.Size = New System.Drawing.Size(82, 27)
        Me.txtMachineID.TabIndex = 37
        Me.txtMachineID.Visible = False
        '
        'chkDemo
        '
        Me.chkDemo.AutoSize = True
        Me.chkDemo.Checked = True
        Me.chkDemo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDemo.Location = New System.Drawing.Point(637, 110)
        Me.chkDemo.Name = "chkDemo"
        Me.chkDemo.Size = New System.Drawing.Size(72, 24)
        Me.chkDemo.TabIndex = 39
        Me.chkDemo.Text = "Demo"
        Me.chkDemo.UseVisualStyleBackColor = True
        '
        'chkIgnoreAuth
        '
        Me.chkIgnoreAuth.AutoSize = True
        Me.chkIgnoreAuth.Checked = True
        Me.chkIgnoreAuth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreAuth.Location = New System.Drawing.Point(559, 81)
        Me.chkIgnoreAuth.Name = "chkIgnoreAuth"
        Me.chkIgnoreAuth.Size = New System.Drawing.Size(150, 24)
        Me.chkIgnoreAuth.TabIndex = 40
        Me.chkIgnoreAuth.Text = "Ignore Mark Code"
        Me.chkIgnoreAuth.UseVisualStyleBackColor = True
        '
        'frmCompany
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 547)
        Me.Controls.Add(Me.chkIgnoreAuth)
        Me.Controls.Add(Me.chkDemo)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.txtMachineID)
        Me.Controls.Add(Me.txtCompanyNo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtLastSiD)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLastViD)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.myListBox)
        Me.Controls.Add(Me.chkTotals)
        Me.Controls.Add(Me.chkSubs)
        Me.Controls.Add(Me.chkVouchers)
        Me.Controls.Add(Me.txtFromCompanyID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCompanyRef)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTaxID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompany"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCompany"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnStart As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtTaxID As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCompanyRef As TextBox
    Friend WithEvents txtFromCompanyID As TextBox
    Friend WithEvents chkSubs As CheckBox
    Friend WithEvents chkVouchers As CheckBox
    Friend WithEvents chkTotals As CheckBox
    Friend WithEvents myListBox As ListBox
    Friend WithEvents btnStop As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtYear As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtLastViD As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtLastSiD As TextBox
    Friend WithEvents txtCompanyNo As TextBox
    Friend WithEvents txtSerialNo As TextBox
    Friend WithEvents txtMachineID As TextBox
    Friend WithEvents chkDemo As CheckBox
    Friend WithEvents chkIgnoreAuth As CheckBox
End Class
