namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Extra barcode for a stock item. Nothing here makes BARCODE unique, so duplicates are
    /// possible.
    /// </summary>
    public class DP_STOK_EK_BARKOD
    {
        [Key]
        public int ID { get; set; }
        /// <summary>
        /// Nullable, so a barcode row can exist with no stock item.
        /// </summary>
        public Nullable<int> STOK_ID { get; set; }
        [StringLength(50)]
        public string BARCODE { get; set; }
    }
}
