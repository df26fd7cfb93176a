/*
 * Code-behind for a WPF window whose constructor builds it from XAML.
 */
using System.Data.SqlClient;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf
{
    public partial class kantarTest : Window
    {
        public kantarTest()
        {
            // Named controls from the XAML stay null until this call runs.
            InitializeComponent();
        }
    }
}
