/*
 * Drives a WPF page that builds or edits a fiş of stock lines for one account. Editing quantity,
 * unit price, VAT rate, discount or total recalculates the line, forward in TutarHesapla or
 * backward from the total in ToplamTutardanBirimFiyatHesapla. The page-level properties hold the
 * line in progress and write rounded values into the editors. btn_stok_ekle_my_Click appends them
 * to faturastoklistesi or updates the row named by SeciliItemGuid, and GridHesapla rebinds the
 * grid and totals. A passed DP_FIS locks the type and is loaded on Loaded; btn_kaydet_Click sends
 * the rows to OperasyonManager.FisOlustur.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using KeyEventArgs = System.Windows.Input.KeyEventArgs;
using ObroBex.Report;
using MessageBox = ObroBex.Wpf.Classes.JalmevexMessageBox;
using Binding = System.Windows.Data.Binding;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for FaturaGirisiPage.xaml
    /// </summary>
    public partial class FaturaGirisiPage : UserControl
    {
        /// <summary>
        /// Item type for ComboFisTuru, where Adi is the StringValue() text of a FisTuru member and
        /// Id its integer. The new-fiş list gets an extra entry with Id -1 ("Seçiniz"), which save
        /// rejects.
        /// </summary>
        public class ComboDto
        {
            public string Adi { get; set; }
            public int Id { get; set; }
        }

        /// <summary>
        /// A grid row. Hareket_LogicalRef is set only for rows loaded from stored movements and
        /// stays null for rows added here; delete and save both branch on it. Guid is the identity
        /// used when a row is corrected.
        /// </summary>
        public class FaturaStokListesi
        {

            public int? Hareket_LogicalRef { get; set; }
            public int Stok_LogicalRef { get; set; }
            public string UrunKodu { get; set; }
            public string UrunAdi { get; set; }
            public decimal Miktar { get; set; }
            public string BirimAdi { get; set; }
            public decimal BirimFiyat { get; set; }
            public decimal KdvOrani { get; set; }
            /// <summary>
            /// VAT amount summed by GridHesapla and subtracted from the line totals; rows loaded
            /// with a quantity of zero or less leave it at 0.
            /// </summary>
            public decimal xx_KdvTutari { get; set; }
            public decimal KdvTutari { get; set; }
            public decimal AraTutar { get; set; }
            /// <summary>
            /// Discount percent, copied from IskontoOrani; the discount amount goes to
            /// DISCOUNT_TOTAL.
            /// </summary>
            public decimal DISCOUNT { get; set; }
            public decimal DISCOUNT_TOTAL { get; set; }
            public decimal xx_Tutar { get; set; }
            public decimal Tutar { get; set; }
            public Guid Guid { get; set; }
            /// <summary>
            /// Decimal division, so a row with Miktar 0 throws DivideByZeroException when this is
            /// read. Worked: Tutar 118 over Miktar 4 gives 29.5.
            /// </summary>
            public decimal BirimNetTutar { get { return this.Tutar / this.Miktar; } }

        }
        /// <summary>
        /// True means the page sits in a JalmevexPopup that closing and saving shut; false means
        /// closing goes through Genel.AktifTabKapat.
        /// </summary>
        private readonly bool _ispopup;
        /// <summary>
        /// Set in the constructor; when true, the buttons that change or save lines are taken out
        /// of use there.
        /// </summary>
        private readonly bool _sadeceOkuma;
        private JalmevexPopup popup;
        private DPV_CARILER seciliCari;

        /// <summary>
        /// Backing fields of the rounding properties below; toplamtutar is also written directly by
        /// handlers so StokTutar is not rewritten while it has focus.
        /// </summary>
        private decimal stoktutarDecimal;
        private decimal aratutarDecimal;
        private decimal kdvtutarDecimal;
        private decimal Fiyat;
        private decimal iskontotutarDecimal;
        private decimal iskontooraniDecimal;
        private decimal kdvorani;
        private decimal birimfiyati;
        private decimal toplamtutar;
        private DPV_STOKLAR seciliStok;

        /// <summary>
        /// Each _obj field holds an editor's EditValue as it was at GotFocus. LostFocus compares
        /// with != on object, a reference comparison, so a newly boxed equal number still counts as
        /// changed.
        /// </summary>
        private object birimfiyati_obj;
        private object toplamtutar_obj;
        /// <summary>
        /// Set by any CariKod edit and cleared when an account is assigned or a lookup starts, so
        /// leaving the box unchanged does not query again.
        /// </summary>
        private bool txtcarikodchanced;

        private object kdvorani_obj;

        private object miktar_obj;
        /// <summary>
        /// Guid of the row loaded for correction by a double-click, null while a new line is
        /// entered. Both calculations run only when this or SeciliStok is set.
        /// </summary>
        private Guid? SeciliItemGuid;
        private object iskontoorani_obj;
        private object iskontotutar_obj;

        private int satirID = 0;
        /// <summary>
        /// Row last clicked, recorded by grid_MouseUp.
        /// </summary>
        FaturaStokListesi secilenFaturaSatiri = null;
        /// <summary>
        /// The lines in grid order: bound to the grid, totalled by GridHesapla, and numbered and
        /// saved in this order by btn_kaydet_Click.
        /// </summary>
        List<FaturaStokListesi> faturastoklistesi = new List<FaturaStokListesi>();
        /// <summary>
        /// Removed rows that had a stored movement (Hareket_LogicalRef set); rows added on this
        /// page are dropped without being recorded here.
        /// </summary>
        List<FaturaStokListesi> silinen_faturastoklistesi = new List<FaturaStokListesi>();
        /// <summary>
        /// Stock reference of the last chosen row, opened by btnUrunDuzenle_Click.
        /// </summary>
        int seciliUrunID = 0;
        /// <summary>
        /// Null for a new fiş. When set, the page edits it: the combo shows only its TRCODE, Loaded
        /// fills the form, and save passes it on.
        /// </summary>
        DP_FIS _fatura = null;

        FaturaStokListesi gridSelectedItem = new FaturaStokListesi();

        /// <summary>
        /// Builds the type combo, hooks Loaded and applies read-only mode; loading data waits for
        /// Loaded because it needs the host window.
        /// </summary>
        public FaturaGirisiPage(bool ispopup, DP_FIS _gelenfis, bool sadeceOkuma)
        {
            _ispopup = ispopup;
            _fatura = _gelenfis;
            this.InitializeComponent();

            if (_fatura != null)
            {
                // Editing lists only the stored fiş's own type, so the type cannot be switched; a
                // null TRCODE makes .Value throw InvalidOperationException.
                var ComboSource = ObroBex.DAL.Enums.MyEnum.EnumToList<ObroBex.DAL.Enums.FisTuru>().Select(a =>
                     new ComboDto()
                     {
                         Adi = a.StringValue(),
                         Id = Convert.ToInt32(a)

                     }).ToList();
                ComboSource = ComboSource.Where(a => a.Id == _fatura.TRCODE.Value).ToList();
                ComboFisTuru.ItemsSource = ComboSource;
                ComboFisTuru.RefreshData();
                // Selects that single entry so the VAT rules that read the combo's value apply at
                // once.
                ComboFisTuru.EditValue = _fatura.TRCODE.Value;
            }
            else
            {
                // New fiş: all FisTuru members, with the -1 placeholder inserted first and no
                // value selected.
                var ComboSource = ObroBex.DAL.Enums.MyEnum.EnumToList<ObroBex.DAL.Enums.FisTuru>().Select(a =>
                    new ComboDto()
                    {
                        Adi = a.StringValue(),
                        Id = (int)a

                    }).ToList();
                ComboSource.Insert(0, new ComboDto()
                {
                    Id = -1,
                    Adi = "Seçiniz"
                });
                ComboFisTuru.ItemsSource = ComboSource;
                ComboFisTuru.RefreshData();
            }



            // Setup that needs the host window (hotkeys, popup capture, stored rows) happens on
            // Loaded, when Window.GetWindow can find it.
            this.Loaded += FaturaGirisiPage_Loaded;
            _sadeceOkuma = sadeceOkuma;
            // Save is collapsed, the edit and delete buttons are hidden but keep their layout
            // space, and the add button is disabled, so the lines can be viewed but not changed or
            // saved.
            if (_sadeceOkuma)
            {
                btn_kaydet.IsEnabled = false;
                btn_kaydet.Visibility = Visibility.Collapsed;
                btnUrunDuzenle.IsEnabled = false;
                btnUrunDuzenle.Visibility = Visibility.Hidden;
                btn_satirsil.IsEnabled = false;
                btn_satirsil.Visibility = Visibility.Hidden;
                btn_stok_ekle.IsEnabled = false;
                btn_satirsil.Visibility = Visibility.Hidden;

            }
        }

        /// <summary>
        /// Loads _fatura into the form. As async void, it returns to FaturaGirisiPage_Loaded at the
        /// first await and its exceptions reach no caller. The rows are built after the background
        /// query and shown by GridHesapla.
        /// </summary>
        private async void FaturaDuzetmeDoldur()
        {
            this.BelgeNo.EditValue = _fatura.FICHENO;
            // Replaces the current date that FaturaGirisiPage_Loaded set just before this call.
            this.FaturaTarihi.EditValue = _fatura.DATE_;
            Int16 _iocode = 0;

            // Maps the stored type to the local _iocode: 1 for SatinAlmaFaturasi, PerakandeIade,
            // UretimFisi, SayimFazlasiFisi and GiderFisi; 4 for PerakandeSatis, FireFisi, SarfFisi
            // and SayimEksigiFisi; 0 for any other type.
            if (_fatura.TRCODE.Value == (int)FisTuru.SatinAlmaFaturasi)
                _iocode = 1;
            else if (_fatura.TRCODE.Value == (int)FisTuru.PerakandeIade)
                _iocode = 1;
            else if (_fatura.TRCODE.Value == (int)FisTuru.PerakandeSatis)
                _iocode = 4;
            else if (_fatura.TRCODE.Value == (int)FisTuru.FireFisi)
                _iocode = 4;
            else if (_fatura.TRCODE.Value == (int)FisTuru.SarfFisi)
                _iocode = 4;
            else if (_fatura.TRCODE.Value == (int)FisTuru.UretimFisi)
                _iocode = 1;
            else if (_fatura.TRCODE.Value == (int)FisTuru.SayimFazlasiFisi)
                _iocode = 1;
            else if (_fatura.TRCODE.Value == (int)FisTuru.SayimEksigiFisi)
                _iocode = 4;
            else if (_fatura.TRCODE.Value == (int)FisTuru.GiderFisi)
                _iocode = 1;

            this.ComboFisTuru.EditValue = _fatura.TRCODE.Value;
            // Only this fiş's type is in the combo list, so index 0 is the same entry.
            this.ComboFisTuru.SelectedIndex = 0;

            this.AciklamaText.Text = _fatura.GENEXP1;
            // Account lookup on the UI thread by CLIENTREF. Without a match the account editors
            // stay empty and SeciliCari stays null, which the F2 check reports.
            var xcari = new CarilerViewRepository().FirstOrDefault(x => x.LOGICALREF == _fatura.CLIENTREF);
            if (xcari != null)
            {
                // Assigns the field and bypasses SeciliCari, so the displayed name is DEFINITION_
                // plus SURNAME rather than the setter's DEFINITION_ only.
                seciliCari = xcari;
                this.CariAdi.Text = seciliCari.DEFINITION_ + " " + seciliCari.SURNAME;
                this.CariKod.Text = seciliCari.CODE;
            }

            List<DP_FIS_HAREKETLERI> faturadakiurunler = new List<DP_FIS_HAREKETLERI>();
            // Movements are queried on a pool thread; the await resumes on the UI thread before
            // the rows and controls are touched.
            await Task.Factory.StartNew(() =>
            {
                faturadakiurunler = new FisHareketleriRepository().GetAll(a => a.FICHEREF == _fatura.LOGICALREF).ToList();
            });

            foreach (var item in faturadakiurunler)
            {
                FaturaStokListesi stok = new FaturaStokListesi();
                stok.Hareket_LogicalRef = item.LOGICALREF;
                stok.Stok_LogicalRef = item.STOCKREF.Value;
                // One stock card lookup per line, made on the UI thread. If a line's card is
                // missing, urunAdi is null and the name stays empty.
                var urunAdi = new StokKartRepository().FirstOrDefault(a => a.Logicalref == item.STOCKREF);
                stok.UrunAdi = urunAdi?.Name;
                stok.UrunKodu = item.STOCKREF.ToString();
                // AMOUNT is parsed back from its own string, under the current culture.
                stok.Miktar = decimal.Parse(item.AMOUNT.Value.ToString());
                // Loaded rows all show the unit name "1"; the stock's unit is not looked up here.
                stok.BirimAdi ="1";
                // PRICE, VAT, VATAMNT, VATMATRAH and TOTAL use .Value, so a null in any of them
                // throws InvalidOperationException and ends the load.
                stok.BirimFiyat = Convert.ToDecimal(item.PRICE.Value);
                stok.KdvOrani = Convert.ToDecimal(item.VAT.Value);
                stok.KdvTutari = Convert.ToDecimal(item.VATAMNT.Value);
                // Null discount percent or amount loads as 0.
                stok.DISCOUNT = item.DISCOUNT.HasValue ? Convert.ToDecimal(item.DISCOUNT.Value) : 0;
                stok.DISCOUNT_TOTAL = item.DISCOUNT_TOTAL.HasValue ? Convert.ToDecimal(item.DISCOUNT_TOTAL.Value) : 0;
                stok.AraTutar = Convert.ToDecimal(item.VATMATRAH.Value);

                // Only rows with a positive quantity receive xx_KdvTutari and totals; the others
                // stay at 0 and add nothing in GridHesapla.
                if (stok.Miktar > 0)
                {

                    stok.xx_KdvTutari = stok.KdvTutari;
                    stok.xx_Tutar = Convert.ToDecimal(item.TOTAL.Value);
                    stok.Tutar = stok.xx_Tutar;

                }

                // A fresh Guid on each load, so row identity for correction holds only for this
                // page's lifetime.
                stok.Guid = Guid.NewGuid();
                faturastoklistesi.Add(stok);
            }
            // The loading panel closes only after all rows are in the list; the grid is then bound
            // and totalled.
            Genel.LoadingPanelClose();
            GridHesapla();

        }
        /// <summary>
        /// On load: presets the date, binds the hotkeys, captures the popup host and, in edit mode,
        /// starts FaturaDuzetmeDoldur.
        /// </summary>
        private void FaturaGirisiPage_Loaded(object sender, RoutedEventArgs e)
        {
            // Default date for a new fiş; editing replaces it with the stored date.
            this.FaturaTarihi.EditValue = DateTime.Now;
            HotKeyPress hotkeyclass = new HotKeyPress();
            this.CommandBindings.AddRange(hotkeyclass.HotKeyPressList());
            // F2 runs btn_kaydet_my_Click, which only checks the header and lines, not
            // btn_kaydet_Click; F3 closes the page and Delete removes the selected row.
            hotkeyclass.F2_Press += btn_kaydet_my_Click;
            hotkeyclass.F3_Press += btn_kapat_my_Click;
            hotkeyclass.Delete_Press += btn_satirsil_my_Click;
            if (_ispopup)
            {
                // When hosted as a popup, the host window must be a JalmevexPopup or this cast
                // throws InvalidCastException. btn_kapat_my_Click and the save path close the host
                // through this field.
                popup = (JalmevexPopup)Window.GetWindow(this);
            }

            // Disabled until a grid row is chosen.
            btnUrunDuzenle.IsEnabled = false;

            if (_fatura != null)
            {
                FaturaDuzetmeDoldur();
            }
          
        }

        private void btn_barkod_yazdır_Click(object sender, RoutedEventArgs e)
        {

        }
        /// <summary>Fills in the next document number as the program numbers its receipts (prefix FIS_BASLANGIC_NO).</summary>
        private void BelgeNo_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            // Replaces whatever is in BelgeNo with the value FaturaBelgeNoOlustur returns; its two
            // remaining arguments are passed as null.
            this.BelgeNo.EditValue = new OperasyonManager().FaturaBelgeNoOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, null, null);
        }
        /// <summary>
        /// Shows the stock picker modally over a dimmed window. OK routes the picked stock through
        /// SeciliStok, which fills and prices the line; cancel sets SeciliStok to null, which
        /// empties the line editors.
        /// </summary>
        public void StokSecPopup()
        {


            Window win = Window.GetWindow(this);
            // Dims the window during the modal picker; it is restored to 1 when ShowDialog
            // returns.
            win.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new BarkodlamaPage(true));
            popup.Baslik = "Stok Kartlar";
            popup.ShowDialog();
            // A dialog closed without a result gives a null DialogResult, which GetValueOrDefault
            // treats as cancel.
            if (popup.DialogResult.GetValueOrDefault())
            {
                this.SeciliStok = popup.SeciliStok;
                var stokRef = this.SeciliStok.Logicalref;
                double satisFiyati = double.Parse(seciliStok.Price0.ToString());
                StokMiktar.Focus();
              
            }
            else
            {
                this.SeciliStok = null;
                StokBarkod.Focus();
            }
            win.Opacity = 1;
            // After a pick, focus lands in the quantity box ready for Enter; otherwise it returns
            // to the barcode box.
            if (this.SeciliStok != null)
            {
                StokMiktar.Focus();
                StokMiktar.SelectAll();
            }
            else
            {
                StokBarkod.Focus();
                StokBarkod.SelectAll();
            }
        
        }
        /// <summary>
        /// Modal account picker with the same pattern: OK sets SeciliCari from
        /// popup.SeciliVeresiye, and cancel clears any account already chosen.
        /// </summary>
        public void CariSecPopup()
        {

            Window win = Window.GetWindow(this);
            win.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new CariKartlariPage(false,null));
            popup.Baslik = "Cari Kartlar";
            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                this.SeciliCari = popup.SeciliVeresiye;
            }
            else
            {
                this.SeciliCari = null;
            }
            win.Opacity = 1;
            if (this.SeciliCari != null)
            {
                CariAdi.Focus();
                CariAdi.SelectAll();
            }
            else
            {
                CariKod.Focus();
                CariKod.SelectAll();
            }
        }

        private void CariKod_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            this.CariSecPopup();

        }

        /// <summary>
        /// Keeps the account name and code editors in line with the assigned account; null clears
        /// both.
        /// </summary>
        public DPV_CARILER SeciliCari
        {

            get { return this.seciliCari; }
            set
            {
                this.seciliCari = value;

                if (this.SeciliCari != null)
                {
                    this.CariAdi.EditValue = this.SeciliCari.DEFINITION_;
                    this.CariKod.EditValue = this.SeciliCari.CODE;
                    // The CariKod write above raises CariKod_EditValueChanged and sets
                    // txtcarikodchanced; clearing it here stops the next LostFocus from looking up
                    // a code that was not typed.
                    txtcarikodchanced = false;
                }
                else
                {
                    CariAdi.EditValue = null;
                    CariKod.EditValue = null;
                }
            }
        }
        /// <summary>
        /// Line total in StokTutar. Math.Round defaults to banker's rounding, so 2.345 gives 2.34,
        /// unlike the AwayFromZero used by the callers. A new value in StokTutar.EditValue raises
        /// StokTutar_EditValueChanged and so the backward calculation.
        /// </summary>
        public decimal Tutar
        {

            get { return this.stoktutarDecimal; }
            set
            {
                this.stoktutarDecimal = value;
                stoktutarDecimal = Math.Round(stoktutarDecimal, 2);
                this.StokTutar.EditValue =this.stoktutarDecimal;

            }
        }
        /// <summary>
        /// Net amount before VAT. The setter's 2-place banker's rounding follows the 5-place
        /// rounding in TutarHesapla: 1.5 × 2.35 = 3.525 is kept as 3.52.
        /// </summary>
        public decimal AraTutar
        {

            get { return this.aratutarDecimal; }
            set
            {
                this.aratutarDecimal = value;
                aratutarDecimal = Math.Round(aratutarDecimal, 2);

            }
        }
        /// <summary>
        /// VAT amount of the current line, kept equal to xx_KdvTutar and copied into the row's
        /// KdvTutari.
        /// </summary>
        public decimal KdvTutar
        {

            get { return this.kdvtutarDecimal; }
            set
            {
                this.kdvtutarDecimal = value;
                kdvtutarDecimal = Math.Round(kdvtutarDecimal, 2);

            }
        }
        /// <summary>
        /// Discount amount, written to StokIskontoTutar only when that editor field is not null.
        /// While above 0 it overrides the percent in TutarHesapla.
        /// </summary>
        public decimal IskontoTutar
        {

            get { return this.iskontotutarDecimal; }
            set
            {
                this.iskontotutarDecimal = value;
                iskontotutarDecimal = Math.Round(iskontotutarDecimal, 2);
                if (this.StokIskontoTutar != null)
                    this.StokIskontoTutar.EditValue = this.iskontotutarDecimal;

            }
        }

        /// <summary>
        /// Discount percent rounded to 2 places; TutarHesapla derives it from the amount whenever
        /// an amount exists.
        /// </summary>
        public decimal IskontoOrani
        {

            get { return this.iskontooraniDecimal; }
            set
            {
                this.iskontooraniDecimal = value;
                iskontooraniDecimal = Math.Round(iskontooraniDecimal, 2);
                if (this.StokIskontoOrani != null)
                    this.StokIskontoOrani.EditValue = this.iskontooraniDecimal;

            }
        }

        /// <summary>
        /// Auto-property with no rounding and no editor write; StokMiktar is updated separately
        /// wherever the quantity changes.
        /// </summary>
        public decimal Miktar
        {
            get;set;
        }
        /// <summary>
        /// VAT rate as a percent (18 means 18 %), mirrored into StokKdvOrani.
        /// </summary>
        public decimal KdvOrani
        {

            get { return this.kdvorani; }
            set
            {
                this.kdvorani = value;
                kdvorani = Math.Round(kdvorani, 2);
                this.StokKdvOrani.EditValue =this.kdvorani;

            }
        }

        /// <summary>
        /// Net unit price, mirrored into StokAlisFiyati.
        /// </summary>
        public decimal BirimFiyati
        {

            get { return this.birimfiyati; }
            set
            {
                this.birimfiyati = value;
                birimfiyati = Math.Round(birimfiyati, 2);
                this.StokAlisFiyati.EditValue = this.birimfiyati;

            }
        }


        /// <summary>
        /// Rounding accessor for toplamtutar; handlers assign the field, and the backward
        /// calculation reads the field.
        /// </summary>
        public decimal Toplamtutar
        {

            get {
                toplamtutar = Math.Round(toplamtutar, 2);

                return this.toplamtutar;
            }
            set
            {
                this.toplamtutar = value;
                toplamtutar = Math.Round(toplamtutar, 2);
                this.StokTutar.EditValue = this.toplamtutar;

            }
        }

        /// <summary>
        /// Outputs of the last calculation. xx_KdvTutar and xx_Tutar are copied into new and
        /// corrected rows; xx_IskontoTutar is not copied.
        /// </summary>
        public decimal xx_IskontoTutar { get; set; }
        public decimal xx_KdvTutar { get; set; }
        public decimal xx_Tutar { get; set; }

        /// <summary>
        /// A non-null stock starts a new line: the editors are filled, the quantity is 1, VAT and
        /// price come from the stock, the discounts are zeroed and the total is computed. Null
        /// empties the line editors and disables the add button, leaving SeciliItemGuid as it was.
        /// </summary>
        public DPV_STOKLAR SeciliStok
        {
            get { return this.seciliStok; }
            set
            {
                this.seciliStok = value;
                if (SeciliStok != null)
                {
                  
                    this.StokBarkod.EditValue = this.SeciliStok.Barcode;
                    this.StokAdi.EditValue = this.SeciliStok.Name;
                    this.StokKodu.EditValue = this.SeciliStok.Code;
                    this.StokBirim.EditValue = this.SeciliStok.Unitname;
                    // Each picked stock starts at quantity 1, in both the editor and Miktar.
                    this.StokMiktar.EditValue = (decimal)1;
                    this.Miktar = 1;
                    // Stock VAT rounded to 2 places away from zero: 7.995 gives 8.00.
                    this.KdvOrani = decimal.Round(DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(this.SeciliStok.VAT.Value), 2, MidpointRounding.AwayFromZero);
                    // A provisional price from Fiyat, replaced a few lines below by the figure
                    // read back from the price editor.
                    this.BirimFiyati = decimal.Round(Fiyat / ((KdvOrani / 100) + 1), 2, MidpointRounding.AwayFromZero);
                    // For types "7" and "2", matched on the combo value's string, the price shown
                    // is Price1 without VAT: 118.00 at 18 % gives 100.00. Other types show Price0
                    // unchanged.
                    if (ComboFisTuru.EditValue != null && (ComboFisTuru.EditValue.ToString() == "7" || ComboFisTuru.EditValue.ToString() == "2"))
                    {

                        var birimFiyati =decimal.Round( decimal.Parse( seciliStok.Price1.Value.ToString()) / ((KdvOrani / 100) + 1), 2, MidpointRounding.AwayFromZero);
                        this.StokAlisFiyati.EditValue = birimFiyati;
                    }
                    else
                    {
                        this.StokAlisFiyati.EditValue = seciliStok.Price0;

                    }

                    // The price now shown becomes the snapshot, so leaving the price box without
                    // editing triggers no recalculation.
                    birimfiyati_obj = this.StokAlisFiyati.EditValue;
                    // The working price is the editor text passed through ParaBasamak, which keeps
                    // the calculation on the figure displayed.
                    this.BirimFiyati = decimal.Round(DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokAlisFiyati.Text)), 2, MidpointRounding.AwayFromZero);
                   

                    // The previous line's discounts are zeroed so TutarHesapla does not carry them
                    // over to this stock.
                    this.IskontoOrani = 0;
                    this.IskontoTutar = 0;
                    // seciliStok was assigned at the top of this setter, so the guard in
                    // TutarHesapla lets this call through.
                    TutarHesapla();
                    // A picked stock always becomes a new row; any correction in progress is
                    // dropped.
                    SeciliItemGuid = null;
                    txt_stok_ekle.Text = "EKLE";
                    btn_stok_ekle.IsEnabled = true;


                }
                else
                {
                    // Empties every line editor; StokTutar becomes null, which
                    // StokTutar_EditValueChanged ignores.
                    this.StokBarkod.EditValue = null;
                    this.StokAdi.EditValue = null;
                    this.StokKodu.EditValue = null;
                    this.StokBirim.EditValue = null;
                    this.StokMiktar.EditValue = null;
                    this.StokAlisFiyati.EditValue = null;
                    this.StokKdvOrani.EditValue = null;
                    if (StokIskontoOrani != null)
                        this.StokIskontoOrani.EditValue = null;
                    if (StokIskontoTutar != null)
                        this.StokIskontoTutar.EditValue = null;
                    this.StokTutar.EditValue = null;
                    btn_stok_ekle.IsEnabled = false;
                }

            }
        }


        private void CariAdi_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            this.CariSecPopup();
        }

        private void StokBarkod_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            this.StokSecPopup();
        }

        private void StokKodu_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            this.StokSecPopup();
        }

        private void StokAdi_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            this.StokSecPopup();
        }

        /// <summary>
        /// Backward calculation runs only if StokTutar changed since focus came in and is not
        /// empty. The field is written directly, so nothing is pushed back into the editor.
        /// </summary>
        private void StokTutar_LostFocus(object sender, RoutedEventArgs e)
        {
            if (toplamtutar_obj != StokTutar.EditValue && StokTutar.EditValue.NullorEmtyCheck())
            {

                // ParaBasamak is applied to the text before conversion, then the value is rounded
                // to 2 places away from zero: 99.995 gives 100.00.
                this.toplamtutar = decimal.Round(DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokTutar.Text)), 2, MidpointRounding.AwayFromZero);
                ToplamTutardanBirimFiyatHesapla();

            }

        }

        /// <summary>
        /// Snapshot for StokTutar_LostFocus.
        /// </summary>
        private void StokTutar_GotFocus(object sender, RoutedEventArgs e)
        {
            toplamtutar_obj = this.StokTutar.EditValue;
        }

        /// <summary>
        /// Unit price editor (StokAlisFiyati): a changed, non-empty price is read from the text,
        /// rounded to 2 places, and the line is recalculated forward.
        /// </summary>
        private void StokBirimFiyati_LostFocus(object sender, RoutedEventArgs e)
        {
            if (birimfiyati_obj != StokAlisFiyati.EditValue && StokAlisFiyati.EditValue.NullorEmtyCheck())
            {

                BirimFiyati = decimal.Round(DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokAlisFiyati.Text)), 2, MidpointRounding.AwayFromZero);
                TutarHesapla();

            }

        }

        /// <summary>
        /// Snapshot for StokBirimFiyati_LostFocus.
        /// </summary>
        private void StokBirimFiyati_GotFocus(object sender, RoutedEventArgs e)
        {
            birimfiyati_obj = this.StokAlisFiyati.EditValue;
        }

        /// <summary>
        /// Rebinds the grid and recomputes the four total labels. The list raises no change
        /// notifications, so RefreshData follows every add, correction and delete.
        /// </summary>
        private void GridHesapla()
        {
            grid.ItemsSource = faturastoklistesi;
            grid.RefreshData();

            // Subtotal = Σ line totals − Σ VAT; grand total = subtotal − Σ discount amounts + Σ
            // VAT. Worked: a row with Tutar 118, xx_KdvTutari 18 and DISCOUNT_TOTAL 5 shows
            // 100.00, 5.00, 18.00 and 113.00.
            decimal araToplam = faturastoklistesi.Sum(a => a.Tutar)  - faturastoklistesi.Sum(a => a.xx_KdvTutari);
            decimal toplamIskonto = faturastoklistesi.Sum(a => a.DISCOUNT_TOTAL);
            decimal toplamKdv = faturastoklistesi.Sum(a => a.xx_KdvTutari);
            decimal toplamTutar = araToplam- toplamIskonto + toplamKdv;

            // "N2" uses the current culture's separators.
            this.lblAraToplam.Text = Math.Round(araToplam,2).ToString("N2");
            this.lblToplamIskonto.Text = Math.Round(toplamIskonto, 2).ToString("N2");
            this.lblToplamKdv.Text = Math.Round(toplamKdv, 2).ToString("N2");
            this.lblToplamTutar.Text = Math.Round(toplamTutar, 2).ToString("N2");
        }


        private void StokKdvTutari_LostFocus(object sender, RoutedEventArgs e)
        {



        }



        /// <summary>
        /// Barcode search: the extra barcode table is tried first, then Barcode or Barcode2 in the
        /// stock view. A found stock becomes SeciliStok. Otherwise the user may create a card for
        /// the barcode, which is picked if found afterwards. As async void it is not awaited by
        /// StokBarkod_KeyUp.
        /// </summary>
        private async void stokbul()
        {
            // Captured before any await, so typing during the search does not alter it.
            string barkod = StokBarkod.Text;
            DPV_STOKLAR stok = null;
            // This extra barcode query runs synchronously on the UI thread.
            DP_STOK_EK_BARKOD ekBarkod = new StokKartEkBarkodRepository().FirstOrDefault(x => x.BARCODE == barkod);
            if (ekBarkod != null)
            {
                // If the extra barcode's STOK_ID finds no stock, the main barcode columns are
                // searched instead.
                stok = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == ekBarkod.STOK_ID);

                if (stok == null)
                {
                    await Task.Factory.StartNew(() =>
                    {

                        stok = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);



                    });
                }
            }
            else
            {
                await Task.Factory.StartNew(() =>
                {

                    stok = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);



                });
            }

            if (stok != null)
            {
                int urunID = stok.Logicalref;


                this.SeciliStok = stok;
                StokMiktar.Focus();

            }
            else
            {

                // Confirmation built from the current text of StokBarkod.
                bool sonuc = MessageBox.Confirm($"{StokBarkod.Text}" + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                if (sonuc)
                {

                    // The stock card form opens modally with the barcode prefilled.
                    JalmevexPopup stokpago = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR() { Barcode = StokBarkod.Text }, true));
                    stokpago.Baslik = "Stok Karti Ekle";
                    stokpago.ShowDialog();

                    if (stokpago.DialogResult.HasValue && stokpago.DialogResult.Value)
                    {
                        // After the card is saved the stock is looked up by Barcode alone, on the
                        // UI thread.
                        var urun = new StoklarViewRepository().GetAll(a => a.Barcode == this.StokBarkod.Text).FirstOrDefault();
                        if (urun != null)
                        {
                            int urunID = urun.Logicalref;

                            this.SeciliStok = urun;
                            StokMiktar.Focus();
                        }
                    }
                }
                // Also runs after a successful pick inside the branch, so focus finishes on
                // StokBarkod in every not-found case.
                StokBarkod.Focus();

            }
        }

        /// <summary>
        /// Finds the account by CODE equal to CariKod's text on a pool thread. Found: it becomes
        /// SeciliCari and focus moves to CariAdi. Not found: the account is cleared, an alert is
        /// shown and focus returns to CariKod. The loading panel closes either way.
        /// </summary>
        private async void caribul()
        {
            // Captured before the await, so edits during the lookup do not change the search.
            string caricode = CariKod.Text;
            DPV_CARILER cari = null;
            await Task.Factory.StartNew(() =>
            {


                cari = new CarilerViewRepository().FirstOrDefault(a => a.CODE == caricode);


            });

            if (cari != null)
            {
                Genel.LoadingPanelClose();
                this.SeciliCari = cari;
                CariAdi.Focus();

            }
            else
            {
                this.SeciliCari = null;
                Genel.LoadingPanelClose();
                MessageBox.Alert(caricode + " Cari Kod Bulunamadı");
                CariKod.Focus();

            }
        }

        /// <summary>
        /// Enter starts a lookup only if CariKod has text and was edited since the last lookup.
        /// </summary>
        private void CariKod_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                if (CariKod.Text.NullorEmtyCheck() && txtcarikodchanced)
                {
                    caribul();
                    // Reset as soon as caribul starts, before its result, so the LostFocus after
                    // Enter does not look up again.
                    txtcarikodchanced = false;
                }

            }
        }
        /// <summary>
        /// Same guard when CariKod loses focus by mouse or Tab.
        /// </summary>
        private void CariKod_LostFocus(object sender, RoutedEventArgs e)
        {
            if (CariKod.Text.NullorEmtyCheck() && txtcarikodchanced)
            {
                caribul();
                txtcarikodchanced = false;
            }
        }
        private void CariKod_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            txtcarikodchanced = true;
        }
        /// <summary>
        /// Enter runs stokbul whenever the barcode box has text; there is no changed flag, so each
        /// Enter queries again.
        /// </summary>
        private void StokBarkod_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                if (StokBarkod.Text.NullorEmtyCheck())
                {
                    stokbul();
                  

                }


            }
        }

        private void StokKdvOrani_GotFocus(object sender, RoutedEventArgs e)
        {
            kdvorani_obj = this.StokKdvOrani.EditValue;
        }

        private void StokKdvOrani_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {

        }

        /// <summary>
        /// A changed, non-empty rate from the text goes through KdvOrani, which rounds to 2 places
        /// with banker's rounding, and the line is recalculated forward.
        /// </summary>
        private void StokKdvOrani_LostFocus(object sender, RoutedEventArgs e)
        {
            if (kdvorani_obj != StokKdvOrani.EditValue && StokKdvOrani.EditValue.NullorEmtyCheck())
            {

                KdvOrani = DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokKdvOrani.Text));
                TutarHesapla();

            }
        }

        private void StokMiktar_GotFocus(object sender, RoutedEventArgs e)
        {
            miktar_obj = this.StokMiktar.EditValue;
        }

        /// <summary>
        /// Quantity comes from EditValue directly, without ParaBasamak, and is stored in Miktar
        /// unrounded.
        /// </summary>
        private void StokMiktar_LostFocus(object sender, RoutedEventArgs e)
        {

            if (miktar_obj != StokMiktar.EditValue && StokMiktar.EditValue.NullorEmtyCheck())
            {
                Miktar = DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(StokMiktar.EditValue);
                TutarHesapla();
            }
        }

        /// <summary>
        /// F2 handler: collects a message for each missing item (document number, account, at least
        /// one line) and shows them together. With nothing missing it does nothing more; saving is
        /// done by btn_kaydet_Click.
        /// </summary>
        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            StringBuilder sb = new StringBuilder();
            if (this.BelgeNo.EditValue == null)
            {
                sb.AppendLine("Lütfen Belge No Giriniz");
            }
            if (SeciliCari == null)
            {
                sb.AppendLine("Lütfen Cari Kart Seçiniz");
            }

            if (faturastoklistesi.Count <= 0)
            {
                sb.AppendLine("Lütfen Stok Bilgisi Ekleyiniz");
            }

            if (sb.Length > 0)
            {
                MessageBox.Alert(sb.ToString());
            }

        }




        /// <summary>
        /// Deletes the selected row. Rows with a stored movement are also added to
        /// silinen_faturastoklistesi. The editors and any correction are reset, and the totals are
        /// refreshed.
        /// </summary>
        private void btn_satirsil_my_Click(object sender, EventArgs e)
        {
         
            // Direct cast, so SelectedItem must be a FaturaStokListesi or null.
            FaturaStokListesi secilensatir = (FaturaStokListesi)grid.SelectedItem;
            if (secilensatir != null)
            {
                if (secilensatir.Hareket_LogicalRef.HasValue)
                {
                    silinen_faturastoklistesi.Add(secilensatir);
                }
                faturastoklistesi.Remove(secilensatir);
                // Clears the editors and disables the add button; SeciliItemGuid is released next,
                // so no later Enter targets the removed row.
                SeciliStok = null;
                StokBarkod.Focus();
                SeciliItemGuid = null;
                btn_stok_ekle.Content = "EKLE";
                GridHesapla();

            }

        }





        /// <summary>
        /// Forward calculation from Miktar and BirimFiyati: net amount, discount, VAT and line
        /// total. It does nothing unless a stock is picked or a row is under correction.
        /// </summary>
        public void TutarHesapla()
        {
            if (SeciliStok != null || SeciliItemGuid != null)
            {
                // Net = quantity × unit price, rounded to 5 places here and then to 2 by the
                // AraTutar setter.
                AraTutar = decimal.Round((Miktar * BirimFiyati), 5, MidpointRounding.AwayFromZero);
                decimal iskontoTutar;
                //İskonto Hesaplama

                iskontoTutar = 0;
                // The discount amount takes precedence: while it is above 0 the percent is
                // recomputed from it, replacing any newly typed percent. Worked: 5.00 on 200.00
                // gives 2.50 %. If the net later doubles from 100.00 to 200.00, a 10.00 discount
                // stays and the percent falls from 10 to 5.00.
                if (IskontoTutar > 0)
                {
                    iskontoTutar = IskontoTutar;
                    // No percent is derived when the net is 0, which avoids a division by zero.
                    if (AraTutar > 0)
                    {
                        IskontoOrani = decimal.Round((iskontoTutar * 100) / AraTutar, 2, MidpointRounding.AwayFromZero) ;
                    }
                   

                }
                else if (IskontoOrani > 0)
                {
                    // Percent alone: 200.00 at 10 % gives 20.00, written back to IskontoTutar.
                    iskontoTutar = decimal.Round((AraTutar * IskontoOrani) / 100, 2, MidpointRounding.AwayFromZero);
                    IskontoTutar = iskontoTutar;

                }
               

                // Types "7" and "2" leave VAT out of the line total; with no combo value the flag
                // stays false.
                bool iadeislemiKdvHaric = false;
                if (this.ComboFisTuru.EditValue != null)
                {
                    string deger = this.ComboFisTuru.EditValue.ToString();

                    if (deger == "7" || deger == "2")
                    {
                        iadeislemiKdvHaric = true;
                    }
                    else
                    {
                        iadeislemiKdvHaric = false;
                    }
                }
                xx_IskontoTutar = iskontoTutar;


                // VAT is computed on the whole net amount, before discount: 100.00 at 18 % gives
                // 18.00. The discount is subtracted only in the grand total in GridHesapla.
                xx_KdvTutar = decimal.Round((AraTutar * KdvOrani) / 100, 2, MidpointRounding.AwayFromZero);
                KdvTutar = xx_KdvTutar;

                // Worked: net 100.00 at 18 % gives a total of 100.00 for types "7" and "2" and
                // 118.00 for the rest.
                if (iadeislemiKdvHaric)
                {
                    xx_Tutar = decimal.Round((AraTutar), 2, MidpointRounding.AwayFromZero);
                    // The Tutar setter also writes StokTutar, which can trigger the backward
                    // calculation through StokTutar_EditValueChanged.
                    Tutar = xx_Tutar;
                }
                else
                {
                    xx_Tutar = decimal.Round((AraTutar + xx_KdvTutar), 2, MidpointRounding.AwayFromZero);
                    Tutar = xx_Tutar;
                }
            }

        }

        /// <summary>
        /// Backward calculation from a total that includes VAT (for fiş types 7 and 2 the total is
        /// already net): 118.00 at 18 % gives AraTutar 100.00, and for Miktar 4 that means
        /// BirimFiyati 25.00 and VAT 18.00. With Miktar 0 the unit price is left as it was. Tutar keeps the
        /// typed amount, so AraTutar plus VAT may differ from it by rounding.
        /// </summary>
        public void ToplamTutardanBirimFiyatHesapla()
        {
            // Same guard as TutarHesapla: a picked stock or a row under correction is required.
            if (SeciliStok != null || SeciliItemGuid != null)
            {

                bool iadeislemiKdvHaric = false;
                if (this.ComboFisTuru.EditValue != null)
                {
                    string deger = this.ComboFisTuru.EditValue.ToString();

                    if (deger == "7" || deger == "2")
                    {
                        iadeislemiKdvHaric = true;
                    }
                    else
                    {
                        iadeislemiKdvHaric = false;
                    }
                }
                // A 0 % rate is handled like types "7" and "2": the net equals the entered total.
                if(KdvOrani !=0 && !iadeislemiKdvHaric)
                    AraTutar = decimal.Round(toplamtutar / (1 + KdvOrani / 100), 2, MidpointRounding.AwayFromZero);
                else
                    AraTutar = decimal.Round(toplamtutar, 2, MidpointRounding.AwayFromZero);

                // With a zero quantity the division is skipped, avoiding DivideByZeroException.
                if (Miktar != 0)
                    BirimFiyati=decimal.Round((AraTutar)/Miktar, 2, MidpointRounding.AwayFromZero);
                this.StokAlisFiyati.EditValue = BirimFiyati;

                // The discount amount passes through unchanged; the percent is not touched on this
                // path.
                xx_IskontoTutar = IskontoTutar;
                xx_KdvTutar = decimal.Round((AraTutar * KdvOrani) / 100, 2, MidpointRounding.AwayFromZero);
                KdvTutar = xx_KdvTutar;
                Tutar = decimal.Round(toplamtutar, 2, MidpointRounding.AwayFromZero);
            }

        }
        /// <summary>
        /// Enter in the name box commits the line; KeyEventArgs derives from RoutedEventArgs, so it
        /// can be handed to the click handler.
        /// </summary>
        private void StokAdi_KeyUp(object sender, KeyEventArgs e)
        {

            if (e.Key == Key.Return)
            {
                btn_stok_ekle_my_Click(sender, e);
            }

        }

        /// <summary>
        /// Records the clicked row and its stock for the product-edit button and enables that
        /// button; loading the row for correction is done by a double-click.
        /// </summary>
        private void grid_MouseUp(object sender, MouseButtonEventArgs e)
        {
            secilenFaturaSatiri = grid.SelectedItem as FaturaStokListesi;
            if (secilenFaturaSatiri != null)
            {
                seciliUrunID = secilenFaturaSatiri.Stok_LogicalRef;

                btnUrunDuzenle.IsEnabled = true;
            }
        }

        /// <summary>
        /// Commits the editors. With a picked stock a new row is appended; otherwise the row named
        /// by SeciliItemGuid is overwritten. The first branch nulls SeciliStok and SeciliItemGuid,
        /// so a single click never runs both branches.
        /// </summary>
        private void btn_stok_ekle_my_Click(object sender, RoutedEventArgs e)
        {
            if (SeciliStok != null)
            {
                // The new row takes the page properties as they are now; Hareket_LogicalRef null
                // marks it as added on this page, DISCOUNT gets the percent and DISCOUNT_TOTAL the
                // amount.
                FaturaStokListesi stok = new FaturaStokListesi();

                stok.AraTutar = AraTutar;
                stok.BirimAdi = SeciliStok.Unitname;
                stok.BirimFiyat = BirimFiyati;
                stok.KdvOrani = KdvOrani;
                stok.xx_KdvTutari = xx_KdvTutar;
                stok.KdvTutari = KdvTutar;
                stok.Stok_LogicalRef = SeciliStok.Logicalref;
                stok.Hareket_LogicalRef = null;
                stok.Miktar = Miktar;
                stok.xx_Tutar = xx_Tutar;
                stok.Tutar = Tutar;
                stok.UrunAdi = SeciliStok.Name;
                stok.UrunKodu = SeciliStok.Code;
                stok.DISCOUNT = IskontoOrani;
                stok.DISCOUNT_TOTAL = IskontoTutar;
                stok.Guid = Guid.NewGuid();
                faturastoklistesi.Add(stok);
                GridHesapla();
                
                SeciliStok = null;
                SeciliItemGuid = null;
                StokBarkod.Focus();
                
            }

            // Correction: the row with the matching Guid gets the new amounts; its product, unit
            // and Guid stay.
            if (SeciliStok == null && SeciliItemGuid != null)
            {
                FaturaStokListesi stok = faturastoklistesi.Find(a => a.Guid == SeciliItemGuid);

                stok.AraTutar = AraTutar;
                stok.BirimFiyat = BirimFiyati;
                stok.KdvOrani = KdvOrani;
                stok.xx_KdvTutari = xx_KdvTutar;
                stok.KdvTutari = KdvTutar;
                stok.Miktar = Miktar;
                stok.xx_Tutar = xx_Tutar;
                stok.Tutar = Tutar;
                stok.DISCOUNT = IskontoOrani;
                stok.DISCOUNT_TOTAL = IskontoTutar;
                GridHesapla();
                // The editors are cleared, while SeciliItemGuid keeps pointing at the corrected
                // row.
                SeciliStok = null;
                StokBarkod.Focus();
                txt_stok_ekle.Text = "EKLE";
            }

        }

        /// <summary>
        /// Save, checked in order: lines exist, a fiş type is chosen, an account matches CariKod's
        /// text, a seller exists for the active user. Each row then becomes a SepetItemDto, and
        /// OperasyonManager.FisOlustur is called. Every failure closes the loading panel and
        /// alerts, and exceptions are caught and their message shown.
        /// </summary>
        private void btn_kaydet_Click(object sender, RoutedEventArgs e)
        {
            try
            {

                if (faturastoklistesi.Count > 0)
                {

                    List<SepetItemDto> sepetDto = new List<SepetItemDto>();
                    // The account is fetched again by CariKod's text rather than taken from
                    // SeciliCari.
                    var cari = new CarilerViewRepository().GetAll(a => a.CODE == CariKod.Text).FirstOrDefault();
                    // All stocks are loaded once so each row is matched in memory; when editing,
                    // each row gets its own stock object because its reference is rewritten below.
                    var stoklar = new StoklarViewRepository().GetAll().ToList();
                    // -1 is the placeholder entry; a combo with no value throws in ToString, and
                    // the catch below reports it.
                    var comboindex = short.Parse(ComboFisTuru.EditValue.ToString());
                    if (comboindex != -1)
                    {

                        if (cari != null)
                        {
                            DP_KULLANICI kullanici = Genel.AktifKullanici();
                            // The first seller whose LOGO_SATICI_ID matches the active user's;
                            // without one nothing is saved.
                            DP_SATICILAR satici = new SaticilarRepository().GetAll(a => a.LOGO_SATICI_ID == kullanici.LOGO_SATICI_ID).FirstOrDefault();
                            if (satici != null)
                            {
                                int sira = 0;



                                foreach (var faturaStok in faturastoklistesi)
                                {
                                    // 1-based and incremented for every row, so a skipped row
                                    // leaves a gap in Sira.
                                    sira++;
                                    DPV_STOKLAR by = _fatura != null
                                        ? new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == faturaStok.Stok_LogicalRef)
                                        : stoklar.Where(a => a.Logicalref == faturaStok.Stok_LogicalRef).FirstOrDefault();
                                    // Rows whose stock is missing are reported one by one and left
                                    // out; the others are saved.
                                    if (by != null)
                                    {
                                        SepetItemDto di = new SepetItemDto();
                                        if (by != null)
                                            di.Stok = by;
                                        else
                                            di.Stok = null;
                                        di.Sira = sira;
                                        di.Tutar = faturaStok.Tutar;
                                        di.AraTutar = faturaStok.AraTutar;
                                        di.KDVTutar = faturaStok.KdvTutari;
                                        di.IskontoOrani = faturaStok.DISCOUNT;
                                        di.IskontoTutar = faturaStok.DISCOUNT_TOTAL;
                                        di.Miktar = faturaStok.Miktar;
                                        di.BirimFiyati = faturaStok.BirimFiyat;
                                        // The rate reaches the double through its string form,
                                        // parsed under the current culture.
                                        di.KDV = double.Parse(faturaStok.KdvOrani.ToString());
                                        di.UrunAdi = faturaStok.UrunAdi;
                                        di.UrunId = faturaStok.Stok_LogicalRef;

                                        // When editing, di.Stok.Logicalref carries the row's
                                        // movement reference, or -1 for rows added on this page,
                                        // into FisOlustur.
                                        if (_fatura != null)
                                        {

                                            if (faturaStok.Hareket_LogicalRef.HasValue)
                                            {
                                                di.Stok.Logicalref = faturaStok.Hareket_LogicalRef.Value;
                                            }
                                            else
                                            {
                                                di.Stok.Logicalref = -1;
                                            }

                                        }

                                        sepetDto.Add(di);
                                    }
                                    else
                                        MessageBox.Alert("Stok Bilgisine Ulaşılamadı !");


                                }

                                // The date goes through its string form and is parsed under the
                                // current culture.
                                var faturatarihi = DateTime.Parse(this.FaturaTarihi.EditValue.ToString());
                                // Payment type is fixed to OdemeTipi.Nakit with 0, 0 and false for
                                // the next arguments; _gelenFis receives null for a new fiş and
                                // the stored fiş when editing.
                                new OperasyonManager().FisOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, cari, kullanici, satici, sepetDto, 0, 0, false, AciklamaText.Text, OdemeTipi.Nakit, comboindex,
                                    this.BelgeNo.Text, faturatarihi, _gelenFis: _fatura);

                                Genel.LoadingPanelClose();
                                MessageBox.Information("Kayıt İşlemi Tamamlandı !");


                                // Only popup mode closes the host after a save; in a tab the page
                                // remains open.
                                if (popup != null)
                                {
                                    popup.Close();
                                }


                            }
                            else
                            {
                                Genel.LoadingPanelClose();
                                MessageBox.Alert("Satıcı Tanımlamalarını Kontrol Ediniz !");
                            }
                        }
                        else
                        {
                            Genel.LoadingPanelClose();
                            MessageBox.Alert("Cari Tanımlamalarını Kontrol Ediniz !");
                        }
                    }
                    else
                    {
                        Genel.LoadingPanelClose();
                        MessageBox.Alert("Fiş türünü tanımlayınız !");
                    }
                }
                else
                {
                    Genel.LoadingPanelClose();
                    MessageBox.Alert("Satır Tanımlarını Tamamlayınız!");
                }
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                MessageBox.Alert(ex.Message);
            }

        }
        /// <summary>
        /// Closes the page, with a confirmation only when lines exist. A popup host is closed with
        /// DialogResult false; otherwise the active tab is closed.
        /// </summary>
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {

            if (this.faturastoklistesi.Count > 0)
            {
                bool sonuc = MessageBox.Confirm("Fatura İşlemini İptal Etmek İstiyormusunuz?");
                if (sonuc)
                {
                    if (_ispopup)
                    {
                        popup.DialogResult = false;
                        popup.Close();
                    }
                    else
                    {
                        Genel.AktifTabKapat();
                    }
                }

            }
            else
            {
                if (_ispopup)
                {
                    popup.DialogResult = false;
                    popup.Close();
                }
                else
                {
                    Genel.AktifTabKapat();
                }
            }
           
        }


        /// <summary>A row chosen with the keyboard is recorded for ÜRÜN DÜZENLE as a click records it.</summary>
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            // grid_MouseUp reads only grid.SelectedItem and ignores its event args, so null is
            // passed for them.
            grid_MouseUp(sender, null);
        }
        /// <summary>
        /// Double-click loads the row for correction and relabels the add button DÜZELT. SeciliStok
        /// is nulled first so the add branch is skipped. The row's values then go to the editors
        /// and page properties, and TutarHesapla recomputes from Miktar and BirimFiyati.
        /// </summary>
        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            btnUrunDuzenle.IsEnabled = true;
            FaturaStokListesi selectedItem = this.grid.SelectedItem as FaturaStokListesi;
            if (selectedItem != null)
            {
                gridSelectedItem = new FaturaStokListesi();
                seciliUrunID = selectedItem.Stok_LogicalRef;
                // Nulling SeciliStok empties the editors and disables the add button; the lines
                // below refill and re-enable them.
                SeciliStok = null;
                this.StokBarkod.EditValue = null;
                this.StokAdi.EditValue = selectedItem.UrunAdi;
                this.StokKodu.EditValue = selectedItem.UrunKodu;
                this.StokBirim.EditValue = selectedItem.BirimAdi;
                this.StokMiktar.EditValue = selectedItem.Miktar;
                this.StokAlisFiyati.EditValue = selectedItem.BirimFiyat;
                this.StokKdvOrani.EditValue = selectedItem.KdvOrani;

                if (this.StokIskontoOrani != null)
                    this.StokIskontoOrani.EditValue = selectedItem.DISCOUNT;

                if (this.StokIskontoTutar != null)
                    this.StokIskontoTutar.EditValue = selectedItem.DISCOUNT_TOTAL;
              
                this.StokTutar.EditValue = selectedItem.Tutar;
                // From here btn_stok_ekle_my_Click corrects this row instead of appending one.
                SeciliItemGuid = selectedItem.Guid;
                btn_stok_ekle.IsEnabled = true;
                btn_stok_ekle.Content = "DÜZELT";
                BirimFiyati = selectedItem.BirimFiyat;
                AraTutar = selectedItem.AraTutar;
                KdvOrani = selectedItem.KdvOrani;
                KdvTutar = selectedItem.KdvTutari;
                IskontoOrani =selectedItem.DISCOUNT;
                IskontoTutar = selectedItem.DISCOUNT_TOTAL;
                gridSelectedItem = selectedItem;
                // Miktar is set last, right before TutarHesapla recomputes from it, so the editors
                // show the calculated total instead of the row's stored Tutar.
                Miktar=selectedItem.Miktar;
                Tutar = selectedItem.Tutar;
                TutarHesapla();

            }
        }

        private void btn_yazdir_my_Click(object sender, EventArgs e)
        {

        }

        private void button_Click(object sender, RoutedEventArgs e)
        {

        }

        /// <summary>
        /// Enter while the box still has focus: the LostFocus handler runs first so the typed
        /// quantity counts, and then the line is committed.
        /// </summary>
        private void StokMiktar_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                StokMiktar_LostFocus(sender, e);
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        /// <summary>
        /// Same sequence for the unit price: apply the typed value, then commit.
        /// </summary>
        private void StokBirimFiyati_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                StokBirimFiyati_LostFocus(sender, e);
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        /// <summary>
        /// Same sequence for the VAT rate.
        /// </summary>
        private void StokKdvOrani_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                StokKdvOrani_LostFocus(sender, e);
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        private void StokIskontoOrani_GotFocus(object sender, RoutedEventArgs e)
        {
            iskontoorani_obj = StokIskontoOrani.EditValue;
        }
        /// <summary>
        /// A changed, non-empty percent is taken from the text and the line is recalculated
        /// forward.
        /// </summary>
        private void StokIskontoOrani_LostFocus(object sender, RoutedEventArgs e)
        {
           
                if (iskontoorani_obj != StokIskontoOrani.EditValue && StokIskontoOrani.EditValue.NullorEmtyCheck())
                {

                    IskontoOrani = DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokIskontoOrani.Text));
                    TutarHesapla();
                }
           
        }
        private void StokIskontoOrani_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                StokIskontoOrani_LostFocus(sender, e);
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        private void StokIskontoTutar_GotFocus(object sender, RoutedEventArgs e)
        {
            iskontotutar_obj = StokIskontoTutar.EditValue;
        }
        /// <summary>
        /// A changed, non-empty amount is taken from the text; TutarHesapla then recomputes the
        /// percent from it.
        /// </summary>
        private void StokIskontoTutar_LostFocus(object sender, RoutedEventArgs e)
        {
            if (iskontotutar_obj != StokIskontoTutar.EditValue && StokIskontoTutar.EditValue.NullorEmtyCheck())
            {

                IskontoTutar = DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokIskontoTutar.Text));
                TutarHesapla();
            }
        }
        private void StokIskontoTutar_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                StokIskontoTutar_LostFocus(sender, e);
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        /// <summary>
        /// Fires on every value change, typed or written by the Tutar setter, and recalculates
        /// backward from the text without the snapshot check used in StokTutar_LostFocus.
        /// </summary>
        private void StokTutar_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (this.StokTutar.EditValue != null && this.StokTutar.EditValue.NullorEmtyCheck())
            {
                this.toplamtutar = decimal.Round(DevExpress.Xpf.Editors.Helpers.ObjectToDecimalConverter.TryConvertToDecimal(Extensions.ParaBasamak(StokTutar.Text)), 2, MidpointRounding.AwayFromZero);
                ToplamTutardanBirimFiyatHesapla();
            }
        }

        /// <summary>
        /// Enter commits straight away, since the backward calculation already ran when the value
        /// changed.
        /// </summary>
        private void StokTutar_KeyUp(object sender, KeyEventArgs e)
        {
            if(e.Key == Key.Return)
            {
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        /// <summary>
        /// Enter in the stock code box commits the line.
        /// </summary>
        private void StokKodu_KeyUp(object sender, KeyEventArgs e)
        {
            if(e.Key == Key.Return)
            {
                btn_stok_ekle_my_Click(sender, e);
            }
        }

        private void table_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {

        }

        /// <summary>
        /// Opens the stock card of seciliUrunID in a modal editor while this control is dimmed,
        /// then disables the button until another row is chosen. It passes false as the form's
        /// second argument, whereas stokbul passes true when creating a card, and the grid row is
        /// not reloaded from the edited card.
        /// </summary>
        private void btnUrunDuzenle_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            DP_STOKLAR stokKart = new StokKartRepository().FirstOrDefault(a => a.Logicalref == seciliUrunID);
            JalmevexPopup _popup = new JalmevexPopup(new StokKartTanimlamaPopup(stokKart, false));
            _popup.Baslik = "Stok Kartı Düzenleme";
            _popup.ShowDialog();

            this.Opacity = 1;

            btnUrunDuzenle.IsEnabled = false;
        }
    }
}
