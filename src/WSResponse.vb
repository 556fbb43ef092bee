''' <summary>
''' The internet server's JSON replies, as their callers read them.
''' </summary>
Public Class WSResponseStatus
    ''' <summary>
    ''' Each reply class in this file inherits status and message and adds only a results property,
    ''' whose type differs per class.
    ''' </summary>
    Public Property status As String
    Public Property message As String
End Class

Public Class WSResponse
    Inherits WSResponseStatus
    Public Property results As List(Of result)
End Class

Public Class WSResponseVouchers
    Inherits WSResponseStatus
    Public Property results As List(Of Voucher)
End Class

Public Class WSResponseSubLeds
    Inherits WSResponseStatus
    Public Property results As List(Of SubLeds)
End Class

Public Class WSResponseCompanies
    Inherits WSResponseStatus
    Public Property results As List(Of ReceivedConfirmedCompanies)
End Class

Public Class WSResponseString
    Inherits WSResponseStatus
    ''' <summary>
    ''' Unlike the other reply classes, results here is a single String rather than a list.
    ''' </summary>
    Public Property results As String
End Class
