/*
 * Edits one description record in a form hosted in a JalmevexPopup window. The constructor copies
 * a passed-in record field by field into Kayit, so the caller's object is not changed by edits
 * made here. Loaded fills the stock list and the fields and binds the hotkeys. OK validates the
 * fields and writes them into Kayit. For a record with ID 0 it raises KayitEklendi and resets the
 * form for another entry; otherwise it closes with DialogResult true. A confirmed delete also
 * closes with true, so the caller must check SilIstegi to tell a save from a delete.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    public partial class AciklamaTanimlamaPopup : UserControl
    {
        /// <summary>
        /// Stays null until Loaded runs, and the close, OK and delete handlers dereference it, so
        /// they only work once the control is loaded inside a JalmevexPopup.
        /// </summary>
        private JalmevexPopup popup;
        private readonly StokKartRepository stokRepository = new StokKartRepository();

        public DP_ACIKLAMA Kayit { get; private set; }
        /// <summary>
        /// Becomes true only after a confirmed delete; every successful OK resets it to false.
        /// </summary>
        public bool SilIstegi { get; private set; }
        /// <summary>
        /// Raised once for each new record accepted by OK. FormuTemizle then replaces Kayit, so
        /// every subscriber call receives a different instance.
        /// </summary>
        public event EventHandler<DP_ACIKLAMA> KayitEklendi;

        public AciklamaTanimlamaPopup(DP_ACIKLAMA mevcutKayit = null)
        {
            InitializeComponent();

            if (mevcutKayit != null)
            {
                Kayit = new DP_ACIKLAMA
                {
                    ID = mevcutKayit.ID,
                    TEXT = mevcutKayit.TEXT,
                    TYPE = mevcutKayit.TYPE,
                    STOCKREF = mevcutKayit.STOCKREF,
                    PRICE = mevcutKayit.PRICE,
                    ACTIVE = mevcutKayit.ACTIVE
                };
            }
            else
            {
                // A new record starts active, matching the checkbox state that FormuTemizle
                // restores.
                Kayit = new DP_ACIKLAMA { ACTIVE = 1 };
            }

            this.Loaded += AciklamaTanimlamaPopup_Loaded;
        }

        private void AciklamaTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast throws if the control is hosted in any other window type.
            popup = (JalmevexPopup)Window.GetWindow(this);

            HotKeyPress hotKeyPress = new HotKeyPress();
            this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));
            hotKeyPress.ESC_Press += this.btn_kapat_my_Click;
            // F3, like ESC, cancels the dialog rather than confirming it.
            hotKeyPress.F3_Press += this.btn_kapat_my_Click;

            // Stokları Combobox'a yükle
            try
            {
                // Only stocks with SecenekliUrun set are offered. A load failure is swallowed and
                // leaves the combo empty, and the stock check in OK then blocks saving.
                var stokListesi = stokRepository.GetAll(x => x.SecenekliUrun == true).ToList();
                cmb_stok.ItemsSource = stokListesi;
            }
            catch
            {
            }

            // Form doldur
            txt_text.Text = Kayit.TEXT;
            txt_type.Text = Kayit.TYPE.ToString();
            // If STOCKREF matches no loaded item, nothing is selected and OK asks for a stock.
            cmb_stok.SelectedValue = Kayit.STOCKREF;
            // A null price shows as an empty box, which OK maps back to null.
            txt_price.Text = Kayit.PRICE?.ToString() ?? string.Empty;
            chk_active.IsChecked = Kayit.ACTIVE == 1;

            btn_sil.Visibility = (Kayit != null && Kayit.ID > 0) ? Visibility.Visible : Visibility.Collapsed;

            // Fiyat için sadece sayı ve virgül kontrolü
            txt_price.PreviewTextInput += Txt_price_PreviewTextInput;
            txt_price.PreviewKeyDown += Txt_price_PreviewKeyDown;

            txt_text.Focus();
        }

        private void Txt_price_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            // Gösterilen metindeki karakterleri kontrol et
            TextBox textBox = sender as TextBox;
            string currentText = textBox.Text;
            string inputText = e.Text;

            // Sadece sayı, virgül ve nokta kabul et
            foreach (char c in inputText)
            {
                // One disallowed character rejects the whole input, so typing "5a" as a single
                // composition adds nothing.
                if (!char.IsDigit(c) && c != ',' && c != '.')
                {
                    e.Handled = true;
                    return;
                }
            }

            // Birden fazla ondalık ayırıcı kontrolü
            if ((e.Text == "," || e.Text == ".") && (currentText.Contains(",") || currentText.Contains(".")))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Allows navigation keys, Ctrl+A/C/V/X, digits and separators. Every other key, such as a
        /// letter, is swallowed. Pasted text is still checked by the price parse in OK.
        /// </summary>
        private void Txt_price_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Backspace, Delete, Tab, Enter, Arrow keys
            if (e.Key == Key.Back || e.Key == Key.Delete || e.Key == Key.Tab || e.Key == Key.Return ||
                e.Key == Key.Left || e.Key == Key.Right || e.Key == Key.Home || e.Key == Key.End ||
                e.Key == Key.Up || e.Key == Key.Down)
            {
                return;
            }

            // Ctrl + C, Ctrl + V, Ctrl + X, Ctrl + A kısayollarına izin ver
            if (e.KeyboardDevice.Modifiers == ModifierKeys.Control &&
                (e.Key == Key.A || e.Key == Key.C || e.Key == Key.V || e.Key == Key.X))
            {
                return;
            }

            // Sayısal tuşlar ve ondalık ayırıcıya izin ver
            if ((e.Key >= Key.D0 && e.Key <= Key.D9) ||
                (e.Key >= Key.NumPad0 && e.Key <= Key.NumPad9) ||
                e.Key == Key.OemComma || e.Key == Key.OemPeriod || e.Key == Key.Decimal || e.Key == Key.Separator)
            {
                return;
            }

            e.Handled = true;
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // 1. Text Kontrolü
            if (string.IsNullOrWhiteSpace(txt_text.Text))
            {
                MessageBox.Show("Text alanı boş olamaz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                txt_text.Focus();
                return;
            }

            // 2. Type Kontrolü
            if (!int.TryParse(txt_type.Text, out int type))
            {
                MessageBox.Show("Type alanı geçerli bir sayı olmalıdır!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                txt_type.Focus();
                return;
            }

            // 3. Stok Kontrolü
            if (cmb_stok.SelectedValue == null)
            {
                MessageBox.Show("Stok seçimi yapılmalıdır!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                cmb_stok.Focus();
                return;
            }

            // Verileri nesneye aktar
            Kayit.TEXT = txt_text.Text.Trim();
            Kayit.TYPE = type;
            // The cast assumes the combo's selected value is a boxed int.
            Kayit.STOCKREF = (int)cmb_stok.SelectedValue;

            // Fiyat için katı kontrol (virgül ve nokta ondalık ayırıcı sayılır)
            if (double.TryParse(txt_price.Text.Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture, out double price))
            {
                Kayit.PRICE = price;
            }
            else if (string.IsNullOrWhiteSpace(txt_price.Text))
            {
                Kayit.PRICE = null;
            }
            else
            {
                MessageBox.Show("Fiyat alanı geçerli bir sayı olmalıdır!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                txt_price.Focus();
                return;
            }
            Kayit.ACTIVE = chk_active.IsChecked == true ? 1 : 0;

            // Clears any earlier delete flag so the caller treats this close as a save.
            SilIstegi = false;

            // A new record keeps the dialog open for the next entry. An existing record closes it
            // so the caller can persist the changes.
            if (Kayit.ID == 0)
            {
                KayitEklendi?.Invoke(this, Kayit);
                FormuTemizle();
            }
            else
            {
                popup.DialogResult = true;
                popup.Close();
            }
        }

        private void FormuTemizle()
        {
            // The stock choice is kept so consecutive entries for the same stock need no
            // reselection.
            var seciliStokID = cmb_stok.SelectedValue as int?;
            // A fresh object keeps the next save a new record and leaves the instance already sent
            // to subscribers unchanged.
            Kayit = new DP_ACIKLAMA { ACTIVE = 1 };
            txt_text.Text = string.Empty;
            txt_type.Text = string.Empty;
            txt_price.Text = string.Empty;
            chk_active.IsChecked = true;

            if (seciliStokID.HasValue)
                cmb_stok.SelectedValue = seciliStokID.Value;

            btn_sil.Visibility = Visibility.Collapsed;
            txt_text.Focus();
        }

        private void btn_sil_my_Click(object sender, EventArgs e)
        {
            // Delete on an unsaved record simply cancels the dialog.
            if (Kayit == null || Kayit.ID <= 0)
            {
                popup.DialogResult = false;
                popup.Close();
                return;
            }

            MessageBoxResult sonuc = MessageBox.Show($"'{Kayit.TEXT}' silinsin mi?",
                                                     "Silme Onayı",
                                                     MessageBoxButton.YesNo,
                                                     MessageBoxImage.Question);

            if (sonuc == MessageBoxResult.Yes)
            {
                SilIstegi = true;
                // Closing with true makes the caller read SilIstegi to tell this apart from a
                // save.
                popup.DialogResult = true;
                popup.Close();
            }
        }
    }
}
