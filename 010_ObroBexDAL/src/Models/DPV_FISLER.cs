/*
 * Entity Framework row with a composite key of LOGICALREF, TRCODEEXP and PAYMENT, in that order.
 * The same LOGICALREF can therefore appear once for each label and payment pair. Unlike the
 * NotMapped TRCODEEXP of the movement entities, TRCODEEXP and PAYMENT here are stored string
 * columns.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace ObroBex.DAL.Models
{
    public class DPV_FISLER
    {
        [Key, Column(Order = 0), DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int LOGICALREF { get; set; }

        [StringLength(16)]
        public string FICHENO { get; set; }
        public DateTime? DATE_ { get; set; }
        public int? MONTH_ { get; set; }
        public int? YEAR_ { get; set; }

        /// <summary>
        /// Stored key column capped at 15 characters. It is read from the source and is not derived
        /// from TRCODE.
        /// </summary>
        [StringLength(15), Key, Column(Order = 1)]
        public string TRCODEEXP { get; set; }
        public Int16? TRCODE { get; set; }

        [StringLength(17)]
        public string CODE { get; set; }

        [StringLength(201)]
        public string DEFINITION_ { get; set; }
        public double? NETTOTAL { get; set; }

        [StringLength(50)]
        public string ADI_SOYADI { get; set; }
        public int? SALESMANREF { get; set; }

        [StringLength(16)]
        public string ZNO { get; set; }
        public int? Z_SIRANO { get; set; }
        public Int16? STATUS { get; set; }
        public Int16? PAYMENTTYPE { get; set; }

        [StringLength(13), Key, Column(Order = 2)]
        public string PAYMENT { get; set; }
    }
}
