/*
 * A WPF settings panel that edits the application's defaults through a shared settings view model.
 * On load it reloads the defaults, fills the brokerage and work-order pickers, and shows, hides or
 * disables feature checkboxes based on registration, connection state and membership type. Edits
 * to the serial-number boxes collect in one pending defaults object. The save handler persists
 * that object together with the defaults and system parameters. When no repository client exists,
 * saving also reconfigures report scheduling and online report sync, then revalidates the main
 * menu, refreshes shared utility state and rebuilds an open sales screen in the background.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Xpf.Editors;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCDefaultsSettings.xaml
    /// </summary>
    public partial class UCDefaultsSettings : UserControl
    {
        /// <summary>
        /// Comes from the factory and serves as the DataContext for bindings; the event handlers
        /// below read and write it directly.
        /// </summary>
        public SettingsViewModel Vm { get; private set; }
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();
        public UCDefaultsSettings()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetSettingsViewModel();
            DataContext = Vm;
            // The setup runs on Loaded rather than in the constructor, so defaults are reloaded
            // every time the control enters the visual tree.
            Loaded += (sender, e) =>
            {
                Vm.LoadDefault();
                cmbBrokerage.ItemsSource = AppUtility.Instance.BankTypeColl(Vm.Defaults);
                cmbWorkOrder.SelectedValue = PropertySettings.Instance.WOLabel;
                // For registered installs the smart-client box is shown but enabled only when a
                // repository host exists and the main window's logged-in type is None.
                if (Utility.Instance.IsRegistered)
                {
                    chkEnableSmartClient.Visibility = Visibility.Visible;
                    chkEnableSmartClient.IsEnabled = false;
                    if (ServiceConnectionManager.Instance.repositoryHost != null && MainWindow.Instance.LogedInType == MainWindow.LoggedInType.None)
                        chkEnableSmartClient.IsEnabled = true;
                    else
                        chkEnableSmartClient.IsEnabled = false;
                    var purchase = LicenseManager.GetMembershipType();
                    // Any membership other than ServiceCalendarAndSmartClient hides three feature
                    // boxes and forces the service calendar module setting off, even if it was
                    // saved on earlier.
                    if (purchase != MembershipType.ServiceCalendarAndSmartClient)
                    {
                        chkEnableServiceCaledar.Visibility = Visibility.Collapsed;
                        PropertySettings.Instance.EnableServiceCalendarModule = false;
                        chkEnableReportScheduling.Visibility = Visibility.Collapsed;
                        chkEnableOnlineReport.Visibility = Visibility.Collapsed;
                    }
                }
            };
        }

        /// <summary>
        /// The amount cap is reset to 100 on every change; only index 0 clamps non-positive values
        /// to 0 and lifts the cap to int.MaxValue.
        /// </summary>
        private void cmbBrokerageType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            brokerageAmount.MaxValue = 100;
            var brokerType = cmbBrokerageType.SelectedIndex;
            if (brokerType == 0)
            {
                if (brokerageAmount.Value <= 0)
                    brokerageAmount.Value = 0;
                brokerageAmount.MaxValue = int.MaxValue;
            }
        }

        /// <summary>
        /// Stays null until a serial box is edited after load and then holds only the edited serial
        /// fields; a non-null value triggers the running-serial save.
        /// </summary>
        public defaults serialNumberChanged { get; set; }
        private async void btnDefaultDetailsSave_Click(object sender, RoutedEventArgs e)
        {
            // Any answer other than Yes returns before anything is saved.
            if (
                MessageBox.Show(DataUtility.LoginToSaveChangesPromt, DataUtility.MessageHeading,
                    MessageBoxButton.YesNo, MessageBoxImage.Question) != MessageBoxResult.Yes)
            {
                return;
            }
            UiHelper.BeginBusyCheck();

            Vm.SaveDefaults();
            if (serialNumberChanged != null)
                Vm.SaveRunningSerialDefaults(serialNumberChanged);
            Vm.SaveSystemParameter();
            // Report scheduling and online report sync are only touched when no repository client
            // is present.
            if (ServiceConnectionManager.Instance.repositoryClient == null)
            {
                if (PropertySettings.Instance.EnableReportSchedulingJob)
                {
                    ReportScheduler.Instance.RegisterJobs();
                }
                else
                {
                    ReportScheduler.Instance.RunScheduledReports();
                }
                if (PropertySettings.Instance.EnableOnlineReport)
                {
                    ReportSyncService.Instance.Run();
                }
                else
                {
                    ReportSyncService.Instance.UpdateOnlineReportSetting(true);
                    // The user id joins OnlineReportUserId, the company registration number and,
                    // after an underscore, OnlineReportAppId; a null registration adds nothing for
                    // the number. The hub file is opened only if it exists; otherwise the missing
                    // path is logged.
                    var userId = Business.Data.Constants.Module.OnlineReportUserId + "" + Utility.Instance.Registration?.CompanyRegNo + "_" + Business.Data.Constants.Module.OnlineReportAppId;
                    var hubPath = System.IO.Path.Combine(DataUtility.DocumentStoragePath, Business.Data.Constants.Module.OnlineReportSubDir, Business.Data.Constants.Module.OnlineReportHub, userId);
                    if (System.IO.File.Exists(hubPath))
                    {
                        Reports.HubConnectionString.Instance.Open(hubPath);
                    }
                    else
                    {
                        logger.Error($"File {hubPath} doesn't Exists");
                    }
                }
            }
            // The main window is found through the root frame; if none is found, menu validation
            // and the sales refresh are skipped.
            var mainWindow = Window.GetWindow(FrameUtility.GetRootUCFrame(this)) as MainWindow;
            mainWindow?.ValidateMenu();
            MessageBox.Show(Business.Data.Constants.Behaviour.OperationSuccessfull, DataUtility.MessageHeading, MessageBoxButton.OK, MessageBoxImage.Asterisk);

            // This refresh is awaited only after the success message is dismissed.
            await Utility.Instance.RefreshAsync();

            // When the main frame shows a sales entry, its initialize, layout and refresh steps
            // run in order on a separate task that the click handler does not wait for.
            if (mainWindow != null && mainWindow._mainFrame.Content is SalesEntry)
            {
                var salesscr = ((SalesEntry)mainWindow._mainFrame.Content).Vm;
                new Task(new Action<object>(async (obj) =>
                {
                    await salesscr.InitializeSalesAsync();
                    await salesscr.BuildReportLayoutAsyc(true);
                    await salesscr.Refresh();
                }), "").Start();
            }
        }
        /// <summary>
        /// The template checkboxes act like radio buttons. Checking one with Tag 3 clears every
        /// other template and stores 3; unchecking falls back to report 1 and stores 1.
        /// </summary>
        private void ImagenameCheckBox_Checked(object sender, RoutedEventArgs e)
        {
            // Checks raised during initial binding, before load, are ignored.
            if (!IsLoaded) return;
            var imagenameCheckBox = sender as CheckBox;
            if (imagenameCheckBox.IsChecked ?? false)
            {
                var id = Convert.ToInt32(imagenameCheckBox.Tag);
                Vm.InvoiceTemplateColl.Where(s => s.ReportID != id).ToList().ForEach(s => s.Selected = false);
                Vm.Defaults.InvoiceTemplateId = id;
                return;
            }
            Vm.InvoiceTemplateColl.Where(s => s.ReportID == 1).FirstOrDefault().Selected = true;
            Vm.Defaults.InvoiceTemplateId = 1;
        }
        private void TextChangedEvent(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Changes raised before load come from initial binding, so only later user edits are
            // recorded.
            if (!IsLoaded) return;
            var TxtChanged = sender as TextEdit;
            if (TxtChanged == null) return;

            if (serialNumberChanged == null)
                serialNumberChanged = new defaults();
            // The box's Tag picks the field: for example, txtSalesSerial set to 250 stores
            // Sales_Invoice_Serial = 250. An unrecognised Tag still creates the pending object but
            // sets no field.
            if (TxtChanged.Tag?.ToString() == @"txtPurchaseSerial")
                serialNumberChanged.Purchase_Serial = Convert.ToInt32(e.NewValue);
            if (TxtChanged.Tag?.ToString() == @"txtSalesSerial")
                serialNumberChanged.Sales_Invoice_Serial = Convert.ToInt32(e.NewValue);

            if (TxtChanged.Tag?.ToString() == @"txtReturnSerial")
                serialNumberChanged.Sales_Return_Serial = Convert.ToInt32(e.NewValue);

            if (TxtChanged.Tag?.ToString() == @"txtVoucherSerial")
                serialNumberChanged.Voucher_Serial = Convert.ToInt32(e.NewValue);
            if (TxtChanged.Tag?.ToString() == @"txtPrimaryMasterSerial")
                serialNumberChanged.PrimaryMaster_Serial = Convert.ToInt32(e.NewValue);

            if (TxtChanged.Tag?.ToString() == @"txtScrappingSerial")
                serialNumberChanged.Scrapping_Serial = Convert.ToInt32(e.NewValue);
            if (TxtChanged.Tag?.ToString() == @"txtMemorandumSerial")
                serialNumberChanged.MemoNumber_Serial = Convert.ToInt32(e.NewValue);
        }
    }
}
