/*
 * Clears the restaurant sale basket and keeps a saved order record in step with it. Each basket
 * change (quantity up, quantity down, item cancel) recalculates totals and refreshes the customer
 * display. It then calls SiparisKaydetVeyaGuncelle, which creates an open order on first use and
 * rewrites the order's detail lines and totals from SepeturunListesi. Clearing the basket through
 * SepetTemize can log the cleared lines first, and it closes the active order as cancelled through
 * SiparisTemizleVeyaKapat. That call nulls aktifSiparis, so the next change starts a new order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Inpos;
using ObroBex.BLL;
using ObroBex.Wpf.Classes;
using ObroBex.DAL.Models;
using ObroBex.DAL.Enums;
using ObroBex.Wpf.Pages;
using Application = System.Windows.Application;
using Control = System.Windows.Controls.Control;
using HorizontalAlignment = System.Windows.HorizontalAlignment;
using KeyEventArgs = System.Windows.Input.KeyEventArgs;
using MessageBox = System.Windows.MessageBox;
using UserControl = System.Windows.Controls.UserControl;
using System.IO.Ports;
using System.Data;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for RestorantSatisAlisEkrani.xaml
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        #region METODLAR

        /// <summary>
        /// Empties the basket. When log is true, the current lines are first written to the
        /// operation log under LogIslemTuru.MusaAdisyonIptal with the active user's name, and the
        /// loading panel is shown during the write.
        /// </summary>
        public void SepetTemize(bool log)
        {
            // The snapshot has to be taken before SepeturunListesi is cleared below, or the log
            // would get an empty list.
            var list = SepeturunListesi.Select(a => new { UrunAdi = a.UrunAdi, Miktar = a.Miktar, BirimFiyat = a.BirimFiyati, Tutar = a.Tutar, KDV = a.KDV, KDVTutar = a.KDVTutar }).ToList();

            if (log)
            {
                Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(LogIslemTuru.MusaAdisyonIptal, list, Genel.AktifKullanici().ADI_SOYADI);
                Genel.LoadingPanelClose();
            }


            // The list is cleared just above, so the count check that follows finds zero and
            // disables the payment buttons.
            SepetLayout.Children.Clear();
            SepeturunListesi.Clear();
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }

            if (IadeIslemi)
            {
                IadeIslemi = false;
            }
            // Totals and the customer display are recalculated after clearing, so both show the
            // empty basket.
            TutarHesapla();
            UpdateCustomerDisplay();

            // With the basket empty, the active order is closed as cancelled (STATUS 2) and
            // detached from this screen.
            if(SepeturunListesi.Count == 0)
            {
                SiparisTemizleVeyaKapat(true);
            }
        }

        private void btn_tumu_iptal_Click(object sender, RoutedEventArgs e)
        {
            // A sale already sent to a connected cash register is cancelled on the register. The
            // local basket is then cleared by SepetTemize without writing a cancellation log.
            if (Genel.TerminalAyar.YAZARKASA_AKTIF.GetValueOrDefault() && Genel.YazarKasaBaglandimi && odemebutonubasildi)
            {
                odemebutonubasildi = false;
                saleItems.count = 0;
                InposExt.CancelSale(timeout);
                SepetTemize(false);
                Genel.LoadingPanelClose();
            }
            else
            {
                SepetTemize(true);
            }
            ClearCart();
            // After SepetTemize this call finds no active order and returns at once.
            SiparisTemizleVeyaKapat(true);
        }

        // 2) Sepet değişiminde çağır (seçim, arttır/azalt, sil/iptal)
        private void SiparisKaydetVeyaGuncelle()
        {
            // While _suspendSiparisSync is set, basket changes are not written to the database at
            // all.
            if (_suspendSiparisSync) return;
            // Any exception raised during the save is caught and discarded, so a failed save does
            // not stop the basket operation that triggered it.
            try
            {
                var sipRepo = new SiparislerRepository();
                var detRepo = new SiparisHareketRepository();
                var now = DateTime.Now;

                // Boşsa: toplamları sıfırla, siparişi kapatmadan beklet
                if (SepeturunListesi.Count == 0)
                {
                    // An empty basket leaves the order open with its STATUS unchanged, but its
                    // totals are zeroed and ENDDATE is stamped. TOTALTIME is the time elapsed
                    // since DATE_, or zero when DATE_ is null.
                    if (aktifSiparis != null)
                    {
                        aktifSiparis.TOTAL = 0;
                        aktifSiparis.TOTALVAT = 0;
                        aktifSiparis.NETTOTAL = 0;
                        aktifSiparis.ENDDATE = now;
                        aktifSiparis.TOTALTIME = now - (aktifSiparis.DATE_ ?? now);
                        sipRepo.Update(aktifSiparis);
                    }
                    return;
                }

                // The first sync with a non-empty basket creates the order header with STATUS 0.
                // It holds the table and area IDs and names, the SeciliVeresiye customer reference
                // and the current user's salesman reference.
                if (aktifSiparis == null)
                {
                    aktifSiparis = new DP_SIPARIS
                    {
                        TRCODE = 0,
                        FICHENO = null,
                        DATE_ = now,
                        ENDDATE = null,
                        TOTALTIME = null,
                        CLIENTREF = SeciliVeresiye?.LOGICALREF,
                        VARLIKID = _masaID,
                        AREAID = _bolgeID,
                        TOTAL = 0,
                        TOTALVAT = 0,
                        NETTOTAL = 0,
                        GENEXP1 = _masaAdi,
                        GENEXP2 = _bolgeAdi,
                        GENEXP3 = null,
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        STATUS = 0, // açık
                        GUID = Guid.NewGuid().ToString(),
                        CANCELLED = false
                    };
                    sipRepo.Add(aktifSiparis);
                }

                // Detayları yeniden yaz
                var eskiHareketler = detRepo.GetAll(a => a.FICHEREF == aktifSiparis.LOGICALREF);
                // All existing detail lines of the order are deleted and rebuilt from the basket.
                // This way quantity changes and removed items since the last sync never leave
                // stale lines behind.
                foreach (var h in eskiHareketler) detRepo.Delete(h);

                short slNo = 1;
                double ara = 0, kdv = 0, top = 0;

                foreach (var it in SepeturunListesi)
                {
                    var det = new DP_SIPARIS_HAREKETLERI
                    {
                        FICHEREF = aktifSiparis.LOGICALREF,
                        STOCKREF = it.UrunId,
                        LINETYPE = 0,
                        TRCODE = 0,
                        DATE_ = now,
                        STFICHELNNO = slNo,
                        VARLIKID = _masaID,
                        AMOUNT = (float)Convert.ToDouble(it.Miktar),
                        PRICE = (float)Convert.ToDouble(it.BirimFiyati),
                        TOTAL = (float)Convert.ToDouble(it.AraTutar),
                        LINEEXP = it.UrunAdi,
                        UOMREF = null,
                        USREF = null,
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        GUID = Guid.NewGuid().ToString(),
                        PRINTED = false,
                        STATUS = 0
                    };
                    detRepo.Add(det);

                    slNo++;
                    ara += Convert.ToDouble(it.AraTutar);
                    kdv += Convert.ToDouble(it.KDVTutar);
                    top += Convert.ToDouble(it.Tutar);
                }

                // Toplamları güncelle
                aktifSiparis.TOTAL = (float)ara;
                aktifSiparis.TOTALVAT = (float)kdv;
                aktifSiparis.NETTOTAL = (float)top;
                // ENDDATE and TOTALTIME are refreshed on every sync, so while the order is open
                // they track the last basket change.
                aktifSiparis.ENDDATE = now;
                aktifSiparis.TOTALTIME = now - (aktifSiparis.DATE_ ?? now);

                // Müşteri ve garson bağla/güncelle
                aktifSiparis.CLIENTREF = SeciliVeresiye?.LOGICALREF;
                // Customer and salesman are reassigned on each sync, so changing the selected
                // customer or user after the order exists is carried into the header.
                aktifSiparis.SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID;

                sipRepo.Update(aktifSiparis);
            }
            catch
            {

            }
        }

        // 3) Siparişi temizleyip bırak (yeni sipariş oluşsun)
        private void SiparisTemizleVeyaKapat(bool iptal)
        {
            try
            {
                // Without an active order there is nothing to close, so repeated calls do nothing.
                if (aktifSiparis == null) return;

                var sipRepo = new SiparislerRepository();
                // CANCELLED follows the same choice as STATUS, so an order closed with iptal false
                // keeps CANCELLED false.
                aktifSiparis.STATUS = iptal ? (short)2 : (short)1; // 2: iptal, 1: kapalı
                aktifSiparis.CANCELLED = iptal;
                aktifSiparis.ENDDATE = DateTime.Now;
                aktifSiparis.TOTALTIME = aktifSiparis.ENDDATE.Value - (aktifSiparis.DATE_ ?? aktifSiparis.ENDDATE.Value);
                sipRepo.Update(aktifSiparis);

                // Clearing the reference makes the next non-empty SiparisKaydetVeyaGuncelle create
                // a fresh order instead of reusing this one. This step is skipped if Update
                // throws, because control jumps to the catch first.
                aktifSiparis = null;
            }
            catch { }
        }


        #endregion Metodlar

        #region SepetitemEtkinlikleri

        private void btn_sepet_urun_arttir_my_Click(object sender, EventArgs e)
        {
            // After totals are recalculated, each increment saves the whole order again through
            // SiparisKaydetVeyaGuncelle.
            SeciliSepetItem.Miktar++;
            TutarHesapla();
            UpdateCustomerDisplay();

            SiparisKaydetVeyaGuncelle();
        }

        private void btn_sepet_urun_eksilt_my_Click(object sender, EventArgs e)
        {
            // This button never takes the quantity below 1. At 1, the display refresh and order
            // sync still run with the unchanged basket.
            if (SeciliSepetItem.Miktar > 1)
            {
                SeciliSepetItem.Miktar--;
                TutarHesapla();
            }
            UpdateCustomerDisplay();

            SiparisKaydetVeyaGuncelle();
        }

        private void btn_sepet_urun_iptal_my_Click(object sender, EventArgs e)
        {
            // The order is synced from SepeturunListesi after the selection is set to null. If the
            // basket is then empty, the order's totals are zeroed but the order stays open.
            SeciliSepetItem = null;
            UpdateCustomerDisplay();

            SiparisKaydetVeyaGuncelle();
        }
        #endregion
    }
}
