/*
 * Maps one detail row as a flat set of properties keyed by LOGICALREF, mixing nullable numbers,
 * nullable DateTime values and length-limited strings. Unlike LOGO_EARCHIVEDET, several dates here
 * are DateTime values. Times such as EXITTIME, CHRGBEGTIME and CHRGENDTIME are still nullable
 * ints, so a date and its time sit in two properties that callers combine themselves. The class
 * holds no logic: [MaxLength] limits matter only when DataAnnotations validation runs. Reference
 * fields such as INVOICEREF and STFREF are bare nullable integers with no navigation properties.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models.LogoModel
{
    public class LOGO_EINVOICEDET
    {
        /// <summary>
        /// The key is a non-nullable int, so a newly created instance has LOGICALREF 0 until it is
        /// assigned.
        /// </summary>
        [Key]
        public int LOGICALREF { get; set; }
        public Nullable<int> INVOICEREF { get; set; }
        public Nullable<int> STFREF { get; set; }
        public Nullable<short> EINVOICETYP { get; set; }
        public Nullable<short> PROFILEID { get; set; }
        public Nullable<short> ESTATUS { get; set; }
        /// <summary>
        /// ESTARTDATE and EENDDATE are independent nullable DateTime values. The class does not
        /// require the end to follow the start, so any range check is left to callers.
        /// </summary>
        public Nullable<DateTime> ESTARTDATE { get; set; }
        public Nullable<DateTime> EENDDATE { get; set; }
        [MaxLength(51)]
        public string EDESCRIPTION { get; set; }
        /// <summary>
        /// EDURATION is a nullable double stored alongside the short EDURATIONTYPE. Neither is used
        /// to derive EENDDATE or any other value here.
        /// </summary>
        public Nullable<double> EDURATION { get; set; }
        public Nullable<short> EDURATIONTYPE { get; set; }
        public Nullable<short> TAXTYPE { get; set; }
        /// <summary>
        /// The TU-prefixed strings each carry their own limit. For example, TUNATIONALITY allows 13
        /// characters while TUNATIONALITYNAME allows 21, so copying a name into the code field can
        /// fail validation.
        /// </summary>
        [MaxLength(31)]
        public string TUNAME { get; set; }
        [MaxLength(31)]
        public string TUSURNAME { get; set; }
        [MaxLength(51)]
        public string TUPASSPORTNO { get; set; }
        public Nullable<DateTime> TUPASSPORTDATE { get; set; }
        [MaxLength(13)]
        public string TUNATIONALITY { get; set; }

        [MaxLength(21)]
        public string TUNATIONALITYNAME { get; set; }
        [MaxLength(51)]
        public string TUBANKNAME { get; set; }
        [MaxLength(51)]
        public string TUBNACCOUNTNO { get; set; }
        [MaxLength(21)]
        public string TUBNBRANCH { get; set; }
        [MaxLength(251)]
        public string TUPAYMENTNOTE { get; set; }
        [MaxLength(21)]
        public string TUBNCURR { get; set; }

        [MaxLength(201)]
        public string ADDR1 { get; set; }
        [MaxLength(201)]
        public string ADDR2 { get; set; }
        [MaxLength(13)]
        public string CITYCODE { get; set; }
        [MaxLength(21)]
        public string CITY { get; set; }
        [MaxLength(13)]
        public string COUNTRYCODE { get; set; }
        [MaxLength(21)]
        public string COUNTRY { get; set; }
        
        [MaxLength(13)]
        public string DISTRICTCODE { get; set; }
        [MaxLength(51)]
        public string DISTRICT { get; set; }
        [MaxLength(13)]
        public string TOWNCODE { get; set; }
        [MaxLength(51)]
        public string TOWN { get; set; }
        [MaxLength(51)]
        public string EXITTOWN { get; set; }
        [MaxLength(13)]
        public string EXITGATECODE { get; set; }
        [MaxLength(51)]
        public string EXITGATE { get; set; }
        [MaxLength(13)]
        public string AGENCYCODE { get; set; }
        [MaxLength(51)]
        public string AGENCY { get; set; }
        [MaxLength(13)]
        public string EXITCOUNTRYCODE { get; set; }
        [MaxLength(21)]
        public string EXITCOUNTRY { get; set; }
        public Nullable<short> TRANSPORTTYP { get; set; }
        [MaxLength(13)]
        public string TRANSPORTTYPCODE { get; set; }
        [MaxLength(51)]
        public string TRANSPORTTYPNAME { get; set; }
        public Nullable<DateTime> EXITDATE { get; set; }
        /// <summary>
        /// EXITTIME is an int next to the DateTime EXITDATE, so a full exit moment needs both. How
        /// the two combine is not defined in this class.
        /// </summary>
        public Nullable<int> EXITTIME { get; set; }
        [MaxLength(51)]
        public string FLIGHTNUMBER { get; set; }
        [MaxLength(51)]
        public string GUIDE { get; set; }
        /// <summary>
        /// TURETPRICE is a binary floating-point double, so a value such as 0.1 is stored only
        /// approximately.
        /// </summary>
        public Nullable<double> TURETPRICE { get; set; }
        public Nullable<short> SENDEINVCUSTOM { get; set; }
        public Nullable<short> EINVOICETYPSGK { get; set; }
        [MaxLength(101)]
        public string TAXPAYERCODE { get; set; }
        [MaxLength(101)]
        public string TAXPAYERNAME { get; set; }
        [MaxLength(51)]
        public string DOCUMENTNOSGK { get; set; }

        /// <summary>
        /// As in LOGO_EARCHIVEDET, three numbered driver, plate and chassis slots repeat with the
        /// same length limits. Each slot can be set or left null independently of the others.
        /// </summary>
        [MaxLength(31)]
        public string DRIVERNAME1 { get; set; }
        [MaxLength(31)]
        public string DRIVERNAME2 { get; set; }
        [MaxLength(31)]
        public string DRIVERNAME3 { get; set; }
        [MaxLength(31)]
        public string DRIVERSURNAME1 { get; set; }
        [MaxLength(31)]
        public string DRIVERSURNAME2 { get; set; }
        [MaxLength(31)]
        public string DRIVERSURNAME3 { get; set; }
        [MaxLength(16)]
        public string DRIVERTCKNO1 { get; set; }
        [MaxLength(16)]
        public string DRIVERTCKNO2 { get; set; }
        [MaxLength(16)]
        public string DRIVERTCKNO3 { get; set; }
        [MaxLength(31)]
        public string PLATENUM1 { get; set; }
        [MaxLength(31)]
        public string PLATENUM2 { get; set; }
        [MaxLength(31)]
        public string PLATENUM3 { get; set; }
        [MaxLength(51)]
        public string CHASSISNUM1 { get; set; }
        [MaxLength(51)]
        public string CHASSISNUM2 { get; set; }
        [MaxLength(51)]
        public string CHASSISNUM3 { get; set; }
        /// <summary>
        /// The response fields come in a plain set and a DESP-suffixed set. Updating one set leaves
        /// the other unchanged.
        /// </summary>
        public Nullable<short> RESPONSECODE { get; set; }
        public Nullable<short> RESPONSESTATUS { get; set; }
        [MaxLength(256)]
        public string STATUSDESC { get; set; }
        public Nullable<short> RESPONSECODEDESP { get; set; }
        public Nullable<short> RESPONSESTATUSDESP { get; set; }
        [MaxLength(256)]
        public string STATUSDESCDESP { get; set; }
        public Nullable<int> ORDFCREF { get; set; }
        public Nullable<short> CHAINDELIVERY { get; set; }
        public Nullable<int> SELLERCLIENTREF { get; set; }

        /// <summary>
        /// TAXNRTOPAY allows 16 characters, the same limit as the DRIVERTCKNO fields.
        /// </summary>
        [MaxLength(16)]
        public string TAXNRTOPAY { get; set; }
        /// <summary>
        /// The charge fields are split across DateTime dates and int times, with CHRGBEGDATE
        /// declared last. Nothing relates begin to end, so an end earlier than the begin is
        /// accepted.
        /// </summary>
        public Nullable<DateTime> CHRGENDDATE { get; set; }
        public Nullable<int> CHRGBEGTIME { get; set; }
        public Nullable<int> CHRGENDTIME { get; set; }
        public Nullable<DateTime> ESURAPORIDDATE { get; set; }
        [MaxLength(37)]
        public string ESURAPORID { get; set; }
        [MaxLength(51)]
        public string TELNR { get; set; }
        [MaxLength(9)]
        public string TELCODE { get; set; }
        [MaxLength(31)]
        public string ENRGPLATENUM { get; set; }
        public Nullable<DateTime> CHRGBEGDATE { get; set; }
        /// <summary>
        /// ENRGCARID has its own 18-character limit, separate from the 31 allowed for ENRGPLATENUM.
        /// </summary>
        [MaxLength(18)]
        public string ENRGCARID { get; set; }
    }
}
