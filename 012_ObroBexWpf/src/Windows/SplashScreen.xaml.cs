using System.Windows;

namespace ObroBex.Wpf
{
    /// <summary>The start-up splash that App shows through SplashScreenManager while the login window loads.</summary>
    public partial class SplashScreen : Window
    {
        public SplashScreen()
        {
            InitializeComponent();
        }
    }
}
