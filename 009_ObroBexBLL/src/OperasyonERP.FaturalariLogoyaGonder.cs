/*
 * Copies pending receipts into the ERP tables inside one database transaction. Each receipt with
 * STATUS 0 becomes a LOGO_INVOICE header, a LOGO_STFICHE stock slip, one LOGO_STLINE per receipt
 * line, a LOGO_CLFLINE customer-ledger line and a LOGO_PAYTRANS payment row, plus an e-invoice or
 * e-archive detail record when settings allow. The invoice and slip LOGICALREF values are read
 * back by query after their inserts and feed the later rows, so the steps must keep this order.
 * Receipt errors are logged to a file and the loop moves on; the transaction commits after the
 * loop and rolls back only when an error escapes it.
 */
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using EntityFramework.Utilities;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Transactions;
using System.Data.Entity.Core.Mapping;
using System.Data.SqlClient;
using System.Data.Entity.Migrations;
using System.Data.Entity.Infrastructure;

namespace ObroBex.BLL
{
    public partial class OperasyonERP
    {
        /// <summary>
        /// Takes no input and returns nothing. It picks up its work from the receipt table, writes
        /// progress and errors to a log file, and lets an exception reach the caller only when it
        /// escapes the per-receipt handling.
        /// </summary>
        public void FaturalariLogoyaGonder()
        {
            // The log file sits in a Logs folder under the application's base directory. Every
            // step below appends one timestamped line to it, so one run leaves a trace of each
            // receipt it touched.
            string logPath = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs", "FaturaGonderimHatalari.log");
            // The folder part of the path is split off so it can be created before the first
            // append.
            string logDirectory = System.IO.Path.GetDirectoryName(logPath);
            
            // Outer guard: anything that escapes, including the wrapped exception thrown after a
            // rollback, is logged here once more and then rethrown to the caller.
            try
            {
                // Log dizini yoksa oluştur
                if (!System.IO.Directory.Exists(logDirectory))
                {
                    // File.AppendAllText does not create missing folders and would throw
                    // DirectoryNotFoundException, so the folder must exist before the first log
                    // line is written.
                    System.IO.Directory.CreateDirectory(logDirectory);
                }
                
                // The transaction below is opened on this context. The repositories used inside
                // the loop are created separately with new.
                var ctx = ContextGetirERP();
                
                // Commit and rollback are both decided on this transaction after the loop. A
                // receipt whose error is caught inside the loop does not by itself cause a
                // rollback.
                using (var dbContextTransaction = ctx.Database.BeginTransaction())
                {
                    // This catch only sees exceptions thrown outside the per-receipt try, such as
                    // a failing pending-receipt query or a failing commit.
                    try
                    {
                        // STATUS 0 marks a receipt that has not been transferred yet. ToList
                        // fetches them all up front, so setting STATUS to 1 inside the loop does
                        // not change the set being walked.
                        var faturalar = new FisRepository().GetAll(a => a.STATUS == 0).ToList();

                        var paraBirimleri = new List<LOGO_INVOICE>();

                        // Log başlangıcı
                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] FaturalariLogoyaGonder başlatıldı. İşlenecek fatura sayısı: {faturalar.Count}{Environment.NewLine}");

                        // Each receipt is handled on its own. Its own try lets one bad receipt be
                        // logged and skipped while the others still go through.
                        foreach (var fis in faturalar)
                        {
                            // Steps that rethrow further down land in this try's catch, not in the
                            // transaction-level catch, so they end only the current receipt.
                            try
                            {
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Fatura işleniyor - FICHENO: {fis.FICHENO}, LOGICALREF: {fis.LOGICALREF}{Environment.NewLine}");
                                
                                // Starts empty, so if the lookup below fails the receipt is
                                // skipped through the catch's continue and never reaches the count
                                // check.
                                List<LOGO_STFICHE> stficheler = new List<LOGO_STFICHE>();
                                // Any exception from the duplicate lookup is logged as a
                                // connection error and skips the receipt. This includes a null
                                // FICHENO, because its Length is read here.
                                try
                                {
                                    // An existing stock slip whose INVNO matches this receipt's
                                    // invoice number means this receipt was already transferred.
                                    // The count check below uses this to skip it.
                                    string faturaNo = fis.FICHENO.Length > 16 ? fis.FICHENO.Substring(0, 16) : fis.FICHENO;
                                    // When the number is empty the predicate is false for every
                                    // row, so the list stays empty and the receipt is treated as
                                    // new. Example: receipt number "ABCDEFGHIJKLMNOPQR" (18
                                    // characters) is matched as "ABCDEFGHIJKLMNOP".
                                    stficheler = new LogoStficheViewRepository().GetAll(x => faturaNo != "" && x.INVNO == faturaNo).ToList();
                                }
                                catch (Exception ex)
                                {
                                    // After this log line, continue moves to the next receipt.
                                    // STATUS stays 0, so the next run tries the receipt again.
                                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Veritabanı bağlantı hatası - FICHENO: {fis.FICHENO}, Hata: {ex.Message}{Environment.NewLine}");
                                    continue;
                                }

                        // Zero matching slips means the receipt has not been transferred; any
                        // match sends it to the else branch, which only logs.
                        if (stficheler.Count < 1)
                        {
                            // These locals hold the codes used when TRCODE is none of 1, 2, 3, 6
                            // or 7. The if blocks below overwrite a subset of them for those five
                            // receipt types.
                            short grpcode = 2;
                            // trcode is written to the invoice header and to the payment row. The
                            // stock slip and its lines take the receipt's own TRCODE values.
                            short trcode = 8;
                            // intStatus becomes the invoice's ESTATUS. It is 12 for TRCODE 1, 2
                            // and 3 and 0 for every other type.
                            short intStatus = 0;
                            short sourceIndex = 3;
                            short CompInvTyp = 4;
                            // clfTrcode and sign go only to the customer-ledger line. Example:
                            // TRCODE 2 gives ledger TRCODE 32 with SIGN 1, while TRCODE 7 keeps
                            // the default SIGN 0 and gets ledger TRCODE 37.
                            short clfTrcode = 38;
                            short sign = 0;

                            // TRCODE 1 is the only case that sets GRPCODE to 1 together with a
                            // nonzero ESTATUS. Types 2 and 3 keep GRPCODE 2.
                            if (fis.TRCODE == 1)
                            {
                                grpcode = 1;
                                trcode = 1;
                                intStatus = 12;
                                sourceIndex = 1;
                                clfTrcode = 31;
                                sign = 1;
                                CompInvTyp = 1;
                            }
                            if (fis.TRCODE == 2)
                            {
                                trcode = 2;
                                intStatus = 12;
                                sourceIndex = 1;
                                clfTrcode = 32;
                                sign = 1;
                                CompInvTyp = 1;
                            }
                            if (fis.TRCODE == 3)
                            {
                                trcode = 3;
                                sourceIndex = 1;
                                CompInvTyp = 1;
                                intStatus = 12;
                                clfTrcode = 33;
                                sign = 1;
                            }
                            // TRCODE 6 changes only the group, invoice and ledger codes. ESTATUS
                            // and SIGN stay at their default 0.
                            if (fis.TRCODE == 6)
                            {
                                grpcode = 1;
                                trcode = 6;
                                clfTrcode = 36;
                            }
                            if (fis.TRCODE == 7)
                            {
                                trcode = 7;
                                clfTrcode = 37;
                            }
                            // Gives the time-of-day fields a value even when the receipt has no
                            // date; it falls back to the current clock.
                            DateTime convertedDate = fis.DATE_ ?? DateTime.Now;


                            // Invoice header. Fields not taken from the receipt get fixed
                            // constants or empty strings, so none of them is left null.
                            LOGO_INVOICE fat = new LOGO_INVOICE();
                                fat.GRPCODE = grpcode;
                                fat.TRCODE = trcode;

                                // An empty receipt number is replaced by the first 10 characters
                                // of a new GUID string: 8 hex digits, a hyphen and one more hex
                                // digit. The new value is stored on the receipt, and the Update
                                // after the header inserts saves it.
                                if (fis.FICHENO == "")
                                {
                                    fis.FICHENO = Guid.NewGuid().ToString().Substring(0, 10);
                                }
                                // The header number and the duplicate check share the same
                                // 16-character cut. The slip later copies this number into INVNO,
                                // so the next run's lookup finds it.
                                fat.FICHENO = fis.FICHENO;

                                if (fat.FICHENO.Length > 16)
                                    fat.FICHENO = fat.FICHENO.Substring(0, 16);

                                // The date is formatted and parsed back with the current culture,
                                // which drops the time of day and keeps only the date. It needs
                                // DATE_ to have a value, because .Value throws on null and the
                                // receipt's catch then logs that.
                                fat.DATE_ = DateTime.Parse(fis.DATE_.Value.ToShortDateString());
                                int second = convertedDate.Second;
                                int minute = convertedDate.Minute;
                                int hour = convertedDate.Hour;
                                // Packs the time into one integer: hour times 2^24, minute times
                                // 2^16, second times 2^8. Example 14:30:15 gives 234881024 +
                                // 1966080 + 3840 = 236850944. The same packing is used for the
                                // slip and line times.
                                int seconds = (hour * 65536 * 256) + (minute * 65536) + (second * 256);
                                fat.TIME_ = seconds;

                                // Null document and cipher codes become empty strings. SPECODE and
                                // CLIENTREF are copied as they are.
                                fat.DOCODE = fis.DOCODE == null ? "" : fis.DOCODE;
                                fat.SPECODE = fis.SPECODE;
                                fat.CYPHCODE = fis.CYPHCODE == null ? "" : fis.CYPHCODE;
                                fat.CLIENTREF = fis.CLIENTREF;
                                fat.RECVREF = 0;
                                fat.CENTERREF = 0;
                                fat.PAYDEFREF = 0;
                                fat.SHPAGNCOD = "";
                                fat.SHPTYPCOD = "";
                                fat.ACCOUNTREF = 0;
                                // A missing source index on the receipt becomes 0.
                                fat.SOURCEINDEX = fis.SOURCEINDEX.HasValue ? fis.SOURCEINDEX : 0;
                                fat.SOURCECOSTGRP = 0;
                                fat.CANCELLED = 0;
                                fat.ACCOUNTED = 0;
                                fat.PAIDINCASH = 0;
                                fat.FROMKASA = 0;
                                fat.ENTEGSET = 247;
                                fat.VAT = 20;
                                fat.ADDDISCOUNTS = 0;
                                fat.TOTALDISCOUNTS = 0;
                                fat.TOTALDEPOZITO = 0;
                                fat.ADDEXPENSES = 0;
                                fat.TOTALEXPENSES = 0;
                                fat.DISTEXPENSE = 0;
                                fat.TOTALPROMOTIONS = 0;
                                fat.VATINCGROSS = 0;
                                // Each missing total becomes 0, so an invoice is still written for
                                // a receipt without totals.
                                fat.TOTALVAT = fis.TOTALVAT.HasValue ? fis.TOTALVAT : 0;
                                fat.GROSSTOTAL = fis.GROSSTOTAL.HasValue ? fis.GROSSTOTAL : 0;
                                // No discounts are carried over, so the discounted total is simply
                                // the gross total.
                                fat.TOTALDISCOUNTED = fat.GROSSTOTAL;
                                fat.NETTOTAL = fis.NETTOTAL.HasValue ? fis.NETTOTAL : 0;

                                // Explanation texts longer than 47 characters are cut to 47 and
                                // get "..." added, so the stored text is at most 50 characters. A
                                // 60-character text becomes 47 characters plus "...".
                                if (fis.GENEXP1 != null)
                                    fat.GENEXP1 = fis.GENEXP1.Length > 47 ? fis.GENEXP1.Substring(0, 47) + "..." : fis.GENEXP1;
                                else
                                    fat.GENEXP1 = fis.PAYMENTTYPE.ToString();

                                fat.GENEXP2 = fis.GENEXP2 != null ? fis.GENEXP2.Length > 47 ? fis.GENEXP2.Substring(0, 47) + "..." : fis.GENEXP2 : "";
                                fat.GENEXP3 = fis.GENEXP3 != null ? fis.GENEXP3.Length > 47 ? fis.GENEXP3.Substring(0, 47) + "..." : fis.GENEXP3 : "";
                                // GENEXP4 also treats an empty string as missing, but either way
                                // the result is "".
                                fat.GENEXP4 = (!string.IsNullOrEmpty(fis.GENEXP4)) ? fis.GENEXP4.Length > 47 ? fis.GENEXP4.Substring(0, 47) + "..." : fis.GENEXP4 : "";
                                fat.GENEXP5 = "";
                                fat.GENEXP6 = "";
                                fat.INTERESTAPP = 0;
                                fat.TRCURR = 0;
                                fat.TRRATE = 0;
                                // When NETTOTAL is null, fat.NETTOTAL was already set to 0 above,
                                // so TRNET ends up as the net total or 0.
                                fat.TRNET = fis.NETTOTAL.HasValue ? fis.NETTOTAL : fat.NETTOTAL;
                                fat.REPORTRATE = 0;
                                fat.REPORTNET = 0;
                                fat.ONLYONEPAYLINE = 0;
                                fat.KASTRANSREF = 0;
                                fat.PRINTCNT = 0;
                                fat.GVATINC = 1;
                                fat.BRANCH = 0;
                                fat.BRANCH = 0;
                                fat.DEPARTMENT = 0;

                                // Department stays 0 unless the receipt carries one.
                                if (fis.DEPARTMENT != null)
                                    fat.DEPARTMENT = fis.DEPARTMENT.Value;

                                fat.ACCFICHEREF = 0;
                                fat.ADDEXPACCREF = 0;
                                fat.ADDEXPCENTREF = 0;
                                fat.DECPRDIFF = 0;
                                // The creation stamp uses the run time, not the receipt date.
                                // Hour, minute and second fit a short, so the Parse calls cannot
                                // overflow.
                                fat.CAPIBLOCK_CREATEDBY = 1;
                                fat.CAPIBLOCK_CREADEDDATE = DateTime.Now;
                                fat.CAPIBLOCK_CREATEDHOUR = short.Parse(DateTime.Now.Hour.ToString());
                                fat.CAPIBLOCK_CREATEDMIN = short.Parse(DateTime.Now.Minute.ToString());
                                fat.CAPIBLOCK_CREATEDSEC = short.Parse(DateTime.Now.Second.ToString());
                                fat.CAPIBLOCK_MODIFIEDBY = 0;
                                fat.CAPIBLOCK_MODIFIEDHOUR = 0;
                                fat.CAPIBLOCK_MODIFIEDMIN = 0;
                                fat.CAPIBLOCK_MODIFIEDSEC = 0;
                                fat.SALESMANREF = fis.SALESMANREF;
                                fat.CANCELLEDACC = 0;
                                fat.TRACKNR = "";
                                fat.LINEEXCTYP = 0;
                                fat.TRADINGGRP = "";
                                fat.GENEXCTYP = 1;
                                fat.TEXTINC = 0;
                                fat.SITEID = 0;
                                fat.RECSTATUS = 1;
                                fat.ORGLOGICREF = 0;
                                fat.FACTORYNR = 0;
                                // Factory number stays 0 unless the receipt has a value.
                                if (fis.FACTORYNR != null)
                                    fat.FACTORYNR = fis.FACTORYNR;
                                fat.WFSTATUS = 0;
                                fat.SHIPINFOREF = 0;
                                fat.DISTORDERREF = 0;
                                fat.SENDCNT = 0;
                                fat.DLVCLIENT = 0;
                                fat.COSTOFSALEFCREF = 0;
                                fat.OPSTAT = 0;
                                fat.DOCTRACKINGNR = "";
                                fat.TOTALADDTAX = 0;
                                fat.PAYMENTTYPE = 0;
                                fat.INFIDX = 0;
                                fat.ACCOUNTEDCNT = 0;
                                fat.ORGLOGOID = "";
                                fat.FROMEXIM = 0;
                                fat.FRGTYPCOD = "";
                                fat.EXIMFCTYPE = 0;
                                fat.FROMORDWITHPAY = 0;
                                fat.PROJECTREF = 0;
                                fat.WFLOWCRDREF = 0;
                                fat.STATUS = 0;
                                fat.DEDUCTIONPART1 = 2;
                                fat.DEDUCTIONPART2 = 3;
                                fat.TOTALEXADDTAX = 0;
                                fat.EXACCOUNTED = 0;
                                fat.FROMBANK = 0;
                                fat.BNTRANSREF = 0;
                                fat.AFFECTCOLLATRL = 0;
                                fat.GRPFIRMTRANS = 0;
                                fat.AFFECTRISK = 1;
                                fat.CONTROLINFO = 0;
                                fat.POSTRANSFERINFO = 0;
                                fat.TAXFREECHX = 0;
                                fat.PASSPORTNO = "";
                                fat.CREDITCARDNO = "";
                                fat.INEFFECTIVECOST = 0;
                                fat.REFLECTED = 0;
                                fat.REFLACCFICHEREF = 0;
                                fat.CANCELLEDREFLACC = 0;
                                fat.CREDITCARDNUM = "";
                                fat.APPROVE = 0;
                                fat.CANTCREDEDUCT = 0;
                                fat.ENTRUST = 0;
                                // The document date equals the invoice date, with the time already
                                // removed.
                                fat.DOCDATE = fat.DATE_;
                                // Customer card for the receipt's client, or null when there is
                                // none. It decides the EINVOICE flag here and the kind of
                                // e-document record later.
                                var carilerim = new CarilerViewRepository().GetAll(x => x.LOGICALREF == fis.CLIENTREF).FirstOrDefault();

                                if (carilerim != null)
                                {
                                    // Maps the customer's EINVOICETYP to the header flag: 0 gives
                                    // 2, 1 gives 1, and any other value gives 0.
                                    if (carilerim.EINVOICETYP == 0)
                                    {
                                        fat.EINVOICE = 2;
                                    }
                                    else if (carilerim.EINVOICETYP == 1)
                                    {
                                        fat.EINVOICE = 1;
                                    }
                                    else
                                    {
                                        fat.EINVOICE = 0;
                                    }
                                }
                                else
                                {
                                    // A receipt with no customer card gets EINVOICE 0.
                                    fat.EINVOICE = 0;
                                }

                                // Settings are read from the first settings row. The same object
                                // later chooses between the e-archive branches.
                                DP_AYARLAR ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();

                                // With the setting switched off, EINVOICE is forced to 0 whatever
                                // the customer mapping gave.
                                if (ayarlar.EARSIVDENT_AKTIF == false)
                                {
                                    fat.EINVOICE = 0;
                                }
                                fat.PROFILEID = 0;
                                // A fresh GUID is the default. The receipt's own GUID replaces it
                                // just below when one is present.
                                fat.GUID = Guid.NewGuid().ToString();
                                // ESTATUS follows the TRCODE mapping: 12 for receipt types 1, 2
                                // and 3, otherwise 0.
                                fat.ESTATUS = intStatus;
                                fat.EDESCRIPTION = "";
                                fat.EDURATION = 0;
                                fat.EDURATIONTYPE = 0;
                                fat.DEVIR = 0;
                                fat.DISTADJPRICEUFRS = 0;
                                fat.COSFCREFUFRS = 0;
                                fat.GLOBALID = "";
                                fat.TOTALSERVICES = 0;
                                fat.FROMLEASING = 0;
                                fat.CANCELEXP = "";
                                fat.UNDOEXP = "";
                                fat.VATEXCEPTREASON = "";
                                fat.CAMPAIGNCODE = "";
                                fat.CANCELDESPSINV = 0;
                                fat.FROMEXCHDIFF = 0;
                                fat.EXIMVAT = 0;
                                fat.SERIALCODE = "";
                                fat.APPCLDEDUCTLIM = 0;
                                fat.EINVOICETYP = 0;
                                fat.VATEXCEPTCODE = "";
                                fat.OFFERREF = 0;
                                fat.ATAXEXCEPTREASON = "";
                                fat.ATAXEXCEPTCODE = "";
                                fat.FROMSTAFFOTHEREX = 0;
                                fat.NOCALCULATE = 0;
                                fat.INSTEADOFDESP = 1;
                                fat.OKCFICHE = 0;
                                fat.FRGTYPDESC = "";
                                fat.MARKREF = 0;
                                fat.DELIVERCODE = "";
                                fat.PROJECTREF = 0;
                                // Keeps the receipt's identifier on the invoice when the receipt
                                // has one, so the two records share it.
                                if (!string.IsNullOrEmpty(fis.GUID))
                                    fat.GUID = fis.GUID;

                                // Set to 1 when the header insert fails. Later inserts check it to
                                // skip the slip, ledger and payment rows that would point at a
                                // missing invoice.
                                int logoInsertFaturaHata = 0;
                                // Defaults to the run time and is replaced by the receipt date
                                // once the slip step finishes. The payment row's dates come from
                                // it.
                                DateTime invoiceDate = DateTime.Now;
                                // A failed header insert is logged and handled here, not rethrown,
                                // so processing of this receipt continues with the flag set.
                                try
                                {
                                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_INVOICE ekleniyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    new LogoFaturaRepository().Add(fat);
                                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_INVOICE başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                }
                                catch (Exception ex3)
                                {
                                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_INVOICE ekleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex3.Message}, StackTrace: {ex3.StackTrace}{Environment.NewLine}");
                                    // Marks the receipt as transferred even though its invoice was
                                    // not written. The STATUS 0 query at the start then leaves it
                                    // out of later runs.
                                    fis.STATUS = 1;
                                    new FisRepository().Update(fis);

                    logoInsertFaturaHata = 1;
                                }

                                LOGO_INVOICE logoInvoice = new LOGO_INVOICE();
                                // Reads the inserted invoice back by its number and takes the
                                // highest LOGICALREF. If older invoices share the number, the
                                // newest row wins. Its LOGICALREF and TIME_ feed the slip, lines,
                                // ledger and payment rows.
                                logoInvoice = new LogoFaturaRepository().GetAll(a => a.FICHENO == fat.FICHENO).OrderByDescending(x => x.LOGICALREF).FirstOrDefault();

                                // Stock slip built from the receipt. It is linked to the invoice
                                // through INVOICEREF and INVNO.
                                LOGO_STFICHE logoFis = new LOGO_STFICHE();
                                // Uses the receipt's own TRCODE, not the mapped invoice trcode.
                                logoFis.TRCODE = fis.TRCODE;
                                // A random 10-character slip number. It is the key used to find
                                // this slip again after insert so its lines can point at it.
                                logoFis.FICHENO = Guid.NewGuid().ToString().Substring(0, 10);
                                // DATE_.ToString() of a null date is an empty string, which
                                // DateTime.Parse rejects, so this step also needs a receipt date.
                                logoFis.DATE_ = DateTime.Parse(fis.DATE_.ToString()).Date;
                                logoFis.FTIME = (int)((convertedDate.Hour * 65536 * 256) + (convertedDate.Minute * 65536) + (convertedDate.Second * 256));
                                logoFis.DOCODE = fis.DOCODE;
                                logoFis.SPECODE = fis.SPECODE;
                                logoFis.CYPHCODE = fis.CYPHCODE;
                                logoFis.CLIENTREF = fis.CLIENTREF;
                                logoFis.SOURCEINDEX = fis.SOURCEINDEX;

                                // The slip's gross total is the receipt's net total rounded to
                                // three decimals. Example: 123.45678 becomes 123.457. Math.Round
                                // uses midpoint-to-even by default.
                                logoFis.GROSSTOTAL = Math.Round(fis.NETTOTAL.Value, 3);
                                logoFis.TOTALVAT = fis.TOTALVAT;
                                logoFis.NETTOTAL = fis.NETTOTAL;

                                // GENEXP1 to GENEXP5 are cleared further down, so the slip ends up
                                // with empty explanations.
                                logoFis.GENEXP1 = fis.GENEXP1;
                                logoFis.GENEXP2 = fis.GENEXP2;
                                logoFis.GENEXP3 = fis.GENEXP3;
                                logoFis.GENEXP4 = fis.GENEXP4;
                                logoFis.GENEXP5 = fis.GENEXP5;
                                logoFis.DEPARTMENT = fis.DEPARTMENT;
                                logoFis.SALESMANREF = fis.SALESMANREF;
                                logoFis.FACTORYNR = fis.FACTORYNR;
                                // Overwritten to 0 further down, as are PROFILEID and GENEXP1 to
                                // GENEXP5.
                                logoFis.STATUS = fis.STATUS;
                                logoFis.EINVOICE = fis.EINVOICE;
                                logoFis.PROFILEID = fis.PROFILEID;
                                logoFis.GUID = fis.GUID;
                                logoFis.SALESMANREF = fis.SALESMANREF;

                                // The final document code joins the Z number and its sequence with
                                // a hyphen. Example: ZNO 12 and Z_SIRANO 5 give "12-5". The final
                                // special code is the payment type as text.
                                logoFis.DOCODE = fis.ZNO + "-" + fis.Z_SIRANO;
                                logoFis.SPECODE = fis.PAYMENTTYPE.ToString();
                                logoFis.SALESMANREF = fis.SALESMANREF;

                                // IOCODE and GRPCODE are fixed here and do not follow the TRCODE
                                // mapping used for the invoice.
                                logoFis.IOCODE = 3;
                                logoFis.GRPCODE = 2;
                                // Links the slip to the invoice that was read back. INVNO holds
                                // the invoice number that the duplicate lookup at the top searches
                                // for.
                                logoFis.INVOICEREF = logoInvoice.LOGICALREF;
                                logoFis.INVNO = logoInvoice.FICHENO;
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
                                // The slip is marked as billed, since its invoice is created in
                                // the same pass.
                                logoFis.BILLED = 1;
                                logoFis.ACCOUNTED = 0;
                                logoFis.UPDCURR = 0;
                                logoFis.INUSE = 0;
                                logoFis.INVKIND = 0;
                                logoFis.ADDDISCOUNTS = 0;
                                logoFis.TOTALDISCOUNTS = 0;
                                // GROSSTOTAL is already rounded, so this repeats that value.
                                logoFis.TOTALDISCOUNTED = Math.Round(logoFis.GROSSTOTAL.Value, 3);
                                logoFis.ADDEXPENSES = 0;
                                logoFis.TOTALEXPENSES = 0;
                                logoFis.TOTALDEPOZITO = 0;
                                logoFis.TOTALPROMOTIONS = 0;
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
                                logoFis.FICHECNT = 1;
                                logoFis.ACCFICHEREF = 0;
                                logoFis.CAPIBLOCK_CREATEDBY = 1;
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
                                logoFis.TOTALADDTAX = 0;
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
                                // Ship date and time match the invoice date and the slip's packed
                                // time.
                                logoFis.SHIPDATE = fat.DATE_;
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
                                // Document time is 0, while FTIME and SHIPTIME carry the packed
                                // receipt time.
                                logoFis.DOCDATE = fat.DATE_;
                                logoFis.DOCTIME = 0;
                                logoFis.EDESPSTATUS = 0;
                                logoFis.PROFILEID = 0;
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
                                logoFis.DESTCOSTGRP = 0;
                                logoFis.REPORTRATE = 0;

                                try
                                {
                                    // When the header insert failed, no slip is inserted.
                                    if (logoInsertFaturaHata == 1)
                                    {
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STFICHE güncelleme atlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    }
                                    else
                                    {
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STFICHE ekleniyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                        new LogoStficheViewRepository().Add(logoFis);
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STFICHE başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    }
                                }
                                catch (Exception ex4)
                                {
                                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STFICHE ekleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex4.Message}, StackTrace: {ex4.StackTrace}{Environment.NewLine}");
                                    // The rethrow is caught by the receipt's catch at the end of
                                    // the loop body. It stops this receipt before STATUS is set,
                                    // so the next run tries it again.
                                    throw;
                                }

                                // From here on, the payment row's dates use the receipt date when
                                // there is one.
                                if (fis.DATE_ != null)
                                    invoiceDate = fis.DATE_.Value;

                        // Marks the receipt as transferred once the header and slip steps are
                        // done. Failures in the line, ledger or payment inserts below do not reset
                        // it. The Update also saves any generated receipt number.
                        fis.STATUS = 1;
                        new FisRepository().Update(fis);

                        // Finds the inserted slip by its random number to get its LOGICALREF for
                        // the lines. If no slip was inserted, nothing matches and this is null.
                        var logoStfiche = new LogoStficheViewRepository().GetAll(a => a.FICHENO == logoFis.FICHENO).FirstOrDefault();
                        // Every receipt line whose FICHEREF is the receipt's LOGICALREF becomes
                        // one stock line.
                        var fisHareketList = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).ToList();
                        List<LOGO_STLINE> logoStList = new List<LOGO_STLINE>();

                        LOGO_STLINE lg;

                        // The lines are only collected here. They are inserted together in one
                        // batch after the loop.
                        foreach (var fh in fisHareketList)
                        {
                            lg = new LOGO_STLINE();
                            // Each line points at both the slip and the invoice, so both
                            // read-backs must come first.
                            lg.STFICHEREF = logoStfiche.LOGICALREF;
                            // The stock reference comes from the line's ERP stock id.
                            lg.STOCKREF = fh.STOCK_ERP_ID;
                            lg.LINETYPE = fh.LINETYPE;
                            lg.TRCODE = fh.TRCODE;
                            // Keeps only the date part of the line date. A null line date gives an
                            // empty string, which makes Parse throw.
                            lg.DATE_ = DateTime.Parse(fh.DATE_.ToString()).Date;
                            lg.SOURCEINDEX = fh.SOURCEINDEX;
                            lg.FACTORYNR = fh.FACTORYNR;
                            lg.IOCODE = fh.IOCODE;

                            lg.STFICHELNNO = fh.STFICHELNNO;
                            lg.CLIENTREF = fh.CLIENTREF;
                            lg.SPECODE = fh.SPECODE;
                            lg.AMOUNT = fh.AMOUNT;
                            lg.PRICE = fh.PRICE;
                            lg.PRPRICE = 0;
                            lg.TOTAL = fh.TOTAL;
                            lg.VAT = fh.VAT;
                            lg.VATINC = fh.VATINC;

                            // The VAT base and VAT amount are rounded to three decimals, and both
                            // need values. The line net below reuses the rounded VAT base.
                            lg.VATMATRAH = Math.Round(fh.VATMATRAH.Value, 3);
                            lg.VATAMNT = Math.Round(fh.VATAMNT.Value, 3);


                            lg.UOMREF = fh.UOMREF;
                            lg.USREF = fh.USREF;

                            lg.UINFO1 = fh.UINFO1;
                            lg.UINFO2 = fh.UINFO2;
                            lg.UINFO3 = fh.UINFO3;
                            lg.UINFO4 = fh.UINFO4;
                            lg.UINFO5 = fh.UINFO5;
                            lg.UINFO6 = fh.UINFO6;
                            lg.UINFO7 = fh.UINFO7;
                            lg.UINFO8 = fh.UINFO8;
                            lg.SALESMANREF = fh.SALESMANREF;
                            lg.GUID = fh.GUID;
                            // A missing line description becomes an empty string.
                            lg.LINEEXP = fh.ACIKLAMA == null ? "" : fh.ACIKLAMA;
                            lg.OUTCOST = fh.OUTCOST;
                            // The line net equals the VAT base, so it is the amount without VAT.
                            lg.LINENET = Math.Round(fh.VATMATRAH.Value, 3); ;
                            lg.PREVLINEREF = 0;
                            lg.PREVLINENO = 0;
                            lg.DETLINE = 0;
                            // fistime is used only for MONTH_ and YEAR_. It falls back to the run
                            // time when the line has no date.
                            DateTime fistime = fh.DATE_ ?? DateTime.Now;
                            // Every line gets the receipt's packed time from convertedDate, not
                            // its own line time.
                            lg.FTIME = (int)((convertedDate.Hour * 65536 * 256) + (convertedDate.Minute * 65536) + (convertedDate.Second * 256));
                            lg.GLOBTRANS = 0;
                            lg.CALCTYPE = 0;
                            lg.PRODORDERREF = 0;
                            lg.SOURCETYPE = 0;
                            lg.SOURCECOSTGRP = 0;
                            lg.SOURCEWSREF = 0;
                            lg.SOURCEPOLNREF = 0;
                            lg.DESTTYPE = 0;
                            lg.DESTINDEX = 0;
                            lg.DESTCOSTGRP = 0;
                            lg.DESTWSREF = 0;
                            lg.DESTPOLNREF = 0;
                            // The invoice reference is the one read back after the header insert.
                            lg.INVOICEREF = logoInvoice.LOGICALREF;
                            lg.INVOICELNNO = 0;
                            lg.ORDTRANSREF = 0;
                            lg.ORDFICHEREF = 0;
                            lg.CENTERREF = 0;
                            lg.ACCOUNTREF = 0;
                            lg.VATACCREF = 0;
                            lg.VATCENTERREF = 0;
                            lg.PRACCREF = 0;
                            lg.PRCENTERREF = 0;
                            lg.PRVATACCREF = 0;
                            lg.PRVATCENREF = 0;
                            lg.PROMREF = 0;
                            lg.PAYDEFREF = 0;
                            lg.DELVRYCODE = "";
                            lg.PRCURR = 0;
                            lg.TRCURR = 0;
                            lg.TRRATE = 0;
                            lg.REPORTRATE = 0;
                            lg.DISTCOST = 0;
                            lg.DISTDISC = 0;
                            lg.DISTEXP = 0;
                            lg.DISTPROM = 0;
                            lg.DISCPER = 0;
                            lg.PLNAMOUNT = 0;
                            lg.BILLEDITEM = 0;
                            // Lines are marked as billed, matching the slip.
                            lg.BILLED = 1;
                            lg.CPSTFLAG = 0;
                            lg.RETCOSTTYPE = 0;
                            lg.SOURCELINK = 0;
                            lg.RETCOST = 0;
                            lg.RETCOSTCURR = 0;
                            lg.OUTCOSTCURR = 0;
                            lg.RETAMOUNT = 0;
                            lg.FAREGREF = 0;
                            lg.FAATTRIB = 0;
                            lg.CANCELLED = 0;
                            lg.DISTADDEXP = 0;
                            lg.FADACCREF = 0;
                            lg.FADCENTERREF = 0;
                            lg.FARACCREF = 0;
                            lg.FARCENTERREF = 0;
                            lg.DIFFPRICE = 0;
                            lg.DIFFPRCOST = 0;
                            lg.DECPRDIFF = 0;
                            lg.LPRODSTAT = 0;
                            lg.PRDEXPTOTAL = 0;
                            lg.DIFFREPPRICE = 0;
                            lg.DIFFPRCRCOST = 0;
                            lg.FAPLACCREF = 0;
                            lg.FAPLCENTERREF = 0;
                            lg.OUTPUTIDCODE = "";
                            lg.DREF = 0;
                            lg.COSTRATE = 0;
                            lg.XPRICEUPD = 0;
                            lg.XPRICE = 0;
                            lg.XREPRATE = 0;
                            lg.DISTCOEF = 0;
                            lg.TRANSQCOK = 0;
                            lg.SITEID = 0;
                            lg.RECSTATUS = 0;
                            lg.ORGLOGICREF = 0;
                            lg.WFSTATUS = 0;
                            lg.POLINEREF = 0;
                            lg.PLNSTTRANSREF = 0;
                            lg.NETDISCFLAG = 0;
                            lg.NETDISCPERC = 0;
                            lg.NETDISCAMNT = 0;
                            lg.VATCALCDIFF = 0;
                            lg.CONDITIONREF = 0;
                            lg.DISTORDERREF = 0;
                            lg.DISTORDLINEREF = 0;
                            lg.CAMPAIGNREFS1 = 0;
                            lg.CAMPAIGNREFS2 = 0;
                            lg.CAMPAIGNREFS3 = 0;
                            lg.CAMPAIGNREFS4 = 0;
                            lg.CAMPAIGNREFS5 = 0;
                            lg.POINTCAMPREF = 0;
                            lg.CAMPPOINT = 0;
                            lg.PROMCLASITEMREF = 0;
                            lg.CMPGLINEREF = 0;
                            lg.PLNSTTRANSPERNR = 0;
                            lg.PORDCLSPLNAMNT = 0;
                            lg.VENDCOMM = 0;
                            lg.PREVIOUSOUTCOST = 0;
                            lg.COSTOFSALEACCREF = 0;
                            lg.PURCHACCREF = 0;
                            lg.COSTOFSALECNTREF = 0;
                            lg.PURCHCENTREF = 0;
                            lg.PREVOUTCOSTCURR = 0;
                            lg.ABVATAMOUNT = 0;
                            lg.ABVATSTATUS = 0;
                            lg.PRRATE = 0;
                            lg.ADDTAXRATE = 0;
                            lg.ADDTAXCONVFACT = 0;
                            lg.ADDTAXAMOUNT = 0;
                            lg.ADDTAXPRCOST = 0;
                            lg.ADDTAXRETCOST = 0;
                            lg.ADDTAXRETCOSTCURR = 0;
                            lg.GROSSUINFO1 = 0;
                            lg.GROSSUINFO2 = 0;
                            lg.ADDTAXPRCOSTCURR = 0;
                            lg.ADDTAXACCREF = 0;
                            lg.ADDTAXCENTERREF = 0;
                            lg.ADDTAXAMNTISUPD = 0;
                            lg.INFIDX = 0;
                            lg.ADDTAXCOSACCREF = 0;
                            lg.ADDTAXCOSCNTREF = 0;
                            lg.PREVIOUSATAXPRCOST = 0;
                            lg.PREVATAXPRCOSTCURR = 0;
                            lg.PRDORDTOTCOEF = 0;
                            lg.DEMPEGGEDAMNT = 0;
                            lg.STDUNITCOST = 0;
                            lg.STDRPUNITCOST = 0;
                            lg.COSTDIFFACCREF = 0;
                            lg.COSTDIFFCENREF = 0;
                            lg.TEXTINC = 0;
                            lg.ADDTAXDISCAMOUNT = 0;
                            lg.ORGLOGOID = "";
                            lg.EXIMFICHENO = "";
                            lg.EXIMFCTYPE = 0;
                            lg.TRANSEXPLINE = 0;
                            lg.INSEXPLINE = 0;
                            lg.EXIMWHFCREF = 0;
                            lg.EXIMWHLNREF = 0;
                            lg.EXIMFILEREF = 0;
                            lg.EXIMPROCNR = 0;
                            lg.EISRVDSTTYP = 0;
                            lg.MAINSTLNREF = 0;
                            lg.MADEOFSHRED = 0;
                            lg.FROMORDWITHPAY = 0;
                            lg.PROJECTREF = 0;
                            lg.STATUS = 0;
                            lg.DORESERVE = 0;
                            lg.POINTCAMPREFS1 = 0;
                            lg.POINTCAMPREFS2 = 0;
                            lg.POINTCAMPREFS3 = 0;
                            lg.POINTCAMPREFS4 = 0;
                            lg.CAMPPOINTS1 = 0;
                            lg.CAMPPOINTS2 = 0;
                            lg.CAMPPOINTS3 = 0;
                            lg.CAMPPOINTS4 = 0;
                            lg.CMPGLINEREFS1 = 0;
                            lg.CMPGLINEREFS2 = 0;
                            lg.CMPGLINEREFS3 = 0;
                            lg.CMPGLINEREFS4 = 0;
                            lg.PRCLISTREF = 0;
                            lg.PORDSYMOUTLN = 0;
                            // Month and year are taken from the line date, so a receipt from a
                            // previous month is booked under its own month.
                            lg.MONTH_ = short.Parse(fistime.Month.ToString());
                            lg.YEAR_ = short.Parse(fistime.Year.ToString());
                            lg.EXADDTAXRATE = 0;
                            lg.EXADDTAXCONVF = 0;
                            lg.EXADDTAXAREF = 0;
                            lg.EXADDTAXCREF = 0;
                            lg.OTHRADDTAXAREF = 0;
                            lg.OTHRADDTAXCREF = 0;
                            lg.EXADDTAXAMNT = 0;
                            lg.AFFECTCOLLATRL = 0;
                            lg.ALTPROMFLAG = 0;
                            lg.EIDISTFLNNR = 0;
                            lg.EXIMTYPE = 0;
                            lg.VARIANTREF = 0;
                            lg.CANDEDUCT = 0;
                            lg.OUTREMAMNT = 0;
                            lg.OUTREMCOST = 0;
                            lg.OUTREMCOSTCURR = 0;
                            lg.REFLVATACCREF = 0;
                            lg.REFLVATOTHACCREF = 0;
                            lg.PARENTLNREF = 0;
                            // AFFECTRISK is 1 on the lines, as on the header, slip and ledger
                            // rows.
                            lg.AFFECTRISK = 1;
                            lg.INEFFECTIVECOST = 0;
                            lg.ADDTAXVATMATRAH = 0;
                            lg.REFLACCREF = 0;
                            lg.REFLOTHACCREF = 0;
                            lg.CAMPPAYDEFREF = 0;
                            lg.FAREGBINDDATE = null;
                            lg.RELTRANSLNREF = 0;
                            lg.FROMTRANSFER = 0;
                            lg.COSTDISTPRICE = 0;
                            lg.COSTDISTREPPRICE = 0;
                            lg.DIFFPRICEUFRS = 0;
                            lg.DIFFREPPRICEUFRS = 0;
                            lg.OUTCOSTUFRS = 0;
                            lg.OUTCOSTCURRUFRS = 0;
                            lg.DIFFPRCOSTUFRS = 0;
                            lg.DIFFPRCRCOSTUFRS = 0;
                            lg.RETCOSTUFRS = 0;
                            lg.RETCOSTCURRUFRS = 0;
                            lg.OUTREMCOSTUFRS = 0;
                            lg.OUTREMCOSTCURRUFRS = 0;
                            lg.INFIDXUFRS = 0;
                            lg.ADJPRICEUFRS = 0;
                            lg.ADJREPPRICEUFRS = 0;
                            lg.ADJPRCOSTUFRS = 0;
                            lg.ADJPRCRCOSTUFRS = 0;
                            lg.COSTDISTPRICEUFRS = 0;
                            lg.COSTDISTREPPRICEUFRS = 0;
                            lg.PURCHACCREFUFRS = 0;
                            lg.PURCHCENTREFUFRS = 0;
                            lg.COSACCREFUFRS = 0;
                            lg.COSCNTREFUFRS = 0;
                            lg.PROUTCOSTUFRSDIFF = 0;
                            lg.PROUTCOSTCRUFRSDIFF = 0;
                            lg.UNDERDEDUCTLIMIT = 0;
                            lg.GLOBALID = "";
                            lg.DEDUCTIONPART1 = 0;
                            lg.DEDUCTIONPART2 = 0;
                            lg.SPECODE2 = "";
                            lg.OFFERREF = 0;
                            lg.OFFTRANSREF = 0;
                            lg.VATEXCEPTREASON = "";
                            lg.PLNDEFSERILOTNO = "";
                            lg.PLNUNRSRVAMOUNT = 0;
                            lg.PORDCLSPLNUNRSRVAMNT = 0;
                            lg.LPRODRSRVSTAT = 0;
                            lg.FALINKTYPE = 0;
                            lg.DEDUCTCODE = "";
                            lg.UPDTHISLINE = 0;
                            lg.VATEXCEPTCODE = "";
                            lg.PORDERFICHENO = "";
                            lg.QPRODFCREF = 0;
                            lg.RELTRANSFCREF = 0;
                            lg.ATAXEXCEPTREASON = "";
                            lg.ATAXEXCEPTCODE = "";
                            lg.PRODORDERTYP = 0;
                            lg.SUBCONTORDERREF = 0;
                            lg.QPRODFCTYP = 0;
                            lg.PRDORDSLPLNRESERVE = 0;
                            lg.INFDATE = null;
                            lg.DESTSTATUS = 0;
                            lg.REGTYPREF = 0;
                            lg.FAPROFITACCREF = 0;
                            lg.FAPROFITCENTREF = 0;
                            lg.FALOSSACCREF = 0;
                            lg.FALOSSCENTREF = 0;
                            lg.CPACODE = "";
                            lg.GTIPCODE = "";
                            lg.PUBLICCOUNTRYREF = 0;
                            lg.QPRODITEMTYPE = 0;
                            lg.FUTMONTHCNT = 0;
                            lg.FUTMONTHBEGDATE = 0;
                            lg.QCTRANSFERREF = 0;
                            lg.QCTRANSFERAMNT = 0;
                            lg.FUTMONTHENDDATE = null;
                            lg.KKEGACCREF = 0;
                            lg.KKEGCENTREF = 0;
                            lg.MNTORDERFREF = 0;
                            lg.FAKKEGAMOUNT = 0;
                            lg.MIDDLEMANEXPTYP = 0;
                            lg.EXPRACCREF = 0;
                            lg.EXPRCNTRREF = 0;
                            lg.KKEGVATACCREF = 0;
                            lg.KKEGVATCENTREF = 0;
                            lg.MARKINGTAGNO = "";
                            lg.OWNER = "";
                            lg.TCKTAXNR = "";
                            lg.FUTMONTHBEGDATE_ = null;
                            lg.ADDTAXVATACCREF = 0;
                            lg.ADDTAXVATCENREF = 0;
                            lg.EXPDAYS = 0;
                            lg.CANCELLEDINVREF1 = 0;
                            lg.CANCELLEDINVREF2 = 0;
                            lg.CANCELLEDINVREF3 = 0;
                            lg.CANCELLEDINVREF4 = 0;
                            lg.FROMINTEGTYPE = 0;
                            lg.FROMINTEGREF = 0;
                            lg.TAXFREEACCREF = 0;
                            lg.TAXFREECNTRREF = 0;
                            lg.EISRVDSTADDTAXINC = 0;
                            lg.QCTRANSFERREF2 = 0;
                            lg.QCTRANSFERAMNT2 = 0;
                            lg.ITMDISC = 0;
                            lg.ADDTAXREF = 0;
                            lg.ADDTAXEFFECTKDV = 0;
                            lg.ADDTAXINLINENET = 0;
                            lg.ORDFICHECMREF = 0;
                            lg.COSCNTREFINFL = 0;
                            lg.PROUTCOSTINFLDIFF = 0;
                            lg.PROUTCOSTCRINFLDIFF = 0;
                            lg.PURCHACCREFINFL = 0;
                            lg.PURCHCENTREFINFL = 0;
                            lg.COSACCREFINFL = 0;
                            // The line is only queued here. Nothing is written until the batch
                            // insert after the loop.
                            logoStList.Add(lg);

                        }

                        try
                        {
                            // The log records how many lines are inserted, so a receipt with zero
                            // lines shows 0 here.
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STLINE kayıtları ekleniyor - FICHENO: {fis.FICHENO}, Kayıt sayısı: {logoStList.Count}{Environment.NewLine}");
                            // The batch insert runs on its own context obtained from
                            // ContextGetirERP, not on ctx.
                            var erpContext = ContextGetirERP();
                            // The EntityFramework.Utilities batch operation writes the whole list
                            // in one call, not one Add per line.
                            EFBatchOperation.For(erpContext, erpContext.LOGO_STLINE).InsertAll(logoStList);
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STLINE kayıtları başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                        }
                        catch (Exception ex5)
                        {
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_STLINE ekleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex5.Message}, StackTrace: {ex5.StackTrace}{Environment.NewLine}");
                            // Rethrown to the receipt's catch. STATUS is already 1 here, so this
                            // receipt is not tried again.
                            throw;
                        }

                        // Customer ledger line: ledger type clfTrcode and sign both come from the
                        // TRCODE mapping above. Amount and transaction net are the receipt's net
                        // total.
                        LOGO_CLFLINE clfLine = new LOGO_CLFLINE();

                        clfLine.BRANCH = 0;
                        // Ledger amount and TRNET both equal the receipt's net total.
                        clfLine.AMOUNT = fis.NETTOTAL;
                        clfLine.CLIENTREF = fis.CLIENTREF;
                        clfLine.DATE_ = fat.DATE_;
                        clfLine.TRCODE = clfTrcode;
                        // The ledger line points at the invoice through its LOGICALREF and takes
                        // the invoice's packed time.
                        clfLine.SOURCEFREF = logoInvoice.LOGICALREF;
                        clfLine.FTIME = logoInvoice.TIME_;
                        clfLine.MODULENR = 4;
                        clfLine.SIGN = sign;
                        // TRANNO holds the full receipt number, while the invoice FICHENO may be
                        // cut to 16 characters.
                        clfLine.TRANNO = fis.FICHENO;
                        clfLine.REPORTRATE = 0;
                        clfLine.TRRATE = 0;
                        clfLine.REPORTNET = 0;
                        clfLine.TRNET = clfLine.AMOUNT;
                        clfLine.CLACCREF = 0;
                        clfLine.CLCENTERREF = 0;
                        clfLine.CASHCENTERREF = 0;
                        clfLine.CASHACCOUNTREF = 0;
                        clfLine.VIRMANREF = 0;
                        clfLine.DEPARTMENT = fis.DEPARTMENT;
                        clfLine.LINENR = 0;
                        clfLine.ACCOUNTED = 0;
                        clfLine.TRCURR = 0;
                        clfLine.EXTENREF = 0;
                        clfLine.PAYDEFREF = 0;
                        clfLine.ACCFICHEREF = 0;
                        clfLine.PRINTCNT = 0;
                        clfLine.CAPIBLOCK_CREATEDBY = 1;
                        clfLine.CAPIBLOCK_CREADEDDATE = DateTime.Now;
                        clfLine.CAPIBLOCK_CREATEDHOUR = short.Parse(DateTime.Now.Hour.ToString());
                        clfLine.CAPIBLOCK_CREATEDMIN = short.Parse(DateTime.Now.Minute.ToString());
                        clfLine.CAPIBLOCK_CREATEDSEC = short.Parse(DateTime.Now.Second.ToString());
                        clfLine.CAPIBLOCK_MODIFIEDBY = 0;
                        clfLine.CAPIBLOCK_MODIFIEDHOUR = 0;
                        clfLine.CAPIBLOCK_MODIFIEDMIN = 0;
                        clfLine.CAPIBLOCK_MODIFIEDSEC = 0;
                        clfLine.CANCELLED = 0;
                        clfLine.TRGFLAG = 0;
                        clfLine.LINEEXCTYP = 0;
                        clfLine.ONLYONEPAYLINE = 0;
                        clfLine.DISCFLAG = 0;
                        clfLine.DISCRATE = 0;
                        clfLine.VATRATE = 0;
                        clfLine.CASHAMOUNT = 0;
                        clfLine.DISCACCREF = 0;
                        clfLine.DISCCENREF = 0;
                        clfLine.VATRACCREF = 0;
                        clfLine.VATRCENREF = 0;
                        clfLine.PAYMENTREF = 0;
                        clfLine.VATAMOUNT = 0;
                        clfLine.SITEID = 0;
                        clfLine.RECSTATUS = 1;
                        clfLine.ORGLOGICREF = 0;
                        clfLine.INFIDX = 0;
                        clfLine.POSCOMMACCREF = 0;
                        clfLine.POSCOMMCENREF = 0;
                        clfLine.POINTCOMMACCREF = 0;
                        clfLine.POINTCOMMCENREF = 0;
                        clfLine.CLPRJREF = 0;
                        clfLine.STATUS = 0;
                        clfLine.EXIMFILEREF = 0;
                        clfLine.EXIMPROCNR = 0;
                        // The ledger month and year come from the run date, unlike the stock
                        // lines, which use the line date.
                        clfLine.MONTH_ = short.Parse(DateTime.Now.Month.ToString());
                        clfLine.YEAR_ = short.Parse(DateTime.Now.Year.ToString());
                        clfLine.FUNDSHARERAT = 0;
                        clfLine.AFFECTCOLLATRL = 0;
                        clfLine.GRPFIRMTRANS = 0;
                        clfLine.REFLVATACCREF = 0;
                        clfLine.REFLVATOTHACCREF = 0;
                        clfLine.AFFECTRISK = 1;
                        clfLine.BATCHNR = 0;
                        clfLine.APPROVENR = 0;
                        clfLine.EUVATSTATUS = 0;
                        clfLine.EXIMTYPE = 0;
                        clfLine.EIDISTFLNNR = 0;
                        clfLine.EISRVDSTTYP = 0;
                        clfLine.EIDISTFLNNR = 0;
                        clfLine.SALESMANREF = fis.SALESMANREF;
                        clfLine.BANKACCREF = 0;
                        clfLine.BNACCREF = 0;
                        clfLine.INSTALREF = 0;
                        clfLine.DEVIR = 0;
                        clfLine.DEVIRMODULENR = 0;
                        clfLine.OFFERREF = 0;
                        clfLine.RETCCFCREF = 0;
                        clfLine.EMFLINEREF = 0;
                        clfLine.FROMEXCHDIFF = 0;
                        clfLine.CANDEDUCT = 0;
                        clfLine.DEDUCTIONPART1 = 0;
                        clfLine.DEDUCTIONPART2 = 0;
                        clfLine.UNDERDEDUCTLIMIT = 0;
                        clfLine.VATDEDUCTCENREF = 0;
                        clfLine.VATDEDUCTOTHACCREF = 0;
                        clfLine.VATDEDUCTOTHCENREF = 0;
                        clfLine.CANTCREDEDUCT = 0;
                        clfLine.SPECODE = fis.SPECODE;
                        clfLine.CYPHCODE = fis.CYPHCODE;
                        clfLine.DOCODE = fis.DOCODE;
                        clfLine.LINEEXP = "";
                        clfLine.TRADINGGRP = "";
                        clfLine.CHEQINFO = "";
                        clfLine.CREDITCNO = "";
                        clfLine.BATCHNUM = "";
                        clfLine.APPROVENUM = "";
                        clfLine.ORGLOGOID = "";
                        clfLine.EXIMDISTTYP = 0;
                        clfLine.BNCENTERREF = 0;
                        clfLine.VATDEDUCTRATE = 0;
                        clfLine.VATDEDUCTACCREF = 0;
                        clfLine.GUID = Guid.NewGuid().ToString();
                        clfLine.PAIDINCASH = 0;
                        clfLine.BRUTAMOUNT = 0;
                        clfLine.NETAMOUNT = 0;
                        clfLine.BRUTAMOUNTTR = 0;
                        clfLine.NETAMOUNTTR = 0;
                        clfLine.BRUTAMOUNTREP = 0;
                        clfLine.NETAMOUNTREP = 0;
                        clfLine.BNLNTRCURR = 0;
                        clfLine.BNLNTRRATE = 0;
                        clfLine.BNLNTRNET = 0;
                        // The document date is the run date with the time removed, not the invoice
                        // date.
                        clfLine.DOCDATE = DateTime.Parse(DateTime.Now.ToShortDateString());


                        try
                        {
                            // With a failed header insert, no ledger line is written, the same as
                            // for the slip.
                            if (logoInsertFaturaHata == 1)
                            {
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_CLFLINE güncelleme atlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                            }
                            else
                            {
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_CLFLINE ekleniyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                new LogoClflineViewRepository().Add(clfLine);
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_CLFLINE başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                            }
                        }
                        catch (Exception ex7)
                        {
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_CLFLINE ekleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex7.Message}, StackTrace: {ex7.StackTrace}{Environment.NewLine}");
                            throw;
                        }


                        // The payment total is the net total as a double. The explicit cast throws
                        // when NETTOTAL is null.
                        double total = (double)fis.NETTOTAL;

                        LOGO_PAYTRANS clfRow = new LOGO_PAYTRANS();
                        // The payment row belongs to the receipt's client and points at the
                        // invoice through FICHEREF.
                        clfRow.CARDREF = fis.CLIENTREF;
                        clfRow.MODULENR = 4;
                        clfRow.CROSSCURR = 0;
                        clfRow.CROSSREF = 0;
                        clfRow.CROSSTOTAL = 0;
                        clfRow.REMINDLEV = 0;
                        clfRow.MODIFIED = 0;
                        // SIGN is 0 here for every receipt type, unlike the ledger line, whose
                        // sign follows the TRCODE mapping.
                        clfRow.SIGN = 0;
                        clfRow.PAIDINCASH = 0;
                        clfRow.FICHELINEREF = 0;
                        clfRow.FICHEREF = logoInvoice.LOGICALREF;
                        // Uses the mapped invoice trcode, not the ledger clfTrcode.
                        clfRow.TRCODE = trcode;
                        clfRow.TOTAL = total;
                        clfRow.PAID = 0;
                        clfRow.PROCDATE = fat.DATE_;
                        clfRow.REPORTRATE = 0;
                        clfRow.TRRATE = 0;
                        clfRow.TRNET = 0;
                        clfRow.TRCURR = 0;
                        // A single payment line, number 1, carries the whole total. PAID 0 leaves
                        // it open.
                        clfRow.PAYNO = 1;
                        clfRow.PAYMENTTYPE = 0;
                        clfRow.CANCELLED = 0;
                        // Payment date and discount due date are both the receipt date, or the run
                        // date when the receipt has none, with the time removed.
                        clfRow.DATE_ = DateTime.Parse(invoiceDate.ToShortDateString());
                        clfRow.EARLYINTRATE = 0;
                        clfRow.LATELYINTRATE = 0;
                        clfRow.DISCFLAG = 0;
                        clfRow.SITEID = 0;
                        clfRow.ORGLOGICREF = 0;
                        clfRow.WFSTATUS = 0;
                        clfRow.CLOSINGRATE = 0;
                        clfRow.DISCDUEDATE = DateTime.Parse(invoiceDate.ToShortDateString());
                        clfRow.OPSTAT = 0;
                        clfRow.RECSTATUS = 0;
                        clfRow.INFIDX = 0;
                        clfRow.DELAYTOTAL = 0;
                        clfRow.LASTSENDREMLEV = 0;
                        clfRow.POINTTRANS = 0;
                        clfRow.POSCOMSN = 0;
                        clfRow.POINTCOMSN = 0;
                        clfRow.BANKACCREF = 0;
                        clfRow.CASHACCREF = 0;
                        clfRow.REPAYPLANREF = 0;
                        clfRow.DUEDIFFCOMSN = 0;
                        clfRow.CALCTYPE = 0;
                        clfRow.NETTOTAL = 0;
                        clfRow.REPYPLNAPPLIED = 0;
                        clfRow.PAYTRCURR = 0;
                        clfRow.PAYTRNET = 0;
                        clfRow.PAYTRRATE = 0;
                        clfRow.BNTRCREATED = 0;
                        clfRow.BNFCHREF = 0;
                        clfRow.BNFLNREF = 0;
                        clfRow.INSTALREF = 0;
                        clfRow.INSTALTYPE = 0;
                        clfRow.MAININSTALREF = 0;
                        clfRow.STLINEREF = 0;
                        clfRow.CLDIFFINV = 0;
                        clfRow.DEVIR = 0;
                        clfRow.DEVIRCARDREF = 0;
                        clfRow.REMINDSENT = 0;
                        clfRow.ORGLOGOID = "";
                        clfRow.SPECODE = "";
                        clfRow.CREDITCARDNUM = "";
                        clfRow.RETREFNO = "";
                        clfRow.DOCODE = "";
                        clfRow.BATCHNUM = "";
                        clfRow.APPROVENUM = "";
                        clfRow.POSTERMINALNUM = "";
                        clfRow.LINEEXP = "";
                        clfRow.GLOBALCODE = "";
                        clfRow.CLBNACCOUNTNO = "";

                        clfRow.DEVIRBRANCH = 0;
                        clfRow.DEVIRDEPARTMENT = 0;

                        try
                        {
                            // When the header insert failed, no payment row is written either.
                            if (logoInsertFaturaHata == 1)
                            {
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_PAYTRANS güncelleme atlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                            }
                            else
                            {
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_PAYTRANS ekleniyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                new LogoPaytransViewRepository().Add(clfRow);
                                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_PAYTRANS başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                            }
                        }
                        catch (Exception ex10)
                        {
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] LOGO_PAYTRANS ekleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex10.Message}, StackTrace: {ex10.StackTrace}{Environment.NewLine}");
                            // Rethrown to the receipt's catch. STATUS is already 1 and the earlier
                            // rows stay written.
                            throw;
                        }

                        ////e-arşiv
                        try
                        {
                            // A failure in this block is logged and not rethrown, so a missing
                            // e-document record does not fail the receipt or the transaction.
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-arşiv işlemi başlatılıyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                            
                            // Both branches of the FIS_GONDERIM_TURU check make the same choice:
                            // only when EARSIVDENT_AKTIF is true, a customer with EINVOICETYP 1
                            // gets an e-invoice detail and every other customer an e-archive
                            // detail. They differ only in their log lines.
                            if (ayarlar.FIS_GONDERIM_TURU != 1)
                            {
                                if (ayarlar.EARSIVDENT_AKTIF == true)
                                {
                                    // Reads the customer card without a null check. With no card,
                                    // the exception goes to the catch below and is logged.
                                    if (carilerim.EINVOICETYP == 1)
                                    {
                                        LOGO_EINVOICEDET eInvoice = new LOGO_EINVOICEDET();
                                        // Gets the LOGICALREF values of the in-memory invoice and
                                        // slip objects plus the customer card, and returns the
                                        // record to insert.
                                        eInvoice = EINVOICEDET_Hazirla(fat.LOGICALREF, logoFis.LOGICALREF, carilerim);
                                        new EInvoicedetRepository().Add(eInvoice);
                                    }
                                    else
                                    {
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-ARŞİV kaydı hazırlanıyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                        LOGO_EARCHIVEDET eArchive = new LOGO_EARCHIVEDET();
                                        // Receives the same invoice, slip and customer inputs as
                                        // the e-invoice branch.
                                        eArchive = EARCHIVEDET_Hazirla(fat.LOGICALREF, logoFis.LOGICALREF, carilerim);
                                        new EarchiveRepository().Add(eArchive);
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-ARŞİV kaydı başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    }
                                }
                            }
                            else
                            {
                                // With the setting off, neither branch writes a record, and the
                                // block only logs start and finish.
                                if (ayarlar.EARSIVDENT_AKTIF == true)
                                {
                                    if (carilerim.EINVOICETYP == 1)
                                    {
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-FATURA kaydı hazırlanıyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                        LOGO_EINVOICEDET eInvoice = new LOGO_EINVOICEDET();
                                        eInvoice = EINVOICEDET_Hazirla(fat.LOGICALREF, logoFis.LOGICALREF, carilerim);
                                        new EInvoicedetRepository().Add(eInvoice);
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-FATURA kaydı başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    }
                                    else
                                    {
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-ARŞİV kaydı hazırlanıyor - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                        LOGO_EARCHIVEDET eArchive = new LOGO_EARCHIVEDET();
                                        eArchive = EARCHIVEDET_Hazirla(fat.LOGICALREF, logoFis.LOGICALREF, carilerim);
                                        new EarchiveRepository().Add(eArchive);
                                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-ARŞİV kaydı başarıyla eklendi - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                                    }
                                }
                            }
                            
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-arşiv işlemi tamamlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                        }
                        catch (Exception ex9)
                        {
                            // Logged only. The receipt counts as done and, with STATUS already 1,
                            // the record is not retried on later runs.
                            System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] E-arşiv işlemi hatası - FICHENO: {fis.FICHENO}, Hata: {ex9.Message}, StackTrace: {ex9.StackTrace}{Environment.NewLine}");
                        }
                    }
                    else
                    {
                        // Already transferred receipts are only logged. Their STATUS is not
                        // changed, so each run sees them again and skips them again.
                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Fatura zaten mevcut, atlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                    }
                    
                    // Written for both new and skipped receipts once their branch finishes without
                    // an exception.
                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Fatura işlemi tamamlandı - FICHENO: {fis.FICHENO}{Environment.NewLine}");
                    
                }
                catch (Exception ex)
                {
                    // Ends the current receipt and goes on with the next one. Rows already written
                    // for it stay in place, and the transaction is not rolled back.
                    System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Fatura işleme hatası - FICHENO: {fis.FICHENO}, Hata: {ex.Message}, StackTrace: {ex.StackTrace}{Environment.NewLine}");
                }
            }

                // Commits after all receipts, including when some of them were logged as failed
                // inside the loop.
                dbContextTransaction.Commit();
                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Transaction başarıyla commit edildi{Environment.NewLine}");

                    }
                    catch (Exception ex)
                    {
                        // Reached only when an error escapes the loop or the commit itself.
                        dbContextTransaction.Rollback();
                        System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] Transaction rollback edildi. Hata: {ex.Message}, StackTrace: {ex.StackTrace}{Environment.NewLine}");
                        // The original exception is kept as the inner exception. The outer catch
                        // logs it again and rethrows it to the caller.
                        throw new Exception("Fatura gönderim işlemi sırasında bir hata oluştu.", ex);
                    }
                }
                
                // Written only when the transaction block finished without an escaping exception.
                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] FaturalariLogoyaGonder işlemi başarıyla tamamlandı{Environment.NewLine}");
            }
            catch (Exception ex)
            {
                // Catches failures from folder creation, context creation and the wrapped
                // transaction error, logs them and rethrows them unchanged.
                System.IO.File.AppendAllText(logPath, $"[{DateTime.Now:yyyy-MM-dd HH:mm:ss}] FaturalariLogoyaGonder genel hatası: {ex.Message}, StackTrace: {ex.StackTrace}{Environment.NewLine}");
                throw;
            }
        }
    }
}
