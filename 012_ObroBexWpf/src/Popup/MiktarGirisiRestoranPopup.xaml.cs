/*
 * Collects a quantity for one restaurant basket item inside a JalmevexPopup window and shows that
 * item's unit next to the input. With the touchscreen setting on, a numeric pad opens from the
 * constructor and fills the box. Once the control has loaded, it holds its host window and binds
 * hotkeys so that F3 cancels. OK or Enter parses the box into GirilenMiktar and closes the host
 * with DialogResult true.
 */
using ObroBex.DAL.Enums;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.KeyBoard;
using ObroBex.Wpf.UserControls;
using System;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for MiktarGirisiRestoranPopup.xaml
    /// </summary>
    public partial class MiktarGirisiRestoranPopup : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Host window, set only in the Loaded handler; both close handlers use it, so they work
        /// only after the control has loaded.
        /// </summary>
        JalmevexPopup popup;

        public SepetItemRestoran SepetItem
        {
            get;
            set;
        }
        public MiktarGirisiRestoranPopup(SepetItemRestoran _sepetitem)
        {
            InitializeComponent();
            SepetItem = _sepetitem;
            lbl_birim.Content = SepetItem.BirimTuru;
            this.Loaded += MiktarGirisiPopup_Loaded;
            
            // The pad opens modally before the control is shown. A confirmed pad with a null
            // result writes 0, and a cancelled pad leaves the box as it was.
            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI == true)
            {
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
            // The cast assumes the control is hosted directly in a JalmevexPopup window.
            this.popup = (JalmevexPopup)System.Windows.Window.GetWindow(this);

            HotKeyPress hotkeypress = new HotKeyPress();
            this.CommandBindings.AddRange(hotkeypress.HotKeyPressList(true));
            hotkeypress.F3_Press += btn_kapat_my_Click;
        }



        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            this.popup.DialogResult = false;
            this.popup.Close();
        }


        private void btn_tmm_my_Click(object sender, EventArgs e)
        {

            // The box is parsed with Convert.ToDecimal under the current culture, and the dialog
            // closes, only when NullorEmtyCheck returns true; otherwise the popup stays open.
            if (txt_miktar.EditValue.NullorEmtyCheck())
            {
                this.GirilenMiktar = Convert.ToDecimal(txt_miktar.EditValue.ToString());
                this.popup.DialogResult = true;
                this.popup.Close();
            }
        }

        public decimal GirilenMiktar
        {
            get;
            set;
        }

        private void txt_miktar_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter runs the same path as the OK button, including its check on the value.
            if (e.Key == Key.Return)
            {
                btn_tmm_my_Click(sender, e);
            }
        }
    }
}
