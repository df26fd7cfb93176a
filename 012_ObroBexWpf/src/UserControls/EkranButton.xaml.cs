/*
 * A user control whose two properties push their values straight into named XAML elements: setting
 * Adi writes the text block, and setting IsAktif shows or hides the tick.
 */
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for EkranButton.xaml
    /// </summary>
    public partial class EkranButton : UserControl
    {
        private string _adi;
        private bool _isAktif;

        public EkranButton()
        {
            InitializeComponent();
        }

        public string Adi
        {
            get { return _adi; }
            set 
            { 
                _adi = value;
                textBlock.Text = _adi;
            }
        }

        public bool IsAktif
        {
            get { return _isAktif; }
            set 
            {
                _isAktif = value;
                // False uses Hidden rather than Collapsed, so the tick keeps its layout space and
                // nothing shifts.
                if (_isAktif)
                    tick.Visibility = Visibility.Visible;
                else
                    tick.Visibility = Visibility.Hidden;
            }
        }
    }
}
