namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_SATICILAR
    {
        public int ID { get; set; }
        [StringLength(50)]
        public string ADI_SOYADI { get; set; }
        [StringLength(50)]
        public string MAIL { get; set; }
        [StringLength(50)]
        public string KULLANICI_ADI { get; set; }
        [StringLength(50)]
        public string SIFRE { get; set; }
        [StringLength(1000)]
        public string YETKILER { get; set; }
        public Nullable<bool> DURUM { get; set; }
        public Nullable<int> LOGO_SATICI_ID { get; set; }
        /// <summary>
        /// LOGO_DEPO_ID and LOGO_BOLUM_ID are int here but short in DP_KULLANICI, so a value such
        /// as 40000 fits here but cannot be copied across unchanged.
        /// </summary>
        public Nullable<int> LOGO_DEPO_ID { get; set; }
        public Nullable<int> LOGO_ISYERI_ID { get; set; }
        public Nullable<int> LOGO_BOLUM_ID { get; set; }
        public Nullable<int> LOGO_KASA_ID { get; set; }
        public Nullable<int> LOGO_POS_ID { get; set; }
        public string PROFIL_IMAGE { get; set; }
        [StringLength(20)]
        public string LOGO_CODE { get; set; }
        public Nullable<int> LOGO_BANKA_ID { get; set; }
    }
}
