/*
 * Maps one database row, keyed by the integer LOGICALREF, to an Entity Framework entity with
 * mostly nullable numeric columns and length-capped strings. The annotations shape the model and
 * also drive validation. A save with a CODE that is null, empty or over its cap therefore throws
 * before any SQL is sent.
 */
namespace ObroBex.DAL.Models.LogoView
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    public class OBROBEX_CARILER
    {
        /// <summary>
        /// Because LOGICALREF is a lone int key, Entity Framework conventions treat it as
        /// database-generated, so a value set on a new instance is ignored on insert.
        /// </summary>
        [Key]
        public int LOGICALREF { get; set; }
        public short? ACTIVE { get; set; }
        public short? CARDTYPE { get; set; }

        /// <summary>
        /// CODE is the only required string here. The caps count characters, so a 17-character code
        /// passes and an 18-character code fails validation on SaveChanges.
        /// </summary>
        [Required]
        [StringLength(17)]
        public string CODE { get; set; }

        [StringLength(201)]
        public string DEFINITION_ { get; set; }

        [StringLength(11)]
        public string SPECODE { get; set; }

        [StringLength(11)]
        public string CYPHCODE { get; set; }

        [StringLength(201)]
        public string ADDR1 { get; set; }

        [StringLength(201)]
        public string ADDR2 { get; set; }

        [StringLength(21)]
        public string CITY { get; set; }

        [StringLength(21)]
        public string COUNTRY { get; set; }

        [StringLength(11)]
        public string POSTCODE { get; set; }

        [StringLength(51)]
        public string TELNRS1 { get; set; }

        [StringLength(51)]
        public string TELNRS2 { get; set; }

        [StringLength(51)]
        public string FAXNR { get; set; }

        [StringLength(16)]
        public string TAXNR { get; set; }

        [StringLength(31)]
        public string TAXOFFICE { get; set; }

        [StringLength(41)]
        public string INCHARGE { get; set; }

        [StringLength(251)]
        public string EMAILADDR { get; set; }

        [StringLength(13)]
        public string TOWNCODE { get; set; }

        [StringLength(51)]
        public string TOWN { get; set; }

        [StringLength(13)]
        public string CITYCODE { get; set; }

        [StringLength(13)]
        public string COUNTRYCODE { get; set; }

        [StringLength(9)]
        public string TELCODES1 { get; set; }

        [StringLength(9)]
        public string TELCODES2 { get; set; }

        [StringLength(9)]
        public string FAXCODE { get; set; }

        /// <summary>
        /// Nullable value types like this one let a NULL column be read as null instead of failing
        /// when the row is materialized.
        /// </summary>
        public int? CONSCODEREF { get; set; }

        [StringLength(11)]
        public string SPECODE2 { get; set; }

        [StringLength(11)]
        public string SPECODE3 { get; set; }

        [StringLength(11)]
        public string SPECODE4 { get; set; }

        [StringLength(11)]
        public string SPECODE5 { get; set; }

        [StringLength(16)]
        public string TCKNO { get; set; }

        [StringLength(41)]
        public string EINVOICEID { get; set; }

        public short? PROFILEID { get; set; }

        [StringLength(37)]
        public string GUID { get; set; }

        [StringLength(51)]
        public string NAME { get; set; }

        [StringLength(51)]
        public string SURNAME { get; set; }

        public short? SENDMOD { get; set; }

        public short? CURRATETYPE { get; set; }

        public short? INSTEADOFDESP { get; set; }

        public short? EINVOICETYP { get; set; }

        /// <summary>
        /// The double? amounts are binary floating point, so a value such as 0.1 is stored
        /// approximately and sums of them can drift by tiny fractions.
        /// </summary>
        public double? RISKLIMITI { get; set; }

        public int? LIMITKONTROL { get; set; }

        public double? BAKIYE { get; set; }
    }

}
