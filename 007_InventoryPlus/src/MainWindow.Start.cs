using System.Threading.Tasks;
using System.Windows;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Ribbon;

namespace InventoryPlus
{
    /// <summary>
    /// Joins the main window's start: once loaded, the menus are attached and the company database is opened
    /// (InitializeMainWindow → CheckAndOpenDatabase); opening a company goes on to the home page and the start-up sequence
    /// (StartupAsync: licence, migration, login).
    /// </summary>
    public partial class MainWindow : DXRibbonWindow
    {
        private void OnWindowLoaded(object sender, RoutedEventArgs e)
        {
            AttachEventHandlers();
            InitializeMainWindow();
        }

        /// <summary>Makes the company at <paramref name="Path"/> the current one, then shows the home page and runs the start-up sequence.</summary>
        public async Task OpenCompanyAndLoginAsync(string Path)
        {
            await PreFlightNetworkShareAndBackup(Path);
            await LoadHomeAsync();
        }

        private async void HandleAsyncItemClick(object sender, ItemClickEventArgs e)
        {
            await InitializeCompanyDB();
        }

        private async void OpenCompanyFromFile(object sender, ItemClickEventArgs e)
        {
            await OpenCompanyFromFileAsync();
        }

        private async void ProcessPendingAsync(object sender, ItemClickEventArgs e)
        {
            await TryOpenCompanyAsync();
        }
    }
}
