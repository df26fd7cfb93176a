using System.Windows;

namespace ObroBex.Wpf.ProgressBar {
    /// <summary>
    /// Interaction logic for ProgressBar.xaml
    /// </summary>
    public partial class ProgressBar : Window {
        /// <summary>
        /// A centered window that shows only an indeterminate progress bar.
        /// </summary>
        public ProgressBar () {
            InitializeComponent();
        }
    }
}
