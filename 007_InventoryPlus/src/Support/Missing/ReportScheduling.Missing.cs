// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Reports.ReportScheduling   sites: 
namespace InventoryPlus.Views.Reports {
partial class ReportScheduling {
    // the row's Edit (ReportScheduling.xaml): the schedule dialog opens on that schedule (set after the dialog's own new-report
    // setup on Loaded); an accepted dialog reloads the grids, as for a new schedule
    void OnEditSchedule(object sender, System.Windows.RoutedEventArgs e) {   // ReportScheduling.g.cs:260
        if (!(sender.RowOf() is Business.Data.ScheduledReports schedule)) return;
        var editSchedule = new InventoryPlus.Views.Scheduling.CreateReportSchedulDlg { Owner = System.Windows.Window.GetWindow(this) };
        editSchedule.Loaded += (s, a) => editSchedule.Vm.SelectedScheduledReport = schedule;
        editSchedule.CenterWindowOnMouse();
        if (editSchedule.ShowDialog() == true) RefereshGrid();
    }
}
}
