-- ObroBex shop database (the catalog of MConfig.cfg "Database"): the DP_* tables of ObroBexModel.
-- Written from the Entity Framework model (010_ObroBexDAL/src/Models, ObroBexModel.OnModelCreating):
-- names, types, lengths, keys and identity columns as EF6 maps them; DP_STOKLAR.CASESOPEN (quantity
-- window at the till) is read through DPV_STOKLAR only. Run in the empty database, then
-- 02_ObroBex_Views.sql, 03_ObroBex_Functions.sql and 04_ObroBex_Seed.sql.

CREATE TABLE [dbo].[DP_ACIKLAMA] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [TEXT] [nvarchar](250) NULL,
    [TYPE] [int] NOT NULL,
    [STOCKREF] [int] NOT NULL,
    [ACTIVE] [int] NOT NULL,
    [PRICE] [float] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_AJANDA] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [Kullanici] [int] NULL,
    [Tarih] [datetime] NULL,
    [Tarih2] [datetime] NULL,
    [Konu] [nvarchar](150) NULL,
    [Aciklama] [nvarchar](max) NULL,
    [Sonuc] [nvarchar](max) NULL,
    [Durum] [int] NULL,
    [Periyot] [int] NULL,
    [MusteriID] [int] NULL,
    [FIS_GONDERIM_TURU] [int] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_AYARLAR] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [FIRMA_ADI] [nvarchar](150) NULL,
    [FIRMA_TELEFON] [nvarchar](50) NULL,
    [FIRMA_ILCE] [nvarchar](50) NULL,
    [FIRMA_IL] [nvarchar](50) NULL,
    [FIRMA_ADRES] [nvarchar](150) NULL,
    [FIRMA_VKN] [nvarchar](50) NULL,
    [FIRMA_TCKN] [nvarchar](50) NULL,
    [FIRMA_VERGI_DAIRESI] [nvarchar](50) NULL,
    [FIRMA_MERSIS_NO] [nvarchar](50) NULL,
    [FIRMA_SICIL_NO] [nvarchar](50) NULL,
    [FIRMA_WEB_ADRES] [nvarchar](150) NULL,
    [FIRMA_MAIL] [nvarchar](150) NULL,
    [FIRMA_E_MUKELLEF] [bit] NULL,
    [EFIRMA_E_KULLLANICI_ADI] [nvarchar](50) NULL,
    [FIRMA_E_SIFRE] [nvarchar](50) NULL,
    [FIRMA_E_SERVIS_ADRES] [nvarchar](150) NULL,
    [FIRMA_E_SENARYO] [bit] NULL,
    [ONDEGER_CARI_ID] [int] NULL,
    [ONDEGER_SATIS_FIYAT] [int] NULL,
    [ONDEGER_BARKOD_YAZICI] [nvarchar](150) NULL,
    [YAZARKASA_PORT] [nvarchar](20) NULL,
    [YAZARKASA_AKTIF] [bit] NULL,
    [YAZARKASA_IP] [nvarchar](20) NULL,
    [YAZARKASA_SICIL_NO] [nvarchar](50) NULL,
    [YAZARKASA_FIS_UST_LIMITI] [decimal](18, 2) NULL,
    [VERESIYE_SATIS] [bit] NULL,
    [TERAZI_AKTIF] [bit] NULL,
    [TERAZI_PORT] [int] NULL,
    [TERAZI_MODEL] [nvarchar](50) NULL,
    [BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI] [nvarchar](50) NULL,
    [BARKOD_TERAZI_ADET_BAYRAK_KODLARI] [nvarchar](50) NULL,
    [BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN] [int] NULL,
    [BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN] [int] NULL,
    [SATIS_KUR_BILGILERI] [nvarchar](500) NULL,
    [SATISTA_SATICI_SOR] [bit] NULL,
    [SATISTA_SATICI_SIFRE_SOR] [bit] NULL,
    [SATIS_URUN_GRUBLA] [bit] NULL,
    [FIS_BASLANGIC_NO] [nvarchar](7) NULL,
    [FIS_YAZICI_AKTIF] [bit] NULL,
    [FIS_GUN_TARIH] [date] NULL,
    [FIS_SIRA_NO] [int] NULL,
    [SATISTA_RISK_KONTROLU] [bit] NULL,
    [VERI_GONDERIM_TURU] [bit] NULL,
    [FIS_ACIKLAMA] [nvarchar](500) NULL,
    [ONDEGER_FIS_YAZICI] [nvarchar](150) NULL,
    [SATISTA_FIYAT_DEGISIM_AKTIF] [bit] NULL,
    [YAZARKASA_EKRAN_KILITLE_AKTIF] [bit] NULL,
    [RISK_KONTROL_DURUM] [int] NULL,
    [SATISTA_INDIRIM_AKTIF] [bit] NULL,
    [PLU_FIYAT_AKTIF] [bit] NULL,
    [BEDELSIZ_SATIS_AKTIF] [bit] NULL,
    [MALIYET_FIYAT_GOSTER] [bit] NULL,
    [FIS_UST_RESIM] [nvarchar](max) NULL,
    [ERP_SQL_ADRESS] [nvarchar](150) NULL,
    [ERP_SQL_USER] [nvarchar](150) NULL,
    [ERP_SQL_PASSWORD] [nvarchar](150) NULL,
    [ERP_DBNAME] [nvarchar](50) NULL,
    [ERP_FIRMA_NO] [smallint] NULL,
    [ERP_FIRMA_DONEM_NO] [smallint] NULL,
    [ERP_OTO_SENKRON] [bit] NULL,
    [KASIYER_AIDE_ALABILSIN] [bit] NULL,
    [BAGIMSIZ_KULLANIM] [bit] NULL,
    [SATISTA_DEPO_MIKTARI_GORUNTULE] [bit] NULL,
    [DOKUNMATIK_EKRAN_KULLANIMI] [bit] NULL,
    [VERESIYE_SATISTA_FIS_VERME] [bit] NULL,
    [SERBEST_IADE] [bit] NULL,
    [ERP_CARI_SORGU] [nvarchar](max) NULL,
    [ERP_STOK_SORGU] [nvarchar](max) NULL,
    [SATIS_EKRANINDA_KLAVYE] [bit] NULL,
    [PLU_OTOMATIK_TEMIZLE] [bit] NULL,
    [FIS_GONDERIM_TURU] [int] NULL,
    [MENULER] [nvarchar](max) NULL,
    [SATIS_ODEMETURU_AKTIF] [bit] NULL,
    [BILGI_FISI_AKTIF] [bit] NULL,
    [MUSTERI_EKRANI_AKTIF] [bit] NULL,
    [F9_AKTIF] [bit] NULL,
    [F10_AKTIF] [bit] NULL,
    [EARSIVDENT_AKTIF] [bit] NULL,
    [ACILISTA_RAPOR_GOSTER] [bit] NULL,
    [RESTORAN_KISI_SAYISI_AKTIF] [bit] NULL,
    [KASIYER_SAYIM_AKTIF] [bit] NULL,
    [BEEP_AKTIF] [bit] NULL,
    [YAZI_BOYUTU] [int] NULL,
    [CARILER_ALAN_KONTROL] [bit] NULL,
    [REST_SERVIS_AKTIF] [bit] NULL,
    [REST_ADRES] [nvarchar](max) NULL,
    [PLU_MIKTAR_PENCERESI] [bit] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_BOLGE] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [NAME] [nvarchar](max) NULL,
    [ACTIVE] [bit] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_CALLERID] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [DATE] [datetime] NULL,
    [TELNR] [nvarchar](max) NULL,
    [CLCARDID] [int] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_CARILER] (
    [LOGICALREF] [int] NOT NULL IDENTITY(1,1),
    [ACTIVE] [smallint] NULL,
    [CARDTYPE] [smallint] NULL,
    [CODE] [varchar](17) NOT NULL,
    [DEFINITION_] [nvarchar](201) NULL,
    [SPECODE] [nvarchar](11) NULL,
    [CYPHCODE] [nvarchar](11) NULL,
    [ADDR1] [nvarchar](201) NULL,
    [ADDR2] [nvarchar](201) NULL,
    [CITY] [nvarchar](21) NULL,
    [COUNTRY] [nvarchar](21) NULL,
    [POSTCODE] [nvarchar](11) NULL,
    [TELNRS1] [nvarchar](51) NULL,
    [TELNRS2] [nvarchar](51) NULL,
    [FAXNR] [nvarchar](51) NULL,
    [TAXNR] [nvarchar](16) NULL,
    [TAXOFFICE] [nvarchar](31) NULL,
    [INCHARGE] [nvarchar](41) NULL,
    [EMAILADDR] [nvarchar](251) NULL,
    [TOWNCODE] [nvarchar](13) NULL,
    [TOWN] [nvarchar](51) NULL,
    [CITYCODE] [nvarchar](13) NULL,
    [COUNTRYCODE] [nvarchar](13) NULL,
    [TELCODES1] [nvarchar](9) NULL,
    [TELCODES2] [nvarchar](9) NULL,
    [FAXCODE] [nvarchar](9) NULL,
    [CONSCODEREF] [int] NULL,
    [SPECODE2] [nvarchar](11) NULL,
    [SPECODE3] [nvarchar](11) NULL,
    [SPECODE4] [nvarchar](11) NULL,
    [SPECODE5] [nvarchar](11) NULL,
    [TCKNO] [nvarchar](16) NULL,
    [EINVOICEID] [nvarchar](41) NULL,
    [PROFILEID] [smallint] NULL,
    [GUID] [nvarchar](37) NULL,
    [NAME] [nvarchar](51) NULL,
    [SURNAME] [nvarchar](51) NULL,
    [SENDMOD] [smallint] NULL,
    [CURRATETYPE] [smallint] NULL,
    [INSTEADOFDESP] [smallint] NULL,
    [EINVOICETYP] [smallint] NULL,
    [RISKLIMITI] [float] NULL,
    [LIMITKONTROL] [int] NULL,
    [BAKIYE] [float] NULL,
    [ERP_ID] [int] NULL,
    PRIMARY KEY ([LOGICALREF])
);
GO
CREATE TABLE [dbo].[DP_FIS] (
    [LOGICALREF] [int] NOT NULL IDENTITY(1,1),
    [TRCODE] [smallint] NULL,
    [FICHENO] [varchar](16) NULL,
    [DATE_] [datetime] NULL,
    [DOCODE] [varchar](33) NULL,
    [SPECODE] [varchar](11) NULL,
    [CYPHCODE] [varchar](11) NULL,
    [CLIENTREF] [int] NULL,
    [SOURCEINDEX] [smallint] NULL,
    [GROSSTOTAL] [float] NULL,
    [DISTTOTAL] [float] NULL,
    [TOTALVAT] [float] NULL,
    [NETTOTAL] [float] NULL,
    [GENEXP1] [varchar](150) NULL,
    [GENEXP2] [varchar](51) NULL,
    [GENEXP3] [varchar](51) NULL,
    [GENEXP4] [varchar](51) NULL,
    [GENEXP5] [varchar](51) NULL,
    [DEPARTMENT] [smallint] NULL,
    [SALESMANREF] [int] NULL,
    [FACTORYNR] [smallint] NULL,
    [STATUS] [smallint] NULL,
    [EINVOICE] [smallint] NULL,
    [PROFILEID] [smallint] NULL,
    [GUID] [varchar](37) NULL,
    [ESTATUS] [smallint] NULL,
    [Z_SIRANO] [int] NULL,
    [ZNO] [nvarchar](16) NULL,
    [PAYMENTTYPE] [smallint] NULL,
    [SALESMANCODE] [nvarchar](20) NULL,
    PRIMARY KEY ([LOGICALREF])
);
GO
CREATE TABLE [dbo].[DP_FIS_HAREKETLERI] (
    [LOGICALREF] [int] NOT NULL IDENTITY(1,1),
    [FICHEREF] [int] NULL,
    [STOCKREF] [int] NULL,
    [STOCK_ERP_ID] [int] NULL,
    [LINETYPE] [smallint] NULL,
    [TRCODE] [smallint] NULL,
    [DATE_] [datetime] NULL,
    [SOURCEINDEX] [smallint] NULL,
    [FACTORYNR] [smallint] NULL,
    [IOCODE] [smallint] NULL,
    [STFICHELNNO] [smallint] NULL,
    [CLIENTREF] [int] NULL,
    [SPECODE] [varchar](17) NULL,
    [AMOUNT] [float] NULL,
    [PRICE] [float] NULL,
    [DISCOUNT] [float] NULL,
    [TOTAL] [float] NULL,
    [DISCOUNT_TOTAL] [float] NULL,
    [LINENET] [float] NULL,
    [VAT] [float] NULL,
    [VATINC] [smallint] NULL,
    [VATAMNT] [float] NULL,
    [VATMATRAH] [float] NULL,
    [LINEEXP] [varchar](251) NULL,
    [UOMREF] [int] NULL,
    [USREF] [int] NULL,
    [UINFO1] [float] NULL,
    [UINFO2] [float] NULL,
    [UINFO3] [float] NULL,
    [UINFO4] [float] NULL,
    [UINFO5] [float] NULL,
    [UINFO6] [float] NULL,
    [UINFO7] [float] NULL,
    [UINFO8] [float] NULL,
    [SALESMANREF] [int] NULL,
    [MONTH_] [smallint] NULL,
    [YEAR_] [smallint] NULL,
    [GUID] [varchar](37) NULL,
    [FICHENO] [nvarchar](16) NULL,
    [ACIKLAMA] [nvarchar](150) NULL,
    [OUTCOST] [float] NULL,
    [UNITNAME] [nvarchar](150) NULL,
    PRIMARY KEY ([LOGICALREF])
);
GO
CREATE TABLE [dbo].[DP_FIS_SABLON] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [SABLONID] [int] NOT NULL,
    [SABLONADI] [nvarchar](50) NULL,
    [BASLANGICNO] [int] NULL,
    [SONNUMARA] [int] NULL,
    [ACIKLAMA] [nvarchar](500) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_KATEGORI] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [ADI] [nvarchar](50) NULL,
    [KARSILIK] [nvarchar](50) NULL,
    [RESIM_URL] [nvarchar](max) NULL,
    [SIRALAMA] [int] NULL,
    [DURUM] [bit] NULL,
    [BackGround] [nvarchar](50) NULL,
    [ForeGround] [nvarchar](50) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_KULLANICI] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [ADI_SOYADI] [nvarchar](50) NULL,
    [MAIL] [nvarchar](50) NULL,
    [KULLANICI_ADI] [nvarchar](50) NULL,
    [SIFRE] [nvarchar](50) NULL,
    [YETKILER] [nvarchar](1000) NULL,
    [DURUM] [bit] NULL,
    [LOGO_SATICI_ID] [int] NULL,
    [LOGO_DEPO_ID] [smallint] NULL,
    [LOGO_ISYERI_ID] [int] NULL,
    [LOGO_BOLUM_ID] [smallint] NULL,
    [LOGO_KASA_ID] [int] NULL,
    [LOGO_POS_ID] [int] NULL,
    [PROFIL_IMAGE] [nvarchar](max) NULL,
    [LOGO_CODE] [nvarchar](20) NULL,
    [LOGO_POS_CODE] [nvarchar](20) NULL,
    [LOGO_BANKA_ID] [int] NULL,
    [MENULER] [nvarchar](max) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_LOG] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [ISLEM_TUR] [int] NULL,
    [ISLEM_ZAMANI] [datetime] NULL,
    [ISLEM_YAPAN_KULLANICI] [nvarchar](max) NULL,
    [ISLEM_DETAYLARI] [nvarchar](max) NULL,
    [ISLEMTURU_ADI] [nvarchar](50) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_RAF_ETIKET_LISTESI] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [STOCKREF] [int] NOT NULL,
    [SALESMANREF] [int] NOT NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_RAPOR] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [KODU] [nvarchar](50) NULL,
    [ADI] [nvarchar](50) NULL,
    [RAPOR] [nvarchar](max) NULL,
    [MODUL] [int] NULL,
    [AKTIF] [bit] NULL,
    [Yetkili] [nvarchar](500) NULL,
    [Sira] [int] NULL,
    [Ikon] [nvarchar](100) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_RAPORLAR] (
    [Id] [int] NOT NULL IDENTITY(1,1),
    [RaporKodu] [nvarchar](50) NULL,
    [RaporAdi] [nvarchar](50) NULL,
    [Modul] [int] NULL,
    [Aktif] [smallint] NULL,
    [Yetkili] [nvarchar](500) NULL,
    [SqlSorgu] [nvarchar](max) NULL,
    [Sira] [int] NULL,
    [Ikon] [nvarchar](100) NULL,
    PRIMARY KEY ([Id])
);
GO
CREATE TABLE [dbo].[DP_RESTORAN_URUNLERI] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [STOCKREF] [int] NOT NULL,
    [DATE_] [datetime] NULL,
    [ACTIVE] [bit] NULL,
    [NOTES] [nvarchar](max) NULL,
    [CREATED_BY] [int] NULL,
    [CREATED_DATE] [datetime] NULL,
    [UPDATED_BY] [int] NULL,
    [UPDATED_DATE] [datetime] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_SATICILAR] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [ADI_SOYADI] [nvarchar](50) NULL,
    [MAIL] [nvarchar](50) NULL,
    [KULLANICI_ADI] [nvarchar](50) NULL,
    [SIFRE] [nvarchar](50) NULL,
    [YETKILER] [nvarchar](1000) NULL,
    [DURUM] [bit] NULL,
    [LOGO_SATICI_ID] [int] NULL,
    [LOGO_DEPO_ID] [int] NULL,
    [LOGO_ISYERI_ID] [int] NULL,
    [LOGO_BOLUM_ID] [int] NULL,
    [LOGO_KASA_ID] [int] NULL,
    [LOGO_POS_ID] [int] NULL,
    [PROFIL_IMAGE] [nvarchar](max) NULL,
    [LOGO_CODE] [nvarchar](20) NULL,
    [LOGO_BANKA_ID] [int] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_SIPARIS] (
    [LOGICALREF] [int] NOT NULL IDENTITY(1,1),
    [TRCODE] [smallint] NULL,
    [FICHENO] [nvarchar](max) NULL,
    [DATE_] [datetime] NULL,
    [ENDDATE] [datetime] NULL,
    [TOTALTIME] [time](7) NULL,
    [CLIENTREF] [int] NULL,
    [VARLIKID] [int] NULL,
    [AREAID] [int] NULL,
    [TOTAL] [float] NULL,
    [TOTALVAT] [float] NULL,
    [NETTOTAL] [float] NULL,
    [GENEXP1] [nvarchar](max) NULL,
    [GENEXP2] [nvarchar](max) NULL,
    [GENEXP3] [nvarchar](max) NULL,
    [SALESMANREF] [int] NULL,
    [STATUS] [smallint] NULL,
    [GUID] [nvarchar](max) NULL,
    [CANCELLED] [bit] NULL,
    PRIMARY KEY ([LOGICALREF])
);
GO
CREATE TABLE [dbo].[DP_SIPARIS_HAREKETLERI] (
    [LOGICALREF] [int] NOT NULL IDENTITY(1,1),
    [FICHEREF] [int] NULL,
    [STOCKREF] [int] NULL,
    [LINETYPE] [smallint] NULL,
    [TRCODE] [smallint] NULL,
    [DATE_] [datetime] NULL,
    [STFICHELNNO] [smallint] NULL,
    [VARLIKID] [int] NULL,
    [AMOUNT] [float] NULL,
    [PRICE] [float] NULL,
    [TOTAL] [float] NULL,
    [LINEEXP] [nvarchar](max) NULL,
    [UOMREF] [int] NULL,
    [USREF] [int] NULL,
    [SALESMANREF] [int] NULL,
    [GUID] [nvarchar](max) NULL,
    [PRINTED] [bit] NULL,
    [STATUS] [smallint] NULL,
    [DPFICHEID] [int] NULL,
    PRIMARY KEY ([LOGICALREF])
);
GO
CREATE TABLE [dbo].[DP_STOK_EK_BARKOD] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [STOK_ID] [int] NULL,
    [BARCODE] [nvarchar](50) NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_STOKLAR] (
    [Logicalref] [int] NOT NULL IDENTITY(1,1),
    [ERP_ID] [int] NULL,
    [Code] [nvarchar](25) NULL,
    [Name] [nvarchar](251) NULL,
    [Name2] [nvarchar](251) NULL,
    [VAT] [float] NULL,
    [Variantcode] [nvarchar](1) NULL,
    [Variantname] [nvarchar](1) NULL,
    [Group] [nvarchar](25) NULL,
    [Specode] [nvarchar](11) NULL,
    [Mark] [nvarchar](51) NULL,
    [Amount] [float] NULL,
    [Unitname] [nvarchar](51) NULL,
    [Barcode] [nvarchar](101) NULL,
    [Barcode2] [nvarchar](101) NULL,
    [Price0] [float] NULL,
    [Price1] [float] NULL,
    [Price2] [float] NULL,
    [Price3] [float] NULL,
    [Price4] [float] NULL,
    [CONVFACT1] [float] NULL,
    [CONVFACT2] [float] NULL,
    [VARIANTREF] [int] NULL,
    [PLU] [nvarchar](11) NULL,
    [EkranSiraNo] [nvarchar](11) NULL,
    [UOMREF] [int] NULL,
    [USREF] [int] NULL,
    [UINFO1] [float] NULL,
    [UINFO2] [float] NULL,
    [IMAGE] [image] NULL,
    [COUNTRYNAME] [nvarchar](41) NULL,
    [NETPRICE] [float] NULL,
    [ACTIVE] [bit] NULL,
    [WEIGHT] [float] NULL,
    [PRICE_DATE] [datetime] NULL,
    [Kisim] [int] NULL,
    [SecenekliUrun] [bit] NULL,
    [SatistaYazdir] [bit] NULL,
    [CASESOPEN] [bit] NULL,
    PRIMARY KEY ([Logicalref])
);
GO
CREATE TABLE [dbo].[DP_TAHSILATLAR] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [FIS_ID] [int] NULL,
    [TRCODE] [smallint] NULL,
    [FICHENO] [varchar](16) NULL,
    [DATE_] [datetime] NULL,
    [DOCODE] [varchar](33) NULL,
    [SPECODE] [varchar](11) NULL,
    [CYPHCODE] [varchar](11) NULL,
    [CLIENTREF] [int] NULL,
    [NETTOTAL] [float] NULL,
    [GENEXP1] [varchar](150) NULL,
    [GENEXP2] [varchar](50) NULL,
    [DEPARTMENT] [smallint] NULL,
    [SALESMANREF] [int] NULL,
    [STATUS] [smallint] NULL,
    [GUID] [varchar](37) NULL,
    [Z_SIRANO] [int] NULL,
    [ZNO] [nvarchar](16) NULL,
    [BANKID] [int] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_TASARIM] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [TASARIM_TURU] [int] NULL,
    [TASARIM_ADI] [nvarchar](max) NULL,
    [TASARIM_DETAY] [nvarchar](max) NULL,
    [DURUM] [bit] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_VARLIK] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [NAME] [nvarchar](max) NULL,
    [AREAID] [int] NULL,
    [ACTIVE] [bit] NULL,
    PRIMARY KEY ([ID])
);
GO
CREATE TABLE [dbo].[DP_YAZDIRMA] (
    [ID] [int] NOT NULL IDENTITY(1,1),
    [STOCKREF] [int] NULL,
    [PRINTERNAME] [nvarchar](150) NULL,
    [AREA] [nvarchar](50) NULL,
    PRIMARY KEY ([ID])
);
GO
