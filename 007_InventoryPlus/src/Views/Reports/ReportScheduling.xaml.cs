/*
 * A report scheduling page binds to a scheduling view model and fills three grid data sources from
 * it: scheduled reports, currently running reports and report history. On load it fills the first
 * two grids and starts a 30-second timer that refreshes the running-report grid and the scheduler
 * status labels. It also disables the scheduling buttons for users without the scheduler right.
 * The history grid is filled only when its tab is selected. A true result from the create dialog
 * refills the grids, and editing a row's enable cell sends the new state through the view model.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using Business.Data;
using InventoryPlus.ViewModel;
using InventoryPlus.Library;
using InventoryPlus.Views.Scheduling;
using System.Windows.Threading;


namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for ReportScheduling.xaml
    /// </summary>
    public partial class ReportScheduling : Page
    {
        public SchedulingViewModel Vm { get; private set; }

        /// <summary>
        /// Started on every load and stopped on Unloaded, so refresh ticks do not keep running
        /// while the page is off screen.
        /// </summary>
        DispatcherTimer timer = new DispatcherTimer();

        public ReportScheduling()
        {
            InitializeComponent();
            Loaded += OnFormLoad;
            Unloaded += (s, args) => timer.Stop();
            Vm = ViewModelFactory.GetSchedulingViewModel();
            DataContext = Vm;
        }

        private void OnFormLoad(object sender, RoutedEventArgs e)
        {
            // Takes the page language from the current culture, so bound dates and numbers are
            // formatted for the user's locale.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            RefereshGrid();

            timer.Interval = TimeSpan.FromSeconds(30);
            // Removing the handler before adding it keeps one subscription if Loaded fires again
            // after a reload. Without this, each reload would add another refresh per tick.
            timer.Tick -= OnTimeIntervalTrue;
            timer.Tick += OnTimeIntervalTrue;
            timer.Start();

            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.Scheduler))
            {
                btnAddNewSchedule.IsEnabled = false;
                btnOptions.IsEnabled = false;
            }

            DisplayReportSchedulingOptions();
        }

        /// <summary>
        /// Reloads only the running-report monitor and the status labels. The scheduled and history
        /// grids are not refreshed by the timer.
        /// </summary>
        private void OnTimeIntervalTrue(object sender, EventArgs e)
        {
            dsReportMonitoring.Assign(Vm.GetAllRunningReportForDisplay());
            dsReportMonitoring.RefreshData();
            DisplayReportSchedulingOptions();
        }

        private void DisplayReportSchedulingOptions()
        {
            // Each label is set only when its condition holds, and otherwise keeps its current
            // content.
            if (ReportScheduler.Instance.JobRegistered)
                lblStatus.Content = App.Tr("Report Scheduling is enabled for this site");

            if (ReportScheduler.Instance.LastRunDate != null)
                lblLastRun.Content = App.Tr("Last Scan Time:") + " " +
                    ReportScheduler.Instance.LastRunDate.Value.ToString();
        }

        private void OnNewReportScheduler(object sender, RoutedEventArgs e)
        {
            var newSchedule = new CreateReportSchedulDlg { Owner = Window.GetWindow(this) };
            newSchedule.CenterWindowOnMouse();
            bool? isValid = newSchedule.ShowDialog();

            if (isValid == true)
                RefereshGrid();
        }

        public void RefereshGrid()
        {
            dsScheduledReport.Assign(Vm.GetAllSchedulesForDisplay());
            dsScheduledReport.RefreshData();
            dsReportMonitoring.Assign(Vm.GetAllRunningReportForDisplay());
            dsReportMonitoring.RefreshData();
        }

        void OnTabSelectionChanged(object sender, TabControlSelectionChangedEventArgs e)
        {
            // Index 1 is the history tab. Its data is fetched again each time the tab is selected
            // rather than on page load.
            if (tbControl.SelectedIndex == 1)
            {
                dsHistoryReport.Assign(Vm.GetAllHistorialReportForDisplay());
                dsHistoryReport.RefreshData();
            }
        }

        private void OnSchedulingOption(object sender, RoutedEventArgs e)
        {
            // Checks the scheduler right again at click time, in addition to the check on load.
            if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.Scheduler) == false)
            {
                DXMessageBox.Show(App.Tr("You don't have permission to access this option"), App.Tr("Permission Error"),
                    MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            var optionsDlg = new ReportSchedulingOptionDlg { Owner = Window.GetWindow(this) };
            optionsDlg.CenterWindowOnMouse();
            optionsDlg.ShowDialog();
        }

        private void OnEnableDiableSchedule(object sender, CellValueChangedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var item = (ScheduledReports)e.Row;
            if (item == null)
                return;

            // Converts the edited cell value to the enable flag before the view model stores the
            // row's new status.
            item.IsEnable = Convert.ToBoolean(e.Value);
            Vm.UpdateReportJobStatus(item);
        }
    }
}
