using ObroBex.Wpf.UserControls;
using System.Windows;

namespace ObroBex.Wpf
{
    /// <summary>
    /// Host window of restaurant table sales (Genel.RestorantHizliSatisEkrani, Genel.ekranRestorant). The program keeps
    /// a slot and a list for it, but nothing opens it: tables are served by RestorantSiparisEkrani from MasalarPAGE.
    /// </summary>
    public partial class RestorantSatisAnaEkran : Window
    {
        /// <summary>One open table sale: its button and its sales screen.</summary>
        public class Ekran
        {
            public EkranButton EkranButonu { get; set; }
            public RestorantSatisAlisEkrani AraSatisEkrani { get; set; }
        }

        public RestorantSatisAnaEkran()
        {
            InitializeComponent();
        }
    }
}
