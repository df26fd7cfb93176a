/*
 * Maps one record keyed by LOGICALREF with a required CODE. Its other columns hold address, phone,
 * fax, tax, identity, e-invoice, limit and balance data. Only LOGICALREF and CODE must hold
 * values, and every other column is nullable or optional text.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_CARILER
    {
        /// <summary>
        /// LOGICALREF is a single int key. Under Entity Framework defaults such a key is filled in
        /// by the store unless the mapping says otherwise, unlike the ID in DPV_TAHSILATLAR, which
        /// is marked as never generated.
        /// </summary>
        [Key]
        public int LOGICALREF { get; set; }
        public short? ACTIVE { get; set; }
        public short? CARDTYPE { get; set; }
        /// <summary>
        /// Validation rejects a null CODE, and by default [Required] also rejects empty or
        /// whitespace-only text. Any accepted value must fit in 17 characters.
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
        public int? CONSCODEREF { get; set; }
        [StringLength(11)]
        public string SPECODE2 { get; set; }
        [StringLength(11)]
        public string SPECODE3 { get; set; }
        [StringLength(11)]
        public string SPECODE4 { get; set; }
        [StringLength(11)]
        public string SPECODE5 { get; set; }
        /// <summary>
        /// TCKNO and TAXNR are both optional text, so a record may carry either, both or neither.
        /// </summary>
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
        /// RISKLIMITI and BAKIYE are doubles and LIMITKONTROL is an int code, and this class runs
        /// no check between them.
        /// </summary>
        public double? RISKLIMITI { get; set; }
        public int? LIMITKONTROL { get; set; }
        public double? BAKIYE { get; set; }
        public int? ERP_ID { get; set; }
    }
}
