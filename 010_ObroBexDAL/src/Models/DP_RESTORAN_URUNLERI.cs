namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    [Table("DP_RESTORAN_URUNLERI")]
    public class DP_RESTORAN_URUNLERI
    {
        [Key]
        public int ID { get; set; }
        /// <summary>
        /// STOCKREF is non-nullable, so a new entity left unset is saved with 0.
        /// </summary>
        public int STOCKREF { get; set; }
        public Nullable<System.DateTime> DATE_ { get; set; }
        public Nullable<bool> ACTIVE { get; set; }
        public string NOTES { get; set; }
        public Nullable<int> CREATED_BY { get; set; }
        public Nullable<System.DateTime> CREATED_DATE { get; set; }
        public Nullable<int> UPDATED_BY { get; set; }
        public Nullable<System.DateTime> UPDATED_DATE { get; set; }
    }
}
