-- ObroBex shop database: the dbo.Fn_* functions the dashboard (012 Pages/AnaSayfaPage) queries.
-- The table functions take a date range (@date1 first day, @date2 last day, both whole days) and return
-- the columns of ObroBex.DAL.Dto.GunlereGoreSatisCirosuDto; columns a function does not fill are 0 or NULL.
-- Sales are receipts with TRCODE 7, returns TRCODE 2 (FisTuru).

CREATE FUNCTION [dbo].[Fn_SatisdakiUrunSayisi]()
RETURNS int
AS
BEGIN
    RETURN (SELECT COUNT(*) FROM [dbo].[DP_STOKLAR] s WHERE s.[ACTIVE] = 1)
END
GO
CREATE FUNCTION [dbo].[Fn_MusteriSayisi]()
RETURNS int
AS
BEGIN
    RETURN (SELECT COUNT(*) FROM [dbo].[DP_CARILER] c)
END
GO
CREATE FUNCTION [dbo].[Fn_ToplamYilCiro]()
RETURNS float
AS
BEGIN
    RETURN (SELECT SUM(f.[NETTOTAL]) FROM [dbo].[DP_FIS] f WHERE f.[TRCODE] = 7 AND YEAR(f.[DATE_]) = YEAR(GETDATE()))
END
GO
CREATE FUNCTION [dbo].[Fn_ToplamYilIadeCiro]()
RETURNS float
AS
BEGIN
    RETURN (SELECT SUM(f.[NETTOTAL]) FROM [dbo].[DP_FIS] f WHERE f.[TRCODE] = 2 AND YEAR(f.[DATE_]) = YEAR(GETDATE()))
END
GO

-- Sales turnover per day.
CREATE FUNCTION [dbo].[Fn_GunlereGoreSatiaCirosu](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT YEAR(f.[DATE_]) AS [YEAR_],
       MONTH(f.[DATE_]) AS [MONTH_],
       DAY(f.[DATE_]) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(CAST(f.[DATE_] AS date) AS datetime) AS [DATE_],
       CAST(SUM(ISNULL(f.[NETTOTAL], 0)) AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(f.[NETTOTAL], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS] f
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY YEAR(f.[DATE_]), MONTH(f.[DATE_]), DAY(f.[DATE_]), CAST(CAST(f.[DATE_] AS date) AS datetime)
)
GO

-- Number of different products sold per day.
CREATE FUNCTION [dbo].[Fn_GunlereGoreSatisCesitleri](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT YEAR(f.[DATE_]) AS [YEAR_],
       MONTH(f.[DATE_]) AS [MONTH_],
       DAY(f.[DATE_]) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(CAST(f.[DATE_] AS date) AS datetime) AS [DATE_],
       CAST(0 AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(0 AS float) AS [TOPLAM],
       COUNT(DISTINCT h.[STOCKREF]) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS_HAREKETLERI] h
JOIN [dbo].[DP_FIS] f ON f.[LOGICALREF] = h.[FICHEREF]
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY YEAR(f.[DATE_]), MONTH(f.[DATE_]), DAY(f.[DATE_]), CAST(CAST(f.[DATE_] AS date) AS datetime)
)
GO

-- Cost of the goods sold per day (quantity times the line OUTCOST).
CREATE FUNCTION [dbo].[Fn_ToplamMaliyet](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT YEAR(f.[DATE_]) AS [YEAR_],
       MONTH(f.[DATE_]) AS [MONTH_],
       DAY(f.[DATE_]) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(CAST(f.[DATE_] AS date) AS datetime) AS [DATE_],
       CAST(0 AS float) AS [NETTOTAL],
       CAST(SUM(ISNULL(h.[AMOUNT], 0) * ISNULL(h.[OUTCOST], 0)) AS float) AS [MALIYET],
       CAST(0 AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS_HAREKETLERI] h
JOIN [dbo].[DP_FIS] f ON f.[LOGICALREF] = h.[FICHEREF]
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY YEAR(f.[DATE_]), MONTH(f.[DATE_]), DAY(f.[DATE_]), CAST(CAST(f.[DATE_] AS date) AS datetime)
)
GO

-- Sales per product group.
CREATE FUNCTION [dbo].[Fn_GruplaraGoreTahsilatlar](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT CAST(0 AS int) AS [YEAR_],
       CAST(0 AS int) AS [MONTH_],
       CAST(0 AS int) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(@date1 AS datetime) AS [DATE_],
       CAST(0 AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(h.[TOTAL], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       s.[Group] AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS_HAREKETLERI] h
JOIN [dbo].[DP_FIS] f ON f.[LOGICALREF] = h.[FICHEREF]
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY s.[Group]
)
GO

-- Payments per day and payment type (T_TRCODE, read as OdemeTipi).
CREATE FUNCTION [dbo].[Fn_GunlereGoreTahsilatlar](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT YEAR(t.[DATE_]) AS [YEAR_],
       MONTH(t.[DATE_]) AS [MONTH_],
       DAY(t.[DATE_]) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(CAST(t.[DATE_] AS date) AS datetime) AS [DATE_],
       CAST(SUM(ISNULL(t.[NETTOTAL], 0)) AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(t.[NETTOTAL], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       t.[TRCODE] AS [T_TRCODE],
       CAST(0 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_TAHSILATLAR] t
WHERE t.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND t.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY YEAR(t.[DATE_]), MONTH(t.[DATE_]), DAY(t.[DATE_]), CAST(CAST(t.[DATE_] AS date) AS datetime), t.[TRCODE]
)
GO

-- Sales per brand.
CREATE FUNCTION [dbo].[Fn_MarkalaraGoreSatislar](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT CAST(0 AS int) AS [YEAR_],
       CAST(0 AS int) AS [MONTH_],
       CAST(0 AS int) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(@date1 AS datetime) AS [DATE_],
       CAST(0 AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(h.[TOTAL], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       s.[Mark] AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS_HAREKETLERI] h
JOIN [dbo].[DP_FIS] f ON f.[LOGICALREF] = h.[FICHEREF]
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY s.[Mark]
)
GO

-- Sales per salesperson.
CREATE FUNCTION [dbo].[Fn_SaticilaraGoreToplam](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT CAST(0 AS int) AS [YEAR_],
       CAST(0 AS int) AS [MONTH_],
       CAST(0 AS int) AS [DAY_],
       CAST(ISNULL(f.[SALESMANREF], 0) AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(@date1 AS datetime) AS [DATE_],
       CAST(0 AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(f.[NETTOTAL], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       (SELECT MAX(k.[ADI_SOYADI]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = f.[SALESMANREF]) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS] f
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY f.[SALESMANREF]
)
GO

-- The ten products sold most (quantity in TOPLAM, amount in NETTOTAL).
CREATE FUNCTION [dbo].[Fn_EnCokSatanUrunler](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT TOP 10 CAST(0 AS int) AS [YEAR_],
       CAST(0 AS int) AS [MONTH_],
       CAST(0 AS int) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(0 AS smallint) AS [PAYMENTTYPE],
       CAST(@date1 AS datetime) AS [DATE_],
       CAST(SUM(ISNULL(h.[TOTAL], 0)) AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(SUM(ISNULL(h.[AMOUNT], 0)) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       CAST(7 AS smallint) AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       s.[Name] AS [Name]
FROM [dbo].[DP_FIS_HAREKETLERI] h
JOIN [dbo].[DP_FIS] f ON f.[LOGICALREF] = h.[FICHEREF]
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
WHERE f.[TRCODE] = 7 AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY s.[Name]
ORDER BY SUM(ISNULL(h.[AMOUNT], 0)) DESC
)
GO

-- Day-end report: sales (7) and returns (2) per payment type (PAYMENTTYPE, read as OdemeTipi).
CREATE FUNCTION [dbo].[Fn_GunSonuRaporu](@date1 datetime, @date2 datetime)
RETURNS TABLE
AS
RETURN
(
SELECT CAST(0 AS int) AS [YEAR_],
       CAST(0 AS int) AS [MONTH_],
       CAST(0 AS int) AS [DAY_],
       CAST(0 AS int) AS [SALESMANREF],
       CAST(ISNULL(f.[PAYMENTTYPE], 0) AS smallint) AS [PAYMENTTYPE],
       CAST(@date1 AS datetime) AS [DATE_],
       CAST(SUM(ISNULL(f.[NETTOTAL], 0)) AS float) AS [NETTOTAL],
       CAST(0 AS float) AS [MALIYET],
       CAST(COUNT(*) AS float) AS [TOPLAM],
       CAST(0 AS int) AS [CESIT],
       CAST(0 AS smallint) AS [T_TRCODE],
       f.[TRCODE] AS [F_TRCODE],
       CAST(NULL AS nvarchar(50)) AS [ADI_SOYADI],
       CAST(NULL AS nvarchar(25)) AS [Group],
       CAST(NULL AS nvarchar(51)) AS [Mark],
       CAST(NULL AS nvarchar(251)) AS [Name]
FROM [dbo].[DP_FIS] f
WHERE f.[TRCODE] IN (2, 7) AND f.[DATE_] >= CAST(CAST(@date1 AS date) AS datetime) AND f.[DATE_] < DATEADD(day, 1, CAST(CAST(@date2 AS date) AS datetime))
GROUP BY f.[TRCODE], ISNULL(f.[PAYMENTTYPE], 0)
)
GO
