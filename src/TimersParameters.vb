''' <summary>
''' Holds one scheduled command's settings as public fields with no logic or defaults, so numbers
''' start at 0 and strings at Nothing until set.
''' </summary>
Public Class TimersParameters
    Public tCommandScheduleID As Long
    Public tCID As Integer
    Public tCompanyID As Long
    Public tSiteID As Integer
    Public tConnectionString As String
    Public tSP As String
    Public tParameters As String

    Public tWS As String
    Public tExecuteCommand As String
    Public tStart As Integer
    Public tEnd As Integer
    Public tOnlyOnce As Boolean
    Public tSetupDays As String
    Public tInterval As Integer
End Class
