/*
 * Settings page that loads the single settings record with ID 1, shows it in editors, and writes
 * the edits back to the database or to a per-terminal JSON file. The constructor fills the fixed
 * and detected choice lists first. The Loaded handler then fetches the record on a background task
 * and calls ParametreDoldur, which also fills the user list and builds one check box per active
 * report. Each report keeps its authorised users as a comma-separated list of IDs in its Yetkili
 * field, and ticking a box rewrites those lists for the selected user. Other handlers import
 * customers and stock from Excel through ClosedXML and reflection, export stock images to disk,
 * start the ERP transfers, and open template and restaurant definition screens as popups or tabs.
 */
using DevExpress.Utils;
using DevExpress.Xpf.Editors.Helpers;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using ObroBex.Wpf.UserControls;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for AyarlarPage.xaml
    /// </summary>
    public partial class AyarlarPage : UserControl
    {

        /// <summary>
        /// Decides how btn_kapat_my_Click closes the page: by closing its hosting popup window when
        /// true, or by closing the active main tab when false.
        /// </summary>
        public bool IsPopup { get; set; }
        /// <summary>
        /// Serves as the DataContext and holds the scale, receipt printer and fiscal register
        /// on/off toggles. The three EditValueChanged handlers write these toggles, ParametreDoldur
        /// sets them from the terminal settings, and TerminalAyarKaydet reads them back when
        /// saving.
        /// </summary>
        private AyarlarViewModel viewModel;
        /// <summary>
        /// The settings record being edited. It stays null until the Loaded handler's background
        /// query finishes, and the save handler reads and changes this same instance, so the save
        /// assumes loading has already completed.
        /// </summary>
        public DAL.Models.DP_AYARLAR Parametre { get; set; }
        /// <summary>
        /// Base64 text of the receipt header image. It is taken from the stored record on load,
        /// replaced by btn_gozat_my_Click, and copied into FIS_UST_RESIM only when the user saves.
        /// </summary>
        private string fis_UstImage;
        /// <summary>
        /// A semaphore with one slot, so check-box-driven authorisation saves run one after
        /// another. Two quick clicks therefore cannot interleave their read-modify-write of the
        /// same Yetkili lists.
        /// </summary>
        private readonly System.Threading.SemaphoreSlim kaydetKilidi = new System.Threading.SemaphoreSlim(1, 1);
        /// <summary>
        /// Set to true while SecilenKullaniciRaporlariniGuncelle ticks boxes from code.
        /// RaporCheckBox_CheckedChanged returns early while it is set, so showing a user's reports
        /// does not save them straight back.
        /// </summary>
        private bool kullaniciRaporlariYukleniyor;
        public class TeraziTuru
        {
            public int Index { get; set; }
            public string Adi { get; set; }
        }
        /// <summary>
        /// Item type for ComboOnTanimFisTur. Id is the number stored in FIS_GONDERIM_TURU.
        /// </summary>
        public class OnTanimliFisTur
        {
            public int Id { get; set; }
            public string Adi { get; set; }
        }
        /// <summary>
        /// Item type for ComboOnTanimFiyat. Id is the number stored in ONDEGER_SATIS_FIYAT.
        /// </summary>
        public class OntanimliFiyat
        {
            public int Id { get; set; }
            public string Adi { get; set; }
        }
        /// <summary>
        /// Fills every choice list synchronously here, so the lists already exist when
        /// ParametreDoldur later sets selections on them. The settings themselves are loaded only
        /// in the Loaded handler.
        /// </summary>
        public AyarlarPage(bool isPopup)
        {
            InitializeComponent();
            viewModel = new AyarlarViewModel();
            this.DataContext = viewModel;
            IsPopup = isPopup;
            AktifYaziciDoldur();
            AktifPortlar();
            OnTanimliFİyat();
            OnTanimliFisTuru();
            RiskAsimiDoldur();
            TeraziOlustur();
            this.Loaded += ParametrelerPage_Loaded;
        }

        private void RiskAsimiDoldur()
        {
            var RiskAsimiEnums = MyEnum.EnumToList<RiskAsimiKontrol>()
          .Select(a => new
          {
              Text = a.StringValue(),
              EK1 = (int)a
          }).ToList();
        }

        /// <summary>
        /// Builds the scale model list from the TeraziEnum members, using each member's integer
        /// value as Id and its string value as Adi.
        /// </summary>
        private void TeraziOlustur()
        {
            var DataSourceTeraziTiplerEnums = ObroBex.DAL.Enums.MyEnum.EnumToList<TeraziEnum>()
         .Select(a => new ObroBex.DAL.Dto.ComboDto
         {
             Id = (int)a,
             Adi = ObroBex.DAL.Enums.MyEnum.StringValue(a),
         }).ToList();
            // Puts a blank entry with Id -1 at the top of the list so that no scale model can be
            // chosen.
            DataSourceTeraziTiplerEnums.Insert(0, new ObroBex.DAL.Dto.ComboDto
            {
                Id = -1,
                Adi = "",
            });
            // The editor is later set and read by its Text, so the scale model is stored in the
            // terminal file by its display name, not by this Id.
            ComboTeraziTuru.ItemsSource = DataSourceTeraziTiplerEnums;
            ComboTeraziTuru.RefreshData();
        }

        /// <summary>
        /// Offers the fixed price levels 1 to 4. ParametreDoldur selects level 1 when the record
        /// has no value.
        /// </summary>
        private void OnTanimliFİyat()
        {
            List<OntanimliFiyat> list = new List<OntanimliFiyat>();
            list.Add(new OntanimliFiyat
            {
                Adi = "Fiyat 1",
                Id = 1
            });
            list.Add(new OntanimliFiyat
            {
                Adi = "Fiyat 2",
                Id = 2
            });
            list.Add(new OntanimliFiyat
            {
                Adi = "Fiyat 3",
                Id = 3
            });
            list.Add(new OntanimliFiyat
            {
                Adi = "Fiyat 4",
                Id = 4
            });
            ComboOnTanimFiyat.ItemsSource = list;
        }

        /// <summary>
        /// Ids 0 to 2 are the values btn_satislari_gonder_Click branches on: 1 sends invoices, 2
        /// sends wholesale slips, and any other value takes the retail slip path. ParametreDoldur
        /// selects 0 when the record has no value.
        /// </summary>
        private void OnTanimliFisTuru()
        {
            List<OnTanimliFisTur> list = new List<OnTanimliFisTur>();
            list.Add(new OnTanimliFisTur
            {
                Adi = "Perakende Satış İrsaliyesi",
                Id = 0
            });
            list.Add(new OnTanimliFisTur
            {
                Adi = "Perakende Satış Faturası",
                Id = 1
            });
            list.Add(new OnTanimliFisTur
            {
                Adi = "Toptan Satış İrsaliyesi",
                Id = 2
            });
            ComboOnTanimFisTur.ItemsSource = list;
        }

        /// <summary>
        /// Item type for ComboTeraziPort. A null PortAdi stands for the empty choice.
        /// </summary>
        public class Portlar
        {
            public string PortAdi { get; set; }
        }
        /// <summary>
        /// Builds the port list as a null entry first, then the ports the system reports in the
        /// order they are returned, then "COM20" appended last. For example, detected COM1 and COM3
        /// give [null, COM1, COM3, COM20], and a detected COM20 appears twice.
        /// </summary>
        private void AktifPortlar()
        {
            List<Portlar> list = new List<Portlar>();
            string[] ports = SerialPort.GetPortNames();
            list.Add(new Portlar
            {
                PortAdi = null
            });

            foreach (string portName in ports)
            {
                list.Add(new Portlar
                {
                    PortAdi = portName
                });
            }

            list.Add(new Portlar
            {
                PortAdi = "COM20"
            });

            ComboTeraziPort.ItemsSource = list;
        }

        public class Yazicilar
        {
            public string YaziciAdi { get; set; }
        }

        /// <summary>
        /// Lists every installed printer by name. The same list instance feeds both printer
        /// editors, and the choices are saved by their Text.
        /// </summary>
        private void AktifYaziciDoldur()
        {
            List<Yazicilar> list = new List<Yazicilar>();
            foreach (var printer in PrinterSettings.InstalledPrinters)
            {
                list.Add(new Yazicilar
                {
                    YaziciAdi = printer.ToString()
                });
            }

            ComboFisYazici.ItemsSource = list;
            ComboBarkodYazici.ItemsSource = list;

        }

        /// <summary>
        /// Registers the page's hot keys, with both ESC and F3 closing the page. It then loads the
        /// settings record on a thread-pool task while the loading panel is shown, and fills the
        /// editors back on the UI thread after the await.
        /// </summary>
        private async void ParametrelerPage_Loaded(object sender, RoutedEventArgs e)
        {
            FIRMA_ADI.Focus();
            var hotkey = new HotKeyPress();
            this.CommandBindings.AddRange(hotkey.HotKeyPressList(true));
            hotkey.ESC_Press += btn_kapat_my_Click;
            hotkey.F3_Press += btn_kapat_my_Click;
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                // When no record with ID 1 exists, the ?? supplies a fresh DP_AYARLAR.
                // btn_kaydet_my_Click then decides between Add and Update by checking whether its
                // ID is 0.
                Parametre = new AyarlarRepository().FirstOrDefault(a => a.ID == 1) ?? new DAL.Models.DP_AYARLAR();
            });
            Genel.LoadingPanelClose();
            if (Parametre != null)
            {
                ParametreDoldur();
            }
            else
            {

            }
        }

        /// <summary>
        /// Copies the record into the editors. Nullable flags fall back to false, the default price
        /// to 1 and the slip type to 0. Numbers are shown through ToString, so a null number shows
        /// as empty text.
        /// </summary>
        private void ParametreDoldur()
        {

            ComboOnTanimFiyat.EditValue = Parametre.ONDEGER_SATIS_FIYAT ?? 1;
            ONDEGER_CARI_ID.Text = Parametre.ONDEGER_CARI_ID.ToString();
            VERESIYE_SATIS.IsChecked = Parametre.VERESIYE_SATIS ?? false;
            FIS_ACIKLAMA.Text = Parametre.FIS_ACIKLAMA;
            FIS_BASLANGIC_NO.Text = Parametre.FIS_BASLANGIC_NO;
            SATISTA_SATICI_SOR.IsChecked = Parametre.SATISTA_SATICI_SOR ?? false;
            SATISTA_SATICI_SIFRE_SOR.IsChecked = Parametre.SATISTA_SATICI_SIFRE_SOR ?? false;
            SATIS_URUN_GRUBLA.IsChecked = Parametre.SATIS_URUN_GRUBLA ?? false;
            SATISTA_FIYAT_DEGISIM_AKTIF.IsChecked = Parametre.SATISTA_FIYAT_DEGISIM_AKTIF ?? false;
            SATISTA_INDIRIM_AKTIF.IsChecked = Parametre.SATISTA_INDIRIM_AKTIF ?? false;
            PLU_FIYAT_AKTIF.IsChecked = Parametre.PLU_FIYAT_AKTIF;
            BEDELSIZ_SATIS_AKTIF.IsChecked = Parametre.BEDELSIZ_SATIS_AKTIF;
            MALIYET_FIYAT_GOSTER.IsChecked = Parametre.MALIYET_FIYAT_GOSTER;
            KASIYER_AIDE_ALABILSIN.IsChecked = Parametre.KASIYER_AIDE_ALABILSIN;
            SATISTA_DEPO_MIKTARI_GORUNTULE.IsChecked = Parametre.SATISTA_DEPO_MIKTARI_GORUNTULE;
            DOKUNMATIK_EKRAN_KULLANIMI.IsChecked = Parametre.DOKUNMATIK_EKRAN_KULLANIMI;
            VERESIYE_SATISTA_FIS_VERME.IsChecked = Parametre.VERESIYE_SATISTA_FIS_VERME;
            ERP_CARI_SORGU.Text = Parametre.ERP_CARI_SORGU;
            ERP_STOK_SORGU.Text = Parametre.ERP_STOK_SORGU;
            SATIS_ODEMETURU_AKTIF.IsChecked = Parametre.SATIS_ODEMETURU_AKTIF;
            BILGI_FISI_AKTIF.IsChecked = Parametre.BILGI_FISI_AKTIF;
            MUSTERI_EKRANI_AKTIF.IsChecked = Parametre.MUSTERI_EKRANI_AKTIF;
            ComboOnTanimFisTur.EditValue = Parametre.FIS_GONDERIM_TURU ?? 0;
            SERBEST_IADE.IsChecked = Parametre.SERBEST_IADE;
            PLU_OTOMATIK_TEMIZLE.IsChecked = Parametre.PLU_OTOMATIK_TEMIZLE;
            SATIS_EKRANINDA_KLAVYE.IsChecked = Parametre.SATIS_EKRANINDA_KLAVYE;
            YAZI_BOYUTU.Text = Parametre.YAZI_BOYUTU.ToString();
            EARSIVDENT_AKTIF.IsChecked = Parametre.EARSIVDENT_AKTIF;
            KASIYER_SAYIM_AKTIF.IsChecked = Parametre.KASIYER_SAYIM_AKTIF;
            CARILER_ALAN_KONTROL.IsChecked = Parametre.CARILER_ALAN_KONTROL;
            ACILISTA_RAPOR_GOSTER.IsChecked = Parametre.ACILISTA_RAPOR_GOSTER;
            BEEP_AKTIF.IsChecked = Parametre.BEEP_AKTIF;
            FIRMA_ADI.Text = Parametre.FIRMA_ADI;
            FIRMA_TELEFON.Text = Parametre.FIRMA_TELEFON;
            FIRMA_ILCE.Text = Parametre.FIRMA_ILCE;
            FIRMA_IL.Text = Parametre.FIRMA_IL;
            FIRMA_ADRES.Text = Parametre.FIRMA_ADRES;
            FIRMA_VKN.Text = Parametre.FIRMA_VKN;
            FIRMA_TCKN.Text = Parametre.FIRMA_TCKN;
            FIRMA_VERGI_DAIRESI.Text = Parametre.FIRMA_VERGI_DAIRESI;
            FIRMA_MERSIS_NO.Text = Parametre.FIRMA_MERSIS_NO;
            FIRMA_SICIL_NO.Text = Parametre.FIRMA_SICIL_NO;
            FIRMA_WEB_ADRES.Text = Parametre.FIRMA_WEB_ADRES;
            FIRMA_MAIL.Text = Parametre.FIRMA_MAIL;
            // The Base64 text is kept even when it is empty, so saving without browsing writes
            // back exactly what was loaded.
            fis_UstImage = Parametre.FIS_UST_RESIM;
            // Decodes and shows the preview only when text is present. Text that is not valid
            // Base64 makes Convert.FromBase64String throw a FormatException here.
            if (!string.IsNullOrEmpty(Parametre.FIS_UST_RESIM))
            {
                byte[] imageBytes = Convert.FromBase64String(Parametre.FIS_UST_RESIM);
                fis_ust_image.Source = Genel.LoadImage(imageBytes);
            }

            // Device settings come from Genel.TerminalAyar rather than from the database record.
            // When that value is null, all of these editors keep their initial values.
            var ayarlar = Genel.TerminalAyar;
            if (ayarlar != null)
            {
                viewModel.TERAZI_AKTIF = ayarlar.TERAZI_AKTIF ?? false;
                // Choices are restored by matching text, so a port, model or printer name that is
                // no longer listed does not match any entry in the list.
                ComboTeraziPort.Text = ayarlar.TERAZI_PORT;
                ComboTeraziTuru.Text = ayarlar.TERAZI_MODEL;
                BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Text = ayarlar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI;
                BARKOD_TERAZI_ADET_BAYRAK_KODLARI.Text = ayarlar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI;
                BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN.Text = ayarlar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN.ToString();
                BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN.Text = ayarlar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN.ToString();
                ComboBarkodYazici.Text = ayarlar.ONDEGER_BARKOD_YAZICI;
                viewModel.FIS_YAZICI_AKTIF = ayarlar.FIS_YAZICI_AKTIF ?? false;
                ComboFisYazici.Text = ayarlar.ONDEGER_FIS_YAZICI;
                viewModel.YAZARKASA_AKTIF = ayarlar.YAZARKASA_AKTIF ?? false;
                YAZARKASA_SICIL_NO.Text = ayarlar.YAZARKASA_SICIL_NO;
                YAZARKASA_IP.Text = ayarlar.YAZARKASA_IP;
                YAZARKASA_PORT.Text = ayarlar.YAZARKASA_PORT;
                YAZARKASA_FIS_UST_LIMITI.Text = ayarlar.YAZARKASA_FIS_UST_LIMITI.ToString();
                YAZARKASA_EKRAN_KILITLE_AKTIF.IsChecked = ayarlar.YAZARKASA_EKRAN_KILITLE_AKTIF ?? false;
                SATIS_EKRANI_SUTUN_SAYISI.Text = ayarlar.SATIS_EKRANI_SUTUN_SAYISI.ToString();
                SATIS_EKRANI_URUN_YUKSEKLIK.Text = ayarlar.SATIS_EKRANI_URUN_YUKSEKLIK.ToString();
                FISYAZICI_58MM.IsChecked = ayarlar.FISYAZICI_58MM;
            }

            FIRMA_E_MUKELLEF.IsChecked = Parametre.FIRMA_E_MUKELLEF;
            FIRMA_E_KULLLANICI_ADI.Text = Parametre.EFIRMA_E_KULLLANICI_ADI;
            FIRMA_E_SIFRE.Text = Parametre.FIRMA_E_SIFRE;
            FIRMA_E_SERVIS_ADRES.Text = Parametre.FIRMA_E_SERVIS_ADRES;
            FIRMA_E_SENARYO.IsChecked = Parametre.FIRMA_E_SENARYO;

            ERP_SQL_ADRESS.Text = Parametre.ERP_SQL_ADRESS;
            ERP_SQL_USER.Text = Parametre.ERP_SQL_USER;
            ERP_SQL_PASSWORD.Password = Parametre.ERP_SQL_PASSWORD;
            ERP_DBNAME.Text = Parametre.ERP_DBNAME;
            CB_BAGIMSIZ_KULLANIM.IsChecked = Parametre.BAGIMSIZ_KULLANIM;
            ERP_FIRMA_NO.Text = Parametre.ERP_FIRMA_NO.ToString();
            ERP_FIRMA_DONEM_NO.Text = Parametre.ERP_FIRMA_DONEM_NO.ToString();
            ERP_OTO_SENKRON.IsChecked = Parametre.ERP_OTO_SENKRON;

            REST_SERVIS_AKTIF.IsChecked = Parametre.REST_SERVIS_AKTIF;
            REST_ADRES.Text = Parametre.REST_ADRES;

            // Runs last, so the user list and the report check boxes are built only after the
            // record has been shown.
            KullanicilariDoldur();
        }

        /// <summary>
        /// Loads every user into cmb_kullanicilar and then rebuilds the report boxes. Because no
        /// user is selected at this point, every box starts unticked.
        /// </summary>
        private void KullanicilariDoldur()
        {
            var kullanicilar = new KullanicilarRepository().GetAll().ToList();
            cmb_kullanicilar.ItemsSource = kullanicilar;
            RaporlariDoldur();
        }

        /// <summary>
        /// Clears the panel first, so calling this again does not duplicate boxes. It then adds one
        /// CheckEdit per active report, with the report ID in Tag; GetSecilenRaporlar and
        /// SecilenKullaniciRaporlariniGuncelle parse that Tag back into an ID.
        /// </summary>
        private void RaporlariDoldur()
        {
            sp_raporlar.Children.Clear();

            List<DP_RAPOR> raporlar = new RaporlarRepository().GetAll(x => x.AKTIF.Value == true).ToList();

            foreach (var rapor in raporlar)
            {
                var checkBox = new DevExpress.Xpf.Editors.CheckEdit
                {
                    Content = rapor.ADI,
                    Tag = rapor.ID,
                    Margin = new Thickness(5, 2, 5, 2)
                };

                checkBox.EditValueChanged += RaporCheckBox_CheckedChanged;
                sp_raporlar.Children.Add(checkBox);
            }
        }

        /// <summary>
        /// Makes the selected user's membership in each report's Yetkili list match the ticked
        /// boxes. Ticked reports gain the user ID if it is missing, and unticked active reports
        /// lose it. Both passes run in one background task while the lock is held.
        /// </summary>
        private async Task DirekRaporYetkilendirmeKaydet()
        {
            await kaydetKilidi.WaitAsync();
            try
            {
                // The combo box and check boxes are read here, before the background task starts,
                // because WPF controls may only be touched from the UI thread.
                var secilenKullanici = cmb_kullanicilar.SelectedItem;
                int kullaniciId = GetKullaniciId(secilenKullanici);

                var secilenRaporlar = GetSecilenRaporlar();

                await Task.Factory.StartNew(() =>
                {
                    var raporRepository = new RaporlarRepository();

                    // Example: Yetkili " 3,7,x" with user 5 parses to [3, 7], because "x" is
                    // skipped, and is saved as "3,7,5". If 5 is already present the list is only
                    // normalised. Each selected report is fetched by ID, whether it is active or
                    // not.
                    foreach (var raporId in secilenRaporlar)
                    {
                        var rapor = raporRepository.GetAll(x => x.ID == raporId).FirstOrDefault();
                        if (rapor != null)
                        {
                            var yetkiliListesi = new List<int>();

                            if (!string.IsNullOrEmpty(rapor.Yetkili))
                            {
                                var mevcutlar = rapor.Yetkili.Split(',');
                                foreach (var yetkiStr in mevcutlar)
                                {
                                    if (int.TryParse(yetkiStr.Trim(), out int yetkiId))
                                    {
                                        yetkiliListesi.Add(yetkiId);
                                    }
                                }
                            }

                            if (!yetkiliListesi.Contains(kullaniciId))
                            {
                                yetkiliListesi.Add(kullaniciId);
                            }

                            rapor.Yetkili = string.Join(",", yetkiliListesi);
                            raporRepository.Update(rapor);
                        }
                    }

                    // The removal pass looks only at active reports, so an inactive report keeps
                    // any IDs it has.
                    var tumRaporlar = raporRepository.GetAll(x => x.AKTIF.Value == true).ToList();

                    var secilmeyenRaporlar = tumRaporlar.Where(r => !secilenRaporlar.Contains(r.ID)).ToList();

                    foreach (var rapor in secilmeyenRaporlar)
                    {
                        if (!string.IsNullOrEmpty(rapor.Yetkili))
                        {
                            var yetkiliListesi = new List<int>();
                            var mevcutlar = rapor.Yetkili.Split(',');

                            foreach (var yetkiStr in mevcutlar)
                            {
                                if (int.TryParse(yetkiStr.Trim(), out int yetkiId) && yetkiId != kullaniciId)
                                {
                                    yetkiliListesi.Add(yetkiId);
                                }
                            }

                            // Example: "3,5" with user 5 becomes "3", and "5" alone becomes null
                            // rather than an empty string. Reports whose Yetkili is already empty
                            // are not updated.
                            rapor.Yetkili = yetkiliListesi.Count > 0 ? string.Join(",", yetkiliListesi) : null;
                            raporRepository.Update(rapor);
                        }
                    }
                });
            }
            catch (Exception ex)
            {
                // The exception reaches RaporCheckBox_CheckedChanged, which shows its message in
                // an alert.
                throw ex;
            }
            finally
            {
                // Releasing in finally means a failed save does not leave the lock held and block
                // every later save.
                kaydetKilidi.Release();
            }
        }

        /// <summary>
        /// Returns the Tag IDs of the ticked boxes in panel order. The foreach casts every child of
        /// sp_raporlar to CheckEdit, which holds because RaporlariDoldur adds nothing else to the
        /// panel.
        /// </summary>
        private List<int> GetSecilenRaporlar()
        {
            var secilenRaporlar = new List<int>();

            foreach (DevExpress.Xpf.Editors.CheckEdit checkBox in sp_raporlar.Children)
            {
                if (checkBox.IsChecked == true && checkBox.Tag != null)
                {
                    if (int.TryParse(checkBox.Tag.ToString(), out int raporId))
                    {
                        secilenRaporlar.Add(raporId);
                    }
                }
            }

            return secilenRaporlar;
        }

        /// <summary>
        /// Runs the same two passes as DirekRaporYetkilendirmeKaydet, but without taking
        /// kaydetKilidi and with the loading panel and a completion message shown. It is started by
        /// btn_RaporYetkiKaydet_Click.
        /// </summary>
        private async void RaporYetkilendirmeKaydet()
        {
            try
            {
                var secilenKullanici = cmb_kullanicilar.SelectedItem;
                int kullaniciId = GetKullaniciId(secilenKullanici);

                var secilenRaporlar = GetSecilenRaporlar();

                Genel.LoadingPanelOpen();

                await Task.Factory.StartNew(() =>
                {
                    var raporRepository = new RaporlarRepository();

                    foreach (var raporId in secilenRaporlar)
                    {
                        var rapor = raporRepository.GetAll(x => x.ID == raporId).FirstOrDefault();
                        if (rapor != null)
                        {
                            var yetkiliListesi = new List<int>();

                            if (!string.IsNullOrEmpty(rapor.Yetkili))
                            {
                                var mevcutlar = rapor.Yetkili.Split(',');
                                foreach (var yetkiStr in mevcutlar)
                                {
                                    if (int.TryParse(yetkiStr.Trim(), out int yetkiId))
                                    {
                                        yetkiliListesi.Add(yetkiId);
                                    }
                                }
                            }

                            if (!yetkiliListesi.Contains(kullaniciId))
                            {
                                yetkiliListesi.Add(kullaniciId);
                            }

                            rapor.Yetkili = string.Join(",", yetkiliListesi);
                            raporRepository.Update(rapor);
                        }
                    }

                    var tumRaporlar = raporRepository.GetAll(x => x.AKTIF.Value == true).ToList();

                    var secilmeyenRaporlar = tumRaporlar.Where(r => !secilenRaporlar.Contains(r.ID)).ToList();

                    foreach (var rapor in secilmeyenRaporlar)
                    {
                        if (!string.IsNullOrEmpty(rapor.Yetkili))
                        {
                            var yetkiliListesi = new List<int>();
                            var mevcutlar = rapor.Yetkili.Split(',');

                            foreach (var yetkiStr in mevcutlar)
                            {
                                if (int.TryParse(yetkiStr.Trim(), out int yetkiId) && yetkiId != kullaniciId)
                                {
                                    yetkiliListesi.Add(yetkiId);
                                }
                            }

                            rapor.Yetkili = yetkiliListesi.Count > 0 ? string.Join(",", yetkiliListesi) : null;
                            raporRepository.Update(rapor);
                        }
                    }
                });

                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("Kullanıcı rapor yetkilendirme işlemi tamamlandı!");
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                throw ex;
            }
        }

        /// <summary>
        /// Reads a property named ID by reflection, so any item type whose ID converts to an int is
        /// accepted. A null item throws NullReferenceException at GetType. A missing or non-numeric
        /// ID throws the generic exception below.
        /// </summary>
        private int GetKullaniciId(object secilenKullanici)
        {
            var propertyInfo = secilenKullanici.GetType().GetProperty("ID");
            if (propertyInfo != null)
            {
                var idValue = propertyInfo.GetValue(secilenKullanici);
                if (int.TryParse(idValue?.ToString(), out int kullaniciId))
                {
                    return kullaniciId;
                }
            }
            throw new Exception("Kullanıcı ID'si alınamadı!");
        }

        /// <summary>
        /// Each user toggle of a report box saves the whole authorisation state for the selected
        /// user at once. With no user selected, an alert is shown, nothing is saved, and the box
        /// stays in its toggled state.
        /// </summary>
        private async void RaporCheckBox_CheckedChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (kullaniciRaporlariYukleniyor)
            {
                return;
            }

            try
            {
                if (cmb_kullanicilar.SelectedItem == null)
                {
                    JalmevexMessageBox.Alert("Lütfen önce bir kullanıcı seçiniz!");
                    return;
                }

                await DirekRaporYetkilendirmeKaydet();
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Otomatik kaydetme hatası: " + ex.Message);
            }
        }

        private void cmb_kullanicilar_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            SecilenKullaniciRaporlariniGuncelle();
        }

        /// <summary>
        /// Unticks every box first, so a user with no authorised reports ends up with none ticked.
        /// It then ticks the reports returned for the selected user. Errors go only to debug
        /// output, and the flag is cleared in finally so later user clicks save normally again.
        /// </summary>
        private void SecilenKullaniciRaporlariniGuncelle()
        {
            try
            {
                kullaniciRaporlariYukleniyor = true;

                foreach (DevExpress.Xpf.Editors.CheckEdit checkBox in sp_raporlar.Children)
                {
                    checkBox.IsChecked = false;
                }

                if (cmb_kullanicilar.SelectedItem != null)
                {
                    var secilenKullanici = cmb_kullanicilar.SelectedItem;
                    int kullaniciId = GetKullaniciId(secilenKullanici);

                    var kullaniciYetkiliRaporlari = GetKullaniciYetkiliRaporlari(kullaniciId);

                    foreach (DevExpress.Xpf.Editors.CheckEdit checkBox in sp_raporlar.Children)
                    {
                        if (checkBox.Tag != null && int.TryParse(checkBox.Tag.ToString(), out int raporId))
                        {
                            if (kullaniciYetkiliRaporlari.Contains(raporId))
                            {
                                checkBox.IsChecked = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine("Kullanıcı raporları güncellenirken hata: " + ex.Message);
            }
            finally
            {
                kullaniciRaporlariYukleniyor = false;
            }
        }

        /// <summary>
        /// Scans the active reports and returns those whose Yetkili contains the user ID. The break
        /// adds a report only once even when the ID repeats: for user 5, "2, 5,5" yields that
        /// report a single time. On an error, the IDs found so far are returned.
        /// </summary>
        private List<int> GetKullaniciYetkiliRaporlari(int kullaniciId)
        {
            var yetkiliRaporlar = new List<int>();

            try
            {
                var raporRepository = new RaporlarRepository();
                var tumRaporlar = raporRepository.GetAll(x => x.AKTIF.Value == true).ToList();

                foreach (var rapor in tumRaporlar)
                {
                    if (!string.IsNullOrEmpty(rapor.Yetkili))
                    {
                        var yetkiler = rapor.Yetkili.Split(',').Select(id => id.Trim()).Where(id => !string.IsNullOrEmpty(id));

                        foreach (var yetkiStr in yetkiler)
                        {
                            if (int.TryParse(yetkiStr, out int yetkiId) && yetkiId == kullaniciId)
                            {
                                yetkiliRaporlar.Add(rapor.ID);
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine("Kullanıcı yetkili raporları alınırken hata: " + ex.Message);
            }

            return yetkiliRaporlar;
        }

        /// <summary>
        /// Requires a price level and a default customer before writing anything. When both are
        /// present it copies every editor into Parametre, writes the terminal file, stores the
        /// record, and publishes it to Genel.AYARLAR. Any exception ends in a single alert.
        /// </summary>
        private async void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            try
            {
                StringBuilder mesaj = new StringBuilder();
                // Both messages can be collected at once, one per line, and they are shown
                // together in the else branch.
                if (ComboOnTanimFiyat.EditValue == null)
                {
                    mesaj.AppendLine("Lütfen Ön Tanımlı Fiyat Alanını Seçiniz");
                }
                if (ONDEGER_CARI_ID.EditValue == null)
                {
                    mesaj.AppendLine("Lütfen Ön Tanımlı Cari Seçiniz");
                }

                if (mesaj.Length == 0)
                {
                    Parametre.ONDEGER_SATIS_FIYAT = ComboOnTanimFiyat.EditValue.ToInt32();
                    Parametre.ONDEGER_CARI_ID = ONDEGER_CARI_ID.Text.ToInt32();
                    Parametre.VERESIYE_SATIS = VERESIYE_SATIS.IsChecked;
                    Parametre.FIS_ACIKLAMA = FIS_ACIKLAMA.Text;
                    Parametre.FIS_BASLANGIC_NO = FIS_BASLANGIC_NO.Text;
                    Parametre.SATISTA_SATICI_SOR = SATISTA_SATICI_SOR.IsChecked;
                    Parametre.SATISTA_SATICI_SIFRE_SOR = SATISTA_SATICI_SIFRE_SOR.IsChecked;
                    Parametre.SATIS_URUN_GRUBLA = SATIS_URUN_GRUBLA.IsChecked;
                    Parametre.SATISTA_FIYAT_DEGISIM_AKTIF = SATISTA_FIYAT_DEGISIM_AKTIF.IsChecked;
                    Parametre.SATISTA_INDIRIM_AKTIF = SATISTA_INDIRIM_AKTIF.IsChecked;
                    Parametre.PLU_FIYAT_AKTIF = PLU_FIYAT_AKTIF.IsChecked;
                    Parametre.BEDELSIZ_SATIS_AKTIF = BEDELSIZ_SATIS_AKTIF.IsChecked;
                    Parametre.MALIYET_FIYAT_GOSTER = MALIYET_FIYAT_GOSTER.IsChecked;
                    Parametre.KASIYER_AIDE_ALABILSIN = KASIYER_AIDE_ALABILSIN.IsChecked;
                    Parametre.SATISTA_DEPO_MIKTARI_GORUNTULE = SATISTA_DEPO_MIKTARI_GORUNTULE.IsChecked;
                    Parametre.DOKUNMATIK_EKRAN_KULLANIMI = DOKUNMATIK_EKRAN_KULLANIMI.IsChecked;
                    Parametre.VERESIYE_SATISTA_FIS_VERME = VERESIYE_SATISTA_FIS_VERME.IsChecked;
                    Parametre.SERBEST_IADE = SERBEST_IADE.IsChecked;
                    Parametre.SATIS_EKRANINDA_KLAVYE = SATIS_EKRANINDA_KLAVYE.IsChecked;
                    Parametre.PLU_OTOMATIK_TEMIZLE = PLU_OTOMATIK_TEMIZLE.IsChecked;
                    Parametre.SATIS_ODEMETURU_AKTIF = SATIS_ODEMETURU_AKTIF.IsChecked;
                    Parametre.BILGI_FISI_AKTIF = BILGI_FISI_AKTIF.IsChecked;
                    Parametre.MUSTERI_EKRANI_AKTIF = MUSTERI_EKRANI_AKTIF.IsChecked;
                    Parametre.FIS_GONDERIM_TURU = ComboOnTanimFisTur.EditValue.ToInt32();
                    // F9_AKTIF and F10_AKTIF have no editors of their own; both follow the
                    // touch-screen option.
                    Parametre.F9_AKTIF = DOKUNMATIK_EKRAN_KULLANIMI.IsChecked;
                    Parametre.F10_AKTIF = DOKUNMATIK_EKRAN_KULLANIMI.IsChecked;
                    Parametre.EARSIVDENT_AKTIF = EARSIVDENT_AKTIF.IsChecked;
                    Parametre.KASIYER_SAYIM_AKTIF = KASIYER_SAYIM_AKTIF.IsChecked;
                    Parametre.ACILISTA_RAPOR_GOSTER = ACILISTA_RAPOR_GOSTER.IsChecked;
                    Parametre.BEEP_AKTIF = BEEP_AKTIF.IsChecked;
                    Parametre.YAZI_BOYUTU = YAZI_BOYUTU.Text.ToInt32();
                    Parametre.CARILER_ALAN_KONTROL = CARILER_ALAN_KONTROL.IsChecked;
                    Parametre.FIRMA_ADI = FIRMA_ADI.Text;
                    Parametre.FIRMA_TELEFON = FIRMA_TELEFON.Text;
                    Parametre.FIRMA_ILCE = FIRMA_ILCE.Text;
                    Parametre.FIRMA_IL = FIRMA_IL.Text;
                    Parametre.FIRMA_ADRES = FIRMA_ADRES.Text;
                    Parametre.FIRMA_VKN = FIRMA_VKN.Text;
                    Parametre.FIRMA_TCKN = FIRMA_TCKN.Text;
                    Parametre.FIRMA_VERGI_DAIRESI = FIRMA_VERGI_DAIRESI.Text;
                    Parametre.FIRMA_MERSIS_NO = FIRMA_MERSIS_NO.Text;
                    Parametre.FIRMA_SICIL_NO = FIRMA_SICIL_NO.Text;
                    Parametre.FIRMA_WEB_ADRES = FIRMA_WEB_ADRES.Text;
                    Parametre.FIRMA_MAIL = FIRMA_MAIL.Text;
                    Parametre.FIS_UST_RESIM = fis_UstImage;

                    // The terminal file is written at this point, before the ERP numbers are
                    // converted and before the database call. If a later step throws, the file
                    // already holds the new device settings while the database record does not.
                    TerminalAyarKaydet();
                    Parametre.FIRMA_E_MUKELLEF = FIRMA_E_MUKELLEF.IsChecked;
                    Parametre.EFIRMA_E_KULLLANICI_ADI = FIRMA_E_KULLLANICI_ADI.Text;
                    Parametre.FIRMA_E_SIFRE = FIRMA_E_SIFRE.Text;
                    Parametre.FIRMA_E_SERVIS_ADRES = FIRMA_E_SERVIS_ADRES.Text;
                    Parametre.FIRMA_E_SENARYO = FIRMA_E_SENARYO.IsChecked;

                    Parametre.ERP_SQL_ADRESS = ERP_SQL_ADRESS.Text;
                    Parametre.ERP_SQL_USER = ERP_SQL_USER.Text;
                    Parametre.ERP_SQL_PASSWORD = ERP_SQL_PASSWORD.Password;
                    Parametre.ERP_DBNAME = ERP_DBNAME.Text;
                    Parametre.BAGIMSIZ_KULLANIM = CB_BAGIMSIZ_KULLANIM.IsChecked;
                    // Convert.ToInt16 throws FormatException for empty or non-numeric text and
                    // OverflowException outside -32768 to 32767. The outer catch then shows the
                    // alert and the database call below is skipped.
                    Parametre.ERP_FIRMA_NO = Convert.ToInt16(ERP_FIRMA_NO.Text);
                    Parametre.ERP_FIRMA_DONEM_NO = Convert.ToInt16(ERP_FIRMA_DONEM_NO.Text);
                    Parametre.ERP_OTO_SENKRON = ERP_OTO_SENKRON.IsChecked;
                    Parametre.ERP_CARI_SORGU = ERP_CARI_SORGU.Text;
                    Parametre.ERP_STOK_SORGU = ERP_STOK_SORGU.Text;
                    Parametre.REST_ADRES = REST_ADRES.Text;
                    Parametre.REST_SERVIS_AKTIF = REST_SERVIS_AKTIF.IsChecked;
                    // An ID of 0 marks a record that was never stored, such as the fresh one
                    // created on load, so it is added. Any other ID updates the existing row.
                    if (Parametre.ID == 0)
                    {
                        Genel.LoadingPanelOpen();
                        await Task.Factory.StartNew(() =>
                        {
                            new AyarlarRepository().Add(Parametre);
                        });
                        Genel.LoadingPanelClose();
                    }
                    else
                    {
                        Genel.LoadingPanelOpen();
                        await Task.Factory.StartNew(() =>
                        {
                            new AyarlarRepository().Update(Parametre);
                        });
                        Genel.LoadingPanelClose();
                    }

                    // Other screens read Genel.AYARLAR, so they see the new values only after a
                    // successful save. btn_satislari_gonder_Click also reads this value, not the
                    // editor.
                    Genel.AYARLAR = Parametre;
                    JalmevexMessageBox.Information("İşlem Tamamlandı");

                }
                else
                {
                    JalmevexMessageBox.Alert(mesaj.ToString());
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Hatalı İşlem \n" + ex.Message);
            }
        }

        /// <summary>
        /// Writes this terminal's device settings as one JSON line to terminal.obrobex, replacing
        /// the previous content. The relative path resolves against the process working directory.
        /// </summary>
        private void TerminalAyarKaydet()
        {

            // A StreamWriter opened with only a path creates the file or overwrites it, so the
            // file ends up holding just the one JSON line written below.
            StreamWriter txtReader = new StreamWriter("terminal.obrobex");
            var ayarlar = new TerminalAyarDto();
            ayarlar.TERAZI_AKTIF = viewModel.TERAZI_AKTIF;
            ayarlar.TERAZI_PORT = ComboTeraziPort.Text;
            ayarlar.TERAZI_MODEL = ComboTeraziTuru.Text;
            ayarlar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI = BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Text;
            ayarlar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI = BARKOD_TERAZI_ADET_BAYRAK_KODLARI.Text;
            ayarlar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN = BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN.Text.ToInt32();
            ayarlar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN = BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN.Text.ToInt32();
            ayarlar.ONDEGER_BARKOD_YAZICI = ComboBarkodYazici.Text;
            ayarlar.FIS_YAZICI_AKTIF = viewModel.FIS_YAZICI_AKTIF;
            ayarlar.ONDEGER_FIS_YAZICI = ComboFisYazici.Text;
            ayarlar.YAZARKASA_AKTIF = viewModel.YAZARKASA_AKTIF;
            ayarlar.YAZARKASA_SICIL_NO = YAZARKASA_SICIL_NO.Text;
            ayarlar.YAZARKASA_IP = YAZARKASA_IP.Text;
            ayarlar.YAZARKASA_PORT = YAZARKASA_PORT.Text;
            ayarlar.YAZARKASA_FIS_UST_LIMITI = YAZARKASA_FIS_UST_LIMITI.Text.ParaBasamak().TryConvertToDecimal();
            ayarlar.YAZARKASA_EKRAN_KILITLE_AKTIF = YAZARKASA_EKRAN_KILITLE_AKTIF.IsChecked;
            ayarlar.SATIS_EKRANI_SUTUN_SAYISI = SATIS_EKRANI_SUTUN_SAYISI.Text.ToInt32();
            ayarlar.SATIS_EKRANI_URUN_YUKSEKLIK = SATIS_EKRANI_URUN_YUKSEKLIK.Text.ToInt32();
            ayarlar.FISYAZICI_58MM = FISYAZICI_58MM.IsChecked;
            // These two flags are written both here and to the database record in
            // btn_kaydet_my_Click.
            ayarlar.SATIS_EKRANINDA_KLAVYE = SATIS_EKRANINDA_KLAVYE.IsChecked;
            ayarlar.PLU_OTOMATIK_TEMIZLE = PLU_OTOMATIK_TEMIZLE.IsChecked;
            var jsonText = JsonConvert.SerializeObject(ayarlar);
            txtReader.WriteLine(jsonText);
            // Closing flushes the buffered text. Without it the file could stay empty or locked.
            txtReader.Close();
        }

        /// <summary>
        /// In a popup, the hosting JalmevexPopup window is closed and any failure there is ignored.
        /// Otherwise the active main tab is closed.
        /// </summary>
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            if (IsPopup)
            {
                try
                {
                    var window = (JalmevexPopup)Window.GetWindow(this);
                    window.Close();
                }
                catch (Exception ex)
                {

                }
            }
            else
            {
                Genel.AktifTabKapat();
            }


        }

        /// <summary>
        /// Connects to the fiscal register (Inpos login) and says how it answered. The sales screens send their
        /// receipts to the register only while Genel.YazarKasaBaglandimi is set.
        /// </summary>
        private void btn_yazarkasa_test_my_Click(object sender, EventArgs e)
        {
            Inpos.InposExtError sonuc = Inpos.InposExt.Login(6000);
            // The flag is overwritten on every test, so a failed test also marks an earlier
            // working connection as not connected.
            Genel.YazarKasaBaglandimi = sonuc == Inpos.InposExtError.ERR_NONE;
            if (Genel.YazarKasaBaglandimi)
                JalmevexMessageBox.Information("Yazar Kasa Bağlandı");
            else
                JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı: " + sonuc);
        }

        /// <summary>
        /// Convert.ToBoolean returns false for a null NewValue, so a cleared editor counts as off.
        /// The next two handlers behave the same way for their toggles.
        /// </summary>
        private void FIS_YAZICI_AKTIF_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            viewModel.FIS_YAZICI_AKTIF = Convert.ToBoolean(e.NewValue);
        }

        private void YAZARKASA_AKTIF_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            viewModel.YAZARKASA_AKTIF = Convert.ToBoolean(e.NewValue);
        }

        private void TERAZI_AKTIF_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            viewModel.TERAZI_AKTIF = Convert.ToBoolean(e.NewValue);

        }

        /// <summary>
        /// Lets the user pick a PNG or JPG file. The preview is shown at once, but the image
        /// reaches the database only on the next save.
        /// </summary>
        private void btn_gozat_my_Click(object sender, EventArgs e)
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.FileName = "Image";
            dialog.DefaultExt = ".jpg";
            dialog.Filter = "Resim Dosyası (*.png, *.jpg)|*.png;*.jpg";

            if (dialog.ShowDialog() == true)
            {
                string filename = dialog.FileName;
                // The file is read twice: once through this stream for the preview, and once in
                // full below for the Base64 text that gets stored.
                FileStream fs = File.OpenRead(filename);

                BitmapImage bi = new BitmapImage();
                bi.BeginInit();
                bi.StreamSource = fs;
                bi.EndInit();


                byte[] imageBytes = File.ReadAllBytes(filename);
                string base64String = Convert.ToBase64String(imageBytes);
                fis_UstImage = base64String;
                fis_ust_image.Source = bi;
            }



        }

        /// <summary>
        /// ERP calls run synchronously on the UI thread. Errors are shown in an alert.
        /// </summary>
        private void btn_carileri_ekle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                new ObroBex.BLL.OperasyonERP().carileri_esitle_ERP();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");

            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void btn_stoklari_getir_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                new ObroBex.BLL.OperasyonERP().stoklari_getir_ERP();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");

            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        /// <summary>
        /// Like the other ERP buttons, this runs on the UI thread and shows the full exception
        /// text, including the stack trace, on failure.
        /// </summary>
        private void btn_satislari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The branch follows the saved Genel.AYARLAR value, so a slip type changed in the
                // editor but not yet saved has no effect here.
                if (Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                {
                    new ObroBex.BLL.OperasyonERP().FaturalariLogoyaGonder();
                }
                else if (Genel.AYARLAR.FIS_GONDERIM_TURU == 2)
                {
                    new ObroBex.BLL.OperasyonERP().ToptanFisleriLogoyaGonder();
                }
                else
                {
                    new ObroBex.BLL.OperasyonERP().FisleriLogoyaGonder();
                }
                JalmevexMessageBox.Information("İşlem Tamamlandı.");

            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        /// <summary>
        /// On success this shows no message; only a failure produces an alert.
        /// </summary>
        private void btn_tahsilatlari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                new ObroBex.BLL.OperasyonERP().TahsilatlariLogoyaGonder();

            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void btnResimGonder_Click(object sender, RoutedEventArgs e)
        {
            UrunleriKaydet();
        }

        /// <summary>
        /// Identifies the image format from the leading bytes and returns the text that
        /// UrunleriKaydet uses as the file extension. Null input or fewer than 4 bytes gives
        /// "Bilinmeyen". Example: FF D8 FF E0 gives "JPEG".
        /// </summary>
        public static string ResimTuruBelirle(byte[] resimBaytlari)
        {
            if (resimBaytlari == null || resimBaytlari.Length < 4)
                return "Bilinmeyen";

            // JPEG - FF D8 FF
            if (resimBaytlari[0] == 0xFF && resimBaytlari[1] == 0xD8 && resimBaytlari[2] == 0xFF)
                return "JPEG";
            // PNG - 89 50 4E 47
            if (resimBaytlari[0] == 0x89 && resimBaytlari[1] == 0x50 && resimBaytlari[2] == 0x4E && resimBaytlari[3] == 0x47)
                return "PNG";
            // GIF - 47 49 46 38
            if (resimBaytlari[0] == 0x47 && resimBaytlari[1] == 0x49 && resimBaytlari[2] == 0x46)
                return "GIF";
            // BMP - 42 4D
            if (resimBaytlari[0] == 0x42 && resimBaytlari[1] == 0x4D)
                return "BMP";
            // WebP - 52 49 46 46 ... 57 45 42 50
            if (resimBaytlari[0] == 0x52 && resimBaytlari[1] == 0x49 && resimBaytlari[2] == 0x46 && resimBaytlari[3] == 0x46)
            {
                if (resimBaytlari[8] == 0x57 && resimBaytlari[9] == 0x45 && resimBaytlari[10] == 0x42 && resimBaytlari[11] == 0x50)
                    return "WEBP";
            }

            // Any other signature falls back to the lower-case "jpg".
            return "jpg";
        }


        /// <summary>
        /// Writes the image of every stock card that has one into a Resimler folder under the
        /// application directory, creating the folder when needed. Files whose names already exist
        /// are overwritten, and any exception is swallowed without a message.
        /// </summary>
        private void UrunleriKaydet()
        {
            try
            {
                var stokListesi = new StokKartRepository().GetAll(x => x.IMAGE != null).ToList();

                string directoryPath = AppDomain.CurrentDomain.BaseDirectory + "\\Resimler";
                if (!Directory.Exists(directoryPath))
                {
                    Directory.CreateDirectory(directoryPath);
                }

                foreach (var stok in stokListesi)
                {
                    string ID = "";
                    // The file name comes from ERP_ID only when BAGIMSIZ_KULLANIM is exactly true.
                    // When it is false or null, Logicalref is used. Example: Logicalref 42 with
                    // PNG bytes gives "42.PNG".
                    if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                    {
                        ID = stok.ERP_ID.ToString();
                    }
                    else
                    {
                        ID = stok.Logicalref.ToString();
                    }

                    // Resim türünü belirle
                    byte[] imageBytes = stok.IMAGE;
                    string resimUzantisi = ResimTuruBelirle(imageBytes);

                    if (imageBytes != null)
                    {
                        // ID'yi dosya adı olarak kullanarak resmi kaydet
                        string fileName = Path.Combine(directoryPath, ID + "." + resimUzantisi);
                        File.WriteAllBytes(fileName, imageBytes);
                    }
                }


                // The success notice is shown with the Alert style, not Information.
                JalmevexMessageBox.Alert("İşlem Başarılı");
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Starts inposgmp3.exe from the Inpos folder under the application directory, or explains
        /// in a message box where it was expected.
        /// </summary>
        private void btnExAc_Click(object sender, RoutedEventArgs e)
        {
            string exeDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Inpos");
            string exePath = Path.Combine(exeDirectory, "inposgmp3.exe");

            if (File.Exists(exePath))
            {
                System.Diagnostics.Process p = new System.Diagnostics.Process();
                p.StartInfo.FileName = exePath;
                // Without this, the started program would resolve its relative file paths against
                // this application's working directory instead of its own folder.
                p.StartInfo.WorkingDirectory = exeDirectory; // ÖNEMLİ!
                p.Start();
            }
            else
            {
                MessageBox.Show("inposgmp3.exe dosyası bulunamadı. Yol: " + exePath,
                                "Uygulama Bulunamadı", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Reads the first worksheet on a thread-pool task, then saves the rows on the UI thread.
        /// Rows that fail to read or save are only logged to the console, so the success message
        /// can appear even when some rows were not stored.
        /// </summary>
        private async void btnCarileriAktar_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                OpenFileDialog openFileDialog = new OpenFileDialog
                {
                    Filter = "Excel Dosyaları|*.xlsx;*.xls",
                    Title = "Excel Dosyası Seçin"
                };

                if (openFileDialog.ShowDialog() == true)
                {
                    string filePath = openFileDialog.FileName;

                    try
                    {
                        // Excel verilerini asenkron olarak oku
                        List<DP_CARILER> cariListesi = await Task.Run(() => ReadExcelToCariList(filePath));

                        if (cariListesi.Count == 0)
                        {
                            MessageBox.Show("Excel dosyasında veri bulunamadı.", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                            return;
                        }

                        // Veritabanına kaydet
                        SaveCariListToDatabase(cariListesi);
                        // The success text is shown after SaveCariListToDatabase returns,
                        // regardless of how many rows it actually added.
                        MessageBox.Show($" Cariler başarıyla veritabanına aktarıldı.", "Başarılı", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show($"Hata: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                }
            }
            catch
            {

            }
        }

        /// <summary>
        /// Same flow as the customer import, except that both the reading and the database save run
        /// on thread-pool tasks.
        /// </summary>
        private async void btnMazemeAktar_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                OpenFileDialog openFileDialog = new OpenFileDialog
                {
                    Filter = "Excel Dosyaları|*.xlsx;*.xls",
                    Title = "Excel Dosyası Seçin"
                };

                if (openFileDialog.ShowDialog() == true)
                {
                    string filePath = openFileDialog.FileName;

                    try
                    {
                        // Excel verilerini asenkron olarak oku
                        List<DP_STOKLAR> stokListesi = await Task.Run(() => ReadExcelToStokList(filePath));

                        if (stokListesi.Count == 0)
                        {
                            MessageBox.Show("Excel dosyasında veri bulunamadı.", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                            return;
                        }

                        // Veritabanına kaydet
                        await Task.Run(() => SaveStokListToDatabase(stokListesi));

                        MessageBox.Show($" Stoklar başarıyla veritabanına aktarıldı.", "Başarılı", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show($"Hata: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                }
            }
            catch
            {

            }
        }

        /// <summary>
        /// Maps header cells in row 1 to DP_CARILER properties and builds one record per later used
        /// row. A row is kept when at least one mapped cell is non-empty, even if converting that
        /// cell failed and the property kept its default.
        /// </summary>
        private List<DP_CARILER> ReadExcelToCariList(string filePath)
        {
            var stokListesi = new List<DP_CARILER>();

            using (var workbook = new ClosedXML.Excel.XLWorkbook(filePath))
            {
                var worksheet = workbook.Worksheet(1);
                var rows = worksheet.RowsUsed();

                var header = worksheet.Row(1);
                var columnMappings = GetColumnMappingsCari(header);

                // RowsUsed starts at the first used row, so Skip(1) assumes the headers are in row
                // 1. If row 1 is empty, no columns map and the result is an empty list.
                foreach (var row in rows.Skip(1))
                {
                    try
                    {
                        var stok = new DP_CARILER();
                        bool hasData = false;

                        foreach (var mapping in columnMappings)
                        {
                            int columnIndex = mapping.Key;
                            string propertyName = mapping.Value;

                            var cell = row.Cell(columnIndex);

                            if (!cell.IsEmpty())
                            {
                                SetPropertyValueCari(stok, propertyName, cell);
                                hasData = true;
                            }
                        }

                        if (hasData)
                        {
                            stokListesi.Add(stok);
                        }
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine($"Satır {row.RowNumber()} işlenirken hata: {ex.Message}");
                    }
                }
            }

            return stokListesi;
        }

        /// <summary>
        /// Same procedure as ReadExcelToCariList, but it fills DP_STOKLAR records through
        /// GetColumnMappings and SetPropertyValue.
        /// </summary>
        private List<DP_STOKLAR> ReadExcelToStokList(string filePath)
        {
            var stokListesi = new List<DP_STOKLAR>();

            using (var workbook = new ClosedXML.Excel.XLWorkbook(filePath))
            {
                var worksheet = workbook.Worksheet(1);
                var rows = worksheet.RowsUsed();

                var header = worksheet.Row(1);
                var columnMappings = GetColumnMappings(header);

                foreach (var row in rows.Skip(1))
                {
                    try
                    {
                        var stok = new DP_STOKLAR();
                        bool hasData = false;

                        foreach (var mapping in columnMappings)
                        {
                            int columnIndex = mapping.Key;
                            string propertyName = mapping.Value;

                            var cell = row.Cell(columnIndex);

                            if (!cell.IsEmpty())
                            {
                                SetPropertyValue(stok, propertyName, cell);
                                hasData = true;
                            }
                        }

                        if (hasData)
                        {
                            stokListesi.Add(stok);
                        }
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine($"Satır {row.RowNumber()} işlenirken hata: {ex.Message}");
                    }
                }
            }

            return stokListesi;
        }

        /// <summary>
        /// Returns a map from column number to header text, keeping only headers that match a
        /// writable public DP_STOKLAR property name, compared without regard to case. Because the
        /// key is the column number, two columns with the same header are both kept. Unmatched
        /// headers are ignored.
        /// </summary>
        private Dictionary<int, string> GetColumnMappings(ClosedXML.Excel.IXLRow headerRow)
        {
            var mappings = new Dictionary<int, string>();

            var headers = headerRow.CellsUsed();

            var props = typeof(DP_STOKLAR).GetProperties()
                                          .Where(p => p.CanWrite)
                                          .ToDictionary(p => p.Name,
                                                       p => p,
                                                       StringComparer.OrdinalIgnoreCase);

            foreach (var cell in headers)
            {
                string excelHeader = cell.Value.ToString().Trim();
                int columnIndex = cell.Address.ColumnNumber;

                if (props.ContainsKey(excelHeader))
                {
                    mappings.Add(columnIndex, excelHeader);
                }
            }

            return mappings;
        }

        /// <summary>
        /// Same mapping as GetColumnMappings, but matched against DP_CARILER properties.
        /// </summary>
        private Dictionary<int, string> GetColumnMappingsCari(ClosedXML.Excel.IXLRow headerRow)
        {
            var mappings = new Dictionary<int, string>();

            var headers = headerRow.CellsUsed();

            var props = typeof(DP_CARILER).GetProperties()
                                          .Where(p => p.CanWrite)
                                          .ToDictionary(p => p.Name,
                                                       p => p,
                                                       StringComparer.OrdinalIgnoreCase);

            foreach (var cell in headers)
            {
                string excelHeader = cell.Value.ToString().Trim();
                int columnIndex = cell.Address.ColumnNumber;

                if (props.ContainsKey(excelHeader))
                {
                    mappings.Add(columnIndex, excelHeader);
                }
            }

            return mappings;
        }

        /// <summary>
        /// Converts one cell to the target property's type and assigns it. A conversion failure is
        /// logged to the console and leaves the property unchanged, so the caller still keeps the
        /// row.
        /// </summary>
        private void SetPropertyValueCari(DP_CARILER cari, string propertyName, ClosedXML.Excel.IXLCell cell)
        {
            var prop = typeof(DP_CARILER).GetProperty(propertyName);
            if (prop == null) return;

            try
            {
                object value = null;
                // Nullable types are unwrapped, so an int? property takes the int branch below.
                var propType = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;

                // Numeric cells are cast from double, which truncates toward zero (12.7 becomes 12
                // for int). Text cells are parsed with the current culture, and DateTime and
                // double properties use ClosedXML's own conversion.
                if (cell.IsEmpty()) { value = null; }
                else if (propType == typeof(int) || propType == typeof(int?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (int)cell.GetValue<double>() : int.Parse(cell.GetString());
                else if (propType == typeof(short) || propType == typeof(short?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (short)cell.GetValue<double>() : short.Parse(cell.GetString());
                else if (propType == typeof(decimal) || propType == typeof(decimal?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (decimal)cell.GetValue<double>() : decimal.Parse(cell.GetString());
                else if (propType == typeof(double) || propType == typeof(double?))
                    value = cell.GetValue<double>();
                else if (propType == typeof(DateTime) || propType == typeof(DateTime?))
                    value = cell.GetValue<DateTime>();
                else if (propType == typeof(bool) || propType == typeof(bool?))
                {
                    // After lower-casing and trimming, only "1", "true", "yes" and "evet" count as
                    // true. Any other text, such as "hayır", sets false.
                    string boolText = cell.GetString().ToLower().Trim();
                    value = boolText == "1" || boolText == "true" ||
                           boolText == "yes" || boolText == "evet";
                }
                else if (propType == typeof(string))
                    value = cell.GetString();
                else if (propType == typeof(byte[]))
                    value = null;
                else
                    value = Convert.ChangeType(cell.Value, propType);

                prop.SetValue(cari, value);
            }
            catch (Exception ex)
            {
                Console.WriteLine($"'{propertyName}' özelliğine değer atarken hata: {ex.Message}");
            }
        }


        /// <summary>
        /// Same conversion rules as SetPropertyValueCari, but applied to DP_STOKLAR. byte[]
        /// properties are always set to null, so images cannot be imported from the sheet.
        /// </summary>
        private void SetPropertyValue(DP_STOKLAR stok, string propertyName, ClosedXML.Excel.IXLCell cell)
        {
            var prop = typeof(DP_STOKLAR).GetProperty(propertyName);
            if (prop == null) return;

            try
            {
                object value = null;
                var propType = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;

                if (cell.IsEmpty()) { value = null; }
                else if (propType == typeof(int) || propType == typeof(int?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (int)cell.GetValue<double>() : int.Parse(cell.GetString());
                else if (propType == typeof(short) || propType == typeof(short?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (short)cell.GetValue<double>() : short.Parse(cell.GetString());
                else if (propType == typeof(decimal) || propType == typeof(decimal?))
                    value = cell.DataType == ClosedXML.Excel.XLDataType.Number ?
                            (decimal)cell.GetValue<double>() : decimal.Parse(cell.GetString());
                else if (propType == typeof(double) || propType == typeof(double?))
                    value = cell.GetValue<double>();
                else if (propType == typeof(DateTime) || propType == typeof(DateTime?))
                    value = cell.GetValue<DateTime>();
                else if (propType == typeof(bool) || propType == typeof(bool?))
                {
                    string boolText = cell.GetString().ToLower().Trim();
                    value = boolText == "1" || boolText == "true" ||
                           boolText == "yes" || boolText == "evet";
                }
                else if (propType == typeof(string))
                    value = cell.GetString();
                else if (propType == typeof(byte[]))
                    value = null;
                else
                    value = Convert.ChangeType(cell.Value, propType);

                prop.SetValue(stok, value);
            }
            catch (Exception ex)
            {
                Console.WriteLine($"'{propertyName}' özelliğine değer atarken hata: {ex.Message}");
            }
        }

        /// <summary>
        /// Adds each record through a new repository instance. A record that fails is logged to the
        /// console and skipped, and the loop continues with the next one.
        /// </summary>
        private void SaveStokListToDatabase(List<DP_STOKLAR> stokListesi)
        {
            int aktarilan = 0;

            foreach (var stok in stokListesi)
            {
                try
                {
                    new StokKartRepository().Add(stok);
                    aktarilan++;
                }
                catch (Exception ex)
                {
                    Console.WriteLine($"Veritabanına ekleme hatası: {ex.Message}");
                }
            }
        }

        /// <summary>
        /// Same per-record add-and-skip loop as SaveStokListToDatabase, but for customer records.
        /// </summary>
        private void SaveCariListToDatabase(List<DP_CARILER> cariListesi)
        {
            int aktarilan = 0;

            foreach (var stok in cariListesi)
            {
                try
                {
                    new CariKartRepository().Add(stok);
                    aktarilan++;
                }
                catch (Exception ex)
                {
                    Console.WriteLine($"Veritabanına ekleme hatası: {ex.Message}");
                }
            }

        }

        #region Şablon

        /// <summary>
        /// Dims the page while the template definition screen is open as a modal popup, then
        /// restores full opacity when it closes.
        /// </summary>
        private void btnSablon_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.Opacity = 0.9;
                JalmevexPopup popup = new JalmevexPopup(new FisSablonTanimlamaPage(true), true);
                popup.Baslik = "Fiş Şablon İşlemi";
                popup.ShowDialog();
                this.Opacity = 1;
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Opens the user report authorisation control in a modal popup.
        /// </summary>
        private void btnRaporYetki_Click(object sender, RoutedEventArgs e)
        {
            JalmevexPopup popup = new JalmevexPopup(new KullaniciRaporYetkiUC(), true);
            popup.Baslik = "Raporlar";
            popup.ShowDialog();
        }

        private void btn_RaporYetkiKaydet_Click(object sender, RoutedEventArgs e)
        {
            RaporYetkilendirmeKaydet();
        }

        /// <summary>
        /// Loads every receipt template on a thread-pool task, shows them in the grid, and sorts by
        /// the grid's first column. That sort needs the grid to have at least one column.
        /// </summary>
        private async void FisListeDoldur()
        {
            List<DP_FIS_SABLON> liste = new List<DP_FIS_SABLON>();
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(new Action(() =>
            {
                liste = new FisSablonRepository().GetAll().ToList();
            }));
            Genel.LoadingPanelClose();
            gridFis.ItemsSource = liste;
            gridFis.RefreshData();
            gridFis.SortBy(gridFis.Columns[0]);
        }


        /// <summary>
        /// Enables edit and delete on every change. A null selection leaves AktifSablon at its
        /// previous value, so the buttons then act on the previously chosen template.
        /// </summary>
        private void gridFis_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            btn_sil.IsEnabled = true;
            btn_duzelt.IsEnabled = true;
            try
            {
                DP_FIS_SABLON gelenItem = gridFis.SelectedItem as DP_FIS_SABLON;
                if (gelenItem != null)
                {
                    AktifSablon = gelenItem;
                }

            }
            catch (Exception ex)
            {
            }

        }

        /// <summary>
        /// The template that the edit and delete buttons act on. It is set from the grid selection
        /// and cleared after a delete.
        /// </summary>
        DP_FIS_SABLON aktifsablon;
        public DP_FIS_SABLON AktifSablon
        {
            get { return aktifsablon; }
            set { aktifsablon = value; }
        }

        /// <summary>
        /// A null argument opens the definition popup for a new template. The list is reloaded only
        /// when the popup reports success through DialogResult.
        /// </summary>
        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            var popup = new JalmevexPopup(new FisSablonTanimlaPopup(null), true);
            popup.Baslik = "Fiş Şablon Tanımla";


            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                FisListeDoldur();
            }
            this.Opacity = 1;
            btn_yeni_ekle.Focus();
        }

        /// <summary>
        /// Passes the current template for editing. The list is reloaded only when DialogResult is
        /// true.
        /// </summary>
        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            var popup = new JalmevexPopup(new FisSablonTanimlaPopup(AktifSablon), true);
            popup.Baslik = "Fiş Şablon Tanımla";


            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                FisListeDoldur();
            }
            this.Opacity = 1;
            btn_yeni_ekle.Focus();
        }

        /// <summary>
        /// Deletes only after the user confirms, then clears the selection and disables edit and
        /// delete before reloading the list.
        /// </summary>
        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            if (AktifSablon != null && JalmevexMessageBox.Confirm("ŞABLON ADI:" + AktifSablon.SABLONADI + " <--> Silmek İstiyormusunuz?"))
            {
                new FisSablonRepository().Delete(AktifSablon);
                AktifSablon = null;
                btn_sil.IsEnabled = false;
                btn_duzelt.IsEnabled = false;
                FisListeDoldur();
            }
        }

        #endregion

        #region Restorant

        /// <summary>
        /// Each restaurant button creates its control, wraps it in tabContent, and hands the tab to
        /// TabEkle, which shows an already open tab instead of adding a second one.
        /// </summary>
        private void btnBolge_Click(object sender, RoutedEventArgs e)
        {
            var control = new RestorantBolgeTanimlama();
            DevExpress.Xpf.Core.DXTabItem item = new DevExpress.Xpf.Core.DXTabItem();
            item.Header = "Bölge Tanımlama";
            item.Content = ContentOlustur(control);
            TabEkle(item);
        }

        private void btnMasa_Click(object sender, RoutedEventArgs e)
        {
            var control = new RestorantMasaTanimlama();
            DevExpress.Xpf.Core.DXTabItem item = new DevExpress.Xpf.Core.DXTabItem();
            item.Header = "Masa Tanımlama";
            item.Content = ContentOlustur(control);
            TabEkle(item);
        }

        private Control ContentOlustur(Control control)
        {
            return new tabContent(control);
        }

        /// <summary>
        /// Uses a name derived from the header to find an open tab. A match is selected instead of
        /// being added again, and an unmatched tab is added as closable and selected.
        /// </summary>
        private void TabEkle(DevExpress.Xpf.Core.DXTabItem item)
        {
            bool ekle = true;
            // Spaces and the characters / _ . ( ) & are removed to form the name. Example: "Stok
            // Açıklama Tanımlama" becomes "StokAçıklamaTanımlama".
            item.Name = item.Header.ToString().Replace(" ", "").Replace("/", "").Replace("_", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace("&", "");
            foreach (DevExpress.Xpf.Core.DXTabItem mevcutTab in tabcontrol.Items)
            {
                if (mevcutTab.Name == item.Name)
                {
                    ekle = false;
                    mevcutTab.IsSelected = true;
                    break;
                }
                else
                {
                    ekle = true;
                }
            }

            if (ekle)
            {
                item.AllowHide = DevExpress.Utils.DefaultBoolean.True;
                tabcontrol.Items.Add(item);
                item.IsSelected = true;
            }
        }

        private void btnAciklama_Click(object sender, RoutedEventArgs e)
        {
            var control = new AciklamaTanimlamaPage();
            DevExpress.Xpf.Core.DXTabItem item = new DevExpress.Xpf.Core.DXTabItem();
            item.Header = "Stok Açıklama Tanımlama";
            item.Content = ContentOlustur(control);
            TabEkle(item);
        }

        private void btnYazdirma_Click(object sender, RoutedEventArgs e)
        {
            var control = new YazdirmaTanimlamaPage();
            DevExpress.Xpf.Core.DXTabItem item = new DevExpress.Xpf.Core.DXTabItem();
            item.Header = "Stok Yazdırma Tanımlama";
            item.Content = ContentOlustur(control);
            TabEkle(item);

        }

        private void btnRestoranUrunleri_Click(object sender, RoutedEventArgs e)
        {
            var control = new RestoranUrunleriPage();
            DevExpress.Xpf.Core.DXTabItem item = new DevExpress.Xpf.Core.DXTabItem();
            item.Header = "Restoran Ürünleri";
            item.Content = ContentOlustur(control);
            TabEkle(item);
        }

        #endregion

    }
}
