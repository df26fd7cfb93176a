/*
 * Runs a split-payment dialog: it totals the basket passed in, lets the user key an amount on an
 * on-screen keypad and book it as one or more cash, card or account (Cari) entries, and shows what
 * is still owed or the change due. Keypad buttons write the Result string, which is pushed into
 * txt_tahsiledilen; that editor's change event parses it into TahsilEdilen, which enables or
 * disables the payment buttons. Every add or cancel of an entry clears the keypad and calls
 * Hesapla, which recomputes totals from the entry controls in their display order and sets
 * KalanBakiye, whose setter switches the UI between balance-due and change-due states. Saving
 * copies the entry controls into Genel.TahsilatListesi and closes with DialogResult true.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using DevExpress.Xpf.Printing;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for ParcaliOdemePopup.xaml
    /// </summary>
    public partial class ParcaliOdemePopup : Window
    {
        public DPV_CARILER _SeciliCari { get; set; }

        /// <summary>
        /// The caller's basket, read only by UrunListesiDoldur to build display copies and the
        /// total.
        /// </summary>
        List<SepetItem> _Sepetdekiurunler;

        /// <summary>
        /// Set after a rate button fills Result, so the next digit starts a new number instead of
        /// being appended to the computed amount.
        /// </summary>
        bool oranbtnbasildi = false;

        private string result;

        /// <summary>
        /// Basket total minus all entered amounts; a negative value is the change owed to the
        /// customer.
        /// </summary>
        private decimal kalanbakiye=0;

        private decimal bakiye = 0;

        /// <summary>
        /// Amount currently on the keypad; stays null until the amount editor first reports a
        /// change.
        /// </summary>
        private decimal? tahsiledilen = null;

        /// <summary>
        /// Sum of the capped (credited) amounts, which never counts change.
        /// </summary>
        private decimal toplamtahsiledilen=0;

        /// <summary>
        /// Summary text rebuilt by Hesapla on every add or cancel.
        /// </summary>
        public string OdemeGecmisiDetaylari = "";


        public ParcaliOdemePopup(List<SepetItem> Sepetdekiurunler, DP_SATICILAR SatisDanismani,DPV_CARILER SeciliCari,bool cari_defaultmu)
        {
            InitializeComponent();

            this._Sepetdekiurunler = Sepetdekiurunler;

            this._SeciliCari = SeciliCari;

            btn_veresiye.Visibility = cari_defaultmu ? Visibility.Collapsed : Visibility.Visible;

            this.Loaded += ParcaliOdemePopup_Loaded;
            txt_tahsiledilen.EditValueChanged += Txt_EditValueChanged;
            OdemeGecmisiDetaylari = "";

            group_paraustu.Visibility = Visibility.Collapsed;
        }

        private void Txt_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
          
            // Convert.ToDecimal parses with the current culture and returns 0 for a null string,
            // so clearing the keypad yields 0 and disables the payment buttons.
            TahsilEdilen= Convert.ToDecimal(Result);
        }

        private void ParcaliOdemePopup_Loaded(object sender, RoutedEventArgs e)
        {

            UrunListesiDoldur();

            HotKeyPress hotkeypress = new HotKeyPress();


            this.CommandBindings.AddRange(hotkeypress.HotKeyPressList(true));

            hotkeypress.ESC_Press += btn_kapat_my_Click;

        }


        private void UrunListesiDoldur()
        {
            foreach (SepetItem item in _Sepetdekiurunler)
            {
                // Display copies are added to SepetLayout so the caller's items are not placed in
                // this window's visual tree.
                SepetItem sepeturun = new SepetItem(null, null);

                sepeturun.UrunAdi = item.UrunAdi;
                sepeturun.KalanStokMiktari = item.KalanStokMiktari;
                sepeturun.Miktar = item.Miktar;
                sepeturun.BirimTuru = item.BirimTuru;
                sepeturun.Tutar = item.Tutar;
                sepeturun.KDVTutar = item.KDVTutar;
                sepeturun.KDV = item.KDV;
                sepeturun.BirimFiyati = item.BirimFiyati;


                SepetLayout.Children.Add(sepeturun);

                // Accumulates onto the existing Bakiye, so the total starts from 0 set at
                // construction; items of 30 and 20 give 50.
                Bakiye += item.Tutar;
            }

            // Nothing is paid yet, so the remainder equals the total; with an empty basket this is
            // 0, which enables saving at once.
            KalanBakiye = Bakiye;

        }



        private void OdemeYap(OdemeTipi odemeTipi)
        {
            // This condition passes whenever TahsilEdilen has a value, because the second test
            // alone covers any non-null amount.
            if (TahsilEdilen > 0 || TahsilEdilen != null)
            {
                OdemeTahsilatItem tahsilatitem = new OdemeTahsilatItem()
                {
                    TahsilatAdi = odemeTipi.StringValue(),
                    OdemeTipi = odemeTipi,
                    GirilenTahsilatTutari = (decimal)TahsilEdilen,
                    TahsilatEdilenTutar = (TahsilEdilen > KalanBakiye) ? KalanBakiye : (decimal)TahsilEdilen,
                    Cari = _SeciliCari
                };

                tahsilatitem.btn_tahsilat_iptal.Click += Btn_tahsilat_iptal_my_Click;
                // The Tag lets the shared cancel handler find which entry its button belongs to.
                tahsilatitem.btn_tahsilat_iptal.Tag = tahsilatitem;


                TahsilatEkle(tahsilatitem);

            }

        }

        private void Btn_tahsilat_iptal_my_Click(object sender, EventArgs e)
        {
            var btn = (System.Windows.Controls.Button)sender;

            OdemeTahsilatItem tahsilatitem = (OdemeTahsilatItem)btn.Tag;

            TahsilatSil(tahsilatitem);


        }


        private void TahsilatEkle(OdemeTahsilatItem tahsilat_item)
        {
            
            this.TahsilatLayout.Children.Add(tahsilat_item);

            // Clearing the keypad also drives TahsilEdilen to 0 through the editor event,
            // disabling the payment buttons until a new amount is typed.
            Result = null;

            Hesapla();

        }

        /// <summary>
        /// Recomputes everything from the entry controls in display order, so removing an earlier
        /// entry recaps later ones. Example with Bakiye 100 and entries 60 then 50: the first sees
        /// 100 remaining and credits 60, the second sees 40 and credits 40; total given 110,
        /// credited 100, KalanBakiye -10, shown as change.
        /// </summary>
        private void Hesapla()
        {
            decimal toplam_odeme = 0;
                
            ToplamTahsilEdilen = 0;

            OdemeGecmisiDetaylari = "";
            String detaylar = "";

            foreach (var item in TahsilatLayout.Children)
            {
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    var tahsil_item = (OdemeTahsilatItem)item;

                    // Remaining is based on entered (uncapped) amounts of earlier entries, so once
                    // they exceed Bakiye later entries get a negative cap.
                    decimal kalan = Bakiye - toplam_odeme;
                    tahsil_item.TahsilatEdilenTutar = (tahsil_item.GirilenTahsilatTutari > kalan) ? kalan : tahsil_item.GirilenTahsilatTutari;

                    toplam_odeme += tahsil_item.GirilenTahsilatTutari;

                    ToplamTahsilEdilen += tahsil_item.TahsilatEdilenTutar;

                    // Tests the running credited total, so leading entries are left out of the
                    // details while that total is still 0.
                    if (ToplamTahsilEdilen != 0)
                    {
                        detaylar = detaylar + tahsil_item.TahsilatAdi + " ₺" + (tahsil_item.TahsilatEdilenTutar) + "\r\n";
                    }

                }

            }

           OdemeGecmisiDetaylari = "Toplam Verilen Tutar ₺" + toplam_odeme + "\r\n--------------------------\r\n" + detaylar;

            // Uses entered amounts, not credited ones, so the overpayment surfaces as a negative
            // remainder and becomes the change figure.
            KalanBakiye = Bakiye - toplam_odeme;

        }

        private void TahsilatSil(OdemeTahsilatItem tahsilat_item)
        {
            this.TahsilatLayout.Children.Remove(tahsilat_item);

            Result = null;

            Hesapla();

        }

        /// <summary>
        /// Checks whether the account's existing balance plus all account entries plus the amount
        /// now on the keypad exceeds its risk limit (a missing limit counts as 0). Example: balance
        /// 400, earlier account entries 100, keypad 50, limit 500 gives 550, which is over.
        /// </summary>
        public bool risk_asimi_kontrol()
        {
            decimal toplam_verilen = 0;

            foreach (var item in TahsilatLayout.Children)
            {
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    OdemeTahsilatItem tahsil_item = (OdemeTahsilatItem)item;

                    if (tahsil_item.OdemeTipi == OdemeTipi.Cari)
                    {
                        toplam_verilen += tahsil_item.GirilenTahsilatTutari;
                    }
                }

            }


            // If TahsilEdilen is null the lifted addition is null and the ?? turns the whole sum
            // of account entries into 0, leaving only the account balance.
            decimal netbakiye = ((toplam_verilen + TahsilEdilen) ?? 0) + Convert.ToDecimal(_SeciliCari.BAKIYE);

            decimal caririsklimiti = Convert.ToDecimal(_SeciliCari.RISKLIMITI ?? 0);

            if (netbakiye > caririsklimiti)
            {
                // Setting 1 blocks the entry after an alert, setting 2 only warns and allows it,
                // and any other value allows it silently.
                if (Genel.AYARLAR.RISK_KONTROL_DURUM == 1)
                {
                    JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.HataliIslem.StringValue());
                    return false;
                }
                else if (Genel.AYARLAR.RISK_KONTROL_DURUM == 2)
                {
                    JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Uyari.StringValue());
                    return true;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return true;
            }
        }


        /// <summary>
        /// Same as OdemeYap for an account entry, but runs the risk check first and names the entry
        /// after the selected account holder.
        /// </summary>
        private void btn_veresiye_sec_my_Click(object sender, EventArgs e)
        {

            if (TahsilEdilen > 0 || TahsilEdilen != null)
            {

                if (risk_asimi_kontrol()==false)
                {
                    return;
                }

                OdemeTahsilatItem tahsilatitem = new OdemeTahsilatItem()
                {
                    TahsilatAdi = _SeciliCari.NAME + " " + _SeciliCari.SURNAME,
                    OdemeTipi = OdemeTipi.Cari,
                    Cari = _SeciliCari,
                    GirilenTahsilatTutari = (decimal)TahsilEdilen,
                    TahsilatEdilenTutar = (TahsilEdilen > KalanBakiye) ? KalanBakiye : (decimal)TahsilEdilen
                };

                tahsilatitem.btn_tahsilat_iptal.Click += Btn_tahsilat_iptal_my_Click;
                tahsilatitem.btn_tahsilat_iptal.Tag = tahsilatitem;

                TahsilatEkle(tahsilatitem);

            }

        }

        private void btn_1_5_10_20_50_100_my_Click(object sender, EventArgs e)
        {
            System.Windows.Controls.Button btn = (System.Windows.Controls.Button)sender;
            // Replaces the keypad text with the button's Tag value instead of appending it.
            Result = btn.Tag.ToString();
        }

        private void btn_C_my_Click(object sender, EventArgs e)
        {
            Result = null;
        }

        private void btn_bucuk_virgul_my_Click(object sender, EventArgs e)
        {
            // Clears the rate flag so digits typed after the comma extend the computed amount
            // instead of replacing it.
            if (oranbtnbasildi)
            {
                oranbtnbasildi = false;
            }

            // Only one comma is accepted; an empty keypad becomes "0," and a second comma is
            // ignored.
            if (Result == null)
            {
                Result = "0,";
            }
            else if (Result.Contains(','))
            {
                return;
            }
            else
            {
                Result = Result + ",";
            }

        }

        private void btn_numara_my_Click(object sender, EventArgs e)
        {
            System.Windows.Controls.Button btn = (System.Windows.Controls.Button)sender;

            if (oranbtnbasildi)
            {
                Result = null;
                oranbtnbasildi = false;
            }
            // Appends the digit text, so "12" followed by 3 becomes "123".
            Result = Result + btn.Content.ToString();
        }

        private void btn_oranlar_my_Click(object sender, EventArgs e)
        {
            System.Windows.Controls.Button btn = (System.Windows.Controls.Button)sender;

            // Fills the keypad with a share of what is still owed: a Tag factor of 0.5 with 80
            // remaining gives 40. The Tag is parsed with the current culture.
            Result = (KalanBakiye * Convert.ToDecimal(btn.Tag.ToString())).ToString();

            oranbtnbasildi = true;

        }

       
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            DialogResult = false;

            Close();
        }

        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            // A new bag replaces any earlier list; ConcurrentBag keeps no order, so readers must
            // not rely on the display order of entries.
            Genel.TahsilatListesi = new ConcurrentBag<OdemeTahsilatItem>();

            foreach (var item in TahsilatLayout.Children)
            {
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    OdemeTahsilatItem o = (OdemeTahsilatItem)item;

                    Genel.TahsilatListesi.Add(o);
                }
            }

            DialogResult = true;

            Close();
        }


        public String Result
        {

            get
            { 
                return result; 
            }
            set
            {
                result = value;
                // Setting the editor raises its change event, which is what updates TahsilEdilen;
                // Result alone does not.
                txt_tahsiledilen.EditValue = Result;
            }
        }

        public decimal KalanBakiye
        {

            get
            {
                return kalanbakiye;
            }
            set
            {
                kalanbakiye = value;
                txt_kalan_bakiye.EditValue = KalanBakiye;

                // Zero or below means fully paid: saving is enabled, keypad and payment buttons
                // are locked, and the change is shown as the negated remainder, so -10 displays
                // 10.
                if (
                        KalanBakiye <=0
                        )
                {

                    btn_kaydet.IsEnabled = true;
                    butunnumarabutonlari.IsEnabled = false;

                    group_paraustu.Visibility = Visibility.Visible;
                    group_bakiye.Visibility = Visibility.Collapsed;

                    lbl_paraustu.Content = "Para Üstü :" + (KalanBakiye * (-1)).ToPara();

                    odemebutonlari.IsEnabled = false;
                }
                else
                {

                    group_paraustu.Visibility = Visibility.Collapsed;
                    group_bakiye.Visibility = Visibility.Visible;

                    // Payment buttons are not re-enabled here; TahsilEdilen's setter does that
                    // once a positive amount is entered.
                    butunnumarabutonlari.IsEnabled = true;
                    btn_kaydet.IsEnabled = false;

                }
            }
        }


        public decimal Bakiye
        {

            get
            {
                return bakiye;
            }
            set
            {
                bakiye = value;
                lbl_bakiye.Text = Bakiye.ToPara();
            }
        }

        public decimal? TahsilEdilen
        {

            get
            {
                return tahsiledilen;
            }
            set
            {
                tahsiledilen = value;

                // A null amount compares false, so null, zero and negative amounts all disable the
                // payment buttons.
                if (tahsiledilen > 0)
                {
                    odemebutonlari.IsEnabled = true;
                }
                else
                {
                    odemebutonlari.IsEnabled = false;
                }

            }
        }

        public decimal ToplamTahsilEdilen
        {

            get
            {
                return toplamtahsiledilen;
            }
            set
            {
                toplamtahsiledilen = value;
                lbl_toplam_tahsil_edilen.Text = toplamtahsiledilen.ToPara();


            }
        }



        private void btn_nakit_odeme_my_Click(object sender, RoutedEventArgs e)
        {
            OdemeYap(OdemeTipi.Nakit);
        }

        private void btn_pos_odeme_Click(object sender, RoutedEventArgs e)
        {
            OdemeYap(OdemeTipi.POS_Banka_Karti);
        }

        private void btn_veresiye_Click(object sender, RoutedEventArgs e)
        {
            // Goes straight to OdemeYap, so this path runs no risk check and names the entry by
            // the Cari payment type.
            OdemeYap(OdemeTipi.Cari);
        }
    }
}
