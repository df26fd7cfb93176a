/*
 * Collects a quantity as a decimal inside a JalmevexPopup window. When the touchscreen setting is
 * on, the constructor shows a NumPad first. If that entry is confirmed, the control flags itself
 * to close, and Loaded closes the host with DialogResult true. Otherwise the user confirms with
 * the OK button or Return, or cancels with Escape or F3. Callers read GirilenMiktar after the
 * dialog returns.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Validation;
using ObroBex.BLL;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.KeyBoard;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    public partial class KisiSayisiGirisPopup : UserControl
    {
        /// <summary>
        /// Set from the entered text just before the host closes with DialogResult true.
        /// </summary>
        public decimal GirilenMiktar { get; set; }
        public KisiSayisiGirisPopup()
        {
            InitializeComponent();
            this.Loaded += KisiSayisiGirisPopup_Loaded;
            // The NumPad opens modally from the constructor, before this control is shown. For
            // example, a NumPad result of "0" becomes "1", so GirilenMiktar is 1 and the popup
            // closes. A null result sets "0" without setting the flag, so the popup stays open.
            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI.GetValueOrDefault())
            {
                NumPad numPad = new NumPad(null, txt_miktar, false);
                if (numPad.ShowDialog().GetValueOrDefault())
                {
                    if (numPad.Result == null)
                    {
                        txt_miktar.Text = "0";
                    }
                    else
                    {
                        txt_miktar.Text = numPad.Result;
                        if (txt_miktar.Text == "0")
                        {
                            txt_miktar.Text = "1";
                        }
                        GirilenMiktar = Convert.ToDecimal(txt_miktar.EditValue.ToString());
                        autoCloseRequested = true; // to close dialog automatically
                    }
                }
            }
        }       

        public SepetItem SepetItem { get; set; }
        JalmevexPopup popup;
        private void KisiSayisiGirisPopup_Loaded(object sender, RoutedEventArgs e)
        {
            txt_miktar.Focus();
            // The cast throws unless the host window is a JalmevexPopup; the Escape and F3
            // handlers rely on popup being set here.
            popup = (JalmevexPopup)Window.GetWindow(this);
            HotKeyPress hotKeyPress = new HotKeyPress();
            this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));
            hotKeyPress.F3_Press += btn_kapat_my_Click;     
            this.PreviewKeyDown += KisiSayisiGirisPopup_PreviewKeyDown;
            // Closing is deferred to Loaded because the host window is only reachable once the
            // control is attached.
            if (autoCloseRequested)
            {
                popup.DialogResult = true;
                popup.Close();
            }            
        }

        private void KisiSayisiGirisPopup_PreviewKeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape)
            {
                // Marking the key handled stops Escape from reaching other handlers after the
                // popup closes.
                e.Handled = true;
                popup.DialogResult = false;
                popup.Close();
            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // The popup stays open unless NullorEmtyCheck returns true. Convert.ToDecimal throws
            // if the text is not a number.
            if (txt_miktar.EditValue.NullorEmtyCheck())
            {
                GirilenMiktar= Convert.ToDecimal(txt_miktar.EditValue.ToString());
                popup.DialogResult = true;
                popup.Close();
            }
        }

        private void txt_miktar_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key==System.Windows.Input.Key.Return)
            {
                btn_tmm_my_Click(sender,e);
            }
           
        }


        /// <summary>
        /// Set only on the constructor's touchscreen path and read once in Loaded.
        /// </summary>
        private bool autoCloseRequested = false;
    }
}
