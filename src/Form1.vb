' Declares part of the main form's state: designer controls for two matching groups, C4 and C5,
' each pairing a checkbox with last-date and last-ID text boxes and buttons, plus fields for a
' Windows service controller, a tray icon menu, a SQLite database, file names, helper objects, a
' thread and a flag with its change event.
Option Explicit On
Option Infer Off
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Threading
Imports System.Web.HttpUtility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnLastDateC4 As Button
    Friend WithEvents Label54 As Label
    Friend WithEvents txtLastDateC4 As RichTextBox
    Friend WithEvents chkC4 As CheckBox
    Friend WithEvents btnLastIDC4 As Button
    Friend WithEvents Label55 As Label
    Friend WithEvents txtLastIDC4 As RichTextBox
    Friend WithEvents GroupBox30 As GroupBox
    Friend WithEvents btnLastDateC5 As Button
    Friend WithEvents Label56 As Label
    Friend WithEvents txtLastDateC5 As RichTextBox
    Friend WithEvents chkC5 As CheckBox
    Friend WithEvents btnLastIDC5 As Button
    Friend WithEvents Label57 As Label
    Friend WithEvents txtLastIDC5 As RichTextBox

    ''' <summary>
    ''' WithEvents lets methods on this form handle the service controller's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents _serviceController As ServiceController
    Private _serviceName As String
    ''' <summary>
    ''' Without WithEvents, any handlers for the tray icon and its menu items must be attached with
    ''' AddHandler.
    ''' </summary>
    Private TrayIcon As System.Windows.Forms.NotifyIcon
    Private TrayIconContextMenu As System.Windows.Forms.ContextMenuStrip
    Private CloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Dim at class level makes these fields private to Form1.
    ''' </summary>
    Dim mySQLiteDatabase As SQLiteDatabase
    Dim myMachineSerial As String
    Dim _DBFilePath As String
    Dim _DBFileName As String
    Dim _DBUpdateFileName As String
    Dim _DeamonFileName As String
    Dim _DeamonTimers As String
    Dim clsMain As clsMain
    Private _clsLic As clsLic
    Private _clsSignalR As clsSignalR
    Dim tmrThread As System.Threading.Thread
    Dim _flag As Boolean
    ''' <summary>
    ''' Code outside the form can subscribe to this event, but Visual Basic only lets Form1 itself
    ''' raise it.
    ''' </summary>
    Public Event FlagChanged As EventHandler
End Class
