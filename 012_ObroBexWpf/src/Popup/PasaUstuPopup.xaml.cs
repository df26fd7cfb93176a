/*
 * Shows a sale total and computes change live as the user types the amount tendered, refreshing
 * the change label through the ParaUstu setter. On load it takes the hosting JalmevexPopup and
 * hooks the host's Escape hotkey to close it. Return in the input box also closes. No path sets
 * DialogResult, so a caller using ShowDialog gets false; the popup only displays the change.
 */
using ObroBex.Wpf.Classes;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    public partial class PasaUstuPopup : UserControl
    {
        private JalmevexPopup popup;
        public decimal Tutar { get; set; }
        public PasaUstuPopup(decimal _tutar)
        {
            InitializeComponent();
            Tutar = _tutar;
            lbl_tutar.Content = "TUTAR: " + Tutar.ToPara();
            this.Loaded += PasaUstuPopup_Loaded;
            txt_girilenpara.Focus();
        }

        private void PasaUstuPopup_Loaded(object sender, RoutedEventArgs e)
        {
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += new ExecutedRoutedEventHandler(btn_kapat_my_Click);
        }

        private void txt_girilenpara_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            decimal GirilenTutar = 0;
            if (txt_girilenpara.Text != "")
            {
                // Dots become commas and the text is parsed with tr-TR, where the comma is the
                // decimal separator. So "12.5" and "12,5" both give 12.5, and "1.000" gives 1.
                // Text that is not a number throws here.
                GirilenTutar = decimal.Parse(txt_girilenpara.Text.Replace(".", ","), System.Globalization.CultureInfo.GetCultureInfo("tr-TR"));
            }
            else
            {
                GirilenTutar = 0;
            }

            // Change is tendered minus total, and only when tendered exceeds the total. For
            // example, a total of 40 with 50 tendered gives (40 - 50) * -1 = 10, while 30 tendered
            // gives 0.
            if (GirilenTutar > Tutar)
            {
                ParaUstu = (Tutar - GirilenTutar) * -1;
            }
            else
            {
                ParaUstu = 0;
            }
        }

        private decimal paraustu;
        public decimal ParaUstu
        {
            get
            {
                return paraustu;
            }
            set
            {
                // Every assignment also rewrites the label, so setting the property is what
                // updates the display.
                paraustu = value;
                lbl_paraustu.Content = "PARA ÜSTÜ: " + paraustu.ToPara();
            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        private void txt_girilenpara_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                popup.Close();
            }
        }
    }
}
