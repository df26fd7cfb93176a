/*
 * Maps one row to an Entity Framework entity: an ID key found by naming convention, text columns
 * whose StringLength limits are checked on SaveChanges, and nullable numeric references kept as
 * plain values with no navigation properties.
 */
namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_KULLANICI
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
        /// LOGO_DEPO_ID and LOGO_BOLUM_ID are short here but int in DP_SATICILAR, so copying values
        /// from that class needs an explicit narrowing cast.
        /// </summary>
        public Nullable<short> LOGO_DEPO_ID { get; set; }
        public Nullable<int> LOGO_ISYERI_ID { get; set; }
        public Nullable<short> LOGO_BOLUM_ID { get; set; }
        public Nullable<int> LOGO_KASA_ID { get; set; }
        public Nullable<int> LOGO_POS_ID { get; set; }
        /// <summary>
        /// PROFIL_IMAGE and MENULER have no StringLength, so Entity Framework maps them to
        /// unbounded text columns.
        /// </summary>
        public string PROFIL_IMAGE { get; set; }
        [StringLength(20)]
        public string LOGO_CODE { get; set; }
        [StringLength(20)]
        public string LOGO_POS_CODE { get; set; }
        public Nullable<int> LOGO_BANKA_ID { get; set; }
        public string MENULER { get; set; }
    }
}
