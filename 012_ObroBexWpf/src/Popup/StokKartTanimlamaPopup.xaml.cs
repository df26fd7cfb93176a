/*
 * Lets the user create or edit a stock card (DP_STOKLAR) in a popup window. The constructor fills
 * the brand, unit, origin, group and PLU-type lists, then either loads a passed-in card into the
 * controls or prepares a blank form with today's date and a generated stock code. Saving goes
 * through btn_kaydet_Click, which routes to Ekle for a new card and Duzelt for an existing one.
 * Both check the code and barcodes for duplicates, build a fresh model from the controls and write
 * it on a worker thread. The four *DuzenlemeAktif flags decide whether brand, unit, group and
 * origin come from a list or from a free-text box. The popup field, set only on Loaded, is the
 * window both save paths close.
 */
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;


namespace ObroBex.Wpf.Popup
{
    public partial class StokKartTanimlamaPopup : UserControl
    {

        /// <summary>
        /// Hosting window, taken from Window.GetWindow when the control is loaded; it stays null
        /// until then, and Ekle and Duzelt close it after saving.
        /// </summary>
        private JalmevexPopup popup;
        /// <summary>
        /// Passed in by the caller; when true, Ekle closes the window after adding without showing
        /// the completion message.
        /// </summary>
        private bool TekrarEklensini;


        /// <summary>
        /// Image bytes for the card, taken from the existing card or from the chosen file; both
        /// save paths copy them into IMAGE.
        /// </summary>
        private byte[] urunImage;

        #region ComboModeller
        /// <summary>
        /// Row types for the list controls. Each holds one distinct name, and ComboDoldur uses that
        /// name as both display and value member, so Id only repeats it.
        /// </summary>
        public class MenseiComboDto
        {
            public string COUNTRYNAME { get; set; }
            public string Id { get; set; }
        }

        public class GroupComboDto
        {
            public string Group { get; set; }
            public string Id { get; set; }
        }

        public class MarkComboDto
        {
            public string Mark { get; set; }
            public string Id { get; set; }
        }

        public class BirimComboDto
        {
            public string UnitName { get; set; }
            public string Id { get; set; }
        }
        #endregion

        #region Oturum
        /// <summary>
        /// The card being edited, or null for a new card. Its Logicalref decides between Ekle and
        /// Duzelt and keys the extra-barcode list.
        /// </summary>
        private DP_STOKLAR seciliStok
        {
            get;
            set;
        }
        #endregion

        #region ComboSecenkleriniGetir
        /// <summary>
        /// A null _stok gives a blank form; otherwise the card's values are shown for editing.
        /// ComboDoldur runs before any list Text is set, so the lists already hold their items.
        /// </summary>
        public StokKartTanimlamaPopup(DP_STOKLAR _stok, bool _tekrar)
        {
            InitializeComponent();

            alanlariGizle();

            ComboDoldur();

            TekrarEklensini = _tekrar;

            // Builds the PLU list from every PLUTur value, with the enum's string value as text
            // and its integer as Id.
            var status = MyEnum.EnumToList<PLUTur>().Select(a => new ComboDto()
            {
                Adi = MyEnum.StringValue(a),
                Id = ((int)a).ToString(),
            }).ToList();

            PLU.ItemsSource = status;
            PLU.RefreshData();




            if (_stok != null)
            {
                // A card with no price date gets today, so the date field filled below is not
                // empty.
                if (!_stok.PRICE_DATE.HasValue)
                {
                    _stok.PRICE_DATE = DateTime.Today;
                }

                seciliStok = _stok;

                if (seciliStok.IMAGE != null)
                {
                    imageControl.Source = Genel.LoadImage(seciliStok.IMAGE);
                    urunImage = seciliStok.IMAGE;
                }

             
                Code.Text = _stok.Barcode;

                // A missing ACTIVE is treated as active on both the checkbox and the card itself;
                // the other two flags default to unchecked without changing the card.
                if (!seciliStok.ACTIVE.HasValue)
                {
                    chb_Aktif.IsChecked = true;
                    seciliStok.ACTIVE = true;
                }
                else
                {
                    chb_Aktif.IsChecked = seciliStok.ACTIVE;
                }

                if (!seciliStok.SecenekliUrun.HasValue)
                {
                    chb_SecenekliUrun.IsChecked = false;
                }
                else
                {
                    chb_SecenekliUrun.IsChecked = seciliStok.SecenekliUrun;
                }

                if (!seciliStok.SatistaYazdir.HasValue)
                {
                    chb_SatistaYazdir.IsChecked = false;
                }
                else
                {
                    chb_SatistaYazdir.IsChecked = seciliStok.SatistaYazdir;
                }


                // After the automatic binding, the four lists are set by text to the card's stored
                // names and refreshed so they show them.
                AutoBind.ControlDoldur(seciliStok, content);

                BirimListesi.Text = seciliStok.Unitname;
                BirimListesi.RefreshData();

                MarkaListesi.Text = seciliStok.Mark;
                MarkaListesi.RefreshData();

                MenseiListesi.Text = seciliStok.COUNTRYNAME;
                MenseiListesi.RefreshData();

                GrupListesi.Text = seciliStok.Group;
                GrupListesi.RefreshData();

                // Extra barcodes are listed only in edit mode, because the list is keyed on
                // seciliStok.
                EkBarkodListele();
            }
            else
            {
                // New card: today's date, a generated code, and focus on the name field.
                PRICE_DATE.Text = DateTime.Today.ToString();
                stokKoduGetir();
                Name.Focus();
            }

            // The hosting window can only be found once the control is loaded, so the ESC hookup
            // waits for Loaded.
            Loaded += StokKartTanimlamaPopup_Loaded;

        }


        #region ComboDoldur

        /// <summary>
        /// Each flag is 0 while its value comes from the list and 1 after its add button swaps in
        /// the free-text box. ComboDoldur resets them to 0, and only the constructor calls it.
        /// </summary>
        int birimDuzenlemeAktif = 0;
        int markaDuzenlemeAktif = 0;
        int menseiDuzenlemeAktif = 0;
        int grupDuzenlemeAktif = 0;
        void ComboDoldur()
        {
            markaDuzenlemeAktif = 0;
            birimDuzenlemeAktif = 0;
            menseiDuzenlemeAktif = 0;
            grupDuzenlemeAktif = 0;

            // GroupBy on the name removes duplicate names, the key serves as both text and value,
            // and the rows are sorted alphabetically. SelectedIndex -1 starts each list with
            // nothing chosen.
            var grup = new GroupRepository().GetAll().GroupBy(x => x.Group).
                Select(a => new GroupComboDto()
                {
                    Group = a.Key,
                    Id = a.Key
                }).OrderBy(x => x.Group).ToList();

            GrupListesi.ItemsSource = grup;
            GrupListesi.DisplayMember = "Group";
            GrupListesi.ValueMember = "Group";

            GrupListesi.SelectedIndex = -1;



            var mensei = new MenseiRepository().GetAll().GroupBy(x => x.COUNTRYNAME).
                Select(a => new MenseiComboDto()
                {
                    COUNTRYNAME = a.Key,
                    Id = a.Key,
                }).OrderBy(x => x.COUNTRYNAME).ToList();

            MenseiListesi.ItemsSource = mensei;
            MenseiListesi.DisplayMember = "COUNTRYNAME";
            MenseiListesi.ValueMember = "COUNTRYNAME";

            MenseiListesi.SelectedIndex = -1;





            var mark = new MarkalarRepository().GetAll().GroupBy(x => x.Mark).
                 Select(a => new MarkComboDto()
                 {
                     Mark = a.Key,
                     Id = a.Key
                 }).OrderBy(x => x.Mark).ToList();

            MarkaListesi.ItemsSource = mark;
            MarkaListesi.DisplayMember = "Mark";
            MarkaListesi.ValueMember = "Mark";

            MarkaListesi.SelectedIndex = -1;




            var unit = new BirimlerRepository().GetAll().GroupBy(x => x.Unitname).
              Select(a => new BirimComboDto()
              {
                  UnitName = a.Key,
                  Id = a.Key
              }).OrderBy(x => x.UnitName).ToList();

            BirimListesi.ItemsSource = unit;
            BirimListesi.DisplayMember = "UnitName";
            BirimListesi.ValueMember = "UnitName";

            BirimListesi.SelectedIndex = -1;
        }

        /// <summary>
        /// Only the free-text boxes are hidden at start; the add buttons reveal them later.
        /// </summary>
        void alanlariGizle()
        {
            markatext.Visibility = Visibility.Collapsed;
            birimtext.Visibility = Visibility.Collapsed;
            menseitext.Visibility = Visibility.Collapsed;
            gruptext.Visibility = Visibility.Collapsed;
        }
        #endregion


        /// <summary>
        /// Generates the next stock code as the highest Logicalref plus one, zero-padded to six
        /// digits. With a top Logicalref of 42 the code is 000043. On an empty table the nullable
        /// Max gives null, id stays 1, and the code is 000002. The query runs on a worker thread
        /// behind the loading panel, and Code.Text is set after the await.
        /// </summary>
        public async void stokKoduGetir()
        {
            int id = 1;
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                id = new StokKartRepository().GetContext().DP_STOKLAR.Max(a => (int?)a.Logicalref) ?? id;
            });

            Code.Text = (id + 1).ToString("D6");
            Genel.LoadingPanelClose();
        }
        #endregion

        #region Popup Ayar
        private void StokKartTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast expects the hosting window to be a JalmevexPopup. ESC then closes it in the
            // same way as the close button.
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += btn_kapat_my_Click;
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }
        #endregion

        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {

        }


        /// <summary>
        /// Saves changes to an existing card. Duplicate checks ignore case and skip the card's own
        /// row, so keeping its own code or barcodes passes. Any hit shows a message and stops
        /// before anything is written.
        /// </summary>
        private async void Duzelt()
        {
            bool stokkoduKontrol = new StokKartRepository().Any(a => a.Code.ToLower() == Code.Text.ToLower() && a.Logicalref != seciliStok.Logicalref);

            if (stokkoduKontrol)
            {
                JalmevexMessageBox.Information("Stok Kodu Daha Önceden Eklenmiş");
                return;
            }

            if (!string.IsNullOrEmpty(Barcode.Text))
            {
                bool barkodKontrol = new StokKartRepository().Any(a => a.Barcode.ToLower() == Barcode.Text.ToLower() && a.Logicalref != seciliStok.Logicalref);
                if (barkodKontrol)
                {
                    JalmevexMessageBox.Information("Barkod Daha Önceden Eklenmiş");
                    return;
                }
            }

            if (!string.IsNullOrEmpty(Barcode2.Text))
            {
                bool barkodKontrol = new StokKartRepository().Any(a => a.Barcode2.ToLower() == Barcode2.Text.ToLower() && a.Logicalref != seciliStok.Logicalref);
                if (barkodKontrol)
                {
                    JalmevexMessageBox.Information("Barkod 2 Daha Önceden Eklenmiş");
                    return;
                }
            }



            DAL.Models.DP_STOKLAR model = new DAL.Models.DP_STOKLAR();

            // The model is filled fresh from the controls rather than by editing seciliStok, so
            // the fields the form does not bind are set by hand below.
            model = AutoBind.ModelDoldur<DAL.Models.DP_STOKLAR>(null, content);



            // Logicalref is copied so that Update targets the existing row.
            model.Logicalref = seciliStok.Logicalref;

            model.Variantname = "";
            model.Variantcode = "1";
            // Each of the four names comes from its free-text box if its add button was pressed,
            // and from the list's text otherwise.
            if (markaDuzenlemeAktif == 1)
            {
                model.Mark = Mark.Text;

            }
            else
            {
                model.Mark = MarkaListesi.Text;
            }

            if (birimDuzenlemeAktif == 1)
            {
                model.Unitname = UnitName.Text;

            }
            else
            {
                model.Unitname = BirimListesi.Text;

            }

            if (grupDuzenlemeAktif == 1)
            {
                model.Group = Group.Text;

            }
            else
            {
                model.Group = GrupListesi.Text;

            }


            if (menseiDuzenlemeAktif == 1)
            {
                model.COUNTRYNAME = COUNTRYNAME.Text;

            }
            else
            {
                model.COUNTRYNAME = MenseiListesi.Text;

            }




            // These reference and factor fields are not on the form and are written as 0.
            model.CONVFACT1 = 0;
            model.CONVFACT2 = 0;
            model.VARIANTREF = 0;
            model.UOMREF = 0;
            model.USREF = 0;
            model.UINFO1 = 0;
            model.UINFO2 = 0;

            model.IMAGE = urunImage;

            model.Barcode = !string.IsNullOrEmpty(Barcode.Text) ? Barcode.Text : null;

            model.ACTIVE = chb_Aktif.IsChecked;
            model.SecenekliUrun = chb_SecenekliUrun.IsChecked;
            model.SatistaYazdir = chb_SatistaYazdir.IsChecked;

            // An empty weight is written back into the box as 1 before parsing, so the form and
            // the saved card agree.
            if (WEIGHT.Text == "")
            {
                WEIGHT.Text = "1";
            }
            model.WEIGHT = double.Parse(WEIGHT.Text.ToString());


            // Controls are read above, on the UI thread; only the repository call moves to a
            // worker thread, with the loading panel shown until it finishes.
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                new StokKartRepository().Update(model);


            });
            Genel.LoadingPanelClose();

            JalmevexMessageBox.Information("İşlem Tamamlandı");
            popup.DialogResult = true;
            popup.Close();
        }

        /// <summary>
        /// Adds a new card. Unlike Duzelt, the code and barcode checks compare exact text, and the
        /// main barcode is checked against both the main and second barcodes already stored.
        /// </summary>
        public async void Ekle()
        {

            bool stokkoduKontrol = new StokKartRepository().Any(a => a.Code == Code.Text);

            if (stokkoduKontrol)
            {
                JalmevexMessageBox.Information("Stok Kodu Daha Önceden Eklenmiş");
                return;
            }

            if (!string.IsNullOrEmpty(Barcode.Text))
            {
                bool barkodKontrol = new StokKartRepository().Any(a => a.Barcode == Barcode.Text);
                if (barkodKontrol)
                {
                    JalmevexMessageBox.Information("Barkod Daha Önceden Eklenmiş");
                    return;
                }
            }




            if (!string.IsNullOrEmpty(Barcode.Text))
            {
                bool barkodKontrol = new StokKartRepository().Any(a => a.Barcode2 == Barcode.Text);
                if (barkodKontrol)
                {
                    JalmevexMessageBox.Information("Barkod Daha Önceden Eklenmiş");
                    return;
                }
            }



            // VAT must be a whole number from -1 to 100 inclusive. For example 18 passes, while
            // 101, 12.5 or an empty box fails, and the save stops with a message.
            bool isNumeric = int.TryParse(VAT.Text, out int result);
            bool KDVHata = false;
            if (!isNumeric)
            {
                KDVHata = true;
            }
            else
            {
                int girilenKdv = int.Parse(VAT.Text);

                if (girilenKdv < -1 || girilenKdv > 100)
                {
                    KDVHata = true;
                }
            }

            if (KDVHata)
            {
                JalmevexMessageBox.Information("Geçerli bir KDV tanımı yapmalısınız");
                return;
            }



            // As in Duzelt, the model comes fresh from the controls, and the fields the form does
            // not bind are set below.
            DAL.Models.DP_STOKLAR model = AutoBind.ModelDoldur<DAL.Models.DP_STOKLAR>(null, content);

            model.Variantname = "";
            model.Variantcode = "1";

            
            model.IMAGE = urunImage;

            model.CONVFACT1 = 0;
            model.CONVFACT2 = 0;
            model.VARIANTREF = 0;
            model.UOMREF = 0;
            model.USREF = 0;
            model.UINFO1 = 0;
            model.UINFO2 = 0;

            model.Barcode = !string.IsNullOrEmpty(Barcode.Text) ? Barcode.Text : null;

            model.ACTIVE = (bool)chb_Aktif.IsChecked;
            model.SecenekliUrun = chb_SecenekliUrun.IsChecked;
            model.SatistaYazdir = chb_SatistaYazdir.IsChecked;

            // An empty weight defaults to 1 here without changing the text box.
            if (WEIGHT.Text != "")
                model.WEIGHT = double.Parse(WEIGHT.Text.ToString());
            else
                model.WEIGHT = 1;

            // An unchecked or indeterminate Aktif box is switched back on, so every new card is
            // saved as active and the box is ticked to match.
            if (chb_Aktif.IsChecked == false || !chb_Aktif.IsChecked.HasValue)
            {
                model.ACTIVE = true;
                chb_Aktif.IsChecked = true;
            }



            if (markaDuzenlemeAktif == 1)
            {
                model.Mark = Mark.Text;

            }
            else
            {
                model.Mark = MarkaListesi.Text;
            }

            if (birimDuzenlemeAktif == 1)
            {
                model.Unitname = UnitName.Text;

            }
            else
            {
                model.Unitname = BirimListesi.Text;

            }

            if (grupDuzenlemeAktif == 1)
            {
                model.Group = Group.Text;

            }
            else
            {
                model.Group = GrupListesi.Text;

            }


            if (menseiDuzenlemeAktif == 1)
            {
                model.COUNTRYNAME = COUNTRYNAME.Text;

            }
            else
            {
                model.COUNTRYNAME = MenseiListesi.Text;

            }


            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                new StokKartRepository().Add(model);


            });
            Genel.LoadingPanelClose();

            // Both branches set DialogResult to true so the caller knows a card was added; repeat
            // mode only skips the message.
            if (TekrarEklensini)
            {
                popup.DialogResult = true;
                popup.Close();
            }
            else
            {
                JalmevexMessageBox.Information("İşlem Tamamlandı");
                popup.DialogResult = true;
                popup.Close();
            }





        }

        private void Price_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                JalmevexTextBox msg = (JalmevexTextBox)sender;
                decimal? d;

                d = null;
                // Price1 is read with Turkish culture after dots are turned into commas, so both
                // 12.50 and 12,50 parse as 12.5.
                if (Price1.Text != "")
                    d = decimal.Parse(Price1.Text.Replace(".", ","), CultureInfo.GetCultureInfo("tr-TR"));
            }
        }

        /// <summary>
        /// A card with Logicalref 0 was passed in but never saved, so it goes through Ekle just as
        /// a null one does; any other card is updated.
        /// </summary>
        private void btn_kaydet_Click(object sender, RoutedEventArgs e)
        {
            if (seciliStok == null)
            {
                Ekle();
            }
            else
            {
                if (seciliStok != null)
                {
                    if (seciliStok.Logicalref == 0)
                    {
                        Ekle();
                    }
                    else
                    {
                        Duzelt();
                    }

                }

            }
        }

        /// <summary>
        /// Lets the user pick a .jpg file. The preview is built from a stream of the file, and the
        /// file's bytes are read separately into urunImage for saving.
        /// </summary>
        private void btn_gozat_my_Click(object sender, EventArgs e)
        {
            Microsoft.Win32.OpenFileDialog yaz = new Microsoft.Win32.OpenFileDialog();
            yaz.FileName = "Image";
            yaz.DefaultExt = ".jpg";
            yaz.Filter = "Resim Dosyası (.jpg)|*.jpg";
            if (yaz.ShowDialog() == true)
            {
                string filename = yaz.FileName;
                FileStream fs = File.OpenRead(filename);
                BitmapImage img = new BitmapImage();
                img.BeginInit();
                img.StreamSource = fs;
                img.EndInit();


                Byte[] imgData = File.ReadAllBytes(filename);

                urunImage = imgData;
                imageControl.Source = img;
            }

        }

        private void btn_KLAVYE_Click(object sender, RoutedEventArgs e)
        {
            Genel.klavyeAc();
        }





        #region EkBarkod


        /// <summary>
        /// Adds an extra barcode for the current card only if it is not already an extra barcode
        /// anywhere and is not the main or second barcode of any card. seciliStok must be set.
        /// After a successful add the list is reloaded and the box cleared.
        /// </summary>
        private void btn_ekBarkod_ekle_click(object sender, RoutedEventArgs e)
        {
            bool stokkoduKontrol = new StokKartEkBarkodRepository().Any(a => a.BARCODE == txt_ekbarkod.Text);

            bool BarkodVarmi = new StokKartRepository().Any(a => a.Barcode == txt_ekbarkod.Text || a.Barcode2 == txt_ekbarkod.Text);

            if (!stokkoduKontrol && !BarkodVarmi)
            {
                DP_STOK_EK_BARKOD model = new DP_STOK_EK_BARKOD();
                model.STOK_ID = seciliStok.Logicalref;
                model.BARCODE = txt_ekbarkod.Text;
                new StokKartEkBarkodRepository().Add(model);

                EkBarkodListele();
                txt_ekbarkod.Text = "";
            }
            else
            {
                JalmevexMessageBox.Information("Barkod Daha Önceden Başka Bir Ürüne Eklenmiş!");
            }


        }

        /// <summary>
        /// Deletes the selected extra barcode, but only when the selection is one, and then reloads
        /// the list.
        /// </summary>
        private void btn_ekBarkod_sil_click(object sender, RoutedEventArgs e)
        {
            var seciliEkBarkod = lst_ekbarkod.SelectedItem as DP_STOK_EK_BARKOD;


            if (seciliEkBarkod != null)
            {
                new StokKartEkBarkodRepository().Delete(seciliEkBarkod);
                EkBarkodListele();

            }
        }

        /// <summary>
        /// Shows the extra barcodes whose STOK_ID matches the current card.
        /// </summary>
        void EkBarkodListele()
        {
            lst_ekbarkod.ItemsSource = new StokKartEkBarkodRepository().GetAll(a => a.STOK_ID == seciliStok.Logicalref).ToList();
        }

        #endregion

        #region Combo/Textbox Gözükme


        /// <summary>
        /// Each add button hides its list and shows the free-text box, and sets the flag that makes
        /// saving read the box instead of the list.
        /// </summary>
        private void btnMarkaAdd_Click(object sender, RoutedEventArgs e)
        {
            markacombo.Visibility = Visibility.Collapsed;
            markacombo2.Visibility = Visibility.Collapsed;
            markatext.Visibility = Visibility.Visible;
            markaDuzenlemeAktif = 1;
        }

        private void btnBirimAdd_Click(object sender, RoutedEventArgs e)
        {
            birimcombo.Visibility = Visibility.Collapsed;
            birimcombo2.Visibility = Visibility.Collapsed;
            birimtext.Visibility = Visibility.Visible;
            birimDuzenlemeAktif = 1;
        }



        private void btnGrupAdd_Click(object sender, RoutedEventArgs e)
        {

            grupcombo.Visibility = Visibility.Collapsed;
            grupcombo2.Visibility = Visibility.Collapsed;
            gruptext.Visibility = Visibility.Visible;
            grupDuzenlemeAktif = 1;
        }

        private void btnMenseidd_Click(object sender, RoutedEventArgs e)
        {

            menseicombo.Visibility = Visibility.Collapsed;
            menseicombo2.Visibility = Visibility.Collapsed;
            menseitext.Visibility = Visibility.Visible;
            menseiDuzenlemeAktif = 1;
        }

        #endregion
    }
}
