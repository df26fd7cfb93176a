using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Moves a table's open order (DP_SIPARIS with STATUS 0) to another table: lists the active tables (DP_VARLIK) other
    /// than this one; a table that has no open order of its own takes the order (VARLIKID and AREAID change), and the
    /// hosting JalmevexPopup closes with DialogResult true.
    /// </summary>
    public partial class MasaAktarPopup : UserControl
    {
        private readonly int _masaID;
        private readonly int _bolgeID;

        public MasaAktarPopup(int masaID, int bolgeID)
        {
            InitializeComponent();
            _masaID = masaID;
            _bolgeID = bolgeID;
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            MasaLayout.Children.Clear();
            var masalar = new VarliklarRepository().GetAll(a => a.ACTIVE == true && a.ID != _masaID)
                .OrderBy(a => a.AREAID != _bolgeID).ThenBy(a => a.NAME).ToList();
            foreach (var masa in masalar)
            {
                var btn = new Button { Content = masa.NAME, Tag = masa, Width = 120, Height = 60, Margin = new Thickness(4) };
                btn.Click += (s, a) => MasaSec((DP_VARLIK)((Button)s).Tag);
                MasaLayout.Children.Add(btn);
            }
        }

        private void MasaSec(DP_VARLIK hedef)
        {
            var repo = new SiparislerRepository();
            var siparis = repo.FirstOrDefault(a => a.VARLIKID == _masaID && a.STATUS == 0);
            if (siparis == null)
            {
                JalmevexMessageBox.Alert("Bu masada açık sipariş yok");
                return;
            }
            if (repo.Any(a => a.VARLIKID == hedef.ID && a.STATUS == 0))
            {
                JalmevexMessageBox.Alert(hedef.NAME + " masasında açık sipariş var");
                return;
            }
            siparis.VARLIKID = hedef.ID;
            siparis.AREAID = hedef.AREAID;
            repo.Update(siparis);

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
