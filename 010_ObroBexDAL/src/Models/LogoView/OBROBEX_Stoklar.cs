/*
 * Maps one row, keyed by the integer Logicalref, to an Entity Framework entity with codes, names,
 * five nullable prices, conversion factors and an optional picture. Validation enforces the length
 * caps when the entity is saved.
 */
namespace ObroBex.DAL.Models.LogoView
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    public class OBROBEX_STOKLAR
    {
        [Key]
        public int Logicalref { get; set; }
        [StringLength(25)]
        public string Code { get; set; }

        [StringLength(251)]
        public string Name { get; set; }

        [StringLength(251)]
        public string Name2 { get; set; }
        public double? VAT { get; set; }
        /// <summary>
        /// A cap of 1 means any value longer than a single character fails validation when the
        /// entity is saved.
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

        public double? Amount { get; set; }

        [StringLength(51)]
        public string Unitname { get; set; }

        [StringLength(101)]
        public string Barcode { get; set; }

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
        /// The image type maps the raw bytes to a SQL Server image column, and every queried row
        /// loads the whole array unless the query projects it away.
        /// </summary>
        [Column(TypeName = "image")]
        public byte[] IMAGE { get; set; }

        [StringLength(41)]
        public string COUNTRYNAME { get; set; }
        public double? NETPRICE { get; set; }

        /// <summary>
        /// ErpId and Kisim are non-nullable, so a NULL in either column makes materializing the row
        /// throw, unlike the nullable fields around them.
        /// </summary>
        public int ErpId { get; set; }
        public DateTime? FiyatDegisimTarihi { get; set; }
        public int Kisim { get; set; }
        public bool? SecenekliUrun { get; set; }

    }

}
