namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_SIPARIS_HAREKETLERI
    {
        [Key]
        public int LOGICALREF { get; set; }
        /// <summary>
        /// FICHEREF and DPFICHEID are plain ints with no navigation property, so Entity Framework
        /// creates no relationship from them and any join to a header row must be written in the
        /// query.
        /// </summary>
        public Nullable<int> FICHEREF { get; set; }
        public Nullable<int> STOCKREF { get; set; }
        public Nullable<short> LINETYPE { get; set; }
        public Nullable<short> TRCODE { get; set; }
        public Nullable<System.DateTime> DATE_ { get; set; }
        public Nullable<short> STFICHELNNO { get; set; }
        public Nullable<int> VARLIKID { get; set; }
        /// <summary>
        /// Nothing here derives TOTAL from AMOUNT and PRICE; each is stored exactly as the caller
        /// sets it.
        /// </summary>
        public Nullable<double> AMOUNT { get; set; }
        public Nullable<double> PRICE { get; set; }
        public Nullable<double> TOTAL { get; set; }
        public string LINEEXP { get; set; }
        public Nullable<int> UOMREF { get; set; }
        public Nullable<int> USREF { get; set; }
        public Nullable<int> SALESMANREF { get; set; }
        public string GUID { get; set; }
        public Nullable<bool> PRINTED { get; set; }
        public Nullable<short> STATUS { get; set; }
        public Nullable<int> DPFICHEID { get; set; }
    }
}
