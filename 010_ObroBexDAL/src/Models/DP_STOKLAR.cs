namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_STOKLAR
    {
        /// <summary>
        /// Key is required because Logicalref does not match the ID convention; ERP_ID is a
        /// separate nullable value, not the key.
        /// </summary>
        [Key]
        public int Logicalref { get; set; }
        public Nullable<int> ERP_ID { get; set; }
        [StringLength(25)]
        public string Code { get; set; }
        [StringLength(251)]
        public string Name { get; set; }
        [StringLength(251)]
        public string Name2 { get; set; }
        public Nullable<double> VAT { get; set; }
        /// <summary>
        /// Variantcode and Variantname allow a single character, so assigning "AB" fails validation
        /// on SaveChanges with a DbEntityValidationException.
        /// </summary>
        [StringLength(1)]
        public string Variantcode { get; set; }
        [StringLength(1)]
        public string Variantname { get; set; }
        [StringLength(25)]
        public string Group { get; set; }
        [StringLength(11)]
        public string Specode { get; set; }
        [StringLength(51)]
        public string Mark { get; set; }
        public Nullable<double> Amount { get; set; }
        [StringLength(51)]
        public string Unitname { get; set; }
        [StringLength(101)]
        public string Barcode { get; set; }
        [StringLength(101)]
        public string Barcode2 { get; set; }
        /// <summary>
        /// Price0 through Price4 are five independent nullable doubles; nothing here chooses one of
        /// them over the others.
        /// </summary>
        public Nullable<double> Price0 { get; set; }
        public Nullable<double> Price1 { get; set; }
        public Nullable<double> Price2 { get; set; }
        public Nullable<double> Price3 { get; set; }
        public Nullable<double> Price4 { get; set; }
        public Nullable<double> CONVFACT1 { get; set; }
        public Nullable<double> CONVFACT2 { get; set; }
        public Nullable<int> VARIANTREF { get; set; }
        [StringLength(11)]
        public string PLU { get; set; }
        [StringLength(11)]
        public string EkranSiraNo { get; set; }
        public Nullable<int> UOMREF { get; set; }
        public Nullable<int> USREF { get; set; }
        public Nullable<double> UINFO1 { get; set; }
        public Nullable<double> UINFO2 { get; set; }
        /// <summary>
        /// The Column attribute forces the SQL Server image type instead of the default
        /// varbinary(max) for byte arrays.
        /// </summary>
        [Column(TypeName = "image")]
        public byte[] IMAGE { get; set; }
        [StringLength(41)]
        public string COUNTRYNAME { get; set; }
        public Nullable<double> NETPRICE { get; set; }
        public Nullable<bool> ACTIVE { get; set; }
        public Nullable<double> WEIGHT { get; set; }
        public Nullable<System.DateTime> PRICE_DATE { get; set; }
        public Nullable<int> Kisim { get; set; }
        /// <summary>
        /// SecenekliUrun and SatistaYazdir are nullable bools, so readers must handle null
        /// separately from false.
        /// </summary>
        public Nullable<bool> SecenekliUrun { get; set; }
        public Nullable<bool> SatistaYazdir { get; set; }
    }
}
