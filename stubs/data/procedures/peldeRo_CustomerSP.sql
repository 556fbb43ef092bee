CREATE OR ALTER PROCEDURE [dbo].[peldeRo_CustomerSP]
    @LastID bigint = 0,
    @TaxID nvarchar(50) = NULL,
    @CustomerID bigint = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF ISNULL(@CustomerID, 0) = 0 AND ISNULL(@TaxID, N'') NOT IN (N'', N'0')
        SELECT @CustomerID = CustomerID FROM dbo.Customers WHERE TaxID = @TaxID;

    SELECT (SELECT CAST(v.CompanyID AS nvarchar(20)) AS CompanyID,
                   CAST(v.CustomerID AS nvarchar(20)) AS CustomerID,
                   CAST(v.VoucherID AS nvarchar(50)) AS VoucherID,
                   CAST(v.VoucherRef AS nvarchar(20)) AS VoucherRef,
                   CAST(v.VoucherNo AS nvarchar(20)) AS VoucherNo,
                   CONVERT(nvarchar(19), v.AddDate, 126) AS AddDate
            FROM dbo.Vouchers v
            WHERE (ISNULL(@CustomerID, 0) = 0 OR v.CustomerID = @CustomerID)
              AND v.VoucherRef > ISNULL(@LastID, 0)
            ORDER BY v.VoucherRef
            FOR JSON PATH, INCLUDE_NULL_VALUES) AS results
    FOR JSON PATH;
END
