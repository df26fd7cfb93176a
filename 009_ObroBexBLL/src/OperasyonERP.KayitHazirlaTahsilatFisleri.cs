/*
 * Builds, from one collection record (DPV_TAHSILATLAR), the three Logo row models a posting needs:
 * a client fiche header, a client fiche line and a bank fiche line. Each builder copies the
 * client, salesman, GUID, fiche number and net total from the record. It fills most other columns
 * with zero, empty string or null. The rows are linked by reference. The client line reads the
 * header's LOGICALREF when its transaction code is 70, and the bank line always reads the client
 * line's LOGICALREF. A caller must therefore build the header, then the line, then the bank line,
 * with each LOGICALREF set before the next builder runs. None of the builders writes to the
 * database; they only return new objects.
 */
using System;
using System.Data.SqlClient;

namespace ObroBex.BLL
{
   public partial class OperasyonERP
    {

        /// <summary>
        /// Builds a bank fiche line for a collection. The transaction type is fixed at 50 and the
        /// line explanation is a fixed text, while trCode is passed through unchanged, null
        /// included. AMOUNT and TRNET both equal NETTOTAL, with currency and rate left at zero.
        /// clfLine must not be null, since its LOGICALREF is read unconditionally for CLFLINEREF.
        /// </summary>
        private ObroBex.DAL.Models.LogoModel.LOGO_BNFLINE kayitHazirlaBNFLINES(ObroBex.DAL.Models.DPV_TAHSILATLAR tahsilat, ObroBex.DAL.Models.LogoModel.LOGO_CLFLINE clfLine,Int16? trCode)
        {
            // DATE_ must hold a value: a null one turns into an empty string and DateTime.Parse
            // throws a FormatException. LOGO_BOLUM_ID and LOGO_ISYERI_ID go through Int16.Parse,
            // so a null or a value above 32767 throws rather than being cut down. The created
            // hour, minute and second come from the same DATE_, while DATE_ and TRANSDUEDATE keep
            // only its day part at midnight.
            var request = new ObroBex.DAL.Models.LogoModel.LOGO_BNFLINE()
            {

                BANKREF = tahsilat.LOGO_BANKA_ID,
                BNACCREF = tahsilat.LOGO_POS_ID,
                CLIENTREF = tahsilat.CLIENTREF,
                ACCOUNTREF = 0,
                CENTERREF = 0,
                BNACCOUNTREF = 0,
                BNCENTERREF = 0,
                VIRMANREF = 0,
                SOURCEFREF = 0,
                TRANSTYPE = 50,
                DATE_ = DateTime.Parse(tahsilat.DATE_.ToString()).Date,
                DEPARTMENT = Int16.Parse(tahsilat.LOGO_BOLUM_ID.ToString()),
                BRANCH = Int16.Parse(tahsilat.LOGO_ISYERI_ID.ToString()),
                SIGN = 0,
                TRCODE = trCode,  
                MODULENR = 0,
                LINENR = 0,
                SPECODE = "",
                CYPHCODE = "",
                TRANNO = tahsilat.FICHENO,
                DOCODE = "",
                LINEEXP = "Kredi Kartı Bloke",
                ACCOUNTED = 0,

                TRCURR = 0,
                AMOUNT = tahsilat.NETTOTAL,
                TRRATE = 0,
                TRNET = tahsilat.NETTOTAL,

                CAPIBLOCK_CREATEDBY = 0,
                CAPIBLOCK_CREADEDDATE = tahsilat.DATE_,
                CAPIBLOCK_CREATEDHOUR = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString()),
                CAPIBLOCK_CREATEDMIN = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString()),
                CAPIBLOCK_CREATEDSEC = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString()),

                CAPIBLOCK_MODIFIEDBY = 0,
                CAPIBLOCK_MODIFIEDDATE = null,
                CAPIBLOCK_MODIFIEDHOUR = 0,
                CAPIBLOCK_MODIFIEDMIN = 0,
                CAPIBLOCK_MODIFIEDSEC = 0,

                TRNSTATE = 0,
                REPORTRATE = 0,
                REPORTNET = 0,
                EXTENREF = 0,
                ACCFICHEREF = 0,
                PRINTCNT = 0,
                CANCELLED = 0,
                CLBNBRANCHNO = "",
                CLBNACCOUNTNO = "",
                BNTRACKINGNO = "",
                TRADINGGRP = "",
                LINEEXCTYP = 0,
                DISCFLAG = 0,
                DISCRATE = 0,
                VATRATE = 0,
                ARCLOSEAMOUNT = 0,
                DISCACCREF = 0,
                DISCCENREF = 0,
                VATRACCREF = 0,
                VATRCENREF = 0,
                PAYMENTREF = 0,
                BANKPROCTYPE = 0,
                BANKPROCCODE = 0,
                TRANSDUEDATE = DateTime.Parse(tahsilat.DATE_.Value.ToShortDateString()),
                SITEID = 0,
                RECSTATUS = 0,
                ORGLOGICREF = 0,
                OPSTAT = 0,
                INFIDX = 0,
                EXIMFICHENO = "",
                BNTRANVATINC = 0,
                BNTRANVATRAT = 0,
                BNTRANVATACCREF = 0,
                BNTRANVATCENREF = 0,
                BNTRANVATTOT = 0,
                CHEQINFO = "",
                EXIMINFOREF = 0,
                EXIMINFOPAR = 0,
                EXCREREF = 0,
                CRCARDWZD = 0,
                COMSTYPE = 0,
                PROVISIONREF = 0,
                TRANGRPLINENO = 0,
                PROJECTREF = 0,
                TRANGRPDATE = null,
                TRANGRPNO = "",
                BANKREFNR = "",
                CUSTOMDOCNR = "",
                DABLNREF = 0,
                TRANSREF = 0,
                AFFECTCOLLATRL = 0,
                COLLATROLLREF = 0,
                COLLATTRNREF = 0,
                COLLATCARDREF = 0,
                GRPFIRMTRANS = 0,
                AFFECTRISK = 0,
                BNCRSOURCE = 0,
                BNCRREF = 0,
                BNCRLNTYPE = 0,
                ORGLOGOID = "",
                CSTRANSREF = 0,
                REFLECTED = 0,
                REFLACCFICHEREF = 0,
                IBAN = "",
                BANKBRANCHS = "",
                BANKACCOUNTS = "",
                COSTOWNER = 0,
                COSTACCOUNT = "",
                COSTACCREF = 0,
                COSTTOT = 0,
                BSMVTOT = 0,
                BNTRCOSTACCREF = 0,
                BNTRCOSTCENREF = 0,
                BNBSMVACCREF = 0,
                BNBSMVCENREF = 0,
                REPCOSTTOT = 0,
                REPBSMVTOT = 0,
                TRCOSTTOT = 0,
                TRBSMVTOT = 0,
                CLTRCURR = 0,
                CLTRRATE = 0,
                CLTRNET = 0,
                SALESMANREF = tahsilat.SALESMANREF,
                BNINTACCREF = 0,
                BNINTCENREF = 0,
                BNKKDFACCREF = 0,
                BNKKDFCENREF = 0,
                BNFINCOSTACCREF = 0,
                BNFINCOSTCENREF = 0,
                DBS = 0,
                CLFLINEREF = clfLine.LOGICALREF,
                KKBLOCKEDREF = 0,
                CLFICHEREF = 0,
                CRELETTERREF = 0,
                OFFERREF = 0,
                BNTRANCOSTTOTINC = 0,
                CRCARDFCREF = 0,
                CCPAYTRREF = 0,
                EMFLINEREF = 0,
                GUID = tahsilat.GUID,
                DOCDATE = null,
                BNTRCOSTACCREF2 = 0,
                BNCRTRRATE = 0,
                PRINTDATE = null,
                PROCESSACCREF = 0,
                PROCESSCENREF = 0,
                CUSTTITLE = "",
                BNGPADDR = "",
                BNGPPLATE = "",
                BNGPTAXACCREF = 0,
                BNGPTAXCENREF = 0,
                BNGPFUNDACCREF = 0,
                BNGPFUNDCENREF = 0,
                BNGPOPTYPE = 0,
                BNGPINCOMETAXRAT = 0,
                BNGPFUNDSHARERAT = 0,
                TYPECODE = "",
                FUNDQUANTITY = 0,
                STATUS = 0,
                TIME_ = 0,
                PAYTYPE = 0,
                PAYINFO = 0

            };

            // The row is returned unsaved; nothing in this method writes it to the database or
            // assigns its LOGICALREF.
            return request;


        }



        /// <summary>
        /// Builds a client fiche line. trCode decides the sign: code 2 gives SIGN 0, and every
        /// other code, for example 70, gives SIGN 1. trCode also decides the source reference, as
        /// handled below. moduleNo and trRate go straight into MODULENR and TRRATE. DEPARTMENT and
        /// BRANCH stay zero here, even though the header and bank line take them from the record.
        /// </summary>
        private ObroBex.DAL.Models.LogoModel.LOGO_CLFLINE kayitHazirlaCLFLINE(ObroBex.DAL.Models.DPV_TAHSILATLAR tahsilat, ObroBex.DAL.Models.LogoModel.LOGO_CLFICHE clFiche,Int16 trCode, Int16 moduleNo, Int16 trRate)
        {
            // FTIME packs the time of DATE_ into one integer: hour times 2^24, plus minute times
            // 2^16, plus second times 2^8, leaving the low byte zero. For 14:30:15 that is
            // 234881024 + 1966080 + 3840 = 236850944. The Int16 values are promoted to int before
            // multiplying, and the largest time, 23:59:59, stays well inside int's range. MONTH_
            // and YEAR_ are taken from the same DATE_.
            var request = new ObroBex.DAL.Models.LogoModel.LOGO_CLFLINE()
            {

                CLIENTREF = tahsilat.CLIENTREF,
                DATE_ = DateTime.Parse(tahsilat.DATE_.ToString()).Date,
                TRCODE = trCode,
                TRANNO = tahsilat.FICHENO,
                CYPHCODE = "",
                SPECODE = "",
                SIGN = trCode==2? (Int16)0:(Int16)1,//Alacak ise 0, Borç ise 1
                DOCODE = "",
                LINEEXP = "",                
                AMOUNT = tahsilat.NETTOTAL,
                TRCURR = 0,
                TRRATE = trRate,
                TRNET = tahsilat.NETTOTAL,

                CLACCREF = 0,
                CLCENTERREF = 0,
                CASHCENTERREF = 0,
                CASHACCOUNTREF = 0,
                VIRMANREF = 0,
                DEPARTMENT = 0,
                BRANCH = 0,
                MODULENR = moduleNo,
                LINENR = 0,              
                ACCOUNTED = 0,                
                REPORTRATE = 0,
                REPORTNET = 0,
                EXTENREF = 0,
                PAYDEFREF = 0,
                ACCFICHEREF = 0,
                PRINTCNT = 0,
                CAPIBLOCK_CREATEDBY = 0,
                CAPIBLOCK_CREADEDDATE = tahsilat.DATE_,
                CAPIBLOCK_CREATEDHOUR = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString()),
                CAPIBLOCK_CREATEDMIN = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString()),
                CAPIBLOCK_CREATEDSEC = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString()),
                CAPIBLOCK_MODIFIEDBY = 0,
                CAPIBLOCK_MODIFIEDDATE = null,
                CAPIBLOCK_MODIFIEDHOUR = 0,
                CAPIBLOCK_MODIFIEDMIN = 0,
                CAPIBLOCK_MODIFIEDSEC = 0,
                CANCELLED = 0,
                TRGFLAG = 0,
                TRADINGGRP = "",
                LINEEXCTYP = 0,
                ONLYONEPAYLINE = 0,
                DISCFLAG = 0,
                DISCRATE = 0,
                VATRATE = 0,
                CASHAMOUNT = 0,
                DISCACCREF = 0,
                DISCCENREF = 0,
                VATRACCREF = 0,
                VATRCENREF = 0,
                PAYMENTREF = 0,
                VATAMOUNT = 0,
                SITEID = 0,
                RECSTATUS = 0,
                ORGLOGICREF = 0,
                INFIDX = 0,
                POSCOMMACCREF = 0,
                POSCOMMCENREF = 0,
                POINTCOMMACCREF = 0,
                POINTCOMMCENREF = 0,
                CHEQINFO = "",
                CREDITCNO = "",
                CLPRJREF = 0,
                STATUS = 0,
                EXIMFILEREF = 0,
                EXIMPROCNR = 0,
                MONTH_ = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Month.ToString()),
                YEAR_ = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Year.ToString()),
                FUNDSHARERAT = 0,
                AFFECTCOLLATRL = 0,
                GRPFIRMTRANS = 0,
                REFLVATACCREF = 0,
                REFLVATOTHACCREF = 0,
                AFFECTRISK = 1,
                BATCHNR = 0,
                APPROVENR = 0,
                BATCHNUM = "",
                APPROVENUM = "",
                EUVATSTATUS = 0,
                ORGLOGOID = "",
                EXIMTYPE = 0,
                EIDISTFLNNR = 0,
                EISRVDSTTYP = 0,
                EXIMDISTTYP = 0,
                SALESMANREF = tahsilat.SALESMANREF,
                BANKACCREF = 0,
                BNACCREF = 0,
                BNCENTERREF = 0,
                DEVIRPROCDATE = null,
                DOCDATE = null,
                INSTALREF = 0,
                DEVIR = 0,
                DEVIRMODULENR = 0,
                FTIME = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString()) * 65536 * 256 + Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString()) * 65536 + Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString()) * 256,
                OFFERREF = 0,
                RETCCFCREF = 0,
                EMFLINEREF = 0,
                FROMEXCHDIFF = 0,
                CANDEDUCT = 0,
                DEDUCTIONPART1 = 0,
                DEDUCTIONPART2 = 0,
                UNDERDEDUCTLIMIT = 0,
                VATDEDUCTRATE = 0,
                VATDEDUCTACCREF = 0,
                VATDEDUCTOTHACCREF = 0,
                VATDEDUCTCENREF = 0,
                VATDEDUCTOTHCENREF = 0,
                CANTCREDEDUCT = 0,
                GUID = tahsilat.GUID,
                PAIDINCASH = 0,
                BRUTAMOUNT = 0,
                NETAMOUNT = 0,
                BRUTAMOUNTTR = 0,
                NETAMOUNTTR = 0,
                BRUTAMOUNTREP = 0,
                NETAMOUNTREP = 0,
                BNLNTRCURR = 0,
                BNLNTRNET = 0,
                BNLNTRRATE = 0,
                PRINTDATE = null,
                INCDEDUCTAMNT = 0,
                AFFECTCOST = 0,
                FOREXIM = 0,
                EXIMFILECODECLF = "",
                SPECODE2 = "",
                SERVREASONDEF = "",
            };

            // Only code 70 ties the line to the header. SOURCEFREF then takes clFiche.LOGICALREF,
            // so the header needs its LOGICALREF set before this call and clFiche must not be
            // null. For other codes clFiche is never read, so a null header is accepted there.
            if (trCode == 70)
            {
                request.SOURCEFREF = clFiche.LOGICALREF;
                // Replaces the zero that the initializer gave BANKACCREF with the POS id, the same
                // value the header receives for code 70.
                request.BANKACCREF = tahsilat.LOGO_POS_ID;
                // BNLNTRNET gets the net total only in this branch, while BNLNTRCURR and
                // BNLNTRRATE stay zero.
                request.BNLNTRNET = tahsilat.NETTOTAL;
            }

            // Codes 1 and 2 set SOURCEFREF to zero explicitly; because neither can also be 70, the
            // two checks never both apply. Any other code leaves SOURCEFREF at the model's own
            // default, since the initializer does not set it.
            if(trCode == 1 || trCode  == 2)
            {
                request.SOURCEFREF = 0;                
            }

            return request;


        }

        /// <summary>
        /// Builds the client fiche header. The whole net total is booked as CREDIT with DEBIT zero,
        /// whatever trCode is. BRANCH and DEPARTMENT come from the record through Int16.Parse, with
        /// the same null and range limits as in the bank line. Unlike the two line builders, this
        /// one copies DOCODE from the record instead of leaving it empty.
        /// </summary>
        private ObroBex.DAL.Models.LogoModel.LOGO_CLFICHE kayitHazirlaCLFICHE(ObroBex.DAL.Models.DPV_TAHSILATLAR tahsilat, Int16 trCode)
        {

            // TIME uses the same hour, minute and second packing as the line's FTIME, so 14:30:15
            // again gives 236850944. HOUR_ and MINUTE_ stay zero, and CLCARDREF carries the
            // record's CLIENTREF.
            var request = new ObroBex.DAL.Models.LogoModel.LOGO_CLFICHE()
            {

                FICHENO = tahsilat.FICHENO,
                DATE_ = DateTime.Parse(tahsilat.DATE_.ToString()).Date,
                DOCODE = tahsilat.DOCODE,
                TRCODE = trCode,
                SPECCODE = "",
                CYPHCODE = "",
                BRANCH = Int16.Parse(tahsilat.LOGO_ISYERI_ID.ToString()),
                DEPARTMENT = Int16.Parse(tahsilat.LOGO_BOLUM_ID.ToString()),
                GENEXP1 = "",
                GENEXP2 = "",
                GENEXP3 = "",
                GENEXP4 = "",
                GENEXP5 = "",
                GENEXP6 = "",
                DEBIT = 0,
                CREDIT = tahsilat.NETTOTAL,
                REPDEBIT = 0,
                REPCREDIT = 0,
                CAPIBLOCK_CREATEDBY = 0,
                CAPIBLOCK_CREADEDDATE = tahsilat.DATE_,
                CAPIBLOCK_CREATEDHOUR = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString()),
                CAPIBLOCK_CREATEDMIN = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString()),
                CAPIBLOCK_CREATEDSEC = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString()),
                CAPIBLOCK_MODIFIEDBY = 0,
                CAPIBLOCK_MODIFIEDDATE = null,
                CAPIBLOCK_MODIFIEDHOUR = 0,
                CAPIBLOCK_MODIFIEDMIN = 0,
                CAPIBLOCK_MODIFIEDSEC = 0,
                ACCOUNTED = 0,
                INVOREF = 0,
                CASHACCREF = 0,
                CASHCENREF = 0,
                PRINTCNT = 0,
                CANCELLED = 0,
                CANCELLEDACC = 0,
                ACCFICHEREF = 0,
                GENEXCTYP = 1,
                LINEEXCTYP = 0,
                TEXTINC = 0,
                SITEID = 0,
                RECSTATUS = 0,
                ORGLOGICREF = 0,
                WFSTATUS = 0,
                TIME = Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString()) * 65536 * 256 + Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString()) * 65536 + Int16.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString()) * 256,
                CLCARDREF = tahsilat.CLIENTREF,
                BANKACCREF = 0,
                BNACCREF = 0,
                BNCENTERREF = 0,
                TRADINGGRP = "",
                POSCOMMACCREF = 0,
                POSCOMMCENREF = 0,
                POINTCOMMACCREF = 0,
                POINTCOMMCENREF = 0,
                PROJECTREF = 0,
                STATUS = 0,
                WFLOWCRDREF = 0,
                ORGLOGOID = "",
                AFFECTCOLLATRL = 0,
                GRPFIRMTRANS = 0,
                AFFECTRISK = 1,
                POSTERMINALNR = 0,
                POSTERMINALNUM = "",
                APPROVE = 0,
                APPROVEDATE = null,
                SALESMANREF = tahsilat.SALESMANREF,
                CSTRANSREF = 0,
                DOCDATE = null,
                GUID = tahsilat.GUID,
                DEVIR = 0,
                PRINTDATE = null,
                FOREXIM = 0,
                TYPECODE = "",
                EINVOICE = 0,
                HOUR_ = 0,
                MINUTE_ = 0,
                DEDUCTCODE = "",
                ELECTDOC = 0,
                NOTIFYCRDREF = 0,
                GIBACCFICHEREF = 0,
                PARTIALCSPAYREF = 0,
                EXIMVAT = 0,
                GIBINCMTAXREF = 0
            };

            // For code 70 the header carries the POS id as BANKACCREF; for any other code it keeps
            // the zero set in the initializer.
            if (trCode == 70)
            {
                request.BANKACCREF = tahsilat.LOGO_POS_ID;
            }

            // Returned unsaved. When trCode is 70, kayitHazirlaCLFLINE reads this object's
            // LOGICALREF, so that value must be set before the line is built.
            return request;


        }
    }
}
