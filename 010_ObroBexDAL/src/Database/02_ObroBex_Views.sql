-- ObroBex shop database: the DPV_* views of ObroBexModel, over the DP_* tables of 01_ObroBex_Tables.sql.
-- Column names and types are the ones the DPV_* model classes map (010_ObroBexDAL/src/Models).
-- Stock direction follows the line's IOCODE (1, 2 in; 3, 4 out), as OperasyonManager writes it.
-- A customer balance (BAKIYE) is the balance loaded from the ERP plus the local receipts and payments:
-- sales (7) and wholesale (8) add, returns (2), purchases (1) and expenses (4) subtract; payments
-- subtract, except the ones paid out to the customer (2, 3, 21, 63, 71), which add.

CREATE VIEW [dbo].[DPV_AJANDA] AS
SELECT a.[ID], a.[Kullanici], a.[Tarih], a.[Tarih2], a.[Konu], a.[Aciklama], a.[Sonuc], a.[Durum], a.[Periyot],
       a.[MusteriID], c.[CODE] AS [Kodu], c.[DEFINITION_] AS [CariAdi]
FROM [dbo].[DP_AJANDA] a
LEFT JOIN [dbo].[DP_CARILER] c ON c.[LOGICALREF] = a.[MusteriID]
GO

-- Bank accounts the users' POS payments go to (DP_KULLANICI.LOGO_POS_ID in bank LOGO_BANKA_ID).
CREATE VIEW [dbo].[DPV_BANKALISTESI] AS
SELECT k.[LOGO_POS_ID] AS [LOGICALREF], MAX(k.[LOGO_BANKA_ID]) AS [BANKREF],
       MAX(k.[LOGO_POS_CODE]) AS [CODE], MAX(k.[LOGO_POS_CODE]) AS [DEFINITION_]
FROM [dbo].[DP_KULLANICI] k
WHERE k.[LOGO_POS_ID] IS NOT NULL AND k.[LOGO_BANKA_ID] IS NOT NULL
GROUP BY k.[LOGO_POS_ID]
GO

CREATE VIEW [dbo].[DPV_BIRIMLER] AS
SELECT DISTINCT s.[Unitname]
FROM [dbo].[DP_STOKLAR] s
WHERE s.[Unitname] IS NOT NULL AND s.[Unitname] <> ''
GO

CREATE VIEW [dbo].[DPV_MARKALAR] AS
SELECT DISTINCT s.[Mark]
FROM [dbo].[DP_STOKLAR] s
WHERE s.[Mark] IS NOT NULL AND s.[Mark] <> ''
GO

CREATE VIEW [dbo].[DPV_MENSEI] AS
SELECT DISTINCT s.[COUNTRYNAME]
FROM [dbo].[DP_STOKLAR] s
WHERE s.[COUNTRYNAME] IS NOT NULL AND s.[COUNTRYNAME] <> ''
GO

CREATE VIEW [dbo].[DPV_Grouplar] AS
SELECT DISTINCT s.[Group]
FROM [dbo].[DP_STOKLAR] s
WHERE s.[Group] IS NOT NULL AND s.[Group] <> ''
GO

-- Customer statement rows: receipts (TYPE '0', TRCODE read as FisTuru) and payments (TYPE '1', TRCODE read
-- as OdemeTipi). SIGN '1' is an entry (Giris), '0' an exit (Cikis), as the Sign enum reads it.
CREATE VIEW [dbo].[DPV_CARI_HAREKETLER] AS
SELECT '0' AS [TYPE], f.[LOGICALREF], f.[TRCODE], f.[FICHENO], f.[DATE_], f.[CLIENTREF], f.[NETTOTAL], f.[GENEXP1],
       f.[SALESMANREF],
       CASE WHEN f.[TRCODE] IN (1, 2, 50) THEN '1' ELSE '0' END AS [SIGN],
       (SELECT MAX(k.[ADI_SOYADI]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = f.[SALESMANREF]) AS [ADI_SOYADI]
FROM [dbo].[DP_FIS] f
WHERE f.[CLIENTREF] IS NOT NULL AND f.[CLIENTREF] <> 0
UNION ALL
SELECT '1' AS [TYPE], t.[ID], t.[TRCODE], t.[FICHENO], t.[DATE_], t.[CLIENTREF], t.[NETTOTAL], t.[GENEXP1],
       t.[SALESMANREF],
       CASE WHEN t.[TRCODE] IN (2, 3, 21, 63, 71) THEN '0' ELSE '1' END AS [SIGN],
       (SELECT MAX(k.[ADI_SOYADI]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF]) AS [ADI_SOYADI]
FROM [dbo].[DP_TAHSILATLAR] t
WHERE t.[CLIENTREF] IS NOT NULL
GO

CREATE VIEW [dbo].[DPV_CARILER] AS
SELECT c.[LOGICALREF], c.[CODE],
       CAST(ISNULL(c.[BAKIYE], 0)
            + ISNULL((SELECT SUM(CASE WHEN f.[TRCODE] IN (7, 8) THEN f.[NETTOTAL]
                                      WHEN f.[TRCODE] IN (1, 2, 4) THEN -f.[NETTOTAL]
                                      ELSE 0 END)
                      FROM [dbo].[DP_FIS] f WHERE f.[CLIENTREF] = c.[LOGICALREF]), 0)
            + ISNULL((SELECT SUM(CASE WHEN t.[TRCODE] IN (2, 3, 21, 63, 71) THEN t.[NETTOTAL] ELSE -t.[NETTOTAL] END)
                      FROM [dbo].[DP_TAHSILATLAR] t WHERE t.[CLIENTREF] = c.[LOGICALREF]), 0) AS float) AS [BAKIYE],
       c.[ERP_ID], c.[ACTIVE], c.[CARDTYPE], c.[DEFINITION_], c.[SPECODE], c.[CYPHCODE], c.[ADDR1], c.[ADDR2], c.[CITY],
       c.[COUNTRY], c.[POSTCODE], c.[TELNRS1], c.[TELNRS2], c.[FAXNR], c.[TAXNR], c.[TAXOFFICE], c.[INCHARGE],
       c.[EMAILADDR], c.[TOWNCODE], c.[TOWN], c.[CITYCODE], c.[COUNTRYCODE], c.[TELCODES1], c.[TELCODES2], c.[FAXCODE],
       c.[CONSCODEREF], c.[SPECODE2], c.[SPECODE3], c.[SPECODE4], c.[SPECODE5], c.[TCKNO], c.[EINVOICEID],
       c.[PROFILEID], c.[GUID], c.[NAME], c.[SURNAME], c.[SENDMOD], c.[CURRATETYPE], c.[INSTEADOFDESP],
       c.[EINVOICETYP], c.[RISKLIMITI], c.[LIMITKONTROL]
FROM [dbo].[DP_CARILER] c
GO

CREATE VIEW [dbo].[DPV_FIS_HAREKETLERI] AS
SELECT h.[LOGICALREF], h.[STOCKREF], s.[Name], h.[AMOUNT], h.[PRICE], h.[DISCOUNT], h.[TOTAL], h.[DISCOUNT_TOTAL],
       h.[VAT], h.[FICHEREF], h.[TRCODE], h.[DATE_], h.[IOCODE], h.[CLIENTREF], c.[ACTIVE], c.[CODE],
       c.[DEFINITION_], c.[CITY], c.[SPECODE]
FROM [dbo].[DP_FIS_HAREKETLERI] h
LEFT JOIN [dbo].[DP_STOKLAR] s ON s.[Logicalref] = h.[STOCKREF]
LEFT JOIN [dbo].[DP_CARILER] c ON c.[LOGICALREF] = h.[CLIENTREF]
GO

CREATE VIEW [dbo].[DPV_FISLER] AS
SELECT f.[LOGICALREF],
       CASE f.[TRCODE] WHEN 1 THEN N'SATIN ALMA' WHEN 2 THEN N'İADE' WHEN 4 THEN N'GİDER'
                       WHEN 7 THEN N'SATIŞ' WHEN 8 THEN N'TOPTAN SATIŞ' WHEN 11 THEN N'FİRE' WHEN 12 THEN N'SARF'
                       WHEN 13 THEN N'ÜRETİM' WHEN 50 THEN N'SAYIM FAZLASI' WHEN 51 THEN N'SAYIM EKSİĞİ'
                       ELSE N'DİĞER' END AS [TRCODEEXP],
       CASE f.[PAYMENTTYPE] WHEN 0 THEN N'VERESİYE' WHEN 1 THEN N'NAKİT' WHEN 70 THEN N'POS'
                            WHEN 99 THEN N'YEMEK ÇEKİ' WHEN 100 THEN N'PARÇALI ÖDEME'
                            ELSE N'DİĞER' END AS [PAYMENT],
       f.[FICHENO], f.[DATE_], MONTH(f.[DATE_]) AS [MONTH_], YEAR(f.[DATE_]) AS [YEAR_], f.[TRCODE], c.[CODE],
       c.[DEFINITION_], f.[NETTOTAL],
       (SELECT MAX(k.[ADI_SOYADI]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = f.[SALESMANREF]) AS [ADI_SOYADI],
       f.[SALESMANREF], f.[ZNO], f.[Z_SIRANO], f.[STATUS], f.[PAYMENTTYPE]
FROM [dbo].[DP_FIS] f
LEFT JOIN [dbo].[DP_CARILER] c ON c.[LOGICALREF] = f.[CLIENTREF]
GO

CREATE VIEW [dbo].[DPV_STOKLAR] AS
SELECT s.[Logicalref], CAST(ISNULL(s.[Amount], 0) AS float) AS [AMOUNT], s.[ERP_ID], s.[Code], s.[Name], s.[Name2],
       s.[VAT], s.[Variantcode], s.[Variantname], s.[Group], s.[Specode], s.[Mark], s.[Unitname], s.[Barcode],
       s.[Barcode2], s.[Price0], s.[Price1], s.[Price2], s.[Price3], s.[Price4], s.[CONVFACT1], s.[CONVFACT2],
       s.[VARIANTREF], s.[PLU], s.[EkranSiraNo], s.[UOMREF], s.[USREF], s.[UINFO1], s.[UINFO2], s.[IMAGE],
       s.[COUNTRYNAME],
       (SELECT MIN(e.[BARCODE]) FROM [dbo].[DP_STOK_EK_BARKOD] e WHERE e.[STOK_ID] = s.[Logicalref]) AS [EkBarkod],
       s.[NETPRICE], CAST(ISNULL(s.[ACTIVE], 0) AS bit) AS [ACTIVE], s.[WEIGHT], s.[PRICE_DATE],
       CAST(ISNULL((SELECT SUM(h.[AMOUNT]) FROM [dbo].[DP_FIS_HAREKETLERI] h
                    WHERE h.[STOCKREF] = s.[Logicalref] AND h.[IOCODE] IN (3, 4)), 0) AS float) AS [Cikan],
       CAST(ISNULL((SELECT SUM(h.[AMOUNT]) FROM [dbo].[DP_FIS_HAREKETLERI] h
                    WHERE h.[STOCKREF] = s.[Logicalref] AND h.[IOCODE] IN (1, 2)), 0) AS float) AS [Giren],
       CAST(ISNULL(s.[Amount], 0)
            + ISNULL((SELECT SUM(CASE WHEN h.[IOCODE] IN (1, 2) THEN h.[AMOUNT]
                                      WHEN h.[IOCODE] IN (3, 4) THEN -h.[AMOUNT] ELSE 0 END)
                      FROM [dbo].[DP_FIS_HAREKETLERI] h WHERE h.[STOCKREF] = s.[Logicalref]), 0) AS float) AS [Kalan],
       s.[Kisim], s.[SecenekliUrun], s.[SatistaYazdir],
       CAST(CASE WHEN EXISTS (SELECT 1 FROM [dbo].[DP_STOK_EK_BARKOD] e WHERE e.[STOK_ID] = s.[Logicalref]) THEN 1 ELSE 0 END AS bit) AS [HasMultiBarcode],
       s.[CASESOPEN]
FROM [dbo].[DP_STOKLAR] s
GO

-- Payments with their customer and the Logo references (cash box, POS account, bank, branch, department)
-- of the salesperson (DP_SATICILAR) or else the user (DP_KULLANICI) whose LOGO_SATICI_ID is SALESMANREF.
CREATE VIEW [dbo].[DPV_TAHSILATLAR] AS
SELECT t.[ID],
       CASE t.[TRCODE] WHEN 0 THEN N'VERESİYE' WHEN 1 THEN N'NAKİT TAHSİLAT' WHEN 2 THEN N'NAKİT ÖDEME'
                       WHEN 3 THEN N'BORÇ DEKONTU' WHEN 4 THEN N'ALACAK DEKONTU' WHEN 20 THEN N'GELEN HAVALE/EFT'
                       WHEN 21 THEN N'GÖNDERİLEN HAVALE/EFT' WHEN 61 THEN N'ÇEK' WHEN 63 THEN N'ÇEK ÖDEME'
                       WHEN 70 THEN N'POS' WHEN 71 THEN N'POS İADE' WHEN 72 THEN N'FİRMA KREDİ KARTI'
                       WHEN 99 THEN N'YEMEK ÇEKİ' ELSE N'DİĞER' END AS [TRCODEEXP],
       t.[FICHENO], t.[DATE_], MONTH(t.[DATE_]) AS [MONTH_], YEAR(t.[DATE_]) AS [YEAR_], t.[TRCODE], t.[GUID],
       t.[CLIENTREF], t.[CYPHCODE], t.[DEPARTMENT], c.[CODE], c.[DEFINITION_], c.[CITY], c.[TOWN], t.[DOCODE],
       t.[SPECODE], t.[NETTOTAL], t.[GENEXP1], t.[SALESMANREF],
       COALESCE((SELECT MAX(s.[ADI_SOYADI]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[ADI_SOYADI]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS [ADI_SOYADI],
       t.[STATUS], t.[Z_SIRANO], t.[ZNO],
       t.[SALESMANREF] AS [LOGO_SATICI_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_DEPO_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_DEPO_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_DEPO_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_ISYERI_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_ISYERI_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_ISYERI_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_BOLUM_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_BOLUM_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_BOLUM_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_KASA_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_KASA_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_KASA_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_POS_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_POS_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_POS_ID],
       CAST(COALESCE((SELECT MAX(s.[LOGO_BANKA_ID]) FROM [dbo].[DP_SATICILAR] s WHERE s.[LOGO_SATICI_ID] = t.[SALESMANREF]),
                (SELECT MAX(k.[LOGO_BANKA_ID]) FROM [dbo].[DP_KULLANICI] k WHERE k.[LOGO_SATICI_ID] = t.[SALESMANREF])) AS int) AS [LOGO_BANKA_ID]
FROM [dbo].[DP_TAHSILATLAR] t
LEFT JOIN [dbo].[DP_CARILER] c ON c.[LOGICALREF] = t.[CLIENTREF]
GO
