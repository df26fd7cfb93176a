/*
 * Maps one line keyed by LOGICALREF. It holds plain integer references such as FICHEREF, STOCKREF
 * and CLIENTREF rather than navigation properties, plus quantity, price, discount, VAT and unit
 * columns.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_FIS_HAREKETLERI
    {
        [Key]
        public int LOGICALREF { get; set; }
        public int? FICHEREF { get; set; }
        public int? STOCKREF { get; set; }
        public int? STOCK_ERP_ID { get; set; }
        public short? LINETYPE { get; set; }
        public short? TRCODE { get; set; }
        public DateTime? DATE_ { get; set; }
        public short? SOURCEINDEX { get; set; }
        public short? FACTORYNR { get; set; }
        public short? IOCODE { get; set; }
        public short? STFICHELNNO { get; set; }
        public int? CLIENTREF { get; set; }
        [StringLength(17)]
        public string SPECODE { get; set; }
        /// <summary>
        /// AMOUNT, PRICE, DISCOUNT, TOTAL, DISCOUNT_TOTAL, LINENET, VATAMNT and VATMATRAH are
        /// stored independently. Nothing here derives one from another, so changing one means
        /// updating the related ones too.
        /// </summary>
        public double? AMOUNT { get; set; }
        public double? PRICE { get; set; }
        public double? DISCOUNT { get; set; }
        public double? TOTAL { get; set; }
        public double? DISCOUNT_TOTAL { get; set; }
        public double? LINENET { get; set; }
        public double? VAT { get; set; }
        public short? VATINC { get; set; }
        public double? VATAMNT { get; set; }
        public double? VATMATRAH { get; set; }
        [StringLength(251)]
        public string LINEEXP { get; set; }
        public int? UOMREF { get; set; }
        public int? USREF { get; set; }
        /// <summary>
        /// UINFO1 to UINFO8 are eight separate optional doubles rather than a list.
        /// </summary>
        public double? UINFO1 { get; set; }
        public double? UINFO2 { get; set; }
        public double? UINFO3 { get; set; }
        public double? UINFO4 { get; set; }
        public double? UINFO5 { get; set; }
        public double? UINFO6 { get; set; }
        public double? UINFO7 { get; set; }
        public double? UINFO8 { get; set; }
        public int? SALESMANREF { get; set; }
        /// <summary>
        /// MONTH_ and YEAR_ are shorts here but ints in DPV_TAHSILATLAR, so copying values from
        /// there needs a narrowing cast.
        /// </summary>
        public short? MONTH_ { get; set; }
        public short? YEAR_ { get; set; }
        [StringLength(37)]
        public string GUID { get; set; }
        [StringLength(16)]
        public string FICHENO { get; set; }
        [StringLength(150)]
        public string ACIKLAMA { get; set; }
        public double? OUTCOST { get; set; }
        [StringLength(150)]
        public string UNITNAME { get; set; }
    }
}
