/*
 * Builds and saves slip records: FisOlustur fills a DP_FIS from the customer, the logged-in user,
 * an optional seller and the basket, numbers it through FaturaBelgeNoOlustur, adds or updates it,
 * then calls FisHareketiOlustur once per basket item to write lines that copy the slip's
 * LOGICALREF, FICHENO and GENEXP1. Because lines and collection records read the slip's
 * LOGICALREF, the slip must be saved before them. TahsilatOlustur writes a separate DP_TAHSILATLAR
 * record from a finished slip, and Log_Olustur stores any object as JSON in DP_LOG. The manager
 * keeps no state; every save creates a fresh repository.
 */
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoModel;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace ObroBex.BLL
{
    public class OperasyonManager
    {
        /// <summary>
        /// Stores the local time, the enum both as an int and as its MyEnum.StringValue text, and
        /// obj serialized with Json.NET, then adds the entry and returns it.
        /// </summary>
        public DP_LOG Log_Olustur(LogIslemTuru islemtürü, object obj, string ISLEM_YAPAN_KULLANICI)
        {
            var newLog = new DP_LOG();

            newLog.ISLEM_ZAMANI = DateTime.Now;
            newLog.ISLEM_TUR = (int)islemtürü;
            var jsonData = JsonConvert.SerializeObject(obj);
            newLog.ISLEM_DETAYLARI = jsonData;
            newLog.ISLEM_YAPAN_KULLANICI = ISLEM_YAPAN_KULLANICI;
            newLog.ISLEMTURU_ADI = MyEnum.StringValue(islemtürü);
            new LogRepository().Add(newLog);
            return newLog;
        }

        /// <summary>
        /// When _gelenFis is given, that same object is overwritten field by field and updated
        /// instead of added; _trCode, _ficheNo and _date override the defaults computed below.
        /// </summary>
        public DP_FIS FisOlustur(string FIRMA_FIS_BASLANGIC_NO, DPV_CARILER cari, DP_KULLANICI oturumAcanKullanici, DP_SATICILAR satici, List<SepetItemDto> SepetdekiUrunler, uint ZNO, uint Z_SIRANO, bool IadeIslemi, string aciklama, OdemeTipi odemeTipi, short? _trCode = null, string _ficheNo = null, DateTime? _date = null, DP_FIS _gelenFis = null, short? bilgiFisi = null, DP_SIPARIS _aktifSiparis = null)
        {  
       

            var _fis = new DP_FIS();

            if (_gelenFis != null)
            {
                _fis = _gelenFis;
            }

    
            // Default type comes from IadeIslemi; a non-null _trCode replaces it for the slip and,
            // passed on, for every line.
            _fis.TRCODE = IadeIslemi ? (short)FisTuru.PerakandeIade : (short)FisTuru.PerakandeSatis;
            
            if(_trCode != null)
                _fis.TRCODE = _trCode;

            // Writes 0 into the caller's cari object itself, so the .Value read below cannot fail
            // on a null.
            if (cari.EINVOICETYP == null)
            {
                cari.EINVOICETYP = 0;
            }

            // The generated number is computed, with any template counter increment
            // FaturaBelgeNoOlustur makes, even when a non-empty _ficheNo then replaces it; null
            // and empty _ficheNo both keep the generated one.
            _fis.FICHENO = FaturaBelgeNoOlustur(FIRMA_FIS_BASLANGIC_NO,bilgiFisi,cari.EINVOICETYP.Value);

            if (_ficheNo != null)
            {
                if (_ficheNo != "")
                {
                    _fis.FICHENO = _ficheNo;
                }
            }
            
            
            _fis.DATE_ = DateTime.Now;
            if (_date != null)
            {
                _fis.DATE_ = _date;
            }

            _fis.DOCODE = "";
            _fis.SPECODE = ""; 
            _fis.CYPHCODE = "";
            _fis.CLIENTREF = cari.LOGICALREF;
            _fis.SOURCEINDEX = oturumAcanKullanici.LOGO_DEPO_ID;

            // Totals are plain sums over the basket converted to double, so an empty basket gives
            // 0 for each; two items with Tutar 10 and 15 give NETTOTAL 25.
            _fis.GROSSTOTAL = SepetdekiUrunler.Sum(a => Convert.ToDouble(a.AraTutar));
            _fis.DISTTOTAL = SepetdekiUrunler.Sum(a => Convert.ToDouble(a.IskontoTutar));
            _fis.TOTALVAT = SepetdekiUrunler.Sum(a => Convert.ToDouble(a.KDVTutar));
            _fis.NETTOTAL = SepetdekiUrunler.Sum(a => Convert.ToDouble(a.Tutar));
            _fis.GENEXP1 = aciklama;

            // Without an active order GENEXP2 is set to an empty string rather than left as it was
            // on a reused slip.
            if (_aktifSiparis != null)
            {
                _fis.GENEXP2 = _aktifSiparis.FICHENO; //bilgi fişine sipariş fişinin numarası yazıldı.
            }
            else
            {
                _fis.GENEXP2 = "";
            }
            _fis.GENEXP3 = "";
            _fis.GENEXP4 = "";
            _fis.GENEXP5 = "";
            _fis.DEPARTMENT = oturumAcanKullanici.LOGO_BOLUM_ID;            
            // The seller's ids win when a seller is given; otherwise the logged-in user's own ids
            // are used, the same rule as at SALESMANCODE below.
            _fis.SALESMANREF = satici == null ? oturumAcanKullanici.LOGO_SATICI_ID : satici.LOGO_SATICI_ID;
            _fis.FACTORYNR = 0;
            _fis.STATUS = 0;
            _fis.EINVOICE = cari.EINVOICETYP;
            _fis.PROFILEID = 0;
            // A new GUID is issued on every call, including when an existing slip is updated.
            _fis.GUID = Guid.NewGuid().ToString();
            _fis.ESTATUS = 0;

            _fis.ZNO = ZNO.ToString();
            // Convert.ToInt32 throws OverflowException for a uint above int.MaxValue.
            _fis.Z_SIRANO = Convert.ToInt32(Z_SIRANO);
            _fis.SALESMANCODE = satici == null ? oturumAcanKullanici.LOGO_CODE : satici.LOGO_CODE;

            // PAYMENTTYPE is set only on a new slip; an updated slip keeps the value it already
            // had.
            if (_gelenFis == null)
            {
                _fis.PAYMENTTYPE = (short)odemeTipi;  
                
                new FisRepository().Add(_fis);
            }
            else
            {                
                new FisRepository().Update(_fis);
            }


            //fiş oluşturma kısmı
            foreach (var item in SepetdekiUrunler.Select((value, i) => new { i, value }))
            {
                // Types not matched in the chain leave _ioCode at 0, and since 0 is not null it
                // replaces the line's IadeIslemi-based default; for example PerakandeSatis gives
                // 4. With _trCode null, FisHareketiOlustur chooses IOCODE from IadeIslemi alone.
                if (_trCode != null)
                {
                    short _ioCode = 0;
                    //trcode 1, 2, 4, 13 veya 50 -> ioCode = 1 çünkü çıkış
                    //trcode 7, 11, 12 veya 51 -> ioCode = 4 çünkü giriş

                    if (_trCode == (int)FisTuru.SatinAlmaFaturasi) _ioCode = 1;
                    else if (_trCode == (int)FisTuru.PerakandeIade) _ioCode = 1;
                    else if (_trCode == (int)FisTuru.PerakandeSatis) _ioCode = 4;
                    else if (_trCode == (int)FisTuru.FireFisi) _ioCode = 4;
                    else if (_trCode == (int)FisTuru.SarfFisi) _ioCode = 4;
                    else if (_trCode == (int)FisTuru.UretimFisi) _ioCode = 1;
                    else if (_trCode == (int)FisTuru.SayimFazlasiFisi) _ioCode = 1;
                    else if (_trCode == (int)FisTuru.SayimEksigiFisi) _ioCode = 4;
                    else if (_trCode == (int)FisTuru.GiderFisi) _ioCode = 1;

                    // Line numbers are the zero-based index plus one, so lines get 1, 2, 3;
                    // Convert.ToInt16 throws past 32767 items.
                    FisHareketiOlustur(_fis, item.value.Stok, cari, oturumAcanKullanici, satici, item.value, Convert.ToInt16(item.i + 1), _fis.DATE_.Value, IadeIslemi, _trCode, _ioCode,_gelenFis);
                }
                else
                {
                    FisHareketiOlustur(_fis, item.value.Stok, cari, oturumAcanKullanici, satici, item.value, Convert.ToInt16(item.i + 1), _fis.DATE_.Value, IadeIslemi, null, null, _gelenFis);
                }

                // This runs inside the loop, so the order is set to STATUS 1 and updated once per
                // basket item, and not at all for an empty basket.
                if (_aktifSiparis != null)
                {
                    var aktifSiparis = new DP_SIPARIS();
                    aktifSiparis = _aktifSiparis;
                    aktifSiparis.STATUS = 1; // aktif siparis fişi şimdi seçiliyor artık
                    new SiparislerRepository().Update(aktifSiparis);
                }
            }

            return _fis;
        }

        /// <summary>
        /// Copies the slip's LOGICALREF, FICHENO, DATE_ and GENEXP1, so it needs a saved slip;
        /// NETTOTAL comes from the parameter, not from the slip. For a return TRCODE is forced to
        /// the NakitOdeme value whatever odemeTipi is.
        /// </summary>
        public DP_TAHSILATLAR TahsilatOlustur(DP_FIS fis, DPV_CARILER cari, DP_KULLANICI oturumAcanKullanici, DP_SATICILAR satici,double NETTOTAL, uint ZNO, uint Z_SIRANO,OdemeTipi odemeTipi, bool IadeIslemi, int gelenBankID)
        {
            var newTahsilat = new DP_TAHSILATLAR();
            
            newTahsilat.FIS_ID = fis.LOGICALREF;          
            newTahsilat.FICHENO = fis.FICHENO;
            newTahsilat.DATE_ = fis.DATE_;
            newTahsilat.TRCODE = IadeIslemi? (short)OdemeTipi.NakitOdeme  : (short)odemeTipi;//TEDİYE FİŞİ
            newTahsilat.DOCODE = "";
            newTahsilat.SPECODE = "";
            newTahsilat.CYPHCODE = "";
            newTahsilat.CLIENTREF = cari.LOGICALREF;
            newTahsilat.NETTOTAL = NETTOTAL; //genel toplam
            newTahsilat.GENEXP1 = fis.GENEXP1;
            newTahsilat.GENEXP2 = "";
            newTahsilat.DEPARTMENT = oturumAcanKullanici.LOGO_BOLUM_ID;
            newTahsilat.SALESMANREF = satici == null ? oturumAcanKullanici.LOGO_SATICI_ID : satici.LOGO_SATICI_ID;
            newTahsilat.STATUS = 0;
            newTahsilat.GUID = Guid.NewGuid().ToString();
            newTahsilat.ZNO = ZNO.ToString(); ;
            newTahsilat.Z_SIRANO = Convert.ToInt32(Z_SIRANO);
            newTahsilat.BANKID = gelenBankID;

            new TahsilatRepository().Add(newTahsilat);


            return newTahsilat;
        }

        /// <summary>
        /// fis is the slip being written, while _fis is the caller's existing slip and only decides
        /// between add and update; stok supplies unit, cost and ERP data, and sepetdekiUrun
        /// supplies quantities and amounts.
        /// </summary>
        public void FisHareketiOlustur(DP_FIS fis, DPV_STOKLAR stok, DPV_CARILER cari, DP_KULLANICI oturumAcanKullanici, DP_SATICILAR satici, SepetItemDto sepetdekiUrun, short siraNo, DateTime tarih, bool IadeIslemi, short? _trCode, short? _ioCode, DP_FIS _fis)
        {
            var newFis = new DP_FIS_HAREKETLERI();

            newFis.FICHEREF = fis.LOGICALREF;
            newFis.STOCKREF = sepetdekiUrun.UrunId;
            newFis.STOCK_ERP_ID = stok.ERP_ID;
            newFis.LINETYPE = 0;

            // Same default-then-override rule as the slip's TRCODE, so lines match the slip's
            // type.
            newFis.TRCODE = IadeIslemi ? (short)FisTuru.PerakandeIade : (short)FisTuru.PerakandeSatis;
            if (_trCode != null)
                newFis.TRCODE = _trCode;
            newFis.DATE_ = tarih;
            newFis.SOURCEINDEX = oturumAcanKullanici.LOGO_DEPO_ID;
            newFis.FACTORYNR = 0;
            // Default direction is 1 for a return and 4 otherwise; a non-null _ioCode from
            // FisOlustur overrides it.
            newFis.IOCODE = IadeIslemi ? (short)1 : (short)4;
            if (_ioCode != null)
                newFis.IOCODE = _ioCode;
            newFis.STFICHELNNO = siraNo;//siraNo
            newFis.CLIENTREF = cari.LOGICALREF;
            newFis.SPECODE = "";
            newFis.AMOUNT = Convert.ToDouble(sepetdekiUrun.Miktar);
            newFis.PRICE = Convert.ToDouble(sepetdekiUrun.BirimFiyati);
            newFis.DISCOUNT = Convert.ToDouble(sepetdekiUrun.IskontoOrani);
            newFis.VAT = sepetdekiUrun.KDV;
            newFis.VATAMNT = Convert.ToDouble(sepetdekiUrun.KDVTutar);
            // Base is amount minus VAT, for example Tutar 118 with KDVTutar 18 gives 100.
            newFis.VATMATRAH = Convert.ToDouble(sepetdekiUrun.Tutar) - Convert.ToDouble(sepetdekiUrun.KDVTutar);

            // The test reads the slip's TRCODE, not the line's: for SatinAlmaFaturasi the basket
            // amount is used, otherwise price times quantity, for example 10 × 3 gives 30 before
            // discount.
            if (fis.TRCODE == (int)FisTuru.SatinAlmaFaturasi)
            {
                newFis.TOTAL = Convert.ToDouble(sepetdekiUrun.Tutar);

            }
            else
            {
                newFis.TOTAL = (newFis.PRICE * newFis.AMOUNT);


            }

            newFis.DISCOUNT_TOTAL = Convert.ToDouble(sepetdekiUrun.IskontoTutar);

            // Price times quantity less the discount rate over 100; for example, 10 × 3 at 5
            // gives 28.5.
            newFis.LINENET = ((newFis.PRICE * newFis.AMOUNT) * (100 - newFis.DISCOUNT)) / 100;
            newFis.VATINC = 1;
            newFis.LINEEXP = fis.GENEXP1;//Fişin açıklaması satırın açıklamasına yazılacak.
            newFis.UOMREF = stok.UOMREF;
            newFis.USREF = stok.USREF;
            newFis.UINFO1 = stok.UINFO1;
            newFis.UINFO2 = stok.UINFO2;
            newFis.UINFO3 = 0;
            newFis.UINFO4 = 0;
            newFis.UINFO5 = 0;
            newFis.UINFO6 = 0;
            newFis.UINFO7 = 0;
            newFis.UINFO8 = 0;
            newFis.SALESMANREF = satici == null ? oturumAcanKullanici.LOGO_SATICI_ID : satici.LOGO_SATICI_ID;
            // tarih is the slip's DATE_ as passed by FisOlustur, so month and year follow any
            // _date override.
            newFis.MONTH_ = (short)tarih.Month;
            newFis.YEAR_ = (short)tarih.Year;
            newFis.GUID = Guid.NewGuid().ToString();
            newFis.FICHENO = fis.FICHENO;
            newFis.UNITNAME = stok.Unitname;
            newFis.ACIKLAMA = fis.GENEXP1;
            newFis.OUTCOST = stok.Price0;

            // When updating, the line id comes from sepetdekiUrun.Stok.Logicalref, and -1 marks a
            // basket row with no stored line, which is added instead.
            if (_fis == null)
                new FisHareketleriRepository().Add(newFis);
            else
            {
                newFis.LOGICALREF = sepetdekiUrun.Stok.Logicalref;
                if (newFis.LOGICALREF != -1)
                    new FisHareketleriRepository().Update(newFis);
                else
                {
                    new FisHareketleriRepository().Add(newFis);
                }
            }
        }

        /// <summary>
        /// With bilgiFisi equal to 1 the number comes from a template row: SABLONID 1 when
        /// cariFaturaTur is 1, else SABLONID 2, formatted as SABLONADI, the current year and
        /// SONNUMARA plus one padded to nine digits, e.g. SONNUMARA 41 ends in 000000042. The
        /// counter is then saved incremented. Any other bilgiFisi, null included, takes the prefix
        /// path.
        /// </summary>
        public string FaturaBelgeNoOlustur(string FIRMA_FIS_BASLANGIC_NO, short? bilgiFisi, short? cariFaturaTur)
        {
            if(bilgiFisi == 1)
            {
                if (cariFaturaTur == 1)//serisiz e-fatura için
                { 
                    string sonuc = "0";
                    // If no template row matches, FirstOrDefault gives null and the next line
                    // throws NullReferenceException; a null SONNUMARA throws
                    // InvalidOperationException on .Value.
                    var sablon = new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();

                    sonuc = (sablon.SONNUMARA.Value+1).ToString("D9");
                    string finalState = sablon.SABLONADI + DateTime.Today.Year.ToString() + sonuc;
                    sablon.SONNUMARA = sablon.SONNUMARA + 1;
                    new FisSablonRepository().Update(sablon);

                    return finalState;
                }
                else//serisiz e-irsaliye için.
                {
                    string sonuc = "0";
                    var sablon = new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();

                    sonuc = (sablon.SONNUMARA.Value + 1).ToString("D9");
                    string finalState = sablon.SABLONADI + DateTime.Today.Year.ToString() + sonuc;
                    sablon.SONNUMARA = sablon.SONNUMARA + 1;
                    new FisSablonRepository().Update(sablon);

                    return finalState;
                }
            }
            else
            {
                // Next number is the table's highest LOGICALREF plus one, left-padded so prefix
                // and digits total 16 characters: a 3-character prefix gets 13 digits, so ref 57
                // becomes the prefix followed by 0000000000057. A 16-character prefix makes the
                // format D0, which adds the digits unpadded; a null prefix throws at .Length.
                int maxFisRef = new FisRepository().GetMaxLogicalRef() + 1;
                var baslangicNoLen = FIRMA_FIS_BASLANGIC_NO.Length;
                int length = (16 - baslangicNoLen);
                return FIRMA_FIS_BASLANGIC_NO + maxFisRef.ToString("D" + length.ToString());
            }
            
        }
    }
}
