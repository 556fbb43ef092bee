CREATE OR ALTER PROCEDURE [dbo].[peldeRo_CustomerSums]
    @BeforeYear int = 0,
    @LastID bigint = 0,
    @TaxID nvarchar(50) = NULL,
    @CustomerID bigint = 0
AS
BEGIN
    SET NOCOUNT ON;
    IF ISNULL(@CustomerID, 0) = 0 AND ISNULL(@TaxID, N'') NOT IN (N'', N'0')
        SELECT @CustomerID = CustomerID FROM dbo.Customers WHERE TaxID = @TaxID;

    SELECT (SELECT CAST(m.CompanyID AS nvarchar(20)) AS CompanyID,
                   CAST(m.CustomerID AS nvarchar(20)) AS CustomerID,
                   CAST(m.VoucherID AS nvarchar(50)) AS VoucherID,
                   CAST(m.VoucherRef AS nvarchar(20)) AS VoucherRef,
                   CONVERT(nvarchar(19), m.AddDate, 126) AS AddDate,
                   CAST(m.[Year] AS nvarchar(4)) AS [Year],
                   CAST(m.Amount AS nvarchar(30)) AS Amount
            FROM dbo.Sums m
            WHERE (ISNULL(@CustomerID, 0) = 0 OR m.CustomerID = @CustomerID)
              AND m.VoucherRef > ISNULL(@LastID, 0)
              AND (ISNULL(@BeforeYear, 0) = 0 OR m.[Year] <= @BeforeYear)
            ORDER BY m.VoucherRef
            FOR JSON PATH, INCLUDE_NULL_VALUES) AS results
    FOR JSON PATH;
END
