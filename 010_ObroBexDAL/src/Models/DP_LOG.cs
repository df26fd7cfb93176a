namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Log entry. Every field but ID may be null, so readers must not assume a time or user is
    /// present.
    /// </summary>
    public class DP_LOG
    {
        public int ID { get; set; }
        public Nullable<int> ISLEM_TUR { get; set; }
        public Nullable<System.DateTime> ISLEM_ZAMANI { get; set; }
        public string ISLEM_YAPAN_KULLANICI { get; set; }
        public string ISLEM_DETAYLARI { get; set; }
        /// <summary>
        /// Only this column has a length cap (50). Longer type names fail validation on save.
        /// </summary>
        [StringLength(50)]
        public string ISLEMTURU_ADI { get; set; }
    }
}
