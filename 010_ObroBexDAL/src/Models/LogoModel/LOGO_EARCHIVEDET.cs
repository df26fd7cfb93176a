/*
 * Describes one detail row as a flat property bag made of an int key marked [Key], nullable
 * numeric fields, and strings with length limits declared by [MaxLength]. The class has no
 * behavior of its own. The limits take effect only when something runs DataAnnotations validation
 * on the instance, because C# strings carry no length limit themselves. INVOICEREF, STFREF,
 * ORDFCREF and SELLERCLIENTREF are bare nullable integers with no navigation property, so the rows
 * they name are neither loaded nor checked here.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace ObroBex.DAL.Models.LogoModel
{
  public  class LOGO_EARCHIVEDET
    {
        [Key]
        public int LOGICALREF { get; set; }
        public Nullable<int> INVOICEREF { get; set; }
        /// <summary>
        /// MaxLength counts characters. A 52-character INSTALLMENTNUMBER fails validation against
        /// 51, while a null string passes, because MaxLength does not reject null.
        /// </summary>
        [MaxLength(51)]
        public string INSTALLMENTNUMBER { get; set; }
        public Nullable<short> EARCHIVESTATUS { get; set; }
        public Nullable<short> SENDMOD { get; set; }
        [MaxLength(101)]
        public string INTSALESADDR { get; set; }
        [MaxLength(51)]
        public string INTPAYMENTDESC { get; set; }
        public Nullable<short> INTPAYMENTTYPE { get; set; }
        [MaxLength(51)]
        public string INTPAYMENTAGENT { get; set; }
        /// <summary>
        /// INTPAYMENTDATE and OCKFICHEDATE are nullable ints, not DateTime values. No date
        /// conversion happens in this class, so callers handle the int form themselves.
        /// </summary>
        public Nullable<int> INTPAYMENTDATE { get; set; }
        [MaxLength(51)]
        public string OCKSERIALNUMBER { get; set; }
        [MaxLength(51)]
        public string OCKZNUMBER { get; set; }
        [MaxLength(51)]
        public string OCKFICHENUMBER { get; set; }
        public Nullable<int> OCKFICHEDATE { get; set; }
        public Nullable<int> STFREF { get; set; }
        public Nullable<short> ISCOMP { get; set; }
        [MaxLength(16)]
        public string TAXNR { get; set; }
        [MaxLength(16)]
        public string TCKNO { get; set; }
        [MaxLength(31)]
        public string NAME { get; set; }
        [MaxLength(31)]
        public string SURNAME { get; set; }
        [MaxLength(201)]
        public string DEFINITION_ { get; set; }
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
        [MaxLength(11)]
        public string POSTCODE { get; set; }
        [MaxLength(13)]
        public string DISTRICTCODE { get; set; }
        [MaxLength(51)]
        public string DISTRICT { get; set; }
        [MaxLength(13)]
        public string TOWNCODE { get; set; }
        [MaxLength(51)]
        public string TOWN { get; set; }
        [MaxLength(251)]
        public string EMAILADDR { get; set; }
        public Nullable<short> ISPERCURR { get; set; }
        public Nullable<short> INSTEADOFDESP { get; set; }
        [MaxLength(31)]
        public string TAXOFFICE { get; set; }
        /// <summary>
        /// Telephone code and number come as two numbered pairs, TELCODES1/TELNRS1 and
        /// TELCODES2/TELNRS2. The codes are limited to 9 characters and the numbers to 51.
        /// </summary>
        [MaxLength(9)]
        public string TELCODES1 { get; set; }
        [MaxLength(9)]
        public string TELCODES2 { get; set; }
        [MaxLength(51)]
        public string TELNRS1 { get; set; }
        [MaxLength(51)]
        public string TELNRS2 { get; set; }
        /// <summary>
        /// OLDEARCHIVESTATUS is a separate property from EARCHIVESTATUS, and nothing here copies
        /// one into the other.
        /// </summary>
        public Nullable<short> OLDEARCHIVESTATUS { get; set; }
        /// <summary>
        /// Driver name, surname, TCKNO, plate and chassis details repeat in three numbered slots
        /// instead of a collection. Each slot is independent, so slot 2 can be filled while slot 1
        /// stays null.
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
        /// Response code, status and description appear twice, once plain and once with a DESP
        /// suffix. The two sets are independent fields with matching types and the same
        /// 256-character description limit.
        /// </summary>
        public Nullable<short> RESPONSECODE { get; set; }
        public Nullable<short> RESPONSESTATUS { get; set; }
        [MaxLength(256)]
        public string STATUSDESC { get; set; }
        public Nullable<int> ORDFCREF { get; set; }
        public Nullable<short> CHAINDELIVERY { get; set; }
        public Nullable<int> SELLERCLIENTREF { get; set; }
        public Nullable<short> RESPONSECODEDESP { get; set; }
        public Nullable<short> RESPONSESTATUSDESP { get; set; }
        [MaxLength(256)]
        public string STATUSDESCDESP { get; set; }

    }
}
