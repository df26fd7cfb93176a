/*
 * Lets the user enter or edit one collection or payment record for a chosen current account, then
 * optionally print a receipt for it. The constructor fixes the mode: a null incoming record means
 * a new insert through OperasyonManager, and a non-null one means its fields are edited in place
 * and saved through TahsilatRepository. UserControl_Loaded must run before saving or closing,
 * because it fills the payment-type combo, pre-fills edit values and stores the hosting
 * JalmevexPopup that both button handlers close. The account lives in secilicari, set by the
 * picker dialog through SeciliCari or, when editing, by a lookup on CLIENTREF.
 */
namespace ObroBex.Wpf.Popup;

using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.Editors.Helpers;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;

/// <summary>
/// TahsilatIslemiPopup.xaml etkileşim mantığı
/// </summary>
public partial class TahsilatIslemiPopup : UserControl
{
    /// <summary>
    /// May be null; the update path then falls back to the active user's LOGO_SATICI_ID, while the
    /// create path passes it on as is.
    /// </summary>
    private readonly DP_SATICILAR _satisDanismani;
    /// <summary>
    /// True for a collection and false for a payment; it picks the payment-type list on load and
    /// the receipt wording and balance direction on save.
    /// </summary>
    private readonly bool _tahsilatMi = true;
    /// <summary>
    /// Set once in the constructor; whether it is null decides between insert and update for the
    /// whole life of the control.
    /// </summary>
    private readonly DP_TAHSILATLAR aktifTahsilat;
    /// <summary>
    /// Assigned only in UserControl_Loaded, so the close and save handlers depend on the control
    /// having been loaded into a JalmevexPopup window.
    /// </summary>
    private JalmevexPopup popup;
    private DPV_CARILER secilicari; //bu pencere alt kontrol olduğu için diğer datacontextten bilgiler alamıyor bu x class özelinde seçili cariyi tutuyoruz.

    /// <summary>
    /// ödemeEkle küçük versiyonunda eğer seçili bir tahsiat ödeme objesi varsa
    /// eğer _gelenTahsilat objesi null ise bu pencere yeni bir nesne ekleyecek
    /// dolu gelirse aktifTahsilat değişkenini dolduracağız ve değerlerini bu pencereye basacağız
    /// düzenleme sonunda her iki objeden biri dolacak
    /// aktifTahsilat dolu olursa update işlemi dolu olmaz ise yeni insert işlemi
    /// tahsilatta true odemede false gönderdiğimiz için default true ile başlaıyoruz
    /// </summary>
    /// <param name="_gelenTahsilat"></param>
    public TahsilatIslemiPopup(DP_SATICILAR satisDanismani, bool tahsilatMi, DP_TAHSILATLAR _gelenTahsilat)
    {
        InitializeComponent();
        _tahsilatMi = tahsilatMi;
        _satisDanismani = satisDanismani;
        if (_gelenTahsilat != null)
            aktifTahsilat = _gelenTahsilat;
    }

    /// <summary>
    /// Also wired to the window's ESC press event on load, so Escape closes without saving.
    /// </summary>
    private void btn_kapat_my_Click(object sender, EventArgs e)
    {
        popup.Close();
    }

    /// <summary>
    /// Checks run in a fixed order (account, amount, receipt number, then payment type for new
    /// records), and the first failure shows an alert and returns without touching data.
    /// </summary>
    private async void btn_kaydet_my_Click(object sender, EventArgs e)
    {
        if (SeciliCari == null)
        {
            JalmevexMessageBox.Alert("Cari Seçiniz");
            return;
        }

        if (string.IsNullOrEmpty(Price1.Text))
        {
            JalmevexMessageBox.Alert("Fiyat Giriniz");
            return;
        }

        if (string.IsNullOrEmpty(FisNo.Text))
        {
            JalmevexMessageBox.Alert("Makbuz No Giriniz");
            return;
        }

        var fis = new DP_FIS
        {
            LOGICALREF = 0, FICHENO = FisNo.Text, GENEXP1 = Aciklama.Text,
            DATE_ = ObjectToDateTimeConverter.TryConvertToDateTime(tarih.EditValue)
        };


        // Dots become commas before a culture-dependent parse, so under a comma-decimal culture
        // "12.5" is read as 12.5.
        var tutar = Convert.ToDouble(Price1.EditValue.ToString().Replace(".", ","));
        var secilenTip = ComboTahsilatTuru.SelectedItem as ComboDto;
        // A payment type is required only for new records; when editing, the combo is disabled and
        // odemetipi falls back to the enum default, which the update path never uses.
        if (secilenTip == null && aktifTahsilat == null)
        {
            JalmevexMessageBox.Alert("Ödeme Tipi Seçiniz");
            return;
        }

        var odemetipi = secilenTip == null ? default(OdemeTipi) : (OdemeTipi)secilenTip.Id;

        //TahsilatOlustur
        if (aktifTahsilat == null)
        {
            // The insert runs on a background task while the loading panel is shown, and the panel
            // is closed after the task completes.
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                new OperasyonManager().TahsilatOlustur(fis, SeciliCari, Genel.AktifKullanici(), _satisDanismani,
                    tutar, 0, 0, odemetipi, false, 0); //tahsilat oluşturma
            });
            Genel.LoadingPanelClose();
        }
        else
        {
            // updatemodel ends up referring to the same object as aktifTahsilat, so every
            // assignment below changes the record passed in by the caller.
            var updatemodel = new DP_TAHSILATLAR();
            updatemodel = aktifTahsilat;
            updatemodel.FIS_ID = aktifTahsilat.FIS_ID;
            updatemodel.FICHENO = FisNo.Text;
            updatemodel.DATE_ = ObjectToDateTimeConverter.TryConvertToDateTime(tarih.EditValue);
            updatemodel.TRCODE = aktifTahsilat.TRCODE;
            updatemodel.DOCODE = "";
            updatemodel.SPECODE = "";
            updatemodel.CYPHCODE = "";
            // Uses the account held in secilicari, which the earlier SeciliCari check guarantees
            // is not null here.
            updatemodel.CLIENTREF = secilicari.LOGICALREF;
            updatemodel.NETTOTAL = tutar;
            updatemodel.GENEXP1 = Aciklama.Text;
            updatemodel.GENEXP2 = "";
            updatemodel.DEPARTMENT = aktifTahsilat.DEPARTMENT;
            updatemodel.SALESMANREF = _satisDanismani == null ? Genel.AktifKullanici().LOGO_SATICI_ID : _satisDanismani.LOGO_SATICI_ID;
            updatemodel.STATUS = 0;
            // Each update writes a freshly generated GUID over the record's previous one.
            updatemodel.GUID = Guid.NewGuid().ToString();
            updatemodel.ZNO = aktifTahsilat.ZNO;
            updatemodel.Z_SIRANO = aktifTahsilat.Z_SIRANO;
            new TahsilatRepository().Update(updatemodel);
        }

        // The popup closes with DialogResult true whatever the answer; a receipt is built only
        // when the user confirms.
        var sonuc = JalmevexMessageBox.Confirm("İşlem Tamamlandı. Makbuz Yazdırmak İstermisiniz?");
        if (sonuc)
            if (!_tahsilatMi)
            {
                // For every payment type the amount is added to the balance; collections subtract
                // it. With BAKIYE 100 and tutar 30, KalanBakiye is 130 here and 70 in the other
                // branch. SonBakiye is always the balance read when the account was picked or
                // loaded.
                var fisModel = new TahsilatOdemeResultDto
                {
                    FisNo = FisNo.Text, Baslik = _tahsilatMi ? "Tahsilat Makbuzu" : "Ödeme Makbuzu",
                    MusteriAdi = SeciliCari.DEFINITION_, KalanBakiye = (SeciliCari.BAKIYE + tutar).ToPara(),
                    SonBakiye = SeciliCari.BAKIYE.ToPara(),
                    IslemYapanLabel = _tahsilatMi ? "Tahsil Eden" : "Ödeme Yapan",
                    Aciklama = _tahsilatMi
                        ? "Yukarıda tutarı yazılı olan bedel tarafımdan tahsil edilmiştir."
                        : "Yukarıda tutarı yazılı olan bedel tarafımdan ödenmiştir.",
                    Tarih = ObjectToDateTimeConverter.TryConvertToDateTime(tarih.EditValue), Tutar = tutar.ToPara()
                };
                FisBas(fisModel);
            }
            else
            {
                // Here _tahsilatMi is true, so every conditional in this initializer takes its
                // collection side.
                var fisModel = new TahsilatOdemeResultDto
                {
                    FisNo = FisNo.Text, Baslik = _tahsilatMi ? "Tahsilat Makbuzu" : "Ödeme Makbuzu",
                    MusteriAdi = SeciliCari.DEFINITION_, KalanBakiye = (SeciliCari.BAKIYE - tutar).ToPara(),
                    SonBakiye = SeciliCari.BAKIYE.ToPara(),
                    IslemYapanLabel = _tahsilatMi ? "Tahsil Eden" : "Ödeme Yapan",
                    Aciklama = _tahsilatMi
                        ? "Yukarıda tutarı yazılı olan bedel tarafımdan tahsil edilmiştir."
                        : "Yukarıda tutarı yazılı olan bedel tarafımdan ödenmiştir.",
                    Tarih = ObjectToDateTimeConverter.TryConvertToDateTime(tarih.EditValue), Tutar = tutar.ToPara()
                };
                FisBas(fisModel);
            }

        popup.DialogResult = true;
        popup.Close();
    }

    /// <summary>
    /// As async void it returns to the caller at its first await, so the save handler closes the
    /// popup while the document is still being built.
    /// </summary>
    public async void FisBas(TahsilatOdemeResultDto Result)
    {
        try
        {
            var fis = new TahsilatOdemeMakbuzuReport();
            if (!String.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
            {
                // The stream is left open, which Image.FromStream needs for as long as the image
                // is in use.
                var stream = new System.IO.MemoryStream(Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM));
                fis.xrPictureBox1.Image = System.Drawing.Image.FromStream(stream);
            }

            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                // Each named parameter must exist in TahsilatOdemeMakbuzuReport; the cashier is
                // always the logged-in user, not the sales consultant.
                fis.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                fis.Parameters["Tarih"].Value = Result.Tarih;
                fis.Parameters["Aciklama"].Value = Result.Aciklama;
                fis.Parameters["FisNo"].Value = Result.FisNo;
                fis.Parameters["Musteri"].Value = Result.MusteriAdi.ToUpper();
                fis.Parameters["TahsilEdilen"].Value = Result.Tutar.ToPara();
                fis.Parameters["KalanBakiye"].Value = Result.KalanBakiye.ToPara();
                fis.Parameters["SonBakiye"].Value = Result.SonBakiye.ToPara();
                fis.Parameters["Baslik"].Value = Result.Baslik;
                fis.Parameters["Kasiyer"].Value = Genel.AktifKullanici().ADI_SOYADI;
                fis.Parameters["IslemYapanLabel"].Value = Result.IslemYapanLabel;
                fis.CreateDocument();
            });
            Genel.LoadingPanelClose();
            // With no default receipt printer set, a preview dialog is shown; otherwise the report
            // goes straight to the printer named above.
            if (String.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                fis.ShowPreviewDialog();
            else
                fis.Print();
        }
        catch (Exception ee)
        {
            // Any failure, including a bad Base64 header image, ends as an alert showing only the
            // exception message.
            JalmevexMessageBox.Alert(ee.Message);
        }
    }

    /// <summary>
    /// Collections offer cash and transfer, plus cheque and credit card when BAGIMSIZ_KULLANIM is
    /// not true; payments offer cash and transfer, plus cheque in that case.
    /// </summary>
    private void UserControl_Loaded(object sender, RoutedEventArgs e)
    {
        List<OdemeTipi> odemetipleri = new List<OdemeTipi>();
        if (_tahsilatMi)
        {
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                odemetipleri = new List<OdemeTipi> { OdemeTipi.Nakit, OdemeTipi.Havale_EFT };
            else
                odemetipleri = new List<OdemeTipi>
                {
                    OdemeTipi.Nakit, OdemeTipi.Havale_EFT, OdemeTipi.Cek, OdemeTipi.Kredi_Karti
                };
        }
        else
        {
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                odemetipleri = new List<OdemeTipi> { OdemeTipi.Nakit_Odeme, OdemeTipi.Havale_EFT_Odeme };
            else
                odemetipleri =
                    new List<OdemeTipi> { OdemeTipi.Nakit_Odeme, OdemeTipi.Havale_EFT_Odeme, OdemeTipi.Cek_Odeme };
        }

        popup = (JalmevexPopup)Window.GetWindow(this);
        popup.Press.ESC_Press += btn_kapat_my_Click;
        // Each combo item stores the enum's integer in Id, which the save handler casts back to
        // OdemeTipi.
        var odemeTipi = odemetipleri.Select(a => new ComboDto
            { Adi = MyEnum.StringValue(a), Id = (int)a }).ToList();
        ComboTahsilatTuru.ItemsSource = odemeTipi;
        ComboTahsilatTuru.RefreshData();
        // Defaults to now; in edit mode this is replaced by the stored record's date below.
        tarih.EditValue = DateTime.Now;
        #region DÜZENLEME

        /// <summary>
        /// bu popup hem yeni nesne hem de var olanı düzenlemek için var
        /// gönderen pencereden seçili objeyi alıp dolduruyoruz
        /// </summary>

        if (aktifTahsilat != null)
        {
            //düzenlemede ödeme tipi değiştirilemez işlemin nerede yapıldığı önemlidir
            //bu yüzden pasif bırakıyoruz.
            ComboTahsilatTuru.IsEnabled = false;
            FisNo.Text = aktifTahsilat.FICHENO;
            //önceki tahsilat çekilir
            secilicari = new CarilerViewRepository().FirstOrDefault(c => c.LOGICALREF == aktifTahsilat.CLIENTREF);
            // The account was assigned to the field directly, bypassing the SeciliCari setter, so
            // its display text is written by hand further down.
            tarih.EditValue = aktifTahsilat.DATE_;
            // The amount is shown in its default string form, which the save handler later parses
            // after swapping dots for commas.
            Price1.Text = aktifTahsilat.NETTOTAL.ToString();
            Aciklama.Text = aktifTahsilat.GENEXP1;
            txt_cari2.Text = secilicari.DEFINITION_ + " Bakiyesi:" + secilicari.BAKIYE.ToPara();
        }

        #endregion DÜZENLEME
    }

    public DPV_CARILER SeciliCari
    {
        get => secilicari;
        // A null value clears the stored account but leaves the previous name and balance in the
        // text box.
        set
        {
            /// <summary>
            /// seçilen cariyi basıp ismine bakiyeyebakıyoruz
            /// </summary>

            secilicari = value;
            if (secilicari != null)
                txt_cari2.Text = secilicari.DEFINITION_ + " Bakiyesi:" + secilicari.BAKIYE.ToPara();
        }
    }

    /// <summary>
    /// Opens the account list as a modal dialog, seeded with the text box contents, and stores its
    /// result through SeciliCari.
    /// </summary>
    private void txt_cari2_DefaultButtonClick(object sender, RoutedEventArgs e)
    {
        #region Cari Seçme

        try
        {
            //bu kısım ödeme tahsilat ekle'de cari seçerken saçma saçma seçiyordu.
            //bu yüzden cariyi seçene kadar ödemeEkle'nin görünürülüğünü 0,8-0,9 yapıyoruz.
            var gelenpopup = (JalmevexPopup)Window.GetWindow(this);
            // Dims this window to 0.9 while the picker is open and restores it to full opacity
            // afterwards.
            gelenpopup.Opacity = 0.9;
            var popup = new JalmevexPopup(new CariKartlariPage(true, txt_cari2.Text), true) { Baslik = "Cari Kartları" };
            popup.ShowDialog();
            // If the picker returns null, the stored account is cleared, and saving then stops at
            // the account check.
            SeciliCari = popup.SeciliVeresiye;
            gelenpopup.Opacity = 1;
        }
        catch
        {
            // ignored
        }
        #endregion Cari Seçme
    }
}
