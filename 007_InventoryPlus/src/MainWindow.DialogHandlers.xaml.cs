/*
 * Ribbon and menu handlers for the main window that open modal dialogs, start data sync and menu
 * reloads, and manage navigation in the shared _mainFrame. Most dialog handlers call
 * UiHelper.BeginBusyCheck, create the dialog, make this window its Owner and block in ShowDialog
 * until it closes. ClearNavigationHistory disposes the current page, empties the back stack and
 * sends the frame home. OnNavigated and OnNavigationFailed reset ViewModel.IsBusy whichever way
 * navigation ends. OpenItemsDetail either hosts its page in a dialog or navigates the frame to it,
 * depending on what the frame currently shows.
 */
using System;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Navigation;
using InventoryPlus.ViewModel;
using NLog;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Ribbon;
using InventoryPlus.Views;
using InventoryPlus.Views.Accounts;
using InventoryPlus.Views.Others;
using InventoryPlus.Views.Reports;
namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : DXRibbonWindow
    {        
        /// <summary>
        /// The handler returns at the first await, so the ribbon stays responsive while SyncData
        /// runs; being async void, an exception from SyncData is raised on the UI context rather
        /// than to the caller.
        /// </summary>
        async void StartBackgroundSync(object sender, ItemClickEventArgs e)
        {
            await ViewModel.SyncData();            
        }

        private void OpenSettingsDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new SettingsDlg();
            // Owner is set before ShowDialog so the dialog stays in front of the main window;
            // ShowDialog blocks this handler until the dialog closes.
            frm.Owner = this;
            frm.ShowDialog();
        }

        void RefreshCurrentView(object sender, ItemClickEventArgs e)
        {
            // Called without await, so this handler does not wait for the reload to finish.
            LoadMenuAsync();
        }

        private async Task<bool> CanCloseWindowAsync()
        {
            // Always resolves to true after a fixed one-second delay; no condition is checked.
            await Task.Delay(1000);
            return true;
        }

        private void OpenHeadsDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new HeadsDlg();
            frm.Owner = this;
            frm.ShowDialog();
        }

        private void ClearRecentCache(object sender, RoutedEventArgs e)
        {
            // Delegates entirely to AppStartup.RunSplash with a null argument.
            AppStartup.RunSplash(null);
        }

        /// <summary>
        /// Open Settings
        /// </summary>
        private void OpenSettingsFromMenu(object sender, RoutedEventArgs e)
        {
            // Same steps as OpenSettingsDialog, but wired to a routed event instead of a ribbon
            // item click.
            UiHelper.BeginBusyCheck();
            var frm = new SettingsDlg();
            frm.Owner = this;
            frm.ShowDialog();
        }
        /// <summary>
        /// Open About US Dialog
        /// </summary>
        private void OpenAboutDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new AboutUSDlg();
            frm.Owner = this;
            // The buy button's visibility is captured before the dialog opens so a change made
            // inside it can be detected afterwards.
            var visibility = frm.btnBuyMembership.Visibility;
            frm.ShowDialog();
            // Only a change from Visible to another state reloads the current page; Visible before
            // and Collapsed after refreshes, Collapsed both times does nothing.
            if (visibility == Visibility.Visible && frm.btnBuyMembership.Visibility != Visibility.Visible)
            {
                _mainFrame.NavigationService.Refresh();
            }
        }
        /// <summary>
        /// Clear Navigation History
        /// </summary>
        public void ClearNavigationHistory()
        {
            // The frame belongs to the UI thread, so an off-thread call re-invokes this method
            // synchronously through the dispatcher and returns without touching the frame.
            if (!Application.Current.Dispatcher.CheckAccess())
            {
                Application.Current.Dispatcher.Invoke(ClearNavigationHistory);
                return;
            }
            try
            {

                // The page being left is disposed first when it implements IDisposable; a failing
                // Dispose is swallowed so clearing still proceeds.
                if (_mainFrame.Content is IDisposable)
                {
                    try
                    {
                        ((IDisposable)_mainFrame.Content).Dispose();
                    }
                    catch { }
                }
                // Each RemoveBackEntry call removes one journal entry, so looping until it returns
                // null empties the whole back stack before the frame is sent home.
                while (_mainFrame.RemoveBackEntry() != null)
                {
                    // do nothing returning null means there's nothing left
                };
                NavigatetoHome();

            }
            catch (Exception e)
            {
                // Failures are logged as a warning with the current time as the message, not
                // rethrown.
                Log.Warn(e, DateTime.Now.ToString());
            }
        }

        /// <summary>
        /// Remove a company from the recent list
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RemoveRecentCompany(object sender, RoutedEventArgs e)
        {
            // The company name comes from the clicked button's Tag; a non-string Tag yields null,
            // which is still shown and passed on.
            var tag = ((Button)sender).Tag as string;
            // The box defaults to No, and only a No result returns early before the deletion.
            if (
                DevExpress.Xpf.Core.DXMessageBox.Show(Properties.Resources.MessageBox_DeleteCompany + tag,
                    Properties.Resources.DeleteCompany, MessageBoxButton.YesNo, MessageBoxImage.Warning,
                    MessageBoxResult.No, MessageBoxOptions.None) ==
                MessageBoxResult.No)
                return;
            ViewModel.DeleteCompanyFromRecentList(tag);
        }
        /// <summary>
        /// Open Brokerage Dialog
        /// </summary>
        private void OpenBrokerageDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new BrokerageDlg();
            frm.Owner = this;
            // The title joins the view model's brokerage label with a resource suffix.
            frm.SetValue(Window.TitleProperty, ViewModel.Brokerage_Label + Properties.Resources.MessageBox_Master);
            frm.ShowDialog();
        }
        /// <summary>
        /// OPens Coupon Master 
        /// </summary>
        private void OpenCouponMasterDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new CouponMasterDlg();
            frm.Owner = this;
            frm.ShowDialog();
        }
        /// <summary>
        /// Open Barcode Print
        /// </summary>
        private void PrintBarcodeLabels(object sender, ItemClickEventArgs e)
        {
            var rpt = new BarcodeLabelPrintingReport();
            rpt.Owner = this;
            // The report preview opens modally without the busy check the dialog handlers call
            // first.
            rpt.ShowPreviewDialog();
        }

        #region ***Control Events
        /// <summary>
        /// Handles Navigation Finsihed
        /// </summary>
        private void OnNavigated(object sender, NavigationEventArgs e)
        {
            // IsBusy is cleared on success here and on failure in OnNavigationFailed, so a failed
            // navigation does not leave the busy state set.
            ViewModel.IsBusy = false;
        }
    
        /// <summary>
        /// Handles Navigation Failed
        /// </summary>
        private void OnNavigationFailed(object sender, NavigationFailedEventArgs e)
        {            
            ViewModel.IsBusy = false;
        }
        #endregion
        #region ***HelperMethods
        private void OpenItemsDetail()
        {
            ItemsDetail frm;
            // A null Content gives null, which matches neither resource string, so the frame
            // navigation below is used.
            var current = _mainFrame.Content?.ToString();

            // When the frame shows either of these pages, ItemsDetail is hosted in a modal
            // HostWindowDlg instead of replacing the current page, and the method returns.
            if (current == ResourceTable.GetString(33894)
                || current == ResourceTable.GetString(33857))
            {
                UiHelper.BeginBusyCheck();
                frm = new ItemsDetail();

                var dlg = new Views.Others.HostWindowDlg();
                dlg.SetValue(TitleProperty, frm.Title);
                dlg.ItemSource = frm;
                dlg.Owner = this;
                dlg.Height = 500;
                dlg.Width = 800;
                // The dialog starts at 800 by 500, with its maximum width tied to the main window;
                // a window 1280 wide gives MaxWidth 1180.
                dlg.MaxWidth = ActualWidth - 100;
                dlg.MaxHeight = ActualWidth - 100;
                dlg.ShowDialog();
                return;
            }

            // Otherwise a page returned by AppStartup.GetPage is reused, and a new ItemsDetail is
            // navigated to only when it returns null.
            frm = AppStartup.GetPage<ItemsDetail>();

            if (frm != null)
                _mainFrame.Navigate(frm);
            else
                _mainFrame.NavigationService.Navigate(new ItemsDetail());
        }
        private void OnItemsDetailClick(object sender, ItemClickEventArgs e)
        {
            OpenItemsDetail();
        }

        private void OpenRestoreBackupDialog(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var frm = new RestoreBackup();
            frm.Owner = this;
            frm.ShowDialog();
        }

        private void OpenSendEmailDialog(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var dlg = new View.SendEmailDlg();
            dlg.Owner = this;
            dlg.ShowDialog();
        }
               
        #endregion
        /// <summary>
        /// Navigates to Home Page
        /// </summary>
        public void NavigatetoHome()
        {
            try
            {
                var frm = _mainFrame;
                // A null frame does nothing; an exception during navigation is logged as a warning
                // with a resource prefix and the message.
                if (frm == null)
                { }
                else
                    NavigateToHome();
            }
            catch (Exception ex)
            {
                Log.Warn(Properties.Resources.OldLogMessage + ex.Message);
            }
        }

        private void OpenRemoteAssistantDialog(object sender, ItemClickEventArgs e)
        {
            // Opens without the busy check that most other dialog handlers call first.
            var frm = new RemoteAssistantDlg();
            frm.Owner = this;
            frm.ShowDialog();
        }
        
    }
}
