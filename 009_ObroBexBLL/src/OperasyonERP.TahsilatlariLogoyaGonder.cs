/*
 * Copies pending collection records into the ERP's Logo tables and marks each one as processed.
 * TahsilatlariLogoyaGonder reads every row of the collections view whose STATUS is 0 and branches
 * on TRCODE (Nakit, Pos, NakitOdeme). Each branch inserts linked Logo rows through repositories,
 * reading each new row back so its LOGICALREF can be referenced by the next one. It then flips the
 * source row's STATUS to 1. ContextGetirERP builds the ERP connection from the first settings row,
 * and kayitHazirlaKSLINES fills one cash-line entity from a collection.
 */
using BaseClass;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using System;
using System.Linq;

namespace ObroBex.BLL
{
    public partial class OperasyonERP
    {
        /// <summary>
        /// Runs the whole transfer inside one transaction on the ERP context; any exception
        /// escaping the outer try is discarded by the empty catch at the end, so callers always see
        /// a normal return.
        /// </summary>
        public void TahsilatlariLogoyaGonder()
        {
            try
            {
                ObroBex.DAL.Models.ObroBexLogoModel context = ContextGetirERP();

                using (var transaction = context.Database.BeginTransaction())
                {
                    // These four placeholders hold the most recently inserted row of each Logo
                    // table; the rollback handler below reads them to decide what to delete, so
                    // they must exist before the try.
                    DAL.Models.LogoModel.LOGO_CLFLINE logoClfline = new DAL.Models.LogoModel.LOGO_CLFLINE();
                    DAL.Models.LogoModel.LOGO_KSLINES logoKslines = new DAL.Models.LogoModel.LOGO_KSLINES();
                    DAL.Models.LogoModel.LOGO_CLFICHE logoClfiche = new DAL.Models.LogoModel.LOGO_CLFICHE();
                    DAL.Models.LogoModel.LOGO_BNFLINE logoBnfline = new DAL.Models.LogoModel.LOGO_BNFLINE();

                    // Stays 1 unless a Pos collection is processed, then becomes 70 and is never
                    // reset; the rollback handler uses it to pick which tables to clean up.
                    int IslemTipi = 1;

                    try
                    {
                        // Only rows with STATUS 0 are pending; setting STATUS to 1 on each path
                        // below keeps a row from being sent again on the next run.
                        var tahsilatlarList = (new TahsilatlarViewRepository().GetAll(a => a.STATUS == 0).ToList());

                        if (tahsilatlarList.Count > 0)
                        {
                            foreach (var tahsilat in tahsilatlarList)
                            {
                                try
                                {
                                    // The three TRCODE checks are separate ifs, not else-ifs, but
                                    // a row matches at most one since TRCODE has a single value; a
                                    // row with any other TRCODE is left at STATUS 0.
                                    if (tahsilat.TRCODE == (int)OdemeTipi.Nakit)
                                    {
                                        // Duplicate guard: if a client line with this row's
                                        // FICHENO as TRANNO and TRCODE 1 already exists, the
                                        // collection was sent before, so it is only marked done
                                        // and skipped.
                                        int clflineCount = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 1).Count();
                                        if (clflineCount > 0)
                                        {
                                            var tahsilatT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                            tahsilatT.STATUS = 1;
                                            new TahsilatRepository().Update(tahsilatT);
                                            continue;
                                        }

                                        // The insert does not return the new key, so the line is
                                        // read back by TRANNO and TRCODE, taking the last match,
                                        // to get its LOGICALREF for the cash line.
                                        new LogoClflineViewRepository().Add(kayitHazirlaCLFLINE(tahsilat, null, 1, 10, 1));
                                        logoClfline = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 1).LastOrDefault();

                                        // Trcode 11 makes kayitHazirlaKSLINES set SIGN to 0, and
                                        // the cash line's TRANSREF points at the client line just
                                        // read back.
                                        new LogoKslinesViewRepository().Add(kayitHazirlaKSLINES(tahsilat, logoClfline, 11));
                                        logoKslines = new LogoKslinesViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO).LastOrDefault();

                                        // The payment transaction is tied to the cash line here;
                                        // the POS branch passes the client line instead.
                                        new LogoPaytransViewRepository().Add(kayitHazirlaPAYTRANS(tahsilat, logoKslines, null, 1, 10));

                                        // Closes the two-way link: the client line now points back
                                        // to the cash line's LOGICALREF, which exists only after
                                        // the cash line was inserted and read back.
                                        logoClfline.SOURCEFREF = logoKslines.LOGICALREF;
                                        new LogoClflineViewRepository().Update(logoClfline);


                                        // The row is reloaded by ID from the table repository, not
                                        // taken from the view row, because the update goes through
                                        // TahsilatRepository.
                                        var tahsilatTT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                        tahsilatTT.STATUS = 1;
                                        new TahsilatRepository().Update(tahsilatTT);
                                    }

                                    if (tahsilat.TRCODE == (int)OdemeTipi.Pos)
                                    {
                                        // Set before the duplicate check, so even a skipped Pos
                                        // row switches the rollback handler to the four-table
                                        // cleanup.
                                        IslemTipi = 70;
                                        int clflineCount = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 70).Count();
                                        if (clflineCount > 0)
                                        {
                                            var tahsilatT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                            tahsilatT.STATUS = 1;
                                            new TahsilatRepository().Update(tahsilatT);
                                            continue;
                                        }

                                        // The POS path starts with a client fiche header; it is
                                        // read back by FICHENO so its LOGICALREF can be passed to
                                        // the client line and later stored as SOURCEFREF.
                                        new LogoClficheViewRepository().Add(kayitHazirlaCLFICHE(tahsilat, 70));
                                        logoClfiche = new LogoClficheViewRepository().GetAll(a => a.FICHENO == tahsilat.FICHENO).LastOrDefault();

                                        new LogoClflineViewRepository().Add(kayitHazirlaCLFLINE(tahsilat, logoClfiche, 70, 5, 0));
                                        logoClfline = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 70).LastOrDefault();

                                        // A bank line is written instead of a cash line, built
                                        // from the client line just read back.
                                        new LogoBnflineViewRepository().Add(kayitHazirlaBNFLINES(tahsilat, logoClfline, 1));
                                        logoBnfline = new LogoBnflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO).LastOrDefault();

                                        new LogoPaytransViewRepository().Add(kayitHazirlaPAYTRANS(tahsilat, null, logoClfline, 70, 5));

                                        // Unlike the cash paths, SOURCEFREF here points to the
                                        // fiche header, not to the bank line.
                                        logoClfline.SOURCEFREF = logoClfiche.LOGICALREF;
                                        new LogoClflineViewRepository().Update(logoClfline);

                                        var tahsilatTT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                        tahsilatTT.STATUS = 1;
                                        new TahsilatRepository().Update(tahsilatTT);
                                    }

                                    // Same shape as the Nakit branch but with TRCODE 2 for the
                                    // client line and trCode 12 for the cash line, which makes
                                    // kayitHazirlaKSLINES set SIGN to 1.
                                    if (tahsilat.TRCODE == (int)OdemeTipi.NakitOdeme)
                                    {
                                        int clflineCount = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 2).Count();
                                        if (clflineCount > 0)
                                        {
                                            var tahsilatT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                            tahsilatT.STATUS = 1;
                                            new TahsilatRepository().Update(tahsilatT);
                                            continue;
                                        }

                                        new LogoClflineViewRepository().Add(kayitHazirlaCLFLINE(tahsilat, null, 2, 10, 1));
                                        logoClfline = new LogoClflineViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO && a.TRCODE == 2).LastOrDefault();

                                        new LogoKslinesViewRepository().Add(kayitHazirlaKSLINES(tahsilat, logoClfline, 12));
                                        logoKslines = new LogoKslinesViewRepository().GetAll(a => a.TRANNO == tahsilat.FICHENO).LastOrDefault();

                                        new LogoPaytransViewRepository().Add(kayitHazirlaPAYTRANS(tahsilat, logoKslines, null, 2, 10));

                                        logoClfline.SOURCEFREF = logoKslines.LOGICALREF;
                                        new LogoClflineViewRepository().Update(logoClfline);


                                        var tahsilatTT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                        tahsilatTT.STATUS = 1;
                                        new TahsilatRepository().Update(tahsilatTT);
                                    }
                                }
                                catch
                                {
                                    // Any failure for a single row still marks it STATUS 1, so it
                                    // leaves the pending set and the loop moves on; rows already
                                    // inserted for it are not removed here.
                                    var tahsilatT = new TahsilatRepository().GetAll(a => a.ID == tahsilat.ID).LastOrDefault();
                                    tahsilatT.STATUS = 1;
                                    new TahsilatRepository().Update(tahsilatT);
                                }
                            }

                        }

                        // Reached after every row is handled, whether each one succeeded or not,
                        // since per-row errors are caught inside the loop.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        // Only exceptions outside the per-row try arrive here, such as from the
                        // initial read or Commit. The placeholders keep their default LOGICALREF
                        // unless a row was read back into them, so the non-zero checks delete only
                        // rows that were actually read back, and only the last one per table.
                        if (IslemTipi == 70)
                        {
                            if (logoClfline.LOGICALREF != 0)
                                new LogoClflineViewRepository().Delete(logoClfline);

                            if (logoKslines.LOGICALREF != 0)
                                new LogoKslinesViewRepository().Delete(logoKslines);

                            if (logoBnfline.LOGICALREF != 0)
                                new LogoBnflineViewRepository().Delete(logoBnfline);

                            if (logoClfiche.LOGICALREF != 0)
                                new LogoClficheViewRepository().Delete(logoClfiche);
                        }
                        else
                        {
                            if (logoClfline.LOGICALREF != 0)
                                new LogoClflineViewRepository().Delete(logoClfline);

                            if (logoKslines.LOGICALREF != 0)
                                new LogoKslinesViewRepository().Delete(logoKslines);
                        }

                        // The rollback runs after the explicit deletes; the new exception wraps
                        // the original and is then swallowed by the outer catch.
                        transaction.Rollback();
                        throw new Exception("TRUNCATE işlemi sırasında bir hata oluştu.", ex);
                    }
                }
            }
            catch
            {
            }

        }

        /// <summary>
        /// Builds the Logo ERP context from the first row of the settings table; if that table is
        /// empty, ayarlar is null and reading its fields throws.
        /// </summary>
        public static ObroBex.DAL.Models.ObroBexLogoModel ContextGetirERP()
        {
            ObroBexModel context = new ObroBexModel();
            context.Configuration.ProxyCreationEnabled = false;
            context.Configuration.LazyLoadingEnabled = false;
            var ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();

            string hostName = ayarlar.ERP_SQL_ADRESS;
            string Sifre = ayarlar.ERP_SQL_PASSWORD;
            string sqlUser = ayarlar.ERP_SQL_USER;
            string DbName = ayarlar.ERP_DBNAME;

            // The firm number and period number go to the model constructor as strings.
            ObroBexLogoModel erpContext = new ObroBexLogoModel(ayarlar.ERP_FIRMA_NO.ToString(), ayarlar.ERP_FIRMA_DONEM_NO.ToString());

            // The server, database, user and password come from the settings row, and
            // TrustServerCertificate is on. The connection string is set after construction,
            // replacing whatever the model was built with.
            var connectionString = string.Format("data source={0};initial catalog={1};persist security info=True;user id={2};password={3};TrustServerCertificate=True;", hostName, DbName, sqlUser, Sifre);
            erpContext.Database.Connection.ConnectionString = connectionString;

            return erpContext;

        }

        /// <summary>
        /// Builds the application's own database context from MConfigClass values, with proxies and
        /// lazy loading turned off and MultipleActiveResultSets enabled.
        /// </summary>
        private static ObroBexModel ContextGetir()
        {
            ObroBexModel context = new ObroBexModel();
            context.Configuration.ProxyCreationEnabled = false;
            context.Configuration.LazyLoadingEnabled = false;

            var connectionString = string.Format("data source={0};initial catalog={1};persist security info=True;user id={2};password={3};MultipleActiveResultSets=True;App=EntityFramework&quot;", MConfigClass.SqlServer, MConfigClass.Database, MConfigClass.Username, MConfigClass.Password);
            context.Database.Connection.ConnectionString = connectionString;

            return context;
        }

        /// <summary>
        /// Builds an unsaved cash-line entity from a collection row: amounts, dates, the cash card
        /// and a reference to its client line, with the remaining columns set to zero, empty string
        /// or null. clfLine must be non-null because its LOGICALREF becomes TRANSREF.
        /// </summary>
        private DAL.Models.LogoModel.LOGO_KSLINES kayitHazirlaKSLINES(DAL.Models.DPV_TAHSILATLAR tahsilat, DAL.Models.LogoModel.LOGO_CLFLINE clfLine, short? trCode)
        {
            var kslines = new DAL.Models.LogoModel.LOGO_KSLINES();
            kslines.FICHENO = tahsilat.FICHENO;
            kslines.SALESMANREF = tahsilat.SALESMANREF;
            // DATE_ goes through a string round trip and DateTime.Parse, so the text must parse
            // under the current culture; .Date keeps only the day part.
            kslines.DATE_ = DateTime.Parse(tahsilat.DATE_.ToString()).Date;
            kslines.AMOUNT = tahsilat.NETTOTAL;
            kslines.TRNET = tahsilat.NETTOTAL;
            kslines.DEPARTMENT = tahsilat.DEPARTMENT;
            kslines.GUID = tahsilat.GUID;
            kslines.CARDREF = tahsilat.LOGO_KASA_ID;
            kslines.VCARDREF = 0;
            kslines.TRANSREF = clfLine.LOGICALREF;

            kslines.ACCREF = 0;
            kslines.CENTERREF = 0;
            kslines.CSACCREF = 0;
            kslines.CSCENTERREF = 0;
            // Hour and minute are stored as separate short columns next to the day-only DATE_
            // value.
            kslines.HOUR_ = short.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString());
            kslines.MINUTE_ = short.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString());
            kslines.TRCODE = trCode;
            kslines.BRANCH = 0;
            kslines.DESTBRANCH = 0;
            kslines.DESTDEPARTMENT = 0;
            kslines.SPECODE = "";
            kslines.CYPHCODE = "";
            // Caps the title at 50 characters, e.g. a 60-character DEFINITION_ keeps its first 50;
            // a null DEFINITION_ throws here, which the caller's per-row catch turns into STATUS
            // 1.
            if (tahsilat.DEFINITION_.Length > 50)
            {
                kslines.CUSTTITLE = tahsilat.DEFINITION_.Substring(0, 50);
            }
            else
            {
                kslines.CUSTTITLE = tahsilat.DEFINITION_;
            }
            kslines.LINEEXP = "";
            kslines.REPORTRATE = 0.0;
            kslines.REPORTNET = 0.0;
            kslines.TRRATE = 1.0;
            kslines.TRCURR = 0;
            // Trcode 12, passed from the NakitOdeme branch, gives SIGN 1; every other code,
            // including 11 from the Nakit branch, gives SIGN 0.
            if (trCode == 12)
            {
                kslines.SIGN = 1;
            }
            else
            {
                kslines.SIGN = 0;
            }
            kslines.ACCOUNTED = 0;
            kslines.CANCELLED = 0;
            kslines.ACCFICHEREF = 0;
            kslines.PRINTCNT = 0;
            kslines.CAPIBLOCK_CREATEDBY = 0;
            // The creation stamp takes the collection's own date and time, not the time of the
            // transfer.
            kslines.CAPIBLOCK_CREADEDDATE = tahsilat.DATE_;
            kslines.CAPIBLOCK_CREATEDHOUR = short.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Hour.ToString());
            kslines.CAPIBLOCK_CREATEDMIN = short.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Minute.ToString());
            kslines.CAPIBLOCK_CREATEDSEC = short.Parse(DateTime.Parse(tahsilat.DATE_.ToString()).Second.ToString());
            kslines.CAPIBLOCK_MODIFIEDBY = 0;
            kslines.CAPIBLOCK_MODIFIEDDATE = null;
            kslines.CAPIBLOCK_MODIFIEDHOUR = 0;
            kslines.CAPIBLOCK_MODIFIEDMIN = 0;
            kslines.CAPIBLOCK_MODIFIEDSEC = 0;
            kslines.CANCELLEDACC = 0;
            kslines.GENEXCTYP = 0;
            kslines.LINEEXCTYP = 0;
            kslines.TRADINGGRP = "";
            kslines.TEXTINC = 0;
            kslines.SITEID = 0;
            kslines.RECSTATUS = 1;
            kslines.ORGLOGICREF = 0;
            kslines.WFSTATUS = 0;
            kslines.GPOPTYPE = 0;
            kslines.GPINCOMETACRAT = 0;
            kslines.GPFUNDSHARERAT = 0;
            kslines.GPPLATE = "";
            kslines.GPTAXACC = 0;
            kslines.GPFUNDACC = 0;
            kslines.GPADDR = "";
            kslines.SMMVATRATE = 0;
            kslines.SMMVATACREF = 0;
            kslines.SMMVATCENTREF = 0;
            kslines.SMMDOCODE = "";
            kslines.INFIDX = 0;
            kslines.TRANGRPNO = "";
            kslines.TRANGRPLINENO = 0;
            kslines.ORGLOGOID = "";
            kslines.VATINC = 0;
            kslines.VATRAT = 0.0;
            kslines.VATACCREF = 0;
            kslines.VATTOT = 0.0;
            kslines.PROJECTREF = 0;
            kslines.CSTRANSREF = 0;
            kslines.STATUS = 0;
            kslines.WFLOWCRDREF = 0;
            kslines.AFFECTCOLLATRL = 0;
            kslines.GRPFIRMTRANS = 0;
            // TRANNO is set to the collection's FICHENO, which lets the caller read this row back
            // by TRANNO after inserting it.
            kslines.TRANNO = tahsilat.FICHENO;
            kslines.DOCODE = "";
            kslines.AFFECTRISK = 0;
            kslines.REFLECTED = 0;
            kslines.REFLACCFICHEREF = 0;
            kslines.CANCELLEDREFLACC = 0;
            kslines.TAXNR = "";
            kslines.APPROVE = 0;
            kslines.APPROVEDATE = null;
            kslines.TCKNO = "";
            kslines.ISPERSCOMP = 0;
            kslines.EXIMTYPE = 0;
            kslines.EXIMFILEREF = 0;
            kslines.EXIMPROCNR = 0;
            kslines.EIDISTFLNNR = 0;
            kslines.EISRVDSTTYP = 0;
            kslines.EXIMDISTTYP = 0;
            kslines.DOCDATE = tahsilat.DATE_;
            kslines.OFFERREF = 0;
            kslines.EMFLINEREF = 0;
            kslines.CANDEDUCT = 0;
            kslines.DEDUCTIONPART1 = 0;
            kslines.DEDUCTIONPART2 = 0;
            kslines.UNDERDEDUCTLIMIT = 0;
            kslines.VATDEDUCTRATE = 0.0;
            kslines.VATDEDUCTACCREF = 0;
            kslines.VATDEDUCTOTHACCREF = 0;
            kslines.VATDEDUCTCENREF = 0;
            kslines.VATDEDUCTOTHCENREF = 0;
            kslines.CANTCREDEDUCT = 0;
            kslines.CLTRCURR = 0;
            kslines.CLTRRATE = 0.0;
            kslines.CLTRNET = 0.0;
            kslines.BRUTAMOUNT = 0.0;
            kslines.NETAMOUNT = 0.0;
            kslines.BRUTAMOUNTTR = 0.0;
            kslines.NETAMOUNTTR = 0.0;
            kslines.BRUTAMOUNTREP = 0.0;
            kslines.NETAMOUNTREP = 0.0;
            kslines.CRCARDWZD = 0;
            kslines.SMMSERIALCODE = "";
            kslines.CASHACCREF = 0;
            kslines.CASHCENREF = 0;
            kslines.PRINTDATE = null;
            kslines.INCDEDUCTAMNT = 0;
            kslines.AFFECTCOST = 0;
            kslines.CUSTTITLE2 = "";
            kslines.TYPECODE = "";
            kslines.EINVOICE = 0;
            kslines.DEDUCTCODE = "";
            // Packs the time of day into one integer: hour shifted by 24 bits, minute by 16 and
            // second by 8. For 14:30:15 that is 14*16777216 + 30*65536 + 15*256 = 236850944; even
            // hour 23 stays within int range.
            kslines.TIME_ = DateTime.Parse(tahsilat.DATE_.ToString()).Hour * 65536 * 256 + DateTime.Parse(tahsilat.DATE_.ToString()).Minute * 65536 + DateTime.Parse(tahsilat.DATE_.ToString()).Second * 256;
            kslines.SERVREASONDEF = "";
            kslines.ELECTDOC = 0;
            kslines.NOTIFYCRDREF = 0;
            kslines.GIBACCFICHEREF = 0;
            kslines.PARTIALCSPAYREF = 0;
            // The collection's CODE goes into the third title column, while CUSTTITLE above holds
            // the truncated DEFINITION_.
            kslines.CUSTTITLE3 = tahsilat.CODE;
            kslines.GIBINCMTAXREF = 0;

            return kslines;
        }
    }
}
