CREATE OR ALTER PROCEDURE [dbo].[peldeRo_CustomerSubs]
    @LastID bigint = 0,
    @TaxID nvarchar(50) = NULL,
    @CustomerID bigint = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF ISNULL(@CustomerID, 0) = 0 AND ISNULL(@TaxID, N'') NOT IN (N'', N'0')
        SELECT @CustomerID = CustomerID FROM dbo.Customers WHERE TaxID = @TaxID;

    SELECT (SELECT CAST(s.CompanyID AS nvarchar(20)) AS CompanyID,
                   CAST(s.CustomerID AS nvarchar(20)) AS CustomerID,
                   CAST(s.VoucherID AS nvarchar(50)) AS VoucherID,
                   CAST(s.VoucherRef AS nvarchar(20)) AS VoucherRef,
                   CONVERT(nvarchar(19), s.AddDate, 126) AS AddDate
            FROM dbo.SubLeds s
            WHERE (ISNULL(@CustomerID, 0) = 0 OR s.CustomerID = @CustomerID)
              AND s.VoucherRef > ISNULL(@LastID, 0)
            ORDER BY s.VoucherRef
            FOR JSON PATH, INCLUDE_NULL_VALUES) AS results
    FOR JSON PATH;
END
