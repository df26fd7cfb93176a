namespace ObroBex.DAL.Models.LogoModel
{
    using System;
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    /// Logo ERP customer card (LG_fff_CLCARD); the table name is set in ObroBexLogoModel.OnModelCreating.
    /// Columns are the ones the ObroBex code writes or reads.
    /// </summary>
    public class LOGO_CLCARD
    {
        [Key]
        public int LOGICALREF { get; set; }
        public string CODE { get; set; }
        public string DEFINITION_ { get; set; }
        public string SPECODE { get; set; }
        public string CYPHCODE { get; set; }
        public string CITY { get; set; }
        public string POSTCODE { get; set; }
        public string TELNRS1 { get; set; }
        public string TELNRS2 { get; set; }
        public string FAXNR { get; set; }
        public string TAXNR { get; set; }
        public string TAXOFFICE { get; set; }
        public string INCHARGE { get; set; }
        public string EMAILADDR { get; set; }
        public string TOWNCODE { get; set; }
        public string TOWN { get; set; }
        public string CITYCODE { get; set; }
        public string TELCODES1 { get; set; }
        public string TELCODES2 { get; set; }
        public string FAXCODE { get; set; }
        public int? CONSCODEREF { get; set; }
        public string SPECODE2 { get; set; }
        public string SPECODE3 { get; set; }
        public string SPECODE4 { get; set; }
        public string SPECODE5 { get; set; }
        public string TCKNO { get; set; }
        public string EINVOICEID { get; set; }
        public short? PROFILEID { get; set; }
        public string NAME { get; set; }
        public string SURNAME { get; set; }
        public short? SENDMOD { get; set; }
        public short? CURRATETYPE { get; set; }
        public short? INSTEADOFDESP { get; set; }
        public short? EINVOICETYP { get; set; }
        public short? ACTIVE { get; set; }
        public short? CARDTYPE { get; set; }
        public string ADDR1 { get; set; }
        public string ADDR2 { get; set; }
        public string COUNTRY { get; set; }
        public string COUNTRYCODE { get; set; }
        public short? PURCHBRWS { get; set; }
        public short? SALESBRWS { get; set; }
        public short? IMPBRWS { get; set; }
        public short? EXPBRWS { get; set; }
        public short? FINBRWS { get; set; }
        public string GUID { get; set; }
    }
}
