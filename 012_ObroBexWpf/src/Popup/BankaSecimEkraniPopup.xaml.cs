using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Bank picker of a card (POS) sale: one button per DPV_BANKALISTESI row. The chosen bank's LOGICALREF is left in
    /// SecilenBankaLogicalref and the hosting JalmevexPopup closes with DialogResult true.
    /// </summary>
    public partial class BankaSecimEkraniPopup : UserControl
    {
        public int SecilenBankaLogicalref { get; private set; }

        public BankaSecimEkraniPopup()
        {
            InitializeComponent();
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            BankaLayout.Children.Clear();
            foreach (var banka in new BankaListesiRepository().GetAll().OrderBy(a => a.DEFINITION_))
            {
                var btn = new Button { Content = banka.DEFINITION_, Tag = banka, Width = 150, Height = 60, Margin = new Thickness(4) };
                btn.Click += (s, a) => BankaSec((DPV_BANKALISTESI)((Button)s).Tag);
                BankaLayout.Children.Add(btn);
            }
        }

        private void BankaSec(DPV_BANKALISTESI banka)
        {
            SecilenBankaLogicalref = banka.LOGICALREF;
            var popup = (JalmevexPopup)Window.GetWindow(this);
            popup.DialogResult = true;
            popup.Close();
        }

        private void btn_vazgec_Click(object sender, RoutedEventArgs e)
        {
            var popup = (JalmevexPopup)Window.GetWindow(this);
            popup.DialogResult = false;
            popup.Close();
        }
    }
}
