/*
 * Synchronises customer accounts and stock records between the local ObroBex database and the Logo
 * ERP database. carileri_esitle_ERP pushes local DP_CARILER rows that have no ERP_ID to Logo. Once
 * that succeeds, or when there is nothing to push, it replaces the whole local DP_CARILER table
 * with rows read from the ERP source named in the settings. carileri_esitle_ERP_LogicalRef pushes
 * only the rows matching one LOGICALREF and reads nothing back. stoklari_getir_ERP reads the ERP
 * stock source into memory, truncates DP_STOKLAR and bulk-inserts the mapped rows. Failures are
 * rethrown wrapped in an exception with a Turkish message, with the original kept as the inner
 * exception.
 */
namespace ObroBex.BLL
{
    using EntityFramework.Utilities;
    using ObroBex.BLL;
    using ObroBex.DAL;
    using ObroBex.DAL.Models;
    using ObroBex.DAL.Models.LogoModel;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.Linq;
    
    public partial class OperasyonERP
    {

        
          /// <summary>
          /// Runs in two phases, push then pull, so customers created locally reach Logo before the
          /// local table is wiped and rebuilt from Logo.
          /// </summary>
          public void carileri_esitle_ERP()
        {
           
            // Only the first settings row returned is used; its ERP_CARI_SORGU names the source
            // read in the pull phase.
            var set = new AyarlarRepository().GetAll().FirstOrDefault();

            // Gates the pull phase. It is set only after every pending customer was added without
            // an exception, or when there were none, so the local table is never truncated while
            // unsent customers still sit in it.
            bool okunabilir = false;
            // A null ERP_ID marks a customer not yet known to Logo. The pull phase sets ERP_ID on
            // every row it writes, so a later call picks up only customers created since.
            List<DP_CARILER> _cariListesi = new CariKartRepository().GetAll(a => a.ERP_ID == null).ToList();

            if(_cariListesi.Count > 0)
            {
              
                ObroBexLogoModel _context = ObroBex.BLL.OperasyonERP.ContextGetirERP();

                using (var transaction = _context.Database.BeginTransaction())
                {

                    try
                    {
                        foreach (var item in _cariListesi)
                        {
                            // Each local row is converted by kayitHazirlaCLCARD and added through
                            // a new repository instance per row.
                            new LogoClcardViewRepository().Add(kayitHazirlaCLCARD(item)); 
                        }

                        okunabilir = true;
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        // The original exception is kept as the inner exception. Because it is
                        // rethrown, okunabilir stays false and control leaves before the pull
                        // phase.
                        transaction.Rollback();
                        throw new Exception("Logoya Cari Gönderiminde bir sorun oluştu.", ex);
                    }

                }

              

            }
            else
            {
                // With nothing to push, the pull goes ahead directly.
                okunabilir = true;   
            }

            if(okunabilir == true)
            {

                // The transaction below is opened on the local context only; the read from the ERP
                // context is not part of it.
                ObroBexModel contextLocal = ObroBex.BLL.OperasyonERP.ContextGetir();
                ObroBexLogoModel _context = ObroBex.BLL.OperasyonERP.ContextGetirERP();

                using (var transaction = contextLocal.Database.BeginTransaction())
                {
                    try
                    {
                        // The truncate, AddRange and SaveChanges all run under the transaction
                        // begun above, so the rollback in catch is issued for all of them
                        // together.
                        contextLocal.Database.ExecuteSqlCommand("TRUNCATE TABLE DP_CARILER");
                        // If no settings row exists, set is null and this line throws after the
                        // truncate has run. The catch then rolls back.
                        var erp_Carileri = _context.Database.SqlQuery<ObroBex.DAL.Models.LogoView.OBROBEX_CARILER>("select * from " + set.ERP_CARI_SORGU).ToList();

                        // ERP_ID and LOGICALREF both take the ERP LOGICALREF. For example, a Logo
                        // record with LOGICALREF 57 is stored with ERP_ID 57, which keeps it out
                        // of the next push.
                        contextLocal.DP_CARILER.AddRange(erp_Carileri.Select(cari => new DP_CARILER
                        {
                            ERP_ID = cari.LOGICALREF,
                            LOGICALREF = cari.LOGICALREF,
                            ACTIVE = cari.ACTIVE,
                            CARDTYPE = cari.CARDTYPE,
                            CODE = cari.CODE, // LOGO'dan gelir              
                            DEFINITION_ = cari.DEFINITION_,
                            SPECODE = cari.SPECODE,
                            CYPHCODE = cari.CYPHCODE,
                            ADDR1 = cari.ADDR1,
                            ADDR2 = cari.ADDR2,
                            CITY = cari.CITY,
                            COUNTRY = cari.COUNTRY,
                            POSTCODE = cari.POSTCODE,
                            TELNRS1 = cari.TELNRS1,
                            TELNRS2 = cari.TELNRS2,
                            FAXNR = cari.FAXNR,
                            TAXNR = cari.TAXNR,
                            TAXOFFICE = cari.TAXOFFICE,
                            INCHARGE = cari.INCHARGE,
                            EMAILADDR = cari.EMAILADDR,
                            TOWNCODE = cari.TOWNCODE,
                            TOWN = cari.TOWN,
                            CITYCODE = cari.CITYCODE,
                            COUNTRYCODE = cari.COUNTRYCODE,
                            TELCODES1 = cari.TELCODES1,
                            TELCODES2 = cari.TELCODES2,
                            FAXCODE = cari.FAXCODE,
                            CONSCODEREF = cari.CONSCODEREF,
                            SPECODE2 = cari.SPECODE2,
                            SPECODE3 = cari.SPECODE3,
                            SPECODE4 = cari.SPECODE4,
                            SPECODE5 = cari.SPECODE5,
                            TCKNO = cari.TCKNO,
                            EINVOICEID = cari.EINVOICEID,
                            PROFILEID = cari.PROFILEID,
                            GUID = cari.GUID,
                            NAME = cari.NAME,
                            SURNAME = cari.SURNAME,
                            SENDMOD = cari.SENDMOD,
                            CURRATETYPE = cari.CURRATETYPE,
                            INSTEADOFDESP = cari.INSTEADOFDESP,
                            EINVOICETYP = cari.EINVOICETYP,
                            RISKLIMITI = cari.RISKLIMITI,
                            LIMITKONTROL = cari.LIMITKONTROL,
                            BAKIYE = cari.BAKIYE
                        }));
                        // Rows are written here in one SaveChanges call before the commit.
                        contextLocal.SaveChanges();
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new Exception("TRUNCATE işlemi sırasında bir hata oluştu.", ex);
                    }
                }
            
            }
        }




         /// <summary>
         /// Pushes to Logo only the local customers whose LOGICALREF equals the argument. It does
         /// not truncate or re-read the local table.
         /// </summary>
         public void carileri_esitle_ERP_LogicalRef(int Logicalref )
        {

            List<DP_CARILER> _cariListesi = new CariKartRepository().GetAll(a => a.LOGICALREF == Logicalref).ToList();      

            // With no match, nothing is sent and no ERP context is created.
            if (_cariListesi.Count > 0)
            {
               
                ObroBexLogoModel _context = ObroBex.BLL.OperasyonERP.ContextGetirERP();  

                using (var transaction = _context.Database.BeginTransaction())
                {
                    try
                    {

                        // Every matching row is sent, so duplicates on LOGICALREF are all pushed.
                        foreach (var item in _cariListesi)
                        {
                            new LogoClcardViewRepository().Add(kayitHazirlaCLCARD(item));
                        }
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new Exception("Logoya Cari Gönderiminde bir sorun oluştu.", ex);
                    }

                }
            }

        }


        /// <summary>
        /// Replaces the whole local stock table with the rows returned by the ERP stock source in
        /// the settings.
        /// </summary>
        public  void stoklari_getir_ERP()
        {
            // The ERP read happens before any transaction or try block, so a missing settings row
            // or a failing query throws unwrapped and leaves DP_STOKLAR untouched.
            var set = new AyarlarRepository().GetAll().FirstOrDefault();

            // Logo Erp Contexti oluşturulur.
            ObroBexLogoModel _contextLogo = ObroBex.BLL.OperasyonERP.ContextGetirERP();
            // ERP'den veriler liste olarak alınır.
            List<ObroBex.DAL.Models.LogoView.OBROBEX_STOKLAR> erp_stoklar = _contextLogo.Database.SqlQuery<ObroBex.DAL.Models.LogoView.OBROBEX_STOKLAR>("select * from "+ set.ERP_STOK_SORGU).ToList();      

            // Logo Pos Contexti oluşturulur.
            ObroBexModel contextLocal = ObroBex.BLL.OperasyonERP.ContextGetir();

            using (var transaction = contextLocal.Database.BeginTransaction())
            {           
                try
                {

                    // All rows are mapped in memory first, so a mapping error aborts before the
                    // truncate.
                    List<DP_STOKLAR> list = new List<DP_STOKLAR>(); 
                    foreach (var erp in erp_stoklar)
                    {
                        var stok = new DP_STOKLAR();
                        stok.ERP_ID = erp.ErpId;
                        stok.Code = erp.Code;
                        stok.Name = erp.Name;
                        stok.Name2 = erp.Name2;
                        stok.VAT = erp.VAT;
                        stok.Variantcode = erp.Variantcode;
                        stok.Variantname = erp.Variantname;
                        stok.Group = erp.Group;
                        stok.Specode = erp.Specode;
                        stok.Mark = erp.Mark;
                        stok.Amount = erp.Amount;
                        stok.Unitname = erp.Unitname;
                        stok.Barcode = erp.Barcode;
                        stok.Price0 = erp.Price0;
                        stok.Price1 = erp.Price1;
                        stok.Price2 = erp.Price2;
                        stok.Price3 = erp.Price3;
                        stok.Price4 = erp.Price4;
                        stok.CONVFACT1 = erp.CONVFACT1;
                        stok.CONVFACT2 = erp.CONVFACT2;
                        stok.VARIANTREF = erp.VARIANTREF;
                        stok.PLU = erp.PLU;
                        stok.EkranSiraNo = erp.EkranSiraNo;
                        stok.UOMREF = erp.UOMREF;
                        stok.USREF = erp.USREF;
                        stok.UINFO1 = erp.UINFO1;
                        stok.UINFO2 = erp.UINFO2;
                        stok.Kisim = erp.Kisim;

                        // A null ERP image is stored as a zero-length array instead of null.
                        if (erp.IMAGE == null)
                        {
                            stok.IMAGE = new byte[] { };
                        }
                        else
                        {
                            stok.IMAGE = erp.IMAGE.ToArray();

                        }

                        // A null country name likewise becomes an empty string.
                        if (erp.COUNTRYNAME == null)
                            stok.COUNTRYNAME = string.Empty;
                        else
                        {
                            stok.COUNTRYNAME = erp.COUNTRYNAME;
                        }


                        stok.NETPRICE = erp.NETPRICE;
                        // Every imported stock is marked active regardless of its state in Logo.
                        stok.ACTIVE = true;
                        // Value throws when FiyatDegisimTarihi is null. One stock without a
                        // price-change date therefore aborts the whole import before the truncate.
                        stok.PRICE_DATE = erp.FiyatDegisimTarihi.Value;
                        stok.Unitname = erp.Unitname;
                        list.Add(stok);
                    }

                    // The truncate is committed only once every row is built, so a row that fails to
                    // build leaves DP_STOKLAR as it was. The bulk insert below runs after the commit.
                    contextLocal.Database.ExecuteSqlCommand("TRUNCATE TABLE DP_STOKLAR");
                    transaction.Commit();

                    // This bulk insert runs outside the committed transaction. If it throws,
                    // control reaches the catch with the truncate already committed, and
                    // DP_STOKLAR stays empty until a later run succeeds.
                    EFBatchOperation.For(contextLocal, contextLocal.DP_STOKLAR).InsertAll(list);
                  

                }
                catch (Exception ex)
                {
                    // Any failure inside the try is rethrown with a generic truncate message, even
                    // when the truncate itself did not fail.
                    transaction.Rollback();
                    throw new Exception("TRUNCATE işlemi sırasında bir hata oluştu.", ex);
                }
            }

        }

      
    }







}
