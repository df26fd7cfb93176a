/*
 * Splits payment of a restaurant basket across several payment entries. On load, each basket line
 * is shown and its Tutar is summed into Bakiye, which is also the starting KalanBakiye. Keypad
 * buttons build the Result string; its setter writes it into txt_tahsiledilen, whose change event
 * parses it into TahsilEdilen and enables or disables the payment buttons. Each payment adds an
 * OdemeTahsilatItem to TahsilatLayout, and Hesapla then recomputes the capped amounts, the running
 * total, the report text and KalanBakiye. Saving copies the items into Genel.TahsilatListesi.
 */
using DevExpress.Xpf.Editors;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for ParcaliOdemeResotranPopup.xaml
    /// </summary>
    public partial class ParcaliOdemeResotranPopup : System.Windows.Window
    {
        List<SepetItemRestoran> _Sepetdekiurunler;
        public DPV_CARILER _SeciliCari { get; set; }

        /// <summary>
        /// Summary text rebuilt by each Hesapla run: the total given, then one line for each
        /// payment.
        /// </summary>
        public string OdemeGecmisiDetaylari = "";

        public ParcaliOdemeResotranPopup(List<SepetItemRestoran> Sepetdekiurunler, DP_SATICILAR SatisDanismani, DPV_CARILER SeciliCari, bool cari_defaultmu)
        {
            InitializeComponent();
            this._Sepetdekiurunler = Sepetdekiurunler;
            this._SeciliCari = SeciliCari;
            // When cari_defaultmu is true, the veresiye (on-account) button is hidden.
            this.btn_veresiye.Visibility = cari_defaultmu == true ? System.Windows.Visibility.Collapsed : System.Windows.Visibility.Visible;
            this.Loaded += ParcaliOdemePopup_Loaded;
            txt_tahsiledilen.EditValueChanged += Txt_EditValueChanged;
            OdemeGecmisiDetaylari = "";
            group_paraustu.Visibility = Visibility.Collapsed;
        }

        private void Txt_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // Convert.ToDecimal turns a null Result into 0, so clearing the entry resets
            // TahsilEdilen to 0 and disables the payment buttons.
            this.TahsilEdilen = Convert.ToDecimal(this.Result);
        }

        private void ParcaliOdemePopup_Loaded(object sender, RoutedEventArgs e)
        {


            UrunListesiDoldur();


            HotKeyPress hotkeypress = new HotKeyPress();
            this.CommandBindings.AddRange(hotkeypress.HotKeyPressList(true));
            hotkeypress.ESC_Press += btn_kapat_my_Click;
        }


        /// <summary>
        /// Each basket line is copied into a SepetItem for display. Bakiye is added to rather than
        /// reset, so it is correct only when the list starts from a zero Bakiye.
        /// </summary>
        private void UrunListesiDoldur()
        {
            foreach (var item in _Sepetdekiurunler)
            {
                SepetItem mySep = new SepetItem(null, null);

                mySep.UrunAdi = item.UrunAdi;
                mySep.KalanStokMiktari = item.KalanStokMiktari;
                mySep.Miktar = item.Miktar;
                mySep.BirimTuru = item.BirimTuru;
                mySep.Tutar = item.Tutar;
                mySep.KDVTutar = item.KDVTutar;
                mySep.KDV = item.KDV;
                mySep.BirimFiyati = item.BirimFiyati;

                this.SepetLayout.Children.Add(mySep);
                this.Bakiye = this.Bakiye + item.Tutar;
            }

            this.KalanBakiye = this.Bakiye;
        }

        /// <summary>
        /// Goes ahead whenever TahsilEdilen has a value. The new item's label is the enum's string
        /// value.
        /// </summary>
        private void OdemeYap(OdemeTipi odemeTipi)
        {
            if (TahsilEdilen != null || TahsilEdilen > 0)
            {
                OdemeTahsilatItem tahsilat_item = new OdemeTahsilatItem();
                tahsilat_item.TahsilatAdi = MyEnum.StringValue(odemeTipi);
                tahsilat_item.OdemeTipi = odemeTipi;
                tahsilat_item.GirilenTahsilatTutari = TahsilEdilen.GetValueOrDefault();
                // The collected amount is capped at the current remaining balance. With 30
                // remaining and 50 entered, it stores 50 as given and 30 as collected.
                tahsilat_item.TahsilatEdilenTutar = (TahsilEdilen > KalanBakiye) ? KalanBakiye : TahsilEdilen.GetValueOrDefault();
                tahsilat_item.Cari = this._SeciliCari;
                tahsilat_item.btn_tahsilat_iptal.Click += Btn_tahsilat_iptal_my_Click;
                tahsilat_item.btn_tahsilat_iptal.Tag = tahsilat_item;
                TahsilatEkle(tahsilat_item);



            }
        }

        private void Btn_tahsilat_iptal_my_Click(object sender, EventArgs e)
        {
            System.Windows.Controls.Button btn = (System.Windows.Controls.Button)sender;
            OdemeTahsilatItem tahsilat_item = (OdemeTahsilatItem)btn.Tag;
            TahsilatSil(tahsilat_item);
        }


        /// <summary>
        /// Clearing Result after adding a payment empties the entry. Through the change event, this
        /// sets TahsilEdilen to 0 until new digits are typed.
        /// </summary>
        void TahsilatEkle(OdemeTahsilatItem tahsilat_item)
        {
            this.TahsilatLayout.Children.Add(tahsilat_item);
            this.Result = null;
            Hesapla();
        }


        /// <summary>
        /// Walks the items in order and caps each one at Bakiye minus what earlier items were
        /// given. With Bakiye 100 and entries of 60 then 50, the second is capped to 40,
        /// ToplamTahsilEdilen becomes 100 and KalanBakiye becomes -10, which shows as change.
        /// </summary>
        void Hesapla()
        {
            decimal GirilenToplam = 0;
            this.ToplamTahsilEdilen = 0;
            this.OdemeGecmisiDetaylari = "";
            string GirilenRapor = "";
            foreach (var item in TahsilatLayout.Children)
            {
                // This is an exact type-name match, so subclasses of OdemeTahsilatItem would be
                // skipped.
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    OdemeTahsilatItem temp_item = (OdemeTahsilatItem)item;
                    temp_item.TahsilatEdilenTutar = (temp_item.GirilenTahsilatTutari > this.Bakiye - GirilenToplam) ? this.Bakiye - GirilenToplam : temp_item.GirilenTahsilatTutari;
                    GirilenToplam = GirilenToplam + temp_item.GirilenTahsilatTutari;
                    ToplamTahsilEdilen = ToplamTahsilEdilen + temp_item.TahsilatEdilenTutar;
                    // A report line is added only once the running collected total is non-zero.
                    if (ToplamTahsilEdilen != 0)
                    {
                        GirilenRapor = GirilenRapor + temp_item.TahsilatAdi + " ₺" + temp_item.TahsilatEdilenTutar.ToString() + "\r\n";
                    }
                }
            }


            OdemeGecmisiDetaylari = "Toplam Verilen Tutar ₺" + GirilenToplam.ToString() + "\r\n--------------------------\r\n" + GirilenRapor;

            // KalanBakiye uses the amounts given, not the capped ones, so overpayment makes it
            // negative. Its setter shows the negative part as change.
            KalanBakiye = this.Bakiye - GirilenToplam;
        }
        void TahsilatSil(OdemeTahsilatItem tahsilat_item)
        {
            this.TahsilatLayout.Children.Remove(tahsilat_item);
            this.Result = null;
            Hesapla();
        }

        /// <summary>
        /// Returns false only when the setting blocks the sale and the customer's projected balance
        /// exceeds the risk limit.
        /// </summary>
        public bool risk_asimi_kontrol()
        {
            decimal CariyeBorclandirilanTutar = 0;

            foreach (var item in TahsilatLayout.Children)
            {
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    OdemeTahsilatItem temp_item = (OdemeTahsilatItem)item;
                    if (temp_item.OdemeTipi == OdemeTipi.Veresiye)
                    {
                        CariyeBorclandirilanTutar = CariyeBorclandirilanTutar + temp_item.GirilenTahsilatTutari;
                    }
                }
            }


            // The projected balance is the veresiye amounts already given, plus the amount now
            // entered, plus the customer's stored BAKIYE. With 0, 200 and 900 against a limit of
            // 1000, the total is 1100 and the limit is exceeded. A null RISKLIMITI counts as 0.
            decimal GuncelBakiye = CariyeBorclandirilanTutar + (this.TahsilEdilen ?? decimal.Zero) + Convert.ToDecimal(_SeciliCari.BAKIYE);
            decimal RiskLimiti = Convert.ToDecimal(_SeciliCari.RISKLIMITI ?? 0);

            if (GuncelBakiye > RiskLimiti)//bakiye risk limitini aştı
            {

                // Setting 1 alerts and blocks. Setting 2 alerts but allows. Any other value allows
                // silently.
                if (Genel.AYARLAR.RISK_KONTROL_DURUM == 1)//engel olunacak
                {
                    JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Engelle.StringValue());
                    return false;
                }
                else if (Genel.AYARLAR.RISK_KONTROL_DURUM == 2)
                {
                    JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Uyar.StringValue());
                    return true;
                }
                // engel yok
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
        /// On-account payment for the selected customer. It runs the risk check first and labels
        /// the item with the customer's name.
        /// </summary>
        private void btn_veresiye_sec_my_Click(object sender, EventArgs e)
        {

            if (TahsilEdilen != null || TahsilEdilen > 0)
            {
                if (!risk_asimi_kontrol())
                {
                    return;
                }
                OdemeTahsilatItem tahsilat_item = new OdemeTahsilatItem();
                tahsilat_item.TahsilatAdi = _SeciliCari.NAME + " " + _SeciliCari.SURNAME;
                tahsilat_item.OdemeTipi = OdemeTipi.Veresiye;
                tahsilat_item.Cari = this._SeciliCari;
                tahsilat_item.GirilenTahsilatTutari = TahsilEdilen.GetValueOrDefault();
                // The collected amount is capped at the remaining balance in the same way as in
                // OdemeYap.
                tahsilat_item.TahsilatEdilenTutar = (TahsilEdilen > KalanBakiye) ? KalanBakiye : TahsilEdilen.GetValueOrDefault();
                tahsilat_item.btn_tahsilat_iptal.Click += Btn_tahsilat_iptal_my_Click;
                tahsilat_item.btn_tahsilat_iptal.Tag = tahsilat_item;
                TahsilatEkle(tahsilat_item);
            }
        }


        private void btn_1_5_10_20_50_100_my_Click(object sender, EventArgs e)
        {
            var butonumuz = (System.Windows.Controls.Button)sender;
            // Preset amount buttons replace the entry with their Tag rather than appending to it.
            Result = butonumuz.Tag.ToString();
        }


        private void btn_C_my_Click(object sender, EventArgs e)
        {
            this.Result = null;
        }


        private void btn_bucuk_virgul_my_Click(object sender, EventArgs e)
        {
            // A comma after a rate button keeps the computed value and appends to it.
            if (oranbtnbasildi)
            {

                oranbtnbasildi = false;
            }
            if (Result == null)
            {
                // An empty entry becomes "0,". A second comma is ignored, so the entry holds at
                // most one separator.
                Result = "0,";
            }
            else
            {

                if (Result.Contains(','))
                {
                    return;
                }
                Result += ",";
            }

        }

        /// <summary>
        /// Set after a rate button so that the next digit starts a new entry instead of extending
        /// the computed value.
        /// </summary>
        bool oranbtnbasildi;

        private void btn_numara_my_Click(object sender, EventArgs e)
        {
            var butonumuz = (System.Windows.Controls.Button)sender;
            if (oranbtnbasildi)
            {
                this.Result = null;
                oranbtnbasildi = false;
            }
            this.Result = this.Result + butonumuz.Content.ToString();
        }

        private void btn_oranlar_my_Click(object sender, EventArgs e)
        {
            var butonumuz = (System.Windows.Controls.Button)sender;

            // The button's Tag is a multiplier on the remaining balance. With KalanBakiye 80 and a
            // Tag that parses to 0.5, Result becomes 40.0, formatted in the current culture.
            Result = (KalanBakiye * Convert.ToDecimal(butonumuz.Tag.ToString())).ToString();
            oranbtnbasildi = true;
        }


        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            this.DialogResult = false;
            this.Close();
        }


        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            // A new bag replaces any earlier list, so only the items present at save time are
            // passed on.
            Genel.TahsilatListesi = new System.Collections.Concurrent.ConcurrentBag<OdemeTahsilatItem>();
            foreach (var item in TahsilatLayout.Children)
            {
                if (item.GetType().Name == "OdemeTahsilatItem")
                {
                    OdemeTahsilatItem temp_item = (OdemeTahsilatItem)item;
                    Genel.TahsilatListesi.Add(temp_item);
                }
            }


            this.DialogResult = true;
            this.Close();
        }


        public string Result
        {
            get
            {
                return result;
            }
            // Each assignment is pushed to txt_tahsiledilen, which raises its change event and
            // updates TahsilEdilen.
            set
            {
                result = value;
                this.txt_tahsiledilen.EditValue = this.Result;
            }
        }
        string result;
        public decimal KalanBakiye
        {
            get
            {
                return kalanbakiye;
            }
            // At zero or below, saving is enabled, the digit and payment buttons are disabled, and
            // the change shown is the negated balance. Above zero, the balance group returns,
            // digits are re-enabled and saving is disabled.
            set
            {
                kalanbakiye = value;
                this.txt_kalan_bakiye.EditValue = KalanBakiye;
                if (KalanBakiye <= 0)
                {
                    btn_kaydet.IsEnabled = true;
                    butunnumarabutonlari.IsEnabled = false;
                    group_paraustu.Visibility = Visibility.Visible;
                    group_bakiye.Visibility = Visibility.Collapsed;
                    lbl_paraustu.Content = "Para Üstü :" + (KalanBakiye* -1).ToPara();
                    odemebutonlari.IsEnabled = false;
                }
                else
                {
                    group_paraustu.Visibility = Visibility.Collapsed;
                    group_bakiye.Visibility = Visibility.Visible;
                    butunnumarabutonlari.IsEnabled = true;
                    btn_kaydet.IsEnabled = false;
                }
            }
        }
        decimal kalanbakiye;
        public decimal Bakiye
        {
            get
            {
                return bakiye;
            }
            set
            {
                bakiye = value;
                this.lbl_bakiye.Text = Bakiye.ToPara();
            }
        }
        decimal bakiye;
        public decimal? TahsilEdilen
        {
            get
            {
                return tahsiledilen;
            }
            // The payment buttons are enabled only for a positive amount; null or zero disables
            // them.
            set
            {
                tahsiledilen = value;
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
        decimal? tahsiledilen;

        public decimal ToplamTahsilEdilen
        {
            get
            {
                return toplamtahsiledilen;
            }
            set
            {
                toplamtahsiledilen = value;
                this.lbl_toplam_tahsil_edilen.Text = toplamtahsiledilen.ToPara();
            }
        }
        decimal toplamtahsiledilen;





        private void btn_nakit_odeme_my_Click(object sender, RoutedEventArgs e)
        {
            OdemeYap(OdemeTipi.Nakit);
        }

        private void btn_pos_odeme_Click(object sender, RoutedEventArgs e)
        {
            OdemeYap(OdemeTipi.Kart);
        }

        /// <summary>
        /// On-account payment through OdemeYap, which runs no risk check and uses the enum label
        /// instead of the customer's name.
        /// </summary>
        private void btn_veresiye_Click(object sender, RoutedEventArgs e)
        {
            OdemeYap(OdemeTipi.Veresiye);
        }
    }
}
