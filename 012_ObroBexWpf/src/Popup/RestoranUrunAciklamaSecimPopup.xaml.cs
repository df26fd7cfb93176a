/*
 * Lets the user choose several item descriptions from a supplied list and optionally enter a free
 * description with a price. Confirming through the OK button, Enter in the text boxes or a
 * double-click on the list gathers the choice into `SecilenAciklamalar` (texts) and
 * `SecilenAciklamaListesi` (objects), then closes with DialogResult true. The close button, ESC
 * and F3 close with false. The price box is limited to digits and one separator as the user types,
 * then parsed with Turkish culture.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    public partial class RestoranUrunAciklamaSecimPopup : UserControl
    {
        JalmevexPopup popup;

        public RestoranUrunAciklamaSecimPopup(List<DP_ACIKLAMA> urunAciklamaList)
        {
            InitializeComponent();
            // Kept until Loaded, where `AciklamalariYukle` binds it to the list.
            gelenListe = urunAciklamaList;
            this.Loaded += RestoranUrunAciklamaSecimPopup_Loaded;
        }

       

        public List<DP_ACIKLAMA> gelenListe { get; set; }
        /// <summary>
        /// Texts of the chosen descriptions, joined for display by `SecilenAciklama`.
        /// </summary>
        public List<string> SecilenAciklamalar { get; set; } = new List<string>();
        /// <summary>
        /// The same choice as objects; the free entry, if any, is last and may carry a PRICE.
        /// </summary>
        public List<DP_ACIKLAMA> SecilenAciklamaListesi { get; set; } = new List<DP_ACIKLAMA>();



        void RestoranUrunAciklamaSecimPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The host window only exists once the control is loaded, so the popup is looked up
            // here rather than in the constructor. The cast requires a JalmevexPopup host.
            popup = (JalmevexPopup)Window.GetWindow(this);
            // The hot-key command bindings are attached to this control, and both ESC and F3
            // cancel the popup.
            HotKeyPress press = new HotKeyPress();
            CommandBindings.AddRange(press.HotKeyPressList(true));

            press.ESC_Press += btn_kapat_my_Click;
            press.F3_Press += btn_kapat_my_Click;

            txt_serbest_fiyat.PreviewTextInput += Txt_serbest_fiyat_PreviewTextInput;
            txt_serbest_fiyat.PreviewKeyDown += Txt_serbest_fiyat_PreviewKeyDown;

            AciklamalariYukle();
        }

        /// <summary>
        /// Blocks the input if any typed character is not a digit, comma or period, then blocks a
        /// separator when the box already holds either separator. Example: with `"12,"` already
        /// entered, typing `"."` is rejected.
        /// </summary>
        private void Txt_serbest_fiyat_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            TextBox textBox = sender as TextBox;
            string currentText = textBox.Text;
            string newInput = e.Text;


            for (int i = 0; i < newInput.Length; i++)
            {
                char karakter = newInput[i];
                bool gecerliMi = char.IsDigit(karakter) || karakter == ',' || karakter == '.';
     

                if (!gecerliMi)
                {
                    e.Handled = true;
                    return;
                }
            }

           
            if ((e.Text == "," || e.Text == ".") &&
                (currentText.Contains(",") || currentText.Contains(".")))
            {
                e.Handled = true;
            }
        }
        /// <summary>
        /// Lets editing and navigation keys and Ctrl+A/C/V/X through, and blocks any other key that
        /// is not a digit, numpad digit, comma, period, decimal or separator key. Characters
        /// produced with modifiers are still checked by the text-input filter.
        /// </summary>
        private void Txt_serbest_fiyat_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Back || e.Key == Key.Delete || e.Key == Key.Tab ||
                e.Key == Key.Return || e.Key == Key.Left || e.Key == Key.Right ||
                e.Key == Key.Home || e.Key == Key.End || e.Key == Key.Up || e.Key == Key.Down)
            {
                return; 
            }

            // Requires Control alone, so combinations such as Ctrl+Shift+V are not let through
            // here.
            if (e.KeyboardDevice.Modifiers == ModifierKeys.Control &&
                (e.Key == Key.A || e.Key == Key.C || e.Key == Key.V || e.Key == Key.X))
            {
                return; 
            }


         
            if ((e.Key < Key.D0 || e.Key > Key.D9) &&
                (e.Key < Key.NumPad0 || e.Key > Key.NumPad9) &&
                e.Key != Key.OemComma && e.Key != Key.OemPeriod &&
                e.Key != Key.Decimal && e.Key != Key.Separator)
            {
                e.Handled = true;
            }
        }

        void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        /// <summary>
        /// Both result lists are rebuilt from scratch, so confirming more than once does not
        /// accumulate entries. List selections come first and the free description is added last.
        /// </summary>
        void btn_tmm_my_Click(object sender, EventArgs e)
        {
            SecilenAciklamalar.Clear();
            SecilenAciklamaListesi.Clear();

            foreach (DP_ACIKLAMA aciklama in lst_aciklamalar.SelectedItems)
            {
                SecilenAciklamalar.Add(aciklama.TEXT);
                SecilenAciklamaListesi.Add(aciklama);
            }

            if (!string.IsNullOrWhiteSpace(txt_serbest_aciklama.Text))
            {
                DP_ACIKLAMA serbestAama = new DP_ACIKLAMA
                {
                    TEXT = txt_serbest_aciklama.Text.Trim(),
                    PRICE = null
                };

                if (!string.IsNullOrWhiteSpace(txt_serbest_fiyat.Text))
                {
                    // `.` is turned into `,` because tr-TR uses the comma as decimal separator.
                    // Example: `"12.5"` becomes `"12,5"` and parses to 12.5.
                    string cleanPrice = txt_serbest_fiyat.Text.Trim().Replace(".", ",");
                    if (double.TryParse(cleanPrice, System.Globalization.NumberStyles.Any,
                        System.Globalization.CultureInfo.GetCultureInfo("tr-TR"), out double fiyat))
                    {
                        // If parsing fails, PRICE stays null and the free text is still added.
                        serbestAama.PRICE = fiyat;
                    }
                }

                SecilenAciklamalar.Add(serbestAama.TEXT);
                SecilenAciklamaListesi.Add(serbestAama);
            }

            popup.DialogResult = true;
            popup.Close();
        }

        public decimal GirilenMiktar { get; set; }

        /// <summary>
        /// Joins texts with `", "`, so two choices `A` and `B` give `"A, B"`; with none chosen it
        /// returns an empty string.
        /// </summary>
        public string SecilenAciklama
        {
            get { return SecilenAciklamalar.Count > 0 ? string.Join(", ", SecilenAciklamalar) : ""; }
        }

        private void txt_miktar_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                btn_tmm_my_Click(sender, e);
            }
        }

        /// <summary>
        /// A null or empty list leaves the ListBox without items.
        /// </summary>
        private void AciklamalariYukle()
        {
            if (gelenListe != null && gelenListe.Count > 0)
            {
                lst_aciklamalar.ItemsSource = gelenListe;
            }
        }

        private void lst_aciklamalar_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
        }

        /// <summary>
        /// Double-click confirms with whatever is selected at that moment.
        /// </summary>
        private void lst_aciklamalar_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            btn_tmm_my_Click(sender, e);
        }

        private void txt_serbest_aciklama_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                // Enter moves from the free description to the price field, where Enter then
                // confirms.
                txt_serbest_fiyat.Focus();
            }
        }

        private void txt_serbest_fiyat_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                btn_tmm_my_Click(sender, e);
            }
        }
    }
}
