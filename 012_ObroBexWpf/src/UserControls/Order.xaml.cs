/*
 * A user control exposing three string dependency properties, so XAML can bind to them and the
 * values live in WPF's property system rather than in fields.
 */
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for Order.xaml
    /// </summary>
    public partial class Order : UserControl
    {
        /// <summary>
        /// Registered without metadata, so each defaults to null and has no change callback.
        /// </summary>
        public static readonly DependencyProperty UrunAdiProperty = DependencyProperty.Register("UrunAdi", typeof(string), typeof(Order));
        public static readonly DependencyProperty TOPLAMProperty = DependencyProperty.Register("TOPLAM", typeof(string), typeof(Order));
        public static readonly DependencyProperty NETTOTALProperty = DependencyProperty.Register("NETTOTAL", typeof(string), typeof(Order));

        public Order()
        {
            InitializeComponent();
        }

        public string UrunAdi
        {
            // Bindings and styles call GetValue and SetValue directly, so logic added to these
            // accessors would not run for them.
            get { return (string)GetValue(UrunAdiProperty); }
            set { SetValue(UrunAdiProperty, value); }
        }

        public string TOPLAM
        {
            get { return (string)GetValue(TOPLAMProperty); }
            set { SetValue(TOPLAMProperty, value); }
        }

        public string NETTOTAL
        {
            get { return (string)GetValue(NETTOTALProperty); }
            set { SetValue(NETTOTALProperty, value); }
        }
    }
}
