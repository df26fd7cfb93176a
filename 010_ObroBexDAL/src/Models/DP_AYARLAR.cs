/*
 * Holds many configuration values in one record: text fields grouped by prefixes such as FIRMA_,
 * YAZARKASA_, TERAZI_, FIS_ and ERP_, plus a long list of switches. Nearly every value is
 * nullable. Code reading a NULL column must therefore pick its own default rather than rely on
 * false or zero.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_AYARLAR
    {
        public int ID { get; set; }
        [StringLength(150)]
        public string FIRMA_ADI { get; set; }
        [StringLength(50)]
        public string FIRMA_TELEFON { get; set; }
        [StringLength(50)]
        public string FIRMA_ILCE { get; set; }
        [StringLength(50)]
        public string FIRMA_IL { get; set; }
        [StringLength(150)]
        public string FIRMA_ADRES { get; set; }
        [StringLength(50)]
        public string FIRMA_VKN { get; set; }
        [StringLength(50)]
        public string FIRMA_TCKN { get; set; }
        [StringLength(50)]
        public string FIRMA_VERGI_DAIRESI { get; set; }
        [StringLength(50)]
        public string FIRMA_MERSIS_NO { get; set; }
        [StringLength(50)]
        public string FIRMA_SICIL_NO { get; set; }
        [StringLength(150)]
        public string FIRMA_WEB_ADRES { get; set; }
        [StringLength(150)]
        public string FIRMA_MAIL { get; set; }
        /// <summary>
        /// Every bool in this class is nullable, so an unset switch reads as null rather than
        /// false, and callers decide what null means.
        /// </summary>
        public bool? FIRMA_E_MUKELLEF { get; set; }
        [StringLength(50)]
        public string EFIRMA_E_KULLLANICI_ADI { get; set; }
        [StringLength(50)]
        public string FIRMA_E_SIFRE { get; set; }
        [StringLength(150)]
        public string FIRMA_E_SERVIS_ADRES { get; set; }
        public bool? FIRMA_E_SENARYO { get; set; }
        public int? ONDEGER_CARI_ID { get; set; }
        public int? ONDEGER_SATIS_FIYAT { get; set; }
        [StringLength(150)]
        public string ONDEGER_BARKOD_YAZICI { get; set; }
        /// <summary>
        /// YAZARKASA_PORT is text of up to 20 characters, while TERAZI_PORT below is an int, so the
        /// two ports are stored in different forms.
        /// </summary>
        [StringLength(20)]
        public string YAZARKASA_PORT { get; set; }
        public bool? YAZARKASA_AKTIF { get; set; }
        [StringLength(20)]
        public string YAZARKASA_IP { get; set; }
        [StringLength(50)]
        public string YAZARKASA_SICIL_NO { get; set; }
        /// <summary>
        /// This limit is the only decimal in these models, while the other money and quantity
        /// values are doubles. Comparing it with them needs an explicit conversion.
        /// </summary>
        public decimal? YAZARKASA_FIS_UST_LIMITI { get; set; }
        public bool? VERESIYE_SATIS { get; set; }
        public bool? TERAZI_AKTIF { get; set; }
        public int? TERAZI_PORT { get; set; }
        [StringLength(50)]
        public string TERAZI_MODEL { get; set; }
        [StringLength(50)]
        public string BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI { get; set; }
        [StringLength(50)]
        public string BARKOD_TERAZI_ADET_BAYRAK_KODLARI { get; set; }
        public int? BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN { get; set; }
        public int? BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN { get; set; }
        [StringLength(500)]
        public string SATIS_KUR_BILGILERI { get; set; }
        public bool? SATISTA_SATICI_SOR { get; set; }
        public bool? SATISTA_SATICI_SIFRE_SOR { get; set; }
        public bool? SATIS_URUN_GRUBLA { get; set; }
        /// <summary>
        /// The starting number is text limited to 7 characters, while FIS_SIRA_NO is an int, so the
        /// two are stored in different forms.
        /// </summary>
        [StringLength(7)]
        public string FIS_BASLANGIC_NO { get; set; }
        public bool? FIS_YAZICI_AKTIF { get; set; }
        /// <summary>
        /// The date column type keeps only the calendar day, so any time part set on this DateTime
        /// is lost on saving.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime? FIS_GUN_TARIH { get; set; }
        public int? FIS_SIRA_NO { get; set; }
        public bool? SATISTA_RISK_KONTROLU { get; set; }
        public bool? VERI_GONDERIM_TURU { get; set; }
        [StringLength(500)]
        public string FIS_ACIKLAMA { get; set; }
        [StringLength(150)]
        public string ONDEGER_FIS_YAZICI { get; set; }
        public bool? SATISTA_FIYAT_DEGISIM_AKTIF { get; set; }
        public bool? YAZARKASA_EKRAN_KILITLE_AKTIF { get; set; }
        public int? RISK_KONTROL_DURUM { get; set; }
        public bool? SATISTA_INDIRIM_AKTIF { get; set; }
        public bool? PLU_FIYAT_AKTIF { get; set; }
        public bool? BEDELSIZ_SATIS_AKTIF { get; set; }
        public bool? MALIYET_FIYAT_GOSTER { get; set; }
        /// <summary>
        /// FIS_UST_RESIM has no length limit, and neither have the ERP_CARI_SORGU, ERP_STOK_SORGU,
        /// MENULER and REST_ADRES strings further down.
        /// </summary>
        public string FIS_UST_RESIM { get; set; }
        /// <summary>
        /// The ERP_ fields keep address, user, password and database name as separate columns, and
        /// nothing in this class assembles them into one connection string.
        /// </summary>
        [StringLength(150)]
        public string ERP_SQL_ADRESS { get; set; }
        [StringLength(150)]
        public string ERP_SQL_USER { get; set; }
        [StringLength(150)]
        public string ERP_SQL_PASSWORD { get; set; }
        [StringLength(50)]
        public string ERP_DBNAME { get; set; }
        /// <summary>
        /// Firm and period numbers are shorts, so they must fit a 16-bit signed integer, from
        /// -32768 to 32767.
        /// </summary>
        public short? ERP_FIRMA_NO { get; set; }
        public short? ERP_FIRMA_DONEM_NO { get; set; }
        public bool? ERP_OTO_SENKRON { get; set; }
        public bool? KASIYER_AIDE_ALABILSIN { get; set; }
        public bool? BAGIMSIZ_KULLANIM { get; set; }
        public bool? SATISTA_DEPO_MIKTARI_GORUNTULE { get; set; }
        public bool? DOKUNMATIK_EKRAN_KULLANIMI { get; set; }
        public bool? VERESIYE_SATISTA_FIS_VERME { get; set; }
        public bool? SERBEST_IADE { get; set; }
        public string ERP_CARI_SORGU { get; set; }
        public string ERP_STOK_SORGU { get; set; }
        public bool? SATIS_EKRANINDA_KLAVYE { get; set; }
        public bool? PLU_OTOMATIK_TEMIZLE { get; set; }
        public int? FIS_GONDERIM_TURU { get; set; }
        public string MENULER { get; set; }
        public bool? SATIS_ODEMETURU_AKTIF { get; set; }
        public bool? BILGI_FISI_AKTIF { get; set; }
        public bool? MUSTERI_EKRANI_AKTIF { get; set; }
        public bool? F9_AKTIF { get; set; }
        public bool? F10_AKTIF { get; set; }
        public bool? EARSIVDENT_AKTIF { get; set; }
        public bool? ACILISTA_RAPOR_GOSTER { get; set; }
        public bool? RESTORAN_KISI_SAYISI_AKTIF { get; set; }
        public bool? KASIYER_SAYIM_AKTIF { get; set; }
        public bool? BEEP_AKTIF { get; set; }
        public int? YAZI_BOYUTU { get; set; }
        public bool? CARILER_ALAN_KONTROL { get; set; }
        public bool? REST_SERVIS_AKTIF { get; set; }
        public string REST_ADRES { get; set; }
        /// <summary>Open the quantity window for PLU products.</summary>
        public bool? PLU_MIKTAR_PENCERESI { get; set; }
    }
}
