/*
 * Saves the restaurant cart as an order and handles the window's other buttons and load events. A
 * new order gets a header row plus one line per cart item. An existing order (aktifSiparis) has
 * its header rewritten and its lines reconciled: updated by hareketLogicalRef, inserted when that
 * value is not positive, and deleted when left untouched. SepeturunListesi, aktifSiparis, _masaID
 * and _bolgeID are the state these handlers share. The same class also handles table transfer
 * through a modal popup, a close warning for unsaved items, the licence check and loading of PLU
 * products.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using BaseClass;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// With an empty cart it returns before any repository is created, so nothing is written.
        /// </summary>
        private void btn_siparis_kaydet_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Sepet boş ise uyarı ver
                if (SepeturunListesi == null || SepeturunListesi.Count == 0)
                {
                    JalmevexMessageBox.Alert("Sepette ürün bulunmamaktadır!");
                    return;
                }

                var siparisRepo = new SiparislerRepository();
                var hareketRepo = new SiparisHareketRepository();

                // One timestamp is taken here so the header and every line written in this call
                // carry the same DATE_.
                var now = DateTime.Now;

                // =====================================================
                // YENİ SİPARİŞ
                // =====================================================
                if (aktifSiparis == null)
                {
                    // GENEXP2 holds the guest count (gelenKisiSayisi), and the cart totals are
                    // narrowed to float to fit the entity fields.
                    var siparis = new DP_SIPARIS
                    {
                        TRCODE      = 0,
                        FICHENO     = GenerateFicheNo(),
                        DATE_       = now,
                        ENDDATE     = now,
                        TOTALTIME   = TimeSpan.Zero,
                        CLIENTREF   = SeciliVeresiye?.LOGICALREF,
                        VARLIKID    = _masaID, // Masa ID
                        AREAID      = _bolgeID,
                        TOTAL       = (float)ToplamAraTutar,
                        TOTALVAT    = (float)ToplamKdvTutar,
                        NETTOTAL    = (float)ToplamTutar,
                        GENEXP1     = "",
                        GENEXP2     = gelenKisiSayisi,
                        GENEXP3     = "Sipariş Kaydedildi",
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        STATUS      = 0,
                        GUID        = Guid.NewGuid().ToString(),
                        CANCELLED   = false
                    };

                    // The header is added before its lines because each line copies
                    // siparis.LOGICALREF into FICHEREF after this call.
                    siparisRepo.Add(siparis);

                    // Line numbers follow cart order, so a cart of three items gets 1, 2 and 3.
                    short satirNo = 1;

                    foreach (var item in SepeturunListesi)
                    {
                        var sh = new DP_SIPARIS_HAREKETLERI
                        {
                            FICHEREF     = siparis.LOGICALREF,
                            STOCKREF     = item.UrunId,
                            LINETYPE     = 0,
                            TRCODE       = 0,
                            DATE_        = now,
                            STFICHELNNO  = satirNo,
                            VARLIKID     = _masaID,
                            AMOUNT       = (float)Convert.ToDouble(item.Miktar),
                            PRICE        = (float)Convert.ToDouble(item.BirimFiyati),
                            TOTAL        = (float)Convert.ToDouble(item.AraTutar),
                            LINEEXP      = GetLineExp(item),
                            UOMREF       = null,
                            USREF        = null,
                            SALESMANREF  = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                            GUID         = Guid.NewGuid().ToString(),
                            PRINTED      = false,
                            STATUS       = 0,
                            DPFICHEID    = null
                        };

                        hareketRepo.Add(sh);
                        satirNo++;
                    }
                }
                // =====================================================
                // MEVCUT SİPARİŞİ GÜNCELLE
                // =====================================================
                else
                {
                    // The header is rebuilt as a new object rather than edited in place. The key
                    // fields copied from aktifSiparis below point Update at the existing record.
                    var siparis = new DP_SIPARIS();
                    siparis = aktifSiparis;
                    // Fiş güncelle
                    siparis = new DP_SIPARIS
                    {
                        // LOGICALREF GÖNDERMİYORUZ!
                        TRCODE      = 0,
                        DATE_       = now,
                        ENDDATE     = now,
                        TOTALTIME   = TimeSpan.Zero,
                        CLIENTREF   = SeciliVeresiye?.LOGICALREF,
                        VARLIKID    = _masaID,
                        AREAID      = _bolgeID,
                        TOTAL       = (float)ToplamAraTutar,
                        TOTALVAT    = (float)ToplamKdvTutar,
                        NETTOTAL    = (float)ToplamTutar,
                        GENEXP1     = _masaAdi,
                        GENEXP2     = _bolgeAdi,
                        GENEXP3     = "Sipariş Güncellendi",
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        STATUS      = 0,
                        CANCELLED   = false
                    };
                    // These copies keep the original FICHENO, key and GUID. They also override the
                    // GENEXP1 and GENEXP2 set just above with the stored values.
                    siparis.FICHENO = aktifSiparis.FICHENO;
                    siparis.LOGICALREF = aktifSiparis.LOGICALREF; // Eski kaydı güncelle
                    siparis.GUID = aktifSiparis.GUID;
                    siparis.GENEXP2 = aktifSiparis.GENEXP2;
                    siparis.GENEXP1 = aktifSiparis.GENEXP1;
                    siparisRepo.Update(siparis);

                    // Mevcut hareketler
                    var eskiHareketler = hareketRepo
                        .GetAll(a => a.FICHEREF == aktifSiparis.LOGICALREF)
                        .ToList();

                    // Numbering restarts at 1, so kept, new and updated lines are all renumbered
                    // in current cart order.
                    short satirNo = 1;
                    // Collects the keys of lines updated in this pass. Any old line missing from
                    // this set is deleted below.
                    var guncellenenHareketIds = new System.Collections.Generic.HashSet<int>();

                    foreach (var item in SepeturunListesi)
                    {
                        // A positive hareketLogicalRef marks a cart item that was loaded from an
                        // existing line. Zero or less means it was added in this session.
                        if (item.hareketLogicalRef > 0)
                        {
                            // Eski hareketi bul ve UPDATE et
                            var mevcutSh = eskiHareketler.FirstOrDefault(h => h.LOGICALREF == item.hareketLogicalRef);
                            // If the key is not among this order's lines, the item is neither
                            // updated nor inserted, though satirNo still advances.
                            if (mevcutSh != null)
                            {
                                mevcutSh.AMOUNT      = (float)Convert.ToDouble(item.Miktar);
                                mevcutSh.PRICE       = (float)Convert.ToDouble(item.BirimFiyati);
                                mevcutSh.TOTAL       = (float)Convert.ToDouble(item.AraTutar);
                                mevcutSh.LINEEXP     = GetLineExp(item);
                                mevcutSh.STFICHELNNO = satirNo;
                                mevcutSh.DATE_       = now; // Düzenleme zamanı
                                hareketRepo.Update(mevcutSh);
                                guncellenenHareketIds.Add(mevcutSh.LOGICALREF);
                            }
                        }
                        else
                        {
                            // Yeni eklenen ürün - INSERT
                            var yeniSh = new DP_SIPARIS_HAREKETLERI
                            {
                                FICHEREF     = siparis.LOGICALREF,
                                STOCKREF     = item.UrunId,
                                LINETYPE     = 0,
                                TRCODE       = 0,
                                DATE_        = now,
                                STFICHELNNO  = satirNo,
                                VARLIKID     = _masaID,
                                AMOUNT       = (float)Convert.ToDouble(item.Miktar),
                                PRICE        = (float)Convert.ToDouble(item.BirimFiyati),
                                TOTAL        = (float)Convert.ToDouble(item.AraTutar),
                                LINEEXP      = GetLineExp(item),
                                UOMREF       = null,
                                USREF        = null,
                                SALESMANREF  = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                                GUID         = Guid.NewGuid().ToString(),
                                PRINTED      = false,
                                STATUS       = 0,
                                DPFICHEID    = null
                            };
                            hareketRepo.Add(yeniSh);
                            // The new key is written back to the cart item after Add, so a later
                            // save in this window would treat it as an existing line.
                            item.hareketLogicalRef = yeniSh.LOGICALREF;
                        }
                        // The counter advances for every item, including one whose key was not
                        // found.
                        satirNo++;
                    }

                    // Silinen ürünler - Sepette olmayan hareketleri DELETE et
                    var silinecekHareketler = eskiHareketler
                        .Where(h => !guncellenenHareketIds.Contains(h.LOGICALREF))
                        .ToList();

                    foreach (var silinecek in silinecekHareketler)
                    {
                        hareketRepo.Delete(silinecek);
                    }
                }
                // Only an updated order calls SiparisTemizleVeyaKapat(false). Both paths then
                // clear the cart and close the window.
                if (aktifSiparis != null)
                {
                    SiparisTemizleVeyaKapat(false);
                }
                ClearCart();

                Close();
            }
            catch (Exception ex)
            {
                // The window stays open on failure, and this handler does not undo writes that
                // completed before the exception.
                JalmevexMessageBox.Alert("Sipariş kaydedilirken hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Produces "SIP" followed by an eight-digit date and four random digits, which is 15
        /// characters in all.
        /// </summary>
        private string GenerateFicheNo()
        {
            string datePart = DateTime.Now.ToString("yyyyMMdd");
            // Next's upper bound is exclusive, so the suffix ranges from 1000 to 9998.
            int randomPart = new Random().Next(1000, 9999);
            return "SIP" + datePart + randomPart;
        }

        /// <summary>
        /// Builds the line text from product name and description. For example, "Kola" with "Buzlu"
        /// gives "Kola (Buzlu)", while "Kola" with "Kola Buzlu" gives "Kola Buzlu".
        /// </summary>
        private string GetLineExp(SepetItemRestoran item)
        {
            // A blank or whitespace-only description leaves just the name.
            if (string.IsNullOrWhiteSpace(item.UrunAciklama))
                return item.UrunAdi;

            string baseName = item.UrunAdi.Trim();
            string desc = item.UrunAciklama.Trim();

            // Eğer UrunAciklama, UrunAdi ile başlıyorsa ve daha uzunsa, çift yazımı önlemek için sadece UrunAciklama'yı kullan
            if (desc.StartsWith(baseName) && desc.Length > baseName.Length)
            {
                // The comparison above uses trimmed values, but the untrimmed description is what
                // gets returned.
                return item.UrunAciklama;
            }

            // Eğer UrunAdi zaten parantez içinde UrunAciklama (veya temizlenmiş hali) içeriyorsa
            // örn: UrunAdi = "Ürün (Açıklama)", UrunAciklama = "Açıklama"
            if (item.UrunAdi.Contains("(") && item.UrunAdi.Contains(")") && item.UrunAdi.Contains(item.UrunAciklama))
            {
                // This check runs on untrimmed values. A name such as "Kola (Buzlu)" with
                // description "Buzlu" is returned as it is, so the text is not doubled.
                return item.UrunAdi;
            }

            // Değilse, ikisini birleştir
            return item.UrunAdi + " (" + item.UrunAciklama + ")";
        }

        /// <summary>
        /// The window is dimmed while the modal transfer popup is open, and both exit paths restore
        /// full opacity.
        /// </summary>
        private void btn_masa_aktar_Click(object sender, EventArgs e)
        {
            try
            {
                this.Opacity = 0.9;

                MasaAktarPopup aktarPopup = new MasaAktarPopup(_masaID, _bolgeID);
                JalmevexPopup popupShow = new JalmevexPopup(aktarPopup, true);
                popupShow.Baslik = "Masa Değiştir / Sipariş Aktar";

                popupShow.ShowDialog();

                // On success the active-order load is started without awaiting it. The cart clear
                // and DataDoldur then run immediately after that load begins.
                if (popupShow.DialogResult == true)
                {
                    // Eğer işlem başarılı olduysa açık olan bu masanın siparişini ekrandan temizle/yeniden yükle
                    LoadAktifSiparisAsync();
                    SepetTemize(false);
                    DataDoldur();
                }

                this.Opacity = 1;
            }
            catch (Exception ex)
            {
                // Opacity is reset here too, since an exception skips the reset in the try block.
                this.Opacity = 1;
                JalmevexMessageBox.Alert("Masa aktarma işlemi sırasında hata oluştu: " + ex.Message);
            }
        }

        private void btn_arasatis_kapat_Click(object sender, RoutedEventArgs e)
        {
            // Items with islemYapilmasin false are counted as unsaved additions, and any such item
            // triggers a confirmation.
            int yerelSipariscount = SepeturunListesi.Where(x => x.islemYapilmasin == false).Count();
            if (yerelSipariscount > 0)
            {
                System.Windows.Forms.DialogResult result = System.Windows.Forms.MessageBox.Show("Sepette yeni eklenenler kaydedilmedi. Kaydetmeden devam edeyim mi ?", "Restoran Sistemi", System.Windows.Forms.MessageBoxButtons.YesNo);
                // Only "Yes" closes the window, while "No" leaves it open with the cart intact.
                if (result == System.Windows.Forms.DialogResult.Yes)
                {
                    Close();
                }
            }
            else
            {
                Close();
            }
        }

        private void LisansKontrolEt()
        {
            // DateTime.Parse throws if the configured last-transaction date is not parsable. A
            // non-null result from Check is treated as a failure message.
            string lisansKkontrol = LisansKontrol.Check(DateTime.Parse(MConfigClass.SonIslemTarihi));
            // Dispatcher.Invoke puts the message box and shutdown on the UI thread, so this method
            // can be called from a background thread.
            this.Dispatcher.Invoke(new Action(() =>
            {
                if (lisansKkontrol != null)
                {
                    System.Windows.MessageBox.Show(lisansKkontrol);
                    // Shutdown is requested with code 110, and then Environment.Exit ends the
                    // process at once with code 10.
                    Application.Current.Shutdown(110);
                    Environment.Exit(10);
                }
            }));
        }

        /// <summary>
        /// The handler is async void, so the load event returns immediately. Data loading begins
        /// after a 500 ms wait.
        /// </summary>
        private async void RestorantSiparisEkrani_Loaded(object sender, RoutedEventArgs e)
        {
            await Task.Delay(500);
            await DataDoldur();
        }

        /// <summary>
        /// The customer display is initialised when that window's Loaded event fires.
        /// </summary>
        private void MusteriEkrani_Loaded(object sender, RoutedEventArgs e) => InitializeCustomerDisplay();

        private void PLUUrunleriniYukle()
        {
            var terminalAyar = Genel.TerminalAyar;
            // A null terminal setting or an unset TERAZI_AKTIF counts as no scale.
            bool teraziAktif = terminalAyar != null && terminalAyar.TERAZI_AKTIF.GetValueOrDefault();
            if (teraziAktif)
            {
                // When a scale is active this blocks the calling thread for one second before the
                // product query runs.
                Thread.Sleep(1000);
            }

            // Only active products whose PLU is "1" or "2" are kept. They are ordered by
            // EkranSiraNo, with Name breaking ties, and the previous list is replaced.
            PLUUrunListesi = new StoklarViewRepository()
                .GetAll(a => (a.PLU == "1" || a.PLU == "2") && a.ACTIVE == true)
                .OrderBy(a => a.EkranSiraNo)
                .ThenBy(a => a.Name)
                .ToList();
        }
    }
}
