-- ObroBex shop database: the rows the program cannot start without.
-- One settings row (every screen and the ERP transfer read the first DP_AYARLAR row), the retail
-- customer the sales screens start with (ONDEGER_CARI_ID), the two numbering templates of information
-- receipts (SABLONID 1: e-invoice customers, 2: the others; 3-letter prefix + year + 9 digits) and a first
-- user to log in (admin / admin: change the password in the users page after the first login).
-- The ERP connection (ERP_SQL_ADRESS, ERP_DBNAME, ERP_SQL_USER, ERP_SQL_PASSWORD) is set in the settings
-- page; the address here points at this machine, firm 001 period 01 as 05_Logo_Tables.sql.

SET IDENTITY_INSERT [dbo].[DP_CARILER] ON
GO
INSERT INTO [dbo].[DP_CARILER] ([LOGICALREF], [ACTIVE], [CARDTYPE], [CODE], [DEFINITION_], [COUNTRY], [COUNTRYCODE], [BAKIYE], [LIMITKONTROL])
VALUES (1, 0, 3, 'PERAKENDE', N'PERAKENDE MÜŞTERİ', N'TÜRKİYE', N'TR', 0, 3)
GO
SET IDENTITY_INSERT [dbo].[DP_CARILER] OFF
GO

INSERT INTO [dbo].[DP_AYARLAR] ([FIRMA_ADI], [ONDEGER_CARI_ID], [ONDEGER_SATIS_FIYAT], [VERESIYE_SATIS], [FIS_BASLANGIC_NO],
    [FIS_YAZICI_AKTIF], [ERP_SQL_ADRESS], [ERP_DBNAME], [ERP_FIRMA_NO], [ERP_FIRMA_DONEM_NO], [ERP_OTO_SENKRON],
    [BAGIMSIZ_KULLANIM], [ERP_CARI_SORGU], [ERP_STOK_SORGU], [FIS_GONDERIM_TURU], [EARSIVDENT_AKTIF], [BILGI_FISI_AKTIF],
    [RISK_KONTROL_DURUM])
VALUES (N'ObroBex', 1, 0, 1, N'OBX', 0, N'127.0.0.1', N'OBROBEXLOGO', 1, 1, 0,
    0, N'OBROBEX_CARILER', N'OBROBEX_STOKLAR', 0, 0, 0,
    3)
GO

INSERT INTO [dbo].[DP_FIS_SABLON] ([SABLONID], [SABLONADI], [BASLANGICNO], [SONNUMARA], [ACIKLAMA])
VALUES (1, N'EFT', 0, 0, N'Serisiz e-fatura')
GO
INSERT INTO [dbo].[DP_FIS_SABLON] ([SABLONID], [SABLONADI], [BASLANGICNO], [SONNUMARA], [ACIKLAMA])
VALUES (2, N'EAR', 0, 0, N'Serisiz e-arşiv / e-irsaliye')
GO

INSERT INTO [dbo].[DP_KULLANICI] ([ADI_SOYADI], [KULLANICI_ADI], [SIFRE], [YETKILER], [DURUM], [LOGO_SATICI_ID], [LOGO_DEPO_ID],
    [LOGO_ISYERI_ID], [LOGO_BOLUM_ID], [LOGO_KASA_ID], [LOGO_POS_ID], [LOGO_CODE], [LOGO_POS_CODE], [LOGO_BANKA_ID])
VALUES (N'Yönetici', N'admin', N'admin', N'{"IsAdmin":true}', 1, 1, 0,
    0, 0, 1, 1, N'ADMIN', N'POS', 1)
GO
