namespace ObroBex.DAL.Models.LogoModel
{
    using System;
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    /// Logo ERP customer account slip header (LG_fff_pp_CLFICHE); the table name is set in ObroBexLogoModel.OnModelCreating.
    /// Columns are the ones the ObroBex code writes or reads.
    /// </summary>
    public class LOGO_CLFICHE
    {
        [Key]
        public int LOGICALREF { get; set; }
        public int? SOURCEFREF { get; set; }
        public int? BANKACCREF { get; set; }
        public double? BNLNTRNET { get; set; }
        public string FICHENO { get; set; }
        public DateTime? DATE_ { get; set; }
        public string DOCODE { get; set; }
        public short? TRCODE { get; set; }
        public string SPECCODE { get; set; }
        public string CYPHCODE { get; set; }
        public short? BRANCH { get; set; }
        public short? DEPARTMENT { get; set; }
        public string GENEXP1 { get; set; }
        public string GENEXP2 { get; set; }
        public string GENEXP3 { get; set; }
        public string GENEXP4 { get; set; }
        public string GENEXP5 { get; set; }
        public string GENEXP6 { get; set; }
        public double? DEBIT { get; set; }
        public double? CREDIT { get; set; }
        public double? REPDEBIT { get; set; }
        public double? REPCREDIT { get; set; }
        public short? CAPIBLOCK_CREATEDBY { get; set; }
        public DateTime? CAPIBLOCK_CREADEDDATE { get; set; }
        public short? CAPIBLOCK_CREATEDHOUR { get; set; }
        public short? CAPIBLOCK_CREATEDMIN { get; set; }
        public short? CAPIBLOCK_CREATEDSEC { get; set; }
        public short? CAPIBLOCK_MODIFIEDBY { get; set; }
        public DateTime? CAPIBLOCK_MODIFIEDDATE { get; set; }
        public short? CAPIBLOCK_MODIFIEDHOUR { get; set; }
        public short? CAPIBLOCK_MODIFIEDMIN { get; set; }
        public short? CAPIBLOCK_MODIFIEDSEC { get; set; }
        public short? ACCOUNTED { get; set; }
        public int? INVOREF { get; set; }
        public int? CASHACCREF { get; set; }
        public int? CASHCENREF { get; set; }
        public short? PRINTCNT { get; set; }
        public short? CANCELLED { get; set; }
        public short? CANCELLEDACC { get; set; }
        public int? ACCFICHEREF { get; set; }
        public short? GENEXCTYP { get; set; }
        public short? LINEEXCTYP { get; set; }
        public short? TEXTINC { get; set; }
        public short? SITEID { get; set; }
        public short? RECSTATUS { get; set; }
        public int? ORGLOGICREF { get; set; }
        public short? WFSTATUS { get; set; }
        public int? TIME { get; set; }
        public int? CLCARDREF { get; set; }
        public int? BNACCREF { get; set; }
        public int? BNCENTERREF { get; set; }
        public string TRADINGGRP { get; set; }
        public int? POSCOMMACCREF { get; set; }
        public int? POSCOMMCENREF { get; set; }
        public int? POINTCOMMACCREF { get; set; }
        public int? POINTCOMMCENREF { get; set; }
        public int? PROJECTREF { get; set; }
        public short? STATUS { get; set; }
        public int? WFLOWCRDREF { get; set; }
        public string ORGLOGOID { get; set; }
        public short? AFFECTCOLLATRL { get; set; }
        public short? GRPFIRMTRANS { get; set; }
        public short? AFFECTRISK { get; set; }
        public short? POSTERMINALNR { get; set; }
        public string POSTERMINALNUM { get; set; }
        public short? APPROVE { get; set; }
        public DateTime? APPROVEDATE { get; set; }
        public int? SALESMANREF { get; set; }
        public int? CSTRANSREF { get; set; }
        public DateTime? DOCDATE { get; set; }
        public string GUID { get; set; }
        public short? DEVIR { get; set; }
        public DateTime? PRINTDATE { get; set; }
        public short? FOREXIM { get; set; }
        public string TYPECODE { get; set; }
        public short? EINVOICE { get; set; }
        public short? HOUR_ { get; set; }
        public short? MINUTE_ { get; set; }
        public string DEDUCTCODE { get; set; }
        public short? ELECTDOC { get; set; }
        public int? NOTIFYCRDREF { get; set; }
        public int? GIBACCFICHEREF { get; set; }
        public int? PARTIALCSPAYREF { get; set; }
        public short? EXIMVAT { get; set; }
        public int? GIBINCMTAXREF { get; set; }
    }
}
