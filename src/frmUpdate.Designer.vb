<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        GroupBox1 = New GroupBox()
        chkDemo = New CheckBox()
        chkRemove = New CheckBox()
        btnUpdate = New Button()
        CheckedListBox1 = New CheckedListBox()
        btnSearch = New Button()
        SPName = New TextBox()
        GroupBox2 = New GroupBox()
        myListBox = New ListBox()
        ProgressBar1 = New ProgressBar()
        GroupBox3 = New GroupBox()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(chkDemo)
        GroupBox1.Controls.Add(chkRemove)
        GroupBox1.Controls.Add(btnUpdate)
        GroupBox1.Controls.Add(CheckedListBox1)
        GroupBox1.Controls.Add(btnSearch)
        GroupBox1.Controls.Add(SPName)
        GroupBox1.Location = New Point(12, 57)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(430, 420)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        GroupBox1.Text = "SPs"
        ' 
        ' chkDemo
        ' 
        chkDemo.AutoSize = True
        chkDemo.Location = New Point(218, 375)
        chkDemo.Name = "chkDemo"
        chkDemo.Size = New Size(72, 24)
        chkDemo.TabIndex = 34
        chkDemo.Text = "Demo"
        chkDemo.UseVisualStyleBackColor = True
        ' 
        ' chkRemove
        ' 
        chkRemove.AutoSize = True
        chkRemove.Location = New Point(6, 375)
        chkRemove.Name = "chkRemove"
        chkRemove.Size = New Size(166, 24)
        chkRemove.TabIndex = 4
        chkRemove.Text = "Remove Old if Exists"
        chkRemove.UseVisualStyleBackColor = True
        ' 
        ' btnUpdate
        ' 
        btnUpdate.Location = New Point(330, 372)
        btnUpdate.Name = "btnUpdate"
        btnUpdate.Size = New Size(94, 29)
        btnUpdate.TabIndex = 3
        btnUpdate.Text = "Update"
        btnUpdate.UseVisualStyleBackColor = True
        ' 
        ' CheckedListBox1
        ' 
        CheckedListBox1.FormattingEnabled = True
        CheckedListBox1.Location = New Point(6, 54)
        CheckedListBox1.Name = "CheckedListBox1"
        CheckedListBox1.Size = New Size(418, 312)
        CheckedListBox1.TabIndex = 2
        ' 
        ' btnSearch
        ' 
        btnSearch.Location = New Point(330, 25)
        btnSearch.Name = "btnSearch"
        btnSearch.Size = New Size(94, 29)
        btnSearch.TabIndex = 1
        btnSearch.Text = "Search"
        btnSearch.UseVisualStyleBackColor = True
        ' 
        ' SPName
        ' 
        SPName.Location = New Point(6, 26)
        SPName.Name = "SPName"
        SPName.Size = New Size(318, 27)
        SPName.TabIndex = 0
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(myListBox)
        GroupBox2.Location = New Point(448, 3)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(492, 474)
        GroupBox2.TabIndex = 1
        GroupBox2.TabStop = False
        GroupBox2.Text = "Log"
        ' 
        ' myListBox
        ' 
        myListBox.FormattingEnabled = True
        myListBox.Location = New Point(6, 22)
        myListBox.Name = "myListBox"
        myListBox.Size = New Size(480, 444)
        myListBox.TabIndex = 10
        ' 
        ' ProgressBar1
        ' 
        ProgressBar1.Location = New Point(6, 19)
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New Size(418, 29)
        ProgressBar1.TabIndex = 29
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(ProgressBar1)
        GroupBox3.Location = New Point(12, 3)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(430, 52)
        GroupBox3.TabIndex = 30
        GroupBox3.TabStop = False
        GroupBox3.Text = "Progress Bar"
        ' 
        ' frmUpdate
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(952, 475)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmUpdate"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Update"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox3.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckedListBox1 As CheckedListBox
    Friend WithEvents btnSearch As Button
    Friend WithEvents SPName As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents myListBox As ListBox
    Friend WithEvents chkRemove As CheckBox
    Friend WithEvents btnUpdate As Button
    Friend WithEvents chkDemo As CheckBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents GroupBox3 As GroupBox
End Class
