/*
 * A settings dialog for report scheduling and on-demand reports that copies values from the shared
 * PropertySettings singleton into its controls when it loads, and writes them back when the user
 * saves. On-demand options are hidden unless a registration exists, the membership is Premium and
 * the user is registered. Saving validates the archival period, asks for confirmation, stores the
 * settings through the settings view model, and then either registers scheduler jobs or runs
 * scheduled reports. It may also start report sync. A reset button resets the next run date
 * through the scheduling view model and refreshes the scheduling grid.
 */
using static Business.Data.Constants;
using InventoryPlus.GeneralSettings;
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Shapes;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using InventoryPlus.ViewModel;
using InventoryPlus.Library;
using Constants = InventoryPlus.Library.ScreenConstants;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for ReportSchedulingOptionDlg.xaml
    /// </summary>
    public partial class ReportSchedulingOptionDlg : DevExpress.Xpf.Core.ThemedWindow
    {
        public ReportSchedulingOptionDlg()
        {
            InitializeComponent();
            // The scheduling view model becomes the DataContext before Loaded fires, so XAML
            // bindings and BtnResetNetRunDate_Click use this same instance.
            Vm = ViewModelFactory.GetSchedulingViewModel();
            DataContext = Vm;
            Loaded += reportSchedulingOptionDlg_Loaded;
        }

        private void reportSchedulingOptionDlg_Loaded(object sender, RoutedEventArgs e)
        {
            // These are only starting values; the availability checks below may clear and hide the
            // on-demand checkbox.
            this.chkEnableSchedulingJob.IsChecked = InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableReportSchedulingJob;
            this.chkEnableOnDemandReport.IsChecked = InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableOnlineReport;

            // Availability stays false unless a registration exists and the membership is Premium;
            // a null membership becomes the enum's default value.
            bool isOnDemandReportAvailable = false;
            if (Library.Utility.Instance.Registration != null)
            {
                this.txtCloudDriveParameters.Text = InventoryPlus.GeneralSettings.PropertySettings.Instance.TaxLabel;
                isOnDemandReportAvailable = LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Premium;
            }

            // Here the in-memory EnableOnlineReport setting is also cleared, not just the
            // checkbox, but it is persisted only if the user later saves.
            if (!isOnDemandReportAvailable)
            {
                this.chkEnableOnDemandReport.IsChecked = false;
                InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableOnlineReport = false;
                this.lcCloudDriveParameters.Visibility = System.Windows.Visibility.Collapsed;
                this.chkEnableOnDemandReport.Visibility = System.Windows.Visibility.Collapsed;
            }

            this.txtArchivalPeriod.EditValue = InventoryPlus.GeneralSettings.PropertySettings.Instance.DefaultCurrencyScale;

            //User who isn't registered to use Cloud Drive shouldn't be able to enable Cloud Drive Report
            if (!Library.Utility.Instance.IsRegistered)
            {
                // This check is independent of the registration check above and, unlike that
                // block, leaves the stored EnableOnlineReport setting unchanged.
                this.chkEnableOnDemandReport.IsChecked = false;
                this.chkEnableOnDemandReport.Visibility = Visibility.Collapsed;
            }
        }

        /// <summary>
        /// Answering No returns before anything changes; answering Yes resets the next run date and
        /// then refreshes the grid.
        /// </summary>
        private void BtnResetNetRunDate_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show(Business.Data.Resources.Dialog.CONFIRM_NEXT_RUN_DATE, Constants.MsgboxCaption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            UiHelper.BeginBusyCheck();
            (this.Vm).ResetNextRunDate();
            //Refresh the report scheduling run date
            ((ReportScheduling)((MainWindow)Application.Current.MainWindow)._mainFrame.Content).RefereshGrid();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            short archivalPeriod;
            if (!short.TryParse(this.txtArchivalPeriod.Text, out archivalPeriod))
            {
                MessageBox.Show("Please enter a valid archival period.", Constants.MsgboxCaption, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // Declining the confirmation returns with every setting untouched; only after Yes is
            // the scheduling flag written.
            if (MessageBox.Show(Business.Data.Resources.Dialog.CONFIRM_CHANGE_SYSTEM_SETTINGS, Constants.MsgboxCaption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            else
                InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableReportSchedulingJob = chkEnableSchedulingJob.IsChecked.GetValueOrDefault(false);

            //report scheduling / online report
            InventoryPlus.GeneralSettings.PropertySettings.Instance.TaxLabel = this.txtCloudDriveParameters.Text;
            // The archival period was parsed before any setting was changed, so empty,
            // non-numeric or out-of-range text stops the save with nothing modified.
            InventoryPlus.GeneralSettings.PropertySettings.Instance.DefaultCurrencyScale = archivalPeriod;
            InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableOnlineReport = chkEnableOnDemandReport.IsChecked.GetValueOrDefault(false);

            // Both branches save system parameters first, so the scheduler acts on the stored
            // values; an enabled job registers jobs, a disabled one runs the scheduled reports.
            if (this.chkEnableSchedulingJob.IsChecked.GetValueOrDefault(false))
            {
                InventoryPlus.ViewModel.ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();

                ReportScheduler.Instance.RegisterJobs();

            }
            else
            {
                InventoryPlus.ViewModel.ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
                ReportScheduler.Instance.RunScheduledReports();
            }

            // With online reports off, parameters are saved again, the sync service is updated,
            // and the method returns before any sync start.
            if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableOnlineReport == false)
            {
                InventoryPlus.ViewModel.ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
                ReportSyncService.Instance.UpdateOnlineReportSetting(true);
                return;
            }

            InventoryPlus.ViewModel.ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
            // Sync starts only for Premium membership when no repository client exists yet.
            if (LicenseManager.GetMembershipType().GetValueOrDefault() == MembershipType.Premium
                && ServiceConnectionManager.Instance.repositoryClient == null)
            {
                ReportSyncService.Instance.Run();
            }
        }

        private void BtnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Backing field for Vm, assigned once in the constructor through the private setter.
        /// </summary>
        private InventoryPlus.ViewModel.SchedulingViewModel viewModel;
        public InventoryPlus.ViewModel.SchedulingViewModel Vm
        {
            get
            {
                return viewModel;
            }
            private set
            {
                viewModel = value;
            }
        }

        private void ChkEnableOnDemandReport_Checked(object sender, RoutedEventArgs e)
        {
            // Nothing happens without a registration or when the box is not actually checked.
            if (Utility.Instance.Registration == null)
                return;
            if (!this.chkEnableOnDemandReport.IsChecked.GetValueOrDefault(false))
                return;

            Business.Data.RegisterationInfo registration = Utility.Instance.Registration;
            // The file name wraps the registration code between two resource strings, and the path
            // joins the application base directory with two resource-named folders.
            string fileName = ResourceTable.GetString(26359) + registration?.RegistrationCode + ResourceTable.GetString(26367);
            string filePath = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ResourceTable.GetString(26305), ResourceTable.GetString(26315), fileName);
            // The file is opened only if it exists; a missing file is silently ignored.
            if (System.IO.File.Exists(filePath))
                System.Diagnostics.Process.Start(filePath);
        }
    }
}
