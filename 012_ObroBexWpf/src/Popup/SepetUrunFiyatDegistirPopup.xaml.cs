/*
 * Edits the unit price of a basket item in place. On confirm, the price text is converted, rounded
 * to two decimals and written to BirimFiyati, the discount amount and rate are reset to zero, and
 * the hosting JalmevexPopup closes with DialogResult true. Escape is handled twice: the
 * constructor adds a binding on this control, and Loaded hooks the host's Escape hotkey. Both
 * close with DialogResult false, and Return in the price box confirms.
 */
using DevExpress.Xpf.Editors.Helpers;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    public partial class SepetUrunFiyatDegistirPopup : UserControl
    {
        private JalmevexPopup popup;
        public ISepetItem SepetItem { get; set; }
        public SepetUrunFiyatDegistirPopup(ISepetItem _sepetitem)
        {
            InitializeComponent();
            SepetItem = _sepetitem;
            this.Loaded += SepetUrunFiyatDegistirPopup_Loaded;
            txt_Fiyat.Focus();
            try
            {
                // This binding belongs to the control, so it fires only while focus is inside it.
                // Its handler uses the popup field, which is assigned only on Loaded. Any
                // exception while creating it is ignored, leaving Escape to the host's handler.
                RoutedCommand _Esc_Press = new RoutedCommand();
                _Esc_Press.InputGestures.Add(new KeyGesture(Key.Escape));
                this.CommandBindings.Add(new CommandBinding(_Esc_Press, new ExecutedRoutedEventHandler(Key_ESC_Press)));

            }
            catch (System.Exception)
            {
            }
        }
        private void Key_ESC_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        private void SepetUrunFiyatDegistirPopup_Loaded(object sender, RoutedEventArgs e)
        {
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += new ExecutedRoutedEventHandler(btn_kapat_my_Click);
        }
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // When NullorEmtyCheck returns false, nothing on the item changes and the popup stays
            // open.
            if (txt_Fiyat.EditValue.NullorEmtyCheck())
            {
                // Midpoint values round away from zero to two places, so 12.345 becomes 12.35 and
                // 12.344 becomes 12.34.
                SepetItem.BirimFiyati = Decimal.Round(ObjectToDecimalConverter.TryConvertToDecimal(txt_Fiyat.Text.ParaBasamak()), 2, MidpointRounding.AwayFromZero);
                // Both discount fields are zeroed, so no earlier discount stays applied to the new
                // price.
                SepetItem.IskontoTutar = 0;
                SepetItem.IskontoOrani = 0;
                popup.DialogResult = true;
                popup.Close();
            }
        }

        private void txt_Fiyat_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {

        }

        private void txt_Fiyat_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                btn_tmm_my_Click(sender, e);
            }
        }
    }
}
