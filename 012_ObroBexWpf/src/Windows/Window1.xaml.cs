using System.Windows;

namespace ObroBex.Wpf
{
    /// <summary>An empty window the App registers in its service collection (App.ConfigureServices); nothing opens it.</summary>
    public partial class Window1 : Window
    {
        public Window1()
        {
            InitializeComponent();
        }
    }
}
