/*
 * A user control for one payment line whose name and collected-amount setters also update their
 * labels, the amount formatted through ToPara behind a fixed prefix.
 */
using System.Windows.Controls;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for OdemeTahsilatItem.xaml
    /// </summary>
    public partial class OdemeTahsilatItem : UserControl
    {
        private string tahsilatadi;
        private decimal tahsilattutar;

        /// <summary>
        /// OdemeTipi and Cari are plain auto-properties that change nothing on screen.
        /// </summary>
        public OdemeTipi OdemeTipi { get; set; }
        public DPV_CARILER Cari { get; set; }

        public string TahsilatAdi
        {
            get
            {
                return tahsilatadi;
            }
            set
            {
                tahsilatadi = value;
                // Reads back through the getter, so the label shows the value just stored.
                lbl_adi_soyadi.Content = TahsilatAdi;
            }
        }
        public decimal TahsilatEdilenTutar
        {
            get
            {
                return tahsilattutar;
            }
            set
            {
                tahsilattutar = value;
                // The text is rebuilt on every set, so the label always matches the last assigned
                // amount.
                lbl_puantutar.Content = "Tahsil Edilen: " + tahsilattutar.ToPara();

            }
        }

        /// <summary>
        /// Unlike the two displayed values, this amount is only stored and updates no element.
        /// </summary>
        private decimal girilentahisilat;

        public decimal GirilenTahsilatTutari
        {
            get { return girilentahisilat; }
            set { girilentahisilat = value; }
        }

        public OdemeTahsilatItem()
        {
            InitializeComponent();
        }
    }
}
