''' <summary>
''' Plain data holders with no logic: a company and voucher reference pair, a customer voucher entry
''' with its add date, and a fuller voucher that also carries number, mark and error text.
''' </summary>
Public Class VSRefs
    Public Property CompanyID As String
    Public Property VoucherRef As String

End Class
Public Class SubLeds
    Property CompanyID As String
    Property CustomerID As String
    Property VoucherID As String
    Property VoucherRef As String
    Property AddDate As Date
End Class
Public Class Voucher
    Property CompanyID As String
    Property CustomerID As String
    Property VoucherID As String
    Property VoucherRef As String
    Property VoucherNo As String
    Property Mark As String
    Property ReturnError As String
    Property AddDate As Date
End Class
