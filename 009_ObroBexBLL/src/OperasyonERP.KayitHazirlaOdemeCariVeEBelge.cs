/*
 * Builds unsaved entity objects from source-side records for a payment line, a customer card, and
 * e-archive and e-invoice detail rows. Nothing here touches the database, so the caller adds and
 * saves each result. The payment builder picks its reference and payment fields from the
 * transaction code. The customer card builder copies the source customer and adds fixed defaults.
 * The two document-detail builders share one pattern: the invoice and stock-fiche references are
 * passed in, address and contact text comes from the customer view with nulls turned into empty
 * strings, and every other column gets a literal zero or empty string.
 */
using System;
using System.Data.Entity;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoView;
using ObroBex.DAL.Models.LogoModel;
using System.Data.SqlClient;
using Newtonsoft.Json;
using System.Transactions;
using EntityFramework.Utilities;
using System.Data.OleDb;

namespace ObroBex.BLL
{
    public partial class OperasyonERP
    {
        /// <summary>
        /// Returns a new payment line for one collection record, tied to the cash-line or
        /// customer-line fiche chosen by trCode. moduleNo is stored as given. When trCode is 2 the
        /// line gets SIGN 0 and points at ksLines. Every other code gets SIGN 1. Code 1 also points
        /// at ksLines; any other code, such as 70, points at clfLine. So a caller passing 70 must
        /// supply a non-null clfLine, and one passing 1 or 2 must supply ksLines. TOTAL takes the
        /// record's NETTOTAL, while the payment's own NETTOTAL column stays 0.
        /// </summary>
        LOGO_PAYTRANS kayitHazirlaPAYTRANS(DPV_TAHSILATLAR tahsilat, LOGO_KSLINES ksLines, LOGO_CLFLINE clfLine, short? trCode, short moduleNo)
        {

            LOGO_PAYTRANS erpPaytrans = new LOGO_PAYTRANS();

            erpPaytrans.CARDREF = tahsilat.CLIENTREF;
            // Round-trips the date through its string form and keeps only .Date, so any time of
            // day is dropped. The same day is reused for PROCDATE and DISCDUEDATE.
            erpPaytrans.DATE_ = DateTime.Parse(tahsilat.DATE_.ToString()).Date;
            erpPaytrans.MODULENR = moduleNo;

            // Worked cases: trCode 2 gives SIGN 0 and ksLines.LOGICALREF; trCode 1 gives SIGN 1
            // and ksLines.LOGICALREF; trCode 70 gives SIGN 1 and clfLine.LOGICALREF. A null trCode
            // is not equal to 1 or 2, so it also takes the clfLine branch.
            if (trCode == 2)
            {
                erpPaytrans.SIGN = 0;
                erpPaytrans.FICHEREF = ksLines.LOGICALREF;
            }
            else
            {
                erpPaytrans.SIGN = 1;
                erpPaytrans.FICHEREF = (trCode == 1) ? ksLines.LOGICALREF : clfLine.LOGICALREF;
            }

            // The line points at the whole fiche, so the fiche line reference stays 0.
            erpPaytrans.FICHELINEREF = 0;
            erpPaytrans.TRCODE = trCode;
            erpPaytrans.TOTAL = tahsilat.NETTOTAL;
            erpPaytrans.PAID = 0;
            erpPaytrans.EARLYINTRATE = 0;
            erpPaytrans.LATELYINTRATE = 0;
            erpPaytrans.CROSSREF = 0;
            erpPaytrans.PAIDINCASH = 0;
            erpPaytrans.CANCELLED = 0;
            erpPaytrans.PROCDATE = erpPaytrans.DATE_;
            erpPaytrans.TRCURR = 0;
            // The rate defaults to 1 for cash codes. Code 70 overrides it to 0 on the next line,
            // so the order of these two statements matters.
            erpPaytrans.TRRATE = 1;
            if (trCode == 70) erpPaytrans.TRRATE = 0;
            erpPaytrans.REPORTRATE = 0;
            erpPaytrans.MODIFIED = 0;
            erpPaytrans.REMINDLEV = 0;
            erpPaytrans.REMINDSENT = 0;
            erpPaytrans.CROSSCURR = 0;
            erpPaytrans.CROSSTOTAL = 0;
            erpPaytrans.DISCFLAG = 0;
            erpPaytrans.SITEID = 0;
            erpPaytrans.ORGLOGICREF = 0;
            erpPaytrans.WFSTATUS = 0;
            erpPaytrans.CLOSINGRATE = 0;
            erpPaytrans.DISCDUEDATE = DateTime.Parse(tahsilat.DATE_.ToString()).Date;
            erpPaytrans.OPSTAT = 0;
            erpPaytrans.RECSTATUS = 0;
            erpPaytrans.INFIDX = 0;
            erpPaytrans.PAYNO = 1;
            erpPaytrans.DELAYTOTAL = 0;
            erpPaytrans.LASTSENDREMLEV = 0;
            erpPaytrans.POINTTRANS = 0;
            erpPaytrans.BANKPAYDATE = null;

            erpPaytrans.POSCOMSN = 0;
            erpPaytrans.POINTCOMSN = 0;
            // Only code 70 carries a bank account: the collection's POS id. Every other code
            // leaves 0.
            erpPaytrans.BANKACCREF = 0;
            if (trCode == 70) erpPaytrans.BANKACCREF = tahsilat.LOGO_POS_ID;

            erpPaytrans.PAYMENTTYPE = 1; //Nakit odeme yada nakit tahsilat
            if (trCode == 70) erpPaytrans.PAYMENTTYPE = 4; //Kredi kartı tahsilat

            erpPaytrans.CASHACCREF = 0;
            erpPaytrans.TRNET = 0;
            erpPaytrans.REPAYPLANREF = 0;
            erpPaytrans.DUEDIFFCOMSN = 0;
            erpPaytrans.CALCTYPE = 0;
            erpPaytrans.NETTOTAL = 0;
            erpPaytrans.REPYPLNAPPLIED = 0;
            erpPaytrans.PAYTRCURR = 0;
            erpPaytrans.PAYTRRATE = 0;
            erpPaytrans.PAYTRNET = 0;
            erpPaytrans.BNTRCREATED = 0;
            erpPaytrans.BNFCHREF = 0;
            erpPaytrans.BNFLNREF = 0;
            erpPaytrans.INSTALTYPE = 0;
            erpPaytrans.INSTALREF = 0;
            erpPaytrans.MAININSTALREF = 0;
            // Unused text columns are set to empty strings and optional dates to null, so the
            // inserted row never depends on the entity's default values.
            erpPaytrans.ORGLOGOID = "";
            erpPaytrans.STLINEREF = 0;
            erpPaytrans.SPECODE = "";
            erpPaytrans.CREDITCARDNUM = "";
            erpPaytrans.VALBEGDATE = null;
            erpPaytrans.RETREFNO = "";
            erpPaytrans.DOCODE = "";
            erpPaytrans.BATCHNUM = "";
            erpPaytrans.APPROVENUM = "";
            erpPaytrans.POSTERMINALNUM = "";
            erpPaytrans.CLDIFFINV = 0;
            erpPaytrans.LINEEXP = "";
            erpPaytrans.DEVIRPROCDATE = null;
            erpPaytrans.DEVIR = 0;
            erpPaytrans.DEVIRCARDREF = 0;
            erpPaytrans.GLOBALCODE = "";
            erpPaytrans.CLBNACCOUNTNO = "";
            erpPaytrans.MATCHDATE = null;
            erpPaytrans.DEVIRBRANCH = 0;
            erpPaytrans.DEVIRDEPARTMENT = 0;
            erpPaytrans.DEVIRFICHEREF = 0;
            erpPaytrans.DEVIRLINEREF = 0;
            erpPaytrans.CURRDIFFRATE = 0;
            erpPaytrans.CURRDIFFCLOSED = 0;
            erpPaytrans.CURRDIFFCLSREF = 0;
            erpPaytrans.VATFLAG = 0;

            return erpPaytrans;

        }

        /// <summary>
        /// Maps a source customer onto a new customer card. Most fields are copied as they are,
        /// nulls included. Only the two address lines are turned from null into empty strings. The
        /// card is always created with ACTIVE 0, CARDTYPE 3, a fixed country name and code, and all
        /// five browse flags set to 1.
        /// </summary>
        LOGO_CLCARD kayitHazirlaCLCARD(DP_CARILER dpCariler)
        {
            LOGO_CLCARD erpCLCARD = new LOGO_CLCARD();
            erpCLCARD.CODE = dpCariler.CODE;
            erpCLCARD.DEFINITION_ = dpCariler.DEFINITION_;
            erpCLCARD.SPECODE = dpCariler.SPECODE;
            erpCLCARD.CYPHCODE = dpCariler.CYPHCODE;
            erpCLCARD.CITY = dpCariler.CITY;
            erpCLCARD.POSTCODE = dpCariler.POSTCODE;
            erpCLCARD.TELNRS1 = dpCariler.TELNRS1;
            erpCLCARD.TELNRS2 = dpCariler.TELNRS2;
            erpCLCARD.FAXNR = dpCariler.FAXNR;
            erpCLCARD.TAXNR = dpCariler.TAXNR;
            erpCLCARD.TAXOFFICE = dpCariler.TAXOFFICE;
            erpCLCARD.INCHARGE = dpCariler.INCHARGE;
            erpCLCARD.EMAILADDR = dpCariler.EMAILADDR;
            erpCLCARD.TOWNCODE = dpCariler.TOWNCODE;
            erpCLCARD.TOWN = dpCariler.TOWN;
            erpCLCARD.CITYCODE = dpCariler.CITYCODE;
            erpCLCARD.TELCODES1 = dpCariler.TELCODES1;
            erpCLCARD.TELCODES2 = dpCariler.TELCODES2;
            erpCLCARD.FAXCODE = dpCariler.FAXCODE;
            erpCLCARD.CONSCODEREF = dpCariler.CONSCODEREF;
            erpCLCARD.SPECODE2 = dpCariler.SPECODE2;
            erpCLCARD.SPECODE3 = dpCariler.SPECODE3;
            erpCLCARD.SPECODE4 = dpCariler.SPECODE4;
            erpCLCARD.SPECODE5 = dpCariler.SPECODE5;
            erpCLCARD.TCKNO = dpCariler.TCKNO;
            erpCLCARD.EINVOICEID = dpCariler.EINVOICEID;
            erpCLCARD.PROFILEID = dpCariler.PROFILEID;
            erpCLCARD.NAME = dpCariler.NAME;
            erpCLCARD.SURNAME = dpCariler.SURNAME;
            erpCLCARD.SENDMOD = dpCariler.SENDMOD;
            erpCLCARD.CURRATETYPE = dpCariler.CURRATETYPE;
            erpCLCARD.INSTEADOFDESP = dpCariler.INSTEADOFDESP;
            erpCLCARD.EINVOICETYP = dpCariler.EINVOICETYP;
            erpCLCARD.ACTIVE = 0;
            erpCLCARD.CARDTYPE = 3;
            erpCLCARD.ADDR1 = dpCariler.ADDR1 == null ? "" : dpCariler.ADDR1;
            erpCLCARD.ADDR2 = dpCariler.ADDR2 == null ? "" : dpCariler.ADDR2;
            erpCLCARD.COUNTRY = "TÜRKİYE";
            erpCLCARD.COUNTRYCODE = "TR";
            erpCLCARD.PURCHBRWS = 1;
            erpCLCARD.SALESBRWS = 1;
            erpCLCARD.IMPBRWS = 1;
            erpCLCARD.EXPBRWS = 1;
            erpCLCARD.FINBRWS = 1;
            // A fresh GUID is generated on every call, so building the same customer twice gives
            // two cards with different GUIDs.
            erpCLCARD.GUID = Guid.NewGuid().ToString();

            return erpCLCARD;

        }

        /// <summary>
        /// Builds the e-archive detail row that links an invoice (invoiceRef) to its stock fiche
        /// (stficheRef). Customer text fields are copied with null turned into empty string, and
        /// the remaining columns get literal defaults.
        /// </summary>
        LOGO_EARCHIVEDET EARCHIVEDET_Hazirla(int invoiceRef, int stficheRef, DPV_CARILER cari)
        {
            LOGO_EARCHIVEDET erpEarchiveDet = new LOGO_EARCHIVEDET();

            // INSTEADOFDESP falls back to 0 when the customer is null or its value is unset;
            // otherwise the customer's value is copied.
            short insteadOfDesp = 0;
            if (cari != null)
            {
                if (cari.INSTEADOFDESP.HasValue)
                {
                    insteadOfDesp = cari.INSTEADOFDESP.Value;
                }
            }

            #region ========== Variable Inis ==========
            erpEarchiveDet.INVOICEREF = invoiceRef;

            erpEarchiveDet.INSTALLMENTNUMBER = ""; //varchar(6)

            erpEarchiveDet.EARCHIVESTATUS = 0; //tinyint
            
            // SENDMOD is copied as is, without the empty-string fallback the text fields below
            // get.
            erpEarchiveDet.SENDMOD = cari.SENDMOD;

            erpEarchiveDet.INTSALESADDR = ""; //varchar(150)
            erpEarchiveDet.INTPAYMENTDESC = ""; //varchar(21)
            // The payment type is fixed at 4 for every archive row, whatever the customer record
            // holds.
            erpEarchiveDet.INTPAYMENTTYPE = 4; //tinyint
            erpEarchiveDet.INTPAYMENTAGENT = ""; //varchar(20)
            erpEarchiveDet.INTPAYMENTDATE = 0; //int

            erpEarchiveDet.OCKSERIALNUMBER = ""; //varchar(20)
            erpEarchiveDet.OCKZNUMBER = ""; //varchar(10)
            erpEarchiveDet.OCKFICHENUMBER = ""; //varchar(10)
            erpEarchiveDet.OCKFICHEDATE = 0; //int


            erpEarchiveDet.STFREF = stficheRef; //int
            erpEarchiveDet.ISCOMP = 0; //tinyint
            erpEarchiveDet.TAXNR = cari.TAXNR == null ? "" : cari.TAXNR; //varchar(20)
            erpEarchiveDet.TCKNO = cari.TCKNO == null ? "" : cari.TCKNO; //varchar(15)
            erpEarchiveDet.NAME = cari.NAME == null ? "" : cari.NAME; //varchar(50)
            erpEarchiveDet.SURNAME = cari.SURNAME == null ? "" : cari.SURNAME; //varchar(50)
            erpEarchiveDet.DEFINITION_ = cari.DEFINITION_ == null ? "" : cari.DEFINITION_; //varchar(120)
            erpEarchiveDet.ADDR1 = cari.ADDR1 == null ? "" : cari.ADDR1; //varchar(250)
            erpEarchiveDet.ADDR2 = cari.ADDR2 == null ? "" : cari.ADDR2; //varchar(250)
            erpEarchiveDet.CITYCODE = cari.CITYCODE == null ? "" : cari.CITYCODE; //varchar(2)
            erpEarchiveDet.CITY = cari.CITY == null ? "" : cari.CITY; //varchar(50)
            // The country code is fixed to "TR" while the country name comes from the customer, so
            // the two can disagree if the customer's country is something else.
            erpEarchiveDet.COUNTRYCODE = "TR"; //varchar(2)
            erpEarchiveDet.COUNTRY = cari.COUNTRY == null ? "" : cari.COUNTRY; //varchar(50)
            erpEarchiveDet.POSTCODE = cari.POSTCODE == null ? "" : cari.POSTCODE; //varchar(10)
            erpEarchiveDet.DISTRICTCODE = ""; //varchar(5)
            erpEarchiveDet.DISTRICT = ""; //varchar(50)
            erpEarchiveDet.TOWNCODE = cari.TOWNCODE == null ? "" : cari.TOWNCODE; //varchar(30)
            erpEarchiveDet.TOWN = cari.TOWN == null ? "" : cari.TOWN; //varchar(40)
            erpEarchiveDet.EMAILADDR = cari.EMAILADDR == null ? "" : cari.EMAILADDR; //varchar(127)
            erpEarchiveDet.ISPERCURR = 0; //tinyint
            erpEarchiveDet.INSTEADOFDESP = insteadOfDesp; //tinyint
            erpEarchiveDet.TAXOFFICE = cari.TAXOFFICE == null ? "" : cari.TAXOFFICE; //varchar(40)
            erpEarchiveDet.TELCODES1 = cari.TELCODES1 == null ? "" : cari.TELCODES1; //varchar(10)
            erpEarchiveDet.TELCODES2 = cari.TELCODES2 == null ? "" : cari.TELCODES2; //varchar(10)
            erpEarchiveDet.TELNRS1 = cari.TELNRS1 == null ? "" : cari.TELNRS1; //varchar(30)
            erpEarchiveDet.TELNRS2 = cari.TELNRS2 == null ? "" : cari.TELNRS2; //varchar(30)
            erpEarchiveDet.OLDEARCHIVESTATUS = 0; //tinyint
            erpEarchiveDet.PLATENUM2 = ""; //varchar(15)
            erpEarchiveDet.PLATENUM1 = ""; //varchar(15)
            erpEarchiveDet.DRIVERTCKNO3 = ""; //char(15)
            erpEarchiveDet.PLATENUM3 = ""; //varchar(15)
            erpEarchiveDet.CHASSISNUM3 = ""; //varchar(25)
            erpEarchiveDet.CHASSISNUM2 = ""; //varchar(25)
            erpEarchiveDet.CHASSISNUM1 = ""; //varchar(25)
            erpEarchiveDet.DRIVERTCKNO2 = ""; //char(15)
            erpEarchiveDet.DRIVERNAME3 = ""; //varchar(50)
            erpEarchiveDet.DRIVERNAME2 = ""; //varchar(50)
            erpEarchiveDet.DRIVERNAME1 = ""; //varchar(50)
            erpEarchiveDet.DRIVERSURNAME1 = ""; //varchar(50)
            erpEarchiveDet.DRIVERTCKNO1 = ""; //char(15)
            erpEarchiveDet.DRIVERSURNAME3 = ""; //varchar(50)
            erpEarchiveDet.DRIVERSURNAME2 = ""; //varchar(50)
            erpEarchiveDet.STATUSDESC = ""; //varchar(40)
            erpEarchiveDet.RESPONSESTATUS = 0; //smallint
            erpEarchiveDet.RESPONSECODE = 0; //smallint

            #endregion ========== Variable Inis ==========

            return erpEarchiveDet;
        }

        /// <summary>
        /// Builds the e-invoice detail row for an invoice and its stock fiche. Only the document
        /// type and the address fields depend on the customer; every other column is a literal
        /// default.
        /// </summary>
        LOGO_EINVOICEDET EINVOICEDET_Hazirla(int invoiceRef, int stficheRef, DPV_CARILER cari)
        {
            LOGO_EINVOICEDET erpLOGO_EINVOICEDET = new LOGO_EINVOICEDET();

            short einvoiceTyp = 0;
            // profileId is never reassigned, so every row gets profile 1.
            short profileId = 1; // INVOICE ---- 2-? basic, 3-? tamilge, 4-? SGK

            // The customer's type code maps inversely: EINVOICETYP 1 gives row type 2, and any
            // other value, for example 0 or 2, gives row type 1.
            if (cari.EINVOICETYP == 1)
            {
                einvoiceTyp = 2; //EARCHIVE
            }
            else
            {
                einvoiceTyp = 1; //EINVOICE
            }

            erpLOGO_EINVOICEDET.INVOICEREF = invoiceRef;
            erpLOGO_EINVOICEDET.STFREF = stficheRef;
            erpLOGO_EINVOICEDET.EINVOICETYP = einvoiceTyp; //tinyint
            erpLOGO_EINVOICEDET.PROFILEID = profileId; //tinyint
            erpLOGO_EINVOICEDET.ESTATUS = 0; //tinyint
            erpLOGO_EINVOICEDET.EDESCRIPTION = ""; //varchar(200)
            erpLOGO_EINVOICEDET.EDURATION = 0; //float
            erpLOGO_EINVOICEDET.EDURATIONTYPE = 0; //tinyint
            erpLOGO_EINVOICEDET.TAXTYPE = 0; //tinyint
            erpLOGO_EINVOICEDET.TUNAME = ""; //varchar(50)
            erpLOGO_EINVOICEDET.TUSURNAME = ""; //varchar(50)
            erpLOGO_EINVOICEDET.TUPASSPORTNO = ""; //varchar(20)
            erpLOGO_EINVOICEDET.TUNATIONALITY = ""; //varchar(10)
            erpLOGO_EINVOICEDET.TUNATIONALITYNAME = ""; //varchar(20)
            erpLOGO_EINVOICEDET.TUBANKNAME = ""; //varchar(30)
            erpLOGO_EINVOICEDET.TUBNACCOUNTNO = ""; //varchar(30)
            erpLOGO_EINVOICEDET.TUBNBRANCH = ""; //varchar(30)
            erpLOGO_EINVOICEDET.TUPAYMENTNOTE = ""; //varchar(120)
            erpLOGO_EINVOICEDET.TUBNCURR = ""; //varchar(20)

            // Address text is copied with null turned into empty string, as in the archive row.
            // The country code is fixed to "TR" and the district fields are always blank.
            erpLOGO_EINVOICEDET.ADDR1 = cari.ADDR1 == null ? "" : cari.ADDR1; //varchar(250)
            erpLOGO_EINVOICEDET.ADDR2 = cari.ADDR2 == null ? "" : cari.ADDR2; //varchar(250)
            erpLOGO_EINVOICEDET.CITYCODE = cari.CITYCODE == null ? "" : cari.CITYCODE; //varchar(2)
            erpLOGO_EINVOICEDET.CITY = cari.CITY == null ? "" : cari.CITY; //varchar(50)
            erpLOGO_EINVOICEDET.COUNTRYCODE = "TR"; //varchar(2)
            erpLOGO_EINVOICEDET.COUNTRY = cari.COUNTRY == null ? "" : cari.COUNTRY; //varchar(50)
            erpLOGO_EINVOICEDET.DISTRICTCODE = ""; //varchar(5)
            erpLOGO_EINVOICEDET.DISTRICT = ""; //varchar(50)
            erpLOGO_EINVOICEDET.TOWNCODE = cari.TOWNCODE == null ? "" : cari.TOWNCODE; //varchar(30)
            erpLOGO_EINVOICEDET.TOWN = cari.TOWN == null ? "" : cari.TOWN; //varchar(40)
            erpLOGO_EINVOICEDET.EXITTOWN = ""; //varchar(40)
            erpLOGO_EINVOICEDET.EXITGATECODE = ""; //varchar(25)
            erpLOGO_EINVOICEDET.EXITGATE = ""; //varchar(25)
            erpLOGO_EINVOICEDET.AGENCYCODE = ""; //varchar(25)
            erpLOGO_EINVOICEDET.AGENCY = ""; //varchar(50)
            erpLOGO_EINVOICEDET.EXITCOUNTRYCODE = ""; //varchar(2)
            erpLOGO_EINVOICEDET.EXITCOUNTRY = ""; //varchar(50)

            erpLOGO_EINVOICEDET.TRANSPORTTYP = 0; //tinyint
            erpLOGO_EINVOICEDET.TRANSPORTTYPCODE = ""; //varchar(10)
            erpLOGO_EINVOICEDET.TRANSPORTTYPNAME = ""; //varchar(30)
            erpLOGO_EINVOICEDET.EXITTIME = 0; //int
            erpLOGO_EINVOICEDET.FLIGHTNUMBER = ""; //varchar(20)

            erpLOGO_EINVOICEDET.GUIDE = ""; //varchar(50)
            erpLOGO_EINVOICEDET.TURETPRICE = 0; //float
            erpLOGO_EINVOICEDET.SENDEINVCUSTOM = 0; //tinyint

            erpLOGO_EINVOICEDET.EINVOICETYPSGK = 0; //tinyint

            erpLOGO_EINVOICEDET.TAXPAYERCODE = ""; //varchar(25)
            erpLOGO_EINVOICEDET.TAXPAYERNAME = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DOCUMENTNOSGK = ""; //varchar(50)
            erpLOGO_EINVOICEDET.PLATENUM2 = ""; //varchar(15)
            erpLOGO_EINVOICEDET.PLATENUM1 = ""; //varchar(15)
            erpLOGO_EINVOICEDET.DRIVERTCKNO3 = ""; //char(15)
            erpLOGO_EINVOICEDET.PLATENUM3 = ""; //varchar(15)
            erpLOGO_EINVOICEDET.CHASSISNUM2 = ""; //varchar(25)
            erpLOGO_EINVOICEDET.CHASSISNUM1 = ""; //varchar(25)
            erpLOGO_EINVOICEDET.DRIVERTCKNO2 = ""; //char(15)
            erpLOGO_EINVOICEDET.DRIVERNAME3 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DRIVERNAME2 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DRIVERNAME1 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DRIVERSURNAME1 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DRIVERTCKNO1 = ""; //char(15)
            erpLOGO_EINVOICEDET.DRIVERSURNAME3 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.DRIVERSURNAME2 = ""; //varchar(50)
            erpLOGO_EINVOICEDET.STATUSDESC = ""; //varchar(40)
            erpLOGO_EINVOICEDET.RESPONSESTATUS = 0; //smallint
            erpLOGO_EINVOICEDET.RESPONSECODE = 0; //smallint

            return erpLOGO_EINVOICEDET;


        }




    }
}
