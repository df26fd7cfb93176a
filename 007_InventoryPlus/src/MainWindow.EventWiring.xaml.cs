/*
 * Wires the main window's menu items, buttons, selectors and content frame to their handlers, and
 * sends the frame to the home page. AttachEventHandlers holds the subscriptions, including the
 * frame's Navigating, LoadCompleted and NavigationFailed events. Every handler and NavigateToHome
 * act on the single _mainFrame that hosts the current page.
 */
using System.Windows;
using System.Windows.Navigation;
using System.Windows.Threading;
using Business.Data;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using InventoryPlusPlugIn;
using NLog;
namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow 
    {
        /// <summary>
        /// Static, so every MainWindow instance writes through one logger named after this class.
        /// </summary>
        private static Logger Log = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Static, so a lock taken on this object is shared by all MainWindow instances, not just
        /// one window.
        /// </summary>
        private static readonly object SyncRoot = new object();

        /// <summary>
        /// Each call adds another subscription, so calling this twice would make every click run
        /// its handler twice.
        /// </summary>
        private void AttachEventHandlers()
        {
            mnuHelp.ItemClick += OnCompanyInfoClick;
            mnuSendEmail.ItemClick += OpenSendEmailDialog;
            cmbFinancialYear.SelectionChanged += OnTabSelectionChangedAsync;
            lstRecentCompanies.SelectionChanged += OnSelectionChangedAsync;
            mnuRestore.Click += OpenRestoreBackupDialog;
            mnuProperties.Click += OpenSettingsFromMenu;
            mnuExist.Click += ClearRecentCache;
            mnuCreateNewCompany.ItemClick += HandleAsyncItemClick;
            mnuOpenCompany.ItemClick += OpenCompanyFromFile;
            mnuOpenCompanyFromServer.ItemClick += ProcessPendingAsync;
            mnuLogin.ItemClick += StartBackgroundSync;
            btnNavigateBack.ItemClick += OnFrameStateItemClick;
            btnNavigateForward.ItemClick += OnFrameModeItemClick;
            mnuHome.ItemClick += OnHomeClick;
            mnuPurchase.ItemClick += OnPurchaseClick;
            mnuSales.ItemClick += OnSalesClick;
            btnItemDetails.ItemClick += OnItemsDetailClick;
            btnItemGroupDetails.ItemClick += OnItemGroupsClick;
            btnUnitTypeDetails.ItemClick += OnItemUnitsClick;
            mnuTrader.ItemClick += OnTradersClick;
            mnuCustomer.ItemClick += OnCustomersClick;
            mnuAccountLedger.ItemClick += OpenHeadsDialog;
            mnuBrokerage.ItemClick += OpenBrokerageDialog;
            mnuDiscountCoupon.ItemClick += OpenCouponMasterDialog;
            mnuSettings.ItemClick += OpenSettingsDialog;
            mnuAboutUs.ItemClick += OpenAboutDialog;
            rptBarcodeLabelPrinting.ItemClick += PrintBarcodeLabels;
            mnuUsers.ItemClick += OnUsersClick;
            mnuPasswordChange.ItemClick += OnPasswordChangeClick;
            mnuRemtoeAccess.ItemClick += OpenRemoteAssistantDialog;
            // Navigating fires before a page change, LoadCompleted after the new content has
            // loaded, and NavigationFailed when navigation raises an error.
            _mainFrame.LoadCompleted += OnNavigated;
            _mainFrame.NavigationFailed += OnNavigationFailed;
            _mainFrame.Navigating += OnMainFrameNavigating;
        }

        /// <summary>
        /// Builds a fresh Home page on each call, so no state carries over from an earlier visit.
        /// </summary>
        private void NavigateToHome()
        {
            _mainFrame.NavigationService.Navigate(new Home());
        }

    }
}
