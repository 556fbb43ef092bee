Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports Microsoft.AspNet.SignalR.Client
Imports Newtonsoft.Json
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label21 As Label
    Friend WithEvents btnLastIDNot5 As Button
    Friend WithEvents txtLastIDNot5 As RichTextBox
    Friend WithEvents btnLastIDNotDelete5 As Button
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents btnLastDateS1 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents txtLastDateS1 As RichTextBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents btnLastIDS1 As Button
    Friend WithEvents Label23 As Label
    Friend WithEvents txtLastIDS1 As RichTextBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents btnLastDateS2 As Button
    Friend WithEvents Label24 As Label
    Friend WithEvents txtLastDateS2 As RichTextBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents btnLastIDS2 As Button
    Friend WithEvents Label25 As Label
    Friend WithEvents txtLastIDS2 As RichTextBox
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents btnLastDateS3 As Button
    Friend WithEvents Label26 As Label
    Friend WithEvents txtLastDateS3 As RichTextBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents btnLastIDS3 As Button
    Friend WithEvents Label27 As Label
    Friend WithEvents txtLastIDS3 As RichTextBox
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents btnLastDateS4 As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents txtLastDateS4 As RichTextBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents btnLastIDS4 As Button
    Friend WithEvents Label30 As Label
    Friend WithEvents txtLastIDS4 As RichTextBox
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents btnLastDateS5 As Button
    Friend WithEvents Label31 As Label
    Friend WithEvents txtLastDateS5 As RichTextBox
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents btnLastIDS5 As Button
    Friend WithEvents Label32 As Label
    Friend WithEvents txtLastIDS5 As RichTextBox
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents btnCompany1 As Button
    Friend WithEvents txtDatabase1 As RichTextBox
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents btnCompany2 As Button
    Friend WithEvents txtDatabase2 As RichTextBox
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents btnCompany3 As Button
    Friend WithEvents txtDatabase3 As RichTextBox
    Friend WithEvents GroupBox18 As GroupBox
    Friend WithEvents btnCompany4 As Button
    Friend WithEvents txtDatabase4 As RichTextBox
    Friend WithEvents GroupBox19 As GroupBox
    Friend WithEvents btnCompany5 As Button
    Friend WithEvents txtDatabase5 As RichTextBox
    Friend WithEvents GroupBox20 As GroupBox
    Friend WithEvents Label33 As Label
    Friend WithEvents chkYear1 As CheckBox
    Friend WithEvents txtYear1 As RichTextBox
    Friend WithEvents Label37 As Label
End Class
