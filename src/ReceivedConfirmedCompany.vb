''' <summary>
''' Two property-only data classes, one for voucher rows and one for company rows, each with a
''' CompanyID string and an AddDate; neither holds logic.
''' </summary>
Public Class ReceivedConfirmedVouchers
    Property CompanyID As String
    Property CustomerID As String
    Property VoucherID As String
    Property VoucherRef As String
    Property VoucherNo As String
    Property AddDate As Date


End Class

''' <summary>
''' Every property is auto-implemented without validation, so values arrive unchecked.
''' </summary>
Public Class ReceivedConfirmedCompanies
    Property CompanyID As String
    Property CompanyRef As String
    Property CompanyName As String
    Property TAXID As String
    Property AddDate As Date
End Class
