/*
 * Copies receipts whose STATUS is still 0 from the DP_FIS tables into Logo stock-slip records: one
 * LOGO_STFICHE header for each receipt and one LOGO_STLINE row for each of its DP_FIS_HAREKETLERI
 * movements. A receipt is skipped when a Logo header with the same FICHENO already exists.
 * Otherwise its header totals are summed from the movements by splitting VAT out of each
 * VAT-inclusive TOTAL, the header is added, the receipt is set to STATUS 1, and the header is read
 * back so its LOGICALREF can link the lines to it. Depending on the first DP_AYARLAR row and the
 * customer's EINVOICETYP, an e-archive or e-invoice detail row may also be added, and any error in
 * that step is ignored. The lines are then bulk-inserted, and the whole run sits inside one
 * transaction on the context from ContextGetirERP, which is committed after the last receipt or
 * rolled back and rethrown on any error.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using ObroBex.DAL.Models;
using System.Data.Entity;
using ObroBex.DAL.Models.LogoModel;
using EntityFramework.Utilities;

namespace ObroBex.BLL
{
    public partial class OperasyonERP
    {

        /// <summary>
        /// Takes no input and returns nothing; all its work is in database writes. A receipt
        /// reaches Logo only while its STATUS is 0, and a successful transfer sets STATUS to 1, so
        /// running this again does not resend transferred receipts. A receipt skipped because its
        /// FICHENO already exists in Logo keeps STATUS 0, so every later run looks at it again.
        /// </summary>
        public void ToptanFisleriLogoyaGonder()
        {
            // This context is used only to open the transaction that frames the whole run; the
            // reads and writes go through separately created repository objects.
            var ctx = ContextGetirERP();
            // One transaction covers every receipt in the batch, so Commit happens only after the
            // last receipt and the first exception from any receipt leads to Rollback.
            using (var transaction = ctx.Database.BeginTransaction())
            {
                try
                {

                    // Pulls every pending receipt into memory at once; with no STATUS 0 rows the
                    // loop does nothing and the transaction is committed empty.
                    List<DP_FIS> fisler = new FisRepository().GetAll(a => a.STATUS == 0).ToList();

                    List<LOGO_STFICHE> insertFis = new List<LOGO_STFICHE>();

                    // Receipts are handled one at a time. The header for each is added before its
                    // lines are built, because the lines need the header's LOGICALREF.
                    foreach (DP_FIS fis in fisler)
                    {
                        // Duplicate guard: the Logo header view is searched by FICHENO, so a
                        // receipt number that already has any header there is not inserted a
                        // second time.
                        List<LOGO_STFICHE> logofislist = new LogoStficheViewRepository().GetAll(x => x.FICHENO == fis.FICHENO).ToList();

                        // Only a receipt with no matching Logo header is transferred; with one or
                        // more matches the else branch below runs, and it does nothing.
                        if (logofislist.Count < 1)
                        {
                            // Three running sums over the movements: VAT amount, VAT-inclusive
                            // amount, and VAT-exclusive amount.
                            double toplam_vergi = 0;
                            double toplam = 0;
                            double total = 0;

                            // Movements are tied to their receipt through FICHEREF equal to the
                            // receipt's LOGICALREF; a receipt with no movements yields zero
                            // totals.
                            List<DP_FIS_HAREKETLERI> fissatisListesi = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).ToList();

                            foreach (DP_FIS_HAREKETLERI Hareket in fissatisListesi)
                            {
                                // TOTAL and VAT are read with .Value, so a movement whose TOTAL or
                                // VAT is null throws InvalidOperationException, and the outer
                                // catch rolls back the whole run.
                                double vergidahil = Hareket.TOTAL.Value;
                                double vergisiz = Hareket.VAT.Value;

                                // VAT is treated as a percentage rate and removed from the
                                // VAT-inclusive TOTAL; for example, TOTAL 118 with VAT 18 gives
                                // 118 / 1.18 = 100. With VAT 0 the whole TOTAL counts as the
                                // VAT-exclusive part.
                                double tutarvergili = vergidahil / (1 + (vergisiz / 100));
                                // The VAT amount is whatever remains after the VAT-exclusive part
                                // is taken away; in the 118 and 18 example, 118 - 100 = 18.
                                double kdvdegeri = vergidahil - tutarvergili;
                            
                                // Across two movements (118 at 18% and 110 at 10%) the sums become
                                // toplam_vergi 28, toplam 228 and total 200.
                                toplam_vergi += kdvdegeri;
                                toplam += vergidahil;
                                total += tutarvergili;
                            }

                            // Header built for Logo; most fields get fixed zeros or empty strings,
                            // and the few that carry data come from the receipt or from the sums
                            // above.
                            LOGO_STFICHE logoFis = new LOGO_STFICHE();


                            // Each line built below uses the same TRCODE 8 as this header.
                            logoFis.TRCODE = 8;
                            // FICHENO is copied unchanged, and the duplicate check above and the
                            // read-back after insert both search by this value.
                            logoFis.FICHENO = fis.FICHENO;
                            // Only the date part of fis.DATE_ is kept. If DATE_ is null,
                            // DateTime.Now is used instead.
                            DateTime ftime = fis.DATE_ ?? DateTime.Now;
                            logoFis.DATE_ = ftime.Date;
                            // Packs the receipt time into one integer: hour times 2^24, plus
                            // minute times 2^16, plus second times 2^8, with the low byte left 0.
                            // For example, 14:30:15 gives 234881024 + 1966080 + 3840 = 236850944.
                            // Milliseconds are dropped.
                            logoFis.FTIME = (ftime.Hour * 65536 * 256) + (ftime.Minute * 65536) + (ftime.Second * 256);
                            // This copied DOCODE does not last; the assignment further down
                            // replaces it with the ZNO and Z_SIRANO value.
                            logoFis.DOCODE = fis.DOCODE;
                            logoFis.SPECODE = fis.SPECODE;
                            logoFis.CYPHCODE = fis.CYPHCODE;
                            logoFis.CLIENTREF = fis.CLIENTREF;
                            logoFis.SOURCEINDEX = fis.SOURCEINDEX;
                            // GROSSTOTAL is copied from the receipt as is, while TOTALVAT and
                            // NETTOTAL come from the sums of the movement lines.
                            logoFis.GROSSTOTAL = fis.GROSSTOTAL;
                            // TOTALVAT is the sum of the VAT split out of each movement, 28 in the
                            // two-movement example.
                            logoFis.TOTALVAT = toplam_vergi;
                            // NETTOTAL is given the VAT-inclusive sum (toplam), 228 in the
                            // two-movement example, and TOTALDISCOUNTED below gets the same value.
                            logoFis.NETTOTAL = toplam;
                            logoFis.GENEXP1 = fis.GENEXP1;
                            logoFis.GENEXP2 = fis.GENEXP2;
                            logoFis.GENEXP3 = fis.GENEXP3;
                            logoFis.GENEXP4 = fis.GENEXP4;
                            logoFis.GENEXP5 = fis.GENEXP5;
                            logoFis.DEPARTMENT = fis.DEPARTMENT;
                            logoFis.SALESMANREF = fis.SALESMANREF;
                            logoFis.FACTORYNR = fis.FACTORYNR;
                            // This copy of the receipt's STATUS is replaced by the fixed 0
                            // assigned further down, so the Logo header always gets STATUS 0.
                            logoFis.STATUS = fis.STATUS;
                            logoFis.EINVOICE = fis.EINVOICE;
                            // This PROFILEID copy is also replaced later, by a fixed 0.
                            logoFis.PROFILEID = fis.PROFILEID;
                            logoFis.GUID = fis.GUID;
                            logoFis.SALESMANREF = fis.SALESMANREF;
                            // DOCODE becomes ZNO and Z_SIRANO joined by a hyphen; for example, ZNO
                            // "12" and Z_SIRANO 5 give "12-5". A null ZNO concatenates as an empty
                            // string and gives "-5".
                            logoFis.DOCODE = fis.ZNO + "-" + fis.Z_SIRANO.ToString();
                            // SPECODE holds the receipt's PAYMENTTYPE rendered as text, replacing
                            // the SPECODE copied above.
                            logoFis.SPECODE = fis.PAYMENTTYPE.ToString();
                            logoFis.SALESMANREF = fis.SALESMANREF;
                            logoFis.IOCODE = 3;
                            logoFis.GRPCODE = 2;
                            logoFis.INVOICEREF = 0;
                            logoFis.INVNO = "";
                            logoFis.RECVREF = 0;
                            logoFis.ACCOUNTREF = 0;
                            logoFis.CENTERREF = 0;
                            logoFis.PRODORDERREF = 0;
                            logoFis.PORDERFICHENO = "";
                            logoFis.SOURCETYPE = (short)0;
                            logoFis.SOURCEWSREF = 0;
                            logoFis.SOURCEPOLNREF = 0;
                            logoFis.SOURCECOSTGRP = (short)0;
                            logoFis.DESTTYPE = (short)0;
                            logoFis.DESTINDEX = (short)0;
                            logoFis.DESTWSREF = 0;
                            logoFis.DESTPOLNREF = 0;
                            logoFis.BRANCH = (short)0;
                            logoFis.COMPBRANCH = (short)0;
                            logoFis.COMPDEPARTMENT = (short)0;
                            logoFis.COMPFACTORY = (short)0;
                            logoFis.PRODSTAT = (short)0;
                            logoFis.DEVIR = (short)0;
                            logoFis.CANCELLED = (short)0;
                            logoFis.BILLED = (short)0;
                            logoFis.ACCOUNTED = (short)0;
                            logoFis.UPDCURR = (short)0;
                            logoFis.INUSE = (short)0;
                            logoFis.INVKIND = (short)0;
                            logoFis.ADDDISCOUNTS = 0.0;
                            logoFis.TOTALDISCOUNTS = 0.0;
                            // TOTALDISCOUNTED equals NETTOTAL because no discounts are applied
                            // here (ADDDISCOUNTS and TOTALDISCOUNTS are 0).
                            logoFis.TOTALDISCOUNTED = toplam;
                            logoFis.ADDEXPENSES = 0.0;
                            logoFis.TOTALEXPENSES = 0.0;
                            logoFis.TOTALADDTAX = 0.0;
                            logoFis.TOTALDEPOZITO = 0.0;
                            logoFis.TOTALPROMOTIONS = 0.0;
                            // These empty strings overwrite the GENEXP1 to GENEXP5 values copied
                            // from the receipt above, so the header ends up with all six GENEXP
                            // fields empty.
                            logoFis.GENEXP1 = string.Empty;
                            logoFis.GENEXP2 = string.Empty;
                            logoFis.GENEXP3 = string.Empty;
                            logoFis.GENEXP4 = string.Empty;
                            logoFis.GENEXP5 = string.Empty;
                            logoFis.GENEXP6 = string.Empty;
                            logoFis.REPORTNET = 0.0;
                            logoFis.EXTENREF = 0;
                            logoFis.PAYDEFREF = 0;
                            logoFis.PRINTCNT = (short)0;
                            logoFis.FICHECNT = (short)0;
                            logoFis.ACCFICHEREF = 0;
                            logoFis.CAPIBLOCK_CREATEDBY = (short)1;
                            // The creation stamp comes from the machine clock when the header is
                            // built, not from the receipt's date.
                            logoFis.CAPIBLOCK_CREADEDDATE = DateTime.Now;
                            // The int hour, minute and second are turned into short by going
                            // through their text; the ranges 0 to 23 and 0 to 59 always fit in a
                            // short.
                            logoFis.CAPIBLOCK_CREATEDHOUR = short.Parse(DateTime.Now.Hour.ToString());
                            logoFis.CAPIBLOCK_CREATEDMIN = short.Parse(DateTime.Now.Minute.ToString());
                            logoFis.CAPIBLOCK_CREATEDSEC = short.Parse(DateTime.Now.Second.ToString());
                            logoFis.CAPIBLOCK_MODIFIEDBY = (short)0;
                            logoFis.CAPIBLOCK_MODIFIEDDATE = null;
                            logoFis.CAPIBLOCK_MODIFIEDHOUR = (short)0;
                            logoFis.CAPIBLOCK_MODIFIEDMIN = (short)0;
                            logoFis.CAPIBLOCK_MODIFIEDSEC = (short)0;
                            logoFis.CANCELLEDACC = (short)0;
                            logoFis.SHPTYPCOD = string.Empty;
                            logoFis.SHPAGNCOD = string.Empty;
                            logoFis.TRACKNR = "";
                            logoFis.GENEXCTYP = (short)1;
                            logoFis.LINEEXCTYP = (short)0;
                            logoFis.TRADINGGRP = string.Empty;
                            logoFis.TEXTINC = (short)0;
                            logoFis.SITEID = (short)0;
                            logoFis.RECSTATUS = (short)0;
                            logoFis.ORGLOGICREF = 0;
                            logoFis.WFSTATUS = 0;
                            logoFis.SHIPINFOREF = 0;
                            logoFis.DISTORDERREF = 0;
                            logoFis.SENDCNT = (short)0;
                            logoFis.DLVCLIENT = (short)0;
                            logoFis.DOCTRACKINGNR = string.Empty;
                            logoFis.ADDTAXCALC = (short)0;
                            logoFis.UGIRTRACKINGNO = string.Empty;
                            logoFis.QPRODFCREF = 0;
                            logoFis.VAACCREF = 0;
                            logoFis.VACENTERREF = 0;
                            logoFis.ORGLOGOID = string.Empty;
                            logoFis.FROMEXIM = (short)0;
                            logoFis.FRGTYPCOD = string.Empty;
                            logoFis.TRCURR = (short)0;
                            logoFis.TRRATE = 0.0;
                            logoFis.TRNET = 0.0;
                            logoFis.EXIMWHFCREF = 0;
                            logoFis.EXIMFCTYPE = (short)0;
                            logoFis.MAINSTFCREF = 0;
                            logoFis.FROMORDWITHPAY = (short)0;
                            logoFis.PROJECTREF = 0;
                            logoFis.WFLOWCRDREF = 0;
                            // This fixed 0 is the STATUS the Logo header is saved with; it is
                            // separate from the receipt's own STATUS, which is set to 1 after the
                            // insert.
                            logoFis.STATUS = (short)0;
                            logoFis.UPDTRCURR = (short)0;
                            logoFis.TOTALADDTAX = 0.0;
                            logoFis.AFFECTCOLLATRL = (short)0;
                            logoFis.GRPFIRMTRANS = (short)0;
                            logoFis.AFFECTRISK = (short)1;
                            logoFis.DISPSTATUS = (short)1;
                            logoFis.APPROVE = (short)0;
                            logoFis.APPROVEDATE = new DateTime?();
                            logoFis.CANTCREDEDUCT = (short)0;
                            // Unlike DATE_, which keeps only the date of the receipt, SHIPDATE and
                            // DOCDATE keep the current date and time of the run.
                            logoFis.SHIPDATE = DateTime.Now;
                            // SHIPTIME reuses the packed receipt time from FTIME, so it reflects
                            // the receipt's clock time rather than SHIPDATE's.
                            logoFis.SHIPTIME = logoFis.FTIME;
                            logoFis.ENTRUSTDEVIR = (short)0;
                            logoFis.RELTRANSFCREF = 0;
                            logoFis.FROMTRANSFER = (short)0;
                            logoFis.GLOBALID = string.Empty;
                            logoFis.COMPSTFCREF = 0;
                            logoFis.COMPINVREF = 0;
                            logoFis.TOTALSERVICES = 0.0;
                            logoFis.CAMPAIGNCODE = string.Empty;
                            logoFis.OFFERREF = 0;
                            logoFis.EINVOICETYP = (short)0;
                            logoFis.NOCALCULATE = (short)0;
                            logoFis.PRODORDERTYP = (short)0;
                            logoFis.QPRODFCTYP = (short)0;
                            logoFis.PRINTDATE = new DateTime?();
                            logoFis.PRDORDSLPLNRESERVE = (short)0;
                            logoFis.CONTROLINFO = (short)0;
                            logoFis.EDESPATCH = (short)0;
                            logoFis.DOCDATE = DateTime.Now;
                            logoFis.DOCTIME = 0;
                            logoFis.EDESPSTATUS = (short)0;
                            // Replaces the PROFILEID copied from the receipt, so the header always
                            // gets 0 here.
                            logoFis.PROFILEID = (short)0;
                            logoFis.DEDUCTIONPART1 = (short)2;
                            logoFis.DEDUCTIONPART2 = (short)3;
                            logoFis.DELIVERYCODE = string.Empty;
                            logoFis.DESTSTATUS = (short)0;
                            logoFis.CANCELEXP = string.Empty;
                            logoFis.UNDOEXP = string.Empty;
                            logoFis.CANCELDATE = new DateTime?();
                            logoFis.CREATEWHERE = (short)0;
                            logoFis.PUBLICBNACCREF = 0;
                            logoFis.ACCEPTEINVPUBLIC = (short)0;
                            logoFis.VATEXCEPTCODE = string.Empty;
                            logoFis.VATEXCEPTREASON = string.Empty;
                            logoFis.ATAXEXCEPTCODE = string.Empty;
                            logoFis.ATAXEXCEPTREASON = string.Empty;
                            logoFis.TAXFREECHX = (short)0;
                            logoFis.MNTORDERFREF = 0;
                            logoFis.DEDUCTIONPART1 = (short)2;
                            logoFis.DEDUCTIONPART2 = (short)3;
                            logoFis.TOTALEXADDTAX = 0.0;
                           
                           
                            // Adds the header first, because the lines below need the LOGICALREF
                            // it is given in the database.
                            new LogoStficheViewRepository().Add(logoFis);

                            // Marking the receipt as STATUS 1 is what keeps the STATUS 0 query on
                            // later runs from picking it up again.
                            fis.STATUS = 1;
                            new FisRepository().Update(fis);

                            // Reads the header back by FICHENO to get its LOGICALREF. If nothing
                            // is found, logoFisStocks is null and the first line's STFICHEREF
                            // assignment throws, which the outer catch turns into a rollback.
                            LOGO_STFICHE logoFisStocks = new LogoStficheViewRepository().GetAll(a => a.FICHENO == logoFis.FICHENO).FirstOrDefault();

                            // Loads the same movements again with the same FICHEREF filter as the
                            // totals loop, this time to build one Logo line for each.
                            List<DP_FIS_HAREKETLERI> fissatislar = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).ToList();

                            // Holds all lines of this receipt so they can be inserted together in
                            // one batch after the e-document step.
                            List<LOGO_STLINE> satirlar = new List<LOGO_STLINE>();

                            foreach (DP_FIS_HAREKETLERI fissatis in fissatislar)
                            {


                                LOGO_STLINE satir = new LOGO_STLINE();

                                // Links each line to its header through the LOGICALREF read back
                                // above.
                                satir.STFICHEREF = logoFisStocks.LOGICALREF;
                                // The Logo stock reference is taken from the movement's
                                // STOCK_ERP_ID.
                                satir.STOCKREF = fissatis.STOCK_ERP_ID;
                                satir.LINETYPE = fissatis.LINETYPE;
                                satir.TRCODE = 8;
                                // As with the header, a line with a null DATE_ falls back to
                                // DateTime.Now here.
                                satir.DATE_ = (fissatis.DATE_ ?? DateTime.Now).Date;
                                satir.SOURCEINDEX = fissatis.SOURCEINDEX;
                                satir.FACTORYNR = fissatis.FACTORYNR;
                                satir.IOCODE = fissatis.IOCODE;
                                satir.STFICHELNNO = fissatis.STFICHELNNO;
                                satir.CLIENTREF = fissatis.CLIENTREF;
                                satir.SPECODE = fissatis.SPECODE;
                                // AMOUNT is copied as is; PRPRICE is fixed at 0.
                                satir.AMOUNT = fissatis.AMOUNT;
                                satir.PRPRICE = 0.0;

                                    // Same VAT split as in the totals loop, applied to this
                                    // movement's TOTAL; null TOTAL or VAT throws and rolls back
                                    // the run.
                                    double vergidahilfistotal = fissatis.TOTAL.Value;
                                    double vergifistotal = fissatis.VAT.Value;

                                    // For TOTAL 118 and VAT 18 this gives 100, which goes into
                                    // both TOTAL and VATMATRAH.
                                    double vergisizfistotal = vergidahilfistotal / (1 + (vergifistotal / 100));

                                // The unit price is also given as VAT-inclusive and goes through
                                // the same split; for example, PRICE 59 with VAT 18 gives 50. A
                                // null PRICE throws.
                                double vergidahilprice = fissatis.PRICE.Value;
                                double vergiprice = fissatis.VAT.Value;
                                double vergisizprice = vergidahilprice / (1 + (vergiprice / 100));


                                // The line TOTAL and PRICE are stored without VAT, while VATINC
                                // below is set to 1.
                                satir.TOTAL = vergisizfistotal;
                                satir.PRICE = vergisizprice;
                                satir.VAT = fissatis.VAT;
                                satir.VATINC = (short)1;
                                // VATMATRAH holds the VAT-exclusive line total, the same value as
                                // TOTAL.
                                satir.VATMATRAH = vergisizfistotal;
                                // VATAMNT is the VAT portion of the line, 118 - 100 = 18 in the
                                // example; across the lines these add up to the header's TOTALVAT.
                                satir.VATAMNT =  (vergidahilfistotal- vergisizfistotal);
                                satir.UOMREF = fissatis.UOMREF;
                                satir.USREF = fissatis.USREF;
                                satir.UINFO1 = fissatis.UINFO1;
                                satir.UINFO2 = fissatis.UINFO2;
                                satir.UINFO3 = fissatis.UINFO3;
                                satir.UINFO4 = fissatis.UINFO4;
                                satir.UINFO5 = fissatis.UINFO5;
                                satir.UINFO6 = fissatis.UINFO6;
                                satir.UINFO7 = fissatis.UINFO7;
                                satir.UINFO8 = fissatis.UINFO8;
                                satir.SALESMANREF = fissatis.SALESMANREF;
                                satir.GUID = fissatis.GUID;
                                // A null ACIKLAMA is stored as an empty string, so LINEEXP is
                                // never null.
                                satir.LINEEXP = fissatis.ACIKLAMA == null ? "" : fissatis.ACIKLAMA;
                                satir.OUTCOST = fissatis.OUTCOST;
                                // LINENET comes from the movement's own VATMATRAH rounded to 3
                                // decimals (for example 100.12345 becomes 100.123), not from the
                                // split computed above. Math.Round by default rounds exact
                                // midpoints to the even digit, and a null VATMATRAH throws.
                                satir.LINENET = Math.Round(fissatis.VATMATRAH.Value, 3);
                                satir.PREVLINEREF = 0;
                                satir.PREVLINENO = (short)0;
                                satir.DETLINE = (short)0;
                                // Each line gets its own packed FTIME from its own DATE_, using
                                // the same hour, minute and second formula as the header; a null
                                // DATE_ uses the current time.
                                DateTime satirtime = fissatis.DATE_ ?? DateTime.Now;
                                satir.FTIME = (satirtime.Hour * 65536 * 256) + (satirtime.Minute * 65536) + (satirtime.Second * 256);
                                satir.GLOBTRANS = (short)0;
                                satir.CALCTYPE = (short)0;
                                satir.PRODORDERREF = 0;
                                satir.SOURCETYPE = (short)0;
                                satir.SOURCECOSTGRP = (short)0;
                                satir.SOURCEWSREF = 0;
                                satir.SOURCEPOLNREF = 0;
                                satir.DESTTYPE = (short)0;
                                satir.DESTINDEX = (short)0;
                                satir.DESTCOSTGRP = (short)0;
                                satir.DESTWSREF = 0;
                                satir.DESTPOLNREF = 0;
                                satir.INVOICEREF = 0;
                                satir.INVOICELNNO = (short)0;
                                satir.ORDTRANSREF = 0;
                                satir.ORDFICHEREF = 0;
                                satir.CENTERREF = 0;
                                satir.ACCOUNTREF = 0;
                                satir.VATACCREF = 0;
                                satir.VATCENTERREF = 0;
                                satir.PRACCREF = 0;
                                satir.PRCENTERREF = 0;
                                satir.PRVATACCREF = 0;
                                satir.PRVATCENREF = 0;
                                satir.PROMREF = 0;
                                satir.PAYDEFREF = 0;
                                satir.DELVRYCODE = string.Empty;
                                satir.PRCURR = (short)160;
                                satir.TRCURR = (short)0;
                                satir.TRRATE = 0.0;
                                satir.REPORTRATE = 0.0;
                                satir.DISTCOST = 0.0;
                                satir.DISTDISC = 0.0;
                                satir.DISTEXP = 0.0;
                                satir.DISTPROM = 0.0;
                                satir.DISCPER = 0.0;
                                satir.PLNAMOUNT = 0.0;
                                satir.BILLEDITEM = 0;
                                satir.BILLED = (short)0;
                                satir.CPSTFLAG = (short)0;
                                satir.RETCOSTTYPE = (short)0;
                                satir.SOURCELINK = 0;
                                satir.RETCOST = 0.0;
                                satir.RETCOSTCURR = 0.0;
                                satir.OUTCOSTCURR = 0.0;
                                satir.RETAMOUNT = 0.0;
                                satir.FAREGREF = 0;
                                satir.FAATTRIB = (short)0;
                                satir.CANCELLED = (short)0;
                                satir.DISTADDEXP = 0.0;
                                satir.FADACCREF = 0;
                                satir.FADCENTERREF = 0;
                                satir.FARACCREF = 0;
                                satir.FARCENTERREF = 0;
                                satir.DIFFPRICE = 0.0;
                                satir.DIFFPRCOST = 0.0;
                                satir.DECPRDIFF = (short)0;
                                satir.LPRODSTAT = (short)0;
                                satir.PRDEXPTOTAL = 0.0;
                                satir.DIFFREPPRICE = 0.0;
                                satir.DIFFPRCRCOST = 0.0;
                                satir.FAPLACCREF = 0;
                                satir.FAPLCENTERREF = 0;
                                satir.OUTPUTIDCODE = string.Empty;
                                satir.DREF = 0;
                                satir.COSTRATE = 0.0;
                                satir.XPRICEUPD = (short)0;
                                satir.XPRICE = 0.0;
                                satir.XREPRATE = 0.0;
                                satir.DISTCOEF = 0.0;
                                satir.TRANSQCOK = (short)0;
                                satir.SITEID = (short)0;
                                satir.RECSTATUS = (short)0;
                                satir.ORGLOGICREF = 0;
                                satir.WFSTATUS = 0;
                                satir.POLINEREF = 0;
                                satir.PLNSTTRANSREF = 0;
                                satir.NETDISCFLAG = (short)0;
                                satir.NETDISCPERC = 0.0;
                                satir.NETDISCAMNT = 0.0;
                                satir.VATCALCDIFF = 0.0;
                                satir.CONDITIONREF = 0;
                                satir.DISTORDERREF = 0;
                                satir.DISTORDLINEREF = 0;
                                satir.CAMPAIGNREFS1 = 0;
                                satir.CAMPAIGNREFS2 = 0;
                                satir.CAMPAIGNREFS3 = 0;
                                satir.CAMPAIGNREFS4 = 0;
                                satir.CAMPAIGNREFS5 = 0;
                                satir.POINTCAMPREF = 0;
                                satir.CAMPPOINT = 0.0;
                                satir.PROMCLASITEMREF = 0;
                                satir.CMPGLINEREF = 0;
                                satir.PLNSTTRANSPERNR = 0;
                                satir.PORDCLSPLNAMNT = 0.0;
                                satir.VENDCOMM = 0.0;
                                satir.PREVIOUSOUTCOST = 0.0;
                                satir.COSTOFSALEACCREF = 0;
                                satir.PURCHACCREF = 0;
                                satir.COSTOFSALECNTREF = 0;
                                satir.PURCHCENTREF = 0;
                                satir.PREVOUTCOSTCURR = 0.0;
                                satir.ABVATAMOUNT = 0.0;
                                satir.ABVATSTATUS = 0;
                                satir.PRRATE = 0.0;
                                satir.ADDTAXRATE = 0.0;
                                satir.ADDTAXCONVFACT = 0.0;
                                satir.ADDTAXAMOUNT = 0.0;
                                satir.ADDTAXPRCOST = 0.0;
                                satir.ADDTAXRETCOST = 0.0;
                                satir.ADDTAXRETCOSTCURR = 0.0;
                                satir.GROSSUINFO1 = 0.0;
                                satir.GROSSUINFO2 = 0.0;
                                satir.ADDTAXPRCOSTCURR = 0.0;
                                satir.ADDTAXACCREF = 0;
                                satir.ADDTAXCENTERREF = 0;
                                satir.ADDTAXAMNTISUPD = (short)0;
                                satir.INFIDX = 0.0;
                                satir.ADDTAXCOSACCREF = 0;
                                satir.ADDTAXCOSCNTREF = 0;
                                satir.PREVIOUSATAXPRCOST = 0.0;
                                satir.PREVATAXPRCOSTCURR = 0.0;
                                satir.PRDORDTOTCOEF = 0.0;
                                satir.DEMPEGGEDAMNT = 0.0;
                                satir.STDUNITCOST = 0.0;
                                satir.STDRPUNITCOST = 0.0;
                                satir.COSTDIFFACCREF = 0;
                                satir.COSTDIFFCENREF = 0;
                                satir.TEXTINC = (short)0;
                                satir.ADDTAXDISCAMOUNT = 0.0;
                                satir.ORGLOGOID = string.Empty;
                                satir.EXIMFICHENO = string.Empty;
                                satir.EXIMFCTYPE = (short)0;
                                satir.TRANSEXPLINE = (short)0;
                                satir.INSEXPLINE = (short)0;
                                satir.EXIMWHFCREF = 0;
                                satir.EXIMWHLNREF = 0;
                                satir.EXIMFILEREF = 0;
                                satir.EXIMPROCNR = (short)0;
                                satir.EISRVDSTTYP = (short)0;
                                satir.MAINSTLNREF = 0;
                                satir.MADEOFSHRED = (short)0;
                                satir.FROMORDWITHPAY = (short)0;
                                satir.PROJECTREF = 0;
                                satir.STATUS = (short)0;
                                satir.DORESERVE = (short)0;
                                satir.POINTCAMPREFS1 = 0;
                                satir.POINTCAMPREFS2 = 0;
                                satir.POINTCAMPREFS3 = 0;
                                satir.POINTCAMPREFS4 = 0;
                                satir.CAMPPOINTS1 = 0.0;
                                satir.CAMPPOINTS2 = 0.0;
                                satir.CAMPPOINTS3 = 0.0;
                                satir.CAMPPOINTS4 = 0.0;
                                satir.CMPGLINEREFS1 = 0;
                                satir.CMPGLINEREFS2 = 0;
                                satir.CMPGLINEREFS3 = 0;
                                satir.CMPGLINEREFS4 = 0;
                                satir.PRCLISTREF = 0;
                                satir.PORDSYMOUTLN = (short)0;
                                // MONTH_ and YEAR_ are taken from the date of the receipt line,
                                // or from when the program runs if the line has no date.
                                satir.MONTH_ = short.Parse((fissatis.DATE_ ?? DateTime.Now).Month.ToString());
                                satir.YEAR_ = short.Parse((fissatis.DATE_ ?? DateTime.Now).Year.ToString());
                                satir.EXADDTAXRATE = 0.0;
                                satir.EXADDTAXCONVF = 0.0;
                                satir.EXADDTAXAREF = 0;
                                satir.EXADDTAXCREF = 0;
                                satir.OTHRADDTAXAREF = 0;
                                satir.OTHRADDTAXCREF = 0;
                                satir.EXADDTAXAMNT = 0.0;
                                satir.AFFECTCOLLATRL = (short)0;
                                satir.ALTPROMFLAG = (short)0;
                                satir.EIDISTFLNNR = (short)0;
                                satir.EXIMTYPE = (short)0;
                                satir.VARIANTREF = 0;
                                satir.CANDEDUCT = (short)0;
                                satir.OUTREMAMNT = 0.0;
                                satir.OUTREMCOST = 0.0;
                                satir.OUTREMCOSTCURR = 0.0;
                                satir.REFLVATACCREF = 0;
                                satir.REFLVATOTHACCREF = 0;
                                satir.PARENTLNREF = 0;
                                // AFFECTRISK is set to 1, the same value as on the header.
                                satir.AFFECTRISK = (short)1;
                                satir.INEFFECTIVECOST = (short)0;
                                satir.ADDTAXVATMATRAH = 0.0;
                                satir.REFLACCREF = 0;
                                satir.REFLOTHACCREF = 0;
                                satir.CAMPPAYDEFREF = 0;
                                satir.FAREGBINDDATE = new DateTime?();
                                satir.RELTRANSLNREF = 0;
                                satir.FROMTRANSFER = (short)0;
                                satir.COSTDISTPRICE = 0.0;
                                satir.COSTDISTREPPRICE = 0.0;
                                satir.DIFFPRICEUFRS = 0.0;
                                satir.DIFFREPPRICEUFRS = 0.0;
                                satir.OUTCOSTUFRS = 0.0;
                                satir.OUTCOSTCURRUFRS = 0.0;
                                satir.DIFFPRCOSTUFRS = 0.0;
                                satir.DIFFPRCRCOSTUFRS = 0.0;
                                satir.RETCOSTUFRS = 0.0;
                                satir.RETCOSTCURRUFRS = 0.0;
                                satir.OUTREMCOSTUFRS = 0.0;
                                satir.OUTREMCOSTCURRUFRS = 0.0;
                                satir.INFIDXUFRS = 0.0;
                                satir.ADJPRICEUFRS = 0.0;
                                satir.ADJREPPRICEUFRS = 0.0;
                                satir.ADJPRCOSTUFRS = 0.0;
                                satir.ADJPRCRCOSTUFRS = 0.0;
                                satir.COSTDISTPRICEUFRS = 0.0;
                                satir.COSTDISTREPPRICEUFRS = 0.0;
                                satir.PURCHACCREFUFRS = 0;
                                satir.PURCHCENTREFUFRS = 0;
                                satir.COSACCREFUFRS = 0;
                                satir.COSCNTREFUFRS = 0;
                                satir.PROUTCOSTUFRSDIFF = 0.0;
                                satir.PROUTCOSTCRUFRSDIFF = 0.0;
                                satir.UNDERDEDUCTLIMIT = (short)0;
                                satir.GLOBALID = string.Empty;
                                satir.DEDUCTIONPART1 = (short)0;
                                satir.DEDUCTIONPART2 = (short)0;
                                satir.SPECODE2 = string.Empty;
                                satir.OFFERREF = 0;
                                satir.OFFTRANSREF = 0;
                                satir.VATEXCEPTREASON = string.Empty;
                                satir.PLNDEFSERILOTNO = string.Empty;
                                satir.PLNUNRSRVAMOUNT = 0.0;
                                satir.PORDCLSPLNUNRSRVAMNT = 0.0;
                                satir.LPRODRSRVSTAT = (short)0;
                                satir.FALINKTYPE = (short)0;
                                satir.DEDUCTCODE = string.Empty;
                                satir.UPDTHISLINE = (short)0;
                                satir.VATEXCEPTCODE = string.Empty;
                                satir.PORDERFICHENO = string.Empty;
                                satir.QPRODFCREF = 0;
                                satir.RELTRANSFCREF = 0;
                                satir.ATAXEXCEPTREASON = string.Empty;
                                satir.ATAXEXCEPTCODE = string.Empty;
                                satir.PRODORDERTYP = (short)0;
                                satir.SUBCONTORDERREF = 0;
                                satir.QPRODFCTYP = (short)0;
                                satir.PRDORDSLPLNRESERVE = (short)0;
                                satir.INFDATE = new DateTime?();
                                satir.DESTSTATUS = (short)0;
                                satir.REGTYPREF = 0;
                                satir.FAPROFITACCREF = 0;
                                satir.FAPROFITCENTREF = 0;
                                satir.FALOSSACCREF = 0;
                                satir.FALOSSCENTREF = 0;
                                satir.CPACODE = string.Empty;
                                satir.GTIPCODE = string.Empty;
                                satir.PUBLICCOUNTRYREF = 0;
                                satir.QPRODITEMTYPE = (short)0;
                                satir.FUTMONTHCNT = (short)0;
                                satir.FUTMONTHBEGDATE = 0;
                                satir.QCTRANSFERREF = 0;
                                satir.QCTRANSFERAMNT = 0.0;
                                satir.FUTMONTHENDDATE = new DateTime?();
                                satir.KKEGACCREF = 0;
                                satir.KKEGCENTREF = 0;
                                satir.MNTORDERFREF = 0;
                                satir.FAKKEGAMOUNT = 0.0;
                                satir.MIDDLEMANEXPTYP = (short)0;
                                satir.EXPRACCREF = 0;
                                satir.EXPRCNTRREF = 0;
                                satir.KKEGVATACCREF = 0;
                                satir.KKEGVATCENTREF = 0;
                                satir.MARKINGTAGNO = string.Empty;
                                satir.OWNER = string.Empty;
                                satir.TCKTAXNR = string.Empty;
                                satir.FUTMONTHBEGDATE_ = new DateTime?();
                                satir.ADDTAXVATACCREF = 0;
                                satir.ADDTAXVATCENREF = 0;
                                satir.EXPDAYS = (short)0;
                                satir.CANCELLEDINVREF1 = 0;
                                satir.CANCELLEDINVREF2 = 0;
                                satir.CANCELLEDINVREF3 = 0;
                                satir.CANCELLEDINVREF4 = 0;
                                satir.FROMINTEGTYPE = (short)0;
                                satir.FROMINTEGREF = 0;
                                satir.TAXFREEACCREF = 0;
                                satir.TAXFREECNTRREF = 0;
                                satir.EISRVDSTADDTAXINC = (short)0;
                                satir.QCTRANSFERREF2 = 0;
                                satir.QCTRANSFERAMNT2 = 0.0;
                                satir.ITMDISC = (short)0;
                                satir.ADDTAXREF = 0;
                                satir.ADDTAXEFFECTKDV = (short)1;
                                satir.ADDTAXINLINENET = (short)0;
                                satir.ORDFICHECMREF = 0;
                                satir.COSCNTREFINFL = 0;
                                satir.PROUTCOSTINFLDIFF = 0.0;
                                satir.PROUTCOSTCRINFLDIFF = 0.0;
                                satir.PURCHACCREFINFL = 0;
                                satir.PURCHCENTREFINFL = 0;
                                satir.COSACCREFINFL = 0;

                                // The line is only collected here; nothing is written until the
                                // batch insert after the e-document step.
                                satirlar.Add(satir);
                            }

                            // Any exception in this block, such as a missing settings row, a
                            // missing customer or a failed detail insert, is discarded, so the
                            // receipt still gets its lines inserted.
                            try
                            {
                                // Only the first settings row is consulted; if the table is empty,
                                // ayarlar is null and the next line throws into the empty catch.
                                DP_AYARLAR ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
                                // When FIS_GONDERIM_TURU is 1 the empty else branch runs and no
                                // e-document detail row is added; any other value goes on to the
                                // EARSIVDENT_AKTIF check.
                                if(ayarlar.FIS_GONDERIM_TURU != 1)
                                {

                                    // The detail row is added only when EARSIVDENT_AKTIF is true.
                                    if (ayarlar.EARSIVDENT_AKTIF== true)
                                    {
                                        // The customer is looked up by the receipt's CLIENTREF; if
                                        // none is found, cari is null and the EINVOICETYP check
                                        // throws into the empty catch.
                                        DPV_CARILER cari = new CarilerViewRepository().GetAll(x => x.LOGICALREF == fis.CLIENTREF).FirstOrDefault();
                                        // Customers whose EINVOICETYP is not 1 get an e-archive
                                        // detail row; those with 1 get an e-invoice detail row
                                        // instead.
                                        if(cari.EINVOICETYP !=1)
                                        {        
                                            LOGO_EARCHIVEDET earsivdet = new LOGO_EARCHIVEDET();
                                            // The object created on the previous line is replaced
                                            // by the one EARCHIVEDET_Hazirla returns, which is
                                            // given the header's LOGICALREF for both of its first
                                            // two arguments together with the customer.
                                            earsivdet = EARCHIVEDET_Hazirla(logoFis.LOGICALREF, logoFis.LOGICALREF, cari);
                                            new EarchiveRepository().Add(earsivdet);
                                        }
                                        else
                                        {
                                            LOGO_EINVOICEDET edet = new LOGO_EINVOICEDET();
                                            // Same pattern for the e-invoice branch: the object
                                            // from EINVOICEDET_Hazirla replaces the empty one,
                                            // built from the same header LOGICALREF twice and the
                                            // customer.
                                            edet = EINVOICEDET_Hazirla(logoFis.LOGICALREF, logoFis.LOGICALREF, cari);
                                            new EInvoicedetRepository().Add(edet);
                                        }
                                    }
                                }
                                else
                                {

                                }

                            }
                            catch { }


                            // The batch insert runs on the context returned by another call to
                            // ContextGetirERP, rather than through a repository.
                            ObroBexLogoModel logoContext = ContextGetirERP();

                            // The lines of this receipt are written together in one batch
                            // operation with EntityFramework.Utilities rather than one by one
                            // through a repository.
                            EFBatchOperation.For(logoContext, logoContext.LOGO_STLINE).InsertAll(satirlar);

                        }
                        else
                        {       //logoya gitmis fiş
                        }


                    }
                    // Reached only when every pending receipt has been handled without an
                    // exception escaping, so one commit covers the whole batch.
                    transaction.Commit();

                }
                catch (Exception ex)
                {
                    //eğer herhangi birşeyde sikinti olursa
                    transaction.Rollback();
                    // The original exception is kept as the inner exception, so the real cause
                    // stays visible; the message text is the same whichever step failed.
                    throw new Exception("TRUNCATE işlemi sırasında bir hata oluştu.", ex);
                }

            }
        }
    }
}
