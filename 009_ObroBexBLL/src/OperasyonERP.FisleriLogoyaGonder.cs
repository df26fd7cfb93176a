/*
 * Sends pending receipts (DP_FIS rows with STATUS 0) to the LOGO tables. Each receipt becomes one
 * LOGO_STFICHE header plus one LOGO_STLINE per movement row in DP_FIS_HAREKETLERI, and may also
 * get an e-archive detail record, depending on the first settings row and the customer. For each
 * receipt the steps run in a fixed order: skip it if a header with the same FICHENO already
 * exists, build and add the header, set the receipt's STATUS to 1, reload the header by FICHENO to
 * learn its LOGICALREF, build lines that point to that reference and bulk-insert them, then try
 * the e-archive step. The whole loop runs inside one transaction opened on a context from
 * ContextGetirERP. It is committed at the end and rolled back when an exception leaves the loop.
 * Errors while building the header and in the e-archive step are caught per receipt and do not
 * stop the loop.
 */
using EntityFramework.Utilities;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ObroBex.BLL
{
    public partial class OperasyonERP
    {
        /// <summary>
        /// Takes no arguments and returns nothing; all of its work is side effects on the receipt
        /// tables and the LOGO tables. The order inside each receipt matters: the lines need the
        /// LOGICALREF that only exists once the header row has been stored and read back.
        /// </summary>
        public void FisleriLogoyaGonder()
        {
            // logo is used here only to open the transaction. Headers, status updates and lookups
            // go through repository objects, and the lines go through the separate context lp.
            ObroBexLogoModel logo = ContextGetirERP();
            // The transaction spans the whole loop, so Commit is reached only after every pending
            // receipt has been handled. An exception that escapes the loop takes the Rollback path
            // below instead.
            using (var transaction = logo.Database.BeginTransaction())
            {
                // This outer try wraps the whole loop. Exceptions caught inside the loop, from
                // header building or from the e-archive step, never reach it.
                try
                {
                    // Only receipts with STATUS 0 are pending. ToList reads the whole set before
                    // the loop starts, so setting STATUS to 1 inside the loop does not change
                    // which receipts are walked in this call.
                    List<DP_FIS> TumFisler = new FisRepository().GetAll(a => a.STATUS == 0).ToList();

                    // Receipts are handled one at a time, in the order the repository returned
                    // them. A failure in one receipt's header is contained to that receipt, while
                    // a failure in its lines ends the whole call.
                    foreach (DP_FIS fis in TumFisler)
                    {
                        // Looks up LOGO headers with the same FICHENO as the receipt. FICHENO is
                        // the only key used to decide whether a receipt has already reached LOGO.
                        List<LOGO_STFICHE> loge_gitmediyse_bir_deneme_daha = new LogoStficheViewRepository().GetAll(x => x.FICHENO == fis.FICHENO).ToList();
                        // Only a receipt with no matching header is sent. A receipt that already
                        // has one is skipped without any change, so its STATUS stays 0 and it is
                        // checked again on every later call.
                        if (loge_gitmediyse_bir_deneme_daha.Count() < 1)
                        {
                            LOGO_STFICHE logoFis = new LOGO_STFICHE();
                            // duration drives both DATE_ and FTIME of the header, so both describe
                            // the same moment. A null receipt DATE_ falls back to the current
                            // time.
                            DateTime duration = fis.DATE_.HasValue ? fis.DATE_.GetValueOrDefault() : DateTime.Now;

                            // If building or adding the header fails here, the receipt keeps
                            // STATUS 0 and is skipped, so a later call tries it again.
                            try

                            {
                                // Fields copied from the receipt come first. Several of them
                                // (DOCODE, SPECODE, STATUS, GENEXP1 to GENEXP5, PROFILEID,
                                // SALESMANREF) are assigned again further down, and the last
                                // assignment is the value that gets stored.
                                logoFis.TRCODE = fis.TRCODE;
                                logoFis.FICHENO = fis.FICHENO;
                                // DATE_ is the date part of duration, so a receipt with no date
                                // gets the current date.
                                logoFis.DATE_ = duration.Date;
                                // FTIME packs the time of day into one integer: hour times 2^24,
                                // minute times 2^16 and second times 2^8, with the low byte left
                                // at zero. For 14:35:20 this gives 14*16777216 + 35*65536 + 20*256
                                // = 234881024 + 2293760 + 5120 = 237179904. Milliseconds are
                                // dropped.
                                logoFis.FTIME = duration.Hour * 65536 * 256 + duration.Minute * 65536 + duration.Second * 256;
                                logoFis.DOCODE = fis.DOCODE;
                                logoFis.SPECODE = fis.SPECODE;
                                logoFis.CYPHCODE = fis.CYPHCODE;
                                logoFis.CLIENTREF = fis.CLIENTREF;
                                logoFis.SOURCEINDEX = fis.SOURCEINDEX;
                                // GROSSTOTAL, TOTALVAT and NETTOTAL are taken from the receipt as
                                // they are; no total is recomputed from the movement rows.
                                logoFis.GROSSTOTAL = fis.GROSSTOTAL;
                                logoFis.TOTALVAT = fis.TOTALVAT;
                                logoFis.NETTOTAL = fis.NETTOTAL;
                                logoFis.GENEXP1 = fis.GENEXP1;
                                logoFis.GENEXP2 = fis.GENEXP2;
                                logoFis.GENEXP3 = fis.GENEXP3;
                                logoFis.GENEXP4 = fis.GENEXP4;
                                logoFis.GENEXP5 = fis.GENEXP5;
                                logoFis.DEPARTMENT = fis.DEPARTMENT;
                                logoFis.SALESMANREF = fis.SALESMANREF;
                                logoFis.FACTORYNR = fis.FACTORYNR;
                                logoFis.STATUS = fis.STATUS;
                                logoFis.EINVOICE = fis.EINVOICE;
                                logoFis.PROFILEID = fis.PROFILEID;
                                logoFis.GUID = fis.GUID;
                                logoFis.SALESMANREF = fis.SALESMANREF;
                                // DOCODE is rebuilt from ZNO and Z_SIRANO joined by a dash,
                                // replacing the copy made above. ZNO "12" with Z_SIRANO 7 gives
                                // "12-7", and a null ZNO is concatenated as an empty string,
                                // giving "-7".
                                logoFis.DOCODE = fis.ZNO + "-" + fis.Z_SIRANO.ToString();
                                // SPECODE likewise replaces the copied value, here with the
                                // payment type as text.
                                logoFis.SPECODE = fis.PAYMENTTYPE.ToString();
                                logoFis.SALESMANREF = fis.SALESMANREF;
                                logoFis.IOCODE = 3; //Cıkıs
                                logoFis.GRPCODE = 2; //Perakende Satıs
                                logoFis.INVOICEREF = 0;
                                logoFis.INVNO = "";
                                logoFis.RECVREF = 0;
                                logoFis.ACCOUNTREF = 0;
                                logoFis.CENTERREF = 0;
                                logoFis.PRODORDERREF = 0;
                                logoFis.PORDERFICHENO = "";
                                logoFis.SOURCETYPE = 0;
                                logoFis.SOURCEWSREF = 0;
                                logoFis.SOURCEPOLNREF = 0;
                                logoFis.SOURCECOSTGRP = 0;
                                logoFis.DESTTYPE = 0;
                                logoFis.DESTINDEX = 0;
                                logoFis.DESTWSREF = 0;
                                logoFis.DESTPOLNREF = 0;
                                logoFis.BRANCH = 0;
                                logoFis.COMPBRANCH = 0;
                                logoFis.COMPDEPARTMENT = 0;
                                logoFis.COMPFACTORY = 0;
                                logoFis.PRODSTAT = 0;
                                logoFis.DEVIR = 0;
                                logoFis.CANCELLED = 0;
                                logoFis.BILLED = 0;
                                logoFis.ACCOUNTED = 0;
                                logoFis.UPDCURR = 0;
                                logoFis.INUSE = 0;
                                logoFis.INVKIND = 0;
                                logoFis.ADDDISCOUNTS = 0;
                                logoFis.TOTALDISCOUNTS = 0;
                                logoFis.TOTALDISCOUNTED = 0;
                                logoFis.ADDEXPENSES = 0;
                                logoFis.TOTALEXPENSES = 0;
                                logoFis.TOTALADDTAX = 0;
                                logoFis.TOTALDEPOZITO = 0;
                                logoFis.TOTALPROMOTIONS = 0;
                                // These blank the GENEXP1 to GENEXP5 values copied from the
                                // receipt above, so the stored header carries empty GENEXP texts.
                                logoFis.GENEXP1 = "";
                                logoFis.GENEXP2 = "";
                                logoFis.GENEXP3 = "";
                                logoFis.GENEXP4 = "";
                                logoFis.GENEXP5 = "";
                                logoFis.GENEXP6 = "";
                                logoFis.REPORTNET = 0;
                                logoFis.EXTENREF = 0;
                                logoFis.PAYDEFREF = 0;
                                logoFis.PRINTCNT = 0;
                                logoFis.FICHECNT = 0;
                                logoFis.ACCFICHEREF = 0;
                                logoFis.CAPIBLOCK_CREATEDBY = 1;
                                // The creation stamp uses the wall clock at the moment of sending,
                                // not the receipt date. Each of the following three fields reads
                                // DateTime.Now again, and short.Parse turns the hour, minute and
                                // second (at most 59) into short values.
                                logoFis.CAPIBLOCK_CREADEDDATE = DateTime.Now;
                                logoFis.CAPIBLOCK_CREATEDHOUR = short.Parse(DateTime.Now.Hour.ToString());
                                logoFis.CAPIBLOCK_CREATEDMIN = short.Parse(DateTime.Now.Minute.ToString());
                                logoFis.CAPIBLOCK_CREATEDSEC = short.Parse(DateTime.Now.Second.ToString());
                                logoFis.CAPIBLOCK_MODIFIEDBY = 0;
                                logoFis.CAPIBLOCK_MODIFIEDDATE = null;
                                logoFis.CAPIBLOCK_MODIFIEDHOUR = 0;
                                logoFis.CAPIBLOCK_MODIFIEDMIN = 0;
                                logoFis.CAPIBLOCK_MODIFIEDSEC = 0;
                                logoFis.CANCELLEDACC = 0;
                                logoFis.SHPTYPCOD = "";
                                logoFis.SHPAGNCOD = "";
                                logoFis.TRACKNR = "";
                                logoFis.GENEXCTYP = 1;
                                logoFis.LINEEXCTYP = 0;
                                logoFis.TRADINGGRP = "";
                                logoFis.TEXTINC = 0;
                                logoFis.SITEID = 0;
                                logoFis.RECSTATUS = 0;
                                logoFis.ORGLOGICREF = 0;
                                logoFis.WFSTATUS = 0;
                                logoFis.SHIPINFOREF = 0;
                                logoFis.DISTORDERREF = 0;
                                logoFis.SENDCNT = 0;
                                logoFis.DLVCLIENT = 0;
                                logoFis.DOCTRACKINGNR = "";
                                logoFis.ADDTAXCALC = 0;
                                logoFis.UGIRTRACKINGNO = "";
                                logoFis.QPRODFCREF = 0;
                                logoFis.VAACCREF = 0;
                                logoFis.VACENTERREF = 0;
                                logoFis.ORGLOGOID = "";
                                logoFis.FROMEXIM = 0;
                                logoFis.FRGTYPCOD = "";
                                logoFis.TRCURR = 0;
                                logoFis.TRRATE = 0;
                                logoFis.TRNET = 0;
                                logoFis.EXIMWHFCREF = 0;
                                logoFis.EXIMFCTYPE = 0;
                                logoFis.MAINSTFCREF = 0;
                                logoFis.FROMORDWITHPAY = 0;
                                logoFis.PROJECTREF = 0;
                                logoFis.WFLOWCRDREF = 0;
                                // STATUS is stored as 0, overriding the copy of the receipt's own
                                // STATUS made above.
                                logoFis.STATUS = 0;
                                logoFis.UPDTRCURR = 0;
                                logoFis.TOTALADDTAX = 0;
                                logoFis.AFFECTCOLLATRL = 0;
                                logoFis.GRPFIRMTRANS = 0;
                                logoFis.AFFECTRISK = 1;
                                logoFis.DISPSTATUS = 1;
                                logoFis.APPROVE = 0;
                                logoFis.APPROVEDATE = null;
                                logoFis.CANTCREDEDUCT = 0;
                                // SHIPDATE is the sending time, while SHIPTIME reuses the packed
                                // FTIME of the receipt date, so the two can describe different
                                // days.
                                logoFis.SHIPDATE = DateTime.Now;
                                logoFis.SHIPTIME = logoFis.FTIME;
                                logoFis.ENTRUSTDEVIR = 0;
                                logoFis.RELTRANSFCREF = 0;
                                logoFis.FROMTRANSFER = 0;
                                logoFis.GLOBALID = "";
                                logoFis.COMPSTFCREF = 0;
                                logoFis.COMPINVREF = 0;
                                logoFis.TOTALSERVICES = 0;
                                logoFis.CAMPAIGNCODE = "";
                                logoFis.OFFERREF = 0;
                                logoFis.EINVOICETYP = 0;
                                logoFis.NOCALCULATE = 0;
                                logoFis.PRODORDERTYP = 0;
                                logoFis.QPRODFCTYP = 0;
                                logoFis.PRINTDATE = null;
                                logoFis.PRDORDSLPLNRESERVE = 0;
                                logoFis.CONTROLINFO = 0;
                                logoFis.EDESPATCH = 0;
                                // DOCDATE is also the sending time, and DOCTIME is left at zero.
                                logoFis.DOCDATE = DateTime.Now;
                                logoFis.DOCTIME = 0;
                                logoFis.EDESPSTATUS = 0;
                                logoFis.PROFILEID = 0;
                                logoFis.DEDUCTIONPART1 = 2;
                                logoFis.DEDUCTIONPART2 = 3;
                                logoFis.DELIVERYCODE = "";
                                logoFis.DESTSTATUS = 0;
                                logoFis.CANCELEXP = "";
                                logoFis.UNDOEXP = "";
                                logoFis.CANCELDATE = null;
                                logoFis.CREATEWHERE = 0;
                                logoFis.PUBLICBNACCREF = 0;
                                logoFis.ACCEPTEINVPUBLIC = 0;
                                logoFis.VATEXCEPTCODE = "";
                                logoFis.VATEXCEPTREASON = "";
                                logoFis.ATAXEXCEPTCODE = "";
                                logoFis.ATAXEXCEPTREASON = "";
                                logoFis.TAXFREECHX = 0;
                                logoFis.MNTORDERFREF = 0;
                                logoFis.DEDUCTIONPART1 = 2;
                                logoFis.DEDUCTIONPART2 = 3;
                                logoFis.TOTALEXADDTAX = 0;
                                // The header must be stored before the lines are built, because
                                // each line points to it through the header's database LOGICALREF,
                                // which is read back below.
                                new LogoStficheViewRepository().Add(logoFis);
                            }
                            catch (Exception)
                            {
                                // The receipt stays pending (STATUS 0) and is skipped here, so it
                                // is tried again on a later call.
                                continue;

                            }

                            // The receipt is marked as sent right after its header is added and
                            // before any of its lines is built or inserted. Once this update is
                            // stored, a later call no longer picks the receipt up.
                            fis.STATUS = 1; //Fiş loga gönderildi
                            new FisRepository().Update(fis);

                            // Reloads the stored header by FICHENO to get the LOGICALREF assigned
                            // on insert. If no row comes back, addedFis is null and the first line
                            // below throws when reading its LOGICALREF. A receipt with no movement
                            // rows never reads it.
                            var addedFis = new LogoStficheViewRepository().GetAll(a => a.FICHENO == logoFis.FICHENO).FirstOrDefault();
                            //Gönderilen fişin fiş hareketleri
                            List<DP_FIS_HAREKETLERI> hareketler = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).ToList();
                            // The lines are collected here and written in one batch after the
                            // loop. The receipt's movement rows are matched by FICHEREF against
                            // the receipt's own LOGICALREF, not its FICHENO.
                            List<LOGO_STLINE> stlineler = new List<LOGO_STLINE> { };

                            // Each movement row becomes exactly one LOGO_STLINE. No rows are
                            // merged, filtered or reordered, and the line number comes straight
                            // from STFICHELNNO.
                            foreach (DP_FIS_HAREKETLERI hareket in hareketler)
                            {
                                LOGO_STLINE stline = new LOGO_STLINE();
                                // STFICHEREF links every line to the reloaded header, which is why
                                // the reload has to come first.
                                stline.STFICHEREF = addedFis.LOGICALREF;
                                stline.STOCKREF = hareket.STOCK_ERP_ID;
                                stline.LINETYPE = hareket.LINETYPE;
                                stline.TRCODE = hareket.TRCODE;
                                // As with the header, a line with no date gets the current date.
                                stline.DATE_ = (hareket.DATE_ ?? DateTime.Now).Date;
                                stline.SOURCEINDEX = hareket.SOURCEINDEX;
                                stline.FACTORYNR = hareket.FACTORYNR;
                                stline.IOCODE = hareket.IOCODE;
                                stline.STFICHELNNO = hareket.STFICHELNNO;
                                stline.CLIENTREF = hareket.CLIENTREF;
                                stline.SPECODE = hareket.SPECODE;
                                stline.AMOUNT = hareket.AMOUNT;
                                stline.PRICE = hareket.PRICE;
                                stline.PRPRICE = 0;
                                stline.TOTAL = hareket.TOTAL;
                                stline.VAT = hareket.VAT;
                                stline.VATINC = hareket.VATINC;
                                stline.VATMATRAH = hareket.VATMATRAH;
                                stline.VATAMNT = hareket.VATAMNT;
                                stline.UOMREF = hareket.UOMREF;
                                stline.USREF = hareket.USREF;
                                stline.UINFO1 = hareket.UINFO1;
                                stline.UINFO2 = hareket.UINFO2;
                                stline.UINFO3 = hareket.UINFO3;
                                stline.UINFO4 = hareket.UINFO4;
                                stline.UINFO5 = hareket.UINFO5;
                                stline.UINFO6 = hareket.UINFO6;
                                stline.UINFO7 = hareket.UINFO7;
                                stline.UINFO8 = hareket.UINFO8;
                                stline.SALESMANREF = hareket.SALESMANREF;
                                stline.GUID = hareket.GUID;
                                // A null ACIKLAMA is stored as an empty string rather than null.
                                stline.LINEEXP = hareket.ACIKLAMA == null ? "" : hareket.ACIKLAMA;
                                stline.OUTCOST = hareket.OUTCOST;
                                // LINENET is VATMATRAH rounded to three decimals, so 12.34567
                                // becomes 12.346. Reading .Value on a null VATMATRAH throws
                                // InvalidOperationException, which leaves the loop and sends the
                                // whole call to the rollback path.
                                stline.LINENET = Math.Round(hareket.VATMATRAH.Value, 3);
                                stline.PREVLINEREF = 0;
                                stline.PREVLINENO = 0;
                                stline.DETLINE = 0;
                                // satirZamani plays for the line the role that duration plays for
                                // the header. It feeds FTIME, MONTH_ and YEAR_ below, so all three
                                // stay consistent with each other.
                                DateTime satirZamani = hareket.DATE_.HasValue ? hareket.DATE_.GetValueOrDefault() : DateTime.Now;
                                // The same packing as the header FTIME. A line with no date uses
                                // the current time.
                                stline.FTIME = satirZamani.Hour * 65536 * 256 + satirZamani.Minute * 65536 + satirZamani.Second * 256;
                                stline.GLOBTRANS = 0;
                                stline.CALCTYPE = 0;
                                stline.PRODORDERREF = 0;
                                stline.SOURCETYPE = 0;
                                stline.SOURCECOSTGRP = 0;
                                stline.SOURCEWSREF = 0;
                                stline.SOURCEPOLNREF = 0;
                                stline.DESTTYPE = 0;
                                stline.DESTINDEX = 0;
                                stline.DESTCOSTGRP = 0;
                                stline.DESTWSREF = 0;
                                stline.DESTPOLNREF = 0;
                                stline.INVOICEREF = 0;
                                stline.INVOICELNNO = 0;
                                stline.ORDTRANSREF = 0;
                                stline.ORDFICHEREF = 0;
                                stline.CENTERREF = 0;
                                stline.ACCOUNTREF = 0;
                                stline.VATACCREF = 0;
                                stline.VATCENTERREF = 0;
                                stline.PRACCREF = 0;
                                stline.PRCENTERREF = 0;
                                stline.PRVATACCREF = 0;
                                stline.PRVATCENREF = 0;
                                stline.PROMREF = 0;
                                stline.PAYDEFREF = 0;
                                stline.DELVRYCODE = "";
                                stline.PRCURR = 160;
                                stline.TRCURR = 0;
                                stline.TRRATE = 0;
                                stline.REPORTRATE = 0;
                                stline.DISTCOST = 0;
                                stline.DISTDISC = 0;
                                stline.DISTEXP = 0;
                                stline.DISTPROM = 0;
                                stline.DISCPER = 0;
                                stline.PLNAMOUNT = 0;
                                stline.BILLEDITEM = 0;
                                stline.BILLED = 0;
                                stline.CPSTFLAG = 0;
                                stline.RETCOSTTYPE = 0;
                                stline.SOURCELINK = 0;
                                stline.RETCOST = 0;
                                stline.RETCOSTCURR = 0;
                                stline.OUTCOSTCURR = 0;
                                stline.RETAMOUNT = 0;
                                stline.FAREGREF = 0;
                                stline.FAATTRIB = 0;
                                stline.CANCELLED = 0;
                                stline.DISTADDEXP = 0;
                                stline.FADACCREF = 0;
                                stline.FADCENTERREF = 0;
                                stline.FARACCREF = 0;
                                stline.FARCENTERREF = 0;
                                stline.DIFFPRICE = 0;
                                stline.DIFFPRCOST = 0;
                                stline.DECPRDIFF = 0;
                                stline.LPRODSTAT = 0;
                                stline.PRDEXPTOTAL = 0;
                                stline.DIFFREPPRICE = 0;
                                stline.DIFFPRCRCOST = 0;
                                stline.FAPLACCREF = 0;
                                stline.FAPLCENTERREF = 0;
                                stline.OUTPUTIDCODE = "";
                                stline.DREF = 0;
                                stline.COSTRATE = 0;
                                stline.XPRICEUPD = 0;
                                stline.XPRICE = 0;
                                stline.XREPRATE = 0;
                                stline.DISTCOEF = 0;
                                stline.TRANSQCOK = 0;
                                stline.SITEID = 0;
                                stline.RECSTATUS = 0;
                                stline.ORGLOGICREF = 0;
                                stline.WFSTATUS = 0;
                                stline.POLINEREF = 0;
                                stline.PLNSTTRANSREF = 0;
                                stline.NETDISCFLAG = 0;
                                stline.NETDISCPERC = 0;
                                stline.NETDISCAMNT = 0;
                                stline.VATCALCDIFF = 0;
                                stline.CONDITIONREF = 0;
                                stline.DISTORDERREF = 0;
                                stline.DISTORDLINEREF = 0;
                                stline.CAMPAIGNREFS1 = 0;
                                stline.CAMPAIGNREFS2 = 0;
                                stline.CAMPAIGNREFS3 = 0;
                                stline.CAMPAIGNREFS4 = 0;
                                stline.CAMPAIGNREFS5 = 0;
                                stline.POINTCAMPREF = 0;
                                stline.CAMPPOINT = 0;
                                stline.PROMCLASITEMREF = 0;
                                stline.CMPGLINEREF = 0;
                                stline.PLNSTTRANSPERNR = 0;
                                stline.PORDCLSPLNAMNT = 0;
                                stline.VENDCOMM = 0;
                                stline.PREVIOUSOUTCOST = 0;
                                stline.COSTOFSALEACCREF = 0;
                                stline.PURCHACCREF = 0;
                                stline.COSTOFSALECNTREF = 0;
                                stline.PURCHCENTREF = 0;
                                stline.PREVOUTCOSTCURR = 0;
                                stline.ABVATAMOUNT = 0;
                                stline.ABVATSTATUS = 0;
                                stline.PRRATE = 0;
                                stline.ADDTAXRATE = 0;
                                stline.ADDTAXCONVFACT = 0;
                                stline.ADDTAXAMOUNT = 0;
                                stline.ADDTAXPRCOST = 0;
                                stline.ADDTAXRETCOST = 0;
                                stline.ADDTAXRETCOSTCURR = 0;
                                stline.GROSSUINFO1 = 0;
                                stline.GROSSUINFO2 = 0;
                                stline.ADDTAXPRCOSTCURR = 0;
                                stline.ADDTAXACCREF = 0;
                                stline.ADDTAXCENTERREF = 0;
                                stline.ADDTAXAMNTISUPD = 0;
                                stline.INFIDX = 0;
                                stline.ADDTAXCOSACCREF = 0;
                                stline.ADDTAXCOSCNTREF = 0;
                                stline.PREVIOUSATAXPRCOST = 0;
                                stline.PREVATAXPRCOSTCURR = 0;
                                stline.PRDORDTOTCOEF = 0;
                                stline.DEMPEGGEDAMNT = 0;
                                stline.STDUNITCOST = 0;
                                stline.STDRPUNITCOST = 0;
                                stline.COSTDIFFACCREF = 0;
                                stline.COSTDIFFCENREF = 0;
                                stline.TEXTINC = 0;
                                stline.ADDTAXDISCAMOUNT = 0;
                                stline.ORGLOGOID = "";
                                stline.EXIMFICHENO = "";
                                stline.EXIMFCTYPE = 0;
                                stline.TRANSEXPLINE = 0;
                                stline.INSEXPLINE = 0;
                                stline.EXIMWHFCREF = 0;
                                stline.EXIMWHLNREF = 0;
                                stline.EXIMFILEREF = 0;
                                stline.EXIMPROCNR = 0;
                                stline.EISRVDSTTYP = 0;
                                stline.MAINSTLNREF = 0;
                                stline.MADEOFSHRED = 0;
                                stline.FROMORDWITHPAY = 0;
                                stline.PROJECTREF = 0;
                                stline.STATUS = 0;
                                stline.DORESERVE = 0;
                                stline.POINTCAMPREFS1 = 0;
                                stline.POINTCAMPREFS2 = 0;
                                stline.POINTCAMPREFS3 = 0;
                                stline.POINTCAMPREFS4 = 0;
                                stline.CAMPPOINTS1 = 0;
                                stline.CAMPPOINTS2 = 0;
                                stline.CAMPPOINTS3 = 0;
                                stline.CAMPPOINTS4 = 0;
                                stline.CMPGLINEREFS1 = 0;
                                stline.CMPGLINEREFS2 = 0;
                                stline.CMPGLINEREFS3 = 0;
                                stline.CMPGLINEREFS4 = 0;
                                stline.PRCLISTREF = 0;
                                stline.PORDSYMOUTLN = 0;
                                // MONTH_ and YEAR_ come from the line's DATE_, so a receipt sent
                                // in a later month is filed under its own month.
                                stline.MONTH_ = short.Parse(satirZamani.Month.ToString());
                                stline.YEAR_ = short.Parse(satirZamani.Year.ToString());
                                stline.EXADDTAXRATE = 0;
                                stline.EXADDTAXCONVF = 0;
                                stline.EXADDTAXAREF = 0;
                                stline.EXADDTAXCREF = 0;
                                stline.OTHRADDTAXAREF = 0;
                                stline.OTHRADDTAXCREF = 0;
                                stline.EXADDTAXAMNT = 0;
                                stline.AFFECTCOLLATRL = 0;
                                stline.ALTPROMFLAG = 0;
                                stline.EIDISTFLNNR = 0;
                                stline.EXIMTYPE = 0;
                                stline.VARIANTREF = 0;
                                stline.CANDEDUCT = 0;
                                stline.OUTREMAMNT = 0;
                                stline.OUTREMCOST = 0;
                                stline.OUTREMCOSTCURR = 0;
                                stline.REFLVATACCREF = 0;
                                stline.REFLVATOTHACCREF = 0;
                                stline.PARENTLNREF = 0;
                                stline.AFFECTRISK = 1;
                                stline.INEFFECTIVECOST = 0;
                                stline.ADDTAXVATMATRAH = 0;
                                stline.REFLACCREF = 0;
                                stline.REFLOTHACCREF = 0;
                                stline.CAMPPAYDEFREF = 0;
                                stline.FAREGBINDDATE = null;
                                stline.RELTRANSLNREF = 0;
                                stline.FROMTRANSFER = 0;
                                stline.COSTDISTPRICE = 0;
                                stline.COSTDISTREPPRICE = 0;
                                stline.DIFFPRICEUFRS = 0;
                                stline.DIFFREPPRICEUFRS = 0;
                                stline.OUTCOSTUFRS = 0;
                                stline.OUTCOSTCURRUFRS = 0;
                                stline.DIFFPRCOSTUFRS = 0;
                                stline.DIFFPRCRCOSTUFRS = 0;
                                stline.RETCOSTUFRS = 0;
                                stline.RETCOSTCURRUFRS = 0;
                                stline.OUTREMCOSTUFRS = 0;
                                stline.OUTREMCOSTCURRUFRS = 0;
                                stline.INFIDXUFRS = 0;
                                stline.ADJPRICEUFRS = 0;
                                stline.ADJREPPRICEUFRS = 0;
                                stline.ADJPRCOSTUFRS = 0;
                                stline.ADJPRCRCOSTUFRS = 0;
                                stline.COSTDISTPRICEUFRS = 0;
                                stline.COSTDISTREPPRICEUFRS = 0;
                                stline.PURCHACCREFUFRS = 0;
                                stline.PURCHCENTREFUFRS = 0;
                                stline.COSACCREFUFRS = 0;
                                stline.COSCNTREFUFRS = 0;
                                stline.PROUTCOSTUFRSDIFF = 0;
                                stline.PROUTCOSTCRUFRSDIFF = 0;
                                stline.UNDERDEDUCTLIMIT = 0;
                                stline.GLOBALID = "";
                                stline.DEDUCTIONPART1 = 0;
                                stline.DEDUCTIONPART2 = 0;
                                stline.SPECODE2 = "";
                                stline.OFFERREF = 0;
                                stline.OFFTRANSREF = 0;
                                stline.VATEXCEPTREASON = "";
                                stline.PLNDEFSERILOTNO = "";
                                stline.PLNUNRSRVAMOUNT = 0;
                                stline.PORDCLSPLNUNRSRVAMNT = 0;
                                stline.LPRODRSRVSTAT = 0;
                                stline.FALINKTYPE = 0;
                                stline.DEDUCTCODE = "";
                                stline.UPDTHISLINE = 0;
                                stline.VATEXCEPTCODE = "";
                                stline.PORDERFICHENO = "";
                                stline.QPRODFCREF = 0;
                                stline.RELTRANSFCREF = 0;
                                stline.ATAXEXCEPTREASON = "";
                                stline.ATAXEXCEPTCODE = "";
                                stline.PRODORDERTYP = 0;
                                stline.SUBCONTORDERREF = 0;
                                stline.QPRODFCTYP = 0;
                                stline.PRDORDSLPLNRESERVE = 0;
                                stline.INFDATE = null;
                                stline.DESTSTATUS = 0;
                                stline.REGTYPREF = 0;
                                stline.FAPROFITACCREF = 0;
                                stline.FAPROFITCENTREF = 0;
                                stline.FALOSSACCREF = 0;
                                stline.FALOSSCENTREF = 0;
                                stline.CPACODE = "";
                                stline.GTIPCODE = "";
                                stline.PUBLICCOUNTRYREF = 0;
                                stline.QPRODITEMTYPE = 0;
                                stline.FUTMONTHCNT = 0;
                                stline.FUTMONTHBEGDATE = 0;
                                stline.QCTRANSFERREF = 0;
                                stline.QCTRANSFERAMNT = 0;
                                stline.FUTMONTHENDDATE = null;
                                stline.KKEGACCREF = 0;
                                stline.KKEGCENTREF = 0;
                                stline.MNTORDERFREF = 0;
                                stline.FAKKEGAMOUNT = 0;
                                stline.MIDDLEMANEXPTYP = 0;
                                stline.EXPRACCREF = 0;
                                stline.EXPRCNTRREF = 0;
                                stline.KKEGVATACCREF = 0;
                                stline.KKEGVATCENTREF = 0;
                                stline.MARKINGTAGNO = "";
                                stline.OWNER = "";
                                stline.TCKTAXNR = "";
                                stline.FUTMONTHBEGDATE_ = null;
                                stline.ADDTAXVATACCREF = 0;
                                stline.ADDTAXVATCENREF = 0;
                                stline.EXPDAYS = 0;
                                stline.CANCELLEDINVREF1 = 0;
                                stline.CANCELLEDINVREF2 = 0;
                                stline.CANCELLEDINVREF3 = 0;
                                stline.CANCELLEDINVREF4 = 0;
                                stline.FROMINTEGTYPE = 0;
                                stline.FROMINTEGREF = 0;
                                stline.TAXFREEACCREF = 0;
                                stline.TAXFREECNTRREF = 0;
                                stline.EISRVDSTADDTAXINC = 0;
                                stline.QCTRANSFERREF2 = 0;
                                stline.QCTRANSFERAMNT2 = 0;
                                stline.ITMDISC = 0;
                                stline.ADDTAXREF = 0;
                                stline.ADDTAXEFFECTKDV = 1;
                                stline.ADDTAXINLINENET = 0;
                                stline.ORDFICHECMREF = 0;
                                stline.COSCNTREFINFL = 0;
                                stline.PROUTCOSTINFLDIFF = 0;
                                stline.PROUTCOSTCRINFLDIFF = 0;
                                stline.PURCHACCREFINFL = 0;
                                stline.PURCHCENTREFINFL = 0;
                                stline.COSACCREFINFL = 0;
                                // The line is only kept in memory here; none of this receipt's
                                // lines is written until the batch insert after the loop.
                                stlineler.Add(stline);
                            }
                            // A fresh context from ContextGetirERP carries the batch insert,
                            // separate from logo.
                            ObroBexLogoModel lp = ContextGetirERP();
                            // EFBatchOperation.InsertAll writes all collected lines for this
                            // receipt in one bulk operation instead of one insert per line.
                            EFBatchOperation.For(lp, lp.LOGO_STLINE).InsertAll(stlineler);

                            // Everything in this block is follow-up work. Any exception inside it
                            // is caught by the empty catch below and ignored, so the receipt stays
                            // marked as sent and the loop moves on to the next receipt.
                            try
                            {
                                //E ARSIV FİŞ
                                DP_AYARLAR ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
                                // ayarlar is the first settings row. If there is none, reading
                                // FIS_GONDERIM_TURU throws and the e-archive step ends in the
                                // empty catch. Any value other than 1 takes this branch.
                                if (ayarlar.FIS_GONDERIM_TURU != 1)
                                {
                                    // GetValueOrDefault treats a null EARSIVDENT_AKTIF as false,
                                    // so the e-archive record is written only when the flag is
                                    // true.
                                    if (ayarlar.EARSIVDENT_AKTIF.GetValueOrDefault())
                                    {
                                        // The customer is found by the receipt's CLIENTREF. If no
                                        // customer matches, reading EINVOICETYP throws and the
                                        // step ends in the empty catch.
                                        DPV_CARILER carilerim = new CarilerViewRepository().GetAll(x => x.LOGICALREF == fis.CLIENTREF).FirstOrDefault();
                                        // A customer whose EINVOICETYP is 1 gets no e-archive
                                        // record; any other value gets one.
                                        if (carilerim.EINVOICETYP != 1)
                                        {
                                            // EARCHIVEDET_Hazirla receives the header's LOGICALREF
                                            // as both of its first two arguments, together with
                                            // the customer row. The record it returns is then
                                            // added through the repository.
                                            LOGO_EARCHIVEDET EArchiveDet = EARCHIVEDET_Hazirla(logoFis.LOGICALREF, logoFis.LOGICALREF, carilerim);
                                            new EarchiveRepository().Add(EArchiveDet);
                                        }
                                    }
                                }
                                else
                                {
                                    //e ARSİV SAVE
                                    if (ayarlar.EARSIVDENT_AKTIF.GetValueOrDefault())
                                    {
                                        DPV_CARILER carilerim = new CarilerViewRepository().GetAll(x => x.LOGICALREF == fis.CLIENTREF).FirstOrDefault();

                                        if (carilerim.EINVOICETYP != 1)
                                        {
                                        }
                                    }

                                }
                            }

                            catch
                            {

                            }
                        }

                    }

                    // Commit happens once, after every pending receipt has been processed or
                    // skipped.
                    transaction.Commit();
                }
                catch (Exception ex)
                {

                    // Rollback undoes the work done through this transaction. The exception is
                    // then rethrown with the original as InnerException, so the caller sees both
                    // the failure and its cause.
                    transaction.Rollback();
                    throw new Exception("TRUNCATE işlemi sırasında bir hata oluştu.", ex);

                }
            }
        }
    }
}
