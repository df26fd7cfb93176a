/*
 * Maps one row of stock data identified by the pair Logicalref and AMOUNT. Most of its numeric,
 * text, image and flag columns are nullable, including codes, names, barcodes, five price levels
 * and in, out and remaining quantities. The class holds data only. Its key attributes and string
 * lengths shape the mapped columns and validation.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_STOKLAR
    {
        /// <summary>
        /// Logicalref is the first part of a two-column key, and the Column order values put it
        /// before AMOUNT. One Logicalref may therefore appear on several rows as long as AMOUNT
        /// differs, and each such row is a separate entity.
        /// </summary>
        [Key]
        [Column(Order = 0)]
        public int Logicalref { get; set; }
        public int? ERP_ID { get; set; }
        [StringLength(25)]
        public string Code { get; set; }
        [StringLength(251)]
        public string Name { get; set; }
        [StringLength(251)]
        public string Name2 { get; set; }
        public double? VAT { get; set; }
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
        /// <summary>
        /// AMOUNT is the second key part and a non-nullable double, so a row with no amount cannot
        /// be loaded into this class.
        /// </summary>
        [Key]
        [Column(Order = 1)]
        public double AMOUNT { get; set; }
        [StringLength(51)]
        public string Unitname { get; set; }
        [StringLength(101)]
        public string Barcode { get; set; }
        [StringLength(101)]
        public string Barcode2 { get; set; }
        public double? Price0 { get; set; }
        public double? Price1 { get; set; }
        public double? Price2 { get; set; }
        public double? Price3 { get; set; }
        public double? Price4 { get; set; }
        public double? CONVFACT1 { get; set; }
        public double? CONVFACT2 { get; set; }
        public int? VARIANTREF { get; set; }
        [StringLength(11)]
        public string PLU { get; set; }
        [StringLength(11)]
        public string EkranSiraNo { get; set; }
        public int? UOMREF { get; set; }
        public int? USREF { get; set; }
        public double? UINFO1 { get; set; }
        public double? UINFO2 { get; set; }
        /// <summary>
        /// The bytes go into an SQL Server image column, and a null array leaves the column empty.
        /// </summary>
        [Column(TypeName = "image")]
        public byte[] IMAGE { get; set; }
        [StringLength(41)]
        public string COUNTRYNAME { get; set; }
        /// <summary>
        /// EkBarkod has no declared length limit, unlike Barcode and Barcode2 above.
        /// </summary>
        public string EkBarkod { get; set; }
        public double? NETPRICE { get; set; }
        /// <summary>
        /// ACTIVE is a plain bool, so unlike the nullable flags below it always holds true or
        /// false.
        /// </summary>
        public bool ACTIVE { get; set; }
        public double? WEIGHT { get; set; }
        public DateTime? PRICE_DATE { get; set; }
        public double? Cikan { get; set; }
        public double? Giren { get; set; }
        public double? Kalan { get; set; }
        public int? Kisim { get; set; }
        public bool? SecenekliUrun { get; set; }
        public bool? SatistaYazdir { get; set; }
        /// <summary>The product has extra barcodes (DP_STOK_EK_BARKOD rows).</summary>
        public bool? HasMultiBarcode { get; set; }
        /// <summary>The quantity window opens when the product is added at the till.</summary>
        public bool? CASESOPEN { get; set; }
    }


}
