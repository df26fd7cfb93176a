// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Estimation   sites: 
namespace InventoryPlus.Views {
partial class Estimation {
    // the two row buttons of grdEstimation (Estimation.xaml): the first opens the line's item transactions (as the
    // transactions key does), the second deletes the line (as the delete key does)
    void RowActionButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // Estimation.g.cs:614
        if (SelectRowOf(sender)) ShowItemTransactions(Vm.EstimationDetails[Vm.SelectedIndex]);
    }
    void RowSecondActionButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // Estimation.g.cs:622
        if (SelectRowOf(sender)) DeleteSelectedRow();
    }
    bool SelectRowOf(object sender) {
        int index = Vm.EstimationDetails.IndexOf(sender.RowOf() as Business.Data.Estimation_details);
        if (index < 0) return false;
        Vm.SelectedIndex = index;
        return true;
    }
}
}
