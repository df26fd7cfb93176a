namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_SIPARIS
    {
        /// <summary>
        /// The Key attribute is needed because LOGICALREF does not match the ID convention; as a
        /// single int key it is still treated as database-generated.
        /// </summary>
        [Key]
        public int LOGICALREF { get; set; }
        public Nullable<short> TRCODE { get; set; }
        public string FICHENO { get; set; }
        public Nullable<System.DateTime> DATE_ { get; set; }
        public Nullable<System.DateTime> ENDDATE { get; set; }
        /// <summary>
        /// TOTALTIME maps to a SQL Server time column, whose range ends below 24 hours, so a span
        /// of 25 hours cannot be saved.
        /// </summary>
        public Nullable<System.TimeSpan> TOTALTIME { get; set; }
        public Nullable<int> CLIENTREF { get; set; }
        public Nullable<int> VARLIKID { get; set; }
        public Nullable<int> AREAID { get; set; }
        public Nullable<double> TOTAL { get; set; }
        public Nullable<double> TOTALVAT { get; set; }
        public Nullable<double> NETTOTAL { get; set; }
        public string GENEXP1 { get; set; }
        public string GENEXP2 { get; set; }
        public string GENEXP3 { get; set; }
        public Nullable<int> SALESMANREF { get; set; }
        public Nullable<short> STATUS { get; set; }
        public string GUID { get; set; }
        public Nullable<bool> CANCELLED { get; set; }
    }
}
