Public Class result
    Public Property MachineID As Guid
    Public Property SerialNo As String
    ''' <summary>
    ''' ممكن أوقف الماشينة وأعطلها
    ''' </summary>
    Public Property MachineEnable As Boolean
    Public Property MachineHasChanges As Boolean
    ''' <summary>
    ''' كل كام دقيقة هيرسل يسأل سيرفر لو في تشغيل للماشينة عشان يشيل كل الاكشن ويستدعيها تاني
    ''' </summary>
    Public Property Interval As Integer
    ''' <summary>
    ''' أيام التشغيل حسب تريتب الأسبوع 1234567
    ''' </summary>
    Public Property SetupDays As String
    ''' <summary>
    ''' ساعة البداية
    ''' </summary>
    Public Property SetupHourFrom As Integer

    ''' <summary>
    ''' ساعة النهاية
    ''' </summary>
    Public Property SetupHourTo As Integer

    ''' <summary>
    ''' Defaults to Nothing rather than an empty list, so a machine with no companies must be
    ''' null-checked before looping.
    ''' </summary>
    Public Property MachineCompanies As List(Of MachineCompany) = Nothing
End Class
Public Class MachineCompany
    Public Property MachineCompanyID As Long
    Public Property CompanyID As Long
    Public Property CompanyName As String
    Public Property SiteID As Integer
    Public Property ConnectionString As String
    ''' <summary>
    ''' Also Nothing by default; each command's MachineCompanyID matches this company's
    ''' MachineCompanyID.
    ''' </summary>
    Public Property MachineCompanyCommands As List(Of MachineCompanyCommand) = Nothing
End Class
Public Class MachineCompanyCommand
    Public Property ExecID As Long
    Public Property MachineCompanyID As Long
    Public Property SP As String
    Public Property Parameters As String
    Public Property WS As String
    Public Property ExecuteCommand As String
    Public Property ExecOrder As Integer
    Public Property FollowMasterTimer As Boolean
    ''' <summary>
    ''' Nothing by default; each timer's ExecID matches this command's ExecID.
    ''' </summary>
    Public Property MachineCommandTimers As List(Of MachineCommandTimer) = Nothing
End Class
Public Class MachineCommandTimer
    Public Property CommandScheduleID As Long
    Public Property ExecID As Long
    Public Property Interval As Integer
    Public Property OnlyOneTime As Boolean
    Public Property SetupDays As String
    Public Property SetupHourFrom As Integer

    Public Property SetupHourTo As Integer


End Class
