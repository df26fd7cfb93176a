namespace ObroBex.DAL.Models.LogoModel
{
    using System;
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    /// Logo ERP customer account line (LG_fff_pp_CLFLINE); the table name is set in ObroBexLogoModel.OnModelCreating.
    /// Columns are the ones the ObroBex code writes or reads.
    /// </summary>
    public class LOGO_CLFLINE
    {
        [Key]
        public int LOGICALREF { get; set; }
        public short? BRANCH { get; set; }
        public double? AMOUNT { get; set; }
        public int? CLIENTREF { get; set; }
        public DateTime? DATE_ { get; set; }
        public short? TRCODE { get; set; }
        public int? SOURCEFREF { get; set; }
        public int? FTIME { get; set; }
        public short? MODULENR { get; set; }
        public short? SIGN { get; set; }
        public string TRANNO { get; set; }
        public double? REPORTRATE { get; set; }
        public double? TRRATE { get; set; }
        public double? REPORTNET { get; set; }
        public double? TRNET { get; set; }
        public int? CLACCREF { get; set; }
        public int? CLCENTERREF { get; set; }
        public int? CASHCENTERREF { get; set; }
        public int? CASHACCOUNTREF { get; set; }
        public int? VIRMANREF { get; set; }
        public short? DEPARTMENT { get; set; }
        public short? LINENR { get; set; }
        public short? ACCOUNTED { get; set; }
        public short? TRCURR { get; set; }
        public int? EXTENREF { get; set; }
        public int? PAYDEFREF { get; set; }
        public int? ACCFICHEREF { get; set; }
        public short? PRINTCNT { get; set; }
        public short? CAPIBLOCK_CREATEDBY { get; set; }
        public DateTime? CAPIBLOCK_CREADEDDATE { get; set; }
        public short? CAPIBLOCK_CREATEDHOUR { get; set; }
        public short? CAPIBLOCK_CREATEDMIN { get; set; }
        public short? CAPIBLOCK_CREATEDSEC { get; set; }
        public short? CAPIBLOCK_MODIFIEDBY { get; set; }
        public short? CAPIBLOCK_MODIFIEDHOUR { get; set; }
        public short? CAPIBLOCK_MODIFIEDMIN { get; set; }
        public short? CAPIBLOCK_MODIFIEDSEC { get; set; }
        public short? CANCELLED { get; set; }
        public short? TRGFLAG { get; set; }
        public short? LINEEXCTYP { get; set; }
        public short? ONLYONEPAYLINE { get; set; }
        public short? DISCFLAG { get; set; }
        public double? DISCRATE { get; set; }
        public double? VATRATE { get; set; }
        public double? CASHAMOUNT { get; set; }
        public int? DISCACCREF { get; set; }
        public int? DISCCENREF { get; set; }
        public int? VATRACCREF { get; set; }
        public int? VATRCENREF { get; set; }
        public int? PAYMENTREF { get; set; }
        public double? VATAMOUNT { get; set; }
        public short? SITEID { get; set; }
        public short? RECSTATUS { get; set; }
        public int? ORGLOGICREF { get; set; }
        public short? INFIDX { get; set; }
        public int? POSCOMMACCREF { get; set; }
        public int? POSCOMMCENREF { get; set; }
        public int? POINTCOMMACCREF { get; set; }
        public int? POINTCOMMCENREF { get; set; }
        public int? CLPRJREF { get; set; }
        public short? STATUS { get; set; }
        public int? EXIMFILEREF { get; set; }
        public short? EXIMPROCNR { get; set; }
        public short? MONTH_ { get; set; }
        public short? YEAR_ { get; set; }
        public double? FUNDSHARERAT { get; set; }
        public short? AFFECTCOLLATRL { get; set; }
        public short? GRPFIRMTRANS { get; set; }
        public int? REFLVATACCREF { get; set; }
        public int? REFLVATOTHACCREF { get; set; }
        public short? AFFECTRISK { get; set; }
        public short? BATCHNR { get; set; }
        public short? APPROVENR { get; set; }
        public short? EUVATSTATUS { get; set; }
        public short? EXIMTYPE { get; set; }
        public short? EIDISTFLNNR { get; set; }
        public short? EISRVDSTTYP { get; set; }
        public int? SALESMANREF { get; set; }
        public int? BANKACCREF { get; set; }
        public int? BNACCREF { get; set; }
        public int? INSTALREF { get; set; }
        public short? DEVIR { get; set; }
        public short? DEVIRMODULENR { get; set; }
        public int? OFFERREF { get; set; }
        public int? RETCCFCREF { get; set; }
        public int? EMFLINEREF { get; set; }
        public short? FROMEXCHDIFF { get; set; }
        public short? CANDEDUCT { get; set; }
        public short? DEDUCTIONPART1 { get; set; }
        public short? DEDUCTIONPART2 { get; set; }
        public short? UNDERDEDUCTLIMIT { get; set; }
        public int? VATDEDUCTCENREF { get; set; }
        public int? VATDEDUCTOTHACCREF { get; set; }
        public int? VATDEDUCTOTHCENREF { get; set; }
        public short? CANTCREDEDUCT { get; set; }
        public string SPECODE { get; set; }
        public string CYPHCODE { get; set; }
        public string DOCODE { get; set; }
        public string LINEEXP { get; set; }
        public string TRADINGGRP { get; set; }
        public string CHEQINFO { get; set; }
        public string CREDITCNO { get; set; }
        public string BATCHNUM { get; set; }
        public string APPROVENUM { get; set; }
        public string ORGLOGOID { get; set; }
        public short? EXIMDISTTYP { get; set; }
        public int? BNCENTERREF { get; set; }
        public double? VATDEDUCTRATE { get; set; }
        public int? VATDEDUCTACCREF { get; set; }
        public string GUID { get; set; }
        public short? PAIDINCASH { get; set; }
        public double? BRUTAMOUNT { get; set; }
        public double? NETAMOUNT { get; set; }
        public short? BRUTAMOUNTTR { get; set; }
        public short? NETAMOUNTTR { get; set; }
        public short? BRUTAMOUNTREP { get; set; }
        public short? NETAMOUNTREP { get; set; }
        public short? BNLNTRCURR { get; set; }
        public double? BNLNTRRATE { get; set; }
        public double? BNLNTRNET { get; set; }
        public DateTime? DOCDATE { get; set; }
        public DateTime? CAPIBLOCK_MODIFIEDDATE { get; set; }
        public DateTime? DEVIRPROCDATE { get; set; }
        public DateTime? PRINTDATE { get; set; }
        public double? INCDEDUCTAMNT { get; set; }
        public short? AFFECTCOST { get; set; }
        public short? FOREXIM { get; set; }
        public string EXIMFILECODECLF { get; set; }
        public string SPECODE2 { get; set; }
        public string SERVREASONDEF { get; set; }
    }
}
