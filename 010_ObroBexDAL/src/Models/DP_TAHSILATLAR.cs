namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_TAHSILATLAR
    {
        public int ID { get; set; }
        public Nullable<int> FIS_ID { get; set; }
        public Nullable<short> TRCODE { get; set; }
        /// <summary>
        /// FICHENO and ZNO hold at most 16 characters, so a 17-character value is rejected on
        /// SaveChanges.
        /// </summary>
        [StringLength(16)]
        public string FICHENO { get; set; }
        public Nullable<System.DateTime> DATE_ { get; set; }
        [StringLength(33)]
        public string DOCODE { get; set; }
        [StringLength(11)]
        public string SPECODE { get; set; }
        [StringLength(11)]
        public string CYPHCODE { get; set; }
        public Nullable<int> CLIENTREF { get; set; }
        public Nullable<double> NETTOTAL { get; set; }
        [StringLength(150)]
        public string GENEXP1 { get; set; }
        [StringLength(50)]
        public string GENEXP2 { get; set; }
        public Nullable<short> DEPARTMENT { get; set; }
        public Nullable<int> SALESMANREF { get; set; }
        public Nullable<short> STATUS { get; set; }
        /// <summary>
        /// GUID is stored as text of at most 37 characters rather than as a Guid type, so it is
        /// written exactly as the caller formats it.
        /// </summary>
        [StringLength(37)]
        public string GUID { get; set; }
        public Nullable<int> Z_SIRANO { get; set; }
        [StringLength(16)]
        public string ZNO { get; set; }
        public Nullable<int> BANKID { get; set; }
    }
}
