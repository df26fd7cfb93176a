/*
 * A WPF control, hosted in a JalmevexPopup window, that asks for a quantity for a basket item and
 * hands it back through GirilenMiktar together with the host's DialogResult. The constructor shows
 * the item's unit. When the touch-screen setting is on, it also opens a NumPad to fill the text
 * box. On load it takes the hosting window and wires hotkeys. Confirm and Return set DialogResult
 * true, while the close button and F3 set it false, and all of them close that window.
 */
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.KeyBoard;
using ObroBex.Wpf.UserControls;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    public partial class MiktarGirisiPopup : UserControl
    {
        private JalmevexPopup popup;

        public SepetItem SepetItem { get; set; }

        public MiktarGirisiPopup(SepetItem _sepetitem)
        {
            InitializeComponent();
            SepetItem = _sepetitem;

            lbl_birim.Content = SepetItem.BirimTuru;

            this.Loaded += MiktarGirisiPopup_Loaded;

            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI == true)
            {
                // ShowDialog is modal and runs inside the constructor, so constructing the control
                // blocks until the pad closes. A null pad result writes "0", and a cancelled pad
                // leaves the box unchanged.
                var numpad = new NumPad(null, txt_miktar, false);
                if (numpad.ShowDialog() == true)
                {
                    if (numpad.Result == null)
                    {
                        txt_miktar.Text = "0";
                    }
                    else
                    {
                        txt_miktar.Text = numpad.Result;
                    }
                }
            }
        }

        private void MiktarGirisiPopup_Loaded(object sender, RoutedEventArgs e)
        {
            txt_miktar.Focus();
            // The popup field is assigned only here, so every close or confirm handler needs the
            // control to be loaded inside a JalmevexPopup first.
            popup = (JalmevexPopup)Window.GetWindow(this);
            HotKeyPress Press = new HotKeyPress();
            this.CommandBindings.AddRange(Press.HotKeyPressList(true));
            // F3 goes through the same close path as the close button, ending with DialogResult
            // false.
            Press.F3_Press += new ExecutedRoutedEventHandler(btn_kapat_my_Click);
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // The text is converted only when NullorEmtyCheck returns true; otherwise the click
            // does nothing and the popup stays open.
            if (txt_miktar.EditValue.NullorEmtyCheck())
            {
                // Convert.ToDecimal parses with the current culture, so text it cannot read throws
                // here.
                GirilenMiktar = Convert.ToDecimal(txt_miktar.EditValue.ToString());
                popup.DialogResult = true;
                popup.Close();
            }
        }

        /// <summary>
        /// This stays 0 unless a confirm succeeds, so read it only after DialogResult is true.
        /// </summary>
        public decimal GirilenMiktar { get; set; }

        private void txt_miktar_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                btn_tmm_my_Click(sender, e);
            }
        }
    }
}
