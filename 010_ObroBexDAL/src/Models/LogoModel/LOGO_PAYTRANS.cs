namespace ObroBex.DAL.Models.LogoModel
{
    using System;
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    /// Logo ERP payment plan row (LG_fff_pp_PAYTRANS); the table name is set in ObroBexLogoModel.OnModelCreating.
    /// Columns are the ones the ObroBex code writes or reads.
    /// </summary>
    public class LOGO_PAYTRANS
    {
        [Key]
        public int LOGICALREF { get; set; }
        public int? CARDREF { get; set; }
        public short? MODULENR { get; set; }
        public short? CROSSCURR { get; set; }
        public int? CROSSREF { get; set; }
        public double? CROSSTOTAL { get; set; }
        public short? REMINDLEV { get; set; }
        public short? MODIFIED { get; set; }
        public short? SIGN { get; set; }
        public short? PAIDINCASH { get; set; }
        public int? FICHELINEREF { get; set; }
        public int? FICHEREF { get; set; }
        public short? TRCODE { get; set; }
        public double? TOTAL { get; set; }
        public short? PAID { get; set; }
        public DateTime? PROCDATE { get; set; }
        public double? REPORTRATE { get; set; }
        public double? TRRATE { get; set; }
        public double? TRNET { get; set; }
        public short? TRCURR { get; set; }
        public short? PAYNO { get; set; }
        public short? PAYMENTTYPE { get; set; }
        public short? CANCELLED { get; set; }
        public DateTime? DATE_ { get; set; }
        public double? EARLYINTRATE { get; set; }
        public double? LATELYINTRATE { get; set; }
        public short? DISCFLAG { get; set; }
        public short? SITEID { get; set; }
        public int? ORGLOGICREF { get; set; }
        public short? WFSTATUS { get; set; }
        public double? CLOSINGRATE { get; set; }
        public DateTime? DISCDUEDATE { get; set; }
        public short? OPSTAT { get; set; }
        public short? RECSTATUS { get; set; }
        public short? INFIDX { get; set; }
        public double? DELAYTOTAL { get; set; }
        public short? LASTSENDREMLEV { get; set; }
        public short? POINTTRANS { get; set; }
        public short? POSCOMSN { get; set; }
        public short? POINTCOMSN { get; set; }
        public int? BANKACCREF { get; set; }
        public int? CASHACCREF { get; set; }
        public int? REPAYPLANREF { get; set; }
        public short? DUEDIFFCOMSN { get; set; }
        public short? CALCTYPE { get; set; }
        public double? NETTOTAL { get; set; }
        public short? REPYPLNAPPLIED { get; set; }
        public short? PAYTRCURR { get; set; }
        public double? PAYTRNET { get; set; }
        public double? PAYTRRATE { get; set; }
        public short? BNTRCREATED { get; set; }
        public int? BNFCHREF { get; set; }
        public int? BNFLNREF { get; set; }
        public int? INSTALREF { get; set; }
        public short? INSTALTYPE { get; set; }
        public int? MAININSTALREF { get; set; }
        public int? STLINEREF { get; set; }
        public short? CLDIFFINV { get; set; }
        public short? DEVIR { get; set; }
        public int? DEVIRCARDREF { get; set; }
        public short? REMINDSENT { get; set; }
        public string ORGLOGOID { get; set; }
        public string SPECODE { get; set; }
        public string CREDITCARDNUM { get; set; }
        public string RETREFNO { get; set; }
        public string DOCODE { get; set; }
        public string BATCHNUM { get; set; }
        public string APPROVENUM { get; set; }
        public string POSTERMINALNUM { get; set; }
        public string LINEEXP { get; set; }
        public string GLOBALCODE { get; set; }
        public string CLBNACCOUNTNO { get; set; }
        public short? DEVIRBRANCH { get; set; }
        public short? DEVIRDEPARTMENT { get; set; }
        public DateTime? BANKPAYDATE { get; set; }
        public DateTime? VALBEGDATE { get; set; }
        public DateTime? DEVIRPROCDATE { get; set; }
        public DateTime? MATCHDATE { get; set; }
        public int? DEVIRFICHEREF { get; set; }
        public int? DEVIRLINEREF { get; set; }
        public double? CURRDIFFRATE { get; set; }
        public short? CURRDIFFCLOSED { get; set; }
        public int? CURRDIFFCLSREF { get; set; }
        public short? VATFLAG { get; set; }
    }
}
