/*
 * Holds one terminal's device and screen settings: printers, cash register link, scale and
 * sales-screen layout. Most flags and numbers are nullable, so an unset value stays distinct from
 * false or zero, and only the two layout values start with defaults.
 */
namespace ObroBex.DAL.Dto
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    public class TerminalAyarDto
    {
        public string ONDEGER_BARKOD_YAZICI { get; set; }
        public string YAZARKASA_PORT { get; set; }
        public bool? YAZARKASA_AKTIF { get; set; }
        public string YAZARKASA_IP { get; set; }
        public string YAZARKASA_SICIL_NO { get; set; }
        public decimal? YAZARKASA_FIS_UST_LIMITI { get; set; }
        public bool? TERAZI_AKTIF { get; set; }
        public string TERAZI_PORT { get; set; }
        /// <summary>
        /// StringLength(50) is read only by code that validates data annotations, such as Entity
        /// Framework; assigning a longer string to the property raises nothing by itself.
        /// </summary>
        [StringLength(50)]
        public string TERAZI_MODEL { get; set; }
        [StringLength(50)]
        public string BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI { get; set; }
        [StringLength(50)]
        public string BARKOD_TERAZI_ADET_BAYRAK_KODLARI { get; set; }
        public int? BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN { get; set; }
        public int? BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN { get; set; }
        public bool? FIS_YAZICI_AKTIF { get; set; }
        public string ONDEGER_FIS_YAZICI { get; set; }
        public bool? YAZARKASA_EKRAN_KILITLE_AKTIF { get; set; }
        public bool? FISYAZICI_58MM { get; set; }
        public bool? SATIS_EKRANINDA_KLAVYE { get; set; }
        public bool? PLU_OTOMATIK_TEMIZLE { get; set; }
        /// <summary>
        /// A new instance starts at 6 columns and 140 for item height; a null assigned later
        /// replaces these defaults.
        /// </summary>
        public int? SATIS_EKRANI_SUTUN_SAYISI { get; set; } = 6;
        public int? SATIS_EKRANI_URUN_YUKSEKLIK { get; set; } = 140;
    }
}
