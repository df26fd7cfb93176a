/*
 * Maps one row of collection records identified by the pair ID and TRCODEEXP. It carries document
 * number, date, customer, department, amount and several integer references as nullable columns.
 * The class holds data only, and every value comes from whatever fills it.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_TAHSILATLAR
    {
        /// <summary>
        /// ID is the first key part and is never generated by the database, so the caller must set
        /// it before insert. Together with TRCODEEXP it identifies a row, so equal IDs with
        /// different TRCODEEXP text are separate entities.
        /// </summary>
        [Key]
        [Column(Order = 0)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int ID { get; set; }
        [StringLength(16)]
        public string FICHENO { get; set; }
        /// <summary>
        /// DATE_, MONTH_ and YEAR_ are three separate columns, and this class never derives one
        /// from another.
        /// </summary>
        public DateTime? DATE_ { get; set; }
        public int? MONTH_ { get; set; }
        public int? YEAR_ { get; set; }
        [Key]
        [Column(Order = 1)]
        [StringLength(21)]
        public string TRCODEEXP { get; set; }
        public short? TRCODE { get; set; }
        [StringLength(37)]
        public string GUID { get; set; }
        public int? CLIENTREF { get; set; }
        [StringLength(11)]
        public string CYPHCODE { get; set; }
        public short? DEPARTMENT { get; set; }
        [StringLength(17)]
        public string CODE { get; set; }
        [StringLength(201)]
        public string DEFINITION_ { get; set; }
        [StringLength(21)]
        public string CITY { get; set; }
        [StringLength(51)]
        public string TOWN { get; set; }
        [StringLength(33)]
        public string DOCODE { get; set; }
        [StringLength(11)]
        public string SPECODE { get; set; }
        public double? NETTOTAL { get; set; }
        [StringLength(150)]
        public string GENEXP1 { get; set; }
        public int? SALESMANREF { get; set; }
        [StringLength(50)]
        public string ADI_SOYADI { get; set; }
        public short? STATUS { get; set; }
        public int? Z_SIRANO { get; set; }
        [StringLength(16)]
        public string ZNO { get; set; }
        public int? LOGO_SATICI_ID { get; set; }
        public int? LOGO_DEPO_ID { get; set; }
        public int? LOGO_ISYERI_ID { get; set; }
        public int? LOGO_BOLUM_ID { get; set; }
        public int? LOGO_KASA_ID { get; set; }
        public int? LOGO_POS_ID { get; set; }
        public int? LOGO_BANKA_ID { get; set; }
    }
}
