/*
 * Maps one document header keyed by LOGICALREF. It holds code, date, customer reference, gross,
 * discount, VAT and net totals, five text lines, and several short status and type codes. The
 * class holds data only.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_FIS
    {
        [Key]
        public int LOGICALREF { get; set; }
        /// <summary>
        /// TRCODE is a nullable short, and the line records carry a TRCODE of their own.
        /// </summary>
        public short? TRCODE { get; set; }
        [StringLength(16)]
        public string FICHENO { get; set; }
        public DateTime? DATE_ { get; set; }
        [StringLength(33)]
        public string DOCODE { get; set; }
        [StringLength(11)]
        public string SPECODE { get; set; }
        [StringLength(11)]
        public string CYPHCODE { get; set; }
        public int? CLIENTREF { get; set; }
        public short? SOURCEINDEX { get; set; }
        /// <summary>
        /// The four totals are independent nullable doubles. This class never computes NETTOTAL
        /// from GROSSTOTAL, DISTTOTAL and TOTALVAT, so whoever saves the row keeps them consistent.
        /// </summary>
        public double? GROSSTOTAL { get; set; }
        public double? DISTTOTAL { get; set; }
        public double? TOTALVAT { get; set; }
        public double? NETTOTAL { get; set; }
        /// <summary>
        /// GENEXP1 allows 150 characters, while GENEXP2 to GENEXP5 allow 51 each.
        /// </summary>
        [StringLength(150)]
        public string GENEXP1 { get; set; }
        [StringLength(51)]
        public string GENEXP2 { get; set; }
        [StringLength(51)]
        public string GENEXP3 { get; set; }
        [StringLength(51)]
        public string GENEXP4 { get; set; }
        [StringLength(51)]
        public string GENEXP5 { get; set; }
        public short? DEPARTMENT { get; set; }
        public int? SALESMANREF { get; set; }
        public short? FACTORYNR { get; set; }
        public short? STATUS { get; set; }
        public short? EINVOICE { get; set; }
        public short? PROFILEID { get; set; }
        [StringLength(37)]
        public string GUID { get; set; }
        public short? ESTATUS { get; set; }
        public int? Z_SIRANO { get; set; }
        [StringLength(16)]
        public string ZNO { get; set; }
        public short? PAYMENTTYPE { get; set; }
        [StringLength(20)]
        public string SALESMANCODE { get; set; }
    }
}
