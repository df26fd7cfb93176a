/*
 * Wide Entity Framework entity with a three-part composite key of LOGICALREF, CODE and BAKIYE, in
 * the order given by Column(Order). Most other columns are nullable or length-capped strings, so a
 * row loads even when they are empty. The StringLength caps are enforced on validation, not when
 * reading.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace ObroBex.DAL.Models
{
    public class DPV_CARILER
    {
        /// <summary>
        /// First key part. DatabaseGenerated None means inserts must carry this value themselves.
        /// </summary>
        [Key, Column(Order = 0), DatabaseGenerated(DatabaseGeneratedOption.None)]
        public int LOGICALREF { get; set; }
        public int? ERP_ID { get; set; }
        /// <summary>
        /// ACTIVE, CARDTYPE and the other Int16? columns hold small integer codes whose meanings
        /// are not defined in this class.
        /// </summary>
        public Int16? ACTIVE { get; set; }
        public Int16? CARDTYPE { get; set; }

        /// <summary>
        /// Second key part, capped at 17 characters. Because it is part of the key, EF needs a
        /// non-null value here to track the row.
        /// </summary>
        [Key, Column(Order = 1), StringLength(17)]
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

        [StringLength(16)]
        public string TCKNO { get; set; }

        [StringLength(41)]
        public string EINVOICEID { get; set; }
        public Int16? PROFILEID { get; set; }

        [StringLength(37)]
        public string GUID { get; set; }

        [StringLength(51)]
        public string NAME { get; set; }

        [StringLength(51)]
        public string SURNAME { get; set; }
        public Int16? SENDMOD { get; set; }
        public Int16? CURRATETYPE { get; set; }
        public Int16? INSTEADOFDESP { get; set; }
        public Int16? EINVOICETYP { get; set; }
        public double? RISKLIMITI { get; set; }
        public int? LIMITKONTROL { get; set; }
        /// <summary>
        /// Third key part, a non-nullable double. EF treats two rows as one entity only when
        /// LOGICALREF, CODE and BAKIYE all match. Rows that share LOGICALREF and CODE but differ
        /// here are tracked separately.
        /// </summary>
        [Key, Column(Order=2)]
        public double BAKIYE { get; set; }
    }
}
