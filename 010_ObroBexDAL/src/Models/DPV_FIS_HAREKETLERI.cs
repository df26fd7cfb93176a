/*
 * Entity Framework line row keyed by LOGICALREF alone. Its one NotMapped label is derived from
 * TRCODE on each read. FICHEREF and CLIENTREF are plain nullable integers with no navigation
 * defined here.
 */
using ObroBex.DAL.Enums;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_FIS_HAREKETLERI
    {
        [NotMapped]
        public string TRCODEEXP
        {
            // Always reads TRCODE as a FisTuru. A null TRCODE converts to 0, and an undefined
            // number still yields an enum value, so the label is whatever MyEnum.StringValue
            // returns for it.
            get
            {
                FisTuru e = (FisTuru)Enum.ToObject(typeof(FisTuru), Convert.ToInt32(TRCODE));
                return MyEnum.StringValue(e);
            }
        }

        [Key, DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int LOGICALREF { get; set; }

        public int? STOCKREF { get; set; }

        [StringLength(251)]
        public string Name { get; set; }

        public double? AMOUNT { get; set; }
        public double? PRICE { get; set; }
        public double? DISCOUNT { get; set; }
        public double? TOTAL { get; set; }
        public double? DISCOUNT_TOTAL { get; set; }
        public double? VAT { get; set; }
        public int? FICHEREF { get; set; }
        public Int16? TRCODE { get; set; }
        public DateTime? DATE_ { get; set; }
        public Int16? IOCODE { get; set; }
        public int? CLIENTREF { get; set; }
        public Int16? ACTIVE { get; set; }

        [StringLength(17)]
        public string CODE { get; set; }

        [StringLength(201)]
        public string DEFINITION_ { get; set; }

        [StringLength(21)]
        public string CITY { get; set; }

        [StringLength(11)]
        public string SPECODE { get; set; }
    }
}
