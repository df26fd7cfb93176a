/*
 * Edits the discount of one basket item or of a list of items. The discount is entered either as
 * an amount (txt_Fiyat) or as a rate (txt_Oran), and the control then closes its hosting popup
 * with a dialog result. The constructor used sets Listemi and so picks the mode. The Loaded
 * handler captures the host window, which every close path then uses. The decrease button stores
 * negative rates and the increase button positive ones; an amount is turned into a rate against
 * the item's Tutar or the list's summed Tutar.
 */
using DevExpress.Xpf.Printing;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using ObroBex.Wpf.UserControls;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for SepetUrunIndirimPopup.xaml
    /// </summary>
    public partial class SepetUrunIndirimPopup : UserControl
    {
        public ISepetItem SepetItem { get; set; }
        public IEnumerable<ISepetItem> SepetItemList { get; set; }
        /// <summary>
        /// Host window, cast in the Loaded handler; Escape and both buttons close through it, so
        /// they rely on Loaded having run first.
        /// </summary>
        JalmevexPopup popup;
        /// <summary>
        /// True when built from a list; decides whether the handlers write to SepetItemList or to
        /// SepetItem.
        /// </summary>
        private bool Listemi;
        public SepetUrunIndirimPopup(ISepetItem _sepetitem)
        {
            InitializeComponent();
            SepetItem = _sepetitem;
            Listemi = false;
            this.Loaded += SepetUrunIndirimPopup_Loaded;

            txt_Oran.Focus();

            try
            {
                // Escape is bound as a routed command on this control, alongside the host's
                // ESC_Press event hooked in Loaded; any exception while binding is swallowed.
                RoutedCommand viewEsc = new RoutedCommand();
                viewEsc.InputGestures.Add(new KeyGesture(Key.Escape, ModifierKeys.None));
                this.CommandBindings.Add(new CommandBinding(viewEsc, Key_ESC_Press));
            }
            catch (Exception ex)
            {
            }
        }

        private void Key_ESC_Press(object sender, ExecutedRoutedEventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        public SepetUrunIndirimPopup(IEnumerable<ISepetItem> _sepetitemlist)
        {
            InitializeComponent();
            Listemi = true;
            SepetItemList = _sepetitemlist;
            this.Loaded += SepetUrunIndirimPopup_Loaded;

            this.txt_Oran.Focus();
            try
            {
                RoutedCommand viewEsc = new RoutedCommand();
                viewEsc.InputGestures.Add(new KeyGesture(Key.Escape, ModifierKeys.None));
                this.CommandBindings.Add(new CommandBinding(viewEsc, Key_ESC_Press));
            }
            catch (Exception ex)
            {
            }
        }

        private void SepetUrunIndirimPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast throws if the hosting window is not a JalmevexPopup.
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += btn_kapat_my_Click;
        }
        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
        }

        private void Aa_Event(object sender, EventArgs e)
        {
            System.Windows.MessageBox.Show("1111");

        }
        private void btn_azalt_my_Click(object sender, EventArgs e)
        {
            // The amount takes precedence: the rate box is read only when the amount check fails,
            // and if neither passes nothing changes and the popup stays open.
            if (txt_Fiyat.EditValue.NullorEmtyCheck())
            {
                // The decrease button flips the sign, so the stored rate is negative.
                decimal deger = Convert.ToDecimal(txt_Fiyat.EditValue) * decimal.MinusOne;
                if (!Listemi)
                {
                    // Example: with Tutar 200, an amount of 250 shows the alert and returns
                    // without changing the item or closing the popup.
                    if (Convert.ToDecimal(txt_Fiyat.EditValue) > SepetItem.Tutar)
                    {
                        JalmevexMessageBox.Alert("Iskonto Tutar'ı, " + SepetItem.Tutar.ToPara() + "'dan Büyük Olamaz");
                        return;
                    }
                    else
                    {
                        // The amount becomes a percentage of Tutar: Tutar 200 and amount 50 give
                        // (100/200)*-50 = -25. A zero Tutar yields rate 0 instead of a division by
                        // zero.
                        SepetItem.IskontoOrani = SepetItem.Tutar != 0 ? (100 / SepetItem.Tutar) * deger : 0;
                    }

                }
                else
                {
                    // Every item gets the same rate, derived from the combined total: items of 100
                    // and 300 with amount 40 give (100/400)*-40 = -10 on each.
                    var toplam = SepetItemList.Sum(a => a.Tutar);
                    if (Convert.ToDecimal(txt_Fiyat.EditValue) > toplam)
                    {
                        JalmevexMessageBox.Alert("Iskonto Tutar'ı, " + toplam.ToPara() + "'dan Büyük Olamaz");
                        return;
                    }
                    else
                    {
                        decimal iskonto = toplam != 0 ? (100 / toplam) * deger : 0;
                        foreach (var item in SepetItemList)
                        {
                            item.IskontoOrani = iskonto;
                        }
                    }
                }
                popup.DialogResult = true;
                popup.Close();
            }
            else if (txt_Oran.EditValue.NullorEmtyCheck())
            {
                if (!Listemi)
                {
                    // Rate input zeroes any stored IskontoTutar before setting the negated rate;
                    // the amount path leaves IskontoTutar as it was.
                    SepetItem.IskontoTutar = 0;
                    SepetItem.IskontoOrani = Convert.ToDecimal(txt_Oran.EditValue) * decimal.MinusOne;
                }
                else
                {
                    foreach (var item in SepetItemList)
                    {
                        item.IskontoTutar = 0;
                        item.IskontoOrani = Convert.ToDecimal(txt_Oran.EditValue) * decimal.MinusOne;
                    }
                }
                popup.DialogResult = true;
                popup.Close();
            }
        }
        private void btn_arttir_my_Click(object sender, EventArgs e)
        {
            if (txt_Fiyat.EditValue.NullorEmtyCheck())
            {
                // Same as the decrease handler but with positive values and no upper-limit check:
                // Tutar 200 and amount 50 give +25.
                decimal deger = Convert.ToDecimal(txt_Fiyat.EditValue);
                if (!Listemi)
                {
                    SepetItem.IskontoOrani = SepetItem.Tutar != 0 ? (100 / SepetItem.Tutar) * deger : 0;
                }
                else
                {
                    var toplam = SepetItemList.Sum(a => a.Tutar);
                    decimal iskonto = toplam != 0 ? (100 / toplam) * deger : 0;
                    foreach (var item in SepetItemList)
                    {
                        item.IskontoOrani = iskonto;
                    }
                }
                popup.DialogResult = true;
                popup.Close();
            }
            else if (txt_Oran.EditValue.NullorEmtyCheck())
            {
                if (!Listemi)
                {
                    SepetItem.IskontoTutar = 0;
                    SepetItem.IskontoOrani = Convert.ToDecimal(txt_Oran.EditValue);
                }
                else
                {
                    foreach (var item in SepetItemList)
                    {
                        item.IskontoTutar = 0;
                        item.IskontoOrani = Convert.ToDecimal(txt_Oran.EditValue);
                    }
                }
                popup.DialogResult = true;
                popup.Close();
            }
        }

        private void txt_Oran_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Editing the rate clears the amount box, which matters because both buttons read the
            // amount first.
            txt_Fiyat.EditValue = null;
        }

        private void txt_Fiyat_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Editing the amount clears the rate box, so the rate is only used when no amount is
            // present.
            txt_Oran.EditValue = null;
        }
    }
}
